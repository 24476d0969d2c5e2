' Provides a TLS certificate verifier that accepts a server only when its certificate chain
' validates for the expected name. It also removes scheduled tasks that launch this program's
' V6.EXE with "-B" and the ID shown in lblID. Finally, it keeps Run Now unavailable while Save is
' enabled.
Imports Rebex.Net
Imports Rebex.Security.Certificates
Partial Public Class frmBackup
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdRunNow As System.Windows.Forms.Button

    Public Class CustomVerifier
        Implements ICertificateVerifier

        Public Function Verify(socket As TlsSocket, commonName As String, certChain As CertificateChain) As TlsCertificateAcceptance Implements ICertificateVerifier.Verify
            ' ValidationOptions.None relaxes no checks, so any chain or name mismatch makes Valid
            ' false.
            Dim validation As ValidationResult = certChain.Validate(commonName, ValidationOptions.None)

            If validation.Valid Then
                ' certificate is OK, the connection can be established
                Return Rebex.Net.TlsCertificateAcceptance.Accept
            Else
                ' reject the connection to the server if the certificate is not valid
                Return Rebex.Net.TlsCertificateAcceptance.Other
            End If
        End Function

    End Class

    Private Sub DeleteScheduledTask()
        Using ts As New Microsoft.Win32.TaskScheduler.TaskService()
            For Each task As Microsoft.Win32.TaskScheduler.Task In ts.RootFolder.Tasks
                For Each action As Microsoft.Win32.TaskScheduler.Action In task.Definition.Actions
                    ' The path and action text are uppercased before comparing, and the ID is
                    ' appended as shown; for ID 7, an action ending "\V6.EXE -B7" matches.
                    If action.ToString.ToUpper = EndingSlash(My.Application.Info.DirectoryPath.ToUpper) & "V6.EXE -B" & lblID.Text Then
                        ts.RootFolder.DeleteTask(task.Name)
                    End If
                Next

            Next
        End Using
    End Sub
    Private Sub cmdSave_EnabledChanged(sender As Object, e As EventArgs) Handles cmdSave.EnabledChanged
        ' While Save is enabled, Run Now is disabled; once Save turns off, Run Now returns only if
        ' an ID exists.
        If cmdSave.Enabled = True Then
            cmdRunNow.Enabled = False
        Else
            If lblID.Text <> "" Then
                cmdRunNow.Enabled = True
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        SelectServerPath("")
    End Sub

End Class
