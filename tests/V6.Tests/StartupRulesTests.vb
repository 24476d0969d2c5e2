Imports V6

''' <summary>
''' The stored database login rests on modMain's AES pair, and the start's Windows paths on WinPath.
''' </summary>
<Collection("V6 database")>
Public Class StartupRulesTests

    <Fact>
    Public Sub DbLogin_OKHandsTheLoginToFrmMain()
        Dim frm As New frmDbLogin
        frm.Show()
        frm.txtServer.Text = "127.0.0.1,1"
        frm.txtUserID.Text = "sa"
        frm.txtPassword.Text = "secret"
        frm.txtPracticeListTable.Text = ""
        frm.cmdOK.PerformClick()
        ' With the practice list table left empty, "Practice List" is used. The four parts are
        ' joined as server|user|password|table.
        Assert.Equal("127.0.0.1,1|sa|secret|Practice List", gloLookupResult)
        Assert.Equal(DialogResult.OK, frm.DialogResult)
    End Sub

    <Fact>
    Public Sub AES_RoundTripsAndAnswersEmptyWhenItCannotDecrypt()
        Dim sStored As String = AES_Encrypt("127.0.0.1,1433|sa|secret|Practice List", "the key")
        Assert.NotEqual("127.0.0.1,1433|sa|secret|Practice List", sStored)
        ' Decryption tolerates a trailing vbCrLf after the stored text.
        Assert.Equal("127.0.0.1,1433|sa|secret|Practice List", AES_Decrypt(sStored & vbCrLf, "the key"))
        ' A wrong key and non-base64 input both return "" instead of throwing, so callers can test
        ' for an empty result.
        Assert.Equal("", AES_Decrypt(sStored, "another key"))
        Assert.Equal("", AES_Decrypt("not base64 at all", "the key"))
    End Sub

    <Fact>
    Public Sub WinPath_PutsProgramDataUnderTheCommonDataFolder()
        Dim sCommon As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        ' A C:\ProgramData path is moved under the common application data folder, and any other
        ' path loses its drive letter. For example, "D:\Temp\x.txt" becomes "/Temp/x.txt", with
        ' backslashes turned into forward slashes.
        Assert.Equal(sCommon & "/SELRABEX/V6/dblogin.udl", WinPath("C:\ProgramData\SELRABEX\V6\dblogin.udl"))
        Assert.Equal("/Temp/x.txt", WinPath("D:\Temp\x.txt"))
        Assert.Equal("/SELRABEX/V6/", EndingSlash("/SELRABEX/V6"))
    End Sub

End Class
