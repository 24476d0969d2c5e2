Public Class frmCheckingProgress

    ' modClaims writes the current step into lblCurrentAction and moves progBarCurrentAction.

    Private Sub frmCheckingProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Claims: check the new claim files in aNewClaimFilesToProcess (frmCheckingProgress)")
    End Sub

End Class
