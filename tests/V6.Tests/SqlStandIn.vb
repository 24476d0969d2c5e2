' Test helper: starts the SQL Server stand-in (stubs/SqlServer) on a free loopback port with a fresh data folder, and stops it on Dispose.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class SqlStandIn
    Implements IDisposable

    Private prcServer As Process
    Private strDataFolder As String
    ''' <summary>
    ''' Filled by the output and error events, which arrive on thread-pool threads, so every read
    ''' and append locks on it.
    ''' </summary>
    Private sbOutput As New StringBuilder
    Private intPort As Integer

    Public ReadOnly Property Port As Integer
        Get
            Return intPort
        End Get
    End Property

    Public Function ConnectionString(Optional ByVal database As String = "master") As String
        Return "server=127.0.0.1," & intPort & "; Database=" & database & "; uid=sa;pwd=standin"
    End Function

    ''' <summary>Starts the stand-in (loading stubs/PracticeDb/PracticeDb.sql when it is there) and waits until it accepts connections.</summary>
    Public Shared Function Start() As SqlStandIn
        Dim root As String = RepoRoot()
        ' The environment variable overrides the built location. An unset or empty value falls
        ' back to the path under the repository root.
        Dim dll As String = Environment.GetEnvironmentVariable("V6_SQLSERVER_DLL")
        If String.IsNullOrEmpty(dll) Then dll = Path.Combine(root, "stubs", "SqlServer", "bin", "Debug", "net10.0", "SqlServer.dll")
        ' This check runs before anything is started or created, so there is nothing to clean up
        ' when it throws.
        If Not File.Exists(dll) Then Throw New FileNotFoundException("SQL Server stand-in not built (set V6_SQLSERVER_DLL or build stubs/SqlServer)", dll)

        Dim s As New SqlStandIn
        s.intPort = FreePort()
        ' Each instance gets a new folder under the temp path, so separate runs never share data
        ' files.
        s.strDataFolder = Path.Combine(Path.GetTempPath(), "v6sql-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(s.strDataFolder)
        ' Quotes keep paths with spaces as single arguments to dotnet, which runs the dll given
        ' first.
        Dim args As String = """" & dll & """ --port " & s.intPort & " --data """ & s.strDataFolder & """"
        Dim script As String = Path.Combine(root, "stubs", "PracticeDb", "PracticeDb.sql")
        If File.Exists(script) Then args &= " --load """ & script & """"

        Dim psi As New ProcessStartInfo("dotnet", args)
        ' Redirecting output needs UseShellExecute False. Reading both streams asynchronously
        ' keeps the child from blocking on a full pipe.
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        s.prcServer = New Process()
        s.prcServer.StartInfo = psi
        AddHandler s.prcServer.OutputDataReceived, AddressOf s.OnOutput
        AddHandler s.prcServer.ErrorDataReceived, AddressOf s.OnOutput
        s.prcServer.Start()
        s.prcServer.BeginOutputReadLine()
        s.prcServer.BeginErrorReadLine()

        ' Polls every 100 ms for up to 120 seconds. A process that has exited throws with its
        ' captured output, a successful TCP connect returns the instance, and a refused connect
        ' sleeps and retries.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            If s.prcServer.HasExited Then
                Dim msg As String = s.Output
                s.Dispose()
                Throw New InvalidOperationException("SQL Server stand-in ended at start: " & msg)
            End If
            Try
                Using c As New TcpClient()
                    c.Connect(IPAddress.Loopback, s.intPort)
                End Using
                Return s
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Loop While sw.Elapsed.TotalSeconds < 120
        ' Reached only on timeout. Dispose kills the process and removes the data folder before
        ' the exception is raised.
        s.Dispose()
        Throw New TimeoutException("SQL Server stand-in did not accept connections on port " & s.intPort)
    End Function

    ''' <summary>What the stand-in wrote so far (its errors name the failing statement).</summary>
    Public ReadOnly Property Output As String
        Get
            SyncLock sbOutput
                Return sbOutput.ToString
            End SyncLock
        End Get
    End Property

    Private Sub OnOutput(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        ' A Nothing line marks the end of that stream and is not recorded.
        If e.Data Is Nothing Then Exit Sub
        SyncLock sbOutput
            sbOutput.AppendLine(e.Data)
        End SyncLock
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick any free loopback port. The port is read from LocalEndpoint
        ' after Start, and then the listener is stopped to release it for the server.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    Private Shared Function RepoRoot() As String
        ' from the test assembly; when it is built outside the tree (BUILD_SLOT), from this source file's folder
        For Each start As String In {Path.GetDirectoryName(GetType(SqlStandIn).Assembly.Location), Path.GetDirectoryName(SourceFile())}
            Dim d As String = start
            Do While Not String.IsNullOrEmpty(d)
                If File.Exists(Path.Combine(d, "stubs", "SqlServer", "SqlServer.csproj")) Then Return d
                d = Path.GetDirectoryName(d)
            Loop
        Next
        Throw New DirectoryNotFoundException("repository root (the folder holding stubs/) not found above " & GetType(SqlStandIn).Assembly.Location)
    End Function

    ''' <summary>
    ''' CallerFilePath makes the language fill in the calling source file's path, so the search can
    ''' also begin beside this file.
    ''' </summary>
    Private Shared Function SourceFile(<Runtime.CompilerServices.CallerFilePath> Optional ByVal file As String = "") As String
        Return file
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If prcServer IsNot Nothing Then
            Try
                ' Kill on a process that has just exited throws InvalidOperationException, which
                ' is ignored because the only aim is that the process is gone. The wait of up to
                ' 10 seconds lets it release its files before the folder is deleted.
                If Not prcServer.HasExited Then
                    prcServer.Kill()
                    prcServer.WaitForExit(10000)
                End If
            Catch ex As InvalidOperationException
            End Try
            prcServer.Dispose()
            prcServer = Nothing
        End If
        If strDataFolder IsNot Nothing AndAlso Directory.Exists(strDataFolder) Then
            Try
                ' An IOException, such as a file still held open, is ignored and the folder stays
                ' in the temp path.
                Directory.Delete(strDataFolder, True)
            Catch ex As IOException
            End Try
        End If
        ' With both fields cleared, a second Dispose does nothing.
        strDataFolder = Nothing
    End Sub
End Class
