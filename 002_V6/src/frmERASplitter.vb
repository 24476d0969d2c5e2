Public Class frmERASplitter

    Private Sub frmERASplitter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("ERA autopost: split a multi-check ERA file")
    End Sub

    Private Sub cmdSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSplit.Click
        Throw New NotImplementedException("ERA autopost: split a multi-check ERA file")
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then txtERAFile.Text = dlgOpen.FileName
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
