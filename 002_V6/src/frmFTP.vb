Imports System.Data.SqlClient
Imports Rebex.Net

Public Class frmFTP

    ' gloXmitMode "" sends the ready claim batch of a CARRIER_SETTINGS carrier; "EM" sends
    ' eligibility (270) files of an ELIGIBILITY_CARRIER_SETTINGS carrier; "R" (frmMail's Check
    ' Mail) sends nothing. All then fetch the carrier's files from its FTP download paths into the
    ' download folder.
    Private strSettingsTable As String
    ''' <summary>
    ''' Both table names are set in frmFTP_Load according to the mode. The carrier query and
    ''' ReceiveFiles read them.
    ''' </summary>
    Private strDownloadsTable As String
    ''' <summary>
    ''' Rows are added to cboCarrier in the same order, so cboCarrier.SelectedIndex is also the row
    ''' index into this table.
    ''' </summary>
    Private tblFTPCarriers As DataTable
    ''' <summary>
    ''' At most one of the two clients is set during a run. PutFile and ReceiveFiles choose the
    ''' protocol by testing sftpClient, and Disconnect clears both.
    ''' </summary>
    Private ftpClient As Ftp
    Private sftpClient As Sftp

    Private Sub frmFTP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Mode "R" falls through to the claim tables, like mode "".
        If gloXmitMode = "EM" Then
            strSettingsTable = "ELIGIBILITY_CARRIER_SETTINGS"
            strDownloadsTable = "ELIGIBILITY_FTP_DOWNLOADS"
            Me.Text = "Eligibility FTP"
        Else
            strSettingsTable = "CARRIER_SETTINGS"
            strDownloadsTable = "FTP_DOWNLOADS"
            Me.Text = "FTP"
        End If
        tblFTPCarriers = New DataTable(strSettingsTable)
        ' X_METHOD 0 = "Use File Transfer Protocol".
        Using cmd As New SqlCommand("SELECT * FROM " & strSettingsTable & " WHERE X_METHOD=@X_METHOD ORDER BY CAR_NAME", cnSQL)
            cmd.Parameters.AddWithValue("@X_METHOD", 0)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblFTPCarriers.Load(dr)
                End Using
            Catch ex As Exception
                ' After a failure the list stays empty, so Start is disabled below and the log
                ' says no carrier is set up.
                MsgBox(ex.Message)
            End Try
        End Using
        cboCarrier.Items.Clear()
        For i = 0 To tblFTPCarriers.Rows.Count - 1
            cboCarrier.Items.Add(tblFTPCarriers.Rows(i)("CAR_ABBR").ToString & " - " & tblFTPCarriers.Rows(i)("CAR_NAME").ToString)
            ' If several rows match the current carrier, the last one stays selected.
            If tblFTPCarriers.Rows(i)("CAR_ABBR").ToString = gloCurrentCarrierAbbr Then
                cboCarrier.SelectedIndex = i
            End If
        Next
        ' When no row matches, the first carrier is preselected.
        If cboCarrier.SelectedIndex = -1 And cboCarrier.Items.Count > 0 Then
            cboCarrier.SelectedIndex = 0
        End If
        cmdStart.Enabled = (cboCarrier.Items.Count > 0)
        If cboCarrier.Items.Count = 0 Then
            AddLog("No carrier is set up to use FTP.")
        End If
    End Sub

    Private Sub AddLog(ByVal strNote As String)
        lstLog.Items.Add(strNote)
        ' Selecting the newest line scrolls the log to it. Refresh repaints now, because the whole
        ' transfer runs inside the click handler and the window would otherwise not update until
        ' it ends.
        lstLog.SelectedIndex = lstLog.Items.Count - 1
        lstLog.Refresh()
    End Sub

    ''' <summary>
    ''' Connects (FTP_TYPE 0 FTP, 1 SFTP, 2 FTPS), sends, receives and disconnects; each failure
    ''' is logged and ends the run.
    ''' </summary>
    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        If cboCarrier.SelectedIndex < 0 Then Exit Sub
        Dim rCarrier As DataRow = tblFTPCarriers.Rows(cboCarrier.SelectedIndex)
        ' Both buttons are disabled so no second run or close can start mid-transfer. The Finally
        ' block enables them again.
        cmdStart.Enabled = False
        cmdClose.Enabled = False
        Try
            ConnectToServer(rCarrier)
            ' Sending comes before receiving, and any exception skips the remaining steps.
            If gloXmitMode <> "R" Then SendFiles(rCarrier)
            ReceiveFiles(rCarrier)
            AddLog("Done")
        Catch ex As Exception
            AddLog("Error: " & ex.Message)
        Finally
            ' The connection is closed on success and on error alike.
            Disconnect()
            cmdStart.Enabled = True
            cmdClose.Enabled = True
        End Try
        ' The timer is enabled even when the run ended in an error, so reports received before the
        ' failure still get imported.
        If gloXmitMode <> "EM" Then
            ' Reports that arrived are imported by the mail window.
            frmMail.tmrImportNewReports.Enabled = True
        End If
    End Sub

    Private Sub ConnectToServer(ByVal rCarrier As DataRow)
        Dim iPort As Integer
        Dim strType As String = rCarrier("FTP_TYPE").ToString
        ' A numeric FTP_PORT wins for every type, for example 2121. Otherwise the standard port is
        ' used: type "1" gives 22, type "2" gives 990 for implicit TLS, and any other type gives
        ' 21.
        If IsNumeric(rCarrier("FTP_PORT")) Then
            iPort = CInt(rCarrier("FTP_PORT"))
        ElseIf strType = "1" Then
            iPort = 22
        ElseIf strType = "2" Then
            iPort = 990
        Else
            iPort = 21
        End If
        AddLog("Connecting to " & rCarrier("FTP_ADDR").ToString & ":" & iPort)
        ' SFTP gets its own client. Types 0 and 2 share the Ftp client, and type 2 negotiates TLS
        ' from the start of the connection.
        If strType = "1" Then
            sftpClient = New Sftp
            sftpClient.Connect(rCarrier("FTP_ADDR").ToString, iPort)
            sftpClient.Login(rCarrier("FTP_USER").ToString, rCarrier("FTP_PASS").ToString)
        Else
            ftpClient = New Ftp
            If strType = "2" Then
                ftpClient.Connect(rCarrier("FTP_ADDR").ToString, iPort, SslMode.Implicit)
            Else
                ftpClient.Connect(rCarrier("FTP_ADDR").ToString, iPort)
            End If
            ftpClient.Login(rCarrier("FTP_USER").ToString, rCarrier("FTP_PASS").ToString)
        End If
        AddLog("Logged in as " & rCarrier("FTP_USER").ToString)
    End Sub

    Private Sub Disconnect()
        Try
            If ftpClient IsNot Nothing Then ftpClient.Disconnect()
            If sftpClient IsNot Nothing Then sftpClient.Disconnect()
        Catch ex As Exception
            AddLog(ex.Message)
        End Try
        ' Clearing both means the next run creates fresh clients and the protocol tests never see
        ' a client left over from an earlier run.
        ftpClient = Nothing
        sftpClient = Nothing
    End Sub

    ''' <summary>
    ''' Mode "": the checked ready files of this carrier (frmStatus) go to FTP_UPPATH from
    ''' ClaimFiles.RAWDATA; each sent file leaves the ready list and OUTBOX and is dated in HISTORY.
    ''' Mode "EM": the eligibility files the user picks.
    ''' </summary>
    Private Sub SendFiles(ByVal rCarrier As DataRow)
        Dim strTemp As String
        Dim intX As Integer
        If gloXmitMode = "EM" Then
            Using dlg As New OpenFileDialog
                dlg.Title = "Eligibility files to send"
                dlg.Multiselect = True
                ' Cancelling only skips sending. cmdStart_Click still goes on to receive files.
                If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    AddLog("Nothing to send")
                    Exit Sub
                End If
                For Each strFile As String In dlg.FileNames
                    PutFile(rCarrier, strFile, IO.Path.GetFileName(strFile))
                Next
            End Using
            Exit Sub
        End If

        ' The loop runs backwards because sent items are removed by index. Going forward would
        ' skip the item that follows each removal.
        For intX = frmStatus.lsvReadyFiles.Items.Count - 1 To 0 Step -1
            With frmStatus.lsvReadyFiles.Items(intX)
                ' Sub-item 0 holds the batch, 5 the file path and 7 the carrier abbreviation. Only
                ' checked items for this carrier are sent.
                If .Checked And .SubItems(7).Text = rCarrier("CAR_ABBR").ToString Then
                    Dim strBatch As String = .SubItems(0).Text
                    Dim strFile As String = .SubItems(5).Text
                    ' For example, "C:\Out\ABC123.txt" becomes "ABC123.txt", which is both the key
                    ' into ClaimFiles and the remote file name.
                    If strFile.Contains("\") Then strFile = strFile.Substring(strFile.LastIndexOf("\") + 1)
                    strTemp = IO.Path.Combine(IO.Path.GetTempPath, strFile)
                    ' The stored text is written with the system's default code page to a
                    ' temporary file of the same name. The Finally block deletes that file even
                    ' when the upload throws.
                    IO.File.WriteAllText(strTemp, ClaimFileText(strBatch, strFile), System.Text.Encoding.Default)
                    Try
                        PutFile(rCarrier, strTemp, strFile)
                    Finally
                        IO.File.Delete(strTemp)
                    End Try
                    ' MarkSent and the removal run only after PutFile returns. A failed upload
                    ' throws out to cmdStart_Click, leaving this item and every lower-index item
                    ' still listed.
                    MarkSent(strBatch, strFile)
                    frmStatus.lsvReadyFiles.Items.RemoveAt(intX)
                End If
            End With
        Next
    End Sub

    Private Sub PutFile(ByVal rCarrier As DataRow, ByVal strLocal As String, ByVal strRemote As String)
        Dim strUp As String = rCarrier("FTP_UPPATH").ToString
        ' For example, "in" becomes "in/ABC123.txt". An empty path sends the file to the server's
        ' current folder.
        If strUp <> "" And Not strUp.EndsWith("/") Then strUp &= "/"
        AddLog("Sending " & strRemote)
        If sftpClient IsNot Nothing Then
            sftpClient.PutFile(strLocal, strUp & strRemote)
        Else
            ftpClient.PutFile(strLocal, strUp & strRemote)
        End If
        AddLog("Sent " & strRemote)
    End Sub

    Private Function ClaimFileText(ByVal strBatch As String, ByVal strFile As String) As String
        Using cmd As New SqlCommand("SELECT RAWDATA FROM [ClaimFiles] WHERE BatchID=@BatchID AND File_Name=@FileName", cnSQL)
            cmd.Parameters.AddWithValue("@BatchID", strBatch)
            cmd.Parameters.AddWithValue("@FileName", strFile)
            Using dr As SqlDataReader = cmd.ExecuteReader
                ' A missing row throws before any temporary file is written and ends the run
                ' through cmdStart_Click's handler.
                If Not dr.Read Then Throw New ApplicationException("Claim file " & strFile & " of batch " & strBatch & " was not found.")
                Return dr("RAWDATA").ToString
            End Using
        End Using
    End Function

    Private Sub MarkSent(ByVal strBatch As String, ByVal strFile As String)
        ' Both statements run as one batch. An error here is logged, not thrown, so the item still
        ' leaves the ready list.
        Using cmd As New SqlCommand("DELETE FROM OUTBOX WHERE BATCHID=@BATCHID AND FILENAME=@FileName;" & vbCrLf & "UPDATE HISTORY SET DATE_SENT=@DateSent WHERE BATCH=@BATCHID AND ELEXFXD=@FileName;", cnSQL)
            cmd.Parameters.AddWithValue("@BATCHID", strBatch)
            cmd.Parameters.AddWithValue("@FileName", strFile)
            cmd.Parameters.AddWithValue("@DateSent", Now())
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                AddLog(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Every download path of the carrier (in SEQUENCE order): the files matching its pattern
    ''' ("" = all) are fetched into the download folder, and deleted remotely when DELETE_FILE is 1.
    ''' </summary>
    Private Sub ReceiveFiles(ByVal rCarrier As DataRow)
        Dim tblPaths As New DataTable
        ' This default folder is used when rSettings is not loaded or its item 1 is empty. File
        ' names are joined to the folder by plain concatenation below, so the path must end in a
        ' separator.
        Dim strLocal As String = "C:\ProgramData\SELRABEX\V6\Downloads\"
        If rSettings IsNot Nothing AndAlso rSettings(1).ToString <> "" Then
            strLocal = EndingSlash(rSettings(1).ToString)
        End If
        ' CreateDirectory makes any missing folders and does nothing when the folder already
        ' exists.
        IO.Directory.CreateDirectory(WinPath(strLocal))
        Using cmd As New SqlCommand("SELECT * FROM " & strDownloadsTable & " WHERE CARRIER=@CAR ORDER BY SEQUENCE", cnSQL)
            cmd.Parameters.AddWithValue("@CAR", rCarrier("CAR_ABBR").ToString)
            Using dr As SqlDataReader = cmd.ExecuteReader
                tblPaths.Load(dr)
            End Using
        End Using
        ' The Contains check keeps this fallback from failing when the settings table has no
        ' FTP_DOWNPATH column.
        If tblPaths.Rows.Count = 0 AndAlso rCarrier.Table.Columns.Contains("FTP_DOWNPATH") AndAlso rCarrier("FTP_DOWNPATH").ToString <> "" Then
            ' No download paths listed: the carrier's FTP_DOWNPATH (from the master list), every
            ' file, nothing deleted.
            Dim rPathRow As DataRow = tblPaths.NewRow
            rPathRow("CARRIER") = rCarrier("CAR_ABBR").ToString
            rPathRow("SEQUENCE") = 1
            rPathRow("REMOTE_PATH") = rCarrier("FTP_DOWNPATH").ToString
            rPathRow("REMOTE_PATTERN") = ""
            rPathRow("DELETE_FILE") = 0
            tblPaths.Rows.Add(rPathRow)
        End If
        ' Each download path is read from the login folder, as the SFTP branch lists it.
        Dim strHome As String = If(sftpClient Is Nothing, ftpClient.GetCurrentDirectory(), "")
        For Each rPath As DataRow In tblPaths.Rows
            Dim strPattern As String = rPath("REMOTE_PATTERN").ToString
            Dim astrNames As New List(Of String)
            ' An empty pattern becomes "*", which Like matches against any name. "*.txt" would
            ' match "a.txt".
            If strPattern = "" Then strPattern = "*"
            If sftpClient IsNot Nothing Then
                For Each item As SftpItem In sftpClient.GetList(rPath("REMOTE_PATH").ToString)
                    If Not item.IsDirectory Then astrNames.Add(item.Name)
                Next
            Else
                ftpClient.ChangeDirectory(strHome)
                ' An empty path stays in the login folder.
                ftpClient.ChangeDirectory(If(rPath("REMOTE_PATH").ToString = "", ".", rPath("REMOTE_PATH").ToString))
                For Each item As FtpItem In ftpClient.GetList()
                    If Not item.IsDirectory Then astrNames.Add(item.Name)
                Next
            End If
            ' All names are listed before any download, so deleting remote files does not disturb
            ' a listing still in progress.
            For Each strName As String In astrNames
                If strName Like strPattern Then
                    Dim strRemote As String = strName
                    ' The SFTP branch never changes folder, so it builds the full remote name, for
                    ' example "out/" plus "a.txt" gives "out/a.txt". FTP uses the bare name
                    ' because it is already in that folder.
                    If sftpClient IsNot Nothing AndAlso rPath("REMOTE_PATH").ToString <> "" Then
                        strRemote = rPath("REMOTE_PATH").ToString.TrimEnd("/"c) & "/" & strName
                    End If
                    AddLog("Receiving " & strName)
                    If sftpClient IsNot Nothing Then
                        sftpClient.GetFile(strRemote, WinPath(strLocal & strName))
                    Else
                        ftpClient.GetFile(strRemote, WinPath(strLocal & strName))
                    End If
                    ' DELETE_FILE may read back as "1" or as "True", depending on the column type.
                    ' The remote file is deleted only after GetFile has returned, so a failed
                    ' download leaves it on the server.
                    If rPath("DELETE_FILE").ToString = "1" Or rPath("DELETE_FILE").ToString = "True" Then
                        If sftpClient IsNot Nothing Then
                            sftpClient.DeleteFile(strRemote)
                        Else
                            ftpClient.DeleteFile(strRemote)
                        End If
                    End If
                    AddLog("Received " & strName)
                End If
            Next
        Next
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
