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

    Public Function CheckAK(ByVal sRegisteredName As String, ByVal sSerial As String, ByVal sActivationKey As String, ByVal sExtra As String) As Boolean
        Throw New NotImplementedException("Start-up: licence wizard (CheckAK)")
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

End Module
