Public Class frmAdvancedPasswordSettings

    Private Sub frmAdvancedPasswordSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Carrier options, terminal: edit the carrier's future passwords (FUTURE_PASSWORDS)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Carrier options, terminal: edit the carrier's future passwords (FUTURE_PASSWORDS)")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
