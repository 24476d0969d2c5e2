<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Column indexes of flxGrid as laid out by SetupFlexGrid. "T" rows carry the bill totals in
    ''' the same amount columns (10 to 16) as the lines carry their amounts.
    ''' </summary>
    Private Enum GridCol
        RowInd = 0
        [Select] = 6
        DOS = 7
        TranCode = 8
        ChargeAmt = 10
        PtPaidAmt = 11
        PriPaidAmt = 12
        SecPaidAmt = 13
        TertPaidAmt = 14
        Adj = 15
        Balance = 16
        RemCode = 17
        Disposition = 24
        TotCharges = 10
        TotPatPaid = 11
        TotPriIns = 12
        TotSecIns = 13
        TotTertIns = 14
        TotAdj = 15
        TotBalance = 16
    End Enum

    ' Database name of the practice chosen in cboPractices.
    Dim sCurrentPracticeName As String = ""
    ' True when posting also writes [Billing Status Code] and [Collection Status].
    Dim blnUseCollectionStatus As Boolean
    ' Payer and payee names from the ERA's N1 segments.
    Dim strPayerN1 As String = ""
    Dim strPayeeN1 As String = ""

    ' One 835 service line (SVC) or, for a claim without lines, the claim itself.
    Private Class EraLine
        Public Proc As String = ""
        Public Charge As Double
        Public Paid As Double
        Public DOS As String = ""
        Public Ref6R As String = ""
        ' Group code, reason code, amount.
        Public Adjustments As New List(Of String())
    End Class

    ' One 835 claim (CLP) with its patient (NM1*QC) and lines.
    Private Class EraClaim
        Public CLP() As String
        Public PatientName As String = ""
        Public DOS As String = ""
        Public Lines As New List(Of EraLine)
        Public Adjustments As New List(Of String())
    End Class

    ''' <summary>
    ''' The segments of an X12 text, each split into its elements. The ISA header is fixed-width:
    ''' the element separator is its 4th character and the segment terminator its 106th (a line
    ''' break when the segments stand one to a line). Empty segments are dropped; a text that does
    ''' not start with an ISA gives none.
    ''' </summary>
    Private Shared Function SplitERASegments(ByVal strERAText As String) As List(Of String())
        Dim lstSegs As New List(Of String())
        Dim sText As String = strERAText.TrimStart()
        Dim astrSegs() As String
        If sText.Length < 106 OrElse Not sText.StartsWith("ISA") Then Return lstSegs
        Dim sElement As String = sText.Substring(3, 1)
        Dim sSegEnd As String = sText.Substring(105, 1)
        If sSegEnd = vbCr OrElse sSegEnd = vbLf Then
            astrSegs = sText.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
        Else
            astrSegs = sText.Split(CChar(sSegEnd))
        End If
        For Each sSeg As String In astrSegs
            sSeg = sSeg.Trim(" "c, CChar(vbCr), CChar(vbLf))
            If sSeg <> "" Then lstSegs.Add(sSeg.Split(CChar(sElement)))
        Next
        Return lstSegs
    End Function

    ' Element i of a segment, "" past its end.
    Private Shared Function Element(ByVal astrSeg() As String, ByVal i As Integer) As String
        If astrSeg Is Nothing OrElse i > UBound(astrSeg) Then Return ""
        Return astrSeg(i).Trim
    End Function

    ' An X12 amount ("150", "-12.5"); 0 when empty.
    Private Shared Function ERAAmount(ByVal sAmount As String) As Double
        Dim dblAmount As Double
        Double.TryParse(sAmount, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, dblAmount)
        Return dblAmount
    End Function

    ' An X12 date (CCYYMMDD) as MM/dd/yyyy; "" when it is not one.
    Private Shared Function ERADate(ByVal sDate As String) As String
        Dim dtDate As Date
        If Date.TryParseExact(sDate, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtDate) Then
            Return dtDate.ToString("MM'/'dd'/'yyyy", Globalization.CultureInfo.InvariantCulture)
        End If
        Return ""
    End Function

    Private Function ReadERAFile() As String
        Return IO.File.ReadAllText(WinPath(txtERAFile.Text), System.Text.Encoding.ASCII)
    End Function

    ' Rows of one query on cnSQL.
    Private Shared Function ERAQuery(ByVal sSQL As String, ByVal ParamArray aParams() As Object) As DataTable
        Dim tbl As New DataTable
        Using cmd As New SqlClient.SqlCommand(sSQL, cnSQL)
            For i As Integer = 0 To UBound(aParams) - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(aParams(i)), aParams(i + 1))
            Next
            Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                tbl.Load(rdr)
            End Using
        End Using
        Return tbl
    End Function

    Private Shared Function NumOrZero(ByVal oValue As Object) As Double
        If oValue Is Nothing OrElse IsDBNull(oValue) Then Return 0
        Return CDbl(oValue)
    End Function

    ''' <summary>
    ''' Fills the 12 default-code lists with the practice's codes ([Procedure Code]) and the user
    ''' list with its users ([NDCLytec User]), then selects the defaults saved for the practice in
    ''' ERA_DEFAULT_Codes. blnDefaultCodesExist tells Next whether to update that row or insert one.
    ''' A saved code the practice no longer has is left unselected.
    ''' </summary>
    Private Sub cboPractices_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPractices.SelectedIndexChanged
        Dim acboCodes() As ComboBox = {cboPIP, cboSIP, cboTIP, cboPPIP, cboPSIP, cboPTIP, cboWO1, cboWO2, cboNote1, cboNote2, cboICB, cboACB}
        Dim astrColumns() As String = {"Default_PIP", "Default_SIP", "Default_TIP", "Default_PPIP", "Default_PSIP", "Default_PTIP", "Default_WO1", "Default_WO2", "Default_Note1", "Default_Note2", "Default_ICB", "Default_ACB"}
        Dim i As Integer
        Dim tbl As DataTable

        blnDefaultCodesExist = False
        sCurrentPracticeName = ""
        For i = 0 To UBound(acboCodes)
            acboCodes(i).Items.Clear()
        Next
        cboUserCode.Items.Clear()
        If cboPractices.SelectedIndex < 0 Then Exit Sub

        If sPracticeDBNames(cboPractices.SelectedIndex) <> "" Then
            sCurrentPracticeName = sPracticeDBNames(cboPractices.SelectedIndex)
        Else
            sCurrentPracticeName = GetDBNameFromUID(iPracticeUIDs(cboPractices.SelectedIndex))
        End If

        Try
            tbl = ERAQuery("SELECT [Code] FROM [" & sCurrentPracticeName & "].[dbo].[Procedure Code] ORDER BY [Code]")
            For Each row As DataRow In tbl.Rows
                For i = 0 To UBound(acboCodes)
                    acboCodes(i).Items.Add(row(0).ToString)
                Next
            Next
            tbl = ERAQuery("SELECT [Code] FROM [" & sCurrentPracticeName & "].[dbo].[NDCLytec User] ORDER BY [Code]")
            For Each row As DataRow In tbl.Rows
                cboUserCode.Items.Add(row(0).ToString)
            Next
            tbl = ERAQuery("SELECT * FROM " & gloV6DBName & ".dbo.ERA_DEFAULT_Codes WHERE Practice_Name=@Practice_Name", "@Practice_Name", sCurrentPracticeName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Practice " & sCurrentPracticeName)
            Exit Sub
        End Try

        If tbl.Rows.Count > 0 Then
            blnDefaultCodesExist = True
            For i = 0 To UBound(acboCodes)
                acboCodes(i).SelectedIndex = acboCodes(i).Items.IndexOf(tbl.Rows(0)(astrColumns(i)).ToString)
            Next
            ckCrossoverHandling.Checked = (tbl.Rows(0)("MARK_SECONDARY").ToString = "1")
            ckIgnoreChargeBacks.Checked = (tbl.Rows(0)("IGNORE_CHARGEBACKS").ToString = "1")
            cboUserCode.SelectedIndex = cboUserCode.Items.IndexOf(tbl.Rows(0)("DEFAULT_USER").ToString)
        End If
    End Sub

    ''' <summary>
    ''' The number of checks (distinct TRN02) in the chosen file; 0, with a message, when the file
    ''' cannot be read or is no 835.
    ''' </summary>
    Private Function CountCheckNumbers() As Integer
        Dim strERAText As String
        Try
            strERAText = ReadERAFile()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERA file")
            Return 0
        End Try
        GetFileData(strERAText)
        If sgloMailFileType <> "ERA" OrElse astrERACheckNumbers.Length = 0 Then
            MsgBox("The file you selected is not an electronic remittance (835) file with a check in it.", MsgBoxStyle.Exclamation, "Not an ERA file")
            Return 0
        End If
        Return astrERACheckNumbers.Length
    End Function

    ''' <summary>
    ''' Shows the check of the chosen file (payer, payee, amount, check date and number, process
    ''' date, the claims' payments and charge backs) in place of the welcome box, and keeps the
    ''' payee's NPI and address for SelectPracticeFromNPI and the posting. Only the file's first
    ''' check is read.
    ''' </summary>
    Private Function ShowERAPreview() As Boolean
        Dim lstSegs As List(Of String())
        Dim sLoop As String = ""
        Dim dblPayments As Double = 0
        Dim dblChargeBacks As Double = 0
        Try
            lstSegs = SplitERASegments(ReadERAFile())
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERA file")
            Return False
        End Try

        strNPI = "" : strPayeeN3 = "" : strPayeeN4 = "" : strPayerN1 = "" : strPayeeN1 = ""
        lblCheckPayer.Text = "" : lblCheckPayee.Text = "" : lblCheckAmount.Text = "" : lblCheckPostAmt.Text = ""
        lblCheckDate.Text = "" : lblCheckNum.Text = "" : lblProcessDate.Text = ""
        For Each astrSeg As String() In lstSegs
            Select Case astrSeg(0)
                Case "BPR"
                    lblCheckAmount.Text = Format(ERAAmount(Element(astrSeg, 2)), "$#,##0.00")
                    lblCheckDate.Text = ERADate(Element(astrSeg, 16))
                Case "TRN"
                    lblCheckNum.Text = Element(astrSeg, 2)
                Case "DTM"
                    If Element(astrSeg, 1) = "405" Then lblProcessDate.Text = ERADate(Element(astrSeg, 2))
                Case "N1"
                    sLoop = Element(astrSeg, 1)
                    If sLoop = "PR" Then
                        strPayerN1 = Element(astrSeg, 2)
                    ElseIf sLoop = "PE" Then
                        strPayeeN1 = Element(astrSeg, 2)
                        strNPI = Element(astrSeg, 4)
                    End If
                Case "N3"
                    If sLoop = "PE" Then strPayeeN3 = (Element(astrSeg, 1) & " " & Element(astrSeg, 2)).Trim
                Case "N4"
                    If sLoop = "PE" Then strPayeeN4 = Element(astrSeg, 1) & ", " & Element(astrSeg, 2) & " " & Element(astrSeg, 3)
                Case "LX"
                    ' The check's header ends where its claims begin.
                    sLoop = ""
                Case "CLP"
                    If ERAAmount(Element(astrSeg, 4)) < 0 Then dblChargeBacks -= ERAAmount(Element(astrSeg, 4)) Else dblPayments += ERAAmount(Element(astrSeg, 4))
                Case "SE"
                    Exit For
            End Select
        Next
        If lblCheckNum.Text = "" Then
            MsgBox("No check could be read from this ERA file.", MsgBoxStyle.Exclamation, "ERA file")
            Return False
        End If
        lblCheckPayer.Text = strPayerN1
        lblCheckPayee.Text = strPayeeN1
        ' The payment information step 3 shows: the check amount, the claims' payments and charge
        ' backs (negative claim payments).
        txtCheckAmount.Text = lblCheckAmount.Text.Replace("$", "").Replace(",", "")
        txtChargeBacks.Text = Format(dblChargeBacks, "0.00")
        lblTotalPayments.Text = Format(dblPayments, "0.00")
        fraWelcome.Left = -1333
        pnlCheck.Left = 6
        Return True
    End Function

    ''' <summary>
    ''' Parses the ERA onto the grid, each claim matched by CLP01 to a billing of the chosen
    ''' practice. A matched claim gives a B row (patient, billing, status; its Post cell goldenrod,
    ''' or red when the billing is already paid: balance 0 or this claim's control number already in
    ''' [Original Ref No]), a T row (the billing's and the patient's totals before posting), per
    ''' service line a C row (the [Billing Detail] charge it pays, by REF*6R or else by code and
    ''' date), a P row (the payment) and an A row per CO/OA/PI adjustment (PR amounts are the
    ''' patient's and only shown as the P row's reason), then an "=" row with the totals after posting. Lines
    ''' are checked unless the billing is red or the line matched no charge. A claim with no billing
    ''' is one X row.
    ''' </summary>
    Private Sub ShowERAFileOnFlexGrid()
        Dim lstSegs As List(Of String())
        Dim lstClaims As New List(Of EraClaim)
        Dim oClaim As EraClaim = Nothing
        Dim oLine As EraLine = Nothing
        Dim sComponent As String = ":"
        Dim hsReasonCodes As New HashSet(Of String)
        Dim i As Integer

        Try
            lstSegs = SplitERASegments(ReadERAFile())
            For Each row As DataRow In ERAQuery("SELECT Remark_Code FROM " & gloV6DBName & ".DBO.ERA_Reason_Codes").Rows
                hsReasonCodes.Add(row(0).ToString.Trim)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERA file")
            Exit Sub
        End Try

        For Each astrSeg As String() In lstSegs
            Select Case astrSeg(0)
                Case "ISA"
                    If Element(astrSeg, 16) <> "" Then sComponent = Element(astrSeg, 16)
                Case "CLP"
                    oClaim = New EraClaim With {.CLP = astrSeg}
                    lstClaims.Add(oClaim)
                    oLine = Nothing
                Case "NM1"
                    If oClaim IsNot Nothing AndAlso Element(astrSeg, 1) = "QC" Then oClaim.PatientName = Element(astrSeg, 3) & ", " & Element(astrSeg, 4)
                Case "SVC"
                    If oClaim IsNot Nothing Then
                        oLine = New EraLine
                        Dim astrProc() As String = Element(astrSeg, 1).Split(CChar(sComponent))
                        If UBound(astrProc) >= 1 Then oLine.Proc = astrProc(1) Else oLine.Proc = astrProc(0)
                        oLine.Charge = ERAAmount(Element(astrSeg, 2))
                        oLine.Paid = ERAAmount(Element(astrSeg, 3))
                        oLine.DOS = oClaim.DOS
                        oClaim.Lines.Add(oLine)
                    End If
                Case "DTM"
                    If oLine IsNot Nothing AndAlso (Element(astrSeg, 1) = "472" OrElse Element(astrSeg, 1) = "150") Then
                        oLine.DOS = ERADate(Element(astrSeg, 2))
                    ElseIf oClaim IsNot Nothing AndAlso Element(astrSeg, 1) = "232" Then
                        oClaim.DOS = ERADate(Element(astrSeg, 2))
                    End If
                Case "CAS"
                    If oClaim IsNot Nothing Then
                        For i = 2 To UBound(astrSeg) - 1 Step 3
                            If astrSeg(i).Trim <> "" Then
                                Dim astrAdj() As String = {Element(astrSeg, 1), astrSeg(i).Trim, Element(astrSeg, i + 1)}
                                If oLine IsNot Nothing Then oLine.Adjustments.Add(astrAdj) Else oClaim.Adjustments.Add(astrAdj)
                            End If
                        Next
                    End If
                Case "REF"
                    If oLine IsNot Nothing AndAlso Element(astrSeg, 1) = "6R" Then oLine.Ref6R = Element(astrSeg, 2)
                Case "SE", "PLB"
                    oClaim = Nothing
                    oLine = Nothing
            End Select
        Next

        lblSomeAsjCodesWereMissing.Visible = False
        lblClaimPaymentsDontMatch.Visible = False
        flxGrid.Rows = 1

        For Each oClaim In lstClaims
            Try
                AddClaimToGrid(oClaim, hsReasonCodes)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Claim " & Element(oClaim.CLP, 1))
            End Try
        Next

        ShowPostAmount()
        cmdNext.Enabled = True
    End Sub

    ' Adds a row to the grid and returns its index.
    Private Function AddGridRow(ByVal sType As String, ByVal sBilling As String, ByVal sChart As String) As Integer
        flxGrid.Rows = flxGrid.Rows + 1
        flxGrid.TextMatrix(flxGrid.Rows - 1, 0) = sType
        flxGrid.TextMatrix(flxGrid.Rows - 1, 1) = sBilling
        flxGrid.TextMatrix(flxGrid.Rows - 1, 5) = sChart
        Return flxGrid.Rows - 1
    End Function

    Private Sub AddClaimToGrid(ByVal oClaim As EraClaim, ByVal hsReasonCodes As HashSet(Of String))
        Dim sBilling As String = Element(oClaim.CLP, 1)
        Dim sStatus As String = Element(oClaim.CLP, 2)
        Dim sCCN As String = Element(oClaim.CLP, 7)
        Dim dblLinesPaid As Double = 0
        Dim iRow As Integer
        Dim iPaidCol As Integer
        Dim sFullCode As String
        Dim sPartialCode As String
        Dim sFullBenefit As String
        Dim sPartialBenefit As String
        Dim sStatusText As String
        Dim blnPaidAlready As Boolean
        Dim lstUsedDetails As New List(Of String)

        ' A claim with no service lines is posted as one line.
        If oClaim.Lines.Count = 0 Then
            Dim oWhole As New EraLine With {.Charge = ERAAmount(Element(oClaim.CLP, 3)), .Paid = ERAAmount(Element(oClaim.CLP, 4)), .DOS = oClaim.DOS}
            oWhole.Adjustments.AddRange(oClaim.Adjustments)
            oClaim.Adjustments.Clear()
            oClaim.Lines.Add(oWhole)
        End If
        For Each oLine As EraLine In oClaim.Lines
            dblLinesPaid += oLine.Paid
        Next
        If Not blnIgnoreCLPMath AndAlso Math.Abs(dblLinesPaid - ERAAmount(Element(oClaim.CLP, 4))) > 0.005 Then lblClaimPaymentsDontMatch.Visible = True

        Dim tblBill As DataTable = ERAQuery("SELECT [Chart],[Total],[Charges],[Payments],[Original Ref No] FROM [" & sCurrentPracticeName & "].[dbo].[Billing Header] WHERE [Billing]=@BILLING", "@BILLING", sBilling)
        If tblBill.Rows.Count = 0 Then
            iRow = AddGridRow("X", "", "")
            flxGrid.TextMatrix(iRow, 6) = Chr(168)
            flxGrid.TextMatrix(iRow, 7) = oClaim.Lines(0).DOS
            flxGrid.TextMatrix(iRow, 8) = sBilling
            flxGrid.TextMatrix(iRow, 10) = Format(ERAAmount(Element(oClaim.CLP, 3)), "0.00")
            flxGrid.TextMatrix(iRow, 12) = Format(ERAAmount(Element(oClaim.CLP, 4)), "0.00")
            flxGrid.TextMatrix(iRow, 18) = "No billing " & sBilling & " for " & oClaim.PatientName
            flxGrid.TextMatrix(iRow, 25) = "N"
            flxGrid.TextMatrix(iRow, 32) = sBilling
            flxGrid.TextMatrix(iRow, 34) = oClaim.PatientName
            flxGrid.TextMatrix(iRow, 45) = sCCN
            Exit Sub
        End If

        Dim rowBill As DataRow = tblBill.Rows(0)
        Dim sChart As String = rowBill("Chart").ToString
        Dim tblPatient As DataTable = ERAQuery("SELECT [Last Name],[First Name],[Charges],[Payments],[Balance],[Secondary Code],[Provider Code] FROM [" & sCurrentPracticeName & "].[dbo].[Patient] WHERE [Chart Number]=@CHART", "@CHART", sChart)
        Dim tblDetail As DataTable = ERAQuery("SELECT [Unique ID],[Item],[Transaction Code],[Service Date 1],[Provider Code] FROM [" & sCurrentPracticeName & "].[dbo].[Billing Detail] WHERE [Billing]=@BILLING AND [Extended] > 0 ORDER BY [Item]", "@BILLING", sBilling)
        Dim sName As String = oClaim.PatientName
        Dim sSecondary As String = ""
        Dim sProvider As String = ""
        If tblPatient.Rows.Count > 0 Then
            sName = tblPatient.Rows(0)("Last Name").ToString & ", " & tblPatient.Rows(0)("First Name").ToString
            sSecondary = tblPatient.Rows(0)("Secondary Code").ToString
            sProvider = tblPatient.Rows(0)("Provider Code").ToString
        End If
        blnPaidAlready = NumOrZero(rowBill("Total")) <= 0 OrElse (sCCN <> "" AndAlso rowBill("Original Ref No").ToString = sCCN)

        ' CLP02: 1/19 primary, 2/20 secondary, 3/21 tertiary.
        Select Case sStatus
            Case "2", "20"
                iPaidCol = 13 : sFullCode = cboSIP.Text : sPartialCode = cboPSIP.Text : sFullBenefit = "FS" : sPartialBenefit = "PS" : sStatusText = "Processed as Secondary"
            Case "3", "21"
                iPaidCol = 14 : sFullCode = cboTIP.Text : sPartialCode = cboPTIP.Text : sFullBenefit = "FT" : sPartialBenefit = "PT" : sStatusText = "Processed as Tertiary"
            Case Else
                iPaidCol = 12 : sFullCode = cboPIP.Text : sPartialCode = cboPPIP.Text : sFullBenefit = "FP" : sPartialBenefit = "PP" : sStatusText = "Processed as Primary"
                If sStatus = "4" Then sStatusText = "Denied"
                If sStatus = "22" Then sStatusText = "Reversal of Previous Payment"
        End Select
        If sStatus = "19" OrElse sStatus = "20" OrElse sStatus = "21" Then sStatusText &= ", Forwarded to Additional Payer(s)"
        If blnPaidAlready Then sStatusText &= " - BILLING ALREADY PAID"
        Dim sPrintSecondary As String = "N"
        If (sStatus = "1" OrElse sStatus = "19") AndAlso sSecondary <> "" Then sPrintSecondary = "Y"

        ' B: the billing.
        Dim iBRow As Integer = AddGridRow("B", sBilling, sChart)
        flxGrid.TextMatrix(iBRow, 4) = "0"
        flxGrid.TextMatrix(iBRow, 6) = "Name: " & sName & " Billing: " & sBilling & " STATUS: " & sStatusText
        ' Shown again in the wide note column; a B row's note is not posted.
        flxGrid.TextMatrix(iBRow, 18) = flxGrid.TextMatrix(iBRow, 6)
        flxGrid.TextMatrix(iBRow, 22) = sSecondary
        flxGrid.TextMatrix(iBRow, 26) = sStatus
        flxGrid.TextMatrix(iBRow, 27) = sPrintSecondary
        flxGrid.TextMatrix(iBRow, 32) = sBilling
        flxGrid.TextMatrix(iBRow, 34) = sName
        flxGrid.TextMatrix(iBRow, 45) = sCCN
        flxGrid.Row = iBRow
        flxGrid.Col = 6
        If blnPaidAlready Then flxGrid.CellBackColor = Color.Red Else flxGrid.CellBackColor = Color.LightGoldenrodYellow

        ' T: totals before posting.
        iRow = AddGridRow("T", sBilling, sChart)
        flxGrid.TextMatrix(iRow, 8) = "Before posting"
        flxGrid.TextMatrix(iRow, 10) = Format(NumOrZero(rowBill("Charges")), "0.00")
        flxGrid.TextMatrix(iRow, 12) = Format(-NumOrZero(rowBill("Payments")), "0.00")
        flxGrid.TextMatrix(iRow, 16) = Format(NumOrZero(rowBill("Total")), "0.00")
        If tblPatient.Rows.Count > 0 Then
            flxGrid.TextMatrix(iRow, 19) = CStr(NumOrZero(tblPatient.Rows(0)("Charges")))
            flxGrid.TextMatrix(iRow, 20) = CStr(NumOrZero(tblPatient.Rows(0)("Payments")))
            flxGrid.TextMatrix(iRow, 21) = CStr(NumOrZero(tblPatient.Rows(0)("Balance")))
        End If
        flxGrid.TextMatrix(iRow, 22) = sSecondary
        flxGrid.TextMatrix(iRow, 26) = sStatus
        flxGrid.TextMatrix(iRow, 33) = sProvider
        flxGrid.TextMatrix(iRow, 38) = "1"

        For Each oLine As EraLine In oClaim.Lines
            ' The charge this line pays: REF*6R names its [Unique ID]; else the first charge not
            ' yet used with the same code (and date, when the ERA gives one).
            Dim rowDetail As DataRow = Nothing
            For Each rowTry As DataRow In tblDetail.Rows
                If lstUsedDetails.Contains(rowTry("Unique ID").ToString) Then Continue For
                If oLine.Ref6R <> "" Then
                    If rowTry("Unique ID").ToString = oLine.Ref6R Then rowDetail = rowTry
                ElseIf rowTry("Transaction Code").ToString.Trim = oLine.Proc OrElse oLine.Proc = "" Then
                    If oLine.DOS = "" OrElse IsDBNull(rowTry("Service Date 1")) OrElse CDate(rowTry("Service Date 1")).ToString("MM'/'dd'/'yyyy", Globalization.CultureInfo.InvariantCulture) = oLine.DOS Then rowDetail = rowTry
                End If
                If rowDetail IsNot Nothing Then Exit For
            Next
            Dim sMatched As String = "Y"
            Dim sMark As String = Chr(253)
            Dim sLineProvider As String = sProvider
            iRow = AddGridRow("C", sBilling, sChart)
            flxGrid.TextMatrix(iRow, 7) = oLine.DOS
            flxGrid.TextMatrix(iRow, 8) = oLine.Proc
            flxGrid.TextMatrix(iRow, 10) = Format(oLine.Charge, "0.00")
            flxGrid.TextMatrix(iRow, 42) = "0"
            If rowDetail Is Nothing Then
                sMatched = "N"
                sMark = Chr(168)
                flxGrid.TextMatrix(iRow, 18) = "No charge " & oLine.Proc & " " & oLine.DOS & " in billing " & sBilling
            Else
                lstUsedDetails.Add(rowDetail("Unique ID").ToString)
                flxGrid.TextMatrix(iRow, 2) = rowDetail("Unique ID").ToString
                flxGrid.TextMatrix(iRow, 3) = rowDetail("Item").ToString
                If rowDetail("Provider Code").ToString <> "" Then sLineProvider = rowDetail("Provider Code").ToString
            End If
            flxGrid.TextMatrix(iRow, 25) = sMatched
            flxGrid.TextMatrix(iRow, 33) = sLineProvider
            If blnPaidAlready Then sMark = Chr(168)

            ' P: the payment, full when the patient owes nothing of the line.
            Dim dblPatientResp As Double = 0
            Dim sReasons As String = ""
            For Each astrAdj As String() In oLine.Adjustments
                If astrAdj(0) = "PR" Then
                    dblPatientResp += ERAAmount(astrAdj(2))
                    ' The first one is shown: the column holds one ERA_Reason_Codes code.
                    If sReasons = "" Then sReasons = astrAdj(1)
                End If
            Next
            If oLine.Paid <> 0 Then
                iRow = AddGridRow("P", sBilling, sChart)
                flxGrid.TextMatrix(iRow, 6) = sMark
                flxGrid.TextMatrix(iRow, 7) = oLine.DOS
                If dblPatientResp = 0 Then
                    flxGrid.TextMatrix(iRow, 8) = sFullCode
                    flxGrid.TextMatrix(iRow, 37) = sFullBenefit
                Else
                    flxGrid.TextMatrix(iRow, 8) = sPartialCode
                    flxGrid.TextMatrix(iRow, 37) = sPartialBenefit
                End If
                flxGrid.TextMatrix(iRow, iPaidCol) = Format(oLine.Paid, "0.00")
                flxGrid.TextMatrix(iRow, 17) = sReasons
                flxGrid.TextMatrix(iRow, 18) = txtDefaultNote.Text
                flxGrid.TextMatrix(iRow, 25) = sMatched
                flxGrid.TextMatrix(iRow, 33) = sLineProvider
                flxGrid.TextMatrix(iRow, 42) = "0"
            End If

            ' A: each write-off (CO with the first code, any other group but PR with the second).
            Dim lstAdjustments As New List(Of String())(oLine.Adjustments)
            If oLine Is oClaim.Lines(oClaim.Lines.Count - 1) Then lstAdjustments.AddRange(oClaim.Adjustments)
            For Each astrAdj As String() In lstAdjustments
                If Not hsReasonCodes.Contains(astrAdj(1)) Then lblSomeAsjCodesWereMissing.Visible = True
                If astrAdj(0) = "PR" Then Continue For
                iRow = AddGridRow("A", sBilling, sChart)
                flxGrid.TextMatrix(iRow, 6) = sMark
                flxGrid.TextMatrix(iRow, 7) = oLine.DOS
                If astrAdj(0) = "CO" Then flxGrid.TextMatrix(iRow, 8) = cboWO1.Text Else flxGrid.TextMatrix(iRow, 8) = cboWO2.Text
                flxGrid.TextMatrix(iRow, 15) = Format(ERAAmount(astrAdj(2)), "0.00")
                flxGrid.TextMatrix(iRow, 17) = astrAdj(1)
                flxGrid.TextMatrix(iRow, 25) = sMatched
                flxGrid.TextMatrix(iRow, 33) = sLineProvider
                flxGrid.TextMatrix(iRow, 42) = "0"
            Next
        Next

        ' =: totals after posting.
        iRow = AddGridRow("=", sBilling, sChart)
        flxGrid.TextMatrix(iRow, 8) = "After posting"
        flxGrid.TextMatrix(iRow, 22) = sSecondary
        flxGrid.TextMatrix(iRow, 26) = sStatus
        flxGrid.TextMatrix(iRow, 27) = sPrintSecondary
        flxGrid.TextMatrix(iRow, 32) = sBilling
        flxGrid.TextMatrix(iRow, 38) = "1"
        flxGrid.TextMatrix(iRow, 45) = sCCN
        RebalanceBilling(iBRow)
    End Sub

    ''' <summary>
    ''' Sets the "=" row of the billing holding iRow: its charges and credits before posting (T row)
    ''' plus the checked, matched P/A rows, column by column, and the balance left.
    ''' </summary>
    Private Sub RebalanceBilling(ByVal iRow As Integer)
        Dim iStart As Integer = iRow
        Dim adblBefore(16) As Double
        Dim adblPosted(16) As Double
        Dim dblCredits As Double = 0
        Dim i As Integer
        Dim iCol As Integer
        Do While iStart > 1 AndAlso flxGrid.TextMatrix(iStart, 0) <> "B"
            iStart -= 1
        Loop
        For i = iStart To flxGrid.Rows - 1
            Select Case flxGrid.TextMatrix(i, 0)
                Case "B"
                    If i > iStart Then Exit For
                Case "T"
                    For iCol = 10 To 16
                        adblBefore(iCol) = Val(flxGrid.TextMatrix(i, iCol))
                    Next
                Case "P", "A", "CB", "AB"
                    If flxGrid.TextMatrix(i, 6) = Chr(253) AndAlso flxGrid.TextMatrix(i, 25) <> "N" Then
                        For iCol = 11 To 15
                            adblPosted(iCol) += Val(flxGrid.TextMatrix(i, iCol))
                        Next
                    End If
                Case "="
                    flxGrid.TextMatrix(i, 10) = Format(adblBefore(10), "0.00")
                    For iCol = 11 To 15
                        flxGrid.TextMatrix(i, iCol) = Format(adblBefore(iCol) + adblPosted(iCol), "0.00")
                        dblCredits += adblBefore(iCol) + adblPosted(iCol)
                    Next
                    flxGrid.TextMatrix(i, 16) = Format(adblBefore(10) - dblCredits, "0.00")
                    Exit For
            End Select
        Next
    End Sub

    ' The check amount the checked, matched payments post.
    Private Sub ShowPostAmount()
        Dim dblPost As Double = 0
        For i As Integer = 1 To flxGrid.Rows - 1
            If flxGrid.TextMatrix(i, 0) = "P" AndAlso flxGrid.TextMatrix(i, 6) = Chr(253) AndAlso flxGrid.TextMatrix(i, 25) <> "N" Then
                For iCol As Integer = 11 To 14
                    dblPost += Val(flxGrid.TextMatrix(i, iCol))
                Next
            End If
        Next
        lblCheckPostAmt.Text = Format(dblPost, "$#,##0.00")
    End Sub

    ''' <summary>
    ''' Before posting: each B row gets the billing's highest item in columns 3 and 39, and column
    ''' 4 "0", so the posted lines take the item of the charge (C row) they pay, with the next sub
    ''' item.
    ''' </summary>
    Private Sub AddItemAndSubItemToGrid()
        For i As Integer = 1 To flxGrid.Rows - 1
            If flxGrid.TextMatrix(i, 0) = "B" Then
                Dim tbl As DataTable = ERAQuery("SELECT MAX([Item]) FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].[dbo].[Billing Detail] WHERE [Billing]=@BILLING", "@BILLING", flxGrid.TextMatrix(i, 1))
                Dim sHighest As String = "0"
                If tbl.Rows.Count > 0 AndAlso Not IsDBNull(tbl.Rows(0)(0)) Then sHighest = tbl.Rows(0)(0).ToString
                flxGrid.TextMatrix(i, 3) = sHighest
                flxGrid.TextMatrix(i, 39) = sHighest
                flxGrid.TextMatrix(i, 4) = "0"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills dsReport for the EOB reports (ERAS2.rpt, ERAMSP.rpt) from an 835's text: EOB_CHECKS
    ''' (one row per check), EOB_CLAIMS, EOB_LINES (adjustments as "CO-45 50.00" pairs) and
    ''' EOB_PROVIDER_ADJ (PLB amounts with their reason's text).
    ''' </summary>
    Public Sub PrepareTablesForEOB(ByVal strERAText As String)
        Dim tblChecks As New DataTable("EOB_CHECKS")
        Dim tblClaims As New DataTable("EOB_CLAIMS")
        Dim tblLines As New DataTable("EOB_LINES")
        Dim tblPLB As New DataTable("EOB_PROVIDER_ADJ")
        Dim rowCheck As DataRow = Nothing
        Dim rowClaim As DataRow = Nothing
        Dim rowLine As DataRow = Nothing
        Dim sLoop As String = ""
        Dim sComponent As String = ":"
        Dim i As Integer

        For Each sCol As String In {"CHECK_NUMBER", "CHECK_DATE", "PAYER", "PAYER_ADDRESS", "PAYEE", "PAYEE_NPI", "PAYEE_ADDRESS"}
            tblChecks.Columns.Add(sCol, GetType(String))
        Next
        tblChecks.Columns.Add("CHECK_AMOUNT", GetType(Double))
        For Each sCol As String In {"CHECK_NUMBER", "CLAIM", "PATIENT", "MEMBER_ID", "STATUS", "PAYER_CLAIM_NO"}
            tblClaims.Columns.Add(sCol, GetType(String))
        Next
        For Each sCol As String In {"CHARGE", "PAID", "PATIENT_RESP"}
            tblClaims.Columns.Add(sCol, GetType(Double))
        Next
        For Each sCol As String In {"CHECK_NUMBER", "CLAIM", "DOS", "PROC"}
            tblLines.Columns.Add(sCol, GetType(String))
        Next
        tblLines.Columns.Add("CHARGE", GetType(Double))
        tblLines.Columns.Add("PAID", GetType(Double))
        tblLines.Columns.Add("ADJUSTMENTS", GetType(String))
        tblPLB.Columns.Add("CHECK_NUMBER", GetType(String))
        tblPLB.Columns.Add("REASON", GetType(String))
        tblPLB.Columns.Add("AMOUNT", GetType(Double))

        For Each astrSeg As String() In SplitERASegments(strERAText)
            Select Case astrSeg(0)
                Case "ISA"
                    If Element(astrSeg, 16) <> "" Then sComponent = Element(astrSeg, 16)
                Case "ST"
                    rowCheck = tblChecks.NewRow
                    tblChecks.Rows.Add(rowCheck)
                    rowClaim = Nothing
                    rowLine = Nothing
                    sLoop = ""
                Case "BPR"
                    If rowCheck IsNot Nothing Then
                        rowCheck("CHECK_AMOUNT") = ERAAmount(Element(astrSeg, 2))
                        rowCheck("CHECK_DATE") = ERADate(Element(astrSeg, 16))
                    End If
                Case "TRN"
                    If rowCheck IsNot Nothing Then rowCheck("CHECK_NUMBER") = Element(astrSeg, 2)
                Case "N1"
                    sLoop = Element(astrSeg, 1)
                    If rowCheck IsNot Nothing AndAlso sLoop = "PR" Then rowCheck("PAYER") = Element(astrSeg, 2)
                    If rowCheck IsNot Nothing AndAlso sLoop = "PE" Then
                        rowCheck("PAYEE") = Element(astrSeg, 2)
                        rowCheck("PAYEE_NPI") = Element(astrSeg, 4)
                    End If
                Case "N3", "N4"
                    If rowCheck IsNot Nothing AndAlso (sLoop = "PR" OrElse sLoop = "PE") AndAlso rowClaim Is Nothing Then
                        Dim sColumn As String = If(sLoop = "PR", "PAYER_ADDRESS", "PAYEE_ADDRESS")
                        Dim sText As String = String.Join(" ", astrSeg.Skip(1).Where(Function(s) s.Trim <> "").ToArray)
                        If rowCheck(sColumn).ToString = "" Then rowCheck(sColumn) = sText Else rowCheck(sColumn) = rowCheck(sColumn).ToString & vbNewLine & sText
                    End If
                Case "CLP"
                    If rowCheck IsNot Nothing Then
                        rowClaim = tblClaims.NewRow
                        rowClaim("CHECK_NUMBER") = rowCheck("CHECK_NUMBER")
                        rowClaim("CLAIM") = Element(astrSeg, 1)
                        rowClaim("STATUS") = Element(astrSeg, 2)
                        rowClaim("CHARGE") = ERAAmount(Element(astrSeg, 3))
                        rowClaim("PAID") = ERAAmount(Element(astrSeg, 4))
                        rowClaim("PATIENT_RESP") = ERAAmount(Element(astrSeg, 5))
                        rowClaim("PAYER_CLAIM_NO") = Element(astrSeg, 7)
                        tblClaims.Rows.Add(rowClaim)
                        rowLine = Nothing
                    End If
                Case "NM1"
                    If rowClaim IsNot Nothing AndAlso Element(astrSeg, 1) = "QC" Then
                        rowClaim("PATIENT") = (Element(astrSeg, 3) & ", " & Element(astrSeg, 4)).Trim(" "c, ","c)
                        rowClaim("MEMBER_ID") = Element(astrSeg, 9)
                    End If
                Case "SVC"
                    If rowClaim IsNot Nothing Then
                        rowLine = tblLines.NewRow
                        Dim astrProc() As String = Element(astrSeg, 1).Split(CChar(sComponent))
                        rowLine("CHECK_NUMBER") = rowClaim("CHECK_NUMBER")
                        rowLine("CLAIM") = rowClaim("CLAIM")
                        rowLine("PROC") = If(UBound(astrProc) >= 1, astrProc(1), astrProc(0))
                        rowLine("CHARGE") = ERAAmount(Element(astrSeg, 2))
                        rowLine("PAID") = ERAAmount(Element(astrSeg, 3))
                        rowLine("ADJUSTMENTS") = ""
                        tblLines.Rows.Add(rowLine)
                    End If
                Case "DTM"
                    If rowLine IsNot Nothing AndAlso (Element(astrSeg, 1) = "472" OrElse Element(astrSeg, 1) = "150") Then rowLine("DOS") = ERADate(Element(astrSeg, 2))
                Case "CAS"
                    If rowLine IsNot Nothing Then
                        For i = 2 To UBound(astrSeg) - 1 Step 3
                            If astrSeg(i).Trim <> "" Then
                                rowLine("ADJUSTMENTS") = (rowLine("ADJUSTMENTS").ToString & " " & Element(astrSeg, 1) & "-" & astrSeg(i).Trim & " " & Format(ERAAmount(Element(astrSeg, i + 1)), "0.00")).Trim
                            End If
                        Next
                    End If
                Case "PLB"
                    If rowCheck IsNot Nothing Then
                        For i = 3 To UBound(astrSeg) - 1 Step 2
                            If astrSeg(i).Trim <> "" Then
                                Dim rowPLB As DataRow = tblPLB.NewRow
                                rowPLB("CHECK_NUMBER") = rowCheck("CHECK_NUMBER")
                                rowPLB("REASON") = PLBDefined(astrSeg(i).Split(CChar(sComponent))(0).Trim)
                                If rowPLB("REASON").ToString = "" Then rowPLB("REASON") = astrSeg(i).Trim
                                rowPLB("AMOUNT") = ERAAmount(Element(astrSeg, i + 1))
                                tblPLB.Rows.Add(rowPLB)
                            End If
                        Next
                    End If
                Case "SE"
                    rowClaim = Nothing
                    rowLine = Nothing
            End Select
        Next

        dsReport = New DataSet
        dsReport.Tables.Add(tblChecks)
        dsReport.Tables.Add(tblClaims)
        dsReport.Tables.Add(tblLines)
        dsReport.Tables.Add(tblPLB)
    End Sub

    ''' <summary>
    ''' Toggles the Post mark (column 6) of the current line and rebalances its billing; a line
    ''' that matched no charge cannot be checked. A click on a line's note (column 18) opens the
    ''' note editor.
    ''' </summary>
    Private Sub flxGrid_ClickEvent(ByVal sender As Object, ByVal e As EventArgs) Handles flxGrid.ClickEvent
        Dim iRow As Integer = flxGrid.Row
        If iRow < 1 Then Exit Sub
        Select Case flxGrid.TextMatrix(iRow, 0)
            Case "C", "P", "A", "CB", "AB"
            Case Else
                Exit Sub
        End Select
        If flxGrid.Col = 18 Then
            showtxtNote()
            Exit Sub
        End If
        If flxGrid.Col <> 6 OrElse flxGrid.TextMatrix(iRow, 25) = "N" Then Exit Sub
        If flxGrid.TextMatrix(iRow, 6) = Chr(253) Then
            flxGrid.TextMatrix(iRow, 6) = Chr(168)
        ElseIf flxGrid.TextMatrix(iRow, 6) = Chr(168) Then
            flxGrid.TextMatrix(iRow, 6) = Chr(253)
        Else
            Exit Sub
        End If
        RebalanceBilling(iRow)
        ShowPostAmount()
    End Sub

End Class
