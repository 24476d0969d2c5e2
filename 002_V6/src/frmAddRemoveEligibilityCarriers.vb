Public Class frmAddRemoveEligibilityCarriers

    Private Sub frmAddRemoveEligibilityCarriers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Eligibility: add or remove eligibility carriers (ELIGIBILITY_CARRIER_SETTINGS)")
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Throw New NotImplementedException("Eligibility: add or remove eligibility carriers (ELIGIBILITY_CARRIER_SETTINGS)")
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Throw New NotImplementedException("Eligibility: add or remove eligibility carriers (ELIGIBILITY_CARRIER_SETTINGS)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Eligibility: add or remove eligibility carriers (ELIGIBILITY_CARRIER_SETTINGS)")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
