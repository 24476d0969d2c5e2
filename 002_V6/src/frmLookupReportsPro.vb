''' <summary>
''' Showing the form runs the caller's query from gloLookupSQL into the grid. OK or a double-click
''' on a data row then copies that row's first cell into gloLookupResult and closes with OK, as
''' frmLookup does with its fixed queries.
''' </summary>
Public Class frmLookupReportsPro

    ''' <summary>
    ''' Runs the SELECT in gloLookupSQL (Code first) and hands back the chosen Code in
    ''' gloLookupResult; "" means nothing was chosen.
    ''' </summary>
    Private Sub frmLookupReportsPro_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub

        gloLookupResult = ""
        dgvLookup.DataSource = Nothing
        ' An empty gloLookupSQL leaves the grid blank and the result "".
        If gloLookupSQL = "" Then Exit Sub

        Dim tblLookup As New DataTable
        Using daLookup As New SqlClient.SqlDataAdapter(gloLookupSQL, cnSQL)
            Try
                daLookup.Fill(tblLookup)
            Catch ex As Exception
                ' A failed query shows its message, and an empty table is bound.
                MsgBox(ex.Message)
            End Try
        End Using
        dgvLookup.DataSource = tblLookup
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If dgvLookup.CurrentRow Is Nothing Then Exit Sub
        gloLookupResult = Convert.ToString(dgvLookup.CurrentRow.Cells(0).Value)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub dgvLookup_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvLookup.CellDoubleClick
        ' Double-clicks on the header row (index -1) are ignored.
        If e.RowIndex < 0 Then Exit Sub
        gloLookupResult = Convert.ToString(dgvLookup.Rows(e.RowIndex).Cells(0).Value)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
