' Fills the mail folder tree and the mail grid from the SQL Server mailbox tables. LoadFolders
' first makes sure the two fixed folders ALL and UNREADMAIL have rows in Mailbox_Folders. It then
' builds the tree, the "send to folder" menu and the astrMailFolderKeys array in the same order.
' LoadMail and LoadMail_Bound run CheckMailRules and then build the same WHERE clause from the
' selected folder, the search box and the read and ERA menu checks. LoadMail builds grid rows one
' by one, while LoadMail_Bound binds a DataTable. Both read the folder's saved sort settings and
' keep blnFlxMailBusy True while they work.
Imports V6.Toolbox
Imports System.Data.SqlClient
Imports System
Imports Rebex.Net
Imports Rebex.IO.Compression
Imports System.Drawing.Drawing2D
Imports Ionic.Zip
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class frmMail
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Set True while the grid is being refilled and back to False at the end of each load. It starts
  ''' True, so the form counts as busy until the first load finishes.
  ''' </summary>
  Private blnFlxMailBusy As Boolean = True
  ''' <summary>
  ''' Folder keys in the same order as the items of the "send to folder" menu. Slot 0 is left empty,
  ''' so menu number n matches astrMailFolderKeys(n).
  ''' </summary>
  Private astrMailFolderKeys() As String


  Private Sub ProcessJSONFile(sFileText As String)
    Dim obj As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(sFileText)
  End Sub

  ''' <summary>
  ''' The tree node whose key equals rSettings(47). It is not reset when folders reload, so it keeps
  ''' its old node if no folder matches.
  ''' </summary>
  Private nodDefault As TreeNode


  ''' <summary>
  ''' Rebuilds tvwFolders with the two fixed nodes first, then the folders from Mailbox_Folders.
  ''' Nodes are held in hshNodes by key, so child rows can find their parent node.
  ''' </summary>
  Private Sub LoadFolders()
    Dim hshNodes As New Hashtable
    ' DBNull is swapped for an empty string so that the string comparisons against folder keys
    ' below do not fail on a null.
    If IsDBNull(rSettings(47)) Then rSettings(47) = ""

    With tvwFolders
      .BeginUpdate()
      .Nodes.Clear()
      hshNodes.Clear()
      Dim nodChild As TreeNode
      Dim nodParent As TreeNode
      nodParent = .Nodes.Add("UNREADMAIL", "Unread Mail", 0, 1)
      hshNodes.Add("UNREADMAIL", nodParent)
      nodParent = .Nodes.Add("ALL", "All Mail", 0, 1)
      hshNodes.Add("ALL", nodParent)

      Dim strSQL As String
      ' Both statements run in one batch and insert ALL and UNREADMAIL only if they are missing.
      ' This lets the later lookups by KEY_NAME in Mailbox_Folders find a row for the fixed
      ' folders.
      strSQL = "IF NOT EXISTS (SELECT * FROM " & modMain.gloV6DBName & ".DBO.Mailbox_Folders WHERE KEY_NAME ='ALL') BEGIN INSERT INTO " & modMain.gloV6DBName & ".DBO.[Mailbox_Folders] ([Key_Name],[Name],[Node_Level],[Sort_Column],[Sort_Direction],[Filter_Options]) VALUES ('ALL', 'All Mail', 0, -1, -1, '') END;" & vbCrLf
      strSQL = strSQL & "IF NOT EXISTS (SELECT * FROM " & modMain.gloV6DBName & ".DBO.Mailbox_Folders WHERE KEY_NAME ='UNREADMAIL') BEGIN INSERT INTO " & modMain.gloV6DBName & ".DBO.[Mailbox_Folders] ([Key_Name],[Name],[Node_Level],[Sort_Column],[Sort_Direction],[Filter_Options]) VALUES ('UNREADMAIL', 'Unread Mail', 0, -1, -1, '') END"
      Using cmdExec As New SqlCommand(strSQL, modMain.cnSQL)
        Try
          cmdExec.ExecuteNonQuery()

        Catch ex As Exception
          ' On failure the tree keeps only the two fixed nodes. EndUpdate is called before leaving
          ' so the tree redraws again.
          MsgBox(ex.Message)
          .EndUpdate()
          Exit Sub
        End Try
      End Using

      ' Resizes the array to a single empty slot 0, so the first folder added gets index 1.
      ReDim astrMailFolderKeys(0)
      ' The fixed folders are excluded because they are already in the tree. Sorting by NODE_LEVEL
      ' loads lower levels first, so a parent is already in hshNodes when its children are read.
      ' Within a level, folders are ordered by name.
      Using cmdTemp As New SqlCommand("SELECT * FROM " & modMain.gloV6DBName & ".DBO.Mailbox_Folders WHERE KEY_NAME<>'ALL' AND KEY_NAME<>'UNREADMAIL' ORDER BY NODE_LEVEL, NAME", modMain.cnSQL)
        Try
          Using readTemp As SqlDataReader = cmdTemp.ExecuteReader
            While readTemp.Read
              ' Level 0 folders go at the root of the tree. Every other level is attached under
              ' the node named by the Parent column.
              If readTemp.Item("NODE_LEVEL") = 0 Then
                nodChild = .Nodes.Add(CStr(readTemp.Item("KEY_NAME")), readTemp.Item("NAME").ToString, 0, 1)
                If readTemp.Item("Key_Name").ToString = rSettings(47) Then
                  nodDefault = nodChild
                End If
                ' Hashtable.Add throws ArgumentException on a key that is already present, and
                ' only SqlException is caught here.
                hshNodes.Add(readTemp.Item("KEY_NAME"), nodChild)
              Else
                ' Hashtable returns Nothing for a missing key. A folder whose parent was not
                ' loaded is therefore left out of the tree and of the "send to folder" menu.
                nodParent = hshNodes(readTemp.Item("Parent"))
                If nodParent IsNot Nothing Then
                  nodChild = nodParent.Nodes.Add(CStr(readTemp.Item("KEY_NAME")), readTemp.Item("NAME").ToString, 0, 1)
                  If readTemp.Item("Key_Name").ToString = rSettings(47) Then
                    nodDefault = nodChild
                  End If
                  hshNodes.Add(readTemp.Item("KEY_NAME"), nodChild)
                Else
                  Continue While
                End If
              End If
              ' Grows the array by one for each folder that made it into the tree, so the index
              ' stays in step with the menu.
              ReDim Preserve astrMailFolderKeys(UBound(astrMailFolderKeys) + 1)
              astrMailFolderKeys(UBound(astrMailFolderKeys)) = CStr(readTemp.Item("KEY_NAME"))
              ' The menu text starts with the array index. For example, the third folder loaded
              ' under "Claims" shows as "3 = Claims\Sub" and its key sits in
              ' astrMailFolderKeys(3). FullPath joins node texts with the tree's PathSeparator.
              mnuSendToFolder.DropDownItems.Add(CStr(UBound(astrMailFolderKeys)) & " = " & nodChild.FullPath, Nothing, AddressOf SendToFolder_OnClick)
            End While
            readTemp.Close()

          End Using
        Catch SQLex As SqlException
          MsgBox(SQLex.Message)
        End Try
      End Using

      .EndUpdate()
    End With
  End Sub

  ''' <summary>
  ''' Loads the mail list by binding a DataTable to flxMail instead of building rows by hand. It has
  ''' no archive filter and no search-by-check-number option.
  ''' </summary>
  Public Sub LoadMail_Bound()
    Dim strWhere As String = ""
    Dim dt_Mail As New DataTable
    Dim intSortOrder As Integer = -1
    Dim intSortColumn As Integer = -1


    blnFlxMailBusy = True
    ' Rows.Clear is only called when the grid has no DataSource, because the rows of a bound grid
    ' come from its source.
    If flxMail.DataSource Is Nothing Then flxMail.Rows.Clear()
    Dim lstDataGridViewRows As New List(Of DataGridViewRow)


    ' check mail rules
    CheckMailRules()

    Using cmdSelect As New SqlCommand()
      ' With no folder selected, the list is filtered to unread mail, the same as UNREADMAIL.
      If tvwFolders.SelectedNode Is Nothing Then
        strWhere &= " AND FIRST_VIEWED IS NULL"
        If txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      ElseIf tvwFolders.SelectedNode.Name.ToUpper = "ALL" Then
        If txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      ElseIf tvwFolders.SelectedNode.Name.ToUpper = "UNREADMAIL" Then
        strWhere &= " AND FIRST_VIEWED IS NULL"
        If txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      Else
        strWhere &= " AND MAIL.FOLDER=@Folder"
        cmdSelect.Parameters.AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
        If txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      End If

      ' If "show read" is unchecked, only unread mail is kept, whatever the state of "show
      ' unread". Only when read mail is shown and unread is unchecked is the list limited to
      ' viewed mail. With both checked, no filter is added.
      If Not mnuShowReadMail.Checked Then
        strWhere &= " AND MAIL.FIRST_VIEWED IS NULL"
      ElseIf Not mnuShowUnreadMail.Checked Then
        strWhere &= " AND MAIL.FIRST_VIEWED IS NOT NULL"
      End If

      ' With both ERA options unchecked, every ERA is dropped. With one unchecked, non-ERA mail
      ' plus the other kind of ERA is kept. With both checked, no ERA filter is added.
      If Not mnuShowPostedERAs.Checked And Not mnuShowUnpostedERAs.Checked Then
        strWhere &= " AND MAIL.REPORT_TYPE <> 'ERA'"
      ElseIf Not mnuShowPostedERAs.Checked Then
        strWhere &= " AND (MAIL.REPORT_TYPE <> 'ERA' OR (MAIL.REPORT_TYPE='ERA' AND MAIL.EOB_PostedOn IS NULL))"
      ElseIf Not mnuShowUnpostedERAs.Checked Then
        strWhere &= " AND (MAIL.REPORT_TYPE <> 'ERA' OR (MAIL.REPORT_TYPE='ERA' AND MAIL.EOB_PostedOn IS NOT NULL))"
      End If

      ' Each clause starts with " AND". Substring(4) removes that first " AND" and keeps the
      ' space. For example, " AND FIRST_VIEWED IS NULL" becomes " WHERE FIRST_VIEWED IS NULL".
      If strWhere <> "" Then strWhere = " WHERE" & strWhere.Substring(4)

      cmdSelect.CommandText = "SELECT [Mail].[UID],[Mail].[CAR_ABBR],[Mail].[Payer],[Mail].[Name],[Mail].[Report_Date],[Mail].[Last_Viewed],[Mail].[First_Viewed],[Mail].[Batch_ID],[Mail].[Report_Type],[Mail].[Folder],[Mail].[Note],[Mail].[EOB_Payer],[Mail].[EOB_Payee],[Mail].[EOB_CheckNumber],[Mail].[EOB_PayType],[Mail].[EOB_Amount],[Mail].[EOB_PostedOn],[Mail].[EOB_PostedBy],[Mail].[Status_Code],[Mail].[ARCHIVED], [Mail].[RULES_CHECKED], [Mail].[EOB_Check_Date], [Mail].[EOB_Payee_NPI], [Mail].[EOB_Payer_NPI], [MAIL].[Date_Added], " & _
                                   "Carrier_Settings.CAR_NAME, Carrier_Settings.CONTRACTOR, MAIL_STATUS_CODES.TEXT_COLOR, MAIL_STATUS_CODES.BACK_COLOR " & _
                                   "FROM Mail LEFT OUTER JOIN MAIL_STATUS_CODES ON Mail.Status_Code = MAIL_STATUS_CODES.STATUS_CODE " & _
                                   "LEFT OUTER JOIN Carrier_Settings ON Mail.CAR_ABBR = Carrier_Settings.CAR_ABBR" & strWhere & " ORDER BY [MAIL].[REPORT_DATE] DESC"
      cmdSelect.Connection = cnSQL

      Try
        Using readSELECT = cmdSelect.ExecuteReader
          ' HasRows is checked so that Load only runs on a reader that has data. An empty result
          ' leaves dt_Mail with no rows.
          If readSELECT.HasRows Then
            ' Display Results
            dt_Mail.Load(readSELECT)
          End If
        End Using
      Catch SQLEx As SqlException
        MsgBox(SQLEx.Message)
      End Try

      ' The grid is only rebound when rows came back. With an empty result, the grid keeps
      ' whatever DataSource it already had.
      If dt_Mail.Rows.Count > 0 Then
        flxMail.DataSource = dt_Mail
      End If
    End Using

    ' get the last sort column and sort order saved for this mailbox folder
    If tvwFolders.SelectedNode IsNot Nothing Then 'get the last sort order for this folder
      ' Reads the sort settings saved for the selected folder. A missing row or null fields leave
      ' both values at -1.
      Using cmdTemp As New SqlClient.SqlCommand("SELECT SORT_DIRECTION, SORT_COLUMN FROM MAILBOX_FOLDERS WHERE KEY_NAME=@KeyName", modMain.cnSQL)
        cmdTemp.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
        Try
          Using readTemp As SqlClient.SqlDataReader = cmdTemp.ExecuteReader
            If readTemp.HasRows Then
              readTemp.Read()
              ' SORT_DIRECTION goes into intSortOrder and SORT_COLUMN into intSortColumn.
              If Not IsDBNull(readTemp.Item(0)) Then intSortOrder = CType(readTemp.Item(0), Integer)
              If Not IsDBNull(readTemp.Item(1)) Then intSortColumn = CType(readTemp.Item(1), Integer)
            End If
          End Using
        Catch ex As Exception
          MsgBox(ex.Message)
          ' The busy flag is cleared before this early exit, so a failed lookup does not leave the
          ' form marked busy.
          blnFlxMailBusy = False
          Exit Sub
        End Try
      End Using
    End If

    If intSortColumn > -1 And intSortOrder > -1 Then
      If intSortOrder = 0 Then
      ElseIf intSortOrder = 0 Then
      End If
    End If

    blnFlxMailBusy = False

  End Sub
  ''' <summary>
  ''' Rebuilds flxMail row by row from unarchived mail. It applies the same folder, read and ERA
  ''' filters as LoadMail_Bound, adds a choice of search field, and then re-applies the folder's
  ''' saved sort and the earlier selection.
  ''' </summary>
  Public Sub LoadMail()
    Dim strWhere As String = ""
    Dim intSortOrder As Integer = -1
    Dim intSortColumn As Integer = -1
    Dim intSelectedRowIndex As Integer = -1
    Dim rowMail As DataGridViewRow
    Dim cellCmbStatusCode As DataGridViewComboBoxCell
    Dim lstDataGridViewRows As List(Of DataGridViewRow)

    ' Only the index of the first selected row is kept. After the reload and sort, that index may
    ' point to a different mail.
    If flxMail.SelectedRows.Count > 0 Then intSelectedRowIndex = flxMail.SelectedRows(0).Index

    blnFlxMailBusy = True

    ' The grid is cleared before CheckMailRules and the query run, so it stays empty if the query
    ' fails.
    flxMail.Rows.Clear()
    lstDataGridViewRows = New List(Of DataGridViewRow)

    ' check mail rules
    CheckMailRules()

    Using cmdSelect As New SqlCommand
      If tvwFolders.SelectedNode Is Nothing Then
        strWhere &= " AND FIRST_VIEWED IS NULL"
        ' cboSearchMail index 0 searches the report text and index 1 searches the check number.
        ' Any other index, or an empty search box, adds no search filter.
        If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.EOB_CheckNumber LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      ElseIf tvwFolders.SelectedNode.Name.ToUpper = "ALL" Then
        If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.EOB_CheckNumber LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      ElseIf tvwFolders.SelectedNode.Name.ToUpper = "UNREADMAIL" Then
        strWhere &= " AND FIRST_VIEWED IS NULL"
        If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.EOB_CheckNumber LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      Else
        strWhere &= " AND MAIL.FOLDER=@Folder"
        cmdSelect.Parameters.AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
        If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.REPORT_DATA LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
          strWhere &= " AND MAIL.EOB_CheckNumber LIKE @SEARCHTERM"
          cmdSelect.Parameters.AddWithValue("@SEARCHTERM", "%" & txtSearchFor.Text & "%")
        End If
      End If

      If Not mnuShowReadMail.Checked Then
        strWhere &= " AND MAIL.FIRST_VIEWED IS NULL"
      ElseIf Not mnuShowUnreadMail.Checked Then
        strWhere &= " AND MAIL.FIRST_VIEWED IS NOT NULL"
      End If

      If Not mnuShowPostedERAs.Checked And Not mnuShowUnpostedERAs.Checked Then
        strWhere &= " AND MAIL.REPORT_TYPE <> 'ERA'"
      ElseIf Not mnuShowPostedERAs.Checked Then
        strWhere &= " AND (MAIL.REPORT_TYPE <> 'ERA' OR (MAIL.REPORT_TYPE='ERA' AND MAIL.EOB_PostedOn IS NULL))"
      ElseIf Not mnuShowUnpostedERAs.Checked Then
        strWhere &= " AND (MAIL.REPORT_TYPE <> 'ERA' OR (MAIL.REPORT_TYPE='ERA' AND MAIL.EOB_PostedOn IS NOT NULL))"
      End If

      If strWhere <> "" Then
        ' Archived mail (ARCHIVED = 1) is always left out. A null ARCHIVED counts as not archived.
        ' The " AND" prefix of the built clauses is cut with Substring(4) as in LoadMail_Bound.
        strWhere = " WHERE (ARCHIVED IS NULL OR ARCHIVED=0) AND " & strWhere.Substring(4)
      Else
        strWhere = " WHERE (ARCHIVED IS NULL OR ARCHIVED=0)"
      End If

      cmdSelect.CommandText = "SELECT [Mail].[UID],[Mail].[CAR_ABBR],[Mail].[Payer],[Mail].[Name],[Mail].[Report_Date],[Mail].[Last_Viewed],[Mail].[First_Viewed],[Mail].[Batch_ID],[Mail].[Report_Type],[Mail].[Folder],[Mail].[Note],[Mail].[EOB_Payer],[Mail].[EOB_Payee],[Mail].[EOB_CheckNumber],[Mail].[EOB_PayType],[Mail].[EOB_Amount],[Mail].[EOB_PostedOn],[Mail].[EOB_PostedBy],[Mail].[Status_Code],[Mail].[ARCHIVED], [Mail].[RULES_CHECKED], [Mail].[EOB_Check_Date], [Mail].[EOB_Payee_NPI], [Mail].[EOB_Payer_NPI], [MAIL].[Date_Added], " & _
                                   "Carrier_Settings.CAR_NAME, Carrier_Settings.CONTRACTOR, MAIL_STATUS_CODES.TEXT_COLOR, MAIL_STATUS_CODES.BACK_COLOR " & _
                                   "FROM Mail LEFT OUTER JOIN MAIL_STATUS_CODES ON Mail.Status_Code = MAIL_STATUS_CODES.STATUS_CODE " & _
                                   "LEFT OUTER JOIN Carrier_Settings ON Mail.CAR_ABBR = Carrier_Settings.CAR_ABBR" & strWhere & " ORDER BY [MAIL].[REPORT_DATE] DESC"
      cmdSelect.Connection = cnSQL

      Try
        Using readSELECT = cmdSelect.ExecuteReader
          ' Rows are collected in a list and added with one AddRange after the loop instead of one
          ' Add per row.
          While readSELECT.Read
            rowMail = New DataGridViewRow()
            rowMail.CreateCells(flxMail)

            rowMail.Cells(colName.Index).Value = readSELECT.Item("Name").ToString
            ' When PAYER is empty or null, the From column shows the carrier's Contractor from the
            ' joined Carrier_Settings row. That value is also empty if no carrier matched.
            If readSELECT.Item("PAYER").ToString.Length = 0 Then
              rowMail.Cells(colFrom.Index).Value = readSELECT.Item("Contractor").ToString
            Else
              rowMail.Cells(colFrom.Index).Value = readSELECT.Item("PAYER").ToString
            End If
            rowMail.Cells(colNote.Index).Value = readSELECT.Item("NOTE").ToString
            rowMail.Cells(colType.Index).Value = readSELECT.Item("REPORT_TYPE").ToString
            If IsDBNull(readSELECT.Item("REPORT_DATE")) = False Then rowMail.Cells(colReportDate.Index).Value = readSELECT.Item("REPORT_DATE")
            If IsDBNull(readSELECT.Item("FIRST_VIEWED")) = False Then rowMail.Cells(colFirstViewed.Index).Value = readSELECT.Item("FIRST_VIEWED")
            If IsDBNull(readSELECT.Item("LAST_VIEWED")) = False Then rowMail.Cells(colLastViewed.Index).Value = readSELECT.Item("LAST_VIEWED")
            rowMail.Cells(colFolder.Index).Value = readSELECT.Item("Folder").ToString
            rowMail.Cells(colBatchID.Index).Value = readSELECT.Item("Batch_ID").ToString
            rowMail.Cells(colUID.Index).Value = readSELECT.Item("UID").ToString
            rowMail.Cells(colPayer.Index).Value = readSELECT.Item("EOB_Payer").ToString
            rowMail.Cells(colPayee.Index).Value = readSELECT.Item("EOB_Payee").ToString
            rowMail.Cells(colCheckNumber.Index).Value = readSELECT.Item("EOB_CheckNumber").ToString
            rowMail.Cells(colPayType.Index).Value = readSELECT.Item("EOB_PayType").ToString
            ' The amount is only formatted when it is non-null and numeric. FormatCurrency uses
            ' the current culture with two decimals, so 12.5 shows as $12.50 under en-US.
            If IsDBNull(readSELECT.Item("EOB_Amount")) = False AndAlso IsNumeric(readSELECT.Item("EOB_AMOUNT")) Then rowMail.Cells(colAmount.Index).Value = FormatCurrency(readSELECT.Item("EOB_Amount"), 2)
            If IsDBNull(readSELECT.Item("EOB_PostedOn")) = False Then rowMail.Cells(colDatePosted.Index).Value = readSELECT.Item("EOB_PostedOn")
            rowMail.Cells(colPostedBy.Index).Value = readSELECT.Item("EOB_PostedBy").ToString

            ' A null FIRST_VIEWED leaves the cell value Nothing, and Convert.ToString turns that
            ' into "". Unread mail therefore gets a bold row font.
            If Convert.ToString(rowMail.Cells(colFirstViewed.Index).Value) = "" Then
              rowMail.DefaultCellStyle.Font = New Font(flxMail.DefaultCellStyle.Font, FontStyle.Bold)
            End If

            ' A DataGridViewComboBoxCell only accepts a value that is in its Items list. The
            ' status code is added to the list before it is assigned, so values the column does
            ' not already list can still be shown.
            cellCmbStatusCode = CType(rowMail.Cells(colStatusCode.Index), DataGridViewComboBoxCell)
            If Not cellCmbStatusCode.Items.Contains(readSELECT.Item("Status_Code").ToString) Then
              cellCmbStatusCode.Items.Add(readSELECT.Item("Status_Code").ToString)
            End If
            rowMail.Cells(colStatusCode.Index).Value = readSELECT.Item("Status_Code").ToString

            If Not IsDBNull(readSELECT.Item("TEXT_COLOR")) Then
              ' TEXT_COLOR and BACK_COLOR are turned into colors by name through Color.FromName. A
              ' null color leaves the grid's default style in place.
              rowMail.DefaultCellStyle.ForeColor = Color.FromName(readSELECT.Item("TEXT_COLOR").ToString)
            End If
            If Not IsDBNull(readSELECT.Item("BACK_COLOR")) Then
              rowMail.DefaultCellStyle.BackColor = Color.FromName(readSELECT.Item("BACK_COLOR").ToString)
            End If

            ' AndAlso keeps the comparison with 1 from running on DBNull. Null and any value other
            ' than 1 both show as unchecked.
            If Not IsDBNull(readSELECT.Item("ARCHIVED")) AndAlso readSELECT.Item("Archived") = 1 Then
              rowMail.Cells(colArchived.Index).Value = True
            Else
              rowMail.Cells(colArchived.Index).Value = False
            End If

            If Not IsDBNull(readSELECT.Item("Rules_Checked")) Then rowMail.Cells(colRulesChecked.Index).Value = readSELECT.Item("RULES_CHECKED")
            If IsDBNull(readSELECT.Item("EOB_Check_Date")) = False Then rowMail.Cells(colCheckDate.Index).Value = readSELECT.Item("EOB_Check_Date")
            If IsDBNull(readSELECT.Item("Date_Added")) = False Then rowMail.Cells(colAddedOn.Index).Value = readSELECT.Item("Date_Added")
            rowMail.Cells(colPayeeNPI.Index).Value = readSELECT.Item("EOB_Payee_NPI").ToString
            rowMail.Cells(colPayerNPI.Index).Value = readSELECT.Item("EOB_Payer_NPI").ToString
            lstDataGridViewRows.Add(rowMail)
          End While
          ' AddRange runs only when the whole reader has been read. A SqlException during the loop
          ' therefore adds no rows.
          flxMail.Rows.AddRange(lstDataGridViewRows.ToArray)
        End Using
      Catch SQLEx As SqlException
        MsgBox(SQLEx.Message)
      End Try
    End Using

    ' get the last sort column and sort order saved for this mailbox folder
    If tvwFolders.SelectedNode IsNot Nothing Then 'get the last sort order for this folder
      ' Reads the saved sort for the selected folder, as in LoadMail_Bound, but stores the two
      ' fields the other way round.
      Using cmdTemp As New SqlClient.SqlCommand("SELECT SORT_DIRECTION, SORT_COLUMN FROM MAILBOX_FOLDERS WHERE KEY_NAME=@KeyName", modMain.cnSQL)
        cmdTemp.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
        Try
          Using readTemp As SqlClient.SqlDataReader = cmdTemp.ExecuteReader
            If readTemp.HasRows Then
              readTemp.Read()
              ' SORT_DIRECTION goes into intSortColumn and SORT_COLUMN into intSortOrder. The sort
              ' below uses intSortOrder as the column index and intSortColumn as the direction.
              If Not IsDBNull(readTemp.Item(0)) Then intSortColumn = CType(readTemp.Item(0), Integer)
              If Not IsDBNull(readTemp.Item(1)) Then intSortOrder = CType(readTemp.Item(1), Integer)
            End If
          End Using
        Catch ex As Exception
          MsgBox(ex.Message)
          blnFlxMailBusy = False
          Exit Sub
        End Try
      End Using
    End If

    ' Sorting only happens when both saved values are present. For example, SORT_DIRECTION 0 and
    ' SORT_COLUMN 3 give intSortColumn 0 and intSortOrder 3, so column 3 is sorted ascending. Any
    ' direction other than 0 sorts descending.
    If intSortOrder > -1 And intSortColumn > -1 Then
      If intSortColumn = 0 Then
        flxMail.Sort(flxMail.Columns(intSortOrder), System.ComponentModel.ListSortDirection.Ascending)
      Else
        flxMail.Sort(flxMail.Columns(intSortOrder), System.ComponentModel.ListSortDirection.Descending)
      End If
    End If

    ' The old index is only reselected if the new list still has that many rows. This is checked
    ' after sorting, so the row it selects can differ from the one chosen before.
    If intSelectedRowIndex > -1 And flxMail.Rows.Count > intSelectedRowIndex Then
      flxMail.Rows(intSelectedRowIndex).Selected = True
    End If
    blnFlxMailBusy = False
  End Sub
End Class
