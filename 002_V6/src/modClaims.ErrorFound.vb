' Records one validation error found while checking a carrier's claim data, then carries out the
' user's response to it. It builds a tblErrors row from three sources: the current raw row
' (dvCarrierClaimData at iRawDataRow), the tblHist row whose UCN matches that row's billing
' number, and the tblCarrierMatrix row at iMxRow. It fills the shared strErrorFoundArray, shows a
' modal dialog, and then branches on gloErrorResponse. The replies are stop (optionally saving the
' raw data to ClaimFiles), ignore, exclude a detail line, exclude a claim and cascade upward, or a
' replacement value. The return string tells the caller how to continue: "EndofiCarToProcess",
' "BeginFieldCheck", or the response itself.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Newtonsoft.Json


Partial Module modClaims
    ' Gives scope to our datatables so they can be passed in between subs.
    ' Gives scope to our dataviews so they can be passed in between subs.

    Public Function ErrorFound(ByVal strErrorCode As String) As String
        ' strSQL never holds a statement here; it only collects the raw text of every row for the
        ' ClaimFiles insert in the stop branch.
        Dim strSQL As String
        Dim i As Integer
        Dim j, iBatchCount, iMinDTL As Long
        Dim iProvHL, iSBRHL, iClaimNumber, iPATHL As Integer
        Dim dvExclusions As DataView
        Dim drCurrentHistRecord() As DataRow
        Dim drCheckDetail() As DataRow
        ' The counter is incremented before any branching, so every error shown is counted,
        ' including ones later ignored or cancelled.
        gloErrorCount = gloErrorCount + 1
        ' ReDim without Preserve clears the shared array on each call. Slot 2 gets the error text,
        ' 3 and 0 and 1 get history values, 4 the matrix field label, 5 the field value and 6 the
        ' billing number.
        ReDim strErrorFoundArray(6)

        ' Column 5 is the value later matched against UCN in tblHist and CLAIM in tblClaimData. A
        ' nonzero value is used directly as iMinDTL.
        If dvCarrierClaimData(iRawDataRow).Item(5) <> 0 Then
            strErrorFoundArray(6) = dvCarrierClaimData(iRawDataRow).Item(5)
            iMinDTL = dvCarrierClaimData(iRawDataRow).Item(5)
        Else 'We either have a serious problem somewhere, or the missing information is at the END of the file.....
            ' The scan below moves the shared cursor iRawDataRow, so its position is saved here
            ' and restored afterwards; callers see the cursor unchanged.
            iBookmark = iRawDataRow
            ' The loop walks forward to the first row with a nonzero column 5. If the scan reaches
            ' index Count - 1, iMinDTL becomes -1 whatever that row holds, and the history lookup
            ' is then skipped.
            Do Until iRawDataRow >= dvCarrierClaimData.Count - 1
                If dvCarrierClaimData(iRawDataRow).Item(5) <> 0 Then
                    Exit Do
                Else
                    iRawDataRow = iRawDataRow + 1
                End If
            Loop
            If iRawDataRow >= dvCarrierClaimData.Count - 1 Then
                iMinDTL = -1 'Invalid value....
            Else
                iMinDTL = dvCarrierClaimData(iRawDataRow).Item(5).ToString
            End If
            iRawDataRow = iBookmark
        End If

        ' The row is only added to tblErrors once a branch below decides the outcome and writes it
        ' to column 12. The Cancel branch returns without adding it.
        Dim drNewRow As DataRow = tblErrors.NewRow
        drNewRow.Item(0) = gloRunID
        drNewRow.Item(1) = gloBatchID
        'At least the customer was captured... (Not Used now 03-28-08)
        strErrorFoundArray(3) = "Not Applicable"

        ' These defaults stay in place for the dialog when there is no billing number or no
        ' history match.
        strErrorFoundArray(0) = "Not Applicable"
        strErrorFoundArray(1) = "Not Applicable"
        strErrorFoundArray(6) = iMinDTL
        ' -1 marks "no billing number found". In that case columns 3 to 9 of the error row are
        ' left unset.
        If iMinDTL > -1 Then
            ' The number is concatenated into the filter, so iMinDTL 1234 gives "UCN=1234". Only
            ' the first matching row is used.
            drCurrentHistRecord = tblHist.Select("UCN=" & iMinDTL)
            If drCurrentHistRecord.Count > 0 Then
                strErrorFoundArray(3) = drCurrentHistRecord(0).Item(0).ToString
                strErrorFoundArray(0) = drCurrentHistRecord(0).Item(1).ToString & ", " _
                                                                                      & drCurrentHistRecord(0).Item(2).ToString
                strErrorFoundArray(1) = drCurrentHistRecord(0).Item(12).ToString

                ' Columns 0, 1, 2, 4, 6, 7 and 12 of the history row are copied into the error
                ' row. Name-style text is built as column 1, a comma, then column 2.
                drNewRow.Item(3) = drCurrentHistRecord(0).Item(0).ToString
                drNewRow.Item(7) = drCurrentHistRecord(0).Item(7)
                drNewRow.Item(5) = drCurrentHistRecord(0).Item(4)
                drNewRow.Item(9) = drCurrentHistRecord(0).Item(12)
                drNewRow.Item(6) = drCurrentHistRecord(0).Item(6)
                drNewRow.Item(4) = drCurrentHistRecord(0).Item(1).ToString & ", " _
                                                                                      & drCurrentHistRecord(0).Item(2).ToString
            Else
                'We were unable to find the billing number (because we found the end of the file instead, rather than the file contents)
                drNewRow.Item(7) = 0
                ' With no history match, columns 4 to 9 get blanks, a zero or DBNull; column 3 is
                ' not written on this path.
                drNewRow.Item(5) = DBNull.Value
                drNewRow.Item(9) = ""
                drNewRow.Item(6) = ""
                drNewRow.Item(4) = ""
            End If
        End If

        ' The matrix row at iMxRow supplies the field label (column 6) and the error description
        ' (columns 2, 5 and 10). For example, code "X-" with columns "A", "B", "C" gives "X-A-B
        ' C".
        strErrorFoundArray(4) = tblCarrierMatrix.Rows(iMxRow).Item(6).ToString
        strErrorFoundArray(5) = strFieldValue
        strErrorFoundArray(2) = strErrorCode & tblCarrierMatrix.Rows(iMxRow).Item(2).ToString & "-" & _
                    tblCarrierMatrix.Rows(iMxRow).Item(5).ToString & " " & _
                    tblCarrierMatrix.Rows(iMxRow).Item(10).ToString

        drNewRow.Item(10) = strErrorFoundArray(2)
        ' Column 11 holds the human-readable finding. An empty field value produces the "blank or
        ' missing" wording instead of an empty quote.
        If strFieldValue = "" Then
            drNewRow.Item(11) = strErrorFoundArray(4) & " was blank or missing"
        Else
            drNewRow.Item(11) = strErrorFoundArray(4) & " was " & strFieldValue
        End If

        ' The first two characters of the built text pick the dialog, so an error code beginning
        ' "X-" gets the conditional form. Both are shown modally, and gloErrorResponse is read
        ' right after they close.
        If Left(strErrorFoundArray(2), 2) = "X-" Then
            'This is a "conditional" edit {like Sex M, FMSPA must be between xxxx and yyyy}
            frmFoundConditionalError.ShowDialog()
        Else
            frmFoundError.ShowDialog()
        End If

        ' This lets pending window messages run after the modal dialog closes, so the screen
        ' repaints before any long exclusion work.
        Application.DoEvents()
        'Make the error disappear
