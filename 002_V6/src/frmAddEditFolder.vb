Public Class frmAddEditFolder

    ' gloFormLoadModifier holds the text of the selected folder node.

    Private Sub frmAddEditFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Mail: add or edit a mail folder (Mailbox_Folders)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Mail: add or edit a mail folder (Mailbox_Folders)")
    End Sub

End Class
