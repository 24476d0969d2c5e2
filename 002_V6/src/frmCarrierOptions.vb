' Manages a carrier's options form: a grid of payer IDs saved to the Payer_IDs table, companion
' guide matrix rows, upload destinations, and option controls whose changes enable Apply. Payer ID
' edits pass through the shared row index iRowEdited. CellBeginEdit records the row, RowLeave
' starts tmrUpdatePayerIDs, and the tick writes that row and resets the index to -1. Column 5 of
' the payer grid holds the ID last saved for the row, which lets the tick tell a new row, a
' changed ID and a plain update apart. Matrix rows are reloaded after a confirmed dialog or a
' delete, the destination list after a delete, and the destination list and detail boxes take
' turns filling the same area.
Imports System.Data.SqlClient

Partial Public Class frmCarrierOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index of the payer grid row waiting to be saved by the timer tick; the tick resets it to -1,
    ''' and RowLeave starts a save only when it is above -1.
    ''' </summary>
    Dim iRowEdited As Integer
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents txtDestinationAddress As System.Windows.Forms.ComboBox
    Friend WithEvents cboDestinationFTPType As System.Windows.Forms.ComboBox
    Friend WithEvents cboDestinationKeyAlgo As System.Windows.Forms.ComboBox
    Friend WithEvents txtDestinationUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtDestinationPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtDestinationUploadPath As System.Windows.Forms.TextBox
    Friend WithEvents txtDestinationPort As System.Windows.Forms.TextBox
    Friend WithEvents lblDestinationUID As System.Windows.Forms.Label

    Private Sub gridPayerIDs_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles gridPayerIDs.CellBeginEdit
        ' Records the row when editing starts, so the later save targets the row that was edited
        ' even if the current row has moved on by then.
        iRowEdited = gridPayerIDs.CurrentRow.Index
    End Sub

    Private Sub gridPayerIDs_RowLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridPayerIDs.RowLeave
        'update this row in the database
        If iRowEdited > -1 Then
            ' The save is deferred to a timer tick rather than run here. The row is then read, and
            ' possibly removed, after the grid has finished leaving it, not from inside the grid's
            ' own event.
            tmrUpdatePayerIDs.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Counts table rows with this payer ID and returns True for any count other than "0". With no
    ''' rows, or after a SqlException has been shown, the function falls off the end and returns
    ''' False, VB's default for Boolean.
    ''' </summary>
    Private Function PayerIDExists(ByVal strPayerID As String) As Boolean
        ' Uses the shared connection cnSQL, which must already be open for ExecuteReader to
        ' succeed.
        Using cmnd As SqlClient.SqlCommand = New SqlClient.SqlCommand("Select Count(Payer_ID) from Payer_IDs WHERE Payer_ID=@PayerID", cnSQL)
            cmnd.Parameters.AddWithValue("@PayerID", strPayerID)
            Try
                Using reader As SqlClient.SqlDataReader = cmnd.ExecuteReader

                    If reader.HasRows Then
                        reader.Read()

                        If reader(0).ToString <> "0" Then
                            Return True
                        Else
                            Return False
                        End If
                    End If

                End Using

            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Every cell starts as "" so the ToString calls in the save do not meet Nothing, and the blank
    ''' column 5 marks the row as unsaved. Mono's grid never raises DefaultValuesNeeded; its
    ''' UserAddedRow comes with the new row as the user enters it.
    ''' </summary>
    Private Sub gridPayerIDs_DefaultValuesNeeded(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles gridPayerIDs.DefaultValuesNeeded, gridPayerIDs.UserAddedRow
        With e.Row
            .Cells(0).Value = ""
            .Cells(1).Value = ""
            .Cells(2).Value = ""
            .Cells(3).Value = ""
            .Cells(4).Value = ""
            .Cells(5).Value = ""
        End With
    End Sub
    
    Private Sub tmrUpdatePayerIDs_Tick(sender As Object, e As System.EventArgs) Handles tmrUpdatePayerIDs.Tick

        ' Turned off first so that one RowLeave produces exactly one save; RowLeave turns it on
        ' again for the next edit.
        tmrUpdatePayerIDs.Enabled = False

        Dim bInsert As Boolean
        Dim iRowToDelete As Integer = -1
        Dim strSQL As String

        Using sqlUpdate As New SqlClient.SqlCommand

            ' Starts True and is cleared only by the two delete branches; it decides whether the
            ' row's field parameters are added below.
            bInsert = True

            ' A blank or missing ID in column 0 removes the record stored under the old ID in
            ' column 5, and the grid row is queued for removal after the command runs.
            If gridPayerIDs.Item(0, iRowEdited).Value Is Nothing Then
                'payer id has been deleted
                strSQL = "DELETE FROM PAYER_IDS WHERE PAYER_ID=@OldPayerID;"
                sqlUpdate.Parameters.AddWithValue("@OldPayerID", gridPayerIDs.Item(5, iRowEdited).Value.ToString)
                bInsert = False
                iRowToDelete = iRowEdited
            ElseIf gridPayerIDs.Item(0, iRowEdited).Value.ToString = "" Then
                'payer id is blank...this is not allowed
                strSQL = "DELETE FROM PAYER_IDS WHERE PAYER_ID=@OldPayerID;"
                sqlUpdate.Parameters.AddWithValue("@OldPayerID", gridPayerIDs.Item(5, iRowEdited).Value.ToString)
                bInsert = False
                iRowToDelete = iRowEdited
            ElseIf gridPayerIDs.Item(5, iRowEdited).Value = "" Then

                If PayerIDExists(gridPayerIDs.Item(0, iRowEdited).Value.ToString) Then
                    'new row
                    strSQL = "UPDATE Payer_IDs SET [CARABBR]=@CarAbbr, [CARRIER_NA]=@PayerName, [STATE]=@State, [ENROLLMENT]=@Enrollment, [NOTES]=@Notes WHERE [PAYER_ID]=@PayerID"
                Else

                    ' The database name comes from gloV6DBName and is concatenated into the text.
                    ' The values themselves go in as parameters.
                    strSQL = "INSERT INTO [" & gloV6DBName & "].[dbo].[Payer_IDs] ([CARABBR],[CARRIER_NA],[STATE],[ENROLLMENT],[NOTES],[PAYER_ID])"
                    strSQL = strSQL & " VALUES (@CarAbbr,@PayerName,@STATE,@Enrollment,@Notes,@PayerID)"
                End If

            Else
                'has a row id already but the ID has been updated

                If gridPayerIDs.Item(0, iRowEdited).Value.ToString <> gridPayerIDs.Item(5, iRowEdited).Value.ToString Then

                    If PayerIDExists(gridPayerIDs.Item(0, iRowEdited).Value.ToString) Then
                        'update row id in the database
                        strSQL = "DELETE FROM PAYER_IDS WHERE PAYER_ID=@OldPayerID;" & vbNewLine

                        sqlUpdate.Parameters.AddWithValue("@OldPayerID", gridPayerIDs.Item(5, iRowEdited).Value.ToString)

                        strSQL = strSQL & "DELETE FROM PAYER_IDS WHERE PAYER_ID=@NewPayerID;" & vbNewLine

                        sqlUpdate.Parameters.AddWithValue("@NewPayerID", gridPayerIDs.Item(0, iRowEdited).Value.ToString)

                        strSQL = strSQL & "INSERT INTO [" & gloV6DBName & "].[dbo].[Payer_IDs] ([CARABBR],[CARRIER_NA],[STATE],[ENROLLMENT],[NOTES],[PAYER_ID])"
                        strSQL = strSQL & " VALUES (@CarAbbr,@PayerName,@STATE,@Enrollment,@Notes,@PayerID)"

                    Else

                        ' The new ID is not in the table, so only the old record is deleted before
                        ' the insert. The semicolon alone separates the two statements.
                        strSQL = "DELETE FROM PAYER_IDS WHERE PAYER_ID=@OldPayerID;"
                        sqlUpdate.Parameters.AddWithValue("@OldPayerID", gridPayerIDs.Item(5, iRowEdited).Value.ToString)


                        strSQL = strSQL & "INSERT INTO [" & gloV6DBName & "].[dbo].[Payer_IDs] ([CARABBR],[CARRIER_NA],[STATE],[ENROLLMENT],[NOTES],[PAYER_ID])"
                        strSQL = strSQL & " VALUES (@CarAbbr,@PayerName,@STATE,@Enrollment,@Notes,@PayerID)"


                    End If


                Else
                    'update existing row
                    strSQL = "UPDATE Payer_IDs SET [CARABBR]=@CarAbbr, [CARRIER_NA]=@PayerName, [STATE]=@State, [ENROLLMENT]=@Enrollment, [NOTES]=@Notes WHERE [PAYER_ID]=@PayerID"
                End If
            End If

            ' All non-delete branches use the same parameter names. The row's columns 1 to 4
            ' supply name, state, enrollment and notes, and the carrier comes from lblCarAbbr.
            If bInsert Then
                sqlUpdate.Parameters.AddWithValue("@PayerID", gridPayerIDs.Item(0, iRowEdited).Value.ToString)

                sqlUpdate.Parameters.AddWithValue("@CarAbbr", lblCarAbbr.Text)
                sqlUpdate.Parameters.AddWithValue("@PayerName", gridPayerIDs.Item(1, iRowEdited).Value.ToString)
                sqlUpdate.Parameters.AddWithValue("@STATE", gridPayerIDs.Item(2, iRowEdited).Value.ToString)
                sqlUpdate.Parameters.AddWithValue("@Enrollment", gridPayerIDs.Item(3, iRowEdited).Value.ToString)
                sqlUpdate.Parameters.AddWithValue("@Notes", gridPayerIDs.Item(4, iRowEdited).Value.ToString)
            End If

            sqlUpdate.CommandText = strSQL
            sqlUpdate.Connection = cnSQL
            Try
                ' A failure shows the message and leaves the grid as it is.
                sqlUpdate.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                iRowEdited = -1
                Exit Sub
            End Try

        End Using

        ' After a save with a name and an ID present, column 5 takes the current ID, so the next
        ' edit of this row compares against it.
        If gridPayerIDs.Item(1, iRowEdited).Value Is Nothing OrElse gridPayerIDs.Item(0, iRowEdited).Value Is Nothing Then
        Else
            'blank row
            gridPayerIDs.Item(5, iRowEdited).Value = gridPayerIDs.Item(0, iRowEdited).Value.ToString
        End If

        ' Cleared before the row removal below, so a RowLeave raised while the row is being
        ' removed does not schedule another save.
        iRowEdited = -1

        If iRowToDelete > -1 Then
            ' The grid's uncommitted new row cannot be removed, so a blanked new row stays in
            ' place and only saved rows are taken out.
            If Not gridPayerIDs.Rows(iRowToDelete).IsNewRow Then
                gridPayerIDs.Rows.RemoveAt(iRowToDelete)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Changes to this and each option control below only enable Apply; nothing is saved until
    ''' Apply is used.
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

    Private Sub cboEl_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboEl.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboSeg_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboSeg.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboSubEl_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboSubEl.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub ckRenameP_CheckedChanged(sender As Object, e As System.EventArgs) Handles ckRenameP.CheckedChanged
        ' Each checkbox also enables or disables its paired text box, so the text can be edited
        ' only while the option is checked.
        txtRenameP.Enabled = ckRenameP.Checked
        cmdApply.Enabled = True
    End Sub

    Private Sub ckCompressP_CheckedChanged(sender As Object, e As System.EventArgs) Handles ckCompressP.CheckedChanged
        txtCompressP.Enabled = ckCompressP.Checked
        cmdApply.Enabled = True
    End Sub

    Private Sub ckEncryptI_CheckedChanged(sender As Object, e As System.EventArgs) Handles ckEncryptI.CheckedChanged
        txtEncryptI.Enabled = ckEncryptI.Checked
        cmdApply.Enabled = True
    End Sub

    Private Sub ckCompressI_CheckedChanged(sender As Object, e As System.EventArgs) Handles ckCompressI.CheckedChanged
        txtCompressI.Enabled = ckCompressI.Checked
        cmdApply.Enabled = True
    End Sub

    Private Sub ckRenameI_CheckedChanged(sender As Object, e As System.EventArgs) Handles ckRenameI.CheckedChanged
        txtRenameI.Enabled = ckRenameI.Checked
        cmdApply.Enabled = True
    End Sub

    Private Sub txtRenameI_TextChanged(sender As Object, e As System.EventArgs) Handles txtRenameI.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCompressI_TextChanged(sender As Object, e As System.EventArgs) Handles txtCompressI.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtEncryptI_TextChanged(sender As Object, e As System.EventArgs) Handles txtEncryptI.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cmdShowAdvancedSettings_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowAdvancedSettings.Click
        ' Shows the advanced settings by swapping the Left positions of the warning panel and the
        ' settings panel; neither panel's visibility is changed.
        pnlAdvancedSettingsWarning.Left = -1333
        pnlAdvancedSettings.Left = 0
    End Sub

    Private Sub cmdAddMatrix_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddMatrix.Click
        ' Index 1 of the companion guide type selects the MATRIX_5010I table, and any other index
        ' selects MATRIX_5010P. The choice is passed to frmEditMatrix through the global
        ' gloFormLoadModifier.
        If cboCompanionGuideType.SelectedIndex = 1 Then
            gloFormLoadModifier = "MATRIX_5010I"
        Else
            gloFormLoadModifier = "MATRIX_5010P"
        End If

        ' Left empty for an add, where the edit handler puts the selected row's UID.
        gloFormLoadModifier2 = ""

        Dim dr As DialogResult = frmEditMatrix.ShowDialog

        If dr = Windows.Forms.DialogResult.OK Then
            ' The grid is reloaded only when the dialog returns OK, so a cancelled dialog leaves
            ' the shown rows untouched.
            LoadCompanionGuide()
        End If
    End Sub

    Private Sub cmdEditMatrix_Click(sender As System.Object, e As System.EventArgs) Handles cmdEditMatrix.Click

        If cboCompanionGuideType.SelectedIndex = 1 Then
            gloFormLoadModifier = "MATRIX_5010I"
        Else
            gloFormLoadModifier = "MATRIX_5010P"
        End If

        If flxCompanionGuideP.SelectedRows.Count > 0 Then
            ' Only the first selected row is passed, by the value in its UID column.
            gloFormLoadModifier2 = flxCompanionGuideP.SelectedRows.Item(0).Cells(colUID.Index).Value


            Dim dr As DialogResult = frmEditMatrix.ShowDialog

            If dr = Windows.Forms.DialogResult.OK Then
                LoadCompanionGuide()
            End If

        End If

    End Sub

    Private Sub cmdDeleteMatrix_Click(sender As System.Object, e As System.EventArgs) Handles cmdDeleteMatrix.Click
        If flxCompanionGuideP.SelectedRows.Count > 0 Then

            Dim strTable As String

            If cboCompanionGuideType.SelectedIndex = 1 Then
                strTable = "MATRIX_5010I"
            Else
                strTable = "MATRIX_5010P"
            End If

            ' The prompt names the record by its element cell. vbDefaultButton2 makes No the
            ' default answer.
            Dim strMSG As String = "Are you sure you wish to PERMANENTLY DELETE this record: " & flxCompanionGuideP.SelectedRows.Item(0).Cells(colElement.Index).Value.ToString & "?"

            If MsgBox(strMSG, vbYesNo Or vbDefaultButton2, "Confirm Delete") = MsgBoxResult.Yes Then

                ' The table name is concatenated, but it can only be one of the two fixed names
                ' chosen above; the UID goes in as a parameter.
                Using sql As New SqlCommand("DELETE FROM " & strTable & " WHERE UID=@UID", cnSQL)
                    sql.Parameters.AddWithValue("@UID", flxCompanionGuideP.SelectedRows.Item(0).Cells(colUID.Index).Value.ToString)

                    Try
                        sql.ExecuteNonQuery()

                    Catch ex As Exception
                        MsgBox(ex.Message)
                        ' On failure the grid is not reloaded, so it still shows the row that was
                        ' not deleted.
                        Exit Sub
                    End Try
                End Using

                LoadCompanionGuide()



            End If


        End If
    End Sub

    Private Sub LoadCompanionGuide()
        Dim drw As DataGridViewRow

        Dim strTable As String = ""

        If cboCompanionGuideType.SelectedIndex = 1 Then
            strTable = "MATRIX_5010I"
        Else
            strTable = "MATRIX_5010P"
        End If

        ' The grid is cleared even when no carrier is set, so an empty abbreviation leaves it
        ' empty.
        flxCompanionGuideP.Rows.Clear()

        If lblCarAbbr.Text <> "" Then

            ' Rows come in SEGINDEX, ELEMENT, SUBELEMENT order, and the grid shows them in that
            ' order.
            Using sqlTable As SqlCommand = New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO." & strTable & " WHERE CARRIER=@CAR ORDER BY SEGINDEX, ELEMENT, SUBELEMENT", cnSQL)
                sqlTable.Parameters.AddWithValue("@CAR", lblCarAbbr.Text)
                Try
                    Using readerTable As SqlClient.SqlDataReader = sqlTable.ExecuteReader
                        While readerTable.Read
                            drw = New DataGridViewRow
                            ' CreateCells gives the row one cell per grid column, so cells can be
                            ' addressed by each column's Index.
                            drw.CreateCells(flxCompanionGuideP)

                            drw.Cells(colElement.Index).Value = readerTable("ELEMENT_ID").ToString
                            drw.Cells(colFormat.Index).Value = readerTable("FORMAT").ToString
                            drw.Cells(colLoop.Index).Value = readerTable("LOOP").ToString
                            drw.Cells(colSegmentIndex.Index).Value = readerTable("SEGINDEX").ToString
                            drw.Cells(colType.Index).Value = readerTable("TYPE").ToString
                            drw.Cells(colUID.Index).Value = readerTable("UID").ToString

                            flxCompanionGuideP.Rows.AddRange(drw)
                        End While
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' Rows read before the error stay in the grid.
                    Exit Sub
                End Try
            End Using

        End If

    End Sub

    Private Sub cboCompanionGuideType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCompanionGuideType.SelectedIndexChanged
        ' Switching the guide type reloads the grid from the other matrix table.
        LoadCompanionGuide()
    End Sub

    Private Sub optALLPayers_CheckedChanged(sender As Object, e As System.EventArgs) Handles optALLPayers.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtOutboundPayerID_TextChanged(sender As Object, e As System.EventArgs) Handles txtOutboundPayerID.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cmdAdvancedPasswordSettings_Click(sender As Object, e As System.EventArgs) Handles cmdAdvancedPasswordSettings.Click
        frmAdvancedPasswordSettings.ShowDialog()
    End Sub

    Private Sub cboFTPAddress_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboFTPAddress.SelectedIndexChanged

    End Sub

    Private Sub cmdAddDestination_Click(sender As Object, e As System.EventArgs) Handles cmdAddDestination.Click
       
        ' Empties every detail field and the UID label before showing the detail box, so no values
        ' from an earlier destination remain.
        ClearDestinationFields()
       
        ' Dock is released before Left is set, because a filled box would ignore the new position;
        ' the detail box is moved first and then docked.
        gbDestinations.Dock = DockStyle.None
        gbDestinations.Left = -1333

        gbDestinationDetails.Left = 0
        gbDestinationDetails.Dock = DockStyle.Fill

    End Sub

    Private Sub ClearDestinationFields()
        cboDestinationFTPType.SelectedIndex = -1
        cboDestinationKeyAlgo.SelectedIndex = -1
        txtDestinationAddress.Text = ""
        txtDestinationName.Text = ""
        txtDestinationPassword.Text = ""
        txtDestinationPort.Text = ""
        txtDestinationUploadPath.Text = ""
        txtDestinationUserName.Text = ""
        lblDestinationUID.Text = ""
    End Sub
    Private Sub cmdEditDestination_Click(sender As Object, e As System.EventArgs) Handles cmdEditDestination.Click
        ' Acts only when something is selected; the UID is read from the first selected row.
        If flxDestinations.SelectedCells.Count > 0 Then

            ClearDestinationFields()

            gbDestinations.Dock = DockStyle.None
            gbDestinations.Left = -1333

            gbDestinationDetails.Left = 0
            gbDestinationDetails.Dock = DockStyle.Fill

            FillDestinationFields(flxDestinations.SelectedRows(0).Cells(colDestinationUID.Index).Value)
        End If


    End Sub

    ''' <summary>
    ''' Loads one destination by UID into the detail fields. The stored FTP_TYPE and SFTP_ALGO
    ''' numbers are used directly as combo box indexes, so the item order in each combo must match
    ''' the stored codes.
    ''' </summary>
    Private Sub FillDestinationFields(iUID As Integer)
       
        Using sql As New SqlCommand("SELECT * FROM DESTINATIONS WHERE UID=@UID", cnSQL)
            sql.Parameters.AddWithValue("@UID", iUID)
            Try
                Using reader As SqlDataReader = sql.ExecuteReader

                    While reader.Read
                        cboDestinationFTPType.SelectedIndex = reader("FTP_TYPE")

                        If Not IsDBNull(reader("SFTP_ALGO")) Then
                            ' A null SFTP_ALGO selects the first algorithm item instead of leaving
                            ' the box empty.
                            cboDestinationKeyAlgo.SelectedIndex = reader("SFTP_ALGO")
                        Else
                            cboDestinationKeyAlgo.SelectedIndex = 0
                        End If

                        txtDestinationAddress.Text = reader("FTP_ADDR").ToString
                        txtDestinationName.Text = reader("NAME").ToString
                        txtDestinationPassword.Text = reader("FTP_PASS").ToString
                        txtDestinationPort.Text = reader("FTP_PORT").ToString
                        txtDestinationUploadPath.Text = reader("FTP_UPPATH").ToString
                        txtDestinationUserName.Text = reader("FTP_USER").ToString
                        ' Keeps the UID in the label alongside the loaded fields.
                        lblDestinationUID.Text = iUID
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        ' Disabled after the fill, and also when the read failed and the error was shown.
        cmdDestinationOK.Enabled = False

    End Sub


    Private Sub cmdDeleteDestination_Click(sender As Object, e As System.EventArgs) Handles cmdDeleteDestination.Click
        If flxDestinations.SelectedCells.Count > 0 Then
            'delete destination row
            Using sql As New SqlCommand("DELETE FROM DESTINATIONS WHERE UID=@UID", cnSQL)
                ' On failure the message is shown and the list is not reloaded.
                sql.Parameters.AddWithValue("@UID", flxDestinations.SelectedRows(0).Cells(colDestinationUID.Index).Value)
                Try
                    sql.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
            ' Reloading also switches the view back to the list box.
            FillDestinations()

        End If
        
    End Sub
    Private Sub FillDestinations()
        ' The list is cleared first. Rows are then read for the carrier in lblCarAbbr, so an error
        ' partway leaves only the rows read so far.
        flxDestinations.Rows.Clear()
        Dim drw As DataGridViewRow
        Using SQL As New SqlCommand("SELECT * FROM DESTINATIONS WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
            SQL.Parameters.AddWithValue("@CAR_ABBR", lblCarAbbr.Text)
            Try
                Using reader As SqlDataReader = SQL.ExecuteReader


                    While reader.Read
                        drw = New DataGridViewRow
                        drw.CreateCells(flxDestinations)
                        drw.Cells(colDestinationAddress.Index).Value = reader("FTP_ADDR").ToString

                        ' FTP_TYPE 0 shows as FTP and 2 as FTPS; any other value, 1 included,
                        ' shows as SFTP.
                        Select Case reader("FTP_TYPE")
                            Case 0
                                drw.Cells(colDestinationMethod.Index).Value = "FTP"
                            Case 2
                                drw.Cells(colDestinationMethod.Index).Value = "FTPS"
                            Case Else
                                drw.Cells(colDestinationMethod.Index).Value = "SFTP"

                        End Select

                        drw.Cells(colDestinationUID.Index).Value = reader("UID")
                        drw.Cells(colDetinationName.Index).Value = reader("Name").ToString

                        flxDestinations.Rows.Add(drw)

                    End While

                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        ' After loading, the list box takes the area and the detail box is moved aside, the
        ' reverse of the add and edit handlers.
        gbDestinationDetails.Dock = DockStyle.None
        gbDestinationDetails.Left = -1333

        gbDestinations.Left = 0
        gbDestinations.Dock = DockStyle.Fill
       
    End Sub

    Private Sub cmdDestinationCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdDestinationCancel.Click

        ' Returns to the list without reloading it, so no edits made in the detail fields are
        ' written.
        gbDestinationDetails.Dock = DockStyle.None
        gbDestinationDetails.Left = -1333

        gbDestinations.Left = 0
        gbDestinations.Dock = DockStyle.Fill

    End Sub

End Class
