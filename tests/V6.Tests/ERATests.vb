Imports V6
Imports System.IO
Imports System.Reflection

''' <summary>
''' The ERA autopost wizard's jobs, through frmERAAutopostWizard as frmMail (EZ Post: the file in
''' gloFormLoadModifier, the mail row in lblMailUID) and frmMain open it, on the V6 database and
''' the sample practice SampleClinic (stubs/PracticeDb) in the stand-in. Data/era_sample.835 pays
''' billing 1001 (chart C0001: 150.00 and a CO-45 write-off of 50.00) and 1002 (chart C0002: 100.00 in full) and holds claim
''' 9999, which matches no billing; Data/era_clinic_1004.835 pays billing 1004 (chart C0002: 80.00 in full);
''' Data/era_two_checks.835 holds two checks.
''' </summary>
<Collection("V6 database")>
Public Class ERATests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder, named with a fresh GUID in the constructor. The
    ''' copied samples, the .pst archive and the split .era files are all written here, so tests
    ''' never see each other's files. Dispose deletes it with everything inside.
    ''' </summary>
    Private ReadOnly sFolder As String
    ''' <summary>
    ''' Its timer starts when the test instance is built and stops in Dispose, so every message box,
    ''' split wizard and report viewer shown during a test is recorded and closed without blocking.
    ''' </summary>
    Private ReadOnly oBoxes As New MsgBoxes

    ''' <summary>
    ''' Wraps the My.Forms default instance of the wizard. Assigning Nothing disposes the current
    ''' form, and the next read creates a new one, which is how a test reopens the wizard from
    ''' scratch.
    ''' </summary>
    Private Shared Property frmERA As frmERAAutopostWizard
        Get
            Return V6.My.MyProject.Forms.frmERAAutopostWizard
        End Get
        Set(ByVal value As frmERAAutopostWizard)
            V6.My.MyProject.Forms.frmERAAutopostWizard = value
        End Set
    End Property

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this reset runs before every test. It points
    ''' the shared connection back at the V6 database and restores the sample billings, so each test
    ''' starts from unpaid data.
    ''' </summary>
    Public Sub New(ByVal fixture As V6Database)
        cnSQL.ChangeDatabase(gloV6DBName)
        gloProgramMode = "L   "
        gloCurrentUser = "SYSTEM"
        gloPracticeListDBName = V6Database.PracticeListDBName
        ' With no default-practice row, no practice is chosen from the payee. With no saved codes,
        ' the combos start unpicked. Blank browse and archive settings apply unless a test inserts
        ' or saves its own.
        V6Database.Query("DELETE FROM ERA_DEFAULT_PRACTICES; DELETE FROM ERA_DEFAULT_Codes; UPDATE ERA_OPTIONS SET BROWSE_PATH='', ARCHIVE_PATH='', ARCHIVE_EXT=''")
        ' Billings 1001, 1002 and 1004 unpaid again, as the sample data has them.
        Practice("DELETE FROM [P].[Billing Detail] WHERE [Billing] IN ('1001','1002','1004') AND [Unique ID] > 4")
        ' The totals are the amounts the sample remittances settle: 200 for 1001 (150.00 paid plus
        ' the 50.00 write-off), 100 for 1002 and 80 for 1004. Payments, reference number and flags
        ' are cleared so no billing reads as already paid.
        Practice("UPDATE [P].[Billing Header] SET [Total]=200, [Payments]=0, [Original Ref No]='', [Bill Secondary]=0, [Insurance Flag]=0, [Prim Ins Payment]=0 WHERE [Billing]='1001'")
        Practice("UPDATE [P].[Billing Header] SET [Total]=100, [Payments]=0, [Original Ref No]='', [Bill Secondary]=0, [Insurance Flag]=0, [Prim Ins Payment]=0 WHERE [Billing]='1002'")
        Practice("UPDATE [P].[Billing Header] SET [Total]=80, [Payments]=0, [Original Ref No]='', [Bill Secondary]=0, [Insurance Flag]=0, [Prim Ins Payment]=0 WHERE [Billing]='1004'")
        ' Balance equal to Charges gives the patients a known starting point for the balance
        ' asserted after posting.
        Practice("UPDATE [P].[Patient] SET [Payments]=0, [Balance]=[Charges] WHERE [Chart Number] IN ('C0001','C0002')")
        sFolder = Path.Combine(Path.GetTempPath(), "v6era-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sFolder)
    End Sub

    ''' <summary>
    ''' Dropping the wizard disposes it, so the next test gets a new form. The connection is moved
    ''' back in case a failed test left it on the practice database. The load modifier is cleared so
    ''' a later opening does not pick up this test's file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        frmERA = Nothing
        oBoxes.Dispose()
        cnSQL.ChangeDatabase(gloV6DBName)
        gloFormLoadModifier = ""
        Directory.Delete(sFolder, True)
    End Sub

    ' Opens the wizard on a copy of the sample as frmMail's EZ Post does.
    Private Function OpenFromMail(ByVal sSample As String, Optional ByVal sMailUID As String = "-1") As frmERAAutopostWizard
        ' The copy is skipped when the file is already there. For example, the second-post test
        ' copies again.835 itself and then opens it here; without the check, File.Copy would throw
        ' because the target exists.
        Dim sFile As String = Path.Combine(sFolder, sSample)
        If Not File.Exists(sFile) Then File.Copy(MailTests.DataFile(sSample), sFile)
        ' The file path and the mail row are set before Show so the form's load sees them; "-1" is
        ' passed when the opening has no mail row.
        gloFormLoadModifier = sFile
        frmERA.lblMailUID.Text = sMailUID
        frmERA.Show()
        Return frmERA
    End Function

    ' Opens the file in SampleClinic with the usual codes and goes on to the review grid.
    Private Function ReviewInClinic(ByVal sSample As String) As frmERAAutopostWizard
        ' The practice is chosen by hand because the constructor removed every default-practice
        ' row.
        Dim frm As frmERAAutopostWizard = OpenFromMail(sSample)
        frm.cboPractices.SelectedItem = "SampleClinic"
        PickCodes(frm, "INSPAY")
        frm.cmdNext.PerformClick()
        Return frm
    End Function

    ''' <summary>
    ''' Only the primary-payment code varies between callers. Every other combo gets the same fixed
    ''' code, which the posting assertions later expect to find in Billing Detail.
    ''' </summary>
    Private Shared Sub PickCodes(ByVal frm As frmERAAutopostWizard, ByVal sPrimary As String)
        With frm
            .cboPIP.SelectedItem = sPrimary : .cboPPIP.SelectedItem = "INSPART"
            .cboSIP.SelectedItem = "SECPAY" : .cboPSIP.SelectedItem = "SECPART"
            .cboTIP.SelectedItem = "TERPAY" : .cboPTIP.SelectedItem = "TERPART"
            .cboWO1.SelectedItem = "WOCONT" : .cboWO2.SelectedItem = "WOOTHER"
            .cboNote1.SelectedItem = "NOTE" : .cboNote2.SelectedItem = "NOTE2"
            .cboICB.SelectedItem = "INSCB" : .cboACB.SelectedItem = "ADJCB"
            .cboUserCode.SelectedItem = "POSTER"
        End With
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so the loop starts at 1. A grid with only its header gives "". The
    ''' result shows the grid's shape, one type letter per row, in order.
    ''' </summary>
    Private Shared Function GridTypes(ByVal frm As frmERAAutopostWizard) As String
        Dim lst As New List(Of String)
        For i As Integer = 1 To frm.flxGrid.Rows - 1
            lst.Add(frm.flxGrid.TextMatrix(i, 0))
        Next
        Return String.Join(",", lst)
    End Function

    ''' <summary>
    ''' Queries are written against [P]. and retargeted here to SampleClinic's dbo schema. The
    ''' parameters are passed through unchanged.
    ''' </summary>
    Private Shared Function Practice(ByVal sSQL As String, ByVal ParamArray aParams() As Object) As DataTable
        Return V6Database.Query(sSQL.Replace("[P].", "[SampleClinic].[dbo]."), aParams)
    End Function

    ''' <summary>
    ''' Returns the first row whose column 0 holds the type and column 1 the billing, or -1 when
    ''' none matches. The unmatched-claim row is found with an empty billing.
    ''' </summary>
    Private Shared Function GridRow(ByVal frm As frmERAAutopostWizard, ByVal sType As String, ByVal sBilling As String) As Integer
        For i As Integer = 1 To frm.flxGrid.Rows - 1
            If frm.flxGrid.TextMatrix(i, 0) = sType AndAlso frm.flxGrid.TextMatrix(i, 1) = sBilling Then Return i
        Next
        Return -1
    End Function

    ' The grid's click on its current cell, as the program's own check/uncheck menus make it.
    Private Shared Sub ClickGrid(ByVal frm As frmERAAutopostWizard)
        GetType(frmERAAutopostWizard).GetMethod("flxGrid_ClickEvent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {frm.flxGrid, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Post_WritesThePaymentsIntoThePracticeAndMarksTheMailPosted()
        ' The NPI and the two-line address (joined with vbNewLine) are the payee details that let
        ' the wizard choose SampleClinic on its own.
        V6Database.Query("INSERT INTO ERA_DEFAULT_PRACTICES (NPI, ADDRESS, LYTECDBNAME) VALUES ('1234567893', @ADDRESS, 'SampleClinic')", "@ADDRESS", "100 MAIN ST" & vbNewLine & "SPRINGFIELD, TX 75001")
        V6Database.Query("INSERT INTO MAIL (Name, Report_Type) VALUES ('era_sample.835', 'ERA')")
        ' MAX(UID) takes the row just inserted. Its UID is passed to the wizard so posting can
        ' stamp that mail row.
        Dim sMailUID As String = V6Database.Query("SELECT MAX(UID) FROM MAIL").Rows(0)(0).ToString
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_sample.835", sMailUID)

        ' The payee NPI and address picked the practice.
        Assert.Equal("SampleClinic", frm.cboPractices.Text)
        Assert.Equal("EFT55501", frm.lblCheckNum.Text)
        ' The check total is 290.00 but the post amount below is 250.00, the 150.00 and 100.00 for
        ' the matched billings. The remaining 40.00 is not counted.
        Assert.Equal("$290.00", frm.lblCheckAmount.Text)
        PickCodes(frm, "INSPAY")
        frm.cmdNext.PerformClick()
        ' Billing 1001 gets an A row for its write-off; 1002, paid in full, has none. The
        ' unmatched claim stands alone as X.
        Assert.Equal("B,T,C,P,A,=,B,T,C,P,=,X", GridTypes(frm))
        Assert.Equal("$250.00", frm.lblCheckPostAmt.Text)

        ' Yes is queued for the one box shown while posting. Any further box would be answered OK
        ' and would make Texts longer than one.
        oBoxes.Answer(DialogResult.Yes)
        frm.cmdNext.PerformClick()

        ' The unmatched claim was asked about, and nothing else went wrong.
        Assert.Single(oBoxes.Texts)
        ' Row 0 is the billing's original charge, kept by the constructor's Unique ID > 4 rule.
        ' The payment and the write-off follow as negative Extended amounts, in posting order.
        Dim tblLines As DataTable = Practice("SELECT [Transaction Code], [Charge], [Extended], [Item], [Sub Item], [User Code] FROM [P].[Billing Detail] WHERE [Billing]='1001' ORDER BY [Unique ID]")
        Assert.Equal(3, tblLines.Rows.Count)
        Assert.Equal("INSPAY", tblLines.Rows(1)("Transaction Code"))
        Assert.Equal(-150D, CDec(tblLines.Rows(1)("Extended")))
        Assert.Equal(1, CInt(tblLines.Rows(1)("Item")))
        Assert.Equal(1, CInt(tblLines.Rows(1)("Sub Item")))
        Assert.Equal("POSTER", tblLines.Rows(1)("User Code"))
        Assert.Equal("WOCONT", tblLines.Rows(2)("Transaction Code"))
        Assert.Equal(-50D, CDec(tblLines.Rows(2)("Extended")))
        Dim tblHeader As DataTable = Practice("SELECT [Total], [Payments], [Original Ref No] FROM [P].[Billing Header] WHERE [Billing]='1002'")
        ' Total falls from 100 to 0 once the full 100.00 payment is applied, and Payments holds it
        ' as -100.
        Assert.Equal(0D, CDec(tblHeader.Rows(0)("Total")))
        Assert.Equal(-100D, CDec(tblHeader.Rows(0)("Payments")))
        Assert.Equal("ICN20261002", tblHeader.Rows(0)("Original Ref No"))
        Assert.Equal(150.25D, CDec(Practice("SELECT [Balance] FROM [P].[Patient] WHERE [Chart Number]='C0001'").Rows(0)(0)))

        ' Posting stamps the mail row with the poster's user code, the payer name and a note.
        Dim rowMail As DataRow = V6Database.Query("SELECT EOB_PostedBy, EOB_Payer, Note FROM MAIL WHERE UID=@UID", "@UID", CInt(sMailUID)).Rows(0)
        Assert.Equal("POSTER", rowMail("EOB_PostedBy"))
        Assert.Equal("ACME HEALTH PLAN", rowMail("EOB_Payer"))
        Assert.StartsWith("Posted on ", rowMail("Note").ToString)
        ' Archived beside itself as .pst; the unmatched claim counted.
        Assert.True(File.Exists(Path.Combine(sFolder, "era_sample.pst")))
        Assert.Equal("WARNING! We were unable to post 1 item", frm.lblItemsUnableToPost.Text)
        ' Posting works in the practice database; this checks the shared connection is back on V6
        ' when it ends.
        Assert.Equal(cnSQL.Database, gloV6DBName)
    End Sub

    <Fact>
    Public Sub Post_ASecondTimeFindsTheBillingsPaidAndPostsNothing()
        ' The first post runs with no practice-database checks; its row count then measures
        ' whether the second run adds anything.
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_sample.835")
        frm.cboPractices.SelectedItem = "SampleClinic"
        PickCodes(frm, "INSPAY")
        frm.cmdNext.PerformClick()
        oBoxes.Answer(DialogResult.Yes)
        frm.cmdNext.PerformClick()
        Dim iLines As Integer = Practice("SELECT * FROM [P].[Billing Detail]").Rows.Count
        frmERA = Nothing

        ' The same remittance again: its billings show red and unchecked, and posting refuses.
        File.Copy(MailTests.DataFile("era_sample.835"), Path.Combine(sFolder, "again.835"))
        frm = OpenFromMail("again.835")
        ' This opening chooses neither practice nor codes by hand. The assertion expects the
        ' practice already selected, and Next then runs with whatever the combos hold.
        Assert.Equal("SampleClinic", frm.cboPractices.Text)
        frm.cmdNext.PerformClick()
        Dim iBRow As Integer = GridRow(frm, "B", "1001")
        Assert.Contains("ALREADY PAID", frm.flxGrid.TextMatrix(iBRow, 6))
        ' CellBackColor reads the current cell, so Row and Col are moved to the billing's status
        ' cell first.
        frm.flxGrid.Row = iBRow
        frm.flxGrid.Col = 6
        Assert.Equal(System.Drawing.Color.Red.ToArgb, frm.flxGrid.CellBackColor.ToArgb)
        ' Chr(168) in column 6 is the unchecked mark; the toggle test produces the same mark by
        ' clicking.
        Assert.Equal(Chr(168), frm.flxGrid.TextMatrix(GridRow(frm, "P", "1001"), 6))
        oBoxes.Answer(DialogResult.Yes)
        frm.cmdNext.PerformClick()
        Assert.Equal("The ERA file you selected contains no matching payments or adjustments to post.", oBoxes.Texts.Last)
        ' An unchanged row count shows the refused post wrote no Billing Detail line.
        Assert.Equal(iLines, Practice("SELECT * FROM [P].[Billing Detail]").Rows.Count)
    End Sub

    <Fact>
    Public Sub Review_ClickTogglesAMatchedLineAndRebalancesItsBilling()
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_sample.835")
        frm.cboPractices.SelectedItem = "SampleClinic"
        PickCodes(frm, "INSPAY")
        frm.cmdNext.PerformClick()
        Dim iAfter As Integer = GridRow(frm, "=", "1001")
        ' Column 16 of the "=" row is what the billing still owes: 200.00 - 150.00 - 50.00 = 0.00.
        Assert.Equal("0.00", frm.flxGrid.TextMatrix(iAfter, 16))

        ' Unchecking the write-off leaves 50.00 owing and the check's post amount as it was.
        frm.flxGrid.Row = GridRow(frm, "A", "1001")
        frm.flxGrid.Col = 6
        ClickGrid(frm)
        Assert.Equal(Chr(168), frm.flxGrid.TextMatrix(frm.flxGrid.Row, 6))
        Assert.Equal("50.00", frm.flxGrid.TextMatrix(iAfter, 16))
        ' Without the write-off, 200.00 - 150.00 leaves 50.00 owing. The post amount stays at
        ' 250.00 because the write-off is not counted in it.
        Assert.Equal("$250.00", frm.lblCheckPostAmt.Text)

        ' The claim with no billing stays unchecked.
        Dim iX As Integer = GridRow(frm, "X", "")
        ' The unmatched claim carries "N" in column 25, and a click on it leaves its mark
        ' unchecked.
        Assert.Equal("N", frm.flxGrid.TextMatrix(iX, 25))
        frm.flxGrid.Row = iX
        ClickGrid(frm)
        Assert.Equal(Chr(168), frm.flxGrid.TextMatrix(iX, 6))

        ' A click on a line's note opens the note editor over that cell (15 twips a pixel).
        frm.flxGrid.Row = GridRow(frm, "P", "1001")
        frm.flxGrid.Col = 18
        ClickGrid(frm)
        Assert.True(frm.txtNote.Visible)
        ' CellLeft, CellTop and CellWidth are in twips; integer division by 15 gives the pixels
        ' the note box must match.
        Assert.Equal({frm.flxGrid.CellLeft \ 15, frm.flxGrid.CellTop \ 15, frm.flxGrid.CellWidth \ 15}, {frm.txtNote.Left, frm.txtNote.Top, frm.txtNote.Width})
    End Sub

    <Fact>
    Public Sub DefaultCodes_AreInsertedTheFirstTimeAndUpdatedAfter()
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_sample.835")
        frm.cboPractices.SelectedItem = "SampleClinic"
        PickCodes(frm, "INSPAY")
        frm.cmdNext.PerformClick()
        ' Yes is queued for the box Back raises after the review step. The second Next then saves
        ' the changed primary-payment code.
        oBoxes.Answer(DialogResult.Yes)
        frm.cmdBack.PerformClick()
        frm.cboPIP.SelectedItem = "INSPART"
        frm.cmdNext.PerformClick()

        Dim tbl As DataTable = V6Database.Query("SELECT Default_PIP, Default_WO1, DEFAULT_USER FROM ERA_DEFAULT_Codes WHERE Practice_Name='SampleClinic'")
        ' One row holding INSPART shows the second save updated the practice's row rather than
        ' adding another.
        Assert.Equal(1, tbl.Rows.Count)
        Assert.Equal("INSPART", tbl.Rows(0)("Default_PIP"))
        Assert.Equal("POSTER", tbl.Rows(0)("DEFAULT_USER"))

        ' Chosen again, the practice shows its saved codes.
        frmERA = Nothing
        frm = OpenFromMail("era_sample.835")
        frm.cboPractices.SelectedItem = "SampleClinic"
        Assert.Equal("INSPART", frm.cboPIP.Text)
        Assert.Equal("WOCONT", frm.cboWO1.Text)
    End Sub

    <Fact>
    Public Sub Split_MakesOneFilePerCheckAndOpensTheFirst()
        ' With ClickSplit set, the timer presses OK in the split wizard when the two-check file
        ' opens. The files are named after the copy plus each check number, with .era.
        oBoxes.ClickSplit = True
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_two_checks.835")

        Dim sFirst As String = Path.Combine(sFolder, "era_two_checks_CHK1001.era")
        Assert.Equal(sFirst, frm.txtERAFile.Text)
        Assert.Equal("CHK1001", frm.lblCheckNum.Text)
        ' GetFileData fills shared globals, so each read replaces the previous check numbers. The
        ' last read, of the second file, leaves 75 in the mail amount.
        GetFileData(File.ReadAllText(sFirst))
        Assert.Equal(New String() {"CHK1001"}, astrERACheckNumbers)
        GetFileData(File.ReadAllText(Path.Combine(sFolder, "era_two_checks_CHK1002.era")))
        Assert.Equal(New String() {"CHK1002"}, astrERACheckNumbers)
        Assert.Equal(75D, igloMailAmount)
    End Sub

    <Fact>
    Public Sub Splitter_SplitsTheChosenFileAsATool()
        Dim sFile As String = Path.Combine(sFolder, "remit.835")
        File.Copy(MailTests.DataFile("era_two_checks.835"), sFile)
        Dim frm As frmERASplitter = V6.My.MyProject.Forms.frmERASplitter
        frm.Show()
        frm.txtERAFile.Text = sFile
        frm.cmdSplit.PerformClick()
        frm.Close()
        ' Single also shows that the summary was the only box shown.
        Assert.StartsWith("The ERA file was split into 2 files:", oBoxes.Texts.Single)
        Assert.True(File.Exists(Path.Combine(sFolder, "remit_CHK1001.era")))
        Assert.True(File.Exists(Path.Combine(sFolder, "remit_CHK1002.era")))
    End Sub

    <Fact>
    Public Sub Open_ADefaultPracticeWithNoDatabaseNamePicksNone()
        ' A default row matches the payee but names no database, so nothing is selected. No box
        ' appears, and the check is still read.
        V6Database.Query("INSERT INTO ERA_DEFAULT_PRACTICES (NPI, ADDRESS, LYTECDBNAME) VALUES ('1234567893', @ADDRESS, '')", "@ADDRESS", "100 MAIN ST" & vbNewLine & "SPRINGFIELD, TX 75001")
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_sample.835")
        Assert.Equal(-1, frm.cboPractices.SelectedIndex)
        Assert.Equal("EFT55501", frm.lblCheckNum.Text)
        Assert.Empty(oBoxes.Texts)
    End Sub

    <Fact>
    Public Sub Next_WithoutAPracticeStaysOnTheFirstStep()
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_sample.835")
        Assert.Equal(-1, frm.cboPractices.SelectedIndex)
        frm.cmdNext.PerformClick()
        Assert.Equal("Please specify a practice to post this payment to", oBoxes.Texts.Single)
        ' A positive pnl1.Left is taken as the first step still showing.
        Assert.True(frm.pnl1.Left > 0)
        Assert.Equal(0, V6Database.Query("SELECT * FROM ERA_DEFAULT_Codes").Rows.Count)
    End Sub

    <Fact>
    Public Sub Options_AreSavedToTheOptionsRow()
        Dim frm As frmERAOptions = V6.My.MyProject.Forms.frmERAOptions
        ' As the wizard's options link opens it.
        gloFormLoadModifier = "Secondary"
        frm.Show()
        Assert.Equal("", gloFormLoadModifier)
        frm.txtArchiveExt.Text = "arc"
        frm.cmdOK.PerformClick()
        Assert.Equal("arc", V6Database.Query("SELECT ARCHIVE_EXT FROM ERA_OPTIONS").Rows(0)(0))
        ' A single row after OK shows the options were written to the existing row rather than
        ' added.
        Assert.Equal(1, V6Database.Query("SELECT * FROM ERA_OPTIONS").Rows.Count)
    End Sub

    <Fact>
    Public Sub ReasonCodes_AddedInTheGridAreSaved()
        Dim frm As frmERAReasonCodes = V6.My.MyProject.Forms.frmERAReasonCodes
        frm.Show()
        ' The row is added to the DataTable behind the grid, as if typed in, before Save.
        DirectCast(frm.gridReasonCodes.DataSource, DataTable).Rows.Add("CO253", "Sequestration - reduction in federal payment")
        frm.cmdSave.PerformClick()
        frm.Close()
        Assert.Equal("Sequestration - reduction in federal payment", V6Database.Query("SELECT Long_Description FROM ERA_Reason_Codes WHERE Remark_Code='CO253'").Rows(0)(0))
        ' The code is removed because the constructor does not reset ERA_Reason_Codes.
        V6Database.Query("DELETE FROM ERA_Reason_Codes WHERE Remark_Code='CO253'")
    End Sub

    <Fact>
    Public Sub Close_ClosesTheWizard()
        Dim frm As frmERAAutopostWizard = OpenFromMail("era_sample.835")
        frm.cmdClose.PerformClick()
        Dim dtmEnd As Date = Now.AddSeconds(5)
        ' The loop waits up to 5 seconds, pumping messages, so a close completed through queued
        ' window messages has happened before the assert.
        Do Until frm.IsDisposed OrElse Now > dtmEnd
            Application.DoEvents()
        Loop
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub Post_ASecondFileAfterBackPostsItToo()
        Dim frm As frmERAAutopostWizard = ReviewInClinic("era_sample.835")
        ' Yes goes to the posting box, and the next Yes to the first Back, which leaves the
        ' finished post. The second Back returns to the first step.
        oBoxes.Answer(DialogResult.Yes)
        frm.cmdNext.PerformClick()
        frm.cmdBack.PerformClick()
        oBoxes.Answer(DialogResult.Yes)
        frm.cmdBack.PerformClick()
        Assert.True(frm.pnl1.Left > 0)

        ' Another file typed into the file box, Next, and Post once the 30 seconds that stop a
        ' second press have passed.
        File.Copy(MailTests.DataFile("era_clinic_1004.835"), Path.Combine(sFolder, "second.835"))
        frm.txtERAFile.Text = Path.Combine(sFolder, "second.835")
        frm.cmdNext.PerformClick()
        ' The private field holds the time of the last post press. Setting it 31 seconds back lets
        ' this Next post instead of being refused as a repeat within 30 seconds.
        GetType(frmERAAutopostWizard).GetField("dtLastPostButtonPressed", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, Now.AddSeconds(-31))
        frm.cmdNext.PerformClick()

        Assert.Equal(-150D, CDec(Practice("SELECT [Extended] FROM [P].[Billing Detail] WHERE [Billing]='1001' AND [Transaction Code]='INSPAY'").Rows(0)(0)))
        Assert.Equal(-80D, CDec(Practice("SELECT [Extended] FROM [P].[Billing Detail] WHERE [Billing]='1004' AND [Transaction Code]='INSPAY'").Rows(0)(0)))
        Assert.Equal(-80D, CDec(Practice("SELECT [Payments] FROM [P].[Billing Header] WHERE [Billing]='1004'").Rows(0)(0)))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PrintReports_AfterPostingASampleBillingShowsIt(ByVal blnDetail As Boolean)
        Dim frm As frmERAAutopostWizard = ReviewInClinic("era_clinic_1004.835")
        frm.cmdNext.PerformClick()
        frm.optPrintDetailReport.Checked = blnDetail
        frm.cmdNext.PerformClick()

        ' No box at all: billing 1004 matches, so posting asks nothing, and the report step shows
        ' only the viewer, which the timer closes.
        Assert.Empty(oBoxes.Texts)
        Dim sReport As String = oBoxes.Reports.Single
        Assert.Contains("1004", sReport)
        Assert.Contains("ROE", sReport)
        Assert.True(frm.pnl1.Left > 0)
    End Sub

    ''' <summary>
    ''' Closes every message box shown while it lives, keeping its text: with the answers queued by
    ''' Answer, in order, and OK for the rest; with ClickSplit it also splits in the split wizard;
    ''' it closes the report viewer, keeping what it showed.
    ''' </summary>
    Private NotInheritable Class MsgBoxes
        Implements IDisposable
        ''' <summary>
        ''' One entry per message box, in the order the boxes appeared.
        ''' </summary>
        Public ReadOnly Texts As New List(Of String)
        Public ClickSplit As Boolean
        Public ReadOnly Reports As New List(Of String)
        Private qAnswers As New Queue(Of DialogResult)
        ''' <summary>
        ''' A closing form can stay in OpenForms for several ticks; Add returns False after the
        ''' first time, so each form is recorded and answered once.
        ''' </summary>
        Private ReadOnly hsAnswered As New HashSet(Of Form)
        ''' <summary>
        ''' A WinForms timer ticks on the UI thread, including inside the modal loop a message box
        ''' runs, so it can close boxes the test is waiting on.
        ''' </summary>
        Private WithEvents tmrAnswer As New Timer With {.Interval = 20, .Enabled = True}

        Public Sub Answer(ByVal ParamArray aAnswers() As DialogResult)
            ' Replaces the queue rather than appending to it; answers left over from an earlier
            ' call are dropped.
            qAnswers = New Queue(Of DialogResult)(aAnswers)
        End Sub

        Private Sub tmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnswer.Tick
            ' ToList takes a snapshot, because closing a form changes OpenForms while the loop
            ' runs.
            For Each frmBox As Form In Application.OpenForms.Cast(Of Form).ToList
                If frmBox.GetType.Name = "MessageBoxForm" AndAlso hsAnswered.Add(frmBox) Then
                    ' The box's text is read from a private field of its form class by reflection.
                    Texts.Add(CStr(frmBox.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmBox)))
                    ' Setting DialogResult on a modal form ends it and returns that result to the
                    ' caller. Once the queue is empty, every box gets OK.
                    frmBox.DialogResult = If(qAnswers.Count > 0, qAnswers.Dequeue, DialogResult.OK)
                ElseIf ClickSplit AndAlso TypeOf frmBox Is frmERASplitWizard AndAlso frmBox.Visible AndAlso hsAnswered.Add(frmBox) Then
                    DirectCast(frmBox, frmERASplitWizard).cmdOK.PerformClick()
                ElseIf TypeOf frmBox Is frmRptViewer AndAlso frmBox.Visible AndAlso hsAnswered.Add(frmBox) Then
                    ' The report's text is taken from the viewer's first child control before the
                    ' viewer is closed.
                    Reports.Add(DirectCast(frmBox, frmRptViewer).CrystalReportViewer1.Controls(0).Text)
                    frmBox.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stopping the timer ends the answering; Texts and Reports stay readable for the
            ' asserts.
            tmrAnswer.Dispose()
        End Sub
    End Class

End Class
