' Turns the rows of flxGrid into report data and shows it through frmRptViewer. CreateSchema runs
' two SELECTs and writes the column layout of the filled DataSet to an XSD file.
' PrintERADetailsReport loads ERADetailsSchema.xsd from the application folder into dsReport and
' reads the grid from top to bottom. Bill header rows ("B") set the patient and bill context and
' total rows ("T") set the bill totals. Every other row except "=" becomes one detail row, and its
' "after" amounts come from the next row when that row is "=". A single report header row is then
' added, and gloRptFileName is set before the viewer opens.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset at the start of each report so that AddRemarkCode starts from a single empty entry.
    ''' </summary>
    Dim astRemCodes() As String
    ''' <summary>
    ''' Tables are taken from dsReport by position, so which table each field holds depends on the
    ''' table order in the schema file.
    ''' </summary>
    Dim tblReportHeader As DataTable
    Dim tblERAData As DataTable
    Dim tblERAFooter As DataTable

    Private Sub CreateSchema()
        Dim dsERAReport As DataSet
        Dim daERAReport As SqlDataAdapter


        ' Fill makes one DataTable per SELECT statement, in order, so the written schema holds the
        ' details table first and the header table second.
        daERAReport = New SqlDataAdapter("Select * from " & gloV6DBName & ".DBO.ERA_POST_RPT_DETAILS WHERE CHART='Z';" & vbCrLf &
                                         "SELECT * FROM " & gloV6DBName & ".DBO.ERA_POST_RPT_HEADER WHERE PAYER='ZZZ123';", cnSQL)

        Using daERAReport
            dsERAReport = New DataSet
            ' The adapter opens and closes cnSQL itself if it is closed, and the Using block
            ' disposes the adapter right after the fill.
            daERAReport.Fill(dsERAReport)
        End Using

        ' Only the column layout is written, to a fixed drive path, and PrintERADetailsReport
        ' reads a file with a different name from the application folder.
        dsERAReport.WriteXmlSchema("D:\ERAPostReportSchema.xsd")

    End Sub

    Private Sub PrintERADetailsReport()

        ' Two rows or fewer means the grid holds at most its title row plus one row, so it is
        ' reloaded before being read.
        If flxGrid.Rows < 2 Then Call ShowERAFileOnFlexGrid()

        dsReport = New DataSet
        Dim file As New IO.FileInfo(EndingSlash(My.Application.Info.DirectoryPath) & "ERADetailsSchema.xsd")
        Dim schema = file.Open(IO.FileMode.Open, IO.FileAccess.Read)
        dsReport.ReadXmlSchema(schema)

        schema.Close()


        ' Indexes 0, 1 and 2 follow the table order in the XSD; changing that order in the file
        ' changes which table each field points to.
        tblERAData = dsReport.Tables(0)
        tblERAFooter = dsReport.Tables(1)
        tblReportHeader = dsReport.Tables(2)

        ReDim astRemCodes(0)
        astRemCodes(0) = ""

        Dim strChart As String = ""
        Dim strBillHeaderDescr As String = ""
        Dim strPatientName As String = ""
        Dim lngBilling As Long = 0
        Dim dblBillCharges As Double = 0
        Dim dblBillPTPaid As Double = 0
        Dim dblBillPriPaid As Double = 0
        Dim dblBillSecPaid As Double = 0
        Dim dblBillTertPaid As Double = 0
        Dim dblBillAdj As Double = 0
        Dim dblBillBal As Double = 0
        Dim dblAftChargeAmt As Double = 0
        Dim dblAftPtPaidAmt As Double = 0
        Dim dblAftPriPaidAmt As Double = 0
        Dim dblAftSecPaidAmt As Double = 0
        Dim dblAftTertPaidAmt As Double = 0
        Dim dblAftAdjAmt As Double = 0
        Dim dblAftBalAmt As Double = 0
        Dim dr As DataRow

        With flxGrid
            Dim cnt As Long
            Dim j As Integer
            Dim strBalAmt As String
            Dim strDetailRowInd As String

            ' Row 0 is the grid's column title row, so reading starts at 1.
            For cnt = 1 To flxGrid.Rows - 1

                strDetailRowInd = .TextMatrix(cnt, GridCol.RowInd).ToString

                If strDetailRowInd = "B" Then
                    'bill header
                    strBillHeaderDescr = .TextMatrix(cnt, 6)

                    ' InStr is 1-based and Substring is 0-based, so a position p plus 5 skips the
                    ' six characters of "Name: ". For "Name: ABC Billing: 7", p is 1, and the text
                    ' from index 6 is "ABC Billing: 7".
                    strPatientName = strBillHeaderDescr.Substring(InStr(strBillHeaderDescr, "Name: ") + 5)
                    If InStr(strPatientName, "Billing: ") > 0 Then
                        ' The text is cut just before "Billing: ", which leaves the space in front
                        ' of it, so "ABC Billing: 7" becomes "ABC ".
                        strPatientName = strPatientName.Substring(0, InStr(strPatientName, "Billing: ") - 1)
                    Else
                        ' If "STATUS: " is also missing, InStr returns 0 and the length becomes
                        ' -1, which Substring rejects with an exception.
                        strPatientName = strPatientName.Substring(0, InStr(strPatientName, "STATUS: ") - 1)
                    End If

                    strChart = .TextMatrix(cnt, 5).ToString
                    ' Option Strict Off lets the grid text convert to Long without a cast. Text
                    ' that is not numeric raises a conversion error.
                    lngBilling = .TextMatrix(cnt, 1)

                ElseIf strDetailRowInd = "T" Then

                    'total line for the bill
                    If IsNumeric(.TextMatrix(cnt, GridCol.TotCharges)) = True Then
                        ' Each total that is not numeric becomes 0, so a blank cell on a "T" row
                        ' does not stop the report.
                        dblBillCharges = .TextMatrix(cnt, GridCol.TotCharges)
                    Else
                        dblBillCharges = 0
                    End If

                    If IsNumeric(.TextMatrix(cnt, GridCol.TotPatPaid)) = True Then
                        dblBillPTPaid = .TextMatrix(cnt, GridCol.TotPatPaid)
                    Else
                        dblBillPTPaid = 0
                    End If

                    If IsNumeric(.TextMatrix(cnt, GridCol.TotPriIns)) = True Then
                        dblBillPriPaid = .TextMatrix(cnt, GridCol.TotPriIns)
                    Else
                        dblBillPriPaid = 0
                    End If

                    If IsNumeric(.TextMatrix(cnt, GridCol.TotSecIns)) = True Then
                        dblBillSecPaid = .TextMatrix(cnt, GridCol.TotSecIns)
                    Else
                        dblBillSecPaid = 0
                    End If

                    If IsNumeric(.TextMatrix(cnt, GridCol.TotTertIns)) = True Then
                        dblBillTertPaid = .TextMatrix(cnt, GridCol.TotTertIns)
                    Else
                        dblBillTertPaid = 0
                    End If

                    If IsNumeric(.TextMatrix(cnt, GridCol.TotAdj)) = True Then
                        dblBillAdj = .TextMatrix(cnt, GridCol.TotAdj)
                    Else
                        dblBillAdj = 0
                    End If

                    If IsNumeric(.TextMatrix(cnt, GridCol.TotBalance)) = True Then
                        dblBillBal = .TextMatrix(cnt, GridCol.TotBalance)
                    Else
                        dblBillBal = 0
                    End If

                ElseIf strDetailRowInd = "=" Then

                    'after columns here
                    dblBillCharges = 0
                    ' An "=" row clears both the bill totals and the after amounts. Detail rows
                    ' that come after it carry zeros until the next "T" row, and nothing from the
                    ' previous line leaks into them.
                    dblBillPTPaid = 0
                    dblBillPriPaid = 0
                    dblBillSecPaid = 0
                    dblBillTertPaid = 0
                    dblBillAdj = 0
                    dblBillBal = 0
                    dblAftChargeAmt = 0
                    dblAftPtPaidAmt = 0
                    dblAftPriPaidAmt = 0
                    dblAftSecPaidAmt = 0
                    dblAftTertPaidAmt = 0
                    dblAftAdjAmt = 0
                    dblAftBalAmt = 0

                Else
                    ' Any row indicator other than "B", "T" or "=" produces a detail row, stamped
                    ' with the bill context from the last "B" and "T" rows.
                    dr = tblERAData.NewRow
                    dr("TYPE") = .TextMatrix(cnt, GridCol.RowInd).ToString
                    dr("PATIENT_NAME") = strPatientName
                    dr("CHART") = strChart
                    dr("BILLING") = lngBilling
                    If .TextMatrix(cnt, GridCol.RowInd).ToString <> "B" And .TextMatrix(cnt, GridCol.RowInd).ToString <> "T" And .TextMatrix(cnt, GridCol.RowInd).ToString <> "=" Then
                        ' DOS is set only when the cell parses as a date; otherwise the column
                        ' keeps its default.
                        If IsDate(.TextMatrix(cnt, GridCol.DOS)) = True Then dr("DOS") = .TextMatrix(cnt, GridCol.DOS)
                    End If
                    dr("PATIENT_NAME") = strPatientName
                    ' Transaction codes longer than 10 characters are stored as an empty string.
                    If .TextMatrix(cnt, GridCol.TranCode).Length <= 10 Then
                        dr("TRAN_CODE") = .TextMatrix(cnt, GridCol.TranCode)
                    Else
                        dr("TRAN_CODE") = ""
                    End If
                    ' Columns 10 to 16 are matched against the GridCol money columns, and an index
                    ' that matches none of them is skipped. Accounting format is turned into a
                    ' signed number, so "($12.50)" becomes "-12.50" and Val gives -12.5.
                    For j = 10 To 16
                        strBalAmt = "0"
                        If IsNumeric(.TextMatrix(cnt, j)) = True Then
                            strBalAmt = .TextMatrix(cnt, j).Replace("$", "")
                            strBalAmt = strBalAmt.Replace("(", "-")
                            strBalAmt = strBalAmt.Replace(")", "")
                        End If
                        Select Case j
                            Case GridCol.ChargeAmt
                                dr("CHARGES") = Val(strBalAmt)
                            Case GridCol.PtPaidAmt
                                dr("PT_PAID") = Val(strBalAmt)
                            Case GridCol.PriPaidAmt
                                dr("PRIMARY_PAID") = Val(strBalAmt)
                            Case GridCol.SecPaidAmt
                                dr("SECONDARY_PAID") = Val(strBalAmt)
                            Case GridCol.TertPaidAmt
                                dr("TERTIARY_PAID") = Val(strBalAmt)
                            Case GridCol.Adj
                                dr("ADJUSTMENTS") = Val(strBalAmt)
                            Case GridCol.Balance
                                dr("BALANCE") = Val(strBalAmt)
                        End Select
                    Next j

                    dr("BILL_CHARGES") = dblBillCharges
                    dr("BILL_PT_PAID") = dblBillPTPaid
                    dr("BILL_PRIMARY_PAID") = dblBillPriPaid
                    dr("BILL_SECONDARY_PAID") = dblBillSecPaid
                    dr("BILL_TERTIARY_PAID") = dblBillTertPaid
                    dr("BILL_ADJUSTMENTS") = dblBillAdj
                    dr("BILL_BALANCE") = dblBillBal

                    dr("REASON_CODE") = .TextMatrix(cnt, GridCol.RemCode).ToString
                    ' The look-ahead is guarded so that the last grid row does not read past the
                    ' end. If the next row is not "=", the after values stay at the zeros left by
                    ' the last "=" reset or by the start.
                    If .Rows > cnt + 1 Then
                        If .TextMatrix(cnt + 1, 0) = "=" Then
                            'after columns here
                            For j = 10 To 16
                                strBalAmt = "0"
                                If IsNumeric(.TextMatrix(cnt + 1, j)) = True Then
                                    strBalAmt = .TextMatrix(cnt + 1, j).Replace("$", "")
                                    strBalAmt = strBalAmt.Replace("(", "-")
                                    strBalAmt = strBalAmt.Replace(")", "")
                                End If
                                Select Case j
                                    Case GridCol.ChargeAmt
                                        dblAftChargeAmt = Val(strBalAmt)
                                    Case GridCol.PtPaidAmt
                                        dblAftPtPaidAmt = Val(strBalAmt)
                                    Case GridCol.PriPaidAmt
                                        dblAftPriPaidAmt = Val(strBalAmt)
                                    Case GridCol.SecPaidAmt
                                        dblAftSecPaidAmt = Val(strBalAmt)
                                    Case GridCol.TertPaidAmt
                                        dblAftTertPaidAmt = Val(strBalAmt)
                                    Case GridCol.Adj
                                        dblAftAdjAmt = Val(strBalAmt)
                                    Case GridCol.Balance
                                        dblAftBalAmt = Val(strBalAmt)
                                End Select
                            Next j
                        End If
                    End If

                    dr("After_CHARGES") = dblAftChargeAmt
                    dr("AFTER_PT_PAID") = dblAftPtPaidAmt
                    dr("AFTER_PRIMARY_PAID") = dblAftPriPaidAmt
                    dr("AFTER_SECONDARY_PAID") = dblAftSecPaidAmt
                    dr("AFTER_TERTIARY_PAID") = dblAftTertPaidAmt
                    dr("AFTER_ADJUSTMENTS") = dblAftAdjAmt
                    dr("AFTER_BALANCE") = dblAftBalAmt

                    ' AddRemarkCode is called only for rows with a non-empty reason code.
                    If .TextMatrix(cnt, GridCol.RemCode).ToString <> "" Then Call AddRemarkCode(.TextMatrix(cnt, GridCol.RemCode).ToString)

                    dr("DISPOSITION") = .TextMatrix(cnt, GridCol.Disposition)
                    ' A Select cell that holds Chr(253) counts as checked.
                    If .TextMatrix(cnt, GridCol.Select) = Chr(253) Then
                        dr("CHECKED") = "Y"
                    Else
                        dr("CHECKED") = "N"
                    End If

                    dr("BILL_HEADER") = strBillHeaderDescr
                    tblERAData.Rows.Add(dr)


                End If

            Next cnt

        End With

        ' Exactly one header row is added per report. PROVIDER_ID is a fixed literal, and the
        ' dollar sign is stripped from the check amounts.
        dr = tblReportHeader.NewRow
        dr("TITLE") = "Electronic Remittance Post Report"
        dr("PAYER") = lblCheckPayer.Text
        dr("PAYEE") = lblCheckPayee.Text
        dr("PROVIDER_ID") = "123456789"
        dr("POST_DATE") = dtpPostDate.Value
        dr("CHECK_DATE") = lblCheckDate.Text
        dr("CHECK_NUMBER") = lblCheckNum.Text
        dr("CHECK_AMOUNT") = lblCheckAmount.Text.Replace("$", "")
        dr("POSTED_AMOUNT") = lblCheckPostAmt.Text.Replace("$", "")
        tblReportHeader.Rows.Add(dr)

        ' gloRptFileName must be set before the viewer opens. ShowDialog is modal, so Close and
        ' Dispose run only after the user closes the viewer.
        gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ERADetails.rpt"
        frmRptViewer.ShowDialog()
        frmRptViewer.Close()
        frmRptViewer.Dispose()

    End Sub

End Class
