Imports System.Data.SqlClient

''' <summary>
''' Loads MAIL_STATUS_CODES into an editable grid. Save replaces the whole table with the grid's
''' rows through frmMailRules.BuildReplaceAll and then closes the form.
''' </summary>
Public Class frmMailStatusCodes

    ' The codes as loaded, edited in gridStatusCodes: STATUS_CODE, TEXT_COLOR and BACK_COLOR
    ' (colour names).
    Private tblCodes As DataTable

    Private Sub frmMailStatusCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tblCodes = New DataTable
        Using cmd As New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.MAIL_STATUS_CODES ORDER BY STATUS_CODE", cnSQL)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblCodes.Load(dr)
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' Every column is made writable and nullable so that loaded values can be edited or left
        ' blank in the grid.
        For Each col As DataColumn In tblCodes.Columns
            col.ReadOnly = False
            col.AllowDBNull = True
        Next
        gridStatusCodes.DataSource = tblCodes
        If gridStatusCodes.Columns.Contains("UID") Then gridStatusCodes.Columns("UID").Visible = False
    End Sub

    ''' <summary>
    ''' Stores the grid as the whole MAIL_STATUS_CODES table. A row without a code is left out.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' EndEdit commits the cell still being edited, so its value is in tblCodes before the rows
        ' are filtered and written.
        gridStatusCodes.EndEdit()
        For Each row As DataRow In tblCodes.Select("STATUS_CODE IS NULL OR STATUS_CODE = ''")
            ' Rows marked Deleted are skipped by BuildReplaceAll, so blank-code rows are dropped
            ' from the stored table.
            row.Delete()
        Next
        Using cmd As New SqlCommand("", cnSQL)
            cmd.CommandText = frmMailRules.BuildReplaceAll(tblCodes, gloV6DBName & ".DBO.MAIL_STATUS_CODES", "UID", cmd)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
                ' On failure the form stays open and the blank rows remain marked deleted.
                Exit Sub
            End Try
        End Using
        tblCodes.AcceptChanges()
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
