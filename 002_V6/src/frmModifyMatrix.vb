''' <summary>
''' Loads every ELIGIBILITY_MATRIX row into a table bound to the grid, and writes the grid's
''' inserts, edits and deletes back through the same adapter when Save is clicked.
''' </summary>
Public Class frmModifyMatrix

    Private daMatrix As SqlClient.SqlDataAdapter
    Private tblMatrix As DataTable

    ''' <summary>
    ''' The companion-guide rules of every eligibility carrier (ELIGIBILITY_MATRIX), edited in place.
    ''' </summary>
    Private Sub frmModifyMatrix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        daMatrix = New SqlClient.SqlDataAdapter("SELECT * FROM ELIGIBILITY_MATRIX ORDER BY CARRIER, SEGINDEX, ELEMENT, SUBELEMENT", cnSQL)
        ' The builder generates the insert, update and delete commands that daMatrix.Update needs,
        ' which requires the query to return a key column.
        Dim cbMatrix As New SqlClient.SqlCommandBuilder(daMatrix)
        tblMatrix = New DataTable
        Try
            daMatrix.Fill(tblMatrix)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        gridMatrix.DataSource = tblMatrix
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Commits the cell still being edited, or its value would miss this update.
        gridMatrix.EndEdit()
        Try
            daMatrix.Update(tblMatrix)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
