Public Class frmNewFiles

    ''' <summary>
    ''' frmMain fills lsvNewFilesFound with the file names found in the New_Claims_Data_Path
    ''' setting. The checked ones go into aNewClaimFilesToProcess from index 1, as frmMain does for
    ''' a single file, and frmCheckingProgress takes them from there.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim i As Integer

        If lsvNewFilesFound.CheckedItems.Count = 0 Then
            MsgBox("Please check at least one claim file to process.", MsgBoxStyle.Exclamation, "No Files Chosen")
            Exit Sub
        End If

        ReDim aNewClaimFilesToProcess(lsvNewFilesFound.CheckedItems.Count)
        For i = 0 To lsvNewFilesFound.CheckedItems.Count - 1
            aNewClaimFilesToProcess(i + 1) = EndingSlash(rSettings("New_Claims_Data_Path").ToString) & lsvNewFilesFound.CheckedItems(i).Text
        Next i

        Me.DialogResult = Windows.Forms.DialogResult.OK
        frmCheckingProgress.Show()
    End Sub

End Class
