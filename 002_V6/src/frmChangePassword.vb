''' <summary>
''' Changes a password after checking the current one: the SYSTEM user's password is kept encrypted
''' in program setting 44, and every other user's in the USERS row for their code. The fields are
''' cleared each time the form becomes visible. The OK handler validates the new entry before
''' branching, and UserPasswordIs does the lookup for ordinary users. The dialog result is set to OK
''' only once the new password has been stored.
''' </summary>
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
            ' An empty or "EMPTY" stored system password is refused as incorrect, so this form
            ' cannot set a first one; otherwise the typed old password must equal the decrypted
            ' value.
            If strSystemPassword = "" OrElse strSystemPassword = "EMPTY" OrElse txtOldPassword.Text <> strSystemPassword Then
                MsgBox("The current password you entered is not correct.", MsgBoxStyle.Exclamation, "Change Password")
                txtOldPassword.Text = ""
                txtOldPassword.Focus()
                Exit Sub
            End If
            ' The dialog stays open when SaveSystemPassword returns False.
            If frmEstablishSystemPassword.SaveSystemPassword(txtNewPassword.Text) Then Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            If Not UserPasswordIs(txtOldPassword.Text) Then
                MsgBox("The current password you entered is not correct.", MsgBoxStyle.Exclamation, "Change Password")
                txtOldPassword.Text = ""
                txtOldPassword.Focus()
                Exit Sub
            End If
            Using cmd As New SqlClient.SqlCommand("UPDATE USERS SET PASSWORD=@PASSWORD WHERE USER_CODE=@USER_CODE", cnSQL)
                ' Stored AES-encrypted with the same key that UserPasswordIs decrypts with.
                cmd.Parameters.AddWithValue("@PASSWORD", AES_Encrypt(txtNewPassword.Text, gloAESPassword))
                cmd.Parameters.AddWithValue("@USER_CODE", gloCurrentUser)
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqlClient.SqlException
                    MsgBox(ex.Message)
                    ' A failed update leaves the dialog open without setting its result.
                    Exit Sub
                End Try
            End Using
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Whether sPassword is the current user's password in USERS (none stored means "").
    ''' </summary>
    Private Function UserPasswordIs(ByVal sPassword As String) As Boolean
        Using cmd As New SqlClient.SqlCommand("SELECT PASSWORD FROM USERS WHERE USER_CODE=@USER_CODE", cnSQL)
            cmd.Parameters.AddWithValue("@USER_CODE", gloCurrentUser)
            Try
                Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    ' No USERS row for the current user means no match.
                    If Not rdr.Read Then Return False
                    ' A blank or null stored password matches only a blank entry, so a user with
                    ' none set must leave the old password empty.
                    If IsDBNull(rdr(0)) OrElse rdr(0).ToString = "" Then Return sPassword = ""
                    ' A stored password never matches a blank entry, even before decrypting.
                    Return sPassword <> "" AndAlso AES_Decrypt(rdr(0).ToString, gloAESPassword) = sPassword
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
                Return False
            End Try
        End Using
    End Function

End Class
