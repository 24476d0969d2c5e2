Imports V6
Imports System.IO
Imports System.Reflection

''' <summary>
''' The main window's jobs on the V6 database in the stand-in: the command-line tasks (through
''' frmMain's own dispatch, as tmrAutoRunTasks runs it for the program's arguments, and its
''' tmrAutoClose), the agent log, program options, updates and the practice list. Behind the
''' licence check the globals are set the way a licensed frmMain leaves them.
''' </summary>
<Collection("V6 database")>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Each xUnit test gets a fresh instance of this class, so each test gets its own GUID-named
    ''' download folder. The constructor creates it and Dispose deletes it along with any files the
    ''' imports left.
    ''' </summary>
    Private ReadOnly sDownloads As String = Path.Combine(Path.GetTempPath(), "v6main-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' This folder is where the update tests put waiting scripts and where downloaded notices are
    ''' expected to land. The constructor creates it but Dispose never deletes it, so each test
    ''' removes its own files from it.
    ''' </summary>
    Private ReadOnly sUpdateFolder As String = WinPath("C:\ProgramData\SELRABEX\V6\")
    ''' <summary>
    ''' Holds the texts of the message boxes the timer dismissed, in the order they were seen. Tests
    ''' assert it is empty, or check one entry, to show which messages the code they exercise
    ''' displayed.
    ''' </summary>
    Private ReadOnly lstMessages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer whose Tick runs on the UI thread whenever a test pumps messages,
    ''' through DoEvents or a modal loop. Because of that, a modal box shown by the code under test
    ''' is answered instead of blocking the test.
    ''' </summary>
    Private WithEvents tmrBoxes As New Timer With {.Interval = 50, .Enabled = True}
    ' What the tests change in the shared database, put back afterwards.
    Private ReadOnly rSavedSettings As DataRow
    ''' <summary>
    ''' Holds a copy of every AGENT_SETTINGS row, taken before the constructor empties the table.
    ''' Dispose inserts the rows back using only the five columns it names.
    ''' </summary>
    Private ReadOnly tblSavedAgentSettings As DataTable
    ''' <summary>
    ''' Dispose writes back only these PROGRAM_SETTINGS columns, so a test that changes any other
    ''' column leaves that change in the shared database.
    ''' </summary>
    Private Shared ReadOnly asChangedSettings() As String = {"Download_Path", "New_Claims_Data_Path", "New_Claims_Data_Filename", "Auto_Check_New_Claims", "Fix_Forward", "Suppress_Exclusion_Message", "Modem_Timeout", "Split_ERAs", "Mark_Mail_Read_On_Click", "Default_Mail_Folder", "Last_Update_Check", "Next_Update_Check"}

    ''' <summary>
    ''' Runs before each test. It reloads the global settings table and row from the database, so
    ''' nothing a previous test changed in memory carries over, then resets the globals the main
    ''' window's tasks read.
    ''' </summary>
    Public Sub New(ByVal fixture As V6Database)
        cnSQL.ChangeDatabase(gloV6DBName)
        tblSettings = V6Database.Query("SELECT * FROM Program_Settings")
        rSettings = tblSettings.Rows(0)
        gloProgramMode = " L  "
        gloCurrentUser = "SYSTEM"
        gloFormLoadModifier = ""
        gloBackupID = -1
        gloAutoELGCheck = -1
        gloAutoMailCheck = ""
        ' This is a separate snapshot of the same table for Dispose to restore from, because
        ' rSettings is the row the program itself writes to.
        rSavedSettings = V6Database.Query("SELECT * FROM PROGRAM_SETTINGS").Rows(0)
        tblSavedAgentSettings = V6Database.Query("SELECT * FROM AGENT_SETTINGS")
        ' Starting with these three tables empty means AgentLog() and the MAIL row counts see only
        ' what the current test adds.
        V6Database.Query("DELETE FROM AGENT_LOG; DELETE FROM AGENT_SETTINGS; DELETE FROM MAIL")
        Directory.CreateDirectory(sDownloads)
        ' Only the in-memory row changes here, with column index 1 pointed at the temporary
        ' folder. That folder is where the tests then expect -CKDOWNLOADS and -CKMAIL to import
        ' from.
        rSettings(1) = sDownloads
        Directory.CreateDirectory(sUpdateFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped first so no box is dismissed, and no text recorded, once the test
        ' has ended.
        tmrBoxes.Dispose()
        ' ToList copies OpenForms, because closing a form removes it from that collection while
        ' the loop is still walking it.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf frm Is frmBackup OrElse TypeOf frm Is frmMail OrElse TypeOf frm Is frmUpdates OrElse TypeOf frm Is frmEligibility Then frm.Close()
        Next
        ' Pumps the close messages before the globals, folder and tables are reset underneath the
        ' forms.
        Application.DoEvents()
        gloBackupID = -1
        gloAutoMailCheck = ""
        Directory.Delete(sDownloads, True)
        ' This also removes the PAYERS folder row that ProgramOptions_AreSavedAndReadBack inserts.
        V6Database.Query("DELETE FROM AGENT_LOG; DELETE FROM AGENT_SETTINGS; DELETE FROM MAILBOX_FOLDERS WHERE KEY_NAME='PAYERS'")
        For Each r As DataRow In tblSavedAgentSettings.Rows
            V6Database.Query("INSERT INTO AGENT_SETTINGS ([PROGRAM_FOLDER],[INTERVAL],[LOGGING_LEVEL],[LAST_CHECK],[CPU]) VALUES (@F,@I,@L,@C,@P)", "@F", r("PROGRAM_FOLDER"), "@I", r("INTERVAL"), "@L", r("LOGGING_LEVEL"), "@C", r("LAST_CHECK"), "@P", r("CPU"))
        Next
        For Each sColumn As String In asChangedSettings
            ' The column name comes from the fixed array and the value is passed as a parameter.
            ' The UPDATE has no WHERE clause, so every PROGRAM_SETTINGS row receives the saved
            ' first row's value.
            V6Database.Query("UPDATE PROGRAM_SETTINGS SET [" & sColumn & "]=@V", "@V", rSavedSettings(sColumn))
        Next
    End Sub

    ''' <summary>Closes every message box (OK), keeping its text.</summary>
    Private Sub tmrBoxes_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrBoxes.Tick
        ' Copied with ToList for the same reason as in Dispose: answering a box changes OpenForms
        ' while the loop runs.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' The box is found by its type name and its text is read from the non-public field
            ' msgbox_text, as the form exposes neither publicly. The Visible check restricts this
            ' to boxes actually on screen.
            If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Visible Then
                lstMessages.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                ' Setting DialogResult on a modal form ends its modal loop, so the MessageBox.Show
                ' call in the code under test returns OK.
                frm.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ''' <summary>frmMain's dispatch for the given arguments (element 0 is the program).</summary>
    Friend Shared Sub RunAutoTasks(ByVal frm As frmMain, ByVal ParamArray asArgs() As String)
        ' Mirrors the command line by putting the program in element 0. For example,
        ' RunAutoTasks(frm, "-CKMAIL") passes {"V6.exe", "-CKMAIL"}. The array is wrapped in an
        ' Object array so Invoke hands it over as the method's single String() argument.
        GetType(frmMain).GetMethod("RunAutoTasks", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {(New String() {"V6.exe"}).Concat(asArgs).ToArray()})
    End Sub

    ''' <summary>
    ''' The main window as the program starts it (its default instance, shown), behind the licence
    ''' check: without its start-up (Load).
    ''' </summary>
    Friend Shared Function ShowMainWindow() As frmMain
        ' Uses the default instance, the same object that My.Forms.frmMain returns elsewhere in
        ' the program.
        Dim frm As frmMain = V6.My.MyProject.Forms.frmMain
        Dim miLoad As MethodInfo = GetType(frmMain).GetMethod("frmMain_Load", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' A delegate built from the same method and target equals the one the Handles clause
        ' attached, so this detaches frmMain_Load. Show then raises Load without running the
        ' start-up.
        GetType(Form).GetEvent("Load").RemoveEventHandler(frm, [Delegate].CreateDelegate(GetType(EventHandler), frm, miLoad))
        frm.Show()
        Return frm
    End Function

    Private Shared Sub TickAutoClose(ByVal frm As frmMain)
        ' Calls the Tick handler directly, so each call counts as exactly one tick without waiting
        ' for the timer's interval.
        GetType(frmMain).GetMethod("tmrAutoClose_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {frm.tmrAutoClose, EventArgs.Empty})
    End Sub

    Private Shared Function AgentLog() As List(Of String)
        ' Returns the log notes ordered by UID, which the tests compare as an ordered sequence.
        Return V6Database.Query("SELECT NOTE FROM AGENT_LOG ORDER BY UID").Rows.Cast(Of DataRow).Select(Function(r) r("NOTE").ToString).ToList()
    End Function

    Private Shared Sub SetLoggingLevel(ByVal iLevel As Integer)
        ' Inserts one settings row carrying the given logging level.
        ' AgentLog_KeepsOnlyLinesWithinTheLoggingLevel shows that at level 2 a level-2 line is
        ' kept and a level-4 line is dropped.
        V6Database.Query("INSERT INTO AGENT_SETTINGS ([PROGRAM_FOLDER],[INTERVAL],[LOGGING_LEVEL]) VALUES ('x', 1, @L)", "@L", iLevel)
    End Sub

    <Fact>
    Public Sub CheckDownloads_ImportsTheDownloadFolderThenClosesTheProgramOnTheFourthTick()
        ' Level 4 is high enough for both lines expected at the end of this test to be written.
        SetLoggingLevel(4)
        File.Copy(MailTests.DataFile("carrier_notice.txt"), Path.Combine(sDownloads, "mw_notice.txt"))
        ' Not shown: its Load is the whole start-up.
        Dim frm As New frmMain
        Try
            RunAutoTasks(frm, "-CKDOWNLOADS")
            Assert.Equal(1, V6Database.Query("SELECT * FROM MAIL WHERE NAME='mw_notice.txt'").Rows.Count)
            Assert.Empty(Directory.GetFiles(sDownloads))
            Assert.True(frm.tmrAutoClose.Enabled)
            ' Three ticks must leave the window open and the fourth must close it, which pins down
            ' when the auto-close happens.
            For i As Integer = 1 To 3
                TickAutoClose(frm)
            Next
            Assert.False(frm.IsDisposed)
            TickAutoClose(frm)
            Assert.True(frm.IsDisposed)
            Assert.Equal({"Importing Reports From Download Folder", "Closing Validator Program after Auto Task"}, AgentLog())
        Finally
            If Not frm.IsDisposed Then frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckDownloads_ImportsAZippedReportInAFolderWithItsOwnBytes()
        ' These bytes include values above 127, so the comparison shows the report is stored
        ' exactly as zipped rather than passed through a text conversion.
        Dim abReport As Byte() = {&H52, &H45, &H50, &HE9, &HFF, &HA}
        Using zip As New Ionic.Zip.ZipFile
            ' The expected MAIL row is named by the entry's path inside the zip,
            ' "notes/month.xls", and its Report_Type is that path's extension.
            zip.AddDirectoryByName("notes")
            zip.AddEntry("notes/month.xls", abReport)
            zip.Save(Path.Combine(sDownloads, "mw_reports.zip"))
        End Using
        Dim frm As New frmMain
        Try
            RunAutoTasks(frm, "-CKDOWNLOADS")
            ' Single throws on zero rows or on more than one, so this line also checks that
            ' exactly one row was imported.
            Dim rMail As DataRow = V6Database.Query("SELECT * FROM MAIL WHERE NAME='notes/month.xls'").Rows.Cast(Of DataRow).Single
            Assert.Equal(".xls", rMail("Report_Type"))
            Assert.Equal(abReport, CType(rMail("Report_Bytes"), Byte()))
        Finally
            If Not frm.IsDisposed Then frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EachArgumentStartsItsTask()
        Using frm As frmMain = ShowMainWindow()
            ' -B<jobID>: frmBackup, which runs that job itself (and closes the program).
            RunAutoTasks(frm, "DBNAME=V6", "-B12")
            Assert.Equal(12, gloBackupID)
            Assert.True(Application.OpenForms.OfType(Of frmBackup).Any())
            ' The backup task leaves the auto-close timer off, unlike -CKDOWNLOADS and -CKMAIL.
            Assert.False(frm.tmrAutoClose.Enabled)
            ' Closing through the default instance closes the form the dispatch opened.
            V6.My.MyProject.Forms.frmBackup.Close()
            ' (frmBackup's own messages about the jobs it lists are its business.)
            lstMessages.Clear()

            ' -CKMAIL: frmMail imports and closes itself; the program closes after it.
            File.Copy(MailTests.DataFile("carrier_notice.txt"), Path.Combine(sDownloads, "mw_mail.txt"))
            ' frmMail does its work through the message loop, so the test pumps messages until the
            ' form has gone.
            RunAutoTasks(frm, "-CKMAIL")
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' The five-second limit ends the loop if frmMail never closes; the assertions below
            ' then fail instead of hanging.
            Do While Application.OpenForms.OfType(Of frmMail).Any() AndAlso sw.ElapsedMilliseconds < 5000
                Application.DoEvents()
            Loop
            Assert.Equal("", gloAutoMailCheck)
            Assert.False(Application.OpenForms.OfType(Of frmMail).Any())
            Assert.Equal(1, V6Database.Query("SELECT * FROM MAIL WHERE NAME='mw_mail.txt'").Rows.Count)
            Assert.True(frm.tmrAutoClose.Enabled)
            ' Turned off so that later DoEvents calls cannot let the timer close the main window
            ' partway through the test.
            frm.tmrAutoClose.Enabled = False

            ' -CKELG<scheduleID>: frmEligibility, which runs that schedule itself (and closes the program).
            gloPracticeListDBName = V6Database.PracticeListDBName
            RunAutoTasks(frm, "-CKELG999")
            Assert.Equal(999, gloAutoELGCheck)
            Assert.True(Application.OpenForms.OfType(Of frmEligibility).Any())
            V6.My.MyProject.Forms.frmEligibility.Close()
            ' Reset here because Dispose restores gloBackupID and gloAutoMailCheck but not
            ' gloAutoELGCheck.
            gloAutoELGCheck = -1

            ' -UPDAL is recognised (no login) and runs nothing.
            RunAutoTasks(frm, "-UPDAL")
            ' After -UPDAL the timer is still off and no message box appeared.
            Assert.False(frm.tmrAutoClose.Enabled)
            Assert.Empty(lstMessages)
        End Using
    End Sub

    <Fact>
    Public Sub AnIdThatIsNotANumberIsLoggedAndTheProgramCloses()
        Using frm As New frmMain
            ' There is no AGENT_SETTINGS row here, which means level 1. Both lines are still
            ' logged, so they are written at level 1 or below.
            RunAutoTasks(frm, "-Bnightly", "-CKELGx")
            Assert.Equal(-1, gloBackupID)
            Assert.Equal(-1, gloAutoELGCheck)
            Assert.False(Application.OpenForms.OfType(Of frmBackup).Any())
            Assert.False(Application.OpenForms.OfType(Of frmEligibility).Any())
            Assert.True(frm.tmrAutoClose.Enabled)
            Assert.Equal({"Invalid backup job ID in -Bnightly", "Invalid eligibility schedule ID in -CKELGx"}, AgentLog())
            ' Stopped so the timer cannot close the window after the assertions.
            frm.tmrAutoClose.Enabled = False
        End Using
    End Sub

    <Fact>
    Public Sub AgentLog_KeepsOnlyLinesWithinTheLoggingLevel()
        ' No settings row: level 1.
        WriteToAgentLog("step", 4)
        ' Level 0 is within the default level 1, whereas the level-4 "step" line above is dropped.
        WriteToAgentLog("failure", 0)
        SetLoggingLevel(2)
        WriteToAgentLog("warning", 2)
        WriteToAgentLog("detail", 4)
        Assert.Equal({"failure", "warning"}, AgentLog())
        Dim rLine As DataRow = V6Database.Query("SELECT * FROM AGENT_LOG").Rows(0)
        ' Each log line also records the machine name and gloCurrentUser, which the constructor
        ' sets to SYSTEM.
        Assert.Equal(Environment.MachineName, rLine("CPU"))
        Assert.Equal("SYSTEM", rLine("USER_NAME"))
    End Sub

    <Fact>
    Public Sub ProgramOptions_AreSavedAndReadBack()
        ' A PAYERS folder row is added so the default-folder combo box has that value to select.
        V6Database.Query("DELETE FROM MAILBOX_FOLDERS WHERE KEY_NAME='PAYERS'; INSERT INTO MAILBOX_FOLDERS ([Key_Name],[Name],[Node_Level],[Sort_Column],[Sort_Direction],[Filter_Options]) VALUES ('PAYERS','Payers',0,-1,-1,'')")
        Dim frm As New frmProgramOptions
        frm.Show()
        frm.txtNewClaimsPath.Text = "C:\Claims\Out\"
        frm.txtNewClaimsFilename.Text = "*.clm"
        frm.txtDownloadFolder.Text = sDownloads
        frm.chkCheckNewClaims.Checked = True
        frm.chkFixForward.Checked = True
        frm.chkSuppressExclusionMessage.Checked = True
        frm.udModemTimeout.Value = 45
        frm.chkSplitERAs.Checked = False
        frm.cboDefaultMailFolder.SelectedValue = "PAYERS"
        ' OK saves the options and closes the form. A shown non-modal form is disposed when it
        ' closes, which is why IsDisposed is checked.
        frm.cmdOK.PerformClick()
        Assert.True(frm.IsDisposed)

        Dim rSaved As DataRow = V6Database.Query("SELECT * FROM PROGRAM_SETTINGS").Rows(0)
        ' Values are compared as strings, so each ticked box must be stored as "1" and each
        ' cleared one as "0".
        Assert.Equal({"C:\Claims\Out\", "*.clm", "1", "1", "1", "45", "0", "PAYERS"},
                     {rSaved("New_Claims_Data_Path"), rSaved("New_Claims_Data_Filename"), rSaved("Auto_Check_New_Claims"), rSaved("Fix_Forward"), rSaved("Suppress_Exclusion_Message"), rSaved("Modem_Timeout"), rSaved("Split_ERAs"), rSaved("Default_Mail_Folder")}.Select(Function(o) o.ToString))
        ' Saving also updates the in-memory global row, not just the database; column index 7
        ' there reads "1" as well.
        Assert.Equal("*.clm", rSettings("New_Claims_Data_Filename"))
        Assert.Equal("1", rSettings(7).ToString)

        Using frmAgain As New frmProgramOptions
            frmAgain.Show()
            Assert.Equal("C:\Claims\Out\", frmAgain.txtNewClaimsPath.Text)
            Assert.True(frmAgain.chkFixForward.Checked)
            Assert.False(frmAgain.chkSplitERAs.Checked)
            ' 45D, because NumericUpDown.Value is a Decimal.
            Assert.Equal(45D, frmAgain.udModemTimeout.Value)
            Assert.Equal("PAYERS", frmAgain.cboDefaultMailFolder.SelectedValue)
            ' Cancel ensures the second form writes nothing back.
            frmAgain.cmdCancel.PerformClick()
        End Using
        Assert.Empty(lstMessages)
    End Sub

    <Fact>
    Public Sub Updates_RunAWaitingScriptOnce()
        Dim sScript As String = Path.Combine(sUpdateFolder, "mw_update1.sql")
        ' The script holds two batches separated by GO, and the test expects both to run: the
        ' table is created and receives one row.
        File.WriteAllText(sScript, "CREATE TABLE MW_UPDATE_TEST (ID int NULL)" & vbCrLf & "GO" & vbCrLf & "INSERT INTO MW_UPDATE_TEST (ID) VALUES (7)" & vbCrLf)
        gloFormLoadModifier = "UPDATESFOUND"
        Dim frm As New frmUpdates
        Try
            frm.Show()
            Assert.Contains("mw_update1.sql", frm.lstUpdates.Items.Cast(Of String))
            frm.cmdInstall.PerformClick()
            ' Once installed, the script file is deleted and drops off the list, so it runs only
            ' once.
            Assert.False(File.Exists(sScript))
            Assert.Equal(1, V6Database.Query("SELECT * FROM MW_UPDATE_TEST").Rows.Count)
            Assert.DoesNotContain("mw_update1.sql", frm.lstUpdates.Items.Cast(Of String))
            Assert.Empty(lstMessages)
        Finally
            frm.Close()
            ' Dropping the table lets the script's CREATE TABLE succeed the next time this test
            ' runs.
            V6Database.Query("IF EXISTS (SELECT name FROM sysobjects WHERE name = 'MW_UPDATE_TEST') DROP TABLE MW_UPDATE_TEST")
        End Try
    End Sub

    <Fact>
    Public Sub Updates_AFailingScriptStaysAndTheCheckDateIsKept()
        Dim sScript As String = Path.Combine(sUpdateFolder, "mw_update2.sql")
        File.WriteAllText(sScript, "INSERT INTO NO_SUCH_TABLE (ID) VALUES (1)")
        ' No update server answers here.
        Environment.SetEnvironmentVariable("V6_UPDATE_SERVER", "127.0.0.1:1")
        Dim frm As New frmUpdates
        Try
            frm.Show()
            ' Even with no server reachable, opening the form records today as Last_Update_Check
            ' in the database and sets in-memory column 39 to one week later.
            Dim rSaved As DataRow = V6Database.Query("SELECT * FROM PROGRAM_SETTINGS").Rows(0)
            Assert.Equal(Today, CDate(rSaved("Last_Update_Check")))
            Assert.Equal(Today.AddDays(7), CDate(rSettings(39)))
            frm.cmdInstall.PerformClick()
            Assert.True(File.Exists(sScript))
            ' The failure shows exactly one message box, and the script file stays in place for a
            ' later attempt.
            Assert.Single(lstMessages)
            Assert.StartsWith("The update mw_update2.sql could not be installed:", lstMessages(0))
        Finally
            frm.Close()
            Environment.SetEnvironmentVariable("V6_UPDATE_SERVER", Nothing)
            File.Delete(sScript)
        End Try
    End Sub

    ''' <summary>Help, Check for Updates against the local FTP server (LocalServers): the notice it lists is downloaded.</summary>
    <Fact>
    Public Sub CheckForUpdates_DownloadsTheServersNoticeAndRecordsTheCheck()
        ' a(0) and a(1) make up the update server's address, and a(5) is the folder the server
        ' lists files from.
        Dim a() As String = LocalServers.TestFtp()
        ' A GUID-based name keeps this file from clashing with others in either folder.
        Dim sName As String = "v6update-" & Guid.NewGuid.ToString("N") & ".txt"
        File.WriteAllText(Path.Combine(a(5), sName), "Version 6.1 is available" & vbCrLf)
        Environment.SetEnvironmentVariable("V6_UPDATE_SERVER", a(0) & ":" & a(1))
        Try
            Using frm As New frmMain
                ' The menu item opens frmUpdates, which is still open after this frmMain has been
                ' disposed.
                frm.mnuCheckForUpdates.PerformClick()
            End Using
            Assert.True(Application.OpenForms.OfType(Of frmUpdates).Any())
            ' The notice's text must arrive in the update folder unchanged, including its line
            ' break.
            Assert.Equal("Version 6.1 is available" & vbCrLf, File.ReadAllText(Path.Combine(sUpdateFolder, sName)))
            Assert.Equal(Today, CDate(V6Database.Query("SELECT Last_Update_Check FROM PROGRAM_SETTINGS").Rows(0)(0)))
        Finally
            Environment.SetEnvironmentVariable("V6_UPDATE_SERVER", Nothing)
            File.Delete(Path.Combine(a(5), sName))
            File.Delete(Path.Combine(sUpdateFolder, sName))
        End Try
    End Sub

    <Fact>
    Public Sub Practices_TheTickedOnesAreKeptForERAPosting()
        gloPracticeListDBName = V6Database.PracticeListDBName
        ' The table starts empty so that only this test's tick is saved.
        V6Database.Query("DELETE FROM ERA_PRACTICES")
        Using frm As New frmPractices
            frm.Show()
            Assert.Equal({"Sample Clinic", "Sample Orthopedics"}, frm.gridPractices.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(frm.colPracticeName.Index).Value.ToString))
            ' Only the second practice is ticked.
            frm.gridPractices.Rows(1).Cells(frm.colUse.Index).Value = True
            frm.cmdSave.PerformClick()
        End Using
        Dim tbl As DataTable = V6Database.Query("SELECT * FROM ERA_PRACTICES")
        Assert.Equal(1, tbl.Rows.Count)
        ' The saved row takes its database name and UID from the chosen practice in the practice
        ' list.
        Assert.Equal("SampleOrtho", tbl.Rows(0)("DB_Name"))
        Assert.Equal(2, CInt(tbl.Rows(0)("Practice_UID")))
        Using frm As New frmPractices
            frm.Show()
            ' The reopened form ticks exactly the practices stored in ERA_PRACTICES.
            Assert.Equal({False, True}, frm.gridPractices.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells(frm.colUse.Index).Value)))
        End Using
    End Sub

    <Fact>
    Public Sub MailAndEligibilitySetup_CloseAndLeaveTheMainWindowRunning()
        ' Shown without its Load start-up, so only the button handlers below run.
        Dim frmMainWindow As frmMain = ShowMainWindow()
        ' An exception that reaches the loop fails the test (Mono would otherwise raise it again and again).
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) Throw New InvalidOperationException("The message loop got an exception", e.Exception)
        AddHandler Application.ThreadException, onError
        Try
            ' Each button is clicked twice, alternating, so opening a form again after the
            ' previous one closed is also covered.
            For Each sButton As String In {"cmdMail_Click", "cmdEligibilitySetup_Click", "cmdMail_Click", "cmdEligibilitySetup_Click"}
                GetType(frmMain).GetMethod(sButton, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frmMainWindow, {Nothing, EventArgs.Empty})
                Application.DoEvents()
                ' Single requires the click to open exactly one MDI child, and the previous child
                ' must already be gone.
                Dim frmChild As Form = frmMainWindow.MdiChildren.Single()
                frmChild.Close()
                ' The mouse moves over the main window while the loop runs.
                For i As Integer = 0 To 20
                    ' Client points stepping across the window are converted to screen
                    ' coordinates, so mouse messages reach the main window while the closed child
                    ' is torn down.
                    Cursor.Position = frmMainWindow.PointToScreen(New Drawing.Point(10 + i * 20, 60 + i * 10))
                    Threading.Thread.Sleep(10)
                    Application.DoEvents()
                Next
                Assert.True(frmChild.IsDisposed)
            Next
            Assert.True(frmMainWindow.Visible)
        Finally
            RemoveHandler Application.ThreadException, onError
            ' Disposing the default instance makes a later My.Forms access create a new one.
            frmMainWindow.Dispose()
        End Try
    End Sub

End Class