SendAgain:
        ' The exclude branches set gloErrorResponse to "{Stop}" and jump back to SendAgain when a
        ' header, footer or last provider cannot be excluded. Those cases therefore end in the
        ' stop handling.
        Select Case gloErrorResponse
            Case "{Stop}"
                ' The default is the third button, Cancel. Yes saves and then falls through to the
                ' stop cleanup; No falls through without saving; Cancel returns early.
                Select Case MsgBox("You have chosen to stop checking for claims for this carrier at this time. Would you " & _
                "like to save the changes you have made in this file so far?" & vbCrLf & _
                "Choose <YES> to save changes and quit checking for errors" & vbCrLf & _
                "Choose <NO> to stop checking for errors without saving changes." & vbCrLf & _
                "Choose <Cancel> to continue checking for errors.", vbYesNoCancel + vbDefaultButton3, _
                                    "Save Edits Thus Far?")
                    Case vbYes 'Save the rows first
                        strSQL = ""
                        ' Column 9 of every row in view order is joined with no separator into one
                        ' string, which becomes the RAWDATA value.
                        For j = 0 To dvCarrierClaimData.Count - 1
                            strSQL = strSQL & dvCarrierClaimData(j).Item(9).ToString
                        Next
                        ' The insert uses parameters on the shared cnSQL connection, which is
                        ' neither opened nor closed here. ClaimFile_Type is always "S" from this
                        ' path.
                        Using cm As New SqlCommand("INSERT INTO ClaimFiles ([ClaimFile_Date],[CARRIER],[ClaimFile_Type]," & _
                                                  "[Workstation],[Windows_User],[RAWDATA]) VALUES " & _
                                                   "(@ClaimFileDate,@CARRIER,@ClaimFileType,@Workstation,@WindowsUser,@ClaimData)", cnSQL)

                            With cm
                                .Parameters.AddWithValue("@ClaimFileDate", Now)
                                .Parameters.AddWithValue("@CARRIER", gloCurrentCarrierAbbr)
                                .Parameters.AddWithValue("@ClaimFileType", "S")
                                .Parameters.AddWithValue("@Workstation", System.Environment.MachineName.ToString)
                                .Parameters.AddWithValue("@WindowsUser", System.Environment.UserName.ToString)
                                .Parameters.AddWithValue("@ClaimData", strSQL)
                                Try
                                    'An INSERT statement is executed with ExecuteNonQuery
                                    .ExecuteNonQuery()
                                Catch objException As Exception
                                    ' On a failed insert the function returns the current response
                                    ' ("{Stop}") instead of "EndofiCarToProcess". This skips the
                                    ' history marking, the error row and the status-list removal
                                    ' below.
                                    MsgBox(objException.Message)
                                    Return gloErrorResponse
                                End Try
                            End With
                        End Using
                    Case vbCancel
                        ' The shared matrix index is stepped back one and the error row is
                        ' discarded. Checking then continues with gloErrorResponse still "{Stop}".
                        iMxRow = iMxRow - 1
                        Return gloErrorResponse
                End Select
                'Get rid of rows in History that correspond to this carrier
                For iBatchCount = 0 To tblHist.Rows.Count - 1
                    ' Column 24 is set True on each history row whose column 15 equals the current
                    ' carrier's abbreviation and whose column 21 is empty.
                    If tblHist.Rows(iBatchCount).Item(15).ToString = _
                                        astrCarstoProcessAbbrs(iCarToProcess) _
                                        AndAlso tblHist.Rows(iBatchCount).Item(21).ToString = "" Then
                        tblHist.Rows(iBatchCount).Item(24) = True
                    End If
                Next
                drNewRow.Item(12) = "The user chose to STOP checking at this point"
                tblErrors.Rows.Add(drNewRow)

                ' The batch is removed from the ready list by its ID key, and the status form
                ' closes once the list is empty.
                frmStatus.lsvReadyFiles.Items.RemoveByKey(CStr(gloBatchID))
                If frmStatus.lsvReadyFiles.Items.Count = 0 Then frmStatus.Close()

                ' This sentinel return value tells the caller to finish with this carrier.
                Return "EndofiCarToProcess"
            Case "{Ignore}"
                ' An ignored error is still logged, with the reply recorded in column 12.
                drNewRow.Item(12) = "The user chose to IGNORE this error"
                tblErrors.Rows.Add(drNewRow)
                Return gloErrorResponse
            Case "{ExcludeDetail}"
                'Exclude the detail line...
                Dim iDetailClaim As Integer
                Dim iRowsAffected As Long
                ' Columns 2, 3 and 4 hold the provider, subscriber and patient HL values. In this
                ' branch iClaimNumber takes column 6, the detail number, while iDetailClaim takes
                ' the claim number from column 5.
                iPATHL = dvCarrierClaimData(iRawDataRow).Item(4)
                iSBRHL = dvCarrierClaimData(iRawDataRow).Item(3)
                iProvHL = dvCarrierClaimData(iRawDataRow).Item(2)
                iDetailClaim = dvCarrierClaimData(iRawDataRow).Item(5)
                iClaimNumber = dvCarrierClaimData(iRawDataRow).Item(6)

                ' This looks for another detail of the same claim that is still not excluded; both
                ' null and False count as not excluded here. If none exists, excluding this detail
                ' would empty the claim, so control jumps to whole-claim exclusion.
                drCheckDetail = tblClaimData.Select("CLAIM=" & iDetailClaim & " AND DETAIL<>" & iClaimNumber _
                 & " AND SBRHL=" & iSBRHL & " AND PRVHL=" & iProvHL & " AND (EXCLUDED IS NULL OR EXCLUDED = FALSE)")
                If drCheckDetail.Count = 0 Then
                    frmCheckingProgress.lblCurrentAction.Text = "Removing this Claim from your batch"
                    frmCheckingProgress.lblCurrentAction.Refresh()
                    GoTo Exclude
                End If

                Dim dvDetailExclusions As New DataView
                dvDetailExclusions.Table = tblClaimData
                ' The filter does not test EXCLUDED, so rows stay in the view while column 10 is
                ' set, and the index-based loop is not disturbed.
                dvDetailExclusions.RowFilter = "PATHL=" & iPATHL & " AND SBRHL=" & iSBRHL & " AND PRVHL=" & iProvHL _
                    & " AND CLAIM=" & iDetailClaim & " AND DETAIL=" & iClaimNumber
                For j = 0 To dvDetailExclusions.Count - 1
                    dvDetailExclusions.Item(j).Item(10) = True 'Turn on Excluded records...
                Next
                'Get a renumbered version of segment 16100 so if there is more than 1 detail not excluded, the claims will 
                'still process....
                iRowsAffected = 0
                dvDetailExclusions.Table = tblClaimData
                ' Only 16100 segments of this claim, subscriber and provider with EXCLUDED still
                ' null are renumbered. The rows just flagged True drop out of this set.
                dvDetailExclusions.RowFilter = "CLAIM=" & iDetailClaim & " AND SEGINDEX=16100 AND SBRHL=" & iSBRHL _
                    & " AND PRVHL=" & iProvHL & " AND EXCLUDED IS NULL"
                ' The remaining rows get consecutive numbers in view order through
                ' InsertFieldValue on column 9. For example, three remaining rows receive 1, 2 and
                ' 3.
                For j = 0 To dvDetailExclusions.Count - 1
                    iRowsAffected = iRowsAffected + 1
                    dvDetailExclusions.Item(j).Item(9) = InsertFieldValue(1, 0, dvDetailExclusions.Item(j).Item(9).ToString, iRowsAffected, 0, False)
                Next
                ' The detail path logs its outcome and returns the response; the claim is
                ' otherwise left included.
                drNewRow.Item(12) = "This service detail line was EXCLUDED from the batch"
                tblErrors.Rows.Add(drNewRow)
                Return gloErrorResponse

            Case "{Exclude}"
