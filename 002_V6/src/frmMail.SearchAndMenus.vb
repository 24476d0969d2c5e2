' Handles the mail form's search box, its list and folder buttons, and its menu commands, plus
' three enums whose members carry column ordinals. Search requests from the menu, from the Enter
' key or from a pause in typing all end in LoadMail. The two report paths pass their settings to
' frmRptViewer through global variables, which must be set before the viewer is shown. The
' advanced ERA menu item opens frmERAHandler and reads its choice back from gloFormLoadModifier.
' That choice decides whether the first selected mail row is previewed, sent to the posting
' wizard, saved to a file, or whether a returned list of UIDs is reselected.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members take ordinals 0 to 11 in declared order, so inserting or reordering members shifts
    ''' every value after that point.
    ''' </summary>
    Private Enum MAILITEMS
        UID
        CAR_ABBR
        Payer
        Name
        Report_Date
        Last_Viewed
        First_Viewed
        Batch_ID
        Report_Type
        Folder
        Note
        Report_Data
    End Enum

    ''' <summary>
    ''' Ordinals run from 0 (UID) to 14 (Action_Assign_Status) in declared order.
    ''' </summary>
    Private Enum MAILRULES
        UID
        Priority
        RuleName
        Carrier
        FileNameModifier
        FileNameText
        FileType
        FileContentModifier
        FileContent
        Action_Mark_Read
        Action_Delete
        Action_Print
        Action_Move_To_Folder
        Action_Add_Note
        Action_Assign_Status
    End Enum

    ''' <summary>
    ''' The 71 members take ordinals 0 to 70 in declared order; numbered variants such as Status2
    ''' and Status3 are separate members, each with its own ordinal.
    ''' </summary>
    Private Enum REPORT277
        BatchID
        Response_Date
        Sender_Name
        Trace_Number
        Date_Batch_Received
        Date_Batch_Processed
        Recipient_Name
        Batch_Amount
        Batch_Group_Status_Code
        Batch_Group_Status
        Batch_Status_Code
        Batch_Status
        Batch_Status_Entity
        Batch_Group_Status_Code2
        Batch_Group_Status2
        Batch_Status_Code2
        Batch_Status2
        Batch_Status_Entity2
        Batch_Claims_Accepted
        Batch_Claims_Rejected
        Batch_Accepted_Amount
        Batch_Rejected_Amount
        BATCH_ACCEPT_REJECT
        Provider_Name
        Provider_Group_Status_Code
        Provider_Group_Status
        Provider_Status_Code
        Provider_Status
        Provider_Status_Entity
        Provider_Group_Status_Code2
        Provider_Group_Status2
        Provider_Status_Code2
        Provider_Status2
        Provider_Status_Entity2
        Provider_Group_Status_Code3
        Provider_Group_Status3
        Provider_Status_Code3
        Provider_Status3
        Provider_Status_Entity3
        Provider_Claims_Accepted
        Provider_Claims_Rejected
        Provider_Accept_Reject
        Provider_Accepted_Amount
        Provider_Amount
        Provider_Rejected_Amount
        HL
        Patient_Name
        Patient_Chart
        Group_Status_Code
        Group_Status
        Status_Code
        Status
        Status_Entity
        Group_Status_Code2
        Group_Status2
        Status_Code2
        Status2
        Status_Entity2
        Group_Status_Code3
        Group_Status3
        Status_Code3
        Status3
        Status_Entity3
        Claim_Control_Number
        Claim_DOS
        Claim_Charge_Amount
        Claim_PassFail
        STC12
        Service_CPT
        Service_Charge
        Service_DOS
    End Enum

    ''' <summary>
    ''' Reloads at once, without waiting for the search timer.
    ''' </summary>
    Private Sub mnuSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch.Click
        Call LoadMail()
    End Sub

    Private Sub txtSearchFor_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchFor.KeyDown
        ' Any key other than Enter is left to the text box and only reaches TextChanged through
        ' the timer path.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Suppressing the keypress keeps Enter from reaching the control, so the box neither beeps
        ' nor takes a line break.
        e.SuppressKeyPress = True
        Call LoadMail()
    End Sub

    ''' <summary>
    ''' Enter was handled in KeyDown; this keeps it from reaching the text box as a beep.
    ''' </summary>
    Private Sub txtSearchFor_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearchFor.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Typing restarts the search timer, so the list reloads once typing pauses.
    ''' </summary>
    Private Sub txtSearchFor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchFor.TextChanged
        ' Turning the timer off before turning it back on restarts its interval, so each keystroke
        ' pushes the reload back.
        tmrSearch.Enabled = False
        ' Only typing counts: the code clears the box itself when a folder is selected.
        If blnFlxMailBusy OrElse Not txtSearchFor.Focused Then Exit Sub
        tmrSearch.Enabled = True
    End Sub

    Private Sub tmrSearch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSearch.Tick
        ' The timer is stopped first so a single pause causes one reload, not one reload on every
        ' interval.
        tmrSearch.Enabled = False
        Call LoadMail()
    End Sub

    ''' <summary>
    ''' The button and both menu items share this one handler.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click, mnuDeleteMail.Click, mnuDeleteMail2.Click
        DeleteMail()
    End Sub

    Private Sub cmdAddMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMail.Click, mnuAddMail.Click, mnuAddMail2.Click
        AddMail()
    End Sub

    Private Sub mnuArchiveMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuArchiveMail.Click
        frmArchiveMail.Show()
    End Sub

    ''' <summary>
    ''' Exports each selected ERA row that has a check number as its own PDF in a chosen folder, and
    ''' counts how many reached the report viewer.
    ''' </summary>
    Private Sub mnuExportEOBs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportEOBs.Click
        Dim intCtrEOB As Integer

        Dim strValue As String = ""
        Dim strSave As String = ""
        intCtrEOB = 0

        If (flxMail.SelectedRows.Count > 0) Then
            ' Cancelling the folder dialog, or picking a path that does not exist, ends the export
            ' before any row is read.
            If cdlExportEOBs.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            If IO.Directory.Exists(cdlExportEOBs.SelectedPath) = False Then Exit Sub

            For Each row As DataGridViewRow In flxMail.SelectedRows
                ' Rows with a blank check-number cell are skipped without a database read.
                If Convert.ToString(row.Cells(colCheckNumber.Index).Value) <> "" Then
                    strValue = ""
                    ' The database name is joined into the SQL text, while the row's UID is passed
                    ' as a parameter.
                    Using cmdREPORT_DATA As New SqlClient.SqlCommand("SELECT REPORT_DATA,[EOB_Payer],[EOB_Check_Date],[EOB_CheckNumber],[EOB_Amount], [Report_Type] FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=@UID", cnSQL)
                        Try
                            cmdREPORT_DATA.Parameters.AddWithValue("@UID", row.Cells(colUID.Index).Value)
                            Using drREPORT_DATA As SqlDataReader = cmdREPORT_DATA.ExecuteReader()
                                If drREPORT_DATA.HasRows = True Then
                                    While drREPORT_DATA.Read
                                        ' Only ERA rows set strValue; for any other type it stays
                                        ' empty and the row produces no file. If several rows came
                                        ' back, the last ERA row would win.
                                        If drREPORT_DATA("Report_Type").ToString = "ERA" Then
                                            strValue = drREPORT_DATA(0).ToString()
                                            ' Builds a name such as payer "Blue", check "77", a
                                            ' check date that is not a date, and amount "$12.50":
                                            ' "Blue_ck_77_" plus " $12_50", which becomes
                                            ' "Blue_ck_77_ 12_50" once the dollar sign is removed.
                                            strSave = drREPORT_DATA(1).ToString() & "_ck_" & drREPORT_DATA(3).ToString & "_"
                                            If IsDate(drREPORT_DATA("EOB_Check_Date")) Then
                                                strSave &= Format(drREPORT_DATA("EOB_CHECK_DATE"), "yyyyMMdd")
                                            End If
                                            strSave &= " " & drREPORT_DATA("EOB_Amount").ToString.Replace(".", "_")
                                            strSave = strSave.Replace("$", "")
                                            ' Splitting on the invalid file-name characters and
                                            ' joining with "_" swaps each such character for an
                                            ' underscore, so "A/B" becomes "A_B".
                                            strSave = String.Join("_", strSave.Split(Path.GetInvalidFileNameChars()))

                                        End If
                                    End While
                                End If
                            End Using
                        Catch ex As SqlClient.SqlException
                            ' After a SQL error the message is shown; strValue is normally still
                            ' empty, so the row is skipped.
                            MsgBox(ex.Message)
                        End Try
                    End Using

                    If strValue <> "" Then
                        Dim strPath As String = ""

                        ' If the plain name is taken, names "X(0).pdf", "X(1).pdf" and so on are
                        ' tried, and the first free one is used. If all 1,000,000 are taken,
                        ' strPath stays empty and the row is skipped.
                        If IO.File.Exists(EndingSlash(cdlExportEOBs.SelectedPath) & strSave & ".pdf") Then
                            Dim intCtr As Integer
                            For intCtr = 0 To 999999
                                If Not IO.File.Exists(EndingSlash(cdlExportEOBs.SelectedPath) & strSave & "(" & intCtr & ").pdf") Then
                                    strPath = EndingSlash(cdlExportEOBs.SelectedPath) & strSave & "(" & intCtr & ").pdf"
                                    Exit For
                                End If
                            Next intCtr
                        Else
                            strPath = EndingSlash(cdlExportEOBs.SelectedPath) & strSave & ".pdf"
                        End If

                        If strPath <> "" Then
                            ' Fills the report's tables from this row's ERA text before the viewer
                            ' renders it.
                            frmERAAutopostWizard.PrepareTablesForEOB(strValue)

                            ' frmRptViewer reads these globals when it opens. Output method 1 and
                            ' an export file name are set here, while the preview path below uses
                            ' output method 0.
                            gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ERAS2.rpt"
                            gloRptOutputMethod = 1
                            gloRptExportFormat = 4
                            gloRptExportFileName = strPath

                            ' The viewer is shown modally, then closed and disposed, so the next
                            ' row gets a fresh default instance with the updated globals.
                            frmRptViewer.ShowDialog()
                            frmRptViewer.Close()
                            frmRptViewer.Dispose()
                            intCtrEOB = intCtrEOB + 1
                        End If
                    End If
                End If
            Next row

            ' The summary appears only when at least one file was exported. Only Yes opens the
            ' folder; the default button is Cancel, which does nothing.
            If intCtrEOB > 0 Then
                If MsgBox(intCtrEOB & " EOBS have been successfully exported into the " & cdlExportEOBs.SelectedPath & " folder. Would you like to view this folder now?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton3, "Export Complete") = MsgBoxResult.Yes Then
                    Process.Start(cdlExportEOBs.SelectedPath)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Has no Handles clause and runs only through cmdEditFolder_Click. It passes the selected
    ''' folder's text to frmAddEditFolder through gloFormLoadModifier.
    ''' </summary>
    Private Sub ProposedDialogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        gloFormLoadModifier = tvwFolders.SelectedNode.Text
        frmAddEditFolder.ShowDialog()
    End Sub

    Private Sub cmdEditFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditFolder.Click, mnuEditFolder.Click, mnuEditFolder2.Click
        ' Guards the caller, which reads SelectedNode.Text and needs a selected node.
        If tvwFolders.SelectedNode Is Nothing Then Exit Sub
        ProposedDialogToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub cmdCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCollapseAll.Click
        tvwFolders.CollapseAll()
    End Sub

    Private Sub cmdExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExpandAll.Click
        tvwFolders.ExpandAll()
    End Sub

    Private Sub mnuCategorizePayments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCategorizePayments.Click
        frmCategorizePayments.Show()
    End Sub

    Private Sub flxMail_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles flxMail.CellContentClick

    End Sub

    ''' <summary>
    ''' Acts on what frmERAHandler leaves in gloFormLoadModifier. Each case uses only the first
    ''' selected mail row.
    ''' </summary>
    Private Sub mnuAdvancedERAOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdvancedERAOptions.Click
        Dim strMessage As String = ""
        Dim strReportData As String = ""

        ' The value is cleared first, so a value left over from another form cannot pick a case if
        ' the handler sets nothing.
        gloFormLoadModifier = ""
        frmERAHandler.ShowDialog()

        Select Case gloFormLoadModifier

            Case "EOB"

                If flxMail.SelectedRows.Count = 0 Then Exit Sub
                Using cmdReportData As New SqlClient.SqlCommand("SELECT REPORT_DATA FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=@UID", cnSQL)
                    Try
                        ' Only SelectedRows(0) is read, even when several rows are selected.
                        cmdReportData.Parameters.AddWithValue("@UID", flxMail.SelectedRows(0).Cells(colUID.Index).Value)
                        Using drReportData As SqlDataReader = cmdReportData.ExecuteReader()
                            If drReportData.HasRows Then
                                drReportData.Read()
                                strReportData = drReportData(0).ToString
                            End If
                            drReportData.Close()
                        End Using
                    Catch ex As SqlClient.SqlException
                        MsgBox(ex.Message)
                    End Try
                End Using

                ' If the read failed or found no row, an empty string is passed to the table
                ' preparation.
                frmERAAutopostWizard.PrepareTablesForEOB(strReportData)

                gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ERAS2.rpt"
                ' Output method 0, unlike the export path above, with no export file name set.
                gloRptOutputMethod = 0

                frmRptViewer.ShowDialog()
                frmRptViewer.Close()
                frmRptViewer.Dispose()

            Case "EZPOST"
                If flxMail.SelectedRows.Count = 0 Then Exit Sub
                'prompt to continue to EZ POst
                If Convert.ToString(flxMail.SelectedRows(0).Cells(colDatePosted.Index).Value) <> "" Then
                    If MsgBox("This check has already been posted on " & Convert.ToString(flxMail.SelectedRows(0).Cells(colDatePosted.Index).Value) & " by " & Convert.ToString(flxMail.SelectedRows(0).Cells(colPostedBy.Index).Value) & ". Are you sure you wish to continue to EZ Post?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "This ERA has already been posted") = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If

                Dim strTempFileName As String

                ' Looks for other mail rows with the same check number and payer that already have
                ' a poster. The warning text comes from the last match read.
                Using cmdCheckFileNames As New SqlClient.SqlCommand("Select * from MAIL WHERE [EOB_PostedBy] <> '' AND [EOB_CheckNumber] = @CheckNum and [EOB_Payer] = @Payer AND [UID] <> @UID", cnSQL)
                    cmdCheckFileNames.Parameters.AddWithValue("@CheckNum", Convert.ToString(flxMail.SelectedRows(0).Cells(colCheckNumber.Index).Value))
                    cmdCheckFileNames.Parameters.AddWithValue("@Payer", Convert.ToString(flxMail.SelectedRows(0).Cells(colPayer.Index).Value))
                    cmdCheckFileNames.Parameters.AddWithValue("@UID", flxMail.SelectedRows(0).Cells(colUID.Index).Value)
                    Try
                        Using drCheckFileNames As SqlDataReader = cmdCheckFileNames.ExecuteReader()
                            While drCheckFileNames.Read
                                strMessage = "WARNING!!! Another ERA file with the SAME check number was already posted by " & drCheckFileNames("EOB_PostedBy").ToString & " on " & drCheckFileNames("EOB_PostedOn").ToString & "! Are you sure you want to continue on to EZ Post this?"
                            End While
                        End Using
                    Catch ex As Exception
                        ' This read catches every exception type, while the other reads here catch
                        ' only SqlException.
                        MsgBox(ex.Message)
                    End Try
                End Using

                If strMessage <> "" Then
                    If MsgBox(strMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Another file with this check number has already been posted") <> MsgBoxResult.Yes Then Exit Sub
                End If

                Using cmdREPORT_DATA As New SqlClient.SqlCommand("SELECT REPORT_DATA FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=@UID", cnSQL)
                    Try
                        cmdREPORT_DATA.Parameters.AddWithValue("@UID", flxMail.SelectedRows(0).Cells(colUID.Index).Value)
                        Using drREPORT_DATA As SqlDataReader = cmdREPORT_DATA.ExecuteReader()
                            If drREPORT_DATA.HasRows = True Then
                                drREPORT_DATA.Read()
                                strReportData = drREPORT_DATA(0).ToString
                            End If
                            drREPORT_DATA.Close()
                        End Using
                    Catch ex As SqlClient.SqlException
                        MsgBox(ex.Message)
                    End Try
                End Using
                ' The name holds the time to the minute, so two runs within one minute use the
                ' same file. An existing file is deleted first, so it is overwritten.
                strTempFileName = "C:\ProgramData\SELRABEX\V6\ERA_" & Format(Now, "yyMMddHHmm") & ".era"
                If File.Exists(WinPath(strTempFileName)) Then
                    File.Delete(WinPath(strTempFileName))
                End If
                ' The ERA text is written with StreamWriter's default encoding.
                Dim sw As New StreamWriter(WinPath(strTempFileName))
                sw.Write(strReportData)
                sw.Close()

                'Call this after the EOB is created
                gloFormLoadModifier = strTempFileName
                ' The wizard marks this mail row posted through lblMailUID when it finishes.
                frmERAAutopostWizard.lblMailUID.Text = Convert.ToString(flxMail.SelectedRows(0).Cells(colUID.Index).Value)
                frmERAAutopostWizard.Show()
            Case "EXPORT"
                If flxMail.SelectedRows.Count = 0 Then Exit Sub
                Using cmdREPORT_DATA As New SqlClient.SqlCommand("SELECT REPORT_DATA FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=@UID", cnSQL)
                    Try
                        cmdREPORT_DATA.Parameters.AddWithValue("@UID", flxMail.SelectedRows(0).Cells(colUID.Index).Value)
                        Using drREPORT_DATA As SqlDataReader = cmdREPORT_DATA.ExecuteReader()
                            If drREPORT_DATA.HasRows = True Then
                                drREPORT_DATA.Read()
                                strReportData = drREPORT_DATA(0).ToString
                            End If
                            drREPORT_DATA.Close()
                        End Using
                    Catch ex As SqlClient.SqlException
                        MsgBox(ex.Message)
                    End Try
                End Using

                ' Suggests the row's name cell as the file name; DefaultExt adds ".era" when the
                ' user types no extension.
                With cdlExportFile
                    .CheckPathExists = True
                    .DefaultExt = ".era"
                    .FileName = Convert.ToString(flxMail.SelectedRows(0).Cells(colName.Index).Value)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        If .FileName <> "" Then
                            Dim sw As New StreamWriter(.FileName)
                            sw.Write(strReportData)
                            sw.Close()
                        End If
                    End If
                End With

            Case Else
                ' Any other value containing Chr(30) is read as a list of mail UIDs. The list is
                ' reloaded, then every row whose UID is in the list is selected.
                If gloFormLoadModifier.Contains(Chr(30)) = True Then
                    Call LoadMail()

                    ' For example, "12" & Chr(30) & "15" & Chr(30) splits into "12", "15" and "",
                    ' and the empty entry is passed over in the loop.
                    Dim astrList() As String = gloFormLoadModifier.Split(Chr(30))

                    Dim intMailCntr As Integer
                    Dim intFileCntr As Integer

                    If Me.flxMail.RowCount > 0 Then
                        For intMailCntr = 0 To flxMail.RowCount - 1
                            For intFileCntr = 0 To UBound(astrList)
                                ' Empty entries come from separators at the start, at the end or
                                ' side by side, and none of them selects a row.
                                If astrList(intFileCntr).ToString = "" Then
                                ElseIf Convert.ToString(flxMail.Rows(intMailCntr).Cells(colUID.Index).Value) = astrList(intFileCntr).ToString Then
                                    Me.flxMail.Rows(intMailCntr).Selected = True
                                    ' Once a row has matched, the rest of the list is not checked
                                    ' for that row.
                                    Exit For
                                End If
                            Next intFileCntr
                        Next intMailCntr
                    End If
                End If

        End Select


    End Sub

End Class
