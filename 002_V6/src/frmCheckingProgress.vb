Imports System.Data.SqlClient

Public Class frmCheckingProgress

    ' modClaims writes the current step into lblCurrentAction and moves progBarCurrentAction.

    ' The checked file goes here, one per carrier batch (frmNewV6Setup makes the folder).
    Private Const conANSIFilesFolder As String = "C:\ProgramData\SELRABEX\V6\ANSIFiles\"

    ' Batch ID and file name of each carrier queued from the file being checked.
    Private dictBatchIDs As Dictionary(Of String, Long)
    Private dictBatchFiles As Dictionary(Of String, String)

    Private Sub frmCheckingProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCurrentAction.Text = "Getting ready to check your claims"
        progBarCurrentAction.Value = 0
    End Sub

    Private Sub frmCheckingProgress_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        CheckClaimFiles()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks each file named in aNewClaimFilesToProcess (paths, from index 1), or else each
    ''' ClaimFiles row whose UID is in aPreviousClaimFilesToProcess (from index 1). Each carrier
    ''' found in a file is checked against its matrix and, unless stopped or wholly excluded,
    ''' written to the ANSI files folder, ClaimFiles and OUTBOX and listed in frmStatus.
    ''' </summary>
    Public Sub CheckClaimFiles()
        Dim i As Integer
        Dim blnQueued As Boolean = False
        If aNewClaimFilesToProcess IsNot Nothing Then
            For i = 1 To UBound(aNewClaimFilesToProcess)
                If aNewClaimFilesToProcess(i) <> "" Then
                    If CheckClaimFile(aNewClaimFilesToProcess(i), -1) Then blnQueued = True
                End If
            Next
        ElseIf aPreviousClaimFilesToProcess IsNot Nothing Then
            For i = 1 To UBound(aPreviousClaimFilesToProcess)
                If aPreviousClaimFilesToProcess(i) <> "" Then
                    If CheckClaimFile("", CLng(aPreviousClaimFilesToProcess(i))) Then blnQueued = True
                End If
            Next
        End If
        aNewClaimFilesToProcess = Nothing
        aPreviousClaimFilesToProcess = Nothing

        If blnQueued Then
            frmStatus.LoadReadyFiles()
            frmStatus.Show()
        End If
    End Sub

    ''' <summary>
    ''' One claim file: from the disk (strFile) or from ClaimFiles (lngClaimFileUID). Returns True
    ''' when at least one carrier batch was queued to send.
    ''' </summary>
    Private Function CheckClaimFile(ByVal strFile As String, ByVal lngClaimFileUID As Long) As Boolean
        Dim strFileData As String = ""
        Dim strFileName As String
        Dim strResponse As String
        Dim blnQueued As Boolean = False

        If lngClaimFileUID = -1 Then
            strFileName = IO.Path.GetFileName(WinPath(strFile))
            lblCurrentAction.Text = "Reading " & strFileName
            lblCurrentAction.Refresh()
            Try
                strFileData = IO.File.ReadAllText(WinPath(strFile), System.Text.Encoding.Default)
            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try
        Else
            strFileName = ""
            Using cmd As New SqlCommand("SELECT File_Name, RAWDATA FROM ClaimFiles WHERE UID=@UID", cnSQL)
                cmd.Parameters.AddWithValue("@UID", lngClaimFileUID)
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        strFileName = rdr("File_Name").ToString
                        strFileData = rdr("RAWDATA").ToString
                    End If
                End Using
            End Using
        End If
        gloFileToProcess = strFileName

        gloRunID = Format(Now, "yyyyMMddHHmmss")
        gloBatchID = NextBatchID()
        gloErrorCount = 0
        ReDim astrCarstoProcessAbbrs(0)
        InitializeTables()
        tblClaimData = Nothing
        dictBatchIDs = New Dictionary(Of String, Long)
        dictBatchFiles = New Dictionary(Of String, String)

        lblCurrentAction.Text = "Merging the claims in " & strFileName
        lblCurrentAction.Refresh()
        progBarCurrentAction.Value = 0
        ' One step a segment: the terminator is the character at ISA offset 105.
        Dim strFlat As String = strFileData.Replace(vbCr, "").Replace(vbLf, "")
        progBarCurrentAction.Maximum = If(strFlat.Length > 105, strFlat.Length - strFlat.Replace(strFlat.Substring(105, 1), "").Length, 0) + 2
        DBTMerge(strFileData)
        ' DBTMerge has said why when it could not read the file.
        If tblClaimData Is Nothing OrElse tblClaimData.Rows.Count = 0 Then Return False
        gloClaimsInFile = tblHist.Rows.Count

        ' A new file is kept in ClaimFiles (type P) so it can be checked again from Previous Files.
        If lngClaimFileUID = -1 AndAlso Not SaveClaimData("P", "", strFileName, "", gloClaimsInFile, SumCharges()) Then Return False

        For iCarToProcess = 1 To UBound(astrCarstoProcessAbbrs)
            gloCurrentCarrierAbbr = astrCarstoProcessAbbrs(iCarToProcess)
            gloCurrentCarrierName = GetCarrierNameFromAbbr(gloCurrentCarrierAbbr)
            If iCarToProcess > 1 Then gloBatchID = Math.Max(NextBatchID(), gloBatchID + 1)

            lblCurrentAction.Text = "Checking the claims for " & gloCurrentCarrierAbbr
            lblCurrentAction.Refresh()
            LoadCarrierMatrix(gloCurrentCarrierAbbr)
            ' The carrier's rows with the file's shared envelope rows (no carrier), the merged loops
            ' brought together in the order of the hierarchy (as ErrorFound sorts them).
            dvCarrierClaimData = New DataView(tblClaimData, "Carrier='" & gloCurrentCarrierAbbr.Replace("'", "''") & "' OR Carrier=''", "RCVHL, PRVHL, SBRHL, PATHL, CLAIM, DETAIL, SEGINDEX", DataViewRowState.CurrentRows)

            strResponse = CheckCarrierClaimData()
            If strResponse <> "EndofiCarToProcess" AndAlso tblClaimData.Select("Carrier='" & gloCurrentCarrierAbbr.Replace("'", "''") & "' AND CLAIM>0 AND EXCLUDED IS NULL").Length > 0 Then
                QueueCheckedBatch()
                blnQueued = True
            End If
        Next

        lblCurrentAction.Text = "Saving the claim history"
        lblCurrentAction.Refresh()
        SaveHistoryAndErrors()

        ' The file is now kept in ClaimFiles, so it is not picked up again as a new file.
        If lngClaimFileUID = -1 Then
            Try
                IO.File.Delete(WinPath(strFile))
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        Return blnQueued
    End Function

    ''' <summary>One more than the highest batch ID in ClaimFiles.</summary>
    Private Function NextBatchID() As Long
        Using cmd As New SqlCommand("SELECT MAX(BatchID) FROM ClaimFiles", cnSQL)
            Dim oMax As Object = cmd.ExecuteScalar()
            If oMax Is Nothing OrElse IsDBNull(oMax) Then Return 1
            Return CLng(oMax) + 1
        End Using
    End Function

    ''' <summary>
    ''' tblCarrierMatrix: the MATRIX_&lt;file type&gt; rows for this carrier and for every carrier
    ''' (ALL), in SEGINDEX order, read by position through enum MATRIX.
    ''' </summary>
    Private Sub LoadCarrierMatrix(ByVal strCarrier As String)
        tblCarrierMatrix = New DataTable("MATRIX")
        Using cmd As New SqlCommand("SELECT * FROM MATRIX_" & gloANSIClaimFileType & " WHERE CARRIER=@CARRIER OR CARRIER='ALL' ORDER BY SEGINDEX, ELEMENT, SUBELEMENT", cnSQL)
            cmd.Parameters.AddWithValue("@CARRIER", strCarrier)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    tblCarrierMatrix.Load(rdr)
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Walks dvCarrierClaimData (iRawDataRow) and, for each row not excluded, its matrix rows
    ''' (iMxRow), calling ErrorFound for each element that breaks its rule and acting on the answer.
    ''' Returns "EndofiCarToProcess" when the user stopped this carrier.
    ''' </summary>
    Private Function CheckCarrierClaimData() As String
        Dim strCode, strResponse As String
        Dim blnRestartRow As Boolean
        Dim rowMx As DataRow

        progBarCurrentAction.Value = 0
        progBarCurrentAction.Maximum = dvCarrierClaimData.Count + 1
        iRawDataRow = 0
        Do While iRawDataRow < dvCarrierClaimData.Count
            blnRestartRow = False
            If IsDBNull(dvCarrierClaimData(iRawDataRow)("EXCLUDED")) Then
                iMxRow = FirstMatrixRow(dvCarrierClaimData(iRawDataRow)("SEGINDEX"))
                Do While iMxRow > -1 AndAlso iMxRow < tblCarrierMatrix.Rows.Count
                    rowMx = tblCarrierMatrix.Rows(iMxRow)
                    If rowMx("SEGINDEX") <> dvCarrierClaimData(iRawDataRow)("SEGINDEX") Then Exit Do
                    strFieldValue = GetFieldValue(rowMx("ELEMENT"), rowMx("SUBELEMENT"), dvCarrierClaimData(iRawDataRow)("RAWDATA").ToString)
                    strCode = CheckElement(rowMx, strFieldValue)
                    If strCode <> "" Then
                        strResponse = ErrorFound(strCode)
                        Select Case strResponse
                            Case "EndofiCarToProcess"
                                Return strResponse
                            Case "{Stop}", "{Ignore}"
                                ' {Stop} here means Cancel: ErrorFound moved iMxRow back one, so
                                ' the element is checked again.
                            Case "{Exclude}", "{ExcludeDetail}"
                                ' Rows went out of the batch; go on from the row ErrorFound left.
                                blnRestartRow = True
                                Exit Do
                            Case Else
                                ' A corrected value: it goes into the segment. "BeginFieldCheck"
                                ' (fix forward) checks the corrected element again.
                                dvCarrierClaimData(iRawDataRow)("RAWDATA") = InsertFieldValue(rowMx("ELEMENT"), rowMx("SUBELEMENT"), dvCarrierClaimData(iRawDataRow)("RAWDATA").ToString, strFieldValue)
                                If strResponse = "BeginFieldCheck" Then iMxRow = iMxRow - 1
                        End Select
                    End If
                    iMxRow = iMxRow + 1
                Loop
            End If
            If Not blnRestartRow Then iRawDataRow = iRawDataRow + 1
            If iRawDataRow < progBarCurrentAction.Maximum Then progBarCurrentAction.Value = iRawDataRow
            Application.DoEvents()
        Loop
        Return ""
    End Function

    Private Function FirstMatrixRow(ByVal oSegIndex As Object) As Long
        For i As Integer = 0 To tblCarrierMatrix.Rows.Count - 1
            If tblCarrierMatrix.Rows(i)("SEGINDEX") = oSegIndex Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The rule of one matrix row (REQ, MIN, SIZE, TYPE, FORMAT) applied to a value: "" when it
    ''' passes, else the error code "E" that ErrorFound puts before the element's name.
    ''' </summary>
    Public Function CheckElement(ByVal rowMx As DataRow, ByVal strValue As String) As String
        Dim strType As String = rowMx("TYPE").ToString.Trim.ToUpper
        Dim strFormat As String = rowMx("FORMAT").ToString.Trim.ToUpper
        Dim dblNumber As Double
        Dim dteDate As Date

        If strValue = "" Then
            If rowMx("REQ").ToString.Trim.ToUpper = "R" Then Return "E"
            Return ""
        End If
        If Not IsDBNull(rowMx("MIN")) AndAlso strValue.Length < rowMx("MIN") Then Return "E"
        If Not IsDBNull(rowMx("SIZE")) AndAlso rowMx("SIZE") > 0 AndAlso strValue.Length > rowMx("SIZE") Then Return "E"
        Select Case strType
            Case "N", "N0", "N1", "N2", "N3", "N4"
                If Not System.Text.RegularExpressions.Regex.IsMatch(strValue, "^-?[0-9]+$") Then Return "E"
            Case "R"
                If Not Double.TryParse(strValue, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, dblNumber) Then Return "E"
            Case "DT"
                If strFormat = "" Then strFormat = "CCYYMMDD"
                If Not Date.TryParseExact(strValue, strFormat.Replace("CCYY", "yyyy").Replace("YY", "yy").Replace("DD", "dd"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dteDate) Then Return "E"
                strFormat = ""
            Case "TM"
                If Not System.Text.RegularExpressions.Regex.IsMatch(strValue, "^([01][0-9]|2[0-3])[0-5][0-9]([0-5][0-9][0-9]*)?$") Then Return "E"
        End Select
        ' FORMAT: N a digit, A a letter, X anything, any other character itself.
        If strFormat <> "" Then
            If strValue.Length <> strFormat.Length Then Return "E"
            For i As Integer = 0 To strFormat.Length - 1
                Select Case strFormat(i)
                    Case "N"c
                        If Not Char.IsDigit(strValue(i)) Then Return "E"
                    Case "A"c
                        If Not Char.IsLetter(strValue(i)) Then Return "E"
                    Case "X"c
                    Case Else
                        If strValue(i) <> strFormat(i) Then Return "E"
                End Select
            Next
        End If
        Return ""
    End Function

    Private Function SumCharges() As Double
        Dim dblSum As Double = 0
        For Each rowHist As DataRow In tblHist.Rows
            If Not IsDBNull(rowHist("CHARGE")) Then dblSum += CDbl(rowHist("CHARGE"))
        Next
        Return dblSum
    End Function

    ''' <summary>
    ''' The carrier's checked rows (not excluded) as one X12 file, with SE01 counting the segments
    ''' from ST to SE as they now stand (claim count and amount from its CLM segments); written to the ANSI files folder, ClaimFiles (type C) and
    ''' OUTBOX, and recorded for the history rows.
    ''' </summary>
    Private Sub QueueCheckedBatch()
        Dim sbFile As New System.Text.StringBuilder
        Dim strSeg As String
        Dim iSegCount As Integer = 0
        Dim iClaims As Integer = 0
        Dim dblAmount As Double = 0
        Dim strOutFile As String = gloCurrentCarrierAbbr & "_" & gloBatchID & ".837"

        For j As Integer = 0 To dvCarrierClaimData.Count - 1
            If Not IsDBNull(dvCarrierClaimData(j)("EXCLUDED")) AndAlso dvCarrierClaimData(j)("EXCLUDED") = True Then Continue For
            strSeg = dvCarrierClaimData(j)("RAWDATA").ToString
            If strSeg.StartsWith("ST" & gloElement) Then iSegCount = 0
            iSegCount += 1
            If strSeg.StartsWith("SE" & gloElement) Then strSeg = InsertFieldValue(1, 0, strSeg, CStr(iSegCount))
            If strSeg.StartsWith("CLM" & gloElement) Then
                iClaims += 1
                dblAmount += Val(GetFieldValue(2, 0, strSeg))
            End If
            sbFile.Append(strSeg)
        Next

        Dim strFolder As String = WinPath(conANSIFilesFolder)
        If Not IO.Directory.Exists(strFolder) Then IO.Directory.CreateDirectory(strFolder)
        IO.File.WriteAllText(IO.Path.Combine(strFolder, strOutFile), sbFile.ToString, System.Text.Encoding.Default)

        If Not SaveClaimData("C", gloCurrentCarrierAbbr, strOutFile, sbFile.ToString, iClaims, dblAmount) Then Exit Sub
        Using cmd As New SqlCommand("INSERT INTO OUTBOX (BATCHID, FILENAME) VALUES (@BATCHID, @FILENAME)", cnSQL)
            cmd.Parameters.AddWithValue("@BATCHID", CStr(gloBatchID))
            cmd.Parameters.AddWithValue("@FILENAME", strOutFile)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
        dictBatchIDs(gloCurrentCarrierAbbr) = gloBatchID
        dictBatchFiles(gloCurrentCarrierAbbr) = strOutFile
    End Sub

    ''' <summary>
    ''' HISTORY gets one row per claim of tblHist (BATCH and ELEXFXD name the carrier's queued
    ''' batch and file), ERRORS one row per row of tblErrors.
    ''' </summary>
    Private Sub SaveHistoryAndErrors()
        Dim strCarrier As String
        For Each rowHist As DataRow In tblHist.Rows
            strCarrier = rowHist("CARRIER").ToString
            If dictBatchIDs.ContainsKey(strCarrier) Then
                rowHist("BATCH") = CStr(dictBatchIDs(strCarrier))
                rowHist("ELEXFXD") = dictBatchFiles(strCarrier)
            End If
            rowHist("DATE_CREA") = Now
            InsertRow("HISTORY", rowHist)
        Next
        For Each rowError As DataRow In tblErrors.Rows
            InsertRow("ERRORS", rowError)
        Next
    End Sub

    ''' <summary>Inserts a row of tblHist or tblErrors into its table, every column by name.</summary>
    Private Sub InsertRow(ByVal strTable As String, ByVal rowData As DataRow)
        Dim astrColumns As New List(Of String)
        Dim oValue As Object
        Using cmd As New SqlCommand
            For Each col As DataColumn In rowData.Table.Columns
                oValue = rowData(col)
                If TypeOf oValue Is Date AndAlso CDate(oValue) = Date.MinValue Then oValue = DBNull.Value
                astrColumns.Add(col.ColumnName)
                cmd.Parameters.AddWithValue("@P" & astrColumns.Count, oValue)
            Next
            cmd.CommandText = "INSERT INTO " & strTable & " ([" & String.Join("],[", astrColumns) & "]) VALUES (" & String.Join(",", Enumerable.Range(1, astrColumns.Count).Select(Function(n) "@P" & n)) & ")"
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

End Class
