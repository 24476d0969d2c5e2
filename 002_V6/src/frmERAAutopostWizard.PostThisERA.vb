' Posts one loaded ERA remittance into the selected practice database by reading flxGrid row by
' row. Column 0 of each row holds a type code: B starts a billing, T carries chart totals, C names
' an existing detail line, P/A/CB/AB are posting lines, = closes a billing, and X is an unmatched
' item. Posting lines are turned into one batched SQL script with numbered parameters. The script
' runs in its own transaction when the = row is reached, and the grid is then marked with the
' outcome. Afterwards the method records the payee-to-practice pairing, stamps the MAIL record,
' archives the ERA file and reports how many items failed. The connection's current database is
' switched between the V6 database and the practice database, so each query depends on the switch
' that comes before it.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.IO
Imports TXTextControl
Imports CommStudio
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports ExcelLibrary.SpreadSheet
Imports ExcelLibrary.CompoundDocumentFormat

Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' The grid must already be filled and a practice selected before this runs.
    ''' sPracticeDBNames(cboPractices.SelectedIndex) is indexed directly, so a SelectedIndex of -1
    ''' would throw. Form-level values such as blnPosted, strERAArchivePath and
    ''' strERAArchiveExtension are read or changed here.
    ''' </summary>
    Private Sub PostThisERA()
        ' These six flags come from the benefit code in column 37 of P rows. They are cleared on
        ' every B row and read on the = row to add the matching payment columns to the BILLING
        ' HEADER update.
        Dim blnPaymentFullInsuranceChargeAmount As Boolean = False
        Dim blnPaymentFullSecondaryChargeAmount As Boolean = False
        Dim blnPaymentFullTertiaryChargeAmount As Boolean = False
        Dim blnPaymentPartialInsuranceChargeAmount As Boolean = False
        Dim blnPaymentPartialSecondaryChargeAmount As Boolean = False
        Dim blnPaymentPartialTertiaryChargeAmount As Boolean = False
        ' Set when column 4 of a B row is -1. Each posted line then takes the next number from
        ' intNewItem instead of the item number of the last C row.
        Dim blnItemNumberIncrement As Boolean = False
        Dim intNewItem As Integer
        ' Holds column 33 of the most recent T or C row. It is used as the provider code of the
        ' posting lines that follow.
        Dim sProviderOverrideCode As String = ""
        Dim dtpCreatedDate As Date
        dtpCreatedDate = Today
        Dim adblCharge As Double
        Dim adblCredit As Double
        Dim adblBalance As Double
        Dim dblLineBalance As Double
        Dim strBillingNote As String = ""
        ' Read from ERA_OPTIONS, both before posting and again after it.
        Dim intAddStatusCode As Integer = 0
        ' Filled only when a billing note contains the "A\R Mgmt:" marker. Otherwise it keeps the
        ' value it last had.
        Dim sCollectionStatus As String = ""
        Dim intNoteLoc As Integer = -1
        Dim strNotesArray() As String
        Dim strIDsArray() As String
        Dim blnPostAdjustments As Boolean
        Dim blnHoldBilling As Boolean
        Dim blnRedRowFound As Boolean
        Dim blnCrossoverBilling As Boolean
        Dim blnResubmitBilling As Boolean
        Dim dtpEntryTime As Date
        ' Declared as Double despite the prefix. The chart's charge total and adjustment total are
        ' seeded from a T row, adjusted per posted line, and written back to PATIENT and to later
        ' T rows.
        Dim lngChargeLineTotalColumn As Double
        Dim lngAdjustmentLineTotalColumn As Double
        Dim lngNewUID As Long
        Dim lngUpdateRow As Long
        Dim lngLoop1 As Long
        Dim lngLoop2 As Long

        ' Only the first X row triggers the prompt, because either answer leaves the loop.
        For lngLoop1 = 1 To flxGrid.Rows - 1
            If flxGrid.TextMatrix(lngLoop1, 0) = "X" Then
                ' The style values add up to 3 (2 + 1), which is the Yes/No/Cancel button set, and
                ' DefaultButton2 makes No the default. Only Yes continues with posting; No or
                ' Cancel abandons it before anything is written.
                If MsgBox("This EOB contains one or more items which could not be matched to a cooresponding billing in Lytec. " & _
                       "This means after posting, you will have to manually post this item or items in Lytec. " & _
                       "Are you sure you still want to post this ERA file at this time?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, _
                       "Are you sure?") = MsgBoxResult.Yes Then
                    Exit For
                Else
                    Exit Sub
                End If
            End If
        Next
        ' Entry date modes. With 3, the user's stored entry date from the practice's user table is
        ' used when its Default Entry Date flag is 1, otherwise today. With 2, the existing value
        ' is kept, falling back to today. With 1, the post-date picker is used. Any other value
        ' means today.
        If iDefaultEntryDate = 3 Then
            dtpDefaultEntryDate = Today
            If cboUserCode.SelectedIndex > -1 And cboPractices.SelectedIndex > -1 And Not sCurrentPracticeName = "" Then
                ' The practice name is placed inside brackets in the SQL text, and the user code
                ' is passed as a parameter. If several rows match, the last one read wins.
                Using cmdDefaultEntry As New SqlClient.SqlCommand("SELECT [Default Entry Date],[Entry Date] FROM " &
                        "[" & sCurrentPracticeName & "].[dbo].[NDCLytec User] WHERE CODE=@CODE", cnSQL)
                    cmdDefaultEntry.Parameters.AddWithValue("@CODE", cboUserCode.Text)
                    Try
                        Using DefaultEntryReader As SqlClient.SqlDataReader = cmdDefaultEntry.ExecuteReader
                            While DefaultEntryReader.Read
                                If Not IsDBNull(DefaultEntryReader.Item(0)) Then
                                    If DefaultEntryReader.Item(0) = 1 Then
                                        If Not IsDBNull(DefaultEntryReader.Item(1)) Then
                                            dtpDefaultEntryDate = CDate(DefaultEntryReader.Item(1))
                                        End If
                                    End If
                                End If
                            End While
                        End Using
                    Catch ex As Exception
                        ' A failed lookup only shows the message. Posting continues with today's
                        ' date already set above.
                        MsgBox(ex.Message)
                    End Try
                End Using
            End If
        ElseIf iDefaultEntryDate = 2 Then
            If IsDate(dtpDefaultEntryDate) = False Then dtpDefaultEntryDate = Today
        ElseIf iDefaultEntryDate = 1 Then
            dtpDefaultEntryDate = dtpPostDate.Value
        Else
            dtpDefaultEntryDate = Today
        End If
        ' Posting goes ahead only if some P or A row sits under a B row whose column 6 cell is not
        ' red. Each B row resets blnRedRowFound, so a red billing only hides its own lines. For
        ' example, with B(red), P, B(white), A, the scan stops at the A row with blnHoldBilling
        ' True.
        blnHoldBilling = False
        blnRedRowFound = False
        For lngLoop1 = 1 To flxGrid.Rows - 1
            If flxGrid.TextMatrix(lngLoop1, 0) = "B" Then
                ' Reading CellBackColor needs the grid cursor placed on the cell, so this scan
                ' moves the grid's current row and column.
                flxGrid.Row = CInt(lngLoop1)
                flxGrid.Col = 6
                If flxGrid.CellBackColor = System.Drawing.Color.Red Then
                    blnRedRowFound = True
                Else
                    blnRedRowFound = False
                End If
            ElseIf (flxGrid.TextMatrix(lngLoop1, 0) = "P" Or
                        flxGrid.TextMatrix(lngLoop1, 0) = "A") AndAlso blnRedRowFound = False Then
                blnHoldBilling = True
                Exit For
            End If
        Next
        If blnHoldBilling = False Then
            MsgBox("The ERA file you selected contains no matching payments or adjustments to post.")
            Exit Sub
        End If
        ' Counts failed billings (one per rolled-back batch) plus every X row. It drives the
        ' summary label at the end.
        Dim lngRowsCounted As Integer = 0
        Dim intUpdateItemIndex As Integer
        ' Appended to every parameter name so that each statement in one batch has its own names.
        ' It is reset to 0 after every batch.
        Dim lngItemCounter As Long
        Dim strSQL As String
        Dim sValueColumnNames As String
        Dim sHoldValues As String
        lngItemCounter = 0
        strSQL = ""
        sValueColumnNames = ""
        sHoldValues = ""

        ' Runs before any SQL is built, so whatever it changes in the grid is what the posting
        ' loop reads.
        AddItemAndSubItemToGrid()
        ' ERA_OPTIONS lives in the V6 database, so the connection must point there before this
        ' read.
        cnSQL.ChangeDatabase(gloV6DBName)

        ' Only the first row of ERA_OPTIONS is read. A null ADD_BILLING_STATUS_CODE leaves
        ' intAddStatusCode at 0. A failure here ends the method before anything has been posted.
        Using cmdGetAddStatusCode As New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_OPTIONS", cnSQL)
            Try

                Using readerGetAddStatusCode As SqlClient.SqlDataReader = cmdGetAddStatusCode.ExecuteReader
                    If readerGetAddStatusCode.HasRows Then
                        readerGetAddStatusCode.Read()
                        If Not IsDBNull(readerGetAddStatusCode("ADD_BILLING_STATUS_CODE")) Then
                            intAddStatusCode = CInt(readerGetAddStatusCode("ADD_BILLING_STATUS_CODE"))
                        End If
                        strBillingNote = readerGetAddStatusCode("BILLING_STATUS_CODE").ToString
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                Exit Sub
            End Try
        End Using

        ' All unqualified table names from here on, such as Billing Detail, Billing Header,
        ' PATIENT and History Header, resolve in the selected practice's database.
        cnSQL.ChangeDatabase(sPracticeDBNames(cboPractices.SelectedIndex))
        ' The configured billing status code is checked against the practice's Billing Status Code
        ' table. A count of 0 clears it to an empty string, and a query error leaves it unchanged.
        If Not strBillingNote = "" Then
            Using cmdValidateCollStatus As New SqlClient.SqlCommand("SELECT COUNT(1) FROM [Billing Status Code] WHERE CODE = @CODE", cnSQL)
                cmdValidateCollStatus.Parameters.AddWithValue("@CODE", strBillingNote)
                Try
                    Using drValidateCollStatus As SqlClient.SqlDataReader = cmdValidateCollStatus.ExecuteReader
                        If drValidateCollStatus.HasRows Then
                            While drValidateCollStatus.Read
                                If drValidateCollStatus.Item(0) = 0 Then
                                    strBillingNote = ""
                                End If
                            End While
                        End If
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If

        ' One row is loaded so that dtBDCols carries the table's column names and data types,
        ' which decide the INSERT column list below. Because TOP 1 is used, an empty Billing
        ' Detail table gives zero rows, and that blocks posting further down.
        Dim dtBDCols As DataTable
        Using cmdGetColsForBillingDetailTable As New SqlClient.SqlCommand("Select Top 1 * from [Billing Detail] ORDER BY [Unique ID] DESC", cnSQL)
            Try
                Using drGetColsForBillingDetailTable As SqlClient.SqlDataReader = cmdGetColsForBillingDetailTable.ExecuteReader
                    dtBDCols = New DataTable
                    dtBDCols.Load(drGetColsForBillingDetailTable)
                End Using
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                Exit Sub
            End Try
        End Using

        ' Only for crossover handling. It reads the highest History Header Unique ID and adds 20.
        ' If the table is empty, lngUpdateRow keeps its default of 0.
        If ckCrossoverHandling.Checked Then
            Using cmdGetColsInHistoryHeaderTable As New SqlClient.SqlCommand("Select Top 1 * from [HISTORY HEADER] ORDER BY [Unique ID] DESC", cnSQL)
                Try
                    Using drGetColsInHistoryHeaderTable As SqlClient.SqlDataReader = cmdGetColsInHistoryHeaderTable.ExecuteReader
                        While drGetColsInHistoryHeaderTable.Read
                            lngUpdateRow = CLng(drGetColsInHistoryHeaderTable.Item("Unique ID") + 20)
                        End While
                        drGetColsInHistoryHeaderTable.Close()
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
        End If
        ' Zero rows means Billing Detail was empty. In that case nothing is posted, but the MAIL
        ' stamp and archiving steps further down still run.
        If dtBDCols.Rows.Count > 0 Then

            ' This one command is reused for every billing. Its CommandText and parameters build
            ' up until an = row runs them, and they are cleared after each run.
            Using cmdInsert As New SqlClient.SqlCommand
                lngNewUID = CLng(dtBDCols.Rows(0).Item("Unique ID") + 50)


                ' True once the current billing has queued at least one INSERT. The = row writes
                ' the header, patient and history statements only in that case.
                blnPostAdjustments = False
                With flxGrid
                    For lngLoop1 = 0 To CLng(.Rows - 1)
                        Select Case .TextMatrix(CInt(lngLoop1), 0).ToString
                            ' A B row opens a billing. It resets all per-billing flags, takes the
                            ' starting item number from column 3 when numeric, and checks column 4
                            ' for -1 to switch on item incrementing. It also fetches the billing's
                            ' Created Date, which defaults to today when the row is missing or
                            ' null.
                            Case "B"
                                blnPostAdjustments = False
                                blnPaymentFullInsuranceChargeAmount = False
                                blnPaymentFullSecondaryChargeAmount = False
                                blnPaymentFullTertiaryChargeAmount = False
                                blnPaymentPartialInsuranceChargeAmount = False
                                blnPaymentPartialSecondaryChargeAmount = False
                                blnPaymentPartialTertiaryChargeAmount = False
                                blnCrossoverBilling = False
                                blnResubmitBilling = False
                                If IsNumeric(.TextMatrix(CInt(lngLoop1), 3)) = True Then
                                    intNewItem = CInt(.TextMatrix(CInt(lngLoop1), 3))
                                End If
                                blnItemNumberIncrement = False
                                If IsNumeric(.TextMatrix(CInt(lngLoop1), 4)) = True Then
                                    If CDbl(.TextMatrix(CInt(lngLoop1), 4)) = -1 Then blnItemNumberIncrement = True
                                End If
                                dtpCreatedDate = Today
                                Using cmdGetCreateDate As New SqlClient.SqlCommand("Select [Created Date] from [Billing HEADER] WHERE [Billing] = @Billing", cnSQL)
                                    cmdGetCreateDate.Parameters.AddWithValue("@Billing", .TextMatrix(CInt(lngLoop1), 1).ToString)
                                    Try
                                        Using drGetCreateDate As SqlClient.SqlDataReader = cmdGetCreateDate.ExecuteReader()
                                            While drGetCreateDate.Read
                                                If Not IsDBNull(drGetCreateDate(0)) Then
                                                    dtpCreatedDate = CDate(drGetCreateDate(0))
                                                End If
                                            End While
                                        End Using
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                        ' A read error here ends the whole method. Billings
                                        ' already committed stay committed, and the MAIL stamp and
                                        ' archiving steps are skipped.
                                        Exit Sub
                                    End Try
                                End Using
                            ' A T row seeds the chart's running totals from columns 19 to 21,
                            ' using 0 for any non-numeric cell. It also decides the billing mode.
                            ' Crossover needs the checkbox, code "19" in column 26 and an
                            ' insurance code in column 22. Resubmit needs no crossover, code "1"
                            ' or "19", column 22 filled, and column 38 not "0".
                            Case "T"
                                lngChargeLineTotalColumn = 0
                                lngAdjustmentLineTotalColumn = 0
                                dblLineBalance = 0
                                If IsNumeric(.TextMatrix(CInt(lngLoop1), 19)) = True Then
                                    lngChargeLineTotalColumn = CDbl(.TextMatrix(CInt(lngLoop1), 19))
                                End If
                                If IsNumeric(.TextMatrix(CInt(lngLoop1), 20)) = True Then
                                    lngAdjustmentLineTotalColumn = CDbl(.TextMatrix(CInt(lngLoop1), 20))
                                End If
                                If IsNumeric(.TextMatrix(CInt(lngLoop1), 21)) = True Then
                                    dblLineBalance = CDbl(.TextMatrix(CInt(lngLoop1), 21))
                                End If
                                blnPostAdjustments = False
                                blnCrossoverBilling = False
                                If ckCrossoverHandling.Checked = True AndAlso .TextMatrix(CInt(lngLoop1), 26).ToString = "19" Then
                                    If Not .TextMatrix(CInt(lngLoop1), 22) = "" Then blnCrossoverBilling = True
                                End If
                                If blnCrossoverBilling = False Then
                                    If .TextMatrix(CInt(lngLoop1), 26).ToString = "1" Or .TextMatrix(CInt(lngLoop1), 26) = "19" Then
                                        If Not .TextMatrix(CInt(lngLoop1), 22).ToString = "" Then
                                            ' blnResubmitBilling is cleared only on B rows, so
                                            ' once set it stays set for the rest of that billing.
                                            If Not .TextMatrix(CInt(lngLoop1), 38).ToString = "0" Then blnResubmitBilling = True
                                        End If
                                    End If
                                End If
                                sProviderOverrideCode = .TextMatrix(CInt(lngLoop1), 33).ToString

                            ' A C row names an existing detail line whose Unique ID is in column
                            ' 2. If it has a note in column 18, an UPDATE of that line's DETAIL
                            ' NOTE is queued, also setting PRINT NOTE STATEMENT when column 42 is
                            ' "1". With lngItemCounter at 0 the parameters are @DetailNote0 and
                            ' @Ref6R0.
                            Case "C"
                                If Not .TextMatrix(CInt(lngLoop1), 18).ToString = "" Then
                                    ' The Unique ID must be numeric and below 2147483647
                                    ' (Int32.MaxValue). Otherwise no note update is queued.
                                    If IsNumeric(.TextMatrix(CInt(lngLoop1), 2).ToString) = True AndAlso Val(.TextMatrix(CInt(lngLoop1), 2).ToString) < 2147483647 Then
                                        If .TextMatrix(CInt(lngLoop1), 42).ToString = "1" Then
                                            strSQL &= "UPDATE [BILLING DETAIL] SET [DETAIL NOTE]=@DetailNote" & CStr(lngItemCounter) & ", [PRINT NOTE STATEMENT]=1 WHERE [UNIQUE ID]=@Ref6R" & CStr(lngItemCounter) & ";" & vbNewLine
                                        Else
                                            strSQL &= "UPDATE [BILLING DETAIL] SET [DETAIL NOTE]=@DetailNote" & CStr(lngItemCounter) & " WHERE [UNIQUE ID]=@Ref6R" & CStr(lngItemCounter) & ";" & vbNewLine
                                        End If
                                        cmdInsert.Parameters.AddWithValue("@DetailNote" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 18).ToString)
                                        cmdInsert.Parameters.AddWithValue("@Ref6R" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 2).ToString)
                                        lngItemCounter += 1
                                    End If
                                End If
                                ' Becomes the ITEM value of the following posting lines when
                                ' incrementing is off. A non-numeric column 3 gives 0.
                                intUpdateItemIndex = 0
                                If IsNumeric(.TextMatrix(CInt(lngLoop1), 3)) = True Then
                                    intUpdateItemIndex = CInt(.TextMatrix(CInt(lngLoop1), 3))
                                End If
                                sProviderOverrideCode = .TextMatrix(CInt(lngLoop1), 33).ToString

                            ' A posting line is written only when column 6 holds the Chr(253)
                            ' marker and column 25 is not "N". Lines that fail this test add
                            ' nothing to the batch or to the totals.
                            Case "P", "A", "CB", "AB"
                                If .TextMatrix(CInt(lngLoop1), 6) = Chr(253) And Not .TextMatrix(CInt(lngLoop1), 25) = "N" Then

                                    blnPostAdjustments = True

                                    ' Builds one INSERT by walking every column of the Billing
                                    ' Detail schema in table order. Recognised columns get a
                                    ' parameter or subquery. Other String columns get '' and other
                                    ' Decimal, Byte, Int32 or Single columns get 0. Columns of any
                                    ' other type are left out of the statement.
                                    For lngloop2 = 0 To dtBDCols.Columns.Count - 1
                                        Select Case dtBDCols.Columns(CInt(lngloop2)).ColumnName.ToUpper
                                            Case "UNIQUE ID"
                                                sValueColumnNames = sValueColumnNames & ", [UNIQUE ID]"
                                                ' The new Unique ID is computed by SQL Server when
                                                ' the statement runs. Statements in the batch run in
                                                ' order, so each INSERT sees the row added by the
                                                ' one before it.
                                                sHoldValues = sHoldValues & ", (Select MAX([Unique ID]) + 1 AS NEWUID FROM [BILLING DETAIL])"
                                            Case "CHART"
                                                sValueColumnNames = sValueColumnNames & ", [CHART]"
                                                sHoldValues = sHoldValues & ", @CHART" & CStr(lngItemCounter)
                                                ' Column 5 holds the chart number and column 1 the
                                                ' billing number. The same columns are used for the
                                                ' PATIENT and BILLING HEADER updates.
                                                cmdInsert.Parameters.AddWithValue("@CHART" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 5).ToString)
                                            Case "BILLING"
                                                sValueColumnNames = sValueColumnNames & ", [BILLING]"
                                                sHoldValues = sHoldValues & ", @BILLING" & CStr(lngItemCounter)
                                                cmdInsert.Parameters.AddWithValue("@BILLING" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 1).ToString)
                                            Case "CREATED DATE"
                                                sValueColumnNames = sValueColumnNames & ", [CREATED DATE]"
                                                sHoldValues = sHoldValues & ", @CREATEDDATE" & CStr(lngItemCounter)
                                                ' Taken from the billing's header, as read on the B
                                                ' row, so new lines share the billing's creation
                                                ' date.
                                                cmdInsert.Parameters.AddWithValue("@CREATEDDATE" & CStr(lngItemCounter), dtpCreatedDate)
                                            Case "SERVICE DATE 1"
                                                sValueColumnNames = sValueColumnNames & ", [SERVICE DATE 1]"
                                                sHoldValues = sHoldValues & ", @SERVICEDATE1" & CStr(lngItemCounter)
                                                ' Both service dates are set to the post-date
                                                ' picker's value, not to the dates in the
                                                ' remittance.
                                                cmdInsert.Parameters.AddWithValue("@SERVICEDATE1" & CStr(lngItemCounter), dtpPostDate.Value)
                                            Case "SERVICE DATE 2"
                                                sValueColumnNames = sValueColumnNames & ", [SERVICE DATE 2]"
                                                sHoldValues = sHoldValues & ", @SERVICEDATE2" & CStr(lngItemCounter)
                                                cmdInsert.Parameters.AddWithValue("@SERVICEDATE2" & CStr(lngItemCounter), dtpPostDate.Value)
                                            Case "PROVIDER CODE"
                                                sValueColumnNames = sValueColumnNames & ", [PROVIDER CODE]"
                                                sHoldValues = sHoldValues & ", @PROVIDERCODE" & CStr(lngItemCounter)
                                                ' The override copies column 33 of the latest T or C
                                                ' row. The fallback to this row's own column 33
                                                ' applies only when that cell was empty.
                                                If sProviderOverrideCode <> "" Then
                                                    cmdInsert.Parameters.AddWithValue("@PROVIDERCODE" & CStr(lngItemCounter), sProviderOverrideCode)
                                                Else
                                                    cmdInsert.Parameters.AddWithValue("@PROVIDERCODE" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 33).ToString)
                                                End If
                                            Case "TRANSACTION CODE"
                                                sValueColumnNames = sValueColumnNames & ", [TRANSACTION CODE]"
                                                sHoldValues = sHoldValues & ", @TRANSACTIONCODE" & CStr(lngItemCounter)
                                                cmdInsert.Parameters.AddWithValue("@TRANSACTIONCODE" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 8).ToString)
                                            Case "CHARGE"
                                                sValueColumnNames = sValueColumnNames & ", [CHARGE]"
                                                sHoldValues = sHoldValues & ", @CHARGE" & CStr(lngItemCounter)
                                                ' Uses the first numeric cell among columns 10 to 15
                                                ' and negates it only when it comes from column 10.
                                                ' For example, column 10 "100" gives -100, while an
                                                ' empty column 10 with column 12 "25" gives 25.
                                                Dim dblCharge As Double = 0
                                                For intChrgLoop As Integer = 10 To 15
                                                    If Not .TextMatrix(CInt(lngLoop1), intChrgLoop) = "" Then
                                                        If IsNumeric(.TextMatrix(CInt(lngLoop1), intChrgLoop)) Then
                                                            dblCharge = CDbl(.TextMatrix(CInt(lngLoop1), intChrgLoop))
                                                            If intChrgLoop = 10 Then
                                                                dblCharge = dblCharge * -1
                                                            End If
                                                            Exit For
                                                        End If
                                                    End If
                                                Next intChrgLoop
                                                If dblCharge < 0 Then
                                                    cmdInsert.Parameters.AddWithValue("@CHARGE" & CStr(lngItemCounter), dblCharge)
                                                Else
                                                    cmdInsert.Parameters.AddWithValue("@CHARGE" & CStr(lngItemCounter), Math.Abs(dblCharge))
                                                End If

                                            Case "UNITS"
                                                sValueColumnNames = sValueColumnNames & ", [UNITS]"
                                                sHoldValues = sHoldValues & ", @UNITS" & CStr(lngItemCounter)
                                                ' Every posted line is written as one unit.
                                                cmdInsert.Parameters.AddWithValue("@UNITS" & CStr(lngItemCounter), 1)
                                            Case "EXTENDED"
                                                sValueColumnNames = sValueColumnNames & ", [EXTENDED]"
                                                sHoldValues = sHoldValues & ", @EXTENDED" & CStr(lngItemCounter)
                                                ' Uses the first numeric cell among columns 10 to
                                                ' 15, with the sign set by row type. P and A rows
                                                ' are negated, AB rows take the absolute value, and
                                                ' CB rows keep the value as it is. For example, a P
                                                ' row with column 12 "40" gives -40, and an AB row
                                                ' with "-15" gives 15.
                                                Dim dblExtended As Double = 0
                                                For intCreditLoop As Integer = 10 To 15
                                                    If Not .TextMatrix(CInt(lngLoop1), intCreditLoop) = "" Then
                                                        If IsNumeric(.TextMatrix(CInt(lngLoop1), intCreditLoop)) Then
                                                            If .TextMatrix(CInt(lngLoop1), 0).ToString = "P" Or .TextMatrix(CInt(lngLoop1), 0).ToString = "A" Then
                                                                ' Visual Basic converts the cell text to a number
                                                                ' for the multiplication. The IsNumeric check above
                                                                ' keeps this conversion from throwing.
                                                                dblExtended = .TextMatrix(CInt(lngLoop1), intCreditLoop) * -1
                                                                Exit For
                                                            ElseIf .TextMatrix(CInt(lngLoop1), 0).ToString = "AB" Then
                                                                dblExtended = Math.Abs(CDbl(.TextMatrix(CInt(lngLoop1), intCreditLoop)))
                                                                Exit For
                                                            Else
                                                                dblExtended = CDbl(.TextMatrix(CInt(lngLoop1), intCreditLoop))
                                                                Exit For
                                                            End If
                                                        End If
                                                    End If
                                                Next intCreditLoop
                                                cmdInsert.Parameters.AddWithValue("@EXTENDED" & CStr(lngItemCounter), dblExtended)
                                            Case "DAYSHEET FLAG"
                                                sValueColumnNames = sValueColumnNames & ", [DAYSHEET FLAG]"
                                                sHoldValues = sHoldValues & ", @DAYSHEETFLAG" & CStr(lngItemCounter)
                                                cmdInsert.Parameters.AddWithValue("@DAYSHEETFLAG" & CStr(lngItemCounter), 0)
                                            Case "DETAIL NOTE"
                                                sValueColumnNames = sValueColumnNames & ", [DETAIL NOTE]"
                                                sHoldValues = sHoldValues & ", @DETAILNOTE" & CStr(lngItemCounter)
                                                ' The note is cut to its first 40 characters. A
                                                ' 55-character note keeps characters 0 to 39.
                                                If .TextMatrix(CInt(lngLoop1), 18).ToString.Length > 40 Then
                                                    cmdInsert.Parameters.AddWithValue("@DETAILNOTE" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 18).ToString.Substring(0, 40))
                                                Else
                                                    cmdInsert.Parameters.AddWithValue("@DETAILNOTE" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 18).ToString)
                                                End If
                                            Case "PRINT NOTE STATEMENT"
                                                sValueColumnNames = sValueColumnNames & ", [PRINT NOTE STATEMENT]"
                                                sHoldValues = sHoldValues & ", @PRINTNOTESTATEMENT" & CStr(lngItemCounter)
                                                ' The note is flagged to print only when it is
                                                ' non-empty and column 42 is not "0".
                                                If .TextMatrix(CInt(lngLoop1), 18).ToString = "" _
                                                    Or .TextMatrix(CInt(lngLoop1), 42).ToString = "0" Then
                                                    cmdInsert.Parameters.AddWithValue("@PRINTNOTESTATEMENT" & CStr(lngItemCounter), 0)
                                                Else
                                                    cmdInsert.Parameters.AddWithValue("@PRINTNOTESTATEMENT" & CStr(lngItemCounter), 1)
                                                End If
                                            Case "ITEM"
                                                sValueColumnNames = sValueColumnNames & ", [ITEM]"
                                                sHoldValues = sHoldValues & ", @ITEM" & CStr(lngItemCounter)
                                                ' In increment mode each ITEM column advances the
                                                ' shared intNewItem counter. Otherwise the item
                                                ' number of the last C row is reused.
                                                If blnItemNumberIncrement = True Then
                                                    intNewItem += 1
                                                    cmdInsert.Parameters.AddWithValue("@ITEM" & CStr(lngItemCounter), intNewItem)
                                                Else
                                                    cmdInsert.Parameters.AddWithValue("@ITEM" & CStr(lngItemCounter), intUpdateItemIndex)
                                                End If
                                            ' The sub item is the billing and item's highest SUB
                                            ' ITEM plus 1, computed at run time, and ISNULL makes
                                            ' the first sub item 0. The billing number is passed
                                            ' as a parameter, while the item number is written
                                            ' into the SQL as an integer literal. CB rows always
                                            ' advance intNewItem here.
                                            Case "SUB ITEM"
                                                sValueColumnNames = sValueColumnNames & ", [SUB ITEM]"
                                                cmdInsert.Parameters.AddWithValue("@SUBBILLING" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 1).ToString)
                                                If blnItemNumberIncrement = True Or .TextMatrix(CInt(lngLoop1), 0).ToString = "CB" Then
                                                    intNewItem += 1
                                                    sHoldValues = sHoldValues & ", (SELECT Isnull(MAX([SUB ITEM]) + 1, 0) FROM [BILLING DETAIL] WHERE BILLING=@SUBBILLING" & CStr(lngItemCounter) & " AND ITEM=" & CStr(intNewItem) & ")"
                                                Else
                                                    sHoldValues = sHoldValues & ", (SELECT Isnull(MAX([SUB ITEM]) + 1, 0) FROM [BILLING DETAIL] WHERE BILLING=@SUBBILLING" & CStr(lngItemCounter) & " AND ITEM=" & CStr(intUpdateItemIndex) & ")"
                                                End If
                                            Case "PRINT DETAIL"
                                                sValueColumnNames = sValueColumnNames & ", [PRINT DETAIL]"
                                                sHoldValues = sHoldValues & ", @PRINTDETAIL" & CStr(lngItemCounter)
                                                ' Column 37 set to "NO" hides the line from
                                                ' printing. Any other value, including empty, prints
                                                ' it.
                                                If .TextMatrix(CInt(lngLoop1), 37) = "NO" Then
                                                    cmdInsert.Parameters.AddWithValue("@PRINTDETAIL" & CStr(lngItemCounter), 0)
                                                Else
                                                    cmdInsert.Parameters.AddWithValue("@PRINTDETAIL" & CStr(lngItemCounter), 1)
                                                End If
                                            Case "USER CODE"
                                                sValueColumnNames = sValueColumnNames & ", [USER CODE]"
                                                sHoldValues = sHoldValues & ", @USERCODE" & CStr(lngItemCounter)
                                                If Not cboUserCode.Text = "" Then
                                                    cmdInsert.Parameters.AddWithValue("@USERCODE" & CStr(lngItemCounter), cboUserCode.Text)
                                                Else
                                                    ' With no user code selected, the line is stamped
                                                    ' "SYSTEM".
                                                    cmdInsert.Parameters.AddWithValue("@USERCODE" & CStr(lngItemCounter), "SYSTEM")
                                                End If
                                            Case "ENTRY DATE"
                                                sValueColumnNames = sValueColumnNames & ", [ENTRY DATE]"
                                                sHoldValues = sHoldValues & ", @ENTRYDATE" & CStr(lngItemCounter)
                                                ' The entry date is sent as text, the date followed
                                                ' by midnight, so the stored value has no time part.
                                                ' SQL Server converts the text to a date.
                                                cmdInsert.Parameters.AddWithValue("@ENTRYDATE" & CStr(lngItemCounter), dtpDefaultEntryDate.Date & " 00:00:00.000")
                                            Case "ENTRY TIME"
                                                sValueColumnNames = sValueColumnNames & ", [ENTRY TIME]"
                                                sHoldValues = sHoldValues & ", @ENTRYTIME" & CStr(lngItemCounter)
                                                ' Only the time of day matters here. It is pinned to
                                                ' 1 January 1753, the earliest date a SQL Server
                                                ' datetime accepts. At 14:05:09 the value is
                                                ' 1753-01-01 14:05:09.
                                                dtpEntryTime = CDate("01/01/1753 " & String.Format("{0:HH:mm:ss}", Now))
                                                cmdInsert.Parameters.AddWithValue("@ENTRYTIME" & CStr(lngItemCounter), dtpEntryTime)
                                            Case "EFT"
                                                sValueColumnNames = sValueColumnNames & ", [EFT]"
                                                sHoldValues = sHoldValues & ", @EFT" & CStr(lngItemCounter)
                                                If ckEFT.Checked = True Then
                                                    cmdInsert.Parameters.AddWithValue("@EFT" & CStr(lngItemCounter), 1)
                                                Else
                                                    cmdInsert.Parameters.AddWithValue("@EFT" & CStr(lngItemCounter), 0)
                                                End If
                                            Case Else
                                                Select Case dtBDCols.Columns(CInt(lngloop2)).DataType.ToString
                                                    Case "System.String"
                                                        sValueColumnNames = sValueColumnNames & ", [" & dtBDCols.Columns(CInt(lngloop2)).ColumnName & "]"
                                                        sHoldValues = sHoldValues & ", ''"
                                                    Case "System.Decimal", "System.Byte", "System.Int32", "System.Single"
                                                        sValueColumnNames = sValueColumnNames & ", [" & dtBDCols.Columns(CInt(lngloop2)).ColumnName & "]"
                                                        sHoldValues = sHoldValues & ", 0"
                                                End Select
                                        End Select

                                    Next lngloop2

                                    ' Only P rows set header payment flags, from codes FP, FS, FT,
                                    ' PP, PS and PT. Any other code sets none, and flags set
                                    ' earlier in the billing stay set.
                                    If .TextMatrix(CInt(lngLoop1), 0).ToString = "P" Then
                                        Dim strEOBBenefitCode As String = .TextMatrix(CInt(lngLoop1), 37).ToString
                                        Select Case strEOBBenefitCode
                                            Case "FP"
                                                blnPaymentFullInsuranceChargeAmount = True
                                            Case "FS"
                                                blnPaymentFullSecondaryChargeAmount = True
                                            Case "FT"
                                                blnPaymentFullTertiaryChargeAmount = True
                                            Case "PP"
                                                blnPaymentPartialInsuranceChargeAmount = True
                                            Case "PS"
                                                blnPaymentPartialSecondaryChargeAmount = True
                                            Case "PT"
                                                blnPaymentPartialTertiaryChargeAmount = True
                                        End Select
                                    End If

                                    ' Substring(2) removes the leading ", " added before the first
                                    ' column. For example, ", [CHART], [BILLING]" becomes
                                    ' "[CHART], [BILLING]".
                                    strSQL = strSQL & "INSERT INTO [BILLING DETAIL] (" & sValueColumnNames.Substring(2) & ") VALUES (" & sHoldValues.Substring(2) & ");" & vbNewLine
                                    ' Advanced after every INSERT so the next line's parameters,
                                    ' such as @CHART1 after @CHART0, do not collide.
                                    lngItemCounter += 1
                                    sValueColumnNames = ""
                                    sHoldValues = ""
                                    ' Updates the chart's running totals. A CB row with a numeric
                                    ' column 10 adds that amount to charges. Otherwise the first
                                    ' numeric cell among columns 12 to 15 is subtracted from
                                    ' adjustments. For example, charges 200 and adjustments 0,
                                    ' then a P row with column 12 "80", gives adjustments -80 and
                                    ' a balance of 120.
                                    If .TextMatrix(CInt(lngLoop1), 0).ToString = "CB" And IsNumeric(.TextMatrix(CInt(lngLoop1), 10)) Then
                                        lngChargeLineTotalColumn += CDbl(.TextMatrix(CInt(lngLoop1), 10))
                                    ElseIf IsNumeric(.TextMatrix(CInt(lngLoop1), 12)) Then
                                        lngAdjustmentLineTotalColumn -= CDbl(.TextMatrix(CInt(lngLoop1), 12))
                                    ElseIf IsNumeric(.TextMatrix(CInt(lngLoop1), 13)) Then
                                        lngAdjustmentLineTotalColumn -= CDbl(.TextMatrix(CInt(lngLoop1), 13))
                                    ElseIf IsNumeric(.TextMatrix(CInt(lngLoop1), 14)) Then
                                        lngAdjustmentLineTotalColumn -= CDbl(.TextMatrix(CInt(lngLoop1), 14))
                                    ElseIf IsNumeric(.TextMatrix(CInt(lngLoop1), 15)) Then
                                        lngAdjustmentLineTotalColumn -= CDbl(.TextMatrix(CInt(lngLoop1), 15))
                                    End If
                                    dblLineBalance = lngChargeLineTotalColumn + lngAdjustmentLineTotalColumn
                                End If
                            ' The = row closes a billing. Its cells hold the billing's totals, and
                            ' the queued batch is run here only if at least one line was posted.
                            Case "="
                                If blnPostAdjustments = True Then
                                    ' Takes a fresh suffix so the header parameters cannot clash
                                    ' with those of the last INSERT.
                                    lngItemCounter += 1
                                    strSQL = strSQL & "UPDATE [BILLING HEADER] SET TOTAL=@TOTAL" & CStr(lngItemCounter) & ", " _
                                            & "CHARGES=@CHARGES" & CStr(lngItemCounter) & ", " _
                                            & "PAYMENTS=@PAYMENTS" & CStr(lngItemCounter) & ", " _
                                            & "[Original Ref No]=@CCN" & CStr(lngItemCounter)
                                    If blnPaymentFullInsuranceChargeAmount = True Then
                                        strSQL = strSQL & ", " & "[PRIM INS PAYMENT]=1"
                                    End If

                                    If blnPaymentFullSecondaryChargeAmount = True Then
                                        strSQL = strSQL & ", " & "[SEC INS PAYMENT]=1"
                                    End If

                                    If blnPaymentFullTertiaryChargeAmount = True Then
                                        strSQL = strSQL & ", " & "[TERT INS PAYMENT]=1"
                                    End If

                                    If blnPaymentPartialInsuranceChargeAmount = True Then
                                        strSQL = strSQL & ", " & "[PARTIAL PRIM PAYMENT]=1"
                                    End If

                                    If blnPaymentPartialSecondaryChargeAmount = True Then
                                        strSQL = strSQL & ", " & "[PARTIAL SEC PAYMENT]=1"
                                    End If

                                    If blnPaymentPartialTertiaryChargeAmount = True Then
                                        strSQL = strSQL & ", " & "[PARTIAL TER PAYMENT]=1"
                                    End If

                                    'Capture A\R Mgmt here:
                                    strBillingNote = .TextMatrix(CInt(lngLoop1), 18).ToString
                                    strBillingNote = Convert.ToString(flxGrid.TextMatrix(CInt(lngLoop1), 18))
                                    ' Splits a note such as "BS: HOLD A\R Mgmt: REVIEW". The
                                    ' marker is found at index 9. The text after its 9 characters,
                                    ' trimmed, gives "REVIEW" as the collection status. The text
                                    ' before it, minus its first 4 characters and trimmed, gives
                                    ' "HOLD" as the billing status. Without the marker, the whole
                                    ' column 18 text is used as the billing status.
                                    intNoteLoc = strBillingNote.IndexOf("A\R Mgmt:")

                                    If intNoteLoc > -1 Then
                                        sCollectionStatus = strBillingNote.Substring(intNoteLoc)
                                        If sCollectionStatus.Length > 9 Then
                                            sCollectionStatus = sCollectionStatus.Substring(9)
                                            sCollectionStatus = sCollectionStatus.Trim
                                        End If
                                        strBillingNote = strBillingNote.Substring(0, intNoteLoc)
                                        If strBillingNote.Length > 4 Then
                                            strBillingNote = strBillingNote.Substring(4)
                                        End If
                                        strBillingNote = strBillingNote.Trim
                                    End If

                                    ' Billing and collection status are written only when the
                                    ' form-level blnUseCollectionStatus option is on.
                                    If blnUseCollectionStatus = True Then
                                        strSQL = strSQL & ", [Billing Status Code]=@BILLINGSTATUS" & CStr(lngItemCounter) & ", [Collection Status]=@COLLECTIONSTATUS" & CStr(lngItemCounter)
                                        cmdInsert.Parameters.AddWithValue("@BILLINGSTATUS" & CStr(lngItemCounter), strBillingNote)
                                        cmdInsert.Parameters.AddWithValue("@COLLECTIONSTATUS" & CStr(lngItemCounter), sCollectionStatus)
                                    End If

                                    ' Crossover clears Bill Secondary and resubmit sets it. When
                                    ' neither applies, the column is left as it is.
                                    If blnCrossoverBilling = True Then
                                        strSQL = strSQL & ", [Bill Secondary]=0"
                                    ElseIf blnResubmitBilling = True Then
                                        strSQL = strSQL & ", [Bill Secondary]=1"
                                    End If

                                    strSQL = strSQL & " WHERE BILLING=@BILLING" & CStr(lngItemCounter) & ";" & vbNewLine
                                    ' Column 16 supplies the header TOTAL and column 10 the
                                    ' CHARGES. A non-numeric cell writes 0.
                                    If IsNumeric(.TextMatrix(CInt(lngLoop1), 16).ToString) Then
                                        adblBalance = CDbl(.TextMatrix(CInt(lngLoop1), 16).ToString)
                                    Else
                                        adblBalance = 0
                                    End If
                                    If IsNumeric(.TextMatrix(CInt(lngLoop1), 10).Replace("$", "")) Then
                                        adblCharge = CDbl(.TextMatrix(CInt(lngLoop1), 10).ToString)
                                    Else
                                        adblCharge = 0
                                    End If
                                    cmdInsert.Parameters.AddWithValue("@TOTAL" & CStr(lngItemCounter), adblBalance)
                                    cmdInsert.Parameters.AddWithValue("@CHARGES" & CStr(lngItemCounter), adblCharge)
                                    ' Sums every numeric cell in columns 11 to 15 and flips the
                                    ' sign for PAYMENTS. For example, -50 and -20 give a credit of
                                    ' -70, so PAYMENTS is 70.
                                    adblCredit = 0
                                    If Not .TextMatrix(CInt(lngLoop1), 11) = "" Then
                                        If IsNumeric(.TextMatrix(CInt(lngLoop1), 11)) = True Then
                                            adblCredit += CDbl(.TextMatrix(CInt(lngLoop1), 11))
                                        End If
                                    End If
                                    If Not .TextMatrix(CInt(lngLoop1), 12) = "" Then
                                        If IsNumeric(.TextMatrix(CInt(lngLoop1), 12)) = True Then
                                            adblCredit += CDbl(.TextMatrix(CInt(lngLoop1), 12))
                                        End If
                                    End If
                                    If Not .TextMatrix(CInt(lngLoop1), 13) = "" Then
                                        If IsNumeric(.TextMatrix(CInt(lngLoop1), 13)) = True Then
                                            adblCredit += CDbl(.TextMatrix(CInt(lngLoop1), 13))
                                        End If
                                    End If
                                    If Not .TextMatrix(CInt(lngLoop1), 14) = "" Then
                                        If IsNumeric(.TextMatrix(CInt(lngLoop1), 14)) = True Then
                                            adblCredit += CDbl(.TextMatrix(CInt(lngLoop1), 14))
                                        End If
                                    End If
                                    If Not .TextMatrix(CInt(lngLoop1), 15) = "" Then
                                        If IsNumeric(.TextMatrix(CInt(lngLoop1), 15)) = True Then
                                            adblCredit += CDbl(.TextMatrix(CInt(lngLoop1), 15))
                                        End If
                                    End If
                                    cmdInsert.Parameters.AddWithValue("@PAYMENTS" & CStr(lngItemCounter), adblCredit * -1)
                                    ' strBillingNote is reused for the claim reference in column
                                    ' 45, cut to 18 characters for [Original Ref No].
                                    strBillingNote = .TextMatrix(CInt(lngLoop1), 45).ToString
                                    If strBillingNote.Length > 18 Then
                                        cmdInsert.Parameters.AddWithValue("@CCN" & CStr(lngItemCounter), strBillingNote.Substring(0, 18))
                                    Else
                                        cmdInsert.Parameters.AddWithValue("@CCN" & CStr(lngItemCounter), strBillingNote)
                                    End If

                                    cmdInsert.Parameters.AddWithValue("@BILLING" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 1))
                                    ' For crossover billings a History Header row is queued with
                                    ' Type 2, Method 7, the insurance code from column 22 and the
                                    ' post date. Detail rows follow for each matching pair from
                                    ' columns 40 and 41, which are split on "|".
                                    If blnCrossoverBilling = True Then
                                        lngItemCounter += 1
                                        strSQL = strSQL & "INSERT INTO [History Header]([UNIQUE ID],[Billing],[Type],[Patient Code],[Guarantor Code],[Insurance Code]," _
                                                        & "[Responsible],[Date Printed],[Method]) VALUES ((Select MAX([Unique ID]) + 1 AS NEWUID FROM [History Header]), @Billing" & CStr(lngItemCounter) & ", 2, ''" _
                                                        & ",''" & ",@INSCODE" & CStr(lngItemCounter) & ",0,@Date" & CStr(lngItemCounter) & ",7);" & vbNewLine
                                        cmdInsert.Parameters.AddWithValue("@BILLING" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 1))
                                        cmdInsert.Parameters.AddWithValue("@INSCODE" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 22))
                                        cmdInsert.Parameters.AddWithValue("@DATE" & CStr(lngItemCounter), dtpPostDate.Value)
                                        strIDsArray = .TextMatrix(CInt(lngLoop1), 40).ToString.Split("|"c)
                                        strNotesArray = .TextMatrix(CInt(lngLoop1), 41).ToString.Split("|"c)
                                        ' The IDs and items are paired by position. A pair is
                                        ' queued only when both parts exist and are numeric. For
                                        ' example, "101|102" with "1|2" queues two History Detail
                                        ' rows, while "101|x" queues none for the second pair.
                                        For lngloop2 = 0 To UBound(strIDsArray)
                                            If UBound(strIDsArray) >= lngloop2 And UBound(strNotesArray) >= lngloop2 Then
                                                If Not strIDsArray(lngloop2) = Nothing And Not strNotesArray(lngloop2) = Nothing Then
                                                    If IsNumeric(strIDsArray(lngloop2)) = True And IsNumeric(strNotesArray(lngloop2)) = True Then
                                                        lngItemCounter += 1
                                                        ' The header ID subquery matches billing, insurance
                                                        ' code and print date, so it finds the History
                                                        ' Header inserted earlier in this same batch.
                                                        strSQL = strSQL & "INSERT INTO [History Detail] ([Unique ID],[History Header ID],[Detail ID],[Billing],[Item],[Type],[Patient Code],[Guarantor Code]," _
                                                        & "[Insurance Code],[Responsible],[Date Printed],[Method])" _
                                                        & " VALUES ((Select MAX([Unique ID]) + 1 AS NEWUID FROM [History Detail])" _
                                                        & ",(SELECT TOP 1 [UNIQUE ID] FROM [HISTORY HEADER] WHERE [BILLING] = @Billing" & CStr(lngItemCounter) _
                                                        & " AND [Insurance Code]=@InsuranceCode" & CStr(lngItemCounter) _
                                                        & " AND [Date Printed]=@DatePrinted" & CStr(lngItemCounter) & "),@DetailID" & CStr(lngItemCounter) & ",@Billing" & CStr(lngItemCounter) _
                                                        & ",@Item" & CStr(lngItemCounter) & ",@Type" & CStr(lngItemCounter) & ",@PatientCode" & CStr(lngItemCounter) & ",@GuarantorCode" & CStr(lngItemCounter) _
                                                        & ",@InsuranceCode" & CStr(lngItemCounter) & ",@Responsible" & CStr(lngItemCounter) & ",@DatePrinted" & CStr(lngItemCounter) & ",@Method" & CStr(lngItemCounter) & ");" & vbNewLine
                                                        cmdInsert.Parameters.AddWithValue("@DetailID" & CStr(lngItemCounter), strIDsArray(lngloop2))
                                                        cmdInsert.Parameters.AddWithValue("@Billing" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 1))
                                                        cmdInsert.Parameters.AddWithValue("@Item" & CStr(lngItemCounter), strNotesArray(lngloop2))
                                                        cmdInsert.Parameters.AddWithValue("@Type" & CStr(lngItemCounter), 2)
                                                        cmdInsert.Parameters.AddWithValue("@PatientCode" & CStr(lngItemCounter), "")
                                                        cmdInsert.Parameters.AddWithValue("@GuarantorCode" & CStr(lngItemCounter), "")
                                                        cmdInsert.Parameters.AddWithValue("@InsuranceCode" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 22))
                                                        cmdInsert.Parameters.AddWithValue("@Responsible" & CStr(lngItemCounter), 0)
                                                        cmdInsert.Parameters.AddWithValue("@DatePrinted" & CStr(lngItemCounter), dtpPostDate.Value)
                                                        cmdInsert.Parameters.AddWithValue("@Method" & CStr(lngItemCounter), 0)
                                                    End If
                                                End If
                                            End If
                                        Next lngloop2
                                    End If
                                    ' Writes the chart's updated running totals to PATIENT. These
                                    ' include every posted line of this billing, on top of the
                                    ' values seeded from the T row.
                                    lngItemCounter += 1
                                    strSQL = strSQL & "UPDATE [PATIENT] SET CHARGES=@CHARGES" & CStr(lngItemCounter) & ", PAYMENTS=@PAYMENTS" & CStr(lngItemCounter) & _
                                        ", BALANCE=@BALANCE" & CStr(lngItemCounter) & " WHERE [CHART NUMBER]=@CHART" & CStr(lngItemCounter) & ";" & vbNewLine
                                    cmdInsert.Parameters.AddWithValue("@CHARGES" & CStr(lngItemCounter), CDbl(lngChargeLineTotalColumn))
                                    cmdInsert.Parameters.AddWithValue("@PAYMENTS" & CStr(lngItemCounter), CDbl(lngAdjustmentLineTotalColumn))
                                    cmdInsert.Parameters.AddWithValue("@BALANCE" & CStr(lngItemCounter), CDbl(dblLineBalance))
                                    cmdInsert.Parameters.AddWithValue("@CHART" & CStr(lngItemCounter), .TextMatrix(CInt(lngLoop1), 5))
                                    cmdInsert.CommandText = strSQL
                                    cmdInsert.Connection = cnSQL
                                    ' The whole billing, with detail inserts, note updates,
                                    ' header, history and patient, commits or rolls back as one
                                    ' unit. Billings before it are already committed on their own.
                                    Dim cmdInsertTran As SqlTransaction = cnSQL.BeginTransaction
                                    cmdInsert.Transaction = cmdInsertTran
                                    ' The label and form are refreshed by hand because this loop
                                    ' runs on the UI thread and would otherwise not repaint.
                                    lblWorkingOn.Text = "Working On Billing: " & .TextMatrix(CInt(lngLoop1), 1).ToString & " for Chart: " & .TextMatrix(CInt(lngLoop1), 5).ToString
                                    lblWorkingOn.Refresh()
                                    Me.Refresh()
                                    Try
                                        cmdInsert.ExecuteNonQuery()
                                        cmdInsertTran.Commit()
                                        blnPosted = True
                                        'update balances
                                        Dim sChartNum As String = .TextMatrix(CInt(lngLoop1), 5)
                                        ' Copies the new totals into every later T row of the same
                                        ' chart. A following billing for that chart then starts
                                        ' from the amounts just posted.
                                        For lngLoop2 = lngLoop1 To flxGrid.Rows - 1
                                            If .TextMatrix(CInt(lngLoop2), 5) = sChartNum And .TextMatrix(CInt(lngLoop2), 0) = "T" Then
                                                .TextMatrix(CInt(lngLoop2), 19) = CStr(lngChargeLineTotalColumn)
                                                .TextMatrix(CInt(lngLoop2), 20) = CStr(lngAdjustmentLineTotalColumn)
                                                .TextMatrix(CInt(lngLoop2), 21) = CStr(dblLineBalance)
                                            End If
                                        Next lngLoop2
                                    Catch ex As Exception
                                        ' On failure the batch is rolled back. The rows are then
                                        ' walked back up to this billing's B row, writing "Unable
                                        ' to Post" into column 2, the error text into column 3 and
                                        ' "N" into column 24. The billing counts once toward the
                                        ' failed total.
                                        cmdInsertTran.Rollback()
                                        MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                                        For lngLoop2 = lngLoop1 To 1 Step -1
                                            'mark unsuccessful updates and put the error in the reference column
                                            .TextMatrix(CInt(lngLoop2), 2) = "Unable to Post"
                                            .TextMatrix(CInt(lngLoop2), 3) = ex.Message
                                            .TextMatrix(CInt(lngLoop2), 24) = "N"
                                            If .TextMatrix(CInt(lngLoop2), 0) = "B" Then
                                                Exit For
                                            End If
                                        Next
                                        lngRowsCounted += 1
                                    End Try
                                    ' The batch state is reset whether the run succeeded or
                                    ' failed, so the next billing starts with empty SQL and no
                                    ' parameters.
                                    strSQL = ""
                                    cmdInsert.Parameters.Clear()
                                    lngItemCounter = 0
                                    ' Runs after every billing that had lines, outside its
                                    ' transaction. It sets Insurance Flag to 1 on any billing in
                                    ' the practice that has Bill Secondary = 1, no Type 2 History
                                    ' Header, and a flag of 0. An error here ends the method.
                                    Using cmdSet As New SqlClient.SqlCommand("UPDATE [Billing Header] SET [Insurance Flag] = 1 " & _
                                                                             "WHERE Billing IN " & _
                                                                             "(SELECT Billing FROM [Billing Header] WHERE [Bill Secondary] = 1 AND Billing NOT IN " & _
                                                                             "(SELECT Billing FROM [History Header] WHERE Type = 2) " & _
                                                                             "AND [Insurance Flag] = 0)", cnSQL)
                                        Try
                                            cmdSet.ExecuteNonQuery()
                                        Catch ex As Exception
                                            MsgBox(ex.Message)
                                            Exit Sub
                                        End Try
                                    End Using

                                End If
                            ' The existing comment's count feeds the summary label below.
                            Case "X"
                                'count items that did not post successfully to warn the user at the end
                                lngRowsCounted += 1
                            Case Else
                        End Select
                    Next lngLoop1
                End With
            End Using
        Else
            ' In this case no billing is posted, but the later steps still stamp MAIL and archive
            ' the file.
            MsgBox("We are unable to post this ERA file because it appears that there are no billing detail records in the practice you selected. Contact your Validator reseller for assistance.")
        End If


        If blnDebugMode = True Then
            MsgBox("V6 Database: " & gloV6DBName)
        End If
        ' Switches back so the ERA_OPTIONS, ERA_DEFAULT_PRACTICES and MAIL statements run in the
        ' V6 database.
        cnSQL.ChangeDatabase(gloV6DBName)

        ' The archive path and extension are taken from the table only when they are still empty,
        ' so values already set on the form take priority. A failure here exits after posting has
        ' already been committed, which skips the MAIL stamp and archiving.
        Using cmdGetAddStatusCode As New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_OPTIONS", cnSQL)
            Try

                Using readerGetAddStatusCode As SqlClient.SqlDataReader = cmdGetAddStatusCode.ExecuteReader
                    If readerGetAddStatusCode.HasRows Then
                        readerGetAddStatusCode.Read()
                        If strERAArchivePath = "" Then
                            strERAArchivePath = readerGetAddStatusCode("ARCHIVE_PATH").ToString
                        End If

                        If blnDebugMode = True Then
                            MsgBox("Archive Path from Table: " & strERAArchivePath)
                        End If
                        If strERAArchiveExtension = "" Then strERAArchiveExtension = readerGetAddStatusCode("ARCHIVE_EXT").ToString
                        If Not IsDBNull(readerGetAddStatusCode("ADD_BILLING_STATUS_CODE")) Then
                            intAddStatusCode = CInt(readerGetAddStatusCode("ADD_BILLING_STATUS_CODE"))
                        End If
                        strBillingNote = readerGetAddStatusCode("BILLING_STATUS_CODE").ToString
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                Exit Sub
            End Try
        End Using
        Dim blnMailDefaultPRacticeInsert As Boolean = False
        ' The payee is keyed by NPI plus the N3 and N4 address lines joined by a newline. The same
        ' string must be used for the lookup and for the insert so that they match.
        Using cmdValidateDefaultPractice As New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_DEFAULT_PRACTICES WHERE NPI=@NPI AND ADDRESS=@ADDRESS", cnSQL)
            cmdValidateDefaultPractice.Parameters.AddWithValue("@NPI", strNPI)
            cmdValidateDefaultPractice.Parameters.AddWithValue("@ADDRESS", strPayeeN3 & vbNewLine & strPayeeN4)
            Try
                Using drValidateDefaultPractice As SqlClient.SqlDataReader = cmdValidateDefaultPractice.ExecuteReader
                    If Not drValidateDefaultPractice.HasRows Then
                        blnMailDefaultPRacticeInsert = True
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                Exit Sub
            End Try
        End Using


        ' With no existing pairing, the payee is recorded against the practice database chosen for
        ' this post.
        If blnMailDefaultPRacticeInsert = True Then
            Using cmdInsertDefaultPractice As New SqlClient.SqlCommand("INSERT INTO [" & gloV6DBName & "].[dbo].[ERA_DEFAULT_PRACTICES] ([NPI],[ADDRESS],[LYTECDBNAME]) " & _
                                                                       "VALUES (@NPI,@ADDRESS,@LYTECDBNAME)", cnSQL)
                cmdInsertDefaultPractice.Parameters.AddWithValue("@NPI", strNPI)
                cmdInsertDefaultPractice.Parameters.AddWithValue("@ADDRESS", strPayeeN3 & vbNewLine & strPayeeN4)
                cmdInsertDefaultPractice.Parameters.AddWithValue("@LYTECDBNAME", sPracticeDBNames(cboPractices.SelectedIndex))
                Try
                    cmdInsertDefaultPractice.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                    Exit Sub
                End Try
            End Using
        End If

        ' The MAIL record is stamped only when the label holds a number of 0 or more, so -1 or
        ' non-numeric text skips this step.
        If IsNumeric(lblMailUID.Text) Then
            Dim lngInsertUID As Integer = CInt(lblMailUID.Text)
            If lngInsertUID > -1 Then
                Using cmdInsertMailUpdate As New SqlClient.SqlCommand("UPDATE [" & gloV6DBName & "].[dbo].[MAIL] SET " & _
                                                                                       "[EOB_PostedOn] = @PostedOn " & _
                                                                                       ",[EOB_PostedBy] = @PostedBy, [EOB_Payer] = @EOBPayer, [EOB_Payee] = @EOBPayee WHERE UID=@UID", cnSQL)
                    cmdInsertMailUpdate.Parameters.AddWithValue("@PostedOn", Now)
                    cmdInsertMailUpdate.Parameters.AddWithValue("@PostedBy", cboUserCode.Text)
                    cmdInsertMailUpdate.Parameters.AddWithValue("@EOBPayer", strPayerN1)
                    cmdInsertMailUpdate.Parameters.AddWithValue("@EOBPayee", strPayeeN1)
                    cmdInsertMailUpdate.Parameters.AddWithValue("@UID", lngInsertUID)
                    Try
                        cmdInsertMailUpdate.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                        Exit Sub
                    End Try
                End Using

                ' The posting note is written only when the MAIL note is empty or null, so an
                ' existing note is never overwritten.
                Using cmdInsertMailNote As New SqlClient.SqlCommand("UPDATE [" & gloV6DBName & "].[dbo].[MAIL] SET " & _
                                                                                       "[NOTE] = @NOTE WHERE UID=@UID AND ([NOTE]='' OR [NOTE] IS NULL)", cnSQL)
                    cmdInsertMailNote.Parameters.AddWithValue("@NOTE", "Posted on " & Now & " by " & cboUserCode.Text)
                    cmdInsertMailNote.Parameters.AddWithValue("@EOBPayer", strPayerN1)
                    cmdInsertMailNote.Parameters.AddWithValue("@EOBPayee", strPayeeN1)
                    cmdInsertMailNote.Parameters.AddWithValue("@UID", lngInsertUID)
                    Try
                        cmdInsertMailNote.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & CStr(Err.Erl))
                        Exit Sub
                    End Try
                End Using
                ' Reloads the mail list when that form is open, so it shows the new posted values.
                If frmMail.Visible Then frmMail.LoadMail()
            End If
        End If


        'Archive

        Dim strERAFileForArchive As String = txtERAFile.Text
        If blnDebugMode = True Then
            MsgBox("ERA File Name: " & strERAFileForArchive)
        End If
        ' With no configured archive folder, the ERA file's own folder is used, so the file is
        ' renamed in place.
        If strERAArchivePath = "" Then
            If WinPath(strERAFileForArchive).Contains(Path.DirectorySeparatorChar) Then
                strERAArchivePath = EndingSlash(Path.GetDirectoryName(WinPath(strERAFileForArchive)))
            End If
        End If

        If blnDebugMode = True Then
            MsgBox("ERA Archive Path: " & strERAArchivePath)
        End If

        ' Archiving happens only when the folder exists. Otherwise the file stays where it is and
        ' no message is shown.
        If strERAArchivePath <> "" Then
            If Directory.Exists(WinPath(strERAArchivePath)) Then
                If blnDebugMode = True Then
                    MsgBox("ERA Archive Path Exists: " & strERAArchivePath)
                End If
                strERAFileForArchive = EndingSlash(strERAArchivePath) & Path.GetFileName(WinPath(txtERAFile.Text))
                If blnDebugMode = True Then
                    MsgBox("New ERA file Name: " & strERAFileForArchive)
                End If
                If blnDebugMode = True Then
                    MsgBox("ERA Archive Extension: " & strERAArchiveExtension)
                End If
                ' Dots are removed from the configured extension, and everything after the path's
                ' last "." is replaced. For example, "C:\ERA\file.835" with ".arc" becomes
                ' "C:\ERA\file.arc". InStrRev is 1-based, so Substring keeps the dot itself.
                If strERAArchiveExtension <> "" Then
                    Dim strNewExt As String = strERAArchiveExtension.Replace(".", "")

                    If strERAFileForArchive.Contains(".") Then
                        strERAFileForArchive = strERAFileForArchive.Substring(0, InStrRev(strERAFileForArchive, ".")) & strNewExt
                    Else
                        strERAFileForArchive = strERAFileForArchive & "." & strNewExt
                    End If
                Else
                    'No archive extension configured, default to pst
                    strERAFileForArchive = strERAFileForArchive.Substring(0, InStrRev(strERAFileForArchive, ".")) & "pst"
                End If
                If blnDebugMode = True Then
                    MsgBox("New ERA file Name after extension: " & strERAFileForArchive)
                End If
                ' On a name clash, "(0)", "(1)" and so on, up to 10000, is inserted before the
                ' extension. For example, an existing "file.pst" gives "file(0).pst". If every
                ' candidate exists, the name is unchanged and the move below fails.
                If File.Exists(WinPath(strERAFileForArchive)) Then
                    Dim strFileNameOnly As String = strERAFileForArchive.Substring(0, InStrRev(strERAFileForArchive, ".") - 1)
                    Dim strFileExtOnly As String = strERAFileForArchive.Substring(InStrRev(strERAFileForArchive, ".") - 1)
                    For lngLoop1 = 0 To 10000
                        If File.Exists(WinPath(strFileNameOnly & "(" & CStr(lngLoop1) & ")" & strFileExtOnly)) = False Then
                            strERAFileForArchive = strFileNameOnly & "(" & CStr(lngLoop1) & ")" & strFileExtOnly
                            Exit For
                        End If
                    Next lngLoop1
                    If blnDebugMode = True Then
                        MsgBox("New ERA file Name after check for existing: " & strERAFileForArchive)
                    End If
                End If
                'Archive the file here
                Try
                    ' After a successful move, the text box shows the archived path. If the move
                    ' fails, only a message is shown and the original path stays.
                    File.Move(WinPath(txtERAFile.Text), WinPath(strERAFileForArchive))
                    txtERAFile.Text = strERAFileForArchive
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error Archiving ERA File")
                End Try
            End If

        End If
        ' Zero failures shows a green all-clear. One failure uses the singular "item", and more
        ' than one the plural, both in red.
        Select Case lngRowsCounted
            Case 0
                lblItemsUnableToPost.Text = "All Items Posted Fine!"
                lblItemsUnableToPost.ForeColor = Color.Green
            Case 1
                lblItemsUnableToPost.Text = "WARNING! We were unable to post " & lngRowsCounted & " item"
                lblItemsUnableToPost.ForeColor = Color.Red
            Case Else
                lblItemsUnableToPost.Text = "WARNING! We were unable to post " & lngRowsCounted & " items"
                lblItemsUnableToPost.ForeColor = Color.Red
        End Select


    End Sub

#End Region

End Class
