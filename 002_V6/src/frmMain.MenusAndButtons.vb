' Wires the main form's menus and toolbar buttons to the rest of the program. Menu clicks call
' ShowButtons, which picks the visible button strip and highlights the chosen menu. Button clicks
' open other forms, sometimes after setting shared global values such as gloFormLoadModifier or
' gloXmitMode for those forms to read. A button click and a timer tick both look for new claim
' files using the configured folder and file pattern; one file goes straight to the progress form
' and several go to a chooser form. The file also holds an FTP download routine, version-string
' padding helpers, and a probe that steps up the database schema level and stores it in
' PROGRAM_SETTINGS.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO

Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connects to the update server, lists its files, and downloads the first name ending in
    ''' ".txt" into the local data folder, then reads it in full. A failed connect or login ends the
    ''' routine quietly, with no message to the user.
    ''' </summary>
    Friend Sub CheckForUpdates()

        Dim objFTP As New Rebex.Net.Ftp
        ' The update server's address is a setting of the start command's environment,
        ' V6_UPDATE_SERVER=host[:port] (a try points it at 127.0.0.1); unset, the shipped one.
        Dim strServer() As String = Split(If(Environment.GetEnvironmentVariable("V6_UPDATE_SERVER"), "ftp.updates.example:21"), ":")

        Try
            ' The port comes from the part after the colon. A setting with no colon gives UBound
            ' 0, so port 21 is used. "host:2121" splits into two parts and Val turns "2121" into
            ' 2121. A non-numeric port part becomes 0 through Val.
            objFTP.Connect(strServer(0), If(UBound(strServer) > 0, CInt(Val(strServer(1))), 21))
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            objFTP.Login("updateuser", "PASSWORD_PLACEHOLDER")
        Catch ex As Exception
            Exit Sub
        End Try
        ' GetNameList returns the remote file names, and the loop below walks them in the order
        ' listed.
        Dim strFiles() As String = objFTP.GetNameList

        For f = 0 To UBound(strFiles)

            ' The suffix test is case-sensitive, so a name ending ".TXT" is passed over.
            If strFiles(f).EndsWith(".txt") Then

                Dim strBaseFolder As String = Path.GetFullPath(WinPath("C:\ProgramData\SELRABEX\V6\"))
                ' Path.Combine returns the second argument alone when it is rooted, and
                ' GetFullPath resolves any ".." parts. The result is therefore the real target
                ' folder of the remote name, not just text joined onto the base.
                Dim strLocalPath As String = Path.GetFullPath(Path.Combine(strBaseFolder, strFiles(f)))

                ' Names that resolve outside the base folder are skipped and the scan moves on.
                ' For example, "..\a.txt" resolves to the parent folder, fails the prefix test,
                ' and is not downloaded. The compare ignores case because Windows paths do.
                If Not strLocalPath.StartsWith(strBaseFolder, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If

                ' Downloads the accepted remote name to the resolved local path inside the base
                ' folder.
                objFTP.GetFile(strFiles(f), strLocalPath)

                Dim strStreamReader As StreamReader = File.OpenText(strLocalPath)

                Dim strLines As String

                strLines = strStreamReader.ReadToEnd()


                ' Stops after the first accepted .txt file, so later names in the list are never
                ' downloaded.
                Exit For

            End If


        Next

    End Sub

    ''' <summary>
    ''' Shows or hides the ERA menu and the ERA toolbar buttons together, as one group, according to
    ''' blnShow.
    ''' </summary>
    Private Sub ShowEZPostMenus(ByVal blnShow As Boolean)

        '' V6 = SHOW/HIDE
        ''EZPOST = SHOW/HIDE
        mnuERAs.Visible = blnShow


        '' Cases if we should show/hide the Automated Posting wizard 

        If gloProgramMode.Substring(conEZPostMode, 1) <> "S" And gloProgramMode.Substring(conEZPostMode, 1) <> "D" Then
            cmdPractices.Visible = False
        Else
            cmdPractices.Visible = blnShow
        End If


        cmdERAs.Visible = blnShow
        cmdERAOptions.Visible = blnShow
        cmdERAReasonCodes.Visible = blnShow
        cmdLicensing.Visible = blnShow
        cmdPractices.Visible = blnShow

    End Sub

    ''' <summary>
    ''' Toggles the claims, eligibility and reports menus and their claim, eligibility and
    ''' transmission buttons as one group. Unlike ERAONLYMODE, it leaves mnuSettings untouched.
    ''' </summary>
    Private Sub ShowValidatorMenus(ByVal blnShow As Boolean)

        '' VALIDATOR MENUS SHOW/HIDE

        ''MENU BUTTONS ON TOOBAR
        mnuClaims.Visible = blnShow
        mnuEligibility.Visible = blnShow
        mnuReports.Visible = blnShow

        ''NEW BUTTONS ON TOOLBAR
        cmdProcessNew.Visible = blnShow
        cmdProcessHold.Visible = blnShow
        cmdProcessPrevious.Visible = blnShow
        cmdCarrierSettings.Visible = blnShow
        cmdEligibility.Visible = blnShow
        cmdEligibilityFTP.Visible = blnShow
        cmdEligibilitySetup.Visible = blnShow
        cmdOptions.Visible = blnShow
        cmdMail.Visible = blnShow
        cmdSend.Visible = blnShow
        cmdFTP.Visible = blnShow
        cmdTerminal.Visible = blnShow


    End Sub

    ''' <summary>
    ''' Puts the form into a reduced layout. It hides every claims, eligibility, reports and
    ''' settings menu and their buttons, decides whether cmdPractices shows, and sets the window
    ''' title.
    ''' </summary>
    Private Sub ERAONLYMODE()

        mnuClaims.Visible = False
        mnuEligibility.Visible = False
        mnuReports.Visible = False
        mnuSettings.Visible = False
        cmdProcessNew.Visible = False
        cmdProcessHold.Visible = False
        cmdProcessPrevious.Visible = False
        cmdCarrierSettings.Visible = False
        cmdEligibility.Visible = False
        cmdEligibilityFTP.Visible = False
        cmdEligibilitySetup.Visible = False
        cmdOptions.Visible = False
        cmdMail.Visible = False
        cmdSend.Visible = False
        cmdFTP.Visible = False
        cmdTerminal.Visible = False

        ' The mode character at position conEZPostMode is upper-cased before the compare, so "s"
        ' and "S" both show cmdPractices, and any other character hides it.
        If gloProgramMode.Substring(conEZPostMode, 1).ToUpper <> "S" Then
            cmdPractices.Visible = False
        Else
            cmdPractices.Visible = True
        End If


        Text = "EZ Post Automatic ERA Posting for Lytec "


    End Sub

    Private Sub mnuCarrierOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmCarrierOptions.Show()

    End Sub

    Private Sub mnuRemoteAssistance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoteAssistance.Click
        frmRemoteAssist.Show()

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the options form closes, so the check below runs afterwards. The
    ''' home button bar is refreshed only when Home is the highlighted menu, which is detected
    ''' through the LightSteelBlue back colour that ShowButtons sets.
    ''' </summary>
    Private Sub mnuProgramOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmProgramOptions.ShowDialog()
        If mnuHome.BackColor = Color.LightSteelBlue Then
            ShowButtons("H")
        End If

    End Sub

    Private Sub cmdMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMail.Click
        ' Setting MdiParent before Show makes the mail form open as a child window inside this
        ' form.
        frmMail.MdiParent = Me
        frmMail.Show()
    End Sub

    Private Sub cmdERAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdERAs.Click
        gloFormLoadModifier = ""
        frmERAAutopostWizard.lblMailUID.Text = ""
        frmERAAutopostWizard.Show()
    End Sub

    Private Sub mnuClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClaims.Click
        ShowButtons("C")

    End Sub

    Private Sub mnuReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports.Click
        ShowButtons("R")

    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click

        ShowButtons("S")

    End Sub

    Private Sub cmdOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOptions.Click
        frmProgramOptions.Show()

    End Sub

    Private Sub cmdCarrierSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCarrierSettings.Click
        frmCarrierOptions.Show()

    End Sub

    Private Sub cmdERAReasonCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdERAReasonCodes.Click
        frmERAReasonCodes.Show()

    End Sub

    Private Sub cmdLicensing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLicensing.Click
        ' The load modifier is set before the wizard opens modally. Only an OK result leads to the
        ' prompt, and only a Yes answer closes the main form.
        gloFormLoadModifier = "LICENSING"
        If frmLicenseWizard.ShowDialog = Windows.Forms.DialogResult.OK Then
            If MsgBox("You have changed the licensing for this program, and those changes will take effect the next time you open the program. Would you like to close the program now?", vbYesNo, "Close Program Now?") = MsgBoxResult.Yes Then Close()
        End If

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        Windows.Forms.Help.ShowHelp(Me, "V6.chm", HelpNavigator.TableOfContents)

    End Sub

    Private Sub cmdERAOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdERAOptions.Click
        frmERAOptions.Show()

    End Sub

    Private Sub mnuCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckForUpdates.Click
        frmUpdates.Show()

    End Sub

    Private Sub cmdPractices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPractices.Click
        frmPractices.Show()

    End Sub

    ''' <summary>
    ''' Three checks run in order: the path is set, the path exists, and the file pattern is set.
    ''' Each failing check shows its own message and stops, so GetFiles below never runs with an
    ''' empty or missing folder.
    ''' </summary>
    Private Sub cmdProcessNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcessNew.Click

        If rSettings("New_Claims_Data_Path").ToString = "" Then
            MsgBox("There was no data path specified for Validator to look for new files created by Lytec. You must first go into Settings\Program Options and specify the folder where Validator can expect to find claim files from Lytec.", vbOKOnly, "No Claims Path Specified")
            Exit Sub
        End If

        If Not Directory.Exists(WinPath(rSettings("New_Claims_Data_Path").ToString)) Then
            MsgBox("The data path specified for Validator to look for new files created by Lytec does not exist on this machine. You must first go into Settings\Program Options and specify the folder where Validator can expect to find claim files from Lytec. If Validator is being used on more than one workstation, you should specify a path that is the same for all computers, such as a mapped shared drive letter, or a shared folder on the server.", vbOKOnly, "Invalid Claims Path Specified")
            Exit Sub
        End If

        If rSettings("New_Claims_Data_Filename").ToString = "" Then
            MsgBox("There is no file name specified for new claim files printed from Lytec. Please first go into Settings\Program Options and specify the file name that your Validator claim files are printed to.", vbOKOnly, "No New Claim File Name Specified")
            Exit Sub
        End If

        Dim strPath As DirectoryInfo
        Dim aryFiles() As FileInfo

        strPath = New DirectoryInfo(WinPath(rSettings("New_Claims_Data_Path").ToString))


        ' The file name setting is used as a GetFiles search pattern. A wildcard such as "*.txt"
        ' can match several files, while a plain name matches at most one.
        aryFiles = strPath.GetFiles(rSettings("New_Claims_Data_Filename").ToString)

        Dim lvwi As ListViewItem
        Dim fi, fi2 As FileInfo
        ' The match count picks the path taken: zero shows a message, one goes straight to
        ' frmCheckingProgress, and more than one fills the chooser list.
        Select Case aryFiles.Count
            Case 0
                MsgBox("No new claim files were found in the specified folder of " & rSettings("New_Claims_Data_Path").ToString & ". The new claims feature will pick up claims files 'printed' from Lytec using the Validator's 'eclaims' form. Please check to ensure you have printed claims already from Lytec before attempting to process new claim files.", vbOKOnly, "No Files Found")
            Case 1
                fi = aryFiles(0)
                ' ReDim with upper bound 1 makes a two-slot array whose index 0 stays empty. The
                ' single file is stored at index 1, so a match named claims.txt ends up as its
                ' full path in aNewClaimFilesToProcess(1).
                ReDim aNewClaimFilesToProcess(1)
                aNewClaimFilesToProcess(1) = fi.FullName
                frmCheckingProgress.Show()
            Case Is > 1
                frmNewFiles.lsvNewFilesFound.Items.Clear()
                For Each fi2 In aryFiles
                    lvwi = New ListViewItem
                    ' A new ListViewItem starts with one subitem, its own text. The loop adds
                    ' blanks until there are three, so indexes 0 to 2 exist for name, size and
                    ' date.
                    Do While lvwi.SubItems.Count <= 2
                        lvwi.SubItems.Add("")
                    Loop
                    lvwi.Text = fi2.Name
                    ' Subitem 0 is the item's text, so this sets the same value as the line above.
                    lvwi.SubItems(0).Text = fi2.Name
                    ' The file length in bytes and the last-write time are turned into text by
                    ' implicit conversion when assigned.
                    lvwi.SubItems(1).Text = fi2.Length
                    lvwi.SubItems(2).Text = fi2.LastWriteTime
                    frmNewFiles.lsvNewFilesFound.Items.Add(lvwi)
                Next
                ' The chooser opens modally, so this handler waits until the user closes it.
                frmNewFiles.ShowDialog()
        End Select


    End Sub

    Private Sub ERAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuERAs.Click
        ShowButtons("E")

    End Sub

    Private Sub cmdProcessPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcessPrevious.Click
        frmPreviousFiles.Show()

    End Sub

    Private Sub mnuHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHome.Click
        ShowButtons("H")
    End Sub

    ''' <summary>
    ''' Shows the button bar of the chosen menu ("H" home, "C" claims, "R" reports, "S" settings,
    ''' "E" ERAs, "EL" eligibility) under the main bar, and highlights that menu.
    ''' </summary>
    Private Sub ShowButtons(ByVal strMenu As String)
        ' At most one strip is visible after the call: "C", "S", "E" and "EL" each show their own
        ' strip. "H" and "R" have no strip here, so all four are hidden.
        tbrClaims.Visible = (strMenu = "C")
        tbrSettings.Visible = (strMenu = "S")
        tbrERAs.Visible = (strMenu = "E")
        tbrEligibility.Visible = (strMenu = "EL")

        ' IIf evaluates both colours and returns an Object that is converted on assignment.
        ' Exactly the matching menu gets LightSteelBlue, and the rest get Color.Empty, which
        ' returns them to the default background. mnuProgramOptions_Click relies on this colour to
        ' tell that Home is current.
        mnuHome.BackColor = IIf(strMenu = "H", Color.LightSteelBlue, Color.Empty)
        mnuClaims.BackColor = IIf(strMenu = "C", Color.LightSteelBlue, Color.Empty)
        mnuReports.BackColor = IIf(strMenu = "R", Color.LightSteelBlue, Color.Empty)
        mnuSettings.BackColor = IIf(strMenu = "S", Color.LightSteelBlue, Color.Empty)
        mnuERAs.BackColor = IIf(strMenu = "E", Color.LightSteelBlue, Color.Empty)
        mnuEligibility.BackColor = IIf(strMenu = "EL", Color.LightSteelBlue, Color.Empty)
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        ' The value is set only while Show runs, which is when the form's Load event fires on its
        ' first show. It is cleared straight after, so later openings from elsewhere see an empty
        ' modifier.
        gloFormLoadModifier = "MAINMENU"
        frmStatus.Show()
        gloFormLoadModifier = ""
    End Sub

    Private Sub cmdFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFTP.Click
        ' Clears the transmission mode and carrier globals so the form opens with no carrier or
        ' mode left from an earlier task. cmdEligibilityFTP_Click instead sets the mode to "EM"
        ' before opening the same form.
        gloXmitMode = ""
        gloCurrentCarrierAbbr = ""
        gloCurrentCarrierName = ""
        frmFTP.Show()

    End Sub

    Private Sub cmdTerminal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTerminal.Click
        ' Same reset of the shared transmission mode and carrier globals as the FTP button, done
        ' here before the terminal form opens.
        gloXmitMode = ""
        gloCurrentCarrierAbbr = ""
        gloCurrentCarrierName = ""
        frmTerminal.Show()

    End Sub

    Private Sub ToolStripButton1_Click_6(ByVal sender As System.Object, ByVal e As System.EventArgs)

        frmNewV6Setup.ShowDialog()

    End Sub


    ''' <summary>
    ''' Left-pads each part of the version to four digits and rejoins the parts with "." whatever
    ''' the input separator was. This makes ordinary string comparison agree with numeric order. For
    ''' example, "6.2.15" becomes "0006.0002.0015", which sorts after "0006.0002.0009". An empty
    ''' part becomes "0000", and parts of four or more characters are left as they are.
    ''' </summary>
    Friend Function ExeVersionToStringForSorting(ByVal strVersion As String, ByVal strSeparator As String) As String

        Dim strArrVersion() As String = Split(strVersion, strSeparator)

        Dim intCounter As Integer
        For intCounter = 0 To UBound(strArrVersion)
            Select Case Len(strArrVersion(intCounter))
                Case 0
                    strArrVersion(intCounter) = "0000"
                Case 1
                    strArrVersion(intCounter) = "000" & strArrVersion(intCounter)
                Case 2
                    strArrVersion(intCounter) = "00" & strArrVersion(intCounter)
                Case 3
                    strArrVersion(intCounter) = "0" & strArrVersion(intCounter)
            End Select
        Next

        ExeVersionToStringForSorting = Join(strArrVersion, ".")

    End Function

    ''' <summary>
    ''' Names of 10 characters or fewer yield "0". Longer names lose their first five and last four
    ''' characters, and the rest is padded. For example, "V6up_6.2.15.exe" (15 characters) gives
    ''' "6.2.15.exe", then "6.2.15", then "0006.0002.0015".
    ''' </summary>
    Friend Function GetStringVersion(ByVal strFileName As String) As String
        'Checked format of the file
        If Len(strFileName) > 10 Then
            Dim strResult As String = strFileName.Substring(5)

            strResult = strResult.Substring(0, strResult.Length - 4)
            GetStringVersion = ExeVersionToStringForSorting(strResult, ".")
        Else
            GetStringVersion = "0"
        End If


    End Function


    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        frmAbout.Show()

    End Sub


    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Close()

    End Sub


    ''' <summary>
    ''' Works out the schema level by running probes in a fixed chain, starting from 1. Each probe
    ''' runs only when the level so far equals the number just below its own, so the first probe
    ''' that fails caps the result. A query error is shown in a message box and leaves the level
    ''' where it was. The final number is then written to PROGRAM_SETTINGS.
    ''' </summary>
    Public Function determineDatabaseVersion() As Integer


        determineDatabaseVersion = 1


        Dim strSQL As String


        '' Test 1
        ''V2 10/30/14 - Multi user

        strSQL = "SELECT [name] FROM syscolumns WHERE name = 'Reseller_Web'"
        ' The syscolumns probe matches a column named Reseller_Web in any table of the connected
        ' database, not in one named table.
        Using cmd As New SqlCommand(strSQL, cnSQL)

            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader

                    If rdr.HasRows = True Then
                        determineDatabaseVersion = 2
                    End If

                End Using

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End Using


        '' Test 2

        If determineDatabaseVersion = 2 Then

            strSQL = "SELECT * from MATRIX_4010P WHERE SEGINDEX=300"
            Using cmd As New SqlCommand(strSQL, cnSQL)
                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 3
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using

        End If

        If determineDatabaseVersion = 3 Then


            ' This probe works the other way from the rest: level 4 is reached when no CR1 row
            ' with qualifier LB exists. For example, a database with Reseller_Web and the SEGINDEX
            ' 300 row, but still holding that CR1/LB row, stops at 3.
            strSQL = "SELECT * from SEGMENTS_5010P WHERE SEGID='CR1' and Qualifier ='LB'"
            Using cmd As New SqlCommand(strSQL, cnSQL)
                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = False Then
                            determineDatabaseVersion = 4
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using


        End If


        ''Check for rename_ub04
        If determineDatabaseVersion = 4 Then

            strSQL = "SELECT [name] FROM syscolumns WHERE name = 'RENAME_UB04'"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 5
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End Using

        End If

        ''check for the valid_5010i table (2.5.0)
        If determineDatabaseVersion = 5 Then

            strSQL = "select name from sysobjects where name = 'VALID_5010I'"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 6
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End Using

        End If

        ''check for being able to delete transactions 
        If determineDatabaseVersion = 6 Then
            strSQL = "SELECT * from Segments_5010I WHERE Qualifier = '' AND UID = 8"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 7
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If

        ''support c$ in 4010?...
        If determineDatabaseVersion = 7 Then
            strSQL = "SELECT * from MATRIX_5010I WHERE FORMAT = 'NNNNNNNNN' AND ELEMENT_ID = 'N403'"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 8
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If


        If determineDatabaseVersion = 8 Then
            strSQL = "SELECT * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME = 'MAIL' and COLUMN_NAME='REPORT_BYTES'"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 9
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If

        'multi-mailbox support
        If determineDatabaseVersion = 9 Then
            ' sys.objects with type 'U' limits the match to user tables named MAILBOX_COLUMNS.
            strSQL = "SELECT * from sys.objects where type = 'U' and Name = 'MAILBOX_COLUMNS'"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 10
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If


        'multi-mailbox support
        If determineDatabaseVersion = 10 Then
            strSQL = "SELECT * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME = 'MAILBOX_FOLDERS' and COLUMN_NAME='FILTER_OPTIONS'"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 11
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If

        'backup logs...
        If determineDatabaseVersion = 11 Then
            strSQL = "select name from sysobjects where name = 'Backup_Logs'"
            Using cmd As New SqlCommand(strSQL, cnSQL)

                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader

                        If rdr.HasRows = True Then
                            determineDatabaseVersion = 12
                        End If

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using
        End If

        ' The UPDATE has no WHERE clause, so every row of PROGRAM_SETTINGS receives the computed
        ' level. The level is passed as a parameter rather than joined into the SQL text.
        strSQL = "UPDATE PROGRAM_SETTINGS SET DBVERSION=@DBVERSION"
        Using cmd As New SqlCommand(strSQL, cnSQL)
            cmd.Parameters.AddWithValue("@DBVERSION", determineDatabaseVersion)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' The timer is disabled first, so each enable yields a single check. This handler never
    ''' re-enables it.
    ''' </summary>
    Private Sub tmrChecknew_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrChecknew.Tick

        tmrChecknew.Enabled = False

        ' Uses the same three checks as cmdProcessNew_Click, but each exits silently, because no
        ' user asked for the check.
        If rSettings("New_Claims_Data_Path").ToString = "" Then
            Exit Sub
        End If

        If Not Directory.Exists(WinPath(rSettings("New_Claims_Data_Path").ToString)) Then
            Exit Sub
        End If

        If rSettings("New_Claims_Data_Filename").ToString = "" Then
            Exit Sub
        End If

        Dim strPath As DirectoryInfo
        Dim aryFiles() As FileInfo

        strPath = New DirectoryInfo(WinPath(rSettings("New_Claims_Data_Path").ToString))


        aryFiles = strPath.GetFiles(rSettings("New_Claims_Data_Filename").ToString)

        Dim lvwi As ListViewItem
        Dim fi, fi2 As FileInfo
        Select Case aryFiles.Count
            ' When no file matches, nothing happens and no message is shown, unlike the button
            ' handler.
            Case 0
            Case 1
                fi = aryFiles(0)
                ' Same two-slot layout as the button path: index 0 stays empty and the single
                ' match goes in index 1.
                ReDim aNewClaimFilesToProcess(1)
                aNewClaimFilesToProcess(1) = fi.FullName
                frmCheckingProgress.Show()
            Case Is > 1
                frmNewFiles.lsvNewFilesFound.Items.Clear()
                For Each fi2 In aryFiles
                    lvwi = New ListViewItem
                    Do While lvwi.SubItems.Count <= 2
                        lvwi.SubItems.Add("")
                    Loop
                    lvwi.Text = fi2.Name
                    lvwi.SubItems(0).Text = fi2.Name
                    lvwi.SubItems(1).Text = fi2.Length
                    lvwi.SubItems(2).Text = fi2.LastWriteTime
                    frmNewFiles.lsvNewFilesFound.Items.Add(lvwi)
                Next
                frmNewFiles.ShowDialog()
        End Select

    End Sub

    Private Sub cmdMailStatusCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMailStatusCodes.Click
        frmMailStatusCodes.Show()

    End Sub

    Private Sub ReportsProToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ''goes to reports pro
        frmReportsPro.Show()

    End Sub

    Private Sub ReportsProToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmReportsPro.Show()

    End Sub

    Private Sub TestEligibilityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ''test eligibility
        Process271Files()

    End Sub

    Private Sub TestBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'test backup
        frmBackup.Show()

    End Sub

    Private Sub mnuTestReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'to print
        frmReportsPro.Show()

    End Sub

    ''' <summary>
    ''' Builds one row per ERA_DATA record. Five extra columns split the payment by practice
    ''' pattern: each CASE yields PAYMENT_AMOUNT when the pattern matches and 0 otherwise. For
    ''' example, a row with pattern 'GI' and payment 50 gets GI_Pmt 50 and 0 in the other four.
    ''' </summary>
    Private Sub MakeXsdToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim strSQL As String = "SELECT [PAYER],[CHECK_NUMBER],[CHECK_AMOUNT],[CHECK_DATE],[PROCESS_DATE],[PATIENT_ACCOUNT],[PRACTICE_PATTERN],[CHARGE_AMOUNT],[PAYMENT_AMOUNT],"
        strSQL &= " CASE [PRACTICE_PATTERN] WHEN 'CV' then PAYMENT_AMOUNT ELSE 0 END as 'CV_Pmt',"
        strSQL &= " CASE [PRACTICE_PATTERN] WHEN 'IHGI' then PAYMENT_AMOUNT ELSE 0 END as 'IHGI_Pmt',"
        strSQL &= " CASE [PRACTICE_PATTERN] WHEN 'PPMG' then PAYMENT_AMOUNT ELSE 0 END as 'PPMG_Pmt',"
        strSQL &= " CASE [PRACTICE_PATTERN] WHEN 'GI' then PAYMENT_AMOUNT ELSE 0 END as 'GI_Pmt',"
        strSQL &= " CASE [PRACTICE_PATTERN] WHEN 'IHSD' then PAYMENT_AMOUNT ELSE 0 END as 'IHSD_Pmt'"
        strSQL &= " FROM [ERA_DATA] "


        Dim ds As DataSet


        Using da As New SqlDataAdapter(strSQL, cnSQL)

            'Create a DataSet object and fill it with data using the DataAdapter.
            ds = New DataSet()
            ' Filling the DataSet gives it the columns and types of the query result, which
            ' WriteXmlSchema then describes.
            da.Fill(ds)

        End Using

        ' Only the schema is written, not the data rows, to the fixed path returned by WinPath.
        ds.WriteXmlSchema(WinPath("C:\Temp\ERADATA.xsd"))

    End Sub

    Private Sub mnuTestReportAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'to print 
        frmReportsProAdmin.Show()
    End Sub

    Private Sub cmdReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReports.Click
        frmReportsPro.Show()
    End Sub

    ''' <summary>
    ''' The handler is tied to ButtonClick, so it fires for the main face of the split button only.
    ''' Drop-down items such as mnuBackupLog have their own handlers.
    ''' </summary>
    Private Sub cmdBackup_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdBackup.ButtonClick
        frmBackup.Show()
    End Sub

    Private Sub mnuBackupLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackupLog.Click
        frmBackupHistory.Show()
    End Sub

    Private Sub cmdEligibility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEligibility.Click
        frmEligibility.Show()
    End Sub

    Private Sub cmdEligibilitySetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEligibilitySetup.Click
        ' Set as an MDI child before Show so the carrier setup window opens inside this form, like
        ' the mail form.
        frmEligibilityCarriers.MdiParent = Me
        frmEligibilityCarriers.Show()
    End Sub

    Private Sub mnuEligibility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEligibility.Click
        ' "EL" is the only two-letter key ShowButtons accepts; it shows tbrEligibility and
        ' highlights mnuEligibility.
        ShowButtons("EL")
    End Sub

    Private Sub cmdEligibilityFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEligibilityFTP.Click
        'V6.FTP Form can be used in a number of different modes defined by the gloXMitMode string in modMain
        'EM represents the Task mode for doing EM 270/271 transactions
        gloXmitMode = "EM"
        ' The FTP form is shown after the mode is set, so it can read "EM" when it loads.
        frmFTP.Show()
    End Sub

End Class
