Imports V6
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>
''' Carrier options and the terminal through the program's own forms, behind the licence check
''' (Validator mode as a licensed frmMain leaves it), on the V6 database of the stand-in. The
''' carrier's BBS is a bash script behind socat that answers the prompts and runs Debian's lrzsz.
''' </summary>
<Collection("V6 database")>
Public Class CarrierTerminalTests
    Implements IDisposable

    Private ReadOnly sFolder As String = Path.Combine(Path.GetTempPath(), "v6term-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly sDownloads As String
    Private ReadOnly sBBS As String
    Private ReadOnly msgBoxes As New Boxes

    Private Shared ReadOnly Property frmCarrierOptions As frmCarrierOptions
        Get
            Return V6.My.MyProject.Forms.frmCarrierOptions
        End Get
    End Property

    Private Shared ReadOnly Property frmTerminal As frmTerminal
        Get
            Return V6.My.MyProject.Forms.frmTerminal
        End Get
    End Property

    Public Sub New(ByVal fixture As V6Database)
        cnSQL.ChangeDatabase(gloV6DBName)
        ' PAYER_IDS and MATRIX_5010P are not in this list, so the tests that use them delete their
        ' own 'ZZ' rows before they start.
        For Each sTable As String In {"CARRIER_SETTINGS", "FUTURE_PASSWORDS", "ClaimFiles", "OUTBOX", "HISTORY", "MAIL", "FTP_DOWNLOADS"}
            V6Database.Query("DELETE FROM " & sTable)
        Next
        ' These globals are shared by every test in the process, so each one is reset here rather
        ' than left as the previous test set it.
        gloProgramMode = " L  "
        gloXmitMode = ""
        gloCurrentCarrierAbbr = ""
        sDownloads = Path.Combine(sFolder, "downloads")
        sBBS = Path.Combine(sFolder, "bbs")
        Directory.CreateDirectory(sDownloads)
        Directory.CreateDirectory(sBBS)
        ' rSettings is the settings row the program reads. Changing the DataRow alters it in
        ' memory only and does not write it back to Program_Settings.
        rSettings = V6Database.Query("SELECT * FROM Program_Settings").Rows(0)
        ' The terminal and FTP tests look for received reports in this download folder, so column
        ' 1 of the settings row is pointed at it.
        rSettings(1) = sDownloads
        rSettings(13) = 10
    End Sub

    ''' <summary>
    ''' Any options, terminal, mail or FTP form a test left open is closed, so the next test's
    ''' My.Forms default instances are created fresh and load from the emptied tables.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        msgBoxes.Dispose()
        ' ToList takes a snapshot, because closing a form removes it from OpenForms and would
        ' change the collection during the loop.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf frm Is frmCarrierOptions OrElse TypeOf frm Is frmTerminal OrElse TypeOf frm Is frmMail OrElse TypeOf frm Is frmFTP Then frm.Close()
        Next
        ' Reading frmMail through My.Forms creates its default instance if none is open, so the
        ' import timer ends up disabled either way and cannot tick into the next test.
        V6.My.MyProject.Forms.frmMail.tmrImportNewReports.Enabled = False
        ' DoEvents lets pending close messages run before the temporary folder and the BBS files
        ' in it are deleted.
        Application.DoEvents()
        Directory.Delete(sFolder, True)
    End Sub

    ''' <summary>
    ''' The round trip is shown by a second Show. The first form was closed by OK, so My.Forms
    ''' builds a new instance that reads everything back from CARRIER_SETTINGS.
    ''' </summary>
    <Fact>
    Public Sub CarrierOptions_SettingsSavedAndShownAgain()
        ' A single carrier is inserted, so it is the one the form shows when it loads. Apply stays
        ' disabled until a control changes.
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, X_METHOD, FTP_TYPE, ALL_PAYERS) VALUES ('ZZ', 'Test Carrier', 0, 0, 0)")
        frmCarrierOptions.Show()
        Assert.Equal("ZZ", frmCarrierOptions.lblCarAbbr.Text)
        Assert.False(frmCarrierOptions.cmdApply.Enabled)
        With frmCarrierOptions
            .cboXmitMethod.SelectedIndex = 2
            .txtBBSPhone.Text = "5551212"
            .txtBBSLogin.Text = "SUB01"
            .txtBBSPassword.Text = "PW000001"
            ' Script entries read as abbreviation, tab, then name. FindString matches by prefix,
            ' so "BC" plus a tab picks the BC entry and not another that merely starts with BC.
            .cboBBSScript.SelectedIndex = .cboBBSScript.FindString("BC" & vbTab)
            .cboFileXFerProtocol.SelectedIndex = 3
            .ckRenameP.Checked = True
            .txtRenameP.Text = "CLAIMS.TXT"
            .optALLPayers.Checked = True
            Assert.True(.cmdApply.Enabled)
            ' OK both saves and closes the form. DoEvents lets the close finish before OpenForms
            ' is checked.
            .cmdOK.PerformClick()
        End With
        Application.DoEvents()
        Assert.False(Application.OpenForms.OfType(Of frmCarrierOptions).Any())

        Dim r As DataRow = V6Database.Query("SELECT * FROM CARRIER_SETTINGS WHERE CAR_ABBR='ZZ'").Rows(0)
        Assert.Equal(2, CInt(r("X_METHOD")))
        Assert.Equal("BC", r("SCRIPT"))
        Assert.Equal(3, CInt(r("PROTOCOL")))
        Assert.Equal("CLAIMS.TXT", r("RENAME"))
        Assert.Equal(1, CInt(r("ALL_PAYERS")))

        frmCarrierOptions.Show()
        With frmCarrierOptions
            Assert.Equal("5551212", .txtBBSPhone.Text)
            Assert.Equal("PW000001", .txtBBSPassword.Text)
            Assert.Equal("Y Modem", .cboFileXFerProtocol.Text)
            Assert.Equal("BC" & vbTab & "BLUE CROSS OF COLORADO", .cboBBSScript.Text)
            Assert.True(.ckRenameP.Checked)
            Assert.True(.optALLPayers.Checked)
            Assert.False(.cmdApply.Enabled)
        End With
        Assert.Empty(msgBoxes.Texts)
    End Sub

    ''' <summary>
    ''' frmMain's Carrier Settings button with no, one and three carriers: the form is still open
    ''' once the message loop has run past the payer-ID timer's interval.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub CarrierOptions_OpensFromTheMainWindowAndStaysOpen(ByVal iCarriers As Integer)
        ' When iCarriers is 0 the loop body never runs, so the form opens with an empty carrier
        ' list. Query takes its parameters as name and value pairs, giving Z1, Z2 and Z3.
        For i As Integer = 1 To iCarriers
            V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, X_METHOD, FTP_TYPE, ALL_PAYERS) VALUES (@A, @N, 0, 0, 0)", "@A", "Z" & i, "@N", "Test Carrier " & i)
        Next
        OpenFromMainWindow()
        Assert.True(frmCarrierOptions.Visible)
        Assert.Equal(iCarriers, frmCarrierOptions.cboCarriers.Items.Count)
        Assert.Empty(msgBoxes.Texts)
    End Sub

    ''' <summary>
    ''' Payer IDs on the form opened from the main window: an edited name, and a new row with only
    ''' its ID and name typed, are saved by the grid's timer as the user leaves each row.
    ''' </summary>
    <Fact>
    Public Sub CarrierOptions_PayerIDsEditedAndAddedInTheGridAreSaved()
        ' Rows left over from an earlier run are removed, so the ordered query below sees only the
        ' two rows this test writes.
        V6Database.Query("DELETE FROM PAYER_IDS WHERE CARABBR='ZZ'")
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, X_METHOD, FTP_TYPE, ALL_PAYERS) VALUES ('ZZ', 'Test Carrier', 0, 0, 0)")
        V6Database.Query("INSERT INTO PAYER_IDS (PAYER_ID, CARABBR, CARRIER_NA, STATE, ENROLLMENT, NOTES) VALUES ('ZZ001', 'ZZ', 'FIRST PAYER', 'TX', 'Y', '')")
        OpenFromMainWindow()
        frmCarrierOptions.tabCarrierOptions.SelectedTab = frmCarrierOptions.tabPayerIDs
        Dim g As DataGridView = frmCarrierOptions.gridPayerIDs
        ' The DataGridView indexer takes the column first and then the row, so g(0, 0) is the
        ' payer ID of the first row.
        Assert.Equal("ZZ001", g(0, 0).Value)
        TypeInto(g, 1, 0, "FIRST PAYER PLAN")
        ' Row 1 is the grid's new-row placeholder. Typing its ID turns it into a real row that the
        ' timer then has to insert.
        TypeInto(g, 0, 1, "ZZ002")
        TypeInto(g, 1, 1, "SECOND PAYER")
        ' Moving back to row 0 makes the user leave row 1. Pump then runs the message loop so the
        ' grid's timer can save that row.
        g.CurrentCell = g(0, 0)
        Pump()

        Dim tbl As DataTable = V6Database.Query("SELECT PAYER_ID, CARRIER_NA, STATE, NOTES FROM PAYER_IDS WHERE CARABBR='ZZ' ORDER BY PAYER_ID")
        ' Each row's columns are joined with "|". The new payer had no STATE or NOTES typed, and
        ' both join as empty text, which gives "ZZ002|SECOND PAYER||".
        Assert.Equal({"ZZ001|FIRST PAYER PLAN|TX|", "ZZ002|SECOND PAYER||"}, tbl.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray)
        Assert.Empty(msgBoxes.Texts)
        V6Database.Query("DELETE FROM PAYER_IDS WHERE CARABBR='ZZ'")
    End Sub

    <Fact>
    Public Sub AdvancedPasswordSettings_QueueTheCarriersNextPasswords()
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, X_METHOD, FTP_TYPE) VALUES ('ZZ', 'Test Carrier', 2, 0)")
        ' The options form is opened first, with ZZ as its only carrier. The rows the password
        ' form writes are then expected under CARRIER 'ZZ'.
        frmCarrierOptions.Show()
        Using frm As New frmAdvancedPasswordSettings
            frm.Show()
            frm.gridFuturePasswords.Rows.Add("NEXT0001")
            frm.gridFuturePasswords.Rows.Add("NEXT0002")
            ' The passwords are read back ordered by ORDER_INDEX. Their order must therefore match
            ' the order they were added to the grid.
            frm.cmdOK.PerformClick()
        End Using
        Dim tbl As DataTable = V6Database.Query("SELECT PASSWORD FROM FUTURE_PASSWORDS WHERE CARRIER='ZZ' ORDER BY ORDER_INDEX")
        Assert.Equal({"NEXT0001", "NEXT0002"}, tbl.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToArray)
    End Sub

    <Fact>
    Public Sub CompanionGuide_EntryAddedThroughEditMatrixIsListed()
        V6Database.Query("DELETE FROM MATRIX_5010P WHERE CARRIER='ZZ'")
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, X_METHOD, FTP_TYPE, ALL_PAYERS) VALUES ('ZZ', 'Test Carrier', 0, 0, 0)")
        frmCarrierOptions.Show()
        ' The modifier is set before frmEditMatrix is created and names the table it edits, here
        ' MATRIX_5010P.
        gloFormLoadModifier = "MATRIX_5010P"
        gloFormLoadModifier2 = ""
        Using frm As New frmEditMatrix
            frm.Show()
            ' Column 0 of each field row holds the column name and column 1 holds the value to
            ' store. Only three fields are filled in.
            For Each r As DataGridViewRow In frm.gridFields.Rows
                Select Case r.Cells(0).Value.ToString
                    Case "SEGINDEX" : r.Cells(1).Value = "300"
                    Case "ELEMENT_ID" : r.Cells(1).Value = "NM109"
                    Case "FORMAT" : r.Cells(1).Value = "NNNNNNNNN"
                End Select
            Next
            frm.cmdOK.PerformClick()
        End Using
        ' Switching the guide type away and back makes the options form reload its companion guide
        ' grid, which then has to include the entry just added.
        frmCarrierOptions.cboCompanionGuideType.SelectedIndex = 1
        frmCarrierOptions.cboCompanionGuideType.SelectedIndex = 0
        ' The new-row placeholder is not counted, so the grid must hold exactly the one stored
        ' entry.
        Assert.Equal(1, frmCarrierOptions.flxCompanionGuideP.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Assert.Equal("NM109", frmCarrierOptions.flxCompanionGuideP.Rows(0).Cells(frmCarrierOptions.colElement.Index).Value)
        Assert.Equal("NNNNNNNNN", V6Database.Query("SELECT FORMAT FROM MATRIX_5010P WHERE CARRIER='ZZ'").Rows(0)(0))
    End Sub

    ''' <summary>The "BC" BBS up to its reports: log-on, then rz takes the claim file.</summary>
    Private Const sBCLogOnAndUpload As String = "printf 'login:'; rd; echo ""$line"" > login.txt" & vbLf &
                                                "printf 'Password:'; rd" & vbLf &
                                                "printf 'AECN: START'; rd; echo ""$line"" > mode.txt" & vbLf &
                                                "printf 'OK'; rz -q -y" & vbLf &
                                                "printf 'RECEIVED CLAIMS'; rd" & vbLf

    ''' <summary>
    ''' Auto Send with the "BC" script: log-on, ZMODEM upload of the ready claim file to rz, then the
    ''' report that sz sends lands in the download folder, and mail imports it.
    ''' </summary>
    <Fact>
    Public Sub Terminal_AutoSend_UploadsTheBatchAndDownloadsTheReport()
        ' The test returns early, and so passes without checking anything, on machines that lack
        ' the sz or socat binaries at these paths.
        If Not File.Exists("/usr/bin/sz") OrElse Not File.Exists("/usr/bin/socat") Then Return
        File.WriteAllText(Path.Combine(sBBS, "report.txt"), "Claims acknowledgment report" & vbCrLf & "Batch 77 accepted" & vbCrLf)
        ' After the shared log-on and upload steps, the script prints ACTIVITY and sz sends
        ' report.txt from the BBS folder back to the program.
        Using bbs As Process = StartBBS(sBCLogOnAndUpload & "printf 'ACTIVITY'; sz -q report.txt" & vbLf)
            ReadyClaimFile()
            frmTerminal.Show()
            ' Showing the terminal is enough to make BC the current carrier, since BC owns the one
            ' checked ready file.
            Assert.Equal("BC", gloCurrentCarrierAbbr)
            frmTerminal.cmdSendReceive.PerformClick()
            ' socat serves one connection and then exits. Waiting for it up to 10 seconds lets the
            ' session end before the files it wrote are read.
            bbs.WaitForExit(10000)
            If Not bbs.HasExited Then bbs.Kill()
        End Using

        Assert.Empty(msgBoxes.Texts)
        Assert.Equal("SUB01", File.ReadAllText(Path.Combine(sBBS, "login.txt")).Trim)
        ' mode.txt holds the line the program sent in answer to the "AECN: START" prompt.
        Assert.Equal("@sndzmode2", File.ReadAllText(Path.Combine(sBBS, "mode.txt")).Trim)
        ' rz stored the upload as "untitled" in the BBS folder. Its content must equal the RAWDATA
        ' of the ready claim file byte for byte.
        Assert.Equal("ISA*00*CLAIMS~", File.ReadAllText(Path.Combine(sBBS, "untitled")))
        ' An empty OUTBOX shows the sent batch was taken off the send queue.
        Assert.Equal(0, V6Database.Query("SELECT * FROM OUTBOX").Rows.Count)
        Assert.True(File.Exists(Path.Combine(sDownloads, "report.txt")))

        ' The session hands the download folder to mail, which imports what arrived.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' MAIL is polled for up to 10 seconds while the message loop runs, because the import
        ' happens on a WinForms timer rather than during the click.
        Do While V6Database.Query("SELECT * FROM MAIL").Rows.Count = 0 AndAlso sw.ElapsedMilliseconds < 10000
            Application.DoEvents()
        Loop
        Assert.Equal("report.txt", V6Database.Query("SELECT NAME FROM MAIL").Rows(0)(0))
    End Sub

    ''' <summary>A report announced that never comes: the run shows it, hangs up and records the batch it sent.</summary>
    <Fact>
    Public Sub Terminal_AnnouncedReportThatNeverComesEndsTheRunAndKeepsTheSentBatch()
        ' The script announces a report but then ends without sending one, so the connection
        ' closes while the program is waiting for the file.
        Using bbs As Process = StartBBS(sBCLogOnAndUpload & "printf 'SENDING REPORT'" & vbLf)
            ReadyClaimFile()
            frmTerminal.Show()
            frmTerminal.cmdSendReceive.PerformClick()
            If Not bbs.HasExited Then bbs.Kill()
        End Using
        Assert.Contains(msgBoxes.Texts, Function(s) s.Contains("lost connection"))
        ' The claim file was already taken by rz before the loss, so the batch still leaves the
        ' OUTBOX.
        Assert.Equal(0, V6Database.Query("SELECT * FROM OUTBOX").Rows.Count)
        Assert.False(Application.OpenForms.OfType(Of frmTerminal).Any())
    End Sub

    <Fact>
    Public Sub Terminal_ConnectByHandShowsTheBBSAndHangsUp()
        If Not File.Exists("/usr/bin/socat") Then Return
        ' The script greets, reads one line ending in a carriage return, echoes it back, then
        ' sleeps 5 seconds to hold the connection open while the test checks.
        Using bbs As Process = StartBBS("printf 'Hello from the BBS\r\n'; rd; printf 'You typed %s\r\n' ""$line""; sleep 5" & vbLf)
            ReadyClaimFile()
            frmTerminal.Show()
            frmTerminal.cmdConnect.PerformClick()
            ' After Connect by hand the two buttons change their captions to Hang Up and Send.
            ' Hanging up later restores Connect and Auto Send.
            Assert.Equal("Hang Up", frmTerminal.cmdConnect.Text)
            Assert.Equal("Send", frmTerminal.cmdSendReceive.Text)
            For Each c As Char In "HI" & vbCr
                frmTerminal.txtComm.Focus()
                ' Control.OnKeyPress is protected, so it is called by reflection. That raises
                ' KeyPress on txtComm as a typed key would, one character at a time, ending with a
                ' carriage return.
                GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frmTerminal.txtComm, {New KeyPressEventArgs(c)})
            Next
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' The echo is waited for for up to 5 seconds, with the message loop running so the
            ' terminal can add the received text to txtComm.
            Do While Not frmTerminal.txtComm.Text.Contains("You typed HI") AndAlso sw.ElapsedMilliseconds < 5000
                Application.DoEvents()
            Loop
            Assert.Contains("Hello from the BBS", frmTerminal.txtComm.Text)
            Assert.Contains("You typed HI", frmTerminal.txtComm.Text)
            frmTerminal.cmdConnect.PerformClick()
            Assert.Equal("Connect", frmTerminal.cmdConnect.Text)
            Assert.Equal("Auto Send", frmTerminal.cmdSendReceive.Text)
            If Not bbs.HasExited Then bbs.Kill()
        End Using
        ' frmStatus is not closed by Dispose, so its ready list is emptied here to keep it from
        ' reaching the next test.
        V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items.Clear()
    End Sub

    <Fact>
    Public Sub Terminal_NoLoginPrompt_StopsAndKeepsTheBatch()
        If Not File.Exists("/usr/bin/socat") Then Return
        ' The script never prints "login:" and closes after six seconds, so the log-on cannot get
        ' past its first prompt.
        Using bbs As Process = StartBBS("printf 'Welcome'; sleep 6" & vbLf)
            ReadyClaimFile()
            frmTerminal.Show()
            frmTerminal.cmdSendReceive.PerformClick()
            If Not bbs.HasExited Then bbs.Kill()
        End Using
        Assert.Contains(msgBoxes.Texts, Function(s) s.Contains("lost connection"))
        ' The batch was never sent, so it stays in both the ready list and the OUTBOX.
        Assert.Equal(1, V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items.Count)
        Assert.Equal(1, V6Database.Query("SELECT * FROM OUTBOX").Rows.Count)
        V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items.Clear()
    End Sub

    <Fact>
    Public Sub Terminal_AFailingPasswordQueryAfterConnectingHangsUpAndEndsTheRun()
        Dim blnHungUp As Boolean
        ' Dropping the table makes the program's query of queued passwords fail once it has
        ' connected. The Finally block recreates it so later tests and the constructor's DELETE
        ' still find it.
        V6Database.Query("DROP TABLE FUTURE_PASSWORDS")
        Try
            ' The script only waits for one line. It ends when the program closes the connection,
            ' so WaitForExit returning True within 5 seconds shows the program hung up.
            Using bbs As Process = StartBBS("rd" & vbLf)
                ReadyClaimFile()
                frmTerminal.Show()
                frmTerminal.cmdSendReceive.PerformClick()
                blnHungUp = bbs.WaitForExit(5000)
                If Not bbs.HasExited Then bbs.Kill()
            End Using
        Finally
            ' The table is recreated with the UID identity, PASSWORD, CARRIER and ORDER_INDEX
            ' columns that the rest of this class writes and reads.
            V6Database.Query("CREATE TABLE [dbo].[FUTURE_PASSWORDS]([UID] [int] IDENTITY(1,1) NOT NULL, [PASSWORD] [varchar](50) NULL, [CARRIER] [varchar](10) NULL, [ORDER_INDEX] [int] NULL)")
        End Try
        Assert.Contains(msgBoxes.Texts, Function(s) s.Contains("FUTURE_PASSWORDS"))
        Assert.True(blnHungUp)
        Assert.False(Application.OpenForms.OfType(Of frmTerminal).Any())
        V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items.Clear()
    End Sub

    ''' <summary>
    ''' FTP send and receive (frmFTP, frmMain's FTP button) against the local servers that the
    ''' test command starts (LocalServers), by FTP and by SFTP, from two download paths typed
    ''' relative to the login folder.
    ''' </summary>
    <Fact>
    Public Sub FTP_SendsTheBatchAndReceivesTheReports()
        ' From how the results are used below: 0 is the host, 1 and 2 are the ports for FTP_TYPE 0
        ' and 1, 3 is the user, 4 is the password, and 5 is the folder the server's login starts
        ' in.
        Dim a() As String = LocalServers.TestFtp()
        For Each sType As String In {"0", "1"}
            ' Each transfer type gets its own home folder under the server root, so files from the
            ' first pass cannot satisfy the second.
            Dim sHome As String = Path.Combine(a(5), "v6test" & sType)
            Directory.CreateDirectory(Path.Combine(sHome, "out"))
            Directory.CreateDirectory(Path.Combine(sHome, "in"))
            Directory.CreateDirectory(Path.Combine(sHome, "reports"))
            ' The "out" and "reports" folders each hold one report to download. "in" starts empty
            ' and must receive the uploaded claim file.
            File.WriteAllText(Path.Combine(sHome, "out", "ack" & sType & ".txt"), "Claims acknowledgment report" & vbCrLf)
            File.WriteAllText(Path.Combine(sHome, "reports", "era" & sType & ".txt"), "Remittance" & vbCrLf)
            ' The server's user writes there.
            Process.Start("chmod", "-R a+rwX " & sHome).WaitForExit()
            ' Several statements run in one query. The tables are cleared on each pass because
            ' ReadyClaimFile inserts the BC carrier and its batch again.
            V6Database.Query("DELETE FROM CARRIER_SETTINGS; DELETE FROM ClaimFiles; DELETE FROM OUTBOX")
            ReadyClaimFile()
            ' The UPDATE has no WHERE clause, so it sets every carrier row. After the reset that
            ' is only BC.
            V6Database.Query("UPDATE CARRIER_SETTINGS SET X_METHOD=0, FTP_TYPE=@T, FTP_ADDR=@H, FTP_PORT=@P, FTP_USER=@U, FTP_PASS=@W, FTP_UPPATH=@UP, FTP_DOWNPATH=@DOWN",
                             "@T", CInt(sType), "@H", a(0), "@P", If(sType = "0", a(1), a(2)), "@U", a(3), "@W", a(4), "@UP", "v6test" & sType & "/in", "@DOWN", "v6test" & sType & "/out")
            ' Two download entries in sequence 1 and 2 fetch from "out" and from "reports". The
            ' empty pattern and DELETE_FILE 0 leave the remote files in place.
            V6Database.Query("DELETE FROM FTP_DOWNLOADS; INSERT INTO FTP_DOWNLOADS (CARRIER, SEQUENCE, REMOTE_PATH, REMOTE_PATTERN, DELETE_FILE) VALUES ('BC', 1, @OUT, '', 0); INSERT INTO FTP_DOWNLOADS (CARRIER, SEQUENCE, REMOTE_PATH, REMOTE_PATTERN, DELETE_FILE) VALUES ('BC', 2, @REPORTS, '', 0)",
                             "@OUT", "v6test" & sType & "/out", "@REPORTS", "v6test" & sType & "/reports")
            gloXmitMode = ""
            V6.My.MyProject.Forms.frmFTP.Show()
            V6.My.MyProject.Forms.frmFTP.cmdStart.PerformClick()
            ' The log is read straight after the click, so the whole run finishes inside it. A
            ' successful run's last line is "Done".
            Dim asLog As String() = V6.My.MyProject.Forms.frmFTP.lstLog.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
            V6.My.MyProject.Forms.frmFTP.Close()
            Assert.Equal("Done", asLog.Last)
            ' The upload lands in the "in" folder under the claim file's File_Name, C77.837.
            Assert.Equal("ISA*00*CLAIMS~", File.ReadAllText(Path.Combine(sHome, "in", "C77.837")))
            Assert.Equal(0, V6Database.Query("SELECT * FROM OUTBOX").Rows.Count)
            Assert.True(File.Exists(Path.Combine(sDownloads, "ack" & sType & ".txt")))
            Assert.True(File.Exists(Path.Combine(sDownloads, "era" & sType & ".txt")))
            Directory.Delete(sHome, True)
        Next
    End Sub

    <Fact>
    Public Sub CreateRandomPassword_EightLettersAndDigits()
        ' Twenty draws each have to match the pattern: eight characters, a letter first, a digit
        ' last, and capital letters or digits in between.
        For i As Integer = 1 To 20
            Dim s As String = CreateRandomPassword()
            Assert.Matches("^[A-Z][A-Z0-9]{6}[0-9]$", s)
        Next
        ' Two successive passwords must differ.
        Assert.NotEqual(CreateRandomPassword(), CreateRandomPassword())
    End Sub

    ''' <summary>frmMain's Carrier Settings button, then the message loop past tmrUpdatePayerIDs' interval.</summary>
    Private Shared Sub OpenFromMainWindow()
        ' The frmMain instance is disposed after the pump. The options form it opened stays open
        ' because it is the My.Forms default instance.
        Using frm As New frmMain
            frm.cmdCarrierSettings.PerformClick()
            Pump()
        End Using
    End Sub

    ''' <summary>As the user types into a cell: moves there (the message loop runs), edits, ends the edit.</summary>
    Friend Shared Sub TypeInto(ByVal g As DataGridView, ByVal iColumn As Integer, ByVal iRow As Integer, ByVal sText As String)
        ' Moving the current cell and pumping lets the grid's enter and leave events and the
        ' options form's timer run, as they do when a user clicks into a cell.
        g.CurrentCell = g(iColumn, iRow)
        Pump()
        ' BeginEdit(True) selects the cell's text and returns False when the cell cannot be
        ' edited, so a read-only cell fails the test here.
        Assert.True(g.BeginEdit(True))
        g.EditingControl.Text = sText
        ' EndEdit commits the editing control's text to the cell value and returns False if the
        ' commit is refused.
        Assert.True(g.EndEdit())
    End Sub

    ''' <summary>
    ''' WinForms timers fire only while messages are pumped. About 200 ms of DoEvents, with 5 ms
    ''' sleeps in between, gives them that time without busy-spinning.
    ''' </summary>
    Friend Shared Sub Pump()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < 200
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>A dial-up carrier "BC" and one checked ready claim file for it (frmStatus).</summary>
    Private Sub ReadyClaimFile()
        ' BBSUSERID SUB01 is the login the BBS script writes to login.txt. SCRIPT 'BC' picks the
        ' log-on steps that sBCLogOnAndUpload answers.
        V6Database.Query("INSERT INTO CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, X_METHOD, FTP_TYPE, SCRIPT, BBSUSERID, BBSUSERPW, PROTOCOL) VALUES ('BC', 'Test BBS', 2, 0, 'BC', 'SUB01', 'PW000001', 4)")
        ' RAWDATA is the exact text the upload tests expect rz or the FTP server to receive.
        V6Database.Query("INSERT INTO ClaimFiles (File_Name, CARRIER, RAWDATA, BatchID) VALUES ('C77.837', 'BC', 'ISA*00*CLAIMS~', 77)")
        V6Database.Query("INSERT INTO OUTBOX (BATCHID, FILENAME) VALUES ('77', 'C77.837')")
        ' The item key text is the batch number. Seven empty subitems are added so that indexes 1
        ' to 7 exist; 5 holds the file name and 7 the carrier.
        Dim lsv As New ListViewItem("77")
        For i As Integer = 1 To 7
            lsv.SubItems.Add("")
        Next
        lsv.SubItems(5).Text = "C77.837"
        lsv.SubItems(7).Text = "BC"
        lsv.Checked = True
        ' The list is cleared first so that exactly one checked batch is ready, as the Auto Send
        ' and no-login tests assert.
        V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items.Clear()
        V6.My.MyProject.Forms.frmStatus.lsvReadyFiles.Items.Add(lsv)
    End Sub

    ''' <summary>The carrier's BBS: bash runs sBody on the one connection socat accepts.</summary>
    Private Function StartBBS(ByVal sBody As String) As Process
        ' Port 0 lets the system pick a free port. The listener is stopped straight away so that
        ' socat can bind that port number.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim iPort As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' rd reads one line ending in a carriage return into $line. IFS= keeps surrounding spaces
        ' and -r keeps backslashes. Every script body uses it.
        File.WriteAllText(Path.Combine(sBBS, "bbs.sh"), "rd() { IFS= read -r -d $'\r' line; }" & vbLf & sBody)
        ' Without a fork option socat serves one connection and then exits. bash runs in the BBS
        ' folder, so login.txt, mode.txt and the rz upload land there, and its stderr is
        ' discarded.
        Dim psi As New ProcessStartInfo("socat", "TCP-LISTEN:" & iPort & ",bind=127.0.0.1,reuseaddr ""SYSTEM:bash bbs.sh 2>/dev/null""") With {
            .WorkingDirectory = sBBS, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim p As Process = Process.Start(psi)
        ' The modem address variable is set to the loopback host and this port before the terminal
        ' is shown, so the terminal's connection reaches socat.
        Environment.SetEnvironmentVariable("COMMSTUDIO_MODEM", "127.0.0.1:" & iPort)
        ' socat listens once it has started.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' /proc/net/tcp lists local ports as four uppercase hex digits after a colon, so port
        ' 40000 appears as ":9C40 ". The check gives up after 5 seconds and returns the process
        ' anyway.
        Do
            Threading.Thread.Sleep(100)
        Loop While Not File.ReadAllText("/proc/net/tcp").Contains(":" & iPort.ToString("X4") & " ") AndAlso sw.ElapsedMilliseconds < 5000
        Return p
    End Function

    ''' <summary>Records every message box and answers it with its default button.</summary>
    Private NotInheritable Class Boxes
        Implements IDisposable
        Public ReadOnly Texts As New List(Of String)
        ''' <summary>
        ''' The timer ticks only while the message loop runs. A message box's own modal loop keeps
        ''' it ticking, so the box is answered from inside the call that showed it.
        ''' </summary>
        Private WithEvents tmr As New Timer With {.Interval = 50, .Enabled = True}

        Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                ' The DialogResult check keeps a box from being recorded twice if it is still open
                ' on the next tick.
                If frm.Visible AndAlso frm.GetType.Name = "MessageBoxForm" AndAlso frm.DialogResult = DialogResult.None Then
                    ' The box's text comes from its non-public msgbox_text field. Setting
                    ' DialogResult then closes the modal box as if its default button were
                    ' clicked.
                    Texts.Add(CStr(frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                    frm.DialogResult = DialogResult.OK
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            tmr.Dispose()
        End Sub
    End Class

End Class