' This is reached from the "{Exclude}" reply and from the detail branch when no other detail
' remains. A column 5 of zero means the raw row has no claim number, so column 8 ranges choose the
' level to exclude.
Exclude:        iProvHL = dvCarrierClaimData(iRawDataRow).Item(2)
                If dvCarrierClaimData(iRawDataRow).Item(5) = 0 Then
                    ' The ranges are: below 900 stops the check; below 2400 is provider; below
                    ' 4600 is subscriber; below 5500 is patient; everything else stops. For
                    ' example, 3000 fails the first two tests and lands in the subscriber branch.
                    If dvCarrierClaimData(iRawDataRow).Item(8) < 900 Then 'Header information must always be submitted
                        MsgBox("You chose to exclude a claim based upon an error found in " & _
                        "the HEADER of the claim file. This information is usually pulled from the Validator, not from " & _
                        "your practice management system. This information is also required in order to submit ANY claims, " & _
                        "so the Validator will instead stop checking your claims for this carrier. Check your Validator " & _
                        "settings by clicking on Settings|Carrier Setup Options to correct this.", , "Failure in exclude")
                        gloErrorResponse = "{Stop}"
                        GoTo SendAgain
                    ElseIf dvCarrierClaimData(iRawDataRow).Item(8) < 2400 Then
