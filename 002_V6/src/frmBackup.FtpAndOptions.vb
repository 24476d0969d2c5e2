' Handles the FTP, e-mail notification, folder, zip-naming and schedule controls of the backup
' settings form. Most handlers only set cmdSave.Enabled so an edit can be saved, and the ones tied
' to the scheduled task also set blnScheduledTaskChanged, a form-level flag that these handlers
' only ever set to True. The FTP and SMTP test buttons check the entries, then use Rebex FTP, SFTP
' or SMTP objects to connect, log in and disconnect, reporting progress in lstFTPTest or in
' message boxes. The lookup buttons put their target text box into the shared gloListboxTextbox
' before showing frmCheckedListBox modally, and the date buttons build a small picker form on the
' fly.
#Region "Imports"

Imports System
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports System.Data.SqlClient
Imports TransferStudio8
Imports Microsoft.Win32.TaskScheduler
Imports Newtonsoft
Imports ExcelLibrary.SpreadSheet
Imports ExcelLibrary.BinaryFileFormat
Imports Microsoft.Office.Interop
Imports Rebex.Smtp
Imports TXTextControl
Imports Crystal
Imports System.Data.OleDb
Imports Rebex.Mail
Imports Rebex.Mime.Headers

#End Region

Partial Public Class frmBackup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on EnabledChanged, not CheckedChanged, so the six zip-name combo boxes are set only
    ''' when the checkbox's enabled state flips. While the checkbox is enabled they follow its
    ''' Checked value. Once it is disabled, all six are turned off whatever its check state.
    ''' </summary>
    Private Sub ckCompressNameZipFile_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckCompressNameZipFile.EnabledChanged
        If ckCompressNameZipFile.Enabled Then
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
    End Sub
    ''' <summary>
    ''' Works out the SQL Server machine from cnSQL.DataSource to decide how to fill txtRemoteDir.
    ''' Example: "dbhost\SQLEXPRESS,1433" becomes "DBHOST" after the instance and port are cut.
    ''' "(local)\SQLEXPRESS" becomes "(LOCAL)", which is then mapped to this computer's name, so the
    ''' remote folder follows the full path.
    ''' </summary>
    Private Sub txtFullPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFullPath.TextChanged
        Dim strSQLSERVER As String
        If cnSQL.DataSource.ToString.Contains("\") Then
            ' Keeps only the text before the first backslash, uppercased, so "srv01\INST" gives
            ' "SRV01". The uppercasing lets the alias and computer-name comparisons below ignore
            ' case.
            strSQLSERVER = cnSQL.DataSource.ToString.Substring(0, cnSQL.DataSource.ToString.IndexOf("\")).ToUpper
        Else
            strSQLSERVER = cnSQL.DataSource.ToString.ToUpper
        End If
        ' A port after a comma is dropped, and a local alias stands for this machine.
        If strSQLSERVER.Contains(",") Then strSQLSERVER = strSQLSERVER.Substring(0, strSQLSERVER.IndexOf(","))
        ' Because the names were uppercased first, "localhost" and "(local)" match here. Once an
        ' alias is mapped to the computer name, the next test takes the same-machine branch.
        If strSQLSERVER = "." Or strSQLSERVER = "(LOCAL)" Or strSQLSERVER = "LOCALHOST" Or strSQLSERVER = "127.0.0.1" Then strSQLSERVER = My.Computer.Name.ToString.ToUpper
        If strSQLSERVER = My.Computer.Name.ToString.ToUpper Then
            ' When the server is this machine, the remote folder is overwritten with the full path
            ' on every keystroke, so the two boxes stay identical.
            txtRemoteDir.Text = txtFullPath.Text


        Else
            ' On another server the box is only seeded with "\\SERVER\" while it is empty, so a
            ' UNC path the user has typed survives later edits of the full path.
            If txtRemoteDir.Text = "" Then
                txtRemoteDir.Text = "\\" & strSQLSERVER & "\"
            End If
        End If
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' The dialog opens at the current folder only if the WinPath form of the text exists.
    ''' ShowDialog's result is not checked: the box is set whenever SelectedPath names an existing
    ''' folder. On Cancel, SelectedPath keeps the preset folder, so the box gets that folder's
    ''' WinPath form.
    ''' </summary>
    Private Sub cmdBrowseRemoteDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseRemoteDir.Click
        If txtRemoteDir.Text <> "" Then
            If Directory.Exists(modMain.WinPath(txtRemoteDir.Text)) Then cdlRemoteFolder.SelectedPath = modMain.WinPath(txtRemoteDir.Text)
        End If
        cdlRemoteFolder.ShowDialog()
        If Directory.Exists(cdlRemoteFolder.SelectedPath) Then
            txtRemoteDir.Text = cdlRemoteFolder.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Same browse pattern as the remote folder, for the local copy folder and cdlLocalFolder. If
    ''' the dialog is cancelled, an existing preset folder is written back in its WinPath form.
    ''' </summary>
    Private Sub cmdCopyFolderBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyFolderBrowse.Click
        If txtCopyFolderName.Text <> "" Then
            If Directory.Exists(modMain.WinPath(txtCopyFolderName.Text)) Then cdlLocalFolder.SelectedPath = modMain.WinPath(txtCopyFolderName.Text)
        End If
        cdlLocalFolder.ShowDialog()

        If Directory.Exists(cdlLocalFolder.SelectedPath) Then
            txtCopyFolderName.Text = cdlLocalFolder.SelectedPath
        End If

    End Sub
    ''' <summary>
    ''' Checks that a type is selected and that address, port, user and password are non-empty,
    ''' stopping at the first gap. It then dispatches on the type index. The called function shows
    ''' its own failure messages, so only success is reported here, and an index above 2 does
    ''' nothing.
    ''' </summary>
    Private Sub cmdFTPTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFTPTest.Click

        'check to see if the program is usinf ftp, sftp, or ftps
        If cboFTPType.SelectedIndex < 0 Then
            MsgBox("FTP Type is required to test")
            Return
        End If

        If txtFTPAddress.Text = "" Then
            MsgBox("FTP Address is required to test")
            Return
        End If
        If txtFTPPort.Text = "" Then
            MsgBox("FTP Port is required to test")
            Return
        End If
        If txtFTPUser.Text = "" Then
            MsgBox("FTP User Name is required to test")
            Return
        End If
        If txtFTPPassword.Text = "" Then
            MsgBox("FTP Password is required to test")
            Return
        End If

        ' Index 0 is plain FTP, 1 is SFTP and 2 is FTP with explicit TLS, the same index that
        ' cboFTPType_SelectedIndexChanged uses to show the key-exchange controls.
        If cboFTPType.SelectedIndex = 0 Then
            If FTPConnectSuccess(False) = True Then
                MsgBox("Connection Successfull")
            End If
        ElseIf cboFTPType.SelectedIndex = 1 Then
            If SFTPConnectSuccess() = True Then
                MsgBox("Connection Successfull")
            End If
        ElseIf cboFTPType.SelectedIndex = 2 Then
            If FTPConnectSuccess(True) = True Then
                MsgBox("Connection Successfull")
            End If
        End If




    End Sub
    ''' <summary>
    ''' Parses the port, runs the shared validator, sets the key-exchange choice and then connects
    ''' and logs in. The lstFTPTest list shows how far it got before any failure. It returns True
    ''' only after a successful login and disconnect.
    ''' </summary>
    Private Function SFTPConnectSuccess() As Boolean
        Dim config As New Rebex.Net.SshParameters
        Dim port As Integer
        Dim mysftp As Rebex.Net.Sftp
        ' make sure that a valid port number was used, give appropriate error
        Try
            ' Integer.Parse throws on empty text and on values outside Int32; for example,
            ' "99999999999" gives an overflow message under the "Invalid Port" title. The 0–65535
            ' range is checked afterwards by ValidateFTPDataEntry.
            port = Integer.Parse(txtFTPPort.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Invalid Port", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        'validate other fields...all must be present
        If ValidateFTPDataEntry() = False Then Return False


        'Get the Sftp object ready
        mysftp = New Rebex.Net.Sftp()

        'clear the listbox and give appropriate message to the user
        lstFTPTest.Items.Clear()
        ' The list is cleared at the start of each attempt, so it shows only the steps of the
        ' latest test.
        lstFTPTest.Items.Add("Connecting to " & txtFTPAddress.Text)

        'select the key exchange algorithm, if any
        Select Case cboKeyAlgorithm.SelectedIndex
            Case 1
                mysftp.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.DiffieHellmanGroup1SHA1
            Case 2
                mysftp.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.DiffieHellmanGroup14SHA1
            Case 3
                mysftp.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.DiffieHellmanGroupExchangeSHA1
            Case 4
                mysftp.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.None
            Case Else
                mysftp.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.Any

        End Select
        config.Compression = False

        'establish the connection
        Try
            ' A failed connect returns False with the list still ending at "Connecting to …",
            ' which tells the user that the connection, not the login, failed.
            mysftp.Connect(txtFTPAddress.Text, port)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        'give appropriate message to user
        lstFTPTest.Items.Add("Connection Successful")
        lstFTPTest.Items.Add("Attempting Login for user:" & txtFTPUser.Text)
        Try
            ' On a login failure the object is disposed before the message is shown, and the
            ' caller sees False.
            mysftp.Login(txtFTPUser.Text, txtFTPPassword.Text)
        Catch ex As Exception
            mysftp.Dispose()
            MsgBox(ex.Message)
            Return False
        End Try
        lstFTPTest.Items.Add("Login Successful")

        'send ftp quit command
        lstFTPTest.Items.Add("Disconnecting")
        'sftp object has its own command to disconnect
        mysftp.Disconnect()

        Return True

    End Function
    ''' <summary>
    ''' Shares its flow with SFTPConnectSuccess. blnSSL chooses explicit TLS, where the session
    ''' starts in plain text on the given port and is upgraded to TLS by Connect, instead of a plain
    ''' FTP session.
    ''' </summary>
    Private Function FTPConnectSuccess(ByVal blnSSL As Boolean) As Boolean

        Dim port As Integer
        Dim rebexft As Rebex.Net.Ftp
        ' make sure that a valid port number was used, give appropriate error
        Try
            ' The same Int32 parse as the SFTP path. A bad port is reported here before the
            ' validator runs, and the validator then parses the port again.
            port = Integer.Parse(txtFTPPort.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Invalid Port", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        'validate other fields...all must be present
        If ValidateFTPDataEntry() = False Then Return False

        'get the ftp object ready
        rebexft = New Rebex.Net.Ftp()
        'clear the listbox and give appropriate message to the user
        lstFTPTest.Items.Clear()
        lstFTPTest.Items.Add("Connecting to " & txtFTPAddress.Text)
        'establish the connection
        Try
            If blnSSL = True Then
                ' The verifier is assigned before Connect because the server certificate is
                ' checked during the TLS handshake that Connect performs.
                rebexft.Settings.SslServerCertificateVerifier = New CustomVerifier
                rebexft.Connect(txtFTPAddress.Text, port, Rebex.Net.SslMode.Explicit)
            Else
                rebexft.Connect(txtFTPAddress.Text, port)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        ' Reached only after Connect succeeds. The login step below then adds its own line, so the
        ' list's last entry shows where a failure happened.
        lstFTPTest.Items.Add("Connection Successful")
        lstFTPTest.Items.Add("Attempting Login for user:" & txtFTPUser.Text)
        Try
            rebexft.Login(txtFTPUser.Text, txtFTPPassword.Text)
        Catch ex As Exception
            rebexft.Dispose()
            MsgBox(ex.Message)
            Return False
        End Try
        lstFTPTest.Items.Add("Login Successful")

        'send ftp quit command
        lstFTPTest.Items.Add("Disconnecting")
        ' The session is closed only after a successful login. Both failure paths return before
        ' this point.
        rebexft.Disconnect()

        Return True

    End Function
    ''' <summary>
    ''' Runs the checks in a fixed order: port parse, port range, host, user, password, then
    ''' connection type. The first failure shows its message and returns False. Both connect tests
    ''' call it after their own port parse.
    ''' </summary>
    Private Function ValidateFTPDataEntry(Optional ByVal blnTestOnly As Boolean = False) As Boolean

        Dim port As Integer
        ' make sure that a valid port number was used, give appropriate error
        Try
            ' A value can parse here and still fail the range check below. For example, 70000
            ' parses, but anything above 65535 or below 0 is rejected.
            port = Integer.Parse(txtFTPPort.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Invalid Port", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        'Check to make sure the port is a valid port number
        If port < 0 Or port > 65535 Then
            'invalid port values, give an error
            MessageBox.Show("Invalid port number", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        'Check the Host
        If String.IsNullOrEmpty(txtFTPAddress.Text) Then
            'invalid host, give an error
            MessageBox.Show("Host name cannot be empty", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        '       Username
        If String.IsNullOrEmpty(txtFTPUser.Text) Then
            'invalid username, give an error
            MessageBox.Show("User Name cannot be empty", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        '       and password entries
        If String.IsNullOrEmpty(txtFTPPassword.Text) Then
            'invalid password, give an error
            MessageBox.Show("Password cannot be empty", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'test to see if the type is one of the dropdowns selected
        If cboFTPType.SelectedIndex < 0 Then
            ' The type check comes last, so with no type selected and an empty password the
            ' password message appears first. cmdFTPTest checks the type before calling, so this
            ' message is only reached by other callers.
            MessageBox.Show("You must select a conneciton type, either FTP or SFTP", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' Without pro mode, checking the box shows the message and unchecks it. Unchecking raises this
    ''' handler again with Checked False, so gbRemoveRemote ends up disabled either way.
    ''' </summary>
    Private Sub ckMaintainRemoveFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMaintainRemoveFiles.CheckedChanged
        'Verify pro mode
        If ckMaintainRemoveFiles.Checked And blnProMode = False Then
            MsgBox("The feature you are trying to use is available only to those who have purchased a license for Backup Pro for Lytec. Please contact your SELRABEX Software Suite Reseller for details")
            ckMaintainRemoveFiles.Checked = False
        End If

        ' Runs after the pro-mode check, so the remove-remote group follows the final check state,
        ' not the one the user clicked.
        gbRemoveRemote.Enabled = ckMaintainRemoveFiles.Checked
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' The scheduled-task user name and password boxes are usable only while this option is
    ''' selected, and any change to it marks the task as changed.
    ''' </summary>
    Private Sub optRunUsingCredentials_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRunUsingCredentials.CheckedChanged
        txtSTPassword.Enabled = optRunUsingCredentials.Checked
        txtSTUserName.Enabled = optRunUsingCredentials.Checked
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' Each lookup stores its target text box in the shared gloListboxTextbox just before showing
    ''' frmCheckedListBox modally, so the variable names the right box while that dialog is open.
    ''' </summary>
    Private Sub cmdLookupMonthlyMonths_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookupMonthlyMonths.Click
        gloListboxTextbox = txtMonthlyMonths
        frmCheckedListBox.ShowDialog()
    End Sub
    Private Sub cmdLookupMonthlyDays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookupMonthlyDays.Click
        ' Selecting the day-of-month option first also raises that option's handler, which marks
        ' the task as changed before the list opens.
        optMonthOnDayOfMonth.Checked = True
        gloListboxTextbox = txtMonthlyDays
        frmCheckedListBox.ShowDialog()
    End Sub
    Private Sub cmdLookupMonthlyWeeknumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookupMonthlyWeeknumber.Click
        ' The week-number and weekday lookups both select the day-of-week option, because those
        ' values belong to that monthly mode.
        optMonthOnDayOfWeek.Checked = True
        gloListboxTextbox = txtMonthlyWeeks
        frmCheckedListBox.ShowDialog()
    End Sub
    Private Sub cmdLookupMonthlyWeekdays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookupMonthlyWeekdays.Click
        optMonthOnDayOfWeek.Checked = True
        gloListboxTextbox = txtMonthlyWeekdays
        frmCheckedListBox.ShowDialog()
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checking fills in this computer's name, and unchecking clears it. The start date is set to
    ''' today only when scheduling is on and the box does not hold a valid date, so an existing date
    ''' is kept.
    ''' </summary>
    Private Sub ckSchedule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSchedule.CheckedChanged
        If ckSchedule.Checked Then
            txtTaskCPUName.Text = My.Computer.Name.ToUpper
        Else
            txtTaskCPUName.Text = ""
        End If
        If Not IsDate(txtTaskStartDate.Text) And ckSchedule.Checked Then
            ' "MM/dd/yyyy" is the same layout the date picker writes into these boxes.
            txtTaskStartDate.Text = Format(Today, "MM/dd/yyyy")
        End If

        ' The four schedule groups are enabled or disabled together with the checkbox, and the
        ' task is flagged as changed.
        gbTaskOccurranceDetail.Enabled = ckSchedule.Checked
        gbTaskOccurs.Enabled = ckSchedule.Checked
        gbTaskRunOptions.Enabled = ckSchedule.Checked
        gbTaskStartsOn.Enabled = ckSchedule.Checked
        cmdSave.Enabled = True
        blnScheduledTaskChanged = True

    End Sub
    Private Sub optBackupV6Only_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBackupV6Only.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the item's check state changes. Here that does not matter, because
    ''' the handler only enables saving.
    ''' </summary>
    Private Sub lstDatabases_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstDatabases.ItemCheck
        cmdSave.Enabled = True
    End Sub
    Private Sub ckAppend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckAppend.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub optRunIfLoggedIn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRunIfLoggedIn.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' This and the following schedule handlers both enable saving and set blnScheduledTaskChanged.
    ''' The compression, folder, FTP and notify handlers further down only enable saving.
    ''' </summary>
    Private Sub txtSTUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSTUserName.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub txtSTPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSTPassword.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub txtTaskStartDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskStartDate.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub txtTaskEndsOn_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskEndsOn.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub tmStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmStart.ValueChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub txtMonthlyMonths_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMonthlyMonths.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub txtMonthlyDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMonthlyDays.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub txtMonthlyWeeks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMonthlyWeeks.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub txtMonthlyWeekdays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMonthlyWeekdays.TextChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub optMonthOnDayOfMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMonthOnDayOfMonth.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub optMonthOnDayOfWeek_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMonthOnDayOfWeek.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub optDailyEvery_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDailyEvery.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub optWeekdays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWeekdays.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub udDaily_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udDaily.ValueChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub udWeeks_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udWeeks.ValueChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub ckMonday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMonday.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub ckTuesday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckTuesday.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub ckWednesday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckWednesday.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub ckThursday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckThursday.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub ckFriday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckFriday.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub ckSaturday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSaturday.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub ckSunday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSunday.CheckedChanged
        blnScheduledTaskChanged = True
        cmdSave.Enabled = True
    End Sub
    Private Sub optCompressSingleZipFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompressSingleZipFile.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub optCompressMultipleZipFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompressMultipleZipFile.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub ckCompressAppend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCompressAppend.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtCompressPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompressPassword.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtCompressPassword2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompressPassword2.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub ckCompressRemoveOriginalFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCompressRemoveOriginalFiles.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtRemoteDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemoteDir.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtCopyFolderName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCopyFolderName.TextChanged
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' Only SFTP (index 1) shows the key-exchange label and combo. Hiding them does not reset the
    ''' selection, so a chosen algorithm stays stored when the type is switched away and back.
    ''' </summary>
    Private Sub cboFTPType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFTPType.SelectedIndexChanged
        'since key exchange algorithms are only needed for sftp, we need to add the option to the frmBackup
        If cboFTPType.SelectedIndex = 1 Then
            lblKeyAlgorithm.Visible = True
            cboKeyAlgorithm.Visible = True
        Else
            lblKeyAlgorithm.Visible = False
            cboKeyAlgorithm.Visible = False
        End If
        cmdSave.Enabled = True
    End Sub
    Private Sub cboKeyAlgorithm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKeyAlgorithm.SelectedIndexChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtFTPAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPAddress.TextChanged
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' Blocks typed characters other than digits and control characters such as backspace. Ctrl+V
    ''' arrives as a control character, so pasted text gets through; the Integer.Parse calls in the
    ''' FTP tests report any non-numeric port.
    ''' </summary>
    Private Sub txtFTPPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFTPPort.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtFTPPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPPort.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtFTPUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPUser.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtFTPPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPPassword.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtFTPUploadPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPUploadPath.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtNotifyOutboundServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifyOutboundServer.TextChanged
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' Same digit filter for the SMTP port. The later Convert.ToInt16 still sees any pasted
    ''' non-digits or large values.
    ''' </summary>
    Private Sub txtNotifyOutboundPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNotifyOutboundPort.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtNotifyOutboundPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifyOutboundPort.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtNotifyUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifyUserName.TextChanged
        cmdSave.Enabled = True
    End Sub

    Private Sub txtNotifyPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifyPassword.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtNotifySender_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifySender.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtNotifyEmailSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifyEmailSubject.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtNotifyEmailTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifyEmailTo.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub optRemoveNumberofCopies_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRemoveNumberofCopies.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub udRemoveCopies_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udRemoveCopies.ValueChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub udRemoveDays_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udRemoveDays.ValueChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub optRemoveAltNumberofCopies_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRemoveAltNumberofCopies.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub udRemoveAltCopies_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udRemoveAltCopies.ValueChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub optRemoveAltNumberofDaysOld_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRemoveAltNumberofDaysOld.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub udRemoveAltDays_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udRemoveAltDays.ValueChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub optRemoveNumberofDaysOld_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRemoveNumberofDaysOld.CheckedChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        cmdSave.Enabled = True
    End Sub
    Private Sub txtNotifyEmailsOnError_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotifyEmailsOnError.TextChanged
        cmdSave.Enabled = True
    End Sub
    ''' <summary>
    ''' A date picker for the start date (cmdPickDate1) or the end date (cmdPickDate2); the picked day
    ''' goes into the box in its MM/dd/yyyy mask.
    ''' </summary>
    Private Sub cmdPickDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPickDate1.Click, cmdPickDate2.Click
        ' Any sender other than cmdPickDate2 targets the start date box.
        Dim txtTarget As MaskedTextBox = txtTaskStartDate
        If sender Is cmdPickDate2 Then txtTarget = txtTaskEndsOn
        ' The form, picker and button are built for this one dialog, and the Using block disposes
        ' all three when it closes.
        Using frmPick As New Form, dtpPick As New DateTimePicker, cmdPickOK As New Button
            dtpPick.Format = DateTimePickerFormat.Short
            ' A current value is loaded only if it parses as a date. Otherwise the picker keeps
            ' its default, the current date.
            If IsDate(txtTarget.Text) Then dtpPick.Value = CDate(txtTarget.Text)
            dtpPick.SetBounds(8, 8, 150, 20)
            cmdPickOK.Text = "OK"
            cmdPickOK.SetBounds(166, 7, 60, 23)
            ' Giving the button a DialogResult closes the modal form with OK. Closing it from the
            ' title bar returns Cancel and leaves the box unchanged.
            cmdPickOK.DialogResult = DialogResult.OK
            frmPick.Text = "Pick a Date"
            frmPick.FormBorderStyle = FormBorderStyle.FixedToolWindow
            frmPick.StartPosition = FormStartPosition.CenterParent
            frmPick.ClientSize = New Size(234, 38)
            frmPick.Controls.Add(dtpPick)
            frmPick.Controls.Add(cmdPickOK)
            frmPick.AcceptButton = cmdPickOK
            ' Writing the text raises the box's TextChanged handler, which enables saving and
            ' marks the scheduled task as changed.
            If frmPick.ShowDialog(Me) = DialogResult.OK Then txtTarget.Text = Format(dtpPick.Value, "MM/dd/yyyy")
        End Using
    End Sub
    ''' <summary>
    ''' Checks the SMTP entries, then connects, logs in and sends a fixed test message to one
    ''' recipient field. Each failure stage shows its own message, and the Smtp object is disposed
    ''' on every path after it is created.
    ''' </summary>
    Private Sub cmdNotifyTestOutbound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotifyTestOutbound.Click
        Dim smail As Rebex.Net.Smtp
        Dim msgStatus As String
        ' first..do you have everthing you need?
        If txtNotifyOutboundPort.Text = "" Then
            MsgBox("In order to test the email communications, we need to know which port (usually port 25) your email server communicates on")
            Exit Sub
        End If
        If txtNotifyOutboundServer.Text = "" Then
            MsgBox("In order to test the email communications, we need to know the name of your email server (usually mail.something.com)")
            Exit Sub
        End If
        If txtNotifyUserName.Text = "" Then
            MsgBox("In order to test the email communications, we need to know the user name for this email account")
            Exit Sub
        End If
        If txtNotifyPassword.Text = "" Then
            MsgBox("In order to test the email communications, we need to know the password for this email account")
            Exit Sub
        End If
        ' At least one of the two recipient boxes must be filled, and at least one must contain
        ' "@". For example, To left blank with "ops@host" in the error list passes both checks.
        If txtNotifyEmailTo.Text = "" And txtNotifyEmailsOnError.Text = "" Then
            MsgBox("In order to test the email communications, we need to know what email address you would like to send to")
            Exit Sub
        End If
        If Not txtNotifyEmailTo.Text.Contains("@") And Not txtNotifyEmailsOnError.Text.Contains("@") Then
            MsgBox("In order to test the email communications, we need to know what VALID email address you would like to send to")
            Exit Sub
        End If
        If txtNotifySender.Text = "" Then
            MsgBox("In order to test the email communications, we need to know what email address you would like to to use as the 'Sender' address")
            Exit Sub
        End If
        If Not txtNotifySender.Text.Contains("@") Then
            MsgBox("In order to test the email communications, we need you to use a valid 'sender' address")
            Exit Sub
        End If
        'get the objects ready
        smail = New Rebex.Net.Smtp
        Dim msg As MailMessage = New MailMessage

        'login to the account
        Try
            ' Convert.ToInt16 throws for ports above 32767, such as "40000". Because that happens
            ' inside this Try, it is reported under the login error title.
            smail.Connect(txtNotifyOutboundServer.Text, Convert.ToInt16(txtNotifyOutboundPort.Text))
            smail.Login(txtNotifyUserName.Text, txtNotifyPassword.Text)
        Catch ex As Exception
            ' A failed connect or login disposes the object and ends the test before any message
            ' is built.
            smail.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error Logging into smtp mail server")
            Return
        End Try

        ' build/populate the message
        msg = New MailMessage
        msg.Subject = "SELRABEX Backup Test Message"
        msg.BodyText = "Hi There!" & vbCrLf & vbTab _
                & "This message was sent as a test message from the SELRABEX automatic backup program. Hopefully, you are the one who hit the 'test' button from within the backup notify tab, in which case this message "
        msg.BodyText += "doesn't come as a suprise to you. If you are reading this message...well...it worked! Have a great day!" & vbCrLf & "SELRABEX Backup Pro"

        ' The same sender address is used for both the From and Sender headers.
        msg.From = txtNotifySender.Text
        msg.Sender = txtNotifySender.Text
        ' The To box is used whenever it is non-empty. The error-notification list is used only
        ' when To is blank.
        If txtNotifyEmailTo.Text <> "" Then
            msg.To = txtNotifyEmailTo.Text
        Else
            msg.To = txtNotifyEmailsOnError.Text
        End If

        'send the message
        Try

            ' The Finally block disposes the Smtp object whether or not the send succeeded.
            smail.Send(msg)
            MsgBox("Message was sent successfully!")

        Catch ex As Exception
            MsgBox("Error sending message" & vbCrLf & ex.Message)
        Finally
            smail.Dispose()
        End Try

    End Sub
End Class
