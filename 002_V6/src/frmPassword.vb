Public Class frmPassword

    ' gloFormLoadModifier is "IAMTECH" when frmMain asks for the password before Reports Pro Admin.

    Private Sub frmPassword_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            txtPassword.Text = ""
            lblWrongPassword.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' OK only when the text typed is the password the caller set in gloFormLoadModifier; a wrong
    ''' entry keeps the dialog open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If gloFormLoadModifier <> "" AndAlso txtPassword.Text = gloFormLoadModifier Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            lblWrongPassword.Visible = True
            txtPassword.Text = ""
            txtPassword.Focus()
        End If
    End Sub

End Class
