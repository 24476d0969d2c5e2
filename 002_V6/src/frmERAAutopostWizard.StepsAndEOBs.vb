#Region "Imports"
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports System.IO.StringReader
Imports System.Net.Mail
#End Region

Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    'The following two variables will be used to store the default codes for ERA's so that they only have to be set up only once for each practice
    Private blnDefaultCodesExist As Boolean
    Private dtLastPostButtonPressed As Date


    Private Function AddRemarkCode(ByVal strRemCode As String) As String
        Dim strReturnString As String = ""

        Dim rowNew As DataRow

        Dim lngCntr As Long

        ' Codes are compared with "*" removed and surrounding spaces trimmed, so " N130* " is
        ' stored and looked up as "N130".
        strRemCode = strRemCode.Replace("*", "")

        strRemCode = strRemCode.Trim

        ' astRemCodes is a cache of "code" & ChrW(30) & "description" entries. It must already be
        ' an array, even an empty one, because UBound fails on Nothing.
        For lngCntr = 0 To UBound(astRemCodes)
            If astRemCodes(lngCntr) IsNot Nothing Then
                If astRemCodes(lngCntr).Contains(ChrW(30)) Then
                    ' Only the part before the first ChrW(30) is compared with the code. The
                    ' description is everything after it.
                    If astRemCodes(lngCntr).Substring(0, astRemCodes(lngCntr).IndexOf(ChrW(30))) = strRemCode Then
                        Return astRemCodes(lngCntr).Substring(astRemCodes(lngCntr).IndexOf(ChrW(30)) + 1)
                    End If
                End If
            End If
        Next

        Using cmdRemCodeExists As New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_Reason_Codes WHERE Remark_Code=@RemCode", cnSQL)
            cmdRemCodeExists.Parameters.AddWithValue("@RemCode", strRemCode)

            Try
                Using drdRemCodeExistsAns As SqlClient.SqlDataReader = cmdRemCodeExists.ExecuteReader

                    ' When the code has no row, strReturnString stays "" and that empty
                    ' description is still added to the footer and cached. A repeated unknown code
                    ' then skips the database.
                    If drdRemCodeExistsAns.HasRows Then
                        drdRemCodeExistsAns.Read()
                        strReturnString = drdRemCodeExistsAns.Item("Long_Description").ToString
                    End If

                    drdRemCodeExistsAns.Close()

                End Using

            Catch exError As Exception
                MsgBox(exError.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
                ' On a query error nothing is cached or added to the footer, so the next call for
                ' the same code queries again.
                Return strReturnString
            End Try
        End Using

        rowNew = tblERAFooter.NewRow
        rowNew.Item("Rem_Code") = strRemCode
        rowNew.Item("Rem_Def") = strReturnString
        tblERAFooter.Rows.Add(rowNew)

        ' The array grows by one element per new code. Each code appears once in astRemCodes and
        ' once in tblERAFooter.
        ReDim Preserve astRemCodes(UBound(astRemCodes) + 1)

        astRemCodes(UBound(astRemCodes)) = strRemCode & ChrW(30) & strReturnString

        Return strReturnString

    End Function


    Private Function PLBDefined(ByVal strInputCode As String) As String

        'Function will take in a string which will represent the two digit code identifying whether or not a PLB segment has been used
        'or not.  If it is a valid code, a string will be set to the text that represents the letters in front of the two digit code.

        If strInputCode.Length > 2 Then
            ' Only the first two characters are matched, so "WO12345" is read as "WO". Shorter or
            ' unlisted input returns "", and the match is case-sensitive.
            strInputCode = strInputCode.Substring(0, 2)
        End If

        Select Case strInputCode
            Case "50"
                Return "50 Late Charge"
            Case "51"
                Return "51 Interest Penalty Charge"
            Case "72"
                Return "72 Authorized Return"
            Case "90"
                Return "90 Early Payment Allowance"
            Case "AM"
                Return "AM Applied to Borrower's Account"
            Case "B2"
                Return "B2 Rebate"
            Case "B3"
                Return "B3 Recovery Allowance"
            Case "BD"
                Return "BD Bad Debt Adjustment"
            Case "BN"
                Return "BN Bonus"
            Case "C5"
                Return "C5 Temporary Allowance"
            Case "CR"
                Return "CR Capitation Interest"
            Case "CS"
                Return "CS Adjustment"
            Case "CT"
                Return "CT Capitation Payment"
            Case "CV"
                Return "CV Capital Passthru"
            Case "CW"
                Return "CW Certified Registered Nurse Anesthetist Passthru"
            Case "DM"
                Return "DM Direct Medical Education Passthru"
            Case "E3"
                Return "E3 Withholding"
            Case "FB"
                Return "FB Forwarding Balance"
            Case "FC"
                Return "FC Fund Allocation"
            Case "GO"
                Return "GO Graduate Medical Education Passthru"
            Case "IP"
                Return "IP Incentive Premium Payment"
            Case "IR"
                Return "IR Internal Revenue Service Withholding"
            Case "IS"
                Return "IS Interim Settlement"
            Case "J1"
                Return "J1 Nonreimbursable"
            Case "L3"
                Return "L3 Penalty"
            Case "L6"
                Return "L6 Interest Owed"
            Case "LE"
                Return "LE IRS Levy"
            Case "LS"
                Return "LS Lump Sum"
            Case "OA"
                Return "OA Organ Acquisition Passthru"
            Case "OB"
                Return "OB Offset for Affiliated Providers"
            Case "PI"
                Return "PI Periodic Interim Payment"
            Case "PL"
                Return "PL Payment Final"
            Case "RA"
                Return "RA Retro-activity Adjustment"
            Case "RE"
                Return "RE Return on Equity"
            Case "SL"
                Return "SL Student Loan Repayment"
            Case "TL"
                Return "TL Third Party Liability"
            Case "WO"
                Return "WO Overpayment Recovery"
            Case "WU"
                Return "WU Unspecified Recovery"
            Case Else
                Return ""
        End Select

    End Function


    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub


    Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBack.Click

        'Code will check to see what panel is being shown and then will make that panel go off screen and will bring the
        'panel that is previous to the originally "on screen" panel to the screen

        'This code is to handle the back button on the first set of panels
        If pnl2.Left > 0 Then

            '01/25/2012 - Code added to warn the user before the ERA information on this screen is discarded
            If MsgBox("Clicking the back button while on this screen will cause the ERA information on this screen to be removed. " &
                      "This means you will lose any changes you may have made to the posting of this ERA. " &
                      "Are you sure you wish to go back?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton2,
                      "Are you sure you wish to go back?") = MsgBoxResult.Yes Then

                pnl1.Left = 8
                pnl2.Left = -1333
                ' Going back from the second step discards the shown ERA grid and returns to the
                ' file and code selection.
                pnl3.Left = -1333

                cmdNext.Enabled = True
                cmdBack.Enabled = False
                cmdNext.Enabled = True

                cmdNext.Text = "Next"

                Me.Width = 724

            End If

        ElseIf pnl3.Left > 0 Then

            ' Going back from the report step returns to the posting grid.
            pnl1.Left = -1333
            pnl2.Left = 8
            pnl3.Left = -1333

            cmdPrint.Visible = True

            cmdNext.Enabled = True
            cmdBack.Enabled = True

            cmdPrint.Visible = True

            Me.Width = 928

        End If

    End Sub


    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNext.Click

        ' The current step is whichever panel has Left > 0. Hidden panels sit at -1333 and the
        ' shown one at 8, so every step change must move all three panels.
        If pnl1.Left > 0 Then

            If txtERAFile.Text = "" Then
                MsgBox("Please specify an electronic remittance file to continue.", MsgBoxStyle.OkOnly, "Missing ERA file")
                Exit Sub
            End If

            If Dir(WinPath(txtERAFile.Text)) = "" Then
                MsgBox("The ERA file you specified could not be located.", MsgBoxStyle.OkOnly, "Missing ERA file")
                Exit Sub
            End If

            If cboPractices.Text = "" Then
                MsgBox("Please specify a practice to post this payment to", MsgBoxStyle.OkOnly, "Missing practice")
                Exit Sub
            End If

            If cboPIP.Text = "" Then
                MsgBox("Please specify a primary insurance payment code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboPPIP.Text = "" Then
                MsgBox("Please specify a partial primary insurance payment code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboSIP.Text = "" Then
                MsgBox("Please specify a secondary insurance payment code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboPSIP.Text = "" Then
                MsgBox("Please specify a partial secondary insurance payment code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboTIP.Text = "" Then
                MsgBox("Please specify a tertiary insurance payment code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboPTIP.Text = "" Then
                MsgBox("Please specify a partial tertiary insurance payment code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboWO1.Text = "" Then
                MsgBox("Please specify a write off code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboWO2.Text = "" Then
                MsgBox("Please specify a second write off code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboNote1.Text = "" Then
                MsgBox("Please specify a note code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboNote2.Text = "" Then
                MsgBox("Please specify a second note code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            If cboACB.Text = "" Then
                MsgBox("Please specify an adjustment charge back code", MsgBoxStyle.OkOnly, "Missing Transaction Code")
                Exit Sub
            End If

            'At this point, we will write whatever defaults are in those fields to the database...
            Dim strCodeInsertText As String

            ' One ERA_DEFAULT_Codes row is kept per practice name. The existing row is updated,
            ' otherwise a new one is inserted.
            If blnDefaultCodesExist Then
                strCodeInsertText = "UPDATE " & gloV6DBName & ".dbo.ERA_DEFAULT_Codes SET " &
                                    "Default_PIP = @Default_PIP," &
                                    "Default_SIP = @Default_SIP," &
                                    "Default_TIP = @Default_TIP," &
                                    "Default_PPIP = @Default_PPIP," &
                                    "Default_PSIP = @Default_PSIP," &
                                    "Default_PTIP = @Default_PTIP," &
                                    "Default_WO1 = @Default_WO1," &
                                    "Default_WO2 = @Default_WO2," &
                                    "Default_Note1 = @Default_Note1," &
                                    "Default_Note2 = @Default_Note2," &
                                    "Default_ICB = @Default_ICB, " &
                                     "Default_ACB = @Default_ACB, " &
                                     "ERA_PATH = @ERAPath, " &
                                     "ERA_EXTENSION=@ERAEXT, " &
                                     "Mark_secondary = @MarkSecondary, " &
                                     "DEFAULT_USER = @DefaultUser, " &
                                     "IGNORE_CHARGEBACKS = @IgnoreChargebacks " &
                                     "WHERE Practice_Name = @Practice_Name"
            Else
                strCodeInsertText = "INSERT INTO " & gloV6DBName & ".dbo.ERA_DEFAULT_Codes (Practice_Name,Default_PIP,Default_SIP,Default_TIP,Default_PPIP,Default_PSIP,Default_PTIP,Default_WO1,Default_WO2,Default_Note1,Default_Note2,Default_ICB, Default_ACB, ERA_PATH, ERA_EXTENSION, MARK_SECONDARY, DEFAULT_USER, IGNORE_CHARGEBACKS)"
                strCodeInsertText &= " VALUES (@Practice_Name,@Default_PIP,@Default_SIP,@Default_TIP,@Default_PPIP,@Default_PSIP,@Default_PTIP,@Default_WO1,@Default_WO2,@Default_Note1, @Default_Note2, @Default_ICB, @Default_ACB, @ERAPath, @ERAEXT, @MarkSecondary, @DefaultUser, @IgnoreChargebacks)"
            End If

            Using cmdInsertNewDefaults As New SqlClient.SqlCommand(strCodeInsertText, cnSQL)
                ' sPracticeDBNames and iPracticeUIDs are indexed in parallel with the items of
                ' cboPractices. A blank stored name falls back to the name looked up from the UID
                ' at the same index.
                If sPracticeDBNames(cboPractices.SelectedIndex) <> "" Then
                    cmdInsertNewDefaults.Parameters.AddWithValue("@Practice_Name", sPracticeDBNames(cboPractices.SelectedIndex))
                Else
                    cmdInsertNewDefaults.Parameters.AddWithValue("@Practice_Name", GetDBNameFromUID(iPracticeUIDs(cboPractices.SelectedIndex)))
                End If

                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_PIP", cboPIP.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_SIP", cboSIP.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_TIP", cboTIP.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_PPIP", cboPPIP.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_PSIP", cboPSIP.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_PTIP", cboPTIP.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_WO1", cboWO1.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_WO2", cboWO2.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_Note1", cboNote1.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_Note2", cboNote2.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_ICB", cboICB.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@Default_ACB", cboACB.Text)
                cmdInsertNewDefaults.Parameters.AddWithValue("@ERAPath", strERABrowsePath)
                cmdInsertNewDefaults.Parameters.AddWithValue("@ERAExt", strERABrowseExtension)
                ' The check boxes are stored as 1 or 0.
                If ckCrossoverHandling.Checked Then
                    cmdInsertNewDefaults.Parameters.AddWithValue("@MarkSecondary", 1)
                Else
                    cmdInsertNewDefaults.Parameters.AddWithValue("@MarkSecondary", 0)
                End If
                If ckIgnoreChargeBacks.Checked Then
                    cmdInsertNewDefaults.Parameters.AddWithValue("@IgnoreChargeBacks", 1)
                Else
                    cmdInsertNewDefaults.Parameters.AddWithValue("@IgnoreChargeBacks", 0)
                End If
                ' A blank user code is saved as "SYSTEM".
                If cboUserCode.Text <> "" Then
                    cmdInsertNewDefaults.Parameters.AddWithValue("@DEFAULTUSER", cboUserCode.Text)
                Else
                    cmdInsertNewDefaults.Parameters.AddWithValue("@DEFAULTUSER", "SYSTEM")
                End If

                Try
                    cmdInsertNewDefaults.ExecuteNonQuery()
                    blnDefaultCodesExist = True
                Catch exError As Exception
                    MsgBox(exError.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
                    ' If saving the defaults fails, the wizard stays on the first step.
                    Exit Sub
                End Try
            End Using

            pnl1.Left = -1333
            pnl2.Left = 8
            pnl3.Left = -1333

            cmdNext.Enabled = False
            cmdBack.Enabled = True
            cmdPrint.Visible = True

            cmdNext.Text = "Post"

            blnPosted = False ' A newly loaded file has not been posted yet.
            ' The grid for the second step is filled only after the defaults have been saved.
            ShowERAFileOnFlexGrid()

            Me.Width = 1180

        ElseIf pnl2.Left > 0 Then

            ' A press within 30 seconds of the last accepted one is ignored so that posting cannot
            ' be started twice. On the first press dtLastPostButtonPressed is still the default
            ' Date, so the difference is large and the press goes through.
            If DateDiff(DateInterval.Second, dtLastPostButtonPressed, Now) > 30 Then

                dtLastPostButtonPressed = Now

                pnl1.Left = -1333
                pnl2.Left = -1333
                pnl3.Left = 8

                Me.Width = 724

                ' Posting runs only while blnPosted is False. Moving back and forward again after
                ' a post goes straight to the reports.
                If blnPosted Then
                Else
                    gbPostReportOptions.Visible = False
                    gbPrintSecondaryEOBs.Visible = False

                    lblWorkingOn.Visible = True
                    ' Refresh paints "working on" before PostThisERA runs on the UI thread.
                    ' Without it, the label would not show until posting had finished.
                    Me.Refresh()
                    PostThisERA()
                    lblWorkingOn.Visible = False

                End If

                gbPostReportOptions.Visible = True
                gbPrintSecondaryEOBs.Visible = True

                AddSecondaryPrintTolistView()

                gbPostReportOptions.Visible = True
                cmdNext.Text = "Print Reports"

            End If

        ElseIf pnl3.Left > 0 Then

            If optPrintDetailReport.Checked Then
                PrintERADetailsReport()
            Else
                PrintERAPostReport()
            End If

            If ckPrintSecondaryEOBs.Checked Then
                ' The secondary EOBs are printed only when some row is checked. FilterERAForMSP
                ' keeps only claims that match checked rows, so with none checked no claims would
                ' remain.
                If lsvSecondarysNeedingPrinting.CheckedItems.Count > 0 Then

                    'Print EOB STARTS HERE
                    PrintMSPEOBs()
                    'Print EOB FINISHES HERE

                End If
            End If

            'Code to reset the item on the form
            lblSomeAsjCodesWereMissing.Visible = False
            ' Everything from here down returns the wizard to its first step and clears the
            ' previous file's entries before the next ERA.
            lblClaimPaymentsDontMatch.Visible = False
            pnl1.Left = 8
            pnl2.Left = -1333
            pnl3.Left = -1333

            cmdPrint.Visible = False

            Me.Width = 724

            cmdNext.Text = "Next"

            txtERAFile.Text = ""
            txtDefaultNote.Text = ""
            txtCheckAmount.Text = ""
            txtChargeBacks.Text = ""

            ' The browse path and extension are cleared along with the file name. They are saved
            ' with the defaults on the next Next press.
            strERABrowsePath = ""
            strERABrowseExtension = ""

            ' Clearing blnPosted lets the next file be posted.
            blnPosted = False

            fraWelcome.Left = 10
            pnlCheck.Left = -1333

        End If

    End Sub


    Private Sub cmdPrintCMSEOB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintCMSEOB.Click
        'This code handles the printing of the CMS EOB's.

        Dim strERAText As String
        ' The whole ERA file is read into memory. PrepareTablesForEOB loads the report tables from
        ' the unfiltered text.
        Dim stReader As System.IO.StreamReader = System.IO.File.OpenText(WinPath(txtERAFile.Text))
        strERAText = stReader.ReadToEnd
        stReader.Close()

        PrepareTablesForEOB(strERAText)

        'Now that we have the information inside of the tables, we will set the report name inside of the gloRptFileName variable.  
        'This variable will then be picked up ont the following form and the report will be refreshed.  Once that is completed,
        'The report will be shown
        gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ERAS2.rpt"

        'We will show the report viewer so that we can see what it looks like ahead of being printed
        frmRptViewer.ShowDialog()

        'Once the report is closed or finished being printed, we will then close and dispose the report
        frmRptViewer.Close()
        ' Disposing the default-instance viewer means the next access to frmRptViewer creates a
        ' fresh form for the next report.
        frmRptViewer.Dispose()

    End Sub

    Private Sub lblERAOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblERAOptions.Click

        ' gloFormLoadModifier is set before the options dialog opens.
        gloFormLoadModifier = "Secondary"
        frmERAOptions.ShowDialog()

    End Sub


    ''' <summary>
    ''' This goes straight to the last step with the post report options hidden, so the next press
    ''' only prints.
    ''' </summary>
    Private Sub cmdPrintSecondaryEOBs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintSecondaryEOBs.Click


        pnl1.Left = -1333
        pnl2.Left = -1333
        pnl3.Left = 8

        Me.Width = 724

        cmdNext.Text = "Print Reports"

        gbPostReportOptions.Visible = False

    End Sub

    Private Sub cmdPrintDetailedEOB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintDetailedEOB.Click

        PrintERADetailsReport()

    End Sub

    Private Function FilterERAForMSP(ByVal strInputERAText As String) As String
        'The ERA Information will be entered into this function.
        'The ERA information will then be parsed through to determine what is actually being passed in.
        'In particular, we are looking for the CLP segments inside of the ERA.  For a normal ERA document, the CLP segment will be
        'similar to the one below...
        'CLP*1110466*4*95.52*69.8**MB*A13789438250295C03*11
        'Only the claims that are checked in the list of secondaries needing printing are kept.

        strInputERAText = strInputERAText.Replace(vbCrLf, "")

        Dim strFilteredERAText As String
        Dim asReviewERA() As String

        Dim blnPrintEOB As Boolean
        Dim blnDoNotPrint As Boolean

        Dim lngLooper As Long
        Dim lngTheLoop As Long
        Dim lngStartSTIndex As Long
        Dim lngLoopCounter As Integer

        Dim strFieldDelimiter As String
        Dim strSubfieldDelimiter As String
        Dim strReleaseToSegTerminator As String

        Dim strCLPSegment() As String

        ' After the CRLFs are removed the text starts with the fixed-length X12 ISA header, so
        ' offset 103 is its element separator, 104 the component separator and 105 the segment
        ' terminator. A file that does not begin with a full ISA segment gives wrong delimiters
        ' here.
        strFieldDelimiter = strInputERAText.Substring(103, 1)

        'The subfield delimiter is a character - and normally when we are thinking of the - character we think of the minus character - 
        'well, the subfield delimiter is also referred to as the colon : character
        'It can also be represented as a space... it is really whatever character follows the GS08 segment
        strSubfieldDelimiter = strInputERAText.Substring(104, 1)

        'The release to segment terminator is what we replace immediately ahead of the actual Segment terminator.
        strReleaseToSegTerminator = strInputERAText.Substring(105, 1)

        ' A CRLF is added after every segment terminator so that Split gives one segment per array
        ' entry, each keeping its terminator. Join with "" below then rebuilds the original text
        ' without the blanked segments.
        strInputERAText = strInputERAText.Replace(strReleaseToSegTerminator, strReleaseToSegTerminator & vbCrLf)

        asReviewERA = Split(strInputERAText, vbCrLf)

        For lngLooper = 0 To UBound(asReviewERA)
            ' Lines of 6 characters or fewer are skipped, and that includes entries already
            ' blanked. This keeps the Substring(0, 4) tests on the current line in range.
            If asReviewERA(lngLooper).Length > 6 Then
                If asReviewERA(lngLooper).Substring(0, 4) = "CLP" & strFieldDelimiter Then
                    strCLPSegment = Split(asReviewERA(lngLooper), strFieldDelimiter)

                    blnDoNotPrint = False

                    For lngLoopCounter = 0 To lsvSecondarysNeedingPrinting.Items.Count - 1
                        If lsvSecondarysNeedingPrinting.Items(lngLoopCounter).Checked Then

                            ' Subitem 5 of a list row holds the value compared with the first CLP
                            ' element. A claim is kept only when a checked row matches it, and in
                            ' that case blnDoNotPrint is True.
                            If lsvSecondarysNeedingPrinting.Items(lngLoopCounter).SubItems(5).Text = strCLPSegment(1).ToString Then
                                blnDoNotPrint = True
                                Exit For

                            End If
                        End If
                    Next

                    ' An unmatched CLP line is blanked here, and the loop below blanks the rest of
                    ' its group.
                    If Not blnDoNotPrint Then
                        asReviewERA(lngLooper) = ""
                    End If

                    For lngTheLoop = lngLooper + 1 To UBound(asReviewERA)
                        ' A claim's group runs until the next CLP, SE or PLB segment. lngLooper is
                        ' set one short of that segment so the outer For's own step lands on it
                        ' and it is examined next.
                        If asReviewERA(lngTheLoop).Substring(0, 4) = "CLP" & strFieldDelimiter Or asReviewERA(lngTheLoop).Substring(0, 3) = "SE" & strFieldDelimiter Or asReviewERA(lngTheLoop).Substring(0, 4) = "PLB" & strFieldDelimiter Then
                            lngLooper = lngTheLoop - 1
                            Exit For
                        Else
                            If blnDoNotPrint Then
                            Else
                                asReviewERA(lngTheLoop) = ""
                            End If
                        End If
                    Next

                End If
            End If

        Next

        blnPrintEOB = False

        'At this point, we have read through all of the CLP Groups in the ERA and we will now remove the transactions
        'that no longer contain any claims.

        For lngLooper = 0 To UBound(asReviewERA)
            If asReviewERA(lngLooper).Length > 6 Then
                If asReviewERA(lngLooper).Substring(0, 3) = "ST" & strFieldDelimiter Then

                    lngStartSTIndex = lngLooper
                    blnPrintEOB = False

                ElseIf asReviewERA(lngLooper).Substring(0, 4) = "CLP" & strFieldDelimiter Then

                    blnPrintEOB = True

                ElseIf asReviewERA(lngLooper).Substring(0, 3) = "SE" & strFieldDelimiter Then

                    ' An ST..SE transaction whose claims were all blanked is cleared from ST
                    ' through SE inclusive. This keeps empty transactions out of the EOB tables.
                    If Not blnPrintEOB Then
                        For lngTheLoop = lngStartSTIndex To lngLooper
                            asReviewERA(lngTheLoop) = ""
                        Next

                    End If
                End If
            End If
        Next

        strFilteredERAText = Join(asReviewERA, "")

        Return strFilteredERAText

    End Function


    Private Sub PrintMSPEOBs()
        'This code handles the printing of the CMS EOB's for the checked secondary claims.

        Dim strERAText As String
        Dim stReader As System.IO.StreamReader = System.IO.File.OpenText(WinPath(txtERAFile.Text))
        strERAText = stReader.ReadToEnd
        stReader.Close()

        ' Filtering happens before the tables are prepared, so the ERAMSP report sees only the
        ' checked secondary claims.
        strERAText = FilterERAForMSP(strERAText)

        PrepareTablesForEOB(strERAText)

        'Now that we have the information inside of the tables, we will set the report name inside of the gloRptFileName variable.  
        'This variable will then be picked up ont the following form and the report will be refreshed.  Once that is completed,
        'The report will be shown
        gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ERAMSP.rpt"

        'We will show the report viewer so that we can see what it looks like ahead of being printed
        frmRptViewer.ShowDialog()

        'Once the report is closed or finished being printed, we will then close and dispose the report
        frmRptViewer.Close()
        frmRptViewer.Dispose()

    End Sub

End Class
