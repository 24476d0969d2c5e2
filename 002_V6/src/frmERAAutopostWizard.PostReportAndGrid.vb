' Builds the ERA posting report from the grid, lets a floating text box edit grid cells in place,
' and toggles check marks on grid rows in bulk. PrintERAPostReport walks the grid rows and carries
' the latest billing row's patient name, chart and bill into each detail line. It writes one
' detail row for each line whose column 6 holds either mark, and one header row of check data and
' totals, into a DataSet built from an XSD beside the executable. It then adds this run's
' estimated seconds saved to TIME_SAVED in ERA_OPTIONS and opens the report viewer. The note text
' box covers one cell at a time: intCellRow and intCellCol record that cell, and the grid's row,
' column, scroll and selection events write the text back. The check menu items move the current
' cell to column 6 of each matching row, call the grid click handler, then restore the prior
' position.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column of the cell txtNote is editing; meaningful only while intCellRow is not -1.
    ''' </summary>
    Dim intCellCol As Integer
    ''' <summary>
    ''' Row of the cell under txtNote, or -1 when no note edit is open; showtxtNote and
    ''' removetxtNote both test this, so repeated calls do nothing extra.
    ''' </summary>
    Dim intCellRow As Integer = -1

#Region " Reports "
    ''' <summary>
    ''' Column 0 gives the row kind. B rows set the patient context, C rows add only to the note
    ''' totals, and T and = rows are skipped. Any other row becomes a detail row when column 6 holds
    ''' Chr(253) or Chr(168). An N in column 24 or 25 marks an error or a missing bill. Those rows
    ''' and Chr(168) rows are listed in the report but add nothing to counts, amounts or note
    ''' totals.
    ''' </summary>
    Private Sub PrintERAPostReport()
        Dim iRowIndex As Long
        Dim strCellContent As String
        Dim drNewRow As DataRow
        Dim curPostAmount As Double = 0
        Dim curAdjAmount As Double = 0
        Dim lngPostedCount As Long = 0
        Dim lngAdjustmentCount As Long = 0
        Dim strPatientName As String = ""
        Dim strPatientChart As String = ""
        Dim lngBill As Long
        Dim lngIndex As Long
        Dim lngExceptionCount As Long
        Dim lngNoteCount As Long
        Dim fiReportSchema As FileInfo
        Dim strAmount As String
        Dim lngNoteChars As Long
        Dim strBuf As String
        Dim lngNoteCodeCount As Long
        Dim lngTimeSaved As Long
        Dim lngTotalTimeSaved As Long
        Dim fsSchema As FileStream
        Dim sProv As String
        Dim icol As Integer
        Dim cmdSqlCommand As SqlCommand
        Dim drSqlDataReader As SqlDataReader

        curPostAmount = 0
        curAdjAmount = 0
        lngPostedCount = 0
        lngAdjustmentCount = 0
        lngNoteCodeCount = 0
        lngNoteCount = 0
        lngNoteChars = 0
        lngExceptionCount = 0
        dsReport = New DataSet

        ' The schema must list the detail table first and the header table second, because the
        ' tables are picked by index.
        fiReportSchema = New FileInfo(EndingSlash(My.Application.Info.DirectoryPath) & "ERAPostReportSchema.xsd")
        fsSchema = fiReportSchema.Open(FileMode.Open, FileAccess.Read)
        dsReport.ReadXmlSchema(fsSchema)
        tblERAData = dsReport.Tables(0)
        tblReportHeader = dsReport.Tables(1)
        fsSchema.Close()

        With flxGrid
            For iRowIndex = 0 To .Rows - 1
                Select Case .get_TextMatrix(iRowIndex, 0).ToString
                    Case "B" ' Billing Information
                        strCellContent = .get_TextMatrix(iRowIndex, 6) ' Row content
                        ' InStr is 1-based and Substring 0-based, so InStr + 5 is the index just
                        ' past the six-character label: with Name: at position 1 the name starts
                        ' at index 6.
                        strPatientName = strCellContent.Substring(InStr(strCellContent, "Name: ") + 5)
                        ' The name ends before Billing: if present, otherwise before STATUS:. The
                        ' text must contain one of them, since a zero from InStr gives a length of
                        ' -1 and Substring throws.
                        If InStr(strPatientName, "Billing: ") > 0 Then
                            strPatientName = strPatientName.Substring(0, InStr(strPatientName, "Billing: ") - 1)
                        Else
                            strPatientName = strPatientName.Substring(0, InStr(strPatientName, "STATUS: ") - 1)
                        End If
                        strPatientChart = .get_TextMatrix(iRowIndex, 5).ToString
                        ' Name, chart and bill stay set until the next B row, so every detail row
                        ' takes the values of the billing row above it.
                        lngBill = .get_TextMatrix(iRowIndex, 1)

                    Case "T" ' Header

                    Case "="


                    Case "C" ' Totaling Information
                        ' A note on a totaling row counts under the same rule as on a detail row:
                        ' no error, no missing bill and not unchecked.
                        If .get_TextMatrix(iRowIndex, 18).ToString <> "" Then
                            If (.get_TextMatrix(iRowIndex, 24) <> "N") And (.get_TextMatrix(iRowIndex, 25) <> "N") And (.get_TextMatrix(iRowIndex, 6) <> Chr(168)) Then
                                lngNoteCount += 1
                                lngNoteChars += .get_TextMatrix(iRowIndex, 18).ToString.Length
                            End If
                        End If

                    Case Else
                        ' Chr(168) rows are still reported, with result Unchecked, so the report
                        ' lists every selectable line and not only the posted ones.
                        If .get_TextMatrix(iRowIndex, 6) = Chr(253) Or .get_TextMatrix(iRowIndex, 6) = Chr(168) Then
                            drNewRow = tblERAData.NewRow ' Add a new row to the report
                            drNewRow("NAME") = strPatientName
                            drNewRow("CHART") = strPatientChart
                            drNewRow("BILLING") = lngBill

                            'GET PROVIDER INFO
                            sProv = .get_TextMatrix(iRowIndex, 33)
                            drNewRow("PROVIDER") = sProv

                            If .get_TextMatrix(iRowIndex, 0).ToString <> "=" Then
                                If IsDate(.get_TextMatrix(iRowIndex, 7)) Then
                                    drNewRow("DATE") = .get_TextMatrix(iRowIndex, 7)
                                End If
                            End If
                            ' Transaction codes longer than ten characters are stored blank.
                            If .get_TextMatrix(iRowIndex, 8).Length <= 10 Then
                                drNewRow("TXCODE") = .get_TextMatrix(iRowIndex, 8)
                            Else
                                drNewRow("TXCODE") = ""
                            End If
                            ' Columns 10 through 16 hold amounts. AMOUNT is overwritten by each
                            ' numeric column, so it ends up with the last numeric value in that
                            ' range. Only columns 12 to 14 add to the posted totals, and only
                            ' column 15 adds to adjustments.
                            For icol = 10 To 16
                                strAmount = "0"
                                If IsNumeric(.get_TextMatrix(iRowIndex, icol)) Then
                                    ' Accounting text is normalized before Val: $(1,234.50)
                                    ' becomes -1234.50, giving -1234.5. Each numeric column from
                                    ' 12 to 14 adds one to the posted count, so a line with two
                                    ' payment columns counts twice.
                                    strAmount = .get_TextMatrix(iRowIndex, icol).Replace("$", "")
                                    strAmount = strAmount.Replace("(", "-")
                                    strAmount = strAmount.Replace(")", "")
                                    strAmount = strAmount.Replace(",", "")
                                    drNewRow("AMOUNT") = Val(strAmount)
                                    If (.get_TextMatrix(iRowIndex, 24) <> "N") And (.get_TextMatrix(iRowIndex, 25) <> "N") And (.get_TextMatrix(iRowIndex, 6) <> Chr(168)) Then
                                        Select Case icol
                                            Case 12
                                                curPostAmount += Val(strAmount)
                                                lngPostedCount += 1
                                            Case 13
                                                curPostAmount += Val(strAmount)
                                                lngPostedCount += 1
                                            Case 14
                                                curPostAmount += Val(strAmount)
                                                lngPostedCount += 1
                                            Case 15
                                                curAdjAmount += Val(strAmount)
                                                lngAdjustmentCount += 1
                                        End Select
                                    End If
                                End If
                            Next
                            drNewRow("REASON_CODE") = .get_TextMatrix(iRowIndex, 17).ToString
                            If .get_TextMatrix(iRowIndex, 18).ToString <> "" Then
                                drNewRow("NOTE") = .get_TextMatrix(iRowIndex, 18)
                                If (.get_TextMatrix(iRowIndex, 24) <> "N") And (.get_TextMatrix(iRowIndex, 25) <> "N") And (.get_TextMatrix(iRowIndex, 6) <> Chr(168)) Then
                                    lngNoteCount += 1
                                    lngNoteChars += .get_TextMatrix(iRowIndex, 18).ToString.Length
                                End If
                            End If
                            ' Result precedence: an N in column 24 beats an N in column 25, which
                            ' beats the unchecked mark. Only those two raise the error count, and
                            ' only the column 24 case copies column 3 as the result note.
                            If .get_TextMatrix(iRowIndex, 24) = "N" Then
                                drNewRow("RESULT") = "Error"
                                lngExceptionCount += 1
                                drNewRow("RESULT_NOTE") = .get_TextMatrix(iRowIndex, 3)
                            ElseIf .get_TextMatrix(iRowIndex, 25) = "N" Then
                                drNewRow("RESULT") = "Bill Not Found"
                                lngExceptionCount += 1

                            ElseIf .get_TextMatrix(iRowIndex, 6) = Chr(168) Then
                                drNewRow("RESULT") = "Unchecked"
                            Else
                                drNewRow("RESULT") = "Posted"
                            End If
                            tblERAData.Rows.Add(drNewRow)
                        End If

                End Select
            Next iRowIndex

        End With

        ' A single header row holds the check details and the run totals gathered in the loop.
        drNewRow = tblReportHeader.NewRow

        drNewRow("Payer") = lblCheckPayer.Text
        drNewRow("Payee") = lblCheckPayee.Text
        drNewRow("Checknum") = lblCheckNum.Text
        drNewRow("CheckDate") = lblCheckDate.Text
        ' The posted-amount label is used when numeric, otherwise the check amount label.
        ' Parentheses become a leading minus in the label itself, so the form keeps showing the
        ' converted text. The dollar sign is dropped only in the stored value.
        If IsNumeric(lblCheckPostAmt.Text) Then

            If lblCheckPostAmt.Text.Contains("(") Then
                lblCheckPostAmt.Text = lblCheckPostAmt.Text.Replace("(", "-")
                lblCheckPostAmt.Text = lblCheckPostAmt.Text.Replace(")", "")
            End If
            drNewRow("CheckAmount") = lblCheckPostAmt.Text.Replace("$", "")
        Else
            If lblCheckAmount.Text.Contains("(") Then
                lblCheckAmount.Text = lblCheckAmount.Text.Replace("(", "-")
                lblCheckAmount.Text = lblCheckAmount.Text.Replace(")", "")
            End If

            drNewRow("CheckAmount") = lblCheckAmount.Text.Replace("$", "")
        End If


        drNewRow("Practice") = cboPractices.Text
        drNewRow("Pay_Count") = lngPostedCount
        drNewRow("Pay_Amount") = curPostAmount
        drNewRow("Adj_Count") = lngAdjustmentCount
        drNewRow("Adj_Amount") = curAdjAmount
        ' The note code count is written as zero on every run.
        drNewRow("Note_Codes_Count") = 0
        drNewRow("Note_Count") = lngNoteCount
        drNewRow("Note_Chars") = lngNoteChars
        drNewRow("Error_Count") = lngExceptionCount

        ' Estimated seconds saved: eleven per payment or adjustment, plus one per note character.
        ' With 3 payments, 1 adjustment and 40 note characters that is 4 × 11 + 40 = 84, shown as
        ' 1 minutes, 24 seconds.
        lngTimeSaved = ((lngPostedCount + lngAdjustmentCount) * 11) + lngNoteChars

        drNewRow("Time_Saved") = "Aproximately " & Fix(lngTimeSaved / 60) & " minutes, " & lngTimeSaved Mod 60 & " seconds"
        tblReportHeader.Rows.Add(drNewRow)

        lngTotalTimeSaved = 0

        ' Reads the running total of seconds saved. With several rows the last numeric TIME_SAVED
        ' wins; with no rows or no numeric value the total starts at zero.
        cmdSqlCommand = New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_OPTIONS", cnSQL)
        Try
            drSqlDataReader = cmdSqlCommand.ExecuteReader()
            Using drSqlDataReader
                With drSqlDataReader
                    Do While .Read
                        If IsNumeric(.Item("TIME_SAVED")) Then lngTotalTimeSaved = .Item("TIME_SAVED")
                    Loop
                End With
            End Using
        Catch ex As Exception
            ' On a read failure the message is shown and the method returns, so the total is not
            ' updated and the report is not opened.
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
            Exit Sub
        Finally
            If IsNothing(cmdSqlCommand) = False Then cmdSqlCommand.Dispose()
        End Try

        ' This run's seconds are added and written back. The UPDATE has no WHERE clause, so every
        ' ERA_OPTIONS row gets the same total.
        lngTotalTimeSaved = lngTotalTimeSaved + lngTimeSaved
        cmdSqlCommand = New SqlCommand("UPDATE " & gloV6DBName & ".DBO.ERA_OPTIONS SET TIME_SAVED=@TIMESAVED", cnSQL)
        Try
            cmdSqlCommand.Parameters.AddWithValue("@TIMESAVED", lngTotalTimeSaved)
            cmdSqlCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
            Exit Sub
        Finally
            If IsNothing(cmdSqlCommand) = False Then cmdSqlCommand.Dispose()
        End Try


        ' The report path goes into the shared global before the viewer dialog opens; the viewer
        ' is closed and disposed once the dialog returns.
        gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ERAPostReport.rpt"
        frmRptViewer.ShowDialog()
        frmRptViewer.Close()
        frmRptViewer.Dispose()


    End Sub
