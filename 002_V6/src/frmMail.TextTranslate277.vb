' Turns the text of an ANSI 277 claim status file into a fixed-width plain-text report.
' TextTranslate277 first normalises line breaks and reads three delimiter characters from fixed
' positions in the opening ISA header, then splits the file into segments and walks them in order.
' Name and TRN segments only update local variables, and each STC segment prints a detail row from
' whatever values were last seen, followed by category and status meanings looked up in the
' 277CODES table over cnSQL. Field extraction is left to GetANSIReportValue and long texts to
' WordWrapText.
Partial Public Class frmMail
    Inherits Form

    Public Function TextTranslate277(ByVal str277FileContents) As String
        Dim i As Long
        Dim DelimSeg As String = ""
        Dim DelimElem As String = ""
        Dim DelimRepElem As String = ""
        Dim X(), Seg() As String
        Dim StrDetailInfo As String

        Dim strBatchID As String = ""
        Dim strPayerName As String = ""
        Dim strSubmitterName As String = ""
        Dim strEntityName As String = ""
        Dim strProviderName As String = ""
        Dim strPatientName As String = ""
        Dim strCategoryCode As String = ""
        Dim strStatusCode As String = ""
        Dim strClaimID As String = ""
        Dim strEntityType As String = ""

        Dim StrOutput As String

        ' Substring is zero-based, so this compares the characters at offsets 3 and 103 of the
        ' fixed-length ISA header. When they match, a line break found at offset 105 is taken as
        ' the segment terminator and every occurrence of it becomes "~". And does not
        ' short-circuit, so inside this branch the input must hold at least 107 characters or
        ' Substring throws.
        If str277FileContents.Substring(3, 1) = str277FileContents.Substring(103, 1) Then
            If str277FileContents.Substring(105, 1) = vbCr And str277FileContents.Substring(106, 1) = vbLf Then
                str277FileContents = str277FileContents.Replace(vbCrLf, "~")
            ElseIf str277FileContents.Substring(105, 1) = vbCr Then
                str277FileContents = str277FileContents.Replace(vbCr, "~")
            ElseIf str277FileContents.Substring(105, 1) = vbLf Then
                str277FileContents = str277FileContents.Replace(vbLf, "~")
            End If
        End If
        ' Any line breaks still left are stripped so they never end up inside field values. This
        ' covers all of them when the check above failed or offset 105 held another character.
        str277FileContents = Replace(str277FileContents, vbCrLf, "")
        str277FileContents = Replace(str277FileContents, vbLf, "")
        str277FileContents = Replace(str277FileContents, vbCr, "")
        ' Mid is one-based, so these read offsets 103, 104 and 105. DelimSeg is the same character
        ' compared with offset 3 above and is used below to separate fields after a segment tag.
        ' DelimRepElem is the character the file is split on.
        DelimSeg = Mid(str277FileContents, 104, 1)
        DelimElem = Mid(str277FileContents, 105, 1)
        DelimRepElem = Mid(str277FileContents, 106, 1)

        ' Each entry of X is one segment beginning with its tag, such as ISA, NM1 or STC.
        X = Split(str277FileContents, DelimRepElem)

        TextTranslate277 = vbCrLf

        StrOutput = "-----------------------------------------------------------------------------------------" & vbCrLf
        StrOutput = StrOutput & "                                  ANSI 277 Claim Status Report                             " & vbCrLf
        StrOutput = StrOutput & "-----------------------------------------------------------------------------------------" & vbCrLf
        StrOutput = StrOutput & "Payer      Subscriber                Patient                Chart\Bill          " & vbCrLf
        StrOutput = StrOutput & "-----------------------------------------------------------------------------------------" & vbCrLf

        ' Variables set by earlier segments persist across iterations. A detail row therefore
        ' reuses the last payer, patient, entity or claim ID seen when the current claim doesn't
        ' supply its own.
        For i = 0 To UBound(X)
            Seg = Split(X(i).ToString, DelimSeg)
            If X(i).StartsWith("ISA") Then
                strBatchID = GetANSIReportValue(9, 0, X(i), True, DelimSeg, DelimElem)
            ElseIf X(i).StartsWith("ST" & DelimSeg & "277") Then

                ' A six-character value from field 9 of ISA is reshuffled from ab cd ef to
                ' cd/ef/20ab, and any other length is printed as is. This header line is written
                ' once for each ST segment.
                StrOutput = StrOutput & "Status Date:" & IIf(Len(strBatchID) = 6, Mid(strBatchID, 3, 2) & "/" & Mid(strBatchID, 5, 2) & "/" & "20" & strBatchID.Substring(0, 2), strBatchID) & Space(30) & "Batch ID:" & GetANSIReportValue(2, 0, X(i), True, DelimSeg, DelimElem) & vbCrLf & vbCrLf
            ElseIf X(i).StartsWith("NM1" & DelimSeg & "41") Then
                strSubmitterName = GetANSIReportValue(3, 0, X(i), True, DelimSeg, DelimElem)
            ElseIf X(i).StartsWith("NM1" & DelimSeg & "PR") Then
                strPayerName = GetANSIReportValue(3, 0, X(i), True, DelimSeg, DelimElem)
            ElseIf X(i).StartsWith("NM1" & DelimSeg & "85") Then
                ' When field 2 is "2" only field 3 is used; otherwise field 4, a space and field 3
                ' are joined. A provider heading line is printed immediately, before any of that
                ' provider's claim rows.
                If GetANSIReportValue(2, 0, X(i), True, DelimSeg, DelimElem) = "2" Then
                    strProviderName = GetANSIReportValue(3, 0, X(i), True, DelimSeg, DelimElem)
                Else
                    strProviderName = GetANSIReportValue(4, 0, X(i), True, DelimSeg, DelimElem) & " " & GetANSIReportValue(3, 0, X(i), True, DelimSeg, DelimElem)
                End If
                StrOutput = StrOutput & "The Following Claims are for Provider: " & strProviderName & vbCrLf
            ElseIf X(i).StartsWith("NM1" & DelimSeg & "IL") Then
                strPatientName = GetANSIReportValue(4, 0, X(i), True, DelimSeg, DelimElem) & " " & GetANSIReportValue(3, 0, X(i), True, DelimSeg, DelimElem)
            ElseIf X(i).StartsWith("NM1" & DelimSeg & "03") Or X(i).StartsWith("NM1" & DelimSeg & "QC") Then
                strEntityName = GetANSIReportValue(4, 0, X(i), True, DelimSeg, DelimElem) & " " & GetANSIReportValue(3, 0, X(i), True, DelimSeg, DelimElem)
            ElseIf X(i).StartsWith("TRN") Then
                strClaimID = GetANSIReportValue(2, 0, X(i), True, DelimSeg, DelimElem)
            ElseIf X(i).StartsWith("STC") Then
                ' The Mid statement overwrites in place within the 80-space buffer and never
                ' lengthens it. Each value is cut to 10, 15, 22 or 19 characters, and shorter ones
                ' leave space padding. The starting columns 1, 12, 38 and 61 match where the
                ' header labels built above begin.
                StrDetailInfo = Space(80)
                Mid(StrDetailInfo, 1, 10) = strPayerName
                Mid(StrDetailInfo, 12, 15) = strPatientName
                Mid(StrDetailInfo, 38, 22) = strEntityName
                Mid(StrDetailInfo, 61, 19) = strClaimID
                StrOutput = StrOutput & StrDetailInfo & vbCrLf

                strCategoryCode = GetANSIReportValue(1, 1, X(i), True, DelimSeg, DelimElem)
                If strCategoryCode <> "" Then
                    ' The database name is concatenated into the SQL, while the code goes in as a
                    ' parameter. Only the first matching row is read, and no line is printed when
                    ' none match.
                    Using SqlCmd2 As New SqlClient.SqlCommand("Select MEANING, REJECTION from " & gloV6DBName & ".DBO.[277CODES] where CODE=@CODE AND CODE_TYPE='CATEGORY'", cnSQL)
                        With SqlCmd2
                            .Parameters.AddWithValue("@CODE", strCategoryCode)
                            Try
                                Using SDR2 As SqlClient.SqlDataReader = .ExecuteReader
                                    If SDR2.HasRows Then
                                        SDR2.Read()
                                        ' A REJECTION value of "R" prefixes the meaning with
                                        ' WARNING. Longer texts are passed to WordWrapText with
                                        ' width 77: the warning text when it passes 77 characters,
                                        ' the category text when it passes 62.
                                        If SDR2("REJECTION").ToString = "R" Then
                                            If Len("WARNING: " & SDR2("MEANING").ToString) > 77 Then
                                                StrDetailInfo = WordWrapText("WARNING: " & SDR2("MEANING").ToString, 77)
                                            Else
                                                StrDetailInfo = "WARNING: " & SDR2("MEANING").ToString
                                            End If
                                        Else
                                            If Len("Status Category: " & SDR2("MEANING").ToString) > 62 Then
                                                StrDetailInfo = WordWrapText("Status Category: " & SDR2("MEANING").ToString, 77)
                                            Else
                                                StrDetailInfo = "Status Category: " & SDR2("MEANING").ToString
                                            End If
                                        End If
                                        StrOutput = StrOutput & StrDetailInfo & vbCrLf
                                        SDR2.Close()
                                    End If
                                End Using
                            Catch ex As Exception
                                ' Any database error shows a message box, and the function returns
                                ' an empty string, discarding the report built so far.
                                MsgBox(ex.Message)
                                Return ""
                            End Try
                        End With
                    End Using
                End If


                ' Component 3 is read into strStatusCode only to choose the entity label. This
                ' must run before the status code below overwrites the same variable with
                ' component 2.
                strStatusCode = GetANSIReportValue(1, 3, X(i), True, DelimSeg, DelimElem)
                If strStatusCode <> "" Then
                    Select Case strStatusCode
                        Case "41"
                            strEntityType = "Submitter"
                        Case "AY"
                            strEntityType = "Clearinghouse"
                        Case "PR"
                            strEntityType = "Payer"
                        Case Else
                            strEntityType = ""
                    End Select
                Else
                    strEntityType = ""
                End If

                strStatusCode = GetANSIReportValue(1, 2, X(i), True, DelimSeg, DelimElem)
                If strStatusCode <> "" Then
                    Using SqlCmd As New SqlClient.SqlCommand("Select MEANING, REJECTION from " & gloV6DBName & ".DBO.[277CODES] where CODE=@CODE AND CODE_TYPE='STATUS'", cnSQL)
                        With SqlCmd
                            .Parameters.AddWithValue("@CODE", strStatusCode)
                            Try
                                Using SDR As SqlClient.SqlDataReader = .ExecuteReader
                                    If SDR.HasRows Then
                                        SDR.Read()
                                        ' Matching is case-insensitive through UCase, but Replace
                                        ' uses binary comparison, so only the exact spelling
                                        ' Entity is swapped. For example, a meaning of "Entity not
                                        ' found" with component 3 "PR" prints "Status: Payer not
                                        ' found". When the meaning never mentions an entity, the
                                        ' label goes on its own Entity line instead.
                                        If InStr(1, UCase(SDR("MEANING").ToString), "ENTITY") > 0 Then
                                            If strEntityType <> "" Then
                                                StrDetailInfo = "Status: " & Replace(SDR("MEANING").ToString, "Entity", strEntityType)
                                            Else
                                                StrDetailInfo = "Status: " & SDR("MEANING").ToString
                                            End If
                                            StrOutput = StrOutput & StrDetailInfo & vbCrLf
                                        Else
                                            StrDetailInfo = "Status: " & SDR("MEANING").ToString
                                            StrOutput = StrOutput & StrDetailInfo & vbCrLf
                                            If strEntityType <> "" Then
                                                StrDetailInfo = "Entity: " & strEntityType
                                                StrOutput = StrOutput & StrDetailInfo & vbCrLf
                                            End If
                                        End If

                                        SDR.Close()
                                    End If
                                End Using
                            Catch ex As Exception
                                MsgBox(ex.Message)
                                Return ""
                            End Try
                        End With
                    End Using
                End If
                ' A blank line closes each STC block.
                StrOutput = StrOutput & vbCrLf
            End If
        Next i
        ' Replaces the initial vbCrLf return value with the finished report; the error paths have
        ' already returned an empty string.
        TextTranslate277 = StrOutput
    End Function

End Class
