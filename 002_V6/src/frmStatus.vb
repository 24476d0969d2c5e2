Imports System.Data.SqlClient

Public Class frmStatus

    ' lsvReadyFiles: item Key and Text = batch ID; SubItems(5) = file name, SubItems(7) = carrier
    ' abbreviation (read by frmTerminal). gloFormLoadModifier is "MAINMENU" when opened from frmMain.

    Private Sub frmStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadReadyFiles()
    End Sub

    ''' <summary>
    ''' Lists the checked batches waiting in OUTBOX, with the carrier, claim count and amount of
    ''' their ClaimFiles row, all checked for sending.
    ''' </summary>
    Public Sub LoadReadyFiles()
        Dim tblOutbox As New DataTable("OUTBOX")
        Dim lvwi As ListViewItem
        Using cmd As New SqlCommand("SELECT UID, BATCHID, FILENAME FROM OUTBOX ORDER BY UID", cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    tblOutbox.Load(rdr)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        lsvReadyFiles.Items.Clear()
        For Each rowOut As DataRow In tblOutbox.Rows
            lvwi = New ListViewItem
            Do While lvwi.SubItems.Count <= 7
                lvwi.SubItems.Add("")
            Loop
            lvwi.Name = rowOut("BATCHID").ToString
            lvwi.Text = rowOut("BATCHID").ToString
            lvwi.SubItems(conStatus).Text = "Ready"
            lvwi.SubItems(conFile).Text = rowOut("FILENAME").ToString
            lvwi.SubItems(conStatusUID).Text = rowOut("UID").ToString
            Using cmd As New SqlCommand("SELECT CARRIER, Claim_Count, Amount FROM ClaimFiles WHERE BatchID=@BatchID AND File_Name=@FileName", cnSQL)
                cmd.Parameters.AddWithValue("@BatchID", CLng(Val(rowOut("BATCHID").ToString)))
                cmd.Parameters.AddWithValue("@FileName", rowOut("FILENAME").ToString)
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        lvwi.SubItems(conABBR).Text = rdr("CARRIER").ToString
                        lvwi.SubItems(7).Text = rdr("CARRIER").ToString
                        lvwi.SubItems(conClmCount).Text = rdr("Claim_Count").ToString
                        If Not IsDBNull(rdr("Amount")) Then lvwi.SubItems(conClmAmount).Text = Format(CDbl(rdr("Amount")), "0.00")
                    End If
                End Using
            End Using
            lvwi.Checked = True
            lsvReadyFiles.Items.Add(lvwi)
        Next
    End Sub

    ''' <summary>
    ''' Sends the checked batches of the first checked item's carrier by the carrier's method
    ''' (CARRIER_SETTINGS.X_METHOD: 0 FTP through frmFTP, 2 dial-up through frmTerminal, 1 its web
    ''' page, where the user uploads the file). frmFTP and frmTerminal take the sent ones off the list.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Dim strCarrier As String
        Dim tblCarrier As New DataTable("CARRIER_SETTINGS")

        If lsvReadyFiles.CheckedItems.Count = 0 Then
            MsgBox("Please check the claim files you want to send.", MsgBoxStyle.Exclamation, "No Files Chosen")
            Exit Sub
        End If
        strCarrier = lsvReadyFiles.CheckedItems(0).SubItems(7).Text
        Using cmd As New SqlCommand("SELECT CAR_ABBR, CAR_NAME, X_METHOD, WEB_ADDR FROM CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
            cmd.Parameters.AddWithValue("@CAR_ABBR", strCarrier)
            Using rdr As SqlDataReader = cmd.ExecuteReader
                tblCarrier.Load(rdr)
            End Using
        End Using
        If tblCarrier.Rows.Count = 0 Then
            MsgBox("The carrier " & strCarrier & " is not set up. Please set it up in Settings\Carrier Setup Options first.", MsgBoxStyle.Exclamation, "No Carrier Settings")
            Exit Sub
        End If

        gloCurrentCarrierAbbr = strCarrier
        gloCurrentCarrierName = tblCarrier.Rows(0)("CAR_NAME").ToString
        Select Case tblCarrier.Rows(0)("X_METHOD").ToString
            Case "0"
                gloXmitMode = ""
                frmFTP.Show()
            Case "2"
                gloXmitMode = "S"
                frmTerminal.Show()
            Case Else
                MsgBox("Claims for " & gloCurrentCarrierName & " are sent through its web page, " & tblCarrier.Rows(0)("WEB_ADDR").ToString & ". Upload the file " & lsvReadyFiles.CheckedItems(0).SubItems(conFile).Text & " from the folder C:\ProgramData\SELRABEX\V6\ANSIFiles there.", MsgBoxStyle.Information, "Send Through the Web")
        End Select
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
