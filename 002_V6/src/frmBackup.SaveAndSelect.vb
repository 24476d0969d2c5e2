' Saves the backup job shown on the form into tblData and writes it to the database through DA,
' and manages the server-side folder tree and some option controls. SaveFields first checks every
' tab, then either builds a new row or overwrites the row at iCurrentRow, and places the
' scheduled-task rebuild around the write. The folder tree is filled lazily, one level at a time,
' by running xp_dirtree on cnSQL, so every path is as seen from the SQL Server machine. Loading
' happens both when the user selects a node and when SelectServerPath walks down to a stored path.
' Tab changes reuse VerifyTabContents, with iCurrentTab tracking the last tab that passed.
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Microsoft.Win32.TaskScheduler

Partial Public Class frmBackup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every control on every tab into a row of tblData. An empty lblID means a new record,
    ''' which is added, written and then reloaded. Otherwise the row at iCurrentRow is edited in
    ''' place and written. Both branches encode the controls the same way, so a new column must be
    ''' added to both branches.
    ''' </summary>
    Private Sub SaveFields()
        Dim I As Integer
        Dim sTemp As String = ""
        Dim rAdd As DataRow, rFind As DataRow

        'Verify all tabs
        Dim intCheck As Integer
        ' Every tab must pass before anything is touched, so one failing tab aborts the whole save
        ' with no row changed and no task deleted.
        For intCheck = 0 To tabsBackup.TabCount - 1
            If VerifyTabContents(intCheck) = False Then Exit Sub
        Next intCheck

        'First Check to see if we're changing the existing scheduled task
        If blnScheduledTaskChanged = True And lblID.Text <> "" Then
            ' The old task is removed before the row is written, so AddScheduledTask at the end
            ' can recreate it from the saved values. This only happens for an existing record
            ' whose schedule was edited.
            DeleteScheduledTask()
        End If

        ' A blank ID label marks a job that has never been saved.
        If lblID.Text = "" Then
            rAdd = tblData.NewRow

            'NEW DATA TO SAVE
            rAdd.Item(conDescField) = txtDescription.Text
            ' The options are tested in order, so the first checked one wins: selected databases
            ' is 2, all databases is 1, and anything else is 0.
            If optBackupSelected.Checked = True Then
                rAdd.Item("BackupType") = 2
            ElseIf optBackupAll.Checked = True Then
                rAdd.Item("BackupType") = 1
            Else
                rAdd.Item("BackupType") = 0
            End If

            ' The checked database names are joined with ChrW(30), the ASCII record-separator
            ' character, after each name. For example, checked A and C give "A", separator, "C",
            ' separator.
            If lstDatabases.Items.Count > 0 Then
                For I = 0 To lstDatabases.Items.Count - 1
                    If lstDatabases.GetItemChecked(I) = True Then
                        sTemp = sTemp & lstDatabases.Items(I).ToString & ChrW(30)
                    End If
                Next I
            End If

            ' Drops the trailing separator, so the example becomes "A", separator, "C". With
            ' nothing checked, the stored value is an empty string.
            If sTemp.Length > 1 Then sTemp = sTemp.Substring(0, sTemp.Length - 1)

            rAdd.Item("Databases") = sTemp

            rAdd.Item("BackupFolder") = txtFullPath.Text
            rAdd.Item("MultipleBackupFiles") = ckBackuptoMultipleFiles.Checked
            rAdd.Item("BackupFile1") = cboFileName1.Text
            rAdd.Item("BackupFile2") = cboFileName2.Text
            rAdd.Item("BackupFile3") = cboFileName3.Text
            rAdd.Item("BackupFile4") = cboFileName4.Text
            rAdd.Item("BackupFile5") = cboFileName5.Text
            rAdd.Item("BackupFile6") = cboFileName6.Text
            rAdd.Item("Append") = ckAppend.Checked
            rAdd.Item("RemoteFolder") = txtRemoteDir.Text
            'Add all scheduled task fields
            rAdd.Item("Schedule") = ckSchedule.Checked
            rAdd.Item("TaskCPU") = txtTaskCPUName.Text
            rAdd.Item("Login") = optRunIfLoggedIn.Checked
            rAdd.Item("UserName") = txtSTUserName.Text
            rAdd.Item("Password") = txtSTPassword.Text
            ' The date is stored only if IsDate accepts the text. Otherwise the column is set to
            ' DBNull, so an unparsable entry is saved as no date rather than as bad text.
            If IsDate(txtTaskStartDate.Text) = True Then
                rAdd.Item("TaskStart") = txtTaskStartDate.Text
            Else
                rAdd.Item("TaskStart") = DBNull.Value
            End If
            ' New rows take the time from the picker's Value. The update branch uses its Text
            ' instead and stores DBNull when the text is blank.
            rAdd.Item("TaskStartTime") = tmStart.Value
            If IsDate(txtTaskEndsOn.Text) = True Then
                rAdd.Item("TaskEnd") = txtTaskEndsOn.Text
            Else
                rAdd.Item("TaskEnd") = DBNull.Value
            End If
            ' First checked option wins: computer start is 4, monthly is 3, weekly is 2, daily is
            ' 1, and none is 0.
            If optOccursComputerStarts.Checked = True Then
                rAdd.Item("Occurance") = 4
            ElseIf optOccursMonthly.Checked = True Then
                rAdd.Item("Occurance") = 3
            ElseIf optOccursWeekly.Checked = True Then
                rAdd.Item("Occurance") = 2
            ElseIf optOccursDaily.Checked = True Then
                rAdd.Item("Occurance") = 1
            Else
                rAdd.Item("Occurance") = 0
            End If
            If optWeekdays.Checked = True Then
                rAdd.Item("DailyOpt") = 1    'Weekday checked
            Else
                rAdd.Item("DailyOpt") = 0    'Every X Days Checked
            End If
            rAdd.Item("DailyDays") = udDaily.Value
            rAdd.Item("WeeklyWeeks") = udWeeks.Value
            sTemp = ""
            ' Each checked day adds one letter, always in Sunday-to-Saturday order; Sunday is U
            ' and Thursday is H. For example, Monday, Thursday and Saturday give "MHS". No days
            ' checked gives an empty string.
            If ckSunday.Checked = True Then sTemp = sTemp & "U"
            If ckMonday.Checked = True Then sTemp = sTemp & "M"
            If ckTuesday.Checked = True Then sTemp = sTemp & "T"
            If ckWednesday.Checked = True Then sTemp = sTemp & "W"
            If ckThursday.Checked = True Then sTemp = sTemp & "H"
            If ckFriday.Checked = True Then sTemp = sTemp & "F"
            If ckSaturday.Checked = True Then sTemp = sTemp & "S"
            rAdd.Item("WeeklyWeekdays") = sTemp
            If optMonthOnDayOfWeek.Checked = True Then
                rAdd.Item("MonthlyOpt") = 1        'Day of week in month
            Else
                rAdd.Item("MonthlyOpt") = 0        'Day number of month
            End If
            rAdd.Item("MonthlyMonths") = txtMonthlyMonths.Text
            rAdd.Item("MonthlyDays") = txtMonthlyDays.Text
            rAdd.Item("MonthlyWeekNumbers") = txtMonthlyWeeks.Text
            rAdd.Item("MonthlyWeekDays") = txtMonthlyWeekdays.Text

            rAdd.Item("Compress") = ckCompress.Checked

            ' Stored as 1 when the multiple-zip option is checked, and 0 for the other choice or
            ' when neither is checked.
            If optCompressMultipleZipFile.Checked Then rAdd.Item("CompressMulti") = 1 Else rAdd.Item("CompressMulti") = 0

            rAdd.Item("RenameZip") = ckCompressNameZipFile.Checked
            rAdd.Item("ZipName1") = cboZipName1.Text
            rAdd.Item("ZipName2") = cboZipName2.Text
            rAdd.Item("ZipName3") = cboZipName3.Text
            rAdd.Item("ZipName4") = cboZipName4.Text
            rAdd.Item("ZipName5") = cboZipName5.Text
            rAdd.Item("ZipName6") = cboZipName6.Text

            rAdd.Item("ZipAppend") = ckCompressAppend.Checked
            rAdd.Item("ZipEncrypt") = ckCompressEncryptZipFile.Checked
            rAdd.Item("ZipPassword") = txtCompressPassword.Text
            rAdd.Item("ZipPassword") = txtCompressPassword2.Text
            rAdd.Item("ZipRemove") = ckCompressRemoveOriginalFiles.Checked

            rAdd.Item("CopyToAlternate") = ckCopyBackupToAlternateFolder.Checked
            rAdd.Item("CopyLocalFolder") = txtCopyFolderName.Text

            rAdd.Item("FTP") = ckFTP.Checked
            ' SelectedIndex is -1 when nothing is picked in the combo box, so -1 can be saved for
            ' either of these columns.
            rAdd.Item("FTPType") = cboFTPType.SelectedIndex
            rAdd.Item("FTPAlgorythm") = cboKeyAlgorithm.SelectedIndex
            rAdd.Item("FTPAddress") = txtFTPAddress.Text
            ' Non-numeric port text falls back to 22. For example, "abc" stores 22, while "2222"
            ' stores the text as entered.
            If IsNumeric(txtFTPPort.Text) Then rAdd.Item("FTPPort") = txtFTPPort.Text Else rAdd.Item("FTPPort") = 22
            rAdd.Item("FTPUser") = txtFTPUser.Text
            rAdd.Item("FTPPassword") = txtFTPPassword.Text
            rAdd.Item("FTPUploadPath") = txtFTPUploadPath.Text

            rAdd.Item("Notify") = ckNotify.Checked
            rAdd.Item("NotifyOutboundServer") = txtNotifyOutboundServer.Text
            ' The mail port follows the same rule, falling back to 25.
            If IsNumeric(txtNotifyOutboundPort.Text) Then rAdd.Item("NotifyPort") = txtNotifyOutboundPort.Text Else rAdd.Item("NotifyPort") = 25
            rAdd.Item("NotifyOutboundUser") = txtNotifyUserName.Text
            rAdd.Item("NotifyOutboundPassword") = txtNotifyPassword.Text
            rAdd.Item("NotifySender") = txtNotifySender.Text
            rAdd.Item("NotifySubject") = txtNotifyEmailSubject.Text
            rAdd.Item("NotifyEmails") = txtNotifyEmailTo.Text
            rAdd.Item("NotifyEmailsOnError") = txtNotifyEmailsOnError.Text

            rAdd.Item("RemoveBackup") = ckMaintainRemoveFiles.Checked
            ' A value of 1 means remove by age. Otherwise it is 0, and the copy-count value in the
            ' next column applies.
            If optRemoveNumberofDaysOld.Checked Then rAdd.Item("RemoveBackupOpt") = 1 Else rAdd.Item("RemoveBackupOpt") = 0
            rAdd.Item("RemoveBackupCopyCount") = udRemoveCopies.Value
            rAdd.Item("RemoveBackupDayCount") = udRemoveDays.Value
            rAdd.Item("RemoveAlternate") = ckMaintainRemoveAlternateFiles.Checked
            If optRemoveAltNumberofDaysOld.Checked Then rAdd.Item("RemoveAlternateOpt") = 1 Else rAdd.Item("RemoveAlternateOpt") = 0
            rAdd.Item("RemoveAlternateCopyCount") = udRemoveAltCopies.Value
            rAdd.Item("RemoveAlternateDayCount") = udRemoveAltDays.Value

            ' The row is added locally first, then DA.Update sends the insert to the database.
            tblData.Rows.Add(rAdd)
            Me.DA.Update(tblData)
            ' Reloaded so that UID (and the task's -B number) is the server's identity.
            tblData.Clear() : Me.DA.Fill(tblData)

            'Now we have to get the ID from the newly added row to add to the recordset
            rFind = tblData.Rows.Find(txtDescription.Text)
            ' Rows.Find looks up by the table's primary key, so this relies on the description
            ' being that key. If no row matches, iCurrentRow stays where it was and the form is
            ' not refilled.
            If rFind Is Nothing = False Then
                iCurrentRow = tblData.Rows.IndexOf(rFind)
                FillFields()
            End If

            'EXISTING DATA TO UPDATE
        Else
            ' Edits the existing row in place. Its RowState becomes Modified, which is what makes
            ' DA.Update below issue an update rather than an insert.
            tblData.Rows(iCurrentRow).Item(conDescField) = txtDescription.Text
            If optBackupSelected.Checked = True Then
                tblData.Rows(iCurrentRow).Item("BackupType") = 2
            ElseIf optBackupAll.Checked = True Then
                tblData.Rows(iCurrentRow).Item("BackupType") = 1
            Else
                tblData.Rows(iCurrentRow).Item("BackupType") = 0
            End If

            If lstDatabases.Items.Count > 0 Then
                For I = 0 To lstDatabases.Items.Count - 1
                    If lstDatabases.GetItemChecked(I) = True Then
                        sTemp = sTemp & lstDatabases.Items(I).ToString & ChrW(30)
                    End If
                Next I
            End If
            ' Same separator trimming as in the new-row branch.
            If sTemp.Length > 1 Then sTemp = sTemp.Substring(0, sTemp.Length - 1)

            tblData.Rows(iCurrentRow).Item("Databases") = sTemp
            tblData.Rows(iCurrentRow).Item("BackupFolder") = txtFullPath.Text
            tblData.Rows(iCurrentRow).Item("MultipleBackupFiles") = ckBackuptoMultipleFiles.Checked
            tblData.Rows(iCurrentRow).Item("BackupFile1") = cboFileName1.Text
            tblData.Rows(iCurrentRow).Item("BackupFile2") = cboFileName2.Text
            tblData.Rows(iCurrentRow).Item("BackupFile3") = cboFileName3.Text
            tblData.Rows(iCurrentRow).Item("BackupFile4") = cboFileName4.Text
            tblData.Rows(iCurrentRow).Item("BackupFile5") = cboFileName5.Text
            tblData.Rows(iCurrentRow).Item("BackupFile6") = cboFileName6.Text
            tblData.Rows(iCurrentRow).Item("Append") = ckAppend.Checked
            tblData.Rows(iCurrentRow).Item("RemoteFolder") = txtRemoteDir.Text

            'Add all scheduled task fields
            tblData.Rows(iCurrentRow).Item("TaskCPU") = txtTaskCPUName.Text
            tblData.Rows(iCurrentRow).Item("Schedule") = ckSchedule.Checked
            tblData.Rows(iCurrentRow).Item("Login") = optRunIfLoggedIn.Checked
            tblData.Rows(iCurrentRow).Item("UserName") = txtSTUserName.Text
            tblData.Rows(iCurrentRow).Item("Password") = txtSTPassword.Text
            If IsDate(txtTaskStartDate.Text) = True Then
                tblData.Rows(iCurrentRow).Item("TaskStart") = txtTaskStartDate.Text
            Else
                tblData.Rows(iCurrentRow).Item("TaskStart") = DBNull.Value
            End If
            ' A blank picker text stores DBNull, so an existing job can lose its start time.
            If tmStart.Text <> "" Then
                tblData.Rows(iCurrentRow).Item("TaskStartTime") = tmStart.Text
            Else
                tblData.Rows(iCurrentRow).Item("TaskStartTime") = DBNull.Value
            End If
            If IsDate(txtTaskEndsOn.Text) = True Then
                tblData.Rows(iCurrentRow).Item("TaskEnd") = txtTaskEndsOn.Text
            Else
                tblData.Rows(iCurrentRow).Item("TaskEnd") = DBNull.Value
            End If
            If optOccursComputerStarts.Checked = True Then
                tblData.Rows(iCurrentRow).Item("Occurance") = 4
            ElseIf optOccursMonthly.Checked = True Then
                tblData.Rows(iCurrentRow).Item("Occurance") = 3
            ElseIf optOccursWeekly.Checked = True Then
                tblData.Rows(iCurrentRow).Item("Occurance") = 2
            ElseIf optOccursDaily.Checked = True Then
                tblData.Rows(iCurrentRow).Item("Occurance") = 1
            Else
                tblData.Rows(iCurrentRow).Item("Occurance") = 0
            End If
            If optWeekdays.Checked = True Then
                tblData.Rows(iCurrentRow).Item("DailyOpt") = 1    'Weekday checked
            Else
                tblData.Rows(iCurrentRow).Item("DailyOpt") = 0    'Every X Days Checked
            End If
            tblData.Rows(iCurrentRow).Item("DailyDays") = udDaily.Value
            tblData.Rows(iCurrentRow).Item("WeeklyWeeks") = udWeeks.Value
            sTemp = ""
            If ckSunday.Checked = True Then sTemp = sTemp & "U"
            If ckMonday.Checked = True Then sTemp = sTemp & "M"
            If ckTuesday.Checked = True Then sTemp = sTemp & "T"
            If ckWednesday.Checked = True Then sTemp = sTemp & "W"
            If ckThursday.Checked = True Then sTemp = sTemp & "H"
            If ckFriday.Checked = True Then sTemp = sTemp & "F"
            If ckSaturday.Checked = True Then sTemp = sTemp & "S"
            tblData.Rows(iCurrentRow).Item("WeeklyWeekdays") = sTemp
            If optMonthOnDayOfWeek.Checked = True Then
                tblData.Rows(iCurrentRow).Item("MonthlyOpt") = 1        'Day of week in month
            Else
                tblData.Rows(iCurrentRow).Item("MonthlyOpt") = 0        'Day number of month
            End If
            tblData.Rows(iCurrentRow).Item("MonthlyMonths") = txtMonthlyMonths.Text
            tblData.Rows(iCurrentRow).Item("MonthlyDays") = txtMonthlyDays.Text
            tblData.Rows(iCurrentRow).Item("MonthlyWeekNumbers") = txtMonthlyWeeks.Text
            tblData.Rows(iCurrentRow).Item("MonthlyWeekDays") = txtMonthlyWeekdays.Text

            tblData.Rows(iCurrentRow).Item("Compress") = ckCompress.Checked

            If optCompressMultipleZipFile.Checked Then tblData.Rows(iCurrentRow).Item("CompressMulti") = 1 Else tblData.Rows(iCurrentRow).Item("CompressMulti") = 0

            tblData.Rows(iCurrentRow).Item("RenameZip") = ckCompressNameZipFile.Checked
            tblData.Rows(iCurrentRow).Item("ZipName1") = cboZipName1.Text
            tblData.Rows(iCurrentRow).Item("ZipName2") = cboZipName2.Text
            tblData.Rows(iCurrentRow).Item("ZipName3") = cboZipName3.Text
            tblData.Rows(iCurrentRow).Item("ZipName4") = cboZipName4.Text
            tblData.Rows(iCurrentRow).Item("ZipName5") = cboZipName5.Text
            tblData.Rows(iCurrentRow).Item("ZipName6") = cboZipName6.Text

            tblData.Rows(iCurrentRow).Item("ZipAppend") = ckCompressAppend.Checked
            tblData.Rows(iCurrentRow).Item("ZipEncrypt") = ckCompressEncryptZipFile.Checked
            tblData.Rows(iCurrentRow).Item("ZipPassword") = txtCompressPassword.Text
            tblData.Rows(iCurrentRow).Item("ZipPassword") = txtCompressPassword2.Text
            tblData.Rows(iCurrentRow).Item("ZipRemove") = ckCompressRemoveOriginalFiles.Checked
            tblData.Rows(iCurrentRow).Item("CopyToAlternate") = ckCopyBackupToAlternateFolder.Checked
            tblData.Rows(iCurrentRow).Item("CopyLocalFolder") = txtCopyFolderName.Text
            tblData.Rows(iCurrentRow).Item("FTP") = ckFTP.Checked
            tblData.Rows(iCurrentRow).Item("FTPType") = cboFTPType.SelectedIndex
            tblData.Rows(iCurrentRow).Item("FTPAlgorythm") = cboKeyAlgorithm.SelectedIndex
            tblData.Rows(iCurrentRow).Item("FTPAddress") = txtFTPAddress.Text
            If IsNumeric(txtFTPPort.Text) Then tblData.Rows(iCurrentRow).Item("FTPPort") = txtFTPPort.Text Else tblData.Rows(iCurrentRow).Item("FTPPort") = 22
            tblData.Rows(iCurrentRow).Item("FTPUser") = txtFTPUser.Text
            tblData.Rows(iCurrentRow).Item("FTPPassword") = txtFTPPassword.Text
            tblData.Rows(iCurrentRow).Item("FTPUploadPath") = txtFTPUploadPath.Text

            tblData.Rows(iCurrentRow).Item("Notify") = ckNotify.Checked
            tblData.Rows(iCurrentRow).Item("NotifyOutboundServer") = txtNotifyOutboundServer.Text
            If IsNumeric(txtNotifyOutboundPort.Text) Then tblData.Rows(iCurrentRow).Item("NotifyPort") = txtNotifyOutboundPort.Text Else tblData.Rows(iCurrentRow).Item("NotifyPort") = 25
            tblData.Rows(iCurrentRow).Item("NotifyOutboundUser") = txtNotifyUserName.Text
            tblData.Rows(iCurrentRow).Item("NotifyOutboundPassword") = txtNotifyPassword.Text
            tblData.Rows(iCurrentRow).Item("NotifySender") = txtNotifySender.Text
            tblData.Rows(iCurrentRow).Item("NotifySubject") = txtNotifyEmailSubject.Text
            tblData.Rows(iCurrentRow).Item("NotifyEmails") = txtNotifyEmailTo.Text
            tblData.Rows(iCurrentRow).Item("NotifyEmailsOnError") = txtNotifyEmailsOnError.Text
            tblData.Rows(iCurrentRow).Item("RemoveBackup") = ckMaintainRemoveFiles.Checked

            If optRemoveNumberofDaysOld.Checked Then tblData.Rows(iCurrentRow).Item("RemoveBackupOpt") = 1 Else tblData.Rows(iCurrentRow).Item("RemoveBackupOpt") = 0
            tblData.Rows(iCurrentRow).Item("RemoveBackupCopyCount") = udRemoveCopies.Value
            tblData.Rows(iCurrentRow).Item("RemoveBackupDayCount") = udRemoveDays.Value
            tblData.Rows(iCurrentRow).Item("RemoveAlternate") = ckMaintainRemoveAlternateFiles.Checked
            If optRemoveAltNumberofDaysOld.Checked Then tblData.Rows(iCurrentRow).Item("RemoveAlternateOpt") = 1 Else tblData.Rows(iCurrentRow).Item("RemoveAlternateOpt") = 0
            tblData.Rows(iCurrentRow).Item("RemoveAlternateCopyCount") = udRemoveAltCopies.Value
            tblData.Rows(iCurrentRow).Item("RemoveAlternateDayCount") = udRemoveAltDays.Value

            ' No reload is needed here because the edited row already holds its server ID.
            Me.DA.Update(tblData)
        End If

        'At end add scheduled task if necessary
        If ckSchedule.Checked = True Then AddScheduledTask()
        ' Cleared only after the save finishes, so the next save deletes the task only if the
        ' schedule is edited again. Disabling Save shows there are no unsaved changes.
        blnScheduledTaskChanged = False
        cmdSave.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads a folder's subfolders the first time it is selected, then puts its path into
    ''' txtFullPath. A folder that has no subfolders stays childless, so it is queried again each
    ''' time it is selected.
    ''' </summary>
    Private Sub tvwFiles_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwFiles.AfterSelect
        If e.Node.Nodes.Count = 0 Then
            ' xp_dirtree runs on the SQL Server, with depth 1 and the 0 flag leaving files out.
            ' This returns only the folder's immediate subfolders, one per row, in column 0.
            Using cmd As New SqlClient.SqlCommand("xp_dirtree @Folder, 1, 0", cnSQL)
                ' Collapses the doubled backslash that FullPath produces when a node's text
                ' already ends in one. For example, a root node "C:\" with child "Data" yields
                ' "C:\\Data", which becomes "C:\Data".
                cmd.Parameters.AddWithValue("@Folder", e.Node.FullPath.Replace("\\", "\"))
                Try
                    Using rs = cmd.ExecuteReader
                        Do While rs.Read
                            ' Each name is used as both the node key and its text, with image 0.
                            e.Node.Nodes.Add(rs.Item(0).ToString, rs.Item(0).ToString, 0)
                        Loop
                    End Using
                Catch ex As Exception
                    ' On failure, the message is shown and the method leaves before txtFullPath is
                    ' changed, so the previous path stays.
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
        End If
        ' Root nodes show image 2 when selected, and deeper folders show image 1.
        If e.Node.Level = 0 Then e.Node.SelectedImageIndex = 2 Else e.Node.SelectedImageIndex = 1
        txtFullPath.Text = e.Node.FullPath.Replace("\\", "\")
    End Sub

    Private Sub tvwFiles_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwFiles.BeforeSelect
        'Saves the imageindex as it was before the selection was made
        iImageIndex = tvwFiles.ImageIndex
    End Sub


    ''' <summary>
    ''' Walks the tree from the roots toward sServerPath, comparing without regard to case, and
    ''' loads missing levels on the way. It selects the exact node if found, or otherwise the
    ''' deepest folder it reached. Setting SelectedNode raises AfterSelect, which is what updates
    ''' txtFullPath.
    ''' </summary>
    Private Sub SelectServerPath(ByVal sServerPath As String)

        Dim nodes As TreeNodeCollection = tvwFiles.Nodes
        Dim sPath As String = ""
        Dim nodeParent As TreeNode = Nothing

' The loop restarts here each time the search moves one level down into a child collection.
FindNextFolder:
        For Each nodThis As TreeNode In nodes
            ' For example, a target of "D:\Sql\Backup" passes through root "D:\", then "SQL", and
            ' is selected when "BACKUP" matches.
            sPath = nodThis.FullPath.Replace("\\", "\").ToUpper
            If sPath = sServerPath.ToUpper Then
                'Last Node
                tvwFiles.SelectedNode = nodThis
                Exit Sub
            End If
            ' A node whose path starts sServerPath lies on the way down, so its children are
            ' searched next. Both end in a separator for the test, so a sibling whose name is a
            ' prefix of the next folder (DATA before DATABACKUP) is passed by.
            If (sServerPath.ToUpper & "\").StartsWith(sPath.TrimEnd("\"c) & "\") = True Then
                'See if we have the sub folders
                If nodThis.Nodes.Count = 0 Then
                    ' Children are loaded the same way as in AfterSelect, but only for folders on
                    ' the route to the target.
                    Using cmd As New SqlClient.SqlCommand("xp_dirtree @Folder, 1, 0", cnSQL)
                        cmd.Parameters.AddWithValue("@Folder", nodThis.FullPath.Replace("\\", "\"))
                        Try
                            Using rs = cmd.ExecuteReader
                                Do While rs.Read
                                    nodThis.Nodes.Add(rs.Item(0).ToString, rs.Item(0).ToString, 0)
                                Loop
                            End Using
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Exit Sub
                        End Try
                    End Using
                End If
                ' If the folder has no subfolders even after loading, it is the closest match
                ' available and is selected.
                If nodThis.Nodes.Count = 0 Then
                    'We are at the end of the line
                    tvwFiles.SelectedNode = nodThis
                    Exit Sub
                Else
                    ' Moves down one level and searches the children from the first one.
                    nodes = nodThis.Nodes
                    nodeParent = nodThis
                    GoTo FindNextFolder
                End If
            End If
        Next nodThis
        ' Nothing at the current level matched, so the last folder passed through is selected
        ' instead. If even a root did not match, the selection is left unchanged.
        If nodeParent Is Nothing = False Then
            tvwFiles.SelectedNode = nodeParent
        End If
    End Sub

    Private Sub SelectNode(ByVal nodToSelect As TreeNode)

    End Sub

    ''' <summary>
    ''' Closes the form with OK as its dialog result.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the form with Cancel as its dialog result.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fires whenever this option is checked or unchecked. Without pro mode, any state other than
    ''' the V6-only option shows the message and forces that option back on.
    ''' </summary>
    Private Sub optBackupSelected_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBackupSelected.CheckedChanged
        If optBackupV6Only.Checked = False And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            optBackupV6Only.Checked = True
        End If
        ' The database list and its All/None buttons are usable only while the selected-databases
        ' option is on.
        lstDatabases.Enabled = optBackupSelected.Checked
        cmdAllDatabases.Enabled = optBackupSelected.Checked
        cmdNoneDatabases.Enabled = optBackupSelected.Checked
        ' Any change here marks the job as unsaved.
        cmdSave.Enabled = True
    End Sub


    ''' <summary>
    ''' Checks every database in the list.
    ''' </summary>
    Private Sub cmdAllDatabases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAllDatabases.Click
        Dim I As Integer
        For I = 0 To lstDatabases.Items.Count - 1
            lstDatabases.SetItemChecked(I, True)
        Next I
    End Sub

    ''' <summary>
    ''' Unchecks every database in the list.
    ''' </summary>
    Private Sub cmdNoneDatabases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNoneDatabases.Click
        Dim I As Integer
        For I = 0 To lstDatabases.Items.Count - 1
            lstDatabases.SetItemChecked(I, False)
        Next I
    End Sub

    ''' <summary>
    ''' Checks the tab being left, not the one being entered. A value of -1 for iCurrentTab means no
    ''' tab has been recorded yet, so the first change skips the check.
    ''' </summary>
    Private Sub tabBackup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabsBackup.SelectedIndexChanged
        If iCurrentTab > -1 And iCurrentTab <> tabsBackup.SelectedIndex Then
            If VerifyTabContents(iCurrentTab) = False Then
                ' Going back to the failed tab raises this event again. Because iCurrentTab then
                ' equals SelectedIndex, no second check runs, and iCurrentTab keeps the failed
                ' tab's index.
                tabsBackup.SelectedIndex = iCurrentTab
                Exit Sub
            End If
        End If
        iCurrentTab = tabsBackup.SelectedIndex
    End Sub

End Class
