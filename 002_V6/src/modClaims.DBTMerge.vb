' Merges the segments of an ANSI X12 claim file into tblClaimData, one row per kept segment, so
' that several interchanges fold into one payer, subscriber and claim hierarchy. Each segment is
' matched by a forward scan of the SEGMENTS_ definition table for the detected file type to get
' its SEGINDEX. The SEGINDEX range then decides what happens. Header segments are kept once. Loop
' segments wait in a buffer until an anchor (700, 1200 or 5500) shows whether the payer,
' subscriber or claim is new, and a duplicate discards that buffer. The carrier comes from the
' NM1*40 receiver ID through CARRIER_SETTINGS and PAYER_IDS. Claim values gathered along the way
' go to tblHist, and to tblErrors for XC claims, whenever a 16500, 17200 or 19300 segment on the
' claim's first service line marks the claim.
Imports V6.modMain

Partial Module modClaims

    ''' <summary>
    ''' Takes the whole file text and returns nothing. Results land in module-level state:
    ''' tblClaimData, tblRcvIDs, tblHist, tblErrors, astrCarstoProcessAbbrs and the separator
    ''' globals. tblHist, tblErrors and astrCarstoProcessAbbrs are used as they stand, so they must
    ''' already exist, and cnSQL must be open. An invalid file or a failed lookup query shows a
    ''' message box and returns before any segment row is added.
    ''' </summary>
    Public Sub DBTMerge(ByVal strFileData As String)
        Dim blnGotIt As Boolean, blnNewSubscriber As Boolean, blnNewPayer As Boolean, blnNewClaim As Boolean
        Dim blnPaidActual As Boolean
        Dim dtePaidDate As DateTime, dvPayerIDs As DataView, intIdx As Integer, lngSegRow As Long, intCar As Integer, lngLine As Long, lngSegIndex As Long, intSubField As Integer
        Dim lngSavedRow As Long, curTotalCharge As Double, intClmCount As Integer, intSvcCount As Integer, intSvcDateCount As Integer, intLoop4Idx As Integer, intSubscriberIdx As Integer, intPayerIdx As Integer, intClaimIdx As Integer
        Dim selRow As DataRow, selRowError As DataRow, selRowHist As DataRow, strAllPayersCar As String, astrSegments() As String
        Dim strSecProcedures As String, strPaidDate As String, strAssignedCar As String, strClaimNumber As String, astrSpareA(,) As String, strPayerLogo1 As String, strPayerLogo2 As String, strPayerLogo3 As String, strPayerLogo4 As String, astrUniqueSegs() As String
        Dim strSub1MemFirst As String, strSub1MemLast As String, strSub1MemID As String, astrSpareB(,) As String, strCurrentRowSvcDateFromTo As String, strInsuredName As String, strInsuredID As String, astrSubscriberKeys(,) As String, strSeg As String, astrPayers() As String
        Dim strProvLastName As String
        Dim astrClaimKeys(,) As String, strClaimKey As String = ""
        ' Key arrays are two-dimensional, with the key text in row 0; rows 1 to 3 are never filled
        ' here. Slot 0 stays a placeholder, so the first real subscriber or claim gets index 1.
        ReDim astrPayers(0), astrSubscriberKeys(3, 0), astrClaimKeys(3, 0), astrSpareA(3, 0), astrSpareB(3, 0)
        ' Holds segments waiting for their anchor: row 0 is the text, row 1 the SEGINDEX and row 2
        ' is unused. Column 0 is never filled, so an upper bound of 0 means the buffer is empty
        ' and the flush loop starts at column 1. Every reset ReDims back to this shape.
        Dim astrBuffer(2, 0) As String
        ' Records SEGINDEX values already written for the once-only ranges 1–399 and 24000–25000.
        ' Slot 0 is a placeholder.
        ReDim astrUniqueSegs(0)
        ' Every claim-level string starts as empty text rather than Nothing. This way the later
        ' concatenations and ToUpper calls have a value even before the segment that fills them
        ' appears. astrPayers(0) holds an empty carrier, so a transaction with no carrier matches
        ' it with payer index 0.
        astrPayers(0) = "" : strClaimNumber = "" : strSub1MemLast = "" : strSub1MemFirst = "" : strSub1MemID = "" : strCurrentRowSvcDateFromTo = "" : strPayerLogo1 = "" : strPayerLogo2 = "" : strPayerLogo3 = "" : strPayerLogo4 = "" : strInsuredName = "" : strInsuredID = "" : strProvLastName = "" : strAssignedCar = ""
        ' Fallback carrier for receiver IDs that PAYER_IDS does not list; it is set once that
        ' table is loaded.
        Dim strDefaultCar As String = ""

        ' Empty means no carrier is flagged as all-payers, so receiver IDs are looked up one by
        ' one.
        strAllPayersCar = ""

        ' Unless they are the segment terminator, line breaks are stripped first so the fixed ISA
        ' offsets below count from the true start.
        ' This also means a file wrapped at any width splits only on its own segment terminator.
        ' When the first line break falls right after ISA16, line breaks are the segment
        ' terminator and each is kept as a single line feed.
        If strFileData.IndexOfAny(New Char() {ChrW(13), ChrW(10)}) = 105 Then
            ' CRLF pairs become LF before lone CRs are replaced. Otherwise each pair would turn
            ' into two LFs and leave empty segments.
            strFileData = Replace(strFileData, vbCrLf, vbLf)
            strFileData = Replace(strFileData, Chr(13), vbLf)
        Else
            ' Here line breaks are only wrapping, so all three forms are removed outright.
            strFileData = Replace(strFileData, vbCrLf, "")
            strFileData = Replace(strFileData, vbLf, "")
            strFileData = Replace(strFileData, Chr(13), "")
        End If

        ' Checking the length first keeps the fixed-offset reads below inside the string. It also
        ' stops the SEGMENTS lookup for text that does not open with ISA.
        If strFileData.Length < 200 OrElse Not (strFileData.Substring(0, 3) = "ISA") Then
            MsgBox("The file you have selected does not appear to be a valid claim file")
            Exit Sub
        End If

        ' The ISA header has a fixed width, so the element separator, sub-element separator and
        ' segment terminator are read from offsets 103, 104 and 105. These globals are the
        ' delimiters behind every prefix test below.
        gloElement = strFileData.Substring(103, 1)
        gloSubElement = strFileData.Substring(104, 1)
        gloSegment = strFileData.Substring(105, 1)
        ' A CRLF is added after each terminator and the text is split on it. Every element is then
        ' one segment that still ends with its terminator.
        strFileData = Replace(strFileData, gloSegment, gloSegment & vbCrLf)
        astrSegments = Split(strFileData, vbCrLf)

        '*** SET UP A DATATABLE TO HOLD ALL OF THE SEGMENT DATA OF THE FILE
        tblClaimData = CreateEmptyClaimDataTable()
        ' The type string picks which SEGMENTS_ table is read. It is compared later with 5010I and
        ' 4010I to decide which date segment marks a claim.
        gloANSIClaimFileType = modClaims.GetANSIFileType(strFileData)

        '#0 LOAD UP DATA TABLE WITH SEGMENT DEFINITIONS FOR THE ANSI FILE TYPE
        Dim result As Int32, dtInboundSegs As DataTable, myCmd As SqlClient.SqlCommand
        ' Rows come back in SEGINDEX order, and the matching scan relies on this. It walks forward
        ' from a bookmark, testing the prefix in Item(5) and the qualifier in Item(6), and reads
        ' SEGINDEX from Item(1).
        myCmd = New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.SEGMENTS_" & gloANSIClaimFileType & " ORDER BY SEGINDEX", modMain.cnSQL)
        Try
            Using myReader As SqlClient.SqlDataReader = myCmd.ExecuteReader
                dtInboundSegs = New DataTable("SEGMENTS")
                dtInboundSegs.Load(myReader)
                myReader.Close()
            End Using
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
            Exit Sub
        Finally
            myCmd.Dispose()
        End Try

        Dim lngUb10, lngUb2400, lngUb5500, lngUb900, lngUb400, lngUb4600, lngUb16100 As Long

        'OPTIMIZATION - WE FIND THE POSITION OF KEY SEGMENTS SUCH AS 10, 16100, ETC IN THE SEGMENTS TABLE
        'AND SET BOOKMARKS SO WE DON'T HAVE TO LOOP THROUGH THE ENTIRE TABLE FROM BEGINNING TO END EVERYTIME
        'WE GET A KEY SEGMENT
        lngUb16100 = 0 : lngUb5500 = 0 : lngUb4600 = 0 : lngUb2400 = 0 : lngUb900 = 0 : lngUb400 = 0 : lngUb10 = 0

        ' Each bookmark takes the first row with its SEGINDEX, except SEGINDEX 10, which has no
        ' guard and so ends at the last such row. A value of 0 also stands for not found, which
        ' leaves the scan starting at row 0.
        For lngSegRow = 0 To dtInboundSegs.Rows.Count - 1
            Select Case dtInboundSegs.Rows(lngSegRow).Item(1)
                Case 10
                    lngUb10 = lngSegRow
                Case 400
                    If lngUb400 = 0 Then lngUb400 = lngSegRow
                Case 900
                    If lngUb900 = 0 Then lngUb900 = lngSegRow
                Case 2400
                    If lngUb2400 = 0 Then lngUb2400 = lngSegRow
                Case 4600
                    If lngUb4600 = 0 Then lngUb4600 = lngSegRow
                Case 5500
                    If lngUb5500 = 0 Then lngUb5500 = lngSegRow
                Case 16100
                    If lngUb16100 = 0 Then lngUb16100 = lngSegRow
            End Select
        Next

        Dim cmd As SqlClient.SqlCommand
        'Get the carrier that is set to All payers (each claim will then be assigned to that carrier)
        cmd = New SqlClient.SqlCommand("SELECT CAR_ABBR FROM " & gloV6DBName & ".DBO.CARRIER_SETTINGS WHERE ALL_PAYERS=1", cnSQL)
        Try
            Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
                ' If several carriers are flagged, the loop keeps the last one read.
                While rdr.Read
                    strAllPayersCar = rdr.Item(0).ToString
                End While
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        Finally
            cmd.Dispose()
        End Try

        Dim cmdPayerIDs As SqlClient.SqlCommand
        cmdPayerIDs = New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.PAYER_IDS", cnSQL)
        ' As with the segment-definition load, a failure here shows a message and ends the
        ' merge.
        Try
            Using rdrPayerIDs As SqlClient.SqlDataReader = cmdPayerIDs.ExecuteReader
                tblRcvIDs = New DataTable("Payer_IDs")

                tblRcvIDs.Load(rdrPayerIDs)
                rdrPayerIDs.Close()
            End Using
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
            Exit Sub
        Finally
            cmdPayerIDs.Dispose()
        End Try

        dvPayerIDs = New DataView
        dvPayerIDs.Table = tblRcvIDs
        ' Sorting on PAYER_ID lets Find look rows up by receiver ID. Find returns -1 when no row
        ' matches.
        dvPayerIDs.Sort = "PAYER_ID"

        Dim intFound As Integer
        ' A PAYER_IDS row whose PAYER_ID is the literal Unmatched names the fallback carrier.
        ' Without that row the fallback is AV.
        intFound = dvPayerIDs.Find("Unmatched")
        If intFound = -1 Then ' default carrier for payer ids that are not found
            strDefaultCar = "AV"
        Else
            strDefaultCar = dvPayerIDs(intFound)("CARABBR").ToString
        End If

        ' Stops one short of the last element, because the split leaves whatever follows the final
        ' terminator there.
        For lngLine = 0 To UBound(astrSegments) - 1
            strSeg = astrSegments(lngLine).ToString.Trim
            ' Trim drops the LF of LF-terminated segments along with surrounding spaces. Adding it
            ' back makes every segment end with its terminator, as in the other case.
            If gloSegment = vbLf AndAlso strSeg.Length > 0 Then strSeg &= gloSegment

            If strSeg.Length > 0 Then
                ' Loop-opening segments move lngSegRow to their bookmark, so the definition scan
                ' restarts at that loop. Any other segment continues from the row after the
                ' previous match. Within a loop, segments must therefore arrive in the table's
                ' order to be found.
                If strSeg.StartsWith("ISA" & gloElement) Then
                    lngSegRow = lngUb10

                ElseIf strSeg.StartsWith("NM1" & gloElement & "41") Then
                    lngSegRow = lngUb400

                ElseIf strSeg.StartsWith("NM1" & gloElement & "40") Then
                    ' The receiver's field 9 picks the carrier for the rest of the transaction.
                    ' The order is: a blank ID gives XC, then the all-payers carrier, then the
                    ' PAYER_IDS match, then the fallback. This branch does not move lngSegRow.
                    If GetFieldValue(9, 0, strSeg).Trim = "" Then
                        strAssignedCar = "XC"
                    Else
                        If strAllPayersCar <> "" Then 'all payers - every claim goes to the same carrier
                            strAssignedCar = strAllPayersCar
                        Else
                            intFound = dvPayerIDs.Find(GetFieldValue(9, 0, strSeg))
                            If intFound = -1 Then
                                strAssignedCar = strDefaultCar
                            Else
                                strAssignedCar = dvPayerIDs(intFound)("CARABBR").ToString
                            End If
                        End If
                    End If
                    'ADD THE CARRIER TO THE CARRIERS TO PROCESS IF IT IS NOT EXCLUDED AND NOT ALREADY THERE
                    If Not strAssignedCar = "" And Not strAssignedCar = "XC" Then
                        blnGotIt = True
                        ' astrCarstoProcessAbbrs must already be an array, since UBound is read on
                        ' it.
                        For intCar = 0 To UBound(astrCarstoProcessAbbrs)
                            If astrCarstoProcessAbbrs(intCar) = strAssignedCar Then
                                blnGotIt = False
                                Exit For
                            End If
                        Next
                        If blnGotIt = True Then
                            ReDim Preserve astrCarstoProcessAbbrs(UBound(astrCarstoProcessAbbrs) + 1)
                            astrCarstoProcessAbbrs(UBound(astrCarstoProcessAbbrs)) = strAssignedCar
                        End If
                    End If

                ElseIf strSeg.StartsWith("HL" & gloElement) Then
                    ' HL field 3 chooses the bookmark. An HL with any other code keeps the scan
                    ' where it is.
                    Select Case GetFieldValue(3, 0, strSeg)
                        Case "20"
                            lngSegRow = lngUb900
                        Case "22"
                            lngSegRow = lngUb2400
                        Case "23"
                            lngSegRow = lngUb4600
                    End Select

                ElseIf strSeg.StartsWith("CLM" & gloElement) Then
                    ' intClmCount runs across the whole file and is never reset. intSvcCount
                    ' restarts at each CLM and counts LX segments. Both are stamped only on rows
                    ' with SEGINDEX 5500 to 23900.
                    intClmCount += 1
                    intSvcCount = 0
                    lngSegRow = lngUb5500

                ElseIf strSeg.StartsWith("LX" & gloElement) Then
                    lngSegRow = lngUb16100
                    intSvcCount += 1

                ElseIf strSeg.StartsWith("SE" & gloElement) Then
                    ' Clearing the carrier at SE or GE means later segments carry an empty carrier
                    ' until the next NM1*40 assigns one.
                    strAssignedCar = ""

                ElseIf strSeg.StartsWith("GE" & gloElement) Then
                    strAssignedCar = ""
                End If

                ' Advances one step per non-empty segment but stays below Maximum. Maximum is
                ' whatever was set before this call.
                If frmCheckingProgress.progBarCurrentAction.Value + 1 < frmCheckingProgress.progBarCurrentAction.Maximum Then
                    frmCheckingProgress.progBarCurrentAction.Value += 1
                    frmCheckingProgress.progBarCurrentAction.Refresh()
                End If

                If Not strSeg = "" Then
                    ' lngSavedRow lets an unmatched segment fall back to where this search began.
                    lngSavedRow = lngSegRow 'bookmarks where we are in the table

                    lngSegIndex = 0
                    'LOOP THROUGH THE DT UNTIL WE FIND A MATCH BETWEEN THE SEGMENT IN OUR ARRAY AND THAT OF OUR DATATABLE
                    'ONCE WE HAVE IT WE EXIT THE LOOP
                    Do Until lngSegRow = dtInboundSegs.Rows.Count
                        ' A row matches when the segment starts with its Item(5) text, the element
                        ' separator and its Item(6) text, so an empty Item(6) matches any segment
                        ' with that prefix. Example: with * as separator, Item(5) NM1 and Item(6)
                        ' 85 match a segment beginning NM1*85.
                        If strSeg.StartsWith(dtInboundSegs.Rows(lngSegRow).Item(5).ToString & gloElement & dtInboundSegs.Rows(lngSegRow).Item(6).ToString) Then
                            lngSegIndex = dtInboundSegs.Rows(lngSegRow).Item(1) 'SEGINDEX
                            lngSegRow += 1   'We increase the row to skip the match which we already have now
                            Exit Do
                        End If
                        lngSegRow += 1
                    Loop

                    If lngSegIndex = 0 Then
                        MsgBox("Error: No Match Found for the following record: " & strSeg & vbCrLf & _
                        "This error can occur for several reasons:" & vbCrLf & _
                        "1)You have a segment that is out of place, or is a duplicate, which usually indicates a corrupt or incorrect form file." & vbCrLf & _
                        "2)You have no entry in the ANSISEG table for this segment." & vbCrLf & _
                        "In either case you will want make a note of the above information, and contact your Validator representative to have this problem corrected. Pressing OK will continue to process your batch, but this record will be ignored.", MsgBoxStyle.OkOnly, lngSegIndex & "-No Match was found for this record!")
                        ' With no match, the pointer returns to the bookmark and the segment is
                        ' handled under that row's SEGINDEX, or under 0 when the bookmark is past
                        ' the last row.
                        lngSegRow = lngSavedRow
                        If lngSegRow < dtInboundSegs.Rows.Count Then lngSegIndex = dtInboundSegs.Rows(lngSegRow).Item(1)
                    End If

                    ' blnPaidActual is cleared for each segment and set only by the 16500, 17200
                    ' and 19300 cases. So at most one history row is written per segment.
                    blnPaidActual = False
                    Select Case Val(lngSegIndex)
                        '////////////////////IF WE HAVE A SEGMENT BETWEEN 1 AND 399, ADD IT IF IT IS UNIQUE/////////////////////////////////
                        Case 1 To 399
                            For intIdx = LBound(astrUniqueSegs) To UBound(astrUniqueSegs)
                                If lngSegIndex = astrUniqueSegs(intIdx) Then
                                    'WE MAKE THE SEGMENT EMPTY SO WE DON'T DO ANYTHING ELSE FOR IT - BASICALLY, SKIPPING IT
                                    strSeg = ""
                                    Exit For
                                End If
                            Next
                            If strSeg <> "" Then
                                ReDim Preserve astrUniqueSegs(UBound(astrUniqueSegs) + 1)
                                astrUniqueSegs(UBound(astrUniqueSegs)) = lngSegIndex
                            End If
                            '////////////////////IF WE HAVE A SEGMENT BETWEEN 400 AND 699, STORE IT IN THE BUFFER/////////////////////////////////
                        Case 400 To 699
                            ' The payer loop's segments wait here, because whether they are
                            ' written depends on the carrier check at SEGINDEX 700.
                            ReDim Preserve astrBuffer(2, UBound(astrBuffer, 2) + 1)
                            astrBuffer(0, UBound(astrBuffer, 2)) = strSeg
                            astrBuffer(1, UBound(astrBuffer, 2)) = lngSegIndex
                            strSeg = ""
                            blnNewPayer = False
                            '////////////////////IF WE HAVE A SEGMENT 700, ADD THE CARRIER IF IT IS UNIQUE/////////////////////////////////
                        Case 700
                            ' A payer is identified by carrier abbreviation only, not by segment
                            ' content. Example: a second interchange for carrier AB finds AB at
                            ' its existing index. Its buffered payer segments and this segment are
                            ' dropped, and later rows reuse that payer number.
                            blnNewPayer = True
                            For intIdx = 0 To UBound(astrPayers, 1)
                                If strAssignedCar = astrPayers(intIdx).ToString Then
                                    ReDim astrBuffer(2, 0) 'RESET THE BUFFER
                                    blnNewPayer = False
                                    strSeg = ""
                                    intPayerIdx = intIdx
                                    Exit For
                                End If
                                ' An XC carrier drops the buffer without changing intPayerIdx, so
                                ' its rows carry the previous payer number.
                                If strAssignedCar = "XC" Then
                                    ReDim astrBuffer(2, 0) 'RESET THE BUFFER
                                    blnNewPayer = False
                                    strSeg = ""
                                    Exit For
                                End If
                            Next
                            If blnNewPayer = True Then
                                ReDim Preserve astrPayers(UBound(astrPayers) + 1)
                                astrPayers(UBound(astrPayers)) = strAssignedCar
                                intPayerIdx = UBound(astrPayers)
                                blnNewPayer = True
                            End If
                            '////////////////////IF WE HAVE A SEGMENT BETWEEN 701 AND 899, ADD IT IF THE CARRIER IS NEW/////////////////////////////////
                        Case 701 To 899
                            ' Written only when the 700 check has just added a new payer.
                            If blnNewPayer = True Then
                                'ALLOW THE CODE TO PROCEED TO ADD THE ROW TO THE TABLE
                            Else
                                strSeg = ""
                            End If
                            '////////////////////IF WE HAVE A SEGMENT BETWEEN 900 AND 1199, STORE IT IN THE BUFFER/////////////////////////////////
                        Case 900 To 1199
                            ' Subscriber loop segments wait here until the 1200 check decides on
                            ' them.
                            result = UBound(astrBuffer, 2)
                            ReDim Preserve astrBuffer(2, UBound(astrBuffer, 2) + 1)
                            astrBuffer(0, UBound(astrBuffer, 2)) = strSeg
                            astrBuffer(1, UBound(astrBuffer, 2)) = lngSegIndex
                            strSeg = ""
                            blnNewSubscriber = False
                            '////////////////////IF WE HAVE A SEGMENT 1200, ADD THE SUBSCRIBER IF IT IS UNIQUE/////////////////////////////////
                        Case 1200
                            ' The subscriber's name (fields 3 and 4) and ID (field 9) are kept for
                            ' the history row even when the subscriber turns out to be a
                            ' duplicate.
                            strInsuredName = GetFieldValue(3, 0, strSeg) & ", " & GetFieldValue(4, 0, strSeg) 'last name, first name
                            strInsuredID = GetFieldValue(9, 0, strSeg) 'member id
                            blnNewSubscriber = True
                            For intIdx = LBound(astrSubscriberKeys, 2) To UBound(astrSubscriberKeys, 2)
                                ' The key is the whole segment text plus the payer index, so
                                ' identical subscriber text under two payers counts as two
                                ' subscribers. XC is handled as a duplicate: the test succeeds at
                                ' slot 0, dropping the buffer and this segment and setting
                                ' intSubscriberIdx to 0.
                                If strSeg & intPayerIdx = astrSubscriberKeys(0, intIdx) Or strAssignedCar = "XC" Then
                                    blnNewSubscriber = False
                                    ReDim astrBuffer(2, 0) 'RESET THE BUFFER
                                    strSeg = ""
                                    intSubscriberIdx = intIdx
                                    Exit For
                                End If
                            Next
                            If blnNewSubscriber Then
                                ReDim Preserve astrSubscriberKeys(3, UBound(astrSubscriberKeys, 2) + 1)
                                astrSubscriberKeys(0, UBound(astrSubscriberKeys, 2)) = strSeg & intPayerIdx
                                intSubscriberIdx = UBound(astrSubscriberKeys, 2)
                            End If
                            '////////////////////IF WE HAVE A SEGMENT BETWEEN 1201 AND 2399, ADD IT IF THE SUBSCRIBER IS NEW/////////////////////////////////
                        Case 1201 To 2399
                            ' Written only when the 1200 check has just added a new subscriber.
                            If blnNewSubscriber Then
                                'ALLOW THE CODE TO PROCEED TO ADD THE ROW TO THE TABLE
                            Else
                                strSeg = ""
                            End If
                            '////////////////////IF WE HAVE A SEGMENT BETWEEN 2400 AND 5499 (BUT NOT 2700 OR 4800), STORE IT IN THE BUFFER/////////////////////////////////
                        Case 2400 To 2699, 2701 To 4799, 4801 To 5499
                            ' Claim loop segments wait for the check at 5500. 2700 and 4800 are
                            ' buffered too, but they also build the claim key.
                            ReDim Preserve astrBuffer(2, UBound(astrBuffer, 2) + 1)
                            astrBuffer(0, UBound(astrBuffer, 2)) = strSeg
                            astrBuffer(1, UBound(astrBuffer, 2)) = lngSegIndex
                            strSeg = ""
                            blnNewClaim = False
                            '////////////////////IF WE HAVE A SEGMENT 2700, START THE CLAIM KEY AND GET THE SUBSCRIBER NAME AND ID/////////////////////////////////
                        Case 2700
                            ' The member name and ID from fields 3, 4 and 5 feed the history and
                            ' error rows.
                            strSub1MemLast = GetFieldValue(3, 0, strSeg)
                            strSub1MemFirst = GetFieldValue(4, 0, strSeg)
                            strSub1MemID = GetFieldValue(5, 0, strSeg)

                            ' The claim key starts from this segment's full text plus the
                            ' subscriber index. Identical text under different subscribers
                            ' therefore gives different claims.
                            strClaimKey = strSeg & intSubscriberIdx
                            ReDim Preserve astrBuffer(2, UBound(astrBuffer, 2) + 1)
                            astrBuffer(0, UBound(astrBuffer, 2)) = strSeg
                            astrBuffer(1, UBound(astrBuffer, 2)) = lngSegIndex
                            strSeg = ""
                            blnNewClaim = False

                            '////////////////////IF WE HAVE A SEGMENT 4800, ADD IT TO THE CLAIM KEY/////////////////////////////////
                        Case 4800
                            ' Appending the 4800 text makes its content part of the claim's
                            ' identity. When both segments appear, the 4800 name and ID replace
                            ' those taken from 2700.
                            strClaimKey = strClaimKey & strSeg
                            strSub1MemLast = GetFieldValue(3, 0, strSeg)
                            strSub1MemFirst = GetFieldValue(4, 0, strSeg)
                            strSub1MemID = GetFieldValue(5, 0, strSeg)
                            ReDim Preserve astrBuffer(2, UBound(astrBuffer, 2) + 1)
                            astrBuffer(0, UBound(astrBuffer, 2)) = strSeg
                            astrBuffer(1, UBound(astrBuffer, 2)) = lngSegIndex
                            strSeg = ""
                            blnNewClaim = False

                            '////////////////////IF WE HAVE A SEGMENT 5500, ADD THE CLAIM KEY IF IT IS UNIQUE/////////////////////////////////
                        Case 5500
                            ' If no key was built since the last CLM, the lookup is skipped and
                            ' intClaimIdx keeps its previous value, so the buffer is flushed under
                            ' that claim. A duplicate key drops the buffered claim segments, but
                            ' the CLM segment itself is not blanked and is still written. The key
                            ' is cleared in both cases, so each claim must build a new one.
                            If Not strClaimKey = "" Then
                                For intIdx = LBound(astrClaimKeys, 2) To UBound(astrClaimKeys, 2)
                                    If strClaimKey = astrClaimKeys(0, intIdx) Then
                                        intClaimIdx = intIdx
                                        ReDim astrBuffer(2, 0) 'RESET THE BUFFER
                                        strClaimKey = ""
                                        Exit For
                                    End If
                                Next
                                If Not strClaimKey = "" Then
                                    ReDim Preserve astrClaimKeys(3, UBound(astrClaimKeys, 2) + 1)
                                    astrClaimKeys(0, UBound(astrClaimKeys, 2)) = strClaimKey
                                    blnNewClaim = True
                                    strClaimKey = ""
                                    intClaimIdx = UBound(astrClaimKeys, 2)
                                End If
                            End If
                            ' Field 1 becomes the claim number. Field 2, the total charge, passes
                            ' through currency formatting before being stored as a Double.
                            ' Resetting intSvcDateCount makes the first-service-line checks below
                            ' apply to this claim.
                            strClaimNumber = GetFieldValue(1, 0, strSeg)
                            curTotalCharge = Format(Val(GetFieldValue(2, 0, strSeg)), "Currency")
                            intSvcDateCount = 0
                            '////////////////////IF WE HAVE SEGMENT 10000, PRE-LOAD THE VALUES USED TO PICK THE PAYER LOGO/////////////////////////////////
                        Case 10000
                            ' Subfield 2 of fields 1 to 4 is kept for Item(8) to Item(11) of the
                            ' history row.
                            strPayerLogo1 = GetFieldValue(1, 2, strSeg)
                            strPayerLogo2 = GetFieldValue(2, 2, strSeg)
                            strPayerLogo3 = GetFieldValue(3, 2, strSeg)
                            strPayerLogo4 = GetFieldValue(4, 2, strSeg)
                            '////////////////////IF WE HAVE SEGMENT 10600, PRE-LOAD THE PROVIDER NAME//////////////////////
                        Case 10600
                            ' Stored as last, first from fields 3 and 4.
                            strProvLastName = GetFieldValue(3, 0, strSeg) & ", " & GetFieldValue(4, 0, strSeg)
                        ' 16100 only moves the bookmark, as set when LX was seen, and is then
                        ' written like any other row.
                        Case 16100
                            'Nothing to do
                            '////////////////////IF WE HAVE SEGMENT 16200, LOAD THE SERVICE DATE AND SPLIT THE DIAGNOSIS POINTERS/////////////////////////////////
                        Case 16200
                            ' Counts 16200 segments since the last CLM. The date capture and the
                            ' marking cases below act only on the first one.
                            intSvcDateCount += 1
                            If intSvcDateCount = 1 Then  'PRELOAD THE SERVICE DATE FROM THE FIRST SERVICE LINE
                                ' Joins subfields 2 and 3 of field 1 with a space; the next step
                                ' cuts this to 10 characters. Example: an 8-character subfield 2
                                ' keeps all 8 characters, the space and the first character of
                                ' subfield 3.
                                strCurrentRowSvcDateFromTo = GetFieldValue(1, 2, strSeg) & " " & GetFieldValue(1, 3, strSeg)
                            End If
                            If Len(strCurrentRowSvcDateFromTo) > 10 Then
                                strCurrentRowSvcDateFromTo = Left(strCurrentRowSvcDateFromTo, 10)
                            End If
                            ' Field 7 is rewritten inside strSeg itself, so the stored row carries
                            ' the split pointers. Example: 1102 gives 11, 0 and 2 in subfields 1
                            ' to 3.
                            strSecProcedures = GetFieldValue(7, 0, strSeg)
                            If strSecProcedures.Length > 1 Then
                                strSecProcedures = strSecProcedures.Replace(gloSubElement, "")
                                intSubField = 1
                                ' Pointers written together are split, one per subfield. "10" and
                                ' "11" are taken as two characters, every other pointer as one. For
                                ' example, "210" gives 2 in subfield 1 and 10 in subfield 2. A field
                                ' already split by sub-element separators reads as its first pointer
                                ' (GetFieldValue), so it is left as it is.
                                ' A field of one character is left untouched.
                                Do Until strSecProcedures.Length <= 0
                                    'Pointers 10 and 11 take two characters, all others one
                                    If strSecProcedures.Length > 1 Then
                                        If strSecProcedures.Substring(0, 2) = "10" Or strSecProcedures.Substring(0, 2) = "11" Then
                                            strSeg = InsertFieldValue(7, intSubField, strSeg, strSecProcedures.Substring(0, 2), 0, False)
                                            If strSecProcedures.Length = 2 Then
                                                strSecProcedures = ""

                                            Else
                                                strSecProcedures = strSecProcedures.Substring(2)
                                            End If
                                        Else
                                            strSeg = InsertFieldValue(7, intSubField, strSeg, strSecProcedures.Substring(0, 1), 0, False)
                                            If strSecProcedures.Length = 1 Then
                                                strSecProcedures = ""
                                            Else
                                                strSecProcedures = strSecProcedures.Substring(1)
                                            End If

                                        End If

                                    Else
                                        strSeg = InsertFieldValue(7, intSubField, strSeg, strSecProcedures.Substring(0, 1), 0, False)
                                        If strSecProcedures.Length = 1 Then
                                            strSecProcedures = ""
                                        Else
                                            strSecProcedures = strSecProcedures.Substring(1)
                                        End If

                                    End If

                                    intSubField += 1
                                Loop

                            End If

                            '////////////////////IF WE HAVE SEGMENT 16500, LOAD THE DATE FOR 5010 FILES/////////////////////////////////
                        Case 16500
                            ' For 5010I files this segment, on the first service line only,
                            ' supplies the paid date. Field 3 is read as CCYYMMDD and rebuilt as
                            ' MM-DD-CCYY for CDate, whose parsing follows the current culture. The
                            ' claim is marked even when the field is shorter than 8 characters,
                            ' which leaves dtePaidDate as it was.
                            If intSvcDateCount = 1 Then
                                If gloANSIClaimFileType = "5010I" Then
                                    strPaidDate = GetFieldValue(3, 0, strSeg)
                                    If strPaidDate.Length > 7 Then
                                        dtePaidDate = CDate(strPaidDate.Substring(4, 2) & "-" & strPaidDate.Substring(6, 2) & "-" & strPaidDate.Substring(0, 4))
                                    End If
                                    blnPaidActual = True
                                End If
                            End If

                            '////////////////////IF WE HAVE SEGMENT 17200, LOAD THE DATE/////////////////////////////////
                        Case 17200
                            ' Parses the date the same way as 16500, but marks the claim only for
                            ' 4010I files. For other types the date is kept and a later segment
                            ' must mark the claim.
                            If intSvcDateCount = 1 Then
                                strPaidDate = GetFieldValue(3, 0, strSeg)
                                If strPaidDate.Length > 7 Then
                                    dtePaidDate = CDate(strPaidDate.Substring(4, 2) & "-" & strPaidDate.Substring(6, 2) & "-" & strPaidDate.Substring(0, 4))
                                End If
                                If gloANSIClaimFileType = "4010I" Then
                                    blnPaidActual = True
                                End If
                            End If
                        Case 19300
                            ' On the first service line this always marks the claim. The claim
                            ' number gets a suffix only when neither it nor field 2 contains a
                            ' hyphen and field 2 is longer than 4 characters. Then field 2 is
                            ' appended after a hyphen and the last 4 characters are dropped.
                            ' Example: claim ABC and field 2 1234567 give ABC-1234567, then
                            ' ABC-123.
                            If intSvcDateCount = 1 Then
                                If InStr(1, strClaimNumber, "-") = 0 Then
                                    If InStr(1, GetFieldValue(2, 0, strSeg), "-") = 0 Then
                                        If Len(GetFieldValue(2, 0, strSeg)) > 4 Then
                                            strClaimNumber = strClaimNumber & "-" & GetFieldValue(2, 0, strSeg)
                                            strClaimNumber = Left(strClaimNumber, Len(strClaimNumber) - 4)
                                        End If
                                    End If
                                End If
                                blnPaidActual = True
                            End If

                        Case 24000 To 25000 'loops at the end of the claim, added once per segment index
                            ' Unlike the 1–399 case, the SEGINDEX is appended even when already
                            ' present, so the array grows by one per trailing segment. A repeat is
                            ' still blanked and not written.
                            For intIdx = LBound(astrUniqueSegs) To UBound(astrUniqueSegs)
                                If lngSegIndex = astrUniqueSegs(intIdx) Then
                                    strSeg = ""
                                End If
                            Next
                            ReDim Preserve astrUniqueSegs(UBound(astrUniqueSegs) + 1)
                            astrUniqueSegs(UBound(astrUniqueSegs)) = lngSegIndex

                    End Select
                End If ' If Not strSeg = "" Then

                If Not strSeg = "" Then
                    Dim prevYvalue As Double

                    'FIRST ADD THE BUFFERED SEGMENTS OF THE MERGED LOOPS
                    If UBound(astrBuffer, 2) > 0 Then
                        For intIdx = 1 To UBound(astrBuffer, 2)
                            selRow = tblClaimData.NewRow
                            selRow.Item(0) = strAssignedCar

                            ' Buffered rows always get 0 for the claim and service counters.
                            selRow.Item(5) = 0
                            selRow.Item(6) = 0

                            selRow.Item(9) = astrBuffer(0, intIdx)
                            selRow.Item(8) = Val(astrBuffer(1, intIdx)) 'ALT KEY

                            prevYvalue = Val(astrBuffer(1, intIdx))
                            ' The SEGINDEX range sets how deep the row sits: Item(1) payer,
                            ' Item(2) subscriber, Item(3) claim and Item(4) the next level, each
                            ' stored as index + 1, with deeper columns set to 0. Rows at 24000 or
                            ' above get payer 999999 and no deeper numbers. Rows from 5500 to
                            ' 23999 fall to Case Else and carry all four.
                            Select Case prevYvalue
                                Case 1 To 899
                                    selRow.Item(1) = intPayerIdx + 1
                                    selRow.Item(2) = 0
                                    selRow.Item(3) = 0
                                    selRow.Item(4) = 0
                                Case 900 To 2399
                                    selRow.Item(1) = intPayerIdx + 1
                                    selRow.Item(2) = intSubscriberIdx + 1
                                    selRow.Item(3) = 0
                                    selRow.Item(4) = 0
                                Case 2400 To 4599
                                    selRow.Item(1) = intPayerIdx + 1
                                    selRow.Item(2) = intSubscriberIdx + 1
                                    selRow.Item(3) = intClaimIdx + 1
                                    selRow.Item(4) = 0
                                Case 4600 To 5499
                                    selRow.Item(1) = intPayerIdx + 1
                                    selRow.Item(2) = intSubscriberIdx + 1
                                    selRow.Item(3) = intClaimIdx + 1
                                    selRow.Item(4) = intLoop4Idx + 1
                                Case Is >= 24000
                                    selRow.Item(1) = 999999
                                    selRow.Item(2) = 0
                                    selRow.Item(3) = 0
                                    selRow.Item(4) = 0
                                Case Else
                                    selRow.Item(1) = intPayerIdx + 1
                                    selRow.Item(2) = intSubscriberIdx + 1
                                    selRow.Item(3) = intClaimIdx + 1
                                    selRow.Item(4) = intLoop4Idx + 1
                            End Select

                            ' When the segment that triggered the flush is itself 24000 or above,
                            ' every buffered row is forced to payer 999999 as well, here as a
                            ' string.
                            If lngSegIndex > 23999 Then selRow.Item(1) = "999999"
                            tblClaimData.Rows.Add(selRow)

                        Next intIdx
                        ReDim astrBuffer(2, 0) 'MERGED LOOP IS DONE, EMPTY THE BUFFER FOR THE NEXT SET OF VALUES

                    End If

                    'NOW ADD THE CURRENT SEGMENT
                    selRow = tblClaimData.NewRow

                    selRow.Item(0) = strAssignedCar

                    ' The current segment gets the same hierarchy columns as a buffered one, plus
                    ' the claim and service counters when it lies in 5500–23900.
                    If lngSegIndex >= 5500 And lngSegIndex <= 23900 Then
                        selRow.Item(5) = intClmCount
                        selRow.Item(6) = intSvcCount
                    Else
                        selRow.Item(5) = 0
                        selRow.Item(6) = 0
                    End If
                    selRow.Item(8) = lngSegIndex 'ALT KEY

                    Select Case lngSegIndex
                        Case 1 To 899
                            selRow.Item(1) = intPayerIdx + 1
                            selRow.Item(2) = 0
                            selRow.Item(3) = 0
                            selRow.Item(4) = 0
                        Case 900 To 2399
                            selRow.Item(1) = intPayerIdx + 1
                            selRow.Item(2) = intSubscriberIdx + 1
                            selRow.Item(3) = 0
                            selRow.Item(4) = 0
                        Case 2400 To 4599
                            selRow.Item(1) = intPayerIdx + 1
                            selRow.Item(2) = intSubscriberIdx + 1
                            selRow.Item(3) = intClaimIdx + 1
                            selRow.Item(4) = 0
                        Case 4600 To 5499
                            selRow.Item(1) = intPayerIdx + 1
                            selRow.Item(2) = intSubscriberIdx + 1
                            selRow.Item(3) = intClaimIdx + 1
                            selRow.Item(4) = intLoop4Idx + 1
                        Case Is >= 24000
                            selRow.Item(1) = 999999
                            selRow.Item(2) = 0
                            selRow.Item(3) = 0
                            selRow.Item(4) = 0
                        Case Else
                            selRow.Item(1) = intPayerIdx + 1
                            selRow.Item(2) = intSubscriberIdx + 1
                            selRow.Item(3) = intClaimIdx + 1
                            selRow.Item(4) = intLoop4Idx + 1
                    End Select

                    selRow.Item(9) = strSeg

                    strSeg = "" 'WE ARE DONE WITH THIS ROW OF DATA

                    tblClaimData.Rows.Add(selRow)

                End If

                'ADD THE CLAIM TO THE HISTORY TABLE
                If blnPaidActual Then
                    ' Builds one history row per marking segment from the values gathered since
                    ' the last reset. Subscriber name, ID and carrier are not reset below, so they
                    ' carry into later claims until replaced.
                    selRowHist = tblHist.NewRow

                    selRowHist.Item(20) = gloRunID

                    selRowHist.Item(12) = strInsuredName.ToUpper
                    selRowHist.Item(13) = strInsuredID.ToUpper
                    selRowHist.Item(15) = strAssignedCar.ToUpper

                    ' XC has no carrier name to look up, so a fixed label is used.
                    If strAssignedCar = "XC" Then
                        selRowHist.Item(16) = "Excluded Claims (These claims will not be sent)"
                    Else
                        selRowHist.Item(16) = GetCarrierNameFromAbbr(strAssignedCar)
                    End If

                    selRowHist.Item(23) = intClmCount

                    selRowHist.Item(0) = strClaimNumber.ToUpper
                    selRowHist.Item(1) = strSub1MemLast.ToUpper
                    selRowHist.Item(2) = strSub1MemFirst.ToUpper
                    selRowHist.Item(3) = strSub1MemID.ToUpper

                    selRowHist.Item(4) = dtePaidDate
                    selRowHist.Item(6) = strCurrentRowSvcDateFromTo
                    selRowHist.Item(7) = curTotalCharge

                    selRowHist.Item(8) = strPayerLogo1.ToUpper
                    selRowHist.Item(9) = strPayerLogo2.ToUpper
                    selRowHist.Item(10) = strPayerLogo3.ToUpper
                    selRowHist.Item(11) = strPayerLogo4.ToUpper
                    selRowHist.Item(14) = strProvLastName.ToUpper

                    ' Item(24) flags excluded claims.
                    If strAssignedCar = "XC" Then
                        selRowHist.Item(24) = True
                    Else
                        selRowHist.Item(24) = False
                    End If

                    tblHist.Rows.Add(selRowHist)

                    ' Excluded claims also get an error row with the same claim values and a fixed
                    ' reason.
                    If strAssignedCar = "XC" Then
                        selRowError = tblErrors.NewRow

                        selRowError.Item(0) = gloRunID
                        selRowError.Item(1) = gloBatchID
                        selRowError.Item(3) = strClaimNumber.ToUpper
                        selRowError.Item(4) = strSub1MemLast.ToUpper & ", " & strSub1MemFirst.ToUpper
                        selRowError.Item(5) = dtePaidDate
                        selRowError.Item(6) = strCurrentRowSvcDateFromTo.ToUpper
                        selRowError.Item(7) = curTotalCharge
                        selRowError.Item(8) = strInsuredID.ToUpper
                        selRowError.Item(9) = strInsuredName.ToUpper
                        selRowError.Item(10) = "XC"
                        selRowError.Item(11) = "There was no Receiver\Payer ID in the claim"
                        selRowError.Item(12) = "The claim was excluded by the system"

                        tblErrors.Rows.Add(selRowError)
                    End If
                    ' Claim-level values are cleared after each history row so the next claim
                    ' cannot inherit them. dtePaidDate becomes DateTime.MinValue and
                    ' curTotalCharge becomes 0.
                    strClaimNumber = ""
                    strSub1MemLast = ""
                    strSub1MemFirst = ""
                    strSub1MemID = ""
                    dtePaidDate = Nothing
                    strCurrentRowSvcDateFromTo = ""
                    curTotalCharge = Nothing
                    strPayerLogo1 = ""
                    strPayerLogo2 = ""
                    strPayerLogo3 = ""
                    strPayerLogo4 = ""
                    strProvLastName = ""
                End If
            End If
        Next lngLine

    End Sub


End Module
