''' <summary>
''' Mirrors frmMail's grid columns into a checked list and writes the user's choice back to the grid
''' and to the database. The list is rebuilt by column index each time the form becomes visible, and
''' OK relies on list item i still matching grid column i. OK first updates column visibility, then
''' replaces the folder's stored layout in a single batched command.
''' </summary>
Public Class frmChooseDetails

    ''' <summary>
    ''' Lists frmMail's grid columns, checked when shown. frmMail keeps its save timer off while this
    ''' dialog is open, so OK saves the folder's layout (gloFormLoadModifier = the folder's
    ''' KEY_NAME) to MAILBOX_COLUMNS itself, in the same shape frmMail.SaveColumnSettings writes.
    ''' </summary>
    Private Sub frmChooseDetails_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the form hides, so this exit keeps the list from being
        ' rebuilt while closing.
        If Not Me.Visible Then Exit Sub

        Dim i As Integer
        ' Clearing first keeps repeated showings from piling up duplicate entries.
        lstColumns.Items.Clear()
        For i = 0 To frmMail.flxMail.Columns.Count - 1
            lstColumns.Items.Add(frmMail.flxMail.Columns(i).HeaderText, frmMail.flxMail.Columns(i).Visible)
        Next i
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim i As Integer
        Dim strSQL As String

        ' An empty selection leaves the dialog open with the grid unchanged.
        If lstColumns.CheckedItems.Count = 0 Then
            MsgBox("Please choose at least one column to show.", MsgBoxStyle.Exclamation, "Choose Details")
            Exit Sub
        End If

        With frmMail.flxMail
            For i = 0 To .Columns.Count - 1
                ' List position is the column index, so the list must still hold one item per grid
                ' column.
                .Columns(i).Visible = lstColumns.GetItemChecked(i)
            Next i

            ' Parameter names carry the column index, so column 2 uses @ColumnName2,
            ' @DisplayIndex2, @Width2 and @Visible2.
            strSQL = "DELETE FROM " & gloV6DBName & ".DBO.[Mailbox_Columns] WHERE FOLDER=@Folder;" & vbCrLf
            For i = 0 To .Columns.Count - 1
                strSQL &= "INSERT INTO " & gloV6DBName & ".DBO.[Mailbox_Columns] ([Folder],[ColumnName],[DisplayIndex],[Width],[VISIBLE]) VALUES (@Folder,@ColumnName" &
                    i & ",@DisplayIndex" & i & ",@Width" & i & ",@Visible" & i & ");" & vbCrLf
            Next i

            Using cmdSaveSettings As New SqlClient.SqlCommand(strSQL, cnSQL)
                ' The single @Folder value is shared by the DELETE and every INSERT.
                cmdSaveSettings.Parameters.AddWithValue("@Folder", gloFormLoadModifier)
                For i = 0 To .Columns.Count - 1
                    cmdSaveSettings.Parameters.AddWithValue("@ColumnName" & i, .Columns(i).Name)
                    cmdSaveSettings.Parameters.AddWithValue("@DisplayIndex" & i, .Columns(i).DisplayIndex)
                    cmdSaveSettings.Parameters.AddWithValue("@Width" & i, .Columns(i).Width)
                    ' Visibility is stored as the text "True" or "False".
                    cmdSaveSettings.Parameters.AddWithValue("@Visible" & i, .Columns(i).Visible.ToString)
                Next i
                Try
                    cmdSaveSettings.ExecuteNonQuery()
                Catch ex As Exception
                    ' A failed save is only shown in a message, and the grid keeps its new
                    ' visibility.
                    MsgBox(ex.Message)
                End Try
            End Using
        End With

        ' When the form is shown with ShowDialog, setting DialogResult closes it.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
