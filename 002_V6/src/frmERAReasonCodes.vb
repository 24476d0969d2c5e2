Public Class frmERAReasonCodes

    Private Sub frmERAReasonCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("ERA autopost: edit the ERA reason codes (ERA_Reason_Codes)")
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Throw New NotImplementedException("ERA autopost: edit the ERA reason codes (ERA_Reason_Codes)")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
