Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

    ' The text box the calendar panel fills (cmdPickDate1/2, cmdLogDate1/2).
    Private txtCalendarTarget As ToolStripTextBox

#Region "Jobs"
    ''' <summary>
    ''' Fills flxJobs from ELIGIBILITY_JOBS.
    ''' </summary>
    Private Sub loadJobs()
        ' While this flag is True, flxJobs_SelectionChanged and EnableJobSave return at once, so
        ' rebuilding the grid neither loads a job into the editor nor enables Save.
        blnLoadingJobs = True
        ' flxJobs_SelectionChanged ignores a selection whose index equals this value; resetting it
        ' to -1 makes the next click on any row, even row 0, load that job.
        iJobsLastSelectedRow = -1
        flxJobs.Rows.Clear()
        ' Rows arrive sorted by JOB_NAME, so a row's grid index says nothing about its job; the
        ' UID cell is what the selection handler and SaveJob read back.
        Using cmd As New SqlCommand("SELECT * FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_JOBS] ORDER BY JOB_NAME", cnSQL)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read()
                        Dim row As New DataGridViewRow
                        row.CreateCells(flxJobs)
                        row.Cells(colJobUID.Index).Value = dr("UID").ToString
                        row.Cells(colJobName.Index).Value = dr("JOB_NAME").ToString
                        row.Cells(colJobPractice.Index).Value = dr("PRACTICE_DB").ToString
                        row.Cells(colJobResource.Index).Value = dr("RESOURCE_NAME").ToString
                        ' SaveJob stores the specialties joined by "|"; here they are shown
                        ' comma-separated, e.g. "Cardiology|Oncology" becomes "Cardiology,
                        ' Oncology".
                        row.Cells(colSpecialty.Index).Value = dr("SPECIALTIES").ToString.Replace("|", ", ")
                        ' APPT_WHEN holds the SelectedIndex of cboJobWhen as SaveJob wrote it,
                        ' which is -1 when nothing was chosen; a negative or out-of-range value
                        ' leaves the cell empty instead of failing on Items().
                        If IsNumeric(dr("APPT_WHEN")) AndAlso CInt(dr("APPT_WHEN")) >= 0 AndAlso CInt(dr("APPT_WHEN")) < cboJobWhen.Items.Count Then
                            row.Cells(colAppointmentDays.Index).Value = cboJobWhen.Items(CInt(dr("APPT_WHEN"))).ToString
                        End If
                        ' Schedule_Frequency is the saved index of cboJobSchedule: 0 means not
                        ' scheduled, 2 means weekly and any other positive value is shown as
                        ' daily; a job with no Time_Of_Day counts as unscheduled.
                        If IsNumeric(dr("Schedule_Frequency")) AndAlso CInt(dr("Schedule_Frequency")) > 0 AndAlso Not IsDBNull(dr("Time_Of_Day")) Then
                            row.Cells(colSchedule.Index).Value = My.Resources.calendar
                            If CInt(dr("Schedule_Frequency")) = 2 Then
                                ' Shows the saved day letters as they stand, e.g. days "MWF" and
                                ' time 07:30 give "Weekly (MWF) at 7:30 AM".
                                row.Cells(colScheduled.Index).Value = "Weekly (" & dr("Schedule_Days").ToString & ") at " & Format(dr("Time_Of_Day"), "h:mm tt")
                            Else
                                row.Cells(colScheduled.Index).Value = "Daily at " & Format(dr("Time_Of_Day"), "h:mm tt")
                            End If
                        Else
                            ' A 1x1 bitmap is used as an empty picture, because an image cell left
                            ' without a value draws the grid's missing-image placeholder.
                            row.Cells(colSchedule.Index).Value = New Bitmap(1, 1)
                            row.Cells(colScheduled.Index).Value = "No"
                        End If
                        ' Last_Run is written by cmdJobRunNow_Click; a NULL becomes an empty
                        ' string through ToString.
                        row.Cells(colJobLastRun.Index).Value = dr("Last_Run").ToString
                        flxJobs.Rows.Add(row)
                    End While
                End Using
            Catch ex As Exception
                ' A failed read leaves whatever rows were added before the error in the grid.
                MsgBox(ex.Message)
            End Try
        End Using
        ' Clearing the selection while the flag is still True means no job is loaded into the
        ' editor after a refresh.
        flxJobs.ClearSelection()
        blnLoadingJobs = False
    End Sub

    ''' <summary>
    ''' Loads one ELIGIBILITY_JOBS row and its Dx/CPT lists into the job editor.
    ''' </summary>
    Private Sub LoadJobDetails(ByVal iJobID As Integer)
        ' The row goes into a DataTable so that no reader is open on cnSQL when setting
        ' cboJobPractice below fires cboJobPractice_SelectedIndexChanged, which runs its own query
        ' on the same connection.
        Dim tblJob As New DataTable
        Using cmd As New SqlCommand("SELECT * FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_JOBS] WHERE UID=@UID", cnSQL)
            cmd.Parameters.AddWithValue("@UID", iJobID)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblJob.Load(dr)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        ' An unknown UID leaves the editor exactly as it was.
        If tblJob.Rows.Count = 0 Then Exit Sub

        ' The flag is restored rather than set to False, so a caller that had it set keeps it
        ' after this returns.
        Dim blnWasLoading As Boolean = blnLoadingJobs
        ' With the flag set, the change events fired by filling the controls reach EnableJobSave
        ' and return, so a freshly loaded job does not look edited.
        blnLoadingJobs = True
        ClearJobFields()
        With tblJob.Rows(0)
            lblJobID.Text = .Item("UID").ToString
            txtJobName.Text = .Item("JOB_NAME").ToString
            ' The practice must be set before the resource: its change event refills
            ' cboJobResource for that practice and selects "All Resources", and only then can
            ' IndexOf find the saved resource name; a name not found gives -1, i.e. no selection.
            cboJobPractice.SelectedIndex = cboJobPractice.Items.IndexOf(.Item("PRACTICE_DB").ToString)
            cboJobResource.SelectedIndex = cboJobResource.Items.IndexOf(.Item("RESOURCE_NAME").ToString)
            ' A value outside the list leaves the combo as ClearJobFields left it; -1 keeps it
            ' without a selection.
            If IsNumeric(.Item("APPT_WHEN")) AndAlso CInt(.Item("APPT_WHEN")) < cboJobWhen.Items.Count Then cboJobWhen.SelectedIndex = CInt(.Item("APPT_WHEN"))
            ' Setting the schedule fires cboJobSchedule_SelectedIndexChanged, which enables the
            ' day boxes for weekly (2) and the time picker for any index above 0.
            If IsNumeric(.Item("Schedule_Frequency")) AndAlso CInt(.Item("Schedule_Frequency")) < cboJobSchedule.Items.Count Then cboJobSchedule.SelectedIndex = CInt(.Item("Schedule_Frequency"))
            ' A NULL time keeps the picker's current value instead of throwing in CDate.
            If Not IsDBNull(.Item("Time_Of_Day")) Then tmJobScheduledFor.Value = CDate(.Item("Time_Of_Day"))
            ' Each day has one letter, as SaveJob writes them: U Sun, M Mon, T Tue, W Wed, R Thu,
            ' F Fri, S Sat; so "MWF" checks Monday, Wednesday and Friday, and "S" stands only for
            ' Saturday.
            Dim sDays As String = .Item("Schedule_Days").ToString
            ckJobScheduleSun.Checked = sDays.Contains("U")
            ckJobScheduleMon.Checked = sDays.Contains("M")
            ckJobScheduleTue.Checked = sDays.Contains("T")
            ckJobScheduleWed.Checked = sDays.Contains("W")
            ckJobScheduleThu.Checked = sDays.Contains("R")
            ckJobScheduleFri.Checked = sDays.Contains("F")
            ckJobScheduleSat.Checked = sDays.Contains("S")
            ' Splitting on "|" reverses SaveJob's join; the empty entries an empty or NULL column
            ' produces are skipped, so such a job gets no specialties.
            For Each sSpecialty As String In .Item("SPECIALTIES").ToString.Split("|"c)
                If sSpecialty <> "" Then lstJobSpecialties.Items.Add(sSpecialty)
            Next
            ' Val turns empty or non-numeric text into 0, so only a non-zero value checks the box.
            ckJobIgnorePatients.Checked = (Val(.Item("IGNORE_CHECKED").ToString) <> 0)
            txtPTCodeFrom.Text = .Item("PT_CODE_FROM").ToString
            txtPtCodeTo.Text = .Item("PT_CODE_TO").ToString
            txtPtTypeFrom.Text = .Item("PT_TYPE_FROM").ToString
            txtPtTypeTo.Text = .Item("PT_TYPE_TO").ToString
            txtPrimaryInsuranceFrom.Text = .Item("PRI_INS_FROM").ToString
            txtPrimaryInsuranceTo.Text = .Item("PRI_INS_TO").ToString
            txtSecondaryInsFrom.Text = .Item("SEC_INS_FROM").ToString
            txtSecondaryInsTo.Text = .Item("SEC_INS_TO").ToString
            txtInsCategoryFrom.Text = .Item("INS_CAT_FROM").ToString
            txtInsCategoryTo.Text = .Item("INS_CAT_TO").ToString
            txtProviderFrom.Text = .Item("PROVIDER_FROM").ToString
            txtProviderTo.Text = .Item("PROVIDER_TO").ToString
            txtAgeFrom.Text = .Item("AGE_FROM").ToString
            txtAgeTo.Text = .Item("AGE_TO").ToString
            txtDLSFrom.Text = .Item("DLS_FROM").ToString
            txtDLSTo.Text = .Item("DLS_TO").ToString
        End With
        ' ClearJobFields emptied both grids, so these appends are the job's only code rows; each
        ' keeps its database UID, which SaveJobCodes uses to tell stored codes from new ones.
        LoadJobCodes("ELIGIBILITY_DX", flxDx, colDxUID.Index, colDxCode.Index, iJobID)
        LoadJobCodes("ELIGIBILITY_CPT", flxCPT, colCPTUID.Index, colCPTCode.Index, iJobID)
        ' Save stays off until the user edits something; Copy is on because a stored job is now
        ' shown.
        cmdJobSave.Enabled = False
        cmdJobCopy.Enabled = True
        blnLoadingJobs = blnWasLoading
    End Sub

    ''' <summary>
    ''' Appends the job's codes in UID order to flxCodes without clearing it first, so callers empty
    ''' the grid beforehand; the UID cell marks each row as already stored.
    ''' </summary>
    Private Sub LoadJobCodes(ByVal sTable As String, ByVal flxCodes As DataGridView, ByVal iUIDCol As Integer, ByVal iCodeCol As Integer, ByVal iJobID As Integer)
        Using cmd As New SqlCommand("SELECT UID, CODE FROM [" & gloV6DBName & "].[dbo].[" & sTable & "] WHERE JOB_UID=@UID ORDER BY UID", cnSQL)
            cmd.Parameters.AddWithValue("@UID", iJobID)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read()
                        ' Rows.Add() with no arguments adds an empty row and returns its index,
                        ' which the next two lines fill.
                        Dim iRow As Integer = flxCodes.Rows.Add()
                        flxCodes.Rows(iRow).Cells(iUIDCol).Value = dr("UID").ToString
                        flxCodes.Rows(iRow).Cells(iCodeCol).Value = dr("CODE").ToString
                    End While
                End Using
            Catch ex As Exception
                ' On failure the rows read before the error stay in the grid.
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Blanks the job editor (details, schedule and filter criteria).
    ''' </summary>
    Private Sub ClearJobFields()
        ' An empty job ID makes SaveJob insert a new job on the next save and keeps EnableJobSave
        ' from enabling Copy.
        lblJobID.Text = ""
        txtJobName.Text = ""
        cboJobPractice.SelectedIndex = -1
        cboJobResource.SelectedIndex = -1
        cboJobWhen.SelectedIndex = -1
        cboJobSchedule.SelectedIndex = -1
        ' cboJobSpecialties is cleared too, because SaveJob falls back to its text when the
        ' specialty list is empty.
        cboJobSpecialties.SelectedIndex = -1
        lstJobSpecialties.Items.Clear()
        ckJobIgnorePatients.Checked = False
        ckJobScheduleSun.Checked = False
        ckJobScheduleMon.Checked = False
        ckJobScheduleTue.Checked = False
        ckJobScheduleWed.Checked = False
        ckJobScheduleThu.Checked = False
        ckJobScheduleFri.Checked = False
        ckJobScheduleSat.Checked = False
        txtPTCodeFrom.Text = ""
        txtPtCodeTo.Text = ""
        txtPtTypeFrom.Text = ""
        txtPtTypeTo.Text = ""
        txtPrimaryInsuranceFrom.Text = ""
        txtPrimaryInsuranceTo.Text = ""
        txtSecondaryInsFrom.Text = ""
        txtSecondaryInsTo.Text = ""
        txtInsCategoryFrom.Text = ""
        txtInsCategoryTo.Text = ""
        txtProviderFrom.Text = ""
        txtProviderTo.Text = ""
        txtAgeFrom.Text = ""
        txtAgeTo.Text = ""
        txtDLSFrom.Text = ""
        txtDLSTo.Text = ""
        ' LoadJobCodes only appends, so the code grids must be emptied here before another job is
        ' loaded.
        flxDx.Rows.Clear()
        flxCPT.Rows.Clear()
        ' With both buttons off the blank editor cannot be saved until EnableJobSave sees a name
        ' and a practice.
        cmdJobSave.Enabled = False
        cmdJobCopy.Enabled = False
    End Sub

    ''' <summary>
    ''' Writes the editor to ELIGIBILITY_JOBS (a new row when blnCopy or no job is loaded), its new
    ''' Dx/CPT rows, and the agent's queue row (V6.dbo.AGENT_JOBS) when the job is scheduled.
    ''' </summary>
    Private Function SaveJob(ByVal blnCopy As Boolean) As Boolean
        Dim iJobID As Integer
        Dim sDays As String = ""
        Dim sSpecialties As String = ""
        ' A name of spaces only counts as missing; nothing is written and False is returned.
        If txtJobName.Text.Trim = "" OrElse cboJobPractice.SelectedIndex < 0 Then
            MsgBox("Please give the job a name and select a practice before saving it")
            Return False
        End If
        ' Letters are appended in a fixed Sunday-to-Saturday order, e.g. Monday, Wednesday and
        ' Friday checked give "MWF"; LoadJobDetails and NextJobRun read these same letters.
        If ckJobScheduleSun.Checked Then sDays &= "U"
        If ckJobScheduleMon.Checked Then sDays &= "M"
        If ckJobScheduleTue.Checked Then sDays &= "T"
        If ckJobScheduleWed.Checked Then sDays &= "W"
        If ckJobScheduleThu.Checked Then sDays &= "R"
        If ckJobScheduleFri.Checked Then sDays &= "F"
        If ckJobScheduleSat.Checked Then sDays &= "S"
        ' Each item is prefixed with "|" and the leading one is removed below, e.g. items A and B
        ' give "|A|B" and then "A|B".
        For Each oItem As Object In lstJobSpecialties.Items
            sSpecialties &= "|" & oItem.ToString
        Next
        ' When no specialty was added to the list, the one chosen in the combo alone is saved.
        If sSpecialties = "" AndAlso cboJobSpecialties.SelectedIndex > -1 Then sSpecialties = "|" & cboJobSpecialties.Text
        ' An empty result is stored as an empty string, which loadJobs and LoadJobDetails show as
        ' no specialties.
        If sSpecialties <> "" Then sSpecialties = sSpecialties.Substring(1)

        ' A copy always inserts; otherwise a blank or non-numeric job ID (after Add Job or
        ' ClearJobFields) means the job has no row yet.
        Dim blnNew As Boolean = blnCopy OrElse Not IsNumeric(lblJobID.Text)
        Dim sSQL As String
        If blnNew Then
            ' The insert ends with SELECT @@IDENTITY so that ExecuteScalar returns the new UID,
            ' which the codes and the queue row are then written under.
            sSQL = "INSERT INTO [" & gloV6DBName & "].[dbo].[ELIGIBILITY_JOBS] (JOB_NAME, PRACTICE_DB, RESOURCE_NAME, APPT_WHEN, SPECIALTIES, IGNORE_CHECKED, Schedule_Frequency, Schedule_Days, Time_Of_Day, PT_CODE_FROM, PT_CODE_TO, PT_TYPE_FROM, PT_TYPE_TO, PRI_INS_FROM, PRI_INS_TO, SEC_INS_FROM, SEC_INS_TO, INS_CAT_FROM, INS_CAT_TO, PROVIDER_FROM, PROVIDER_TO, AGE_FROM, AGE_TO, DLS_FROM, DLS_TO) " &
                   "VALUES (@JOB_NAME, @PRACTICE_DB, @RESOURCE_NAME, @APPT_WHEN, @SPECIALTIES, @IGNORE_CHECKED, @Schedule_Frequency, @Schedule_Days, @Time_Of_Day, @PT_CODE_FROM, @PT_CODE_TO, @PT_TYPE_FROM, @PT_TYPE_TO, @PRI_INS_FROM, @PRI_INS_TO, @SEC_INS_FROM, @SEC_INS_TO, @INS_CAT_FROM, @INS_CAT_TO, @PROVIDER_FROM, @PROVIDER_TO, @AGE_FROM, @AGE_TO, @DLS_FROM, @DLS_TO); SELECT @@IDENTITY"
        Else
            sSQL = "UPDATE [" & gloV6DBName & "].[dbo].[ELIGIBILITY_JOBS] SET JOB_NAME=@JOB_NAME, PRACTICE_DB=@PRACTICE_DB, RESOURCE_NAME=@RESOURCE_NAME, APPT_WHEN=@APPT_WHEN, SPECIALTIES=@SPECIALTIES, IGNORE_CHECKED=@IGNORE_CHECKED, Schedule_Frequency=@Schedule_Frequency, Schedule_Days=@Schedule_Days, Time_Of_Day=@Time_Of_Day, " &
                   "PT_CODE_FROM=@PT_CODE_FROM, PT_CODE_TO=@PT_CODE_TO, PT_TYPE_FROM=@PT_TYPE_FROM, PT_TYPE_TO=@PT_TYPE_TO, PRI_INS_FROM=@PRI_INS_FROM, PRI_INS_TO=@PRI_INS_TO, SEC_INS_FROM=@SEC_INS_FROM, SEC_INS_TO=@SEC_INS_TO, INS_CAT_FROM=@INS_CAT_FROM, INS_CAT_TO=@INS_CAT_TO, PROVIDER_FROM=@PROVIDER_FROM, PROVIDER_TO=@PROVIDER_TO, AGE_FROM=@AGE_FROM, AGE_TO=@AGE_TO, DLS_FROM=@DLS_FROM, DLS_TO=@DLS_TO WHERE UID=@UID"
        End If
        Using cmd As New SqlCommand(sSQL, cnSQL)
            With cmd.Parameters
                .AddWithValue("@JOB_NAME", txtJobName.Text.Trim)
                .AddWithValue("@PRACTICE_DB", cboJobPractice.Text)
                .AddWithValue("@RESOURCE_NAME", cboJobResource.Text)
                ' The index of cboJobWhen is stored, -1 when nothing is chosen; loadJobs turns it
                ' back into the item's text.
                .AddWithValue("@APPT_WHEN", cboJobWhen.SelectedIndex)
                .AddWithValue("@SPECIALTIES", sSpecialties)
                .AddWithValue("@IGNORE_CHECKED", If(ckJobIgnorePatients.Checked, 1, 0))
                ' Math.Max turns "no schedule chosen" (-1) into 0, the value loadJobs reads as not
                ' scheduled.
                .AddWithValue("@Schedule_Frequency", Math.Max(cboJobSchedule.SelectedIndex, 0))
                .AddWithValue("@Schedule_Days", sDays)
                ' The whole date-time from the picker is stored; loadJobs and NextJobRun use only
                ' its time of day.
                .AddWithValue("@Time_Of_Day", tmJobScheduledFor.Value)
                .AddWithValue("@PT_CODE_FROM", txtPTCodeFrom.Text)
                .AddWithValue("@PT_CODE_TO", txtPtCodeTo.Text)
                .AddWithValue("@PT_TYPE_FROM", txtPtTypeFrom.Text)
                .AddWithValue("@PT_TYPE_TO", txtPtTypeTo.Text)
                .AddWithValue("@PRI_INS_FROM", txtPrimaryInsuranceFrom.Text)
                .AddWithValue("@PRI_INS_TO", txtPrimaryInsuranceTo.Text)
                .AddWithValue("@SEC_INS_FROM", txtSecondaryInsFrom.Text)
                .AddWithValue("@SEC_INS_TO", txtSecondaryInsTo.Text)
                .AddWithValue("@INS_CAT_FROM", txtInsCategoryFrom.Text)
                .AddWithValue("@INS_CAT_TO", txtInsCategoryTo.Text)
                .AddWithValue("@PROVIDER_FROM", txtProviderFrom.Text)
                .AddWithValue("@PROVIDER_TO", txtProviderTo.Text)
                .AddWithValue("@AGE_FROM", txtAgeFrom.Text)
                .AddWithValue("@AGE_TO", txtAgeTo.Text)
                .AddWithValue("@DLS_FROM", txtDLSFrom.Text)
                .AddWithValue("@DLS_TO", txtDLSTo.Text)
                ' @UID is only needed by the UPDATE's WHERE clause.
                If Not blnNew Then .AddWithValue("@UID", CInt(lblJobID.Text))
            End With
            Try
                If blnNew Then
                    ' ExecuteScalar returns the identity of the new row, converted to the job ID
                    ' used from here on.
                    iJobID = CInt(cmd.ExecuteScalar())
                Else
                    cmd.ExecuteNonQuery()
                    iJobID = CInt(lblJobID.Text)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                ' Returning here means the codes, the queue row and the refresh below are skipped.
                Return False
            End Try
        End Using

        ' The code rows and the queue row need iJobID, so they are written only after the job row
        ' exists.
        Try
            ' On a copy every code in the grids is inserted under the new job; on a plain save
            ' only the rows without a stored UID are inserted.
            SaveJobCodes("ELIGIBILITY_DX", flxDx, colDxUID.Index, colDxCode.Index, iJobID, blnCopy)
            SaveJobCodes("ELIGIBILITY_CPT", flxCPT, colCPTUID.Index, colCPTCode.Index, iJobID, blnCopy)

            ' The agent runs scheduled jobs from its queue: one row a job, next run first due.
            Using cmd As New SqlCommand("DELETE FROM V6.[dbo].[AGENT_JOBS] WHERE JOB_DB=@DBName AND JOB_TYPE='E' AND JOB_UID=@UID", cnSQL)
                ' Deleting first and inserting only for a scheduled job leaves at most one queue
                ' row per job, and none once the schedule is set back to index 0; JOB_DB tells
                ' apart jobs of different databases sharing the queue.
                cmd.Parameters.AddWithValue("@DBName", gloV6DBName)
                cmd.Parameters.AddWithValue("@UID", iJobID)
                cmd.ExecuteNonQuery()
            End Using
            ' Index 1 (daily) and 2 (weekly) queue the job; 0 does not.
            If cboJobSchedule.SelectedIndex > 0 Then
                Using cmd As New SqlCommand("INSERT INTO V6.[dbo].[AGENT_JOBS] (JOB_DB, JOB_UID, JOB_TYPE, NEXT_RUN) VALUES (@DBName, @UID, 'E', @NEXT_RUN)", cnSQL)
                    cmd.Parameters.AddWithValue("@DBName", gloV6DBName)
                    cmd.Parameters.AddWithValue("@UID", iJobID)
                    ' The first run is counted from the moment of saving, e.g. a daily 07:30 job
                    ' saved at 15:00 is queued for 07:30 the next day.
                    cmd.Parameters.AddWithValue("@NEXT_RUN", NextJobRun(Now, tmJobScheduledFor.Value, cboJobSchedule.SelectedIndex, sDays))
                    cmd.ExecuteNonQuery()
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

        ' Reloading the grid and the editor shows what was actually stored, including the new UID
        ' after an insert or a copy.
        loadJobs()
        LoadJobDetails(iJobID)
        For Each row As DataGridViewRow In flxJobs.Rows
            ' UIDs are compared as text because loadJobs stored them with ToString; the flag keeps
            ' this selection from reloading the job just loaded.
            If row.Cells(colJobUID.Index).Value.ToString = iJobID.ToString Then
                blnLoadingJobs = True
                row.Selected = True
                blnLoadingJobs = False
            End If
        Next
        ' Called after the queue row was replaced, so the queue is read in its new state.
        LoadAgentJobs()
        Return True
    End Function

    ''' <summary>
    ''' Only inserts rows; a row already holding a numeric UID is taken as stored and skipped unless
    ''' blnCopy, when every code is written under the new job ID.
    ''' </summary>
    Private Sub SaveJobCodes(ByVal sTable As String, ByVal flxCodes As DataGridView, ByVal iUIDCol As Integer, ByVal iCodeCol As Integer, ByVal iJobID As Integer, ByVal blnCopy As Boolean)
        For Each row As DataGridViewRow In flxCodes.Rows
            ' The grid's new-row placeholder and blank codes are never written; codes are trimmed
            ' before insert.
            If row.IsNewRow OrElse Convert.ToString(row.Cells(iCodeCol).Value).Trim = "" Then Continue For
            If IsNumeric(row.Cells(iUIDCol).Value) AndAlso Not blnCopy Then Continue For
            Using cmd As New SqlCommand("INSERT INTO [" & gloV6DBName & "].[dbo].[" & sTable & "] (JOB_UID, CODE) VALUES (@JOB_UID, @CODE)", cnSQL)
                cmd.Parameters.AddWithValue("@JOB_UID", iJobID)
                cmd.Parameters.AddWithValue("@CODE", Convert.ToString(row.Cells(iCodeCol).Value).Trim)
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The first time after dNow at the job's time of day: any day for frequency 1, a listed day
    ''' (letters U M T W R F S) for frequency 2 (a week on when none is listed).
    ''' </summary>
    Friend Shared Function NextJobRun(ByVal dNow As Date, ByVal dTimeOfDay As Date, ByVal iFrequency As Integer, ByVal sDays As String) As Date
        ' Starts at today's date with the job's time of day; a time not later than dNow moves to
        ' tomorrow, e.g. dNow Tuesday 09:00 and time 08:00 give Wednesday 08:00.
        Dim dNext As Date = dNow.Date.Add(dTimeOfDay.TimeOfDay)
        If dNext <= dNow Then dNext = dNext.AddDays(1)
        ' Weekly runs then step forward a day at a time until the day's letter is in sDays;
        ' DayOfWeek counts Sunday as 0 to Saturday as 6, which indexes "UMTWRFS".
        If iFrequency = 2 Then
            ' Without days the run is seven days after today's date at the set time, e.g.
            ' Wednesday 10:00 with 08:00 gives next Wednesday 08:00.
            If sDays = "" Then Return dNow.Date.Add(dTimeOfDay.TimeOfDay).AddDays(7)
            ' Example: dNow Wednesday 10:00, time 08:00, days "MF": Thursday (R) is skipped and
            ' Friday 08:00 is returned.
            While Not sDays.Contains("UMTWRFS".Substring(dNext.DayOfWeek, 1))
                dNext = dNext.AddDays(1)
            End While
        End If
        Return dNext
    End Function

    ''' <summary>
    ''' Called from the editor's change events; returns while blnLoadingJobs is set, so code that
    ''' fills the editor does not enable Save.
    ''' </summary>
    Private Sub EnableJobSave()
        If blnLoadingJobs Then Exit Sub
        ' Save needs a practice and a non-empty name; Copy also needs a job ID, i.e. a job that is
        ' already stored.
        If cboJobPractice.SelectedIndex > -1 And txtJobName.Text <> "" Then
            cmdJobSave.Enabled = True
            If lblJobID.Text <> "" Then cmdJobCopy.Enabled = True
        Else
            cmdJobSave.Enabled = False
            cmdJobCopy.Enabled = False
        End If
    End Sub

    Private Sub cmdAddJob_Click(sender As Object, e As EventArgs) Handles cmdAddJob.Click
        ' The flag keeps ClearSelection and ClearJobFields from loading a job or enabling Save;
        ' the editor stays unsaveable until a name and practice are given.
        blnLoadingJobs = True
        flxJobs.ClearSelection()
        ' Forgetting the last row lets a click on the previously selected job load it again.
        iJobsLastSelectedRow = -1
        ClearJobFields()
        blnLoadingJobs = False
        txtJobName.Focus()
    End Sub

    Private Sub cmdJobSave_Click(sender As Object, e As EventArgs) Handles cmdJobSave.Click
        SaveJob(False)
    End Sub

    Private Sub cmdJobCopy_Click(sender As Object, e As EventArgs) Handles cmdJobCopy.Click
        ' The prefixed name goes into the copy; after SaveJob the editor shows the new job, not
        ' the original.
        txtJobName.Text = "Copy of " & txtJobName.Text
        SaveJob(True)
    End Sub

    Private Sub cmdJobRunNow_Click(sender As Object, e As EventArgs) Handles cmdJobRunNow.Click
        ' The lookup runs with method "M", which LoadResponses shows as made manually from the
        ' appointment schedule.
        RunScheduleLookup(-1, "M")
        ' Last_Run is stamped only when a stored job is shown, at the time the lookup call
        ' returns.
        If IsNumeric(lblJobID.Text) Then
            Using cmd As New SqlCommand("UPDATE [" & gloV6DBName & "].[dbo].[ELIGIBILITY_JOBS] SET Last_Run=@Last_Run WHERE UID=@UID", cnSQL)
                cmd.Parameters.AddWithValue("@Last_Run", Now)
                cmd.Parameters.AddWithValue("@UID", CInt(lblJobID.Text))
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If
    End Sub

    Private Sub flxJobs_SelectionChanged(sender As Object, e As EventArgs) Handles flxJobs.SelectionChanged
        ' Skips changes made while loading and the moment when no row is selected.
        If blnLoadingJobs OrElse flxJobs.SelectedRows.Count = 0 Then Exit Sub
        ' Re-selecting the same row, which SaveJob and grid refreshes can cause, does not reload
        ' the editor and discard edits.
        If flxJobs.SelectedRows(0).Index = iJobsLastSelectedRow Then Exit Sub
        iJobsLastSelectedRow = flxJobs.SelectedRows(0).Index
        ' A row without a numeric UID loads nothing.
        If IsNumeric(flxJobs.SelectedRows(0).Cells(colJobUID.Index).Value) Then LoadJobDetails(CInt(flxJobs.SelectedRows(0).Cells(colJobUID.Index).Value))
    End Sub

    Private Sub cboJobPractice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboJobPractice.SelectedIndexChanged
        ' lstResourceIDs runs beside cboJobResource; slot 0 stands for "All Resources".
        cboJobResource.Items.Clear()
        ' lstResourceIDs is rebuilt in step with cboJobResource so that index i of the combo and
        ' of the list describe the same resource, slot 0 holding 0.
        lstResourceIDs = New List(Of Integer)
        If cboJobPractice.SelectedIndex > -1 Then
            cboJobResource.Items.Add("All Resources")
            lstResourceIDs.Add(0)
            ' The practice name is used as a database name; a "]" in it is doubled so the bracket
            ' quoting stays intact.
            Using cmd As New SqlCommand("SELECT [Resource Key], Name FROM [" & cboJobPractice.Text.Replace("]", "]]") & "].dbo.Resource ORDER BY Name", cnSQL)
                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        While dr.Read()
                            cboJobResource.Items.Add(dr("Name").ToString)
                            lstResourceIDs.Add(CInt(dr("Resource Key")))
                        End While
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
            ' Selecting "All Resources" fires cboJobResource_SelectedIndexChanged; with no
            ' practice chosen the resource list stays empty.
            cboJobResource.SelectedIndex = 0
        End If
        EnableJobSave()
    End Sub

    Private Sub cboJobResource_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboJobResource.SelectedIndexChanged
        EnableJobSave()
    End Sub

    Private Sub cboJobSchedule_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboJobSchedule.SelectedIndexChanged
        ' Days apply to "Run Weekly" (2); the time to daily and weekly runs.
        For Each ck As CheckBox In New CheckBox() {ckJobScheduleSun, ckJobScheduleMon, ckJobScheduleTue, ckJobScheduleWed, ckJobScheduleThu, ckJobScheduleFri, ckJobScheduleSat}
            ' Only index 2 enables the day boxes; their checked state is kept while they are
            ' disabled, and SaveJob still writes it.
            ck.Enabled = (cboJobSchedule.SelectedIndex = 2)
        Next
        ' The time picker is enabled for daily and weekly runs alike.
        tmJobScheduledFor.Enabled = (cboJobSchedule.SelectedIndex > 0)
        EnableJobSave()
    End Sub

    Private Sub ckJobIgnorePatients_CheckedChanged(sender As Object, e As EventArgs) Handles ckJobIgnorePatients.CheckedChanged
        EnableJobSave()
    End Sub

    ''' <summary>
    ''' One handler serves the name box and all seven day boxes, since each only needs Save
    ''' re-evaluated.
    ''' </summary>
    Private Sub txtJobName_TextChanged(sender As Object, e As EventArgs) Handles txtJobName.TextChanged, ckJobScheduleSun.CheckedChanged, ckJobScheduleMon.CheckedChanged, ckJobScheduleTue.CheckedChanged, ckJobScheduleWed.CheckedChanged, ckJobScheduleThu.CheckedChanged, ckJobScheduleFri.CheckedChanged, ckJobScheduleSat.CheckedChanged
        EnableJobSave()
    End Sub
#End Region

#Region "Send"
    ''' <summary>
    ''' Builds the 270 interchange from the grid's rows (one file a carrier), writes it to the
    ''' carrier's upload folder, logs the batch in ELIGIBILITY_LOG and sends it by the carrier's
    ''' method. Rows sent leave the grid; FILE_SENT is set when the transfer went through.
    ''' sMethod: P single requests, M job list, A automatic run.
    ''' </summary>
    Private Sub ProcessPatientsFromFlexGrid(ByVal flxGrid As DataGridView, ByVal sMethod As String)
        Dim aiCol() As Integer
        ' The two grids keep the same data in different columns; aiCol lists source, receiver,
        ' subscriber and patient fragments at 0 to 3 and the carrier abbreviation at 4, the order
        ' Build270 reads them in.
        If flxGrid Is flxApptSchedule Then
            aiCol = New Integer() {colJobSourceANSI.Index, colJobReceiverANSI.Index, colJobSubscriberANSI.Index, colJobPatientANSI.Index, colJobCarrierAbbr.Index}
        Else
            aiCol = New Integer() {colSourceANSI.Index, colReceiverANSI.Index, colSubscriberANSI.Index, colPatientANSI.Index, colCarrierAbbr.Index}
        End If
        ' Distinct carriers in grid order; rows with a blank carrier form their own group, which
        ' then fails the setup lookup below.
        Dim lstCarriers As New List(Of String)
        For Each row As DataGridViewRow In flxGrid.Rows
            If row.IsNewRow Then Continue For
            If Not lstCarriers.Contains(Convert.ToString(row.Cells(aiCol(4)).Value)) Then lstCarriers.Add(Convert.ToString(row.Cells(aiCol(4)).Value))
        Next

        For Each sCarrier As String In lstCarriers
            Dim tblCarrier As New DataTable
            Dim lstRows As New List(Of DataGridViewRow)
            ' The first batch is 1 when ELIGIBILITY_LOG is empty.
            Dim iBatchID As Integer = 1
            Dim sFile As String
            Dim sData As String
            Try
                Using cmd As New SqlCommand("SELECT * FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_CARRIER_SETTINGS] WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
                    cmd.Parameters.AddWithValue("@CAR_ABBR", sCarrier)
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        tblCarrier.Load(dr)
                    End Using
                End Using
                ' A carrier without settings keeps its rows in the grid and the loop goes on with
                ' the next carrier.
                If tblCarrier.Rows.Count = 0 Then
                    ReportSendProblem("No eligibility carrier '" & sCarrier & "' is set up: its requests were not sent.", sMethod)
                    Continue For
                End If
                ' The rows are collected before any are removed, so removing them later does not
                ' disturb this loop.
                For Each row As DataGridViewRow In flxGrid.Rows
                    If Not row.IsNewRow AndAlso Convert.ToString(row.Cells(aiCol(4)).Value) = sCarrier Then lstRows.Add(row)
                Next
                ' The batch ID is one past the highest logged, e.g. a highest BatchID of 41 gives
                ' 42; it becomes the file's control number too.
                Using cmd As New SqlCommand("SELECT MAX(BatchID) FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_LOG]", cnSQL)
                    Dim oMax As Object = cmd.ExecuteScalar()
                    If oMax IsNot Nothing AndAlso Not IsDBNull(oMax) Then iBatchID = CInt(oMax) + 1
                End Using

                sData = Build270(lstRows, aiCol, tblCarrier.Rows(0), iBatchID, Now)
                ' A non-blank RENAME setting is the file name for every batch; otherwise batch 42
                ' gives "ELG000042.270" in the carrier's folder; File.WriteAllText replaces a file
                ' of the same name.
                sFile = EndingSlash(WinPath("C:\ProgramData\SELRABEX\V6\Eligibility\" & sCarrier)) & If(tblCarrier.Rows(0)("RENAME").ToString.Trim <> "", tblCarrier.Rows(0)("RENAME").ToString.Trim, "ELG" & iBatchID.ToString("000000") & ".270")
                ' CreateDirectory does nothing when the folder already exists.
                Directory.CreateDirectory(Path.GetDirectoryName(sFile))
                File.WriteAllText(sFile, sData)
                ' With a ZIP name set, the 270 is packed at the archive's root into that archive
                ' in the same folder, and the archive becomes the file logged and sent.
                If tblCarrier.Rows(0)("ZIP").ToString.Trim <> "" Then
                    Dim sZip As String = Path.Combine(Path.GetDirectoryName(sFile), tblCarrier.Rows(0)("ZIP").ToString.Trim)
                    ' A leftover archive is deleted so Save writes a new one instead of adding to
                    ' the old.
                    If File.Exists(sZip) Then File.Delete(sZip)
                    Using oZip As New Ionic.Zip.ZipFile
                        oZip.AddFile(sFile, "")
                        oZip.Save(sZip)
                    End Using
                    sFile = sZip
                End If

                ' The batch is logged before sending with FILE_SENT left empty; the update further
                ' down fills it only after a confirmed upload.
                Using cmd As New SqlCommand("INSERT INTO [" & gloV6DBName & "].[dbo].[ELIGIBILITY_LOG] (BatchID, Created_On, Created_By, CPU_NAME, CAR_ABBR, File_Name, Create_Method, FILE_DATA) VALUES (@BatchID, @Created_On, @Created_By, @CPU_NAME, @CAR_ABBR, @File_Name, @Create_Method, @FILE_DATA)", cnSQL)
                    cmd.Parameters.AddWithValue("@BatchID", iBatchID)
                    cmd.Parameters.AddWithValue("@Created_On", Now)
                    cmd.Parameters.AddWithValue("@Created_By", gloCurrentUser)
                    cmd.Parameters.AddWithValue("@CPU_NAME", Environment.MachineName)
                    cmd.Parameters.AddWithValue("@CAR_ABBR", sCarrier)
                    cmd.Parameters.AddWithValue("@File_Name", sFile)
                    cmd.Parameters.AddWithValue("@Create_Method", sMethod)
                    cmd.Parameters.AddWithValue("@FILE_DATA", sData)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                ' Any failure in setup, file writing or logging keeps this carrier's rows in the
                ' grid and moves on to the next carrier.
                ReportSendProblem("The requests for " & sCarrier & " could not be prepared: " & ex.Message, sMethod)
                Continue For
            End Try

            ' The batch is logged; rows leave the grid, and a failed transfer leaves FILE_SENT empty.
            For Each row As DataGridViewRow In lstRows
                ' Logged rows leave the grid whatever the transfer's outcome, so they are not sent
                ' again from this grid.
                flxGrid.Rows.Remove(row)
            Next
            Try
                ' SendToCarrier returns True only for FTP, SFTP and FTPS uploads; web and dial-up
                ' carriers leave FILE_SENT empty.
                If SendToCarrier(tblCarrier.Rows(0), sFile, sMethod) Then
                    Using cmd As New SqlCommand("UPDATE [" & gloV6DBName & "].[dbo].[ELIGIBILITY_LOG] SET FILE_SENT=@FILE_SENT WHERE BatchID=@BatchID", cnSQL)
                        cmd.Parameters.AddWithValue("@FILE_SENT", Now)
                        cmd.Parameters.AddWithValue("@BatchID", iBatchID)
                        cmd.ExecuteNonQuery()
                    End Using
                End If
            Catch ex As Exception
                ' A failed transfer leaves the batch logged and the file on disk.
                ReportSendProblem("Batch " & iBatchID & " for " & sCarrier & " was saved as " & sFile & " but could not be sent: " & ex.Message, sMethod)
            End Try
        Next
        ' Refreshes the pending list after all carriers were handled.
        LoadPending()
        ' An automatic run moves its job on to the next scheduled time.
        If sMethod = "A" AndAlso IsNumeric(lblJobID.Text) Then UpdateAgentJobRun(CInt(lblJobID.Text))
    End Sub

    ''' <summary>
    ''' The X12 270 interchange for the rows: ISA/GS, one ST..SE a row when the carrier asks for it
    ''' (STSE=1) or one for all with the HL levels numbered on, GE/IEA. The batch ID is the
    ''' interchange, group and BHT reference number; the carrier's separators and line breaks
    ''' (BLOCK) are used, and a segment's empty last elements are left off.
    ''' </summary>
    Friend Shared Function Build270(ByVal lstRows As List(Of DataGridViewRow), ByVal aiCol() As Integer, ByVal rowCarrier As DataRow, ByVal iBatchID As Integer, ByVal dNow As Date) As String
        ' The separator codes come from the carrier's settings, read with Val as character codes;
        ' blank or zero gives a fixed default.
        Dim chSeg As Char = ChrW(If(Val(rowCarrier("SEGMENT").ToString) > 0, CInt(Val(rowCarrier("SEGMENT").ToString)), 126))
        Dim chEl As Char = ChrW(If(Val(rowCarrier("ELEMENT").ToString) > 0, CInt(Val(rowCarrier("ELEMENT").ToString)), 42))
        Dim chSub As Char = ChrW(If(Val(rowCarrier("SUBEL").ToString) > 0, CInt(Val(rowCarrier("SUBEL").ToString)), 58))
        ' STSE=1 gives each row its own ST..SE; any other value puts all rows in a single ST..SE.
        Dim blnEachOwnST As Boolean = (Val(rowCarrier("STSE").ToString) = 1)
        Dim sSender As String = rowCarrier("SUB_ID").ToString.Trim
        Dim sReceiver As String = rowCarrier("TRADING_PARTNER_ID").ToString.Trim
        Dim lstSeg As New List(Of String)
        Dim lstBody As New List(Of String)
        Dim iST As Integer = 0
        Dim iOffset As Integer = 0

        ' Segments are built with "*" and ":" and converted to the carrier's separators at the
        ' end; both IDs are padded or cut to 15 characters as the fixed-width ISA needs, and the
        ' control number is 9 digits, e.g. 42 gives 000000042.
        lstSeg.Add("ISA*00*" & Space(10) & "*00*" & Space(10) & "*ZZ*" & sSender.PadRight(15).Substring(0, 15) & "*ZZ*" & sReceiver.PadRight(15).Substring(0, 15) &
                   "*" & dNow.ToString("yyMMdd") & "*" & dNow.ToString("HHmm") & "*^*00501*" & iBatchID.ToString("000000000") & "*0*" & If(rowCarrier("TEST_PROD").ToString = "P", "P", "T") & "*:")
        ' The GS uses 8-digit dates and the plain batch number as group control number, matched by
        ' GE below.
        lstSeg.Add("GS*HS*" & sSender & "*" & sReceiver & "*" & dNow.ToString("yyyyMMdd") & "*" & dNow.ToString("HHmm") & "*" & iBatchID & "*X*005010X279A1")
        For i As Integer = 0 To lstRows.Count - 1
            Dim iMaxHL As Integer = 0
            For iFragment As Integer = 0 To 3
                ' A fragment cell may hold several segment lines, split on CRLF or LF with empty
                ' lines dropped.
                For Each sLine As String In Convert.ToString(lstRows(i).Cells(aiCol(iFragment)).Value).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    ' Any text up to a ChrW(30) is dropped (IndexOf -1 keeps the whole line), then
                    ' the terminator and empty trailing elements, e.g. "NM1*IL*1*DOE*JOHN***~"
                    ' becomes "NM1*IL*1*DOE*JOHN".
                    Dim sSeg As String = sLine.Substring(sLine.IndexOf(ChrW(30)) + 1).Trim.TrimEnd("~"c).TrimEnd("*"c)
                    If sSeg = "" Then Continue For
                    ' Each row's HL numbers start at 1; inside a shared ST the offset shifts them
                    ' past earlier rows, e.g. a second row's HL 1 to 3 with parent 2 become 4 to 6
                    ' with parent 5 when the first row used 3.
                    If sSeg.StartsWith("HL*") Then
                        Dim asEl() As String = sSeg.Split("*"c)
                        iMaxHL = Math.Max(iMaxHL, CInt(asEl(1)))
                        asEl(1) = (CInt(asEl(1)) + iOffset).ToString
                        ' A top-level HL has an empty parent element, which stays empty.
                        If asEl(2) <> "" Then asEl(2) = (CInt(asEl(2)) + iOffset).ToString
                        sSeg = String.Join("*", asEl)
                    End If
                    lstBody.Add(sSeg)
                Next
            Next
            ' The offset grows by this row's highest HL number so the next row continues after it.
            iOffset += iMaxHL
            ' An ST..SE is closed after each row when STSE=1, otherwise once after the last row.
            If blnEachOwnST OrElse i = lstRows.Count - 1 Then
                iST += 1
                lstSeg.Add("ST*270*" & iST.ToString("0000") & "*005010X279A1")
                lstSeg.Add("BHT*0022*13*" & iBatchID & "*" & dNow.ToString("yyyyMMdd") & "*" & dNow.ToString("HHmm"))
                lstSeg.AddRange(lstBody)
                ' The SE count is the body segments plus ST, BHT and SE, hence +3.
                lstSeg.Add("SE*" & (lstBody.Count + 3) & "*" & iST.ToString("0000"))
                lstBody.Clear()
                ' Resetting the offset makes every ST..SE number its HL levels from 1 again.
                iOffset = 0
            End If
        Next
        ' GE counts the ST..SE sets written; IEA counts one group and repeats the ISA control
        ' number.
        lstSeg.Add("GE*" & iST & "*" & iBatchID)
        lstSeg.Add("IEA*1*" & iBatchID.ToString("000000000"))

        Dim sbOut As New System.Text.StringBuilder
        For Each sSeg As String In lstSeg
            ' Every "*" and ":" is replaced, those in the fragments and the ISA's last element
            ' included, then the carrier's segment terminator follows.
            sbOut.Append(sSeg.Replace("*"c, chEl).Replace(":"c, chSub)).Append(chSeg)
            ' BLOCK 1 puts each segment on its own line; BLOCK 0 or blank leaves the whole
            ' interchange on one line.
            If Val(rowCarrier("BLOCK").ToString) = 1 Then sbOut.Append(vbCrLf)
        Next
        ' BLOCK above 1 cuts the finished text into lines of that many characters, e.g. 80 gives
        ' 80-character lines with a shorter last one.
        Dim iBlock As Integer = CInt(Val(rowCarrier("BLOCK").ToString))
        If iBlock > 1 Then
            Dim sAll As String = sbOut.ToString
            sbOut.Clear()
            For iPos As Integer = 0 To sAll.Length - 1 Step iBlock
                sbOut.Append(sAll.Substring(iPos, Math.Min(iBlock, sAll.Length - iPos))).Append(vbCrLf)
            Next
        End If
        Return sbOut.ToString
    End Function

    ''' <summary>
    ''' Hands the file to the carrier: FTP/SFTP/FTPS upload (True when done), the carrier's web
    ''' page, or the terminal for a dial-up carrier (False: the transfer is not known here).
    ''' </summary>
    Private Function SendToCarrier(ByVal rowCarrier As DataRow, ByVal sFile As String, ByVal sMethod As String) As Boolean
        ' X_METHOD 0 uploads by FTP, SFTP or FTPS, 1 points the user to the carrier's web page,
        ' and any other value opens the terminal.
        Select Case CInt(Val(rowCarrier("X_METHOD").ToString))
            Case 0
                ' The remote name is the upload path plus the local file name, joined with a
                ' single "/".
                Dim sRemote As String = rowCarrier("FTP_UPPATH").ToString.Trim
                If sRemote <> "" AndAlso Not sRemote.EndsWith("/") Then sRemote &= "/"
                sRemote &= Path.GetFileName(sFile)
                ' FTP_TYPE "1" uses SFTP; "2" uses FTP with implicit TLS; anything else plain FTP.
                If rowCarrier("FTP_TYPE").ToString = "1" Then
                    Using oSftp As New Rebex.Net.Sftp
                        oSftp.Connect(rowCarrier("FTP_ADDR").ToString.Trim, CarrierPort(rowCarrier))
                        oSftp.Login(rowCarrier("FTP_USER").ToString, rowCarrier("FTP_PASS").ToString)
                        oSftp.PutFile(sFile, sRemote)
                        oSftp.Disconnect()
                    End Using
                Else
                    Using oFtp As New Rebex.Net.Ftp
                        oFtp.Connect(rowCarrier("FTP_ADDR").ToString.Trim, CarrierPort(rowCarrier), If(rowCarrier("FTP_TYPE").ToString = "2", Rebex.Net.SslMode.Implicit, Rebex.Net.SslMode.None))
                        oFtp.Login(rowCarrier("FTP_USER").ToString, rowCarrier("FTP_PASS").ToString)
                        oFtp.PutFile(sFile, sRemote)
                        oFtp.Disconnect()
                    End Using
                End If
                ' Errors during the upload propagate to the caller, which reports the batch as
                ' saved but not sent.
                Return True
            Case 1
                ' An automatic run opens no page and shows no message, but still reports the file
                ' as not sent.
                If sMethod <> "A" Then
                    If rowCarrier("WEB_ADDR").ToString.Trim <> "" Then Process.Start(rowCarrier("WEB_ADDR").ToString.Trim)
                    MsgBox("Please upload " & sFile & " on the carrier's web page.", MsgBoxStyle.Information, rowCarrier("CAR_NAME").ToString)
                End If
                Return False
            Case Else
                ' The carrier and mode "S" are handed to frmTerminal through these globals;
                ' Checkmail uses mode "R" for receiving.
                gloCurrentCarrierAbbr = rowCarrier("CAR_ABBR").ToString
                gloCurrentCarrierName = rowCarrier("CAR_NAME").ToString
                gloXmitMode = "S"
                frmTerminal.Show()
                Return False
        End Select
    End Function

    Private Shared Function CarrierPort(ByVal rowCarrier As DataRow) As Integer
        ' A positive FTP_PORT wins; otherwise the default port for the connection type is used: 22
        ' for SFTP, 990 for implicit FTPS, 21 for FTP.
        If IsNumeric(rowCarrier("FTP_PORT")) AndAlso Val(rowCarrier("FTP_PORT").ToString) > 0 Then Return CInt(Val(rowCarrier("FTP_PORT").ToString))
        Select Case rowCarrier("FTP_TYPE").ToString
            Case "1" : Return 22
            Case "2" : Return 990
            Case Else : Return 21
        End Select
    End Function

    Private Sub ReportSendProblem(ByVal sMessage As String, ByVal sMethod As String)
        ' An automatic run writes to the agent log instead of showing a message box, so no dialog
        ' waits for a user.
        If sMethod = "A" Then
            WriteToAgentLog(sMessage, 1)
        Else
            MsgBox(sMessage, MsgBoxStyle.Exclamation, "Eligibility")
        End If
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        ' Only real rows are removed; the grid's new-row placeholder cannot be.
        For Each row As DataGridViewRow In flxIndividuals.SelectedRows
            If Not row.IsNewRow Then flxIndividuals.Rows.Remove(row)
        Next
    End Sub

    Private Sub flxIndividuals_SelectionChanged(sender As Object, e As EventArgs) Handles flxIndividuals.SelectionChanged
        ' Remove is shown only while rows are selected.
        cmdRemove.Visible = (flxIndividuals.SelectedRows.Count > 0)
    End Sub

    Private Sub cmdSetupEligibility_Click(sender As Object, e As EventArgs) Handles cmdSetupEligibility.Click
        ' The carrier settings form opens as a child window of frmMain.
        frmEligibilityCarriers.MdiParent = frmMain
        frmEligibilityCarriers.Show()
    End Sub
#End Region

#Region "Responses"
    ''' <summary>
    ''' Fetches one carrier's responses (sMode "ER": eligibility responses): by FTP/SFTP/FTPS the
    ''' files of its ELIGIBILITY_FTP_DOWNLOADS paths that fit the pattern; each 271 not stored yet
    ''' goes into ELIGIBILITY_RESPONSES and is parsed. A dial-up carrier goes to the terminal in
    ''' receive mode, a web carrier's page is opened.
    ''' </summary>
    Private Sub Checkmail(ByVal sCarrierAbbr As String, ByVal sMode As String)
        Dim tblCarrier As New DataTable
        Dim tblPaths As New DataTable
        Dim lstFiles As New List(Of String)
        Dim iStored As Integer = 0
        ' Fetched files are saved to a Responses folder below the carrier's own folder.
        Dim sFolder As String = EndingSlash(WinPath("C:\ProgramData\SELRABEX\V6\Eligibility\" & sCarrierAbbr & "\Responses"))
        Try
            Using cmd As New SqlCommand("SELECT * FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_CARRIER_SETTINGS] WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
                cmd.Parameters.AddWithValue("@CAR_ABBR", sCarrierAbbr)
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblCarrier.Load(dr)
                End Using
            End Using
            ' An unknown carrier returns without a message.
            If tblCarrier.Rows.Count = 0 Then Exit Sub
            Dim rowCarrier As DataRow = tblCarrier.Rows(0)
            ' Web (1) and dial-up (2) carriers are handed off and nothing is downloaded here; all
            ' other values go on to the FTP download.
            Select Case CInt(Val(rowCarrier("X_METHOD").ToString))
                Case 1
                    If rowCarrier("WEB_ADDR").ToString.Trim <> "" Then Process.Start(rowCarrier("WEB_ADDR").ToString.Trim)
                    Exit Sub
                Case 2
                    gloCurrentCarrierAbbr = rowCarrier("CAR_ABBR").ToString
                    gloCurrentCarrierName = rowCarrier("CAR_NAME").ToString
                    gloXmitMode = "R"
                    frmTerminal.Show()
                    Exit Sub
            End Select

            ' A carrier may have several download paths, visited in SEQUENCE order over one
            ' connection.
            Using cmd As New SqlCommand("SELECT * FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_FTP_DOWNLOADS] WHERE CARRIER=@CARRIER ORDER BY SEQUENCE", cnSQL)
                cmd.Parameters.AddWithValue("@CARRIER", sCarrierAbbr)
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblPaths.Load(dr)
                End Using
            End Using
            Directory.CreateDirectory(sFolder)
            ' The wait cursor is reset both in the Catch and after the Try.
            Cursor = Cursors.WaitCursor
            If rowCarrier("FTP_TYPE").ToString = "1" Then
                Using oSftp As New Rebex.Net.Sftp
                    oSftp.Connect(rowCarrier("FTP_ADDR").ToString.Trim, CarrierPort(rowCarrier))
                    oSftp.Login(rowCarrier("FTP_USER").ToString, rowCarrier("FTP_PASS").ToString)
                    For Each rowPath As DataRow In tblPaths.Rows
                        Dim sRemote As String = rowPath("REMOTE_PATH").ToString.Trim
                        ' SFTP lists each path directly; directories and names not fitting
                        ' REMOTE_PATTERN are skipped.
                        For Each oItem As Rebex.Net.SftpItem In oSftp.GetList(sRemote)
                            If oItem.IsDirectory OrElse Not FitsPattern(oItem.Name, rowPath("REMOTE_PATTERN").ToString) Then Continue For
                            Dim sRemoteFile As String = If(sRemote = "" OrElse sRemote.EndsWith("/"), sRemote, sRemote & "/") & oItem.Name
                            oSftp.GetFile(sRemoteFile, sFolder & oItem.Name)
                            lstFiles.Add(sFolder & oItem.Name)
                            ' DELETE_FILE = 1 removes the remote file after it was downloaded.
                            If Val(rowPath("DELETE_FILE").ToString) = 1 Then oSftp.DeleteFile(sRemoteFile)
                        Next
                    Next
                    oSftp.Disconnect()
                End Using
            Else
                Using oFtp As New Rebex.Net.Ftp
                    oFtp.Connect(rowCarrier("FTP_ADDR").ToString.Trim, CarrierPort(rowCarrier), If(rowCarrier("FTP_TYPE").ToString = "2", Rebex.Net.SslMode.Implicit, Rebex.Net.SslMode.None))
                    oFtp.Login(rowCarrier("FTP_USER").ToString, rowCarrier("FTP_PASS").ToString)
                    For Each rowPath As DataRow In tblPaths.Rows
                        ' Plain FTP moves into each path before listing; an empty path stays in
                        ' whichever directory the previous path left it.
                        If rowPath("REMOTE_PATH").ToString.Trim <> "" Then oFtp.ChangeDirectory(rowPath("REMOTE_PATH").ToString.Trim)
                        For Each oItem As Rebex.Net.FtpItem In oFtp.GetList()
                            If oItem.IsDirectory OrElse Not FitsPattern(oItem.Name, rowPath("REMOTE_PATTERN").ToString) Then Continue For
                            oFtp.GetFile(oItem.Name, sFolder & oItem.Name)
                            lstFiles.Add(sFolder & oItem.Name)
                            If Val(rowPath("DELETE_FILE").ToString) = 1 Then oFtp.DeleteFile(oItem.Name)
                        Next
                    Next
                    oFtp.Disconnect()
                End Using
            End If

            ' Each downloaded file is offered to StoreResponse; files that are not 271s or were
            ' stored before count as fetched but not stored.
            For Each sFile As String In lstFiles
                If StoreResponse(File.ReadAllText(sFile)) Then iStored += 1
            Next
            ' Parsing of the stored responses runs after all files were stored.
            Process271Files()
        Catch ex As Exception
            ' On any failure the message names the carrier and the pending and response lists are
            ' not refreshed.
            Cursor = Cursors.Default
            MsgBox("Responses could not be fetched from " & sCarrierAbbr & ": " & ex.Message, MsgBoxStyle.Exclamation, "Eligibility")
            Exit Sub
        End Try
        Cursor = Cursors.Default
        LoadPending()
        LoadResponses()
        MsgBox(lstFiles.Count & " file(s) fetched, " & iStored & " new response(s) stored.", MsgBoxStyle.Information, "Eligibility")
    End Sub

    Private Shared Function FitsPattern(ByVal sName As String, ByVal sPattern As String) As Boolean
        ' A blank pattern accepts every file.
        If sPattern.Trim = "" Then Return True
        ' Both sides are uppercased so VB's Like matches without regard to case, e.g. "*.271"
        ' matches "resp01.271".
        Return sName.ToUpperInvariant Like sPattern.Trim.ToUpperInvariant
    End Function

    ''' <summary>
    ''' Stores a 271 in ELIGIBILITY_RESPONSES (SENT_BATCH_ID 0: not parsed yet). False when the
    ''' text is no 271 interchange or the same file is stored already.
    ''' </summary>
    Friend Shared Function StoreResponse(ByVal sData As String) As Boolean
        ' Leading whitespace is ignored for the checks, but the original text is what is stored
        ' and compared.
        Dim sText As String = sData.TrimStart()
        ' The ISA segment is fixed at 106 characters, so index 3 holds the element separator and
        ' index 105 the segment terminator; shorter text cannot be a valid interchange.
        If Not sText.StartsWith("ISA") OrElse sText.Length < 106 Then Return False
        ' A 271 is recognised by an ST segment of type 271 right after a segment terminator,
        ' directly or after a CRLF or LF line break.
        If Not sText.Contains(sText(105) & "ST" & sText(3) & "271" & sText(3)) AndAlso Not sText.Contains(sText(105) & vbCrLf & "ST" & sText(3) & "271" & sText(3)) AndAlso Not sText.Contains(sText(105) & vbLf & "ST" & sText(3) & "271" & sText(3)) Then Return False
        ' A duplicate is the exact same file text; such a file is not stored a second time.
        Using cmd As New SqlCommand("SELECT COUNT(*) FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES] WHERE FILE_DATA=@FILE_DATA", cnSQL)
            cmd.Parameters.AddWithValue("@FILE_DATA", sData)
            If CInt(cmd.ExecuteScalar()) > 0 Then Return False
        End Using
        ' Response batches are numbered separately from sent batches, starting at 1 and one past
        ' the highest stored.
        Dim iBatch As Integer = 1
        Using cmd As New SqlCommand("SELECT MAX(BATCH_ID) FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES]", cnSQL)
            Dim oMax As Object = cmd.ExecuteScalar()
            If oMax IsNot Nothing AndAlso Not IsDBNull(oMax) Then iBatch = CInt(oMax) + 1
        End Using
        ' SENT_BATCH_ID 0 marks the response as not parsed yet; parsing later links it to the sent
        ' batch.
        Using cmd As New SqlCommand("INSERT INTO [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES] (BATCH_ID, SENT_BATCH_ID, RECEIVED, FILE_DATA) VALUES (@BATCH_ID, 0, @RECEIVED, @FILE_DATA)", cnSQL)
            cmd.Parameters.AddWithValue("@BATCH_ID", iBatch)
            cmd.Parameters.AddWithValue("@RECEIVED", Now)
            cmd.Parameters.AddWithValue("@FILE_DATA", sData)
            cmd.ExecuteNonQuery()
        End Using
        Return True
    End Function

    ''' <summary>
    ''' The date window of a report: option 0 from date 1 on, 1 that day, 2 from date 1 to date 2.
    ''' False (and a message) when a date needed is not a date.
    ''' </summary>
    Private Function ReportWindow(ByVal iOption As Integer, ByVal sDate1 As String, ByVal sDate2 As String, ByRef dFrom As Date, ByRef dTo As Date) As Boolean
        ' The second date is only checked for option 2; nothing is changed when a date is invalid.
        If Not IsDate(sDate1) OrElse (iOption = 2 AndAlso Not IsDate(sDate2)) Then
            MsgBox("Please enter a valid date (MM/DD/YYYY).")
            Return False
        End If
        dFrom = CDate(sDate1).Date
        Select Case iOption
            ' The end is exclusive midnight, e.g. 03/05/2024 with option 1 gives 03/05 00:00 up to
            ' but not including 03/06 00:00.
            Case 1 : dTo = dFrom.AddDays(1)
            Case 2 : dTo = CDate(sDate2).Date.AddDays(1)
            ' Option 0 or no option gives an open-ended window from date 1 on.
            Case Else : dTo = Date.MaxValue.Date
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Fills flxResponses: one row a stored response received in the window (and holding the
    ''' search text), with its batch, method, practice and the counts of its parsed results.
    ''' </summary>
    Private Sub LoadResponses()
        Dim dFrom, dTo As Date
        Dim tblResponses As New DataTable
        Dim tblResults As New DataTable
        Dim tblLog As New DataTable
        ' An invalid date leaves the grid as it was.
        If Not ReportWindow(cboResponseDateOptions.SelectedIndex, txtResponseDate1.Text, txtResponseDate2.Text, dFrom, dTo) Then Exit Sub
        flxResponses.Rows.Clear()
        Try
            ' The search text is wrapped in "%" for LIKE, so an empty search matches every
            ' response in the window.
            Using cmd As New SqlCommand("SELECT UID, BATCH_ID, SENT_BATCH_ID, RECEIVED FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES] WHERE RECEIVED>=@FROM AND RECEIVED<@TO AND FILE_DATA LIKE @CONTAINS ORDER BY RECEIVED DESC", cnSQL)
                cmd.Parameters.AddWithValue("@FROM", dFrom)
                cmd.Parameters.AddWithValue("@TO", dTo)
                cmd.Parameters.AddWithValue("@CONTAINS", "%" & txtResponseContains.Text & "%")
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblResponses.Load(dr)
                End Using
            End Using
            ' All results and the whole log are read once and matched to each response in memory
            ' below.
            Using cmd As New SqlCommand("SELECT RESPONSE_UID, PRACTICE_UID, STATUS FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESULTS]", cnSQL)
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblResults.Load(dr)
                End Using
            End Using
            Using cmd As New SqlCommand("SELECT BatchID, Create_Method, FILE_SENT, FILE_DATA FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_LOG]", cnSQL)
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblLog.Load(dr)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        For Each rowResponse As DataRow In tblResponses.Rows
            Dim row As New DataGridViewRow
            ' The results parsed from this response give the practice and the three counts.
            Dim aResults() As DataRow = tblResults.Select("RESPONSE_UID=" & CInt(rowResponse("UID")))
            row.CreateCells(flxResponses)
            row.Cells(colResponseUID.Index).Value = rowResponse("UID").ToString
            ' The batch shown is the sent batch the response was matched to, 0 while unparsed.
            row.Cells(colResponseBatchID.Index).Value = rowResponse("SENT_BATCH_ID").ToString
            row.Cells(colReceived.Index).Value = rowResponse("RECEIVED").ToString
            ' Batch IDs start at 1, so an unparsed response finds no log row and its method and
            ' sent columns stay empty.
            For Each rowLog As DataRow In tblLog.Select("BatchID=" & CInt(Val(rowResponse("SENT_BATCH_ID").ToString)))
                Select Case rowLog("Create_Method").ToString
                    Case "P" : row.Cells(colMethod.Index).Value = "Manually by Selecting Patients"
                    Case "M" : row.Cells(colMethod.Index).Value = "Manually from the Appointment Schedule"
                    Case "A" : row.Cells(colMethod.Index).Value = "Automatically via a Scheduled Task"
                End Select
                ' The count below takes the length lost by removing every trace marker and divides
                ' by its 10 characters, e.g. 3 markers remove 30 characters and give 3.
                row.Cells(colSent.Index).Value = rowLog("FILE_SENT").ToString
                ' Every TRN of a sent file carries the program's trace originator.
                row.Cells(colNumberSent.Index).Value = (rowLog("FILE_DATA").ToString.Length - rowLog("FILE_DATA").ToString.Replace("9V6E000000", "").Length) \ 10
            Next
            ' The practice comes from the first result; iPracticeUIDs and sPracticeDBNames are
            ' read in step, the name at the matching index being shown.
            If aResults.Length > 0 AndAlso Not IsDBNull(aResults(0)("PRACTICE_UID")) Then
                For i As Integer = 0 To UBound(iPracticeUIDs) - 1
                    If iPracticeUIDs(i) = CInt(aResults(0)("PRACTICE_UID")) Then row.Cells(colPracticeReceived.Index).Value = sPracticeDBNames(i)
                Next
            End If
            row.Cells(colNumberEligible.Index).Value = aResults.Count(Function(r) r("STATUS").ToString = "A")
            row.Cells(colNumberNotEligible.Index).Value = aResults.Count(Function(r) r("STATUS").ToString = "I")
            row.Cells(colNumberOfErrors.Index).Value = aResults.Count(Function(r) r("STATUS").ToString = "E")
            flxResponses.Rows.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' Fills flxLogs with the batches created in the window whose file name or data holds the
    ''' search text.
    ''' </summary>
    Private Sub LoadLog()
        Dim dFrom, dTo As Date
        ' An invalid date leaves the grid unchanged.
        If Not ReportWindow(cboLogDateOptions.SelectedIndex, txtLogDate1.Text, txtLogDate2.Text, dFrom, dTo) Then Exit Sub
        flxLogs.Rows.Clear()
        ' The search matches the file data or the file name; the newest batch is listed first.
        Using cmd As New SqlCommand("SELECT * FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_LOG] WHERE Created_On>=@FROM AND Created_On<@TO AND (FILE_DATA LIKE @CONTAINS OR File_Name LIKE @CONTAINS) ORDER BY BatchID DESC", cnSQL)
            cmd.Parameters.AddWithValue("@FROM", dFrom)
            cmd.Parameters.AddWithValue("@TO", dTo)
            cmd.Parameters.AddWithValue("@CONTAINS", "%" & txtLogSearch.Text & "%")
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read()
                        Dim row As New DataGridViewRow
                        row.CreateCells(flxLogs)
                        row.Cells(colLogBatchID.Index).Value = dr("BatchID").ToString
                        row.Cells(colLogCreatedOn.Index).Value = dr("Created_On").ToString
                        row.Cells(colLogCreatedBy.Index).Value = dr("Created_By").ToString
                        row.Cells(colLogCPU.Index).Value = dr("CPU_NAME").ToString
                        row.Cells(colLogCreateMethod.Index).Value = dr("Create_Method").ToString
                        row.Cells(colLogFileName.Index).Value = dr("File_Name").ToString
                        row.Cells(colLogCarrier.Index).Value = dr("CAR_ABBR").ToString
                        row.Cells(colLogFileSent.Index).Value = dr("FILE_SENT").ToString
                        ' The link column shows "Copy"; the file data sits in its own column
                        ' beside it.
                        row.Cells(colLogFileDataLink.Index).Value = "Copy"
                        row.Cells(colLogFileData.Index).Value = dr("FILE_DATA").ToString
                        flxLogs.Rows.Add(row)
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    Private Sub cmdRefreshResponses_Click(sender As Object, e As EventArgs) Handles cmdRefreshResponses.Click
        LoadResponses()
    End Sub

    Private Sub cmdRefreshLog_Click(sender As Object, e As EventArgs) Handles cmdRefreshLog.Click
        LoadLog()
    End Sub

    ''' <summary>
    ''' Remembers which text box the chosen date goes to, then places the calendar panel under the
    ''' clicked button.
    ''' </summary>
    Private Sub ShowCalendar(ByVal cmdButton As ToolStripItem, ByVal txtTarget As ToolStripTextBox)
        txtCalendarTarget = txtTarget
        ' The panel moves into the tool strip's parent so it can be drawn over that area.
        pnlCalendar.Parent = cmdButton.Owner.Parent
        ' The left edge is the button's position in the form, kept within the parent and not below
        ' 0, e.g. a 250-wide panel in a 600-wide parent under a button at 500 starts at 350.
        pnlCalendar.Location = New Point(Math.Max(0, Math.Min(cmdButton.Owner.Left + cmdButton.Bounds.Left, pnlCalendar.Parent.ClientSize.Width - pnlCalendar.Width)), cmdButton.Owner.Bottom)
        ' A valid date already in the box is preselected; otherwise the calendar keeps its date.
        If IsDate(txtTarget.Text) Then cal.SetDate(CDate(txtTarget.Text))
        pnlCalendar.BringToFront()
    End Sub

    Private Sub cmdPickDate1_Click(sender As Object, e As EventArgs) Handles cmdPickDate1.Click
        ShowCalendar(cmdPickDate1, txtResponseDate1)
    End Sub

    Private Sub cmdPickDate2_Click(sender As Object, e As EventArgs) Handles cmdPickDate2.Click
        ShowCalendar(cmdPickDate2, txtResponseDate2)
    End Sub

    Private Sub cmdLogDate1_Click(sender As Object, e As EventArgs) Handles cmdLogDate1.Click
        ShowCalendar(cmdLogDate1, txtLogDate1)
    End Sub

    Private Sub cmdLogDate2_Click(sender As Object, e As EventArgs) Handles cmdLogDate2.Click
        ShowCalendar(cmdLogDate2, txtLogDate2)
    End Sub

    Private Sub cal_DateSelected(sender As Object, e As DateRangeEventArgs) Handles cal.DateSelected
        ' The MM/dd/yyyy format matches what ReportWindow's message asks for.
        If txtCalendarTarget IsNot Nothing Then txtCalendarTarget.Text = Format(e.Start, "MM/dd/yyyy")
        ' The panel is moved to a negative left position outside the visible area instead of being
        ' hidden.
        pnlCalendar.Left = -1333
    End Sub

    Private Sub flxResponses_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles flxResponses.CellContentClick, flxResponses.CellDoubleClick
        ' Clicks on the header row (index -1) are ignored.
        If e.RowIndex < 0 Then Exit Sub
        ' frmEligibilityResults shows the results of the response whose UID it is handed.
        gloFormLoadModifier = Convert.ToString(flxResponses.Rows(e.RowIndex).Cells(colResponseUID.Index).Value)
        ' The dialog is modal, so the global is cleared only after it closes and cannot leak into
        ' another form.
        frmEligibilityResults.ShowDialog()
        gloFormLoadModifier = ""
    End Sub
#End Region

End Class
