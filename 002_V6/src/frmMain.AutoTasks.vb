' Runs the unattended tasks named on the command line and, for eligibility responses, downloads
' carrier files over plain FTP, FTP with implicit TLS, or SFTP. tmrAutoRunTasks_Tick hands the
' arguments to RunAutoTasks. RunAutoTasks either opens another form after setting a global ID, or
' calls CheckEligibilityResponses or ImportReportsFromDownloadFolder directly, and then arms
' tmrAutoClose to end the program a few ticks later. CheckEligibilityResponses walks the carrier
' settings table and connects and logs in with the shared ftpClient or sftpClient. It lists each
' configured remote folder through GetRemoteFileList, downloads the matching files and finally
' imports them. Both client fields must be created before CheckEligibilityResponses runs, and
' DropConnection and GetRemoteFileList work on whichever client the current carrier uses.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.AccessControl
Imports Newtonsoft.Json
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.ComTypes
Imports Rebex.IO
Imports System.Math
Imports Rebex.Security.Cryptography
Imports Rebex
Imports System.Net.Mail
Imports Rebex.Net
Imports System.Threading
Imports Ionic.Zip
Imports System.Security.Cryptography.X509Certificates

Imports Microsoft.Win32.TaskScheduler

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts tmrAutoClose ticks since RunAutoTasks reset it to 0; the program closes once the
    ''' count passes 2.
    ''' </summary>
    Private iAutoCloseMinutes As Integer

    ' Ftp Client:
    Private sftpClient As Rebex.Net.Sftp
    ''' <summary>
    ''' Both clients are created only in the -CKELR branch of RunAutoTasks and are Nothing until
    ''' then. They are reused for every carrier, being connected and disconnected once per settings
    ''' row.
    ''' </summary>
    Private ftpClient As Rebex.Net.Ftp

    ''' <summary>
    ''' Enabled only by RunAutoTasks; each tick either closes the form or advances
    ''' iAutoCloseMinutes.
    ''' </summary>
    Friend WithEvents tmrAutoClose As System.Windows.Forms.Timer

    ''' <summary>
    ''' Shows the VB default instance of frmEligibilityResults, so repeated clicks reuse the same
    ''' form while it stays open.
    ''' </summary>
    Private Sub cmdEligibilityResults_Click(sender As Object, e As EventArgs) Handles cmdEligibilityResults.Click
        frmEligibilityResults.Show()
    End Sub

    Private Sub tmrAutoClose_Tick(sender As Object, e As EventArgs) Handles tmrAutoClose.Tick
        ' Worked example: after RunAutoTasks sets the count to 0, ticks one to three raise it to
        ' 1, 2 and 3, and the fourth tick sees 3 > 2 and closes the form.
        If iAutoCloseMinutes > 2 Then
            WriteToAgentLog("Closing Validator Program after Auto Task", 1)
            ' Stopped before Close so the timer does not keep firing while the form closes.
            tmrAutoClose.Enabled = False
            Me.Close()
        Else
            iAutoCloseMinutes += 1
        End If
    End Sub

    ''' <summary>
    ''' Runs, once, the task the command line names: -B&lt;jobID&gt; (frmBackup runs the backup job and
    ''' closes the program), -CKMAIL (frmMail imports the mail and closes), -CKELG&lt;scheduleID&gt;
    ''' (frmEligibility runs the schedule and closes the program), -CKELR (eligibility responses
    ''' from the carriers' FTP sites) and -CKDOWNLOADS (the reports in the download folder).
    ''' DBNAME= was read in Load; -UPDAL is only recognised there (it skips the login) and runs
    ''' nothing. After a mail check and after the tasks this form runs itself, tmrAutoClose closes
    ''' the program; so does a job or schedule ID that is not a number.
    ''' </summary>
    Private Sub tmrAutoRunTasks_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutoRunTasks.Tick
        ' Disabled first so the command line tasks run once, instead of again at every interval of
        ' the timer.
        tmrAutoRunTasks.Enabled = False
        RunAutoTasks(Environment.GetCommandLineArgs)
    End Sub

    ''' <summary>
    ''' The tasks of tmrAutoRunTasks_Tick for the given command line (element 0 is the program).
    ''' </summary>
    Private Sub RunAutoTasks(ByVal ArgString() As String)
        ' Shared TryParse target of the -B and -CKELG branches; it holds the parsed job or
        ' schedule ID.
        Dim iID As Integer
        ' Stays False for a valid -B or -CKELG, so in those cases only the opened form decides
        ' when the program ends.
        Dim blnAutoClose As Boolean = False

        ' Starts at 1 to skip the program path; every argument is handled in order, so several
        ' tasks on one command line all start in the same pass.
        For i As Integer = 1 To UBound(ArgString)
            ' Upper-cased only for the prefix tests; the ID is cut from the original argument,
            ' which gives the same digits.
            Dim strArg As String = ArgString(i).ToUpper()
            If strArg.StartsWith("-B") Then
                ' Substring(2) drops the -B prefix: -B12 yields 12, while -B alone or -Bx fails
                ' TryParse and leads to the auto close instead.
                If Integer.TryParse(ArgString(i).Substring(2), iID) Then
                    WriteToAgentLog("Starting backup job " & iID, 4)
                    ' Set before Show so the global already holds the job when frmBackup opens.
                    gloBackupID = iID
                    frmBackup.Show()
                Else
                    WriteToAgentLog("Invalid backup job ID in " & ArgString(i), 0)
                    blnAutoClose = True
                End If
            ElseIf strArg.StartsWith("-CKMAIL") Then
                WriteToAgentLog("Checking mail", 4)
                ' Set before frmMail is made a child of this form and shown, so the flag is in
                ' place when it opens.
                gloAutoMailCheck = "MAIL"
                frmMail.MdiParent = Me
                frmMail.Show()
                blnAutoClose = True
            ElseIf strArg.StartsWith("-CKELG") Then
                ' Substring(6) drops the six characters of -CKELG: -CKELG7 yields 7.
                If Integer.TryParse(ArgString(i).Substring(6), iID) Then
                    WriteToAgentLog("Starting eligibility schedule " & iID, 4)
                    gloAutoELGCheck = iID
                    frmEligibility.Show()
                Else
                    WriteToAgentLog("Invalid eligibility schedule ID in " & ArgString(i), 0)
                    blnAutoClose = True
                End If
            ElseIf strArg.StartsWith("-CKELR") Then
                WriteToAgentLog("Checking eligibility responses", 4)
                ' Fresh clients are created for each -CKELR argument right before
                ' CheckEligibilityResponses, which with DropConnection and GetRemoteFileList needs
                ' both fields set.
                ftpClient = New Rebex.Net.Ftp
                sftpClient = New Rebex.Net.Sftp
                CheckEligibilityResponses()
                blnAutoClose = True
            ElseIf strArg.StartsWith("-CKDOWNLOADS") Then
                WriteToAgentLog("Importing Reports From Download Folder", 4)
                ImportReportsFromDownloadFolder()
                blnAutoClose = True
            End If
        Next

        ' Resetting the count here makes the countdown in tmrAutoClose_Tick always start from 0
        ' ticks.
        If blnAutoClose Then
            iAutoCloseMinutes = 0
            tmrAutoClose.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Downloads eligibility response files from every carrier whose settings row has X_METHOD 0,
    ''' then imports them if any arrived. For each carrier it picks the protocol from FTP_TYPE,
    ''' connects and logs in. It then lists each remote folder configured in
    ''' ELIGIBILITY_FTP_DOWNLOADS, downloads the matching files into the download folder and
    ''' disconnects. A failure at the port, connection or login stage only skips that carrier.
    ''' </summary>
    Private Sub CheckEligibilityResponses()
        Dim sDestinationFile As String = ""
        ' Starts with one empty slot and grows by one per downloaded file, so UBound equals the
        ' number of files downloaded: after two downloads it is 2. It is never reset between
        ' carriers, so it counts across all of them.
        Dim sDestinations(0) As String
        Dim downFile As String = ""
        Dim hostName = ""
        Dim lstRemoteFiles As List(Of String)
        Dim sPattern As String = ""
        Dim blnSecure As Boolean = False
        Dim blnSecureImplicit As Boolean
        Dim iPort As Integer = 0
        Dim sUser As String = ""
        Dim sUpPath As String = ""
        Dim newPwd As String
        Dim X = 0
        Dim y = 0
        lstRemoteFiles = New List(Of String)

        Dim dt_ELIG_CARRIER_SETTINGS As New DataTable

        ' rSettings(1) is taken as the download folder; when it does not exist, the fixed
        ' ProgramData folder is used and created if needed.
        sDestinationFile = rSettings(1).ToString
        If Directory.Exists(sDestinationFile) = False Then
            sDestinationFile = WinPath("C:\ProgramData\SELRABEX\V6\Downloads\")
            If Directory.Exists(sDestinationFile) = False Then
                Directory.CreateDirectory(sDestinationFile)
            End If
        Else
            ' Downloaded files are saved as folder & name, so the configured path needs its
            ' trailing separator; the fallback path already ends with one.
            sDestinationFile = EndingSlash(sDestinationFile)
        End If

        ' Only carriers with X_METHOD 0 are read, from the database named in gloV6DBName. On a
        ' SqlException the message is shown and the table stays empty, so the carrier loop does
        ' nothing and no import follows.
        Using cmmd = New SqlCommand("SELECT [CAR_ABBR],[CAR_NAME],[CONTRACTOR],[TEST_PROD],[X_METHOD],[FTP_TYPE],[SFTP_ALGO],[FTP_ADDR],[FTP_PORT],[FTP_USER],[FTP_PASS],[FTP_UPPATH],[FTP_DOWNPATH] FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_CARRIER_SETTINGS] WHERE [X_METHOD] = 0", cnSQL)
            Try
                Using rdr = cmmd.ExecuteReader()
                    If rdr.HasRows Then
                        dt_ELIG_CARRIER_SETTINGS.Load(rdr)
                    End If
                    rdr.Close()
                End Using
            Catch exSQL As SqlException
                MsgBox(exSQL.Message)
            End Try
        End Using

        For x = 0 To dt_ELIG_CARRIER_SETTINGS.Rows.Count - 1
            ' FTP_TYPE 2 means FTP over implicit TLS, 1 means SFTP and anything else plain FTP;
            ' the 0 and 1 assigned below convert to False and True.
            If dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_TYPE").ToString = "2" Then
                blnSecure = 0
                blnSecureImplicit = 1
            ElseIf dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_TYPE").ToString = "1" Then
                blnSecure = 1
                blnSecureImplicit = 0
            Else
                blnSecure = 0
                blnSecureImplicit = 0
            End If
            sUpPath = dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_UPPATH").ToString()
            ' A carrier with no user or no password is skipped before any connection is tried.
            If dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString = "" Or dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PASS").ToString = "" Then
                Continue For
            End If
            ' open connection
            Try
                ' A non-numeric or empty FTP_PORT falls back to 22 for every protocol. A numeric
                ' value that is not a whole number, such as 21.5, makes Integer.Parse throw, and
                ' the carrier is skipped.
                If IsNumeric(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PORT")) Then
                    iPort = Integer.Parse(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PORT"))
                Else
                    iPort = 22
                End If
            Catch ex As Exception
                WriteToAgentLog("Invalid Port: " & ex.Message, 1)
                Continue For
            End Try
            Try
                WriteToAgentLog("Attempting Connection to: " & dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_ADDR").ToString, 4)
                ' blnSecure selects SFTP; within FTP, blnSecureImplicit selects an implicit TLS
                ' connection whose certificate CustomVerifier checks.
                If blnSecure = False Then
                    If blnSecureImplicit = True Then
                        ftpClient.Settings.SslServerCertificateVerifier = New CustomVerifier()
                        ftpClient.Connect(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_ADDR").ToString, iPort, SslMode.Implicit)
                    Else
                        ftpClient.Connect(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_ADDR").ToString, iPort)
                    End If
                Else
                    ' SFTP_ALGO values 1 to 4 set a single key exchange choice, and any other
                    ' value lets the client try all of them. Any exception here lands in the Catch
                    ' below and skips the carrier.
                    Select Case (dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("SFTP_ALGO"))
                        Case 1
                            sftpClient.Settings.SshParameters.KeyExchangeAlgorithms = SshKeyExchangeAlgorithm.DiffieHellmanGroup1SHA1
                        Case 2
                            sftpClient.Settings.SshParameters.KeyExchangeAlgorithms = SshKeyExchangeAlgorithm.DiffieHellmanGroup14SHA1
                        Case 3
                            sftpClient.Settings.SshParameters.KeyExchangeAlgorithms = SshKeyExchangeAlgorithm.DiffieHellmanGroupExchangeSHA1
                        Case 4
                            sftpClient.Settings.SshParameters.KeyExchangeAlgorithms = SshKeyExchangeAlgorithm.None
                        Case Else
                            sftpClient.Settings.SshParameters.KeyExchangeAlgorithms = SshKeyExchangeAlgorithm.All  ' It tries all
                    End Select
                    sftpClient.Settings.SshParameters.Compression = False  ' disable compression
                    sftpClient.Connect(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_ADDR").ToString, iPort)  ' make the connection
                End If
            Catch ex As Exception
                WriteToAgentLog("Connection Attempt Failed: " & ex.Message, 1)
                Continue For
            End Try
            ' login:
            Try
                WriteToAgentLog("Attempting Login for User:" & dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString, 4)
                If blnSecure = False Then
                    ftpClient.Login(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString(), dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PASS").ToString())
                Else
                    ' This inner Try handles only a server demand for a new password; any other
                    ' SFTP login failure is logged, the connection dropped and the next carrier
                    ' tried.
                    Try
                        sftpClient.Login(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString(), dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PASS").ToString())
                    Catch ex As SftpException
                        Dim exception2 As Rebex.Net.SshException = TryCast(ex.InnerException, Rebex.Net.SshException)
                        If exception2 IsNot Nothing AndAlso exception2.Status = Rebex.Net.SshExceptionStatus.ChangePasswordRequest Then
                            newPwd = ""
                            ' The result decides which password the retry below uses. Only the
                            ' in-memory row is updated, and a server rejection throws into the
                            ' outer Catch, which logs it and skips the carrier.
                            Select Case (sftpClient.Session.ChangePassword(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString(), dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PASS").ToString(), newPwd))
                                Case Rebex.Net.SshPasswordChangeResult.PasswordChanged
                                    sftpClient.Session.Authenticate(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString(), newPwd)
                                    dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PASS") = newPwd
                                    ' password was changed successfully, Authenticate() may be called with new password now
                                Case Rebex.Net.SshPasswordChangeResult.PasswordUpdateRequired
                                    dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PASS") = newPwd
                                    ' password update required before accessing the server (password to be updated: newPwd)
                                Case Rebex.Net.SshPasswordChangeResult.RejectedByServer
                                    Throw New ApplicationException("Unable to change password")
                                    ' the server did not accept the password change request
                            End Select
                            ' The session is rebuilt and the login repeated with the row's
                            ' FTP_PASS after the change; if this second attempt fails, the outer
                            ' Catch handles it.
                            sftpClient.Disconnect()
                            sftpClient.Connect(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_ADDR").ToString, iPort)
                            sftpClient.Login(dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString(), dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_PASS").ToString())
                        Else
                            WriteToAgentLog("Login for User:" & dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_USER").ToString & " failed: " & ex.Message, 0)
                            DropConnection(blnSecure)
                            Continue For
                        End If
                    End Try

                End If
            Catch ex As Exception
                ' Covers plain FTP login errors and anything thrown during the password change or
                ' the repeated login. DropConnection checks IsConnected, so it works whatever
                ' state the failure left.
                WriteToAgentLog("Failure logging onto " & dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("FTP_ADDR").ToString & ": " & ex.Message, 0)
                DropConnection(blnSecure)
                Continue For
            End Try
            WriteToAgentLog("Login Successful", 4)
            Dim dt_ELIG_FTP_DOWNLOADS As New DataTable
            ' Remote folders for this carrier are matched on CAR_ABBR. A SqlException shows its
            ' message and leaves the table empty, so nothing is listed, but the client is still
            ' disconnected below.
            Using cmd_dt_ELIG_FTP_DOWNLOADS = New SqlCommand("SELECT * FROM ELIGIBILITY_FTP_DOWNLOADS WHERE CARRIER=@CAR", cnSQL)
                cmd_dt_ELIG_FTP_DOWNLOADS.Parameters.AddWithValue("@CAR", dt_ELIG_CARRIER_SETTINGS.Rows(x).Item("CAR_ABBR").ToString)
                Try
                    Using sqlReader = cmd_dt_ELIG_FTP_DOWNLOADS.ExecuteReader
                        dt_ELIG_FTP_DOWNLOADS.Load(sqlReader)
                    End Using
                Catch exSQL As SqlException
                    MsgBox(exSQL.Message)
                End Try
            End Using

            ' loop for multiple remote folder structures
            If dt_ELIG_FTP_DOWNLOADS.Rows.Count > 0 Then
                For i = 0 To dt_ELIG_FTP_DOWNLOADS.Rows.Count - 1
                    ' When REMOTE_PATH is empty, no directory change happens and the current
                    ' remote directory is listed. The list is emptied first, so it stays empty
                    ' when ChangeDirectory or the listing throws.
                    lstRemoteFiles.Clear()
                    ' A relative REMOTE_PATH is resolved from the directory left by the previous
                    ' row, since the session is not reset between rows.
                    If dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("REMOTE_PATH").ToString() <> "" Then
                        WriteToAgentLog("Attempting to Change Remote Path To:" & dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("REMOTE_PATH").ToString, 4)
                        Try
                            If blnSecure = False Then
                                ftpClient.ChangeDirectory(dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("REMOTE_PATH").ToString())
                            Else
                                sftpClient.ChangeDirectory(dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("REMOTE_PATH").ToString())
                            End If
                            GetRemoteFileList(lstRemoteFiles, blnSecure)
                        Catch ex As Exception
                            WriteToAgentLog(ex.Message, 0)
                        End Try
                    Else
                        Try
                            GetRemoteFileList(lstRemoteFiles, blnSecure)
                        Catch ex As Exception
                            WriteToAgentLog(ex.Message, 0)
                        End Try
                    End If
                    WriteToAgentLog(lstRemoteFiles.Count & " files found total", 4)
                    If lstRemoteFiles.Count > 0 Then
                        For y = 0 To lstRemoteFiles.Count - 1
                            'looop through files
                            If dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("REMOTE_PATTERN").ToString() = "" Then
                                sPattern = "*"
                            Else
                                sPattern = dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("REMOTE_PATTERN").ToString
                            End If
                            ' Example: REMOTE_PATTERN *.txt under VB Like matches resp1.txt but
                            ' not resp1.csv; an empty pattern becomes *, which matches every name.
                            If lstRemoteFiles(y).ToString Like sPattern Then
                                Try
                                    ' download file
                                    WriteToAgentLog("Downloading file " & lstRemoteFiles(y).ToString(), 4)
                                    If blnSecure = False Then
                                        ' The bare remote name is resolved against the current
                                        ' remote directory. The local file is the download folder
                                        ' joined with that name, so equal names from different
                                        ' folders or carriers land on the same local path.
                                        ftpClient.GetFile(lstRemoteFiles(y).ToString(), sDestinationFile & lstRemoteFiles(y).ToString())
                                        ' The server copy is deleted only after GetFile returned
                                        ' and only when DELETE_FILE is 1; a failed delete is
                                        ' logged at level 2, and the file still counts as
                                        ' downloaded.
                                        If dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("DELETE_FILE").ToString() = "1" Then
                                            WriteToAgentLog("Deleting file from server" & lstRemoteFiles(y).ToString(), 4)
                                            Try
                                                ftpClient.DeleteFile(lstRemoteFiles(y).ToString())
                                            Catch ex As Exception
                                                WriteToAgentLog("Error Deleting File:" & lstRemoteFiles(y).ToString & ": " & ex.Message, 2)
                                            End Try
                                        End If
                                    Else
                                        sftpClient.GetFile(lstRemoteFiles(y).ToString(), sDestinationFile & lstRemoteFiles(y).ToString())
                                        If dt_ELIG_FTP_DOWNLOADS.Rows(i).Item("DELETE_FILE").ToString() = "1" Then
                                            WriteToAgentLog("Deleting file from server" & lstRemoteFiles(y).ToString(), 4)
                                            Try
                                                sftpClient.DeleteFile(lstRemoteFiles(y).ToString())
                                            Catch ex As Exception
                                                WriteToAgentLog("Error Deleting File:" & lstRemoteFiles(y).ToString & ": " & ex.Message, 2)
                                            End Try
                                        End If
                                    End If
                                    ' Reached only when GetFile succeeded, so a download error
                                    ' skips both the deletion and the count.
                                    ReDim Preserve sDestinations(UBound(sDestinations) + 1)
                                    sDestinations(UBound(sDestinations)) = sDestinationFile & lstRemoteFiles(y).ToString()
                                Catch ex As Exception
                                    WriteToAgentLog(ex.Message & " while downloading " & lstRemoteFiles(y).ToString(), 0)
                                End Try
                            End If  ' end if like
                        Next
                    End If
                Next
            End If
            ' Logs the running total in sDestinations, which includes files from earlier carriers.
            WriteToAgentLog(UBound(sDestinations) & " files downloaded", 4)
            WriteToAgentLog("Disconnecting FTP", 4)
            If blnSecure = False Then
                ftpClient.Disconnect()
            Else
                sftpClient.Disconnect()
            End If
        Next

        ' The import runs once for all carriers, and only when at least one file was downloaded.
        If UBound(sDestinations) > 0 Then
            WriteToAgentLog("Importing Reports From Download Folder", 4)
            ImportReportsFromDownloadFolder()
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Disconnects whichever client blnUseSecure selects, only if it is still connected. It logs a
    ''' failure instead of throwing, so callers can use it inside their Catch blocks before moving
    ''' to the next carrier.
    ''' </summary>
    Private Sub DropConnection(ByVal blnUseSecure As Boolean)
        Try
            If blnUseSecure = False Then
                If ftpClient.IsConnected Then ftpClient.Disconnect()
            Else
                If sftpClient.IsConnected Then sftpClient.Disconnect()
            End If
        Catch ex As Exception
            WriteToAgentLog("Disconnect Failed: " & ex.Message, 1)
        End Try
    End Sub

    ' GetRemoteFileList:  returns a list of all files through sftp or ftp
    Private Sub GetRemoteFileList(ByRef lstRemoteFiles As List(Of String), ByVal blnUseSecure As Boolean)
        Dim colItems As Rebex.Net.FtpItemCollection
        Dim aftpColl As IAsyncResult
        Dim colitemssftp As Rebex.Net.SftpItemCollection
        Dim aftpCollSftp As IAsyncResult

        ' Cleared again so the list holds only this listing, even if the caller passes in a filled
        ' one.
        lstRemoteFiles.Clear()

        If blnUseSecure = False Then
            colItems = Nothing
            Try
                ' start asynchronous operation
                aftpColl = ftpClient.BeginGetList(Nothing, Nothing)

                ' do work simulation, report progress
                While Not aftpColl.IsCompleted
                    ' The listing runs asynchronously while this loop keeps the message queue
                    ' pumped, so the form stays responsive; other events and timers of the form
                    ' can run before the listing ends.
                    Application.DoEvents()
                    Thread.Sleep(1)
                End While

                ' get result
                colItems = ftpClient.EndGetList(aftpColl)
                ' Sorted before filtering, so the download loop visits files in the collection's
                ' sort order.
                colItems.Sort()
            Catch ex As Exception
                ' Rethrown unchanged so that CheckEligibilityResponses logs the error and leaves
                ' that folder's list empty.
                Throw
            End Try

            ' A failed listing is rethrown above, so the caller's Catch sees the error.
            For i = 0 To colItems.Count - 1
                ' Keeps only plain files: the . and .. entries, names starting with <<,
                ' directories and links are left out, and only bare names are added.
                If (colItems(i).Name <> ".") And colItems(i).Name <> ".." And Not colItems(i).Name.StartsWith("<<") Then
                    ' skip parent and this directory
                    If colItems(i).IsDirectory Then
                        Continue For
                    ElseIf colItems(i).IsLink Then
                        Continue For
                    End If
                    lstRemoteFiles.Add(colItems(i).Name)
                End If
            Next
        Else
            ' Same polling, sorting and filtering as the FTP branch, using the SFTP client's item
            ' collection.
            colitemssftp = Nothing
            Try
                ' start asynchronous operation
                aftpCollSftp = sftpClient.BeginGetList(Nothing, Nothing, Nothing)

                ' do work simulation, report progress
                While Not aftpCollSftp.IsCompleted
                    Application.DoEvents()
                    Thread.Sleep(1)
                End While

                ' get result
                colitemssftp = sftpClient.EndGetList(aftpCollSftp)
                colitemssftp.Sort()
            Catch ex As Exception
                Throw
            End Try

            ' A failed listing is rethrown above, so the caller's Catch sees the error.
            For i = 0 To colitemssftp.Count - 1
                If (colitemssftp(i).Name <> ".") And colitemssftp(i).Name <> ".." And Not colitemssftp(i).Name.StartsWith("<<") Then
                    ' skip parent and this directory
                    If colitemssftp(i).IsDirectory Then
                        Continue For
                    ElseIf colitemssftp(i).IsLink Then
                        Continue For
                    End If
                    lstRemoteFiles.Add(colitemssftp(i).Name)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Certificate check used only for implicit TLS FTP connections. It validates the chain against
    ''' the host's common name with no relaxed options and returns Accept only when the result is
    ''' valid; otherwise it returns Other.
    ''' </summary>
    Private Class CustomVerifier
        Implements ICertificateVerifier

        Public Function Verify(socket As Rebex.Net.TlsSocket, commonName As String, certChain As Rebex.Security.Certificates.CertificateChain) As TlsCertificateAcceptance Implements ICertificateVerifier.Verify
            ' only a valid certificate chain is accepted
            Dim res As Rebex.Security.Certificates.ValidationResult = certChain.Validate(commonName, Rebex.Security.Certificates.ValidationOptions.None)
            If res.Valid Then
                Return TlsCertificateAcceptance.Accept
            Else
                Return TlsCertificateAcceptance.Other
            End If
        End Function
    End Class

    ''' <summary>
    ''' Shows the default instance of frmERASplitter without making it an MDI child of this form,
    ''' unlike frmMail.
    ''' </summary>
    Private Sub mnuERASplitter_Click(sender As Object, e As EventArgs) Handles mnuERASplitter.Click
        frmERASplitter.Show()
    End Sub

    Private Sub mnuCategorizePayments_Click(sender As Object, e As EventArgs)
        frmCategorizePayments.Show()
    End Sub
End Class
