Public Class frmArchiveMail

    Private Sub frmArchiveMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Mail: archive mail older than a date (MAIL.ARCHIVED)")
    End Sub

    Private Sub cmdArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdArchive.Click
        Throw New NotImplementedException("Mail: archive mail older than a date (MAIL.ARCHIVED)")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
