Imports System.Data.SqlClient

Public Class frmAddEditFolder

    ' gloFormLoadModifier holds the text of the selected folder node.

    Private Sub frmAddEditFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFolderName.Text = gloFormLoadModifier
        txtFolderName.SelectAll()
    End Sub

    ''' <summary>
    ''' Renames the folder selected in frmMail's tree (its Mailbox_Folders row, found by key) and
    ''' hands the new name back in gloFormLoadModifier.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim nodFolder As TreeNode = frmMail.tvwFolders.SelectedNode
        Dim strName As String = txtFolderName.Text.Trim

        If strName = "" Then
            MsgBox("Please enter a name for the folder.", MsgBoxStyle.Exclamation, "Edit Folder")
            Exit Sub
        End If
        If nodFolder Is Nothing Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        Using cmd As New SqlCommand("UPDATE " & gloV6DBName & ".DBO.Mailbox_Folders SET Name=@Name WHERE Key_Name=@KeyName", cnSQL)
            cmd.Parameters.AddWithValue("@Name", strName)
            cmd.Parameters.AddWithValue("@KeyName", nodFolder.Name)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        nodFolder.Text = strName
        gloFormLoadModifier = strName
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
