' Fills two grids from tables in a database named V6 over the shared cnSQL connection, turns
' agent-setting control changes into an enabled save button that leads to SaveAgentSettings, and
' keeps a list of job specialties without repeats. The combo box and the two refresh buttons call
' LoadAgentLog or LoadAgentJobs, which clear their grid and reload it on each call. Both loads
' need cnSQL already open, and each shows a message box instead of raising when a query fails. The
' enums give zero-based integer positions under readable names.
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Imports System.ServiceProcess
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports TX = TXTextControl
Imports WHT = Microsoft.Office.Interop.Word.WdHorizontalLineAlignment
Imports WL = Microsoft.Office.Interop.Word
Imports WDF = Microsoft.Office.Interop.Word.WdFieldType
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel.XlSheetVisibility
Imports Microsoft.Office.Interop.Excel.XlSheetType
Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads the agent log with the events dated on or after a cutoff taken from the cboShowLast
    ''' index.
    ''' </summary>
    Private Sub LoadAgentLog()
        Dim iStart As Integer = cboShowLast.SelectedIndex
        ' Index 0 and any index outside 1 to 5, including -1 when nothing is selected, keep this
        ' one-day window. Because Date.Today is midnight, index 3 gives a cutoff of midnight
        ' thirty days back, so the whole of that day counts.
        Dim dFrom As Date = Date.Today.AddDays(-1)
        Select Case iStart
            Case 5
                dFrom = Date.Today.AddDays(-90)
            Case 4
                dFrom = Date.Today.AddDays(-60)
            Case 3
                dFrom = Date.Today.AddDays(-30)
            Case 2
                dFrom = Date.Today.AddDays(-14)
            Case 1
                dFrom = Date.Today.AddDays(-7)
        End Select
        Dim sWhere As String = "WHERE EVENT_DATE>=@FromDate"

        With flxAgentLog
            .Rows.Clear()
            ' The IF EXISTS guard stops the batch from failing when no V6 database exists on the
            ' server. In that case no SELECT runs, Read returns False at once and the grid stays
            ' empty. The rows come back newest first.
            Using mCmd As New SqlClient.SqlCommand("IF EXISTS (SELECT name FROM master.sys.databases WHERE name = N'V6') " & _
                                                   "BEGIN SELECT * FROM V6.DBO.AGENT_LOG " & sWhere & " ORDER BY EVENT_DATE DESC END", cnSQL)
                ' The cutoff is passed as a parameter, so only the fixed WHERE text is joined into
                ' the SQL.
                mCmd.Parameters.AddWithValue("@FromDate", dFrom)
                Try
                    Using mData As SqlClient.SqlDataReader = mCmd.ExecuteReader
                        Dim rR As DataGridViewRow
                        While mData.Read
                            rR = New DataGridViewRow
                            rR.CreateCells(flxAgentLog)
                            ' ToString turns a database null into an empty string for the text
                            ' columns. EVENT_DATE is stored raw so that the cell keeps a date
                            ' value.
                            rR.Cells(colAgentLogCPU.Index).Value = mData.Item("CPU").ToString
                            rR.Cells(colAgentLogDate.Index).Value = mData.Item("EVENT_DATE")
                            rR.Cells(colAgentLogNote.Index).Value = mData.Item("NOTE").ToString
                            rR.Cells(colAgentLogUser.Index).Value = mData.Item("USER_NAME").ToString
                            .Rows.AddRange(rR)
                        End While
                    End Using
                Catch ex As Exception
                    ' Rows added before the error stay in the grid, so a failed read can leave a
                    ' partial list.
                    MsgBox(ex.Message)
                End Try
            End Using

        End With
    End Sub
    ''' <summary>
    ''' Reloads the full job table with no filter, using the same guard and the same per-row pattern
    ''' as LoadAgentLog.
    ''' </summary>
    Private Sub LoadAgentJobs()
        With flxAgentJobs
            .Rows.Clear()
            Using mCmd As New SqlClient.SqlCommand("IF EXISTS (SELECT name FROM master.sys.databases WHERE name = N'V6') BEGIN SELECT * FROM V6.DBO.[AGENT_JOBS] END", cnSQL)
                Try
                    Using mData As SqlClient.SqlDataReader = mCmd.ExecuteReader
                        Dim rR As DataGridViewRow
                        While mData.Read
                            rR = New DataGridViewRow
                            rR.CreateCells(flxAgentJobs)
                            rR.Cells(colAgentJobDatabase.Index).Value = mData.Item("JOB_DB").ToString
                            ' The ID, run-time and UID values go into the cells as they come from
                            ' the reader, so a null arrives as DBNull rather than as text.
                            rR.Cells(colAgentJobID.Index).Value = mData.Item("JOB_UID")
                            rR.Cells(colAgentJobLastRun.Index).Value = mData.Item("LAST_RUN")
                            rR.Cells(colAgentJobNextRun.Index).Value = mData.Item("NEXT_RUN")
                            rR.Cells(colAgentJobType.Index).Value = mData.Item("JOB_TYPE").ToString
                            rR.Cells(colAgentJobUID.Index).Value = mData.Item("UID")
                            .Rows.AddRange(rR)
                        End While
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using

        End With
    End Sub
    Private Sub cboShowLast_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboShowLast.SelectedIndexChanged
        LoadAgentLog()
    End Sub
    Private Sub udLogLevel_ValueChanged(sender As Object, e As EventArgs) Handles udLogLevel.ValueChanged
        ' Levels 0 to 4 each get a description. Any other value leaves the previous text in the
        ' label.
        Select Case udLogLevel.Value
            Case 1
                lblLogLevelDescription.Text = "All Startups are Logged"
            Case 2
                lblLogLevelDescription.Text = "Log every time V6 is asked to Run"
            Case 3
                lblLogLevelDescription.Text = "All Attempts to check are logged (verbose)"
            Case 4
                lblLogLevelDescription.Text = "Everything is logged (super verbose)"
            Case 0
                lblLogLevelDescription.Text = "Only Problems with Startup are Logged"
        End Select
        ' Any change enables saving, even when the value is moved back to what it was.
        cmdSaveAgentSettingsChanges.Enabled = True
    End Sub

    Private Sub cmdSaveChanges_Click(sender As Object, e As EventArgs) Handles cmdSaveAgentSettingsChanges.Click
        SaveAgentSettings()
    End Sub

    Private Sub udInterval_ValueChanged(sender As Object, e As EventArgs) Handles udInterval.ValueChanged
        cmdSaveAgentSettingsChanges.Enabled = True
    End Sub

    Private Sub cmdRefreshAgentLog_Click(sender As Object, e As EventArgs) Handles cmdRefreshAgentLog.Click
        LoadAgentLog()
    End Sub

    Private Sub cmdRefreshAgentJobs_Click(sender As Object, e As EventArgs) Handles cmdRefreshAgentJobs.Click
        LoadAgentJobs()
    End Sub


    ''' <summary>
    ''' Adds the combo box text to the specialty list only when an entry is selected and the list
    ''' does not already hold that text, so no specialty appears twice. Save is enabled only when an
    ''' entry is actually added.
    ''' </summary>
    Private Sub cmdAddSpecialty_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddSpecialty.Click
        If cboJobSpecialties.SelectedIndex > -1 Then
            If lstJobSpecialties.Items.Count = 0 Then
                lstJobSpecialties.Items.Add(cboJobSpecialties.Text)
                cmdJobSave.Enabled = True
            Else
                If Not lstJobSpecialties.Items.Contains(cboJobSpecialties.Text) Then
                    lstJobSpecialties.Items.Add(cboJobSpecialties.Text)
                    cmdJobSave.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the item that SelectedItem returns, which is one item per click. Save is enabled
    ''' only if something was selected.
    ''' </summary>
    Private Sub cmdRemoveSpecialty_Click(sender As System.Object, e As System.EventArgs) Handles cmdRemoveSpecialty.Click
        If lstJobSpecialties.SelectedItems.Count > 0 Then
            lstJobSpecialties.Items.Remove(lstJobSpecialties.SelectedItem)
            cmdJobSave.Enabled = True
        End If
    End Sub


    Private Sub flxJobs_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles flxJobs.CellContentClick

    End Sub

    ''' <summary>
    ''' Zero-based consecutive positions from 0 to 5.
    ''' </summary>
    Private Enum INS As Integer
        CODE = 0
        NAME = 1
        PAYERID = 2
        CARRIERNAME = 3
        CARRIERABBR = 4
        STSE = 5
    End Enum

    ''' <summary>
    ''' Consecutive positions from 0 to 21, which makes 22 members.
    ''' </summary>
    Private Enum PAT As Integer
        CHART = 0
        A1 = 1
        A2 = 2
        CITY = 3
        DOB = 4
        FNAME = 5
        LNAME = 6
        MIDDLE = 7
        STATE = 8
        ZIP = 9
        SEX = 10
        NAME = 11
        PRV = 12
        INS = 13
        SBR = 14
        RELATIONSHIP = 15
        INSURED = 16
        GROUPID = 17
        INSURANCEID = 18
        ISSUEDATE = 19
        SVCDATE = 20
        NextAppt = 21
    End Enum

    ''' <summary>
    ''' Consecutive positions from 0 to 13.
    ''' </summary>
    Private Enum PRV As Integer
        CODE = 0
        A1 = 1
        A2 = 2
        City = 3
        State = 4
        Zip = 5
        FName = 6
        LName = 7
        Middle = 8
        Name = 9
        NPI = 10
        SSN = 11
        TaxID = 12
        Taxonomy = 13
    End Enum

    ''' <summary>
    ''' Consecutive positions from 0 to 11. Several names are shared with PAT, but the values
    ''' differ; DOB is 5 here and 4 in PAT.
    ''' </summary>
    Private Enum SBR As Integer
        CODE = 0
        A1 = 1
        A2 = 2
        CITY = 3
        STATE = 4
        DOB = 5
        FNAME = 6
        LNAME = 7
        MIDDLE = 8
        ZIP = 9
        SEX = 10
        NAME = 11
    End Enum
End Class
