' Builds and cleans delimited segment text for claims output. InsertFieldValue strips the segment
' terminator from a raw segment, splits it on the element delimiter (and on the sub-element
' delimiter when a sub-position is given), writes a truncated or padded value at the requested
' position, and rejoins the parts with the terminator appended. The delimiters come from the
' module-level values gloSegment, gloElement and gloSubElement. The other helpers filter
' characters, zero-fill numbers, and split a full name with the letter-and-digit filter applied.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Module modClaims

    Public Function InsertFieldValue(ByVal intElement As Integer, ByVal intSubElement As Integer, ByVal strRawData As String, ByVal strFieldToPut As String, Optional ByVal intLengthOfField As Integer = 0, Optional ByVal blnISFixed As Boolean = False) As String

        ' A zero length skips sizing. With length 5, "ABCDEFG" becomes "ABCDE", and "AB" becomes
        ' "AB   " only when blnISFixed is set.
        If intLengthOfField > 0 Then
            If strFieldToPut.Length > intLengthOfField Then
                strFieldToPut = strFieldToPut.Substring(0, intLengthOfField)
            ElseIf blnISFixed Then
                strFieldToPut = strFieldToPut & Space(intLengthOfField - strFieldToPut.Length)
            End If
        End If


        ' The terminator is removed before splitting so the last element does not carry it; it is
        ' appended again on return.
        Dim strSegments() As String = Split(strRawData.Replace(gloSegment, ""), gloElement)


        ' ReDim Preserve leaves new slots as Nothing, so they are set to "" and Join emits empty
        ' elements. For example, two elements with intElement 4 give A, B, "", "", value.
        If intElement > UBound(strSegments) Then
            ReDim Preserve strSegments(0 To intElement)

            For i As Integer = 0 To UBound(strSegments)
                If strSegments(i) Is Nothing Then strSegments(i) = ""
            Next
        End If


        ' intSubElement is 1-based; zero or a negative value replaces the whole element.
        If intSubElement > 0 Then
            Dim strSubElements() As String = Split(strSegments(intElement), gloSubElement)

            ' Grows the sub-element list the same way, so skipped positions are joined as empty.
            If intSubElement - 1 > UBound(strSubElements) Then
                ReDim Preserve strSubElements(0 To intSubElement - 1)

                For i As Integer = 0 To UBound(strSubElements)
                    If strSubElements(i) Is Nothing Then strSubElements(i) = ""
                Next
            End If

            strSubElements(intSubElement - 1) = strFieldToPut

            strSegments(intElement) = Join(strSubElements, gloSubElement)
        Else
            strSegments(intElement) = strFieldToPut
        End If


        Return Join(strSegments, gloElement) & gloSegment
    End Function

    ''' <summary>
    ''' Keeps only ASCII codes 48 to 57 (the digits), scanning with the 1-based Mid. With no As
    ''' clause the result is returned as Object.
    ''' </summary>
    Public Function RemoveNonNumeric(ByVal strInput As String)

        Dim strCharacter As String = ""
        Dim strTempString As String = ""

        strInput = UCase(strInput)

        For iPtr As Integer = 1 To Len(strInput)
            strCharacter = Mid(strInput, iPtr, 1)

            If Asc(strCharacter) > 47 And Asc(strCharacter) < 58 Then
                strTempString = strTempString & strCharacter
            End If
        Next

        RemoveNonNumeric = strTempString

    End Function

    ''' <summary>
    ''' Keeps codes 48 to 57 and 65 to 90 after upper-casing. Lowercase letters therefore survive as
    ''' capitals, and spaces and punctuation are dropped.
    ''' </summary>
    Public Function RemoveNANChar(ByVal strInput As String)
        Dim strCharacter As String = ""
        Dim strTempString As String = ""
        Dim strLegalTextCharacters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"

        strInput = UCase(strInput)

        For iPtr As Integer = 0 To strInput.Length - 1
            strCharacter = strInput.Substring(iPtr, 1)

            If Asc(strCharacter) > 47 And Asc(strCharacter) < 91 Then
                If Asc(strCharacter) < 58 Or Asc(strCharacter) > 64 Then
                    strTempString = strTempString & strCharacter
                End If
            End If
        Next

        RemoveNANChar = strTempString

    End Function

    Public Function RJZF(ByVal strInputString As String, ByVal intLength As Integer)
        ' Trimmed input at or over the length keeps its rightmost characters: "  12345 " with 3
        ' gives "345". Shorter input is zero-filled on the left: "42" with 5 gives "00042".
        If strInputString.Trim.ToString.Length >= intLength Then
            RJZF = Right(Trim(strInputString), intLength)
        Else
            RJZF = Trim(strInputString).PadLeft(intLength, "0"c)
        End If

    End Function

    ''' <summary>
    ''' With spaces and three or more parts, a second part of two characters or fewer, such as an
    ''' initial, is skipped for the last name. "Last,First" without spaces is split on the comma.
    ''' </summary>
    Private Function NameParser(ByVal strFullTitle As String, ByVal strWhichName As String)

        Dim strFirstName As String = ""
        Dim strLastName As String = ""

        If InStr(1, strFullTitle, " ") > 0 Then
            Dim strParts() As String = Split(strFullTitle, " ")

            If UBound(strParts) > 1 Then
                strFirstName = strParts(0)
                If Len(strParts(1)) > 2 Then
                    strLastName = strParts(1)
                Else
                    strLastName = strParts(2)
                End If
            Else
                strFirstName = strParts(0)
                strLastName = strParts(1)
            End If
        ElseIf InStr(1, strFullTitle, ",") > 0 Then
            Dim strParts() As String = Split(strFullTitle, ",")
            strFirstName = strParts(1)
            strLastName = strParts(0)

        Else
            strFirstName = strFullTitle
            strLastName = strFullTitle
        End If



        ' A first part ending in a comma means "Last, First" order, so the parts swap. "SMITH,
        ' JOHN A" gives JOHN for "FN" and SMITH for any other value.
        If strWhichName = "FN" Then
            If Right(strFirstName, 1) = "," Then
                Return RemoveNANChar(strLastName)
            Else
                Return RemoveNANChar(strFirstName)
            End If
        Else
            If Right(strFirstName, 1) = "," Then
                Return RemoveNANChar(strFirstName)
            Else
                Return RemoveNANChar(strLastName)
            End If
        End If


    End Function


End Module
