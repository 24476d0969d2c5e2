Public Class frmStatus

    ' lsvReadyFiles: item Key and Text = batch ID; SubItems(5) = file name, SubItems(7) = carrier
    ' abbreviation (read by frmTerminal). gloFormLoadModifier is "MAINMENU" when opened from frmMain.

    Private Sub frmStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Claims: list the claim files ready to send (frmStatus)")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
