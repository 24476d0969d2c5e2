''' <summary>
''' Sets the system password. The dialog first checks that the entry is not empty and was typed the
''' same way twice. It then hands the entry to the shared SaveSystemPassword, which writes it
''' encrypted to the database and to the in-memory settings row. The dialog closes with OK only when
''' that save succeeds.
''' </summary>
Public Class frmEstablishSystemPassword

    Private Sub frmEstablishSystemPassword_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Both boxes are cleared on every showing, so a reused instance never offers an earlier
        ' entry.
        If Me.Visible Then
            txtNewPassword.Text = ""
            txtConfirmPassword.Text = ""
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If txtNewPassword.Text = "" Then
            MsgBox("Please enter a system password.", MsgBoxStyle.Exclamation, "System Password")
            txtNewPassword.Focus()
            Exit Sub
        End If
        If txtNewPassword.Text <> txtConfirmPassword.Text Then
            MsgBox("The two passwords you entered do not match.", MsgBoxStyle.Exclamation, "System Password")
            ' Only the confirmation is cleared, so the user retypes just that box.
            txtConfirmPassword.Text = ""
            txtConfirmPassword.Focus()
            Exit Sub
        End If

        ' When the save fails, DialogResult stays unset and the dialog remains open after the SQL
        ' message.
        If SaveSystemPassword(txtNewPassword.Text) Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Stores the system password, encrypted with gloAESPassword, in PROGRAM_SETTINGS item 44 (the
    ''' table's one row, so the UPDATE has no WHERE) and in rSettings. Also used by
    ''' frmChangePassword for the SYSTEM user.
    ''' </summary>
    Friend Shared Function SaveSystemPassword(ByVal strPassword As String) As Boolean
        Dim strEncrypted As String = AES_Encrypt(strPassword, gloAESPassword)
        ' The column is found by position 44 in tblSettings, so that table's column order must
        ' match PROGRAM_SETTINGS. Doubling "]" keeps the name a single bracketed identifier.
        Dim strColumn As String = tblSettings.Columns(44).ColumnName

        Using cmdPassword As New SqlClient.SqlCommand("UPDATE PROGRAM_SETTINGS SET [" & Replace(strColumn, "]", "]]") & "]=@Password", cnSQL)
            cmdPassword.Parameters.AddWithValue("@Password", strEncrypted)
            Try
                cmdPassword.ExecuteNonQuery()
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
                Return False
            End Try
        End Using

        ' rSettings changes only after the UPDATE succeeds, so the copy in memory never runs ahead
        ' of the database, and frmEnterSystemPw checks against the new value without a reload.
        rSettings(44) = strEncrypted
        Return True
    End Function

End Class