ExcludeProvider:
                        'Exclude up to the provider line, if there are multiple providers....
                        drCheckDetail = tblClaimData.Select("PRVHL>0 And PRVHL<>" & iProvHL & " AND EXCLUDED IS NULL")
                        If drCheckDetail.Count = 0 Then 'Stop running (make sure there are no runaway errors)
                            MsgBox("You chose to exclude a claim based upon an error found in " & _
                            "the Provider Section of the claim file. Further, this was the last provider in the file, thus " & _
                            "Validator has to exclude ALL CLAIMS. For this reason, we are, instead of excluding claims, " & _
                            "simply choosing to stop processing this file.", , "Stopping the Errorcheck")
                            gloErrorResponse = "{Stop}"
                            GoTo SendAgain
                        Else 'Exclude the provider
                            dvExclusions = New DataView
                            dvExclusions.Table = tblClaimData
                            dvExclusions.RowFilter = "PRVHL=" & iProvHL & " AND EXCLUDED IS NULL"
                            ' The view is passed with a label naming the level being excluded; the
                            ' same call is used for every level below.
                            ExcludeRowsAndRecordInErrorTable(dvExclusions, "Provider")
                            ' Jumping to HardCodedFix skips the claim-level block, so drNewRow is
                            ' not added to tblErrors on this path.
                            GoTo HardCodedFix
                        End If
                    ElseIf dvCarrierClaimData(iRawDataRow).Item(8) < 4600 Then
