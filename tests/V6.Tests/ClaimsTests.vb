Imports V6
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' The claim checker through the program's own forms (frmMain's Process New, frmCheckingProgress,
''' frmFoundError, frmPreviousFiles, frmStatus) on the V6 database of the stand-in, behind the
''' licence check (Validator mode set as a licensed frmMain leaves it), on the sample 837 files in
''' Data/; then the merge and the element rules the check rests on.
''' </summary>
<Collection("V6 database")>
Public Class ClaimsTests
    Implements IDisposable

    ''' <summary>
    ''' The folder name carries a new GUID, so each test instance has its own new-claims folder,
    ''' which Dispose deletes.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), "claims_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The Answerer's timer starts as it is created, so every dialog raised during the test is
    ''' recorded and answered.
    ''' </summary>
    Private ReadOnly answers As New Answerer

    Public Sub New(ByVal fixture As V6Database)
        gloV6DBName = "V6"
        cnSQL.ChangeDatabase(gloV6DBName)
        ' tblSettings and rSettings are assigned together, so code that reads either one sees the
        ' same row, including the path changes below.
        tblSettings = V6Database.Query("SELECT * FROM Program_Settings")
        rSettings = tblSettings.Rows(0)
        rSettings("New_Claims_Data_Path") = strFolder
        ' Only files matching *.837 in the temporary folder count as new claims for Process New.
        rSettings("New_Claims_Data_Filename") = "*.837"
        gloProgramMode = " L  "
        gloCurrentUser = "SYSTEM"
        gloFormLoadModifier = ""
        Directory.CreateDirectory(strFolder)
        For Each strTable As String In {"HISTORY", "ERRORS", "ClaimFiles", "OUTBOX", "CARRIER_SETTINGS"}
            V6Database.Query("DELETE FROM " & strTable)
        Next
        ' AV is the only carrier inserted. The sample files' claims for other payers end up under
        ' DS or XC, as the merge tests show.
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, CONTRACTOR, X_METHOD, FTP_TYPE, ALL_PAYERS) VALUES ('AV', 'Sample Clearinghouse', 'SAMPLE CH', 0, 0, 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answers.Dispose()
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            ' frmStatus is closed here, so each test's status form is a fresh default instance
            ' loaded from the cleared OUTBOX.
            If TypeOf frm Is frmStatus OrElse TypeOf frm Is frmFTP OrElse TypeOf frm Is frmPreviousFiles Then frm.Close()
        Next
        Directory.Delete(strFolder, True)
    End Sub

    ''' <summary>
    ''' CallerFilePath supplies this source file's path at compile time, so Data/ is found next to
    ''' the source rather than beside the built assembly.
    ''' </summary>
    Private Shared Function DataText(ByVal sName As String, <CallerFilePath> Optional ByVal sSource As String = "") As String
        Return File.ReadAllText(Path.Combine(Path.GetDirectoryName(sSource), "Data", sName))
    End Function

    Private Sub NewClaimFile(ByVal sName As String)
        File.WriteAllText(Path.Combine(strFolder, sName), DataText(sName))
    End Sub

    ''' <summary>Waits while frmCheckingProgress (opened by the caller) checks the files.</summary>
    Private Shared Sub WaitForCheck(ByVal actOpen As Action)
        ' The caller's action opens the progress form first. The loop then pumps messages until no
        ' frmCheckingProgress is open or 60 seconds have passed.
        actOpen()
        Dim dteEnd As Date = Now.AddSeconds(60)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until Not Application.OpenForms.Cast(Of Form).Any(Function(f) TypeOf f Is frmCheckingProgress) OrElse Now > dteEnd
        Assert.True(Now <= dteEnd, "the check did not end")
    End Sub

    ''' <summary>Checks claims_error.837 as Process New does, answering the error dialog with actAnswer.</summary>
    Private Sub CheckErrorFile(ByVal actAnswer As Action(Of frmFoundError), ByVal ParamArray aBoxAnswers() As DialogResult)
        NewClaimFile("claims_error.837")
        answers.OnError = actAnswer
        answers.Boxes(aBoxAnswers)
        ' The list is used from index 1. ReDim(1) gives two slots and leaves slot 0 unused.
        ReDim aNewClaimFilesToProcess(1)
        aNewClaimFilesToProcess(1) = Path.Combine(strFolder, "claims_error.837")
        ' Showing frmCheckingProgress starts the check on aNewClaimFilesToProcess. The Answerer
        ' handles any frmFoundError and message boxes while WaitForCheck pumps.
        WaitForCheck(Sub() V6.My.MyProject.Forms.frmCheckingProgress.Show())
    End Sub

    Private Shared Function QueuedText() As String
        ' SingleOrDefault gives Nothing when no batch of type 'C' was queued, and throws if there
        ' is more than one.
        Return V6Database.Query("SELECT RAWDATA FROM ClaimFiles WHERE ClaimFile_Type='C'").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).SingleOrDefault
    End Function

    <Fact>
    Public Sub ProcessNew_ChecksTheFile_TheCorrectedValueGoesIntoTheBatchReadyToSend()
        NewClaimFile("claims_error.837")
        ' The sample's claim charge is "12O.00", with a letter O. The answer types "120.00" and
        ' presses Change.
        answers.OnError = Sub(frm)
                              frm.txtNewValue.Text = "120.00"
                              frm.cmdChange.PerformClick()
                          End Sub
        Using frm As New frmMain
            ' The click handler is not public, so it is invoked by reflection with a Nothing
            ' sender, as the button would call it.
            WaitForCheck(Sub() GetType(frmMain).GetMethod("cmdProcessNew_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty}))
        End Using

        Assert.Empty(answers.Texts)
        ' Each error is recorded as "error|field|old value". A single entry shows the letter O was
        ' the file's only error.
        Assert.Equal({"E5500-CLM02 R|Total Claim Charge Amount|12O.00"}, answers.Errors)
        Dim strBatch As String = V6Database.Query("SELECT BATCHID, FILENAME FROM OUTBOX").Rows.Cast(Of DataRow).Single()(0).ToString
        ' The Items indexer takes a string key and looks the item up by its Name, which the status
        ' form sets to the batch number.
        Dim lvwi As ListViewItem = V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items(strBatch)
        ' The checked subitems are the carrier, the claim count, the total, the file name and the
        ' carrier again. 200.00 is the corrected 120.00 plus the other claim's 80.00.
        Assert.Equal({"AV", "2", "200.00", "AV_" & strBatch & ".837", "AV"}, {lvwi.SubItems(1).Text, lvwi.SubItems(2).Text, lvwi.SubItems(3).Text, lvwi.SubItems(5).Text, lvwi.SubItems(7).Text})
        Dim strSent As String = File.ReadAllText(Path.Combine(WinPath("C:\ProgramData\SELRABEX\V6\ANSIFiles\"), lvwi.SubItems(5).Text))
        Assert.Equal(strSent, QueuedText())
        Assert.Contains("CLM*PAT001*120.00*", strSent)
        Assert.Contains("SE*31*0001~", strSent)
        Assert.Equal("The value for Total Claim Charge Amount was changed from 12O.00 to 120.00", V6Database.Query("SELECT ACTION FROM ERRORS").Rows.Cast(Of DataRow).Single()(0))
        ' Both claims' history rows carry the batch number they were sent in.
        Assert.Equal({"PAT001|" & strBatch, "PAT002|" & strBatch}, V6Database.Query("SELECT CHARTNO, BATCH FROM HISTORY ORDER BY CHARTNO").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1)))
        ' The file read is kept for Previous Files and leaves the new-claims folder.
        Assert.Equal("claims_error.837", V6Database.Query("SELECT File_Name FROM ClaimFiles WHERE ClaimFile_Type='P'").Rows(0)(0))
        Assert.Empty(Directory.GetFiles(strFolder))
    End Sub

    <Fact>
    Public Sub ProcessNew_WithSeveralFilesListsThem_WithNoneOrNoPathSaysSo()
        Using frm As New frmMain
            Dim miClick As MethodInfo = GetType(frmMain).GetMethod("cmdProcessNew_Click", BindingFlags.Instance Or BindingFlags.NonPublic)
            miClick.Invoke(frm, {Nothing, EventArgs.Empty})
            ' With the folder empty, the caption of the last message box names the case. The same
            ' check then runs with an empty path.
            Assert.Equal("No Files Found", answers.Captions.Last)
            rSettings("New_Claims_Data_Path") = ""
            miClick.Invoke(frm, {Nothing, EventArgs.Empty})
            Assert.Equal("No Claims Path Specified", answers.Captions.Last)

            rSettings("New_Claims_Data_Path") = strFolder
            NewClaimFile("claims_error.837")
            NewClaimFile("claims_5010p.837")
            answers.OnNewFiles = Sub(frmList) answers.Listed.AddRange(frmList.lsvNewFilesFound.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
            ' With two files, frmNewFiles lists them. OnNewFiles records "name|size" and the
            ' Answerer then cancels, so nothing is checked.
            miClick.Invoke(frm, {Nothing, EventArgs.Empty})
            ' The listed sizes must match the files' real lengths. Both lists are sorted because
            ' the listing order is not asserted.
            Assert.Equal({"claims_5010p.837|" & New FileInfo(Path.Combine(strFolder, "claims_5010p.837")).Length, "claims_error.837|" & New FileInfo(Path.Combine(strFolder, "claims_error.837")).Length}, answers.Listed.OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorAnswer_Ignore_SendsTheValueAsItIs()
        CheckErrorFile(Sub(frm) frm.cmdIgnore.PerformClick())
        ' Ignore leaves the bad value with its letter O in the queued batch.
        Assert.Contains("CLM*PAT001*12O.00*", QueuedText())
        Assert.Equal("The user chose to IGNORE this error", V6Database.Query("SELECT ACTION FROM ERRORS").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ErrorAnswer_Exclude_LeavesTheClaimAndItsSubscriberOutOfTheBatch()
        CheckErrorFile(Sub(frm) frm.cmdExclude.PerformClick())
        Assert.Empty(answers.Texts)
        Dim strSent As String = QueuedText()
        Assert.DoesNotContain("PAT001", strSent)
        Assert.DoesNotContain("DOE", strSent)
        Assert.Contains("CLM*PAT002*80.00*", strSent)
        ' Leaving out the first claim and its subscriber takes the transaction set from 31
        ' segments to 21.
        Assert.Contains("SE*21*0001~", strSent)
        ' The excluded claim's history carrier becomes XC, the same code the merge gives a claim
        ' with no payer.
        Assert.Equal("XC", V6Database.Query("SELECT CARRIER FROM HISTORY WHERE CHARTNO='PAT001'").Rows(0)(0))
        Assert.Contains("This claim was EXCLUDED from the batch", V6Database.Query("SELECT ACTION FROM ERRORS").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Sub

    <Fact>
    Public Sub ErrorAnswer_ExcludeLine_LeavesOutThatLineOfThatClaimOnly()
        ' DOE's claim gets a line 2 with a bad service date; DOE's second claim has a good line 2.
        Dim fnLine As Func(Of Integer, String, String, String) = Function(n, sCode, sDate) "LX*" & n & "~" & vbCrLf & "SV1*HC:" & sCode & "*80.00*UN*1***1~" & vbCrLf & "DTP*472*D8*" & sDate & "~" & vbCrLf
        ' The bad charge is replaced by 200.00, so the invalid date "2024111X" is the only error.
        ' The added lines and the claim PAT004 are inserted before the third HL segment.
        File.WriteAllText(Path.Combine(strFolder, "claims_lines.837"), DataText("claims_error.837").Replace("12O.00", "200.00").Replace("HL*3*1*22*0~",
            fnLine(2, "99214", "2024111X") & "CLM*PAT004*160.00***11:B:1*Y*A*Y*Y~" & vbCrLf & "HI*ABK:J0300~" & vbCrLf & fnLine(1, "99215", "20241115") & fnLine(2, "99216", "20241115") & "HL*3*1*22*0~"))
        ' Exclude Detail is the answer for every error. Only one error is raised, so only the
        ' 99214 line should be dropped.
        answers.OnError = Sub(frm) frm.cmdExcludeDetail.PerformClick()
        ReDim aNewClaimFilesToProcess(1)
        aNewClaimFilesToProcess(1) = Path.Combine(strFolder, "claims_lines.837")
        WaitForCheck(Sub() V6.My.MyProject.Forms.frmCheckingProgress.Show())

        Assert.Equal(1, answers.Errors.Count)
        Dim strSent As String = QueuedText()
        Assert.DoesNotContain("99214", strSent)
        Assert.Contains("CLM*PAT001*", strSent)
        Assert.Contains("SV1*HC:99216*", strSent)
        Assert.Contains("This service detail line was EXCLUDED from the batch", V6Database.Query("SELECT ACTION FROM ERRORS").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Sub

    <Fact>
    Public Sub ErrorAnswer_Stop_QueuesNothing_AndYesSavesTheEditsSoFar()
        ' The Yes answer is queued for the message box that follows Stop.
        CheckErrorFile(Sub(frm) frm.cmdStop.PerformClick(), DialogResult.Yes)
        Assert.Equal("Save Edits Thus Far?", answers.Captions.Single)
        Assert.Empty(V6Database.Query("SELECT * FROM OUTBOX").Rows)
        ' The edits saved so far are kept as a ClaimFile_Type 'S' row for AV. The value is still
        ' uncorrected because Stop came at the first error.
        Assert.Contains("CLM*PAT001*12O.00*", V6Database.Query("SELECT RAWDATA FROM ClaimFiles WHERE ClaimFile_Type='S' AND CARRIER='AV'").Rows(0)(0).ToString)
        Assert.Equal("The user chose to STOP checking at this point", V6Database.Query("SELECT ACTION FROM ERRORS").Rows(0)(0))
        ' Stop marks every history row as excluded, so neither claim counts as sent.
        Assert.Equal({True, True}, V6Database.Query("SELECT EXCLUDED FROM HISTORY").Rows.Cast(Of DataRow).Select(Function(r) CBool(r(0))))
    End Sub

    <Fact>
    Public Sub PreviousFiles_ChecksAKeptFileAgain_OneBatchPerCarrier()
        ' The kept file is stored as type 'P' with no carrier. It is the same sample that the
        ' merge test splits between AV and DS.
        V6Database.Query("INSERT INTO ClaimFiles (ClaimFile_Date, File_Name, CARRIER, ClaimFile_Type, RAWDATA, BatchID, Claim_Count, Amount) VALUES (@D, 'claims_5010p.837', '', 'P', @R, 7, 3, 265)", "@D", Now, "@R", DataText("claims_5010p.837"))
        Dim frm As frmPreviousFiles = V6.My.MyProject.Forms.frmPreviousFiles
        frm.Show()
        Assert.Equal("claims_5010p.837", frm.lsvPreviousFiles.Items.Cast(Of ListViewItem).Single.Text)
        frm.lsvPreviousFiles.Items(0).Selected = True
        WaitForCheck(Sub() frm.cmdProcess.PerformClick())

        Assert.Empty(answers.Errors)
        ' The check makes one 'C' batch for each carrier, AV and DS, numbered 8 and 9 here. The
        ' claim with no payer goes to XC and is not in either batch.
        Assert.Equal({"AV|8|AV_8.837", "DS|9|DS_9.837"}, V6Database.Query("SELECT CARRIER, BatchID, File_Name FROM ClaimFiles WHERE ClaimFile_Type='C' ORDER BY BatchID").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1) & "|" & r(2)))
        Assert.Equal({"8", "9"}, V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
    End Sub

    <Fact>
    Public Sub Status_Send_HandsTheCheckedBatchToItsCarriersFTP()
        V6Database.Query("INSERT INTO ClaimFiles (ClaimFile_Date, File_Name, CARRIER, ClaimFile_Type, RAWDATA, BatchID, Claim_Count, Amount) VALUES (@D, 'AV_5.837', 'AV', 'C', 'ISA~', 5, 1, 125)", "@D", Now)
        V6Database.Query("INSERT INTO OUTBOX (BATCHID, FILENAME) VALUES ('5', 'AV_5.837')")
        ' The modifier applies only while frmStatus loads. It is cleared straight after so later
        ' forms do not see it.
        gloFormLoadModifier = "MAINMENU"
        Dim frm As frmStatus = V6.My.MyProject.Forms.frmStatus
        frm.Show()
        gloFormLoadModifier = ""
        Assert.True(frm.lsvReadyFiles.Items("5").Checked)
        frm.cmdSend.PerformClick()
        ' Single fails unless Send opened exactly one frmFTP. AV has X_METHOD 0 and is the carrier
        ' that form shows.
        Dim frmSend As frmFTP = Application.OpenForms.OfType(Of frmFTP).Single
        Assert.Equal("AV - Sample Clearinghouse", frmSend.cboCarrier.Text)
        Assert.Equal("", gloXmitMode)
    End Sub

    <Fact>
    Public Sub DBTMerge_SplitsTheClaimsPerCarrier_AndTheClaimWithNoPayerGoesToErrors()
        ' ReDim(0) leaves only slot 0, so the carriers found by the merge are added from index 1.
        ' That is why Skip(1) is used below.
        ReDim astrCarstoProcessAbbrs(0)
        ' InitializeTables runs before each merge, so tblHist and tblErrors below hold only that
        ' merge's rows.
        InitializeTables()
        DBTMerge(DataText("claims_5010p.837"))
        Assert.Equal({"AV", "DS"}, astrCarstoProcessAbbrs.Skip(1))
        Assert.Equal({"PAT001|AV", "PAT002|DS", "PAT003|XC"}, tblHist.Rows.Cast(Of DataRow).Select(Function(r) r("CHARTNO") & "|" & r("CARRIER")))
        Dim rowError As DataRow = tblErrors.Rows.Cast(Of DataRow).Single
        Assert.Equal({"PAT003", "XC", "The claim was excluded by the system"}, {rowError("CHARTNO"), rowError("R_CODE"), rowError("ACTION")})

        ReDim astrCarstoProcessAbbrs(0)
        InitializeTables()
        ' This file's claims all go to AV and produce no merge errors. The bad charge in it is
        ' left for the checker to catch.
        DBTMerge(DataText("claims_error.837"))
        Assert.Equal({"AV"}, astrCarstoProcessAbbrs.Skip(1))
        Assert.Equal(2, tblHist.Rows.Count)
        Assert.Empty(tblErrors.Rows)
    End Sub

    <Fact>
    Public Sub DBTMerge_ReadsLineBreaksAsTheSegmentTerminator()
        ReDim astrCarstoProcessAbbrs(0)
        InitializeTables()
        ' Every "~" plus CRLF becomes a lone LF, so LF is the only segment end. Each SV1 row keeps
        ' its LF at the end of RAWDATA.
        DBTMerge(DataText("claims_5010p.837").Replace("~" & vbCrLf, vbLf))
        Assert.Equal({"AV", "DS"}, astrCarstoProcessAbbrs.Skip(1))
        Assert.Equal({"PAT001|AV", "PAT002|DS", "PAT003|XC"}, tblHist.Rows.Cast(Of DataRow).Select(Function(r) r("CHARTNO") & "|" & r("CARRIER")))
        Dim astrSV1 = tblClaimData.Rows.Cast(Of DataRow).Select(Function(r) r("RAWDATA").ToString).Where(Function(sRaw) sRaw.StartsWith("SV1*"))
        Assert.Equal(3, astrSV1.Count)
        Assert.All(astrSV1, Sub(sRaw) Assert.EndsWith("*1***1" & vbLf, sRaw))
    End Sub

    <Fact>
    Public Sub CheckElement_AppliesRequiredLengthTypeAndFormat()
        ' WHERE 1=0 returns no rows but gives the table MATRIX_5010P's schema, so NewRow has real
        ' REQ, MIN, SIZE, TYPE and FORMAT columns.
        Dim tblMatrix As DataTable = V6Database.Query("SELECT * FROM MATRIX_5010P WHERE 1=0")
        Dim Rule = Function(strReq As String, iMin As Integer, iSize As Integer, strType As String, strFormat As String)
                       Dim r As DataRow = tblMatrix.NewRow
                       r("REQ") = strReq : r("MIN") = iMin : r("SIZE") = iSize : r("TYPE") = strType : r("FORMAT") = strFormat
                       Return r
                   End Function
        Dim frm As frmCheckingProgress = V6.My.MyProject.Forms.frmCheckingProgress
        ' An empty value is an error ("E") only when REQ is "R". With "S" it passes with an empty
        ' result.
        Assert.Equal("E", frm.CheckElement(Rule("R", 1, 60, "AN", ""), ""))
        Assert.Equal("", frm.CheckElement(Rule("S", 1, 60, "AN", ""), ""))
        ' MIN and SIZE bound the length: "W" is shorter than 2, and "ABCD" is longer than 3.
        Assert.Equal("E", frm.CheckElement(Rule("R", 2, 80, "AN", ""), "W"))
        Assert.Equal("E", frm.CheckElement(Rule("R", 1, 3, "AN", ""), "ABCD"))
        Assert.Equal("", frm.CheckElement(Rule("R", 1, 18, "R", ""), "125.5"))
        ' Type "R" accepts a decimal such as "125.5" but rejects the letter O. Type "N0" rejects a
        ' decimal point.
        Assert.Equal("E", frm.CheckElement(Rule("R", 1, 18, "R", ""), "12O.00"))
        Assert.Equal("E", frm.CheckElement(Rule("R", 1, 9, "N0", ""), "1.5"))
        Assert.Equal("", frm.CheckElement(Rule("R", 8, 35, "DT", "CCYYMMDD"), "20241115"))
        ' A CCYYMMDD date has to be a real date, so month 13 fails. In the ID rule, "N" in the
        ' format stands for a digit, so "A" fails.
        Assert.Equal("E", frm.CheckElement(Rule("R", 8, 35, "DT", "CCYYMMDD"), "20241350"))
        Assert.Equal("", frm.CheckElement(Rule("R", 9, 9, "ID", "NNNNNNNNN"), "787010000"))
        Assert.Equal("E", frm.CheckElement(Rule("R", 9, 9, "ID", "NNNNNNNNN"), "78701000A"))
    End Sub

    ''' <summary>
    ''' Answers the dialogs the check raises: the error dialog by OnError (recording "error|field|
    ''' value"), frmNewFiles by OnNewFiles and then Cancel, message boxes by the queued answers
    ''' (then OK), recording their captions and texts.
    ''' </summary>
    Private NotInheritable Class Answerer
        Implements IDisposable
        Public ReadOnly Texts As New List(Of String)
        Public ReadOnly Captions As New List(Of String)
        Public ReadOnly Errors As New List(Of String)
        Public ReadOnly Listed As New List(Of String)
        ''' <summary>
        ''' The default answer is Ignore, so tests that do not set OnError let every error through
        ''' unchanged.
        ''' </summary>
        Public OnError As Action(Of frmFoundError) = Sub(frm) frm.cmdIgnore.PerformClick()
        Public OnNewFiles As Action(Of frmNewFiles)
        ''' <summary>
        ''' Boxes replaces the queue. Its answers are used in the order the message boxes appear,
        ''' and OK is used once they run out.
        ''' </summary>
        Private qAnswers As New Queue(Of DialogResult)
        ''' <summary>
        ''' Message boxes are answered once each, through this set. The error and new-files dialogs
        ''' are guarded instead by being modal with DialogResult still None.
        ''' </summary>
        Private ReadOnly hsAnswered As New HashSet(Of Form)
        ''' <summary>
        ''' A 20 ms WinForms timer answers dialogs from inside their modal loops while WaitForCheck
        ''' or a clicked handler pumps messages.
        ''' </summary>
        Private WithEvents tmrAnswer As New Timer With {.Interval = 20, .Enabled = True}

        Public Sub Boxes(ByVal ParamArray aAnswers() As DialogResult)
            qAnswers = New Queue(Of DialogResult)(aAnswers)
        End Sub

        Private Sub tmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnswer.Tick
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                If Not frm.Visible Then Continue For
                If frm.GetType.Name = "MessageBoxForm" AndAlso hsAnswered.Add(frm) Then
                    Captions.Add(frm.Text)
                    Texts.Add(CStr(frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                    ' Setting DialogResult closes the modal box with that result.
                    frm.DialogResult = If(qAnswers.Count > 0, qAnswers.Dequeue, DialogResult.OK)
                ElseIf TypeOf frm Is frmFoundError AndAlso frm.Modal AndAlso frm.DialogResult = DialogResult.None Then
                    Dim frmError As frmFoundError = DirectCast(frm, frmFoundError)
                    Errors.Add(frmError.lblError.Text & "|" & frmError.lblFieldName.Text & "|" & frmError.lblOldValue.Text)
                    OnError(frmError)
                ElseIf TypeOf frm Is frmNewFiles AndAlso frm.Modal AndAlso frm.DialogResult = DialogResult.None Then
                    OnNewFiles(DirectCast(frm, frmNewFiles))
                    ' After OnNewFiles has read the list, Cancel closes frmNewFiles, so no file is
                    ' processed.
                    DirectCast(frm, frmNewFiles).cmdCancel.PerformClick()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            tmrAnswer.Dispose()
        End Sub
    End Class

End Class
