Imports System.IO
Imports System.Data.SqlClient

Partial Public Class frmMain
    Inherits Form


    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gloSharedDataFolder = EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)) & "SELRABEX\V6\"
        gloV6DBName = "V6"
        Dim streamer As StreamReader
        Dim clientLogin As String = ""
        Dim dbLogin As String = ""
        Dim adminFileName As String

        'Need to establish a common folder path for updates, or else different launch points can look for updates in different places
        If Not Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\")) Then Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\"))
        Dim updateCheck As New DirectoryInfo(WinPath("C:\ProgramData\SELRABEX\V6\"))
        Dim dblicensing As New DataTable("LICENSING")
        Dim CanContinue As Boolean
        gloPracticeListTableName = ""
        Dim ArgString() As String = Environment.GetCommandLineArgs
        Dim delaytriggers As New DataTable
        Dim modeFromArgs As Boolean = False

        Dim strToVersion As String
        Dim strCurrentVersion As String

        Dim oFileInfo As FileInfo


        Dim trialMode As String
        Dim writing As String
        Dim thisApp As FileVersionInfo
        Dim exeCounter As Integer
        Dim fs As FileStream
        Dim sw As StreamWriter

        tbrClaims.Visible = False
        tbrEligibility.Visible = False
        tbrERAs.Visible = False
        tbrSettings.Visible = False


        ' Scans every command-line argument, the executable path included. A DBNAME= prefix is
        ' matched case-insensitively, and the value keeps its case with quotes, brackets and dots
        ' removed, because the name is later pasted into SQL text as an identifier. For example,
        ' "dbname=[Clinic.2]" gives Substring(7) "[Clinic.2]", which becomes "Clinic2".
        For i As Integer = 0 To UBound(ArgString)
            If ArgString(i).ToUpper().StartsWith("DBNAME=") Then
                If ArgString(i).Length > 8 Then
                    gloV6DBName = ArgString(i).Substring(7)
                    gloV6DBName = gloV6DBName.Replace("'", "")
                    gloV6DBName = gloV6DBName.Replace("[", "")
                    gloV6DBName = gloV6DBName.Replace("]", "")
                    gloV6DBName = gloV6DBName.Replace(".", "")
                End If
            ElseIf ArgString(i).ToUpper().StartsWith("-B") _
                Or ArgString(i).ToUpper.StartsWith("-CKMAIL") _
                Or ArgString(i).ToUpper.StartsWith("-CKELG") _
                Or ArgString(i).ToUpper.StartsWith("-CKELR") _
                Or ArgString(i).ToUpper.StartsWith("-CKDOWNLOADS") _
                Or ArgString(i).ToUpper.StartsWith("-UPDAL") Then
                ' Any of these switches marks an unattended run. Later, when a system password
                ' exists, this flag skips the interactive login dialog.
                modeFromArgs = True
            End If
        Next
        ' The licensing loop runs again after connection details are re-entered or a licensing
        ' wizard closes with gloFormLoadModifier cleared. Its only normal exit is Exit Do, once at
        ' least one product slot in gloProgramMode is licensed.
        Do

            ' Connection details are looked up in order: the per-user userlogin.udl, then the
            ' machine-wide dblogin.udl, then a plain dblogin.dat, and finally the login dialog.
            ' Both .udl files hold encrypted text.
            If File.Exists(WinPath(EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)) & "SELRABEX\V6\userlogin.udl")) Then
                streamer = File.OpenText(WinPath(EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)) & "SELRABEX\V6\userlogin.udl"))
                clientLogin = streamer.ReadToEnd
                streamer.Close()
            End If


            If clientLogin = "" Then
                If File.Exists(WinPath(EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) & "SELRABEX\V6\dblogin.udl")) Then
                    streamer = File.OpenText(WinPath(EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) & "SELRABEX\V6\dblogin.udl"))
                    clientLogin = streamer.ReadToEnd
                    streamer.Close()

                End If
            End If

            tbrMain.Visible = False
            If clientLogin = "" Then
                ' A dblogin.dat beside the executable takes priority over the one in the per-user
                ' data folder.
                If System.IO.File.Exists(EndingSlash(My.Application.Info.DirectoryPath) & "dblogin.dat") Then
                    adminFileName = EndingSlash(My.Application.Info.DirectoryPath) & "dblogin.dat"
                Else
                    adminFileName = gloSharedDataFolder & "dblogin.dat"
                End If
                If System.IO.File.Exists(WinPath(adminFileName)) Then
                    streamer = File.OpenText(WinPath(adminFileName))
                    dbLogin = streamer.ReadToEnd
                    streamer.Close()
                End If

                If dbLogin = "" Then
                    ' On OK, frmDbLogin leaves the entered connection string in gloLookupResult.
                    If frmDbLogin.ShowDialog() <> DialogResult.OK Then
                        Me.Close()
                        Exit Sub
                    End If
                    dbLogin = (gloLookupResult)
                End If

                ' FileMode.Create overwrites any existing file, so the machine-wide dblogin.udl
                ' always holds the latest plain-text login in encrypted form. On later starts the
                ' file is read back and decrypted instead of being prompted for again.
                fs = New FileStream(WinPath(EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) & "SELRABEX\V6\dblogin.udl"), FileMode.Create, FileAccess.Write)
                sw = New StreamWriter(fs)
                sw.WriteLine(AES_Encrypt(dbLogin, "CONNECTION_KEY_PLACEHOLDER"))
                sw.Close()
            Else
                dbLogin = AES_Decrypt(clientLogin, "CONNECTION_KEY_PLACEHOLDER")
            End If
            ' Decryption can still yield an empty string, so the dialog is offered once more here
            ' before the string is split.
            If dbLogin = "" Then
                If frmDbLogin.ShowDialog() <> DialogResult.OK Then
                    Me.Close()
                    Exit Sub
                End If
                dbLogin = (gloLookupResult)
            End If
            ' The login string is pipe-separated as server|user|password, with an optional fourth
            ' field naming the practice list table. UBound > 2 means at least four fields are
            ' present, so "srv|sa|pw" falls back to "Practice List".
            Dim connectinfo() As String = Split(dbLogin, "|")

            If UBound(connectinfo) > 2 Then
                gloPracticeListTableName = connectinfo(3)
                gloPracticeListTableName = gloPracticeListTableName.Replace("[", "")
                gloPracticeListTableName = gloPracticeListTableName.Replace("]", "")
            Else
                gloPracticeListTableName = "Practice List"
            End If

            CanContinue = True 'set start condition 

            Try
                ' The first connection goes to master so that sysdatabases can be queried before
                ' the program's own database is known to exist. A login with fewer than three
                ' fields throws here and is handled by the Catch below.
                cnSQL = New SqlConnection("server=" & connectinfo(0) & "; Database=master; uid=" & connectinfo(1) _
                                                & ";pwd=" & connectinfo(2))
                cnSQL.Open()

                Using cmd As New SqlClient.SqlCommand("SELECT Count(*) as V6Check FROM  master.dbo.sysdatabases WHERE [name]=@DBNAME", cnSQL)
                    cmd.Parameters.AddWithValue("@DBNAME", gloV6DBName)
                    Try
                        Using reader As SqlDataReader = cmd.ExecuteReader()
                            If reader.HasRows Then
                                reader.Read()
                                ' CanContinue is inverted from its name: True means no database
                                ' with that name exists, which sends the user to the licensing
                                ' wizard further down.
                                If reader("V6Check") > 0 Then
                                    CanContinue = False 'if there's a record, we do not need to run the licensing window
                                Else
                                    CanContinue = True
                                End If
                            End If
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End Using

            Catch ex As Exception
                ' DefaultButton3 makes Cancel the default answer. Only Yes deletes the stored
                ' login files and restarts the loop; No and Cancel close the form.
                If MsgBox("Login attempt to SQL instance '" & connectinfo(0) & "' failed with the following error:" & vbNewLine & ex.Message & vbNewLine & "Would you like to change your connection information?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton3, "Change connection information?") = MsgBoxResult.Yes Then
                    If File.Exists(WinPath(gloSharedDataFolder & "dblogin.dat")) Then
                        Kill(WinPath(gloSharedDataFolder & "dblogin.dat"))
                    End If
                    ' The loop reads the stored login (dblogin.udl) first, so it goes too and frmDbLogin asks again.
                    If File.Exists(WinPath(EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) & "SELRABEX\V6\dblogin.udl")) Then
                        Kill(WinPath(EndingSlash(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) & "SELRABEX\V6\dblogin.udl"))
                    End If
                    clientLogin = ""
                    dbLogin = ""
                    ' Both locals are cleared so the restarted loop does not reuse the failed
                    ' login.
                    Continue Do
                Else
                    Me.Close()
                    Exit Sub
                End If

            End Try

            'If the reader didn't detect anything about a V6 database present (because it's not), launch licensing window
            If CanContinue Then
                ' This first wizard runs only when the named database is absent.
                frmLicenseWizard.ShowDialog()
                If frmLicenseWizard.DialogResult <> Windows.Forms.DialogResult.OK Then
                    Me.Close()
                    Exit Sub
                End If
            End If
            GetRegisteredNameAndVersion()

            'change to the program's database
            cnSQL.ChangeDatabase(gloV6DBName)
            ' The title shows the database name only when it differs from the default "V6".
            If gloV6DBName = "V6" Then
                Me.Text = "SELRABEX Software Suite"
            Else
                Me.Text = "SELRABEX Software Suite " & gloV6DBName
            End If

            ArgString = Environment.GetCommandLineArgs()
            gloBackupID = -1
            gloAutoELGCheck = -1
            gloAutoMailCheck = ""

            ' The existence test keeps this from failing on a database without DELAYED_TRIGGERS.
            ' Only rows whose RUN_DATE is at or before the current moment are loaded.
            Using reader As SqlClient.SqlCommand = New SqlClient.SqlCommand("If exists (select name from sysobjects where name = 'DELAYED_TRIGGERS') SELECT * FROM DELAYED_TRIGGERS WHERE RUN_DATE<=@Today", cnSQL)
                reader.Parameters.AddWithValue("@Today", Now)
                Try
                    Using dt As SqlDataReader = reader.ExecuteReader
                        delaytriggers.Load(dt)
                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
            If delaytriggers.Rows.Count > 0 Then
                For Each row As DataRow In delaytriggers.Rows
                    ' Each line break becomes a statement end. The row's own DELETE is appended to
                    ' the same batch, so a trigger that runs is removed from the table in the same
                    ' execution.
                    writing = row.Item("QUERY").ToString.Replace(vbNewLine, ";" & vbNewLine)
                    writing = writing & ";DELETE FROM DELAYED_TRIGGERS WHERE UID=" & row.Item("UID").ToString & ";"
                    Using oCom As New SqlClient.SqlCommand(writing, cnSQL)
                        Try
                            oCom.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End Using
                Next
            End If

            ' Each .ssq script in the common update folder runs against the program's database and
            ' is then deleted, whether or not execution raised an error.
            For Each oFileInfo In updateCheck.GetFiles("*.ssq")
                streamer = File.OpenText(oFileInfo.FullName)
                writing = streamer.ReadToEnd.Replace(vbNewLine, ";" & vbNewLine)
                streamer.Close()

                Using oCom As New SqlClient.SqlCommand(writing, cnSQL)
                    Try
                        oCom.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End Using

                oFileInfo.Delete()
            Next

            trialMode = ""
            ' gloProgramMode has one slot per product, marked by the digits 1 to 4. A licensed
            ' product replaces its digit with a letter, and any digit left over becomes a blank
            ' further down.
            gloProgramMode = "1234"

            Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT * FROM [" & gloV6DBName & "].DBO.LICENSING", cnSQL)
                Try
                    Using dt As SqlDataReader = cmd.ExecuteReader
                        dblicensing.Load(dt)
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using

            ' Without licensing rows or a registered name, no slot can be filled, so the else
            ' branch goes straight to the licensing wizard.
            If dblicensing.Rows.Count > 0 And gloRegisteredName <> "" Then
                Dim modeString As Integer

                For Each row As DataRow In dblicensing.Rows

                    ' modeString is a setting ID for the demo lookup, and modeString - 7 is the
                    ' slot digit. Validator 9 maps to "2", EZ 8 to "1", Reports 10 to "3", and any
                    ' other product 11 to "4".
                    If row("SERIAL").ToString.Length > 2 Then
                        If row("PRODUCT").ToString.ToUpper.StartsWith("VALIDATOR") Then
                            modeString = 9
                        ElseIf row("PRODUCT").ToString.ToUpper.StartsWith("EZ") Then
                            modeString = 8
                        ElseIf row("PRODUCT").ToString.ToUpper.StartsWith("REPORTS") Then
                            modeString = 10
                        Else : modeString = 11
                        End If

                        ' A DEMO serial with no ACTIVATION_DATE skips this branch and is checked
                        ' by CheckAK like any other serial.
                        If row("SERIAL").ToString = "DEMO" And Not IsDBNull(row("ACTIVATION_DATE")) Then
                            trialMode = ""
                            ' The stored setting for this product must convert to the same date as
                            ' ACTIVATION_DATE, which ties the demo to its recorded start.
                            ' modeString is numeric, so only the database name is unquoted text in
                            ' this query.
                            Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT [Setting Value] FROM " & _
                                 gloPracticeListDBName & ".[dbo].[Practice Lst Setting] WHERE [User Code]='system1' AND [Setting ID]=" & _
                                modeString & " AND [Context]=0 AND [Sub Value]=0 AND [Type]=1", cnSQL)
                                Try
                                    Using rdr As SqlDataReader = cmd.ExecuteReader
                                        If rdr.HasRows Then
                                            rdr.Read()
                                            trialMode = rdr("Setting Value").ToString
                                        End If
                                        rdr.Close()
                                    End Using
                                Catch ex As SqlClient.SqlException
                                    MsgBox(ex.Message)
                                End Try
                            End Using

                            If trialMode = "" Then
                                MsgBox("Thank you for taking the time to evaluate " & row("PRODUCT").ToString & ". Your trial period has ended. Please contact the Lytec reseller you obtained this program from, or call SELRABEX directly at 800-555-0100 to obtain an activation key", , "Demo expired")
                            ElseIf Julian2Gregorian(trialMode) <> row("ACTIVATION_DATE") Then
                                MsgBox("Thank you for taking the time to evaluate " & row("PRODUCT").ToString & ". Your trial period has ended. Please contact the Lytec reseller you obtained this program from, or call SELRABEX directly at 800-555-0100 to obtain an activation key", , "Demo Invalid")
                            ElseIf DateDiff(DateInterval.Day, CDate(row("ACTIVATION_DATE")), Today) > 45 Then
                                MsgBox("Thank you for taking the time to evaluate " & row("PRODUCT").ToString & ". Your trial period has ended. Please contact the Lytec reseller you obtained this program from, or call SELRABEX directly at 800-555-0100 to obtain an activation key", , "Your 45 day period has expired")
                            Else
                                ' Days left are 45 minus days elapsed. For example, activation 10
                                ' days ago shows 35 days and sets the slot to "D".
                                MsgBox("Enjoy your evaluation of " & row("PRODUCT").ToString & ". You have " & 45 - DateDiff(DateInterval.Day, CDate(row("ACTIVATION_DATE")), Today) & " days left in your evaluation period. If you have any questions about how to use " & row("PRODUCT").ToString & " to make your life easier, contact your Lytec reseller, or SELRABEX directly at 800-555-0100", , "Thank You")
                                ' Replace converts the integer to its digit string. Once a digit
                                ' is replaced it no longer occurs in the string, so the first row
                                ' that fills a slot keeps it.
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "D")
                            End If

                        ElseIf CheckAK(gloRegisteredName, row("SERIAL").ToString, row("ACTIVATION_KEY").ToString, "") Then
                            If row("SERIAL").ToString.StartsWith("VL6") Then
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "L")
                            ElseIf row("SERIAL").ToString.StartsWith("VP6") Then
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "P")
                            ElseIf row("SERIAL").ToString.StartsWith("VS6") Then
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "S")
                            ElseIf row("SERIAL").ToString.StartsWith("VF6") Then
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "F")
                            ElseIf row("SERIAL").ToString.StartsWith("EZ") Then
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "F")
                            ElseIf row("SERIAL").ToString.StartsWith("RP") Then
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "A")
                                cmdReports.Tag = "Y"
                            End If
                        Else
                            If row("SERIAL").ToString.StartsWith("EZ") Then
                                gloProgramMode = gloProgramMode.Replace(modeString - 7, "P")
                            End If

                        End If

                    End If
                Next

            Else
                ' When this wizard returns OK, gloProgramMode is still all digits, so it blanks
                ' out to spaces and reaches the second wizard below.
                gloFormLoadModifier = "LICENSING"
                frmLicenseWizard.ShowDialog()
                If frmLicenseWizard.DialogResult = Windows.Forms.DialogResult.OK Then


                Else
                    Me.Close()
                    Exit Sub
                End If
            End If

            ' Unlicensed digits become spaces rather than being removed, so every slot keeps its
            ' position for the Substring checks that follow.
            gloProgramMode = gloProgramMode.Replace("1", " ")
            gloProgramMode = gloProgramMode.Replace("2", " ")
            gloProgramMode = gloProgramMode.Replace("3", " ")
            gloProgramMode = gloProgramMode.Replace("4", " ")

            If gloProgramMode.Trim = "" Then
                gloFormLoadModifier = "LICENSING"
                frmLicenseWizard.ShowDialog()
                ' A cleared gloFormLoadModifier means licensing was completed, and the loop runs
                ' again to reread LICENSING. A value still set means the wizard was abandoned.
                If gloFormLoadModifier <> "" Then
                    Me.Close()
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop

        ' The Reports slot can also enable the Reports button when the RP serial branch did not.
        If gloProgramMode.Substring(conReportsProMode, 1).Trim <> "" Then cmdReports.Tag = "Y"


        ' This loop repeats after each accepted upgrade, rereading settings and version, until the
        ' database reports a version at least gloConDBVersionThisExeUses.
        Do
            If cnSQL.State <> ConnectionState.Open Then

                Me.Close()
                Exit Sub
            End If

            Using cmd As New SqlClient.SqlCommand("SELECT * FROM Program_Settings", cnSQL)
                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        ' An empty Program_Settings table still yields a row with the table's
                        ' columns, all DBNull, so the item lookups below have columns to read.
                        tblSettings = New DataTable
                        tblSettings.Load(rdr)
                        If tblSettings.Rows.Count > 0 Then
                            rSettings = tblSettings.Rows(0)
                        Else
                            rSettings = tblSettings.NewRow
                        End If
                        rdr.Close()
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using

            Dim intVersion As Integer = 0

            ' class = 0 reads a database-level extended property. intVersion stays 0 when the
            ' property is missing or not numeric, which sends the code into the upgrade checks.
            Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT Value FROM sys.extended_properties WHERE class = 0 and name = 'DBVersion'", cnSQL)
                Try

                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        If rdr.HasRows Then
                            rdr.Read()
                            If IsNumeric(rdr.Item(0)) Then
                                intVersion = CInt(rdr.Item(0))
                            End If
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End Using

            If intVersion < gloConDBVersionThisExeUses Then
                ' A settings row with fewer than 43 columns comes from an older schema and forces
                ' the upgrade dialog. Otherwise column 34 is used as the stored version, and
                ' determineDatabaseVersion is consulted only when that column is null.
                If rSettings.ItemArray.Length < 43 Then
                    frmUpgradeDatabaseVersion.ShowDialog()
                    If frmUpgradeDatabaseVersion.DialogResult = DialogResult.OK Then

                    Else
                        Me.Close()
                        Exit Sub
                    End If
                ElseIf IsDBNull(rSettings.Item(34)) Then


                    If determineDatabaseVersion() < gloConDBVersionThisExeUses Then
                        frmUpgradeDatabaseVersion.ShowDialog()
                        If frmUpgradeDatabaseVersion.DialogResult = DialogResult.OK Then

                        Else
                            Me.Close()
                            Exit Sub
                        End If
                    Else
                        Exit Do
                    End If

                ElseIf rSettings.Item(34) < gloConDBVersionThisExeUses Then
                    frmUpgradeDatabaseVersion.ShowDialog()
                    If frmUpgradeDatabaseVersion.DialogResult = DialogResult.OK Then
                    Else
                        Me.Close()
                        Exit Sub
                    End If
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If

        Loop

        Dim showloginresult As DialogResult


        Dim reg As Boolean = False

        ' Column 44 holds the encrypted system password. "EMPTY" means no password is set, so the
        ' session runs as SYSTEM without a login. An empty decryption result stops the program.
        Dim systemPassword As String = AES_Decrypt(rSettings.Item(44).ToString, gloAESPassword)
        Select Case systemPassword
            Case "EMPTY"
                gloCurrentUser = "SYSTEM"

            Case ""
                MsgBox("Your system password for the Validator database appears to have been tampered with. Please contact support for assistance")
                Me.Close()
                Exit Sub

            Case Else
                If Not modeFromArgs Then
                    showloginresult = frmLogin.ShowDialog

                    ' Yes from the login dialog opens the change-password dialog and then
                    ' continues startup. Any result other than Yes or OK closes the program.
                    If showloginresult = Windows.Forms.DialogResult.Yes Then
                        frmChangePassword.ShowDialog()
                    ElseIf showloginresult <> Windows.Forms.DialogResult.OK Then
                        Me.Close()
                        Exit Sub
                    End If
                End If

        End Select

        ' With the Validator slot licensed, at least one CARRIER_SETTINGS row is required.
        ' Otherwise the new-setup dialog must complete with OK before startup continues.
        If gloProgramMode.Substring(conValidatorMode, 1).Trim <> "" Then
            reg = False
            Using reader As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT * FROM CARRIER_SETTINGS", cnSQL)
                Try
                    Using sqlReader As SqlDataReader = reader.ExecuteReader
                        If sqlReader.HasRows Then reg = True
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using

            If reg = False Then
                If frmNewV6Setup.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Me.Close()
                    Exit Sub
                End If
            End If

        Else
            ShowValidatorMenus(False)
        End If

        If gloProgramMode.Substring(conEZPostMode, 1).Trim <> "" Then
            ShowEZPostMenus(True)
        Else
            ShowEZPostMenus(False)
        End If


        ShowButtons("H")

        tbrMain.Visible = True

        thisApp = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)

        strCurrentVersion = ExeVersionToStringForSorting(thisApp.FileVersion, ".")

        ' Update installers carry their version in the file name with underscore separators, and
        ' the running executable's version uses dots. Both go through the same sortable form so a
        ' string comparison orders them. Older or equal installers are deleted.
        For Each oFileInfo In updateCheck.GetFiles("V6UP*.exe")
            strToVersion = ExeVersionToStringForSorting(Me.GetStringVersion(oFileInfo.Name), "_")

            If strToVersion > strCurrentVersion Then
                ' A newer installer opens the updates form and ends Load at once, so the timers at
                ' the end are left off for this run.
                gloFormLoadModifier = "UPDATESFOUND"
                frmUpdates.Show()
                Exit Sub
            Else
                oFileInfo.Delete()
            End If
        Next

        ' Pending .sql files are left for frmUpdates, unlike the .ssq scripts that ran earlier.
        ' The modifier is cleared right after Show, so later code does not see "UPDATESFOUND".
        exeCounter = updateCheck.GetFiles("*.sql").Count
        If exeCounter > 0 Then
            gloFormLoadModifier = "UPDATESFOUND"
            frmUpdates.Show()
            gloFormLoadModifier = ""
        End If


        'Updates will be checked at most once per week
        If rSettings.Item(35).ToString = "" Then

            ' Column 35 holds the last check date and column 39 a date before which the form is
            ' not shown. With the last check 8 days ago, DateDiff gives 8 > 7 and the check
            ' proceeds; at exactly 7 days it does not.
            If rSettings.Item(39).ToString = "" Then
                frmUpdates.Show()
            ElseIf rSettings.Item(39) <= Today Then
                frmUpdates.Show()
            End If
        Else
            If DateDiff(DateInterval.Day, CDate(rSettings.Item(35)), Today) > 7 Then

                If rSettings.Item(39).ToString = "" Then
                    frmUpdates.Show()
                ElseIf rSettings.Item(39) <= Today Then
                    frmUpdates.Show()
                End If
            End If
        End If

        ' The new-item check timer runs only when Validator is licensed and settings column 5 is
        ' "1".
        If gloProgramMode.Substring(conValidatorMode, 1).Trim <> "" AndAlso rSettings.Item(5).ToString = "1" Then
            Me.tmrChecknew.Enabled = True
        End If

        ' Index 0 is the executable itself, so any added argument starts the auto-run timer,
        ' including one that only sets DBNAME.
        If UBound(ArgString) > 0 Then
            Me.tmrAutoRunTasks.Enabled = True
        End If
    End Sub

    ' Under Mono, Me.Close() inside frmMain_Load disposes the form while Show is still making it
    ' visible, so the program ends here as on Windows instead of failing on the disposed form.
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        ' The When filter swallows the exception only when this form is the disposed object. Other
        ' disposal errors still propagate.
        Try
            MyBase.SetVisibleCore(value)
        Catch ex As ObjectDisposedException When Me.IsDisposed
        End Try
    End Sub

End Class
