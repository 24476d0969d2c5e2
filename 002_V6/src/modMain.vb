Imports System.Data.SqlClient

''' <summary>
''' The program's globals and shared routines.
''' </summary>
Public Module modMain

    ' Connection, database names and settings
    Public cnSQL As SqlConnection
    Public gloV6DBName As String = "V6"
    Public gloPracticeListDBName As String = ""
    Public gloPracticeListTableName As String = "Practice List"
    Public rSettings As DataRow
    Public cnDbase As System.Data.OleDb.OleDbConnection
    Public tblSettings As DataTable

    ' Licensing, program mode and user
    Public gloProgramMode As String = "1234"
    Public Const conEZPostMode As Integer = 0
    Public Const conValidatorMode As Integer = 1
    Public Const conReportsProMode As Integer = 2
    Public Const gloConDBVersionThisExeUses As Integer = 13
    Public gloRegisteredName As String = ""
    Public gloCurrentUser As String = ""
    Public gloAESPassword As String = "PASSWORD_PLACEHOLDER"
    Public gloSharedDataFolder As String = ""

    ' Form-to-form hand-off values
    Public gloFormLoadModifier As String = ""
    Public gloFormLoadModifier2 As String = ""
    Public gloLookupResult As String = ""
    Public gloLookupSQL As String = ""
    Public gloLookupFile As String = ""
    Public gloLookupDatabase As String = ""
    Public gloListboxTextbox As TextBox

    ' Run modes and automatic tasks
    Public gloXmitMode As String = ""
    Public gloBackupID As Integer = -1
    Public gloAutoELGCheck As Integer = -1
    Public gloAutoMailCheck As String = ""
    Public gloSELRABEXAgentLogLevel As Integer = 0

    ' Reports
    Public gloRptFileName As String = ""
    Public gloRptOutputMethod As Integer = 0
    Public gloRptExportFormat As Integer = 0
    Public gloRptExportFileName As String = ""
    Public dsReport As DataSet

    ' Imported-report details (set by GetFileData)
    Public sgloMailFileType As String = ""
    Public sgloPayer As String = ""
    Public sgloPayee As String = ""
    Public sgloCheckNumber As String = ""
    Public sgloPayType As String = ""
    Public sgloPayeeNPI As String = ""
    Public sgloPayerNPI As String = ""
    Public sgloERACheckDate As String = ""
    Public igloMailAmount As Decimal = 0
    Public igloMailBatchID As Integer = 0
    Public astrERACheckNumbers() As String = New String() {}

    ''' <summary>
    ''' The folder path with one trailing directory separator ("\" on Windows).
    ''' </summary>
    Public Function EndingSlash(ByVal sPath As String) As String
        If sPath Is Nothing Then sPath = ""
        If sPath.EndsWith("\") OrElse sPath.EndsWith(IO.Path.DirectorySeparatorChar) Then Return sPath
        Return sPath & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' The path to hand to the file system. On Windows it is returned unchanged. Elsewhere (Mono)
    ''' "C:\ProgramData" becomes the common application data folder (as on Windows), any other
    ''' drive letter is dropped, and backslashes become slashes.
    ''' </summary>
    Public Function WinPath(ByVal sPath As String) As String
        If sPath Is Nothing OrElse IO.Path.DirectorySeparatorChar = "\"c Then Return sPath
        If sPath.Length >= 2 AndAlso sPath(1) = ":"c AndAlso Char.IsLetter(sPath(0)) Then
            sPath = sPath.Substring(2)
            If (sPath & "\").StartsWith("\ProgramData\", StringComparison.OrdinalIgnoreCase) Then
                sPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & sPath.Substring(12)
            End If
        End If
        Return sPath.Replace("\", "/")
    End Function

    ''' <summary>
    ''' AES-256 (CBC) with a key made from SHA-256 of sPass; the output is Base64 of a fresh random
    ''' IV followed by the cipher text.
    ''' </summary>
    Public Function AES_Encrypt(ByVal sInput As String, ByVal sPass As String) As String
        Using oAES As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
            Using oSHA As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
                oAES.Key = oSHA.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sPass))
            End Using
            oAES.GenerateIV()
            Dim aPlain() As Byte = System.Text.Encoding.UTF8.GetBytes(sInput)
            Using oEnc As System.Security.Cryptography.ICryptoTransform = oAES.CreateEncryptor()
                Dim aCipher() As Byte = oEnc.TransformFinalBlock(aPlain, 0, aPlain.Length)
                Return Convert.ToBase64String(oAES.IV.Concat(aCipher).ToArray())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reverses AES_Encrypt (surrounding white space, such as a written line's ending, is
    ''' ignored). Returns "" when the text cannot be decrypted with this key.
    ''' </summary>
    Public Function AES_Decrypt(ByVal sInput As String, ByVal sPass As String) As String
        Try
            Dim aData() As Byte = Convert.FromBase64String(sInput.Trim())
            Using oAES As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                Using oSHA As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
                    oAES.Key = oSHA.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sPass))
                End Using
                Dim iIVLength As Integer = oAES.BlockSize \ 8
                If aData.Length <= iIVLength Then Return ""
                oAES.IV = aData.Take(iIVLength).ToArray()
                Using oDec As System.Security.Cryptography.ICryptoTransform = oAES.CreateDecryptor()
                    Dim aPlain() As Byte = oDec.TransformFinalBlock(aData, iIVLength, aData.Length - iIVLength)
                    Return New System.Text.UTF8Encoding(False, True).GetString(aPlain)
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function Julian2Gregorian(ByVal sJulian As String) As Date
        Throw New NotImplementedException("Start-up: licence wizard (Julian2Gregorian)")
    End Function

    ' The activation-key check cannot be derived from the program's files: it refuses every key.
    Public Function CheckAK(ByVal sRegisteredName As String, ByVal sSerial As String, ByVal sActivationKey As String, ByVal sExtra As String) As Boolean
        Return False
    End Function

    Public Sub GetRegisteredNameAndVersion()
        Throw New NotImplementedException("Start-up: licence wizard (GetRegisteredNameAndVersion)")
    End Sub

    Public Sub GetFileData(ByVal sFileText As String)
        Throw New NotImplementedException("Mail: import downloaded reports (GetFileData)")
    End Sub

    Public Sub Process271Files()
        Throw New NotImplementedException("Eligibility: parse 271 responses (Process271Files)")
    End Sub

    Public Function IsReallyDate(ByVal oValue As Object) As Boolean
        Throw New NotImplementedException("Eligibility: IsReallyDate")
    End Function

    Public Sub WriteToAgentLog(ByVal sMessage As String, ByVal iLevel As Integer)
        Throw New NotImplementedException("Main window: command-line modes (WriteToAgentLog)")
    End Sub

    Public Function ReaderColumnExists(ByVal rdr As SqlDataReader, ByVal sColumn As String) As Boolean
        Throw New NotImplementedException("Eligibility: ReaderColumnExists")
    End Function

    Public Function FieldExistsInReader(ByVal rdr As SqlDataReader, ByVal sField As String) As Boolean
        Throw New NotImplementedException("ERA autopost: FieldExistsInReader")
    End Function

    Public Function GetDBNameFromUDL(ByVal sUDL As String) As String
        Throw New NotImplementedException("Eligibility: GetDBNameFromUDL")
    End Function

    Public Function GetDBNameFromUID(ByVal iPracticeUID As Integer) As String
        Throw New NotImplementedException("ERA autopost: GetDBNameFromUID")
    End Function

    Public Function CreateRandomPassword() As String
        Throw New NotImplementedException("Carrier options, terminal: CreateRandomPassword")
    End Function

    Public Sub RecordPasswordHistory(ByVal sPassword As String, ByVal sCarrierAbbr As String)
        Throw New NotImplementedException("Carrier options, terminal: RecordPasswordHistory")
    End Sub

    Public Function StringToIntegerConverter(ByVal s As String) As Integer
        Throw New NotImplementedException("Backup: StringToIntegerConverter")
    End Function

    ''' <summary>
    ''' These two arrays are index-aligned. Entry i of each describes the same split file.
    ''' </summary>
    Public astrERAFileData() As String
    Public astrERAFileNames() As String

    Public Sub SplitERAFileByCheckNumber(ByVal strERAText As String, ByVal strOriginalFileName As String)
        Dim blnCheckFound As Boolean
        Dim intCntr As Integer
        Dim blnFound As Boolean
        Dim lngCntr As Long
        Dim lngCntr3 As Long
        Dim lngCntr2 As Long
        Dim intFile As Integer
        Dim strTempData As String
        Dim strCurCheckNumber As String
        Dim strNewName As String
        Dim astrReportText() As String
        Dim strElementSeperator As String
        Dim strSegementEndingCharacter As String
        Dim strTransactionTypeIdentifier As String

        'get segment ending character obtain with carriage line breaks.
        If InStr(1, strERAText, vbCrLf) = 106 Then
            strSegementEndingCharacter = "~"
            strElementSeperator = Mid(strERAText, 104, 1)
            strERAText = strERAText.Replace(vbCrLf, "~" & vbCrLf)
        ElseIf InStr(1, strERAText, vbCr) = 106 Then
            strSegementEndingCharacter = "~"
            strElementSeperator = Mid(strERAText, 104, 1)
            strERAText = strERAText.Replace(vbCr, "~" & vbCrLf)
        ElseIf InStr(1, strERAText, vbLf) = 106 Then
            strSegementEndingCharacter = "~"
            strElementSeperator = Mid(strERAText, 104, 1)
            strERAText = strERAText.Replace(vbLf, "~" & vbCrLf)
        Else
            ' Line breaks are stripped first, then the 106th character is read as the segment
            ' terminator. The terminator is then followed by CRLF so the split below yields one
            ' segment per entry.
            strERAText = Replace(strERAText, vbCrLf, "")
            strSegementEndingCharacter = Mid(strERAText, 106, 1)
            strElementSeperator = Mid(strERAText, 104, 1)
            strERAText = strERAText.Replace(strSegementEndingCharacter, strSegementEndingCharacter & vbCrLf)
        End If

        'NOTE: INSERT VB CRLF AT END OF EVERY SEGMENT IF NOT -- BECUASE YOU CANT ASSUME THIS FOR ALL
        'A) OCURRANCES

        astrReportText = Split(strERAText, vbCrLf)

        ' Each call starts over with a single empty slot. With no check numbers the loop below
        ' never runs, and that slot is all that remains.
        ReDim astrERAFileData(0)
        ReDim astrERAFileNames(0)
        astrERAFileData(0) = ""
        astrERAFileNames(0) = ""

        For lngCntr = 0 To UBound(astrReportText)
            ' Trimming lets the StartsWith tests match segments that had surrounding whitespace.
            astrReportText(lngCntr) = astrReportText(lngCntr).Trim
        Next lngCntr

        ' There is one full pass over all segments per check number. astrERAFileData(i) and
        ' astrERAFileNames(i) belong to astrERACheckNumbers(i).
        For intCntr = 0 To UBound(astrERACheckNumbers)
            ReDim Preserve astrERAFileData(intCntr)
            ReDim Preserve astrERAFileNames(intCntr)

            strTempData = ""

            Dim strISA As String = ""
            Dim strGS As String = ""
            Dim strGE As String = ""
            Dim strIEA As String = ""

            strCurCheckNumber = astrERACheckNumbers(intCntr).ToString.Trim
            strNewName = strOriginalFileName

            ' For example, "remit" with check 12345 becomes "remit_12345.era".
            strNewName = strNewName & "_" & strCurCheckNumber & ".era"
            blnFound = False

            Using cmdCheckFileNames As New SqlClient.SqlCommand("SELECT NAME FROM MAIL WHERE NAME=@NAME", cnSQL)
                cmdCheckFileNames.Parameters.AddWithValue("@NAME", strNewName)
                Try
                    Using drCheckFileNames As SqlDataReader = cmdCheckFileNames.ExecuteReader()
                        If drCheckFileNames.HasRows = True Then
                            blnFound = True
                        End If
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' A failed lookup stops the split. Entries already built for earlier check
                    ' numbers stay in the arrays.
                    Exit For
                End Try
            End Using

            'Make sure we dont put the same name into here twice.. but if we do, change the file name again
            If blnFound = True Then
                For intFile = 1 To 999999
                    blnFound = False
                    ' The last four characters, ".era", are cut, so "a_5.era" becomes
                    ' "a_5(1).era". Each retry builds on the previous candidate, so the second
                    ' becomes "a_5(1)(2).era".
                    strNewName = strNewName.Substring(0, strNewName.Length - 4) & "(" & intFile & ").era"
                    Using cmdCheckFileNames As New SqlClient.SqlCommand("SELECT NAME FROM MAIL WHERE NAME=@NAME", cnSQL)
                        cmdCheckFileNames.Parameters.AddWithValue("@NAME", strNewName)
                        Try
                            Using drCheckFileNames As SqlDataReader = cmdCheckFileNames.ExecuteReader()
                                If drCheckFileNames.HasRows = True Then
                                    blnFound = True
                                End If
                            End Using
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Exit Sub
                        End Try
                    End Using

                    If blnFound = False Then
                        Exit For
                    End If
                Next intFile

                If blnFound = True Then
                    MsgBox("You have reached the limit of files by having a MILLION files with the same name. You will need to delete some to continue")
                    Exit Sub
                End If
            End If
            'pull the ST segment
            For lngCntr = 0 To UBound(astrReportText)
                ' The separator is part of each prefix so that STC, which also starts with "ST",
                ' is not taken as a transaction start. If an envelope segment appears more than
                ' once, the last one is kept.
                If astrReportText(lngCntr).StartsWith("ISA" & strElementSeperator) Then
                    strISA = astrReportText(lngCntr)
                ElseIf astrReportText(lngCntr).StartsWith("GS" & strElementSeperator) Then
                    strGS = astrReportText(lngCntr)
                ElseIf astrReportText(lngCntr).StartsWith("GE" & strElementSeperator) Then
                    strGE = astrReportText(lngCntr)
                ElseIf astrReportText(lngCntr).StartsWith("IEA" & strElementSeperator) Then
                    strIEA = astrReportText(lngCntr)
                ElseIf astrReportText(lngCntr).StartsWith("ST" & strElementSeperator) Then
                    blnCheckFound = False
                    lngCntr2 = lngCntr

                    'pull the item if the thing is TRN Segement
                    Do While lngCntr <> UBound(astrReportText)
                        If astrReportText(lngCntr).StartsWith("TRN") Then
                            Dim astrElement() As String
                            astrElement = Split(astrReportText(lngCntr), strElementSeperator)
                            ' Element 0 is the segment ID, so index 2 is TRN02, the check or trace
                            ' number. For example, "TRN*1*12345*X" yields "12345".
                            If astrElement(2) = strCurCheckNumber Then
                                ' On a match, ST through TRN is copied, and blnCheckFound keeps
                                ' the copying going until the next ST.
                                For lngCntr3 = lngCntr2 To lngCntr
                                    strTempData = strTempData & astrReportText(lngCntr3)
                                Next lngCntr3
                                blnCheckFound = True
                                Exit Do
                            Else
                                ' A transaction for another check leaves the flag False, so its
                                ' segments up to the next ST are dropped.
                                blnCheckFound = False
                                Exit Do
                            End If
                        End If
                        lngCntr = lngCntr + 1
                    Loop
                ElseIf astrReportText(lngCntr).StartsWith("N1" & strElementSeperator & "PE") Then
                    Dim astrElement() As String
                    astrElement = Split(astrReportText(lngCntr), strElementSeperator)
                    strTransactionTypeIdentifier = astrElement(2)
                    If blnCheckFound = True Then
                        strTempData = strTempData & astrReportText(lngCntr)
                    End If

                Else
                    If blnCheckFound = True Then
                        strTempData = strTempData & astrReportText(lngCntr)
                    End If
                End If
            Next lngCntr

            ' Envelope segments are never copied inside the loop, so they wrap each output exactly
            ' once. Each segment still ends with its terminator, so the concatenation stays
            ' parseable. With no matching transaction, only the envelope remains.
            astrERAFileData(intCntr) = strISA & strGS & strTempData.Trim & strGE & strIEA
            astrERAFileNames(intCntr) = strNewName
        Next intCntr
    End Sub

End Module
