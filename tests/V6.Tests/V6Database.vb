Imports V6
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

' The tests share the program's process-wide globals: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: the program's own database "V6" in the SQL Server stand-in, made the way the
''' upgrade makes it. modMain.cnSQL is opened on the stand-in, CREATE DATABASE makes V6, and every
''' table of the shipped V6DATADEF.dat is created and every table of V6PRELOAD.dat filled through
''' frmUpgradeDatabaseVersion's own CreateTable and FillTable, then UpdateDatabaseVersion marks it
''' with gloConDBVersionThisExeUses. Shared by the tests of the "V6 database" collection.
''' </summary>
Public Class V6Database
    Implements IDisposable

    ''' <summary>Tables in V6DATADEF.dat, in file order.</summary>
    Public ReadOnly CreatedTables As New List(Of String)
    ''' <summary>Tables in V6PRELOAD.dat (upper case), in file order.</summary>
    Public ReadOnly FilledTables As New List(Of String)
    ''' <summary>Every message box the upgrade code raised (caption: text); none is expected.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly hsClosed As New HashSet(Of Form)
    Private ReadOnly oStandIn As SqlStandIn

    Public Sub New()
        ' The program's folder, as frmMain_Load makes it before any form opens.
        If Not Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\")) Then Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\"))
        oStandIn = SqlStandIn.Start()
        gloV6DBName = "V6"
        cnSQL = New SqlConnection(oStandIn.ConnectionString("master"))
        cnSQL.Open()
        Using cmd As New SqlCommand("SELECT Count(*) FROM master.dbo.sysdatabases WHERE [name]=@DBNAME", cnSQL)
            cmd.Parameters.AddWithValue("@DBNAME", gloV6DBName)
            If CInt(cmd.ExecuteScalar()) = 0 Then
                Using cmdCreate As New SqlCommand("CREATE DATABASE [" & gloV6DBName & "]", cnSQL)
                    cmdCreate.ExecuteNonQuery()
                End Using
            End If
        End Using
        LoadPracticeDb()
        cnSQL.ChangeDatabase(gloV6DBName)
        CreateAndFill()
    End Sub

    ''' <summary>
    ''' Runs stubs/PracticeDb/PracticeDb.sql (GO-separated batches) when the stand-in has not
    ''' loaded it.
    ''' </summary>
    Private Shared Sub LoadPracticeDb(<CallerFilePath> Optional ByVal sSource As String = "")
        Using cmd As New SqlCommand("SELECT Count(*) FROM master.dbo.sysdatabases WHERE [name]=@DBNAME", cnSQL)
            cmd.Parameters.AddWithValue("@DBNAME", PracticeListDBName)
            If CInt(cmd.ExecuteScalar()) > 0 Then Exit Sub
        End Using
        Dim sScript As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(sSource), "..", "..", "stubs", "PracticeDb", "PracticeDb.sql"))
        For Each sBatch As String In System.Text.RegularExpressions.Regex.Split(sScript, "^[ \t]*GO[ \t]*\r?$", System.Text.RegularExpressions.RegexOptions.Multiline)
            If sBatch.Trim() = "" Then Continue For
            Using cmd As New SqlCommand(sBatch, cnSQL)
                cmd.ExecuteNonQuery()
            End Using
        Next
        cnSQL.ChangeDatabase("master")
    End Sub

    ''' <summary>The sample practice list's database (stubs/PracticeDb/PracticeDb.sql, which SqlStandIn loads); the code's gloPracticeListDBName is assigned nowhere.</summary>
    Public Const PracticeListDBName As String = "PracticeList"

    Private Sub CreateAndFill()
        Dim sFolder As String = DatFolder()
        Dim frm As New frmUpgradeDatabaseVersion
        Dim oType As Type = GetType(frmUpgradeDatabaseVersion)
        ' The form reads the files from My.Application.Info.DirectoryPath, which under the test
        ' runner is not V6.exe's folder, so the arrays are split from the shipped files exactly as
        ' PrepareCreateTableArray and PrepareFillTableArray split them.
        oType.GetField("asSQLCreate", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, Split(File.ReadAllText(Path.Combine(sFolder, "V6DATADEF.dat")), vbCrLf & "GO" & vbCrLf))
        oType.GetField("asSQLFill", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, Split(File.ReadAllText(Path.Combine(sFolder, "V6PRELOAD.dat")), vbCrLf))

        ' A MsgBox from the upgrade code would wait for a click: the timer (same thread, so it runs
        ' inside the message box's modal loop) records and closes it.
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, AddressOf CloseMessageBoxes
            tmr.Start()
            ' As frmLicenseWizard.CreateDatabase joins them.
            FilledTables.AddRange(frm.PreloadTables())
            For Each sTable As String In frm.DataDefinitionTables()
                CreatedTables.Add(sTable)
                frm.CreateTable(sTable)
                If FilledTables.Contains(sTable.ToUpper) Then frm.FillTable(sTable)
            Next
            frm.UpdateDatabaseVersion(gloConDBVersionThisExeUses)
            tmr.Stop()
        End Using
        frm.Dispose()
    End Sub

    ''' <summary>The folder holding the shipped .dat files: beside V6.exe, else the source folder.</summary>
    Public Shared Function DatFolder(<CallerFilePath> Optional ByVal sSource As String = "") As String
        Dim sExeFolder As String = Path.GetDirectoryName(GetType(frmUpgradeDatabaseVersion).Assembly.Location)
        If File.Exists(Path.Combine(sExeFolder, "V6DATADEF.dat")) Then Return sExeFolder
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(sSource), "..", "..", "002_V6", "src"))
    End Function

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Only this thread's boxes: other collections' tests run on other threads.
            If frm.GetType().Name.Contains("MessageBox") AndAlso Not frm.InvokeRequired AndAlso hsClosed.Add(frm) Then
                Dim fText As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Messages.Add(frm.Text & ": " & If(fText Is Nothing, "", CStr(fText.GetValue(frm))))
                frm.Close()
            End If
        Next
    End Sub

    ''' <summary>Runs one query on cnSQL and returns its rows.</summary>
    Public Shared Function Query(ByVal sSQL As String, ByVal ParamArray aParams() As Object) As DataTable
        Dim tbl As New DataTable
        Using cmd As New SqlCommand(sSQL, cnSQL)
            For i As Integer = 0 To UBound(aParams) - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(aParams(i)), aParams(i + 1))
            Next
            Using rdr As SqlDataReader = cmd.ExecuteReader()
                tbl.Load(rdr)
            End Using
        End Using
        Return tbl
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If cnSQL IsNot Nothing Then cnSQL.Close()
        oStandIn.Dispose()
    End Sub

End Class

''' <summary>Tests that share the V6 database (one stand-in and one schema for the whole collection).</summary>
<CollectionDefinition("V6 database")>
Public Class V6DatabaseCollection
    Implements ICollectionFixture(Of V6Database)
End Class
