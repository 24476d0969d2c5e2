' Wizard-style backup settings form: validates each step, keeps dependent controls enabled only
' while their feature is switched on, shows live previews of backup and zip file names, and
' registers a Windows scheduled task. Every change handler ends by enabling cmdSave, so any edit
' offers a save. The shared flag blnProMode gates the paid features: a handler that finds its
' feature switched on without it shows a message and switches the feature back off.
' CalculateBackupFileName is the one place where name placeholders are expanded; both the
' backup-name and zip-name combo boxes feed their pieces through it. CreateScheduledTask turns the
' chosen recurrence option into a trigger and registers a task that relaunches the application
' with the -ST1 argument.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32.TaskScheduler
Partial Public Class frmBackup
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checks the step given by iWhichTab and stops at the first problem found, with a message for
    ''' it. Steps with nothing to check, or whose feature is switched off, return True.
    ''' </summary>
    Private Function VerifyTabContents(ByVal iWhichTab As Integer) As Boolean
        ' iWhichTab is the step index, 0 to 6; any other value matches no case and falls through
        ' to Return True.
        Select Case iWhichTab
            Case 0
                'Ensure at least one backup
                If optBackupSelected.Checked And lstDatabases.CheckedItems.Count = 0 Then
                    MsgBox("You must specify which database(s) you would like to back up to continue...", vbOKOnly, "Failed Validation Check")
                    Return False
                End If
            Case 1
                ' An empty path is rejected before any round trip to the server, so xp_fileexist
                ' only ever sees a non-empty folder name.
                If txtFullPath.Text = "" Then
                    MsgBox("You must specify where you would like your files to backup to...", vbOKOnly, "Failed Validation Check")
                    Return False
                Else
                    ' The check runs through SQL Server's xp_fileexist on the connection cnSQL, so
                    ' the path is judged as the database server sees it, not as this PC sees it. A
                    ' folder that exists only on the local machine fails here.
                    Using cmd As New SqlCommand("xp_fileexist @Folder", cnSQL)
                        cmd.Parameters.AddWithValue("@Folder", txtFullPath.Text)
                        Try
                            Using rdr As SqlDataReader = cmd.ExecuteReader
                                While rdr.Read 'Needed as the exception is thrown only when accessing one of the records or going to the next record
                                    ' xp_fileexist returns File Exists, File is a Directory and
                                    ' Parent Directory Exists, so column 1 is the directory flag;
                                    ' anything but 1 means the path is not a folder on the server.
                                    If rdr(1) <> 1 Then
                                        MsgBox("You must specify a valid folder ON THE DATA SERVER where you would like your files to backup to. The folder you enteres was not found on the server where the data resides", vbOKOnly, "Failed Validation Check")
                                        Return False
                                    End If
                                End While
                            End Using
                        Catch ex As Exception
                            ' Any SQL error, such as a lost connection or no permission to run the
                            ' procedure, is shown as raw text. Exit Function then returns the
                            ' Boolean default False, so the step still fails validation.
                            MsgBox(ex.Message)
                            Exit Function
                        End Try
                    End Using
                End If
            Case 2
                'Nothing to check here
            Case 3 'Compress - only check if compress is checked
                If ckCompress.Checked Then
                    ' Compression needs exactly one of the two layouts; with neither option chosen
                    ' the step cannot proceed.
                    If optCompressSingleZipFile.Checked = False And optCompressMultipleZipFile.Checked = False Then
                        MsgBox("You indicated you would like us to compress your backup, but you did not indicate if we are to create one backup file or multiple. Please choose one of the two options.", vbOKOnly, "Failed Validation Check")
                        Return False
                    End If
                    ' Passwords are compared only when encryption is on; two empty boxes count as
                    ' a match and pass.
                    If ckCompressEncryptZipFile.Checked And txtCompressPassword.Text <> txtCompressPassword2.Text Then
                        MsgBox("The zip file password and its confirmation do not match.", vbOKOnly, "Failed Validation Check")
                        Return False
                    End If
                End If
            Case 4 'FTP - only check if FTP is checked
                If ckFTP.Checked Then
                    ' SelectedIndex is -1 when nothing is picked from the list. The remaining FTP
                    ' fields are only tested for emptiness, so a non-numeric port passes here.
                    If cboFTPType.SelectedIndex < 0 Then
                        MsgBox("To use the FTP feature, the FTP Type is required")
                        Return False
                    End If
                    If txtFTPAddress.Text = "" Then
                        MsgBox("To use the FTP feature, the FTP Address is required")
                        Return False
                    End If
                    If txtFTPPort.Text = "" Then
                        MsgBox("To use the FTP feature, the FTP Port is required")
                        Return False
                    End If
                    If txtFTPUser.Text = "" Then
                        MsgBox("To use the FTP feature, the FTP User Name is required")
                        Return False
                    End If
                    If txtFTPPassword.Text = "" Then
                        MsgBox("To use the FTP feature, the FTP Password is required")
                        Return False
                    End If
                End If
            Case 5 'Notify - only if notify is checked
                If ckNotify.Checked Then
                    If txtNotifyOutboundPort.Text = "" Then
                        MsgBox("In order to send email, we need to know which port (usually port 25) your email server communicates on")
                        Return False
                    End If
                    If txtNotifyOutboundServer.Text = "" Then
                        MsgBox("In order to send email, we need to know the name of your email server (usually mail.something.com)")
                        Return False
                    End If
                    If txtNotifyUserName.Text = "" Then
                        MsgBox("In order to send email, we need to know the user name for this email account")
                        Return False
                    End If
                    If txtNotifyPassword.Text = "" Then
                        MsgBox("In order to send email, we need to know the password for this email account")
                        Return False
                    End If
                    ' Either the normal recipient list or the on-error list is enough; the check
                    ' fails only when both are blank.
                    If txtNotifyEmailTo.Text = "" And txtNotifyEmailsOnError.Text = "" Then
                        MsgBox("In order to send email, we need to know what email address you would like to send to.")
                        Return False
                    End If
                    If txtNotifySender.Text = "" Then
                        MsgBox("In order to send email, we need to know what email address you would like to to use as the 'Sender' address")
                        Return False
                    End If
                    ' The sender check is only a test for an "@" character, so "a@" passes and
                    ' "user.example" fails.
                    If txtNotifySender.Text.Contains("@") = False Then
                        MsgBox("In order to send email, we need you to use a valid 'sender' address")
                        Return False
                    End If
                End If
            Case 6 'Schedule - nothing to check here
        End Select
        ' Steps 2 and 6, steps whose feature checkbox is off, and steps that passed every check
        ' all end here.
        Return True
    End Function

    ''' <summary>
    ''' All four recurrence radio buttons route to ShowCorrectRecurrancePanel, so the visible panel
    ''' always follows the current selection.
    ''' </summary>
    Private Sub optOccursOnce_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optOccursOnce.CheckedChanged
        ShowCorrectRecurrancePanel()
    End Sub

    ''' <summary>
    ''' All recurrence panels share one spot on the form; the chosen one is placed at x = 10 and the
    ''' rest are pushed off-screen instead of being hidden. It also sets blnScheduledTaskChanged so
    ''' a later save knows the task must be registered again.
    ''' </summary>
    Private Sub ShowCorrectRecurrancePanel()
        ' Parking every panel at -1333 first means at most one panel is on screen after the branch
        ' below, whichever option was selected before.
        pnlDaily.Left = -1333
        pnlMonthly.Left = -1333
        pnlWeekly.Left = -1333
        pnlOnce.Left = -1333

        ' The computer-start option has no settings panel, so all four stay off-screen for it.
        If optOccursComputerStarts.Checked = True Then
            'Nothing to show
        ElseIf optOccursDaily.Checked = True Then
            pnlDaily.Left = 10
        ElseIf optOccursMonthly.Checked = True Then
            pnlMonthly.Left = 10
        ElseIf optOccursWeekly.Checked = True Then
            pnlWeekly.Left = 10
        Else
            pnlOnce.Left = 10
        End If
        ' Any change of recurrence, including the one caused by loading settings, marks the
        ' scheduled task as changed and enables saving.
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub

    Private Sub optOccursDaily_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optOccursDaily.CheckedChanged
        ShowCorrectRecurrancePanel()
    End Sub

    Private Sub optOccursWeekly_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optOccursWeekly.CheckedChanged
        ShowCorrectRecurrancePanel()
    End Sub

    Private Sub optOccursMonthly_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optOccursMonthly.CheckedChanged
        ShowCorrectRecurrancePanel()
    End Sub

    ''' <summary>
    ''' The handler name says Annually but it is wired to optOccursComputerStarts; it does the same
    ''' panel refresh as the others.
    ''' </summary>
    Private Sub optOccursAnnually_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optOccursComputerStarts.CheckedChanged
        ShowCorrectRecurrancePanel()
    End Sub

    Private Sub optRunNow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        checkToEnableRecurranceOptions()
    End Sub

    ''' <summary>
    ''' Mirrors ckSchedule.Checked onto every scheduling group box, recurrence option and panel, so
    ''' with scheduling off none of the schedule controls can be used or seen.
    ''' </summary>
    Private Sub checkToEnableRecurranceOptions()
        gbTaskOccurranceDetail.Enabled = ckSchedule.Checked
        gbTaskOccurs.Enabled = ckSchedule.Checked
        gbTaskRunOptions.Enabled = ckSchedule.Checked
        gbTaskStartsOn.Enabled = ckSchedule.Checked

        optOccursDaily.Enabled = ckSchedule.Checked
        optOccursMonthly.Enabled = ckSchedule.Checked
        optOccursOnce.Enabled = ckSchedule.Checked
        optOccursWeekly.Enabled = ckSchedule.Checked

        ' Visibility is toggled here while ShowCorrectRecurrancePanel moves panels by position; a
        ' panel must be both visible and at x = 10 to be seen.
        pnlDaily.Visible = ckSchedule.Checked
        pnlMonthly.Visible = ckSchedule.Checked
        pnlOnce.Visible = ckSchedule.Checked
        pnlWeekly.Visible = ckSchedule.Checked

    End Sub

    Private Sub optRunLater_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        checkToEnableRecurranceOptions()
    End Sub

    ''' <summary>
    ''' Despite its name this handler belongs to cboFileName2. Setting e.Handled to True on a bad
    ''' key stops that character from reaching the box.
    ''' </summary>
    Private Sub cboFileNameSep1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFileName2.KeyPress
        ' The KeyChar is widened to a one-character string before CheckCharacters looks it up in
        ' sInvalidFileNameCharacters.
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
        ' KeyPress fires before the typed character reaches the box, so this preview is built from
        ' the text as it was before the key.
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    ''' <summary>
    ''' A choice picked from the list skips KeyPress, so its text is checked here; the result is
    ''' ignored and only the warning is shown.
    ''' </summary>
    Private Sub cboFileNameSep1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName2.SelectedIndexChanged
        CheckCharacters(cboFileName2.Text)
        lblExampleBackupFileName.Text = CalculateBackupFileName()

    End Sub

    ''' <summary>
    ''' Returns False and shows a warning when sInput is found in sInvalidFileNameCharacters. An
    ''' empty input is always accepted, so keys with no character and cleared boxes pass.
    ''' </summary>
    Private Function CheckCharacters(ByVal sInput As String) As Boolean
        ' IndexOf looks up the whole input as one substring, so a single key is checked against
        ' each listed character, while a longer text passes only as a whole.
        If sInput <> "" AndAlso sInvalidFileNameCharacters.IndexOf(sInput) > -1 Then
            MsgBox("A filename cannot contain any of the following characters:" & vbCrLf & "\ / : * ?   < > |", vbOKOnly, "Invalid Character Detected")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Text edits in cboFileName2 are only checked for bad characters here; this handler does not
    ''' refresh the preview.
    ''' </summary>
    Private Sub cboFileNameSep1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName2.TextChanged
        CheckCharacters(cboFileName2.Text)
    End Sub

    ''' <summary>
    ''' Builds one task definition from the recurrence option that is checked, adds an action that
    ''' starts V6.exe from the application folder with argument -ST1, and registers it under a fixed
    ''' name in the root task folder. The TaskService is disposed by the Using block after
    ''' registration.
    ''' </summary>
    Private Sub CreateScheduledTask()
        'Get a reference to the Task Scheduler service.
        Using ts As New TaskService()
            'Create a new task definition for the current version of the Task Scheduler service.
            Dim td As TaskDefinition = ts.NewTask()
            'Fill the various properties with appropriate information.
            td.RegistrationInfo.Description = "This task is used to automatically run the backups for Lytec Backup Pro"
            td.RegistrationInfo.Author = "Fabrikam Medical Tools, Inc."


            ' The branches are tried in this order and only the first checked option adds a
            ' trigger; if none is checked the task is registered with no trigger.
            If optOccursComputerStarts.Checked = True Then
                Dim trig As New BootTrigger
                ' Today is midnight of the current day, so this trigger and the daily, monthly and
                ' once triggers below all start at 00:00.
                trig.StartBoundary = Today
                td.Triggers.Add(trig)
            ElseIf optOccursDaily.Checked = True Then
                ' The constructor sets an interval of 1 day, which the next line replaces with the
                ' up-down value; for example udDaily = 3 runs the task every third day.
                Dim trig As New DailyTrigger(1)
                trig.StartBoundary = Today
                trig.DaysInterval = udDaily.Value
                td.Triggers.Add(trig)
            ElseIf optOccursMonthly.Checked = True Then
                ' The arguments ask for the 1st day of each month, January through December.
                Dim trig As New MonthlyTrigger(1, MonthsOfTheYear.AllMonths)
                trig.StartBoundary = Today
                td.Triggers.Add(trig)
            ElseIf optOccursOnce.Checked = True Then
                ' A TimeTrigger fires once at its StartBoundary, here midnight of today.
                Dim trig As New TimeTrigger
                trig.StartBoundary = Today
                td.Triggers.Add(trig)
            ElseIf optOccursWeekly.Checked = True Then
                ' The Sunday passed to the constructor is replaced by the DaysOfWeek assignment
                ' below, and the trigger fires only on Monday and Saturday.
                Dim trig As New WeeklyTrigger(DaysOfTheWeek.Sunday, 1)
                ' Interval 2 makes the trigger fire every other week, and it starts from the
                ' current moment rather than from midnight.
                trig.DaysOfWeek = DaysOfTheWeek.Monday Or DaysOfTheWeek.Saturday
                trig.WeeksInterval = 2
                trig.StartBoundary = Now
                ' On each firing day the task repeats every 10 minutes for 11 hours, that is 66
                ' starts per day counted from the start time.
                trig.Repetition.Duration = TimeSpan.FromHours(11)
                trig.Repetition.Interval = TimeSpan.FromMinutes(10)
                td.Triggers.Add(trig)
            End If

            'Create an action that will launch the backup whenever the trigger fires.
            td.Actions.Add(New ExecAction(EndingSlash(My.Application.Info.DirectoryPath) & "V6.exe", "-ST1", Nothing))

            'Register the task in the root folder of the local machine.
            ts.RootFolder.RegisterTaskDefinition("Lytec Backup Pro Task", td)
        End Using
    End Sub

    Private Sub cmdCheckAllWeekdays_Click(ByVal sender As Object, ByVal e As EventArgs)
        ckMonday.Checked = True
        ckTuesday.Checked = True
        ckWednesday.Checked = True
        ckThursday.Checked = True
        ckFriday.Checked = True
    End Sub

    Private Sub cmdCheckNoneWeekdays_Click(ByVal sender As Object, ByVal e As EventArgs)
        ckMonday.Checked = False
        ckTuesday.Checked = False
        ckWednesday.Checked = False
        ckThursday.Checked = False
        ckFriday.Checked = False

    End Sub

    Private Sub cmdCheckAllDays_Click(ByVal sender As Object, ByVal e As EventArgs)
        ckSaturday.Checked = True
        ckSunday.Checked = True
    End Sub

    Private Sub cmdCheckNoneDays_Click(ByVal sender As Object, ByVal e As EventArgs)
        ckSaturday.Checked = False
        ckSunday.Checked = False
    End Sub

    ''' <summary>
    ''' Not in pro mode, anything other than the V6-only option is refused and the form switches
    ''' back to V6-only; with pro mode on, the change stands.
    ''' </summary>
    Private Sub optBackupAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optBackupAll.CheckedChanged
        ' The test reads optBackupV6Only rather than optBackupAll, so it catches any state where
        ' V6-only is not the chosen option.
        If optBackupV6Only.Checked = False And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            optBackupV6Only.Checked = True
        End If
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Same gate as the other pro features: without blnProMode the box is unchecked again right
    ''' after the message.
    ''' </summary>
    Private Sub ckBackuptoMultipleFiles_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckBackuptoMultipleFiles.CheckedChanged
        ' Unchecking the box raises this handler a second time with Checked False, which skips the
        ' message, so the user sees the warning only once.
        If ckBackuptoMultipleFiles.Checked = True And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            ckBackuptoMultipleFiles.Checked = False
        End If
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Besides the pro gate, the Checked value that results enables or disables every compression
    ''' sub-option, so they can only be edited while compression is on.
    ''' </summary>
    Private Sub ckCompress_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckCompress.CheckedChanged
        If ckCompress.Checked = True And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            ' Setting Checked back to False raises this handler again, which disables the
            ' sub-options. The outer call then continues and does the same with the now-False
            ' value.
            ckCompress.Checked = False
        End If
        ' Only the Enabled state of ckCompressNameZipFile is changed here; this does not raise its
        ' CheckedChanged handler, so the zip-name boxes are not refreshed by this handler.
        optCompressMultipleZipFile.Enabled = ckCompress.Checked
        optCompressSingleZipFile.Enabled = ckCompress.Checked
        ckCompressEncryptZipFile.Enabled = ckCompress.Checked
        ckCompressNameZipFile.Enabled = ckCompress.Checked
        ckCompressRemoveOriginalFiles.Enabled = ckCompress.Checked
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' The folder box and its browse button are usable only while copying to an alternate folder is
    ''' on, after the pro gate has had its say.
    ''' </summary>
    Private Sub ckCopyBackupToAlternateFolder_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckCopyBackupToAlternateFolder.CheckedChanged
        If ckCopyBackupToAlternateFolder.Checked = True And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            ckCopyBackupToAlternateFolder.Checked = False
        End If
        txtCopyFolderName.Enabled = ckCopyBackupToAlternateFolder.Checked
        cmdCopyFolderBrowse.Enabled = ckCopyBackupToAlternateFolder.Checked
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Every FTP connection field and the test button follow the checkbox, so with FTP off the
    ''' values stay but cannot be edited.
    ''' </summary>
    Private Sub ckFTP_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckFTP.CheckedChanged
        If ckFTP.Checked = True And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            ckFTP.Checked = False
        End If
        cboFTPType.Enabled = ckFTP.Checked
        cboKeyAlgorithm.Enabled = ckFTP.Checked
        txtFTPAddress.Enabled = ckFTP.Checked
        txtFTPPassword.Enabled = ckFTP.Checked
        txtFTPUploadPath.Enabled = ckFTP.Checked
        txtFTPUser.Enabled = ckFTP.Checked
        txtFTPPort.Enabled = ckFTP.Checked
        cmdFTPTest.Enabled = ckFTP.Checked
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' The three email group boxes follow the checkbox; step 5 of VerifyTabContents checks their
    ''' contents only while it is on.
    ''' </summary>
    Private Sub ckNotify_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckNotify.CheckedChanged
        If ckNotify.Checked = True And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            ckNotify.Checked = False
        End If
        gbEmailMailToAddresses.Enabled = ckNotify.Checked
        gbEmailSenderInfo.Enabled = ckNotify.Checked
        gbEmailServerInfo.Enabled = ckNotify.Checked
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' gbRemoveLocal, which holds the removal settings, is enabled only while this pro option stays
    ''' checked.
    ''' </summary>
    Private Sub ckMaintainRemoveAlternateFiles_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckMaintainRemoveAlternateFiles.CheckedChanged
        If ckMaintainRemoveAlternateFiles.Checked = True And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            ckMaintainRemoveAlternateFiles.Checked = False
        End If
        gbRemoveLocal.Enabled = ckMaintainRemoveAlternateFiles.Checked
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' cboFileName1 only filters keys here; its TextChanged and SelectedIndexChanged handlers
    ''' refresh the preview.
    ''' </summary>
    Private Sub cboFileNameVariable1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFileName1.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Any change to the first name piece rebuilds the backup name preview from all six combo
    ''' boxes.
    ''' </summary>
    Private Sub cboFileNameVariable1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName1.TextChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    Private Sub cboFileNameVariable1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName1.SelectedIndexChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    ''' <summary>
    ''' With no argument the template is built from cboFileName1 to cboFileName5 plus "." plus the
    ''' extension from cboFileName6, any dots removed. Callers may pass another template, as the zip
    ''' handlers do, and the same placeholder expansion is applied to it.
    ''' </summary>
    Private Function CalculateBackupFileName(Optional ByVal sStartingFileName As String = "") As String
        Dim sReturnValue As String
        If sStartingFileName = "" Then
            ' Example: pieces "[DatabaseName]", "_", "[Date]", "", "" and extension ".bak" give
            ' "[DatabaseName]_[Date].bak"; the dot in ".bak" is removed so the name never ends up
            ' with "..bak".
            sReturnValue = cboFileName1.Text & cboFileName2.Text & cboFileName3.Text & cboFileName4.Text & cboFileName5.Text & "." & cboFileName6.Text.Replace(".", "")
        Else
            sReturnValue = sStartingFileName
        End If

        ' In the preview only the first checked database is used; in any other backup mode, or
        ' with nothing checked, the literal V6 is used.
        If optBackupSelected.Checked = True And lstDatabases.CheckedItems.Count > 0 Then
            sReturnValue = sReturnValue.Replace("[DatabaseName]", lstDatabases.CheckedItems(0).ToString)
        Else
            sReturnValue = sReturnValue.Replace("[DatabaseName]", "V6")
        End If
        ' [Date] is replaced before [DateAndTime], which is safe because "[DateAndTime]" does not
        ' contain the full token "[Date]" with its closing bracket.
        sReturnValue = sReturnValue.Replace("[Date]", Format(Today, "yyyyMMdd"))
        ' "hh" is the 12-hour clock hour, so 14:05 gives "0205" and 02:05 gives the same digits,
        ' the same as [Time] below.
        sReturnValue = sReturnValue.Replace("[DateAndTime]", Format(Now, "yyyyMMdd") & "_" & Format(Now, "hh") & Format(Now, "mm"))
        ' cnSQL.DataSource of "SRV01\SQLEXPRESS" gives [Instance] "SQLEXPRESS"; without a
        ' backslash the whole data source is used, for a default instance the server name.
        If cnSQL.DataSource.ToString.Contains("\") Then
            sReturnValue = sReturnValue.Replace("[Instance]", cnSQL.DataSource.ToString.Substring(cnSQL.DataSource.ToString.IndexOf("\") + 1))
        Else
            sReturnValue = sReturnValue.Replace("[Instance]", cnSQL.DataSource.ToString)
        End If
        sReturnValue = sReturnValue.Replace("[PCName]", My.Computer.Name.ToString)
        ' The same example gives [Server_Instance] "SRV01_SQLEXPRESS", with the backslash turned
        ' into an underscore because a file name cannot hold one.
        If cnSQL.DataSource.ToString.Contains("\") Then
            sReturnValue = sReturnValue.Replace("[Server_Instance]", cnSQL.DataSource.ToString.Replace("\", "_"))
        Else
            sReturnValue = sReturnValue.Replace("[Server_Instance]", cnSQL.DataSource.ToString)
        End If
        ' The same example gives [ServerName] "SRV01", the text before the first backslash.
        If cnSQL.DataSource.ToString.Contains("\") Then
            sReturnValue = sReturnValue.Replace("[ServerName]", cnSQL.DataSource.ToString.Substring(0, cnSQL.DataSource.ToString.IndexOf("\")))
        Else
            sReturnValue = sReturnValue.Replace("[ServerName]", cnSQL.DataSource.ToString)
        End If
        ' [Time] is the four-digit hour and minute with no separator, as in [DateAndTime], for
        ' example "0930".
        sReturnValue = sReturnValue.Replace("[Time]", Format(Now, "hh") & Format(Now, "mm"))
        sReturnValue = sReturnValue.Replace("[User]", My.User.Name.ToString)
        Return sReturnValue
    End Function

    ''' <summary>
    ''' The remaining name and zip boxes repeat one pattern: KeyPress rejects bad characters, and
    ''' SelectedIndexChanged and TextChanged rebuild the matching preview.
    ''' </summary>
    Private Sub cboFileNameVariable2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFileName3.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboFileNameVariable2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName3.SelectedIndexChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    Private Sub cboFileNameVariable2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName3.TextChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    Private Sub cboFileNameSep2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFileName4.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboFileNameSep2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName4.SelectedIndexChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    Private Sub cboFileNameSep2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName4.TextChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    Private Sub cboFileNameVariable3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFileName5.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboFileNameVariable3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName5.SelectedIndexChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    Private Sub cboFileNameVariable3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName5.TextChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    ''' <summary>
    ''' The extension box is filtered like the other pieces; dots typed here are kept in the box but
    ''' removed when the name is built.
    ''' </summary>
    Private Sub cboFileNameExtension_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFileName6.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboFileNameExtension_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName6.SelectedIndexChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    Private Sub cboFileNameExtension_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileName6.TextChanged
        lblExampleBackupFileName.Text = CalculateBackupFileName()
    End Sub

    '------ ZIP Filename Assembly --------
    Private Sub cboZipFilenameVariable1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboZipName1.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Zip name pieces are joined the same way as the backup pieces and passed in as the starting
    ''' name, so zip previews expand the same placeholders.
    ''' </summary>
    Private Sub cboZipFilenameVariable1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName1.SelectedIndexChanged
        ' The joined text always contains at least ".", so it is never empty and
        ' CalculateBackupFileName never falls back to the backup-name boxes here.
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFilenameVariable1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName1.TextChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameSep1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboZipName2.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboZipFileNameSep1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName2.SelectedIndexChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameSep1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName2.TextChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameVariable2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboZipName3.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboZipFileNameVariable2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName3.SelectedIndexChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameVariable2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName3.TextChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameSep2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboZipName4.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboZipFileNameSep2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName4.SelectedIndexChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameSep2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName4.TextChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameVariable3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboZipName5.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboZipFileNameVariable3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName5.SelectedIndexChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameVariable3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName5.TextChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameExtension_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboZipName6.KeyPress
        If CheckCharacters(e.KeyChar) = False Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub cboZipFileNameExtension_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName6.SelectedIndexChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    Private Sub cboZipFileNameExtension_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZipName6.TextChanged
        lblExampleZipFileName.Text = CalculateBackupFileName(cboZipName1.Text & cboZipName2.Text & cboZipName3.Text & cboZipName4.Text & cboZipName5.Text & "." & cboZipName6.Text.Replace(".", ""))
    End Sub

    ''' <summary>
    ''' Both password boxes and their labels follow the encryption checkbox, matching step 3, which
    ''' compares the two boxes only while encryption is on.
    ''' </summary>
    Private Sub ckCompressEncryptZipFile_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckCompressEncryptZipFile.CheckedChanged
        txtCompressPassword.Enabled = ckCompressEncryptZipFile.Checked
        txtCompressPassword2.Enabled = ckCompressEncryptZipFile.Checked
        lblZipPassword.Enabled = ckCompressEncryptZipFile.Checked
        lblConfirmPassword.Enabled = ckCompressEncryptZipFile.Checked
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' The zip name boxes are usable only while this checkbox is both enabled and checked.
    ''' </summary>
    Private Sub ckCompressNameZipFile_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckCompressNameZipFile.CheckedChanged
        ' ckCompress_CheckedChanged sets ckCompressNameZipFile.Enabled, so with compression off
        ' the Else branch below locks the boxes whatever the checkbox shows.
        If ckCompressNameZipFile.Enabled = True Then
            cboZipName6.Enabled = ckCompressNameZipFile.Checked
            cboZipName2.Enabled = ckCompressNameZipFile.Checked
            cboZipName4.Enabled = ckCompressNameZipFile.Checked
            cboZipName1.Enabled = ckCompressNameZipFile.Checked
            cboZipName3.Enabled = ckCompressNameZipFile.Checked
            cboZipName5.Enabled = ckCompressNameZipFile.Checked
        Else
            cboZipName6.Enabled = False
            cboZipName2.Enabled = False
            cboZipName4.Enabled = False
            cboZipName1.Enabled = False
            cboZipName3.Enabled = False
            cboZipName5.Enabled = False
        End If
        cmdSave.Enabled = True
    End Sub


End Class
