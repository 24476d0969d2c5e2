Public Class frmEligibilityResults

    Private Sub frmEligibilityResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Eligibility: show the eligibility responses (ELIGIBILITY_RESPONSES)")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
