Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports System.Collections.Generic
Imports System.Reflection
Imports Microsoft.Win32.TaskScheduler
Imports V6

''' <summary>
''' Backup jobs through frmBackup as frmMain opens it (its default instance, pro mode set the way a
''' licensed BU row leaves it) on the V6 database in the SQL stand-in, then the rules the runs rest on.
''' </summary>
<Collection("V6 database")>
Public Class BackupTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, and the GUID in "N" format (32
    ''' hex digits, no dashes) keeps parallel or leftover runs apart. Dispose deletes the folder
    ''' recursively, so every backup, zip and OldRun file goes with it.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), "bk_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Built per test, so its timer starts with the test class and answers every message box raised
    ''' until Dispose stops it.
    ''' </summary>
    Private ReadOnly boxes As New MsgBoxes

    ''' <summary>
    ''' xUnit supplies the shared V6Database fixture through this parameter. The constructor points
    ''' the shared connection at the V6 database and sets gloBackupID to -1, the same value Dispose
    ''' restores, so every test starts from it.
    ''' </summary>
    Public Sub New(ByVal fixture As V6Database)
        cnSQL.ChangeDatabase(gloV6DBName)
        Directory.CreateDirectory(strFolder)
        gloBackupID = -1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is closed before the box timer is disposed, so any prompt raised while closing
        ' can still be answered.
        If Not Forms.frmBackup.IsDisposed Then Forms.frmBackup.Close()
        boxes.Dispose()
        gloBackupID = -1
        Directory.Delete(strFolder, True)
    End Sub

    ''' <summary>
    ''' Gives the tests the V6 project's My.Forms, so frmBackup here is the same default instance
    ''' the program's own code reaches.
    ''' </summary>
    Private Shared ReadOnly Property Forms As V6.My.MyProject.MyForms
        Get
            Return V6.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Opens frmBackup behind the licence check (pro mode on), as frmMain's Backup button does.</summary>
    Private Shared Function OpenBackup() As frmBackup
        Dim frm As frmBackup = Forms.frmBackup
        ' The field is private, so it is set through reflection. This happens before Show, so the
        ' form's Load already sees pro mode on.
        GetType(frmBackup).GetField("blnProMode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
        frm.Show()
        Return frm
    End Function

    Private Shared Function Scalar(ByVal strSQL As String, ByVal ParamArray aParams() As Object) As Object
        Using cmd As New SqlCommand(strSQL, cnSQL)
            For i As Integer = 0 To UBound(aParams)
                cmd.Parameters.AddWithValue("@p" & i, aParams(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>cmdNew, answering No when the screen asks to save its unsaved defaults first.</summary>
    Private Sub NewJob(ByVal frm As frmBackup, ByVal strDescription As String)
        ' One No is queued for the save prompt cmdNew may raise. Calling Answer() with no
        ' arguments afterwards empties the queue, so an unused No cannot answer some later box.
        boxes.Answer(DialogResult.No)
        frm.cmdNew.PerformClick()
        boxes.Answer()
        frm.txtDescription.Text = strDescription
        ' Both path boxes point at the test folder, so the files a run writes land where the test
        ' can find and delete them.
        frm.txtFullPath.Text = strFolder
        frm.txtRemoteDir.Text = strFolder
    End Sub

    ''' <summary>A job of the program's database into strFolder, made in the editor and saved.</summary>
    Private Function SaveJob(ByVal frm As frmBackup, ByVal strDescription As String) As Integer
        NewJob(frm, strDescription)
        frm.cmdSave.PerformClick()
        ' A successful save leaves cmdSave disabled. If it stays enabled, the failure message
        ' joins every box text shown so far, so the refusal explains itself.
        Assert.False(frm.cmdSave.Enabled, String.Join(vbLf, boxes.Texts))
        Return CInt(frm.lblID.Text)
    End Function

    <Fact>
    Public Sub SaveJob_WritesEveryTabAndReloads()
        Dim frm As frmBackup = OpenBackup()
        NewJob(frm, "Nightly")
        ' The folder is picked out again in the server's tree past a sibling whose name starts it.
        Directory.CreateDirectory(Path.Combine(strFolder, "Data"))
        Directory.CreateDirectory(Path.Combine(strFolder, "DataBackup"))
        ' Builds a drive-style path from the temp folder, for example "/tmp/bk_x/DataBackup"
        ' becomes "C:\tmp\bk_x\DataBackup". The reload later checks that the tree selects
        ' DataBackup and not its prefix sibling Data.
        Dim strTarget As String = "C:" & Path.Combine(strFolder, "DataBackup").Replace("/", "\")
        frm.txtFullPath.Text = strTarget
        frm.optOccursWeekly.Checked = True
        frm.ckMonday.Checked = True
        frm.ckFriday.Checked = True
        frm.ckCompress.Checked = True
        frm.ckCompressEncryptZipFile.Checked = True
        frm.txtCompressPassword.Text = "zip-pw"
        frm.txtCompressPassword2.Text = "zip-pw"
        frm.ckMaintainRemoveFiles.Checked = True
        frm.udRemoveCopies.Value = 3
        frm.cmdSave.PerformClick()
        Dim intID As Integer = CInt(frm.lblID.Text)
        Assert.Equal(intID, CInt(Scalar("SELECT UID FROM BACKUP_JOBS WHERE DESCRIPTION = @p0", "Nightly")))
        ' The weekday boxes are stored together as letters, so Monday plus Friday is expected as
        ' "MF".
        Assert.Equal("MF", Scalar("SELECT WeeklyWeekdays FROM BACKUP_JOBS WHERE UID = @p0", intID))
        frm.Close()

        ' Clearing the texts means the later Assert.Empty covers only reopening the form and
        ' loading the job.
        boxes.Texts.Clear()
        frm = OpenBackup()
        frm.cmdLast.PerformClick()
        Assert.Empty(boxes.Texts)
        Assert.Equal("Nightly", frm.txtDescription.Text)
        Assert.True(frm.optOccursWeekly.Checked)
        Assert.True(frm.ckMonday.Checked AndAlso frm.ckFriday.Checked AndAlso Not frm.ckTuesday.Checked)
        Assert.True(frm.ckCompress.Checked AndAlso frm.ckCompressEncryptZipFile.Checked)
        Assert.Equal("zip-pw", frm.txtCompressPassword.Text)
        Assert.Equal(3D, frm.udRemoveCopies.Value)
        Assert.Equal(strTarget, frm.txtFullPath.Text)
        Assert.Equal("DataBackup", frm.tvwFiles.SelectedNode.Text)
        ' A freshly loaded job counts as unchanged, so Save must be disabled.
        Assert.False(frm.cmdSave.Enabled)
    End Sub

    <Fact>
    Public Sub RunNow_BacksUpZipsAndLogs()
        Dim frm As frmBackup = OpenBackup()
        NewJob(frm, "Zipped")
        frm.ckCompress.Checked = True
        frm.cmdSave.PerformClick()
        Dim intID As Integer = CInt(frm.lblID.Text)

        ' One Yes is queued for the first box the run raises, and any later boxes get OK. The last
        ' text recorded must be the success message.
        boxes.Answer(DialogResult.Yes)
        frm.cmdRunNow.PerformClick()
        Assert.Equal("Your backup completed successfully", boxes.Texts.Last)
        ' Single fails unless exactly one .bak is in the folder; the same holds for the .zip,
        ' whose only entry must be that .bak.
        Dim strBak As String = Directory.GetFiles(strFolder, "*.bak").Single
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Directory.GetFiles(strFolder, "*.zip").Single)
            Assert.Equal(Path.GetFileName(strBak), zip.Entries.Single.FileName)
        End Using
        ' MAX(UID) picks this job's newest log row, which is the run just made.
        Dim intRun As Integer = CInt(Scalar("SELECT MAX(UID) FROM Backup_Logs WHERE Backup_UID = @p0", intID))
        ' A run started from the button is logged with method "M", while the command-line run in
        ' the unattended test is logged as "A".
        Assert.Equal("M", Scalar("SELECT Backup_Run_Method FROM Backup_Logs WHERE UID = @p0", intRun))
        Assert.Contains("Compressing Backup Files", Scalar("SELECT Backup_Log FROM Backup_Logs WHERE UID = @p0", intRun).ToString)
        Assert.Equal("", Scalar("SELECT Error_Log FROM Backup_Logs WHERE UID = @p0", intRun).ToString)
        ' Two file rows are expected for the run, matching the .bak and the .zip left in the
        ' folder.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Backup_Files WHERE Backup_RunID = @p0", intRun)))
    End Sub

    <Fact>
    Public Sub Schedule_RegistersTheTaskAndRemovesItWhenTurnedOff()
        Dim frm As frmBackup = OpenBackup()
        Dim intID As Integer = SaveJob(frm, "Scheduled")
        ' The task name is built from the job UID; for UID 7 it is "Backup Pro Backup Job 7".
        Dim strTask As String = "Backup Pro Backup Job " & intID
        frm.ckSchedule.Checked = True
        frm.optOccursDaily.Checked = True
        ' The box is read month-first, so "01/05/2027" means 5 January 2027, as the trigger check
        ' below expects.
        frm.txtTaskStartDate.Text = "01/05/2027"
        frm.cmdSave.PerformClick()
        Dim tskTask As Task
        Using ts As New TaskService()
            tskTask = ts.RootFolder.Tasks.Single(Function(t) t.Name = strTask)
        End Using
        Dim actRun As ExecAction = DirectCast(tskTask.Definition.Actions.Single, ExecAction)
        ' The task passes "-B" followed by the UID, the same switch the unattended test hands to
        ' frmMain.
        Assert.Equal("-B" & intID, actRun.Arguments)
        Assert.Equal(New DateTime(2027, 1, 5), tskTask.Definition.Triggers.OfType(Of DailyTrigger).Single.StartBoundary.Date)

        ' On a machine that writes dates day-first, the month-first box reads the same, and an empty
        ' box starts the task today.
        Dim ciMachine As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim adteStarts As New List(Of Date)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            ' Two saves are made under en-GB: the same text must still give 5 January, and an
            ' empty box must give today's date.
            For Each strStart As String In {"01/05/2027", ""}
                frm.txtTaskStartDate.Text = strStart
                frm.cmdSave.PerformClick()
                Using ts As New TaskService()
                    adteStarts.Add(ts.RootFolder.Tasks.Single(Function(t) t.Name = strTask).Definition.Triggers.OfType(Of DailyTrigger).Single.StartBoundary.Date)
                End Using
            Next
        Finally
            ' The machine culture is restored in Finally, so a failing save cannot leave en-GB in
            ' place for later tests.
            Threading.Thread.CurrentThread.CurrentCulture = ciMachine
        End Try
        Assert.Equal({New DateTime(2027, 1, 5), Today}, adteStarts)

        ' Installed, the task starts V6.exe in the program's folder: the task a changed schedule removes.
        Using ts As New TaskService()
            ' The saved action's path is rewritten to V6.exe in the application folder and
            ' registered again under the same name. This makes the task match the installed form
            ' that turning the schedule off is expected to delete.
            actRun.Path = Path.Combine(V6.My.MyProject.Application.Info.DirectoryPath, "V6.exe")
            ts.RootFolder.RegisterTaskDefinition(strTask, tskTask.Definition)
        End Using
        frm.ckSchedule.Checked = False
        frm.cmdSave.PerformClick()
        Using ts As New TaskService()
            Assert.DoesNotContain(ts.RootFolder.Tasks, Function(t) t.Name = strTask)
        End Using
    End Sub

    <Fact>
    Public Sub Unattended_RunFromTheCommandLineUploadsByFTPAndCloses()
        ' The returned array is used as address at index 0, port at 1, user at 3 and password at
        ' 4. ServerFolder gives the folder where uploads to "v6backup" appear on disk.
        Dim asServer() As String = LocalServers.TestFtp()
        Dim strUpload As String = LocalServers.ServerFolder(asServer, "v6backup")
        Dim frm As frmBackup = OpenBackup()
        NewJob(frm, "Unattended")
        frm.ckFTP.Checked = True
        frm.cboFTPType.SelectedIndex = 0
        frm.txtFTPAddress.Text = asServer(0)
        frm.txtFTPPort.Text = asServer(1)
        frm.txtFTPUser.Text = asServer(3)
        frm.txtFTPPassword.Text = asServer(4)
        frm.txtFTPUploadPath.Text = "v6backup"
        frm.cmdSave.PerformClick()
        Dim intID As Integer = CInt(frm.lblID.Text)
        ' The form is closed and the texts are cleared, so the later Assert.Empty covers only the
        ' command-line run.
        frm.Close()
        boxes.Texts.Clear()

        ' frmMain's dispatch for -B<UID>, behind the licence check (pro mode as a BU licence leaves it).
        frm = Forms.frmBackup
        GetType(frmBackup).GetField("blnProMode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
        Using frmMain As New frmMain
            MainWindowTests.RunAutoTasks(frmMain, "-B" & intID)
            ' Messages are pumped for up to 60 seconds, so the run and its own Close can happen on
            ' this thread. The loop ends as soon as the form is disposed, and the assert after it
            ' fails if time ran out.
            Dim dtmEnd As DateTime = Now.AddSeconds(60)
            Do Until frm.IsDisposed OrElse Now > dtmEnd
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Using
        Assert.True(frm.IsDisposed)
        Assert.Empty(boxes.Texts)
        Assert.Equal("A", Scalar("SELECT Backup_Run_Method FROM Backup_Logs WHERE Backup_UID = @p0", intID))
        Assert.Equal("", Scalar("SELECT Error_Log FROM Backup_Logs WHERE Backup_UID = @p0", intID).ToString)
        Dim strBak As String = Directory.GetFiles(strFolder, "*.bak").Single
        ' A byte-for-byte match shows the uploaded copy equals the local backup. The upload folder
        ' is then removed, since it lies outside strFolder.
        Assert.Equal(File.ReadAllBytes(strBak), File.ReadAllBytes(Path.Combine(strUpload, Path.GetFileName(strBak))))
        Directory.Delete(strUpload, True)
    End Sub

    <Fact>
    Public Sub FtpTest_UnreachableServerStopsAtConnect()
        Dim frm As frmBackup = OpenBackup()
        ' Binding port 0 lets the system choose a free port. Stopping the listener leaves nothing
        ' listening there, so the connect attempt fails.
        Dim lsnFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lsnFree.Start()
        Dim intPort As Integer = DirectCast(lsnFree.LocalEndpoint, Net.IPEndPoint).Port
        lsnFree.Stop()
        frm.tabsBackup.SelectedTab = frm.tabCopy
        frm.ckFTP.Checked = True
        frm.cboFTPType.SelectedIndex = 0
        frm.txtFTPAddress.Text = "127.0.0.1"
        frm.txtFTPPort.Text = intPort.ToString
        frm.txtFTPUser.Text = "user"
        frm.txtFTPPassword.Text = "secret"
        frm.cmdFTPTest.PerformClick()
        ' Exactly one box may appear, and it must not be the success text. The test list must show
        ' only the connect line, so nothing past connecting ran.
        Assert.DoesNotContain("Connection Successfull", boxes.Texts)
        Assert.Single(boxes.Texts)
        Assert.Equal({"Connecting to 127.0.0.1"}, frm.lstFTPTest.Items.Cast(Of String).ToArray)
    End Sub

    <Fact>
    Public Sub Save_RefusesAFolderTheServerDoesNotHave()
        Dim frm As frmBackup = OpenBackup()
        NewJob(frm, "Bad folder")
        ' The "missing" subfolder is never created, so the save must be refused.
        frm.txtFullPath.Text = Path.Combine(strFolder, "missing")
        frm.cmdSave.PerformClick()
        Assert.Contains(boxes.Texts, Function(s) s.StartsWith("You must specify a valid folder ON THE DATA SERVER"))
        ' After the refusal, Save stays enabled and no BACKUP_JOBS row carries the description.
        Assert.True(frm.cmdSave.Enabled)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM BACKUP_JOBS WHERE DESCRIPTION = @p0", "Bad folder")))
    End Sub

    ''' <summary>An earlier run of job intJob that left strFile in strFolder (Backup_Logs and Backup_Files rows).</summary>
    Private Function OldRun(ByVal intJob As Integer, ByVal strFile As String, ByVal dtmRun As DateTime) As Integer
        ' Inserts the log row and returns its identity through @@IDENTITY. The file written and
        ' the Backup_Files row both point at that run.
        Dim intRun As Integer = CInt(Scalar("INSERT INTO Backup_Logs (Backup_UID, Backup_Run_Method, Backup_Run_Date, Backup_Log) VALUES (@p0, 'M', @p1, 'earlier run'); SELECT @@IDENTITY", intJob, dtmRun))
        File.WriteAllText(Path.Combine(strFolder, strFile), "old")
        Scalar("INSERT INTO Backup_Files (Backup_UID, Backup_RunID, Backup_File_Name, Backup_Run) VALUES (@p0, @p1, @p2, @p3)", intJob, intRun, strFile, dtmRun)
        Return intRun
    End Function

    <Fact>
    Public Sub Retention_ByCountKeepsTheNewestRunsOfThisJobOnly()
        Dim frm As frmBackup = OpenBackup()
        Dim intID As Integer = SaveJob(frm, "Keep two")
        Scalar("UPDATE BACKUP_JOBS SET RemoveBackup = 1, RemoveBackupOpt = 0, RemoveBackupCopyCount = 2 WHERE UID = @p0", intID)
        ' Both earlier runs carry Now, so only their insert order separates them. With a count of
        ' 2, the new run and old.bak are kept, and older.bak, inserted first, is removed.
        Dim intOlder As Integer = OldRun(intID, "older.bak", Now)
        OldRun(intID, "old.bak", Now)
        ' A run filed under UID intID + 1000 must survive pruning, which is checked by other.bak
        ' still existing.
        OldRun(intID + 1000, "other.bak", Now)

        ' The test expects RunBackup to return 0 for this run.
        Assert.Equal(0, frm.RunBackup(intID))
        Assert.False(File.Exists(Path.Combine(strFolder, "older.bak")))
        Assert.True(File.Exists(Path.Combine(strFolder, "old.bak")))
        Assert.True(File.Exists(Path.Combine(strFolder, "other.bak")))
        ' Pruning a run also deletes its Backup_Files rows.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Backup_Files WHERE Backup_RunID = @p0", intOlder)))
    End Sub

    <Fact>
    Public Sub Retention_ByAgeRemovesOldFilesOfThisJobOnly()
        Dim frm As frmBackup = OpenBackup()
        Dim intID As Integer = SaveJob(frm, "Ten days")
        ' Option 1 with 10 days removes the file from 11 days ago and keeps the one from 9 days
        ' ago. The other UID's 30-day-old file and its single row stay.
        Scalar("UPDATE BACKUP_JOBS SET RemoveBackup = 1, RemoveBackupOpt = 1, RemoveBackupDayCount = 10 WHERE UID = @p0", intID)
        OldRun(intID, "stale.bak", Today.AddDays(-11))
        OldRun(intID, "recent.bak", Today.AddDays(-9))
        OldRun(intID + 1000, "other.bak", Today.AddDays(-30))

        Assert.Equal(0, frm.RunBackup(intID))
        Assert.False(File.Exists(Path.Combine(strFolder, "stale.bak")))
        Assert.True(File.Exists(Path.Combine(strFolder, "recent.bak")))
        Assert.True(File.Exists(Path.Combine(strFolder, "other.bak")))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Backup_Files WHERE Backup_UID = @p0", intID + 1000)))
    End Sub

    ''' <summary>
    ''' Closes every message box shown while it lives, keeping its text: with the answers queued by
    ''' Answer, in order, and OK for the rest.
    ''' </summary>
    Private NotInheritable Class MsgBoxes
        Implements IDisposable
        ''' <summary>
        ''' Texts is filled in the order the boxes appear. hsAnswered ensures each box is recorded
        ''' and answered only once, even if it is still listed in OpenForms on later ticks.
        ''' </summary>
        Public ReadOnly Texts As New List(Of String)
        Private qAnswers As New Queue(Of DialogResult)
        Private ReadOnly hsAnswered As New HashSet(Of Form)
        ''' <summary>
        ''' The timer is enabled at construction with a 20 ms interval. Its Tick is raised through
        ''' the message loop, including the modal loop an open box runs.
        ''' </summary>
        Private WithEvents tmrAnswer As New Timer With {.Interval = 20, .Enabled = True}

        Public Sub Answer(ByVal ParamArray aAnswers() As DialogResult)
            ' Replaces the whole queue rather than adding to it, so Answer() with no arguments
            ' clears any answers left over.
            qAnswers = New Queue(Of DialogResult)(aAnswers)
        End Sub

        Private Sub tmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnswer.Tick
            ' ToList takes a snapshot, because setting DialogResult closes the box and would
            ' change OpenForms during the loop.
            For Each frmBox As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                If hsAnswered.Add(frmBox) Then
                    ' The box text is read through reflection from the private msgbox_text field.
                    Texts.Add(CStr(frmBox.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmBox)))
                    ' Setting DialogResult on the modal box closes it, and the caller receives
                    ' that answer. It is the next queued answer, or OK once the queue is empty.
                    frmBox.DialogResult = If(qAnswers.Count > 0, qAnswers.Dequeue, DialogResult.OK)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops any further answering.
            tmrAnswer.Dispose()
        End Sub
    End Class

End Class
