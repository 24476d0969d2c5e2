Public Class frmLogin

    ' OK means logged in (gloCurrentUser set); Yes means logged in and going on to
    ' frmChangePassword; Cancel closes the program.

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Start-up: user login (frmLogin)")
    End Sub

    Private Sub cmdChangePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangePassword.Click
        Throw New NotImplementedException("Start-up: user login (frmLogin)")
    End Sub

End Class
