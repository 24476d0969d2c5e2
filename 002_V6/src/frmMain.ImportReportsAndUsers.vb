' Imports each file in the download folder into the SQL Server database through the shared
' connection cnSQL and moves it into Imported_Reports, and holds the click handlers that put the
' user, group, password and admin screens behind dialogs. Each file is read whole and passed to
' GetFileData, and the branch taken depends on the shared globals as they stand afterwards,
' chiefly sgloMailFileType. ZIP archives are extracted to Unzipped_Reports, and each extracted
' file goes through the same classification. 271 files go to ELIGIBILITY_RESPONSES, ERA files with
' more than one check-number slot are split into one Mail row per part, and other files become one
' Mail row. Process271Files runs once at the end, only if a 271 file was met.
Imports Rebex.Net
Imports Rebex.Mail
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' The loop goes over every file in the source folder, with no filter on name or extension.
    ''' Only SqlException is caught, and its message is shown without stopping the loop. Any other
    ''' exception leaves the method, so the current file is not moved and later files are not read.
    ''' </summary>
    Private Sub ImportReportsFromDownloadFolder()
        Dim strFileText As String = ""
        Dim SQLCommand As String = ""
        Dim aBytes() As Byte

        Dim i As Integer

        ' The UTF-8 encoder is used only to build Report_Bytes for the split ERA parts, which
        ' exist as strings and not as the original bytes.
        Dim utf As New System.Text.UTF8Encoding()
        Dim strSourceDirectory As String = rSettings(1).ToString()
        ' This is set when a 271 file is met, before its insert runs, so a failed 271 insert still
        ' triggers Process271Files at the end.
        Dim blnHas271 As Boolean = False

        ' Falls back to the fixed Downloads folder when the configured folder in rSettings(1) does
        ' not exist, and creates that folder if needed. EndingSlash runs only on the configured
        ' path, because the fallback already ends in a backslash.
        If Directory.Exists(strSourceDirectory) = False Then
            strSourceDirectory = WinPath("C:\ProgramData\SELRABEX\V6\Downloads\")
            If Directory.Exists(strSourceDirectory) = False Then
                Directory.CreateDirectory(strSourceDirectory)
            End If
        Else
            strSourceDirectory = EndingSlash(strSourceDirectory)
        End If

        ' Both working folders are created up front, because the ZIP branch extracts into
        ' Unzipped_Reports and every file is moved into Imported_Reports.
        If Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports")) = False Then Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports"))
        If Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports")) = False Then Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports"))


        Dim di As DirectoryInfo = New DirectoryInfo(strSourceDirectory)

        For Each fi As FileInfo In di.GetFiles()
            ' FileMode.Open throws if the file disappeared after GetFiles listed it.
            Dim fs As FileStream = New FileStream(fi.FullName, FileMode.Open)
            Dim bin As BinaryReader = New BinaryReader(fs)
            aBytes = bin.ReadBytes(fs.Length)
            bin.Close()
            ' ASCII decoding turns every byte above 127 into "?". The plain and zip non-ERA
            ' branches below store the original bytes. The ERA branches store UTF-8 of this
            ' decoded text.
            strFileText = System.Text.Encoding.ASCII.GetString(aBytes)
            ' The branch below is chosen from sgloMailFileType as it stands after this call. The
            ' ERA test also reads astrERACheckNumbers at that point.
            GetFileData(strFileText)
            If sgloMailFileType = "ZIP" Then
                ' Index 0 of this array is never filled. Extracted paths start at index 1, so an
                ' upper bound of 0 means nothing was extracted and the loop at 65 runs zero times.
                Dim astrZipFiles(0) As String
                ' The Using block closes the archive before the extracted files are read and
                ' before the archive itself is moved into Imported_Reports at the end of the outer
                ' loop.
                Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(fi.FullName)
                    Dim e As Ionic.Zip.ZipEntry
                    ' GetFullPath normalises the base, so the prefix test on each entry compares
                    ' two fully resolved paths.
                    Dim strUnzipBase As String = Path.GetFullPath(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports\"))
                    For Each e In zip
                        Dim strEntryPath As String = Path.GetFullPath(Path.Combine(strUnzipBase, e.FileName))
                        ' Folder entries, and entries whose full path resolves outside
                        ' Unzipped_Reports, such as "..\x.txt", are skipped: not extracted, not
                        ' listed and not imported. The base ends in a backslash, so a sibling
                        ' folder like "Unzipped_Reports2" does not pass the prefix test.
                        If e.IsDirectory OrElse Not strEntryPath.StartsWith(strUnzipBase, StringComparison.OrdinalIgnoreCase) Then Continue For
                        ReDim Preserve astrZipFiles(UBound(astrZipFiles) + 1)
                        ' The path is kept without WinPath. WinPath is applied each time the path
                        ' is used, at 66, 87, 129, 145 and 172.
                        astrZipFiles(UBound(astrZipFiles)) = "C:\ProgramData\SELRABEX\V6\Unzipped_Reports\" & e.FileName
                        ' An entry with the same name as an earlier extraction replaces it without
                        ' any prompt.
                        e.Extract(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports\"), Ionic.Zip.ExtractExistingFileAction.OverwriteSilently) ' overwrite == true
                    Next
                End Using

                ' Each extracted file is read and classified on its own, so one archive can yield
                ' a mix of 271, ERA and other rows.
                For i = 1 To UBound(astrZipFiles)
                    Dim ss As FileStream = New FileStream(WinPath(astrZipFiles(i)), FileMode.Open)
                    Dim bbin As BinaryReader = New BinaryReader(ss)
                    aBytes = bbin.ReadBytes(ss.Length)
                    bbin.Close()
                    strFileText = System.Text.Encoding.ASCII.GetString(aBytes)
                    GetFileData(strFileText)
                    If sgloMailFileType = "271" Then
                        blnHas271 = True
                        ' Any "]" in the database name is doubled so it cannot close the bracketed
                        ' identifier. For example, a]b becomes [a]]b].
                        SQLCommand = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[ELIGIBILITY_RESPONSES] ([BATCH_ID],[SENT_BATCH_ID],[RECEIVED],[FILE_DATA]) VALUES (@BATCH_ID, @SentBatchID, @RECEIVED,@FILE_DATA)"

                        Using SQL_Command As New SqlCommand(SQLCommand, cnSQL)
                            SQL_Command.Parameters.AddWithValue("@BATCH_ID", igloMailBatchID)
                            ' A received file is stored with SENT_BATCH_ID 0. The time is Now, so
                            ' the time of day is kept.
                            SQL_Command.Parameters.AddWithValue("@SentBatchID", 0)
                            SQL_Command.Parameters.AddWithValue("@RECEIVED", Now)
                            SQL_Command.Parameters.AddWithValue("@FILE_DATA", strFileText)

                            Try
                                SQL_Command.ExecuteNonQuery()
                            Catch SQLex As SqlException
                                MsgBox(SQLex.Message, MsgBoxStyle.OkOnly, "Import Compressed Mail Error 93")
                            End Try
                            ' The extracted copy is deleted even when the insert failed, because
                            ' the catch above only shows a message.
                            File.Delete(WinPath(astrZipFiles(i)))
                        End Using


                    ElseIf sgloMailFileType = "ERA" And UBound(astrERACheckNumbers) > 0 Then
                        ' Substring with the 1-based InStrRev result starts just after the last
                        ' backslash, so the name passed on is the bare file name. For example,
                        ' ...\Unzipped_Reports\rpt.835 gives rpt.835.
                        SplitERAFileByCheckNumber(strFileText, astrZipFiles(i).Substring(InStrRev(astrZipFiles(i).ToString(), "\")))
                        For intCheckCounter = 0 To UBound(astrERAFileData)
                            ' GetFileData runs again on each part, so the payer, payee, check
                            ' number, amount and check date written below belong to that part and
                            ' not to the whole file.
                            GetFileData(astrERAFileData(intCheckCounter))
                            SQLCommand = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID], [EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                            SQLCommand = SQLCommand & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"
                            Using SQL_Command As New SqlCommand(SQLCommand, cnSQL)
                                SQL_Command.Parameters.AddWithValue("@CARABBR", gloCurrentCarrierAbbr)
                                SQL_Command.Parameters.AddWithValue("@PAYER", gloCurrentCarrierName)
                                SQL_Command.Parameters.AddWithValue("@Name", astrERAFileNames(intCheckCounter).ToString)
                                SQL_Command.Parameters.AddWithValue("@ReportType", sgloMailFileType)
                                ' In the ERA branch, Report_Date is the creation time of the
                                ' archive or file from the download folder, not of the extracted
                                ' file.
                                SQL_Command.Parameters.AddWithValue("@ReportDate", fi.CreationTime)
                                SQL_Command.Parameters.AddWithValue("@RptType", sgloMailFileType)
                                SQL_Command.Parameters.AddWithValue("@globatchID", igloMailBatchID)
                                SQL_Command.Parameters.AddWithValue("@ERAPayer", sgloPayer)
                                SQL_Command.Parameters.AddWithValue("@Payee", sgloPayee)
                                SQL_Command.Parameters.AddWithValue("@CheckNumber", sgloCheckNumber)
                                SQL_Command.Parameters.AddWithValue("@PayType", sgloPayType)
                                ' The amount is stored as its string form.
                                SQL_Command.Parameters.AddWithValue("@Amount", igloMailAmount.ToString)
                                SQL_Command.Parameters.AddWithValue("@Folder", "ALL")
                                SQL_Command.Parameters.AddWithValue("@Note", "")
                                SQL_Command.Parameters.AddWithValue("@ReportData", astrERAFileData(intCheckCounter).ToString())
                                SQL_Command.Parameters.AddWithValue("@ReportBytes", utf.GetBytes(astrERAFileData(intCheckCounter).ToString()))
                                ' A check date that IsDate rejects, empty included, is stored as
                                ' NULL instead of raising a conversion error.
                                If IsDate(sgloERACheckDate) Then
                                    SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                                Else
                                    SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                                End If
                                SQL_Command.Parameters.AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                                SQL_Command.Parameters.AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                                ' Date_Added uses Today, so it holds only the date, while RECEIVED
                                ' on 271 rows uses Now.
                                SQL_Command.Parameters.AddWithValue("@Date_Added", Today)


                                Try
                                    SQL_Command.ExecuteNonQuery()
                                Catch SQLex As SqlException
                                    MsgBox(SQLex.Message, MsgBoxStyle.OkOnly, "Import Compressed Mail Error 93")
                                End Try
                                File.Delete(WinPath(astrZipFiles(i)))
                            End Using ' SQL_Command
                        Next
                    Else
                        SQLCommand = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID], [EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                        SQLCommand = SQLCommand & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"
                        Using SQL_Command As New SqlCommand(SQLCommand, cnSQL)
                            SQL_Command.Parameters.AddWithValue("@CARABBR", gloCurrentCarrierAbbr)
                            SQL_Command.Parameters.AddWithValue("@PAYER", gloCurrentCarrierName)
                            ' This is the same last-backslash trick as at 92, so the Mail row is
                            ' named after the extracted file.
                            SQL_Command.Parameters.AddWithValue("@Name", astrZipFiles(i).Substring(InStrRev(astrZipFiles(i).ToString(), "\")))
                            ' A TEXT file whose last four characters start with a dot has that
                            ' extension stored as its type. For example, rpt.xls gives ".xls",
                            ' while rpt.xlsx gives "xlsx", which fails the test and stays TEXT.
                            If sgloMailFileType = "TEXT" Then
                                If astrZipFiles(i).Substring(astrZipFiles(i).Length - 4).StartsWith(".") Then
                                    sgloMailFileType = astrZipFiles(i).Substring(astrZipFiles(i).Length - 4)
                                End If
                            End If
                            SQL_Command.Parameters.AddWithValue("@ReportType", sgloMailFileType)
                            ' Report_Date here comes from the extracted copy, read before it is
                            ' deleted at 172.
                            SQL_Command.Parameters.AddWithValue("@ReportDate", File.GetCreationTime(WinPath(astrZipFiles(i))))
                            SQL_Command.Parameters.AddWithValue("@RptType", sgloMailFileType)
                            SQL_Command.Parameters.AddWithValue("@globatchID", igloMailBatchID)
                            SQL_Command.Parameters.AddWithValue("@ERAPayer", sgloPayer)
                            SQL_Command.Parameters.AddWithValue("@Payee", sgloPayee)
                            SQL_Command.Parameters.AddWithValue("@CheckNumber", sgloCheckNumber)
                            SQL_Command.Parameters.AddWithValue("@PayType", sgloPayType)
                            SQL_Command.Parameters.AddWithValue("@Amount", igloMailAmount.ToString)
                            SQL_Command.Parameters.AddWithValue("@Folder", "ALL")
                            SQL_Command.Parameters.AddWithValue("@Note", "")
                            SQL_Command.Parameters.AddWithValue("@ReportData", strFileText)
                            ' aBytes still holds the raw bytes of this extracted file, read at 68.
                            SQL_Command.Parameters.AddWithValue("@ReportBytes", aBytes)
                            If IsDate(sgloERACheckDate) Then
                                SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                            Else
                                SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                            End If
                            SQL_Command.Parameters.AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                            SQL_Command.Parameters.AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                            SQL_Command.Parameters.AddWithValue("@Date_Added", Today)


                            Try
                                SQL_Command.ExecuteNonQuery()
                            Catch SQLex As SqlException
                                MsgBox(SQLex.Message, MsgBoxStyle.OkOnly, "Import Compressed Mail Error 93")
                            End Try
                            File.Delete(WinPath(astrZipFiles(i)))
                        End Using ' SQL_Command
                    End If

                Next

            Else
                ' Files that are not ZIP are stored straight from the download folder, and there
                ' is no copy to delete. The original is moved at the end.
                If sgloMailFileType = "271" Then
                    blnHas271 = True
                    SQLCommand = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[ELIGIBILITY_RESPONSES] ([BATCH_ID],[SENT_BATCH_ID],[RECEIVED],[FILE_DATA]) VALUES (@BATCH_ID, @SENT_BATCH_ID, @RECEIVED,@FILE_DATA)"
                    Using SQL_Command As New SqlCommand(SQLCommand, cnSQL)
                        SQL_Command.Parameters.AddWithValue("@BATCH_ID", igloMailBatchID)
                        SQL_Command.Parameters.AddWithValue("@SENT_BATCH_ID", 0)
                        SQL_Command.Parameters.AddWithValue("@RECEIVED", Now)
                        SQL_Command.Parameters.AddWithValue("@FILE_DATA", strFileText)

                        Try
                            SQL_Command.ExecuteNonQuery()
                        Catch SQLex As SqlException
                            MsgBox(SQLex.Message, MsgBoxStyle.OkOnly, "Import Mail Error 93")
                        End Try

                    End Using

                ElseIf sgloMailFileType = "ERA" And UBound(astrERACheckNumbers) > 0 Then
                    ' The file name from the download folder is passed, so the part names in
                    ' astrERAFileNames derive from it.
                    SplitERAFileByCheckNumber(strFileText, fi.Name)
                    For intCheckCounter = 0 To UBound(astrERAFileData)
                        GetFileData(astrERAFileData(intCheckCounter))
                        SQLCommand = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID], [EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                        SQLCommand = SQLCommand & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"
                        Using SQL_Command As New SqlCommand(SQLCommand, cnSQL)
                            SQL_Command.Parameters.AddWithValue("@CARABBR", gloCurrentCarrierAbbr)
                            SQL_Command.Parameters.AddWithValue("@PAYER", gloCurrentCarrierName)
                            SQL_Command.Parameters.AddWithValue("@Name", astrERAFileNames(intCheckCounter).ToString)
                            SQL_Command.Parameters.AddWithValue("@ReportType", sgloMailFileType)
                            SQL_Command.Parameters.AddWithValue("@ReportDate", fi.CreationTime)
                            SQL_Command.Parameters.AddWithValue("@RptType", sgloMailFileType)
                            SQL_Command.Parameters.AddWithValue("@globatchID", igloMailBatchID)
                            SQL_Command.Parameters.AddWithValue("@ERAPayer", sgloPayer)
                            SQL_Command.Parameters.AddWithValue("@Payee", sgloPayee)
                            SQL_Command.Parameters.AddWithValue("@CheckNumber", sgloCheckNumber)
                            SQL_Command.Parameters.AddWithValue("@PayType", sgloPayType)
                            SQL_Command.Parameters.AddWithValue("@Amount", igloMailAmount.ToString)
                            SQL_Command.Parameters.AddWithValue("@Folder", "ALL")
                            SQL_Command.Parameters.AddWithValue("@Note", "")
                            SQL_Command.Parameters.AddWithValue("@ReportData", astrERAFileData(intCheckCounter).ToString())
                            SQL_Command.Parameters.AddWithValue("@ReportBytes", utf.GetBytes(astrERAFileData(intCheckCounter).ToString()))
                            If IsDate(sgloERACheckDate) Then
                                SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                            Else
                                SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                            End If
                            SQL_Command.Parameters.AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                            SQL_Command.Parameters.AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                            SQL_Command.Parameters.AddWithValue("@Date_Added", Today)


                            Try
                                SQL_Command.ExecuteNonQuery()
                            Catch SQLex As SqlException
                                MsgBox(SQLex.Message, MsgBoxStyle.OkOnly, "Import Compressed Mail Error 93")
                            End Try
                        End Using ' SQL_Command
                    Next
                Else

                    SQLCommand = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID],[EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                    SQLCommand = SQLCommand & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"
                    Using SQL_Command As New SqlCommand(SQLCommand, cnSQL)
                        ' Plain files outside an archive get an empty carrier abbreviation and
                        ' payer. The ZIP branch uses the current carrier globals for these fields.
                        SQL_Command.Parameters.AddWithValue("@CARABBR", "")
                        SQL_Command.Parameters.AddWithValue("@PAYER", "")
                        SQL_Command.Parameters.AddWithValue("@Name", fi.Name)
                        If sgloMailFileType = "TEXT" Then
                            ' This is the same extension rule as at 140, applied to the downloaded
                            ' file's own name.
                            If fi.Name.Substring(fi.Name.Length - 4).StartsWith(".") Then
                                sgloMailFileType = fi.Name.Substring(fi.Name.Length - 4) '...\Downloads\001234.xls -- pick off file extension to store it in the table 
                            End If
                        End If
                        SQL_Command.Parameters.AddWithValue("@ReportType", sgloMailFileType)
                        SQL_Command.Parameters.AddWithValue("@ReportDate", fi.CreationTime)
                        SQL_Command.Parameters.AddWithValue("@globatchID", igloMailBatchID)
                        SQL_Command.Parameters.AddWithValue("@ERAPayer", sgloPayer)
                        SQL_Command.Parameters.AddWithValue("@Payee", sgloPayee)
                        SQL_Command.Parameters.AddWithValue("@CheckNumber", sgloCheckNumber)
                        SQL_Command.Parameters.AddWithValue("@PayType", sgloPayType)
                        SQL_Command.Parameters.AddWithValue("@Amount", igloMailAmount.ToString)
                        SQL_Command.Parameters.AddWithValue("@Folder", "ALL")
                        SQL_Command.Parameters.AddWithValue("@Note", "")
                        SQL_Command.Parameters.AddWithValue("@ReportData", strFileText)
                        SQL_Command.Parameters.AddWithValue("@ReportBytes", aBytes)
                        If IsDate(sgloERACheckDate) Then
                            SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                        Else
                            SQL_Command.Parameters.AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                        End If
                        SQL_Command.Parameters.AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                        SQL_Command.Parameters.AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                        SQL_Command.Parameters.AddWithValue("@Date_Added", Today)

                        Try
                            SQL_Command.ExecuteNonQuery()
                        Catch SQLex As SqlException
                            ' Only this branch adds the current carrier abbreviation to the error
                            ' text.
                            MsgBox(SQLex.Message & vbNewLine & "Carrier Abbreviation:" & gloCurrentCarrierAbbr, MsgBoxStyle.OkOnly, "Import Mail Error 131")
                        End Try
                    End Using 'SQL_Command
                End If
            End If
            ' Every file is moved out of the download folder once its branch ends, even if its
            ' insert failed, so the next call does not import it again.
            If File.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & fi.Name)) = True Then

                Dim fn As String
                Dim fx As String
                If fi.Name.ToString.Contains(".") Then
                    ' InStrRev finds the last dot, so only the final extension is split off. For
                    ' example, 001234.xls gives "001234" and ".xls", and a.b.txt gives "a.b" and
                    ' ".txt".
                    fn = fi.Name.Substring(0, InStrRev(fi.Name, ".") - 1)
                    fx = fi.Name.Substring(InStrRev(fi.Name, ".") - 1)
                Else
                    fn = fi.Name
                    fx = ""
                End If


                ' Numbering starts at 0. The first duplicate of 001234.xls becomes 001234(0).xls,
                ' the next 001234(1).xls. If every number up to 100000 is taken, the file stays in
                ' the download folder.
                For j = 0 To 100000
                    ' rename and move with incremental end number (1), (2), (3), etc...
                    If File.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & fn & "(" & j & ")" & fx)) = False Then
                        fi.MoveTo(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & fn & "(" & j & ")" & fx))
                        Exit For
                    End If
                Next
            Else
                ' MOVE
                fi.MoveTo(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & fi.Name))
            End If


        Next

        ' 271 files are processed in one pass after all inserts, not file by file.
        If blnHas271 Then Process271Files()

    End Sub

    ''' <summary>
    ''' Start of code commanding
    ''' </summary>
    Private Sub cmdUsers_Click(sender As Object, e As EventArgs) Handles cmdUsers.Click
        'menu option to launch the user interface
        'Popup to check system password then dialog result then launch the user interface
        Dim returnValue As DialogResult
        ' The decrypted value picks the path: empty shows an error and opens nothing, "EMPTY" asks
        ' for a new password first, and anything else asks for the existing one. frmUsers opens
        ' only when the dialog returns OK.
        Dim strSystemPassword As String = modMain.AES_Decrypt(rSettings(44).ToString, gloAESPassword)

        ' "EMPTY" is compared as an exact string, so case and spacing must match.
        Select Case strSystemPassword
            Case ""
                MsgBox("The SELRABEX Software Suite database was found to be in an unusable state. This is usually caused by someone attempting to remove the system password. Please contact support or resotre from a backup.")
            Case "EMPTY"
                returnValue = frmEstablishSystemPassword.ShowDialog()
                If returnValue = Windows.Forms.DialogResult.OK Then
                    ' Show is modeless, so this handler returns while the users form stays open.
                    frmUsers.Show()
                End If
            Case Else
                returnValue = frmEnterSystemPw.ShowDialog()
                If returnValue = Windows.Forms.DialogResult.OK Then
                    frmUsers.Show()
                End If
        End Select

    End Sub
    ''' <summary>
    ''' This uses the same gate as cmdUsers_Click, on the same decrypted setting, but opens
    ''' frmUserGroups.
    ''' </summary>
    Private Sub cmdUserGroups_Click(sender As Object, e As EventArgs) Handles cmdUserGroups.Click
        'menu option to launch the user interface
        'Popup to check system password then dialog result then launch the user interface
        Dim returnValue As DialogResult
        Dim strSystemPassword As String = modMain.AES_Decrypt(rSettings(44).ToString, gloAESPassword)

        Select Case strSystemPassword
            Case ""
                MsgBox("The SELRABEX Software Suite database was found to be in an unusable state. This is usually caused by someone attempting to remove the system password. Please contact support or resotre from a backup.")
            Case "EMPTY"
                returnValue = frmEstablishSystemPassword.ShowDialog()
                If returnValue = Windows.Forms.DialogResult.OK Then
                    frmUserGroups.Show()
                End If
            Case Else
                returnValue = frmEnterSystemPw.ShowDialog()
                If returnValue = Windows.Forms.DialogResult.OK Then
                    frmUserGroups.Show()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Only the SYSTEM user reaches the decrypted-setting check. Every other user goes straight to
    ''' the change dialog.
    ''' </summary>
    Private Sub cmdChangePassword_Click(sender As Object, e As EventArgs) Handles cmdChangePassword.Click
        'user option to change password - SYSTEM user changes the system password


        'Determin if SYSTEM or other user changing password
        Dim returnValue As DialogResult

        If gloCurrentUser = "SYSTEM" Then
            'SYSTEM changes the new system password
            Dim strSystemPassword As String = modMain.AES_Decrypt(rSettings(44).ToString, gloAESPassword)

            ' When a value is already set, the SYSTEM user gets the change dialog with no verify
            ' dialog first. When it is "EMPTY", a password must be set first.
            Select Case strSystemPassword
                Case ""
                    MsgBox("The SELRABEX Software Suite database was found to be in an unusable state. This is usually caused by someone attempting to remove the system password. Please contact support or resotre from a backup.")
                Case "EMPTY"
                    returnValue = frmEstablishSystemPassword.ShowDialog()
                    If returnValue = Windows.Forms.DialogResult.OK Then
                        frmChangePassword.ShowDialog()
                    End If
                Case Else
                    frmChangePassword.ShowDialog()

            End Select
        Else
            'User change ther own password
            frmChangePassword.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' gloFormLoadModifier is set before frmPassword opens, so the dialog can read it when it
    ''' loads.
    ''' </summary>
    Private Sub cmdReportsProAdmin_Click(sender As Object, e As EventArgs) Handles cmdReportsProAdmin.Click
        'always asks for password
        gloFormLoadModifier = "IAMTECH"
        frmPassword.ShowDialog()

        ' The result is read from the default instance's DialogResult after the modal dialog
        ' closes. This is the same value ShowDialog returned.
        If frmPassword.DialogResult = Windows.Forms.DialogResult.OK Then frmReportsProAdmin.Show()
    End Sub
    ''' <summary>
    ''' This handler and the one below have no Handles clause, so they run only if attached with
    ''' AddHandler.
    ''' </summary>
    Private Sub Process271ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Process271Files also runs on its own here, apart from any import.
        Call Process271Files()
    End Sub
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        ' Show is modeless, and a second click reuses the same default instance.
        frmDatabaseManipulation.Show()
    End Sub
End Class
