' Keeps a carrier's payer-ID grid in step with the ELIGIBILITY_IDS table and manages its
' companion-guide rows in ELIGIBILITY_MATRIX, all through the shared connection cnSQL. Payer-ID
' edits are written one row at a time when tmrUpdatePayerIDs fires. iRowEdited names that row, and
' column 5 of the row holds the ID last saved; comparing it with column 0 picks delete, insert,
' rename or update. Companion-guide rows are added and edited in frmEditMatrix, which is told what
' to open through gloFormLoadModifier and gloFormLoadModifier2, and LoadCompanionGuide rereads the
' carrier's rows after each change. Most settings handlers just enable cmdApply.
Partial Public Class frmEligibilityCarriers
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtCompressP As System.Windows.Forms.TextBox
    Friend WithEvents txtRenameP As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Columns 0 to 4 hold payer ID, payer name, state, enrollment and notes. Column 5 holds the
    ''' payer ID as last written to the database, or "" while the row has never been saved.
    ''' </summary>
    Friend WithEvents gridPayerIDs As System.Windows.Forms.DataGridView
    Friend WithEvents lblCarAbbr As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button

    ''' <summary>
    ''' Index of the grid row whose save the timer will perform; -1 means none, and the tick handler
    ''' resets it to -1 after each save.
    ''' </summary>
    Dim iRowEdited As Integer = -1

    ''' <summary>
    ''' Counts matching rows and reports True for any count other than 0. A zero count, an empty
    ''' reader or a SqlException (shown in a message box) all end with the function's default
    ''' result, False, so a failed lookup is treated like a new ID.
    ''' </summary>
    Private Function PayerIDExists(ByVal strPayerID As String) As Boolean
        Using cmdTemp As New SqlClient.SqlCommand("Select Count(Payer_ID) from ELIGIBILITY_IDS WHERE Payer_ID=@PayerID", cnSQL)
            cmdTemp.Parameters.AddWithValue("@PayerID", strPayerID)
            Try
                Using dt As SqlClient.SqlDataReader = cmdTemp.ExecuteReader()
                    If dt.HasRows Then
                        dt.Read()
                        If Not dt.Item(0).ToString = "0" Then Return True
                    Else
                        Return False
                    End If
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Every cell starts as "" so the saving code can call ToString on it. An empty column 5 also
    ''' marks the row as not yet saved. Mono's grid never raises DefaultValuesNeeded; its
    ''' UserAddedRow comes with the new row as the user enters it.
    ''' </summary>
    Private Sub gridPayerIDs_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles gridPayerIDs.DefaultValuesNeeded, gridPayerIDs.UserAddedRow
        With e.Row
            .Cells(0).Value = ""
            .Cells(1).Value = ""
            .Cells(2).Value = ""
            .Cells(3).Value = ""
            .Cells(4).Value = ""
            .Cells(5).Value = ""
        End With
    End Sub

    ''' <summary>
    ''' Disabling the timer first makes each start produce a single save of one row. The bounds
    ''' check keeps a -1 or stale index from reaching the grid indexer.
    ''' </summary>
    Private Sub tmrUpdatePayerIDs_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUpdatePayerIDs.Tick
        tmrUpdatePayerIDs.Enabled = False
        If iRowEdited < 0 OrElse iRowEdited >= gridPayerIDs.Rows.Count Then Exit Sub

        Dim bExecuteCode As Boolean = True
        Dim iRowDeleted As Integer = -1
        Dim strSQL As String
        Using cmdTemp As New SqlClient.SqlCommand
            ' A missing or blank payer ID deletes the record saved under the old ID in column 5.
            ' bExecuteCode stays False so no field parameters are added, and the index is kept so
            ' the row can be removed after the command runs.
            If gridPayerIDs(0, iRowEdited).Value Is Nothing Then
                strSQL = "DELETE FROM ELIGIBILITY_IDS WHERE PAYER_ID=@OldPayerID;"
                cmdTemp.Parameters.AddWithValue("@OldPayerID", gridPayerIDs(5, iRowEdited).Value.ToString)
                bExecuteCode = False
                iRowDeleted = iRowEdited
            ElseIf gridPayerIDs(0, iRowEdited).Value.ToString = "" Then
                strSQL = "DELETE FROM ELIGIBILITY_IDS WHERE PAYER_ID=@OldPayerID;"
                cmdTemp.Parameters.AddWithValue("@OldPayerID", gridPayerIDs(5, iRowEdited).Value.ToString)
                bExecuteCode = False
                iRowDeleted = iRowEdited
            ElseIf gridPayerIDs(5, iRowEdited).Value = "" Then
                If PayerIDExists(gridPayerIDs(0, iRowEdited).Value.ToString) Then
                    strSQL = "UPDATE ELIGIBILITY_IDs SET [CARABBR]=@CarAbbr, [CARRIER_NA]=@PayerName, [STATE]=@State, [ENROLLMENT]=@Enrollment, [NOTES]=@Notes WHERE [PAYER_ID]=@PayerID"
                Else
                    strSQL = "INSERT INTO [" & gloV6DBName & "].[dbo].[ELIGIBILITY_IDs] ([CARABBR],[CARRIER_NA],[STATE],[ENROLLMENT],[NOTES],[PAYER_ID])"
                    strSQL = strSQL & " VALUES (@CarAbbr,@PayerName,@STATE,@Enrollment,@Notes,@PayerID)"
                End If
            ElseIf gridPayerIDs(0, iRowEdited).Value.ToString <> gridPayerIDs(5, iRowEdited).Value.ToString Then
                If PayerIDExists(gridPayerIDs(0, iRowEdited).Value.ToString) Then
                    strSQL = "DELETE FROM ELIGIBILITY_IDS WHERE PAYER_ID=@OldPayerID;" & vbCrLf
                    cmdTemp.Parameters.AddWithValue("@OldPayerID", gridPayerIDs(5, iRowEdited).Value.ToString)
                    strSQL = strSQL & "DELETE FROM ELIGIBILITY_IDS WHERE PAYER_ID=@NewPayerID;" & vbCrLf
                    cmdTemp.Parameters.AddWithValue("@NewPayerID", gridPayerIDs(0, iRowEdited).Value.ToString)
                    strSQL = strSQL & "INSERT INTO [" & gloV6DBName & "].[dbo].[ELIGIBILITY_IDs] ([CARABBR],[CARRIER_NA],[STATE],[ENROLLMENT],[NOTES],[PAYER_ID])"
                    strSQL = strSQL & " VALUES (@CarAbbr,@PayerName,@STATE,@Enrollment,@Notes,@PayerID)"
                Else
                    strSQL = "DELETE FROM ELIGIBILITY_IDS WHERE PAYER_ID=@OldPayerID;"
                    cmdTemp.Parameters.AddWithValue("@OldPayerID", gridPayerIDs(5, iRowEdited).Value.ToString)
                    strSQL = strSQL & "INSERT INTO [" & gloV6DBName & "].[dbo].[ELIGIBILITY_IDs] ([CARABBR],[CARRIER_NA],[STATE],[ENROLLMENT],[NOTES],[PAYER_ID])"
                    strSQL = strSQL & " VALUES (@CarAbbr,@PayerName,@STATE,@Enrollment,@Notes,@PayerID)"
                End If
            Else
                ' Same ID as last saved, so only the other fields change.
                strSQL = "UPDATE ELIGIBILITY_IDs SET [CARABBR]=@CarAbbr, [CARRIER_NA]=@PayerName, [STATE]=@State, [ENROLLMENT]=@Enrollment, [NOTES]=@Notes WHERE [PAYER_ID]=@PayerID"
            End If

            ' Field parameters are added after the SQL is chosen because every non-delete
            ' statement uses the same six names; delete-only commands need just @OldPayerID.
            If bExecuteCode Then
                cmdTemp.Parameters.AddWithValue("@PayerID", gridPayerIDs(0, iRowEdited).Value.ToString)
                cmdTemp.Parameters.AddWithValue("@CarAbbr", lblCarAbbr.Text)
                cmdTemp.Parameters.AddWithValue("@PayerName", gridPayerIDs(1, iRowEdited).Value.ToString)
                cmdTemp.Parameters.AddWithValue("@STATE", gridPayerIDs(2, iRowEdited).Value.ToString)
                cmdTemp.Parameters.AddWithValue("@Enrollment", gridPayerIDs(3, iRowEdited).Value.ToString)
                cmdTemp.Parameters.AddWithValue("@Notes", gridPayerIDs(4, iRowEdited).Value.ToString)
            End If
            ' Several statements can share this one command text and run in a single
            ' ExecuteNonQuery call. An error is only shown, and the grid bookkeeping below still
            ' runs.
            cmdTemp.CommandText = strSQL
            cmdTemp.Connection = cnSQL
            Try
                cmdTemp.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        ' Recording the saved ID in column 5 makes the next edit of this row compare against what
        ' is now in the table.
        If Not gridPayerIDs(0, iRowEdited).Value Is Nothing Then
            gridPayerIDs(5, iRowEdited).Value = gridPayerIDs(0, iRowEdited).Value.ToString
        End If
        iRowEdited = -1
        ' A deleted row is taken out of the grid only when it is not the grid's new-row
        ' placeholder, which cannot be removed.
        If iRowDeleted > -1 Then
            If Not gridPayerIDs.Rows(iRowDeleted).IsNewRow Then gridPayerIDs.Rows.RemoveAt(iRowDeleted)
        End If
    End Sub

    ''' <summary>
    ''' From here through cboSubEl, each settings handler does nothing but enable cmdApply.
    ''' </summary>
    Private Sub optDoNotAddCRLF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDoNotAddCRLF.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub optAddCRLF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddCRLF.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub optAddCRLFEveryXCharacters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddCRLFEveryXCharacters.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub udAddCRLFEveryX_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udAddCRLFEveryX.ValueChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboEl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEl.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboSeg_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSeg.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboSubEl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubEl.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' The rename text box can be edited only while this option is checked.
    ''' </summary>
    Private Sub ckRenameP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckRenameP.CheckedChanged
        txtRenameP.Enabled = ckRenameP.Checked
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' The compress text box follows this check box in the same way.
    ''' </summary>
    Private Sub ckCompressP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCompressP.CheckedChanged
        txtCompressP.Enabled = ckCompressP.Checked
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' These three handlers carry no Handles clause, so they run only if attached with AddHandler.
    ''' </summary>
    Private Sub txtRenameI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCompressI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    Private Sub txtEncryptI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' gloFormLoadModifier names the table frmEditMatrix works on. An empty gloFormLoadModifier2
    ''' goes with adding, whereas cmdEditMatrix_Click passes a row's UID. The guide is reloaded only
    ''' when the dialog returns OK.
    ''' </summary>
    Private Sub cmdAddMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMatrix.Click
        gloFormLoadModifier = "ELIGIBILITY_MATRIX"
        gloFormLoadModifier2 = ""
        Dim dResult As DialogResult = frmEditMatrix.ShowDialog()
        If dResult = Windows.Forms.DialogResult.OK Then
            LoadCompanionGuide()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds flxCompanionGuide from the current carrier's ELIGIBILITY_MATRIX rows; with a blank
    ''' carrier abbreviation the grid is left empty. CreateCells shapes each row to the grid's
    ''' columns, and cells are addressed through each column object's Index, so column order in the
    ''' designer does not matter. On an error, rows read so far stay in the grid.
    ''' </summary>
    Private Sub LoadCompanionGuide()
        flxCompanionGuide.Rows.Clear()

        If lblCarAbbr.Text <> "" Then
            ' Rows arrive ordered by segment index, element and subelement, and are appended in
            ' that order.
            Using cmdTemp As New SqlClient.SqlCommand("SELECT * FROM ELIGIBILITY_MATRIX WHERE CARRIER=@CAR ORDER BY SEGINDEX, ELEMENT, SUBELEMENT", cnSQL)
                cmdTemp.Parameters.AddWithValue("@CAR", lblCarAbbr.Text)
                Try
                    Using dt As SqlClient.SqlDataReader = cmdTemp.ExecuteReader
                        While dt.Read
                            Dim row As New DataGridViewRow
                            row.CreateCells(flxCompanionGuide)
                            row.Cells(colElement.Index).Value = dt.Item("ELEMENT_ID").ToString
                            row.Cells(colFormat.Index).Value = dt.Item("FORMAT").ToString
                            row.Cells(colLoop.Index).Value = dt.Item("LOOP").ToString
                            row.Cells(colSegmentIndex.Index).Value = dt.Item("SEGINDEX").ToString
                            row.Cells(colType.Index).Value = dt.Item("TYPE").ToString
                            row.Cells(colUID.Index).Value = dt.Item("UID").ToString
                            flxCompanionGuide.Rows.AddRange(row)
                        End While
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Only the first selected row is edited, and its UID goes to frmEditMatrix through
    ''' gloFormLoadModifier2. With no selection nothing happens.
    ''' </summary>
    Private Sub cmdEditMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditMatrix.Click
        gloFormLoadModifier = "ELIGIBILITY_MATRIX"

        If flxCompanionGuide.SelectedRows.Count > 0 Then
            gloFormLoadModifier2 = flxCompanionGuide.SelectedRows(0).Cells(colUID.Index).Value
            Dim dResult As DialogResult = frmEditMatrix.ShowDialog()
            If dResult = Windows.Forms.DialogResult.OK Then
                LoadCompanionGuide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the first selected matrix row by UID after confirmation; DefaultButton2 makes No the
    ''' default answer. gloFormLoadModifier2 is set even if the user declines. A failed delete exits
    ''' before the reload, leaving the grid as it was.
    ''' </summary>
    Private Sub cmdDeleteMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteMatrix.Click
        If flxCompanionGuide.SelectedRows.Count > 0 Then
            gloFormLoadModifier2 = flxCompanionGuide.SelectedRows(0).Cells(colUID.Index).Value
            If MsgBox("Are you sure you wish to PERMANENTLY DELETE this record: " & flxCompanionGuide.SelectedRows(0).Cells(colElement.Index).Value.ToString & "?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.Yes Then
                Using cmdTemp As New SqlClient.SqlCommand("DELETE FROM ELIGIBILITY_MATRIX WHERE UID=@UID", cnSQL)
                    cmdTemp.Parameters.AddWithValue("@UID", flxCompanionGuide.SelectedRows(0).Cells(colUID.Index).Value.ToString)
                    Try
                        cmdTemp.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End Using
                LoadCompanionGuide()
            End If
        End If

    End Sub

    Private Sub optALLPayers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optALLPayers.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub optSelectedPayers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSelectedPayers.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Panels are swapped by changing Left, not Visible: the warning panel is given a negative
    ''' offset and the advanced settings panel is moved to the left edge of its container.
    ''' </summary>
    Private Sub cmdShowAdvancedSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAdvancedSettings.Click
        pnlAdvancedSettingsWarning.Left = -1333
        pnlAdvancedSettings.Left = 0
    End Sub

    Private Sub ckSTSE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSTSE.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Acts on the first selected row, exactly as cmdEditMatrix does, rather than on the clicked
    ''' cell's coordinates.
    ''' </summary>
    Private Sub flxCompanionGuide_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles flxCompanionGuide.CellDoubleClick
        cmdEditMatrix_Click(sender, e)
    End Sub
End Class