#End Region

#Region " Set Up Cell Notes "
    ''' <summary>
    ''' Commits the open note edit: copies the box text into the recorded cell, clears the record
    ''' and hides the box. It returns at once when no edit is open, so the grid events and
    ''' Validating can all call it.
    ''' </summary>
    Private Sub removetxtNote()
        If intCellRow = -1 Then Exit Sub
        flxGrid.set_TextMatrix(intCellRow, intCellCol, txtNote.Text)
        intCellRow = -1
        intCellCol = -1
        txtNote.Visible = False
    End Sub

    ''' <summary>
    ''' Moving the current cell ends the edit first, so the box never stays over a cell it does not
    ''' belong to.
    ''' </summary>
    Private Sub flxGrid_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxGrid.RowColChange
        removetxtNote()
    End Sub

    ''' <summary>
    ''' Scrolling moves cells under the box, so the edit is committed first.
    ''' </summary>
    Private Sub flxGrid_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxGrid.Scroll
        removetxtNote()
    End Sub

    Private Sub flxGrid_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxGrid.SelChange
        removetxtNote()
    End Sub

    ''' <summary>
    ''' Opens the note box over the grid's current cell. If an edit is already open it returns, so
    ''' that edit must be committed through removetxtNote before a new one starts.
    ''' </summary>
    Private Sub showtxtNote()

        Dim intNext As Integer

        If intCellRow <> -1 Then Exit Sub

        With flxGrid
            intCellRow = .Row
            intCellCol = .Col
            ' The first placement is in form coordinates: grid position plus panel offset plus
            ' cell offset, all in twips, nudged left by 80 and up by 120 twips.
            intNext = .Left + pnl2.Left + .CellLeft - 80
            Dim let2 As Integer = .Top + pnl2.Top + .CellTop - 120

            txtNote.SetBounds(TwipsToPixels(intNext), _
            TwipsToPixels(let2), TwipsToPixels(.CellWidth), _
            TwipsToPixels(.CellHeight))
            txtNote.Parent = flxGrid
            txtNote.BringToFront()
            ' This second placement, made after the box is moved into the grid, is the one that
            ' sets its final bounds: the cell's, converted from twips, within the grid.
            txtNote.SetBounds(TwipsToPixels(.CellLeft), TwipsToPixels(.CellTop), _
            TwipsToPixels(.CellWidth), TwipsToPixels(.CellHeight))
            txtNote.Text = .Text
            ' Setting Text puts the caret at the start, so a selection length equal to the text
            ' selects all of it and typing replaces the old note.
            txtNote.SelectionLength = Len(.Text)

            txtNote.Visible = True
            txtNote.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Leaving the box commits the edit through the same path as grid navigation.
    ''' </summary>
    Private Sub txtNote_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtNote.Validating
        removetxtNote()
        ' The text is already saved and the box hidden, so focus may leave it and the form close.
    End Sub
#End Region

    ''' <summary>
    ''' Converts twips to pixels with this form's horizontal DPI: pixels = twips × DpiX / 1440,
    ''' rounded by CType. At 96 DPI, 1440 twips gives 96 and 1000 twips gives 67. The horizontal DPI
    ''' is used for heights and vertical offsets as well.
    ''' </summary>
    Private Function TwipsToPixels(ByVal intPixels As Integer) As Integer
        Dim intDpi As Integer = 0
        Dim g As Graphics

        ' Get Graphics context for this window.
        g = Me.CreateGraphics()
        ' Convert twips to pixels using the horizontal DPI.
        intDpi = CType((intPixels * g.DpiX / 1440), Integer)
        ' Release Graphics handle context.
        g.Dispose()

        ' Return the value.
        Return intDpi
    End Function


    Private Sub flxGrid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxGrid.Enter
    End Sub

    ''' <summary>
    ''' A Ctrl+Alt double-click reveals hidden columns: each zero-width column gets 1000 twips, and
    ''' users may then resize columns.
    ''' </summary>
    Private Sub flxGrid_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxGrid.DblClick
        ' Show hidden columns
        If My.Computer.Keyboard.AltKeyDown = True And My.Computer.Keyboard.CtrlKeyDown = True Then
            Dim col As Integer
            For col = 0 To flxGrid.Cols - 1
                If flxGrid.get_ColWidth(col) = 0 Then
                    flxGrid.set_ColWidth(col, 1000)
                End If
            Next
            flxGrid.AllowUserResizing = MSHierarchicalFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        End If
    End Sub

    ''' <summary>
    ''' Makes column 6 of each Chr(168) row current and calls the grid click handler, since that
    ''' handler works on the current cell. Each change of Row or Col raises RowColChange, which
    ''' commits any open note edit. The starting cell is restored at the end.
    ''' </summary>
    Private Sub mnuCheckAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCheckAll.Click
        Dim lngIndex As Long
        Dim intCol As Integer
        Dim lngRow As Long

        intCol = flxGrid.Col
        lngRow = flxGrid.Row
        flxGrid.Col = 6
        For lngIndex = 0 To flxGrid.Rows - 1
            If flxGrid.get_TextMatrix(lngIndex, 6) = Chr(168) Then
                flxGrid.Col = 6
                flxGrid.Row = lngIndex
                Call flxGrid_ClickEvent(eventSender, eventArgs)
            End If
        Next lngIndex
        flxGrid.Col = intCol
        flxGrid.Row = lngRow
    End Sub

    ''' <summary>
    ''' Same steps as check all, but for rows whose column 6 holds Chr(253).
    ''' </summary>
    Private Sub mnuUncheckAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUncheckAll.Click
        Dim lngIndex As Long
        Dim intCol As Integer
        Dim lngRow As Long

        intCol = flxGrid.Col
        lngRow = flxGrid.Row

        For lngIndex = 0 To flxGrid.Rows - 1
            If flxGrid.get_TextMatrix(lngIndex, 6) = Chr(253) Then
                flxGrid.Col = 6
                flxGrid.Row = lngIndex
                Call flxGrid_ClickEvent(eventSender, eventArgs)
            End If
        Next lngIndex
        flxGrid.Col = intCol
        flxGrid.Row = lngRow

    End Sub

    ''' <summary>
    ''' Gives columns 0 to 41 fixed widths in twips, which also reveals columns that were at zero
    ''' width. Column 18, the note column in the report, gets the widest, 4000.
    ''' </summary>
    Private Sub mnuShowDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuShowDetail.Click
        With flxGrid
            .set_ColWidth(0, 1000)
            .set_ColWidth(1, 1000)
            .set_ColWidth(2, 1000)
            .set_ColWidth(3, 1000)
            .set_ColWidth(4, 1000)
            .set_ColWidth(5, 1000)
            .set_ColWidth(6, 500)
            .set_ColWidth(7, 1200)
            .set_ColWidth(8, 1500)
            .set_ColWidth(9, 300)
            .set_ColWidth(10, 1200)
            .set_ColWidth(11, 1200)
            .set_ColWidth(12, 1200)
            .set_ColWidth(13, 1200)
            .set_ColWidth(14, 1200)
            .set_ColWidth(15, 1200)
            .set_ColWidth(16, 1200)
            .set_ColWidth(17, 1000)
            .set_ColWidth(18, 4000)
            .set_ColWidth(19, 1000)
            .set_ColWidth(20, 1000)
            .set_ColWidth(21, 1000)
            .set_ColWidth(22, 1000)
            .set_ColWidth(23, 1000)
            .set_ColWidth(24, 1000)
            .set_ColWidth(25, 1000)
            .set_ColWidth(26, 1000)
            .set_ColWidth(27, 1000)
            .set_ColWidth(28, 1000)
            .set_ColWidth(29, 1000)
            .set_ColWidth(30, 1000)
            .set_ColWidth(31, 1000)
            .set_ColWidth(32, 1000)
            .set_ColWidth(33, 1000)
            .set_ColWidth(34, 1000)
            .set_ColWidth(35, 1000)
            .set_ColWidth(36, 1000)
            .set_ColWidth(37, 1000)
            .set_ColWidth(38, 1000)
            .set_ColWidth(39, 1000)
            .set_ColWidth(40, 1000)
            .set_ColWidth(41, 1000)
        End With
    End Sub

    ''' <summary>
    ''' Works from the current row down to the next row whose column 6 cell has a
    ''' LightGoldenrodYellow background, and acts only on Chr(253) rows. CellBackColor reads the
    ''' current cell, so Row and Col are set before the test. If the starting row has that colour
    ''' itself, nothing changes.
    ''' </summary>
    Private Sub mnuBillingUncheckAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBillingUncheckAll.Click
        Dim lngIndex As Long
        Dim intCol As Integer
        Dim lngRow As Long

        intCol = flxGrid.Col
        lngRow = flxGrid.Row

        For lngIndex = lngRow To flxGrid.Rows - 1
            'CHECK TO SEE IF IT IS ON A NEW BILL 
            flxGrid.Row = lngIndex
            flxGrid.Col = 6
            If flxGrid.CellBackColor = Color.LightGoldenrodYellow Then Exit For
            If flxGrid.get_TextMatrix(lngIndex, 6) = Chr(253) Then
                flxGrid.Col = 6
                flxGrid.Row = lngIndex
                Call flxGrid_ClickEvent(eventSender, eventArgs)
            End If
        Next lngIndex
        flxGrid.Col = intCol
        flxGrid.Row = lngRow
    End Sub

    ''' <summary>
    ''' Mirror of the billing uncheck: from the current row to the next LightGoldenrodYellow column
    ''' 6 cell, it clicks each Chr(168) row, then restores the position.
    ''' </summary>
    Private Sub mnuBillingCheckAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBillingCheckAll.Click
        Dim lngIndex As Long
        Dim intCol As Integer
        Dim lngRow As Long

        intCol = flxGrid.Col
        lngRow = flxGrid.Row

        For lngIndex = lngRow To flxGrid.Rows - 1
            'CHECK TO SEE IF IT IS ON A NEW BILL 
            flxGrid.Row = lngIndex
            flxGrid.Col = 6
            If flxGrid.CellBackColor = Color.LightGoldenrodYellow Then Exit For
            If flxGrid.get_TextMatrix(lngIndex, 6) = Chr(168) Then
                flxGrid.Col = 6
                flxGrid.Row = lngIndex
                Call flxGrid_ClickEvent(eventSender, eventArgs)
            End If
        Next lngIndex
        flxGrid.Col = intCol
        flxGrid.Row = lngRow


    End Sub

End Class
