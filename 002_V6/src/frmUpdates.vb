Public Class frmUpdates

    ' gloFormLoadModifier is "UPDATESFOUND" when frmMain has already found an update waiting.

    Private Sub frmUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Start-up: check for and install program updates (frmUpdates)")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
