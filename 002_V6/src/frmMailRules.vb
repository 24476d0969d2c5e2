Imports System.Data.SqlClient

Public Class frmMailRules

    ' The rules as loaded, edited in gridRules. frmMail reads MAIL_RULES by position and in
    ' PRIORITY order.
    Private tblRules As DataTable

    Private Sub frmMailRules_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tblRules = New DataTable
        Using cmd As New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.MAIL_RULES ORDER BY PRIORITY", cnSQL)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblRules.Load(dr)
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' UID is the table's own number; the user neither sees nor sets it.
        For Each col As DataColumn In tblRules.Columns
            col.ReadOnly = False
            col.AllowDBNull = True
        Next
        gridRules.DataSource = tblRules
        If gridRules.Columns.Contains("UID") Then gridRules.Columns("UID").Visible = False
    End Sub

    ''' <summary>
    ''' Stores the grid as the whole MAIL_RULES table, in one batch: the old rows are deleted and
    ''' every row is inserted again (without UID, which the table numbers itself).
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        gridRules.EndEdit()
        Using cmd As New SqlCommand("", cnSQL)
            cmd.CommandText = BuildReplaceAll(tblRules, gloV6DBName & ".DBO.MAIL_RULES", "UID", cmd)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        tblRules.AcceptChanges()
        ' An open mail screen reloads through its one-shot timer; the reload applies the rules.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmMail Then CType(frm, frmMail).tmrloadReports.Enabled = True
        Next
        Me.Close()
    End Sub

    ''' <summary>
    ''' A DELETE of every row of strTable followed by one parameterised INSERT per row of tbl,
    ''' leaving out the column strSkipColumn (if any).
    ''' </summary>
    Friend Shared Function BuildReplaceAll(ByVal tbl As DataTable, ByVal strTable As String, ByVal strSkipColumn As String, ByVal cmd As SqlCommand) As String
        Dim strSQL As String = "DELETE FROM " & strTable & ";" & vbCrLf
        Dim strCols As String
        Dim strVals As String
        Dim i As Integer = 0
        For Each row As DataRow In tbl.Rows
            If row.RowState = DataRowState.Deleted Then Continue For
            i += 1
            strCols = ""
            strVals = ""
            For Each col As DataColumn In tbl.Columns
                If col.ColumnName.ToUpper = strSkipColumn.ToUpper Then Continue For
                strCols &= IIf(strCols = "", "", ",") & "[" & col.ColumnName & "]"
                strVals &= IIf(strVals = "", "", ",") & "@P" & i & "_" & col.Ordinal
                cmd.Parameters.AddWithValue("@P" & i & "_" & col.Ordinal, row(col))
            Next
            strSQL &= "INSERT INTO " & strTable & " (" & strCols & ") VALUES (" & strVals & ");" & vbCrLf
        Next
        Return strSQL
    End Function

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
