Imports V6
Imports System.Data.SqlClient

''' <summary>
''' The program's database as the shipped V6DATADEF.dat / V6PRELOAD.dat make it (through
''' frmUpgradeDatabaseVersion's CreateTable and FillTable), read back by frmMain's start-up queries.
''' </summary>
<Collection("V6 database")>
Public Class SchemaTests

    Private ReadOnly db As V6Database

    Public Sub New(ByVal fixture As V6Database)
        db = fixture
        cnSQL.ChangeDatabase(gloV6DBName)
    End Sub

    <Fact>
    Public Sub ShippedFiles_CreateAndFillEveryTableWithoutAnError()
        Assert.True(db.Messages.Count = 0, String.Join(vbLf, db.Messages))
        Dim tblTables As DataTable = V6Database.Query("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES")
        Dim lstFound As List(Of String) = tblTables.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString.ToUpper).ToList()
        For Each sTable As String In db.CreatedTables
            Assert.Contains(sTable.ToUpper, lstFound)
        Next
        For Each sTable As String In db.FilledTables
            Assert.NotEqual(0, V6Database.Query("SELECT * FROM [" & sTable & "]").Rows.Count)
        Next
        ' A table the code names but the preload leaves empty is there, with no rows.
        Assert.Equal(0, V6Database.Query("SELECT * FROM LICENSING").Rows.Count)
    End Sub

    <Fact>
    Public Sub StartUpQueries_FindTheDatabaseItsSettingsAndItsVersion()
        ' frmMain.vb:133, on master.
        Assert.Equal(1, CInt(V6Database.Query("SELECT Count(*) as V6Check FROM  master.dbo.sysdatabases WHERE [name]=@DBNAME", "@DBNAME", gloV6DBName).Rows(0)("V6Check")))
        ' frmMain.vb:188: no trigger is due.
        Assert.Equal(0, V6Database.Query("If exists (select name from sysobjects where name = 'DELAYED_TRIGGERS') SELECT * FROM DELAYED_TRIGGERS WHERE RUN_DATE<=@Today", "@Today", Now).Rows.Count)
        ' frmMain.vb:233: LICENSING has the columns the licence loop reads, and no licence.
        Dim tblLicensing As DataTable = V6Database.Query("SELECT * FROM [" & gloV6DBName & "].DBO.LICENSING")
        For Each sColumn As String In New String() {"SERIAL", "PRODUCT", "ACTIVATION_DATE", "ACTIVATION_KEY"}
            Assert.True(tblLicensing.Columns.Contains(sColumn), sColumn)
        Next
        Assert.Equal(0, tblLicensing.Rows.Count)

        ' frmMain.vb:351: one settings row, read by index.
        Dim tblProgramSettings As DataTable = V6Database.Query("SELECT * FROM Program_Settings")
        Assert.Equal(1, tblProgramSettings.Rows.Count)
        Dim rRow As DataRow = tblProgramSettings.Rows(0)
        Assert.True(rRow.ItemArray.Length >= 48)
        Assert.Equal(gloConDBVersionThisExeUses, CInt(rRow.Item(34)))
        Assert.Equal(13, CInt(rRow("DBVERSION")))
        Assert.Equal("EMPTY", AES_Decrypt(rRow.Item(44).ToString, gloAESPassword))
        Assert.Equal("ALL", rRow(47).ToString)
        Assert.Equal("", rRow.Item(35).ToString)
        Assert.Equal("*.837", rRow("New_Claims_Data_Filename").ToString)

        ' frmMain.vb:371: the version mark UpdateDatabaseVersion wrote.
        Dim tblVersion As DataTable = V6Database.Query("SELECT Value FROM sys.extended_properties WHERE class = 0 and name = 'DBVersion'")
        Assert.Equal(1, tblVersion.Rows.Count)
        Assert.True(IsNumeric(tblVersion.Rows(0)(0)))
        Assert.Equal(gloConDBVersionThisExeUses, CInt(tblVersion.Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub VersionProbes_FindEveryLevelTheyProbe()
        ' frmMain.MenusAndButtons.vb:446, run where neither mark gives the version: the schema answers every
        ' probe, up to 12 (the probes stop there), and the level is written to PROGRAM_SETTINGS.
        Using frm As New frmMain
            Assert.Equal(12, frm.determineDatabaseVersion())
        End Using
        Assert.Equal(12, CInt(V6Database.Query("SELECT DBVERSION FROM PROGRAM_SETTINGS").Rows(0)(0)))
        V6Database.Query("UPDATE PROGRAM_SETTINGS SET DBVERSION=@DBVERSION", "@DBVERSION", gloConDBVersionThisExeUses)
    End Sub

    <Fact>
    Public Sub Preload_GivesTheReferenceRowsTheChecksRead()
        ' modClaims.DBTMerge.vb:56 walks the segment definitions in SEGINDEX order from its key rows.
        Dim tblSegs As DataTable = V6Database.Query("SELECT * FROM " & gloV6DBName & ".DBO.SEGMENTS_5010P ORDER BY SEGINDEX")
        Dim lstIndexes As List(Of Integer) = tblSegs.Rows.Cast(Of DataRow).Select(Function(r) CInt(r.Item(1))).ToList()
        For Each iKey As Integer In New Integer() {10, 400, 700, 900, 1200, 2400, 2700, 4600, 4800, 5500, 16100}
            Assert.Contains(iKey, lstIndexes)
        Next
        Assert.Equal("ISA", tblSegs.Rows(0).Item(5).ToString)
        ' modClaims.DBTMerge.vb:141: the default carrier row for payer IDs not listed.
        Assert.Equal("AV", V6Database.Query("SELECT CARABBR FROM PAYER_IDS WHERE PAYER_ID=@ID", "@ID", "Unmatched").Rows(0)(0).ToString)
        ' frmMail.vb:105: status colours are .NET colour names.
        For Each r As DataRow In V6Database.Query("SELECT * FROM MAIL_STATUS_CODES").Rows
            Assert.True(System.Drawing.Color.FromName(r("BACK_COLOR").ToString).IsKnownColor, r("BACK_COLOR").ToString)
        Next
    End Sub

    <Fact>
    Public Sub PracticeList_GivesThePracticesWhoseDatabasesExist()
        ' frmERAAutopostWizard.LoadAndLookup.vb:120, with the sample practice list's database.
        Dim tbl As DataTable = V6Database.Query("Select * from " & V6Database.PracticeListDBName & ".[dbo].[" & gloPracticeListTableName & "] WHERE Convert(nvarchar(250), [Database Name]) IN (SELECT NAME FROM master.dbo.sysdatabases) ORDER BY [PRACTICE NAME]")
        Assert.Equal(New String() {"SampleClinic", "SampleOrtho"}, tbl.Rows.Cast(Of DataRow).Select(Function(r) r("Database Name").ToString).ToArray())
        Assert.Equal(2, V6Database.Query("SELECT * FROM [SampleClinic].dbo.Patient").Rows.Count)
    End Sub

    <Fact>
    Public Sub BackupFiles_RunDateComesFromTheColumnDefault()
        ' frmBackup.RunBackup.vb:487 inserts without Backup_Run and later filters on it.
        Using cmd As New SqlCommand("INSERT INTO [Backup_Files] ([Backup_UID],[Backup_RunID],[Backup_File_Name]) VALUES (@UID,@RunID,@File)", cnSQL)
            cmd.Parameters.AddWithValue("@UID", 901)
            cmd.Parameters.AddWithValue("@RunID", 1)
            cmd.Parameters.AddWithValue("@File", "V6_20261215.bak")
            cmd.ExecuteNonQuery()
        End Using
        Dim tbl As DataTable = V6Database.Query("SELECT Backup_Run FROM [Backup_Files] WHERE Backup_UID=@UID AND Backup_Run <= @CompareDate", "@UID", 901, "@CompareDate", Now.AddMinutes(1))
        Assert.Equal(1, tbl.Rows.Count)
        V6Database.Query("DELETE FROM [Backup_Files] WHERE Backup_UID=@UID", "@UID", 901)
    End Sub

End Class
