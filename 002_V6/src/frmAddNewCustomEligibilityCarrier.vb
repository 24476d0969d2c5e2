Public Class frmAddNewCustomEligibilityCarrier

    Private Sub frmAddNewCustomEligibilityCarrier_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Eligibility: add a custom eligibility carrier (ELIGIBILITY_CARRIER_SETTINGS)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Eligibility: add a custom eligibility carrier (ELIGIBILITY_CARRIER_SETTINGS)")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
