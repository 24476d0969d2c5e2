Imports System.Data.SqlClient

Public Class frmUsers

    Private tblUsers As DataTable

    ''' <summary>
    ''' Lists USERS in the grid; the stored (encrypted) password stays hidden and a new one is typed
    ''' into the "New password" column.
    ''' </summary>
    Private Sub frmUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tblUsers = New DataTable
        Using cmd As New SqlCommand("SELECT * FROM USERS ORDER BY USER_CODE", cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    tblUsers.Load(rdr)
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        For Each oColumn As DataColumn In tblUsers.Columns
            oColumn.ReadOnly = False
            oColumn.AllowDBNull = True
        Next
        tblUsers.Columns.Add("NEW_PASSWORD", GetType(String))
        gridUsers.DataSource = tblUsers
        gridUsers.Columns("PASSWORD").Visible = False
        gridUsers.Columns("NEW_PASSWORD").HeaderText = "New password"
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        gridUsers.EndEdit()
        ' A row typed into the grid's new line joins the table when its edit ends.
        Me.BindingContext(tblUsers).EndCurrentEdit()
        For Each rUser As DataRow In tblUsers.Rows
            ' A row left without a user code is not a user (SaveTable skips it).
            If rUser.RowState = DataRowState.Deleted OrElse rUser("USER_CODE").ToString.Trim = "" Then Continue For
            If rUser("USER_CODE").ToString.Trim.ToUpper = "SYSTEM" Then
                MsgBox("SYSTEM is kept for the system password.", MsgBoxStyle.Exclamation, "Users")
                Exit Sub
            End If
            rUser("USER_CODE") = rUser("USER_CODE").ToString.Trim.ToUpper
            If rUser("NEW_PASSWORD").ToString <> "" Then
                rUser("PASSWORD") = AES_Encrypt(rUser("NEW_PASSWORD").ToString, gloAESPassword)
                rUser("NEW_PASSWORD") = DBNull.Value
            End If
        Next
        If SaveTable(tblUsers, "USERS", "USER_CODE") Then tblUsers.AcceptChanges()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the grid's rows back as the whole content of the table (columns named NEW_* are the
    ''' grid's own; a row with a blank sKeyColumn is left out), in one transaction. Also used by
    ''' frmUserGroups.
    ''' </summary>
    Friend Shared Function SaveTable(ByVal tblData As DataTable, ByVal sTable As String, ByVal sKeyColumn As String) As Boolean
        Dim lstColumns As List(Of String) = tblData.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).Where(Function(s) Not s.StartsWith("NEW_")).ToList()
        Dim sInsert As String = "INSERT INTO [" & sTable & "] ([" & String.Join("],[", lstColumns) & "]) VALUES (" & String.Join(",", lstColumns.Select(Function(s, i) "@P" & i)) & ")"

        Using trnSave As SqlTransaction = cnSQL.BeginTransaction
            Try
                Using cmd As New SqlCommand("DELETE FROM [" & sTable & "]", cnSQL, trnSave)
                    cmd.ExecuteNonQuery()
                End Using
                For Each rData As DataRow In tblData.Rows
                    If rData.RowState = DataRowState.Deleted OrElse rData(sKeyColumn).ToString.Trim = "" Then Continue For
                    Using cmd As New SqlCommand(sInsert, cnSQL, trnSave)
                        For i As Integer = 0 To lstColumns.Count - 1
                            cmd.Parameters.AddWithValue("@P" & i, rData(lstColumns(i)))
                        Next
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                trnSave.Commit()
            Catch ex As SqlException
                trnSave.Rollback()
                MsgBox(ex.Message)
                Return False
            End Try
        End Using
        Return True
    End Function

End Class
