Imports V6
Imports System.IO
Imports System.Runtime.CompilerServices

''' <summary>
''' The mail screen's jobs on the sample reports in Data/, and the classification they rest on.
''' </summary>
Public Class MailTests

    ''' <summary>
    ''' CallerFilePath gives the caller's source file path at compile time. The Data folder beside
    ''' that source file is therefore found without relying on the working directory.
    ''' </summary>
    Friend Shared Function DataFile(ByVal sName As String, <CallerFilePath> Optional ByVal sSource As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(sSource), "Data", sName)
    End Function

    ''' <summary>
    ''' The file is read as bytes and decoded as ASCII, so even the zip sample becomes a string that
    ''' GetFileData can classify. Any byte above 127 becomes a question mark.
    ''' </summary>
    Private Shared Function ReadAscii(ByVal sName As String) As String
        Return System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(DataFile(sName)))
    End Function

    <Fact>
    Public Sub GetFileData_ReadsTheFirstCheckOfAnEraAndListsEveryCheck()
        ' GetFileData reports through module-level globals, which are read back below.
        GetFileData(ReadAscii("era_two_checks.835"))
        Assert.Equal("ERA", sgloMailFileType)
        Assert.Equal(101, igloMailBatchID)
        ' Every check in the ERA is listed, while the single-check fields hold the first check.
        Assert.Equal(New String() {"CHK1001", "CHK1002"}, astrERACheckNumbers)
        Assert.Equal("CHK1001", sgloCheckNumber)
        Assert.Equal(150.25D, igloMailAmount)
        Assert.Equal("CHK", sgloPayType)
        Assert.Equal("11/28/2026", sgloERACheckDate)
        Assert.Equal("ACME HEALTH PLAN", sgloPayer)
        Assert.Equal("SMITH CLINIC", sgloPayee)
        Assert.Equal("1234567893", sgloPayeeNPI)
    End Sub

    <Fact>
    Public Sub GetFileData_ClassifiesOtherKindsAndResetsTheEraValues()
        ' An ERA is read first, so the 277 that follows must clear the ERA's check number and
        ' check list.
        GetFileData(ReadAscii("era_two_checks.835"))
        GetFileData(ReadAscii("claim_status.277"))
        Assert.Equal("277", sgloMailFileType)
        Assert.Equal(102, igloMailBatchID)
        Assert.Equal("", sgloCheckNumber)
        Assert.Empty(astrERACheckNumbers)
        GetFileData(ReadAscii("eligibility.271"))
        Assert.Equal("271", sgloMailFileType)
        GetFileData(ReadAscii("reports.zip"))
        Assert.Equal("ZIP", sgloMailFileType)
        GetFileData(ReadAscii("carrier_notice.txt"))
        Assert.Equal("TEXT", sgloMailFileType)
        ' Plain text carries no batch, so the batch ID reads 0.
        Assert.Equal(0, igloMailBatchID)
        ' An ISA too short for its fixed header is plain text.
        GetFileData("ISA*00*short~")
        Assert.Equal("TEXT", sgloMailFileType)
    End Sub

End Class

''' <summary>
''' The mail screen's jobs, through frmMail as frmMain opens it, on the V6 database in the stand-in.
''' Each test starts with an empty mailbox and a fresh download folder.
''' </summary>
<Collection("V6 database")>
Public Class MailScreenTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a download folder of its own, so files and imports do not leak between tests.
    ''' </summary>
    Private ReadOnly sDownloads As String

    ' The program's default instances, as its own code reaches them.
    Private Shared ReadOnly Property frmMail As frmMail
        Get
            Return V6.My.MyProject.Forms.frmMail
        End Get
    End Property

    Private Shared ReadOnly Property frmMailRules As frmMailRules
        Get
            Return V6.My.MyProject.Forms.frmMailRules
        End Get
    End Property

    ''' <summary>
    ''' Runs before each test. It empties the mailbox tables but keeps the fixed ALL and UNREADMAIL
    ''' folders.
    ''' </summary>
    Public Sub New(ByVal fixture As V6Database)
        cnSQL.ChangeDatabase(gloV6DBName)
        V6Database.Query("DELETE FROM MAIL; DELETE FROM ELIGIBILITY_RESPONSES; DELETE FROM MAIL_RULES; DELETE FROM MAILBOX_FOLDERS WHERE KEY_NAME NOT IN ('ALL','UNREADMAIL')")
        ' Column 1 of the settings row is the download folder that the mail screen imports from.
        rSettings = V6Database.Query("SELECT * FROM Program_Settings").Rows(0)
        sDownloads = Path.Combine(Path.GetTempPath(), "v6mail-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDownloads)
        rSettings(1) = sDownloads
        ' An empty flag opens the screen interactively; the auto-check test sets it to MAIL.
        gloAutoMailCheck = ""
    End Sub

    ''' <summary>
    ''' Closes the screen before deleting the folder it imports from. The delete is recursive, so
    ''' any subfolder goes too.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMail()
        Directory.Delete(sDownloads, True)
    End Sub

    ''' <summary>Closes the mail screen and lets Mono finish closing it before anything else runs.</summary>
    Private Sub CloseMail()
        ' Checks the open forms first, because reading the property while none is open would
        ' create a new form only to close it.
        If Application.OpenForms.OfType(Of frmMail).Any() Then frmMail.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Copies sample files into the download folder under their own names, as if just downloaded. A
    ''' file already there makes File.Copy throw.
    ''' </summary>
    Private Sub Download(ByVal ParamArray asNames() As String)
        For Each sName As String In asNames
            File.Copy(MailTests.DataFile(sName), Path.Combine(sDownloads, sName))
        Next
    End Sub

    ''' <summary>Opens the mail screen as frmMain's Mail button does: a child of the shown main window.</summary>
    Private Shared Sub ShowMail()
        Dim frmMainWindow As frmMain = MainWindowTests.ShowMainWindow()
        ' Invokes the private click handler by reflection, with no sender.
        GetType(frmMain).GetMethod("cmdMail_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frmMainWindow, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Opens the mail screen (importing the download folder) on the All Mail folder.</summary>
    Private Sub OpenMailOnAll()
        ShowMail()
        ' ALL lists every mail, whatever its folder.
        frmMail.tvwFolders.SelectedNode = frmMail.tvwFolders.Nodes("ALL")
    End Sub

    Private Sub SelectRow(ByVal sName As String)
        ' The selection is cleared first, so only rows with that name end up selected, and every
        ' row with that name is selected.
        frmMail.flxMail.ClearSelection()
        For Each r As DataGridViewRow In frmMail.flxMail.Rows
            If r.Cells(frmMail.colName.Index).Value.ToString = sName Then r.Selected = True
        Next
    End Sub

    ''' <summary>Reads the selected mail; returns what the modal report viewer showed, and closes it.</summary>
    Private Shared Function ReadShowingReport() As String
        ' The viewer is modal, so PerformClick does not return while it is open. The timer is
        ' started before the click and ticks inside the viewer's loop, where it copies the text of
        ' the viewer's first control and closes it. If no viewer opens, the result is empty.
        Dim sReport As String = ""
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     For Each frm As frmRptViewer In Application.OpenForms.OfType(Of frmRptViewer).ToList()
                                         sReport = frm.CrystalReportViewer1.Controls(0).Text
                                         frm.Close()
                                     Next
                                 End Sub
            tmr.Start()
            frmMail.cmdRead.PerformClick()
        End Using
        Return sReport
    End Function

    Private Function Mail(ByVal sName As String) As DataRow
        ' Returns Nothing when the mail is absent; when several rows share the name, the first is
        ' returned.
        Dim tbl As DataTable = V6Database.Query("SELECT * FROM MAIL WHERE NAME=@Name", "@Name", sName)
        If tbl.Rows.Count = 0 Then Return Nothing
        Return tbl.Rows(0)
    End Function

    <Fact>
    Public Sub AutoMailCheck_ImportsEachKindSplitsTheEraAndCloses()
        ' Four files: a two-check ERA, a 277, a text notice and a zip.
        Download("era_two_checks.835", "claim_status.277", "carrier_notice.txt", "reports.zip")
        ' MAIL puts the screen in automatic mode, where it imports and then closes itself. The
        ' loop pumps messages for up to five seconds until it has closed.
        gloAutoMailCheck = "MAIL"
        ShowMail()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While Application.OpenForms.OfType(Of frmMail).Any() AndAlso sw.ElapsedMilliseconds < 5000
            Application.DoEvents()
        Loop

        Assert.False(Application.OpenForms.OfType(Of frmMail).Any())
        ' The automatic run clears its flag, and every downloaded file has left the folder.
        Assert.Equal("", gloAutoMailCheck)
        Assert.Empty(Directory.GetFiles(sDownloads))
        Dim rCheck1 As DataRow = Mail("era_two_checks.835_CHK1001.era")
        Assert.Equal("ERA", rCheck1("Report_Type"))
        Assert.Equal(150.25D, CDec(rCheck1("EOB_Amount")))
        Assert.Equal(New Date(2026, 11, 28), CDate(rCheck1("EOB_CHECK_DATE")))
        Assert.Equal("ACME HEALTH PLAN", rCheck1("EOB_Payer"))
        Assert.Equal(101, CInt(rCheck1("Batch_ID")))
        Assert.DoesNotContain("CHK1002", rCheck1("Report_Data").ToString)
        Assert.Equal(75D, CDec(Mail("era_two_checks.835_CHK1002.era")("EOB_Amount")))
        Assert.Equal("277", Mail("claim_status.277")("Report_Type"))
        Assert.Equal(".txt", Mail("carrier_notice.txt")("Report_Type"))
        ' The zip's two files were imported as mails of their own, under their own names.
        Assert.Equal("277", Mail("zipped_status.277")("Report_Type"))
        Assert.Equal(".txt", Mail("zipped_notice.txt")("Report_Type"))
        ' 2 ERA checks + the 277 + the text notice + 2 files from the zip = 6. Neither the ERA
        ' file nor the zip is a row itself.
        Assert.Equal(6, V6Database.Query("SELECT * FROM MAIL").Rows.Count)
    End Sub

    <Fact>
    Public Sub Import_PutsA271InEligibilityResponses()
        Download("eligibility.271")
        ' The import as Load runs it, on a form not shown: Process271Files, which runs after the
        ' import, is the eligibility issue's and may throw here until that lands.
        Using frm As New frmMail
            Try
                GetType(frmMail).GetMethod("ImportReportsFromDownloadFolder", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)
            Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is NotImplementedException AndAlso ex.InnerException.Message.StartsWith("Eligibility:")
            End Try
        End Using
        ' The 271 went to ELIGIBILITY_RESPONSES under the batch 103 read from its file, and not
        ' into MAIL.
        Dim tbl As DataTable = V6Database.Query("SELECT * FROM ELIGIBILITY_RESPONSES")
        Assert.Equal(1, tbl.Rows.Count)
        Assert.Equal(103, CInt(tbl.Rows(0)("BATCH_ID")))
        Assert.Equal(0, V6Database.Query("SELECT * FROM MAIL").Rows.Count)
    End Sub

    <Fact>
    Public Sub ReadMarkUnreadAndDelete()
        Download("carrier_notice.txt", "claim_status.277")
        OpenMailOnAll()
        SelectRow("carrier_notice.txt")
        ' Reading shows a text report in the preview box and stamps First_Viewed.
        frmMail.cmdRead.PerformClick()
        Assert.Contains("Claims acknowledgment report", frmMail.rtb.Text)
        Assert.False(IsDBNull(Mail("carrier_notice.txt")("First_Viewed")))

        ' Mark Unread sets First_Viewed back to null.
        frmMail.cmdMarkUnread.PerformClick()
        Assert.True(IsDBNull(Mail("carrier_notice.txt")("First_Viewed")))

        ' A 277 is read as its claim status translation and shown as the claim status report
        ' (277Schema.xsd and ClaimStatus.rpt beside the program): the viewer is modal, so a timer
        ' reads what it shows and closes it.
        SelectRow("claim_status.277")
        Dim sReport As String = ReadShowingReport()
        Assert.Contains("ANSI 277 Claim Status Report", frmMail.rtb.Text)
        Assert.Contains("CLAIM1001", sReport)
        Assert.Contains("Accepted for processing.", sReport)

        ' Answering No leaves the mail in place. Answering Yes deletes it, and one mail stays in
        ' the list.
        Using New Answerer("No")
            frmMail.cmdDelete.PerformClick()
        End Using
        Assert.NotNull(Mail("claim_status.277"))
        Using New Answerer("Yes")
            frmMail.cmdDelete.PerformClick()
        End Using
        Assert.Null(Mail("claim_status.277"))
        Assert.Equal(1, frmMail.flxMail.Rows.Count)
    End Sub

    <Fact>
    Public Sub FolderAddedMailSentToItAndFolderRemoved()
        Download("carrier_notice.txt")
        OpenMailOnAll()
        ' With no node selected, the new folder goes to the top level. With a node selected, it
        ' becomes that node's subfolder, as the drag test uses.
        frmMail.tvwFolders.SelectedNode = Nothing
        ' The Answerer types Payers into the input box and clicks OK.
        Using New Answerer("OK", "Payers")
            frmMail.cmdAddFolder.PerformClick()
        End Using
        ' The key is the folder name in capitals.
        Assert.Equal("Payers", V6Database.Query("SELECT NAME FROM MAILBOX_FOLDERS WHERE KEY_NAME='PAYERS'").Rows(0)(0))

        frmMail.tvwFolders.SelectedNode = frmMail.tvwFolders.Nodes("ALL")
        SelectRow("carrier_notice.txt")
        ' The test takes the new folder to be the last Send To Folder entry.
        frmMail.mnuSendToFolder.DropDownItems(frmMail.mnuSendToFolder.DropDownItems.Count - 1).PerformClick()
        Assert.Equal("PAYERS", Mail("carrier_notice.txt")("Folder"))

        frmMail.tvwFolders.SelectedNode = frmMail.tvwFolders.Nodes("PAYERS")
        ' Selecting the folder lists just the one mail sent to it.
        Assert.Equal(1, frmMail.flxMail.Rows.Count)
        Using New Answerer("Yes")
            frmMail.cmdRemoveFolder.PerformClick()
        End Using
        Assert.Equal(0, V6Database.Query("SELECT * FROM MAILBOX_FOLDERS WHERE KEY_NAME='PAYERS'").Rows.Count)
        ' Nodes(key) returns Nothing once the node is gone.
        Assert.Null(frmMail.tvwFolders.Nodes("PAYERS"))
    End Sub

    ''' <summary>
    ''' A folder dragged over itself (the node selected as the drag starts) and over its subfolder, the
    ''' mouse moving twice within each, as the tree raises DragOver; then mail rows over no folder.
    ''' </summary>
    <Fact>
    Public Sub AFolderIsNeverDroppedIntoItselfOrItsSubfolderNorMailOntoNoFolder()
        OpenMailOnAll()
        frmMail.tvwFolders.SelectedNode = Nothing
        Using New Answerer("OK", "Payers")
            frmMail.cmdAddFolder.PerformClick()
        End Using
        Dim nodPayers As TreeNode = frmMail.tvwFolders.Nodes("PAYERS")
        frmMail.tvwFolders.SelectedNode = nodPayers
        ' Payers is selected, so Medicare is added under it.
        Using New Answerer("OK", "Medicare")
            frmMail.cmdAddFolder.PerformClick()
        End Using
        ' Expanded so that the subfolder's node has bounds on screen.
        nodPayers.ExpandAll()
        frmMail.tvwFolders.SelectedNode = nodPayers
        ' The private DragOver handler, invoked with the arguments the tree would raise.
        Dim miDragOver As Reflection.MethodInfo = GetType(frmMail).GetMethod("tvwFolders_DragOver", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' Each target is visited twice: first Payers itself, then its Medicare subfolder.
        For Each nodTarget As TreeNode In {nodPayers, nodPayers, nodPayers.Nodes(0), nodPayers.Nodes(0)}
            ' Two pixels inside the node, in screen coordinates, because DragEventArgs carries
            ' screen positions.
            Dim ptAt As Drawing.Point = frmMail.tvwFolders.PointToScreen(New Drawing.Point(nodTarget.Bounds.Left + 2, nodTarget.Bounds.Top + 2))
            ' The dragged data is the Payers node, with Move both offered and asked for.
            Dim e As New DragEventArgs(New DataObject(nodPayers), 0, ptAt.X, ptAt.Y, DragDropEffects.Move, DragDropEffects.Move)
            miDragOver.Invoke(frmMail, {frmMail.tvwFolders, e})
            ' The handler selects the node under the mouse and refuses the drop with None.
            Assert.Same(nodTarget, frmMail.tvwFolders.SelectedNode)
            Assert.Equal(DragDropEffects.None, e.Effect)
        Next
        ' Mail rows over the empty space below the folders have nowhere to go.
        Dim ptEmpty As Drawing.Point = frmMail.tvwFolders.PointToScreen(New Drawing.Point(2, frmMail.tvwFolders.ClientSize.Height - 2))
        ' The mail rows are offered under the format name of the grid's selected row collection.
        Dim eRows As New DragEventArgs(New DataObject("System.Windows.Forms.DataGridViewSelectedRowCollection", frmMail.flxMail.SelectedRows), 0, ptEmpty.X, ptEmpty.Y, DragDropEffects.Copy, DragDropEffects.Copy)
        miDragOver.Invoke(frmMail, {frmMail.tvwFolders, eRows})
        Assert.Equal(DragDropEffects.None, eRows.Effect)
    End Sub

    <Fact>
    Public Sub RuleSavedInTheEditorIsAppliedAtTheNextLoad()
        ' Mail that came while there were no rules is stamped checked, so a later rule leaves it be.
        File.Copy(MailTests.DataFile("claim_status.277"), Path.Combine(sDownloads, "old_status.277"))
        ' The first load imports old_status.277 while no rule exists. Closing the screen lets the
        ' next load start again from the download folder.
        OpenMailOnAll()
        CloseMail()
        frmMailRules.Show()
        ' The editor's grid is bound to a DataTable, so the rule is added as a row of that table
        ' and then saved.
        Dim tbl As DataTable = CType(frmMailRules.gridRules.DataSource, DataTable)
        Dim rRule As DataRow = tbl.NewRow()
        rRule("PRIORITY") = 1 : rRule("RuleName") = "277s" : rRule("FileType") = "277"
        ' The rule has three actions: a note, a status code, and marking the mail read.
        rRule("Action_Add_Note") = "claim status" : rRule("Action_Assign_Status") = "CHECK" : rRule("Action_Mark_Read") = 1
        tbl.Rows.Add(rRule)
        frmMailRules.cmdSave.PerformClick()
        Assert.Equal(1, V6Database.Query("SELECT * FROM MAIL_RULES WHERE FILETYPE='277'").Rows.Count)

        Download("claim_status.277", "carrier_notice.txt")
        ' The mark-read time goes into the batch as text that SQL Server reads whatever the
        ' machine's date format (Korean puts the AM/PM word in its dates).
        Dim ciMachine As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is switched around the load only. Finally restores the machine's culture
        ' even when the load throws.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
        Using oAnswer As New Answerer("OK")
            Try
                OpenMailOnAll()
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = ciMachine
            End Try
            ' No box opened, so the batch holding the mark-read time ran without error.
            Assert.Empty(oAnswer.Texts)
        End Using
        Assert.False(IsDBNull(Mail("claim_status.277")("First_Viewed")))
        ' old_status keeps an empty note and the new 277 gets all three actions. The text mail
        ' matches no rule, yet it is still stamped RULES_CHECKED.
        Assert.Equal("", Mail("old_status.277")("Note"))
        Assert.Equal("claim status", Mail("claim_status.277")("Note"))
        Assert.Equal("CHECK", Mail("claim_status.277")("Status_Code"))
        Assert.Equal("", Mail("carrier_notice.txt")("Note"))
        Assert.False(IsDBNull(Mail("carrier_notice.txt")("RULES_CHECKED")))
    End Sub

    <Fact>
    Public Sub SearchFindsAnEraByCheckNumberAndTheReportText()
        Download("era_two_checks.835", "carrier_notice.txt")
        OpenMailOnAll()
        ' The three rows are the two ERA check mails and the notice.
        Assert.Equal(3, frmMail.flxMail.Rows.Count)
        ' Index 1 searches by check number and index 0 by report text, as the two searches here
        ' use them.
        frmMail.cboSearchMail.SelectedIndex = 1
        frmMail.txtSearchFor.Text = "CHK1002"
        frmMail.mnuSearch.PerformClick()
        Assert.Equal(1, frmMail.flxMail.Rows.Count)
        Assert.Equal("era_two_checks.835_CHK1002.era", frmMail.flxMail.Rows(0).Cells(frmMail.colName.Index).Value)
        frmMail.cboSearchMail.SelectedIndex = 0
        frmMail.txtSearchFor.Text = "acknowledgment"
        frmMail.mnuSearch.PerformClick()
        Assert.Equal("carrier_notice.txt", frmMail.flxMail.Rows(0).Cells(frmMail.colName.Index).Value)
    End Sub

    <Fact>
    Public Sub NoteAndPropertiesAreEditedThroughTheirDialogs()
        Download("carrier_notice.txt")
        OpenMailOnAll()
        SelectRow("carrier_notice.txt")
        ' The note dialog gets the typed text and OK.
        Using New Answerer("OK", "call the payer")
            frmMail.mnuEditNote.PerformClick()
        End Using
        Assert.Equal("call the payer", Mail("carrier_notice.txt")("Note"))
        ' The properties dialog renames the mail, and both the table row and the grid show the new
        ' name.
        Using New Answerer("OK", "notice.txt")
            frmMail.mnuMailProperties.PerformClick()
        End Using
        Assert.NotNull(Mail("notice.txt"))
        Assert.Equal("notice.txt", frmMail.flxMail.Rows(0).Cells(frmMail.colName.Index).Value)
    End Sub

    <Fact>
    Public Sub FolderRenamedInTheEditDialog()
        OpenMailOnAll()
        frmMail.tvwFolders.SelectedNode = Nothing
        Using New Answerer("OK", "Payers")
            frmMail.cmdAddFolder.PerformClick()
        End Using
        frmMail.tvwFolders.SelectedNode = frmMail.tvwFolders.Nodes("PAYERS")
        Using New Answerer("OK", "Medicare")
            frmMail.cmdEditFolder.PerformClick()
        End Using
        ' The key stays PAYERS; only the displayed name changes, both in the table and on the
        ' node.
        Assert.Equal("Medicare", V6Database.Query("SELECT NAME FROM MAILBOX_FOLDERS WHERE KEY_NAME='PAYERS'").Rows(0)(0))
        Assert.Equal("Medicare", frmMail.tvwFolders.Nodes("PAYERS").Text)
    End Sub

    <Fact>
    Public Sub ArchivedMailLeavesTheList()
        Download("carrier_notice.txt", "claim_status.277")
        OpenMailOnAll()
        ' Backdates one mail, so the archive date below falls after it but not after the other
        ' mail.
        V6Database.Query("UPDATE MAIL SET REPORT_DATE=@Old WHERE NAME='carrier_notice.txt'", "@Old", New Date(2020, 1, 1))
        V6.My.MyProject.Forms.frmArchiveMail.Show()
        V6.My.MyProject.Forms.frmArchiveMail.dtpArchiveBefore.Value = New Date(2021, 1, 1)
        Using New Answerer("OK")
            V6.My.MyProject.Forms.frmArchiveMail.cmdArchive.PerformClick()
        End Using
        Assert.Equal(1, CInt(Mail("carrier_notice.txt")("ARCHIVED")))
        Assert.True(IsDBNull(Mail("claim_status.277")("ARCHIVED")))
        ' The list refreshes after the archive. The loop pumps messages for up to three seconds
        ' until one row is left.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While frmMail.flxMail.Rows.Count <> 1 AndAlso sw.ElapsedMilliseconds < 3000
            Application.DoEvents()
        Loop
        Assert.Equal("claim_status.277", frmMail.flxMail.Rows(0).Cells(frmMail.colName.Index).Value)
    End Sub

    <Fact>
    Public Sub StatusCodeSavedInTheEditorIsOfferedOnTheMailScreen()
        Dim frmCodes As frmMailStatusCodes = V6.My.MyProject.Forms.frmMailStatusCodes
        frmCodes.Show()
        ' The code is added as a row of the editor's bound table and then saved.
        Dim tbl As DataTable = CType(frmCodes.gridStatusCodes.DataSource, DataTable)
        Dim rCode As DataRow = tbl.NewRow()
        rCode("STATUS_CODE") = "PAID" : rCode("TEXT_COLOR") = "Green" : rCode("BACK_COLOR") = "White"
        tbl.Rows.Add(rCode)
        frmCodes.cmdSave.PerformClick()
        Assert.Equal("Green", V6Database.Query("SELECT TEXT_COLOR FROM MAIL_STATUS_CODES WHERE STATUS_CODE='PAID'").Rows(0)(0))
        OpenMailOnAll()
        ' The status combo column of the mail grid offers the saved code.
        Assert.Contains("PAID", frmMail.colStatusCode.Items.Cast(Of Object).Select(Function(o) o.ToString))
        ' Removed afterwards, because the constructor does not clear status codes.
        V6Database.Query("DELETE FROM MAIL_STATUS_CODES WHERE STATUS_CODE='PAID'")
    End Sub

    <Fact>
    Public Sub AnEraImportedTwiceGetsNumberedNames()
        Download("era_two_checks.835")
        OpenMailOnAll()
        CloseMail()
        ' The second import of the same ERA finds its split names taken, so it adds (1) before
        ' .era.
        Download("era_two_checks.835")
        OpenMailOnAll()
        Assert.NotNull(Mail("era_two_checks.835_CHK1001(1).era"))
        Assert.NotNull(Mail("era_two_checks.835_CHK1002(1).era"))
    End Sub

    <Fact>
    Public Sub AMissingDownloadFolderImportsNothing()
        ' Points the download folder at one that does not exist; the screen still opens and lists
        ' no mail.
        rSettings(1) = Path.Combine(sDownloads, "missing")
        OpenMailOnAll()
        Assert.Equal(0, frmMail.flxMail.Rows.Count)
    End Sub

    <Fact>
    Public Sub TheFixedFoldersCannotBeRemoved()
        OpenMailOnAll()
        ' With ALL selected, removal is refused with a message, and the row stays.
        Using oAnswer As New Answerer("OK")
            frmMail.cmdRemoveFolder.PerformClick()
            Assert.Contains("You cannot delete the All Reports folder", oAnswer.Texts)
        End Using
        Assert.Equal(1, V6Database.Query("SELECT * FROM MAILBOX_FOLDERS WHERE KEY_NAME='ALL'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ClickingARowPreviewsAndMarksThatRow()
        Download("carrier_notice.txt", "claim_status.277")
        rSettings(46) = 1
        OpenMailOnAll()
        ' claim_status.277 is selected first, so the click must preview and mark the clicked row,
        ' not the selected one.
        SelectRow("claim_status.277")
        Dim r As DataGridViewRow = frmMail.flxMail.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells(frmMail.colName.Index).Value.ToString = "carrier_notice.txt")
        ' The grid's own handling of a left click on the row's name cell.
        Dim rc As Drawing.Rectangle = frmMail.flxMail.GetCellDisplayRectangle(frmMail.colName.Index, r.Index, False)
        ' A left button, one click, five pixels into the cell and half way down.
        Dim oClick As New MouseEventArgs(MouseButtons.Left, 1, rc.X + 5, rc.Y + rc.Height \ 2, 0)
        ' OnMouseDown and OnMouseUp are protected, so reflection calls them on the grid as a real
        ' click would.
        For Each sHandler As String In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(sHandler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frmMail.flxMail, {oClick})
        Next
        Application.DoEvents()
        Assert.Contains("Claims acknowledgment report", frmMail.rtb.Text)
        Assert.False(IsDBNull(Mail("carrier_notice.txt")("First_Viewed")))
        ' The row that was selected before the click stays unread.
        Assert.True(IsDBNull(Mail("claim_status.277")("First_Viewed")))
    End Sub

    <Fact>
    Public Sub StatusPickedInTheGridIsSavedAndColoursTheRow()
        ' Deletes first, so a leftover row from an earlier run cannot break the insert.
        V6Database.Query("DELETE FROM MAIL_STATUS_CODES WHERE STATUS_CODE='POSTED'; INSERT INTO MAIL_STATUS_CODES (STATUS_CODE, TEXT_COLOR, BACK_COLOR) VALUES ('POSTED', 'Blue', 'Yellow')")
        Download("carrier_notice.txt")
        OpenMailOnAll()
        ' The status column is made visible so that its cell can be edited.
        frmMail.colStatusCode.Visible = True
        frmMail.flxMail.CurrentCell = frmMail.flxMail.Rows(0).Cells(frmMail.colStatusCode.Index)
        frmMail.flxMail.BeginEdit(True)
        ' The editing control of a combo column is a ComboBox. Picking the item and then ending
        ' the edit commits the value.
        CType(frmMail.flxMail.EditingControl, ComboBox).SelectedItem = "POSTED"
        frmMail.flxMail.EndEdit()
        ' The code is removed before the assertions. By then the row colours have been applied and
        ' the mail keeps its status.
        V6Database.Query("DELETE FROM MAIL_STATUS_CODES WHERE STATUS_CODE='POSTED'")
        Assert.Equal("POSTED", Mail("carrier_notice.txt")("STATUS_CODE"))
        ' Compared by ARGB, because Color equality also compares whether a colour is named.
        Assert.Equal(Drawing.Color.Blue.ToArgb, frmMail.flxMail.Rows(0).DefaultCellStyle.ForeColor.ToArgb)
        Assert.Equal(Drawing.Color.Yellow.ToArgb, frmMail.flxMail.Rows(0).DefaultCellStyle.BackColor.ToArgb)
    End Sub

    ''' <summary>
    ''' A 277 whose segments end in bare line feeds, with a second claim whose status names the billing
    ''' provider (85), not one of the text report's own entities.
    ''' </summary>
    <Fact>
    Public Sub ReadingALineFeedEnded277ShowsEachClaimWithItsOwnEntity()
        ' Changes the first status's entity from 20 to 19, and adds a second claim (a TRN and an
        ' STC naming entity 85) before SE. The SE count rises from 15 to 17 for the two added
        ' segments, and every segment then ends with a bare line feed.
        File.WriteAllText(Path.Combine(sDownloads, "unix_status.277"), File.ReadAllText(MailTests.DataFile("claim_status.277")) _
            .Replace("STC*A1:20:PR", "STC*A1:19:PR").Replace("SE*15*", "TRN*2*CLAIM1002~STC*A1:19:85*20261201**75~SE*17*").Replace("~", vbLf))
        OpenMailOnAll()
        SelectRow("unix_status.277")
        Dim sReport As String = ReadShowingReport()
        Dim sText As String = frmMail.rtb.Text
        Assert.Contains("Status: Payer acknowledges receipt", sText)
        ' Each claim comes after the status before it: the second claim follows the first status
        ' text, and its own status follows the second claim.
        Assert.Contains("CLAIM1002", sText.Substring(sText.IndexOf("Payer acknowledges receipt")))
        Assert.Contains("Status: Entity acknowledges receipt", sText.Substring(sText.IndexOf("CLAIM1002")))
        Assert.Contains("CLAIM1002", sReport)
        ' The second claim has no service date of its own, so it shows not the first claim's.
        Dim sDate As String = New Date(2026, 11, 1).ToShortDateString()
        ' The report is split into lines. The first claim's line carries its service date in the
        ' machine's short format, and the second claim's line does not.
        Assert.Contains(sDate, sReport.Split(CChar(vbLf)).First(Function(s) s.Contains("CLAIM1001")))
        Assert.DoesNotContain(sDate, sReport.Split(CChar(vbLf)).First(Function(s) s.Contains("CLAIM1002")))
    End Sub

    ''' <summary>
    ''' Check Mail for an FTP carrier (FA) beside a dial-up one (DM), against the local server that
    ''' the test command starts (LocalServers). A checked ready file of FA in frmStatus stays unsent.
    ''' </summary>
    <Fact>
    Public Sub CheckMailFetchesAnFtpCarriersReportsWithoutSendingOrDialling()
        Dim a() As String = LocalServers.TestFtp()
        ' A unique folder under the server's home, for this run only.
        Dim sRemote As String = "v6mail" & Guid.NewGuid().ToString("N")
        ' The server's user deletes there.
        Dim sOut As String = LocalServers.ServerFolder(a, Path.Combine(sRemote, "out"))
        File.Copy(MailTests.DataFile("carrier_notice.txt"), Path.Combine(sOut, "carrier_notice.txt"))
        File.Copy(MailTests.DataFile("claim_status.277"), Path.Combine(sOut, "claim_status.277"))
        ' Only FA and DM exist in the carrier tables for this test.
        V6Database.Query("DELETE FROM CARRIER_SETTINGS; DELETE FROM FTP_DOWNLOADS")
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, CONTRACTOR, X_METHOD, FTP_TYPE, FTP_ADDR, FTP_PORT, FTP_USER, FTP_PASS, FTP_UPPATH, ALL_PAYERS) VALUES ('FA', 'FTP Carrier', 'FTP Contractor', 0, 0, @H, @P, @U, @W, @UP, 0)",
                         "@H", a(0), "@P", a(1), "@U", a(3), "@W", a(4), "@UP", sRemote)
        ' DM sends by X_METHOD 2 with a script; the test asserts that no terminal opens for it.
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, CONTRACTOR, X_METHOD, FTP_TYPE, SCRIPT, ALL_PAYERS) VALUES ('DM', 'Dial-up Carrier', 'Dial Contractor', 2, 0, 'DM', 0)")
        ' FA's download rule: the out folder, an empty pattern, and delete after fetching. Both
        ' files placed there are expected to arrive.
        V6Database.Query("INSERT INTO FTP_DOWNLOADS (CARRIER, SEQUENCE, REMOTE_PATH, REMOTE_PATTERN, DELETE_FILE) VALUES ('FA', 1, @Path, '', 1)", "@Path", sRemote & "/out")
        Dim frmStatus As frmStatus = V6.My.MyProject.Forms.frmStatus
        frmStatus.lsvReadyFiles.Items.Clear()
        ' A checked ready claim file of FA, with the carrier in the last column, which Check Mail
        ' must leave unsent.
        frmStatus.lsvReadyFiles.Items.Add(New ListViewItem({"77", "", "", "", "", "C77.837", "", "FA"}) With {.Checked = True})
        OpenMailOnAll()

        ' The menu item's text is the carrier abbreviation, " = ", and then its contractor.
        frmMail.mnuCheckMail.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "FA = FTP Contractor").PerformClick()
        ' Messages are pumped for up to five seconds, until the 277 appears in MAIL.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While Mail("claim_status.277") Is Nothing AndAlso sw.ElapsedMilliseconds < 5000
            Application.DoEvents()
        Loop

        ' The FTP window's log is copied before the window is closed.
        Dim asLog As String() = V6.My.MyProject.Forms.frmFTP.lstLog.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
        V6.My.MyProject.Forms.frmFTP.Close()
        frmStatus.lsvReadyFiles.Items.Clear()
        ' Cleanup runs before the assertions, so a failed assertion leaves no folder on the
        ' server.
        Directory.Delete(Path.Combine(a(5), sRemote), True)
        Assert.Equal("Done", asLog.Last)
        Assert.NotNull(Mail("carrier_notice.txt"))
        Assert.NotNull(Mail("claim_status.277"))
        ' No Sending line means the checked ready file stayed unsent, and no terminal form opened
        ' either.
        Assert.Empty(asLog.Where(Function(s) s.StartsWith("Sending")))
        Assert.Contains("Received claim_status.277", asLog)
        Assert.False(Application.OpenForms.OfType(Of frmTerminal).Any())
    End Sub

    ''' <summary>
    ''' Answers the message boxes and input boxes that open while it lives: it clicks the button
    ''' sButton and types sText into an input box first. Texts collects what the boxes said.
    ''' </summary>
    Private Class Answerer
        Implements IDisposable
        ''' <summary>
        ''' A Windows Forms timer, so Answer runs on the UI thread inside any modal loop that blocks
        ''' the test.
        ''' </summary>
        Private ReadOnly tmr As New Timer With {.Interval = 50}
        Private ReadOnly sButton As String
        Private ReadOnly sText As String
        Public ReadOnly Texts As New List(Of String)

        Public Sub New(ByVal sButtonText As String, Optional ByVal sInput As String = Nothing)
            sButton = sButtonText
            sText = sInput
            AddHandler tmr.Tick, AddressOf Answer
            tmr.Start()
        End Sub

        ''' <summary>
        ''' Each tick looks at every modal form. It collects label texts and, where present, the
        ''' message box's private msgbox_text. It fills any text box with sText, then clicks the
        ''' first button whose text, without &amp; mnemonics, equals sButton. A form still open on a
        ''' later tick is read and answered again.
        ''' </summary>
        Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                ' Only modal forms are answered, so the mail screen and other modeless windows are
                ' left alone.
                If Not frm.Modal Then Continue For
                For Each c As Control In frm.Controls
                    ' Matching by type name also covers label types that do not derive from Label.
                    If TypeOf c Is Label OrElse c.GetType().Name = "Label" Then Texts.Add(c.Text)
                    If TypeOf c Is TextBox AndAlso sText IsNot Nothing Then c.Text = sText
                Next
                Dim fText As Reflection.FieldInfo = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                If fText IsNot Nothing Then Texts.Add(CStr(fText.GetValue(frm)))
                For Each c As Control In frm.Controls
                    If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = sButton Then CType(c, Button).PerformClick() : Exit For
                Next
            Next
        End Sub

        ''' <summary>
        ''' The timer is stopped before it is disposed, so no tick runs afterwards.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            tmr.Stop()
            tmr.Dispose()
        End Sub
    End Class

End Class
