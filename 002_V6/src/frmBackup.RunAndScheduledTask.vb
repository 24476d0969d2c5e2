' Runs a saved backup job, either when the user clicks Run Now or once from a timer, and turns the
' form's schedule controls into a Windows Task Scheduler task that starts this program again for
' the same job. A manual run checks that the job is saved, asks for confirmation, then moves the
' settings panel off screen and brings the run-log panel into view. It writes the collected errors
' in asBackupErrors to the Backup_Logs row named by iRunID. The cancel and OK buttons share state
' with the run through blnCancel and by moving the two panels back and forth. ChangeBackupFileName
' separately picks a numbered file name that no other entry in a list already uses.
Imports CrystalDecisions.CrystalReports.Engine
Imports CommStudio
Imports CommStudio.Comm
Imports System.Data.SqlClient
Imports Rebex.Net
Imports Rebex.Mail
Imports Rebex.IO.Compression
Imports Rebex.IO
Imports Microsoft.Win32
Imports Microsoft.Win32.TaskScheduler
Imports Newtonsoft.Json

Partial Public Class frmBackup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the smallest numbered form of a name, counted from 0, that matches no other entry of
    ''' asFileNames apart from the one at iCurrentIndex, ignoring case. For example, "log.bak" with
    ''' the other entries {"LOG(0).BAK", "log(1).bak"} gives "log(2).bak".
    ''' </summary>
    Private Function ChangeBackupFileName(sExistingFileName As String, asFileNames() As String, iCurrentIndex As Integer) As String
        ' The name is split at its last dot, so "data.tar.gz" becomes "data.tar" plus ".gz". A
        ' name with no dot keeps its whole text and gets an empty ending, so "readme" gives
        ' "readme(0)".
        Dim iDotPoint = sExistingFileName.LastIndexOf(".")
        Dim sFileNameStart As String
        Dim sFileNameEnd As String
        If iDotPoint = -1 Then
            sFileNameStart = sExistingFileName
            sFileNameEnd = ""
        Else
            sFileNameStart = sExistingFileName.Substring(0, iDotPoint)
            sFileNameEnd = sExistingFileName.Substring(iDotPoint)
        End If
        ' Numbering starts at 0 and a number is always inserted, so the plain name is never
        ' returned, even when it is unique.
        Dim iUniqueNumber As Integer = 0
        Dim iRowCounter As Integer
        ' After each bump the For loop starts over from index 0, because the new candidate may
        ' match an entry that was already passed with the old number.
        Do
            For iRowCounter = 0 To UBound(asFileNames) + 1
                ' The entry's own slot is skipped, so a name never clashes with itself.
                If iRowCounter = iCurrentIndex Then
                    'Do nothing here
                ElseIf iRowCounter > UBound(asFileNames) Then
                    ' The scan has got past the last real index with no match, so the current
                    ' number is free and is returned.
                    ChangeBackupFileName = sFileNameStart & "(" & iUniqueNumber & ")" & sFileNameEnd
                    Exit Function
                Else
                    ' Both sides are upper-cased, so "Log(0).BAK" and "log(0).bak" count as the
                    ' same name.
                    If sFileNameStart.ToUpper & "(" & iUniqueNumber & ")" & sFileNameEnd.ToUpper = asFileNames(iRowCounter).ToUpper Then
                        ' Exit For leaves the scan so that the outer Do restarts it with the next
                        ' number.
                        iUniqueNumber += 1
                        Exit For
                    End If
                End If
            Next iRowCounter
        Loop
    End Function

    ''' <summary>
    ''' Manual run of the job shown on the form. It refuses to run unsaved or never-saved settings,
    ''' confirms with the user, then hands the saved job ID to RunBackup and reports the outcome.
    ''' </summary>
    Private Sub cmdRunNow_Click(sender As Object, e As System.EventArgs) Handles cmdRunNow.Click
        Dim iRetVal As Integer = 0

        ' An enabled Save button means the form holds edits that are not stored yet, and the run
        ' would use the stored settings instead.
        If cmdSave.Enabled = True Then
            MsgBox("You must save your changes first before attempting to run this backup job")
            Return
        End If
        ' An empty ID label means the job has never been saved, so there is no ID to pass to
        ' RunBackup.
        If lblID.Text = "" Then
            MsgBox("You need to save a backup job (which is a list of the settings for this backup, like where to put it, whether to compress it, etc.) before you run the backup")
            Return
        End If

        ' DefaultButton2 makes No the default, so pressing Enter on the prompt does not start a
        ' run.
        If MsgBox("Are you sure you would like to run this backup job now: " & txtDescription.Text & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirm Run Backup") <> MsgBoxResult.Yes Then Return
        ' The panels are swapped by moving the settings panel far to the left and the run-log
        ' panel into view; cmdOK_Click moves them back.
        pnlSettings.Left = -1333
        pnlRunLog.Left = 3

        ' False marks this as the interactive run, while the timer passes True. Any return value
        ' other than 0 is handled as a run with errors.
        iRetVal = RunBackup(CInt(lblID.Text), False)
        If iRetVal = 0 Then
            MsgBox("Your backup completed successfully")
        Else
            ' The error text is stored only when iRunID points at an existing log row; -1 means
            ' there is none to update.
            If iRunID > -1 Then
                Using cmdSQL As New SqlCommand("Update Backup_Logs Set Error_Log=@ErrLog WHERE UID=@RunID", cnSQL)
                    cmdSQL.Parameters.AddWithValue("@RunID", iRunID)
                    ' Each collected error message becomes one line of the stored Error_Log text.
                    cmdSQL.Parameters.AddWithValue("@ErrLog", Join(asBackupErrors, vbCrLf))
                    Try
                        cmdSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ' A failure to store the log is shown to the user, but the warning about
                        ' the failed backup below is still shown afterwards.
                        MsgBox(ex.Message)
                    End Try
                End Using
            End If
            MsgBox("Warning! Your backup job had errors. Please review the log carefully to determine what went wrong")
        End If
    End Sub

    ''' <summary>
    ''' This only raises the shared blnCancel flag. Nothing in this handler stops any work directly.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        blnCancel = True
    End Sub

    ''' <summary>
    ''' Brings the settings panel back and hides the run log, undoing the swap made when the run
    ''' started.
    ''' </summary>
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        pnlRunLog.Left = -1333
        pnlSettings.Left = 3
    End Sub

    ''' <summary>
    ''' Records a user cancel both on screen and in the error list, so that the later write to
    ''' Error_Log includes the cancel line.
    ''' </summary>
    Private Sub CancelBackup()
        lstCurrentActivity.Items.Add("User Cancelled Backup")
        ' Setting TopIndex to the last item scrolls the list so the newest line stays visible.
        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
        ' Grows the error array by one slot and keeps the old entries. asBackupErrors must already
        ' be an array, because UBound throws on Nothing.
        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
        ' The last list item is the line added just above, so the same text goes into the error
        ' list.
        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items.Item(lstCurrentActivity.Items.Count - 1)
        ' Enabling OK lets the user leave the run log and go back to the settings panel.
        cmdOK.Enabled = True
    End Sub

    Private Sub tmrRunBackup_Tick(sender As System.Object, e As System.EventArgs) Handles tmrRunBackup.Tick
        'Kick off backup
        tmrRunBackup.Enabled = False
        ' The timer is switched off first, so this tick starts only one run. The run uses the job
        ' ID in gloBackupID and passes True to mark it as unattended.
        RunBackup(gloBackupID, True)
        ' A run that stopped early has not closed the program yet; an unattended run always ends it.
        If Not Me.IsDisposed Then frmMain.Close() : Me.Close()
    End Sub

    ''' <summary>
    ''' Reacts to the box being enabled or disabled, not to it being checked, and keeps the machine
    ''' name and the four schedule groups in step with that state.
    ''' </summary>
    Private Sub ckSchedule_EnabledChanged(sender As Object, e As System.EventArgs) Handles ckSchedule.EnabledChanged
        'Enable or disable the options
        If ckSchedule.Enabled Then
            ' Fills in this machine's name in upper case whenever scheduling becomes available,
            ' and clears it otherwise.
            txtTaskCPUName.Text = My.Computer.Name.ToUpper
        Else
            txtTaskCPUName.Text = ""
        End If
        gbTaskOccurranceDetail.Enabled = ckSchedule.Enabled
        gbTaskOccurs.Enabled = ckSchedule.Enabled
        gbTaskRunOptions.Enabled = ckSchedule.Enabled
        gbTaskStartsOn.Enabled = ckSchedule.Enabled
    End Sub

    Private Sub AddScheduledTask()
        Dim aDaysOfMonth As String
        Dim sDaysOfMonth As String
        ' The Using block disposes the TaskService connection after the task is registered.
        Using ts As TaskService = New TaskService()
            Dim newTask As TaskDefinition = ts.NewTask
            newTask.RegistrationInfo.Description = txtDescription.Text
            ' InteractiveToken has the task use the logon session of its user rather than stored
            ' credentials.
            newTask.Principal.LogonType = TaskLogonType.InteractiveToken

            ' Writes today's date back into the box because every trigger below builds its
            ' StartBoundary from this text together with tmStart. The box holds month-first text (its
            ' mask and the date picker), so it is read month-first whatever the machine's date order.
            If Not Date.TryParse(txtTaskStartDate.Text, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Nothing) Then
                txtTaskStartDate.Text = Format((Today), "MM/dd/yyyy")
            End If

            'Need to account for authentication?
            If optRunUsingCredentials.Checked Then
                ' A user ID is set here only when a name was typed. Otherwise the principal keeps
                ' its default until the assignment after the triggers.
                If txtSTUserName.Text <> "" Then
                    newTask.Principal.UserId = txtSTUserName.Text
                End If
                If txtSTPassword.Text <> "" Then
                End If
            End If

            'Need to account for timings
            If optOccursComputerStarts.Checked Then
                ' Every trigger branch builds its start from the date box and the time box, parsed
                ' month-first. A boot trigger still gets this start boundary.
                Dim newTrigger As Trigger = New BootTrigger()
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                ' An end is set only when the box holds text that IsDate accepts. Empty or
                ' unreadable text leaves the trigger with no end boundary.
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If
                newTask.Triggers.Add(newTrigger)
            ElseIf optOccursDaily.Checked And optDailyEvery.Checked Then 'Daily - every "x" days
                ' The 1 given to the constructor is only a starting value; DaysInterval is
                ' replaced from udDaily below, so a value of 3 runs every third day.
                Dim newTrigger As Trigger = New DailyTrigger(1)
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If
                ' The up-down value is a Decimal, and Convert.ToInt16 turns it into the Short that
                ' DaysInterval takes.
                DirectCast(newTrigger, DailyTrigger).DaysInterval = Convert.ToInt16(udDaily.Value)
                newTask.Triggers.Add(newTrigger)
            ElseIf optOccursDaily.Checked And optWeekdays.Checked Then 'All weekdays of the week
                ' Sunday in the constructor is overwritten below by the Monday-to-Friday mask,
                ' with a one-week interval.
                Dim newTrigger As Trigger = New WeeklyTrigger(DaysOfTheWeek.Sunday, 1)
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If
                DirectCast(newTrigger, WeeklyTrigger).WeeksInterval = CShort(1)
                DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek = DaysOfTheWeek.Monday Or DaysOfTheWeek.Tuesday Or DaysOfTheWeek.Wednesday Or DaysOfTheWeek.Thursday Or DaysOfTheWeek.Friday
                newTask.Triggers.Add(newTrigger)
            ElseIf optOccursMonthly.Checked And optMonthOnDayOfMonth.Checked Then 'Monthly day "x" of the month
                ' Starts as day 1 of every month. The month and day boxes below override these
                ' values only when they hold text.
                Dim newTrigger As Trigger = New MonthlyTrigger(1, MonthsOfTheYear.AllMonths)
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If

                If txtMonthlyMonths.Text <> "" Then
                    If txtMonthlyMonths.Text.Contains("All Months") Then
                        DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear = MonthsOfTheYear.AllMonths
                    Else
                        ' The mask starts from January or from zero, and each named month adds its
                        ' own distinct flag once, so += works the same as Or here. "March, May"
                        ' gives March+May. A non-empty text that names no month leaves the mask at
                        ' zero.
                        DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear = If(txtMonthlyMonths.Text.Contains("January"), MonthsOfTheYear.January, CType(0, MonthsOfTheYear))
                        If txtMonthlyMonths.Text.Contains("February") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.February
                        If txtMonthlyMonths.Text.Contains("March") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.March
                        If txtMonthlyMonths.Text.Contains("April") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.April
                        If txtMonthlyMonths.Text.Contains("May") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.May
                        If txtMonthlyMonths.Text.Contains("June") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.June
                        If txtMonthlyMonths.Text.Contains("July") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.July
                        If txtMonthlyMonths.Text.Contains("August") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.August
                        If txtMonthlyMonths.Text.Contains("September") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.September
                        If txtMonthlyMonths.Text.Contains("October") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.October
                        If txtMonthlyMonths.Text.Contains("November") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.November
                        If txtMonthlyMonths.Text.Contains("December") Then DirectCast(newTrigger, MonthlyTrigger).MonthsOfYear += MonthsOfTheYear.December
                    End If
                End If

                ' Day names are matched as ordinal text, and only days found in the box replace
                ' the constructor's day 1.
                If txtMonthlyDays.Text <> "" Then
                    ' The leading space lets " 1st" match at the very start of the text. It also
                    ' stops the single-digit patterns from matching inside "21st", "22nd", "23rd"
                    ' or "14th", so each single-digit ordinal has to follow a space or begin the
                    ' text.
                    aDaysOfMonth = " " & txtMonthlyDays.Text
                    sDaysOfMonth = ""
                    If aDaysOfMonth.Contains(" 1st") Then
                        sDaysOfMonth &= "1,"
                    End If
                    If aDaysOfMonth.Contains(" 2nd") Then
                        sDaysOfMonth &= "2,"
                    End If
                    If aDaysOfMonth.Contains(" 3rd") Then
                        sDaysOfMonth &= "3,"
                    End If
                    If aDaysOfMonth.Contains(" 4th") Then
                        sDaysOfMonth &= "4,"
                    End If
                    If aDaysOfMonth.Contains(" 5th") Then
                        sDaysOfMonth &= "5,"
                    End If
                    If aDaysOfMonth.Contains(" 6th") Then
                        sDaysOfMonth &= "6,"
                    End If
                    If aDaysOfMonth.Contains(" 7th") Then
                        sDaysOfMonth &= "7,"
                    End If
                    If aDaysOfMonth.Contains(" 8th") Then
                        sDaysOfMonth &= "8,"
                    End If
                    If aDaysOfMonth.Contains(" 9th") Then
                        sDaysOfMonth &= "9,"
                    End If
                    If aDaysOfMonth.Contains("10th") Then
                        sDaysOfMonth &= "10,"
                    End If
                    If aDaysOfMonth.Contains("11th") Then
                        sDaysOfMonth &= "11,"
                    End If
                    If aDaysOfMonth.Contains("12th") Then
                        sDaysOfMonth &= "12,"
                    End If
                    If aDaysOfMonth.Contains("13th") Then
                        sDaysOfMonth &= "13,"
                    End If
                    If aDaysOfMonth.Contains("14th") Then
                        sDaysOfMonth &= "14,"
                    End If
                    If aDaysOfMonth.Contains("15th") Then
                        sDaysOfMonth &= "15,"
                    End If
                    If aDaysOfMonth.Contains("16th") Then
                        sDaysOfMonth &= "16,"
                    End If
                    If aDaysOfMonth.Contains("17th") Then
                        sDaysOfMonth &= "17,"
                    End If
                    If aDaysOfMonth.Contains("18th") Then
                        sDaysOfMonth &= "18,"
                    End If
                    If aDaysOfMonth.Contains("19th") Then
                        sDaysOfMonth &= "19,"
                    End If
                    If aDaysOfMonth.Contains("20th") Then
                        sDaysOfMonth &= "20,"
                    End If
                    If aDaysOfMonth.Contains("21st") Then
                        sDaysOfMonth &= "21,"
                    End If
                    If aDaysOfMonth.Contains("22nd") Then
                        sDaysOfMonth &= "22,"
                    End If
                    If aDaysOfMonth.Contains("23rd") Then
                        sDaysOfMonth &= "23,"
                    End If
                    If aDaysOfMonth.Contains("24th") Then
                        sDaysOfMonth &= "24,"
                    End If
                    If aDaysOfMonth.Contains("25th") Then
                        sDaysOfMonth &= "25,"
                    End If
                    If aDaysOfMonth.Contains("26th") Then
                        sDaysOfMonth &= "26,"
                    End If
                    If aDaysOfMonth.Contains("27th") Then
                        sDaysOfMonth &= "27,"
                    End If
                    If aDaysOfMonth.Contains("28th") Then
                        sDaysOfMonth &= "28,"
                    End If
                    If aDaysOfMonth.Contains("29th") Then
                        sDaysOfMonth &= "29,"
                    End If
                    If aDaysOfMonth.Contains("30th") Then
                        sDaysOfMonth &= "30,"
                    End If
                    If aDaysOfMonth.Contains("31st") Then
                        sDaysOfMonth &= "31,"
                    End If
                    ' The trailing comma is dropped before splitting. For example, "1st, 15th,
                    ' 21st" gives "1,15,21", which StringToIntegerConverter turns into the array
                    ' {1, 15, 21}.
                    If sDaysOfMonth.Length > 0 Then
                        sDaysOfMonth = sDaysOfMonth.Substring(0, sDaysOfMonth.Length - 1)
                        Dim aiDaysOfMonth() As Integer
                        aiDaysOfMonth = Array.ConvertAll(Of String, Integer)(sDaysOfMonth.Split(","c), New Converter(Of String, Integer)(AddressOf StringToIntegerConverter))
                        DirectCast(newTrigger, MonthlyTrigger).DaysOfMonth = aiDaysOfMonth
                    End If
                End If
                newTask.Triggers.Add(newTrigger)
            ElseIf optOccursMonthly.Checked And optMonthOnDayOfWeek.Checked Then 'Monthly the 'x'-th day every 'x' week(s) for the 'x' of the month
                ' The constructor defaults (Sundays, first week, every month) stay in place for
                ' any of the three boxes below that is empty.
                Dim newTrigger As Trigger = New MonthlyDOWTrigger(DaysOfTheWeek.Sunday, MonthsOfTheYear.AllMonths, WhichWeek.FirstWeek)
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If
                'Months to Run
                If txtMonthlyMonths.Text <> "" Then
                    If txtMonthlyMonths.Text.Contains("All Months") Then
                        DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear = MonthsOfTheYear.AllMonths
                    Else
                        DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear = If(txtMonthlyMonths.Text.Contains("January"), MonthsOfTheYear.January, CType(0, MonthsOfTheYear))
                        If txtMonthlyMonths.Text.Contains("February") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.February
                        If txtMonthlyMonths.Text.Contains("March") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.March
                        If txtMonthlyMonths.Text.Contains("April") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.April
                        If txtMonthlyMonths.Text.Contains("May") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.May
                        If txtMonthlyMonths.Text.Contains("June") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.June
                        If txtMonthlyMonths.Text.Contains("July") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.July
                        If txtMonthlyMonths.Text.Contains("August") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.August
                        If txtMonthlyMonths.Text.Contains("September") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.September
                        If txtMonthlyMonths.Text.Contains("October") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.October
                        If txtMonthlyMonths.Text.Contains("November") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.November
                        If txtMonthlyMonths.Text.Contains("December") Then DirectCast(newTrigger, MonthlyDOWTrigger).MonthsOfYear += MonthsOfTheYear.December
                    End If
                End If

                'Weeks of month
                If txtMonthlyWeeks.Text <> "" Then
                    ' "All Weeks" wins over any listed week. Otherwise First to Fourth are added
                    ' as separate flags, so "First, Third" gives FirstWeek+ThirdWeek.
                    If txtMonthlyWeeks.Text.Contains("All Weeks") Then
                        DirectCast(newTrigger, MonthlyDOWTrigger).WeeksOfMonth = WhichWeek.AllWeeks
                    Else
                        DirectCast(newTrigger, MonthlyDOWTrigger).WeeksOfMonth = If(txtMonthlyWeeks.Text.Contains("First"), WhichWeek.FirstWeek, CType(0, WhichWeek))
                        If txtMonthlyWeeks.Text.Contains("Second") Then DirectCast(newTrigger, MonthlyDOWTrigger).WeeksOfMonth += WhichWeek.SecondWeek
                        If txtMonthlyWeeks.Text.Contains("Third") Then DirectCast(newTrigger, MonthlyDOWTrigger).WeeksOfMonth += WhichWeek.ThirdWeek
                        If txtMonthlyWeeks.Text.Contains("Fourth") Then DirectCast(newTrigger, MonthlyDOWTrigger).WeeksOfMonth += WhichWeek.FourthWeek
                    End If
                End If

                'Days of Week
                If txtMonthlyWeekdays.Text <> "" Then
                    ' "All Days" wins over any listed day. Otherwise each day named in the box
                    ' adds its own flag, starting from Sunday or from zero.
                    If txtMonthlyWeekdays.Text.Contains("All Days") Then
                        DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek = DaysOfTheWeek.AllDays
                    Else
                        DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek = If(txtMonthlyWeekdays.Text.Contains("Sunday"), DaysOfTheWeek.Sunday, CType(0, DaysOfTheWeek))
                        If txtMonthlyWeekdays.Text.Contains("Monday") Then DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek += DaysOfTheWeek.Monday
                        If txtMonthlyWeekdays.Text.Contains("Tuesday") Then DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek += DaysOfTheWeek.Tuesday
                        If txtMonthlyWeekdays.Text.Contains("Wednesday") Then DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek += DaysOfTheWeek.Wednesday
                        If txtMonthlyWeekdays.Text.Contains("Thursday") Then DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek += DaysOfTheWeek.Thursday
                        If txtMonthlyWeekdays.Text.Contains("Friday") Then DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek += DaysOfTheWeek.Friday
                        If txtMonthlyWeekdays.Text.Contains("Saturday") Then DirectCast(newTrigger, MonthlyDOWTrigger).DaysOfWeek += DaysOfTheWeek.Saturday
                    End If
                End If
                newTask.Triggers.Add(newTrigger)
            ElseIf optOccursOnce.Checked Then 'One time at "x" time
                ' A single time trigger that fires at the start boundary.
                Dim newTrigger As Trigger = New TimeTrigger()
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If
                newTask.Triggers.Add(newTrigger)
            ElseIf optOccursWeekly.Checked Then 'Weekly on selected days
                ' Sunday from the constructor stays only if no day box is checked. Otherwise the
                ' mask is rebuilt from the checked boxes.
                Dim newTrigger As Trigger = New WeeklyTrigger(DaysOfTheWeek.Sunday, 1)
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If
                DirectCast(newTrigger, WeeklyTrigger).WeeksInterval = Convert.ToInt16(udWeeks.Value)
                ' The mask is cleared only when at least one box is checked, so Monday and
                ' Wednesday checked gives exactly Monday+Wednesday.
                If ckSunday.Checked Or ckMonday.Checked Or ckTuesday.Checked Or ckWednesday.Checked Or ckThursday.Checked Or ckFriday.Checked Or ckSaturday.Checked Then
                    DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek = CType(0, DaysOfTheWeek)
                End If
                If ckSunday.Checked Then DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek += DaysOfTheWeek.Sunday
                If ckMonday.Checked Then DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek += DaysOfTheWeek.Monday
                If ckTuesday.Checked Then DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek += DaysOfTheWeek.Tuesday
                If ckWednesday.Checked Then DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek += DaysOfTheWeek.Wednesday
                If ckThursday.Checked Then DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek += DaysOfTheWeek.Thursday
                If ckFriday.Checked Then DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek += DaysOfTheWeek.Friday
                If ckSaturday.Checked Then DirectCast(newTrigger, WeeklyTrigger).DaysOfWeek += DaysOfTheWeek.Saturday
                newTask.Triggers.Add(newTrigger)
            Else 'Run once at 'x' time
                ' This is the fallback when none of the branches above matched, and it runs once
                ' at the start boundary like the one-time option.
                Dim newTrigger As Trigger = New TimeTrigger()
                newTrigger.StartBoundary = Date.Parse(txtTaskStartDate.Text & " " & tmStart.Text, Globalization.CultureInfo.InvariantCulture)
                If txtTaskEndsOn.Text <> "" AndAlso IsDate(txtTaskEndsOn.Text) Then
                    newTrigger.EndBoundary = CDate(txtTaskEndsOn.Text)
                End If
                newTask.Triggers.Add(newTrigger)
            End If

            Dim newExecAction As ExecAction
            ' The task starts this same executable with "-B" joined to the job ID, so job 12 gets
            ' "-B12", and it runs in the application's folder.
            newExecAction = New ExecAction(Application.ExecutablePath.ToString, "-B" & lblID.Text, My.Application.Info.DirectoryPath)
            newTask.Actions.Add(newExecAction)

            ' The principal is set to the current Windows user's name, upper-cased, before the
            ' task is registered.
            newTask.Principal.UserId = My.User.Name.ToUpper
            ' Register the task using the local computer.
            ts.RootFolder.RegisterTaskDefinition("Backup Pro Backup Job " & lblID.Text, newTask)
        End Using
    End Sub

End Class
