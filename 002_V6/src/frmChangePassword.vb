Public Class frmChangePassword

    Private Sub frmChangePassword_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            txtOldPassword.Text = ""
            txtNewPassword.Text = ""
            txtConfirmPassword.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The SYSTEM user changes the system password (PROGRAM_SETTINGS item 44); any other user
    ''' changes their own password.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If txtNewPassword.Text = "" Then
            MsgBox("Please enter a new password.", MsgBoxStyle.Exclamation, "Change Password")
            txtNewPassword.Focus()
            Exit Sub
        End If
        If txtNewPassword.Text <> txtConfirmPassword.Text Then
            MsgBox("The two new passwords you entered do not match.", MsgBoxStyle.Exclamation, "Change Password")
            txtConfirmPassword.Text = ""
            txtConfirmPassword.Focus()
            Exit Sub
        End If

        If gloCurrentUser = "SYSTEM" Then
            Dim strSystemPassword As String = AES_Decrypt(rSettings(44).ToString, gloAESPassword)
            If strSystemPassword = "" OrElse strSystemPassword = "EMPTY" OrElse txtOldPassword.Text <> strSystemPassword Then
                MsgBox("The current password you entered is not correct.", MsgBoxStyle.Exclamation, "Change Password")
                txtOldPassword.Text = ""
                txtOldPassword.Focus()
                Exit Sub
            End If
            If frmEstablishSystemPassword.SaveSystemPassword(txtNewPassword.Text) Then Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Throw New NotImplementedException("Start-up: change a user's own password (USERS)")
        End If
    End Sub

End Class
