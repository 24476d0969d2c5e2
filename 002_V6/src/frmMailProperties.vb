Public Class frmMailProperties

    ' gloFormLoadModifier holds the MAIL UID. OK means frmMail reloads and reselects the row.

    Private Sub frmMailProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Mail: show and edit one mail item's properties (frmMailProperties)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Mail: show and edit one mail item's properties (frmMailProperties)")
    End Sub

End Class
