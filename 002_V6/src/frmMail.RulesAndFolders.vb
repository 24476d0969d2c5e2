' Implements the mail window's rule processing, its folder tree and its mail-marking actions, all
' through the shared connection cnSQL against tables in the database named by gloV6DBName.
' CheckMailRules reads the rules once and checks every unstamped mail row against them. It queues
' the matching rules' SQL actions into one batch, runs the batch, and then stamps the rows as
' checked. Folders are added, deleted and moved both in tvwFolders and in Mailbox_Folders. Drag
' and drop relies on DragOver selecting the node under the mouse, because DragDrop treats
' tvwFolders.SelectedNode as the drop target both for moved folders and for dropped mail rows.
Imports System.Data.SqlClient

Partial Public Class frmMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Folder that DragDrop selects again after mail rows are dropped, so the view can return from
    ''' the drop target when it was set.
    ''' </summary>
    Private nodeOriginallySelected As TreeNode
    ''' <summary>
    ''' When False, MarkMail does nothing unless it is called with blnClickedMarkButton True, so
    ''' only the explicit Mark commands update viewed times.
    ''' </summary>
    Private blnMarkMailReadOnClick As Boolean = True

    Private Sub CheckMailRules()
        ' Rules come back in PRIORITY order. Their actions are appended to one batch in that
        ' order, so a later rule's UPDATE of the same column on the same mail runs last and wins.
        Dim strSQL As String = "SELECT * FROM " & gloV6DBName & ".DBO.MAIL_RULES ORDER BY PRIORITY"
        Dim strUpdate As String = ""
        Dim i As Integer
        Dim dt As DataTable

        Using cmd As New SqlCommand(strSQL, cnSQL)
            Try
                Using drRules As SqlDataReader = cmd.ExecuteReader
                    ' An empty rules table still loads, so the mail is stamped below.
                    dt = New DataTable
                    dt.Load(drRules)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        Dim j As Integer
        Dim blnMatched As Boolean
        Dim blnMatchMade As Boolean

        ' With no rules there is nothing to match, so the pending mail is only stamped as checked
        ' and the method ends.
        If dt.Rows.Count = 0 Then
            Using updateCmd As New SqlCommand("UPDATE MAIL SET RULES_CHECKED=@TODAY WHERE RULES_CHECKED IS NULL", cnSQL)
                updateCmd.Parameters.AddWithValue("@TODAY", Today)
                Try
                    updateCmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End Using


            Exit Sub
        End If

        ' Only mail never stamped by Rules_Checked is examined, so each row normally passes
        ' through the rules once.
        Using getMailCmd As New SqlCommand("Select * from " & gloV6DBName & ".DBO.mail where Rules_Checked is null", cnSQL)

            Try
                Using drMailToCheck As SqlDataReader = getMailCmd.ExecuteReader
                    While drMailToCheck.Read
                        blnMatchMade = False
                        ' Each rule is tested against the current mail and there is no exit after
                        ' a match, so several rules can act on one mail.
                        For i = 0 To dt.Rows.Count - 1
                            ' blnMatched becomes True only when a non-empty criterion matches, and
                            ' any failing criterion skips the rest of the rule through Continue
                            ' For. A rule whose columns 3, 5, 6 and 8 are all empty therefore
                            ' never fires, while a rule with only column 6 set fires for every
                            ' mail with that Report_Type.
                            blnMatched = False
                            If dt.Rows(i).Item(3).ToString <> "" Then
                                If drMailToCheck.Item("CAR_ABBR").ToString <> dt.Rows(i).Item(3).ToString Then
                                    Continue For
                                Else
                                    blnMatched = True
                                End If
                            End If
                            ' Column 7 picks the test for the column 8 text: "0" tests the start,
                            ' "1" tests the end, and any other value tests for containment. The
                            ' test is case-sensitive. For example, pattern "ABC" with mode "1"
                            ' matches Report_Data "xxABC" but not "xxabc".
                            If dt.Rows(i).Item(8).ToString <> "" Then
                                Select Case dt.Rows(i).Item(7).ToString
                                    Case "0"
                                        If Not drMailToCheck.Item("Report_Data").ToString.StartsWith(dt.Rows(i).Item(8).ToString) Then
                                            Continue For
                                        Else
                                            blnMatched = True
                                        End If
                                    Case "1"
                                        If Not drMailToCheck.Item("Report_Data").ToString.EndsWith(dt.Rows(i).Item(8).ToString) Then
                                            Continue For
                                        Else
                                            blnMatched = True
                                        End If
                                    Case Else
                                        If Not drMailToCheck.Item("Report_Data").ToString.Contains(dt.Rows(i).Item(8).ToString) Then
                                            Continue For
                                        Else
                                            blnMatched = True
                                        End If
                                End Select

                            End If
                            ' Same three modes as above, selected by column 4, but both sides are
                            ' upper-cased first. Name matching is therefore case-insensitive:
                            ' "rep" matches "Report" with mode "0".
                            If dt.Rows(i).Item(5).ToString <> "" Then
                                Select Case dt.Rows(i).Item(4).ToString
                                    Case "0"
                                        If Not drMailToCheck.Item("Name").ToString.ToUpper.StartsWith(dt.Rows(i).Item(5).ToString.ToUpper) Then
                                            Continue For
                                        Else
                                            blnMatched = True
                                        End If
                                    Case "1"
                                        If Not drMailToCheck.Item("Name").ToString.ToUpper.EndsWith(dt.Rows(i).Item(5).ToString.ToUpper) Then
                                            Continue For
                                        Else
                                            blnMatched = True
                                        End If
                                    Case Else
                                        If Not drMailToCheck.Item("Name").ToString.ToUpper.Contains(dt.Rows(i).Item(5).ToString.ToUpper) Then
                                            Continue For
                                        Else
                                            blnMatched = True
                                        End If
                                End Select

                            End If
                            If dt.Rows(i).Item(6).ToString <> "" Then
                                If drMailToCheck.Item("Report_Type").ToString <> dt.Rows(i).Item(6).ToString Then
                                    Continue For
                                Else
                                    blnMatched = True
                                End If
                            End If
                            If blnMatched Then

                                ' Actions are queued as SQL text rather than run here, because the
                                ' connection is still busy with this open reader. The batch runs
                                ' only after the reader is closed.
                                If dt.Rows(i).Item(13).ToString <> "" Then
                                    blnMatchMade = True
                                    ' Single quotes in the rule text are doubled so the value
                                    ' stays one string literal inside the batch.
                                    strUpdate &= "UPDATE MAIL SET NOTE='" & dt.Rows(i).Item(13).ToString.Replace("'", "''") & "' WHERE UID=" & drMailToCheck.Item("UID") & ";" & vbNewLine
                                End If
                                If dt.Rows(i).Item(14).ToString <> "" Then
                                    blnMatchMade = True
                                    strUpdate &= "UPDATE MAIL SET STATUS_CODE='" & dt.Rows(i).Item(14).ToString.Replace("'", "''") & "' WHERE UID=" & drMailToCheck.Item("UID") & ";" & vbNewLine
                                End If
                                If dt.Rows(i).Item(10).ToString = "1" Then
                                    blnMatchMade = True
                                    ' A queued DELETE removes the row. Any UPDATE queued after it
                                    ' for the same UID simply affects no rows.
                                    strUpdate &= "DELETE FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=" & drMailToCheck.Item("UID") & ";" & vbNewLine
                                End If

                                If dt.Rows(i).Item(9).ToString = "1" Then
                                    blnMatchMade = True
                                    ' Both viewed columns receive the same text in invariant
                                    ' yyyyMMdd HH:mm:ss form, so the text does not depend on the
                                    ' user's regional settings.
                                    strUpdate &= "UPDATE MAIL SET First_Viewed='" & Now.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "', Last_Viewed='" & Now.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "' WHERE UID=" & drMailToCheck.Item("UID") & ";" & vbNewLine
                                End If
                                If Not dt.Rows(i).Item(12).ToString = "" Then
                                    blnMatchMade = True
                                    strUpdate &= "UPDATE MAIL SET FOLDER='" & dt.Rows(i).Item(12).ToString.Replace("'", "''") & "' WHERE UID=" & drMailToCheck.Item("UID") & ";" & vbNewLine
                                End If
                                If dt.Rows(i).Item(11).ToString = "1" Then
                                    blnMatchMade = True
                                    ' Printing happens immediately while the mail is read, not in
                                    ' the batch. rtb's text is replaced by the report data, so
                                    ' anything it showed before is overwritten.
                                    rtb.Text = drMailToCheck.Item("Report_Data").ToString
                                    rtb.Print(drMailToCheck.Item("Name").ToString)
                                End If
                            End If
                        Next
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        ' When no rule produced an action, the batch is skipped and the rows go straight to
        ' stamping.
        If strUpdate <> "" Then
            Using updateCmd As New SqlCommand(strUpdate, cnSQL)
                Try
                    updateCmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' The mail stays unstamped, so the rules are applied at the next load.
                    Exit Sub
                End Try
            End Using
        End If

        ' Every row still unstamped is marked with today's date, including rows that matched no
        ' rule, so the rules are not run on them again.
        Using updateCmd As New SqlCommand("UPDATE " & gloV6DBName & ".DBO.mail SET Rules_Checked = @Now WHERE Rules_Checked is null", cnSQL)
            updateCmd.Parameters.AddWithValue("@Now", Today)
            Try
                updateCmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    Private Sub AddFolder()
        ' InputBox returns an empty string both on Cancel and on an empty entry, so both cases
        ' stop here.
        Dim strFolderName As String = InputBox("Please enter a name for your new folder", "Enter Folder Name")
        If strFolderName = "" Then Exit Sub
        ' The typed name, not the key, is compared with the two fixed folder keys, so users cannot
        ' create a second All or Unread Mail folder.
        If strFolderName.ToUpper = "ALL" Then MsgBox("You can only have one folder named All") : Exit Sub
        If strFolderName.ToUpper = "UNREADMAIL" Then MsgBox("You can only have one folder named Unread Mail") : Exit Sub
        ' The key is built from the upper-cased name with everything but A–Z and 0–9 removed. For
        ' example, "Daily Reports!" becomes "DAILYREPORTS".
        Dim strKeyName As String = StripNonAlphaNumeric(strFolderName.ToUpper)
        ' A name with no usable characters, such as "!!!", falls back to a key made of today's
        ' date digits.
        If strKeyName.Length = 0 Then strKeyName = Format(Now(), "yyyyMMdd")
        Dim lngCt As Integer = 0
        Dim i As Integer
        ' Repeats until Mailbox_Folders holds no row with the candidate key. If the count query
        ' fails, lngCt keeps its previous value.
        Do
            Using cmd As New SqlCommand("Select COUNT([Key_Name]) From " & gloV6DBName & ".DBO.Mailbox_Folders WHERE Key_Name=@KeyName", cnSQL)
                cmd.Parameters.AddWithValue("@KeyName", strKeyName)
                Try
                    Using drCheck As SqlDataReader = cmd.ExecuteReader
                        If drCheck.HasRows Then
                            drCheck.Read()
                            lngCt = drCheck.Item(0)
                        End If
                        drCheck.Close()
                    End Using
                Catch ex As SqlException
                    MsgBox(ex.Message)
                End Try
            End Using

            If lngCt > 0 Then

                ' Only the last character is incremented. A key ending in a letter gains "0", so
                ' "DAILY" goes to "DAILY0", then "DAILY1", and so on. "DAILY9" becomes "DAILY10",
                ' and the next attempt turns its final "0" into "DAILY11".
                If IsNumeric(strKeyName.Substring(strKeyName.Length - 1, 1)) Then
                    i = strKeyName.Substring(strKeyName.Length - 1, 1)
                    i += 1
                    strKeyName = strKeyName.Substring(0, strKeyName.Length - 1) & i

                Else
                    strKeyName = strKeyName & "0"
                End If
            Else
                Exit Do

            End If
        Loop

        Using cmd As New SqlCommand
            Dim strSQL As String
            ' With no selection, or with Unread Mail selected, the folder is created at the top
            ' level with Node_Level 0 and no Parent. Otherwise it becomes a child of the selected
            ' folder, one level deeper.
            If tvwFolders.SelectedNode Is Nothing OrElse tvwFolders.SelectedNode.Name = "UNREADMAIL" Then
                strSQL = "INSERT INTO [" & gloV6DBName & "].[dbo].[Mailbox_Folders] ([Key_Name],[Name],[Node_Level]) VALUES (@KeyName,@Name,@NodeLevel)"
                cmd.Parameters.AddWithValue("@KeyName", strKeyName)
                cmd.Parameters.AddWithValue("@Name", strFolderName)
                cmd.Parameters.AddWithValue("@NodeLevel", 0)
                tvwFolders.Nodes.Add(strKeyName, strFolderName, 0, 1)
            Else
                strSQL = "INSERT INTO [" & gloV6DBName & "].[dbo].[Mailbox_Folders] ([Key_Name],[Name],[Parent],[Node_Level]) VALUES (@KeyName,@Name,@Parent,@NodeLevel)"
                cmd.Parameters.AddWithValue("@KeyName", strKeyName)
                cmd.Parameters.AddWithValue("@Name", strFolderName)
                cmd.Parameters.AddWithValue("@Parent", tvwFolders.SelectedNode.Name)
                cmd.Parameters.AddWithValue("@NodeLevel", tvwFolders.SelectedNode.Level + 1)
                tvwFolders.SelectedNode.Nodes.Add(strKeyName, strFolderName, 0, 1)
            End If

            cmd.CommandText = strSQL
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        ' The new folder is a Send-to target at once, numbered as LoadFolders numbers them.
        ReDim Preserve astrMailFolderKeys(UBound(astrMailFolderKeys) + 1)
        astrMailFolderKeys(UBound(astrMailFolderKeys)) = strKeyName
        ' The menu caption is the new array index followed by the folder's full tree path. Find
        ' searches all levels and takes the first node with the new key.
        mnuSendToFolder.DropDownItems.Add(CStr(UBound(astrMailFolderKeys)) & " = " & tvwFolders.Nodes.Find(strKeyName, True)(0).FullPath, Nothing, AddressOf SendToFolder_OnClick)
    End Sub

    Private Function StripNonAlphaNumeric(ByVal strInput As String) As String
        Dim i As Integer
        Dim strReturn As String = ""
        For i = 0 To strInput.Length - 1
            ' Keeps only ASCII codes 48–57 (digits) and 65–90 (capital letters). Lowercase letters
            ' are dropped, which is why AddFolder upper-cases the name before calling this. For
            ' example, "AB-1" yields "AB1".
            If (Asc(strInput.Substring(i, 1)) > 47 And Asc(strInput.Substring(i, 1)) < 58) Or (Asc(strInput.Substring(i, 1)) > 64 And Asc(strInput.Substring(i, 1)) < 91) Then
                strReturn &= strInput.Substring(i, 1)
            End If
        Next
        Return strReturn
    End Function



    Private Sub cmdRemoveFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveFolder.Click, mnuRemoveFolder.Click, mnuDeleteFolder2.Click
        DeleteFolder()
    End Sub

    ''' <summary>
    ''' The two fixed folders are protected by their keys. Only the selected folder's own
    ''' Mailbox_Folders row is deleted, while removing the tree node also takes its subfolder nodes
    ''' out of the tree.
    ''' </summary>
    Private Sub DeleteFolder()
        If tvwFolders.SelectedNode Is Nothing Then Exit Sub
        If tvwFolders.SelectedNode.Name.ToUpper = "ALL" Then MsgBox("You cannot delete the All Reports folder") : Exit Sub
        If tvwFolders.SelectedNode.Name.ToUpper = "UNREADMAIL" Then MsgBox("You cannot delete the Unread Mail Folder") : Exit Sub
        If Not tvwFolders.SelectedNode Is Nothing Then
            ' Buttons are Yes, No and Cancel, with Cancel as the default. Only an explicit Yes
            ' deletes.
            If MsgBox("Are you sure you wish to delete the folder " & tvwFolders.SelectedNode.Text & "?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3, "Are you sure?") = MsgBoxResult.Yes Then
                Using cmd As New SqlCommand("DELETE FROM " & gloV6DBName & ".DBO.Mailbox_Folders WHERE KEY_NAME=@KeyName", cnSQL)
                    cmd.Parameters.AddWithValue("@KeyName", tvwFolders.SelectedNode.Name)
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As SqlException
                        MsgBox(ex.Message)
                    End Try
                End Using
                tvwFolders.SelectedNode.Remove()
            End If
        End If
    End Sub

    Private Sub tvwFolders_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwFolders.AfterSelect

        ' The search box is cleared before the grid settings and the mail are reloaded for the
        ' newly selected folder.
        txtSearchFor.Text = ""
        LoadColumnSettings()
        LoadFilterOptions()
        LoadMail()
        If Not tvwFolders.SelectedNode Is Nothing Then
            ' The caption shows the node's key, not its display text. For example, a folder shown
            ' as "Daily Reports" gives "Mail - DAILYREPORTS".
            Me.Text = "Mail - " & tvwFolders.SelectedNode.Name
        Else
            Me.Text = "Mail"
        End If

    End Sub

    Private Sub tvwFolders_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwFolders.DragDrop
        Dim i As Integer, strSQL As String

        ' Two kinds of drop are handled. A dragged folder node is moved in the tree, and selected
        ' mail grid rows are moved into the target folder.
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True)) Then
            ' Get the TreeNode being dragged.
            Dim _Node As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), _
                TreeNode)

            ' The target node should be selected from the DragOver event.
            Dim _Target As TreeNode = Me.tvwFolders.SelectedNode

            ' Remove the drag node from its current location.
            _Node.Remove()

            ' A null target means the folder was dropped on empty space, so it becomes a top-level
            ' folder.
            If _Target Is Nothing Then
                tvwFolders.Nodes.Add(_Node)
            Else
                'Add the node to the new location.
                _Target.Nodes.Add(_Node)
            End If

            ' Ensure that the node being added is visible.
            _Node.EnsureVisible()

            ' Set the TreeView control's SelectedNode to the new node.
            Me.tvwFolders.SelectedNode = _Node
            ' The tree is changed first so that SaveFolderPlace can read the node's new Parent and
            ' Level.
            SaveFolderPlace(_Node)

        ElseIf (e.Data.GetDataPresent("System.Windows.Forms.DataGridViewSelectedRowCollection", True)) Then
            Dim strUpdate As String = ""
            Dim r As DataGridViewRow
            i = 0
            Using cmd As New SqlCommand
                ' All rows go into one batch. Each row gets numbered parameters (@FOLDER_1 and
                ' @UID_1, then @FOLDER_2 and @UID_2, and so on), and each row's FOLDER is set to
                ' the target node's key.
                For Each r In CType(e.Data.GetData("System.Windows.Forms.DataGridViewSelectedRowCollection", True), IEnumerable)
                    i += 1
                    strUpdate &= "UPDATE MAIL SET FOLDER=@FOLDER_" & i & " WHERE UID=@UID_" & i & ";"
                    cmd.Parameters.AddWithValue("@FOLDER_" & i, tvwFolders.SelectedNode.Name)
                    cmd.Parameters.AddWithValue("@UID_" & i, r.Cells(colUID.Index).Value)
                Next

                Try
                    cmd.Connection = cnSQL
                    cmd.CommandText = strUpdate
                    cmd.ExecuteNonQuery()
                Catch ex As SqlException
                    MsgBox(ex.Message)
                End Try
            End Using
            ' DragOver moved the selection to the drop target. Setting the selection back raises
            ' AfterSelect for that folder before the explicit reload below.
            If Not nodeOriginallySelected Is Nothing Then
                tvwFolders.SelectedNode = nodeOriginallySelected

            End If
            LoadMail()
        End If
    End Sub

    ''' <summary>
    ''' Writes a moved folder's new Parent and Node_Level, and its subfolders' levels, to
    ''' Mailbox_Folders. The two fixed folders are never stored as moved.
    ''' </summary>
    Private Sub SaveFolderPlace(ByVal nodFolder As TreeNode)
        Dim nodChild As TreeNode
        ' The fixed folders are never written, but the loop below still visits their children.
        If nodFolder.Name <> "ALL" AndAlso nodFolder.Name <> "UNREADMAIL" Then
            Using cmd As New SqlCommand("UPDATE " & gloV6DBName & ".DBO.Mailbox_Folders SET Parent=@Parent, Node_Level=@NodeLevel WHERE Key_Name=@KeyName", cnSQL)
                If nodFolder.Parent Is Nothing Then
                    cmd.Parameters.AddWithValue("@Parent", DBNull.Value)
                Else
                    cmd.Parameters.AddWithValue("@Parent", nodFolder.Parent.Name)
                End If
                ' TreeNode.Level is 0 at the root. A folder moved under a top-level folder is
                ' stored with level 1, and its children with level 2.
                cmd.Parameters.AddWithValue("@NodeLevel", nodFolder.Level)
                cmd.Parameters.AddWithValue("@KeyName", nodFolder.Name)
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqlException
                    MsgBox(ex.Message)
                End Try
            End Using
        End If
        ' Levels change for the whole moved subtree, so every descendant is written again. The
        ' recursion stores each child's Parent as well.
        For Each nodChild In nodFolder.Nodes
            SaveFolderPlace(nodChild)
        Next
    End Sub

    Private Sub tvwFolders_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwFolders.DragEnter
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True)) Then

            ' Folder drags are moves. Mail rows are accepted as copies, matching the effect that
            ' DragOver sets for them.
            e.Effect = DragDropEffects.Move

        ElseIf (e.Data.GetDataPresent("System.Windows.Forms.DataGridViewSelectedRowCollection")) Then

            e.Effect = DragDropEffects.Copy
            ' All folders are expanded so nested folders can be reached as drop targets while
            ' dragging rows.
            tvwFolders.ExpandAll()
        Else

            e.Effect = DragDropEffects.None

        End If
    End Sub

    Private Sub tvwFolders_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwFolders.DragOver
        ' e.X and e.Y are screen coordinates. They are converted to tree client coordinates before
        ' the node under the mouse is looked up.
        Dim TargetPoint As Point = CType(sender, System.Windows.Forms.TreeView).PointToClient(New Point(e.X, e.Y))
        Dim TargetNode As TreeNode = tvwFolders.GetNodeAt(TargetPoint)


        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True)) Then
            ' Select the node at the mouse position.
            If Not (tvwFolders.SelectedNode Is TargetNode) Then
                ' Selecting the hovered node makes it the target that DragDrop reads. Each change
                ' of selection also raises AfterSelect.
                Me.tvwFolders.SelectedNode = TargetNode
            End If

            Dim MovingNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            ' Walks up from the hovered node through its ancestors. Reaching the dragged node
            ' means the target is that node or one of its descendants, so the drop is refused. For
            ' example, dragging A over A\B\C checks C, then B, then A.
            While Not (TargetNode Is Nothing)
                If (TargetNode Is MovingNode) Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                TargetNode = TargetNode.Parent
            End While

            e.Effect = DragDropEffects.Move
        ElseIf (e.Data.GetDataPresent("System.Windows.Forms.DataGridViewSelectedRowCollection", True)) Then

            ' Mail rows can only land on a folder, so hovering over empty space refuses the drop.
            Me.tvwFolders.SelectedNode = TargetNode

            ' Rows dropped where there is no folder have nowhere to go.
            If TargetNode Is Nothing Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Copy
            End If

            Exit Sub

        End If
    End Sub

    Private Sub tvwFolders_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvwFolders.ItemDrag

        ' The dragged TreeNode itself is the drag data, which is why the drop handlers check for
        ' the TreeNode type's name.
        DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub

    Private Sub mnuShowPreviewPane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowPreviewPane.Click
        ' The menu check follows the panel. Checked means the preview panel is visible, and each
        ' click flips both.
        If mnuShowPreviewPane.Checked Then
            Me.PreviewSplitPanel.Panel2Collapsed = True
            mnuShowPreviewPane.Checked = False
        Else
            Me.PreviewSplitPanel.Panel2Collapsed = False
            mnuShowPreviewPane.Checked = True
        End If
    End Sub

    Private Sub cmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRead.Click, mnuReadMail.Click, mnuReadMail2.Click
        ReadReport()
    End Sub

    Private Sub cmdMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMark.Click, mnuMarkMail.Click, mnuMarkMail2.Click
        MarkMail(True)
    End Sub

    Private Sub MarkMail(Optional ByVal blnClickedMarkButton As Boolean = False)
        ' Calls without True, such as selection-driven ones, are ignored while
        ' blnMarkMailReadOnClick is False.
        If Not blnClickedMarkButton And Not blnMarkMailReadOnClick Then Exit Sub
        Dim i As Integer
        Dim strUpdate As String = ""
        Using cmd As New SqlCommand
            Dim r As DataGridViewRow
            Try
                For Each r In flxMail.SelectedRows
                    i += 1
                    strUpdate &= "UPDATE MAIL SET "
                    ' First_Viewed is only set when the grid cell is empty, so the first viewing
                    ' time is kept. Last_Viewed is updated on every call.
                    If Convert.ToString(r.Cells(colFirstViewed.Index).Value) = "" Then
                        strUpdate &= "First_Viewed=@FirstViewed_" & i & ", "
                        ' The grid cell is updated locally in MM/dd/yyyy form so the row shows a
                        ' view date without reloading.
                        r.Cells(colFirstViewed.Index).Value = Format(Now(), "MM/dd/yyyy")
                        cmd.Parameters.AddWithValue("FirstViewed_" & i, Now())
                    End If
                    strUpdate &= "Last_Viewed=@LastViewed_" & i & " WHERE UID=@UID_" & i & ";" & vbNewLine
                    cmd.Parameters.AddWithValue("LastViewed_" & i, Now())
                    cmd.Parameters.AddWithValue("UID_" & i, r.Cells(colUID.Index).Value)
                    ' The row's font is reset to regular style, built from the grid's default
                    ' font.
                    r.DefaultCellStyle.Font = New Font(flxMail.DefaultCellStyle.Font, FontStyle.Regular)
                Next
                ' With no selected rows the batch stays empty and no command is sent.
                If strUpdate <> "" Then
                    cmd.CommandText = strUpdate
                    cmd.Connection = cnSQL
                    cmd.ExecuteNonQuery()
                End If
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using

    End Sub

End Class
