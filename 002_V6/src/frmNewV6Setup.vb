' Runs a four-step setup wizard whose steps are panels moved into view by changing Left. The panel
' with a positive Left is the current step, and Next hides it at -1333 and shows the next one at
' 4. Step one chooses whether to import from an older install, and Load pre-fills that folder from
' fixed paths or the registry. Step two moves carriers between a master list and the chosen list,
' and step three walks the chosen carriers one at a time, keeping each carrier's edits in its
' ListViewItem subitems. Step four writes every chosen carrier to a SQL table, and because the
' subitem indices are one layout shared by ShowCarrierData, SaveCarrierData and SetupNewValidator,
' a change to one must be matched in the others.
Option Explicit On

Imports Microsoft.Win32

Partial Public Class frmNewV6Setup
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColumnHeader21 As ColumnHeader
    Friend WithEvents ColumnHeader22 As ColumnHeader
    Friend WithEvents ColumnHeader23 As ColumnHeader
    Friend WithEvents ColumnHeader24 As ColumnHeader
    Friend WithEvents ColumnHeader25 As ColumnHeader
    Friend WithEvents ColumnHeader26 As ColumnHeader
    Friend WithEvents ColumnHeader27 As ColumnHeader
    Friend WithEvents ColumnHeader28 As ColumnHeader
    Friend WithEvents ColumnHeader29 As ColumnHeader
    Friend WithEvents Label19 As Label
    Friend WithEvents progBar As ProgressBar

    ''' <summary>
    ''' Position in lsvCarriers of the carrier shown on the third panel; it is set to 0 on entering
    ''' that panel and advanced after each save, so it stays below lsvCarriers.Items.Count.
    ''' </summary>
    Dim iCurrentCarrier As Integer

    Private Sub cmdLookupValidator_Click(sender As System.Object, e As System.EventArgs) Handles cmdLookupValidator.Click
        With cdlOpen
            .Filter = "Carrier.dbf|Carrier.dbf"
            .DefaultExt = "*.dbf"
            .Title = "Please select the location where your Validator 5 program is located."
            .ShowDialog()
            ' An empty FileName, or one that no longer exists, leaves the folder box unchanged.
            If .FileName <> "" Then
                If IO.File.Exists(.FileName) Then
                    ' InStrRev gives the 1-based position of the last backslash, and using it as
                    ' the Substring length keeps that backslash; for "C:\V5\Carrier.dbf" the
                    ' position is 6, giving "C:\V5\".
                    txtValidatorFolder.Text = .FileName.Substring(0, InStrRev(.FileName, "\"))
                End If
            End If
        End With
    End Sub

    Private Sub cmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdd.Click
        ' Each pass moves the first selected item: a clone goes into the chosen list and the
        ' original is removed, which shrinks SelectedItems, so index 0 always points at the next
        ' one and the loop ends when none is left.
        Do Until lsvMCarriers.SelectedItems.Count = 0
            lsvCarriers.Items.Add(lsvMCarriers.SelectedItems(0).Clone)
            lsvMCarriers.SelectedItems(0).Remove()
        Loop
    End Sub

    Private Sub cmdRemove_Click(sender As System.Object, e As System.EventArgs) Handles cmdRemove.Click
        ' Same move in reverse, returning selected carriers to the master list; each one is
        ' appended after the items already there.
        Do Until lsvCarriers.SelectedItems.Count = 0
            lsvMCarriers.Items.Add(lsvCarriers.SelectedItems(0).Clone)
            lsvCarriers.SelectedItems(0).Remove()
        Loop
    End Sub

    Private Sub optNoOtherValidator_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optNoOtherValidator.CheckedChanged
        ' Disables every import control when no older install is used; on re-enable the date
        ' pickers follow their check boxes, matching the two handlers below, so a picker is not
        ' editable while its import is off.
        If optNoOtherValidator.Checked = True Then
            txtValidatorFolder.Enabled = False
            cmdLookupValidator.Enabled = False
            ckImportClaims.Enabled = False
            ckImportReports.Enabled = False
            dtpClaimsFrom.Enabled = False
            dtpReportsFrom.Enabled = False
        Else
            txtValidatorFolder.Enabled = True
            cmdLookupValidator.Enabled = True
            ckImportClaims.Enabled = True
            ckImportReports.Enabled = True
            If ckImportClaims.Checked = True Then
                dtpClaimsFrom.Enabled = True
            End If
            If ckImportReports.Checked = True Then
                dtpReportsFrom.Enabled = True
            End If
        End If
    End Sub

    Private Sub ckImportReports_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckImportReports.CheckedChanged
        ' The reports start date only matters when reports are imported; optNoOtherValidator's
        ' handler re-applies this rule when it re-enables the box.
        If ckImportReports.Checked = True Then
            dtpReportsFrom.Enabled = True
        Else
            dtpReportsFrom.Enabled = False
        End If

    End Sub

    Private Sub ckImportClaims_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckImportClaims.CheckedChanged
        ' Same rule for the claims start date.
        If ckImportClaims.Checked = True Then
            dtpClaimsFrom.Enabled = True
        Else
            dtpClaimsFrom.Enabled = False
        End If
    End Sub

    Private Sub frmNewV6Setup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim sRegData As String = ""
        Dim bSetupValidator As Boolean = False
        Dim oReg As RegistryKey
        ' The base, download and file folders are created first; the Exists checks skip folders
        ' already present.
        If Not IO.Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\")) Then IO.Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\"))
        If Not IO.Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\Downloads")) Then IO.Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\Downloads"))
        If Not IO.Directory.Exists(WinPath("C:\ProgramData\SELRABEX\V6\ANSIFiles")) Then IO.Directory.CreateDirectory(WinPath("C:\ProgramData\SELRABEX\V6\ANSIFiles"))
        ' Both import windows default to one calendar year before today.
        dtpClaimsFrom.Value = DateAdd(DateInterval.Year, -1, Today)
        dtpReportsFrom.Value = DateAdd(DateInterval.Year, -1, Today)
        ' Starts on the no-import option; setting Checked raises
        ' optNoOtherValidator_CheckedChanged, which disables the import controls until a probe
        ' below finds an install and selects the upgrade option instead.
        optNoOtherValidator.Checked = True
        'check if default validator 5 install folder has dbf files
        If IO.File.Exists(WinPath("C:\Program Files\Validator5\Carrier.dbf")) Then
            ' The three fixed folders are tried in order and the first holding Carrier.dbf wins;
            ' each hit returns at once, so later probes and the registry are skipped.
            optUpgradeValidator.Checked = True
            txtValidatorFolder.Text = "C:\Program Files\Validator5\"
            Exit Sub
        End If
        If IO.File.Exists(WinPath("C:\Program Files (x86)\Validator5\Carrier.dbf")) Then
            optUpgradeValidator.Checked = True
            txtValidatorFolder.Text = "C:\Program Files (x86)\Validator5\"
            Exit Sub
        End If
        If IO.File.Exists(WinPath("C:\Lytec\Validator5\Carrier.dbf")) Then
            optUpgradeValidator.Checked = True
            txtValidatorFolder.Text = "C:\Lytec\Validator5\"
            Exit Sub
        End If
        'no default validator folder exists, check registry for validator 5 install folder
        oReg = Registry.LocalMachine.OpenSubKey("Software\Electronic Claims\Application Settings", False)
        ' A missing key and a missing DataPath value both leave sRegData empty; the key is closed
        ' only when it was opened.
        If oReg Is Nothing Then
            sRegData = ""
        Else
            If oReg.GetValue("DataPath") Is Nothing Then
                sRegData = ""
            Else
                sRegData = oReg.GetValue("DataPath")
            End If
            oReg.Close()
        End If

        ' The per-user VirtualStore key is read only when the machine key gave no path; a machine
        ' path whose folder lacks CARRIER.DBF ends the search with the no-import option still
        ' selected.
        If sRegData <> "" Then
            If IO.Directory.Exists(WinPath(sRegData)) Then
                If IO.File.Exists(WinPath(EndingSlash(sRegData) & "CARRIER.DBF")) Then
                    optUpgradeValidator.Checked = True
                    txtValidatorFolder.Text = EndingSlash(sRegData)
                    Exit Sub
                End If
            End If
        Else
            ' Same DataPath lookup, in the current user's VirtualStore copy of the settings key.
            oReg = Registry.CurrentUser.OpenSubKey("Software\Classes\VirtualStore\MACHINE\SOFTWARE\Wow6432Node\Electronic Claims\Application Settings", False)

            If oReg Is Nothing Then
                sRegData = ""
            Else
                If oReg.GetValue("DataPath") Is Nothing Then
                    sRegData = ""
                Else
                    sRegData = oReg.GetValue("DataPath")
                End If
                oReg.Close()
            End If

            If sRegData <> "" Then
                If IO.Directory.Exists(WinPath(sRegData)) Then
                    If IO.File.Exists(WinPath(EndingSlash(sRegData) & "CARRIER.DBF")) Then
                        optUpgradeValidator.Checked = True
                        txtValidatorFolder.Text = EndingSlash(sRegData)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub cmdNext_Click(sender As System.Object, e As System.EventArgs) Handles cmdNext.Click
        ' Panels are tested in order and each branch exits, so only the first panel with a
        ' positive Left advances; a failed prequalifypanel check leaves the current panel in
        ' place.
        If Panel1.Left > 0 Then
            'first panel
            If prequalifypanel(1) = True Then
                Panel1.Left = -1333
                FillCarrierListBoxes() 'go out and generate a listview of carriers
                Panel2.Left = 4
            End If
            Exit Sub
        End If
        If Panel2.Left > 0 Then
            'second panel
            If prequalifypanel(2) = True Then
                ' Starts the walk at the first chosen carrier; prequalifypanel(2) has ensured at
                ' least one exists, so index 0 is valid.
                iCurrentCarrier = 0
                ShowCarrierData(iCurrentCarrier)
                Panel2.Left = -1333
                Panel3.Left = 4
            End If
            Exit Sub
        End If
        If Panel3.Left > 0 Then
            'third panel
            'save current carrier

            SaveCarrierData(iCurrentCarrier)

            'get next carrier
            If iCurrentCarrier = lsvCarriers.Items.Count - 1 Then
                ' Saving happens before the move, so the last carrier's edits are kept; with three
                ' carriers, indices 0 and 1 advance, and the save at index 2 switches to the
                ' summary panel and relabels Next as Finish, which the fourth-panel branch reads.
                Panel3.Left = -1333
                cmdNext.Text = "&Finish"
                Panel4.Left = 4
            Else
                ' Moves to the next carrier and loads its subitems into the same shared controls.
                iCurrentCarrier += 1

                ShowCarrierData(iCurrentCarrier)
            End If

            Exit Sub
        End If

        If Panel4.Left > 0 Then
            ' The button text doubles as the step state: SetupNewValidator turns Finish into OK
            ' when it completes, so the first click runs the setup and the next closes the form
            ' with DialogResult.OK.
            If cmdNext.Text = "&OK" Then
                'last alternative
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            ElseIf cmdNext.Text = "&Finish" Then
                'if folder was selected, do the conversion
                SetupNewValidator()

            End If
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Loads one chosen carrier's subitems into the step-three controls; the contact and name
    ''' fields (subitems 5 to 9) are only overwritten when the subitem holds text, so a blank
    ''' subitem keeps what the previous carrier showed, and SaveCarrierData then stores that
    ''' carried-over value for this carrier too.
    ''' </summary>
    Private Sub ShowCarrierData(iCarToShow As Integer)
        'get data for current carrier and populate controls

        'Try to default the information
        If lsvCarriers.Items(iCarToShow).SubItems(7).Text <> "" Then
            txtContact.Text = lsvCarriers.Items(iCarToShow).SubItems(7).Text
        End If

        If lsvCarriers.Items(iCarToShow).SubItems(9).Text <> "" Then
            txtContactEmail.Text = lsvCarriers.Items(iCarToShow).SubItems(9).Text
        End If

        If lsvCarriers.Items(iCarToShow).SubItems(8).Text <> "" Then
            txtContactPhone.Text = lsvCarriers.Items(iCarToShow).SubItems(8).Text
        End If
        If lsvCarriers.Items(iCarToShow).SubItems(6).Text <> "" Then
            txtFirstName.Text = lsvCarriers.Items(iCarToShow).SubItems(6).Text
        End If

        If lsvCarriers.Items(iCarToShow).SubItems(5).Text <> "" Then
            txtLastName.Text = lsvCarriers.Items(iCarToShow).SubItems(5).Text
        End If

        txtActivationKey.Text = lsvCarriers.Items(iCarToShow).SubItems(10).Text 'activationkey
        lblCarrierName.Text = lsvCarriers.Items(iCarToShow).SubItems(1).Text ''carname
        txtSubmitterID.Text = lsvCarriers.Items(iCarToShow).SubItems(3).Text
        ' A non-numeric test/production subitem falls back to index 0; a saved value is the combo
        ' index as text, e.g. "1".
        If IsNumeric(lsvCarriers.Items(iCarToShow).SubItems(11).Text) Then
            cboTestProd.SelectedIndex = CInt(lsvCarriers.Items(iCarToShow).SubItems(11).Text)
        Else
            cboTestProd.SelectedIndex = 0
        End If

        txtBBSLogin.Text = lsvCarriers.Items(iCarToShow).SubItems(14).Text
        ' Subitem 12 is converted directly, so it must hold a whole number within cboXmitMethod's
        ' items; it is set before the Select below, which picks the address by the new index.
        cboXmitMethod.SelectedIndex = CInt(lsvCarriers.Items(iCarToShow).SubItems(12).Text)

        ' Method 0 shows subitem 27, method 1 subitem 33 and any other method subitem 13;
        ' SetupNewValidator later writes 27 as FTP_ADDR, 33 as WEB_ADDR and, for method 2, 13 as
        ' BBSPHONE.
        Select Case cboXmitMethod.SelectedIndex
            Case 0 'email
                txtAddressOrPhone.Text = lsvCarriers.Items(iCarToShow).SubItems(27).Text
            Case 1 'browser
                txtAddressOrPhone.Text = lsvCarriers.Items(iCarToShow).SubItems(33).Text
            Case Else 'ftp & bbs
                txtAddressOrPhone.Text = lsvCarriers.Items(iCarToShow).SubItems(13).Text
        End Select

        txtBBSPass.Text = lsvCarriers.Items(iCarToShow).SubItems(15).Text
        ' Group status is derived, not stored: a blank first name selects index 0, any first name
        ' index 1.
        If txtFirstName.Text = "" Then
            cboGroupStatus.SelectedIndex = 0
        Else
            cboGroupStatus.SelectedIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Writes the step-three controls back into the subitems ShowCarrierData read, so the
    ''' ListViewItem holds the edits until SetupNewValidator runs; combo indexes are assigned to
    ''' Text and so kept as digits, e.g. production index 1 becomes "1".
    ''' </summary>
    Private Sub SaveCarrierData(iCarToSave As Integer)
        lsvCarriers.Items(iCarToSave).SubItems(10).Text = txtActivationKey.Text
        lsvCarriers.Items(iCarToSave).SubItems(7).Text = txtContact.Text
        lsvCarriers.Items(iCarToSave).SubItems(9).Text = txtContactEmail.Text
        lsvCarriers.Items(iCarToSave).SubItems(8).Text = txtContactPhone.Text
        lsvCarriers.Items(iCarToSave).SubItems(3).Text = txtSubmitterID.Text
        lsvCarriers.Items(iCarToSave).SubItems(6).Text = txtFirstName.Text
        lsvCarriers.Items(iCarToSave).SubItems(5).Text = txtLastName.Text
        lsvCarriers.Items(iCarToSave).SubItems(11).Text = cboTestProd.SelectedIndex
        ' The address goes back to the subitem ShowCarrierData reads for the chosen method.
        Select Case cboXmitMethod.SelectedIndex
            Case 0
                lsvCarriers.Items(iCarToSave).SubItems(27).Text = txtAddressOrPhone.Text
            Case 1
                lsvCarriers.Items(iCarToSave).SubItems(33).Text = txtAddressOrPhone.Text
            Case Else
                lsvCarriers.Items(iCarToSave).SubItems(13).Text = txtAddressOrPhone.Text
        End Select
        lsvCarriers.Items(iCarToSave).SubItems(14).Text = txtBBSLogin.Text
        lsvCarriers.Items(iCarToSave).SubItems(12).Text = cboXmitMethod.SelectedIndex
        lsvCarriers.Items(iCarToSave).SubItems(15).Text = txtBBSPass.Text
    End Sub

    ''' <summary>
    ''' Returns False after telling the user why, keeping the wizard on the current panel; panel 1
    ''' with the no-import option, and any panel number other than 1 or 2, pass.
    ''' </summary>
    Private Function prequalifypanel(ipanel As Integer) As Boolean
        'prequalify settings and such
        Dim sFldr As String
        Select Case ipanel
            Case 1 'qualify settings
                If optUpgradeValidator.Checked = True Then
                    If txtValidatorFolder.Text = "" Then
                        MsgBox("You must specify a folder where your existing Validator is located in order to proceed", MsgBoxStyle.OkOnly, "Unable to continue")
                        Return False
                    Else
                        If System.IO.Directory.Exists(WinPath(txtValidatorFolder.Text)) = False Then
                            MsgBox("The folder you specified as your existing Validator folder cannot be located", MsgBoxStyle.OkOnly, "Unable to continue")
                            Return False
                        Else
                            ' The folder must hold CARRIER.DBF, the same file Load and the browse
                            ' dialog look for.
                            sFldr = EndingSlash(txtValidatorFolder.Text)
                            If System.IO.File.Exists(WinPath(sFldr & "CARRIER.DBF")) = False Then
                                MsgBox("The folder you specified as your existing Validator folder does not contain any settings to import", MsgBoxStyle.OkOnly, "Unable to continue")
                                Return False
                            End If
                        End If
                    End If
                End If
            Case 2 'qualify dependencies
                ' At least one chosen carrier is required, which ShowCarrierData(0) relies on.
                If lsvCarriers.Items.Count < 1 Then
                    MsgBox("You must selected at least one carrier you would like to send claims to.", MsgBoxStyle.OkOnly, "Unable to continue")
                    Return False
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Writes each chosen carrier to CARRIER_SETTINGS (replacing a row of the same abbreviation),
    ''' showing progress, then turns Finish into OK.
    ''' </summary>
    Private Sub SetupNewValidator()
        Dim sSQL As String
        Dim sAddress As String

        ' Next and Back stay disabled while carriers are written so the wizard cannot move
        ' mid-run; only Next is re-enabled at the end.
        cmdNext.Enabled = False
        cmdBack.Enabled = False
        progBar.Minimum = 0
        ' Maximum equals the carrier count and each carrier adds one whether or not its insert
        ' succeeded, so the bar ends full; with no carriers both are 0.
        progBar.Maximum = lsvCarriers.Items.Count
        progBar.Value = 0
        progBar.Visible = True

        ' One batch per carrier: the DELETE clears any row with the same CAR_ABBR before the
        ' INSERT, so rerunning setup replaces rows instead of duplicating them, and ALL_PAYERS is
        ' written as the literal 0. Parameters are matched by name, so their order below need not
        ' follow the column list.
        sSQL = "DELETE FROM CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR;" & vbCrLf &
            "INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, AVAIL_FOR, CONTRACTOR, CONTACT_NM, EMAIL, CONTACT_PH, SUB_ID, SUB_FSNM, SUB_LSNM, TEST_PROD, X_METHOD, " &
            "CAR_PHONE, PASSWORD, MODEM_NAME, PORTSPEED, BBSPHONE, BBSUSERID, BBSUSERPW, BBSPW2, SCRIPT, PROTOCOL, EMULATION, FTP_TYPE, SFTP_ALGO, FTP_ADDR, FTP_PORT, " &
            "FTP_USER, FTP_PASS, FTP_UPPATH, FTP_DOWNPATH, WEB_ADDR, WEB_USER, WEB_PASS, SEGMENT, ELEMENT, SUBEL, UNWRAP, BLOCK, ZIP, ENCRYPT, RENAME, ALL_PAYERS, ACTKEY) " &
            "VALUES (@CAR_ABBR, @CAR_NAME, @AVAIL_FOR, @CONTRACTOR, @CONTACT_NM, @EMAIL, @CONTACT_PH, @SUB_ID, @SUB_FSNM, @SUB_LSNM, @TEST_PROD, @X_METHOD, " &
            "@CAR_PHONE, @PASSWORD, @MODEM_NAME, @PORTSPEED, @BBSPHONE, @BBSUSERID, @BBSUSERPW, @BBSPW2, @SCRIPT, @PROTOCOL, @EMULATION, @FTP_TYPE, @SFTP_ALGO, @FTP_ADDR, @FTP_PORT, " &
            "@FTP_USER, @FTP_PASS, @FTP_UPPATH, @FTP_DOWNPATH, @WEB_ADDR, @WEB_USER, @WEB_PASS, @SEGMENT, @ELEMENT, @SUBEL, @UNWRAP, @BLOCK, @ZIP, @ENCRYPT, @RENAME, 0, @ACTKEY)"

        For Each lsv As ListViewItem In lsvCarriers.Items
            lstStatus.Items.Add("Setting up carrier " & lsv.SubItems(0).Text & " (" & lsv.SubItems(1).Text & ")")
            lstStatus.SelectedIndex = lstStatus.Items.Count - 1
            ' Refresh repaints the status list now, since the loop runs on the UI thread and the
            ' list would otherwise stay unpainted until it ends.
            lstStatus.Refresh()

            ' A dial-up carrier's edited number is in subitem 13, next to the board phone of 20.
            sAddress = If(lsv.SubItems(12).Text = "2" AndAlso lsv.SubItems(13).Text <> "", lsv.SubItems(13).Text, lsv.SubItems(20).Text)
            ' E.g. method "2" with subitem 13 holding "X" sends "X" as BBSPHONE; method "2" with a
            ' blank subitem 13, or any other method, sends subitem 20.
            Using cmd As New SqlClient.SqlCommand(sSQL, cnSQL)
                With cmd.Parameters
                    .AddWithValue("@CAR_ABBR", lsv.SubItems(0).Text)
                    .AddWithValue("@CAR_NAME", lsv.SubItems(1).Text)
                    .AddWithValue("@AVAIL_FOR", lsv.SubItems(2).Text)
                    .AddWithValue("@SUB_ID", lsv.SubItems(3).Text)
                    .AddWithValue("@CONTRACTOR", lsv.SubItems(4).Text)
                    .AddWithValue("@SUB_LSNM", lsv.SubItems(5).Text)
                    .AddWithValue("@SUB_FSNM", lsv.SubItems(6).Text)
                    .AddWithValue("@CONTACT_NM", lsv.SubItems(7).Text)
                    .AddWithValue("@CONTACT_PH", lsv.SubItems(8).Text)
                    .AddWithValue("@EMAIL", lsv.SubItems(9).Text)
                    .AddWithValue("@ACTKEY", lsv.SubItems(10).Text)
                    ' SaveCarrierData stores the combo index as text, so "1" means P and anything
                    ' else, including blank, means T.
                    .AddWithValue("@TEST_PROD", If(lsv.SubItems(11).Text = "1", "P", "T"))
                    .AddWithValue("@X_METHOD", NumberOrNull(lsv.SubItems(12).Text))
                    .AddWithValue("@BBSUSERID", lsv.SubItems(14).Text)
                    .AddWithValue("@BBSUSERPW", lsv.SubItems(15).Text)
                    .AddWithValue("@CAR_PHONE", lsv.SubItems(16).Text)
                    .AddWithValue("@PASSWORD", lsv.SubItems(17).Text)
                    .AddWithValue("@MODEM_NAME", lsv.SubItems(18).Text)
                    .AddWithValue("@PORTSPEED", NumberOrNull(lsv.SubItems(19).Text))
                    .AddWithValue("@BBSPHONE", sAddress)
                    .AddWithValue("@BBSPW2", lsv.SubItems(21).Text)
                    .AddWithValue("@SCRIPT", lsv.SubItems(22).Text)
                    .AddWithValue("@PROTOCOL", NumberOrNull(lsv.SubItems(23).Text))
                    .AddWithValue("@EMULATION", NumberOrNull(lsv.SubItems(24).Text))
                    ' FTP_TYPE alone falls back to 0 instead of NULL when its subitem is not
                    ' numeric.
                    .AddWithValue("@FTP_TYPE", If(IsNumeric(lsv.SubItems(25).Text), CInt(lsv.SubItems(25).Text), 0))
                    .AddWithValue("@SFTP_ALGO", NumberOrNull(lsv.SubItems(26).Text))
                    .AddWithValue("@FTP_ADDR", lsv.SubItems(27).Text)
                    .AddWithValue("@FTP_PORT", lsv.SubItems(28).Text)
                    .AddWithValue("@FTP_USER", lsv.SubItems(29).Text)
                    .AddWithValue("@FTP_PASS", lsv.SubItems(30).Text)
                    .AddWithValue("@FTP_UPPATH", lsv.SubItems(31).Text)
                    .AddWithValue("@FTP_DOWNPATH", lsv.SubItems(32).Text)
                    .AddWithValue("@WEB_ADDR", lsv.SubItems(33).Text)
                    .AddWithValue("@WEB_USER", lsv.SubItems(34).Text)
                    .AddWithValue("@WEB_PASS", lsv.SubItems(35).Text)
                    .AddWithValue("@SEGMENT", NumberOrNull(lsv.SubItems(36).Text))
                    .AddWithValue("@ELEMENT", NumberOrNull(lsv.SubItems(37).Text))
                    .AddWithValue("@SUBEL", NumberOrNull(lsv.SubItems(38).Text))
                    .AddWithValue("@UNWRAP", NumberOrNull(lsv.SubItems(39).Text))
                    .AddWithValue("@BLOCK", NumberOrNull(lsv.SubItems(40).Text))
                    ' The master list's zip, encryption and rename profiles (FillCarrierListBoxes).
                    .AddWithValue("@ZIP", lsv.SubItems(41).Text)
                    .AddWithValue("@ENCRYPT", lsv.SubItems(42).Text)
                    .AddWithValue("@RENAME", lsv.SubItems(43).Text)
                End With
                ' Only a SqlException is caught: it is shown, noted in the status list, and the
                ' loop goes on to the next carrier; any other exception ends the method here.
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqlClient.SqlException
                    MsgBox(ex.Message)
                    lstStatus.Items.Add("Carrier " & lsv.SubItems(0).Text & " was not set up.")
                End Try
            End Using
            progBar.Value += 1
        Next

        If optUpgradeValidator.Checked AndAlso (ckImportClaims.Checked OrElse ckImportReports.Checked) Then
            Throw New NotImplementedException("Start-up: first-run setup (import claims and reports from the older Validator)")
        End If

        ' Relabelling Next as OK is what lets cmdNext_Click close the form on the next click.
        lstStatus.Items.Add("Setup is complete. Click OK to start using the program.")
        lstStatus.SelectedIndex = lstStatus.Items.Count - 1
        cmdNext.Text = "&OK"
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Turns a numeric string into an Integer for the database and anything else, including blank,
    ''' into DBNull so the column gets NULL. CInt rounds halves to even, so "2.5" gives 2 and "3.5"
    ''' gives 4, and a numeric string beyond Integer's range makes CInt throw.
    ''' </summary>
    Private Function NumberOrNull(ByVal sValue As String) As Object
        If IsNumeric(sValue) Then Return CInt(sValue)
        Return DBNull.Value
    End Function

End Class
