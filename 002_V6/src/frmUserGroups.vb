Imports System.Data.SqlClient

Public Class frmUserGroups

    Private tblGroups As DataTable
    Private tblPermissions As DataTable

    ''' <summary>
    ''' The groups (USER_GROUPS) above, the permissions of users and groups (USER_PERMISSIONS:
    ''' USER_CODE, PERMISSION_NAME, PERMISSION_TYPE) below.
    ''' </summary>
    Private Sub frmUserGroups_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Groups are shown sorted by name.
        tblGroups = LoadTable("SELECT * FROM USER_GROUPS ORDER BY GROUP_NAME")
        tblPermissions = LoadTable("SELECT * FROM USER_PERMISSIONS ORDER BY USER_CODE, PERMISSION_TYPE, PERMISSION_NAME")
        gridUserGroups.DataSource = tblGroups
        gridPermissions.DataSource = tblPermissions
    End Sub

    ''' <summary>
    ''' A SqlException shows its message and returns whatever was loaded, possibly an empty table.
    ''' Columns are then made writable and nullable so the grid can edit or blank any cell without
    ''' DataTable constraint errors.
    ''' </summary>
    Private Function LoadTable(ByVal sSQL As String) As DataTable
        Dim tblData As New DataTable
        Using cmd As New SqlCommand(sSQL, cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    tblData.Load(rdr)
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        For Each oColumn As DataColumn In tblData.Columns
            oColumn.ReadOnly = False
            oColumn.AllowDBNull = True
        Next
        Return tblData
    End Function

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Ends the grid and binding edits first, so a cell or new row still being typed reaches
        ' the tables before saving.
        gridUserGroups.EndEdit()
        gridPermissions.EndEdit()
        Me.BindingContext(tblGroups).EndCurrentEdit()
        Me.BindingContext(tblPermissions).EndCurrentEdit()
        ' Each SaveTable call replaces the whole table in its own transaction and skips rows with
        ' a blank key. AndAlso skips the permissions save when the groups save fails.
        If frmUsers.SaveTable(tblGroups, "USER_GROUPS", "GROUP_NAME") AndAlso frmUsers.SaveTable(tblPermissions, "USER_PERMISSIONS", "USER_CODE") Then
            ' Runs only when both saves succeed, so deleted rows are dropped and row states reset.
            tblGroups.AcceptChanges()
            tblPermissions.AcceptChanges()
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
