' Shows and edits one backup job at a time. The job is the row of tblData at iCurrentRow, and
' tblData is loaded from BACKUP_JOBS through the data adapter DA. FillFields resets every control
' with ClearFields, then copies the row's columns into them; the navigation, lookup, new and
' delete handlers change iCurrentRow and then refill or clear the screen. cmdSave.Enabled serves
' as the unsaved-changes flag: FillFields ends by turning it off, and before leaving a record the
' handlers offer to save, treating a button still enabled after SaveFields as a failed save. Load
' must run first, because it fills the database list and drive tree that FillFields works against
' and builds tblData, its key and the adapter's commands.
Imports System.Data.SqlClient
Imports CommStudio.FTP
Imports Microsoft.Win32
Imports Ionic.Zip
Imports System.Security.AccessControl
Imports Rebex.Net
Imports CommStudio
Imports CommStudio.SFTP
Imports Newtonsoft.Json
Imports System.Net.Mail

Partial Public Class frmBackup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves one row forward after the save prompt. Yes saves first, No falls through and the edits
    ''' are lost when FillFields overwrites the controls, and Cancel stays on the record.
    ''' </summary>
    Private Sub cmdNext_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdNext.Click
        If cmdSave.Enabled Then
            Select Case MsgBox("You have made changes to this record. Would you like to save first?", vbYesNoCancel, "Save changes?")
                Case MsgBoxResult.Yes
                    SaveFields()
                    ' After a successful SaveFields the button is off; if it is still on, the save
                    ' did not go through, so the move is abandoned and the edits stay on screen.
                    If cmdSave.Enabled = True Then
                        Exit Sub
                    End If
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End If

        ' At the last row nothing happens: with 3 rows and iCurrentRow = 2, the test 2 < 2 fails
        ' and the screen is not refilled.
        If iCurrentRow < tblData.Rows.Count - 1 Then
            iCurrentRow += 1
            FillFields()
        End If
    End Sub

    ''' <summary>
    ''' Same save prompt as cmdNext_Click, then one row back; at row 0 nothing is refilled.
    ''' </summary>
    Private Sub cmdPrev_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdPrev.Click
        If cmdSave.Enabled Then
            Select Case MsgBox("You have made changes to this record. Would you like to save first?", vbYesNoCancel, "Save changes?")
                Case MsgBoxResult.Yes
                    SaveFields()
                    If cmdSave.Enabled = True Then
                        Exit Sub
                    End If
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End If

        If iCurrentRow > 0 Then
            iCurrentRow -= 1
            FillFields()
        End If
    End Sub

    ''' <summary>
    ''' The navigation handlers read cmdSave.Enabled after SaveFields as the outcome of the save.
    ''' </summary>
    Private Sub cmdSave_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSave.Click
        SaveFields()
    End Sub

    ''' <summary>
    ''' The save prompt of cmdNext_Click: False when the user cancels or the save fails.
    ''' </summary>
    Private Function OkToLeaveRecord() As Boolean
        ' A No answer matches neither case and reaches Return True, so the caller goes on and its
        ' refill or clear discards the edits.
        If cmdSave.Enabled Then
            Select Case MsgBox("You have made changes to this record. Would you like to save first?", vbYesNoCancel, "Save changes?")
                Case MsgBoxResult.Yes
                    SaveFields()
                    If cmdSave.Enabled = True Then Return False
                Case MsgBoxResult.Cancel
                    Return False
            End Select
        End If
        Return True
    End Function

    ''' <summary>
    ''' The row count guard matters because FillFields would index row 0 of an empty table.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFirst.Click
        If Not OkToLeaveRecord() Then Exit Sub
        If tblData.Rows.Count > 0 Then
            iCurrentRow = 0
            FillFields()
        End If
    End Sub

    ''' <summary>
    ''' The last index is Count - 1, so with 5 rows iCurrentRow becomes 4.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLast.Click
        If Not OkToLeaveRecord() Then Exit Sub
        If tblData.Rows.Count > 0 Then
            iCurrentRow = tblData.Rows.Count - 1
            FillFields()
        End If
    End Sub

    ''' <summary>
    ''' ClearFields blanks lblID, which cmdDelete_Click takes to mean an unsaved job; iCurrentRow
    ''' keeps its old value, so Delete on this screen falls back to showing that row again.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNew.Click
        If Not OkToLeaveRecord() Then Exit Sub
        ClearFields()
    End Sub

    ''' <summary>
    ''' Deletes the job on screen (row through DA.DeleteCommand, then its scheduled task). A job
    ''' not yet saved is only dropped from the screen.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        ' An empty lblID means the screen holds a job not yet saved, so nothing is deleted and
        ' control goes straight to redisplaying a stored row or a blank screen.
        If lblID.Text <> "" Then
            ' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
            If MsgBox("Are you sure you would like to delete this backup job: " & txtDescription.Text & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirm Delete") <> MsgBoxResult.Yes Then Exit Sub
            Try
                ' Delete only marks the row. DA.Update sends the DeleteCommand built at load, and
                ' once that succeeds the row leaves Rows, so Count drops by one.
                tblData.Rows(iCurrentRow).Delete()
                Me.DA.Update(tblData)
            Catch ex As Exception
                ' RejectChanges undoes the pending deletion, and any other pending change in
                ' tblData, so the table matches the database again; exiting here also skips
                ' removing the scheduled task.
                tblData.RejectChanges()
                MsgBox(ex.Message)
                Exit Sub
            End Try
            ' The scheduled task is removed only after the database row is gone, so a failed
            ' delete keeps both.
            DeleteScheduledTask()
            ' Deleting the last of 4 rows (index 3) leaves 3 rows, so the index is pulled back to
            ' 2. Deleting the only row gives -1, which the else branch below resets to 0.
            If iCurrentRow > tblData.Rows.Count - 1 Then iCurrentRow = tblData.Rows.Count - 1
        End If

        ' With no rows left the screen is blanked and Save is turned off, so the empty screen does
        ' not count as a record with unsaved changes.
        If tblData.Rows.Count > 0 Then
            ' Keeps FillFields from indexing a negative row.
            If iCurrentRow < 0 Then iCurrentRow = 0
            FillFields()
        Else
            iCurrentRow = 0
            ClearFields()
            cmdSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lists the jobs by description and shows the one picked (after the save prompt).
    ''' </summary>
    Private Sub cmdLookup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLookup.Click
        ' With no jobs there is nothing to list.
        If tblData.Rows.Count = 0 Then Exit Sub
        ' The pick dialog is built in code, and the Using block disposes the form, list and button
        ' when it ends.
        Using frmPick As New Form, lstPick As New ListBox, cmdPickOK As New Button
            frmPick.Text = "Look Up Backup Job"
            frmPick.FormBorderStyle = FormBorderStyle.FixedDialog
            frmPick.MinimizeBox = False
            frmPick.MaximizeBox = False
            frmPick.StartPosition = FormStartPosition.CenterParent
            frmPick.ClientSize = New Size(300, 260)
            lstPick.SetBounds(8, 8, 284, 212)
            ' Each row's description is added in table order, so the list shows every job.
            For Each rJob As DataRow In tblData.Rows
                lstPick.Items.Add(rJob.Item(conDescField).ToString)
            Next
            ' Preselects the job now on screen; the bound check keeps SelectedIndex inside the
            ' list.
            If iCurrentRow < lstPick.Items.Count Then lstPick.SelectedIndex = iCurrentRow
            cmdPickOK.Text = "OK"
            cmdPickOK.SetBounds(217, 228, 75, 23)
            cmdPickOK.DialogResult = DialogResult.OK
            ' A double-click closes the dialog as OK, the same as the OK button, whose
            ' DialogResult closes the modal form.
            AddHandler lstPick.DoubleClick, Sub() frmPick.DialogResult = DialogResult.OK
            frmPick.Controls.Add(lstPick)
            frmPick.Controls.Add(cmdPickOK)
            frmPick.AcceptButton = cmdPickOK
            ' Closing or cancelling the dialog, or confirming with nothing selected, leaves the
            ' current record untouched. The save prompt comes only after a pick, so cancelling it
            ' also keeps the current row.
            If frmPick.ShowDialog(Me) <> DialogResult.OK OrElse lstPick.SelectedIndex < 0 Then Exit Sub
            If Not OkToLeaveRecord() Then Exit Sub
            ' Rows.Find searches the primary key set at load (column 1) for the picked text, and
            ' IndexOf turns the found row back into a row index.
            iCurrentRow = tblData.Rows.IndexOf(tblData.Rows.Find(lstPick.SelectedItem.ToString))
        End Using
        FillFields()
    End Sub

    ''' <summary>
    ''' The order of steps matters: licence check and title, database list, drive tree, then the
    ''' table and adapter, then the first record. Any step that fails before the table is built
    ''' leaves the form with no records.
    ''' </summary>
    Private Sub frmBackup_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        GetRegisteredNameAndVersion()

        ' Reads the licence rows whose SERIAL starts with "BU" and checks each one against
        ' gloRegisteredName, which GetRegisteredNameAndVersion sets just before; any valid key
        ' turns pro mode on, and no valid key leaves blnProMode as it was.
        Using cmd As New SqlCommand("SELECT * FROM [LICENSING] WHERE SERIAL LIKE 'BU%'", cnSQL)
            Try
                Using rd As SqlDataReader = cmd.ExecuteReader
                    If rd.HasRows = True Then
                        Do While rd.Read = True
                            If CheckAK(gloRegisteredName, rd("SERIAL").ToString(), rd("ACTIVATION_KEY").ToString(), "") Then
                                blnProMode = True
                            End If
                        Loop
                    End If
                End Using
            Catch ex As Exception
                ' A failed licence query ends Load here, before the lists and tblData are set up.
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        ' For the listed computer and user name pairs, pro mode is turned on whatever the licence
        ' check found, and the title differs from the licensed one.
        If (My.Computer.Name = "X201" Or My.Computer.Name = "XPS") And (My.User.Name.ToLower.EndsWith("devuser") Or My.User.Name.ToLower.EndsWith("jdeveloper")) Then
            blnProMode = True
            Me.Text = "Backup Pro for Lytec - SELRABEX Version"
        ElseIf blnProMode = True Then
            Me.Text = "Backup Pro for Lytec"
        Else
            Me.Text = "SELRABEX Software Suite Backup"
        End If

        'Fill Databases
        lstDatabases.Items.Clear()
        ' Lists every database on the server except the four system databases, ordered by name.
        ' FillFields ticks entries from this list, so a saved name that is no longer on the server
        ' is skipped.
        Using cmd As New SqlCommand("SELECT name FROM master.dbo.sysdatabases WHERE name <> 'master' and name <> 'tempdb' and name <> 'model' and name <> 'msdb' order by name", cnSQL)
            Try
                Using rd As SqlDataReader = cmd.ExecuteReader
                    If rd.HasRows = True Then
                        Do While rd.Read = True
                            lstDatabases.Items.Add(rd(0).ToString)
                        Loop
                    End If
                End Using
            Catch ex As Exception
                ' Unlike the licence and drive queries, a failure here does not stop Load; the job
                ' screens then show no databases to tick.
                MsgBox(ex.Message)
            End Try
        End Using

        tvwFiles.Nodes.Clear()
        ' XP_FIXEDDRIVES runs on the SQL Server machine and returns one row per fixed drive, with
        ' the letter in the first column. Each letter becomes a root node keyed "C:" with text
        ' "C:\" and image index 2, so the tree shows the server's drives, not the local ones.
        Using cmd As New SqlCommand("master.dbo.XP_FIXEDDRIVES", cnSQL)
            Try
                Using rd As SqlDataReader = cmd.ExecuteReader
                    Do While rd.Read = True
                        tvwFiles.Nodes.Add(rd(0) & ":", rd(0) & ":\", 2)
                    Loop
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        ' Resets the controls before any row exists and selects the first drive node.
        ClearFields()

        tblData = New DataTable
        DA = New SqlDataAdapter("SELECT * FROM BACKUP_JOBS ORDER BY UID", cnSQL)
        ' AddWithKey brings in the key and column lengths from the database. The MaxLength
        ' assignment below needs the lengths, and the command builder needs a key to produce
        ' update and delete commands.
        DA.MissingSchemaAction = MissingSchemaAction.AddWithKey
        DA.Fill(tblData)

        ' Sets the key to column 1; Rows.Find in cmdLookup_Click searches this column.
        tblData.PrimaryKey = {tblData.Columns(1)}

        ' The builder derives insert, update and delete commands from the SELECT; assigning them
        ' to DA fixes them for every later DA.Update.
        cmdBuilder = New SqlCommandBuilder(DA)
        DA.UpdateCommand = cmdBuilder.GetUpdateCommand
        DA.DeleteCommand = cmdBuilder.GetDeleteCommand
        DA.InsertCommand = cmdBuilder.GetInsertCommand

        ' Limits the description box to the column's length in the database.
        txtDescription.MaxLength = tblData.Columns("Description").MaxLength

        ' The first row is shown only when jobs exist, and tmrRunBackup is enabled only then and
        ' only when gloBackupID is above -1.
        If tblData.Rows.Count > 0 Then
            FillFields()
            If gloBackupID > -1 Then
                tmrRunBackup.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the defaults for a new job. FillFields calls this first, so a control that FillFields
    ''' leaves alone, such as an unticked weekday box, keeps the value set here.
    ''' </summary>
    Private Sub ClearFields()
        '' Set all fields and combos to blank
        lblID.Text = ""
        txtDescription.Text = ""


        For iCount As Integer = 0 To lstDatabases.Items.Count - 1
            lstDatabases.SetItemChecked(iCount, False)
        Next

        optBackupV6Only.Checked = True
        txtFullPath.Text = ""
        ' The default backup file name is built from six parts: [Instance], "_", [DatabaseName],
        ' "_", [DateAndTime] and ".bak"; the zip name below uses the same pattern ending in
        ' ".zip".
        cboFileName1.Text = "[Instance]"
        cboFileName2.Text = "_"
        cboFileName3.Text = "[DatabaseName]"
        cboFileName4.Text = "_"
        cboFileName5.Text = "[DateAndTime]"
        cboFileName6.Text = ".bak"
        ckBackuptoMultipleFiles.Checked = False

        'SCHEDULING STUFF
        ckAppend.Checked = False
        ckSchedule.Checked = False
        txtTaskCPUName.Text = ""
        optRunIfLoggedIn.Checked = True
        txtSTPassword.Text = ""
        txtSTUserName.Text = ""
        txtTaskStartDate.Text = ""
        txtTaskEndsOn.Text = ""
        optOccursOnce.Checked = True
        optMonthOnDayOfMonth.Checked = False
        optMonthOnDayOfWeek.Checked = False
        txtMonthlyDays.Text = ""
        txtMonthlyMonths.Text = ""
        txtMonthlyWeekdays.Text = ""
        txtMonthlyWeeks.Text = ""
        optDailyEvery.Checked = True
        udDaily.Value = 1
        udWeeks.Value = 1
        ckMonday.Checked = False
        ckTuesday.Checked = False
        ckWednesday.Checked = False
        ckThursday.Checked = False
        ckFriday.Checked = False
        ckSaturday.Checked = False
        ckSunday.Checked = False

        ckCompress.Checked = False
        optCompressSingleZipFile.Checked = True
        ckCompressNameZipFile.Checked = False
        cboZipName1.Text = "[Instance]"
        cboZipName2.Text = "_"
        cboZipName3.Text = "[DatabaseName]"
        cboZipName4.Text = "_"
        cboZipName5.Text = "[DateAndTime]"
        cboZipName6.Text = ".zip"
        ckCompressAppend.Checked = False
        ckCompressEncryptZipFile.Checked = False
        txtCompressPassword.Text = ""
        txtCompressPassword2.Text = ""
        ckCompressRemoveOriginalFiles.Checked = False
        txtRemoteDir.Text = ""
        ckCopyBackupToAlternateFolder.Checked = False
        txtCopyFolderName.Text = ""
        ckFTP.Checked = False
        cboFTPType.SelectedIndex = -1
        cboKeyAlgorithm.SelectedIndex = -1
        txtFTPAddress.Text = ""
        txtFTPPort.Text = ""
        txtFTPUser.Text = ""
        txtFTPPassword.Text = ""
        txtFTPUploadPath.Text = ""
        lstFTPTest.Items.Clear()
        ckNotify.Checked = False
        txtNotifyOutboundServer.Text = ""
        ' 25 is the standard SMTP port.
        txtNotifyOutboundPort.Text = "25"
        txtNotifyUserName.Text = ""
        txtNotifyPassword.Text = ""
        txtNotifySender.Text = ""
        txtNotifyEmailSubject.Text = ""
        txtNotifyEmailTo.Text = ""
        txtNotifyEmailsOnError.Text = ""
        ckMaintainRemoveFiles.Checked = False
        optRemoveNumberofCopies.Checked = True
        ' Cleanup defaults: keep 7 copies, or remove files older than 30 days, for both the backup
        ' folder and the alternate folder.
        udRemoveCopies.Value = 7
        udRemoveDays.Value = 30
        ckMaintainRemoveAlternateFiles.Checked = False
        optRemoveAltNumberofCopies.Checked = True
        udRemoveAltCopies.Value = 7
        udRemoveAltDays.Value = 30

        ' Selects the first drive; skipped when the drive query returned nothing or failed.
        If tvwFiles.Nodes.Count > 0 Then
            tvwFiles.SelectedNode = tvwFiles.Nodes(0)
        End If
    End Sub

    ''' <summary>
    ''' Needs a valid iCurrentRow in tblData. Any failed conversion of a column value jumps to the
    ''' Catch, which shows the message and exits, so the controls after that point keep their
    ''' ClearFields defaults and cmdSave is not turned off.
    ''' </summary>
    Private Sub FillFields()
        'Fills form fields with information retreived from database

        ClearFields()

        Try
            'Set IDs, check boxes, numberic boxes, editboxes
            lblID.Text = tblData.Rows(iCurrentRow).Item("UID").ToString
            txtDescription.Text = tblData.Rows(iCurrentRow).Item("Description").ToString

            'Change radio boxes
            Select Case tblData.Rows(iCurrentRow).Item("BackupType")
                ' BackupType 2 selects the chosen databases, 1 selects all, and any other value
                ' selects the V6-only option.
                Case 2
                    optBackupSelected.Checked = True
                Case 1
                    optBackupAll.Checked = True
                Case Else
                    optBackupV6Only.Checked = True
            End Select

            Dim sDatabases As String()

            If lstDatabases.Items.Count > 0 Then
                ' The Databases column holds names joined by Chr(30). Each non-empty piece is
                ' matched to the list case-insensitively, so "Sales" & Chr(30) & "hr" ticks SALES
                ' and HR; the empty piece left by a trailing separator is skipped.
                sDatabases = tblData.Rows(iCurrentRow).Item("Databases").ToString.Split(Chr(30))
                For iCount As Integer = 0 To UBound(sDatabases)
                    If sDatabases(iCount).ToString <> "" Then
                        For iInnerCount As Integer = 0 To lstDatabases.Items.Count - 1
                            If lstDatabases.Items.Item(iInnerCount).ToString.ToUpper = sDatabases(iCount).ToString.ToUpper Then
                                lstDatabases.SetItemChecked(iInnerCount, True)
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If

            txtFullPath.Text = tblData.Rows(iCurrentRow).Item("BackupFolder").ToString
            SelectServerPath(txtFullPath.Text)

            ' The string "True" or "False" is converted to Boolean implicitly; a DBNull becomes
            ' "", which cannot be converted, so the Catch ends the fill.
            ckBackuptoMultipleFiles.Checked = tblData.Rows(iCurrentRow).Item("MultipleBackupFiles").ToString

            cboFileName1.Text = tblData.Rows(iCurrentRow).Item("BackupFile1").ToString
            cboFileName2.Text = tblData.Rows(iCurrentRow).Item("BackupFile2").ToString
            cboFileName3.Text = tblData.Rows(iCurrentRow).Item("BackupFile3").ToString
            cboFileName4.Text = tblData.Rows(iCurrentRow).Item("BackupFile4").ToString
            cboFileName5.Text = tblData.Rows(iCurrentRow).Item("BackupFile5").ToString
            cboFileName6.Text = tblData.Rows(iCurrentRow).Item("BackupFile6").ToString

            ckAppend.Checked = tblData.Rows(iCurrentRow).Item("Append").ToString

            ''''''' SCHEDULED TASKS
            ckSchedule.Checked = tblData.Rows(iCurrentRow).Item("Schedule")

            txtTaskCPUName.Text = tblData.Rows(iCurrentRow).Item("TaskCPU").ToString

            optRunIfLoggedIn.Checked = tblData.Rows(iCurrentRow).Item("Login").ToString

            txtSTUserName.Text = tblData.Rows(iCurrentRow).Item("UserName").ToString
            txtSTPassword.Text = tblData.Rows(iCurrentRow).Item("Password").ToString

            txtTaskStartDate.Text = tblData.Rows(iCurrentRow).Item("TaskStart").ToString
            ' Set through Value: Mono's DateTimePicker parses Text in its display format only.
            If IsDBNull(tblData.Rows(iCurrentRow).Item("TaskStartTime")) Then tmStart.Text = "" Else tmStart.Value = tblData.Rows(iCurrentRow).Item("TaskStartTime")

            txtTaskEndsOn.Text = tblData.Rows(iCurrentRow).Item("TaskEnd").ToString

            ' Occurance codes: 4 at computer start, 3 monthly, 2 weekly, 1 daily, and anything
            ' else runs once.
            Select Case tblData.Rows(iCurrentRow).Item("Occurance")
                Case 4
                    optOccursComputerStarts.Checked = True
                Case 3
                    optOccursMonthly.Checked = True
                Case 2
                    optOccursWeekly.Checked = True
                Case 1
                    optOccursDaily.Checked = True
                Case Else
                    optOccursOnce.Checked = True
            End Select

            ' DailyOpt 1 means weekdays only; any other value means every udDaily days.
            If tblData.Rows(iCurrentRow).Item("DailyOpt") = 1 Then
                optWeekdays.Checked = True
            Else
                optDailyEvery.Checked = True
            End If

            ' Unlike the cleanup counts below, these values are not range-checked, and a value
            ' outside the control's Minimum to Maximum makes the setter throw, which ends the
            ' fill.
            udDaily.Value = tblData.Rows(iCurrentRow).Item("DailyDays")

            udWeeks.Value = tblData.Rows(iCurrentRow).Item("WeeklyWeeks")

            ' WeeklyWeekdays holds one letter per day, with U for Sunday, H for Thursday, T for
            ' Tuesday and S for Saturday; "MWF" ticks Monday, Wednesday and Friday. Only ticks are
            ' set, because ClearFields has already cleared all seven boxes.
            If tblData.Rows(iCurrentRow).Item("WeeklyWeekdays").ToString.Contains("U") = True Then ckSunday.Checked = True
            If tblData.Rows(iCurrentRow).Item("WeeklyWeekdays").ToString.Contains("M") = True Then ckMonday.Checked = True
            If tblData.Rows(iCurrentRow).Item("WeeklyWeekdays").ToString.Contains("T") = True Then ckTuesday.Checked = True
            If tblData.Rows(iCurrentRow).Item("WeeklyWeekdays").ToString.Contains("W") = True Then ckWednesday.Checked = True
            If tblData.Rows(iCurrentRow).Item("WeeklyWeekdays").ToString.Contains("H") = True Then ckThursday.Checked = True
            If tblData.Rows(iCurrentRow).Item("WeeklyWeekdays").ToString.Contains("F") = True Then ckFriday.Checked = True
            If tblData.Rows(iCurrentRow).Item("WeeklyWeekdays").ToString.Contains("S") = True Then ckSaturday.Checked = True

            ' MonthlyOpt 1 means a weekday of given weeks; any other value means given days of the
            ' month.
            If tblData.Rows(iCurrentRow).Item("MonthlyOpt") = 1 Then
                optMonthOnDayOfWeek.Checked = True
            Else
                optMonthOnDayOfMonth.Checked = True
            End If

            txtMonthlyMonths.Text = tblData.Rows(iCurrentRow).Item("MonthlyMonths").ToString
            txtMonthlyDays.Text = tblData.Rows(iCurrentRow).Item("MonthlyDays").ToString
            txtMonthlyWeeks.Text = tblData.Rows(iCurrentRow).Item("MonthlyWeekNumbers").ToString
            txtMonthlyWeekdays.Text = tblData.Rows(iCurrentRow).Item("MonthlyWeekDays").ToString

            ckCompress.Checked = tblData.Rows(iCurrentRow).Item("Compress").ToString
            ' CompressMulti 1 makes one zip file per backup file; any other value makes a single
            ' zip file.
            If tblData.Rows(iCurrentRow).Item("CompressMulti") = 1 Then
                optCompressMultipleZipFile.Checked = True
            Else
                optCompressSingleZipFile.Checked = True
            End If

            ckCompressNameZipFile.Checked = tblData.Rows(iCurrentRow).Item("RenameZip")

            cboZipName1.Text = tblData.Rows(iCurrentRow).Item("ZipName1").ToString
            cboZipName2.Text = tblData.Rows(iCurrentRow).Item("ZipName2").ToString
            cboZipName3.Text = tblData.Rows(iCurrentRow).Item("ZipName3").ToString
            cboZipName4.Text = tblData.Rows(iCurrentRow).Item("ZipName4").ToString
            cboZipName5.Text = tblData.Rows(iCurrentRow).Item("ZipName5").ToString
            cboZipName6.Text = tblData.Rows(iCurrentRow).Item("ZipName6").ToString

            ckCompressAppend.Checked = tblData.Rows(iCurrentRow).Item("ZipAppend")
            ckCompressEncryptZipFile.Checked = tblData.Rows(iCurrentRow).Item("ZipEncrypt")
            txtCompressPassword.Text = tblData.Rows(iCurrentRow).Item("ZipPassword").ToString
            ' The stored password goes into both boxes, so the confirmation box matches when the
            ' job is loaded.
            txtCompressPassword2.Text = tblData.Rows(iCurrentRow).Item("ZipPassword").ToString
            ckCompressRemoveOriginalFiles.Checked = tblData.Rows(iCurrentRow).Item("ZipRemove")

            txtRemoteDir.Text = tblData.Rows(iCurrentRow).Item("RemoteFolder").ToString
            ckCopyBackupToAlternateFolder.Checked = tblData.Rows(iCurrentRow).Item("CopyToAlternate")
            txtCopyFolderName.Text = tblData.Rows(iCurrentRow).Item("CopyLocalFolder").ToString

            ckFTP.Checked = tblData.Rows(iCurrentRow).Item("FTP")
            ' FTPType is used directly as the list index, and FTPAlgorythm is stored as text and
            ' converted implicitly to an index.
            cboFTPType.SelectedIndex = tblData.Rows(iCurrentRow).Item("FTPType")
            cboKeyAlgorithm.SelectedIndex = tblData.Rows(iCurrentRow).Item("FTPAlgorythm").ToString
            txtFTPAddress.Text = tblData.Rows(iCurrentRow).Item("FTPAddress").ToString
            txtFTPPort.Text = tblData.Rows(iCurrentRow).Item("FTPPort").ToString
            txtFTPUser.Text = tblData.Rows(iCurrentRow).Item("FTPUser").ToString
            txtFTPPassword.Text = tblData.Rows(iCurrentRow).Item("FTPPassword").ToString
            txtFTPUploadPath.Text = tblData.Rows(iCurrentRow).Item("FTPUploadPath").ToString

            ckNotify.Checked = tblData.Rows(iCurrentRow).Item("Notify")
            txtNotifyOutboundServer.Text = tblData.Rows(iCurrentRow).Item("NotifyOutboundServer").ToString
            txtNotifyOutboundPort.Text = tblData.Rows(iCurrentRow).Item("NotifyPort").ToString
            txtNotifyUserName.Text = tblData.Rows(iCurrentRow).Item("NotifyOutboundUser").ToString
            txtNotifyPassword.Text = tblData.Rows(iCurrentRow).Item("NotifyOutboundPassword").ToString
            txtNotifySender.Text = tblData.Rows(iCurrentRow).Item("NotifySender").ToString
            txtNotifyEmailSubject.Text = tblData.Rows(iCurrentRow).Item("NotifySubject").ToString
            txtNotifyEmailTo.Text = tblData.Rows(iCurrentRow).Item("NotifyEmails").ToString
            txtNotifyEmailsOnError.Text = tblData.Rows(iCurrentRow).Item("NotifyEmailsOnError").ToString

            ckMaintainRemoveFiles.Checked = tblData.Rows(iCurrentRow).Item("RemoveBackup").ToString

            If tblData.Rows(iCurrentRow).Item("RemoveBackupOpt") = 1 Then
                optRemoveNumberofDaysOld.Checked = True
            Else
                optRemoveNumberofCopies.Checked = True
            End If

            If IsDBNull(tblData.Rows(iCurrentRow).Item("RemoveBackupCopyCount")) = False Then
                ' A stored count outside the control's range is ignored, so the ClearFields
                ' default of 7 stays; the same check protects the three counts below.
                If tblData.Rows(iCurrentRow).Item("RemoveBackupCopyCount") >= udRemoveCopies.Minimum And tblData.Rows(iCurrentRow).Item("RemoveBackupCopyCount") <= udRemoveCopies.Maximum Then
                    udRemoveCopies.Value = tblData.Rows(iCurrentRow).Item("RemoveBackupCopyCount")
                End If
            End If

            If IsDBNull(tblData.Rows(iCurrentRow).Item("RemoveBackupDayCount")) = False Then
                If tblData.Rows(iCurrentRow).Item("RemoveBackupDayCount") >= udRemoveDays.Minimum And tblData.Rows(iCurrentRow).Item("RemoveBackupDayCount") <= udRemoveDays.Maximum Then
                    udRemoveDays.Value = tblData.Rows(iCurrentRow).Item("RemoveBackupDayCount")
                End If
            End If

            ckMaintainRemoveAlternateFiles.Checked = tblData.Rows(iCurrentRow).Item("RemoveAlternate")

            If tblData.Rows(iCurrentRow).Item("RemoveAlternateOpt") = 1 Then
                optRemoveAltNumberofDaysOld.Checked = True
            Else
                optRemoveAltNumberofCopies.Checked = True
            End If

            If IsDBNull(tblData.Rows(iCurrentRow).Item("RemoveAlternateCopyCount")) = False Then
                If tblData.Rows(iCurrentRow).Item("RemoveAlternateCopyCount") >= udRemoveAltCopies.Minimum And tblData.Rows(iCurrentRow).Item("RemoveAlternateCopyCount") <= udRemoveAltCopies.Maximum Then
                    udRemoveAltCopies.Value = tblData.Rows(iCurrentRow).Item("RemoveAlternateCopyCount")
                End If
            End If

            If IsDBNull(tblData.Rows(iCurrentRow).Item("RemoveAlternateDayCount")) = False Then
                If tblData.Rows(iCurrentRow).Item("RemoveAlternateDayCount") >= udRemoveAltDays.Minimum And tblData.Rows(iCurrentRow).Item("RemoveAlternateDayCount") <= udRemoveAltDays.Maximum Then
                    udRemoveAltDays.Value = tblData.Rows(iCurrentRow).Item("RemoveAlternateDayCount")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        'Disable schedule if the computer is different
        ckSchedule.Enabled = True
        ' TaskCPU is compared with the upper-cased computer name, so a job stored for another
        ' machine gets its schedule box disabled. An empty TaskCPU leaves the box enabled.
        If tblData.Rows(iCurrentRow).Item("TaskCPU").ToString <> "" AndAlso tblData.Rows(iCurrentRow).Item("TaskCPU").ToString <> My.Computer.Name.ToUpper Then
            ckSchedule.Enabled = False
            txtTaskCPUName.Text = tblData.Rows(iCurrentRow).Item("TaskCPU").ToString
        End If

        ' Filling the screen does not count as a schedule change.
        blnScheduledTaskChanged = False

        ' Done last, after every control has been set, so the row just shown counts as unchanged
        ' whatever the assignments above did.
        cmdSave.Enabled = False
    End Sub
End Class
