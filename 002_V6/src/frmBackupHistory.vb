Imports System.Data.SqlClient

Public Class frmBackupHistory

    ''' <summary>
    ''' Filled once on load; ShowRun reads the selected run from it, including the two log columns
    ''' that are hidden in the grid.
    ''' </summary>
    Private tblRuns As DataTable

    ''' <summary>
    ''' Lists every run in Backup_Logs (newest first) with its job's description.
    ''' </summary>
    Private Sub frmBackupHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tblRuns = New DataTable
        ' The LEFT JOIN keeps runs whose job row is gone, with an empty Job. UID DESC lists the
        ' highest run ID first.
        Using DA As New SqlDataAdapter("SELECT L.UID AS RunID, J.DESCRIPTION AS Job, L.Backup_Run_Date AS RunDate, L.Backup_Run_Method AS Method, L.Backup_Run_CPU AS Computer, L.Backup_Log, L.Error_Log FROM Backup_Logs L LEFT JOIN BACKUP_JOBS J ON J.UID = L.Backup_UID ORDER BY L.UID DESC", cnSQL)
            Try
                DA.Fill(tblRuns)
            Catch ex As Exception
                ' On a failed fill the grid stays unbound, so ShowRun finds no current row.
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        gridBackupLogs.DataSource = tblRuns
        ' Hiding the log columns keeps them in each DataRowView, so ShowRun can still read them.
        gridBackupLogs.Columns("Backup_Log").Visible = False
        gridBackupLogs.Columns("Error_Log").Visible = False
        ShowRun()
    End Sub

    Private Sub gridBackupLogs_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridBackupLogs.SelectionChanged
        ShowRun()
    End Sub

    ''' <summary>
    ''' Shows the files (Backup_Files) and the log text of the selected run.
    ''' </summary>
    Private Sub ShowRun()
        lstFiles.Items.Clear()
        txtLog.Text = ""
        ' Both fields are cleared first, so a run without a current row shows nothing stale.
        If tblRuns Is Nothing OrElse gridBackupLogs.CurrentRow Is Nothing Then Exit Sub
        Dim rRun As DataRowView = TryCast(gridBackupLogs.CurrentRow.DataBoundItem, DataRowView)
        If rRun Is Nothing Then Exit Sub

        ' Backup_RunID is matched against RunID, which is the alias of Backup_Logs.UID.
        Using cmd As New SqlCommand("SELECT Backup_File_Name FROM Backup_Files WHERE Backup_RunID = @RunID ORDER BY Backup_File_Name", cnSQL)
            cmd.Parameters.AddWithValue("@RunID", rRun.Item("RunID"))
            Try
                Using rd As SqlDataReader = cmd.ExecuteReader
                    Do While rd.Read
                        lstFiles.Items.Add(rd(0).ToString)
                    Loop
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        ' CRLF is first folded to LF and every LF is then widened to CRLF, so mixed endings become
        ' CRLF without doubling. For example, "a CRLF b LF c" becomes "a LF b LF c" and then "a
        ' CRLF b CRLF c".
        txtLog.Text = rRun.Item("Backup_Log").ToString.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        ' A NULL Error_Log converts to an empty string, so the Errors section is skipped.
        If rRun.Item("Error_Log").ToString <> "" Then
            txtLog.Text &= vbCrLf & "Errors:" & vbCrLf & rRun.Item("Error_Log").ToString.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
