''' <summary>
''' The local FTP and SFTP servers that the README's test command starts:
''' V6_TEST_FTP=host:ftpport:sftpport:user:password:homefolder (homefolder = the user's home as this
''' machine sees it). A test that needs them fails without them.
''' </summary>
Public Module LocalServers
    Public Function TestFtp() As String()
        Dim sServer As String = Environment.GetEnvironmentVariable("V6_TEST_FTP")
        Assert.False(String.IsNullOrEmpty(sServer), "V6_TEST_FTP is not set: run the tests with scripts/test.sh, which starts the FTP and SFTP servers")
        Return sServer.Split(":"c)
    End Function

    ''' <summary>A folder in the server user's home, made for a test and writable by that user.</summary>
    Public Function ServerFolder(ByVal asServer() As String, ByVal sName As String) As String
        Dim sFolder As String = IO.Path.Combine(asServer(5), sName)
        IO.Directory.CreateDirectory(sFolder)
        Process.Start("chmod", "-R a+rwX " & sFolder).WaitForExit()
        Return sFolder
    End Function
End Module
