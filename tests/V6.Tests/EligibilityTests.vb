Imports V6
Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Collections.Generic

''' <summary>
''' The eligibility screen's jobs, through frmEligibility as frmMain opens it, on the V6 database
''' and the sample practice in the stand-in. The sample carrier EL (all payers) is pointed at a
''' port where nothing listens, so a send logs its batch and reports the carrier unreachable.
''' </summary>
<Collection("V6 database")>
Public Class EligibilityTests
    Implements IDisposable

    ''' <summary>
    ''' Reaches the program's default instance through My.Forms, as the program's own code does. A
    ''' default instance that has been closed and disposed is replaced by a new one on the next
    ''' access. That is why Dispose checks the open forms first, and why the automatic run test gets
    ''' a fresh form after closing it.
    ''' </summary>
    Private Shared ReadOnly Property frmEligibility As frmEligibility
        Get
            Return V6.My.MyProject.Forms.frmEligibility
        End Get
    End Property

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test, while the fixture
    ''' is shared across the collection. Emptying the eligibility tables first makes counts such as
    ''' one log row or two results depend on the current test alone.
    ''' </summary>
    Public Sub New(ByVal fixture As V6Database)
        ' An earlier test may leave the shared connection on another database, and most of the
        ' statements below name their tables without a database.
        cnSQL.ChangeDatabase(gloV6DBName)
        V6Database.Query("DELETE FROM ELIGIBILITY_LOG; DELETE FROM ELIGIBILITY_RESPONSES; DELETE FROM ELIGIBILITY_RESULTS; DELETE FROM ELIGIBILITY_JOBS; DELETE FROM AGENT_JOBS")
        ' Points carrier EL at the loopback address on port 1. The tests that need a real server
        ' overwrite these same columns again.
        V6Database.Query("UPDATE ELIGIBILITY_CARRIER_SETTINGS SET FTP_ADDR='127.0.0.1', FTP_PORT='1', FTP_USER='u', FTP_PASS='p', STSE=0 WHERE CAR_ABBR='EL'")
        ' The sample appointments fall on tomorrow, as a job for "Tomorrow's Appointments" sees them.
        V6Database.Query("UPDATE [SampleClinic].dbo.Appointment SET [Appt Date]=@D", "@D", Today.AddDays(1))
        ' The practice list database comes from the fixture, so the practice combos list
        ' SampleClinic.
        gloPracticeListDBName = V6Database.PracticeListDBName
        ' -1 means no automatic job, so frmEligibility opens interactively. The automatic run test
        ' sets a job UID here and puts -1 back.
        gloAutoELGCheck = -1
    End Sub

    ''' <summary>
    ''' Checks the open forms before touching the property, because reading it while no form is open
    ''' would create a new instance only to close it. DoEvents lets the close finish before the next
    ''' test's constructor runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Application.OpenForms.OfType(Of frmEligibility).Any() Then frmEligibility.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>The segments of an X12 file (terminator from the ISA), line breaks dropped.</summary>
    Private Shared Function Segments(ByVal sX12 As String) As List(Of String)
        ' The ISA header is fixed width, so its character at index 105 (the 106th) is the segment
        ' terminator, as the send test asserts. Line breaks are removed first, and empty pieces
        ' are dropped, including the one after the final terminator. For "ISA...~GS...~" the
        ' result is the two segments without their terminators.
        Return sX12.Replace(vbCrLf, "").Split(sX12(105)).Where(Function(s) s <> "").ToList()
    End Function

    ''' <summary>
    ''' The practice is picked before the chart is typed, so the patient is looked up in
    ''' SampleClinic. If the name is not listed, IndexOf gives -1 and the combo is left with no
    ''' selection.
    ''' </summary>
    Private Sub OpenOnPatient(ByVal sChart As String)
        frmEligibility.Show()
        frmEligibility.cboPractices.SelectedIndex = frmEligibility.cboPractices.Items.IndexOf("SampleClinic")
        frmEligibility.txtPAT.Text = sChart
    End Sub

    <Fact>
    Public Sub SingleRequest_AddRemoveSend_Builds270AndLogsTheBatchWhenTheCarrierIsUnreachable()
        ' The Answerer clicks OK on the failure box that the unreachable carrier raises, and keeps
        ' its text for the assertion.
        Using oAnswer As New Answerer
            OpenOnPatient("C0001")
            Assert.True(frmEligibility.cmdAdd.Enabled)
            frmEligibility.cmdAdd.PerformClick()
            Assert.Equal(1, frmEligibility.flxIndividuals.Rows.Count)
            ' Remove acts on the selected grid row, so the row is selected first.
            frmEligibility.flxIndividuals.Rows(0).Selected = True
            frmEligibility.cmdRemove.PerformClick()
            Assert.Equal(0, frmEligibility.flxIndividuals.Rows.Count)
            frmEligibility.txtPAT.Text = "C0001"
            frmEligibility.cmdAdd.PerformClick()
            frmEligibility.cmdSendIndividualsNow.PerformClick()
            Assert.Contains(oAnswer.Texts, Function(s) s.Contains("could not be sent"))
        End Using

        ' Only the failed send wrote to the log, so exactly one row is expected.
        Dim tblLog As DataTable = V6Database.Query("SELECT * FROM ELIGIBILITY_LOG")
        Assert.Equal(1, tblLog.Rows.Count)
        ' P marks a single-patient request; the job tests look for M and A instead.
        Assert.Equal("P", tblLog.Rows(0)("Create_Method").ToString)
        ' FILE_SENT stays null because the upload failed. The 270 is still kept, both in FILE_DATA
        ' and in the file named by File_Name.
        Assert.True(IsDBNull(tblLog.Rows(0)("FILE_SENT")))
        Assert.Equal(tblLog.Rows(0)("FILE_DATA").ToString, File.ReadAllText(tblLog.Rows(0)("File_Name").ToString))
        Dim lstSeg As List(Of String) = Segments(tblLog.Rows(0)("FILE_DATA").ToString)
        ' IndexOf is zero-based, so 105 + 1 = 106, the same position that Segments reads the
        ' terminator from.
        Assert.Equal(106, tblLog.Rows(0)("FILE_DATA").ToString.IndexOf("~"c) + 1)
        Assert.StartsWith("ISA*00*          *00*          *ZZ*V6SUBMIT       *ZZ*ELCLEAR        *", lstSeg(0))
        ' The ISA ends with the repetition separator ^, version 00501, interchange control number
        ' 000000001, no acknowledgment requested, usage T and component separator :.
        Assert.EndsWith("*^*00501*000000001*0*T*:", lstSeg(0))
        Assert.StartsWith("GS*HS*V6SUBMIT*ELCLEAR*", lstSeg(1))
        Assert.Equal("ST*270*0001*005010X279A1", lstSeg(2))
        ' This is the subscriber level HL 3, a child of HL 2, with no levels below it.
        Assert.Contains("HL*3*2*22*0", lstSeg)
        ' This TRN has the same form that the response test puts in a log row's FILE_DATA, so that
        ' its 271 is matched to that batch.
        Assert.Contains("TRN*1*1-1-C0001*9V6E000000", lstSeg)
        Assert.Contains("NM1*IL*1*DOE*JOHN*A***MI*MEM1001", lstSeg)
        Assert.Contains("DMG*D8*19700315*M", lstSeg)
        Dim iST As Integer = lstSeg.IndexOf("ST*270*0001*005010X279A1")
        ' SE counts the segments from ST through SE inclusive. With SE third from the end at Count
        ' - 3, that is Count - 3 - iST + 1 = Count - 2 - iST. For example, with ST at index 2 in
        ' 15 segments, SE sits at index 12 and must read SE*11*0001.
        Assert.Equal("SE*" & (lstSeg.Count - 2 - iST) & "*0001", lstSeg(lstSeg.Count - 3))
        ' GE closes the group with one transaction set and group control number 1, and the IEA
        ' below repeats the ISA control number.
        Assert.Equal("GE*1*1", lstSeg(lstSeg.Count - 2))
        Assert.Equal("IEA*1*000000001", lstSeg(lstSeg.Count - 1))
        ' Sent rows leave the grid; the batch is not pending, for it was never sent.
        Assert.Equal(0, frmEligibility.flxIndividuals.Rows.Count)
        Assert.Equal(0, frmEligibility.flxPendingResponse.Rows.Count)
    End Sub

    ''' <summary>
    ''' The 270 goes up by FTP to the local server (LocalServers); its 271 comes back by SFTP through
    ''' frmMain's dispatch for -CKELR, is imported from the download folder and matched to the batch.
    ''' </summary>
    <Fact>
    Public Sub SendByFTP_AndCKELRFetchesThe271BySFTP()
        ' The server settings come from V6_TEST_FTP: host, FTP port, SFTP port, user, password,
        ' and the home folder as this machine sees it.
        Dim a() As String = LocalServers.TestFtp()
        ' Creates upload and download folders inside the server user's home, opened to all users
        ' so the server can write and delete there.
        Dim sUp As String = LocalServers.ServerFolder(a, "v6elig_in")
        Dim sDown As String = LocalServers.ServerFolder(a, "v6elig_out")
        ' X_METHOD 0 and FTP_TYPE 0 send by plain FTP on the FTP port, with the upload path taken
        ' inside the login folder.
        V6Database.Query("UPDATE ELIGIBILITY_CARRIER_SETTINGS SET X_METHOD=0, FTP_TYPE=0, FTP_ADDR=@H, FTP_PORT=@P, FTP_USER=@U, FTP_PASS=@W, FTP_UPPATH='v6elig_in' WHERE CAR_ABBR='EL'", "@H", a(0), "@P", a(1), "@U", a(3), "@W", a(4))
        Using oAnswer As New Answerer
            OpenOnPatient("C0001")
            frmEligibility.cmdAdd.PerformClick()
            frmEligibility.cmdSendIndividualsNow.PerformClick()
            ' No message box at all means the upload raised no error.
            Assert.Empty(oAnswer.Texts)
        End Using
        Dim rLog As DataRow = V6Database.Query("SELECT * FROM ELIGIBILITY_LOG").Rows(0)
        Assert.False(IsDBNull(rLog("FILE_SENT")))
        ' The server stored the file under the same name it was given locally.
        Assert.Equal(rLog("FILE_DATA").ToString, File.ReadAllText(Path.Combine(sUp, Path.GetFileName(rLog("File_Name").ToString))))

        ' A fresh download folder, set as column 1 of the program settings row, for the import to
        ' read from.
        Dim sDownloads As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "v6elig-" & Guid.NewGuid.ToString("N"))).FullName
        rSettings = V6Database.Query("SELECT * FROM Program_Settings").Rows(0)
        rSettings(1) = sDownloads
        ' The sample response is placed on the server under a unique .271 name, so it matches the
        ' rule's pattern.
        File.Copy(MailTests.DataFile("elig_job_response.271"), Path.Combine(sDown, "r" & Guid.NewGuid.ToString("N") & ".271"))
        ' FTP_TYPE 1 with the SFTP port switches the same carrier to SFTP for the fetch.
        V6Database.Query("UPDATE ELIGIBILITY_CARRIER_SETTINGS SET FTP_TYPE=1, FTP_PORT=@P WHERE CAR_ABBR='EL'", "@P", a(2))
        ' Sets one download rule for EL: fetch *.271 from v6elig_out and delete each file after
        ' fetching it.
        V6Database.Query("DELETE FROM ELIGIBILITY_FTP_DOWNLOADS; INSERT INTO ELIGIBILITY_FTP_DOWNLOADS (CARRIER, SEQUENCE, REMOTE_PATH, REMOTE_PATTERN, DELETE_FILE) VALUES ('EL', 1, 'v6elig_out', '*.271', 1)")
        Using frmMain As New frmMain
            ' Runs the startup tasks for the -CKELR argument, as the program does when it is
            ' started with that argument.
            MainWindowTests.RunAutoTasks(frmMain, "-CKELR")
            ' The run ends by arming the auto-close timer. The timer is disarmed before the form
            ' is disposed, so it cannot fire later.
            Assert.True(frmMain.tmrAutoClose.Enabled)
            frmMain.tmrAutoClose.Enabled = False
        End Using
        ' The remote file is gone, as DELETE_FILE asked.
        Assert.Empty(Directory.GetFiles(sDown))
        ' The sample response answers for two patients, hence two result rows.
        Assert.Equal(2, V6Database.Query("SELECT * FROM ELIGIBILITY_RESULTS").Rows.Count)
        Assert.Equal(rLog("BatchID"), V6Database.Query("SELECT SENT_BATCH_ID FROM ELIGIBILITY_RESPONSES").Rows(0)(0))
        ' This cleanup runs only when every assertion above has passed.
        For Each sFolder As String In {sUp, sDown, sDownloads}
            Directory.Delete(sFolder, True)
        Next
    End Sub

    ''' <summary>A download rule with no remote path fetches from the folder the login lands in.</summary>
    <Fact>
    Public Sub CKELR_ARuleWithNoRemotePathFetchesFromTheLoginFolder()
        Dim a() As String = LocalServers.TestFtp()
        Dim sName As String = "r" & Guid.NewGuid.ToString("N") & ".271"
        ' ServerFolder with an empty name is the user's home folder itself, which is where the
        ' login lands.
        Dim sRemote As String = Path.Combine(LocalServers.ServerFolder(a, ""), sName)
        File.Copy(MailTests.DataFile("elig_job_response.271"), sRemote)
        Dim sDownloads As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "v6elig-" & Guid.NewGuid.ToString("N"))).FullName
        rSettings = V6Database.Query("SELECT * FROM Program_Settings").Rows(0)
        rSettings(1) = sDownloads
        V6Database.Query("UPDATE ELIGIBILITY_CARRIER_SETTINGS SET X_METHOD=0, FTP_TYPE=0, FTP_ADDR=@H, FTP_PORT=@P, FTP_USER=@U, FTP_PASS=@W WHERE CAR_ABBR='EL'", "@H", a(0), "@P", a(1), "@U", a(3), "@W", a(4))
        ' An empty REMOTE_PATH, with the file's exact name as the pattern, so only this file can
        ' match.
        V6Database.Query("DELETE FROM ELIGIBILITY_FTP_DOWNLOADS; INSERT INTO ELIGIBILITY_FTP_DOWNLOADS (CARRIER, SEQUENCE, REMOTE_PATH, REMOTE_PATTERN, DELETE_FILE) VALUES ('EL', 1, '', @N, 1)", "@N", sName)
        Using frmMain As New frmMain
            MainWindowTests.RunAutoTasks(frmMain, "-CKELR")
            frmMain.tmrAutoClose.Enabled = False
        End Using
        ' The file was fetched from the login folder and then deleted there.
        Assert.False(File.Exists(sRemote))
        Assert.Equal(1, V6Database.Query("SELECT * FROM ELIGIBILITY_RESPONSES").Rows.Count)
        Directory.Delete(sDownloads, True)
    End Sub

    <Fact>
    Public Sub SingleRequest_APatientWithoutAMemberIDIsRefused()
        ' C0002 has a member ID in the sample, so Add starts enabled. Clearing the ID turns Add
        ' off without any other change.
        OpenOnPatient("C0002")
        Assert.True(frmEligibility.cmdAdd.Enabled)
        frmEligibility.txtInsuranceID.Text = ""
        Assert.False(frmEligibility.cmdAdd.Enabled)
    End Sub

    ''' <summary>
    ''' A patient is filled in from the practice with the earliest appointment of the next two
    ''' weeks; one with no sex recorded is filled in all the same, and cannot be added.
    ''' </summary>
    <Fact>
    Public Sub SingleRequest_PatientFilledWithTheNextAppointmentAndNoSexRecorded()
        ' Adds a second appointment for C0002 five days out. The sample appointments were moved to
        ' tomorrow, so tomorrow's is the earliest and must be the one shown.
        V6Database.Query("INSERT INTO [SampleClinic].dbo.Appointment ([Unique ID],[Chart],[Provider],[Resource],[Appt Date],[Appt Time],[Status],[Eligibility Verification Status],[ServiceTypeCode]) VALUES (3,'C0002','CDR1',2,@D,'1753-01-01 08:00:00',0,-1,'')", "@D", Today.AddDays(5))
        ' With Sex null the patient still loads, but the sex combo has nothing to select.
        V6Database.Query("UPDATE [SampleClinic].dbo.Patient SET Sex=NULL WHERE [Chart Number]='C0002'")
        Try
            Using oAnswer As New Answerer
                OpenOnPatient("C0002")
                ' Filling in the patient raised no message box.
                Assert.Empty(oAnswer.Texts)
            End Using
            Assert.Contains(FormatDateTime(Today.AddDays(1), DateFormat.ShortDate), frmEligibility.lblNextAppt.Text)
            Assert.Equal("MEM2002", frmEligibility.txtInsuranceID.Text)
            Assert.Equal(-1, frmEligibility.cboPtSex.SelectedIndex)
            Assert.False(frmEligibility.cmdAdd.Enabled)
        Finally
            ' Puts the sample rows back even when an assertion fails, because the next test's
            ' constructor does not restore them.
            V6Database.Query("DELETE FROM [SampleClinic].dbo.Appointment WHERE [Unique ID]=3; UPDATE [SampleClinic].dbo.Patient SET Sex=1 WHERE [Chart Number]='C0002'")
        End Try
    End Sub

    ''' <summary>A job that looks patients up by insurance category lists those whose categories lie in the range.</summary>
    <Fact>
    Public Sub Job_InsuranceCategoryRangeLeavesOutPatientsBelowIt()
        ' The job editor is driven here without saving, and Run Now lists the matching
        ' appointments straight away.
        frmEligibility.Show()
        frmEligibility.cmdAddJob.PerformClick()
        frmEligibility.cboJobPractice.SelectedIndex = frmEligibility.cboJobPractice.Items.IndexOf("SampleClinic")
        frmEligibility.cboJobWhen.SelectedIndex = 1
        ' FindString picks the first specialty whose text starts with "30 ". The saved job test
        ' later finds EQ*30 in its 270.
        frmEligibility.cboJobSpecialties.SelectedIndex = frmEligibility.cboJobSpecialties.FindString("30 ")
        frmEligibility.cmdAddSpecialty.PerformClick()
        frmEligibility.ckJobIgnorePatients.Checked = True
        ' With the range D to Z, the list has one row. The saved job test, which sets no range,
        ' lists two rows.
        frmEligibility.txtInsCategoryFrom.Text = "D"
        frmEligibility.txtInsCategoryTo.Text = "Z"
        frmEligibility.cmdJobRunNow.PerformClick()
        Assert.Equal(1, frmEligibility.flxApptSchedule.Rows.Count)
    End Sub

    <Fact>
    Public Sub Job_SavedReloadedAndRun_ListsTomorrowsPatientsAndSendsThemAsOneBatch()
        frmEligibility.Show()
        frmEligibility.cmdAddJob.PerformClick()
        frmEligibility.txtJobName.Text = "Tomorrow"
        frmEligibility.cboJobPractice.SelectedIndex = frmEligibility.cboJobPractice.Items.IndexOf("SampleClinic")
        frmEligibility.cboJobWhen.SelectedIndex = 1
        frmEligibility.cboJobSchedule.SelectedIndex = 1
        frmEligibility.cboJobSpecialties.SelectedIndex = frmEligibility.cboJobSpecialties.FindString("30 ")
        frmEligibility.cmdAddSpecialty.PerformClick()
        ' Saving writes the job and an agent job that schedules it. The two are linked by JOB_UID
        ' = UID, with JOB_TYPE E.
        frmEligibility.cmdJobSave.PerformClick()

        Dim tblJob As DataTable = V6Database.Query("SELECT * FROM ELIGIBILITY_JOBS")
        Assert.Equal(1, tblJob.Rows.Count)
        Assert.Equal("SampleClinic", tblJob.Rows(0)("PRACTICE_DB").ToString)
        Assert.Equal(1, V6Database.Query("SELECT * FROM AGENT_JOBS WHERE JOB_TYPE='E' AND JOB_UID=@UID", "@UID", tblJob.Rows(0)("UID")).Rows.Count)
        Assert.Equal(1, frmEligibility.flxJobs.Rows.Count)

        ' The list reloads the job into a cleared editor, and Run Now lists the appointments.
        frmEligibility.cmdAddJob.PerformClick()
        ' Selecting the row loads the job back into the editor that Add Job just cleared.
        frmEligibility.flxJobs.Rows(0).Selected = True
        Assert.Equal("Tomorrow", frmEligibility.txtJobName.Text)
        frmEligibility.cmdJobRunNow.PerformClick()
        Assert.Equal(2, frmEligibility.flxApptSchedule.Rows.Count)

        ' Any box raised by the failed upload is answered, so the click returns.
        Using oAnswer As New Answerer
            frmEligibility.cmdSendJob.PerformClick()
        End Using
        ' M marks a batch sent from a job.
        Dim lstSeg As List(Of String) = Segments(V6Database.Query("SELECT FILE_DATA FROM ELIGIBILITY_LOG WHERE Create_Method='M'").Rows(0)(0).ToString)
        ' One transaction for both: the second patient's levels are numbered on (HL 5..8).
        Assert.Equal(1, lstSeg.Where(Function(s) s.StartsWith("ST*")).Count)
        ' HL 5 is the second patient's top level: it has no parent, code 20, and has children. HL
        ' 8, code 23, hangs under HL 7, so each patient takes four levels.
        Assert.Contains("HL*5**20*1", lstSeg)
        Assert.Contains("HL*8*7*23*0", lstSeg)
        ' An empty last element is left off (the job's address line 2 is empty).
        Assert.Contains("N3*12 ELM ST", lstSeg)
        ' This is the second patient's trace number.
        Assert.Contains("TRN*1*1-2-C0002*9V6E000000", lstSeg)
        Assert.Contains("EQ*30", lstSeg)
    End Sub

    <Fact>
    Public Sub AutomaticRun_RunsTheJobLogsItsBatchAndMovesTheAgentJobOn()
        ' A web carrier: the unattended run writes and logs the file for the user to upload.
        V6Database.Query("UPDATE ELIGIBILITY_CARRIER_SETTINGS SET X_METHOD=1 WHERE CAR_ABBR='EL'")
        ' A fresh form is used, because the previous test's form was closed, so the job editor is
        ' filled without Add Job.
        frmEligibility.Show()
        frmEligibility.txtJobName.Text = "Nightly"
        frmEligibility.cboJobPractice.SelectedIndex = frmEligibility.cboJobPractice.Items.IndexOf("SampleClinic")
        frmEligibility.cboJobWhen.SelectedIndex = 1
        frmEligibility.cboJobSchedule.SelectedIndex = 1
        ' Scheduled for 6:00 today. The run below must move the agent job's next run to 6:00
        ' tomorrow.
        frmEligibility.tmJobScheduledFor.Value = Today.AddHours(6)
        frmEligibility.cboJobSpecialties.SelectedIndex = frmEligibility.cboJobSpecialties.FindString("30 ")
        frmEligibility.cmdJobSave.PerformClick()
        Dim iJob As Integer = CInt(V6Database.Query("SELECT UID FROM ELIGIBILITY_JOBS").Rows(0)(0))
        ' Closing disposes this instance, so the Show below builds a new form that starts in
        ' automatic mode.
        frmEligibility.Close()
        Application.DoEvents()

        ' A job UID here makes the form run that job as it loads, with no user. Finally puts -1
        ' back, so later Show calls open interactively even if the run throws.
        gloAutoELGCheck = iJob
        Try
            frmEligibility.Show()
        Finally
            gloAutoELGCheck = -1
        End Try
        Dim tblLog As DataTable = V6Database.Query("SELECT * FROM ELIGIBILITY_LOG")
        Assert.Equal(1, tblLog.Rows.Count)
        ' A marks a batch from an unattended run.
        Assert.Equal("A", tblLog.Rows(0)("Create_Method").ToString)
        Assert.Contains("TRN*1*1-2-C0002*9V6E000000", tblLog.Rows(0)("FILE_DATA").ToString)
        ' The run armed the form's auto-close timer. Disarming it keeps the form open until
        ' Dispose closes it.
        Assert.True(frmEligibility.tmrAutoClose.Enabled)
        ' Today at 6:00 plus one day, so the next run keeps the scheduled hour.
        Assert.Equal(Today.AddDays(1).AddHours(6), CDate(V6Database.Query("SELECT NEXT_RUN FROM AGENT_JOBS WHERE JOB_UID=@UID", "@UID", iJob).Rows(0)(0)))
        Assert.False(IsDBNull(V6Database.Query("SELECT Last_Run FROM ELIGIBILITY_JOBS").Rows(0)(0)))
        frmEligibility.tmrAutoClose.Enabled = False
    End Sub

    <Fact>
    Public Sub Response271_ParsedIntoResultsAndMatchedToItsBatch()
        ' Inserts a sent batch 1 whose FILE_DATA holds the two trace numbers that the sample
        ' response echoes, so the response has a batch to match. Apart from this row, the
        ' eligibility tables are empty.
        V6Database.Query("INSERT INTO ELIGIBILITY_LOG (BatchID, Created_On, CAR_ABBR, FILE_SENT, Create_Method, FILE_DATA) VALUES (1, @D, 'EL', @D, 'M', 'TRN*1*1-1-C0001*9V6E000000~TRN*1*1-2-C0002*9V6E000000~')", "@D", Now)
        ' StoreResponse returns True when it stores a response it had not stored before. The last
        ' assertion shows it returning False for the same text again.
        Assert.True(frmEligibility.StoreResponse(File.ReadAllText(MailTests.DataFile("elig_job_response.271"))))
        ' The results below are checked after the form has loaded with the response already
        ' stored.
        frmEligibility.Show()

        ' Ordered by chart, so C0001 (active coverage) comes first and C0002 (not found) second.
        Dim tblResults As DataTable = V6Database.Query("SELECT * FROM ELIGIBILITY_RESULTS ORDER BY CHART")
        Assert.Equal(2, tblResults.Rows.Count)
        Assert.Equal("A", tblResults.Rows(0)("STATUS").ToString)
        Assert.Equal("DOE, JOHN", tblResults.Rows(0)("PATIENT_NAME").ToString)
        ' The result is tied to the sample appointment with UID 1.
        Assert.Equal(1, CInt(tblResults.Rows(0)("APPT_UID")))
        Assert.Contains("Active Coverage", tblResults.Rows(0)("DETAILS").ToString)
        Assert.Equal("E", tblResults.Rows(1)("STATUS").ToString)
        Assert.Contains("Subscriber/Insured Not Found", tblResults.Rows(1)("DETAILS").ToString)
        Assert.Equal(1, CInt(V6Database.Query("SELECT SENT_BATCH_ID FROM ELIGIBILITY_RESPONSES").Rows(0)(0)))
        ' Batch 1 is no longer pending once its response is matched.
        Assert.Equal(0, frmEligibility.flxPendingResponse.Rows.Count)

        ' The response grid counts per response: 2 patients sent, 1 eligible and 1 error.
        frmEligibility.cmdRefreshResponses.PerformClick()
        Dim rowResponse As DataGridViewRow = frmEligibility.flxResponses.Rows(0)
        Assert.Equal("2", rowResponse.Cells(frmEligibility.colNumberSent.Index).Value.ToString)
        Assert.Equal("1", rowResponse.Cells(frmEligibility.colNumberEligible.Index).Value.ToString)
        Assert.Equal("1", rowResponse.Cells(frmEligibility.colNumberOfErrors.Index).Value.ToString)
        ' The same file fetched again is not stored twice.
        Assert.False(frmEligibility.StoreResponse(File.ReadAllText(MailTests.DataFile("elig_job_response.271"))))
    End Sub

    <Fact>
    Public Sub Response271_ARejectionOfTheRequestAsAWholeMarksEveryoneAndAnUnknownBatchStaysUnmatched()
        ' A 271 with only the information source level and an AAA at that level, which rejects the
        ' whole request with reason 42. Its BHT reference names no batch, because the constructor
        ' emptied the log.
        Assert.True(frmEligibility.StoreResponse("ISA*00*          *00*          *ZZ*ELCLEAR        *ZZ*V6SUBMIT       *261215*1200*^*00501*000000902*0*T*:~GS*HB*ELCLEAR*V6SUBMIT*20261215*1200*902*X*005010X279A1~ST*271*0001*005010X279A1~BHT*0022*11*77*20261215*1200~HL*1**20*1~NM1*PR*2*ACME HEALTH PLAN*****PI*11111~AAA*Y**42*R~SE*6*0001~GE*1*902~IEA*1*000000902~"))
        ' Process271Files turns stored responses into results. The test calls it directly rather
        ' than through the form.
        Process271Files()
        Dim tblResults As DataTable = V6Database.Query("SELECT * FROM ELIGIBILITY_RESULTS")
        ' The rejection yields one result row, in error, carrying the text for reason 42.
        Assert.Equal(1, tblResults.Rows.Count)
        Assert.Equal("E", tblResults.Rows(0)("STATUS").ToString)
        Assert.Contains("Unable to respond at current time", tblResults.Rows(0)("DETAILS").ToString)
        ' -1 is the batch ID given to a response that matched no sent batch.
        Assert.Equal(-1, CInt(V6Database.Query("SELECT SENT_BATCH_ID FROM ELIGIBILITY_RESPONSES").Rows(0)(0)))
    End Sub

    ''' <summary>
    ''' Eligibility Setup as the main window's button opens it, carrier EL's payer IDs: a new row with
    ''' only its ID and name typed, then one typed in full, are saved by the grid's timer as the user
    ''' leaves each row.
    ''' </summary>
    <Fact>
    Public Sub Setup_PayerIDsAddedInTheGridAreSaved()
        ' Removes rows left by an earlier failed run, so the 555 rows below are the only ones.
        V6Database.Query("DELETE FROM ELIGIBILITY_IDS WHERE PAYER_ID LIKE '555%'")
        Dim frmMainWindow As frmMain = MainWindowTests.ShowMainWindow()
        Using msgBoxes As New Answerer
            Try
                ' Calls the private click handler by reflection, so Setup opens as the main
                ' window's button opens it.
                GetType(frmMain).GetMethod("cmdEligibilitySetup_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frmMainWindow, {Nothing, EventArgs.Empty})
                ' The handler shows the default instance, so My.Forms returns that same form.
                Dim frmSetup As frmEligibilityCarriers = V6.My.MyProject.Forms.frmEligibilityCarriers
                frmSetup.tabCarrierOptions.SelectedTab = frmSetup.tabPayerIDs
                Dim g As DataGridView = frmSetup.gridPayerIDs
                ' The sample payer IDs come first; the new rows go below them.
                Dim iRow As Integer = g.NewRowIndex
                ' Typing into the new row commits it, so the next new row appears at iRow + 1 for
                ' the second payer.
                CarrierTerminalTests.TypeInto(g, 0, iRow, "55501")
                CarrierTerminalTests.TypeInto(g, 1, iRow, "FIRST PAYER")
                CarrierTerminalTests.TypeInto(g, 0, iRow + 1, "55502")
                CarrierTerminalTests.TypeInto(g, 1, iRow + 1, "SECOND PAYER")
                CarrierTerminalTests.TypeInto(g, 2, iRow + 1, "TX")
                CarrierTerminalTests.TypeInto(g, 3, iRow + 1, "Y")
                CarrierTerminalTests.TypeInto(g, 4, iRow + 1, "NOTE")
                ' Moving to the first row leaves the second new row, and Pump lets the grid's
                ' timer save it.
                g.CurrentCell = g(0, 0)
                CarrierTerminalTests.Pump()
                frmSetup.Close()
            Finally
                ' Disposing the main window in Finally means it also runs when an assertion inside
                ' fails.
                frmMainWindow.Dispose()
            End Try
            Dim tbl As DataTable = V6Database.Query("SELECT PAYER_ID, CARABBR, CARRIER_NA, STATE, ENROLLMENT, NOTES FROM ELIGIBILITY_IDS WHERE PAYER_ID LIKE '555%' ORDER BY PAYER_ID")
            ' String.Join turns DBNull into an empty string, so the first row's unset State,
            ' Enrollment and Notes read as empty whether they were stored as null or as empty.
            ' CARABBR EL comes from the selected carrier, not from typing.
            Assert.Equal({"55501|EL|FIRST PAYER|||", "55502|EL|SECOND PAYER|TX|Y|NOTE"}, tbl.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray)
            Assert.Empty(msgBoxes.Texts)
        End Using
        V6Database.Query("DELETE FROM ELIGIBILITY_IDS WHERE PAYER_ID LIKE '555%'")
    End Sub

    ''' <summary>Answers every message box with OK and keeps its text.</summary>
    Private NotInheritable Class Answerer
        Implements IDisposable
        ''' <summary>
        ''' The message texts, in the order the boxes were seen.
        ''' </summary>
        Public ReadOnly Texts As New List(Of String)
        ''' <summary>
        ''' A box stays among the open forms until its modal loop sees the result, so later ticks
        ''' may see it again. The set lets each box be recorded and answered once.
        ''' </summary>
        Private ReadOnly hsAnswered As New HashSet(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, including inside a message box's modal
        ''' loop. That lets it answer the box that blocks the test.
        ''' </summary>
        Private WithEvents tmrAnswer As New Timer With {.Interval = 20, .Enabled = True}

        Private Sub tmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnswer.Tick
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                ' MessageBoxForm is the framework's own message box form, and its private
                ' msgbox_text field holds the text shown.
                If frm.Visible AndAlso frm.GetType.Name = "MessageBoxForm" AndAlso hsAnswered.Add(frm) Then
                    Texts.Add(CStr(frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)))
                    ' Setting DialogResult on a modal form ends its loop, so MsgBox returns OK.
                    frm.DialogResult = DialogResult.OK
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops the answering, so boxes that open afterwards wait for a
            ' user.
            tmrAnswer.Dispose()
        End Sub
    End Class

End Class
