''' <summary>
''' The error dialog of frmFoundError, shown by ErrorFound (modClaims.ErrorFound.vb) for a conditional edit.
''' </summary>
Public Class frmFoundConditionalError
    Inherits frmFoundError

    Public Sub New()
        MyBase.New()
        Me.Name = "frmFoundConditionalError"
        Me.Text = "Conditional Error Found"
    End Sub

End Class
