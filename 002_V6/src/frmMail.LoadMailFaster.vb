' Loads messages from the Mail table, joined to MAIL_STATUS_CODES and Carrier_Settings, into the
' flxMail grid. LoadMailFaster filters by the selected tvwFolders node, the search box and the
' read and ERA menu toggles, then binds the result as a DataTable. CheckSearch applies only the
' menu toggles and builds each DataGridViewRow by hand, setting the values, bold font and colours
' itself. Both raise blnFlxMailBusy while they run and assemble the WHERE clause from fragments
' that each begin with " AND". Both run on the shared connection cnSQL, which must already be
' open, and finish by applying the sort stored for the selected folder in MAILBOX_FOLDERS.
Partial Public Class frmMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces flxMail's data with a fresh query result for the current folder, search and view
    ''' settings, then reapplies that folder's saved sort.
    ''' </summary>
    Sub LoadMailFaster()
        Dim strWhere As String = ""
        ' -1 means no saved sort; both values must end up non-negative before any sort is applied.
        Dim intSortColumn As Integer = -1
        Dim intSortDirection As Integer = -1
        ' Stays raised for the whole reload and is lowered at the end and before the early return
        ' on a sort-lookup error.
        blnFlxMailBusy = True
        ' Runs before the query is built and executed.
        CheckMailRules()
        Dim tbl As New DataTable("MAIL")
        Using cmd As New SqlClient.SqlCommand
            ' Added before the branches because every search fragment references it. When the box
            ' is empty no fragment uses it, and SQL Server accepts an unused parameter. Passing
            ' the text as a parameter keeps it out of the SQL string, but % and _ typed by the
            ' user still act as LIKE wildcards.
            cmd.Parameters.AddWithValue("@SearchFor", txtSearchFor.Text)
            ' With no folder selected the list falls back to unread mail, like the UNREADMAIL
            ' node. In each branch, search mode 0 matches anywhere in REPORT_DATA and mode 1
            ' anywhere in EOB_CheckNumber; any other mode, or empty text, adds no search
            ' condition.
            If tvwFolders.SelectedNode Is Nothing Then
                strWhere &= " AND FIRST_VIEWED IS NULL"
                If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.REPORT_DATA LIKE '%' + @SearchFor + '%'"
                ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.EOB_CheckNumber LIKE '%' + @SearchFor + '%'"
                End If
            ElseIf tvwFolders.SelectedNode.Name.ToUpper = "ALL" Then
                If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.REPORT_DATA LIKE '%' + @SearchFor + '%'"
                ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.EOB_CheckNumber LIKE '%' + @SearchFor + '%'"
                End If
            ElseIf tvwFolders.SelectedNode.Name.ToUpper = "UNREADMAIL" Then
                strWhere &= " AND FIRST_VIEWED IS NULL"
                If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.REPORT_DATA LIKE '%' + @SearchFor + '%'"
                ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.EOB_CheckNumber LIKE '%' + @SearchFor + '%'"
                End If
            Else
                ' Any other node is treated as a folder whose key is the node's Name, matched
                ' against MAIL.FOLDER.
                strWhere &= " AND MAIL.FOLDER=@Folder"
                cmd.Parameters.AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
                If cboSearchMail.SelectedIndex = 0 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.REPORT_DATA LIKE '%' + @SearchFor + '%'"
                ElseIf cboSearchMail.SelectedIndex = 1 And txtSearchFor.Text.Length > 0 Then
                    strWhere &= " AND MAIL.EOB_CheckNumber LIKE '%' + @SearchFor + '%'"
                End If
            End If
            ' If read mail is hidden, only unread rows remain, and this also holds when both
            ' toggles are unchecked. If only unread mail is hidden, only read rows remain, and
            ' with both checked nothing is added. In the unread branches above this repeats
            ' FIRST_VIEWED IS NULL, which leaves the result unchanged.
            If Not mnuShowReadMail.Checked Then
                strWhere &= " AND MAIL.FIRST_VIEWED IS NULL"
            ElseIf Not mnuShowUnreadMail.Checked Then
                strWhere &= " AND MAIL.FIRST_VIEWED IS NOT NULL"
            End If
            ' With both ERA toggles unchecked every ERA row is dropped. With one unchecked, only
            ' the posted or the unposted ERAs are dropped, judged by whether EOB_PostedOn is set.
            ' Non-ERA rows pass this filter in every case, and with both checked nothing is added.
            If Not mnuShowPostedERAs.Checked And Not mnuShowUnpostedERAs.Checked Then
                strWhere &= " AND MAIL.REPORT_TYPE <> 'ERA'"
            ElseIf Not mnuShowPostedERAs.Checked Then
                strWhere &= " AND (MAIL.REPORT_TYPE <> 'ERA' OR (MAIL.REPORT_TYPE='ERA' AND MAIL.EOB_PostedOn IS NULL))"
            ElseIf Not mnuShowUnpostedERAs.Checked Then
                strWhere &= " AND (MAIL.REPORT_TYPE <> 'ERA' OR (MAIL.REPORT_TYPE='ERA' AND MAIL.EOB_PostedOn IS NOT NULL))"
            End If
            If strWhere <> "" Then
                ' Every fragment starts with " AND", so Substring(4) removes that word and its
                ' leading space: " AND MAIL.FOLDER=@Folder" becomes " WHERE MAIL.FOLDER=@Folder".
                strWhere = " WHERE" & strWhere.Substring(4)
            End If
            ' The LEFT joins keep mail whose status code or carrier has no match, leaving those
            ' joined columns NULL. MAILFROM takes CONTRACTOR when Payer is an empty string. A NULL
            ' Payer gives a NULL LEN, matches no WHEN, and so yields the NULL payer.
            cmd.CommandText = "SELECT [Mail].[UID]," &
            "[Mail].[CAR_ABBR]," &
            "CASE LEN([Mail].[Payer]) WHEN 0 then Carrier_Settings.CONTRACTOR ELSE MAIL.PAYER END AS MAILFROM," &
            "[Mail].[Name]," &
            "[Mail].[Report_Date]," &
            "[Mail].[Last_Viewed]," &
            "[Mail].[First_Viewed]," &
            "[Mail].[Batch_ID]," &
            "[Mail].[Report_Type]," &
            "[Mail].[Folder]," &
            "[Mail].[Note]," &
            "[Mail].[EOB_Payer]," &
            "[Mail].[EOB_Payee]," &
            "[Mail].[EOB_CheckNumber]," &
            "[Mail].[EOB_PayType]," &
            "[Mail].[EOB_Amount]," &
            "[Mail].[EOB_PostedOn]," &
            "[Mail].[EOB_PostedBy]," &
            "[Mail].[Status_Code]," &
            "[Mail].[ARCHIVED], " &
            "[Mail].[RULES_CHECKED], " &
            "[Mail].[EOB_Check_Date], " &
            "[Mail].[EOB_Payee_NPI], " &
            "[Mail].[EOB_Payer_NPI], " &
            "[MAIL].[Date_Added], " &
            "Carrier_Settings.CAR_NAME, " &
            "Carrier_Settings.CONTRACTOR, " &
            "MAIL_STATUS_CODES.TEXT_COLOR, " &
            "MAIL_STATUS_CODES.BACK_COLOR " &
            "FROM Mail LEFT OUTER JOIN MAIL_STATUS_CODES ON Mail.Status_Code = MAIL_STATUS_CODES.STATUS_CODE " &
            "LEFT OUTER JOIN Carrier_Settings ON Mail.CAR_ABBR = Carrier_Settings.CAR_ABBR" & strWhere & " ORDER BY [MAIL].[REPORT_DATE] DESC"
            cmd.Connection = cnSQL
            Try
                Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    ' On a SqlException the message is shown, and whatever the table holds,
                    ' possibly nothing, is still bound below.
                    tbl.Load(rdr)
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' Binding replaces the grid's previous contents, and the sort below must come after it so
        ' it acts on the new rows.
        Me.flxMail.DataSource = tbl
        If tvwFolders.SelectedNode IsNot Nothing Then
            ' A folder's row in MAILBOX_FOLDERS may store a sort. With no matching row, or NULL
            ' columns, the -1 defaults stay and no sort happens.
            Using cmdSort As New SqlClient.SqlCommand("SELECT SORT_DIRECTION, SORT_COLUMN FROM MAILBOX_FOLDERS WHERE KEY_NAME=@KeyName", cnSQL)
                cmdSort.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
                Try
                    Using rdr As SqlClient.SqlDataReader = cmdSort.ExecuteReader
                        If rdr.HasRows Then
                            rdr.Read()
                            If Not IsDBNull(rdr(0)) Then intSortDirection = rdr(0)
                            If Not IsDBNull(rdr(1)) Then intSortColumn = rdr(1)
                        End If
                    End Using
                Catch ex As Exception
                    ' This exit comes after the data is already bound, so the grid keeps its rows
                    ' but is left unsorted.
                    MsgBox(ex.Message)
                    blnFlxMailBusy = False
                    Exit Sub
                End Try
            End Using
        End If
        ' SORT_COLUMN is an index into flxMail.Columns. Direction 0 sorts ascending and any other
        ' non-negative value sorts descending; for example, direction 1 with column 3 sorts the
        ' fourth column descending.
        If intSortColumn > -1 And intSortDirection > -1 Then
            If intSortDirection = 0 Then
                flxMail.Sort(flxMail.Columns(intSortColumn), System.ComponentModel.ListSortDirection.Ascending)
            Else
                flxMail.Sort(flxMail.Columns(intSortColumn), System.ComponentModel.ListSortDirection.Descending)
            End If
        End If
        blnFlxMailBusy = False
    End Sub

    ''' <summary>
    ''' Reloads flxMail row by row using only the read/unread and ERA menu filters. The folder and
    ''' search box do not restrict rows here, and the selected node only picks the saved sort.
    ''' </summary>
    Sub CheckSearch()
        Dim strWhere As String = ""
        Dim intSortColumn As Integer = -1
        Dim intSortDirection As Integer = -1
        blnFlxMailBusy = True
        ' The old rows are cleared first. The new rows are gathered in rows and added with one
        ' AddRange call instead of one grid update per row.
        Me.flxMail.Rows.Clear()
        Dim rows As New List(Of DataGridViewRow)
        Using cmd As New SqlClient.SqlCommand
            ' The toggle rules and the " AND" prefixing match LoadMailFaster, so a change to one
            ' usually belongs in both.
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
                strWhere = " WHERE" & strWhere.Substring(4)
            End If
            ' Payer is selected raw here, and the contractor fallback is applied per row below.
            cmd.CommandText = "SELECT [Mail].[UID]," &
            "[Mail].[CAR_ABBR]," &
            "[Mail].[Payer]," &
            "[Mail].[Name]," &
            "[Mail].[Report_Date]," &
            "[Mail].[Last_Viewed]," &
            "[Mail].[First_Viewed]," &
            "[Mail].[Batch_ID]," &
            "[Mail].[Report_Type]," &
            "[Mail].[Folder]," &
            "[Mail].[Note]," &
            "[Mail].[EOB_Payer]," &
            "[Mail].[EOB_Payee]," &
            "[Mail].[EOB_CheckNumber]," &
            "[Mail].[EOB_PayType]," &
            "[Mail].[EOB_Amount]," &
            "[Mail].[EOB_PostedOn]," &
            "[Mail].[EOB_PostedBy]," &
            "[Mail].[Status_Code]," &
            "[Mail].[ARCHIVED], " &
            "[Mail].[RULES_CHECKED], " &
            "[Mail].[EOB_Check_Date], " &
            "[Mail].[EOB_Payee_NPI], " &
            "[Mail].[EOB_Payer_NPI], " &
            "[MAIL].[Date_Added], " &
            "Carrier_Settings.CAR_NAME, " &
            "Carrier_Settings.CONTRACTOR, " &
            "MAIL_STATUS_CODES.TEXT_COLOR, " &
            "MAIL_STATUS_CODES.BACK_COLOR " &
            "FROM Mail LEFT OUTER JOIN MAIL_STATUS_CODES ON Mail.Status_Code = MAIL_STATUS_CODES.STATUS_CODE " &
            "LEFT OUTER JOIN Carrier_Settings ON Mail.CAR_ABBR = Carrier_Settings.CAR_ABBR" & strWhere & " ORDER BY [MAIL].[REPORT_DATE] DESC"
            cmd.Connection = cnSQL
            Try
                Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    Dim r As DataGridViewRow
                    Dim c As DataGridViewComboBoxCell
                    While rdr.Read
                        r = New DataGridViewRow
                        ' CreateCells gives the row one cell per grid column, each of that
                        ' column's cell type, so cells can be addressed by each column's Index.
                        r.CreateCells(flxMail)
                        r.Cells(colName.Index).Value = rdr("Name").ToString
                        ' DBNull.ToString returns "", so both NULL and empty payers fall back to
                        ' Contractor.
                        If rdr("PAYER").ToString.Length = 0 Then
                            r.Cells(colFrom.Index).Value = rdr("Contractor").ToString
                        Else
                            r.Cells(colFrom.Index).Value = rdr("PAYER").ToString
                        End If
                        r.Cells(colNote.Index).Value = rdr("NOTE").ToString
                        r.Cells(colType.Index).Value = rdr("REPORT_TYPE").ToString
                        ' Date cells are left unset when the column is NULL instead of receiving a
                        ' string.
                        If Not IsDBNull(rdr("REPORT_DATE")) Then
                            r.Cells(colReportDate.Index).Value = rdr("REPORT_DATE")
                        End If
                        If Not IsDBNull(rdr("FIRST_VIEWED")) Then
                            r.Cells(colFirstViewed.Index).Value = rdr("FIRST_VIEWED")
                        End If
                        If Not IsDBNull(rdr("LAST_VIEWED")) Then
                            r.Cells(colLastViewed.Index).Value = rdr("LAST_VIEWED")
                        End If
                        r.Cells(colBatchID.Index).Value = rdr("Batch_ID").ToString
                        r.Cells(colUID.Index).Value = rdr("UID").ToString
                        r.Cells(colPayer.Index).Value = rdr("EOB_Payer").ToString
                        r.Cells(colPayee.Index).Value = rdr("EOB_Payee").ToString
                        r.Cells(colCheckNumber.Index).Value = rdr("EOB_CheckNumber").ToString
                        r.Cells(colPayType.Index).Value = rdr("EOB_PayType").ToString
                        ' FormatCurrency uses the current culture with two decimals; for example,
                        ' 1234.5 shows as $1,234.50 under en-US. The cell then holds text rather
                        ' than a number.
                        If Not IsDBNull(rdr("EOB_Amount")) AndAlso IsNumeric(rdr("EOB_AMOUNT")) Then
                            r.Cells(colAmount.Index).Value = FormatCurrency(rdr("EOB_Amount"), 2)
                        End If
                        If Not IsDBNull(rdr("EOB_PostedOn")) Then
                            r.Cells(colDatePosted.Index).Value = rdr("EOB_PostedOn")
                        End If
                        r.Cells(colPostedBy.Index).Value = rdr("EOB_PostedBy").ToString
                        ' Convert.ToString of an unset cell gives "", so a row with no First
                        ' Viewed date counts as unread and is shown in bold.
                        If Convert.ToString(r.Cells(colFirstViewed.Index).Value) = "" Then
                            r.DefaultCellStyle.Font = New Font(flxMail.DefaultCellStyle.Font, FontStyle.Bold)
                        End If
                        ' The status cell is a combo box, and a value missing from its Items makes
                        ' the grid raise a DataError. Adding the code first lets any code from the
                        ' table display.
                        c = r.Cells(colStatusCode.Index)
                        If Not c.Items.Contains(rdr("Status_Code").ToString) Then
                            c.Items.Add(rdr("Status_Code").ToString)
                        End If
                        r.Cells(colStatusCode.Index).Value = rdr("Status_Code")
                        ' Colour names come from MAIL_STATUS_CODES and are resolved with
                        ' Color.FromName. A NULL leaves the grid's default colour.
                        If Not IsDBNull(rdr("TEXT_COLOR")) Then
                            r.DefaultCellStyle.ForeColor = Color.FromName(rdr("TEXT_COLOR").ToString)
                        End If
                        If Not IsDBNull(rdr("BACK_COLOR")) Then
                            r.DefaultCellStyle.BackColor = Color.FromName(rdr("BACK_COLOR").ToString)
                        End If
                        ' Only an ARCHIVED value equal to 1 checks the box; NULL or any other
                        ' value gives False.
                        If Not IsDBNull(rdr("ARCHIVED")) AndAlso rdr("Archived") = 1 Then
                            r.Cells(colArchived.Index).Value = True
                        Else
                            r.Cells(colArchived.Index).Value = False
                        End If
                        If Not IsDBNull(rdr("Rules_Checked")) Then
                            r.Cells(colRulesChecked.Index).Value = rdr("RULES_CHECKED")
                        End If
                        If Not IsDBNull(rdr("EOB_Check_Date")) Then
                            r.Cells(colCheckDate.Index).Value = rdr("EOB_Check_Date")
                        End If
                        If Not IsDBNull(rdr("Date_Added")) Then
                            r.Cells(colAddedOn.Index).Value = rdr("Date_Added")
                        End If
                        r.Cells(colPayeeNPI.Index).Value = rdr("EOB_Payee_NPI").ToString
                        r.Cells(colPayerNPI.Index).Value = rdr("EOB_Payer_NPI").ToString
                        rows.Add(r)
                    End While
                    ' If reading throws a SqlException, the rows are never added, so the grid
                    ' stays empty after the Clear above.
                    Me.flxMail.Rows.AddRange(rows.ToArray)
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' The saved sort is looked up and applied as in LoadMailFaster, including the early exit
        ' that lowers blnFlxMailBusy.
        If tvwFolders.SelectedNode IsNot Nothing Then
            Using cmdSort As New SqlClient.SqlCommand("SELECT SORT_DIRECTION, SORT_COLUMN FROM MAILBOX_FOLDERS WHERE KEY_NAME=@KeyName", cnSQL)
                cmdSort.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
                Try
                    Using rdr As SqlClient.SqlDataReader = cmdSort.ExecuteReader
                        If rdr.HasRows Then
                            rdr.Read()
                            If Not IsDBNull(rdr(0)) Then intSortDirection = rdr(0)
                            If Not IsDBNull(rdr(1)) Then intSortColumn = rdr(1)
                        End If
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    blnFlxMailBusy = False
                    Exit Sub
                End Try
            End Using
        End If
        If intSortColumn > -1 And intSortDirection > -1 Then
            If intSortDirection = 0 Then
                flxMail.Sort(flxMail.Columns(intSortColumn), System.ComponentModel.ListSortDirection.Ascending)
            Else
                flxMail.Sort(flxMail.Columns(intSortColumn), System.ComponentModel.ListSortDirection.Descending)
            End If
        End If
        blnFlxMailBusy = False
    End Sub

    ''' <summary>
    ''' The button and both menu items share this handler, so all three add a folder through
    ''' AddFolder.
    ''' </summary>
    Private Sub cmdAddFolder_Click(sender As Object, e As EventArgs) Handles cmdAddFolder.Click, mnuAddFolder.Click, mnuAddFolder2.Click
        AddFolder()
    End Sub
End Class
