''' <summary>
''' Collects a server, user ID, password and table name, and passes them back as one joined string
''' along with the dialog result.
''' </summary>
Public Class frmDbLogin

    ' OK hands the login to frmMain in gloLookupResult as "server|uid|pwd|table"; Cancel closes
    ' the program.

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Only the server is required, so a blank user ID or password is accepted.
        If txtServer.Text.Trim = "" Then
            MsgBox("Please enter the SQL Server instance.", MsgBoxStyle.OkOnly, "Database Login")
            txtServer.Focus()
            Exit Sub
        End If
        ' The default is written into the textbox, so it is also shown there.
        If txtPracticeListTable.Text.Trim = "" Then txtPracticeListTable.Text = "Practice List"

        ' The password is not trimmed, so its spaces are kept. A "|" typed into any field lands
        ' among the separators.
        gloLookupResult = txtServer.Text.Trim & "|" & txtUserID.Text.Trim & "|" & txtPassword.Text & "|" & txtPracticeListTable.Text.Trim
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
