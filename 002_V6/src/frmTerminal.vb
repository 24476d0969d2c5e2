' Runs one automated dial-up session with a carrier's bulletin board. It opens the modem, picks a
' script by strScriptAbbr, and plays a prompt-and-reply dialogue through modemAuto while
' fileTransfer uploads the checked claim files and downloads reports. In each script, a ReadUntil
' waits for a prompt and a Write answers it, and any unexpected reply jumps to MyError. Once the
' connection is open, every path ends at StepQuit. Two parallel arrays record each file that was
' sent, and StepQuit uses them to drop those files from frmStatus.lsvReadyFiles and to update
' OUTBOX and HISTORY in one SQL batch. Credentials come from the selected row of tblModemCarriers,
' and some scripts replace an expired password and write the new one back to CARRIER_SETTINGS.
Imports System.IO
Imports System.Security
Imports System.Text
Imports CommStudio.Connections
Imports TransferStudio
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Public Class frmTerminal
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Drives the whole session for the script abbreviation passed in and closes this form when done.
  ''' Every query runs on cnSQL, so that connection must already be open. The carrier row is read
  ''' through cboCarriers.SelectedIndex, and the files to send are the checked items of
  ''' frmStatus.lsvReadyFiles.
  ''' </summary>
  Private Sub Scripting(ByVal strScriptAbbr As String)
    ' Loop index shared by every per-file upload loop and by the cleanup loops under StepQuit.
    Dim intX As Integer
    ' Counts passes of the mailbox download loop in the CABBS script, which caps how many files
    ' one session fetches.
    Dim intCount As Integer
    ' Set by the array form of ReadUntil to the position, in strArray, of the alternative that was
    ' matched. Each Select Case below sends any other value to MyError.
    Dim intChoice As Integer
    ' Holds the text returned by the most recent ReadUntil. MyError shows it so the user can see
    ' the carrier's last reply.
    Dim strMessage As String
    Dim strArray() As String
    Dim strParts() As String
    ' Despite its name, this method treats True as "the awaited text arrived" and False as a
    ' failed step. Nearly every check below jumps to MyError on False.
    Dim blnTimeOut As Boolean
    ' Becomes True when a step fails or a login is rejected. At the end it stops frmStatus from
    ' being closed, so the user still sees the unsent files.
    Dim blnOnce As Boolean

    ' Cleared at the start so that only failures during this run can keep the status window open.
    blnOnce = False

    ' Both arrays start with one unused slot at index 0, and entries are appended from index 1.
    ' UBound therefore equals the number of files recorded. After two uploads UBound is 2, and the
    ' cleanup loops run from 1 to 2.
    Dim strDeleteSubmittedClaim(0) As String
    Dim intDeleteSubmittedClaimIndex(0) As Integer
    ' Holds the SQL batch that StepQuit assembles for every recorded file.
    Dim sSql As String

    Dim strReportPath As String

    ' Default download folder. It is replaced by the folder in rSettings(1) only when that setting
    ' is non-blank and the directory exists.
    strReportPath = "C:\ProgramData\SELRABEX\V6\Downloads\"

    'Set Visibility
    txtComm.Dock = DockStyle.None
    ' Status lines go to lstStatus, and MyError quotes its last item, so the list replaces the
    ' terminal text box for the whole run.
    txtComm.Visible = False
    lstStatus.Dock = DockStyle.Fill
    lstStatus.Visible = True

    ' Set up a flag to let progress shower know it is running in Auto Send
    blnAutoMode = True

    ' Manual send and receive are locked while the script runs. The failure path below re-enables
    ' them through EnableAutoSendButtons, and the normal path closes the form instead.
    cmdSend.Enabled = False
    cmdReceive.Enabled = False
    'Connect to BBS

    ConnectToCarrier("A")

    'Exit if connection failed

    If Not modemAuto.IsOpen() Then
      ' This path returns straight away, so none of the StepQuit cleanup runs when the connection
      ' fails.
      EnableAutoSendButtons(gloCurrentCarrierAbbr)
      AddStatus("Connection Failed")
      Exit Sub
    Else
      AddStatus("Connected")
      ' Everything exchanged from here on is logged to commlog.txt until StepQuit calls EndLog.
      modemAuto.BeginLog(WinPath("C:\ProgramData\SELRABEX\V6\commlog.txt"))
      ' fileTransfer must be bound to the open modem connection before any Upload or Download, and
      ' every script depends on this.
      fileTransfer.Connection = modemAuto

      ' This is required in order to get the path to the folder;
      ' Otherwise, the Claimfile won't be available for send reports to sql
      ' and the files will not be stored in the history folder or the history
      If Not rSettings(1).ToString = "" Then
        ' A configured folder that does not exist is ignored, and the default path is kept.
        If IO.Directory.Exists(WinPath(rSettings(1).ToString)) Then
          ' The configured folder is passed through EndingSlash before it replaces the default.
          strReportPath = EndingSlash(rSettings(1).ToString)
        End If
      End If

      ' Every Download in the scripts writes into this folder.
      fileTransfer.Path = WinPath(strReportPath)

      ' Setup the timeout value
      AddStatus("Setting up Wait Timeout")
      ' Switches the modem's reads to the library's timeout wait mode, limited by the ReadTimeOut
      ' value set next.
      modemAuto.WaitMethod = CommStudio.Connections.WaitMethod.Timeout

      ' The setting is in seconds and is multiplied up. For example, a setting of 45 gives 45000,
      ' while a blank or non-numeric value falls back to 60000. The CA script reapplies this same
      ' rule after its long download.
      If IsNumeric(rSettings(13)) Then
        modemAuto.ReadTimeOut = rSettings(13) * 1000
      Else
        modemAuto.ReadTimeOut = 60000
      End If

      ' select first alt password into module-level variable
      Using cmd As New SqlClient.SqlCommand("SELECT TOP 1 PASSWORD FROM FUTURE_PASSWORDS WHERE CARRIER = @CARRIER ORDER BY ORDER_INDEX", cnSQL)
        ' Takes only the first row by ORDER_INDEX. When the carrier has no rows, sAltPw is left as
        ' it was, because it is not cleared here. The CA and NO scripts read it when a password
        ' expires.
        cmd.Parameters.AddWithValue("@CARRIER", gloCurrentCarrierAbbr)
        Try
          Using rs As SqlClient.SqlDataReader = cmd.ExecuteReader
            If rs.HasRows Then
              rs.Read()
              sAltPw = rs(0).ToString
            End If
          End Using
        Catch ex As Exception
          ' A failing query ends the session at StepQuit before any script runs. blnOnce stays
          ' False in that case.
          MsgBox(ex.Message)
          GoTo StepQuit
        End Try
      End Using


      ' **********************************************************************************
      '******************* At this point we have an open connection  *********************
      ' **********************************************************************************
    End If

    ' Marks the point where the connection is open and the script dialogue begins.
    AddStatus("Running Script: " & strScriptAbbr)
    ' **********************************************************************************
    ' **********************************************************************************

    Select Case strScriptAbbr
      '   ********************* BLUE CROSS OF COLORADO ***********************************
      Case "BC"
        ' BC script. It waits for the login prompt, sends the ID and password, and then branches
        ' on whether the board starts the session or demands a new password.
        strMessage = modemAuto.ReadUntil(4000, "login:", blnTimeOut)
        ' This is the check pattern used throughout: False means the prompt did not arrive, so
        ' control jumps to MyError.
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Sending Logon ID (Submitter Number)")
        ' Rows are picked with the combo box's selected index, so tblModemCarriers must list
        ' carriers in the same order as cboCarriers.
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        strMessage = modemAuto.ReadUntil(2000, "Password:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        ' Split gives two alternatives. intChoice 0 means the session started, and 1 means the
        ' board wants a new password.
        strArray = Split("AECN: START|New password:", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            ' Mode R asks for reports and mode E asks for payments, and both jump to GetReports
            ' without uploading. Any other mode tells the board a send is coming.
            If gloXmitMode = "R" Then
              modemAuto.Write("@rcvzmode2" & vbCr)
              GoTo GetReports
            ElseIf gloXmitMode = "E" Then
              modemAuto.Write("@payzmode2" & vbCr)
              GoTo GetReports
            Else
              AddStatus("Telling Anthem we want to send")
              modemAuto.Write("@sndzmode2" & vbCr)
            End If
          Case 1
            ' When no second password is stored, one is derived from the current password with
            ' IncrementCabbsPW and placed in the in-memory row only.
            If tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSPW2").ToString = "" Then
              tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSPW2") = IncrementCabbsPW(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString)
            End If

            AddStatus("sending password " & tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSPW2").ToString)
            ' The new password is sent here without a carriage return. It is sent again with one
            ' after the board's "again:" prompt.
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSPW2").ToString)
            strMessage = modemAuto.ReadUntil(2000, "again:", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            AddStatus("sending password " & tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSPW2").ToString & " again")
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSPW2").ToString & vbCr)
            'Update the password
            Using cmd As New SqlClient.SqlCommand("UPDATE CARRIER_SETTINGS SET BBSUSERPW = [BBSPW2], BBSPW2=''  WHERE CAR_ABBR=@CARABBR", cnSQL)
              ' The UPDATE copies the row's stored BBSPW2 column into BBSUSERPW and empties
              ' BBSPW2, all inside the database. It uses the database column, not the in-memory
              ' value set above. A failure flags blnOnce and quits mid-dialogue.
              cmd.Parameters.AddWithValue("@CARABBR", tblModemCarriers.Rows(cboCarriers.SelectedIndex)("CAR_ABBR").ToString)
              Try
                cmd.ExecuteNonQuery()
              Catch ex As Exception
                MsgBox(ex.Message)
                blnOnce = True
                GoTo StepQuit
              End Try
            End Using

            ' After the password change the board shows the same start banner, and the same mode
            ' branching as case 0 follows.
            strMessage = modemAuto.ReadUntil(2000, "AECN: START", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            If gloXmitMode = "R" Then
              modemAuto.Write("@rcvzmode2" & vbCr)
              GoTo GetReports
            ElseIf gloXmitMode = "E" Then
              modemAuto.Write("@payzmode2" & vbCr)
              GoTo GetReports
            Else
              AddStatus("Telling Anthem we want to send")
              modemAuto.Write("@sndzmode2" & vbCr)
            End If
          Case Else
            GoTo MyError
        End Select

        'SEND ALL CLAIM FILES
        'SEND ALL CLAIM FILES
        'SEND ALL CLAIM FILES


        strMessage = modemAuto.ReadUntil(2000, "OK", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' The board has acknowledged the send request, so the claim file goes out by Zmodem.
        fileTransfer.Protocol = TransferProtocol.Zmodem
        AddStatus("Sending Claims")
        Try
          ' This script sends only the first checked file and does not compare its carrier column
          ' the way the other scripts' loops do.
          fileTransfer.Upload(GetStream(frmStatus.lsvReadyFiles.CheckedItems(0).SubItems(0).Text, frmStatus.lsvReadyFiles.CheckedItems(0).SubItems(5).Text))
        Catch ex As Exception
          MsgBox(ex.Message)
          GoTo MyError
        End Try
        ' Records the list position and a path-plus-name label for StepQuit. Chr(30) joins the two
        ' parts, and StepQuit splits on that same character.
        ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
        intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = frmStatus.lsvReadyFiles.CheckedItems(0).Index
        ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
        'Add the path to the filename so that we can distinguish between test & production claim files
        strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = frmStatus.lsvReadyFiles.CheckedItems(0).SubItems(5).Text & Chr(30) & frmStatus.lsvReadyFiles.CheckedItems(0).SubItems(0).Text

        AddStatus("Claims have been sent!")
        ' The board confirms receipt before MAILIT is sent. MAILIT leads into the report loop
        ' below.
        strMessage = modemAuto.ReadUntil(2000, "RECEIVED CLAIMS", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Sending MAILIT command")
        modemAuto.Write("MAILIT" & vbCr)

' Modes R and E reach this label directly from the login branches, skipping the upload.
GetReports:
        ' Each announced report is downloaded and then acknowledged. "ACTIVITY" (choice 1) is
        ' downloaded last and ends the loop without an acknowledgement. Any other reply, or a
        ' download that fails, goes to MyError.
        Do
          strArray = Split("SENDING REPORT|ACTIVITY|PAYMENT", "|")
          strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
          Select Case intChoice
            Case 0, 2
              Try
                fileTransfer.Download()
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
            Case 1
              Try
                fileTransfer.Download()
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
              Exit Do
            Case Else
              GoTo MyError
          End Select
          ' Each report download must be followed by "SENT" and an acknowledgement. Mode E
          ' acknowledges with GOTPAYMENT, and the other modes with GOTREPORT.
          strMessage = modemAuto.ReadUntil(2000, "SENT", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          If gloXmitMode = "E" Then
            modemAuto.Write("GOTPAYMENT" & vbCr)
          Else
            modemAuto.Write("GOTREPORT" & vbCr)
          End If
        Loop

        ' No logoff command is written for this script. StepQuit closes the port.
        AddStatus("Logging off")

        '   ************************ Blue Cross of Louisiana *******************
      Case "BL"
        ' BL script. It logs in, then uses $$ADD and $$REQ commands at the cmd> prompt to upload
        ' claims and to request two named report files.
        AddStatus("Waiting for Blue Cross of LA to answer...")
        strMessage = modemAuto.ReadUntil(4000, "logon id:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Sending Logon ID (Submitter Number)")
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "Enter password:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Sending Password")
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)

        'II. Upload the source file.

        AddStatus("Waiting for command prompt")
        ' intChoice 0 is the command prompt after a good login, and 1 is the board's "incorrect"
        ' reply.
        strArray = Split("cmd>|incorrect", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)

        Select Case intChoice
          Case 0

            ' Mode R skips uploading but still fetches both reports below.
            If gloXmitMode = "R" Then
              AddStatus("Skipping Upload")
            Else
              'Enter the upload command
              For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
                With frmStatus.lsvReadyFiles
                  ' Only checked files whose carrier column matches the current carrier are sent.
                  ' The other checked files are left for their own carriers.
                  If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
                    ' Upload Each File
                    Try
                      AddStatus("Choosing to Upload Claims")
                      ' Each file is announced with an $$ADD command, and the upload starts only
                      ' after the board replies with "**".
                      modemAuto.Write("$$ADD BID='X12Claims.in'" & vbCr)
                      strMessage = modemAuto.ReadUntil(4000, "**", blnTimeOut)
                      If blnTimeOut = False Then
                        GoTo MyError
                      End If
                      AddStatus("Selecting ZModem Protocol")
                      fileTransfer.Protocol = TransferProtocol.Zmodem
                      AddStatus("Sending Claim File " & .CheckedItems(intX).SubItems(5).Text)
                      Try
                        fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
                      Catch ex As Exception
                        MsgBox(ex.Message)
                        GoTo MyError
                      End Try
                      ' The file is recorded as sent once Upload returns without an exception.
                      ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
                      intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
                      ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
                      'ADD the path to the filename so that we can distinguish test & prod claim files
                      strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
                    Catch ex As Exception
                      ' An error in this file's block outside the upload itself only shows a
                      ' message, and the loop goes on to the next checked file.
                      MsgBox(ex.Message)
                    End Try

                  End If ' this file is a match
                End With  ' frmstatus.lsvREadyfiles
              Next  'CheckedItems

              AddStatus("All Claims have been sent!")
              ' Mode S ends the session right after sending, skipping both report downloads.
              If gloXmitMode = "S" Then GoTo StepQuit
            End If

            fileTransfer.Protocol = TransferProtocol.Zmodem
            ' Asks for the acknowledgement file by name, then downloads it once the board answers
            ' "**".
            modemAuto.Write("$$REQ BID='BCTA1.out'" & vbCr)
            strMessage = modemAuto.ReadUntil(4000, "**", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            AddStatus("Downloading Acknowledgement")

            Try
              fileTransfer.Download()
            Catch ex As Exception
              ' A download failing with "Too many errors" is reported as nothing to fetch. Any
              ' other error is shown. Either way the script goes on to the next request.
              If ex.Message.Contains("Too many errors") Then
                AddStatus("No Files Available for Download")
              Else
                MsgBox(ex.Message)
              End If
            End Try
            ' The result of this wait is not checked, so the next request is sent even if the
            ' prompt does not appear.
            strMessage = modemAuto.ReadUntil(4000, "cmd>", blnTimeOut)
            fileTransfer.Protocol = TransferProtocol.Zmodem
            modemAuto.Write("$$REQ BID='BCCLREDI.html'" & vbCr)
            strMessage = modemAuto.ReadUntil(4000, "**", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            AddStatus("Downloading Accept\Reject Report")

            Try
              fileTransfer.Download()
            Catch ex As Exception
              If ex.Message.Contains("Too many errors") Then
                AddStatus("No Files Available for Download")
              Else
                MsgBox(ex.Message)
              End If
            End Try

            AddStatus("Logging off")
            strMessage = modemAuto.ReadUntil(4000, "cmd>", blnTimeOut)
            ' "exit" is written only when the command prompt comes back. Otherwise StepQuit just
            ' closes the port.
            If blnTimeOut = True Then
              modemAuto.Write("exit" & vbCr)
            End If
          Case 1
            ' A rejected login also goes through MyError, so the user gets both this message and
            ' the lost-connection message.
            MsgBox("Your login ID and password were not accepted by Blue Cross of Louisiana. Please check the number in your carrier setup screen and try again")
            GoTo MyError
          Case Else
            GoTo MyError
        End Select


      Case "TM", "TH", "OH", "WV", "RR", "TC"
        'Blue Cross of Texas

        AddStatus("Waiting for Login")
        ' TM group. It logs in, answers "<RETURN>", uploads each matching file through the board's
        ' u menu, then downloads the mailbox through the d menu. This first wait allows 7000
        ' rather than the usual 4000.
        strMessage = modemAuto.ReadUntil(7000, "Login:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        AddStatus("Waiting for Password Request")
        strMessage = modemAuto.ReadUntil(4000, "Password?", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Sending Password")
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        ReDim strArray(1)
        strArray = Split("Please Login|<RETURN>", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        ' Case 0 means the login prompt came back, which the code treats as a rejected password.
        ' blnOnce is set so frmStatus stays open.
        Select Case intChoice
          Case 0
            ' login incorrect
            MsgBox("Your password was not accepted by this carrier. Please check your User ID and password and try again", , "Login incorrect received")
            blnOnce = True
            GoTo StepQuit
          Case 1
            ' Answers the "<RETURN>" prompt with carriage return plus line feed.
            modemAuto.Write(vbCr & vbLf)
            If gloXmitMode = "R" Then
              AddStatus("Skipping Upload")
            Else

              For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
                With frmStatus.lsvReadyFiles
                  If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
                    ' Upload Each File
                    Try
                      ' Per file, the dialogue is: "to quit" then u, the protocol prompt then a
                      ' letter, "to send" then the upload, and finally a confirmation read.
                      strMessage = modemAuto.ReadUntil(4000, "to quit", blnTimeOut)
                      If blnTimeOut = True Then
                        modemAuto.Write("u" & vbCr)
                        AddStatus("Preparing to Upload")
                      Else
                        GoTo MyError
                      End If

                      strMessage = modemAuto.ReadUntil(4000, "or Q to QUIT", blnTimeOut)
                      If blnTimeOut = True Then
                        ' The letter sent depends on whatever protocol fileTransfer already holds.
                        ' All three Xmodem variants map to x, Ymodem maps to y, and everything
                        ' else, Zmodem included, maps to z.
                        Select Case fileTransfer.Protocol
                          Case TransferProtocol.Xmodem, TransferProtocol.XmodemCRC, TransferProtocol.Xmodem1k
                            modemAuto.Write("x")
                            AddStatus("Choosing X Modem")
                          Case TransferProtocol.Ymodem
                            modemAuto.Write("y")
                            AddStatus("Choosing Y Modem")
                          Case Else
                            modemAuto.Write("z")
                            AddStatus("Choosing Z Modem")
                        End Select

                      Else
                        GoTo MyError
                      End If
                      strMessage = modemAuto.ReadUntil(4000, "to send", blnTimeOut)
                      If blnTimeOut = True Then
                        AddStatus("Uploading File " & .CheckedItems(intX).SubItems(5).Text)

                        Try
                          fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))

                        Catch ex As Exception
                          MsgBox(ex.Message)
                          GoTo MyError
                        End Try

                      Else
                        GoTo MyError
                      End If

                      AddStatus("File Sent, Checking for Verification of Receipt")

                      ' A file is recorded for removal only after "SUCCESSFULLY" arrives, which
                      ' this step waits longer for (10000). A file that uploaded but was never
                      ' confirmed stays in the ready list.
                      strMessage = modemAuto.ReadUntil(10000, "SUCCESSFULLY", blnTimeOut)
                      If blnTimeOut = False Then
                        GoTo MyError
                      Else
                        AddStatus("**** Transfer Completed Successfully ****")

                        ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
                        intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
                        ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
                        'Add the path to the filename so that we can distinguish between test & prod claim files
                        strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text

                      End If
                    Catch ex As Exception
                      ' The outer handler only shows the message, and the loop moves on to the
                      ' next file.
                      MsgBox(ex.Message)


                    End Try
                  End If  ' found a match
                End With
              Next

              ' After all uploads, the board's "to continue" prompt must be answered before the
              ' main menu returns.
              strMessage = modemAuto.ReadUntil(4000, "to continue", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              modemAuto.Write(vbCr & vbLf)
            End If
            ' Every mode, R included, reaches the main menu here and chooses d to download.
            strMessage = modemAuto.ReadUntil(4000, "Selection:", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write("d" & vbCr)
            AddStatus("Preparing to Download")
            'Start special file downloading code
            strMessage = modemAuto.ReadUntil(4000, "Q to QUIT", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            Select Case fileTransfer.Protocol
              Case TransferProtocol.Xmodem, TransferProtocol.XmodemCRC, TransferProtocol.Xmodem1k
                modemAuto.Write("x")
                AddStatus("Choosing X Modem")
              Case TransferProtocol.Ymodem
                modemAuto.Write("y")
                AddStatus("Choosing Y Modem")
              Case Else
                modemAuto.Write("z")
                AddStatus("Choosing Z Modem")
            End Select


            ' The mailbox question can take up to 10000, and Y accepts everything waiting.
            strMessage = modemAuto.ReadUntil(10000, "in the mailbox?", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write("Y" & vbCr)

            AddStatus("Downloading Mail")
            Try
              fileTransfer.Download()
            Catch ex As Exception
              ' Same rule as the other scripts: "Too many errors" counts as an empty mailbox, and
              ' the session still ends normally.
              If ex.Message.Contains("Too many errors") Then
                AddStatus("No Files Available for Download")
              Else
                MsgBox(ex.Message)
              End If
            End Try

          Case Else
            GoTo MyError
        End Select


        'SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES
        'SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES
        'SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES

      Case "BS", "NG", "ME", "MA", "NH", "VT"

        AddStatus("Attempting to log onto the CABBS system")
        ' CABBS group. Writing "+" and a carriage return prompts the board for the submitter ID.
        modemAuto.Write("+" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "Submitter", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        AddStatus("Logon has been sent, waiting for password request")
        strMessage = modemAuto.ReadUntil(4000, "Password", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        AddStatus("Password has been sent")
        ' Three outcomes: 0 is an expired password, 1 is a rejected login, and 2 is the main menu
        ' after a good login.
        strArray = Split("password has expired|Login Incorrect|Selection:", "|")
        strMessage = modemAuto.ReadUntil(8000, strArray, intChoice)
        Select Case intChoice
          Case 0
            ' For an expired password, the new one is derived from the current one with
            ' IncrementCabbsPW, typed twice, and saved only after the board reports it as updated.
            AddStatus("Password has expired, incrementing last digit")

            'increment the password
            tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW") = IncrementCabbsPW(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString)
            strMessage = modemAuto.ReadUntil(4000, "new password", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
' Re-entry point for typing a password again after the board asks for another new password.
GetNewPW:
            strMessage = modemAuto.ReadUntil(4000, "Password Again", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            strArray = Split("Updated|new password", "|")
            strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
            ' intChoice 0 means the board accepted the password. intChoice 1 means it asked for
            ' yet another one, so the password is incremented again and the script returns to
            ' GetNewPW. There is no retry limit, so this repeats for as long as the board keeps
            ' asking.
            If intChoice = 0 Then
              AddStatus("Password Updated Successfully")
              'Update the password
              Using cmd As New SqlClient.SqlCommand("UPDATE CARRIER_SETTINGS SET BBSUSERPW = @NEWPW  WHERE CAR_ABBR=@CARABBR", cnSQL)
                ' Saves the incremented in-memory password for this carrier. If the save fails,
                ' blnOnce is flagged and the session quits.
                cmd.Parameters.AddWithValue("@NEWPW", tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString)
                cmd.Parameters.AddWithValue("@CARABBR", tblModemCarriers.Rows(cboCarriers.SelectedIndex)("CAR_ABBR").ToString)
                Try
                  cmd.ExecuteNonQuery()
                Catch ex As Exception
                  MsgBox(ex.Message)
                  blnOnce = True
                  GoTo StepQuit
                End Try
              End Using
              strMessage = modemAuto.ReadUntil(4000, "Selection", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              ' Mode R skips claims submission and goes straight to the mail menu at SkipEntry.
              If gloXmitMode = "R" Then
                GoTo SkipEntry
              End If
              ' Menu choice 3 leads to claims submission, where choice 1 below opens the upload
              ' screen.
              modemAuto.Write("3" & vbCr)
            ElseIf intChoice = 1 Then
              'increment and try it again
              tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW") = IncrementCabbsPW(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString)
              modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
              GoTo GetNewPW
            Else
              GoTo MyError
            End If
          Case 1 'Login Incorrect
            AddStatus("Password was incorrect")
            GoTo MyError
          Case 2
            AddStatus("Password accepted")
            ' On a normal login, every mode except R proceeds to the submission menu.
            If gloXmitMode <> "R" Then
              AddStatus("Proceeding to claims submission menu")
              modemAuto.Write("3" & vbCr)
            Else
              GoTo SkipEntry
            End If
          Case Else
            GoTo MyError
        End Select

        ' Choice 1 on this menu is answered once, before the per-file loop starts.
        strMessage = modemAuto.ReadUntil(4000, "Selection", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("1" & vbCr)

        AddStatus("Claim Submission Menu")

        'SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES

        For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
          With frmStatus.lsvReadyFiles
            If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then

              ' Per matching file: answer the protocol menu with a digit, choose test or
              ' production, wait for the receive banner, upload, and wait for the processing
              ' message.
              strMessage = modemAuto.ReadUntil(4000, "Selection", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              ' Protocol digits: 1 for any Xmodem variant, 2 for Ymodem, and 3 for everything
              ' else.
              Select Case fileTransfer.Protocol
                Case TransferProtocol.Xmodem, TransferProtocol.XmodemCRC, TransferProtocol.Xmodem1k
                  modemAuto.Write("1" & vbCr)
                  AddStatus("Choosing X Modem")
                Case TransferProtocol.Ymodem
                  modemAuto.Write("2" & vbCr)
                  AddStatus("Choosing Y Modem")
                Case Else
                  modemAuto.Write("3" & vbCr)
                  AddStatus("Choosing Z Modem")
              End Select
              ' Matching the partial word "election" catches both "Selection" and "selection",
              ' whatever the case of the first letter.
              strMessage = modemAuto.ReadUntil(4000, "election", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If

              ' Any TEST_PROD value starting with T, such as "T" or "TEST", selects test. Every
              ' other value, an empty one included, selects production.
              If tblModemCarriers.Rows(cboCarriers.SelectedIndex)("TEST_PROD").ToString.StartsWith("T") Then
                'Send Test Claim
                modemAuto.Write("2" & vbCr)
                AddStatus("Choosing TEST MODE!")
              Else
                'Defaults to PROD
                modemAuto.Write("1" & vbCr)
                AddStatus("Choosing Production Mode")
              End If

              ' The upload starts only once this marker text appears on the line.
              strMessage = modemAuto.ReadUntil(4000, "fed4", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If

              Try
                fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
              ' "rocessing" matches both "Processing" and "processing". The file is recorded only
              ' after this message arrives.
              strMessage = modemAuto.ReadUntil(4000, "rocessing", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              AddStatus("Claims file has been sent!!!")


              'SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES
              'SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES


              ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
              intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
              ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
              strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text

              ' The carriage return returns the board to the menu so the next file's Selection
              ' wait can succeed.
              modemAuto.Write(vbCr)

            End If ' was this file a match?
          End With
        Next


        ' After the uploads, choices 5 and 01 open a listing, Q leaves it, and e returns to the
        ' main menu. Each step waits for its own prompt first.
        strMessage = modemAuto.ReadUntil(4000, "election:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("5" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "view:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("01" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "H)elp", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("Q" & vbCr)


        strMessage = modemAuto.ReadUntil(4000, "election", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If

        modemAuto.Write("e" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "election", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
' Mode R arrives here from either password path, skipping all of the submission steps.
SkipEntry:
        AddStatus("Choosing Electronic Mail Menu")
        modemAuto.Write("1" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "election:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Choosing Display/Send/Receive Mail")
        modemAuto.Write("1" & vbCr)
        ' Caps the loop. intCount reaches 25 on the 25th pass, which exits before reading, so at
        ' most 24 files are fetched in one session.
        intCount = 0
        Do
          intCount = intCount + 1
          If intCount = 25 Then
            Exit Do
          End If
          strMessage = modemAuto.ReadUntil(3000, "election:", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          AddStatus("Choosing to Download Mail to PC")
          modemAuto.Write("6" & vbCr)
          strMessage = modemAuto.ReadUntil(6000, "page ", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          AddStatus("Choosing First Available File")
          modemAuto.Write("1" & vbCr)
          ' After choosing the first file, "page" (0) means the mailbox is empty, and "election:"
          ' (1) means a file was picked. Case 1 is left empty so that the script falls through to
          ' the protocol choice.
          strArray = Split("page|election:", "|")
          strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
          Select Case intChoice
            Case 0
              AddStatus("Your CABBS Mailbox is empty")
              modemAuto.Write(vbCr)
              Exit Do
            Case 1
            Case Else
              GoTo MyError
          End Select
          ' The same digit mapping as the upload menu is used here.
          Select Case fileTransfer.Protocol
            Case TransferProtocol.Xmodem, TransferProtocol.XmodemCRC, TransferProtocol.Xmodem1k
              modemAuto.Write("1" & vbCr)
              AddStatus("Choosing X Modem")
            Case TransferProtocol.Ymodem
              modemAuto.Write("2" & vbCr)
              AddStatus("Choosing Y Modem")
            Case Else
              modemAuto.Write("3" & vbCr)
              AddStatus("Choosing Z Modem")
          End Select
          strMessage = modemAuto.ReadUntil(4000, "process", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          modemAuto.Write(vbCr)


          strMessage = modemAuto.ReadUntil(4000, "system", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          ' A failed download shows the error and leaves the loop rather than going to MyError, so
          ' the logoff steps below still run.
          Try
            AddStatus("Downloading File")
            fileTransfer.Download()
          Catch ex As Exception
            MsgBox(ex.Message)
            Exit Do
          End Try
          strMessage = modemAuto.ReadUntil(3000, "election:", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          AddStatus("Download Complete...Removing Mail from CABBS Mailbox")
          ' After each download, option 2, then a, then N answers the board's deletion dialogue.
          ' The loop then returns for the next file.
          modemAuto.Write("2" & vbCr)
          strMessage = modemAuto.ReadUntil(3000, "delete", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          modemAuto.Write("a" & vbCr)
          strMessage = modemAuto.ReadUntil(3000, "[Y/N]", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          modemAuto.Write("N" & vbCr)
        Loop

        ' Choice 7, then E twice, walks back out through the menus to log off.
        strMessage = modemAuto.ReadUntil(4000, "election:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("7" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "election:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Logging Off")
        modemAuto.Write("E" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "election:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("E" & vbCr)

        'END OF SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES
        'END OF SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES
        'END OF SOUTHERN CALIFORNIA CABBS BUSINESS SERVICES


      Case "CA", "CN"

        AddStatus("Attempting to log onto the EDISS system")
        ' CA group. The board may ask for the password straight away or first show a "continue"
        ' screen, and both orders are handled.
        strMessage = modemAuto.ReadUntil(4000, "Logon", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        AddStatus("Waiting for continue or password request...")
        ' intChoice 0 is the password prompt, and 1 is the continue screen, which needs a carriage
        ' return before the password prompt appears.
        strArray = Split("password|continue", "|")

        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)

        Select Case intChoice
          Case 0

            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            AddStatus("Password has been requested and sent")

          Case 1
            modemAuto.Write(vbCr)
            AddStatus("Waiting for password request")
            strMessage = modemAuto.ReadUntil(4000, "password", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            AddStatus("Password has been sent")
          Case Else
            GoTo MyError
        End Select

        ' After login: 0 means the password has expired, 1 means the login was refused, and 2 is
        ' the command menu.
        strArray = Split("update your password|unavailable|Command", "|")

        strMessage = modemAuto.ReadUntil(8000, strArray, intChoice)
        Select Case intChoice
          Case 0
            AddStatus("Password has expired, switching to alternate")
            'Enter 3 for Password maintenance
            modemAuto.Write(vbCr)
            strMessage = modemAuto.ReadUntil(4000, "Command", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write("3" & vbCr)
            strMessage = modemAuto.ReadUntil(4000, "Current Password", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            ' The current password is entered at "Current Password" and recorded in the history
            ' before any replacement is chosen.
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            RecordPasswordHistory(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString, gloCurrentCarrierAbbr)
            ' The replacement is the next stored future password when one was loaded at connect
            ' time, and a random one otherwise. The stored password is deleted from
            ' FUTURE_PASSWORDS here, before the board accepts it. A failed delete only shows a
            ' message.
            If sAltPw <> "" Then
              AddStatus("Password has expired, switching to next password")
              tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW") = sAltPw
              'Remove the next password from our list
              Using cmd As New SqlClient.SqlCommand("DELETE FROM FUTURE_PASSWORDS WHERE PASSWORD=@PW AND CARRIER=@CARRIER", cnSQL)
                cmd.Parameters.AddWithValue("@PW", sAltPw)
                cmd.Parameters.AddWithValue("@CARRIER", gloCurrentCarrierAbbr)
                Try
                  cmd.ExecuteNonQuery()
                Catch ex As Exception
                  MsgBox(ex.Message)
                End Try
              End Using
            Else
              AddStatus("Password has expired, randomly creating new password")
              tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW") = CreateRandomPassword()
            End If
            ' The board asks for the new password twice, and the same value answers both prompts.
            strMessage = modemAuto.ReadUntil(3000, "New Password", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            strMessage = modemAuto.ReadUntil(3000, "New Password", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            strMessage = modemAuto.ReadUntil(3000, "continue?", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(vbCr)
            ' The new password is saved once the board has taken it. A failed save flags blnOnce
            ' and ends the session.
            Using cmd As New SqlClient.SqlCommand("UPDATE CARRIER_SETTINGS SET BBSUSERPW = @NEWPW  WHERE CAR_ABBR=@CARABBR", cnSQL)
              cmd.Parameters.AddWithValue("@NEWPW", tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString)
              cmd.Parameters.AddWithValue("@CARABBR", tblModemCarriers.Rows(cboCarriers.SelectedIndex)("CAR_ABBR").ToString)
              Try
                cmd.ExecuteNonQuery()
              Catch ex As Exception
                MsgBox(ex.Message)
                blnOnce = True
                GoTo StepQuit
              End Try
            End Using

            strMessage = modemAuto.ReadUntil(3000, "Command", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
          Case 1
            AddStatus("Username or Password was incorrect")
            GoTo MyError
          Case 2

            AddStatus("Password accepted")
            ' Mode R skips the upload loop and jumps to SkipUp for the download.
            If gloXmitMode <> "R" Then
              AddStatus("Proceeding to claims submission menu")
            Else
              GoTo SkipUp
            End If

          Case Else
            GoTo MyError
        End Select
        ' Per matching file: option 1, Zmodem, wait for the receive banner, upload, then wait for
        ' "continue?" before recording the file.
        For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
          With frmStatus.lsvReadyFiles
            If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
              modemAuto.Write("1" & vbCr)
              AddStatus("Using Z Modem to Transmit...")
              fileTransfer.Protocol = TransferProtocol.Zmodem
              strMessage = modemAuto.ReadUntil(4000, "fed4", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              Try
                fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
              strMessage = modemAuto.ReadUntil(4000, "continue?", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              AddStatus("Claims file has been sent!!!")

              ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
              intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
              ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
              strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
              modemAuto.Write(vbCr)
            End If
          End With
        Next
        strMessage = modemAuto.ReadUntil(4000, "ommand", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
' Uploads are done, or were skipped in mode R. Downloads start here.
SkipUp:

        ' The read timeout is raised to 30000 for this download because it can be slow when
        ' nothing is waiting. It is restored after the download.
        modemAuto.ReadTimeOut = 30000
        AddStatus("Choosing to Receive Files")
        fileTransfer.Protocol = TransferProtocol.Zmodem

        modemAuto.Write("2" & vbCr)

        AddStatus("Attempting to Download Reports")
        AddStatus("This may take a few moments if there are no new reports")

        Try
          ' The transfer status dialog is hidden for this download.
          fileTransfer.AutoShowStatusDialog = False
          fileTransfer.Download()
        Catch ex As Exception
          ' Here "Too many errors" goes straight to StepQuit and skips the logoff dialogue. The
          ' port is closed there.
          If ex.Message.Contains("Too many errors") Then
            AddStatus("No Files Available for Download")
            AddStatus("Logging Off")
            GoTo StepQuit
          Else
            MsgBox(ex.Message)
          End If
        End Try

        'Return ReadTimeout to the original value
        If IsNumeric(rSettings(13)) Then
          ' The same rule as at connect time: seconds times 1000, or 60000 when the setting is not
          ' numeric.
          modemAuto.ReadTimeOut = rSettings(13) * 1000
        Else
          modemAuto.ReadTimeOut = 60000
        End If

        strMessage = modemAuto.ReadUntil(3000, "continue", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Download Complete...")
        modemAuto.Write(vbCr)
        strMessage = modemAuto.ReadUntil(4000, "ommand", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Logging Off")
        ' Choice g starts the logoff, and y confirms it at the "log off" question.
        modemAuto.Write("g" & vbCr)
        strMessage = modemAuto.ReadUntil(4000, "log off", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Yes, we are sure we want to log off")
        modemAuto.Write("y" & vbCr)

      Case "FM"

        'BCBS of FLORIDA
        AddStatus("Waiting for BCBS of Florida (+++).....")
        ' FM script. After the "+++" banner, no further prompts are read. Every command is sent as
        ' a small file upload, and fixed WaitTime pauses set the pace.
        strMessage = modemAuto.ReadUntil(4000, "+++", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Received Acknowledgement...")
        AddStatus("Waiting 15 seconds...")
        ' A fixed 15-second pause replaces reading a prompt, because the dialogue from here on is
        ' carried entirely by uploads.
        WaitTime(15)
        ' Command text is turned into bytes with the system's default ANSI encoding before being
        ' wrapped in a MemoryStream.
        Dim AOL As Encoding = Encoding.Default
        Dim bytes() As Byte
        ' The logon command puts the stored ID and password, separated by spaces, between the
        ' $BCBSF$ markers.
        bytes = AOL.GetBytes("$BCBSF$ LOGON " & tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & " " & tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & " $BCBSF$")
        Dim ms As New MemoryStream(bytes)
        AddStatus("Attempting to Log On to BCBS of Florida's BBS")
        AddStatus("Sending Command: $BCBSF$ LOGON " & tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & " " & tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & " $BCBSF$")
        ' Commands go out as XmodemCRC uploads. The second Upload argument supplies the name used
        ' for each upload.
        fileTransfer.Protocol = TransferProtocol.XmodemCRC
        fileTransfer.AutoShowStatusDialog = False
        fileTransfer.Upload(ms, "LOGON")
        AddStatus("Logon Sent")
        AddStatus("")
        AddStatus("Waiting 10 Seconds")
        WaitTime(10)
        ' The PROTOCOL column picks the transfer mode: "0" is Xmodem1k, "1" is Xmodem, "2" is
        ' XmodemCRC, "3" is Ymodem, and any other value, an empty one included, is Zmodem.
        Select Case tblModemCarriers.Rows(cboCarriers.SelectedIndex)("PROTOCOL").ToString
          Case "0"
            fileTransfer.Protocol = TransferProtocol.Xmodem1k
            AddStatus("Changing to XModem1K protocol")
          Case "1"
            fileTransfer.Protocol = TransferProtocol.Xmodem
            AddStatus("Changing to XModemCheckSum protocol")
          Case "2"
            fileTransfer.Protocol = TransferProtocol.XmodemCRC
          Case "3"
            ' The SET PROTOCOL command is uploaded with the current protocol before the local
            ' setting changes, so both ends switch together. The 3-second wait gives the board
            ' time to apply the change.
            bytes = Encoding.Default.GetBytes("$BCBSF$ SET PROTOCOL YMODEM $BCBSF$")
            ms = New MemoryStream(bytes)
            fileTransfer.Upload(ms, "protocol")
            fileTransfer.Protocol = TransferProtocol.Ymodem
            AddStatus("Changing to YModem protocol")
            AddStatus("Waiting 3 Seconds for the change to take place")
            WaitTime(3)
          Case Else
            bytes = Encoding.Default.GetBytes("$BCBSF$ SET PROTOCOL ZMODEM $BCBSF$")
            ms = New MemoryStream(bytes)
            fileTransfer.Upload(ms, "protocol")
            fileTransfer.Protocol = TransferProtocol.Zmodem
            AddStatus("Changing to ZModem protocol")
            AddStatus("Waiting 3 Seconds for the change to take place")
            WaitTime(3)
        End Select
        AddStatus("")
        ' Mode R sends nothing and goes straight to the acknowledgement request.
        If gloXmitMode = "R" Then
          ' Don't send any files... go get the reports!
        Else
          For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
            With frmStatus.lsvReadyFiles
              If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
                ' Each matching file is preceded by a SUBMIT EDI command and a 10-second pause.
                bytes = Encoding.Default.GetBytes("$BCBSF$ SUBMIT EDI $BCBSF$")
                ms = New MemoryStream(bytes)
                AddStatus("Submitting request to send claims")
                AddStatus("$BCBSF$ SUBMIT EDI $BCBSF$")
                fileTransfer.Upload(ms, "SUBMIT.837")
                AddStatus("Waiting 10 Seconds")
                WaitTime(10)
                ' The status dialog is shown only while the claim file itself uploads, and it is
                ' hidden again afterwards.
                fileTransfer.AutoShowStatusDialog = True
                AddStatus("Sending your claims file")
                Try
                  fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
                Catch ex As Exception
                  MsgBox(ex.Message)
                  GoTo MyError
                End Try
                AddStatus("Claims file has been sent!!!")
                AddStatus("File Sent:Waiting 25 seconds...")
                WaitTime(25)
                fileTransfer.AutoShowStatusDialog = False
                ' The file is recorded as soon as Upload returns and the 25-second pause ends. No
                ' confirmation is read from the board.
                ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
                intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
                ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
                strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
              End If
            End With
          Next
          ' Mode S logs no acknowledgement request and quits without sending LOGOFF.
          If gloXmitMode = "S" Then
            GoTo StepQuit
          End If
        End If
        AddStatus("File has been sent, asking for aknowledgement report")
        ' OBTAIN EDI asks for the acknowledgement file, which is then fetched with Download after
        ' a 10-second pause.
        bytes = Encoding.Default.GetBytes("$BCBSF$ OBTAIN EDI $BCBSF$")
        ms = New MemoryStream(bytes)
        AddStatus("$BCBSF$ OBTAIN EDI $BCBSF$")
        fileTransfer.Upload(ms, "OBTAIN.999")
        AddStatus("Waiting 10 Seconds")
        WaitTime(10)
        fileTransfer.AutoShowStatusDialog = True
        Try
          fileTransfer.Download()
        Catch ex As Exception
          ' "Too many errors" is taken as nothing waiting, as in the other scripts.
          If ex.Message.Contains("Too many errors") Then
            AddStatus("No Files Available for Download")
          Else
            MsgBox(ex.Message)
          End If
        End Try
        ' This pause comes before the logoff command, which is also sent as an upload.
        WaitTime(10)
        bytes = Encoding.Default.GetBytes("$BCBSF$ LOGOFF EOR=CRLF $BCBSF$")
        ms = New MemoryStream(bytes)
        AddStatus("Logging off")
        AddStatus("$BCBSF$ LOGOFF EOR=CRLF $BCBSF$")
        fileTransfer.AutoShowStatusDialog = False
        fileTransfer.Upload(ms, "LOGOFF")

      Case "LA" 'BLUE CROSS OF ARKANSAS - EXTENDED

        AddStatus("Attempting to log onto the Arkansas BCBS system")
        ' LA script. A carriage return wakes the board. The ID is sent after the "Password:"
        ' prompt, and the password after "Password?".
        modemAuto.Write(vbCr)
        strMessage = modemAuto.ReadUntil(8000, "Password:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        strMessage = modemAuto.ReadUntil(8000, "Password?", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        ' intChoice 0 means the system menu appeared, and 1 means the board denied the login.
        strArray = Split("system|Denied", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            AddStatus("Login Successfull")
          Case 1
            AddStatus("Invalid Password, Login Denied")
            GoTo MyError
          Case Else
            GoTo MyError
        End Select
        ' Uploads happen in every mode except R, one menu round trip per matching file: 1, then 1,
        ' then the protocol letter, then the upload.
        If gloXmitMode <> "R" Then
          For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
            With frmStatus.lsvReadyFiles
              If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
                AddStatus("Choosing Upload Menu")
                modemAuto.Write("1" & vbCr)
                strMessage = modemAuto.ReadUntil(8000, "Quit:", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                AddStatus("Choosing 837 Professional")
                modemAuto.Write("1" & vbCr)
                strMessage = modemAuto.ReadUntil(8000, "or Z", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                ' Letters: X for any Xmodem variant, Y for Ymodem, and Z for everything else.
                Select Case fileTransfer.Protocol
                  Case TransferProtocol.Xmodem, TransferProtocol.XmodemCRC, TransferProtocol.Xmodem1k
                    modemAuto.Write("X" & vbCr)
                    AddStatus("Choosing X modem protocol")
                  Case TransferProtocol.Ymodem
                    modemAuto.Write("Y" & vbCr)
                    AddStatus("Choosing Y modem protocol")
                  Case Else
                    modemAuto.Write("Z" & vbCr)
                    AddStatus("Choosing Z modem protocol")
                End Select
                strMessage = modemAuto.ReadUntil(8000, "fed", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                Try
                  fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
                Catch ex As Exception
                  MsgBox(ex.Message)
                  GoTo MyError
                End Try
                AddStatus("sending claims file")
                ' Files sent here are not added to the submitted arrays, so StepQuit leaves them
                ' in the ready list and in OUTBOX.
                strMessage = modemAuto.ReadUntil(8000, "Menu", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                modemAuto.Write(vbCr)
                strMessage = modemAuto.ReadUntil(8000, "system", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
              End If ' this file is a match
            End With
          Next
        End If
        ' Choice 2 opens the download screen, and the script waits for the marker text before
        ' marking reports.
        AddStatus("Preparing for Download")
        modemAuto.Write("2" & vbCr)
        strMessage = modemAuto.ReadUntil(8000, "82", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Marking All Reports")
        ' Each of these two commands is the escape character followed by a digit. The status text
        ' names the step each one performs.
        modemAuto.Write(Chr(27) & "4")
        strMessage = modemAuto.ReadUntil(2000, "X", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Choosing to Download Reports")
        modemAuto.Write(Chr(27) & "1")
        strMessage = modemAuto.ReadUntil(3000, "Quit:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        Select Case fileTransfer.Protocol
          Case TransferProtocol.Xmodem, TransferProtocol.XmodemCRC, TransferProtocol.Xmodem1k
            modemAuto.Write("X" & vbCr)
            AddStatus("choosing X modem protocol")
          Case TransferProtocol.Ymodem
            modemAuto.Write("Y" & vbCr)
            AddStatus("choosing Y modem protocol")
          Case Else
            modemAuto.Write("Z" & vbCr)
            AddStatus("choosing Z modem protocol")
        End Select
        ' Any download failure here goes to MyError. No logoff command follows, and StepQuit
        ' closes the port.
        strMessage = modemAuto.ReadUntil(3000, "cancel", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        Try
          fileTransfer.Download()
        Catch ex As Exception
          MsgBox(ex.Message)
          GoTo MyError
        End Try

      Case "MC", "MP" 'MEDI-CAL
        AddStatus("Attempting to log onto the Medi-Cal system")
        strMessage = modemAuto.ReadUntil(4000, "Please enter your user ID:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' MC group. The stored ID is sent with a fixed prefix written in front of it.
        modemAuto.Write("cmcsub" & tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        AddStatus("Logon has been sent, waiting for password request")
        strMessage = modemAuto.ReadUntil(4000, "password?", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        strArray = Split("] to continue?|incorrect Password", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        ' intChoice 0 is the continue prompt after a good login. Case 1 quits without setting
        ' blnOnce, unlike the TM group's rejected-login path.
        Select Case intChoice
          Case 0
            AddStatus("Logon Successful!")
            modemAuto.Write(vbCr)
          Case 1
            MsgBox("Your password was not accepted by Medi-Cal. Please check your User ID and password and try again", , "Login incorrect received")
            GoTo StepQuit
          Case Else
            GoTo MyError

        End Select
        strMessage = modemAuto.ReadUntil(4000, "choose an option", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Choice F opens the file menu. This loop runs in every mode, R included, and each
        ' matching file uses U, a protocol letter, its name and a carriage return.
        modemAuto.Write("F" & vbCr)
        AddStatus("File upload menu selected")
        For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
          With frmStatus.lsvReadyFiles
            If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then

              strMessage = modemAuto.ReadUntil(4000, "select an option", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              modemAuto.Write("U" & vbCr)
              AddStatus("File upload menu selected")
              strMessage = modemAuto.ReadUntil(4000, "protocol", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              Select Case fileTransfer.Protocol
                Case TransferProtocol.Xmodem, TransferProtocol.XmodemCRC, TransferProtocol.Xmodem1k
                  modemAuto.Write("X" & vbCr)
                  AddStatus("choosing X modem protocol")
                Case TransferProtocol.Ymodem
                  modemAuto.Write("Y" & vbCr)
                  AddStatus("choosing Y modem protocol")
                Case Else
                  modemAuto.Write("Z" & vbCr)
                  AddStatus("choosing Z modem protocol")
              End Select

              strMessage = modemAuto.ReadUntil(4000, "upload", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              ' The name typed to the board is the SubItems(5) text, the same value that is
              ' recorded before Chr(30).
              modemAuto.Write(.CheckedItems(intX).SubItems(5).Text & vbCr)
              AddStatus("File named " & .CheckedItems(intX).SubItems(5).Text)
              strMessage = modemAuto.ReadUntil(4000, "upload", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              modemAuto.Write(vbCr)
              AddStatus("Ready to send file")
              Try
                fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))

              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
              AddStatus("sending claims file")
              ' The carriage return after the upload brings back the option prompt for the next
              ' file. The file is recorded with no confirmation read.
              modemAuto.Write(vbCr)

              ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
              intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
              ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
              strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
            End If
          End With
        Next
        strMessage = modemAuto.ReadUntil(4000, "option:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Choice g leaves the board, and the Y/N question is answered with a bare carriage return.
        modemAuto.Write("g" & vbCr)
        AddStatus("File has been sent")
        strMessage = modemAuto.ReadUntil(4000, "Y/N", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(vbCr)

      Case "NO", "ND", "NA", "AK", "AZ", "CO", "HI", "IA", "MT", "NV", "OR", "SD", "UT", "WA", "WY"
        'NORIDIAN

        AddStatus("Attempting to log onto the Noridian system")
        ' NO group. It logs in, handles an expired password, uploads matching files, then loops
        ' through downloads until the board reports that processing is done.
        strMessage = modemAuto.ReadUntil(3000, "Logon:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        strMessage = modemAuto.ReadUntil(3000, "Password:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        ' intChoice 0 means the main menu's Logoff option appeared. intChoice 1 means another
        ' password prompt came, which the code treats as an expired password.
        strArray = Split("Logoff|password:", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            AddStatus("Logon Successful!")
            ' Mode R starts downloading at once and never reaches the upload loop.
            If gloXmitMode = "R" Then
              AddStatus("receiving files")
              modemAuto.Write("2" & vbCr)
              ' The loop ends only on "processed", which jumps to StepQuit without a logoff
              ' command. A failed download or any other reply goes to MyError.
              Do
                strArray = Split("file transfer|processed", "|")
                strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
                Select Case intChoice
                  Case 0
                    Try
                      fileTransfer.Download()
                    Catch ex As Exception
                      MsgBox(ex.Message)
                      GoTo MyError
                    End Try
                  Case 1
                    GoTo StepQuit
                  Case Else
                    GoTo MyError
                End Select
              Loop

            Else
              ' Choice 1 opens the upload screen, whose "file transfer" prompt the loop below
              ' waits for.
              modemAuto.Write("1" & vbCr)
            End If
          Case 1
            AddStatus("Password has expired, switching to alternate")
            ' The current password is written at this prompt and again at the next one before a
            ' replacement is chosen.
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            strMessage = modemAuto.ReadUntil(3000, "password:", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            RecordPasswordHistory(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString, gloCurrentCarrierAbbr)
            ' The replacement follows the same rule as the CA script: the next future password if
            ' one was loaded, and a random one otherwise. The stored entry is deleted before the
            ' board accepts it.
            If sAltPw <> "" Then
              AddStatus("Password has expired, switching to next password")
              tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW") = sAltPw
              'Remove the next password from our list
              Using cmd As New SqlClient.SqlCommand("DELETE FROM FUTURE_PASSWORDS WHERE PASSWORD=@PW AND CARRIER=@CARRIER", cnSQL)
                cmd.Parameters.AddWithValue("@PW", sAltPw)
                cmd.Parameters.AddWithValue("@CARRIER", gloCurrentCarrierAbbr)
                Try
                  cmd.ExecuteNonQuery()
                Catch ex As Exception
                  MsgBox(ex.Message)
                End Try
              End Using
            Else
              AddStatus("Password has expired, randomly creating new password")
              tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW") = CreateRandomPassword()
            End If
            strMessage = modemAuto.ReadUntil(3000, "new password:", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            ' The same new value answers both "new password:" prompts.
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            strMessage = modemAuto.ReadUntil(3000, "new password:", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            'Update the password
            Using cmd As New SqlClient.SqlCommand("UPDATE CARRIER_SETTINGS SET BBSUSERPW = @NEWPW  WHERE CAR_ABBR=@CARABBR", cnSQL)
              cmd.Parameters.AddWithValue("@NEWPW", tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString)
              cmd.Parameters.AddWithValue("@CARABBR", tblModemCarriers.Rows(cboCarriers.SelectedIndex)("CAR_ABBR").ToString)
              Try
                cmd.ExecuteNonQuery()
              Catch ex As Exception
                MsgBox(ex.Message)
                blnOnce = True
                GoTo StepQuit
              End Try
            End Using
            ' After the save, the Logoff menu marks the return to the main menu. Mode R then jumps
            ' to SkipSend.
            strMessage = modemAuto.ReadUntil(3000, "Logoff", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            If gloXmitMode = "R" Then
              GoTo SkipSend
            Else
              modemAuto.Write("1" & vbCr)
            End If
          Case Else
            GoTo MyError
        End Select
        ' Per matching file: wait for the "file transfer" prompt, upload by Zmodem, record the
        ' file, then answer the continue prompt and wait for the main menu again.
        For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
          With frmStatus.lsvReadyFiles
            If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
              AddStatus("Preparing to send claim file")
              strMessage = modemAuto.ReadUntil(3000, "file transfer", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              AddStatus("Sending File " & .CheckedItems(intX).SubItems(5).Text)
              fileTransfer.Protocol = TransferProtocol.Zmodem
              Try
                fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
              AddStatus("File has been sent!")
              ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
              intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
              ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
              strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
              strMessage = modemAuto.ReadUntil(3000, "enter to continue", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              modemAuto.Write(vbCr)
              fileTransfer.Protocol = TransferProtocol.Zmodem
              strMessage = modemAuto.ReadUntil(3000, "Logoff", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
            End If
          End With
        Next
' Every mode arrives here for the download loop, which follows the same rules as the R branch
' above.
SkipSend:

        AddStatus("receiving files")
        modemAuto.Write("2" & vbCr)
        Do
          strArray = Split("file transfer|processed", "|")
          strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
          Select Case intChoice
            Case 0
              Try
                fileTransfer.Download()
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
            Case 1
              GoTo StepQuit
            Case Else
              GoTo MyError
          End Select
        Loop


      Case "PA", "NJ" 'Pennsylvania Blue Cross Blue Shield/Smart Xfer

        AddStatus("Attempting to log onto the Highmark SmartXfer System")
        ' PA group. It logs in and then waits for the Logoff menu. No rejected-password reply is
        ' tested for, so any other text within the wait goes to MyError.
        strMessage = modemAuto.ReadUntil(4000, "Logon:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Sending Submitter ID")
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        strMessage = modemAuto.ReadUntil(3000, "Password:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Sending Password")
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        strMessage = modemAuto.ReadUntil(3000, "Logoff", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Uploads happen in every mode except R. Each matching file is option 1, a wait for "**",
        ' a Zmodem upload, then the continue prompt and the main menu.
        If gloXmitMode <> "R" Then
          AddStatus("Preparing for Upload")
          For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
            With frmStatus.lsvReadyFiles
              If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
                modemAuto.Write("1" & vbCr)
                AddStatus("Preparing to send claim file")
                strMessage = modemAuto.ReadUntil(3000, "**", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                AddStatus("Sending File " & .CheckedItems(intX).SubItems(5).Text)
                fileTransfer.Protocol = TransferProtocol.Zmodem
                Try
                  fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
                Catch ex As Exception
                  MsgBox(ex.Message)
                  GoTo MyError
                End Try
                AddStatus("File has been sent!")
                ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
                intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
                ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
                strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
                strMessage = modemAuto.ReadUntil(3000, "enter to continue", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                modemAuto.Write(vbCr)
                fileTransfer.Protocol = TransferProtocol.Zmodem
                strMessage = modemAuto.ReadUntil(3000, "Logoff", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
              End If
            End With
          Next
        End If

        AddStatus("Preparing for Download")
        modemAuto.Write("2" & vbCr)

        ' Repeats until the board shows the Logoff menu instead of a transfer prompt. Then LO logs
        ' off.
        Do
          AddStatus("Waiting for download prompt")
          strArray = Split("file transfer|Logoff", "|")
          strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
          Select Case intChoice
            Case 0
              Try
                fileTransfer.Download()
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try
            Case 1
              AddStatus("No More Files Found to Download")
              Exit Do
            Case Else
              GoTo MyError
          End Select
        Loop
        modemAuto.Write("LO" & vbCr)

      Case "OW" 'OK EDI CABBS

        AddStatus("Attempting to log onto the EDI system")
        ' OW script. The outer board is logged into with fixed values written in the code, not the
        ' carrier row. Option 3 then opens the inner login, which uses the stored ID and password.
        strMessage = modemAuto.ReadUntil(3000, "Login:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("edife")
        AddStatus("Waiting for password request")
        strMessage = modemAuto.ReadUntil(3000, "PASSWORD:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("edife" & vbCr)
        strMessage = modemAuto.ReadUntil(3000, "Choice:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Logged into EDI BBS")
        modemAuto.Write("3" & vbCr)
        AddStatus("Waiting for password request")
        strMessage = modemAuto.ReadUntil(3000, "Login:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        strMessage = modemAuto.ReadUntil(3000, "Password:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)

        ' intChoice 0 is an invalid login, and 1 is the menu after a good login.
        strArray = Split("invalid login|Selection:", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            ' After an invalid login, the same stored ID and password are sent once more. If that
            ' also fails, only a status line is added and no 3 is written, so the next prompt wait
            ' decides what happens.
            strMessage = modemAuto.ReadUntil(3000, "Login:", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
            strMessage = modemAuto.ReadUntil(3000, "Password:", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
            strArray = Split("invalid login|Selection:", "|")
            strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)

            Select Case intChoice
              Case 0
                AddStatus("Alternate Password Failed")
              Case 1
                modemAuto.Write("3" & vbCr)
              Case Else
                GoTo MyError
            End Select

          Case 1
            modemAuto.Write("3" & vbCr)
          Case Else
            GoTo MyError
        End Select


        ' Uploads happen in every mode except R. Per matching file: Selection then 1, wait for
        ' "Now...", upload, then answer "continue" and record the file.
        If gloXmitMode <> "R" Then
          For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
            With frmStatus.lsvReadyFiles
              If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
                strMessage = modemAuto.ReadUntil(3000, "Selection:", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                modemAuto.Write("1" & vbCr)
                strMessage = modemAuto.ReadUntil(3000, "Now...", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                Try
                  fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
                Catch ex As Exception
                  MsgBox(ex.Message)
                  GoTo MyError
                End Try

                strMessage = modemAuto.ReadUntil(3000, "continue", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If

                AddStatus("Claim File Transferred Successfully!!!")
                modemAuto.Write(vbCr)
                ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
                intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
                ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
                strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
              End If
            End With
          Next
        End If
        ' Choice 2 opens the download menu. Choices 2, 3 and 5 then each request one kind of file.
        strMessage = modemAuto.ReadUntil(3000, "Selection:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("2" & vbCr)

        strMessage = modemAuto.ReadUntil(3000, "Selection:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If


        'II.a Download the BCL File
        AddStatus("Downloading BCL File")
        modemAuto.Write("2" & vbCr)
        strArray = Split("transfer now|to receive", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        ' intChoice 0 means a file is ready to transfer. intChoice 1 means there is none, and a
        ' carriage return skips it.
        Select Case intChoice
          Case 0
            Try
              fileTransfer.Download()
            Catch ex As Exception
              MsgBox(ex.Message)
              GoTo MyError
            End Try
            AddStatus("Downloading BCL File")
            strMessage = modemAuto.ReadUntil(3000, "continue", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(vbCr)
          Case 1
            AddStatus("No BCL File")
            modemAuto.Write(vbCr)
          Case Else
            GoTo MyError
        End Select

        'II.b Download the Message File
        strMessage = modemAuto.ReadUntil(3000, "Selection:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Downloading Message File")
        modemAuto.Write("3" & vbCr)
        strArray = Split("transfer now|to receive", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            Try
              fileTransfer.Download()
            Catch ex As Exception
              MsgBox(ex.Message)
              GoTo MyError
            End Try
            strMessage = modemAuto.ReadUntil(3000, "continue", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(vbCr)
          Case 1
            AddStatus("No Message File")
            modemAuto.Write(vbCr)
          Case Else
            GoTo MyError
        End Select

        'II.c Download the 997 File
        strMessage = modemAuto.ReadUntil(3000, "Selection:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Downloading 997 File")
        modemAuto.Write("5" & vbCr)
        strArray = Split("transfer now|to receive", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            Try
              fileTransfer.Download()
            Catch ex As Exception
              MsgBox(ex.Message)
              GoTo MyError
            End Try
            strMessage = modemAuto.ReadUntil(3000, "continue", blnTimeOut)
            If blnTimeOut = False Then
              GoTo MyError
            End If
            modemAuto.Write(vbCr)
          Case 1
            AddStatus("No 997 File")
            modemAuto.Write(vbCr)
          Case Else
            GoTo MyError
        End Select

        strMessage = modemAuto.ReadUntil(3000, "Selection:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Choice 8 leaves the board.
        modemAuto.Write("8" & vbCr)


      Case "BP" 'MEDICARE PART B 
        AddStatus("Attempting to log onto the Medicare system")
        ' BP script. It logs in, uploads with xs, then fetches three kinds of report with xack, a
        ' and xr.
        strMessage = modemAuto.ReadUntil(3000, "LOGIN:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        AddStatus("Waiting for password request")
        strMessage = modemAuto.ReadUntil(3000, "PASSWORD:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        AddStatus("Password has been sent")
        ' An extra carriage return follows the password, and no reply is read in between.
        modemAuto.Write(vbCr)

        ' Mode R skips the upload loop.
        If gloXmitMode = "R" Then
          GoTo SkipBPsend
        End If


        For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
          With frmStatus.lsvReadyFiles
            If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then
              ' Per matching file: wait for "==>", choose xs, wait for "START>", upload, and send
              ' a carriage return.
              strMessage = modemAuto.ReadUntil(3000, "==>", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              AddStatus("Choosing to Transmit Claims")
              modemAuto.Write("xs" & vbCr)

              strMessage = modemAuto.ReadUntil(3000, "START>", blnTimeOut)
              If blnTimeOut = False Then
                GoTo MyError
              End If
              AddStatus("Sending your claim file!")

              Try
                fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
              Catch ex As Exception
                MsgBox(ex.Message)
                GoTo MyError
              End Try

              modemAuto.Write(vbCr)
              ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
              intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
              ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
              strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text

            End If
          End With
        Next

SkipBPsend:
        AddStatus("Downloading Acknowledgement Report")
        strMessage = modemAuto.ReadUntil(3000, "==>", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' xack is followed by carriage return plus line feed. "START>" (0) begins a download, and
        ' "SELECTION" (1) means no report is waiting.
        modemAuto.Write("xack" & vbCr)
        modemAuto.Write(vbCr & vbLf)
        AddStatus("Waiting for start indicator")

        strArray = Split("START>|SELECTION", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            AddStatus("Downloading Acknowledgement Reports")
            Try
              fileTransfer.Download()
            Catch ex As Exception
              MsgBox(ex.Message)
              GoTo MyError
            End Try
          Case 1
            AddStatus("No Reports Available at this time")
            modemAuto.Write(vbCr)
          Case Else
            GoTo MyError
        End Select
        AddStatus("Downloading Submission Analysis Report")

        strMessage = modemAuto.ReadUntil(3000, "==>", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Choice a, answered with y at the Y/N question, asks for the analysis report.
        ' "PROCESS..." starts a download, and "CONTINUE....." means there is none.
        modemAuto.Write("a" & vbCr)

        AddStatus("Waiting for start indicator")
        strMessage = modemAuto.ReadUntil(3000, "(Y/N) ==>", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("y" & vbCr)

        strArray = Split("PROCESS...|CONTINUE.....", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            AddStatus("Downloading Submission Analysis Reports")
            Try
              fileTransfer.Download()
            Catch ex As Exception
              MsgBox(ex.Message)
              GoTo MyError
            End Try
          Case 1
            AddStatus("No Submission Analysis Report Available at this time")
          Case Else
            GoTo MyError
        End Select

        strMessage = modemAuto.ReadUntil(3000, "==>", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Choice xr asks for the remaining files, using the same START>/SELECTION rule as xack.
        modemAuto.Write("xr" & vbCr)

        modemAuto.Write(vbCr)
        AddStatus("Waiting for start indicator")
        strMessage = modemAuto.ReadUntil(3000, "", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        strArray = Split("START>|SELECTION", "|")
        strMessage = modemAuto.ReadUntil(4000, strArray, intChoice)
        Select Case intChoice
          Case 0
            AddStatus("Downloading ERA Files")
            Try
              fileTransfer.Download()
            Catch ex As Exception
              MsgBox(ex.Message)
              GoTo MyError
            End Try
          Case 1
            AddStatus("No Reports Available at this time")
            modemAuto.Write(vbCr & vbCr)
          Case Else
            GoTo MyError
        End Select

        AddStatus("Logging Off")
        strMessage = modemAuto.ReadUntil(3000, "==>", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Choice l begins the logoff, and y confirms it at the next prompt.
        modemAuto.Write("l" & vbCr)
        AddStatus("Completing Log Off")
        strMessage = modemAuto.ReadUntil(3000, "==>", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("y" & vbCr)

      Case "WP"
        AddStatus("Attempting to log onto the Worldgroup System")

        ' WP script. It logs in, uploads each matching file through the board's batch upload menu,
        ' then downloads all waiting files.
        strMessage = modemAuto.ReadUntil(3000, "User-ID:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERID").ToString & vbCr)
        AddStatus("Waiting for password request")

        strMessage = modemAuto.ReadUntil(3000, "password:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write(tblModemCarriers.Rows(cboCarriers.SelectedIndex)("BBSUSERPW").ToString & vbCr)
        AddStatus("Password has been sent")

        If gloXmitMode <> "R" Then
          For intX = 0 To frmStatus.lsvReadyFiles.CheckedItems.Count - 1
            With frmStatus.lsvReadyFiles
              If .CheckedItems(intX).SubItems(7).Text = gloCurrentCarrierAbbr Then


                ' Per matching file: U, then T or P, then *, then Z, then an upload after "**".
                ' The board-side protocol choice is always Z in this script.
                strMessage = modemAuto.ReadUntil(3000, "exit):", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                modemAuto.Write("U" & vbCr)
                AddStatus("Choosing to Transmit Claims")


                strMessage = modemAuto.ReadUntil(3000, "exit):", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                ' Here TEST_PROD must equal "T" exactly to choose test, whereas the BS group
                ' accepts any value starting with T.
                If tblModemCarriers.Rows(cboCarriers.SelectedIndex)("TEST_PROD").ToString = "T" Then
                  'Send Test Claim
                  modemAuto.Write("T" & vbCr)

                  AddStatus("Choosing Test")
                Else
                  'defaults to production
                  modemAuto.Write("P" & vbCr)
                  AddStatus("Choosing Production")
                End If

                strMessage = modemAuto.ReadUntil(3000, "exit:", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                modemAuto.Write("*" & vbCr)
                AddStatus("Choosing Batch Upload")
                strMessage = modemAuto.ReadUntil(3000, "exit):", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                modemAuto.Write("Z" & vbCr)
                AddStatus("Choosing Z Modem")
                strMessage = modemAuto.ReadUntil(3000, "**", blnTimeOut)
                If blnTimeOut = False Then
                  GoTo MyError
                End If
                AddStatus("Sending your claim file!")
                Try
                  fileTransfer.Upload(GetStream(.CheckedItems(intX).SubItems(0).Text, .CheckedItems(intX).SubItems(5).Text))
                Catch ex As Exception
                  MsgBox(ex.Message)
                  GoTo MyError
                End Try
                modemAuto.Write(vbCr)
                ReDim Preserve intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex) + 1)
                intDeleteSubmittedClaimIndex(UBound(intDeleteSubmittedClaimIndex)) = .CheckedItems(intX).Index
                ReDim Preserve strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim) + 1)
                strDeleteSubmittedClaim(UBound(strDeleteSubmittedClaim)) = .CheckedItems(intX).SubItems(5).Text & Chr(30) & .CheckedItems(intX).SubItems(0).Text
              End If
            End With
          Next
          ' After the uploads, two x commands back out of the upload and test-or-production menus
          ' before the download steps.
          strMessage = modemAuto.ReadUntil(3000, "exit:", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          modemAuto.Write("x" & vbCr)
          AddStatus("Exiting Claim Upload Menu")
          strMessage = modemAuto.ReadUntil(3000, "exit):", blnTimeOut)
          If blnTimeOut = False Then
            GoTo MyError
          End If
          modemAuto.Write("x" & vbCr)
          AddStatus("Exiting Test or Production Menu")
        End If


        ' Downloads in every mode: D, then D again, then * for all files, then Z, then the
        ' download after "**".
        AddStatus("Downloading Reports")
        'Now, lets check for any 997s and acknowledgements
        strMessage = modemAuto.ReadUntil(3000, "exit):", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("D" & vbCr)
        AddStatus("Choosing to Download Files")
        strMessage = modemAuto.ReadUntil(3000, "help:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If


        modemAuto.Write("D" & vbCr)
        AddStatus("Choosing 'Download a File'")
        strMessage = modemAuto.ReadUntil(3000, "help:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("*" & vbCr)
        AddStatus("Choosing to look for all files")
        strMessage = modemAuto.ReadUntil(3000, "exit):", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("Z" & vbCr)
        AddStatus("Choosing Zmodem")
        strMessage = modemAuto.ReadUntil(3000, "**", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        AddStatus("Downloading Mail")
        Try
          fileTransfer.Download()
        Catch ex As Exception
          MsgBox(ex.Message)
          GoTo MyError
        End Try
        strMessage = modemAuto.ReadUntil(3000, "help:", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("X" & vbCr)


        AddStatus("***  DOWNLOAD COMPLETE  ***")
        strMessage = modemAuto.ReadUntil(3000, "exit):", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        ' Two X commands back out to the logoff question, which is answered y.
        modemAuto.Write("X" & vbCr)
        AddStatus("Logging Off")
        strMessage = modemAuto.ReadUntil(3000, "logon)?", blnTimeOut)
        If blnTimeOut = False Then
          GoTo MyError
        End If
        modemAuto.Write("y" & vbCr)
        AddStatus("Logging Off")

      Case Else
        ' An unknown abbreviation reaches StepQuit with blnOnce still False, after only this
        ' message.
        MsgBox("The script you are attempting to run: '" & strScriptAbbr & "' is not currently supported by Validator 6. Please check the values for 'BBS Script' under settings\carrier options on the transmission tab to assure they are correct", , "Script not supported")
    End Select
    'End of all TASK SECTIONS
    GoTo StepQuit

' Reached by GoTo from any step that failed. The message quotes the last status line and the last
' text read, then control falls through into StepQuit.
MyError:
    'we lost connection
    MsgBox("We lost connection with the carrrier during the step: " & lstStatus.Items(lstStatus.Items.Count - 1).ToString & vbCrLf & "When we last heard from the carrier, this is what they said:" & vbCrLf & strMessage, , )
    ' Flags the failure so the status window is not closed automatically.
    blnOnce = True

' Shared exit for every script and for most failures. It closes the session and applies the
' results of whatever was sent.
StepQuit:
    ' Ends the log started at connect time.
    modemAuto.EndLog()

    If modemAuto.IsOpen Then
      modemAuto.Close()
    End If


    ' Positions are removed from the highest recorded down to the lowest, because a higher item's
    ' index would shift if a lower one went first. For example, for recorded positions 1 and 3,
    ' position 3 is removed first and then 1.
    If UBound(intDeleteSubmittedClaimIndex) > 0 Then
      For intX = UBound(intDeleteSubmittedClaimIndex) To 1 Step -1
        'Remove the file from the ready files
        frmStatus.lsvReadyFiles.Items().RemoveAt(intDeleteSubmittedClaimIndex(intX))
      Next
    End If

    ' Files recorded as sent are written to the database in one command.
    If UBound(strDeleteSubmittedClaim) > 0 Then
      ' Prepare for a single SQL statement...
      sSql = ""
      Using cmdSQL As New SqlClient.SqlCommand
        ' Are there any claims files to remove?
        For intX = 1 To UBound(strDeleteSubmittedClaim)
          ' Yes.  Get the file name from the ELEXFXD value (in case order dictates what was deleted)
          strParts = Split(strDeleteSubmittedClaim(intX).ToString, Chr(30))
          ' Each file adds one DELETE and one UPDATE, with parameters numbered by intX. Two files
          ' produce @BATCHID1 through @ElexFXD2 in a single batch.
          sSql = sSql & "DELETE FROM OUTBOX WHERE BATCHID=@BATCHID" & intX & " AND FILENAME=@FileName" & intX & ";" & vbCrLf
          sSql = sSql & "UPDATE HISTORY SET DATE_SENT=@DateSent" & intX & " Where BATCH=@Batch" & intX & " AND ELEXFXD=@ElexFXD" & intX & ";"
          ' strParts(1) is the SubItems(0) text and strParts(0) is the SubItems(5) text. The same
          ' two values feed both statements.
          cmdSQL.Parameters.AddWithValue("@BATCHID" & intX, strParts(1).ToString)
          cmdSQL.Parameters.AddWithValue("@FileName" & intX, strParts(0).ToString)
          'Also need to mark these reports as sent
          cmdSQL.Parameters.AddWithValue("@DateSent" & intX, Now())
          cmdSQL.Parameters.AddWithValue("@Batch" & intX, strParts(1).ToString)
          cmdSQL.Parameters.AddWithValue("@ElexFXD" & intX, strParts(0).ToString)
        Next
        ' Always true here, because the loop above ran at least once.
        If sSql <> "" Then
          cmdSQL.CommandText = sSql
          cmdSQL.Connection = cnSQL
          Try
            ' A failed batch only shows a message. The files have already been taken out of the
            ' ready list above.
            cmdSQL.ExecuteNonQuery()
          Catch ex As Exception
            MsgBox(ex.Message)
          End Try
        End If
      End Using
    End If

    ' Clears the auto-send flag that was set at the start of the run.
    blnAutoMode = False

    ' Turns the report import timer back on now that the modem session is over.
    frmMail.tmrImportNewReports.Enabled = True

    ' The status window closes only when no failure was flagged and no ready files remain.
    If blnOnce = False Then
      If frmStatus.lsvReadyFiles.Items.Count = 0 Then
        ' If we've reached this point, then all claims should have been sent,
        ' so close the status window
        frmStatus.Close()
      End If
    End If

    ' This form always closes at the end of a run, whether it succeeded or not.
    Me.Close()

    Exit Sub


  End Sub


End Class
