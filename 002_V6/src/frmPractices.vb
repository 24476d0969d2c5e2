Public Class frmPractices

    Private Sub frmPractices_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("ERA autopost: choose the practices for ERA posting (ERA_PRACTICES)")
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Throw New NotImplementedException("ERA autopost: choose the practices for ERA posting (ERA_PRACTICES)")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
