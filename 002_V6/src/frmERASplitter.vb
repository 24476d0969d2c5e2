''' <summary>
''' Lets the user pick an ERA file and split it into one file per check. Split first checks that the
''' file exists, then parses it with GetFileData to test that it is an ERA file holding two or more
''' checks. It then hands the path to frmERASplitWizard.SplitERAFile and lists the files that were
''' written.
''' </summary>
Public Class frmERASplitter

    Private Sub frmERASplitter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The filter offers .era and .835 files first, with All Files as a fallback.
        dlgOpen.Filter = "ERA Files (*.era, *.835)|*.era;*.835|All Files (*.*)|*.*"
    End Sub

    ''' <summary>
    ''' Splits the chosen ERA file into one file per check beside it; a file with one check is left
    ''' as it is.
    ''' </summary>
    Private Sub cmdSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSplit.Click
        ' WinPath is applied before the existence test, giving the same path that the read below
        ' uses.
        If txtERAFile.Text = "" OrElse Not IO.File.Exists(WinPath(txtERAFile.Text)) Then
            MsgBox("Please choose an existing ERA file to split.", MsgBoxStyle.Exclamation, "ERA Splitter")
            Exit Sub
        End If
        GetFileData(IO.File.ReadAllText(WinPath(txtERAFile.Text), System.Text.Encoding.ASCII))
        If sgloMailFileType <> "ERA" OrElse astrERACheckNumbers.Length < 2 Then
            MsgBox("This file is not an ERA file with more than one check, so there is nothing to split.", MsgBoxStyle.Information, "ERA Splitter")
            Exit Sub
        End If
        Dim astrFiles() As String = frmERASplitWizard.SplitERAFile(txtERAFile.Text)
        ' Nothing means SplitERAFile has already shown its own error message.
        If astrFiles Is Nothing Then Exit Sub
        MsgBox("The ERA file was split into " & astrFiles.Length & " files:" & vbNewLine & String.Join(vbNewLine, astrFiles), MsgBoxStyle.Information, "ERA Splitter")
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then txtERAFile.Text = dlgOpen.FileName
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
