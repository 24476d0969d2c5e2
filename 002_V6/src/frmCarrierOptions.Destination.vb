' Saves the destination editor's fields to the Destinations table and re-enables the OK button
' when an edited field changes. The OK handler picks UPDATE or INSERT by whether lblDestinationUID
' holds a number. Both branches bind the same values: form fields plus fixed defaults for the
' columns the form does not edit. The command runs on the shared cnSQL connection, which must
' already be open because ExecuteNonQuery does not open it. A successful write refreshes the list
' through FillDestinations, while a failure shows the error and leaves the form as it was.
Imports System.Data.SqlClient
Partial Public Class frmCarrierOptions
    Inherits System.Windows.Forms.Form

    Private Sub cmdDestinationOK_Click(sender As Object, e As EventArgs) Handles cmdDestinationOK.Click

        Dim strSQL As String

        ' A numeric label means an existing row is being edited, so it is updated. For example,
        ' "17" updates UID 17, and an empty or non-numeric label inserts a new row.
        If IsNumeric(lblDestinationUID.Text) Then

            strSQL = "UPDATE [Destinations] SET [NAME] = @NAME,[CAR_ABBR] = @CAR_ABBR,[X_METHOD] = @X_METHOD,[MODEM_NAME] = @MODEM_NAME,[PORTSPEED] = @PORTSPEED,[BBSPHONE] = @BBSPHONE,[BBSUSERID] = @BBSUSERID,[BBSUSERPW] = @BBSUSERPW,[BBSPW2] = @BBSPW2,[SCRIPT] = @SCRIPT,[PROTOCOL] = @PROTOCOL,[EMULATION] = @EMULATION,"
            strSQL += " [FTP_TYPE] = @FTP_TYPE,[SFTP_ALGO] = @SFTP_ALGO,[FTP_ADDR] = @FTP_ADDR,[FTP_PORT] = @FTP_PORT,[FTP_USER] = @FTP_USER,[FTP_PASS] = @FTP_PASS,[FTP_UPPATH] = @FTP_UPPATH,[FTP_DOWNPATH] = @FTP_DOWNPATH,[WEB_ADDR] = @WEB_ADDR,[WEB_USER] = @WEB_USER,[WEB_PASS] = @WEB_PASS WHERE UID = @UID"
            ' Using disposes only the command; cnSQL stays open for other callers.
            Using cmd As New SqlClient.SqlCommand(strSQL, cnSQL)
                cmd.Parameters.AddWithValue("@NAME", txtDestinationName.Text)
                cmd.Parameters.AddWithValue("@CAR_ABBR", lblCarAbbr.Text)
                ' The modem, BBS, script, protocol and emulation columns get these constants on
                ' every save, so whatever those columns held before is overwritten. Keep these
                ' values identical to the insert branch.
                cmd.Parameters.AddWithValue("@X_METHOD", 0)
                cmd.Parameters.AddWithValue("@MODEM_NAME", "")
                cmd.Parameters.AddWithValue("@PORTSPEED", 4)
                cmd.Parameters.AddWithValue("@BBSPHONE", "")
                cmd.Parameters.AddWithValue("@BBSUSERID", "")
                cmd.Parameters.AddWithValue("@BBSUSERPW", "")
                cmd.Parameters.AddWithValue("@BBSPW2", "")
                cmd.Parameters.AddWithValue("@SCRIPT", "")
                cmd.Parameters.AddWithValue("@PROTOCOL", -1)
                cmd.Parameters.AddWithValue("@EMULATION", 4)
                ' The combo index is stored as a plain integer, and it is -1 when nothing is
                ' selected.
                cmd.Parameters.AddWithValue("@FTP_TYPE", cboDestinationFTPType.SelectedIndex)
                cmd.Parameters.AddWithValue("@SFTP_ALGO", cboDestinationKeyAlgo.SelectedIndex)
                cmd.Parameters.AddWithValue("@FTP_ADDR", txtDestinationAddress.Text)
                ' The port goes in as the raw text box string, so any conversion to the column
                ' type happens at the server. A bad value surfaces in the Catch below.
                cmd.Parameters.AddWithValue("@FTP_PORT", txtDestinationPort.Text)
                cmd.Parameters.AddWithValue("@FTP_USER", txtDestinationUserName.Text)
                cmd.Parameters.AddWithValue("@FTP_PASS", txtDestinationPassword.Text)
                cmd.Parameters.AddWithValue("@FTP_UPPATH", txtDestinationUploadPath.Text)
                cmd.Parameters.AddWithValue("@FTP_DOWNPATH", "")
                cmd.Parameters.AddWithValue("@WEB_ADDR", "")
                cmd.Parameters.AddWithValue("@WEB_USER", "")
                cmd.Parameters.AddWithValue("@WEB_PASS", "")
                ' The key is bound as the label's text. If it matches no row, the UPDATE succeeds
                ' but changes nothing, and no message is shown.
                cmd.Parameters.AddWithValue("@UID", lblDestinationUID.Text)

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' Exit Sub skips FillDestinations, so the user's unsaved edits stay on screen
                    ' to correct and retry.
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
        Else
            ' UID is not in the column list, so this insert does not set it. Keep the column list,
            ' VALUES list and parameters below in the same order and count.
            strSQL = "INSERT INTO [Destinations] ([NAME],[CAR_ABBR],[X_METHOD],[MODEM_NAME],[PORTSPEED],[BBSPHONE],[BBSUSERID],[BBSUSERPW],[BBSPW2],[SCRIPT],[PROTOCOL],[EMULATION],[FTP_TYPE],[SFTP_ALGO],[FTP_ADDR],[FTP_PORT],[FTP_USER],[FTP_PASS],[FTP_UPPATH],[FTP_DOWNPATH],[WEB_ADDR],[WEB_USER],[WEB_PASS]) "
            strSQL += " VALUES (@NAME,@CAR_ABBR,@X_METHOD,@MODEM_NAME,@PORTSPEED,@BBSPHONE,@BBSUSERID,@BBSUSERPW,@BBSPW2,@SCRIPT,@PROTOCOL,@EMULATION,@FTP_TYPE,@SFTP_ALGO,@FTP_ADDR,@FTP_PORT,@FTP_USER,@FTP_PASS,@FTP_UPPATH,@FTP_DOWNPATH,@WEB_ADDR,@WEB_USER,@WEB_PASS)"
            Using cmd As New SqlClient.SqlCommand(strSQL, cnSQL)
                cmd.Parameters.AddWithValue("@NAME", txtDestinationName.Text)
                cmd.Parameters.AddWithValue("@CAR_ABBR", lblCarAbbr.Text)
                cmd.Parameters.AddWithValue("@X_METHOD", 0)
                cmd.Parameters.AddWithValue("@MODEM_NAME", "")
                cmd.Parameters.AddWithValue("@PORTSPEED", 4)
                cmd.Parameters.AddWithValue("@BBSPHONE", "")
                cmd.Parameters.AddWithValue("@BBSUSERID", "")
                cmd.Parameters.AddWithValue("@BBSUSERPW", "")
                cmd.Parameters.AddWithValue("@BBSPW2", "")
                cmd.Parameters.AddWithValue("@SCRIPT", "")
                cmd.Parameters.AddWithValue("@PROTOCOL", -1)
                cmd.Parameters.AddWithValue("@EMULATION", 4)
                cmd.Parameters.AddWithValue("@FTP_TYPE", cboDestinationFTPType.SelectedIndex)
                cmd.Parameters.AddWithValue("@SFTP_ALGO", cboDestinationKeyAlgo.SelectedIndex)
                cmd.Parameters.AddWithValue("@FTP_ADDR", txtDestinationAddress.Text)
                cmd.Parameters.AddWithValue("@FTP_PORT", txtDestinationPort.Text)
                cmd.Parameters.AddWithValue("@FTP_USER", txtDestinationUserName.Text)
                cmd.Parameters.AddWithValue("@FTP_PASS", txtDestinationPassword.Text)
                cmd.Parameters.AddWithValue("@FTP_UPPATH", txtDestinationUploadPath.Text)
                cmd.Parameters.AddWithValue("@FTP_DOWNPATH", "")
                cmd.Parameters.AddWithValue("@WEB_ADDR", "")
                cmd.Parameters.AddWithValue("@WEB_USER", "")
                cmd.Parameters.AddWithValue("@WEB_PASS", "")

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
        End If

        ' The list is reloaded only after either branch's write has succeeded.
        FillDestinations()

    End Sub

    ''' <summary>
    ''' Any edit to a destination text box makes the pending changes savable by enabling OK.
    ''' </summary>
    Private Sub txtDestinationAddress_TextChanged(sender As Object, e As EventArgs) Handles txtDestinationAddress.TextChanged
        cmdDestinationOK.Enabled = True
    End Sub

    Private Sub txtDestinationName_TextChanged(sender As Object, e As EventArgs) Handles txtDestinationName.TextChanged
        cmdDestinationOK.Enabled = True
    End Sub

    Private Sub txtDestinationPassword_TextChanged(sender As Object, e As EventArgs) Handles txtDestinationPassword.TextChanged
        cmdDestinationOK.Enabled = True
    End Sub

    Private Sub txtDestinationPort_TextChanged(sender As Object, e As EventArgs) Handles txtDestinationPort.TextChanged
        cmdDestinationOK.Enabled = True
    End Sub

    Private Sub txtDestinationUploadPath_TextChanged(sender As Object, e As EventArgs) Handles txtDestinationUploadPath.TextChanged
        cmdDestinationOK.Enabled = True
    End Sub

    Private Sub txtDestinationUserName_TextChanged(sender As Object, e As EventArgs) Handles txtDestinationUserName.TextChanged
        cmdDestinationOK.Enabled = True
    End Sub
End Class
