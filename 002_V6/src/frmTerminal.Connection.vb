Imports System.Data.SqlClient
Imports TransferStudio

Partial Public Class frmTerminal
    Inherits System.Windows.Forms.Form

    ' Next queued password for the carrier, read from FUTURE_PASSWORDS when a script connects.
    Dim sAltPw As String = ""
    ' True while a script runs, so the progress display knows it is in Auto Send.
    Dim blnAutoMode As Boolean

    ''' <summary>
    ''' Lists the dial-up carriers (CARRIER_SETTINGS with X_METHOD 2). Column 0 of tblModemCarriers
    ''' is the abbreviation, which the buttons use as the script when SCRIPT is empty. A carrier
    ''' named in gloCurrentCarrierAbbr is selected, and with gloXmitMode set its script starts by
    ''' itself (tmrAutoRun).
    ''' </summary>
    Private Sub frmTerminal_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim i As Integer
        ' The carrier asked for, before selecting one (cboCarriers_SelectedIndexChanged) replaces it.
        Dim strAsked As String = gloCurrentCarrierAbbr
        tblModemCarriers = New DataTable("CARRIER_SETTINGS")
        Using cmd As New SqlCommand("SELECT CAR_ABBR AS ABBR, * FROM CARRIER_SETTINGS WHERE X_METHOD=@X_METHOD ORDER BY CAR_NAME", cnSQL)
            cmd.Parameters.AddWithValue("@X_METHOD", 2)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblModemCarriers.Load(dr)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        cboCarriers.Items.Clear()
        For i = 0 To tblModemCarriers.Rows.Count - 1
            cboCarriers.Items.Add(tblModemCarriers.Rows(i)("CAR_ABBR").ToString & " - " & tblModemCarriers.Rows(i)("CAR_NAME").ToString)
        Next

        If tblModemCarriers.Rows.Count > 0 Then
            cboCarriers.SelectedIndex = 0
            If strAsked <> "" Then
                For i = 0 To tblModemCarriers.Rows.Count - 1
                    If tblModemCarriers.Rows(i)("CAR_ABBR").ToString = strAsked Then
                        cboCarriers.SelectedIndex = i
                        Exit For
                    End If
                Next
                ' A carrier asked for by the caller (frmMail's check mail, frmStatus' send) runs
                ' its script at once.
                If gloXmitMode <> "" And tblModemCarriers.Rows(cboCarriers.SelectedIndex)("CAR_ABBR").ToString = strAsked Then
                    tmrAutoRun.Enabled = True
                End If
            End If
        End If
        EnableAutoSendButtons(gloCurrentCarrierAbbr)
    End Sub

    Private Sub cboCarriers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCarriers.SelectedIndexChanged
        If cboCarriers.SelectedIndex > -1 Then
            gloCurrentCarrierAbbr = tblModemCarriers.Rows(cboCarriers.SelectedIndex)("CAR_ABBR").ToString
            gloCurrentCarrierName = tblModemCarriers.Rows(cboCarriers.SelectedIndex)("CAR_NAME").ToString
        End If
        EnableAutoSendButtons(gloCurrentCarrierAbbr)
    End Sub

    ''' <summary>
    ''' Dials the selected carrier through its modem: strMode "A" for a script (auto), "M" for the
    ''' terminal by hand, where what arrives is shown in txtComm and what is typed there is sent.
    ''' A failed dial leaves modemAuto closed; the caller tests IsOpen.
    ''' </summary>
    Private Sub ConnectToCarrier(ByVal strMode As String)
        If cboCarriers.SelectedIndex < 0 Then
            AddStatus("No carrier selected")
            Exit Sub
        End If
        With tblModemCarriers.Rows(cboCarriers.SelectedIndex)
            AddStatus("Dialing " & .Item("CAR_NAME").ToString & " at " & .Item("BBSPHONE").ToString)
            If Not IsDBNull(.Item("PROTOCOL")) AndAlso IsNumeric(.Item("PROTOCOL")) AndAlso .Item("PROTOCOL") >= 0 AndAlso .Item("PROTOCOL") <= 4 Then
                ' PROTOCOL holds the index of the carrier screen's protocol list, whose order the
                ' component's enum follows.
                fileTransfer.Protocol = CType(CInt(.Item("PROTOCOL")), TransferProtocol)
            Else
                fileTransfer.Protocol = TransferProtocol.Zmodem
            End If
        End With
        Try
            modemAuto.Open()
        Catch ex As Exception
            AddStatus(ex.Message)
            Exit Sub
        End Try
        fileTransfer.Connection = modemAuto
        If strMode = "M" Then
            lstStatus.Visible = False
            lstStatus.Dock = DockStyle.None
            txtComm.Visible = True
            txtComm.Dock = DockStyle.Fill
            txtComm.Text = ""
            tmrReadComm.Enabled = True
            txtComm.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Puts the buttons back to their idle state: connect by hand, or run the carrier's script.
    ''' They are usable only when a dial-up carrier is selected.
    ''' </summary>
    Private Sub EnableAutoSendButtons(ByVal strCarrierAbbr As String)
        Dim blnCarrier As Boolean = (cboCarriers.SelectedIndex > -1)
        tmrReadComm.Enabled = False
        cmdConnect.Text = "Connect"
        cmdSendReceive.Text = "Auto Send"
        cmdReceive.Text = "Auto Receive"
        cmdConnect.Enabled = blnCarrier
        cmdSendReceive.Enabled = blnCarrier
        cmdReceive.Enabled = blnCarrier
        cmdSend.Enabled = blnCarrier
        cboCarriers.Enabled = True
        If blnCarrier Then
            lblStatus.Text = "Ready: " & strCarrierAbbr
        Else
            lblStatus.Text = "No dial-up carrier"
        End If
    End Sub

    Private Sub cmdConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdConnect.Click
        If cmdConnect.Text = "Connect" Then
            ConnectToCarrier("M")
            If modemAuto.IsOpen Then
                cboCarriers.Enabled = False
            Else
                AddStatus("Connection Failed")
                MsgBox(lblStatus.Text, , "Connection Failed")
            End If
        Else
            tmrReadComm.Enabled = False
            If modemAuto.IsOpen Then
                modemAuto.Close()
            End If
            EnableAutoSendButtons(gloCurrentCarrierAbbr)
        End If
    End Sub

    ''' <summary>
    ''' Manual session: shows what the carrier sends. Paused while a file transfer owns the line.
    ''' </summary>
    Private Sub tmrReadComm_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrReadComm.Tick
        Dim sb As New System.Text.StringBuilder
        If Not modemAuto.IsOpen Then
            EnableAutoSendButtons(gloCurrentCarrierAbbr)
            Exit Sub
        End If
        While modemAuto.Available > 0
            Dim b As Integer = modemAuto.Read(Nothing)
            If b < 0 Then Exit While
            Select Case b
                Case 13
                Case 10
                    sb.Append(vbCrLf)
                Case 8
                    If txtComm.TextLength > 0 Then txtComm.Text = txtComm.Text.Substring(0, txtComm.TextLength - 1)
                Case Else
                    sb.Append(Chr(b))
            End Select
        End While
        If sb.Length > 0 Then
            txtComm.AppendText(sb.ToString)
        End If
    End Sub

    Private Sub txtComm_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtComm.KeyPress
        ' The far side echoes what it wants shown.
        e.Handled = True
        If modemAuto.IsOpen And Not blnAutoMode Then
            modemAuto.Write(e.KeyChar.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Manual send: the file chosen goes out under its own name with the carrier's protocol.
    ''' </summary>
    Private Sub UploadFile()
        If Not modemAuto.IsOpen Then Exit Sub
        Using dlg As New OpenFileDialog
            dlg.Title = "Send File"
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            tmrReadComm.Enabled = False
            Try
                fileTransfer.Connection = modemAuto
                fileTransfer.Upload(dlg.FileName)
                txtComm.AppendText(vbCrLf & "Sent " & dlg.FileName & vbCrLf)
            Catch ex As Exception
                MsgBox(ex.Message, , "Send")
            Finally
                tmrReadComm.Enabled = modemAuto.IsOpen
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Manual receive: what the carrier sends is saved in the download folder (rSettings(1), else
    ''' C:\ProgramData\SELRABEX\V6\Downloads\) under the names it gives.
    ''' </summary>
    Private Sub DownloadFile()
        Dim strReportPath As String = "C:\ProgramData\SELRABEX\V6\Downloads\"
        If Not modemAuto.IsOpen Then Exit Sub
        If rSettings IsNot Nothing AndAlso rSettings(1).ToString <> "" AndAlso IO.Directory.Exists(WinPath(rSettings(1).ToString)) Then
            strReportPath = EndingSlash(rSettings(1).ToString)
        End If
        tmrReadComm.Enabled = False
        Try
            IO.Directory.CreateDirectory(WinPath(strReportPath))
            fileTransfer.Connection = modemAuto
            fileTransfer.Path = WinPath(strReportPath)
            fileTransfer.Download()
            txtComm.AppendText(vbCrLf & "Received into " & strReportPath & vbCrLf)
        Catch ex As Exception
            MsgBox(ex.Message, , "Receive")
        Finally
            tmrReadComm.Enabled = modemAuto.IsOpen
        End Try
    End Sub

    Private Sub frmTerminal_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        tmrReadComm.Enabled = False
        tmrAutoRun.Enabled = False
        If modemAuto.IsOpen Then
            modemAuto.Close()
        End If
    End Sub

End Class
