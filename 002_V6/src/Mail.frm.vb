' Imports every file found in the configured download folder into the SQL Server database and then
' moves it out of that folder. Each file is read as ASCII text, trimmed of a leading "???" and any
' <CM4 wrapper, and classified through GetFileData, whose results are read back from shared
' variables such as sgloMailFileType, sgloPayer and the EOB fields. ZIP archives are extracted to
' Unzipped_Reports and each entry goes through the same classification. 271 data goes to
' ELIGIBILITY_RESPONSES, ERA data can be split per check number into several Mail rows, and
' anything else becomes one Mail row. If any 271 data was handled, Process271Files runs once after
' all files.
Imports Ionic.Zip
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class frmMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes one pass over the download folder. A SqlException during an insert is shown in a
    ''' message box and the pass goes on, while other exceptions, such as file access errors, end
    ''' the sub. Every insert runs on the shared connection cnSQL, which must already be open.
    ''' </summary>
    Private Sub ImportReportsFromDownloadFolder()
        Dim sQuery As String = ""
        Dim sFileData As String
        Dim astrZipEntries() As String
        ' Set when any 271 data, plain or inside a ZIP, reaches its insert; it decides whether
        ' Process271Files runs after the loop.
        Dim instrData As Boolean
        Dim i As Integer

        ' Holds the raw contents of the current file or ZIP entry; the non-split Mail inserts
        ' store it unchanged in Report_Bytes, so it must still belong to the item being inserted.
        Dim bytes As Byte()
        Dim binReader As System.IO.BinaryReader
        ' Used only to turn each split ERA piece back into bytes, since those pieces exist only as
        ' strings.
        Dim docEncoding As Text.UTF8Encoding
        Dim str As System.IO.FileStream
        Dim x As Integer

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'This will add the reports that are stored in the Download Folder
        'to the [ELIGIBILITY_RESPONSES] or [Mail] tables.
        Dim dInfo As IO.DirectoryInfo
        Dim fInfo As IO.FileInfo
        Dim strDownloadPath As String

        sFileData = ""
        docEncoding = New Text.UTF8Encoding()
        ' rSettings(1) supplies the download folder; when that folder does not exist the sub exits
        ' before creating anything.
        strDownloadPath = WinPath(rSettings(1).ToString())
        instrData = False

        If Directory.Exists(strDownloadPath) = False Then Exit Sub

        ' The path goes through EndingSlash so that file names can be appended directly when the
        ' archive is opened.
        strDownloadPath = EndingSlash(strDownloadPath)

        ' Both working folders are created up front so that the extractions and moves below do not
        ' fail on a first run.
        If Not Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports")) Then Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports"))
        If Not Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports")) Then Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports"))

        dInfo = New DirectoryInfo(strDownloadPath)

        ' GetFiles returns an array built before the loop, so moving each file away at the end of
        ' its iteration does not disturb the enumeration; subfolders are not visited.
        For Each fInfo In dInfo.GetFiles
            With fInfo
                ' The whole file is read into memory, and closing the BinaryReader also closes the
                ' stream, which releases the file before the later MoveTo.
                str = New FileStream(fInfo.FullName, FileMode.Open)
                binReader = New BinaryReader(str)
                bytes = binReader.ReadBytes(CInt(str.Length))
                binReader.Close()
                ' ASCII decoding turns every byte above 127 into "?", so a UTF-8 byte-order mark
                ' arrives as "???" and is cut off on the next line: bytes EF BB BF followed by
                ' "ISA" decode to "???ISA", which becomes "ISA".
                sFileData = System.Text.Encoding.ASCII.GetString(bytes)
                If sFileData.StartsWith("???") Then sFileData = sFileData.Substring(3)
                ' Strips a leading <CM4 wrapper. IndexOf finds "CM4>ISA" and the +4 skips "CM4>",
                ' so "<CM4 id=1 CM4>ISA*00" becomes "ISA*00". If "<CM4" is present but "CM4>ISA"
                ' is not, the text is left as it is.
                If sFileData.StartsWith("<CM4") And sFileData.IndexOf("CM4>ISA") > -1 Then sFileData = sFileData.Substring(sFileData.IndexOf("CM4>ISA") + 4)

                ' Everything below reads the outcome of this call from shared variables, above all
                ' sgloMailFileType, so it must run before any branch or parameter that uses them.
                GetFileData(sFileData)

                If sgloMailFileType = "ZIP" Then
                    ' Slot 0 stays empty so that recorded entries start at index 1. An archive
                    ' with no usable entries keeps UBound at 0, and the entry loop below then does
                    ' nothing.
                    ReDim astrZipEntries(0)

                    ' Opens the same file again as an archive; the text read above served only to
                    ' decide its type.
                    Using zip As ZipFile = ZipFile.Read(EndingSlash(strDownloadPath) & fInfo.Name)
                        For Each ZipEntry As ZipEntry In zip
                            ' GetFullPath resolves any ".." parts of the entry name against
                            ' Unzipped_Reports, and the check below tests this resolved path, not
                            ' the raw name. For example, "a\..\..\x.txt" resolves to
                            ' C:\ProgramData\SELRABEX\V6\x.txt, which is outside the folder, so
                            ' that entry is skipped.
                            Dim strEntryFullPath As String = Path.GetFullPath(Path.Combine(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports\"), ZipEntry.FileName))
                            ' A folder entry, and an entry whose combined, resolved path falls
                            ' outside Unzipped_Reports, is skipped, so it is neither extracted nor
                            ' listed for import.
                            If ZipEntry.IsDirectory OrElse Not strEntryFullPath.StartsWith(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports\"), StringComparison.OrdinalIgnoreCase) Then Continue For

                            ' The array grows by one for each accepted entry. The path is recorded
                            ' before extraction so that the second pass knows which files to read
                            ' and delete.
                            ReDim Preserve astrZipEntries(UBound(astrZipEntries) + 1)
                            astrZipEntries(UBound(astrZipEntries)) = "C:\ProgramData\SELRABEX\V6\Unzipped_Reports\" & ZipEntry.FileName
                            ' Overwrites any file of the same name left in Unzipped_Reports by an
                            ' earlier run.
                            ZipEntry.Extract(WinPath("C:\ProgramData\SELRABEX\V6\Unzipped_Reports\"), ExtractExistingFileAction.OverwriteSilently)
                        Next
                    End Using

                    ' Second pass over the extracted files: each is read, classified and inserted
                    ' like a top-level file, then deleted. Only the "???" prefix is stripped here,
                    ' and an archive inside an archive is not opened but falls into the last
                    ' branch as one Mail row.
                    For x = 1 To UBound(astrZipEntries)
                        ' bytes is overwritten with this entry's contents, which is what the last
                        ' branch stores in Report_Bytes.
                        str = New FileStream(WinPath(astrZipEntries(x)), FileMode.Open)
                        binReader = New BinaryReader(str)
                        bytes = binReader.ReadBytes(CInt(str.Length))
                        binReader.Close()
                        sFileData = System.Text.Encoding.ASCII.GetString(bytes)
                        If sFileData.StartsWith("???") Then sFileData = sFileData.Substring(3)
                        GetFileData(sFileData)

                        If sgloMailFileType = "271" Then
                            instrData = True

                            ' The database name is put inside brackets with each "]" doubled, so a
                            ' name like V6]A becomes [V6]]A] and still reads as one identifier.
                            ' SENT_BATCH_ID is 0, RECEIVED is the current time and the batch id
                            ' comes from igloMailBatchID.
                            sQuery = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[ELIGIBILITY_RESPONSES] ([BATCH_ID],[SENT_BATCH_ID],[RECEIVED],[FILE_DATA]) VALUES (@BATCH_ID, @SentBatchID, @RECEIVED,@FILE_DATA)"
                            Using cmdImport As New SqlCommand(sQuery, cnSQL)
                                cmdImport.Parameters.AddWithValue("@BATCH_ID", igloMailBatchID)
                                cmdImport.Parameters.AddWithValue("@SentBatchID", 0)
                                cmdImport.Parameters.AddWithValue("@RECEIVED", Now)
                                cmdImport.Parameters.AddWithValue("@FILE_DATA", sFileData)
                                Try
                                    ' A failed insert is only reported. instrData is already set
                                    ' at this point, so Process271Files still runs, and the
                                    ' extracted file is still deleted afterwards.
                                    cmdImport.ExecuteNonQuery()
                                Catch ex As SqlException
                                    MsgBox(ex.Message, , "Import Compressed Mail Error 93")
                                End Try
                                'Delete the unzipped file.
                                System.IO.File.Delete(WinPath(astrZipEntries(x)))
                            End Using
                        ElseIf sgloMailFileType = "ERA" And UBound(astrERACheckNumbers) > 0 And blnSplitERAs Then
                            ' Splitting needs type ERA, more than one element in
                            ' astrERACheckNumbers, and blnSplitERAs. And evaluates all three
                            ' operands, so astrERACheckNumbers must exist even for other types.
                            ' The name passed is the text after the last backslash: for
                            ' "C:\A\r.txt", InStrRev gives 5 and Substring(5) is "r.txt". The call
                            ' leaves its pieces in astrERAFileData and astrERAFileNames, which are
                            ' read by index below.
                            SplitERAFileByCheckNumber(sFileData, astrZipEntries(x).Substring(InStrRev(astrZipEntries(x).ToString, "\")))

                            For i = 0 To UBound(astrERAFileData)
                                ' Each piece is classified again, so the payer, payee, check
                                ' number, amount and check date written for it come from that
                                ' piece rather than from the whole file.
                                GetFileData(astrERAFileData(i))

                                sQuery = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID], [EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                                sQuery = sQuery & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"

                                Using cmd As New SqlCommand(sQuery, cnSQL)
                                    With cmd.Parameters
                                        .AddWithValue("@CARABBR", gloCurrentCarrierAbbr)
                                        .AddWithValue("@PAYER", gloCurrentCarrierName)
                                        ' The row's name comes from astrERAFileNames at the same
                                        ' index as its data, so both arrays must be filled in
                                        ' step.
                                        .AddWithValue("@Name", astrERAFileNames(i).ToString())
                                        .AddWithValue("@ReportType", sgloMailFileType)

                                        ' The report date prefers the archive's creation time,
                                        ' then its last write time, and falls back to Today when
                                        ' the chosen time lies outside 1800 to 9999. Split pieces
                                        ' from a ZIP therefore carry the archive's date, not the
                                        ' entry's.
                                        If IsDate(fInfo.CreationTime) Then
                                            If CDate(fInfo.CreationTime) >= CDate("01/01/1800") And CDate(fInfo.CreationTime) <= CDate("12/31/9999") Then
                                                .AddWithValue("@ReportDate", fInfo.CreationTime)
                                            Else
                                                .AddWithValue("@ReportDate", Today)
                                            End If
                                        ElseIf IsDate(fInfo.LastWriteTime) Then
                                            If CDate(fInfo.LastWriteTime) >= CDate("01/01/1800") And CDate(fInfo.LastWriteTime) <= CDate("12/31/9999") Then
                                                .AddWithValue("@ReportDate", fInfo.LastWriteTime)
                                            Else
                                                .AddWithValue("@ReportDate", Today)
                                            End If
                                        Else
                                            .AddWithValue("@ReportDate", Today)
                                        End If

                                        .AddWithValue("@RptType", sgloMailFileType)
                                        .AddWithValue("@globatchID", igloMailBatchID)
                                        .AddWithValue("@ERAPayer", sgloPayer)
                                        .AddWithValue("@Payee", sgloPayee)
                                        .AddWithValue("@CheckNumber", sgloCheckNumber)
                                        .AddWithValue("@PayType", sgloPayType)
                                        ' The amount is passed as text, formatted by ToString.
                                        .AddWithValue("@Amount", igloMailAmount.ToString())

                                        ' Rows go to the folder selected in the tree, identified
                                        ' by the node's Name, or to "ALL" when nothing is
                                        ' selected.
                                        If tvwFolders.SelectedNode IsNot Nothing Then
                                            .AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
                                        Else
                                            .AddWithValue("@Folder", "ALL")
                                        End If

                                        .AddWithValue("@Note", "")

                                        'Adding the report data to the table.
                                        .AddWithValue("@ReportData", astrERAFileData(i).ToString())

                                        'Adding the report data as binary data to the table.
                                        .AddWithValue("@ReportBytes", docEncoding.GetBytes(astrERAFileData(i).ToString()))

                                        ' A check date that IsDate rejects, including an empty
                                        ' one, is stored as NULL instead of failing the insert.
                                        If IsDate(sgloERACheckDate) Then
                                            .AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                                        Else
                                            .AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                                        End If
                                        .AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                                        .AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                                        .AddWithValue("@Date_Added", Today)

                                        Try
                                            cmd.ExecuteNonQuery()
                                        Catch ex As SqlException
                                            MsgBox(ex.Message, , "Import Compressed Mail Error 93")
                                        End Try

                                        'Delete the unzipped file.
                                        System.IO.File.Delete(WinPath(astrZipEntries(x)))
                                    End With
                                End Using
                            Next
                        Else 'if the report is TEXT, ANSI, Diagnostic Report...
                            ' Any other type, such as text, ANSI or diagnostic reports, becomes a
                            ' single Mail row holding the whole entry.
                            sQuery = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID], [EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                            sQuery = sQuery & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"

                            Using cmd1 As New SqlCommand(sQuery, cnSQL)
                                With cmd1.Parameters
                                    .AddWithValue("@CARABBR", gloCurrentCarrierAbbr)
                                    .AddWithValue("@PAYER", gloCurrentCarrierName)
                                    ' Uses the same last-backslash cut as the ERA name, so the
                                    ' stored name has no Unzipped_Reports path.
                                    .AddWithValue("@Name", astrZipEntries(x).ToString().Substring(InStrRev(astrZipEntries(x).ToString, "\")))

                                    If sgloMailFileType = "TEXT" Then
                                        ' A "TEXT" type is replaced by the last four characters of
                                        ' the name when they start with a dot: "notes.txt" stores
                                        ' ".txt", while "data.json" ends in "json" and stays
                                        ' "TEXT". The change is written to the shared
                                        ' sgloMailFileType itself.
                                        If astrZipEntries(x).Substring(astrZipEntries(x).Length - 4).StartsWith(".") Then sgloMailFileType = astrZipEntries(x).Substring(astrZipEntries(x).Length - 4)
                                    End If

                                    .AddWithValue("@ReportType", sgloMailFileType)

                                    ' Unlike the ERA branch, this date comes from the extracted
                                    ' file on disk, read before that file is deleted below.
                                    If IsDate(System.IO.File.GetCreationTime(WinPath(astrZipEntries(x)))) Then
                                        If CDate(System.IO.File.GetCreationTime(WinPath(astrZipEntries(x)))) >= CDate("01/01/1800") And CDate(System.IO.File.GetCreationTime(WinPath(astrZipEntries(x)))) <= CDate("12/31/9999") Then
                                            .AddWithValue("@ReportDate", System.IO.File.GetCreationTime(WinPath(astrZipEntries(x))))
                                        Else
                                            .AddWithValue("@ReportDate", Today)
                                        End If
                                    ElseIf IsDate(System.IO.File.GetLastWriteTime(WinPath(astrZipEntries(x)))) Then
                                        If CDate(System.IO.File.GetLastWriteTime(WinPath(astrZipEntries(x)))) >= CDate("01/01/1800") And CDate(System.IO.File.GetLastWriteTime(WinPath(astrZipEntries(x)))) <= CDate("12/31/9999") Then
                                            .AddWithValue("@ReportDate", System.IO.File.GetLastWriteTime(WinPath(astrZipEntries(x))))
                                        Else
                                            .AddWithValue("@ReportDate", Today)
                                        End If
                                    Else
                                        .AddWithValue("@ReportDate", Today)
                                    End If

                                    .AddWithValue("@RptType", sgloMailFileType)
                                    .AddWithValue("@globatchID", igloMailBatchID)
                                    .AddWithValue("@ERAPayer", sgloPayer)
                                    .AddWithValue("@Payee", sgloPayee)
                                    .AddWithValue("@CheckNumber", sgloCheckNumber)
                                    .AddWithValue("@PayType", sgloPayType)
                                    .AddWithValue("@Amount", igloMailAmount.ToString())

                                    If tvwFolders.SelectedNode IsNot Nothing Then
                                        .AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
                                    Else
                                        .AddWithValue("@Folder", "ALL")
                                    End If

                                    ' Report_Data gets the ASCII-decoded text, while Report_Bytes
                                    ' gets the entry's unaltered bytes, so non-ASCII content
                                    ' survives only in the byte column.
                                    .AddWithValue("@Note", "")

                                    'Adding the report data to the table.
                                    .AddWithValue("@ReportData", sFileData)

                                    'Adding the report data as binary data to the table.
                                    .AddWithValue("@ReportBytes", bytes)

                                    If IsDate(sgloERACheckDate) Then
                                        .AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                                    Else
                                        .AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                                    End If
                                    .AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                                    .AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                                    .AddWithValue("@Date_Added", Today)

                                    Try
                                        ' The entry is deleted even when its insert fails, so a
                                        ' failed entry is not picked up again from
                                        ' Unzipped_Reports.
                                        cmd1.ExecuteNonQuery()
                                    Catch ex As SqlException
                                        MsgBox(ex.Message, , "Import Compressed Mail Error 93")
                                    End Try

                                    'Delete the unzipped file.
                                    System.IO.File.Delete(WinPath(astrZipEntries(x)))
                                End With
                            End Using
                        End If
                    Next
                Else
                    ' Plain files get the same three-way choice as ZIP entries. Here nothing is
                    ' deleted, because the original file itself is moved afterwards.
                    If sgloMailFileType = "271" Then
                        instrData = True
                        ' The parameter is named @SENT_BATCH_ID here, not @SentBatchID as in the
                        ' ZIP branch; each name matches its own query text.
                        sQuery = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[ELIGIBILITY_RESPONSES] ([BATCH_ID],[SENT_BATCH_ID],[RECEIVED],[FILE_DATA]) VALUES (@BATCH_ID, @SENT_BATCH_ID, @RECEIVED,@FILE_DATA)"
                        Using cmdImport As New SqlCommand(sQuery, cnSQL)
                            cmdImport.Parameters.AddWithValue("@BATCH_ID", igloMailBatchID)
                            cmdImport.Parameters.AddWithValue("@SENT_BATCH_ID", 0)
                            cmdImport.Parameters.AddWithValue("@RECEIVED", Now)
                            cmdImport.Parameters.AddWithValue("@FILE_DATA", sFileData)
                            Try
                                cmdImport.ExecuteNonQuery()
                            Catch ex As SqlException
                                MsgBox(ex.Message, , "Import Mail Error 93")
                            End Try
                        End Using
                    ElseIf sgloMailFileType = "ERA" And UBound(astrERACheckNumbers) > 0 And blnSplitERAs Then
                        ' Same split as for ZIP entries, keyed by the downloaded file's own name.
                        SplitERAFileByCheckNumber(sFileData, fInfo.Name)

                        For i = 0 To UBound(astrERAFileData)
                            GetFileData(astrERAFileData(i))

                            sQuery = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID], [EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                            sQuery = sQuery & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"

                            Using cmd As New SqlCommand(sQuery, cnSQL)
                                With cmd.Parameters
                                    .AddWithValue("@CARABBR", gloCurrentCarrierAbbr)
                                    .AddWithValue("@PAYER", gloCurrentCarrierName)
                                    .AddWithValue("@Name", astrERAFileNames(i).ToString())
                                    .AddWithValue("@ReportType", sgloMailFileType)

                                    ' The report date follows the same 1800 to 9999 rule, using
                                    ' the downloaded file's own times.
                                    If IsDate(fInfo.CreationTime) Then
                                        If CDate(fInfo.CreationTime) >= CDate("01/01/1800") And CDate(fInfo.CreationTime) <= CDate("12/31/9999") Then
                                            .AddWithValue("@ReportDate", fInfo.CreationTime)
                                        Else
                                            .AddWithValue("@ReportDate", Today)
                                        End If
                                    ElseIf IsDate(fInfo.LastWriteTime) Then
                                        If CDate(fInfo.LastWriteTime) >= CDate("01/01/1800") And CDate(fInfo.LastWriteTime) <= CDate("12/31/9999") Then
                                            .AddWithValue("@ReportDate", fInfo.LastWriteTime)
                                        Else
                                            .AddWithValue("@ReportDate", Today)
                                        End If
                                    Else
                                        .AddWithValue("@ReportDate", Today)
                                    End If

                                    .AddWithValue("@RptType", sgloMailFileType)
                                    .AddWithValue("@globatchID", igloMailBatchID)
                                    .AddWithValue("@ERAPayer", sgloPayer)
                                    .AddWithValue("@Payee", sgloPayee)
                                    .AddWithValue("@CheckNumber", sgloCheckNumber)
                                    .AddWithValue("@PayType", sgloPayType)
                                    .AddWithValue("@Amount", igloMailAmount.ToString())

                                    If tvwFolders.SelectedNode IsNot Nothing Then
                                        .AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
                                    Else
                                        .AddWithValue("@Folder", "ALL")
                                    End If

                                    .AddWithValue("@Note", "")

                                    'Adding the report data to the table.
                                    .AddWithValue("@ReportData", astrERAFileData(i).ToString())

                                    'Adding the report data as binary data to the table.
                                    .AddWithValue("@ReportBytes", docEncoding.GetBytes(astrERAFileData(i).ToString()))

                                    If IsDate(sgloERACheckDate) Then
                                        .AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                                    Else
                                        .AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                                    End If
                                    .AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                                    .AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                                    .AddWithValue("@Date_Added", Today)

                                    Try
                                        cmd.ExecuteNonQuery()
                                    Catch ex As SqlException
                                        MsgBox(ex.Message, , "Import Compressed Mail Error 93")
                                    End Try
                                End With
                            End Using
                        Next
                    Else 'if the report is TEXT, ANSI, Diagnostic Report...
                        sQuery = "INSERT INTO [" & Replace(gloV6DBName, "]", "]]") & "].[dbo].[Mail] ([CAR_ABBR],[PAYER],[Name],[Report_Type],[Report_Date],[Folder],[Note],[Report_Data], [Report_Bytes], [Batch_ID],[EOB_Payer],[EOB_Payee],[EOB_CheckNumber],[EOB_PayType],[EOB_Amount], [EOB_CHECK_DATE], [EOB_Payee_NPI], [EOB_Payer_NPI], [Date_Added])"
                        sQuery = sQuery & " VALUES (@CARABBR ,@PAYER ,@Name ,@ReportType, @ReportDate, @Folder ,@Note ,@ReportData, @ReportBytes, @globatchID,@ERAPayer,@Payee,@CheckNumber,@PayType,@Amount,@EOB_CHECK_DATE, @EOB_Payee_NPI, @EOB_Payer_NPI, @Date_Added)"

                        Using cmd1 As New SqlCommand(sQuery, cnSQL)
                            With cmd1.Parameters
                                .AddWithValue("@CARABBR", gloCurrentCarrierAbbr)
                                .AddWithValue("@PAYER", gloCurrentCarrierName)
                                ' The stored name is the downloaded file name as it is.
                                .AddWithValue("@Name", fInfo.Name)

                                If sgloMailFileType = "TEXT" Then
                                    ' Same ".ext" rule as for ZIP entries, applied to the
                                    ' downloaded file name.
                                    If fInfo.Name.Substring(fInfo.Name.Length - 4).StartsWith(".") Then sgloMailFileType = fInfo.Name.Substring(fInfo.Name.Length - 4)
                                End If

                                .AddWithValue("@ReportType", sgloMailFileType)

                                If IsDate(fInfo.CreationTime) Then
                                    If CDate(fInfo.CreationTime) >= CDate("01/01/1800") And CDate(fInfo.CreationTime) <= CDate("12/31/9999") Then
                                        .AddWithValue("@ReportDate", fInfo.CreationTime)
                                    Else
                                        .AddWithValue("@ReportDate", Today)
                                    End If
                                ElseIf IsDate(fInfo.LastWriteTime) Then
                                    If CDate(fInfo.LastWriteTime) >= CDate("01/01/1800") And CDate(fInfo.LastWriteTime) <= CDate("12/31/9999") Then
                                        .AddWithValue("@ReportDate", fInfo.LastWriteTime)
                                    Else
                                        .AddWithValue("@ReportDate", Today)
                                    End If
                                Else
                                    .AddWithValue("@ReportDate", Today)
                                End If

                                .AddWithValue("@globatchID", igloMailBatchID)
                                .AddWithValue("@ERAPayer", sgloPayer)
                                .AddWithValue("@Payee", sgloPayee)
                                .AddWithValue("@CheckNumber", sgloCheckNumber)
                                .AddWithValue("@PayType", sgloPayType)
                                .AddWithValue("@Amount", igloMailAmount.ToString())

                                If tvwFolders.SelectedNode IsNot Nothing Then
                                    .AddWithValue("@Folder", tvwFolders.SelectedNode.Name)
                                Else
                                    .AddWithValue("@Folder", "ALL")
                                End If

                                ' Report_Bytes here gets the whole downloaded file exactly as it
                                ' was first read at the top of the loop, before any prefix or
                                ' wrapper was stripped from the text.
                                .AddWithValue("@Note", "")

                                'Adding the report text to the [Report_Data] column.
                                .AddWithValue("@ReportData", sFileData)

                                'Adding the report data as binary data to the [Report_Bytes] column.
                                .AddWithValue("@ReportBytes", bytes)

                                If IsDate(sgloERACheckDate) Then
                                    .AddWithValue("@EOB_CHECK_DATE", sgloERACheckDate)
                                Else
                                    .AddWithValue("@EOB_CHECK_DATE", DBNull.Value)
                                End If
                                .AddWithValue("@EOB_Payee_NPI", sgloPayeeNPI)
                                .AddWithValue("@EOB_Payer_NPI", sgloPayerNPI)
                                .AddWithValue("@Date_Added", Today)

                                Try
                                    cmd1.ExecuteNonQuery()
                                Catch ex As SqlException
                                    ' This message also shows the current carrier abbreviation.
                                    MsgBox(ex.Message & vbCrLf & "Carrier Abbreviation:" & gloCurrentCarrierAbbr, , "Import Mail Error 131")
                                End Try
                            End With
                        End Using
                    End If
                End If

                'Move the file to the "Imported_Reports" folder.
                If File.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & fInfo.Name)) Then
                    ' When a file of the same name was imported before, the new one gets a
                    ' numbered suffix instead of replacing it; otherwise it is moved under its own
                    ' name. Moving it out of the download folder is what keeps the next run from
                    ' importing it again.
                    Dim strFileNameNoExt As String
                    Dim strExtension As String
                    Dim iCounter As Integer

                    If fInfo.Name.ToString().Contains(".") Then
                        ' The name is split at the last dot: for "era.835.txt", InStrRev finds
                        ' position 8, giving "era.835" and ".txt". The names then tried are
                        ' era.835(0).txt, era.835(1).txt and so on.
                        strFileNameNoExt = fInfo.Name.Substring(0, InStrRev(fInfo.Name, ".") - 1)
                        strExtension = fInfo.Name.Substring(InStrRev(fInfo.Name, ".") - 1)
                    Else
                        ' Without a dot the counter goes at the end, for example REPORT(0).
                        strFileNameNoExt = fInfo.Name
                        strExtension = ""
                    End If

                    iCounter = 0

                    ' The counter runs from 0 to 100000. If every one of those names is taken, the
                    ' loop ends without moving, and the file stays in the download folder to be
                    ' imported again on the next run.
                    Do
                        If Not File.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & strFileNameNoExt & "(" & iCounter & ")" & strExtension)) Then
                            fInfo.MoveTo(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & strFileNameNoExt & "(" & iCounter & ")" & strExtension))
                            Exit Do
                        End If

                        iCounter = iCounter + 1

                        'let's break out if something goes wrong.
                    Loop While iCounter <= 100000
                Else
                    ' No earlier file has this name, so it is moved under its own name.
                    fInfo.MoveTo(WinPath("C:\ProgramData\SELRABEX\V6\Imported_Reports\" & fInfo.Name))
                End If
            End With
        Next

        'Let's process any 271 reports.
        If instrData Then
            ' Runs once, after all files, only when this pass met 271 data; their rows are already
            ' inserted, or reported as failed, by then.
            Process271Files()
        End If
    End Sub

End Class
