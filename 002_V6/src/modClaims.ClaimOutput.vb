' Works on parsed claim data held in shared module state. RawDataMoveOffExcluded steps iRawDataRow
' through dvCarrierClaimData past excluded rows, then points iMxRow at the tblCarrierMatrix row
' with the same SEGINDEX. ExcludeRowsAndRecordInErrorTable marks view rows excluded and logs one
' tblErrors row per claim, using strErrorFoundArray and tblHist, both of which must be filled
' first. SaveClaimData stores a finished file in the ClaimFiles table, and the other functions
' format claim text.
Imports V6.AdvTools
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports CDS

Partial Module modClaims


    ''' <summary>
    ''' The members of these enums are zero-based column positions used with Item() or array
    ''' indexes, so table columns must stay in the same order as the members.
    ''' </summary>
    Enum ERRORS
        RUNID
        BATCHID
        UCN
        CHARTNO
        PTNAME
        DOS1
        PROCMOD
        CHARGE
        PROV_ID
        PROVIDER
        R_CODE
        REASON
        ACTION
    End Enum
    Private Enum ANSISEG
        UID
        SEGINDEX
        Page
        ANSILoop
        SubLoop
        SEGID
        Qualifier
        Name
        REQ
        REP
    End Enum
    Private Enum HISTORY
        CHARTNO
        LNAME
        FNAME
        MINIT
        DOS1
        DOS2
        PROCMOD
        CHARGE
        DXCODE1
        DXCODE2
        DXCODE3
        DXCODE4
        PROVIDER
        PROV_ID
        REF_LNAME
        CARRIER
        CARRIER_NAME
        DATE_CREA
        DATE_SENT
        BATCH
        RUNID
        ELEXFXD
        ERRORS
        UCN
        EXCLUDED
    End Enum
    Private Enum CLAIMDATA
        Carrier
        RCVHL
        PRVHL
        SBRHL
        PATHL
        CLAIM
        DETAIL
        ANSILOOP
        SEGINDEX
        RAWDATA
        EXCLUDED
    End Enum
    Private Enum MATRIX
        UID
        CARRIER
        SEGINDEX
        ELEMENT
        SUBELEMENT
        ELEMENT_ID
        NAME
        MIN
        SIZE
        REQ
        TYPE
        FORMAT
        ANSILOOP
    End Enum
    Private Enum Valid
        UID
        CARRIER
        SEGINDEX
        ELEMENT
        SUBELEMENT
        DESCRIPTIO
        REC_FLD
        SEQ
        VALUE
    End Enum
    ''' <summary>
    ''' Indexes into strErrorFoundArray, which ExcludeRowsAndRecordInErrorTable reads for the UCN,
    ''' code, field name and value of the current error.
    ''' </summary>
    Enum ERRORSFOUND
        PATIENT
        PROVIDER
        ERRORCODE
        CHART
        FIELDNAME
        CURRENTVALUE
        UCN
    End Enum

    Public tblClaimData As DataTable
    Public tblErrors As DataTable
    Public tblHist As DataTable

    Public gloBatchID As Long
    Public gloRunID As String

    ''' <summary>
    ''' Raw text of the row at iRawDataRow, refreshed by RawDataMoveOffExcluded.
    ''' </summary>
    Dim strRecordData As String

    Public tblCarrierMatrix As DataTable

    ''' <summary>
    ''' Row index into tblCarrierMatrix for the segment now being handled.
    ''' </summary>
    Public iMxRow As Long
    Public dvCarrierClaimData As DataView
    ''' <summary>
    ''' Row index into dvCarrierClaimData, moved forward by RawDataMoveOffExcluded.
    ''' </summary>
    Public iRawDataRow As Long

    ''' <summary>
    ''' Holds iMxRow from before a segment lookup so it can be put back when no matrix row matches.
    ''' </summary>
    Public iBookmark As Long


    ''' <summary>
    ''' Moves forward to the first row whose EXCLUDED is null, but stops on the last row even if
    ''' that one is excluded. It then loads that row's raw data and finds its matrix row.
    ''' </summary>
    Private Sub RawDataMoveOffExcluded()
        Do While iRawDataRow <> dvCarrierClaimData.Count - 1
            If IsDBNull(dvCarrierClaimData(iRawDataRow)("EXCLUDED")) Then Exit Do
            iRawDataRow = iRawDataRow + 1
        Loop
        ' Keeps the index no higher than the last row of the view before RAWDATA is read.
        If iRawDataRow > dvCarrierClaimData.Count - 1 Then iRawDataRow = dvCarrierClaimData.Count - 1
        strRecordData = dvCarrierClaimData(iRawDataRow)("RAWDATA").ToString
        iBookmark = iMxRow
        ' Linear scan; the first matrix row with an equal SEGINDEX wins.
        For rowIdx As Integer = 0 To tblCarrierMatrix.Rows.Count - 1
            If tblCarrierMatrix.Rows(rowIdx).Item(MATRIX.SEGINDEX) = dvCarrierClaimData.Item(iRawDataRow).Item(CLAIMDATA.SEGINDEX) Then
                iMxRow = rowIdx
                Exit For
            End If
        Next


        ' If nothing matched, iMxRow was left as it was, so this check fails and the old value is
        ' restored. For example, if iMxRow was 5 and no row matches, it is still 5 afterwards.
        If tblCarrierMatrix.Rows(iMxRow).Item(MATRIX.SEGINDEX) <> dvCarrierClaimData(iRawDataRow).Item(CLAIMDATA.SEGINDEX) Then
            MsgBox("No Match found for the following segment:" & dvCarrierClaimData(iRawDataRow).Item(CLAIMDATA.SEGINDEX))
            iMxRow = iBookmark
        End If
    End Sub


    ''' <summary>
    ''' Sets EXCLUDED on the first row of the view again and again. The view's filter must drop rows
    ''' once they are flagged, so Count falls each pass. One error row is written per run of equal
    ''' CLAIM values: rows with CLAIM 3, 3, 4 give two error rows and ctr = 2. Rows with CLAIM 0 or
    ''' less are flagged but not logged.
    ''' </summary>
    Private Sub ExcludeRowsAndRecordInErrorTable(ByRef dvExclude As DataView, ByVal strWhatWeAreExcluding As String)
        Dim iRowCounter As Long
        Dim j As Integer = 0, ctr As Integer = 0
        'Record All Excluded Rows:
        Dim tmpCounter As Integer = -1
        Do While dvExclude.Count <> 0
            tmpCounter = dvExclude.Count
            If dvExclude(0).Item(CLAIMDATA.CLAIM) > 0 Then
                If dvExclude(0).Item(CLAIMDATA.CLAIM) <> j Then 'Record only once per loop.
                    Dim iRowError As DataRow
                    iRowError = tblErrors.NewRow
                    iRowError(ERRORS.RUNID) = modClaims.gloRunID
                    iRowError(ERRORS.BATCHID) = gloBatchID
                    ' Runs to Rows.Count inclusive, so when no UCN matches, iRowCounter ends equal
                    ' to Count. The bound check guards the index, and the test below reads Count
                    ' as "not found".
                    For iRowCounter = 0 To tblHist.Rows.Count
                        If iRowCounter <= tblHist.Rows.Count - 1 AndAlso tblHist.Rows(iRowCounter).Item(HISTORY.UCN) = Val(strErrorFoundArray(ERRORSFOUND.UCN)) Then Exit For
                    Next
                    If strErrorFoundArray(ERRORSFOUND.UCN) <> "" And iRowCounter < tblHist.Rows.Count Then
                        If tblHist.Rows(iRowCounter).Item(HISTORY.CHARTNO).ToString() <> "" Then
                            iRowError.Item(ERRORS.CHARTNO) = tblHist.Rows(iRowCounter).Item(HISTORY.CHARTNO).ToString()
                        Else
                            iRowError.Item(ERRORS.CHARTNO) = "Not Applicable"
                        End If
                        iRowError(ERRORS.CHARGE) = tblHist.Rows(iRowCounter).Item(HISTORY.CHARGE)
                        iRowError(ERRORS.DOS1) = tblHist.Rows(iRowCounter).Item(HISTORY.DOS1)
                        iRowError(ERRORS.PROVIDER) = tblHist.Rows(iRowCounter).Item(HISTORY.PROVIDER)
                        iRowError(ERRORS.PROCMOD) = tblHist.Rows(iRowCounter).Item(HISTORY.PROCMOD)
                        iRowError(ERRORS.PTNAME) = tblHist.Rows(iRowCounter).Item(HISTORY.LNAME) & ", " & tblHist.Rows(iRowCounter).Item(HISTORY.FNAME)
                        ' Moves the matched history row under the "XC" carrier so it shows among
                        ' excluded claims.
                        tblHist.Rows(iRowCounter).Item(HISTORY.CARRIER) = "XC"
                        tblHist.Rows(iRowCounter).Item(HISTORY.CARRIER_NAME) = "Excluded Claims (These claims will not be sent)"
                    Else 'Let's provide something!
                        iRowError(ERRORS.CHARGE) = 0
                        iRowError(ERRORS.PROVIDER) = ""
                        iRowError(ERRORS.PROCMOD) = ""
                        iRowError(ERRORS.PTNAME) = ""
                    End If
                    iRowError(ERRORS.R_CODE) = strErrorFoundArray(ERRORSFOUND.ERRORCODE)
                    iRowError(ERRORS.REASON) = strErrorFoundArray(ERRORSFOUND.FIELDNAME) & " was " & strErrorFoundArray(ERRORSFOUND.CURRENTVALUE)
                    iRowError(ERRORS.ACTION) = "This claim was EXCLUDED from the batch"
                    tblErrors.Rows.Add(iRowError)
                    ctr += 1
                    j = dvExclude.Item(0).Item(CLAIMDATA.CLAIM)
                End If
            End If
            dvExclude.Item(0).Item(CLAIMDATA.EXCLUDED) = True

            ' If flagging did not shrink the view, the row will never leave it, so the loop stops
            ' rather than spinning forever.
            If tmpCounter = dvExclude.Count Then Exit Do
        Loop
        ' Shown only when settings entry 8 is not "1" and more than one claim was excluded.
        If rSettings(8).ToString() <> "1" AndAlso ctr > 1 Then
            MsgBox("Upon excluding this " & strWhatWeAreExcluding & ", we found there were " & ctr & " claims associated with this provider which also needed to be excluded.", MsgBoxStyle.OkOnly, ctr & " Claims Excluded")
        End If
    End Sub

    ''' <summary>Returns False, after showing why, when the ClaimFiles row could not be written.</summary>
    Friend Function SaveClaimData(ByVal strFileType As String, ByVal strCarrier As String, ByVal strFileName As String, Optional ByVal strClaimData As String = "", Optional ByVal iClmCount As Integer = 0, Optional ByVal iBatchCharges As Double = 0) As Boolean
        ' For type "P", any strClaimData passed in is replaced with every RAWDATA value joined in
        ' table order, with no separator.
        If strFileType = "P" Then 'ClaimData is the entire block of strings from the array fed from the file.
            strClaimData = ""
            For i As Long = 0 To tblClaimData.Rows.Count - 1
                strClaimData &= tblClaimData.Rows(i)("RAWDATA").ToString
            Next i
        End If

        Dim strsql As String = "INSERT INTO ClaimFiles ([ClaimFile_Date],[File_Name],[CARRIER],[ClaimFile_Type],[Workstation],[Windows_User],[RAWDATA], BatchID, Claim_Count, Amount) VALUES (@ClaimFileDate,@FileName, @CARRIER,@ClaimFileType,@Workstation,@WindowsUser,@ClaimData, @BatchID, @ClmCount, @Amount)"
        ' modMain.cnSQL must already be open. A failure in ExecuteNonQuery, including a closed
        ' connection, is caught below and gives False.
        Using sqlCmdWriteToClaimFiles As New SqlCommand(strsql, modMain.cnSQL)
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@ClaimFileDate", Now())
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@FileName", strFileName)
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@CARRIER", strCarrier)
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@ClaimFileType", strFileType)
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@Workstation", Environment.MachineName.ToString())
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@WindowsUser", Environment.UserName.ToString())
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@ClaimData", strClaimData)
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@BatchID", gloBatchID)
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@ClmCount", iClmCount)
            sqlCmdWriteToClaimFiles.Parameters.AddWithValue("@Amount", iBatchCharges)
            Try
                sqlCmdWriteToClaimFiles.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Cuts the text into lines of intBlockSize characters, each ending in CRLF. With 10 characters
    ''' and a block of 4: 1–4, then 5–8, and then the loop ends with i = 2 and the tail "90". An
    ''' empty string returns just CRLF.
    ''' </summary>
    Public Function AddBlockSizing(ByVal strFileData As String, ByVal intBlockSize As Long) As String
        Dim j As Long = 1, i As Long = Len(strFileData), strSub As String = ""
        Do While i > intBlockSize
            strSub &= Mid(strFileData, j, intBlockSize) & vbCrLf
            j = j + intBlockSize
            i = i - intBlockSize
        Loop
        strSub &= Mid(strFileData, j) & vbCrLf
        Return strSub
    End Function
    ''' <summary>
    ''' Writes one comma-separated line per tblClaimData row in CLAIMDATA order, leaving out
    ''' ANSILOOP. Values are written as they are, without quoting.
    ''' </summary>
    Public Sub OutputClaimTableToFile(ByVal strOutputFileName As String)
        Dim strOutputContents As String = ""
        For r As Integer = 0 To tblClaimData.Rows.Count - 1
            strOutputContents &= tblClaimData.Rows(r).Item(CLAIMDATA.Carrier).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.RCVHL).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.PRVHL).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.SBRHL).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.PATHL).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.CLAIM).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.DETAIL).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.SEGINDEX).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.RAWDATA).ToString & ", " & tblClaimData.Rows(r).Item(CLAIMDATA.EXCLUDED).ToString & vbCrLf
        Next
        ' Removes any old file first, so the output replaces it rather than adding to it.
        If IO.File.Exists(strOutputFileName) Then IO.File.Delete(strOutputFileName)
        Dim outfile As New IO.StreamWriter(strOutputFileName)
        outfile.Write(strOutputContents)
        outfile.Close()
    End Sub
    ''' <summary>
    ''' Splits on spaces and skips words of two or fewer characters. "F" returns the first longer
    ''' word, and any other part returns the last one. For "J. SMITH MD", both give "SMITH". A
    ''' single word, or no long word, returns the input unchanged.
    ''' </summary>
    Public Function GetNamePart(ByVal strFullTitle As String, ByVal strPartToReturn As String) As String
        Dim arr() As String = strFullTitle.Split(" ") 'changed this because there could be weirdness with FL or FML titles when pulled from patient record.
        Select Case strPartToReturn
            Case "F"
                For i As Integer = 0 To UBound(arr)
                    If arr(i).Length > 2 Then Return arr(i)
                Next
            Case Else
                If UBound(arr) > 0 Then
                    For i As Integer = UBound(arr) To 0 Step -1
                        If arr(i).Length > 2 Then Return arr(i)
                    Next
                Else
                    Return strFullTitle
                End If
        End Select
        Return strFullTitle
    End Function
End Module
