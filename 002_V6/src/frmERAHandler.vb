Public Class frmERAHandler

    ' The choice goes back in gloFormLoadModifier: "EOB", "EZPOST", "EXPORT", or a Chr(30)-joined
    ' list of MAIL UIDs for frmMail to select after reloading.

    Private Sub frmERAHandler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cancel leaves no choice behind.
        gloFormLoadModifier = ""
    End Sub

    Private Sub cmdEOB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEOB.Click
        gloFormLoadModifier = "EOB"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdEZPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEZPost.Click
        gloFormLoadModifier = "EZPOST"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        gloFormLoadModifier = "EXPORT"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
