Imports System.Data.SqlClient

Public Class frmProgramOptions

    ''' <summary>
    ''' Shows the PROGRAM_SETTINGS items the program reads: the download folder (item 1), the new
    ''' claims folder and file mask (2, 3), the automatic check for new claims (5), fix forward (7),
    ''' the exclusion message (8), the modem timeout (13), ERA splitting (45), marking mail read on
    ''' a click (46) and the default mail folder (47, a Mailbox_Folders key).
    ''' </summary>
    Private Sub frmProgramOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtDownloadFolder.Text = rSettings(1).ToString
        txtNewClaimsPath.Text = rSettings(2).ToString
        txtNewClaimsFilename.Text = rSettings(3).ToString
        ' Only "1" turns these three options on; any other value, including empty, leaves them
        ' off, unlike items 45 and 46 below.
        chkCheckNewClaims.Checked = (rSettings(5).ToString = "1")
        chkFixForward.Checked = (rSettings(7).ToString = "1")
        chkSuppressExclusionMessage.Checked = (rSettings(8).ToString = "1")
        ' A value that is not numeric keeps the control's current value. A numeric value is
        ' clamped into the control's range; with a range of 10 to 120, for example, a stored 200
        ' shows as 120.
        If IsNumeric(rSettings(13)) Then udModemTimeout.Value = Math.Min(Math.Max(CDec(rSettings(13)), udModemTimeout.Minimum), udModemTimeout.Maximum)
        ' Splitting and marking read are on unless switched off with "0", as frmMail reads them.
        chkSplitERAs.Checked = (rSettings(45).ToString <> "0")
        chkMarkReadOnClick.Checked = (rSettings(46).ToString <> "0")

        ' SelectedValue returns KEY_NAME, the key that item 47 stores, while the list shows NAME.
        cboDefaultMailFolder.DisplayMember = "NAME"
        cboDefaultMailFolder.ValueMember = "KEY_NAME"
        Dim tblFolders As New DataTable
        tblFolders.Columns.Add("KEY_NAME")
        tblFolders.Columns.Add("NAME")
        ' The two built-in folders come first, and the query leaves them out so they are not
        ' listed twice.
        tblFolders.Rows.Add("UNREADMAIL", "Unread Mail")
        tblFolders.Rows.Add("ALL", "All Mail")
        ' Folders are listed by NODE_LEVEL, then by name within each level.
        Using cmd As New SqlCommand("SELECT [KEY_NAME],[NAME] FROM [" & gloV6DBName & "].[dbo].[Mailbox_Folders] WHERE KEY_NAME<>'ALL' AND KEY_NAME<>'UNREADMAIL' ORDER BY NODE_LEVEL, NAME", cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    While rdr.Read
                        tblFolders.Rows.Add(rdr("KEY_NAME").ToString, rdr("NAME").ToString)
                    End While
                End Using
            Catch ex As Exception
                ' On failure the list still holds the two built-in folders.
                MsgBox(ex.Message)
            End Try
        End Using
        cboDefaultMailFolder.DataSource = tblFolders
        cboDefaultMailFolder.SelectedValue = rSettings(47).ToString
    End Sub

    ''' <summary>
    ''' Saves the items to PROGRAM_SETTINGS (its one row, as the system password is saved) and to
    ''' rSettings, so the program uses them at once.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' When no folder is selected, the stored key is saved again unchanged, so a key missing
        ' from the list is kept.
        Dim strDefaultFolder As String = If(cboDefaultMailFolder.SelectedValue Is Nothing, rSettings(47).ToString, cboDefaultMailFolder.SelectedValue.ToString)

        ' The UPDATE has no WHERE clause, so it writes to every row of PROGRAM_SETTINGS.
        Using cmd As New SqlCommand("UPDATE PROGRAM_SETTINGS SET [Download_Path]=@Download_Path, [New_Claims_Data_Path]=@New_Claims_Data_Path, [New_Claims_Data_Filename]=@New_Claims_Data_Filename, " & _
                                    "[Auto_Check_New_Claims]=@Auto_Check_New_Claims, [Fix_Forward]=@Fix_Forward, [Suppress_Exclusion_Message]=@Suppress_Exclusion_Message, [Modem_Timeout]=@Modem_Timeout, " & _
                                    "[Split_ERAs]=@Split_ERAs, [Mark_Mail_Read_On_Click]=@Mark_Mail_Read_On_Click, [Default_Mail_Folder]=@Default_Mail_Folder", cnSQL)
            cmd.Parameters.AddWithValue("@Download_Path", txtDownloadFolder.Text.Trim)
            cmd.Parameters.AddWithValue("@New_Claims_Data_Path", txtNewClaimsPath.Text.Trim)
            cmd.Parameters.AddWithValue("@New_Claims_Data_Filename", txtNewClaimsFilename.Text.Trim)
            ' Check boxes are stored as 1 or 0, which the load reads back by text.
            cmd.Parameters.AddWithValue("@Auto_Check_New_Claims", If(chkCheckNewClaims.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@Fix_Forward", If(chkFixForward.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@Suppress_Exclusion_Message", If(chkSuppressExclusionMessage.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@Modem_Timeout", CInt(udModemTimeout.Value))
            cmd.Parameters.AddWithValue("@Split_ERAs", If(chkSplitERAs.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@Mark_Mail_Read_On_Click", If(chkMarkReadOnClick.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@Default_Mail_Folder", strDefaultFolder)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                ' A failed update exits before rSettings is touched, so memory keeps matching the
                ' database and the form stays open.
                Exit Sub
            End Try
        End Using

        rSettings(1) = txtDownloadFolder.Text.Trim
        rSettings(2) = txtNewClaimsPath.Text.Trim
        rSettings(3) = txtNewClaimsFilename.Text.Trim
        ' These are stored as Integer 1 or 0, and their ToString gives the "1" and "0" that the
        ' load compares against.
        rSettings(5) = If(chkCheckNewClaims.Checked, 1, 0)
        rSettings(7) = If(chkFixForward.Checked, 1, 0)
        rSettings(8) = If(chkSuppressExclusionMessage.Checked, 1, 0)
        rSettings(13) = CInt(udModemTimeout.Value)
        rSettings(45) = If(chkSplitERAs.Checked, 1, 0)
        rSettings(46) = If(chkMarkReadOnClick.Checked, 1, 0)
        rSettings(47) = strDefaultFolder

        ' OK tells the caller the settings were saved; Cancel only closes the form and does not
        ' set this result.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
