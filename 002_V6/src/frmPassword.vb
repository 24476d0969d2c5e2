Public Class frmPassword

    ' gloFormLoadModifier is "IAMTECH" when frmMain asks for the password before Reports Pro Admin.

    Private Sub frmPassword_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then txtPassword.Text = ""
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Reports: technician password for Reports Pro Admin (frmPassword)")
    End Sub

End Class
