''' <summary>
''' Loading the form and clicking Execute both throw NotImplementedException with the same message.
''' Close is the only handler that carries out an action.
''' </summary>
Public Class frmDatabaseManipulation

    Private Sub frmDatabaseManipulation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Main window: database manipulation tool")
    End Sub

    Private Sub cmdExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExecute.Click
        Throw New NotImplementedException("Main window: database manipulation tool")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
