Partial Public Class frmBackup
    Inherits Form

    Function RunBackup(ByVal iBackupUID As Integer, Optional ByVal blnAutomaticmode As Boolean = False) As Integer
        Dim dtJobInfo As New DataTable(conTableName)

        Dim i As Integer
        Dim sSelect As String

        'variable to save our filenames
        Dim sFilenames(), sZipFileNames(), sTempFileNames, sDBNames() As String
        'variable to store the current run id of the reports
        Dim iRuns() As Integer
        Dim iCount As Integer

        sSelect = ""
        sTempFileNames = ""
        ReDim sZipFileNames(0)
        ReDim asBackupErrors(0)
        'reset globale variables just to be certain
        iRunID = -1
        blnCancel = False
        'redim iRuns
        ReDim iRuns(0)

        'minimize if we're automatic
        If blnAutomaticmode = True Then
            WindowState = FormWindowState.Minimized
        End If

        lstCurrentActivity.Items.Clear()

        'load the backup job
        Using cmd As New SqlClient.SqlCommand("SELECT * FROM BACKUP_JOBS WHERE UID=@UID", cnSQL)
            cmd.Parameters.AddWithValue("@UID", iBackupUID)
            Try
                Using rdr = cmd.ExecuteReader()
                    If rdr.HasRows Then
                        'strat by loading the data into the table
                        dtJobInfo.Load(rdr)
                    Else
                        lstCurrentActivity.Items.Add("The backup Job with ID: " & iBackupUID & " could not be found in the database, and thus cannot be run")
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                        Return UBound(asBackupErrors)
                    End If
                End Using
            Catch ex As Exception
                lstCurrentActivity.Items.Add("Error Reading Backup Job: " & ex.Message)
                lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                Return UBound(asBackupErrors)
            End Try
        End Using

        Application.DoEvents()
        If blnCancel = True Then
            CancelBackup()
            Return UBound(asBackupErrors)
        End If

        'put the backup job into a datarow
        Dim dtPrimaryRow As DataRow

        dtPrimaryRow = dtJobInfo.Rows(0)

        'create the log entry in the log. This will give us the runid to update the log later with the final information
        sSelect = "INSERT INTO [Backup_Logs] ([Backup_UID],[Backup_Run_Method],[Backup_Run_Date],[Backup_Run_CPU],[Backup_Log])"
        sSelect = sSelect & " VALUES (@Backup_UID,@Backup_Run_Method,@Backup_Run_Date,@Backup_Run_CPU,@Backup_Log);" & vbNewLine
        sSelect = sSelect & "SELECT @@IDENTITY"

        Using cmd As New SqlClient.SqlCommand(sSelect, cnSQL)
            cmd.Parameters.AddWithValue("@Backup_UID", iBackupUID)
            If blnAutomaticmode = True Then
                cmd.Parameters.AddWithValue("@Backup_Run_Method", "A")
            Else
                cmd.Parameters.AddWithValue("@Backup_Run_Method", "M")
            End If
            cmd.Parameters.AddWithValue("@Backup_Run_Date", Now())
            cmd.Parameters.AddWithValue("@Backup_Run_CPU", My.Computer.Name.ToUpper)
            cmd.Parameters.AddWithValue("@Backup_Log", "Initiated")
            Try
                iRunID = cmd.ExecuteScalar()
            Catch ex As Exception
                MsgBox(ex.Message)
                lstCurrentActivity.Items.Add("Error Creating Backup Log: " & ex.Message)
                lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                Return UBound(asBackupErrors)
            End Try
        End Using

        lstCurrentActivity.Items.Add("Initiating Backup Job: " & dtPrimaryRow(conDescField).ToString)
        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1

        'create an array of the databases that need to be backedup
        Try
            ReDim sDBNames(0)
            Select Case dtPrimaryRow("BackupType")
                Case 2
                    'erase the db list we started with (fresh array)
                    lstCurrentActivity.Items.Add("Backing up the following SQL Databases")
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                    sDBNames = dtPrimaryRow("Databases").ToString.Split(Chr(30))
                    'loop thru and display our databases
                    For i = 0 To UBound(sDBNames)
                        If sDBNames(i).ToString.Trim <> "" Then
                            lstCurrentActivity.Items.Add("[" & sDBNames(i).ToString & "]")
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        End If
                    Next
                Case 1
                    lstCurrentActivity.Items.Add("Backing up ALL SQL Databases")
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                    'loop thru and display our databases
                    For i = 0 To lstDatabases.Items.Count - 1
                        'redim our database array
                        ReDim Preserve sDBNames(i)
                        'now, save the name of the database in the database array
                        sDBNames(i) = lstDatabases.Items(i).ToString
                        lstCurrentActivity.Items.Add("[" & sDBNames(i).ToString & "]")
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                    Next
                Case Else
                    lstCurrentActivity.Items.Add("Backing up V6 Database")
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                    sDBNames(0) = cnSQL.Database.ToString
            End Select
        Catch ex As Exception
            lstCurrentActivity.Items.Add("Error Getting Database Names: " & ex.Message)
            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
            Return UBound(asBackupErrors)
        End Try

        Application.DoEvents()
        If blnCancel = True Then
            CancelBackup()
            Return UBound(asBackupErrors)
        End If

        'now its time to get our backup files. if we are compressing and renaming our zip file, then we need to use that name instead of the backup file name
        'so first lets get our file names
        Try
            'first, lets redim our backup filename array
            ReDim sFilenames(UBound(sDBNames))
            'get the filename
            Dim smyFileName() As String

            ReDim smyFileName(6)
            smyFileName(0) = dtPrimaryRow("BackupFile1").ToString
            smyFileName(1) = dtPrimaryRow("BackupFile2").ToString
            smyFileName(2) = dtPrimaryRow("BackupFile3").ToString
            smyFileName(3) = dtPrimaryRow("BackupFile4").ToString
            smyFileName(4) = dtPrimaryRow("BackupFile5").ToString
            smyFileName(5) = "."
            smyFileName(6) = dtPrimaryRow("BackupFile6").ToString.Replace(".", "")

            sTempFileNames = String.Concat(smyFileName)

            For i = 0 To UBound(sDBNames)
                'first, is this a single database? if so, just set it without limits
                If dtPrimaryRow("BackupType") = 0 Then
                    sFilenames(i) = CalculateBackupFileName(sTempFileNames.Replace("[DatabaseName]", cnSQL.Database.ToString))
                ElseIf dtPrimaryRow("MultipleBackupFiles") = 0 Then
                    'so we have a single BU file from SQL
                    If dtPrimaryRow("BackupType") = 1 Then
                        'all databases OR selected databases with only one file selected
                        sFilenames(i) = CalculateBackupFileName(sTempFileNames.Replace("[DatabaseName]", "AllDatabases"))
                    Else
                        sFilenames(i) = CalculateBackupFileName(sTempFileNames.Replace("[DatabaseName]", "SelectedDatabases"))
                    End If
                Else
                    sFilenames(i) = CalculateBackupFileName(sTempFileNames.Replace("[DatabaseName]", sDBNames(i).ToString))
                End If
            Next
        Catch ex As Exception
            lstCurrentActivity.Items.Add("Error Getting Backup File Names: " & ex.Message)
            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
            Return UBound(asBackupErrors)
        End Try
        Application.DoEvents()
        If blnCancel = True Then
            CancelBackup()
            Return UBound(asBackupErrors)
        End If

        ' we are going to loop thru the filename array and make sure that they don't repeat. if they do, we change the name of the later file
        Me.lstCurrentActivity.Items.Add("Making Sure backup file names are unique")
        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
        If dtPrimaryRow("MultipleBackupFiles") = 1 Then
            If UBound(sFilenames) > 0 Then
                For i = 1 To UBound(sFilenames)
                    For iCount = i - 1 To 0 Step -1
                        If sFilenames(i).ToString.ToUpper = sFilenames(iCount).ToString.ToUpper Then
                            sFilenames(i) = ChangeBackupFileName(sFilenames(i), sFilenames, i)
                            Exit For
                        End If
                    Next
                Next
            End If
        End If

        'our names are fine, or have been modified for uniqueness, so now, lets check if we need to delete existing files.
        Application.DoEvents()
        If blnCancel = True Then
            CancelBackup()
            Return UBound(asBackupErrors)
        End If
        If dtPrimaryRow("Append") <> 1 Then
            lstCurrentActivity.Items.Add("Append Not Selected. Checking for Prior Files with the same name")
            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
            'loop thru the filenames
            For i = 0 To UBound(sFilenames)
                'does it exist
                If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(i).ToString)) Then
                    lstCurrentActivity.Items.Add("Removing Prior SQL Backup file: " & sFilenames(i).ToString)
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                    'yes, so delete it
                    IO.File.Delete(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(i).ToString))
                End If
            Next
        End If

        'first backup the database(s)
        Application.DoEvents()
        If blnCancel = True Then
            CancelBackup()
            Return UBound(asBackupErrors)
        End If
        Me.lstCurrentActivity.Items.Add("Performing SQL Backup " & Now.ToString)
        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1

        'we are going to loop thru each database name and run a different command line for each file.
        For i = 0 To UBound(sDBNames)
            Using cmdBackup As New SqlClient.SqlCommand
                sSelect = "BACKUP DATABASE [" & sDBNames(i).ToString().Replace("]", "]]") & "] TO DISK = @BackupFilename;" & vbNewLine
                If dtPrimaryRow("MultipleBackupFiles") = 1 Then
                    cmdBackup.Parameters.AddWithValue("@BackupFilename", modMain.EndingSlash(dtPrimaryRow("BackupFolder").ToString) & sFilenames(i).ToString)
                    lstCurrentActivity.Items.Add("Backing up Database: [" & sDBNames(i).ToString & "] to file " & modMain.EndingSlash(dtPrimaryRow("BackupFolder").ToString) & sFilenames(i).ToString & " at " & Now.ToString)
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                Else
                    cmdBackup.Parameters.AddWithValue("@BackupFilename", modMain.EndingSlash(dtPrimaryRow("BackupFolder").ToString) & sFilenames(0).ToString)
                    lstCurrentActivity.Items.Add("Backing up Database: [" & sDBNames(i).ToString & "] to file " & modMain.EndingSlash(dtPrimaryRow("BackupFolder").ToString) & sFilenames(0).ToString & " at " & Now.ToString)
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                End If
                cmdBackup.CommandTimeout = 0
                cmdBackup.CommandText = sSelect
                cmdBackup.Connection = cnSQL
                Try
                    cmdBackup.ExecuteNonQuery()
                    Me.lstCurrentActivity.Items.Add("SQL Backup for " & sDBNames(i).ToString & " Completed" & Now.ToString)
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                Catch ex As Exception
                    lstCurrentActivity.Items.Add("Error Backing Up Databases: " & ex.Message)
                    ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                    asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                    Return UBound(asBackupErrors)
                End Try
            End Using
        Next
        Application.DoEvents()
        If blnCancel = True Then
            CancelBackup()
            Return UBound(asBackupErrors)
        End If


        'next, if we have to, compress the files. Lets get the name of our zip file or files and save it in case we need to
        Try
            If dtPrimaryRow("COMPRESS") = 1 Then
                lstCurrentActivity.Items.Add("Compressing Backup Files")
                lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                'redim our zipfilenames array
                ReDim sZipFileNames(UBound(sFilenames))
                For i = 0 To UBound(sZipFileNames)
                    If dtPrimaryRow("RenameZip") = 1 Then
                        'get the zip file name
                        Dim smyFileName() As String

                        ReDim smyFileName(6)
                        smyFileName(0) = dtPrimaryRow("ZipName1").ToString
                        smyFileName(1) = dtPrimaryRow("ZipName2").ToString
                        smyFileName(2) = dtPrimaryRow("ZipName3").ToString
                        smyFileName(3) = dtPrimaryRow("ZipName4").ToString
                        smyFileName(4) = dtPrimaryRow("ZipName5").ToString
                        smyFileName(5) = "."
                        smyFileName(6) = dtPrimaryRow("ZipName6").ToString.Replace(".", "")

                        sTempFileNames = String.Concat(smyFileName)
                        'name it based on the database
                        sZipFileNames(i) = CalculateBackupFileName(sTempFileNames.Replace("[DatabaseName]", sDBNames(i).ToString))
                    Else
                        'so we dont want to rename our zipe files, then use the name of the backup file we alreadyh have
                        sZipFileNames(i) = IO.Path.ChangeExtension(sFilenames(i).ToString, ".zip")
                    End If
                Next

                If dtPrimaryRow("MultipleBackupFiles") = 1 Then
                    For i = 0 To UBound(sZipFileNames)
                        lstCurrentActivity.Items.Add("Compressing " & sFilenames(i).ToString & " into " & sZipFileNames(i).ToString)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        Using myZip As New Ionic.Zip.ZipFile
                            'see if we want to encrypt it
                            If dtPrimaryRow("ZipEncrypt") = 1 Then
                                If dtPrimaryRow("ZipPassword").ToString <> "" Then
                                    myZip.Password = dtPrimaryRow("ZipPassword").ToString
                                End If
                            End If
                            'add the files we created
                            myZip.AddFile(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(i).ToString), "")
                            myZip.Save(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sZipFileNames(i).ToString))
                        End Using
                        'if we want to remove the original files, then lets do so
                        If dtPrimaryRow("ZipRemove") = 1 Then
                            lstCurrentActivity.Items.Add("Removing Backup File " & sFilenames(i).ToString)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            IO.File.Delete(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(i).ToString))
                        End If
                    Next
                Else
                    'if we only have one file,then the first element of our array is all we;ll worry about:
                    lstCurrentActivity.Items.Add("Compressing " & sFilenames(0).ToString & " into " & sZipFileNames(0).ToString)
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1

                    Using myZip As New Ionic.Zip.ZipFile
                        'see if we want to encrypt it
                        If dtPrimaryRow("ZipEncrypt") = 1 Then
                            If dtPrimaryRow("ZipPassword").ToString <> "" Then
                                myZip.Password = dtPrimaryRow("ZipPassword").ToString
                            End If
                        End If
                        'add the files we created
                        myZip.AddFile(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(0).ToString()), "")
                        myZip.Save(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sZipFileNames(0).ToString))
                        'if we want to remove the original files, then lets do so
                        If dtPrimaryRow("ZipRemove") = 1 Then
                            lstCurrentActivity.Items.Add("Removing Backup File " & sFilenames(0).ToString)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            IO.File.Delete(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(0).ToString))
                        End If
                    End Using
                End If
            End If
        Catch ex As Exception
            lstCurrentActivity.Items.Add("Error Compressing: " & ex.Message)
            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
        End Try

        'copy files if we have to
        Try
            If dtPrimaryRow("CopyToAlternate") = 1 Then
                If dtPrimaryRow("MultipleBackupFiles") = 1 Then
                    For i = 0 To UBound(sFilenames)
                        If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(i).ToString)) Then
                            lstCurrentActivity.Items.Add("Copying " & sFilenames(i).ToString & " from " & dtPrimaryRow("RemoteFolder").ToString & " to " & dtPrimaryRow("CopyLocalFolder").ToString)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            IO.File.Copy(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(i).ToString), modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & sFilenames(i).ToString))
                        End If
                    Next
                Else
                    lstCurrentActivity.Items.Add("Copying " & sFilenames(0).ToString & " from " & dtPrimaryRow("RemoteFolder").ToString & " to " & dtPrimaryRow("CopyLocalFolder").ToString)
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                    If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(0).ToString)) Then
                        IO.File.Copy(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sFilenames(0).ToString), modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & sFilenames(0).ToString))
                    End If
                End If
                If dtPrimaryRow("COMPRESS") = 1 Then
                    If dtPrimaryRow("MultipleBackupFiles") = 1 Then
                        For i = 0 To UBound(sZipFileNames)
                            lstCurrentActivity.Items.Add("Copying " & sZipFileNames(i).ToString & " from " & dtPrimaryRow("RemoteFolder").ToString & " to " & dtPrimaryRow("CopyLocalFolder").ToString)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sZipFileNames(i).ToString)) Then
                                IO.File.Copy(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sZipFileNames(i).ToString), modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & sZipFileNames(i).ToString))
                            End If
                        Next
                    Else
                        lstCurrentActivity.Items.Add("Copying " & sZipFileNames(0).ToString & " from " & dtPrimaryRow("RemoteFolder").ToString & " to " & dtPrimaryRow("CopyLocalFolder").ToString)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sZipFileNames(0).ToString)) Then
                            IO.File.Copy(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sZipFileNames(0).ToString), modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & sZipFileNames(0).ToString))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            lstCurrentActivity.Items.Add("Error Copying: " & ex.Message)
            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
        End Try

        Try
            'first, lets upload the files if we have too. we are going to use an FTP object for the upload
            If dtPrimaryRow("FTP") = 1 Then
                Me.lstCurrentActivity.Items.Add("Attempting to Log Into FTP Server")
                lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                If dtPrimaryRow("FTPType") = 1 Then
                    'this is the sftp version which uses the port provided
                    Dim SFTP As New Rebex.Net.Sftp
                    Dim SSHParam As New Rebex.Net.SshParameters()
                    'we want to set our algorithm prior to connecting
                    Select Case dtPrimaryRow("FTPAlgorythm")
                        Case 1
                            SFTP.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.DiffieHellmanGroup1SHA1
                        Case 2
                            SFTP.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.DiffieHellmanGroup14SHA1
                        Case 3
                            SFTP.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.DiffieHellmanGroupExchangeSHA1
                        Case 4
                            SFTP.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.None
                        Case Else
                            SFTP.Settings.SshParameters.KeyExchangeAlgorithms = Rebex.Net.SshKeyExchangeAlgorithm.Any
                    End Select
                    SSHParam.Compression = False
                    Try
                        'now that our algorithm is set, lets try to connect
                        SFTP.Connect(dtPrimaryRow("FTPAddress"), dtPrimaryRow("FTPPort"))
                        'log onto the server with our username and password
                        SFTP.Login(dtPrimaryRow("FTPUser"), dtPrimaryRow("FTPPassword"))
                        If dtPrimaryRow("FTPUploadPath").ToString <> "" Then SFTP.ChangeDirectory(dtPrimaryRow("FTPUploadPath"))
                        For Each sUpload As String In RunFileNames(dtPrimaryRow, sFilenames, sZipFileNames)
                            lstCurrentActivity.Items.Add("Uploading " & sUpload)
                            SFTP.PutFile(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sUpload), sUpload)
                        Next
                        SFTP.Disconnect()
                    Catch ex As Exception
                        lstCurrentActivity.Items.Add("Error With SFTP: " & ex.Message)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                    End Try
                ElseIf dtPrimaryRow("FTPType") = 2 Then
                    'this is the ftps version which uses the port provided and explicit ssl
                    Dim FTPs As New Rebex.Net.Ftp
                    Try
                        'lets try to connect, setting ssl to accept non trusted certificates
                        FTPs.Settings.SslServerCertificateVerifier = New CustomVerifier()
                        FTPs.Connect(dtPrimaryRow("FTPAddress"), dtPrimaryRow("FTPPort"), Rebex.Net.SslMode.Explicit)
                        'log onto the server with our username and password
                        FTPs.Login(dtPrimaryRow("FTPUser"), dtPrimaryRow("FTPPassword"))
                        If dtPrimaryRow("FTPUploadPath").ToString <> "" Then FTPs.ChangeDirectory(dtPrimaryRow("FTPUploadPath"))

                        'now, we send the files we want, and the location we want them in
                        For Each sUpload As String In RunFileNames(dtPrimaryRow, sFilenames, sZipFileNames)
                            lstCurrentActivity.Items.Add("Uploading " & sUpload)
                            FTPs.PutFile(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sUpload), sUpload)
                        Next
                        FTPs.Disconnect()

                    Catch ex As Exception
                        lstCurrentActivity.Items.Add("Error with FTPS: " & ex.Message)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                    End Try
                Else
                    'this is the plain ftp version which uses the port provided
                    Dim FTP As New Rebex.Net.Ftp
                    Try
                        'this is just plain ftp
                        FTP.Connect(dtPrimaryRow("FTPAddress"), dtPrimaryRow("FTPPort"))
                        FTP.Login(dtPrimaryRow("FTPUser"), dtPrimaryRow("FTPPassword"))
                        If dtPrimaryRow("FTPUploadPath").ToString <> "" Then FTP.ChangeDirectory(dtPrimaryRow("FTPUploadPath"))
                        For Each sUpload As String In RunFileNames(dtPrimaryRow, sFilenames, sZipFileNames)
                            lstCurrentActivity.Items.Add("Uploading " & sUpload)
                            FTP.PutFile(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & sUpload), sUpload)
                        Next
                        FTP.Disconnect()
                    Catch ex As Exception
                        lstCurrentActivity.Items.Add("Error with FTP" & ex.Message)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                    End Try
                End If
            End If
        Catch ex As Exception
            lstCurrentActivity.Items.Add("Error getting FTP Info: " & ex.Message)
            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
        End Try

        'this is only if we dont opt to compress, or if we do but keep the backup files
        If dtPrimaryRow("COMPRESS") = 0 Or dtPrimaryRow("ZipRemove") = 0 Then
            'lets update the database with the names of the files we created so they can be deleted later if needed
            If dtPrimaryRow("MultipleBackupFiles") = 0 Then
                'if we exported a single file, then just save that file
                Using cmdUpdate As New SqlClient.SqlCommand("INSERT INTO [Backup_Files] ([Backup_UID],[Backup_RunID],[Backup_File_Name]) VALUES (@Backup_UID,@Backup_RunID,@Backup_File_Name)", cnSQL)
                    cmdUpdate.Parameters.AddWithValue("@Backup_UID", iBackupUID)
                    cmdUpdate.Parameters.AddWithValue("@Backup_RunID", iRunID)
                    cmdUpdate.Parameters.AddWithValue("@Backup_File_Name", sFilenames(0).ToString)
                    Try
                        cmdUpdate.ExecuteNonQuery()
                    Catch ex As Exception
                        lstCurrentActivity.Items.Add("Error adding backup file name: " & ex.Message)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                    End Try
                End Using
            Else
                For i = 0 To UBound(sFilenames)
                    Using cmdUpdate As New SqlClient.SqlCommand("INSERT INTO [Backup_Files] ([Backup_UID],[Backup_RunID],[Backup_File_Name]) VALUES (@Backup_UID,@Backup_RunID,@Backup_File_Name)", cnSQL)
                        cmdUpdate.Parameters.AddWithValue("@Backup_UID", iBackupUID)
                        cmdUpdate.Parameters.AddWithValue("@Backup_RunID", iRunID)
                        cmdUpdate.Parameters.AddWithValue("@Backup_File_Name", sFilenames(i).ToString)
                        Try
                            cmdUpdate.ExecuteNonQuery()
                        Catch ex As Exception
                            lstCurrentActivity.Items.Add("Error adding backup file names: " & ex.Message)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                        End Try
                    End Using
                Next
            End If
        End If

        'now update with the name of the compressed files
        If dtPrimaryRow("COMPRESS") = 1 Then
            If dtPrimaryRow("MultipleBackupFiles") = 0 Then
                'if we exported a single file, then just save that file
                Using cmdUpdate As New SqlClient.SqlCommand("INSERT INTO [Backup_Files] ([Backup_UID],[Backup_RunID],[Backup_File_Name]) VALUES (@Backup_UID,@Backup_RunID,@Backup_File_Name)", cnSQL)
                    cmdUpdate.Parameters.AddWithValue("@Backup_UID", iBackupUID)
                    cmdUpdate.Parameters.AddWithValue("@Backup_RunID", iRunID)
                    cmdUpdate.Parameters.AddWithValue("@Backup_File_Name", sZipFileNames(0).ToString)
                    Try
                        cmdUpdate.ExecuteNonQuery()
                    Catch ex As Exception
                        lstCurrentActivity.Items.Add("Error adding zip file name: " & ex.Message)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                    End Try
                End Using
            Else
                For i = 0 To UBound(sFilenames)
                    Using cmdUpdate As New SqlClient.SqlCommand("INSERT INTO [Backup_Files] ([Backup_UID],[Backup_RunID],[Backup_File_Name]) VALUES (@Backup_UID,@Backup_RunID,@Backup_File_Name)", cnSQL)
                        cmdUpdate.Parameters.AddWithValue("@Backup_UID", iBackupUID)
                        cmdUpdate.Parameters.AddWithValue("@Backup_RunID", iRunID)
                        cmdUpdate.Parameters.AddWithValue("@Backup_File_Name", sZipFileNames(i).ToString)
                        Try
                            cmdUpdate.ExecuteNonQuery()
                        Catch ex As Exception
                            lstCurrentActivity.Items.Add("Error adding zip file names: " & ex.Message)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                        End Try
                    End Using
                Next
            End If
        End If

        'finally, lets delete files we no longer want to keep
        If dtPrimaryRow("RemoveBackup") = 1 Then
            If dtPrimaryRow("RemoveBackupOpt") = 1 Then
                'we're going to delete any files from SQL and the actual directory that are older than the day count
                'create our sql statement and then save the actual date offset
                If IsNumeric(dtPrimaryRow("RemoveBackupDayCount")) = True Then
                    sSelect = "Select * from Backup_Files WHERE Backup_Run <=@CompareDate AND Backup_UID = @JobID"

                    Using cmdSelect As New SqlClient.SqlCommand(sSelect, cnSQL)
                        cmdSelect.Parameters.AddWithValue("@CompareDate", Today().AddDays(dtPrimaryRow("RemoveBackupDayCount") * -1))
                        cmdSelect.Parameters.AddWithValue("@JobID", iBackupUID)
                        Try
                            Using rdr As SqlClient.SqlDataReader = cmdSelect.ExecuteReader
                                While rdr.Read
                                    'remove each file from the remotefolder, and copylocalfolder if we have one
                                    If rdr("Backup_File_Name").ToString <> "" Then
                                        If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & rdr("Backup_File_Name").ToString)) Then
                                            'yes, so delete it
                                            IO.File.Delete(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & rdr("Backup_File_Name").ToString))
                                        End If
                                        If dtPrimaryRow("CopyLocalFolder").ToString <> "" Then
                                            If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & rdr("Backup_File_Name").ToString)) Then
                                                'yes, so delete it
                                                IO.File.Delete(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & rdr("Backup_File_Name").ToString))
                                            End If
                                        End If
                                    End If
                                End While
                            End Using
                        Catch ex As Exception
                            lstCurrentActivity.Items.Add("Error Deleting file by Date: " & ex.Message)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                        End Try
                    End Using
                    sSelect = "DELETE from Backup_Files WHERE Backup_Run <=@CompareDate AND Backup_UID = @JobID"
                    Using cmdDeleteRows As New SqlClient.SqlCommand(sSelect, cnSQL)
                        cmdDeleteRows.Parameters.AddWithValue("@CompareDate", Today().AddDays(dtPrimaryRow("RemoveBackupDayCount") * -1))
                        cmdDeleteRows.Parameters.AddWithValue("@JobID", iBackupUID)
                        Try
                            cmdDeleteRows.ExecuteNonQuery()
                        Catch ex As Exception
                            lstCurrentActivity.Items.Add("Error Deleting filenames by Date: " & ex.Message)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                        End Try
                    End Using
                End If
            ElseIf IsNumeric(dtPrimaryRow("RemoveBackupCopyCount")) = True Then
                Using cmdGetFileCount As New SqlClient.SqlCommand("Select Distinct Backup_RunID from Backup_Files WHERE Backup_UID = @JobID ORDER BY Backup_RunID DESC", cnSQL)
                    cmdGetFileCount.Parameters.AddWithValue("@JobID", iBackupUID)
                    Try
                        'now, we need to loop thru the records and collect the runs beyond the backup copy count
                        iCount = 0
                        'lets count our returns
                        Using rdr As SqlClient.SqlDataReader = cmdGetFileCount.ExecuteReader

                            While rdr.Read
                                If iCount >= dtPrimaryRow("RemoveBackupCopyCount") Then
                                    'increment our array
                                    ReDim Preserve iRuns(UBound(iRuns) + 1)
                                    iRuns(UBound(iRuns)) = rdr(0)
                                End If
                                iCount += 1
                            End While
                        End Using
                    Catch ex As Exception
                        lstCurrentActivity.Items.Add("Error Counting Backup Runs: " & ex.Message)
                        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                        ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                        asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                    End Try
                End Using

                If UBound(iRuns) > 0 Then
                    'with our array of runs for deletion, we want to convert them to a string and delete all the backup files with them
                    'save the records to a string as 'runid=.....or runid=....' in the command below
                    sSelect = ""
                    For iCount = 1 To UBound(iRuns)
                        sSelect = sSelect & " OR Backup_RunID=" & iRuns(iCount)
                    Next

                    'lets also create our where statement
                    sSelect = " WHERE " & sSelect.Substring(3)

                    'so now, we want to delete the files first, and then delete the records
                    Using cmdGetDeletedFiles As New SqlClient.SqlCommand("Select * from Backup_Files" & sSelect, cnSQL)
                        cmdGetDeletedFiles.Parameters.AddWithValue("@RunID", iRunID - dtPrimaryRow("RemoveBackupCopyCount"))
                        Try
                            'lets delete each file from the remotefolder, and copylocalfolder if we have one
                            Using rdr As SqlClient.SqlDataReader = cmdGetDeletedFiles.ExecuteReader

                                While rdr.Read
                                    If rdr("Backup_File_Name").ToString <> "" Then
                                        If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & rdr("Backup_File_Name").ToString)) Then
                                            'yes, so delete it
                                            IO.File.Delete(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & rdr("Backup_File_Name").ToString))
                                        End If
                                        If dtPrimaryRow("CopyLocalFolder").ToString <> "" Then
                                            If IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & rdr("Backup_File_Name").ToString)) Then
                                                'yes, so delete it
                                                IO.File.Delete(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("CopyLocalFolder").ToString) & rdr("Backup_File_Name").ToString))
                                            End If
                                        End If
                                    End If
                                End While
                            End Using
                        Catch ex As Exception
                            lstCurrentActivity.Items.Add("Error Deleting files by number: " & ex.Message)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                        End Try
                    End Using

                    'now, we want to delete the actual records from the sql backup table
                    Using cmdClearDB As New SqlClient.SqlCommand("DELETE from Backup_Files" & sSelect, cnSQL)
                        Try
                            cmdClearDB.ExecuteNonQuery()
                        Catch ex As Exception
                            lstCurrentActivity.Items.Add("Error Deleting filenames by count: " & ex.Message)
                            lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                            ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                            asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                        End Try
                    End Using
                End If
            End If
        End If

        'make sure to end it by sending an e-mail. If we get an error sending the email or connecting to the mail server, then we need to just ignore it and display our error message
        'send an email with the log
        If dtPrimaryRow("Notify") = 1 AndAlso (dtPrimaryRow("NotifyEmails").ToString <> "" Or dtPrimaryRow("NotifyEmailsOnError").ToString <> "" And UBound(asBackupErrors) > 0) Then
            sSelect = ""
            'turn our backup log into a e-mail message(like the form
            For i = 0 To Me.lstCurrentActivity.Items.Count - 1
                sSelect = sSelect & Me.lstCurrentActivity.Items.Item(i).ToString & vbCrLf
            Next

            Dim myMail As New Rebex.Net.Smtp
            Dim myMsg As New Rebex.Mail.MailMessage

            Try
                myMail.Connect(dtPrimaryRow("NotifyOutboundServer").ToString, dtPrimaryRow("NotifyPort"))
                myMail.Login(dtPrimaryRow("NotifyOutboundUser").ToString, dtPrimaryRow("NotifyOutboundPassword").ToString)
                'create our message
                myMsg = New Rebex.Mail.MailMessage
                If UBound(asBackupErrors) > 0 Then
                    myMsg.Subject = "Backup job completed with errors!"
                Else
                    myMsg.Subject = "Your backup is complete"
                End If
                myMsg.BodyText = "Hi There!" & vbCrLf & vbTab & "We thought you would like to know that your backup job has completed!!!" & vbCrLf & "A copy of the Backup Log can be viewed below. Have a great day!" & vbCrLf & vbCrLf & sSelect
                myMsg.From = dtPrimaryRow("NotifySender").ToString
                myMsg.Sender = dtPrimaryRow("NotifySender").ToString
                If dtPrimaryRow("NotifyEmails").ToString <> "" Then
                    myMsg.To = dtPrimaryRow("NotifyEmails").ToString
                    If dtPrimaryRow("NotifyEmailsOnError").ToString <> "" And UBound(asBackupErrors) > 0 Then
                        myMsg.Bcc = dtPrimaryRow("NotifyEmailsOnError").ToString
                    End If
                Else
                    myMsg.To = dtPrimaryRow("NotifyEmailsOnError").ToString
                End If

                Try
                    'send our message to the recipient
                    myMail.Send(myMsg)

                    lstCurrentActivity.Items.Add("Message was sent successfully!")
                Catch ex As Exception
                    lstCurrentActivity.Items.Add("Error sending message" & vbCrLf & ex.Message)
                    lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                    ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                    asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
                End Try

            Catch ex As Exception
                lstCurrentActivity.Items.Add("Error Logging into smtp mail server: " & ex.Message)
                lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
            End Try
        End If

        'at the end of the run, we take the log and update over the in progress log in the database. also update the error log, if we have any erros, and add the run ID and set it equal to -1 so that the backup job we need to cancel will ignore a backup thats already completed
        sSelect = ""
        For i = 0 To Me.lstCurrentActivity.Items.Count - 1
            sSelect = sSelect & Me.lstCurrentActivity.Items.Item(i).ToString & vbCrLf
        Next

        Using cmdSaveLog As New SqlClient.SqlCommand("UPDATE Backup_Logs SET Backup_Log=@Log, Error_Log=@ErrLog WHERE UID=@UID", cnSQL)
            cmdSaveLog.Parameters.AddWithValue("@Log", sSelect)
            If UBound(asBackupErrors) = 0 Then
                cmdSaveLog.Parameters.AddWithValue("@ErrLog", "")
            Else
                cmdSaveLog.Parameters.AddWithValue("@ErrLog", Join(asBackupErrors, vbCrLf))
            End If
            cmdSaveLog.Parameters.AddWithValue("@UID", iRunID)
            Try
                cmdSaveLog.ExecuteNonQuery()
                iRunID = -1
            Catch ex As Exception
                lstCurrentActivity.Items.Add("Error updating the backup log" & vbCrLf & ex.Message)
                lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1
                ReDim Preserve asBackupErrors(UBound(asBackupErrors) + 1)
                asBackupErrors(UBound(asBackupErrors)) = lstCurrentActivity.Items(lstCurrentActivity.Items.Count - 1)
            End Try
        End Using
        Select Case UBound(asBackupErrors)
            Case 0
                lstCurrentActivity.Items.Add("Backup Job Completed with zero errors!")
            Case 1
                lstCurrentActivity.Items.Add("Backup Job Completed with " & UBound(asBackupErrors) & " error!")
            Case Else
                lstCurrentActivity.Items.Add("Backup Job Completed with " & UBound(asBackupErrors) & " errors!")
        End Select
        lstCurrentActivity.TopIndex = lstCurrentActivity.Items.Count - 1

        'enable the ok button
        cmdOK.Enabled = True

        'if we are automatic, just close the program when done
        If blnAutomaticmode = True Then
            frmMain.Close()
            Me.Close()
        End If

        'return ok
        Return UBound(asBackupErrors)
    End Function

    ''' <summary>
    ''' The files of this run that are in RemoteFolder for the upload: the backup files and, when
    ''' compressed, the zips (only the first of each when the job writes a single file).
    ''' </summary>
    Private Function RunFileNames(ByVal dtPrimaryRow As DataRow, ByVal sFilenames() As String, ByVal sZipFileNames() As String) As List(Of String)
        Dim lstNames As New List(Of String)
        Dim iLast As Integer = UBound(sFilenames)
        If dtPrimaryRow("MultipleBackupFiles") <> 1 Then iLast = 0
        For i As Integer = 0 To iLast
            lstNames.Add(sFilenames(i))
            If dtPrimaryRow("COMPRESS") = 1 AndAlso i <= UBound(sZipFileNames) AndAlso sZipFileNames(i) <> "" Then lstNames.Add(sZipFileNames(i))
        Next
        Return lstNames.Where(Function(s) IO.File.Exists(modMain.WinPath(modMain.EndingSlash(dtPrimaryRow("RemoteFolder").ToString) & s))).ToList
    End Function

End Class
