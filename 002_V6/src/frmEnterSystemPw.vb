Public Class frmEnterSystemPw

    Private Sub frmEnterSystemPw_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then txtPassword.Text = ""
    End Sub

    ''' <summary>
    ''' OK only when the text matches the system password kept, encrypted, in PROGRAM_SETTINGS item
    ''' 44. A wrong entry keeps the dialog open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim strSystemPassword As String = AES_Decrypt(rSettings(44).ToString, gloAESPassword)

        If strSystemPassword <> "" AndAlso strSystemPassword <> "EMPTY" AndAlso txtPassword.Text = strSystemPassword Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MsgBox("The system password you entered is not correct.", MsgBoxStyle.Exclamation, "System Password")
            txtPassword.Text = ""
            txtPassword.Focus()
        End If
    End Sub

End Class
