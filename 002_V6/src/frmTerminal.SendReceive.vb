' Drives the send/receive side of the terminal form. The toolbar buttons and the auto-run timer
' look up the carrier row that matches the cboCarriers selection and pass a script name to
' Scripting. A click runs a script only while a button still shows its "Auto" caption; once
' modem_Opened relabels the buttons, a click calls UploadFile or DownloadFile directly.
' gloXmitMode is set to "S" or "R" before a scripted run. The helpers log status, load claim file
' text from SQL Server into a stream, pause while pumping messages, and compute the next
' eight-character CABBS password.
#Region "Imports"
Imports System.Data.SqlClient
Imports CommStudio.Comm
Imports CommStudio.Prompt
#End Region
Partial Public Class frmTerminal
    Inherits System.Windows.Forms.Form

    Friend WithEvents tmrAutoRun As System.Windows.Forms.Timer
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cboCarriers As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmdConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdReceive As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSendReceive As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Rows are read by cboCarriers.SelectedIndex, so row order must match the combo's item order.
    ''' The SCRIPT column is used when it is non-null and non-empty; otherwise column 0 is passed to
    ''' Scripting.
    ''' </summary>
    Dim tblModemCarriers As DataTable

    Private Sub cmdSendReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendReceive.Click
        ' The "Auto Send" caption selects a scripted run. Any other caption, such as "Send" after
        ' the modem opens, uploads directly. With no carrier selected, nothing happens.
        If cmdSendReceive.Text = "Auto Send" Then
            If cboCarriers.SelectedIndex > CInt(-1) Then
                gloXmitMode = "S"
                If IsDBNull(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT")) Then
                    Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item(0).ToString)
                Else
                    If tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT").ToString = "" Then
                        Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item(0).ToString)
                    Else
                        Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT").ToString)
                    End If
                End If
            End If
        Else
            UploadFile()
        End If
    End Sub

    ''' <summary>
    ''' Changing the captions here switches the next click on Send or Receive from a scripted run to
    ''' a direct transfer.
    ''' </summary>
    Private Sub modem_Opened(sender As Object, e As EventArgs) Handles modemAuto.Opened
        cmdConnect.Text = "Hang Up"
        cmdSendReceive.Text = "Send"
        cmdReceive.Text = "Receive"
    End Sub

    Private Function IncrementCabbsPW(strCurrentPw As String) As String
        'Cabbs passwords must contain at least one number . . . but CABBS does not recognize spc char as a number
        'A # must precede a digit in a 8 character password because CABBS does not recognize number positions
        'while we have to keep CABBS passwords at 8 characters because our database is formatted that way.
        If Len(strCurrentPw) < 8 Then
            While strCurrentPw.Length <> 8
                strCurrentPw = strCurrentPw + "9"
            End While
        End If
        ' Every branch keeps the first five or six characters and rebuilds the tail, so the result
        ' is eight characters long. For example, "ABC129#0" becomes "ABC129#1", "12345678" becomes
        ' "12345A#9", and "12345A#9" rolls to "12345A#0". When the first five characters are all
        ' digits, an "A" replaces the sixth character so the result is not purely numeric.
        If IsNumeric(strCurrentPw.Substring(7, 1)) Then
            If strCurrentPw.Substring(7, 1) = "9" Then
                If IsNumeric(strCurrentPw.Substring(0, 5)) Then
                    strCurrentPw = strCurrentPw.Substring(0, 5) & "A#0"
                Else
                    strCurrentPw = strCurrentPw.Substring(0, 6) & "#0"
                End If
            Else
                If IsNumeric(strCurrentPw.Substring(0, 5)) Then
                    ' "+" binds tighter than "&", so the incremented digit is added before
                    ' concatenation.
                    strCurrentPw = strCurrentPw.Substring(0, 5) & "A#" & Val(strCurrentPw.Substring(7, 1)) + 1
                Else
                    strCurrentPw = strCurrentPw.Substring(0, 6) & "#" & Val(strCurrentPw.Substring(7, 1)) + 1
                End If
            End If
        Else
            ' A non-digit in position 8 restarts the counter at "#0". For example, "ABCDEFGH"
            ' becomes "ABCDEF#0".
            If IsNumeric(strCurrentPw.Substring(0, 6)) Then
                strCurrentPw = strCurrentPw.Substring(0, 5) & "A#0"
            Else
                strCurrentPw = strCurrentPw.Substring(0, 6) & "#0"
            End If
        End If
        Return strCurrentPw
    End Function

    Private Sub AddStatus(strNote As String)
        With lstStatus
            .Items.Add(strNote)
            ' Selecting the last item scrolls the list to the newest note. Refresh repaints at
            ' once, so the note appears even while a long operation blocks the message loop.
            .SelectedIndex = .Items.Count - 1
            .Refresh()
        End With
        lblStatus.Text = strNote
    End Sub

    Function GetStream(iBatchID As Integer, strFileName As String) As System.IO.MemoryStream
        Dim strRawData As String = ""
        ' InStrRev returns a 1-based position, and using it as the 0-based Substring start skips
        ' the backslash. For example, "C:\out\a.txt" gives 7, and Substring(7) is "a.txt".
        If strFileName.Contains("\") Then
            strFileName = strFileName.Substring(InStrRev(strFileName, "\"))
        End If
        Using cmd As New SqlClient.SqlCommand("SELECT RAWDATA FROM [ClaimFiles] WHERE BatchID=@BatchID AND File_Name=@FileName", cnSQL)
            cmd.Parameters.AddWithValue("@BatchID", iBatchID)
            cmd.Parameters.AddWithValue("@FileName", strFileName)
            Try
                Using dtr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    If dtr.HasRows Then
                        ' Only the first matching row is read. If no row matches, or if a
                        ' SqlException is shown, strRawData stays empty and the caller gets a
                        ' zero-length stream.
                        dtr.Read()
                        strRawData = dtr("RAWDATA").ToString
                    End If
                    dtr.Close()
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' The text is turned back into bytes with the system's default ANSI encoding, so non-ASCII
        ' characters depend on the machine's code page.
        Dim byteArray() As Byte = System.Text.Encoding.Default.GetBytes(strRawData)
        Dim stream As New System.IO.MemoryStream(byteArray)
        Return stream
    End Function

    Private Function CabbsMailEvaluator(strScreenText As String) As String()
        Dim ResultArray(0) As String

        Return ResultArray
    End Function

    Private Sub tmrAutoRun_Tick(sender As Object, e As EventArgs) Handles tmrAutoRun.Tick
        ' Disabling the timer first makes each enable produce a single run. gloXmitMode is not set
        ' here, so whatever value it already holds is used.
        tmrAutoRun.Enabled = False
        If cboCarriers.SelectedIndex > CInt(-1) Then
            If IsDBNull(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT")) Then
                Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item(0).ToString)
            Else
                If tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT").ToString = "" Then
                    Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item(0).ToString)
                Else
                    Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT").ToString)
                End If
            End If
        End If
    End Sub

    Private Sub cmdReceive_Click(sender As Object, e As EventArgs) Handles cmdReceive.Click
        ' Mirrors cmdSendReceive_Click for the receive direction: a scripted run while the caption
        ' is "Auto Receive", otherwise a direct download.
        If cmdReceive.Text = "Auto Receive" Then
            If cboCarriers.SelectedIndex > CInt(-1) Then
                gloXmitMode = "R"
                If IsDBNull(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT")) Then
                    Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item(0).ToString)
                Else
                    If tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT").ToString = "" Then
                        Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item(0).ToString)
                    Else
                        Scripting(tblModemCarriers.Rows(Me.cboCarriers.SelectedIndex).Item("SCRIPT").ToString)
                    End If
                End If
            End If
        Else
            DownloadFile()
        End If
    End Sub

    Private Sub cboCarriers_Click(sender As Object, e As EventArgs) Handles cboCarriers.Click
    End Sub

    Private Sub WaitTime(interval As Integer)
        'Function gives processor a chance to do other tasks.  
        'Use to introduce delays this is better than
        'Sleep or wait time methods that are convoluted 
        'and try to do the same thing.
        Dim sw As New Stopwatch
        sw.Start()
        ' The interval is in seconds. DoEvents keeps the form responsive during the wait, which
        ' also means clicks and timer ticks can run before WaitTime returns.
        Do While sw.ElapsedMilliseconds < interval * 1000
            Application.DoEvents()
        Loop
        sw.Stop()
    End Sub

End Class
