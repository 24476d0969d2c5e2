' Prepares the ERA autopost wizard when it opens. It builds the list of practices the current user
' may post to, reads the ERA posting options, and places the step group boxes and the check-detail
' panel. It also sets up the posting grid, and when a file path was passed in it goes straight to
' the preview. The practice arrays iPracticeUIDs and sPracticeDBNames run parallel to the
' cboPractices items, so index i means the same practice in all three. Opening a file here, or
' through the browse button, counts the checks, offers the split wizard for multi-check files,
' shows the preview, and then lets SelectPracticeFromNPI pick a practice from the payee NPI and
' address.
Imports System.IO
Imports System.Data.SqlClient

Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Practice unique IDs, parallel to sPracticeDBNames and cboPractices; the load code leaves the
    ''' last slot as an unused spare.
    ''' </summary>
    Dim iPracticeUIDs() As Int32
    Dim sPracticeDBNames() As String
    ''' <summary>
    ''' Set True only when ERA_OPTIONS has an IGNORECLPMATH column whose value reads "1"; it is
    ''' reset to False on each load pass.
    ''' </summary>
    Dim blnIgnoreCLPMath As Boolean
    ''' <summary>
    ''' Four-character rule string taken from ERA_SECONDARY; it is replaced by "YYYY" when there is
    ''' no options row or the value is not exactly four characters long.
    ''' </summary>
    Dim strSecondaryRules As String
    Dim blnPosted As Boolean
    ''' <summary>
    ''' The payee N3 and N4 lines are joined with a newline to form the ADDRESS key in
    ''' SelectPracticeFromNPI, and strNPI is the NPI key; nothing in this file assigns them.
    ''' </summary>
    Dim strPayeeN3 As String
    Dim strPayeeN4 As String
    Dim strNPI As String
    ''' <summary>
    ''' Folder of the last file picked through the browse button. While it is blank, the browse
    ''' reads BROWSE_PATH from ERA_OPTIONS instead.
    ''' </summary>
    Dim strERABrowsePath As String
    ''' <summary>
    ''' When blank, the open dialog's default extension falls back to ".era".
    ''' </summary>
    Dim strERABrowseExtension As String
    Dim strERAArchivePath As String
    Dim strERAArchiveExtension As String
    ''' <summary>
    ''' ENTRY_DATE_HANDLING from ERA_OPTIONS, or 0 when null; only the value 2 also loads
    ''' dtpDefaultEntryDate from DEFAULT_ENTRY_DATE.
    ''' </summary>
    Dim iDefaultEntryDate As Integer
    Dim dtpDefaultEntryDate As Date
    ''' <summary>
    ''' Runs the reload loop to fill practices and options, then applies the layout, moves the
    ''' labels onto the check panel, sets up the grid and, if given, opens the passed-in ERA file.
    ''' </summary>
    Private Sub frmAutopostWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        blnPosted = False
        ' The detail menu is shown only for the listed machine names combined with a user name
        ' ending in one of the listed suffixes.
        If (My.Computer.Name = "X201" Or My.Computer.Name = "XPS") AndAlso (My.User.Name.ToLower.EndsWith("devuser") Or My.User.Name.ToLower.EndsWith("testuser")) Then mnuShowDetail.Visible = True

        Dim strPracticeName As String = ""
        ' Permits a single schema repair of ERA_OPTIONS. A second failure shows a message instead
        ' of repairing again.
        Dim blnFirstGoaround As Boolean = True
        Dim iLyteCBillFlag As Byte
        ' In the normal case the body runs once and leaves at Exit While. It repeats only after
        ' the entry-date columns were added to ERA_OPTIONS, which is why every value and the
        ' practice combo are reset at the top.
        While True 'start of reload loop
            iLyteCBillFlag = 0
            strERABrowsePath = ""
            strERABrowseExtension = ""
            strERAArchivePath = ""
            strERAArchiveExtension = ""
            lblSomeAsjCodesWereMissing.Visible = False
            blnIgnoreCLPMath = False
            cboPractices.Items.Clear()
            Dim usrsToShow As New List(Of String)
            ' usr stays "SYSTEM", meaning no filtering, unless the user's LIMIT_EZPOST value is
            ' the string "True". In that case usr becomes the user code and the practices are
            ' limited to that user's EP permissions.
            Dim usr As String = "SYSTEM"
            If gloCurrentUser <> "SYSTEM" Then
                Using cmdLimitPermission As New SqlCommand("SELECT LIMIT_EZPOST FROM USERS WHERE USER_CODE=@USER_CODE",
                                                            cnSQL)
                    cmdLimitPermission.Parameters.AddWithValue("@USER_CODE", gloCurrentUser)
                    Try
                        Using rdrPermissions As SqlDataReader = cmdLimitPermission.ExecuteReader
                            Do While rdrPermissions.Read
                                If IsDBNull(rdrPermissions(0)) = False Then
                                    ' If several rows come back, any row equal to "True" switches
                                    ' on filtering.
                                    If rdrPermissions(0) = "True" Then usr = gloCurrentUser
                                End If
                            Loop
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        ' Leaving here skips the options read, the layout, the grid setup and the
                        ' passed-in file.
                        Exit Sub
                    End Try
                End Using
            End If


            If usr <> "SYSTEM" Then
                Using cmdGetUsersPermission As New SqlCommand("SELECT [PERMISSION_NAME],[PERMISSION_TYPE] FROM [USER_PERMISSIONS] WHERE [USER_CODE] = @USERCODE AND ([PERMISSION_TYPE] = 'EP')",
                                                                cnSQL)
                    cmdGetUsersPermission.Parameters.AddWithValue("@USERCODE", usr)
                    Try
                        Using rdrPermissions As SqlDataReader = cmdGetUsersPermission.ExecuteReader
                            Do While rdrPermissions.Read
                                ' Each EP permission name is compared later with practice database
                                ' names, so it acts as a database the user may post to.
                                usrsToShow.Add(rdrPermissions(0).ToString)
                            Loop
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End Using
            End If

            ' A blank character at conEZPostMode lists no practices and leaves both arrays holding
            ' only the empty spare slot. "S" reads ERA_PRACTICES. Any other character reads the
            ' practice list table, keeping only databases that exist on the server, sorted by
            ' practice name.
            ReDim iPracticeUIDs(0)
            ReDim sPracticeDBNames(0)
            ' conEZPostMode is a character position within gloProgramMode, and the character found
            ' there chooses the practice source.
            If gloProgramMode.Substring(conEZPostMode, 1).ToUpper <> " " Then
                If gloProgramMode.Substring(conEZPostMode, 1).ToUpper = "S" Then
                    Using cmdListPractices As New SqlCommand("Select * from [" & gloV6DBName & "].[dbo].[ERA_PRACTICES]",
                                                             cnSQL)
                        Try
                            Using rdrPractices As SqlDataReader = cmdListPractices.ExecuteReader
                                ReDim iPracticeUIDs(0)
                                ReDim sPracticeDBNames(0)
                                Do While rdrPractices.Read
                                    ' Append pattern: the match is written into the spare last
                                    ' slot, then both arrays grow by one. Example: two matching
                                    ' rows give arrays with UBound 2, slots 0 and 1 filled, slot 2
                                    ' empty, and two combo items.
                                    If usr = "SYSTEM" Or usrsToShow.Contains(rdrPractices("DB_Name").ToString) Then
                                        iPracticeUIDs(UBound(iPracticeUIDs)) = rdrPractices("Practice_UID")
                                        sPracticeDBNames(UBound(sPracticeDBNames)) = rdrPractices("DB_Name").ToString
                                        cboPractices.Items.Add(rdrPractices("DB_Name").ToString)
                                        ReDim Preserve iPracticeUIDs(UBound(iPracticeUIDs) + 1)
                                        ReDim Preserve sPracticeDBNames(UBound(sPracticeDBNames) + 1)
                                    End If
                                Loop
                                rdrPractices.Close()
                            End Using
                        Catch ex As Exception
                            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
                        End Try
                    End Using
                Else
                    Using cmdListPractices As New SqlCommand("Select * from " & gloPracticeListDBName & ".[dbo].[" & gloPracticeListTableName & "] WHERE Convert(nvarchar(250), [Database Name]) IN (SELECT NAME FROM master.dbo.sysdatabases) ORDER BY [PRACTICE NAME]",
                                                             cnSQL)
                        Try
                            Using rdrPractices As SqlDataReader = cmdListPractices.ExecuteReader
                                ReDim iPracticeUIDs(0)
                                ReDim sPracticeDBNames(0)
                                Do While rdrPractices.Read
                                    ' Uses the "Database Name" column when the table has one;
                                    ' otherwise the database name is taken from the UDL column
                                    ' through GetDBNameFromUDL.
                                    If ReaderColumnExists(rdrPractices, "Database Name") Then
                                        strPracticeName = rdrPractices("Database Name").ToString
                                    Else
                                        strPracticeName = GetDBNameFromUDL(rdrPractices("UDL").ToString)
                                    End If

                                    ' The same filter as the ERA_PRACTICES branch applies: SYSTEM
                                    ' sees every row, and a limited user sees only names in
                                    ' usrsToShow.
                                    If usr = "SYSTEM" Or usrsToShow.Contains(strPracticeName) Then
                                        iPracticeUIDs(UBound(iPracticeUIDs)) = rdrPractices("Unique ID")
                                        sPracticeDBNames(UBound(sPracticeDBNames)) = strPracticeName
                                        cboPractices.Items.Add(sPracticeDBNames(UBound(sPracticeDBNames)).ToString)
                                        ReDim Preserve iPracticeUIDs(UBound(iPracticeUIDs) + 1)
                                        ReDim Preserve sPracticeDBNames(UBound(sPracticeDBNames) + 1)
                                    End If
                                Loop
                                rdrPractices.Close()
                            End Using
                        Catch ex As Exception
                            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
                        End Try
                    End Using
                End If
            End If
            ' A single available practice is selected automatically; with none or several the user
            ' must choose.
            If cboPractices.Items.Count = 1 Then
                cboPractices.SelectedIndex = 0
            End If

            Using cmdERAOptions As New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_OPTIONS", cnSQL)
                Try
                    Using rdrERAOptions As SqlDataReader = cmdERAOptions.ExecuteReader
                        ' With no options row, the rules become "YYYY", the layout flag stays 0
                        ' and the entry-date fields keep their earlier values.
                        If rdrERAOptions.HasRows = True Then
                            rdrERAOptions.Read()
                            strSecondaryRules = rdrERAOptions("ERA_SECONDARY").ToString
                            If IsDBNull(rdrERAOptions("POSTING_LAYOUT")) = False Then
                                ' POSTING_LAYOUT chooses the step order below, and the value 1
                                ' puts practice selection first.
                                iLyteCBillFlag = CByte(rdrERAOptions("POSTING_LAYOUT"))
                            Else
                                iLyteCBillFlag = 0
                            End If
                            ' The inner Try guards the entry-date columns. If reading them throws
                            ' on the first pass, the reader is closed, ALTER TABLE adds both
                            ' columns, and Continue While rebuilds everything from the start. On a
                            ' later pass the message is shown and loading goes on.
                            Try
                                If IsDBNull(rdrERAOptions("ENTRY_DATE_HANDLING")) Then
                                    iDefaultEntryDate = 0
                                Else
                                    iDefaultEntryDate = CInt(rdrERAOptions("ENTRY_DATE_HANDLING"))
                                End If
                                If iDefaultEntryDate = 2 Then
                                    ' CDate on a null DEFAULT_ENTRY_DATE throws and lands in the
                                    ' Catch below, the same as a missing column.
                                    dtpDefaultEntryDate = CDate(rdrERAOptions("DEFAULT_ENTRY_DATE"))
                                End If
                            Catch ex As Exception
                                If blnFirstGoaround = True Then
                                    rdrERAOptions.Close()
                                    blnFirstGoaround = False
                                    Dim str As String = "ALTER TABLE dbo.ERA_OPTIONS ADD " & _
                                                        "ENTRY_DATE_HANDLING INTEGER, " & _
                                                        "DEFAULT_ENTRY_DATE DATETIME"
                                    cmdERAOptions.CommandText = str
                                    cmdERAOptions.Connection = cnSQL
                                    cmdERAOptions.ExecuteNonQuery()
                                    Continue While
                                Else
                                    MsgBox(ex.Message)
                                End If
                            End Try
                            ' IGNORECLPMATH is optional, so the column is checked for first to
                            ' avoid an exception on tables that lack it.
                            If FieldExistsInReader(rdrERAOptions, "IGNORECLPMATH") Then
                                If rdrERAOptions("IGNORECLPMATH").ToString = "1" Then
                                    blnIgnoreCLPMath = True
                                End If
                            End If
                        Else
                            strSecondaryRules = "YYYY"
                        End If
                        rdrERAOptions.Close()
                        ' Normal way out of the loop after one read, whether or not a row was
                        ' found.
                        Exit While
                    End Using
                Catch ex As SqlException
                    MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
                    Exit While
                End Try
            End Using
        End While 'end of reload loop
        ' Len of an unset string is 0, so a null or missing value also falls back to "YYYY".
        If Len(strSecondaryRules) <> 4 Then
            strSecondaryRules = "YYYY"
        End If
        ' Layout flag 1 places the practice box first at y=25 and the ERA box 65 lower at y=90.
        ' Any other value places the ERA box first at y=21 and the practice box at y=86, with step
        ' numbers swapped to match.
        If iLyteCBillFlag = 1 Then
            gbSelectPractice.Location = New Point(13, 25)
            gbSelectPractice.Text = "1. Select a Practice to post this ERA file to"
            gbSelectanERA.Location = New Point(13, 25 + 65)
            gbSelectanERA.Text = "2. Select an ERA File"

        Else
            gbSelectanERA.Location = New Point(13, 21)
            gbSelectanERA.Text = "1. Select an ERA File"
            gbSelectPractice.Location = New Point(13, 21 + 65)
            gbSelectPractice.Text = "2. Select a Practice to post this ERA file to"
        End If

        ' The labels are moved onto pnlCheck so that their Transparent back color shows the panel
        ' behind them.
        lblCheckAmount.Parent = Me.pnlCheck
        lblCheckAmount.BackColor = Color.Transparent
        lblCheckAmtlbl.Parent = Me.pnlCheck
        lblCheckAmtlbl.BackColor = Color.Transparent
        lblCheckDate.Parent = Me.pnlCheck
        lblCheckDate.BackColor = Color.Transparent
        lblCheckDatelbl.Parent = Me.pnlCheck
        lblCheckDatelbl.BackColor = Color.Transparent
        lblProcessDate.Parent = Me.pnlCheck
        lblProcessDate.BackColor = Color.Transparent
        lblProcessDatelbl.Parent = Me.pnlCheck
        lblProcessDatelbl.BackColor = Color.Transparent
        lblCheckNum.Parent = Me.pnlCheck
        lblCheckNum.BackColor = Color.Transparent
        lblCheckNumlbl.Parent = Me.pnlCheck
        lblCheckNumlbl.BackColor = Color.Transparent
        lblCheckPayeelbl.Parent = Me.pnlCheck
        lblCheckPayeelbl.BackColor = Color.Transparent
        lblCheckPayer.Parent = Me.pnlCheck
        lblCheckPayer.BackColor = Color.Transparent
        lblCheckPayerlbl.Parent = Me.pnlCheck
        lblCheckPayerlbl.BackColor = Color.Transparent
        lblCheckPayee.Parent = Me.pnlCheck
        lblCheckPayee.BackColor = Color.Transparent
        lblCheckPostAmt.Parent = Me.pnlCheck
        lblCheckPostAmt.BackColor = Color.Transparent
        lblCheckPostAmtlbl.Parent = Me.pnlCheck
        lblCheckPostAmtlbl.BackColor = Color.Transparent
        ' The welcome frame sits in view at x=10 while pnlCheck is moved far to the left at
        ' x=-1333, out of sight.
        fraWelcome.Left = 10
        pnlCheck.Left = -1333

        SetupFlexGrid()

        ' gloFormLoadModifier carries a file path to open at load. The existence check runs on
        ' WinPath of it, while the text box receives the value unchanged.
        If gloFormLoadModifier <> "" Then
            If System.IO.File.Exists(WinPath(gloFormLoadModifier)) Then
                txtERAFile.Text = gloFormLoadModifier

                Dim iNumChecks As Integer = CountCheckNumbers()

                ' No checks stops without a preview. More than one opens the split wizard, and
                ' cancelling it clears the file box.
                If iNumChecks = 0 Then
                    Exit Sub
                ElseIf iNumChecks > 1 Then
                    If frmERASplitWizard.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                        txtERAFile.Text = ""
                        Exit Sub
                    End If
                End If

                ' A practice is chosen only when the preview reports success.
                If ShowERAPreview() = True Then
                    SelectPracticeFromNPI()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets up 46 grid columns. Columns 6 to 18 are the visible posting columns; width 0 hides the
    ''' rest, which still receive header names so their cells can hold row data. Columns 40 and 41
    ''' get no header.
    ''' </summary>
    Private Sub SetupFlexGrid()
        With flxGrid
            .Cols = 46
            .ColWidth(0) = 0
            .ColWidth(1) = 0
            .ColWidth(2) = 0
            .ColWidth(3) = 0
            .ColWidth(4) = 0
            .ColWidth(5) = 0

            .ColWidth(6) = 500
            .ColWidth(7) = 1200
            .ColWidth(8) = 1500
            .ColWidth(9) = 300
            .ColWidth(10) = 1200
            .ColWidth(11) = 1200
            .ColWidth(12) = 1200
            .ColWidth(13) = 1200
            .ColWidth(14) = 1200
            .ColWidth(15) = 1200
            .ColWidth(16) = 1200
            .ColWidth(17) = 1000
            .ColWidth(18) = 4000
            .ColWidth(19) = 0
            .ColWidth(20) = 0
            .ColWidth(21) = 0
            .ColWidth(22) = 0
            .ColWidth(23) = 0
            .ColWidth(24) = 0
            .ColWidth(25) = 0
            .ColWidth(26) = 0
            .ColWidth(27) = 0
            .ColWidth(28) = 0
            .ColWidth(29) = 0
            .ColWidth(30) = 0
            .ColWidth(31) = 0
            .ColWidth(32) = 0
            .ColWidth(33) = 0
            .ColWidth(34) = 0
            .ColWidth(35) = 0
            .ColWidth(36) = 0
            .ColWidth(37) = 0
            .ColWidth(38) = 0
            .ColWidth(39) = 0 'highest item
            .ColWidth(40) = 0
            .ColWidth(41) = 0
            .ColWidth(42) = 0
            .ColWidth(43) = 0
            .ColWidth(44) = 0 ' hold for note code amount
            .ColWidth(45) = 0 'hold for control number

            .TextMatrix(0, 0) = "Type"
            .TextMatrix(0, 1) = "Bill #"
            .TextMatrix(0, 2) = "REF*6R"
            .TextMatrix(0, 3) = "ITEM"
            .TextMatrix(0, 4) = ""
            .TextMatrix(0, 5) = ""
            .TextMatrix(0, 6) = "Post"
            .TextMatrix(0, 7) = "Date"
            .TextMatrix(0, 8) = "Transaction Code"
            .TextMatrix(0, 9) = "..."
            .TextMatrix(0, 10) = "Charge(s)"
            .TextMatrix(0, 11) = "Patient Pd"
            .TextMatrix(0, 12) = "Primary Pd"
            .TextMatrix(0, 13) = "Secondary Pd"
            .TextMatrix(0, 14) = "Tertiary Pd"
            .TextMatrix(0, 15) = "Adjustments"
            .TextMatrix(0, 16) = "Balance"
            .TextMatrix(0, 17) = "Reason"
            .TextMatrix(0, 18) = "Note"
            .TextMatrix(0, 19) = "Pt Chgs"
            .TextMatrix(0, 20) = "Pt Pmts"
            .TextMatrix(0, 21) = "Pt Balance"
            .TextMatrix(0, 22) = "Secondary Code"
            .TextMatrix(0, 23) = "Claim Forward Info"
            .TextMatrix(0, 24) = "Posting Disposition"
            .TextMatrix(0, 25) = "Matching Disposition"
            .TextMatrix(0, 26) = "CLP02 code"
            .TextMatrix(0, 27) = "Print as Secondary"
            .TextMatrix(0, 28) = "Primary Insurance Code"
            .TextMatrix(0, 29) = "Primary Insurance Category 1"
            .TextMatrix(0, 30) = "Primary Insurance Category 2"
            .TextMatrix(0, 31) = "Primary Insurance Category 3"
            .TextMatrix(0, 32) = "CLP01"
            .TextMatrix(0, 33) = "PROVIDER CODE"
            .TextMatrix(0, 34) = "PATIENT NAME"
            .TextMatrix(0, 35) = "PATIENT INS ID"
            .TextMatrix(0, 36) = "Bill Charges"
            .TextMatrix(0, 37) = "PAYMENT CODE TYPEiR"
            .TextMatrix(0, 38) = "Bill Auto After Primary"
            .TextMatrix(0, 39) = "Highest Item"
            .TextMatrix(0, 42) = "Print"
            .TextMatrix(0, 43) = "Tertiary Code"
            .TextMatrix(0, 44) = "Note Code Amount"  'hold for code and amount
            .TextMatrix(0, 45) = "Claim Control Number"
        End With
    End Sub
    ''' <summary>
    ''' Chooses the start folder for the open dialog, lets the user pick an ERA file, and then
    ''' follows the same count, split, preview and practice-match sequence as the load path.
    ''' </summary>
    Private Sub cmdLookupERA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookupERA.Click
        Dim sInitialDir As String = ""

        ' The remembered folder from an earlier pick in this form wins; otherwise the BROWSE_PATH
        ' option is used.
        If strERABrowsePath = "" Then
            Using cmdGetERAOptions As New SqlCommand("SELECT BROWSE_PATH FROM " & gloV6DBName & ".DBO.ERA_OPTIONS", cnSQL)
                Try
                    Using rdrERAOptions As SqlDataReader = cmdGetERAOptions.ExecuteReader
                        If rdrERAOptions.HasRows = True Then
                            rdrERAOptions.Read()
                            sInitialDir = rdrERAOptions(0).ToString
                            rdrERAOptions.Close()
                        End If
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
        Else
            sInitialDir = strERABrowsePath
        End If

        With cdlOpen
            .CheckFileExists = True
            .CheckPathExists = True
            If strERABrowseExtension = "" Then
                .DefaultExt = ".era"
            Else
                .DefaultExt = strERABrowseExtension
            End If
            .Filter = "ERA Files (*.era, *.835)|*.era;*.835|Posted ERA Files (*.pst, *.posted)|*.pst;*.posted|All Files (*.*)|*.*"
            .Multiselect = False
            .Title = "Select an ERA file"
            ' A start folder is applied only when it exists, so a stale or blank path leaves the
            ' dialog's own default.
            If sInitialDir <> "" Then
                If Directory.Exists(sInitialDir) Then
                    .InitialDirectory = sInitialDir
                End If
            End If
        End With
        If cdlOpen.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Dir returns "" for a missing file, so a path is accepted only when it is non-empty and
        ' found on disk.
        If (cdlOpen.FileName = "") = False And (Dir(cdlOpen.FileName) = "") = False Then
            txtERAFile.Text = cdlOpen.FileName
            ' Remembers the folder so the next browse opens there without querying ERA_OPTIONS.
            strERABrowsePath = Path.GetDirectoryName(cdlOpen.FileName)

            Dim iNumChecks As Integer = CountCheckNumbers()

            If iNumChecks = 0 Then
                Exit Sub
            ElseIf iNumChecks > 1 Then
                If frmERASplitWizard.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    txtERAFile.Text = ""
                    Exit Sub
                End If
            End If

            If ShowERAPreview() = True Then
                SelectPracticeFromNPI()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks up a default practice in two tries: first by NPI and payee address, then by NPI alone.
    ''' Only the first returned row is checked, and its database name is searched in
    ''' sPracticeDBNames. Because the array is parallel to cboPractices, the index found selects the
    ''' combo item; with no match the current selection stays as it is.
    ''' </summary>
    Private Sub SelectPracticeFromNPI()
        Dim i As Integer

        Dim iPracticeIndex As Integer = -1
        Using cmdCheckDefaultPractices As New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_DEFAULT_PRACTICES WHERE NPI=@NPI AND ADDRESS=@ADDRESS",
                                                         cnSQL)
            cmdCheckDefaultPractices.Parameters.AddWithValue("@NPI", strNPI)
            ' The address key is the N3 line, a newline, then the N4 line, so a stored ADDRESS
            ' must use the same two-line form to match.
            cmdCheckDefaultPractices.Parameters.AddWithValue("@ADDRESS", strPayeeN3 & vbNewLine & strPayeeN4)
            Try
                Using rdrCheckDefaultPractices As SqlDataReader = cmdCheckDefaultPractices.ExecuteReader
                    If rdrCheckDefaultPractices.HasRows = True Then
                        rdrCheckDefaultPractices.Read()
                        ' Stopping at UBound-1 skips the empty spare slot. With no practices
                        ' UBound is 0, so the loop does not run.
                        For i = 0 To UBound(sPracticeDBNames) - 1
                            If sPracticeDBNames(i) = rdrCheckDefaultPractices("LYTECDBNAME").ToString Then
                                iPracticeIndex = i
                                Exit For
                            End If
                        Next i
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
                Exit Sub
            End Try
        End Using

        ' Second try by NPI alone, used when the address did not match or the matched database is
        ' not in this user's list.
        If iPracticeIndex = -1 Then
            Using cmdCheckDefaultPractices As New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_DEFAULT_PRACTICES WHERE NPI=@NPI",
                                                             cnSQL)
                cmdCheckDefaultPractices.Parameters.AddWithValue("@NPI", strNPI)
                Try
                    Using rdrCheckDefaultPractices As SqlDataReader = cmdCheckDefaultPractices.ExecuteReader
                        If rdrCheckDefaultPractices.HasRows = True Then
                            rdrCheckDefaultPractices.Read()
                            For i = 0 To UBound(sPracticeDBNames) - 1
                                If sPracticeDBNames(i) = rdrCheckDefaultPractices("LYTECDBNAME").ToString Then
                                    iPracticeIndex = i
                                    Exit For
                                End If
                            Next i
                        End If
                    End Using
                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
                    Exit Sub
                End Try
            End Using
        End If

        ' Selecting the index raises the combo's selection change just as a manual choice would.
        If iPracticeIndex > -1 Then
            cboPractices.SelectedIndex = iPracticeIndex
        End If
    End Sub
'============================================================================
' these controls are used on the other parts
'============================================================================
End Class
