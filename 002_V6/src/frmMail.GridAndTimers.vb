' Runs the mail grid of the mail form: it keeps each folder's column layout, read and posted
' filters and sort order in the database, and writes note, status code and folder changes for the
' selected rows. It also holds text helpers for wrapping long text and for pulling values out of
' delimited segment strings. The flags blnFlxMailBusy and blnFiltersBusy are shared by the load
' routines and the grid and menu event handlers, so that loading a layout or a filter set is not
' saved straight back. One-shot timers delay the loading, importing and column-saving work until
' after the current event has finished. A column change restarts the save timer, so several
' changes in a row lead to one save.
Imports Rebex.Mail
Imports Rebex.Mime
Imports Rebex.Mime.Headers.MailAddress
Imports Ionic.Zip.ZipFile
Imports TXTextControl.DocumentServer.PDF
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Threading

Partial Public Class frmMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True while LoadFilterOptions sets the filter menu checks, so ChangeFilterOptions only
    ''' updates the banner and does not save or reload.
    ''' </summary>
    Private blnFiltersBusy As Boolean
    ''' <summary>
    ''' Set by a left mouse press on the grid and cleared on release or once a drag starts, so that
    ''' MouseMove starts at most one drag per press.
    ''' </summary>
    Private blnFlxMouseDown As Boolean

    ''' <summary>
    ''' Returns the MEANING of the first row of dv277Codes, so that view must hold at least one row.
    ''' Each CODE not yet in tblDefinitions is added there as code in column 0 and meaning in column
    ''' 1, which keeps one row per code. For example, calling twice with a view whose first row has
    ''' CODE "A1" adds one row and returns the same meaning both times.
    ''' </summary>
    Private Function Get277Definition(ByRef dv277Codes As DataView, ByRef tblDefinitions As DataTable) As String
        Dim blnFound As Boolean = False
        Dim i As Integer

        ' Linear search by CODE text; an empty table skips it and always adds the row.
        If tblDefinitions.Rows.Count > 0 Then
            For i = 0 To tblDefinitions.Rows.Count - 1
                If tblDefinitions.Rows(i).Item("CODE").ToString = dv277Codes.Item(0).Item("CODE").ToString Then
                    blnFound = True
                    Exit For
                End If
            Next i
        End If

        If blnFound = False Then
            Dim blnWrite As DataRow = tblDefinitions.NewRow
            blnWrite.Item(0) = dv277Codes.Item(0).Item("CODE").ToString
            blnWrite.Item(1) = dv277Codes.Item(0).Item("MEANING").ToString
            tblDefinitions.Rows.Add(blnWrite)
        End If

        Return dv277Codes.Item(0).Item("MEANING").ToString
    End Function
    ''' <summary>
    ''' One-shot timer: it turns itself off before LoadMail, so the load runs once per time it is
    ''' enabled.
    ''' </summary>
    Private Sub tmrLoadMail_Tick(sender As Object, e As EventArgs) Handles tmrloadReports.Tick
        tmrloadReports.Enabled = False
        LoadMail()
    End Sub
    ''' <summary>
    ''' One-shot like the load timer; newly imported reports only appear in the grid because
    ''' LoadMail runs after the import.
    ''' </summary>
    Private Sub tmrImportNewReports_Tick(sender As Object, e As EventArgs) Handles tmrImportNewReports.Tick
        tmrImportNewReports.Enabled = False
        ImportReportsFromDownloadFolder()
        LoadMail()
    End Sub
    ''' <summary>
    ''' Breaks at the last space at or before intLineLength and starts every following line with two
    ''' spaces. The result is either the unchanged input or the lines joined with CR+LF. Trace "aaa
    ''' bbb ccc ddd" with length 8: line one is "aaa bbb " (the space at position 8 stays on it),
    ''' the remainder becomes "  ccc ddd", which breaks at its space at 6 into "  ccc ", and the
    ''' final "  ddd" fits.
    ''' </summary>
    Function WordWrapText(ByVal strText As String, ByVal intLineLength As Integer) As Object
        'takes a long string and returns it with wordwrapping.  intLineLength specifies max number of detectable
        'characters in a row (so results can potentially be longer than specified length based on length of words.)

        Dim lngIndex As Long
        Dim lngElements As Long
        Dim astrWrappedText() As String

        ' Text that already fits comes back as is, with no line breaks added.
        If strText.Length <= intLineLength Then Return strText

        ' InStrRev gives a 1-based position, which is used as the Substring length, so the space
        ' itself ends the line.
        lngIndex = InStrRev(strText, " ", intLineLength)
        ReDim astrWrappedText(0)
        lngElements = 0
        astrWrappedText(0) = strText.Substring(0, lngIndex)
        ' The two-space indent counts toward the length of every continuation line.
        strText = "  " & strText.Substring(lngIndex)
        Do Until Len(strText) <= intLineLength
            lngIndex = InStrRev(strText, " ", intLineLength)
            ' A position of 1 or 2 means the only spaces found are the indent, so the search moves
            ' forward from position 3 and the long word stays on one line.
            If lngIndex <= 2 Then lngIndex = InStr(3, strText, " ")
            ' No space remains, so the rest of the text is added whole as the last line below.
            If lngIndex = 0 Then Exit Do
            lngElements += 1
            ReDim Preserve astrWrappedText(lngElements)
            astrWrappedText(lngElements) = strText.Substring(0, lngIndex)
            strText = "  " & Mid(strText, lngIndex + 1)

        Loop
        ' The tail is always at least the two indent characters, so a last line is always added.
        If strText.Length > 0 Then
            lngElements += 1
            ReDim Preserve astrWrappedText(lngElements)
            astrWrappedText(lngElements) = strText
        End If
        WordWrapText = Join(astrWrappedText, vbCrLf)

    End Function
    ''' <summary>
    ''' Splits a segment on strElementSep and returns element iEl, counted from 0. An iSubEl of 0
    ''' means the whole element, but only the part before the first sub-separator if one is present.
    ''' From 1 up, iSubEl picks that sub-element counted from 1. For "A*B:C*D" with "*" and ":": iEl
    ''' 1 and iSubEl 2 gives "C", iEl 1 and iSubEl 0 gives "B", and iEl 5 gives "". blnReturnBlanks
    ''' is not read here.
    ''' </summary>
    Private Function GetANSIReportValue(ByVal iEl As Integer, ByVal iSubEl As Integer, ByVal strSegmentData As String, ByVal blnReturnBlanks As Boolean, ByVal strElementSep As String, ByVal strSubElementSep As String) As String
        Dim Elements() As String = Split(strSegmentData, strElementSep)

        If iEl > UBound(Elements) Then
            GetANSIReportValue = ""
            Exit Function
        End If
        If iSubEl = 0 Then
            Dim strEl As String = Elements(iEl).ToString
            If strSubElementSep <> "" AndAlso strEl.Contains(strSubElementSep) Then
                Dim SubElements() As String = Split(strEl, strSubElementSep)
                Return SubElements(0)
            Else
                Return strEl
            End If
        End If

        Dim strTemp As String = Elements(iEl).ToString
        Dim afsubEl() As String = Split(strTemp, strSubElementSep)
        ' A sub-element number past the last piece gives an empty string rather than an error.
        If UBound(afsubEl) < iSubEl - 1 Then
            GetANSIReportValue = ""
        Else
            GetANSIReportValue = afsubEl(iSubEl - 1)
        End If

    End Function
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        If flxMail.SelectedRows.Count > 0 Then
            ' Only the first selected row is used; its Name cell is passed as the print argument.
            rtb.Print(Convert.ToString(flxMail.SelectedRows.Item(0).Cells(colName.Index).Value))
        End If
    End Sub
    Private Sub mnuMailRules_Click(sender As Object, e As EventArgs) Handles mnuMailRules.Click
        frmMailRules.Show()
    End Sub
    Private Sub cmdMarkUnread_Click(sender As Object, e As EventArgs) Handles cmdMarkUnread.Click
        UnMarkMail()
    End Sub
    ''' <summary>
    ''' Edits the note of the first selected row through the shared input box and writes it to MAIL
    ''' by UID.
    ''' </summary>
    Private Sub mnuEditNote_Click(sender As Object, e As EventArgs) Handles mnuEditNote.Click
        Dim strOldNote As String = ""
        Dim strNewNote As String = ""

        If flxMail.SelectedRows.Count > 0 Then
            strOldNote = Convert.ToString(flxMail.SelectedRows.Item(0).Cells(colNote.Index).Value)

            ' Cleared first so that the value read after OK comes from this dialog and not an
            ' earlier lookup.
            gloLookupResult = ""
            frmInputBox.ShowInputBox("Please enter a new note for this mail item:", "Edit Note", strOldNote)
            If frmInputBox.ShowDialog = Windows.Forms.DialogResult.OK Then
                strNewNote = gloLookupResult
                ' An unchanged note skips both the grid and the database update.
                If strNewNote = strOldNote Then Exit Sub

                ' The grid cell is updated before the UPDATE runs, and a SQL error only shows a
                ' message box.
                flxMail.SelectedRows.Item(0).Cells(colNote.Index).Value = strNewNote
                Using cmdNote As New SqlClient.SqlCommand("UPDATE MAIL SET Note=@Note WHERE UID=@UID", cnSQL)
                    cmdNote.Parameters.AddWithValue("@Note", strNewNote)
                    cmdNote.Parameters.AddWithValue("@UID", flxMail.SelectedRows.Item(0).Cells(colUID.Index).Value.ToString)
                    Try
                        cmdNote.ExecuteNonQuery()
                    Catch exSQL As SqlClient.SqlException
                        MsgBox(exSQL.Message)
                    End Try
                End Using

            End If
        End If
    End Sub
    ''' <summary>
    ''' Menu handler shared by the folder items. The sender's text must start with a number before
    ''' "=", for example "3=..." gives index 3 into astrMailFolderKeys. Every selected row is moved
    ''' to that folder, each with its own UPDATE. The grid is reloaded once at the end.
    ''' </summary>
    Public Sub SendToFolder_OnClick(sender As Object, e As EventArgs)
        If flxMail.SelectedRows.Count = 0 Then Exit Sub
        ' Texts of two characters or fewer cannot hold a number, "=" and a name.
        If sender.ToString.Length <= 2 Then Exit Sub

        Dim intParensPos As Integer = InStr(sender.ToString, "=")
        ' Text before a non-numeric prefix moves nothing and skips the reload.
        If IsNumeric(sender.ToString.Substring(0, intParensPos - 1).ToString.Trim) Then
            Dim intIndex As Integer = CInt(sender.ToString.Substring(0, intParensPos - 1).ToString.Trim)
            Dim strUpdateFolder As String = astrMailFolderKeys(intIndex)
            Dim i As Integer

            For i = 0 To flxMail.SelectedRows.Count - 1
                Using cmdNewFolder As New SqlClient.SqlCommand("UPDATE MAIL SET FOLDER=@FOLDER WHERE UID=@UID", cnSQL)
                    Try
                        cmdNewFolder.Parameters.AddWithValue("@FOLDER", strUpdateFolder)
                        cmdNewFolder.Parameters.AddWithValue("@UID", flxMail.SelectedRows.Item(i).Cells(colUID.Index).Value.ToString)
                        cmdNewFolder.ExecuteNonQuery()
                    Catch exSQL As SqlClient.SqlException
                        MsgBox(exSQL.Message)
                    End Try
                End Using
            Next i
            LoadMail()
        End If
    End Sub
    ''' <summary>
    ''' The current folder key goes to the dialog through gloFormLoadModifier. The busy flag stops
    ''' column changes made while the dialog is open from starting the save timer.
    ''' </summary>
    Private Sub mnuChooseDetails2_Click(sender As Object, e As EventArgs) Handles mnuChooseDetails.Click, mnuChooseDetails2.Click
        blnFlxMailBusy = True
        gloFormLoadModifier = tvwFolders.SelectedNode.Name
        frmChooseDetails.ShowDialog()
        blnFlxMailBusy = False
    End Sub
    ''' <summary>
    ''' Applies the saved layout of the selected folder. Every column is hidden first, so only
    ''' columns that have a saved row (or the default set) end up visible. The busy flag keeps the
    ''' width and order changes made here from being saved back.
    ''' </summary>
    Private Sub LoadColumnSettings()
        Dim col As DataGridViewColumn
        Dim i As Integer

        blnFlxMailBusy = True

        For Each col In flxMail.Columns
            col.Visible = False
        Next

        ' Rows come in DisplayIndex order, so columns are placed from left to right and later
        ' moves do not push earlier ones.
        Using cmdSettings As New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.MAILBOX_COLUMNS WHERE FOLDER=@FOLDER ORDER BY DisplayIndex", cnSQL)
            Try
                cmdSettings.Parameters.AddWithValue("@FOLDER", tvwFolders.SelectedNode.Name)
                Using drSettings As SqlClient.SqlDataReader = cmdSettings.ExecuteReader
                    If drSettings.HasRows Then
                        Do While drSettings.Read
                            col = Nothing
                            For i = 0 To flxMail.Columns.Count - 1
                                ' Saved names with no matching grid column are ignored.
                                If flxMail.Columns(i).Name = drSettings.Item("ColumnName").ToString Then
                                    col = flxMail.Columns(i)
                                    Exit For
                                End If
                            Next i
                            If Not col Is Nothing Then
                                If IsDBNull(drSettings.Item("Width")) = False AndAlso IsNumeric(drSettings.Item("Width")) Then
                                    col.Width = drSettings.Item("Width")
                                End If
                                If IsDBNull(drSettings.Item("DisplayIndex")) = False AndAlso IsNumeric(drSettings.Item("DisplayIndex")) Then
                                    ' Only an index below the column count is applied; a larger
                                    ' one would be out of range for the grid.
                                    If drSettings.Item("DisplayIndex") < flxMail.ColumnCount Then col.DisplayIndex = drSettings.Item("DisplayIndex")
                                End If
                                ' A NULL VISIBLE value counts as shown.
                                If IsDBNull(drSettings.Item("VISIBLE")) Then
                                    col.Visible = True
                                Else
                                    col.Visible = drSettings.Item("VISIBLE")
                                End If

                            End If
                        Loop
                    Else
                        ' A folder with no saved rows gets this seven-column default layout; every
                        ' other column stays hidden.
                        colName.Width = 140
                        colName.Visible = True
                        colName.DisplayIndex = 0
                        colFrom.Width = 68
                        colFrom.DisplayIndex = 1
                        colFrom.Visible = True
                        colNote.Width = 152
                        colNote.DisplayIndex = 2
                        colNote.Visible = True
                        colType.Width = 40
                        colType.DisplayIndex = 3
                        colType.Visible = True
                        colReportDate.Width = 80
                        colReportDate.DisplayIndex = 4
                        colReportDate.Visible = True
                        colFirstViewed.Width = 73
                        colFirstViewed.DisplayIndex = 5
                        colFirstViewed.Visible = True
                        colLastViewed.Width = 70
                        colLastViewed.DisplayIndex = 6
                        colLastViewed.Visible = True
                    End If
                End Using
            Catch exSQL As Exception
                MsgBox(exSQL.Message)
            End Try
        End Using

        blnFlxMailBusy = False
    End Sub
    ''' <summary>
    ''' Replaces the selected folder's saved layout in one batch: a DELETE, then one INSERT per grid
    ''' column.
    ''' </summary>
    Private Sub SaveColumnSettings()
        Dim i As Integer
        Dim strTemp As String = ""
        Dim strSQL As String = "DELETE FROM " & gloV6DBName & ".DBO.[Mailbox_Columns] WHERE FOLDER=@Folder;" & vbCrLf

        For i = 0 To flxMail.Columns.Count - 1
            ' Parameter names carry the column index so that they are unique in the batch; two
            ' columns give @ColumnName0 and @ColumnName1, and so on.
            strTemp = "INSERT INTO [Mailbox_Columns] ([Folder],[ColumnName],[DisplayIndex],[Width], [VISIBLE]) VALUES (@Folder,@ColumnName" &
                        i & ",@DisplayIndex" & i & ", @Width" & i & ", @Visible" & i & ");" & vbCrLf
            strSQL += strTemp
        Next i

        Using cmdSaveSettings As New SqlClient.SqlCommand(strSQL, cnSQL)
            cmdSaveSettings.Parameters.AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
            For i = 0 To flxMail.Columns.Count - 1
                cmdSaveSettings.Parameters.AddWithValue("@ColumnName" & i, flxMail.Columns.Item(i).Name)
                cmdSaveSettings.Parameters.AddWithValue("@DisplayIndex" & i, flxMail.Columns.Item(i).DisplayIndex)
                cmdSaveSettings.Parameters.AddWithValue("@Width" & i, flxMail.Columns.Item(i).Width)
                ' Visible is stored as the text "True" or "False".
                cmdSaveSettings.Parameters.AddWithValue("@Visible" & i, flxMail.Columns.Item(i).Visible.ToString)
            Next i
            Try
                cmdSaveSettings.ExecuteNonQuery()
            Catch exSQL As Exception
                MsgBox(exSQL.Message)
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Turns itself off before saving, so each burst of column changes leads to one save.
    ''' </summary>
    Private Sub tmrSaveColumnSettings_Tick(sender As Object, e As EventArgs) Handles tmrSaveColumnSettings.Tick
        tmrSaveColumnSettings.Enabled = False
        SaveColumnSettings()
    End Sub
    ''' <summary>
    ''' The banner button opens View, then its Filter Mail submenu, so the filter checks are shown
    ''' in place.
    ''' </summary>
    Private Sub cmdYouAreViewingFilteredResults_Click(sender As Object, e As EventArgs) Handles cmdYouAreViewingFilteredResults.Click
        mnuView.ShowDropDown()
        mnuFilterMail.ShowDropDown()
    End Sub
    ''' <summary>
    ''' Builds a four-character flag string from the menu checks in the order unread, read,
    ''' unposted, posted, saves it for the selected folder and reloads the grid. For example, hiding
    ''' read mail gives "1011".
    ''' </summary>
    Private Sub ChangeFilterOptions()
        Dim strFilterValue As String = ""

        ' The banner shows whenever any of the four filters is off. This runs before the busy
        ' checks, so it stays correct while filters are being loaded.
        If mnuShowPostedERAs.Checked = False _
            Or mnuShowReadMail.Checked = False _
            Or mnuShowUnpostedERAs.Checked = False _
            Or mnuShowUnreadMail.Checked = False Then
            tbrYouAreViewingFilteredResults.Visible = True
        Else
            tbrYouAreViewingFilteredResults.Visible = False
        End If

        If blnFiltersBusy Then Exit Sub
        If blnFlxMailBusy Then Exit Sub

        If mnuShowUnreadMail.Checked = True Then
            strFilterValue += "1"
        Else
            strFilterValue += "0"
        End If

        If mnuShowReadMail.Checked = True Then
            strFilterValue += "1"
        Else
            strFilterValue += "0"
        End If

        If mnuShowUnpostedERAs.Checked = True Then
            strFilterValue += "1"
        Else
            strFilterValue += "0"
        End If

        If mnuShowPostedERAs.Checked = True Then
            strFilterValue += "1"
        Else
            strFilterValue += "0"
        End If

        Using cmdSaveColumns As New SqlClient.SqlCommand("UPDATE MAILBOX_FOLDERS SET FILTER_OPTIONS=@Filter WHERE KEY_NAME=@KeyName", cnSQL)
            cmdSaveColumns.Parameters.AddWithValue("@Filter", strFilterValue)
            cmdSaveColumns.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
            Try
                cmdSaveColumns.ExecuteNonQuery()
            Catch exSQL As Exception
                MsgBox(exSQL.Message)
                ' A failed save returns without reloading the grid.
                Exit Sub
            End Try
        End Using
        LoadMail()
    End Sub
    ''' <summary>
    ''' Keeps at least one of read and unread checked. Forcing the other item on fires its own
    ''' handler, so ChangeFilterOptions can run twice for one click.
    ''' </summary>
    Private Sub mnuShowUnreadMail_CheckedChanged(sender As Object, e As EventArgs) Handles mnuShowUnreadMail.CheckedChanged
        If mnuShowUnreadMail.Checked = False Then mnuShowReadMail.Checked = True

        ChangeFilterOptions()
    End Sub
    Private Sub mnuShowUnpostedERAs_CheckedChanged(sender As Object, e As EventArgs) Handles mnuShowUnpostedERAs.CheckedChanged
        ChangeFilterOptions()
    End Sub
    ''' <summary>
    ''' Mirror of the unread rule: turning read off turns unread back on.
    ''' </summary>
    Private Sub mnuShowReadMail_CheckedChanged(sender As Object, e As EventArgs) Handles mnuShowReadMail.CheckedChanged
        If mnuShowReadMail.Checked = False Then mnuShowUnreadMail.Checked = True

        ChangeFilterOptions()
    End Sub
    Private Sub mnuShowPostedERAs_CheckedChanged(sender As Object, e As EventArgs) Handles mnuShowPostedERAs.CheckedChanged
        ChangeFilterOptions()
    End Sub
    ''' <summary>
    ''' Each change stops the save timer and starts it again, which restarts its interval. The save
    ''' therefore runs once, after the last change in a burst, and not at all while a layout is
    ''' being loaded.
    ''' </summary>
    Private Sub flxMail_ColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles flxMail.ColumnDisplayIndexChanged
        tmrSaveColumnSettings.Enabled = False

        If blnFlxMailBusy = True Then Exit Sub

        tmrSaveColumnSettings.Enabled = True
    End Sub
    Private Sub flxMail_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles flxMail.ColumnWidthChanged
        tmrSaveColumnSettings.Enabled = False

        If blnFlxMailBusy = True Then Exit Sub

        tmrSaveColumnSettings.Enabled = True
    End Sub
    Private Sub flxMail_DoubleClick(sender As Object, e As EventArgs) Handles flxMail.DoubleClick
        ReadReport()
    End Sub
    ''' <summary>
    ''' Stores the sorted column index and the direction (0 ascending, 1 descending) for the
    ''' selected folder; sorts made while loading are not stored.
    ''' </summary>
    Private Sub flxMail_Sorted(sender As Object, e As EventArgs) Handles flxMail.Sorted
        If blnFlxMailBusy Then Exit Sub

        If flxMail.SortedColumn.Index > -1 And (flxMail.SortOrder = SortOrder.Ascending Or flxMail.SortOrder = SortOrder.Descending) Then

            Using cmdSaveSort As New SqlClient.SqlCommand("UPDATE MAILBOX_FOLDERS SET Sort_Column=@Col, Sort_Direction=@Dir WHERE KEY_NAME=@KeyName", cnSQL)
                cmdSaveSort.Parameters.AddWithValue("@Col", flxMail.SortedColumn.Index)
                If flxMail.SortOrder = SortOrder.Ascending Then
                    cmdSaveSort.Parameters.AddWithValue("@Dir", 0)
                Else
                    cmdSaveSort.Parameters.AddWithValue("@Dir", 1)
                End If
                cmdSaveSort.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
                Try
                    cmdSaveSort.ExecuteNonQuery()
                Catch exSQL As Exception
                    MsgBox(exSQL.Message)
                    Exit Sub
                End Try
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Sets the four filter checks for the selected folder with blnFiltersBusy set, so the
    ''' CheckedChanged handlers do not save or reload.
    ''' </summary>
    Private Sub LoadFilterOptions()
        Dim strReadRules As String = ""
        blnFiltersBusy = True

        ' The UNREADMAIL folder always shows every filter checked and locked.
        If tvwFolders.SelectedNode.Name = "UNREADMAIL" Then
            mnuShowReadMail.Checked = True
            mnuShowUnreadMail.Checked = True
            mnuShowPostedERAs.Checked = True
            mnuShowUnpostedERAs.Checked = True
            mnuShowReadMail.Enabled = False
            mnuShowUnreadMail.Enabled = False
            mnuShowPostedERAs.Enabled = False
            mnuShowUnpostedERAs.Enabled = False

            blnFiltersBusy = False
            Exit Sub
        Else
            mnuShowReadMail.Enabled = True
            mnuShowUnreadMail.Enabled = True
            mnuShowPostedERAs.Enabled = True
            mnuShowUnpostedERAs.Enabled = True
        End If

        Using cmdFilters As New SqlClient.SqlCommand("SELECT FILTER_OPTIONS FROM MAILBOX_FOLDERS WHERE KEY_NAME=@KeyName", cnSQL)
            cmdFilters.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
            Try
                Using drFilters As SqlClient.SqlDataReader = cmdFilters.ExecuteReader
                    If drFilters.HasRows Then
                        drFilters.Read()
                        ' Only a value of exactly four characters is used; anything else, or no
                        ' row, falls back to all checked.
                        If drFilters(0).ToString.Length = 4 Then strReadRules = drFilters(0).ToString
                    End If
                End Using
            Catch exSQL As Exception
                MsgBox(exSQL.Message)
                blnFiltersBusy = False
                Exit Sub
            End Try
        End Using

        If strReadRules.Length = 4 Then
            ' The read and unread handlers still run here. A stored "00.." therefore ends with
            ' unread checked and read unchecked, because turning read off forces unread back on.
            If strReadRules.Substring(0, 1) = "1" Then mnuShowUnreadMail.Checked = True Else mnuShowUnreadMail.Checked = False
            If strReadRules.Substring(1, 1) = "1" Then mnuShowReadMail.Checked = True Else mnuShowReadMail.Checked = False
            If strReadRules.Substring(2, 1) = "1" Then mnuShowUnpostedERAs.Checked = True Else mnuShowUnpostedERAs.Checked = False
            If strReadRules.Substring(3, 1) = "1" Then mnuShowPostedERAs.Checked = True Else mnuShowPostedERAs.Checked = False
        Else
            mnuShowUnreadMail.Checked = True
            mnuShowReadMail.Checked = True
            mnuShowUnpostedERAs.Checked = True
            mnuShowPostedERAs.Checked = True
        End If
        blnFiltersBusy = False
    End Sub
    Private Sub flxMail_MouseUp(sender As Object, e As MouseEventArgs) Handles flxMail.MouseUp
        blnFlxMouseDown = False
    End Sub
    ''' <summary>
    ''' Only the left button can start a drag. The folder selected at press time is kept in
    ''' nodeOriginallySelected.
    ''' </summary>
    Private Sub flxMail_MouseDown(sender As Object, e As MouseEventArgs) Handles flxMail.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        nodeOriginallySelected = tvwFolders.SelectedNode
        blnFlxMouseDown = True
    End Sub
    Private Sub flxMail_MouseMove(sender As Object, e As MouseEventArgs) Handles flxMail.MouseMove
        If blnFlxMouseDown Then
            If flxMail.SelectedRows.Count > 0 Then
                ' Drags the whole selected-row collection as a copy; the flag is cleared after the
                ' drop so that the next move does not start another drag.
                flxMail.DoDragDrop(flxMail.SelectedRows, DragDropEffects.Copy)
                blnFlxMouseDown = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hooks the status code editor only for an editable cell in the status column, where the
    ''' editing control is cast to a ComboBox.
    ''' </summary>
    Private Sub flxMail_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles flxMail.EditingControlShowing
        If flxMail.CurrentCell.ReadOnly = True Then Exit Sub
        If flxMail.CurrentCell.ColumnIndex <> colStatusCode.Index Then Exit Sub

        Dim cboStatusCodes As ComboBox = CType(e.Control, ComboBox)
        ' The grid reuses one editing ComboBox across edits, so removing the handler before adding
        ' it keeps exactly one SelectedIndexChanged handler attached.
        RemoveHandler cboStatusCodes.SelectedIndexChanged, AddressOf cboStatus_Combo_TextChanged
        AddHandler cboStatusCodes.SelectedIndexChanged, AddressOf cboStatus_Combo_TextChanged
    End Sub
    ''' <summary>
    ''' Saves the picked status code for the current row by UID, then colors the row from
    ''' MAIL_STATUS_CODES.
    ''' </summary>
    Private Sub cboStatus_Combo_TextChanged(sender As Object, e As EventArgs)
        Dim strForeColor As String = ""
        Dim strBackColor As String = ""
        If flxMail.CurrentRow.Index <= -1 Then Exit Sub
        If flxMail.CurrentCell.ColumnIndex <> colStatusCode.Index Then Exit Sub

        Dim cbo As ComboBox = sender

        ' Every pick writes STATUS_CODE to the database at once.
        Using cmdStatusChange As New SqlClient.SqlCommand("UPDATE MAIL SET STATUS_CODE=@NewStatus WHERE UID=@UID", cnSQL)
            cmdStatusChange.Parameters.AddWithValue("@NewStatus", cbo.Text)
            cmdStatusChange.Parameters.AddWithValue("@UID", flxMail.CurrentRow.Cells(colUID.Index).Value)
            Try
                cmdStatusChange.ExecuteNonQuery()
            Catch exSQL As Exception
                MsgBox(exSQL.Message)
                Exit Sub
            End Try
        End Using

        ' If more than one row matches, the last one read sets the colors; a missing code leaves
        ' both color strings empty.
        Using cmdColors As New SqlClient.SqlCommand("SELECT TEXT_COLOR, BACK_COLOR FROM MAIL_STATUS_CODES WHERE STATUS_CODE=@StatusCode", cnSQL)
            cmdColors.Parameters.AddWithValue("@StatusCode", cbo.Text)
            Try
                Using drColors As SqlClient.SqlDataReader = cmdColors.ExecuteReader
                    Do While drColors.Read
                        strForeColor = drColors.Item(0).ToString
                        strBackColor = drColors.Item(1).ToString
                    Loop
                End Using
            Catch exSQL As Exception
                MsgBox(exSQL.Message)
                Exit Sub
            End Try
        End Using

        ' Empty colors fall back to black text on white.
        If strForeColor = "" Then strForeColor = "Black"
        If strBackColor = "" Then strBackColor = "White"

        With flxMail.CurrentRow
            ' The colors are read as known color names such as "Red".
            .DefaultCellStyle.ForeColor = System.Drawing.Color.FromName(strForeColor)
            .DefaultCellStyle.BackColor = System.Drawing.Color.FromName(strBackColor)
        End With

    End Sub
    ''' <summary>
    ''' Opens the properties dialog for the first selected mail, passing its UID through
    ''' gloFormLoadModifier. After OK, the grid is reloaded and the same mail is found again by UID.
    ''' </summary>
    Private Sub mnuMailProperties_Click(sender As Object, e As EventArgs) Handles mnuMailProperties.Click
        If flxMail.SelectedRows.Count = 0 Then Exit Sub

        Dim strUID As String = Convert.ToString(flxMail.SelectedRows.Item(0).Cells(colUID.Index).Value)
        gloFormLoadModifier = strUID
        If frmMailProperties.ShowDialog = Windows.Forms.DialogResult.OK Then
            LoadMail()
            If flxMail.RowCount = 0 Then Exit Sub
            Dim i As Integer
            For i = 0 To flxMail.RowCount - 1
                If Convert.ToString(flxMail.Rows.Item(i).Cells(colUID.Index).Value) = strUID Then
                    Dim x As Integer
                    For x = 0 To flxMail.ColumnCount - 1
                        ' The current cell is set to the first visible cell of the row, because
                        ' the grid does not accept a hidden cell as current.
                        If flxMail.Rows(i).Cells(x).Visible = True Then
                            flxMail.CurrentCell = flxMail.Rows(i).Cells(x)
                            Exit Sub
                        End If
                    Next
                End If
            Next i
        End If
    End Sub

End Class
