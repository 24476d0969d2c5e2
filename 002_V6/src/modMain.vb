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

    ''' <summary>
    ''' The date a Julian (ordinal) date text stands for: the year followed by the three-digit day
    ''' of that year ("2026349" or "26349" is 15 December 2026; a two-digit year is in 2000-2099).
    ''' Text of another form gives Date.MinValue, which matches no activation date.
    ''' </summary>
    Public Function Julian2Gregorian(ByVal sJulian As String) As Date
        Dim iYear As Integer
        Dim iDay As Integer

        If sJulian Is Nothing Then Return Date.MinValue
        sJulian = sJulian.Trim
        If (sJulian.Length <> 5 AndAlso sJulian.Length <> 7) OrElse Not sJulian.All(Function(c) Char.IsDigit(c)) Then Return Date.MinValue
        iYear = CInt(sJulian.Substring(0, sJulian.Length - 3))
        If iYear < 100 Then iYear = 2000 + iYear
        iDay = CInt(sJulian.Substring(sJulian.Length - 3))
        If iYear < 1 OrElse iDay < 1 OrElse iDay > If(Date.IsLeapYear(iYear), 366, 365) Then Return Date.MinValue
        Return New Date(iYear, 1, 1).AddDays(iDay - 1)
    End Function

    ' The activation-key check cannot be derived from the program's files: it refuses every key.
    Public Function CheckAK(ByVal sRegisteredName As String, ByVal sSerial As String, ByVal sActivationKey As String, ByVal sExtra As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Sets gloRegisteredName to the registered name the licence wizard stored with the licences
    ''' (LICENSING.REGISTERED_NAME of the program's database); "" when there is none.
    ''' </summary>
    Public Sub GetRegisteredNameAndVersion()
        gloRegisteredName = ""
        Using cmd As New SqlCommand("SELECT TOP 1 REGISTERED_NAME FROM [" & gloV6DBName & "].DBO.LICENSING WHERE REGISTERED_NAME <> ''", cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then gloRegisteredName = rdr(0).ToString.Trim
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using

        ' The practice list sits in the practice-management program's database: the first
        ' database on the server that holds the practice-list table.
        gloPracticeListDBName = ""
        Dim lstDatabases As New List(Of String)
        Using cmd As New SqlCommand("SELECT name FROM master.dbo.sysdatabases WHERE name NOT IN ('master','tempdb','model','msdb') ORDER BY name", cnSQL)
            Using rdr As SqlDataReader = cmd.ExecuteReader
                While rdr.Read
                    lstDatabases.Add(rdr(0).ToString)
                End While
            End Using
        End Using
        For Each sDatabase As String In lstDatabases
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM [" & sDatabase.Replace("]", "]]") & "].[dbo].[" & gloPracticeListTableName & "]", cnSQL)
                Try
                    cmd.ExecuteScalar()
                    gloPracticeListDBName = "[" & sDatabase.Replace("]", "]]") & "]"
                    Exit For
                Catch ex As SqlException
                End Try
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Classifies one report's text and sets the globals the importers read right after: a zip
    ''' ("PK" local or empty header) gives "ZIP"; an X12 interchange gives "ERA" for an 835 and
    ''' otherwise its first ST01 ("271", "277", "999" ...), with the ISA13 control number as
    ''' igloMailBatchID; anything else is "TEXT". For an ERA the first transaction gives payer
    ''' and payee (N1*PR / N1*PE name and N104 identifier), check number (TRN02), amount (BPR02),
    ''' pay type (BPR04) and check date (BPR16, as MM/dd/yyyy), and astrERACheckNumbers gets
    ''' every distinct TRN02 in file order. Every value is reset first.
    ''' </summary>
    Public Sub GetFileData(ByVal sFileText As String)
        Dim sText As String
        Dim sElement As String
        Dim sSegEnd As String
        Dim astrSegments() As String
        Dim astrEl() As String
        Dim lstChecks As New List(Of String)
        Dim blnFirstDone As Boolean = False
        Dim dCheck As Date
        Dim i As Integer

        sgloMailFileType = "TEXT"
        sgloPayer = "" : sgloPayee = "" : sgloCheckNumber = "" : sgloPayType = ""
        sgloPayeeNPI = "" : sgloPayerNPI = "" : sgloERACheckDate = ""
        igloMailAmount = 0 : igloMailBatchID = 0
        astrERACheckNumbers = New String() {}
        If sFileText Is Nothing Then Exit Sub

        If sFileText.StartsWith("PK" & Chr(3) & Chr(4)) OrElse sFileText.StartsWith("PK" & Chr(5) & Chr(6)) Then
            sgloMailFileType = "ZIP"
            Exit Sub
        End If

        ' The ISA segment is fixed-width: the element separator follows "ISA" and the segment
        ' terminator is its 106th character (a line break when segments stand one to a line).
        sText = sFileText.TrimStart()
        If sText.Length < 106 OrElse Not sText.StartsWith("ISA") Then Exit Sub
        sElement = sText.Substring(3, 1)
        sSegEnd = sText.Substring(105, 1)
        If sSegEnd = vbCr OrElse sSegEnd = vbLf Then
            astrSegments = sText.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
        Else
            astrSegments = sText.Split(CChar(sSegEnd))
        End If

        For i = 0 To UBound(astrSegments)
            astrEl = astrSegments(i).Trim(" "c, CChar(vbCr), CChar(vbLf)).Split(CChar(sElement))
            Select Case astrEl(0)
                Case "ISA"
                    If UBound(astrEl) >= 13 Then Integer.TryParse(astrEl(13).Trim, igloMailBatchID)
                Case "ST"
                    If sgloMailFileType = "TEXT" AndAlso UBound(astrEl) >= 1 AndAlso astrEl(1).Trim <> "" Then
                        sgloMailFileType = astrEl(1).Trim
                        If sgloMailFileType = "835" Then sgloMailFileType = "ERA"
                    End If
                Case "SE"
                    If sgloMailFileType <> "TEXT" Then blnFirstDone = True
            End Select

            If sgloMailFileType = "ERA" Then
                Select Case astrEl(0)
                    Case "TRN"
                        If UBound(astrEl) >= 2 AndAlso astrEl(2).Trim <> "" Then
                            If Not lstChecks.Contains(astrEl(2).Trim) Then lstChecks.Add(astrEl(2).Trim)
                            If Not blnFirstDone AndAlso sgloCheckNumber = "" Then sgloCheckNumber = astrEl(2).Trim
                        End If
                    Case "BPR"
                        If Not blnFirstDone Then
                            If UBound(astrEl) >= 2 Then Decimal.TryParse(astrEl(2).Trim, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, igloMailAmount)
                            If UBound(astrEl) >= 4 Then sgloPayType = astrEl(4).Trim
                            If UBound(astrEl) >= 16 AndAlso Date.TryParseExact(astrEl(16).Trim, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dCheck) Then
                                sgloERACheckDate = dCheck.ToString("MM'/'dd'/'yyyy", Globalization.CultureInfo.InvariantCulture)
                            End If
                        End If
                    Case "N1"
                        If Not blnFirstDone AndAlso UBound(astrEl) >= 2 Then
                            If astrEl(1).Trim = "PR" AndAlso sgloPayer = "" Then
                                sgloPayer = astrEl(2).Trim
                                If UBound(astrEl) >= 4 Then sgloPayerNPI = astrEl(4).Trim
                            ElseIf astrEl(1).Trim = "PE" AndAlso sgloPayee = "" Then
                                sgloPayee = astrEl(2).Trim
                                If UBound(astrEl) >= 4 Then sgloPayeeNPI = astrEl(4).Trim
                            End If
                        End If
                End Select
            End If
        Next i

        astrERACheckNumbers = lstChecks.ToArray()
    End Sub

    ''' <summary>
    ''' Parses every stored 271 not matched yet (ELIGIBILITY_RESPONSES.SENT_BATCH_ID 0 or NULL):
    ''' one ELIGIBILITY_RESULTS row per subscriber or dependent answered (STATUS A active, I not
    ''' eligible, E error: an AAA rejection or no benefit), then SENT_BATCH_ID is set to the 270
    ''' batch it answers (BHT03 echoes the batch ID; else the TRN trace is looked for in the sent
    ''' files), or -1 when no batch fits or the file is no X12 interchange.
    ''' </summary>
    Public Sub Process271Files()
        Dim tblResponses As New DataTable
        Dim tblSent As New DataTable
        Using cmd As New SqlCommand("SELECT UID, FILE_DATA FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES] WHERE SENT_BATCH_ID IS NULL OR SENT_BATCH_ID=0", cnSQL)
            Using dr As SqlDataReader = cmd.ExecuteReader
                tblResponses.Load(dr)
            End Using
        End Using
        If tblResponses.Rows.Count = 0 Then Exit Sub
        Using cmd As New SqlCommand("SELECT BatchID, FILE_DATA FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_LOG] ORDER BY BatchID DESC", cnSQL)
            Using dr As SqlDataReader = cmd.ExecuteReader
                tblSent.Load(dr)
            End Using
        End Using

        For Each rowResponse As DataRow In tblResponses.Rows
            ' One array a person: 0 trace, 1 chart, 2 name, 3 member ID, 4 status, 5 details,
            ' 6 "P" when the HL has dependents (the dependent's row then stands for it), "D" for a
            ' dependent, 7 the payer answering.
            Dim lstPeople As New List(Of String())
            Dim astrCurrent() As String = Nothing
            Dim strSourceErrors As String = ""
            Dim strPayer As String = ""
            Dim strBHTRef As String = ""
            Dim iSentBatch As Integer = -1
            Dim strText As String = rowResponse("FILE_DATA").ToString.TrimStart()

            If strText.StartsWith("ISA") AndAlso strText.Length >= 106 Then
                Dim chEl As Char = strText(3)
                For Each strSeg As String In strText.Split(strText(105))
                    Dim astrEl() As String = strSeg.Trim(ControlChars.Cr, ControlChars.Lf, " "c).Split(chEl)
                    If astrEl.Length < 2 Then Continue For
                    Select Case astrEl(0)
                        Case "BHT"
                            If astrEl.Length > 3 Then strBHTRef = astrEl(3)
                        Case "HL"
                            If astrEl.Length > 3 AndAlso (astrEl(3) = "22" OrElse astrEl(3) = "23") Then
                                Dim astrParent() As String = astrCurrent
                                astrCurrent = New String() {"", "", "", "", "", "", "", strPayer}
                                If astrEl(3) = "22" AndAlso astrEl.Length > 4 AndAlso astrEl(4) = "1" Then astrCurrent(6) = "P"
                                If astrEl(3) = "23" AndAlso astrParent IsNot Nothing Then
                                    astrCurrent(6) = "D"
                                    astrCurrent(3) = astrParent(3)
                                    astrCurrent(4) = astrParent(4)
                                    astrCurrent(5) = astrParent(5)
                                End If
                                lstPeople.Add(astrCurrent)
                            End If
                        Case "NM1"
                            If astrEl(1) = "PR" AndAlso astrEl.Length > 3 Then strPayer = astrEl(3)
                            If astrCurrent IsNot Nothing AndAlso (astrEl(1) = "IL" OrElse astrEl(1) = "03") AndAlso astrEl.Length > 3 Then
                                astrCurrent(2) = astrEl(3) & If(astrEl.Length > 4 AndAlso astrEl(4) <> "", ", " & astrEl(4), "")
                                If astrEl.Length > 9 AndAlso astrEl(9) <> "" Then astrCurrent(3) = astrEl(9)
                            End If
                        Case "TRN"
                            If astrCurrent IsNot Nothing AndAlso astrEl(1) = "2" AndAlso astrEl.Length > 2 Then
                                astrCurrent(0) = astrEl(2)
                                Dim astrTrace() As String = astrEl(2).Split("-"c)
                                If astrTrace.Length = 3 Then astrCurrent(1) = astrTrace(2)
                            End If
                        Case "AAA"
                            Dim strReject As String = "Rejected: " & Describe271Code("AAA", If(astrEl.Length > 3, astrEl(3), "")) & " (AAA*" & String.Join("*", astrEl, 1, astrEl.Length - 1) & ")" & vbNewLine
                            If astrCurrent Is Nothing Then
                                strSourceErrors &= strReject
                            Else
                                astrCurrent(4) = "E"
                                astrCurrent(5) &= strReject
                            End If
                        Case "EB"
                            If astrCurrent IsNot Nothing Then
                                astrCurrent(5) &= Describe271Code("EB", astrEl(1)) & ": EB*" & String.Join("*", astrEl, 1, astrEl.Length - 1) & vbNewLine
                                If "12345".Contains(astrEl(1)) AndAlso astrEl(1).Length = 1 AndAlso astrCurrent(4) <> "E" Then
                                    astrCurrent(4) = "A"
                                ElseIf "678".Contains(astrEl(1)) AndAlso astrEl(1).Length = 1 AndAlso astrCurrent(4) = "" Then
                                    astrCurrent(4) = "I"
                                End If
                            End If
                    End Select
                Next
                ' A subscriber with dependents answered is stood for by its dependents' rows.
                For i As Integer = lstPeople.Count - 2 To 0 Step -1
                    If lstPeople(i)(6) = "P" AndAlso lstPeople(i + 1)(6) = "D" Then lstPeople.RemoveAt(i)
                Next
                If lstPeople.Count = 0 AndAlso strSourceErrors <> "" Then lstPeople.Add(New String() {"", "", "", "", "E", "", "", strPayer})
                For Each astrPerson As String() In lstPeople
                    If strSourceErrors <> "" Then
                        astrPerson(4) = "E"
                        astrPerson(5) = strSourceErrors & astrPerson(5)
                    End If
                    If astrPerson(4) = "" Then
                        astrPerson(4) = "E"
                        astrPerson(5) &= "No benefit information in the response" & vbNewLine
                    End If
                Next

                ' The batch answered: BHT03 holds the 270's batch ID, else a trace of the file.
                If IsNumeric(strBHTRef) Then
                    For Each rowSent As DataRow In tblSent.Rows
                        If rowSent("BatchID").ToString = CInt(strBHTRef).ToString Then iSentBatch = CInt(strBHTRef)
                    Next
                End If
                If iSentBatch = -1 Then
                    For Each rowSent As DataRow In tblSent.Rows
                        If lstPeople.Exists(Function(a) a(0) <> "" AndAlso rowSent("FILE_DATA").ToString.Contains(a(0))) Then
                            iSentBatch = CInt(rowSent("BatchID"))
                            Exit For
                        End If
                    Next
                End If
            End If

            For Each astrPerson As String() In lstPeople
                Using cmd As New SqlCommand("INSERT INTO [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESULTS] (RESPONSE_UID, SENT_BATCH_ID, TRACE, PRACTICE_UID, APPT_UID, CHART, PATIENT_NAME, MEMBER_ID, PAYER, STATUS, DETAILS) VALUES (@RESPONSE_UID, @SENT_BATCH_ID, @TRACE, @PRACTICE_UID, @APPT_UID, @CHART, @PATIENT_NAME, @MEMBER_ID, @PAYER, @STATUS, @DETAILS)", cnSQL)
                    Dim astrTrace() As String = astrPerson(0).Split("-"c)
                    cmd.Parameters.AddWithValue("@RESPONSE_UID", rowResponse("UID"))
                    cmd.Parameters.AddWithValue("@SENT_BATCH_ID", iSentBatch)
                    cmd.Parameters.AddWithValue("@TRACE", astrPerson(0))
                    cmd.Parameters.AddWithValue("@PRACTICE_UID", If(astrTrace.Length = 3 AndAlso IsNumeric(astrTrace(0)), CObj(CInt(astrTrace(0))), DBNull.Value))
                    cmd.Parameters.AddWithValue("@APPT_UID", If(astrTrace.Length = 3 AndAlso IsNumeric(astrTrace(1)), CObj(CInt(astrTrace(1))), DBNull.Value))
                    cmd.Parameters.AddWithValue("@CHART", astrPerson(1))
                    cmd.Parameters.AddWithValue("@PATIENT_NAME", astrPerson(2))
                    cmd.Parameters.AddWithValue("@MEMBER_ID", astrPerson(3))
                    cmd.Parameters.AddWithValue("@PAYER", astrPerson(7))
                    cmd.Parameters.AddWithValue("@STATUS", astrPerson(4))
                    cmd.Parameters.AddWithValue("@DETAILS", astrPerson(5))
                    cmd.ExecuteNonQuery()
                End Using
            Next
            Using cmd As New SqlCommand("UPDATE [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES] SET SENT_BATCH_ID=@SENT_BATCH_ID WHERE UID=@UID", cnSQL)
                cmd.Parameters.AddWithValue("@SENT_BATCH_ID", iSentBatch)
                cmd.Parameters.AddWithValue("@UID", rowResponse("UID"))
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The reader's name for a 271 code: EB01 (eligibility or benefit) or AAA03 (reject reason);
    ''' the code itself when it is not one of those listed.
    ''' </summary>
    Private Function Describe271Code(ByVal strSegment As String, ByVal strCode As String) As String
        Select Case strSegment & strCode
            Case "EB1" : Return "Active Coverage"
            Case "EB2" : Return "Active - Full Risk Capitation"
            Case "EB3" : Return "Active - Services Capitated"
            Case "EB4" : Return "Active - Services Capitated to Primary Care Physician"
            Case "EB5" : Return "Active - Pending Investigation"
            Case "EB6" : Return "Inactive"
            Case "EB7" : Return "Inactive - Pending Eligibility Update"
            Case "EB8" : Return "Inactive - Pending Investigation"
            Case "EBA" : Return "Co-Insurance"
            Case "EBB" : Return "Co-Payment"
            Case "EBC" : Return "Deductible"
            Case "EBF" : Return "Limitations"
            Case "EBG" : Return "Out of Pocket (Stop Loss)"
            Case "EBL" : Return "Primary Care Provider"
            Case "EBR" : Return "Other or Additional Payor"
            Case "AAA15" : Return "Required application data missing"
            Case "AAA42" : Return "Unable to respond at current time"
            Case "AAA43" : Return "Invalid/Missing Provider Identification"
            Case "AAA58" : Return "Invalid/Missing Date-of-Birth"
            Case "AAA72" : Return "Invalid/Missing Subscriber/Insured ID"
            Case "AAA73" : Return "Invalid/Missing Subscriber/Insured Name"
            Case "AAA75" : Return "Subscriber/Insured Not Found"
            Case "AAA76" : Return "Duplicate Subscriber/Insured ID Number"
            Case Else : Return strSegment & " " & strCode
        End Select
    End Function

    ''' <summary>
    ''' True for a date value, or for text that is a valid date written MM/dd/yyyy (the callers cut
    ''' it at fixed places); False for anything else, Nothing and DBNull included.
    ''' </summary>
    Public Function IsReallyDate(ByVal oValue As Object) As Boolean
        Dim dValue As Date
        If oValue Is Nothing OrElse IsDBNull(oValue) Then Return False
        If TypeOf oValue Is Date Then Return True
        Return Date.TryParseExact(oValue.ToString.Trim, "MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dValue)
    End Function

    ''' <summary>
    ''' Adds a line to AGENT_LOG (time, this computer, the user) when iLevel is within the logging
    ''' level kept in AGENT_SETTINGS (0 errors only ... 4 every step; 1 when none is kept). The
    ''' callers are unattended tasks, so a failure to log goes to the console and the task goes on.
    ''' </summary>
    Public Sub WriteToAgentLog(ByVal sMessage As String, ByVal iLevel As Integer)
        Dim iLogLevel As Integer = 1
        Try
            Using cmd As New SqlCommand("SELECT TOP 1 LOGGING_LEVEL FROM [" & gloV6DBName & "].[dbo].[AGENT_SETTINGS]", cnSQL)
                Dim oLevel As Object = cmd.ExecuteScalar()
                If oLevel IsNot Nothing AndAlso IsNumeric(oLevel) Then iLogLevel = CInt(oLevel)
            End Using
            If iLevel > iLogLevel Then Exit Sub
            Using cmd As New SqlCommand("INSERT INTO [" & gloV6DBName & "].[dbo].[AGENT_LOG] ([EVENT_DATE],[CPU],[NOTE],[USER_NAME]) VALUES (@EVENT_DATE,@CPU,@NOTE,@USER_NAME)", cnSQL)
                cmd.Parameters.AddWithValue("@EVENT_DATE", Now)
                cmd.Parameters.AddWithValue("@CPU", Environment.MachineName)
                cmd.Parameters.AddWithValue("@NOTE", Left(sMessage, 1000))
                cmd.Parameters.AddWithValue("@USER_NAME", If(gloCurrentUser = "", Environment.UserName, gloCurrentUser))
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("Agent log: " & sMessage & " (not logged: " & ex.Message & ")")
        End Try
    End Sub

    ''' <summary>
    ''' True when the reader's result has a column of that name (case ignored).
    ''' </summary>
    Public Function ReaderColumnExists(ByVal rdr As SqlDataReader, ByVal sColumn As String) As Boolean
        For i As Integer = 0 To rdr.FieldCount - 1
            If String.Equals(rdr.GetName(i), sColumn, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when the reader's result has a column of that name (case ignored); the ERA wizard's
    ''' name for ReaderColumnExists.
    ''' </summary>
    Public Function FieldExistsInReader(ByVal rdr As SqlDataReader, ByVal sField As String) As Boolean
        Return ReaderColumnExists(rdr, sField)
    End Function

    ''' <summary>
    ''' The database a UDL connection string names (Initial Catalog, or Database); "" when none.
    ''' </summary>
    Public Function GetDBNameFromUDL(ByVal sUDL As String) As String
        If sUDL Is Nothing Then Return ""
        For Each sPart As String In sUDL.Split(";"c)
            Dim iPos As Integer = sPart.IndexOf("="c)
            If iPos < 1 Then Continue For
            Select Case sPart.Substring(0, iPos).Trim.ToUpperInvariant
                Case "INITIAL CATALOG", "DATABASE"
                    Return sPart.Substring(iPos + 1).Trim.Trim(""""c)
            End Select
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The database of the practice with that [Unique ID] in the practice list: its [Database
    ''' Name], or the one its UDL names; "" when the practice is not listed.
    ''' </summary>
    Public Function GetDBNameFromUID(ByVal iPracticeUID As Integer) As String
        Using cmd As New SqlCommand("SELECT * FROM " & gloPracticeListDBName & ".[dbo].[" & gloPracticeListTableName & "] WHERE [Unique ID]=@UID", cnSQL)
            cmd.Parameters.AddWithValue("@UID", iPracticeUID)
            Using rdr As SqlDataReader = cmd.ExecuteReader()
                If Not rdr.Read() Then Return ""
                If ReaderColumnExists(rdr, "Database Name") AndAlso rdr("Database Name").ToString <> "" Then Return rdr("Database Name").ToString
                If ReaderColumnExists(rdr, "UDL") Then Return GetDBNameFromUDL(rdr("UDL").ToString)
            End Using
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' A new BBS password when none is queued in FUTURE_PASSWORDS: 8 characters (the carrier
    ''' tables' width), letters and digits from a cryptographic source, starting with a letter and
    ''' ending with a digit. Look-alike characters (0/O, 1/I/L) are left out.
    ''' </summary>
    Public Function CreateRandomPassword() As String
        Const strLetters As String = "ABCDEFGHJKMNPQRSTUVWXYZ"
        Const strDigits As String = "23456789"
        Dim abytRandom(7) As Byte
        Dim achrPw(7) As Char
        Dim i As Integer
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            rng.GetBytes(abytRandom)
        End Using
        For i = 0 To 7
            If i = 7 Then
                achrPw(i) = strDigits(abytRandom(i) Mod strDigits.Length)
            ElseIf i = 0 Then
                achrPw(i) = strLetters(abytRandom(i) Mod strLetters.Length)
            Else
                achrPw(i) = (strLetters & strDigits)(abytRandom(i) Mod (strLetters.Length + strDigits.Length))
            End If
        Next
        Return New String(achrPw)
    End Function

    ''' <summary>
    ''' Keeps a carrier's expired BBS password in PASSWORD_HISTORY (CARRIER, PASSWORD, DATE_CHANGED)
    ''' before the terminal replaces it. A failure is shown and the session goes on.
    ''' </summary>
    Public Sub RecordPasswordHistory(ByVal sPassword As String, ByVal sCarrierAbbr As String)
        Using cmd As New SqlCommand("INSERT INTO PASSWORD_HISTORY (CARRIER, PASSWORD, DATE_CHANGED) VALUES (@CARRIER, @PASSWORD, @DATE_CHANGED)", cnSQL)
            cmd.Parameters.AddWithValue("@CARRIER", sCarrierAbbr)
            cmd.Parameters.AddWithValue("@PASSWORD", sPassword)
            cmd.Parameters.AddWithValue("@DATE_CHANGED", Now)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    Public Function StringToIntegerConverter(ByVal s As String) As Integer
        Return CInt(s)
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