ExcludeSubscriber:
                        'Exclude up to the subscriber line, if there are multiple subscribers....
                        iSBRHL = dvCarrierClaimData(iRawDataRow).Item(3)
                        ' When this provider has no other unexcluded subscriber, the provider test
                        ' above is tried instead.
                        drCheckDetail = tblClaimData.Select("SBRHL<>" & iSBRHL & " AND PRVHL=" _
                        & iProvHL & " AND EXCLUDED IS NULL")
                        If drCheckDetail.Count = 0 Then 'Last subscriber under this provider: check the provider instead
                            GoTo ExcludeProvider
                        Else 'Exclude the Subscriber
                            dvExclusions = New DataView
                            dvExclusions.Table = tblClaimData
                            dvExclusions.RowFilter = "SBRHL=" & iSBRHL & " AND EXCLUDED IS NULL AND PRVHL=" & iProvHL
                            ' Only the subscriber exclusion sorts its view before the call, in
                            ' hierarchy order down to SEGINDEX.
                            dvExclusions.Sort = "RCVHL, PRVHL, SBRHL, PATHL, CLAIM, DETAIL, SEGINDEX"
                            ExcludeRowsAndRecordInErrorTable(dvExclusions, "Subscriber")
                            GoTo HardCodedFix
                        End If
                    ElseIf dvCarrierClaimData(iRawDataRow).Item(8) < 5500 Then
                        iPATHL = dvCarrierClaimData(iRawDataRow).Item(4)
                        iSBRHL = dvCarrierClaimData(iRawDataRow).Item(3)
                        ' This test is not restricted by provider. When no other unexcluded
                        ' patient exists under the subscriber, control escalates to the subscriber
                        ' test.
                        drCheckDetail = tblClaimData.Select("SBRHL=" & iSBRHL & " AND PATHL<>" & iPATHL & " AND PATHL>0 AND EXCLUDED IS NULL")
                        If drCheckDetail.Count = 0 Then 'Last patient under this subscriber: check the subscriber instead
                            GoTo ExcludeSubscriber
                        Else 'Exclude the Patient
                            dvExclusions = New DataView
                            dvExclusions.Table = tblClaimData
                            dvExclusions.RowFilter = "SBRHL=" & iSBRHL & " AND EXCLUDED IS NULL AND PATHL=" & iPATHL & "  AND PRVHL=" & iProvHL
                            ExcludeRowsAndRecordInErrorTable(dvExclusions, "Patient")
                            GoTo HardCodedFix
                        End If

                    Else
                        MsgBox("You chose to exclude a claim based upon an error found in " & _
                        "the FOOTER of the claim file. This information is usually pulled from the Validator, not from " & _
                        "your practice management system and is required in order to submit ANY claims, " & _
                        "so the Validator will instead stop checking your claims for this carrier. Check your Validator " & _
                        "settings by clicking on Settings|Carrier Setup Options to correct this.", , "Failure in exclude")
                        gloErrorResponse = "{Stop}"
                        GoTo SendAgain
                    End If
                End If

                ' This point is reached only for raw rows whose column 5 is nonzero; the other
                ' paths jumped away above.
                iClaimNumber = dvCarrierClaimData(iRawDataRow).Item(5)
                drNewRow.Item(12) = "This claim was EXCLUDED from the batch"
                'Mark the hist datatable...
                drCurrentHistRecord = tblHist.Select("UCN=" & iClaimNumber)
                If drCurrentHistRecord.Count > 0 Then
                    drCurrentHistRecord(0).Item(15) = "XC"
                    drCurrentHistRecord(0).Item(16) = "Excluded Claims (These claims will not be sent)"
                End If
                tblErrors.Rows.Add(drNewRow)

                ' These HL values scope the cascade below.
                iSBRHL = dvCarrierClaimData(iRawDataRow).Item(3)
                iPATHL = dvCarrierClaimData(iRawDataRow).Item(4)

                'In addition, look to see if ANY other claims for this same patient and same subscriber is left...If not, 
                'exclude the PATIENT before checking the SUBSCRIBERS
                If iClaimNumber = 0 Then
                    MsgBox("Error 16110 Excluding Claim. The claim edit you encountered referred to a record with " & _
                           "no billing number associated with it. In addition, no billing number " & _
                           "could be found that is pertinant to this record. This will usually occur if the missing or " & _
                            "incorrect information is at the end of a file. This record will NOT be excluded.", , "Error 16110")

                Else
                    ' The claim's own rows are excluded first. Each later check queries
                    ' tblClaimData again, so it sees the exclusions made just before it.
                    dvExclusions = New DataView
                    dvExclusions.Table = tblClaimData
                    dvExclusions.RowFilter = "CLAIM=" & iClaimNumber & " AND EXCLUDED IS NULL"
                    ExcludeRowsAndRecordInErrorTable(dvExclusions, "CLAIM")


                    frmCheckingProgress.lblCurrentAction.Text = "Removing this Claim from your batch"
                    frmCheckingProgress.lblCurrentAction.Refresh()
                    'Look to see if any unexcluded claims exist for this PATIENT
                    'If No claims exist, need to exclude the patient before checking subscriber
                    drCheckDetail = tblClaimData.Select("CLAIM>0 AND PATHL=" & iPATHL & " AND SBRHL=" & iSBRHL _
                                                        & " AND PRVHL=" & iProvHL & " AND EXCLUDED IS NULL")
                    If drCheckDetail.Count = 0 Then
                        ' A zero PATHL is not cascaded as a patient.
                        If iPATHL <> 0 Then
                            frmCheckingProgress.lblCurrentAction.Text = "Removing this Patient from your batch"
                            frmCheckingProgress.lblCurrentAction.Refresh()
                            ' The same view is reused for each level by replacing its filter.
                            dvExclusions.Table = tblClaimData
                            dvExclusions.RowFilter = "PATHL=" & iPATHL & " AND SBRHL=" & iSBRHL _
                                                     & " AND PRVHL=" & iProvHL & " AND EXCLUDED IS NULL"
                            ExcludeRowsAndRecordInErrorTable(dvExclusions, "Patient")
                        End If
                    End If

                    'Look to see if any unexcluded claims exist for this SUBSCRIBER
                    'If No claims exist, need to exclude the subscriber before checking provider
                    drCheckDetail = tblClaimData.Select("CLAIM>0 AND SBRHL=" & iSBRHL & " AND PRVHL=" _
                    & iProvHL & " AND EXCLUDED IS NULL")
                    ' If the subscriber has no claim left, its remaining rows are excluded before
                    ' the provider is checked.
                    If drCheckDetail.Count = 0 Then
                        frmCheckingProgress.lblCurrentAction.Text = "Removing this Subscriber from your batch"
                        frmCheckingProgress.lblCurrentAction.Refresh()
                        dvExclusions.Table = tblClaimData
                        dvExclusions.RowFilter = "SBRHL=" & iSBRHL & " AND PRVHL=" & iProvHL & " AND EXCLUDED IS NULL"
                        ExcludeRowsAndRecordInErrorTable(dvExclusions, "Subscriber")
                    End If


                    'Look to see if any unexcluded claims exist for this provider
                    If iProvHL <> 0 Then
                        ' A provider level is only checked when iProvHL is nonzero.
                        drCheckDetail = tblClaimData.Select("CLAIM > '0' AND PRVHL='" & iProvHL & "' AND EXCLUDED IS NULL")
                        If drCheckDetail.Count = 0 Then
                            'No more claims.....Exclude EVERYTHING!
                            frmCheckingProgress.lblCurrentAction.Text = "Removing this Provider from your batch"
                            frmCheckingProgress.lblCurrentAction.Refresh()
                            dvExclusions.Table = tblClaimData
                            dvExclusions.RowFilter = "PRVHL=" & iProvHL & " AND EXCLUDED IS NULL"
                            ExcludeRowsAndRecordInErrorTable(dvExclusions, "Provider")

                            'Check to see if there are any unexcluded claims REMAINING (total). If not, Exit the whole function
                            iProvHL = dvCarrierClaimData(iRawDataRow).Item(1)
                            drCheckDetail = tblClaimData.Select("CLAIM>0 AND RCVHL=" & iProvHL & " AND EXCLUDED IS NULL")
                            If drCheckDetail.Count = 0 Then
                                frmCheckingProgress.lblCurrentAction.Text = "No More Claims found in this batch!"
                                frmCheckingProgress.lblCurrentAction.Refresh()
                                MsgBox("All claims have been excluded for this carrier. No claims will be sent", , "You just excluded your last claim")
                                ' With every claim excluded, this batch is removed from the ready
                                ' list, and the status form closes if nothing is left.
                                frmStatus.lsvReadyFiles.Items.RemoveByKey(CStr(gloBatchID))
                                If frmStatus.lsvReadyFiles.Items.Count = 0 Then frmStatus.Close()

                                ' On the last carrier in astrCarstoProcessAbbrs, the shared array
                                ' is reset to 21 empty slots and the plain response is returned.
                                ' Otherwise the sentinel moves the caller on.
                                If iCarToProcess = UBound(astrCarstoProcessAbbrs) Then
                                    ReDim strErrorFoundArray(20)
                                    If frmStatus.lsvReadyFiles.Items.Count > 0 Then
                                        For i = 0 To frmStatus.lsvReadyFiles.Items.Count - 1
                                            If frmStatus.lsvReadyFiles.Items.Item(i).Text = gloBatchID Then 'We already know, because of the clicked listview, what the filename should be..
                                                frmStatus.lsvReadyFiles.Items.RemoveByKey(CStr(gloBatchID))
                                            End If
                                        Next
                                    Else
                                        frmStatus.Close()
                                    End If
                                    Return gloErrorResponse
                                Else
                                    Return "EndofiCarToProcess"
                                End If
                            End If
                        End If
                    End If
                End If

