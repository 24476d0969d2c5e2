Public Class frmEditMatrix

    ' gloFormLoadModifier names the table (MATRIX_5010I, MATRIX_5010P or ELIGIBILITY_MATRIX) and
    ' gloFormLoadModifier2 the row's UID ("" for a new row). OK means the caller reloads its grid.

    Private Sub frmEditMatrix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Carrier options, terminal: edit a companion-guide matrix row (frmEditMatrix)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Carrier options, terminal: edit a companion-guide matrix row (frmEditMatrix)")
    End Sub

End Class
