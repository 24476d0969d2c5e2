Imports System.Data.SqlClient

Public Class frmPractices

    ''' <summary>
    ''' Lists the practices of the practice list (as the ERA and eligibility screens read it: the
    ''' "Database Name" column, else the UDL's database; names starting with "&lt;" are no practice)
    ''' and ticks those in ERA_PRACTICES, the list the ERA wizard offers.
    ''' </summary>
    Private Sub frmPractices_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' hsChosen holds one "DB_Name|Practice_UID" key per saved practice, so each grid row below
        ' is ticked by a single set lookup; for example, database PracA with UID 7 becomes
        ' "PracA|7".
        Dim hsChosen As New HashSet(Of String)

        gridPractices.Rows.Clear()
        Using cmd As New SqlCommand("SELECT [DB_Name],[Practice_UID] FROM [" & gloV6DBName & "].[dbo].[ERA_PRACTICES]", cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    While rdr.Read
                        hsChosen.Add(rdr("DB_Name").ToString & "|" & rdr("Practice_UID").ToString)
                    End While
                End Using
            Catch ex As Exception
                ' If the saved list cannot be read, the load stops with the grid still cleared, so
                ' no practice is shown unticked as though it had not been chosen.
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        Using cmd As New SqlCommand("SELECT * FROM " & gloPracticeListDBName & ".[dbo].[" & gloPracticeListTableName & "] ORDER BY [Practice Name]", cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    While rdr.Read
                        ' These rows are skipped entirely, so they never reach the grid and cannot
                        ' be saved.
                        If rdr("Practice Name").ToString.StartsWith("<") Then Continue While
                        Dim strDBName As String
                        ' The column test runs per row and takes whichever source of the database
                        ' name the practice list table carries.
                        If ReaderColumnExists(rdr, "Database Name") Then
                            strDBName = rdr("Database Name").ToString
                        Else
                            strDBName = GetDBNameFromUDL(rdr("UDL").ToString)
                        End If
                        gridPractices.Rows.Add(hsChosen.Contains(strDBName & "|" & rdr("Unique ID").ToString), rdr("Practice Name").ToString, strDBName, rdr("Unique ID").ToString)
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Replaces ERA_PRACTICES with the ticked practices.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' EndEdit commits a check box still being edited, so the last click counts when the rows
        ' are read below.
        gridPractices.EndEdit()
        Using trn As SqlTransaction = cnSQL.BeginTransaction
            Try
                ' The delete and every insert share one transaction, so any failure rolls all of
                ' them back and the earlier list stays whole.
                Using cmd As New SqlCommand("DELETE FROM [" & gloV6DBName & "].[dbo].[ERA_PRACTICES]", cnSQL, trn)
                    cmd.ExecuteNonQuery()
                End Using
                For Each row As DataGridViewRow In gridPractices.Rows
                    ' A cell with no value is taken as unticked.
                    If Not CBool(If(row.Cells(colUse.Index).Value, False)) Then Continue For
                    Using cmd As New SqlCommand("INSERT INTO [" & gloV6DBName & "].[dbo].[ERA_PRACTICES] ([DB_Name],[Practice_UID]) VALUES (@DB_Name,@Practice_UID)", cnSQL, trn)
                        cmd.Parameters.AddWithValue("@DB_Name", row.Cells(colDBName.Index).Value.ToString)
                        ' A UID that is not numeric throws here, which rolls back the whole save.
                        cmd.Parameters.AddWithValue("@Practice_UID", CInt(row.Cells(colPracticeUID.Index).Value))
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                trn.Commit()
            Catch ex As Exception
                trn.Rollback()
                MsgBox(ex.Message)
                ' The form stays open after a failed save, so the ticks can be saved again.
                Exit Sub
            End Try
        End Using
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