HardCodedFix:
                'We are fixing information without a messagebox....
                If Not IsDBNull(dvCarrierClaimData(iRawDataRow).Item(10)) Then
                    ' The DBNull test above guards this comparison, because column 10 may hold no
                    ' value. A True value sends the cursor through RawDataMoveOffExcluded.
                    If dvCarrierClaimData(iRawDataRow).Item(10) = True Then 'This means it is in the History Table!
                        RawDataMoveOffExcluded()
                    End If
                End If

                ' The exclude paths that reach this point do not return here; they fall through to
                ' the final return.
                frmCheckingProgress.lblCurrentAction.Text = "Checking remaining claims for errors"
                frmCheckingProgress.lblCurrentAction.Refresh()
            Case Else
                'Change the value here (in the local array) and in the Database directly
                strFieldValue = gloErrorResponse  'Saves for the error message
                drNewRow.Item(12) = "The value for " & strErrorFoundArray(4) & " was changed from " _
                                 & strErrorFoundArray(5) & " to " & strFieldValue
                tblErrors.Rows.Add(drNewRow)  'Saves the error...

                'Setting for Fix Forward Function
                If rSettings(7) = 1 Then Return "BeginFieldCheck"
        End Select
        ' The exclude paths and, when rSettings(7) is not 1, the replacement path end here and
        ' return the response itself. When rSettings(7) is 1, the replacement path returns
        ' "BeginFieldCheck" instead.
        Return gloErrorResponse
    End Function

End Module
