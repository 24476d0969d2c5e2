Public Class frmRemoteAssist

    ''' <summary>
    ''' Starts Windows Remote Assistance asking for help (msra.exe /novice), through which support
    ''' connects to this computer. Where it cannot start, its error is shown.
    ''' </summary>
    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Try
            Process.Start("msra.exe", "/novice")
        Catch ex As Exception
            MsgBox("Remote assistance could not be started:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Remote Assistance")
            Exit Sub
        End Try
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
