''' <summary>
''' Maintains the ERA_Reason_Codes list through an editable grid bound to an in-memory DataTable.
''' Load fills the table ordered by code, the user edits rows in the grid, and Save turns the
''' table's pending changes into one INSERT, UPDATE or DELETE each. The table's row states are the
''' only record of what changed, so they must stay untouched between Load and Save.
''' </summary>
Public Class frmERAReasonCodes

    ' The codes as loaded; Save writes the rows added, changed and deleted since.
    Private tblReasonCodes As DataTable

    Private Sub frmERAReasonCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tblReasonCodes = New DataTable
        Try
            Using cmd As New SqlClient.SqlCommand("SELECT Remark_Code, Long_Description FROM " & gloV6DBName & ".DBO.ERA_Reason_Codes ORDER BY Remark_Code", cnSQL)
                Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    tblReasonCodes.Load(rdr)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERA Reason Codes")
        End Try
        gridReasonCodes.DataSource = tblReasonCodes
    End Sub

    ''' <summary>
    ''' Writes the edits to ERA_Reason_Codes: new rows inserted, changed rows updated by the code
    ''' they were loaded with, deleted rows deleted. A row without a code is refused.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Commits a cell still being edited so that its value is in the table before the changes
        ' are collected.
        gridReasonCodes.EndEdit()
        Dim tblChanges As DataTable = tblReasonCodes.GetChanges()
        ' GetChanges returns Nothing when nothing was edited, which ends Save without touching the
        ' database.
        If tblChanges Is Nothing Then Exit Sub
        For Each row As DataRow In tblChanges.Rows
            ' The RowState test comes first because a deleted row's current values cannot be read;
            ' AndAlso skips the second check for such a row.
            If row.RowState <> DataRowState.Deleted AndAlso row("Remark_Code").ToString.Trim = "" Then
                MsgBox("Every reason code needs a code.", MsgBoxStyle.Exclamation, "ERA Reason Codes")
                Exit Sub
            End If
        Next
        Try
            For Each row As DataRow In tblChanges.Rows
                Dim cmd As New SqlClient.SqlCommand("", cnSQL)
                Select Case row.RowState
                    Case DataRowState.Added
                        cmd.CommandText = "INSERT INTO " & gloV6DBName & ".DBO.ERA_Reason_Codes (Remark_Code, Long_Description) VALUES (@CODE, @DESCR)"
                    Case DataRowState.Modified
                        cmd.CommandText = "UPDATE " & gloV6DBName & ".DBO.ERA_Reason_Codes SET Remark_Code=@CODE, Long_Description=@DESCR WHERE Remark_Code=@OLDCODE"
                        ' The original version is used so that a row whose code was edited is
                        ' found under its old code; for example, renaming CO45 to CO46 updates
                        ' WHERE Remark_Code='CO45'.
                        cmd.Parameters.AddWithValue("@OLDCODE", row("Remark_Code", DataRowVersion.Original))
                    Case DataRowState.Deleted
                        cmd.CommandText = "DELETE FROM " & gloV6DBName & ".DBO.ERA_Reason_Codes WHERE Remark_Code=@OLDCODE"
                        cmd.Parameters.AddWithValue("@OLDCODE", row("Remark_Code", DataRowVersion.Original))
                End Select
                If row.RowState <> DataRowState.Deleted Then
                    cmd.Parameters.AddWithValue("@CODE", row("Remark_Code").ToString.Trim)
                    cmd.Parameters.AddWithValue("@DESCR", row("Long_Description").ToString)
                End If
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            Next
            ' Marks the table's rows unchanged once every statement has run, so the next Save
            ' sends only later edits.
            tblReasonCodes.AcceptChanges()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERA Reason Codes")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
