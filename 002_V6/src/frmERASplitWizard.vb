Public Class frmERASplitWizard

    ' The ERA file is the one in frmERAAutopostWizard.txtERAFile. Cancel makes the wizard clear it.

    Private Sub frmERASplitWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' astrERACheckNumbers holds the checks the wizard just counted.
        lblInfo.Text = "This ERA file holds " & astrERACheckNumbers.Length & " checks (" & String.Join(", ", astrERACheckNumbers) & ")." & vbNewLine &
                       "Split writes one file per check beside it and opens the first check's file for posting."
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim astrFiles() As String = SplitERAFile(frmERAAutopostWizard.txtERAFile.Text)
        If astrFiles Is Nothing OrElse astrFiles.Length = 0 Then Exit Sub
        frmERAAutopostWizard.txtERAFile.Text = astrFiles(0)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Splits an ERA file with several checks into one file per check in the same folder, named
    ''' "name_CHECK.era" (SplitERAFileByCheckNumber, which also steers clear of names already in
    ''' MAIL). Returns the new files' paths, or Nothing after a message when the file cannot be read
    ''' or written.
    ''' </summary>
    Public Shared Function SplitERAFile(ByVal sERAFile As String) As String()
        Dim lstFiles As New List(Of String)
        Try
            Dim sFile As String = WinPath(sERAFile)
            Dim sFolder As String = EndingSlash(IO.Path.GetDirectoryName(sFile))
            GetFileData(IO.File.ReadAllText(sFile, System.Text.Encoding.ASCII))
            SplitERAFileByCheckNumber(IO.File.ReadAllText(sFile, System.Text.Encoding.ASCII), IO.Path.GetFileNameWithoutExtension(sFile))
            For i As Integer = 0 To UBound(astrERAFileNames)
                If astrERAFileNames(i) = "" Then Continue For
                IO.File.WriteAllText(sFolder & astrERAFileNames(i), astrERAFileData(i), System.Text.Encoding.ASCII)
                lstFiles.Add(sFolder & astrERAFileNames(i))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Split ERA file")
            Return Nothing
        End Try
        Return lstFiles.ToArray
    End Function

End Class
