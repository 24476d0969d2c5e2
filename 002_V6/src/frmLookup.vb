''' <summary>
''' Showing the form fills the grid from one of four fixed queries chosen by gloLookupFile. Either
''' the OK button or a double-click on a data row copies that row's first cell into gloLookupResult
''' and closes the dialog with OK. Callers set gloLookupFile and gloLookupDatabase before showing
''' it, and read gloLookupResult afterwards.
''' </summary>
Public Class frmLookup

    ''' <summary>
    ''' Lists the codes of the table gloLookupFile names in the practice database gloLookupDatabase.
    ''' The first column is the code handed back in gloLookupResult; "" means nothing was chosen.
    ''' </summary>
    Private Sub frmLookup_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub

        Dim strSQL As String
        ' Brackets wrap the database name and any "]" inside is doubled, so a name such as "A]B"
        ' becomes "[A]]B].dbo." and stays one quoted identifier.
        Dim strDB As String = "[" & Replace(gloLookupDatabase, "]", "]]") & "].dbo."

        ' Both are reset on every showing, so a result or rows left from an earlier lookup are not
        ' seen when the user closes without choosing.
        gloLookupResult = ""
        dgvLookup.DataSource = Nothing

        Select Case gloLookupFile
            Case "PATIENT"
                Me.Text = "Patient Lookup"
                strSQL = "SELECT [Chart Number],[Last Name],[First Name] FROM " & strDB & "[PATIENT] ORDER BY [Chart Number]"
            Case "GUARANTOR"
                Me.Text = "Guarantor Lookup"
                strSQL = "SELECT [CODE],[Last Name],[First Name] FROM " & strDB & "[GUARANTOR] ORDER BY [CODE]"
            Case "PROVIDER"
                Me.Text = "Provider Lookup"
                strSQL = "SELECT [CODE],[Name] FROM " & strDB & "[PROVIDER] ORDER BY [CODE]"
            Case "INSURANCE"
                Me.Text = "Insurance Lookup"
                strSQL = "SELECT [CODE],[NAME] FROM " & strDB & "[INSURANCE] ORDER BY [CODE]"
            Case Else
                ' An unknown gloLookupFile leaves the grid empty and the title unchanged.
                Exit Sub
        End Select

        Dim tblLookup As New DataTable
        Using daLookup As New SqlClient.SqlDataAdapter(strSQL, cnSQL)
            Try
                daLookup.Fill(tblLookup)
            Catch ex As Exception
                ' A failed query shows its message, and the grid is then bound to an empty table.
                MsgBox(ex.Message)
            End Try
        End Using
        dgvLookup.DataSource = tblLookup
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With no current row, OK does nothing and the dialog stays open.
        If dgvLookup.CurrentRow Is Nothing Then Exit Sub
        gloLookupResult = Convert.ToString(dgvLookup.CurrentRow.Cells(0).Value)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub dgvLookup_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvLookup.CellDoubleClick
        ' A row index of -1 is the header, so double-clicking it chooses nothing.
        If e.RowIndex < 0 Then Exit Sub
        gloLookupResult = Convert.ToString(dgvLookup.Rows(e.RowIndex).Cells(0).Value)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
