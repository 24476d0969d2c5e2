' Drives the filter, job and agent-settings parts of the eligibility form. BuildWhereClause turns
' a From/To pair of filter boxes into an extra SQL condition, and the paired lookup buttons fill
' those boxes. Each lookup puts a query in gloLookupSQL, shows frmLookupReportsPro modally and
' reads the choice back from gloLookupResult. Grid event handlers keep row-count labels and send
' buttons in step with each grid's contents, and delete handlers remove rows from both the grid
' and the database through the shared connection cnSQL. LoadAgentSettings sets
' blnAgentSettingsExist, which SaveAgentSettings reads to choose between UPDATE and INSERT, so a
' load must come before the first save.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Win32


Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns an extra condition that starts with " AND ", so the caller must append it to a WHERE
    ''' clause that already has a condition. Either bound may be empty, which gives an open-ended
    ''' range. Bounds are quoted, so the comparison follows the column's own type or collation.
    ''' Embedded quotes are doubled, so O'Brien becomes 'O''Brien'. For example, sLeft "A", sRight
    ''' "C" and sField "[Code]" give " AND ([Code]&gt;='A' AND [Code]&lt;='C')".
    ''' </summary>
    Private Function BuildWhereClause(ByVal sLeft As String, ByVal sRight As String, ByVal sField As String) As String
        Dim sClause As String

        ' First check to see if we have anything to add
        If sLeft = "" And sRight = "" Then Return ""

        ' Check to see if the field was passed
        If sField = "" Then Return ""

        ' Both bounds given produce a closed range in one parenthesised group, so the pair stays
        ' together when more AND conditions are appended after it.
        If sLeft <> "" And sRight <> "" Then
            sClause = " AND " & "(" & sField & ">=" & "'" & sLeft.Replace("'", "''") & "' AND " & sField & "<=" & "'" & sRight.Replace("'", "''") & "')"
        ElseIf sLeft <> "" And sRight = "" Then
            ' With only the lower bound, as in sLeft "M" and sField "[Code]", the result is " AND
            ' ([Code]>='M') " with a trailing space.
            sClause = " AND " & "(" & sField & ">=" & "'" & sLeft.Replace("'", "''") & "') "
        ElseIf sLeft = "" And sRight <> "" Then
            sClause = " AND " & "(" & sField & "<=" & "'" & sRight.Replace("'", "''") & "') "
        Else
            sClause = ""
        End If

        Return sClause

    End Function

    ''' <summary>
    ''' Keeps the count label and the send button in step with the schedule grid. The button is
    ''' enabled only while the grid has at least one row. The RowsRemoved handler below has the same
    ''' body, so both directions leave the same state.
    ''' </summary>
    Private Sub flxApptSchedule_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles flxApptSchedule.RowsAdded
        lblApptScheduleRowCount.Text = "Patients Ready to Send: " & flxApptSchedule.RowCount
        If flxApptSchedule.RowCount > 0 Then
            cmdSendJob.Enabled = True
        Else
            cmdSendJob.Enabled = False
        End If
    End Sub
    Private Sub flxApptSchedule_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles flxApptSchedule.RowsRemoved
        lblApptScheduleRowCount.Text = "Patients Ready to Send: " & flxApptSchedule.RowCount
        If flxApptSchedule.RowCount > 0 Then
            cmdSendJob.Enabled = True
        Else
            cmdSendJob.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the caption and enabled state of the individual-send button from the row count. Zero
    ''' rows disables it, one row uses the singular wording, and three rows, for example, read "Send
    ''' these 3 Patients Now". The RowsRemoved handler repeats this logic so the button stays
    ''' correct after deletions.
    ''' </summary>
    Private Sub flxIndividuals_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles flxIndividuals.RowsAdded
        Select Case flxIndividuals.RowCount
            Case 0
                cmdSendIndividualsNow.Text = "Add Patients Above to Send"
                cmdSendIndividualsNow.Enabled = False
            Case 1
                cmdSendIndividualsNow.Text = "Send this Patient Now"
                cmdSendIndividualsNow.Enabled = True
            Case Else
                cmdSendIndividualsNow.Text = "Send these " & flxIndividuals.RowCount & " Patients Now"
                cmdSendIndividualsNow.Enabled = True
        End Select
    End Sub
    Private Sub flxIndividuals_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles flxIndividuals.RowsRemoved
        Select Case flxIndividuals.RowCount
            Case 0
                cmdSendIndividualsNow.Text = "Add Patients Above to Send"
                cmdSendIndividualsNow.Enabled = False
            Case 1
                cmdSendIndividualsNow.Text = "Send this Patient Now"
                cmdSendIndividualsNow.Enabled = True
            Case Else
                cmdSendIndividualsNow.Text = "Send these " & flxIndividuals.RowCount & " Patients Now"
                cmdSendIndividualsNow.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Passes the whole schedule grid to ProcessPatientsFromFlexGrid with the code "M". The button
    ''' is only enabled while the grid has rows, through the RowsAdded and RowsRemoved handlers
    ''' above.
    ''' </summary>
    Private Sub cmdSendJob_Click(sender As Object, e As EventArgs) Handles cmdSendJob.Click
        ProcessPatientsFromFlexGrid(flxApptSchedule, "M")
    End Sub

    ''' <summary>
    ''' Only selection index 2 uses a second date, so only that choice shows the second date box,
    ''' its picker button and the "between" label. Every other index hides all three.
    ''' </summary>
    Private Sub cboResponseDateOptions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboResponseDateOptions.SelectedIndexChanged
        Select Case cboResponseDateOptions.SelectedIndex
            Case 2
                txtResponseDate2.Visible = True
                cmdPickDate2.Visible = True
                lblProcessedBetween.Visible = True
            Case Else
                txtResponseDate2.Visible = False
                cmdPickDate2.Visible = False
                lblProcessedBetween.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Works the same way as the response-date options. Index 2 reveals the second log date
    ''' controls, and any other choice hides them.
    ''' </summary>
    Private Sub cboLogDateOptions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLogDateOptions.SelectedIndexChanged
        Select Case cboLogDateOptions.SelectedIndex
            Case 2
                txtLogDate2.Visible = True
                cmdLogDate2.Visible = True
                lblLogBetween.Visible = True
            Case Else
                txtLogDate2.Visible = False
                cmdLogDate2.Visible = False
                lblLogBetween.Visible = False
        End Select
    End Sub

    Private Sub flxLogs_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles flxLogs.CellContentClick
        ' A header cell reports -1 for its row or column index, so this check ignores clicks on
        ' headers.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            ' A click in the link column copies the value from the data column of the same row.
            ' Convert.ToString turns a Nothing cell value into an empty string rather than
            ' throwing.
            If e.ColumnIndex = colLogFileDataLink.Index Then
                Clipboard.Clear()
                Clipboard.SetText(Convert.ToString(flxLogs.Rows(e.RowIndex).Cells(colLogFileData.Index).Value))
            End If
        End If
    End Sub

    Private Sub tmrAutoClose_Tick(sender As Object, e As EventArgs) Handles tmrAutoClose.Tick
        ' The timer is stopped before any form closes, so a further tick cannot start a second
        ' close while the forms are shutting down.
        tmrAutoClose.Enabled = False
        tmrAutoClose.Enabled = False
        frmMain.Close()
        Me.Close()
    End Sub

    Private Sub cmdDeleteJob_Click(sender As Object, e As EventArgs) Handles cmdDeleteJob.Click
        ' The job is addressed by the UID shown in lblJobID. The database name is placed inside
        ' brackets, while the UID is passed as a parameter.
        Using cmdDelJob As New SqlClient.SqlCommand("DELETE FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_JOBS] WHERE UID=@UID", cnSQL)
            cmdDelJob.Parameters.AddWithValue("@UID", lblJobID.Text)
            Try
                cmdDelJob.ExecuteNonQuery()
            Catch ex As Exception
                ' Exit Sub stops here on failure, so the agent queue entries are left in place and
                ' the job list is not reloaded when the job row could not be deleted.
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        ' Removes this job's queue entries in the V6 database: those whose JOB_TYPE begins with E
        ' and whose JOB_DB matches the current database name. The name filter keeps a job with the
        ' same UID in another database untouched.
        Using cmdDelAgentJob As New SqlClient.SqlCommand("DELETE FROM V6.[dbo].[AGENT_JOBS] WHERE JOB_DB=@DBName AND JOB_TYPE LIKE 'E%' AND JOB_UID=@UID", cnSQL)
            cmdDelAgentJob.Parameters.AddWithValue("@DBName", gloV6DBName)
            cmdDelAgentJob.Parameters.AddWithValue("@UID", lblJobID.Text)
            Try
                cmdDelAgentJob.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        ' After the reload the list may be shorter. The remembered selection is reset to -1 before
        ' the first row's name cell is selected. When the list is empty, the edit fields are
        ' cleared instead.
        Call loadJobs()
        If flxJobs.RowCount > 0 Then
            iJobsLastSelectedRow = -1
            flxJobs.Rows(0).Cells(colJobName.Index).Selected = True
        Else
            Call ClearJobFields()
        End If
    End Sub

    Private Sub cboJobWhen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboJobWhen.SelectedIndexChanged
        ' Save needs both a practice and a job name. Copy also needs an existing job ID, so an
        ' unsaved new job can be saved but not copied.
        If cboJobPractice.SelectedIndex > -1 And txtJobName.Text <> "" Then
            cmdJobSave.Enabled = True
            If lblJobID.Text <> "" Then cmdJobCopy.Enabled = True
        Else
            cmdJobSave.Enabled = False
            cmdJobCopy.Enabled = False
        End If
    End Sub

    Private Sub tmJobScheduledFor_ValueChanged(sender As Object, e As EventArgs) Handles tmJobScheduledFor.ValueChanged
        ' Uses the same enabling rule as the schedule combo, so changing the scheduled time alone
        ' also makes the job savable.
        If cboJobPractice.SelectedIndex > -1 And txtJobName.Text <> "" Then
            cmdJobSave.Enabled = True
            If lblJobID.Text <> "" Then cmdJobCopy.Enabled = True
        Else
            cmdJobSave.Enabled = False
            cmdJobCopy.Enabled = False
        End If
    End Sub

    Private Sub txtAgeFrom_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtAgeFrom.KeyPress
        Dim numbers As String = "0123456789"
        ' Setting Handled swallows the key, so typing accepts only digits and Backspace. Other
        ' keys, including a minus sign or a decimal point, never reach the box.
        If Not numbers.Contains(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtAgeTo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtAgeTo.KeyPress
        Dim numbers As String = "0123456789"
        ' Applies the same digit-only filter to the upper age bound.
        If Not numbers.Contains(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub

    Private Sub flxDx_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles flxDx.CellContentClick
        ' Only clicks on a data row in the delete column act, so header clicks and other columns
        ' are ignored.
        If e.RowIndex > -1 And e.ColumnIndex = colDxDelete.Index Then
            With flxDx
                ' A numeric UID means the row was already stored, so it is deleted from
                ' ELIGIBILITY_DX first. A row without a numeric UID exists only in the grid and is
                ' simply removed.
                If IsNumeric(.Rows(e.RowIndex).Cells(colDxUID.Index).Value) Then
                    Using cmdDelDx As New SqlClient.SqlCommand("DELETE FROM ELIGIBILITY_DX WHERE UID=@UID;", cnSQL)
                        cmdDelDx.Parameters.AddWithValue("@UID", .Rows(e.RowIndex).Cells(colDxUID.Index).Value)
                        Try
                            cmdDelDx.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End Using
                End If
                ' The grid row is removed even when the database delete raised an error, after the
                ' error message has been shown.
                .Rows.RemoveAt(e.RowIndex)
            End With
        End If
    End Sub

    Private Sub flxCPT_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles flxCPT.CellContentClick
        ' Mirrors the diagnosis grid for ELIGIBILITY_CPT. Stored rows, identified by a numeric
        ' UID, are deleted from the table, and the grid row is always removed.
        If e.RowIndex > -1 And e.ColumnIndex = colCPTDelete.Index Then
            With flxCPT
                If IsNumeric(.Rows(e.RowIndex).Cells(colCPTUID.Index).Value) Then
                    Using cmdDelCPT As New SqlClient.SqlCommand("DELETE FROM ELIGIBILITY_CPT WHERE UID=@UID;", cnSQL)
                        cmdDelCPT.Parameters.AddWithValue("@UID", .Rows(e.RowIndex).Cells(colCPTUID.Index).Value)
                        Try
                            cmdDelCPT.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End Using
                End If
                .Rows.RemoveAt(e.RowIndex)
            End With
        End If
    End Sub

    Private Sub cmdLookupPtCode1_Click(sender As Object, e As EventArgs) Handles cmdLookupPtCode1.Click
        ' The query targets the practice database picked in cboJobPractice. The combo's index is
        ' used directly as the index into sPracticeDBNames, so a practice must be selected before
        ' any lookup button is used.
        gloLookupSQL = "SELECT [Code],[Description] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Patient Code]"
        frmLookupReportsPro.ShowDialog()
        ' An empty gloLookupResult means nothing was chosen, and both boxes are left as they were.
        ' Filling an empty To box with the same code makes one pick a single-value range: choosing
        ' MC gives From MC and To MC.
        If gloLookupResult <> "" Then
            txtPTCodeFrom.Text = gloLookupResult
            If txtPtCodeTo.Text = "" Then
                txtPtCodeTo.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupPtCode2_Click(sender As Object, e As EventArgs) Handles cmdLookupPtCode2.Click
        ' Does the same as the first button but for the upper bound, copying the choice into From
        ' only when From is still empty.
        gloLookupSQL = "SELECT [Code],[Description] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Patient Code]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtPtCodeTo.Text = gloLookupResult
            If txtPTCodeFrom.Text = "" Then
                txtPTCodeFrom.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupPatientType1_Click(sender As Object, e As EventArgs) Handles cmdLookupPatientType1.Click
        ' Patient types use the same pattern: the shared query global, then the modal lookup, then
        ' the result global.
        gloLookupSQL = "SELECT [Code],[Description] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Patient Type]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtPtTypeFrom.Text = gloLookupResult
            If txtPtTypeTo.Text = "" Then
                txtPtTypeTo.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupPatientType2_Click(sender As Object, e As EventArgs) Handles cmdLookupPatientType2.Click
        ' Sets the upper patient-type bound and fills an empty lower bound with it.
        gloLookupSQL = "SELECT [Code],[Description] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Patient Type]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtPtTypeTo.Text = gloLookupResult
            If txtPtTypeFrom.Text = "" Then
                txtPtTypeFrom.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupPrimaryInsurance1_Click(sender As Object, e As EventArgs) Handles cmdLookupPrimaryInsurance1.Click
        ' The insurance lookup shows address and category columns for the user to browse, but only
        ' gloLookupResult, the returned value, is written into the box.
        gloLookupSQL = "SELECT [Code],[Name],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[ID],[Pri Ins Category],[Sec Ins Category] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Insurance]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtPrimaryInsuranceFrom.Text = gloLookupResult
            If txtPrimaryInsuranceTo.Text = "" Then
                txtPrimaryInsuranceTo.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupPrimaryInsurance2_Click(sender As Object, e As EventArgs) Handles cmdLookupPrimaryInsurance2.Click
        ' Sets the upper primary-insurance bound and fills an empty lower bound with it.
        gloLookupSQL = "SELECT [Code],[Name],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[ID],[Pri Ins Category],[Sec Ins Category] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Insurance]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtPrimaryInsuranceTo.Text = gloLookupResult
            If txtPrimaryInsuranceFrom.Text = "" Then
                txtPrimaryInsuranceFrom.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupProvider1_Click(sender As Object, e As EventArgs) Handles cmdLookupProvider1.Click
        ' The provider lookup reads the practice's Provider table. The returned value fills From,
        ' and also fills To if To is empty.
        gloLookupSQL = "SELECT [Code],[Name],[Last Name],[First Name],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Provider]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtProviderFrom.Text = gloLookupResult
            If txtProviderTo.Text = "" Then
                txtProviderTo.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupProvider2_Click(sender As Object, e As EventArgs) Handles cmdLookupProvider2.Click
        ' Sets the upper provider bound and fills an empty lower bound with it.
        gloLookupSQL = "SELECT [Code],[Name],[Last Name],[First Name],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Provider]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtProviderTo.Text = gloLookupResult
            If txtProviderFrom.Text = "" Then
                txtProviderFrom.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupSecondaryInsurance1_Click(sender As Object, e As EventArgs) Handles cmdLookupSecondaryInsurance1.Click
        ' Secondary insurance reuses the same Insurance table query as primary insurance, but
        ' fills the secondary range boxes.
        gloLookupSQL = "SELECT [Code],[Name],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[ID],[Pri Ins Category],[Sec Ins Category] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Insurance]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtSecondaryInsFrom.Text = gloLookupResult
            If txtSecondaryInsTo.Text = "" Then
                txtSecondaryInsTo.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupSecondaryInsurance2_Click(sender As Object, e As EventArgs) Handles cmdLookupSecondaryInsurance2.Click
        ' Sets the upper secondary-insurance bound and fills an empty lower bound with it.
        gloLookupSQL = "SELECT [Code],[Name],[Address 1],[Address 2],[City],[State],[Zip Code],[Phone],[ID],[Pri Ins Category],[Sec Ins Category] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Insurance]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtSecondaryInsTo.Text = gloLookupResult
            If txtSecondaryInsFrom.Text = "" Then
                txtSecondaryInsFrom.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupInsuranceCategory1_Click(sender As Object, e As EventArgs) Handles cmdLookupInsuranceCategory1.Click
        ' Insurance categories come from the practice's Insurance Category table, and the result
        ' fills the category range boxes.
        gloLookupSQL = "SELECT [Code],[Type],[Description] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Insurance Category]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtInsCategoryFrom.Text = gloLookupResult
            If txtInsCategoryTo.Text = "" Then
                txtInsCategoryTo.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub cmdLookupInsuranceCategory2_Click(sender As Object, e As EventArgs) Handles cmdLookupInsuranceCategory2.Click
        ' Sets the upper category bound and fills an empty lower bound with it.
        gloLookupSQL = "SELECT [Code],[Type],[Description] FROM [" & sPracticeDBNames(cboJobPractice.SelectedIndex) & "].[dbo].[Insurance Category]"
        frmLookupReportsPro.ShowDialog()
        If gloLookupResult <> "" Then
            txtInsCategoryTo.Text = gloLookupResult
            If txtInsCategoryFrom.Text = "" Then
                txtInsCategoryFrom.Text = gloLookupResult
            End If
        End If
    End Sub

    Private Sub mnuCheckForResults_Click(sender As Object, e As EventArgs) Handles mnuCheckForResults.Click

    End Sub

    Private Sub cmdDeleteRows_Click(sender As Object, e As EventArgs) Handles cmdDeleteRows.Click
        Dim iCount As Integer
        Dim sMsg As String
        Dim sList As String = ""

        With flxApptSchedule
            ' The confirmation names one patient inline, or lists several patients one per line.
            If .SelectedRows.Count > 0 Then
                Select Case .SelectedRows.Count
                    Case 1
                        sMsg = "Are you sure you wish to remove the eligibility request for the following patient: " & .SelectedRows(0).Cells(colJobPatient.Index).Value
                    Case Else
                        For iCount = 0 To .SelectedRows.Count - 1
                            sList &= .SelectedRows(iCount).Cells(colJobPatient.Index).Value & vbCrLf
                        Next
                        sMsg = "Are you sure you wish to remove the eligibility request for the following patients:" & vbCrLf & sList
                End Select
                ' DefaultButton3 makes Cancel the default, so pressing Enter does not delete. Only
                ' an explicit Yes removes rows, and only from the grid, not from the database.
                If MsgBox(sMsg, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton3, "Confirm Delete") = MsgBoxResult.Yes Then
                    Select Case .SelectedRows.Count
                        Case 1
                            .Rows.RemoveAt(.SelectedRows(0).Index)
                        Case Else
                            ' Each removed row leaves SelectedRows, which shrinks the collection.
                            ' Walking from the last index down keeps the lower indices still to be
                            ' visited valid, so no selected row is skipped.
                            For iCount = .SelectedRows.Count - 1 To 0 Step -1
                                .Rows.RemoveAt(.SelectedRows(iCount).Index)
                            Next
                    End Select
                End If
            End If
        End With

    End Sub

    Private Sub LoadAgentSettings()
        Dim sMsg As String

        ' The labels and spinners are reset to defaults first. When no settings row exists, or the
        ' V6 database is missing, the form then shows blanks and 1 rather than values left over
        ' from an earlier load.
        lblCPU.Text = ""
        lblLastCheck.Text = ""

        udInterval.Value = 1
        udLogLevel.Value = 1
        ' The IF EXISTS guard means a server without a V6 database returns no result set. The read
        ' loop then never runs and blnAgentSettingsExist is not set to True here.
        Using cmdGetAS As New SqlCommand("IF EXISTS (SELECT name FROM master.sys.databases WHERE name = N'V6') BEGIN SELECT * FROM V6.DBO.[AGENT_SETTINGS] END", cnSQL)
            Try
                Using drAS As SqlDataReader = cmdGetAS.ExecuteReader
                    Do While drAS.Read
                        blnAgentSettingsExist = True
                        lblCPU.Text = drAS.Item("CPU").ToString
                        If IsDate(drAS.Item("LAST_CHECK")) Then
                            lblLastCheck.Text = drAS.Item("LAST_CHECK")
                        End If
                        ' Non-numeric values keep the default of 1. A numeric value outside a
                        ' spinner's Minimum to Maximum range throws, and that error is shown by
                        ' the Catch below.
                        If IsNumeric(drAS.Item("INTERVAL")) Then udInterval.Value = drAS.Item("INTERVAL")
                        If IsNumeric(drAS.Item("LOGGING_LEVEL")) Then udLogLevel.Value = drAS.Item("LOGGING_LEVEL")
                    Loop
                End Using
            Catch ex As Exception
                sMsg = ex.Message
                MsgBox(sMsg)
            End Try
        End Using
        ' The save button is disabled last, after the spinners have been filled, so the form opens
        ' with no pending changes.
        cmdSaveAgentSettingsChanges.Enabled = False
    End Sub
    Private Sub SaveAgentSettings()
        Dim sMsg As String

        If blnAgentSettingsExist Then
            ' The UPDATE has no WHERE clause, so it writes the interval and logging level to every
            ' row of AGENT_SETTINGS.
            Using cmdSaveAS As New SqlCommand("UPDATE V6.DBO.[AGENT_SETTINGS] SET INTERVAL=@INTERVAL, LOGGING_LEVEL=@LOG", cnSQL)
                cmdSaveAS.Parameters.AddWithValue("@INTERVAL", udInterval.Value)
                cmdSaveAS.Parameters.AddWithValue("@LOG", udLogLevel.Value)
                Try
                    cmdSaveAS.ExecuteNonQuery()
                Catch ex As Exception
                    sMsg = ex.Message
                    MsgBox(sMsg)
                    Exit Sub
                End Try
            End Using
        Else    ' insert the new agent settings
            ' LAST_CHECK and CPU start as NULL.
            Using cmdSaveAS As New SqlCommand("INSERT INTO V6.DBO.[AGENT_SETTINGS] ([PROGRAM_FOLDER],[INTERVAL],[LOGGING_LEVEL],[LAST_CHECK],[CPU]) VALUES (@PROGRAM_FOLDER,@INTERVAL,@LOGGING_LEVEL,@LAST_CHECK,@CPU)", cnSQL)
                ' The stored folder always ends in a backslash: a startup path without one has it
                ' appended, and a path that already has one is stored as it is.
                If (Application.StartupPath).EndsWith("\") Then
                    cmdSaveAS.Parameters.AddWithValue("@PROGRAM_FOLDER", Application.StartupPath)
                Else
                    cmdSaveAS.Parameters.AddWithValue("@PROGRAM_FOLDER", Application.StartupPath & "\")
                End If
                cmdSaveAS.Parameters.AddWithValue("@INTERVAL", udInterval.Value)
                cmdSaveAS.Parameters.AddWithValue("@LOGGING_LEVEL", udLogLevel.Value)
                cmdSaveAS.Parameters.AddWithValue("@LAST_CHECK", DBNull.Value)
                cmdSaveAS.Parameters.AddWithValue("@CPU", DBNull.Value)
                Try
                    cmdSaveAS.ExecuteNonQuery()
                Catch ex As Exception
                    sMsg = ex.Message
                    MsgBox(sMsg)
                    ' Exit Sub on failure skips the steps below, so the global log level keeps its
                    ' old value and the save button stays enabled for another try.
                    Exit Sub
                End Try
            End Using
        End If
        ' The global log level is updated only after a successful write, so it matches what was
        ' stored.
        gloSELRABEXAgentLogLevel = udLogLevel.Value
        cmdSaveAgentSettingsChanges.Enabled = False
    End Sub
End Class
