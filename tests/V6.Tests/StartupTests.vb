Imports V6
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection

''' <summary>
''' The start-up jobs through the program's own forms, on the V6 database of the stand-in: the
''' licence wizard (which creates a missing database), the schema upgrade, the system password,
''' the user login, the user and group editors and the first-run setup. Behind the licence check
''' the globals are set the way a licensed frmMain leaves them.
''' </summary>
<Collection("V6 database")>
Public Class StartupTests

    Private ReadOnly db As V6Database

    ''' <summary>
    ''' xUnit creates a new instance for every test, so this reset runs before each one. A test that
    ''' changes the load modifier, user or database name does not carry the change into the next
    ''' test.
    ''' </summary>
    Public Sub New(ByVal fixture As V6Database)
        db = fixture
        gloV6DBName = "V6"
        cnSQL.ChangeDatabase(gloV6DBName)
        ' The settings row is read fresh each time, so it reflects any change an earlier test made
        ' to PROGRAM_SETTINGS.
        tblSettings = V6Database.Query("SELECT * FROM Program_Settings")
        rSettings = tblSettings.Rows(0)
        gloProgramMode = " L  "
        gloCurrentUser = "SYSTEM"
        gloFormLoadModifier = ""
    End Sub

    <Fact>
    Public Sub LicenceWizard_CreatesTheMissingDatabaseAndRecordsTheLicence_WhoseKeyIsRefused()
        Dim frm As New frmLicenseWizard
        Dim lstMessages As List(Of String)

        ' A database name that does not exist yet, with the connection on master, is the case the
        ' wizard must create from scratch.
        gloV6DBName = "V6NEW"
        cnSQL.ChangeDatabase("master")
        ' Fills the create and fill arrays of the upgrade form's default instance, so code
        ' reaching it through My.Forms finds them already split.
        LoadDatFiles(V6.My.MyProject.Forms.frmUpgradeDatabaseVersion)
        Try
            ' The empty message list asserted next shows that the whole path of creating,
            ' upgrading and recording the licence raised no message box.
            lstMessages = ClosingMessages(Sub()
                                              frm.Show()
                                              frm.txtRegisteredName.Text = "Sample Clinic LLC"
                                              frm.cboProduct.Text = "VALIDATOR"
                                              frm.txtSerial.Text = "VL6-0001"
                                              frm.txtActivationKey.Text = "ABCD-EFGH"
                                              frm.cmdOK.PerformClick()
                                          End Sub)
            Assert.Empty(lstMessages)
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Equal("", gloFormLoadModifier)
            ' The version mark and the single settings row show that creation ran the full schema
            ' and preload.
            Assert.Equal(gloConDBVersionThisExeUses, CInt(V6Database.Query("SELECT Value FROM sys.extended_properties WHERE class = 0 and name = 'DBVersion'").Rows(0)(0)))
            Assert.Equal(1, V6Database.Query("SELECT * FROM PROGRAM_SETTINGS").Rows.Count)

            Dim rLicence As DataRow = V6Database.Query("SELECT * FROM [V6NEW].DBO.LICENSING").Rows(0)
            Assert.Equal("VALIDATOR", rLicence("PRODUCT"))
            Assert.Equal("VL6-0001", rLicence("SERIAL"))
            ' The licence is recorded without an activation date.
            Assert.True(IsDBNull(rLicence("ACTIVATION_DATE")))
            ' The name is cleared first, so the assertion proves GetRegisteredNameAndVersion read
            ' it back from the new database, not from a leftover value.
            gloRegisteredName = ""
            GetRegisteredNameAndVersion()
            Assert.Equal("Sample Clinic LLC", gloRegisteredName)
            ' frmMain's check then refuses the key: no key passes CheckAK.
            Assert.False(CheckAK(gloRegisteredName, rLicence("SERIAL").ToString, rLicence("ACTIVATION_KEY").ToString, ""))
        Finally
            frm.Dispose()
            ' Restored in Finally so later tests in the collection do not run against V6NEW when
            ' this one fails.
            gloV6DBName = "V6"
            cnSQL.ChangeDatabase(gloV6DBName)
        End Try
    End Sub

    <Fact>
    Public Sub LicenceWizard_CancelledOrWithoutASerialRecordsNothing()
        Dim frm As New frmLicenseWizard
        gloFormLoadModifier = "LICENSING"
        frm.Show()
        frm.txtRegisteredName.Text = "Sample Clinic LLC"
        frm.txtSerial.Text = ""
        ' An empty serial raises this message and the form stays open with no OK result.
        ' ClosingMessages reports each message as "caption: text".
        Assert.Contains("Licensing: Please enter the serial number of your licence.", ClosingMessages(Sub() frm.cmdOK.PerformClick()))
        Assert.NotEqual(DialogResult.OK, frm.DialogResult)
        frm.txtSerial.Text = "VL6-0002"
        frm.cmdCancel.PerformClick()
        Assert.Equal(DialogResult.Cancel, frm.DialogResult)
        Assert.Equal("LICENSING", gloFormLoadModifier)
        ' No licence row is written on cancel, even though a serial was typed beforehand.
        Assert.Equal(0, V6Database.Query("SELECT * FROM LICENSING").Rows.Count)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Upgrade_BringsADatabaseOneVersionBehindToTheCurrentVersion()
        Dim frm As New frmUpgradeDatabaseVersion
        LoadDatFiles(frm)
        ' The version mark is set one below the current version, a table is dropped and a column
        ' is removed, so the upgrade has real work to do. For a current version N,
        ' lblDBVersionFound must show N - 1.
        V6Database.Query("EXEC sys.sp_updateextendedproperty @name = N'DbVersion',@value = @DBVersion", "@DBVersion", CStr(gloConDBVersionThisExeUses - 1))
        V6Database.Query("DROP TABLE [VALID_5010I]")
        V6Database.Query("ALTER TABLE [AGENT_JOBS] DROP COLUMN [LAST_RUN]")
        ' BackupV6Database names its file after the database, in the database file's folder.
        Dim sDBFile As String = V6Database.Query("select physical_name from sys.database_files;").Rows(0)(0).ToString
        ' The backup name is "V6_" plus today's date as eight digits (year, month, day) and
        ' ".bak".
        Dim sBackupFile As String = Path.Combine(Path.GetDirectoryName(sDBFile), "V6_" & Format(Today, "yyyyMMdd") & ".bak")
        ' An older backup is deleted first, so the bytes read later come from this run's backup.
        File.Delete(sBackupFile)
        ' The GUID makes the marker unique, so finding it in the backup can only come from this
        ' run's data.
        Dim sMarker As String = "PreUpgrade" & Guid.NewGuid().ToString("N")
        V6Database.Query("INSERT INTO AGENT_JOBS (JOB_DB) VALUES (@M)", "@M", sMarker)

        Dim lstMessages As List(Of String) = ClosingMessages(Sub()
                                                                 frm.Show()
                                                                 Assert.Equal(CStr(gloConDBVersionThisExeUses - 1), frm.lblDBVersionFound.Text)
                                                                 frm.cmdNext.PerformClick()
                                                             End Sub)
        Assert.Empty(lstMessages)
        Assert.Equal(DialogResult.OK, frm.DialogResult)
        Assert.Equal(gloConDBVersionThisExeUses, CInt(V6Database.Query("SELECT Value FROM sys.extended_properties WHERE class = 0 and name = 'DBVersion'").Rows(0)(0)))
        ' Two rows in VALID_5010I show the dropped table was created again and refilled from the
        ' preload.
        Assert.Equal(2, V6Database.Query("SELECT * FROM VALID_5010I").Rows.Count)
        Assert.True(V6Database.Query("SELECT * FROM AGENT_JOBS").Columns.Contains("LAST_RUN"))
        ' The backup holds the database as it was: the row made before the upgrade.
        Dim sBackup As String = System.Text.Encoding.UTF8.GetString(File.ReadAllBytes(sBackupFile))
        Assert.Contains(sMarker, sBackup)
        V6Database.Query("DELETE FROM AGENT_JOBS WHERE JOB_DB=@M", "@M", sMarker)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub SystemPassword_IsEstablishedThenAskedForAndAWrongOneIsRefused()
        Dim frmSet As New frmEstablishSystemPassword
        Dim frmAsk As New frmEnterSystemPw
        Try
            frmSet.Show()
            frmSet.txtNewPassword.Text = "s3cret"
            frmSet.txtConfirmPassword.Text = "s3cret"
            frmSet.cmdOK.PerformClick()
            Assert.Equal(DialogResult.OK, frmSet.DialogResult)
            ' The password is stored encrypted with gloAESPassword, so decrypting the column gives
            ' back the typed text.
            Assert.Equal("s3cret", AES_Decrypt(V6Database.Query("SELECT System_Password FROM PROGRAM_SETTINGS").Rows(0)(0).ToString, gloAESPassword))

            frmAsk.Show()
            frmAsk.txtPassword.Text = "wrong"
            Assert.Contains("System Password: The system password you entered is not correct.", ClosingMessages(Sub() frmAsk.cmdOK.PerformClick()))
            Assert.NotEqual(DialogResult.OK, frmAsk.DialogResult)
            frmAsk.txtPassword.Text = "s3cret"
            frmAsk.cmdOK.PerformClick()
            Assert.Equal(DialogResult.OK, frmAsk.DialogResult)
        Finally
            frmSet.Dispose()
            frmAsk.Dispose()
            ' Writes back an encrypted "EMPTY", which removes the password this test chose from
            ' the settings row.
            V6Database.Query("UPDATE PROGRAM_SETTINGS SET System_Password=@P", "@P", AES_Encrypt("EMPTY", gloAESPassword))
        End Try
    End Sub

    <Fact>
    Public Sub Login_RefusesAWrongPassword_YesLeadsToChangingIt()
        Dim frmIn As New frmLogin
        Dim frmChange As New frmChangePassword
        ' The password is stored encrypted, as the program stores it, so the login compares
        ' against an AES value.
        V6Database.Query("INSERT INTO USERS (USER_CODE, PASSWORD) VALUES ('ANN', @P)", "@P", AES_Encrypt("pw1", gloAESPassword))
        Try
            frmIn.Show()
            ' The code is typed in lower case while the row holds "ANN". The login must still
            ' match and set gloCurrentUser to "ANN".
            frmIn.txtUserCode.Text = "ann"
            frmIn.txtPassword.Text = "bad"
            Assert.Contains("Log In: The user name or password you entered is not correct.", ClosingMessages(Sub() frmIn.cmdOK.PerformClick()))
            Assert.NotEqual(DialogResult.OK, frmIn.DialogResult)
            frmIn.txtPassword.Text = "pw1"
            ' With the right password, Change Password answers Yes instead of OK.
            ' frmChangePassword is given no user, so the change that follows applies to the user
            ' set here.
            frmIn.cmdChangePassword.PerformClick()
            Assert.Equal(DialogResult.Yes, frmIn.DialogResult)
            Assert.Equal("ANN", gloCurrentUser)

            frmChange.Show()
            frmChange.txtOldPassword.Text = "pw1"
            frmChange.txtNewPassword.Text = "pw2"
            frmChange.txtConfirmPassword.Text = "pw2"
            frmChange.cmdOK.PerformClick()
            Assert.Equal(DialogResult.OK, frmChange.DialogResult)
            Assert.Equal("pw2", AES_Decrypt(V6Database.Query("SELECT PASSWORD FROM USERS WHERE USER_CODE='ANN'").Rows(0)(0).ToString, gloAESPassword))
        Finally
            frmIn.Dispose()
            frmChange.Dispose()
            ' Deletes every user row, both ANN and anything the forms added.
            V6Database.Query("DELETE FROM USERS")
        End Try
    End Sub

    <Fact>
    Public Sub UsersAndGroups_SaveWhatTheirGridsHold()
        Dim frmU As New frmUsers
        Dim frmG As New frmUserGroups
        Try
            frmU.Show()
            ' The grid is bound to a DataTable, so rows added to the table are what cmdSave
            ' writes.
            Dim tblUsers As DataTable = CType(frmU.gridUsers.DataSource, DataTable)
            tblUsers.Rows.Add(tblUsers.NewRow())
            tblUsers.Rows(0)("USER_CODE") = "bob"
            tblUsers.Rows(0)("NEW_PASSWORD") = "pw"
            frmU.cmdSave.PerformClick()
            Dim rUser As DataRow = V6Database.Query("SELECT * FROM USERS").Rows(0)
            ' The code entered as "bob" is stored as "BOB", and NEW_PASSWORD is saved encrypted in
            ' PASSWORD.
            Assert.Equal("BOB", rUser("USER_CODE"))
            Assert.Equal("pw", AES_Decrypt(rUser("PASSWORD").ToString, gloAESPassword))

            frmG.Show()
            Dim tblGroups As DataTable = CType(frmG.gridUserGroups.DataSource, DataTable)
            ' Values go in by position: group name and description here; user, database and
            ' permission type for permissions.
            tblGroups.Rows.Add("BILLING", "Billing staff")
            Dim tblPermissions As DataTable = CType(frmG.gridPermissions.DataSource, DataTable)
            tblPermissions.Rows.Add("BOB", "SampleClinic", "EP")
            frmG.cmdSave.PerformClick()
            Assert.Equal("Billing staff", V6Database.Query("SELECT DESCRIPTION FROM USER_GROUPS WHERE GROUP_NAME='BILLING'").Rows(0)(0))
            Assert.Equal(1, V6Database.Query("SELECT * FROM USER_PERMISSIONS WHERE USER_CODE='BOB' AND PERMISSION_TYPE='EP'").Rows.Count)
        Finally
            frmU.Dispose()
            frmG.Dispose()
            ' A single batch of three deletes clears all three tables.
            V6Database.Query("DELETE FROM USERS; DELETE FROM USER_GROUPS; DELETE FROM USER_PERMISSIONS")
        End Try
    End Sub

    <Fact>
    Public Sub Setup_WritesTheChosenCarrierAndNextTurnsToOK()
        Dim frm As New frmNewV6Setup
        Try
            Dim lstMessages As List(Of String) = ClosingMessages(Sub()
                                                                     frm.Show()
                                                                     frm.cmdNext.PerformClick()
                                                                 End Sub)
            Assert.Empty(lstMessages)
            ' First throws if the carrier list has no "AV" item, so the test fails at this line in
            ' that case.
            Dim lsvAV As ListViewItem = frm.lsvMCarriers.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "AV")
            lsvAV.Selected = True
            frm.cmdAdd.PerformClick()
            frm.cmdNext.PerformClick()
            frm.txtSubmitterID.Text = "SUB123"
            frm.txtLastName.Text = "Sample Clinic"
            ' Index 1 of this combo is stored as "P" in TEST_PROD, as asserted below.
            frm.cboTestProd.SelectedIndex = 1
            frm.txtAddressOrPhone.Text = "127.0.0.2"
            frm.cmdNext.PerformClick()
            ' The caption of cmdNext moves from "&Finish" to "&OK" (the ampersand marks the access
            ' key), and only the click under "&OK" closes the form with OK.
            Assert.Equal("&Finish", frm.cmdNext.Text)
            frm.cmdNext.PerformClick()
            Assert.Equal("&OK", frm.cmdNext.Text)
            frm.cmdNext.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)

            Dim rCarrier As DataRow = V6Database.Query("SELECT * FROM CARRIER_SETTINGS WHERE CAR_ABBR='AV'").Rows(0)
            ' CAR_NAME comes from the chosen carrier's stored data, since nothing typed in the
            ' form supplies it.
            Assert.Equal("Sample Clearinghouse", rCarrier("CAR_NAME"))
            Assert.Equal("SUB123", rCarrier("SUB_ID"))
            Assert.Equal("P", rCarrier("TEST_PROD"))
            Assert.Equal(0, CInt(rCarrier("X_METHOD")))
            Assert.Equal("127.0.0.2", rCarrier("FTP_ADDR"))
        Finally
            frm.Dispose()
            V6Database.Query("DELETE FROM CARRIER_SETTINGS")
        End Try
    End Sub

    <Fact>
    Public Sub Julian2Gregorian_ReadsYearAndDayOfYear()
        ' Year, then day of year. Day 349 of 2026 is the 15th of December, because January to
        ' November hold 334 days. A two-digit 24 reads as 2024, whose 366th day exists because it
        ' is a leap year. 2025 has no day 366, so it gives Date.MinValue, as does text in any
        ' other format.
        Assert.Equal(New Date(2026, 12, 15), Julian2Gregorian("2026349"))
        Assert.Equal(New Date(2024, 12, 31), Julian2Gregorian("24366"))
        Assert.Equal(Date.MinValue, Julian2Gregorian("2025366"))
        Assert.Equal(Date.MinValue, Julian2Gregorian("12/15/2026"))
    End Sub

    ''' <summary>
    ''' The form reads the .dat files from My.Application.Info.DirectoryPath (the test runner's
    ''' folder here), so its arrays are split from the shipped files as its Prepare* routines do.
    ''' </summary>
    Private Shared Sub LoadDatFiles(ByVal frm As frmUpgradeDatabaseVersion)
        ' The private fields are set by reflection. The create file is split into batches at each
        ' line holding only GO, and the preload file is split at each CR LF. A renamed field would
        ' make GetField return Nothing and SetValue throw.
        Dim oType As Type = GetType(frmUpgradeDatabaseVersion)
        oType.GetField("asSQLCreate", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, Split(File.ReadAllText(Path.Combine(V6Database.DatFolder(), "V6DATADEF.dat")), vbCrLf & "GO" & vbCrLf))
        oType.GetField("asSQLFill", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, Split(File.ReadAllText(Path.Combine(V6Database.DatFolder(), "V6PRELOAD.dat")), vbCrLf))
    End Sub

    ''' <summary>
    ''' Runs the action, closing every message box it raises (a timer on the same thread runs inside
    ''' the box's modal loop), and returns them as "caption: text".
    ''' </summary>
    Private Shared Function ClosingMessages(ByVal oAction As Action) As List(Of String)
        Dim lstMessages As New List(Of String)
        ' The timer ticks on the UI thread inside the message box's modal loop. The Using disposes
        ' it even when the action throws.
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     ' OpenForms is copied to a list first because closing a form
                                     ' changes that collection during the loop.
                                     For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If frm.GetType().Name.Contains("MessageBox") Then
                                             ' The box text is read from a private field. If the
                                             ' field is not there, the message is recorded with
                                             ' empty text.
                                             Dim fText As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                             lstMessages.Add(frm.Text & ": " & If(fText Is Nothing, "", CStr(fText.GetValue(frm))))
                                             frm.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            oAction()
            tmr.Stop()
        End Using
        Return lstMessages
    End Function

End Class
