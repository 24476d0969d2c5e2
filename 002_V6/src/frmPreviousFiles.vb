Imports System.Data.SqlClient

Public Class frmPreviousFiles

    ''' <summary>
    ''' Lists the claim files kept in ClaimFiles that can be checked again: the files as read (type
    ''' P) and the edits saved when a check was stopped (type S), newest first. Item Tag = UID.
    ''' </summary>
    Private Sub frmPreviousFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tblFiles As New DataTable("ClaimFiles")
        Dim lvwi As ListViewItem
        Using cmd As New SqlCommand("SELECT UID, File_Name, CARRIER, ClaimFile_Date, ClaimFile_Type, Claim_Count, Amount FROM ClaimFiles WHERE ClaimFile_Type IN ('P','S') ORDER BY ClaimFile_Date DESC", cnSQL)
            Try
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    tblFiles.Load(rdr)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        lsvPreviousFiles.Items.Clear()
        For Each rowFile As DataRow In tblFiles.Rows
            lvwi = New ListViewItem
            Do While lvwi.SubItems.Count <= 4
                lvwi.SubItems.Add("")
            Loop
            If rowFile("File_Name").ToString <> "" Then
                lvwi.Text = rowFile("File_Name").ToString
            Else
                lvwi.Text = "(edits saved when checking stopped)"
            End If
            lvwi.SubItems(1).Text = rowFile("CARRIER").ToString
            lvwi.SubItems(2).Text = rowFile("ClaimFile_Date").ToString
            lvwi.SubItems(3).Text = rowFile("Claim_Count").ToString
            If Not IsDBNull(rowFile("Amount")) Then lvwi.SubItems(4).Text = Format(CDbl(rowFile("Amount")), "0.00")
            lvwi.Tag = rowFile("UID").ToString
            lsvPreviousFiles.Items.Add(lvwi)
        Next
    End Sub

    ''' <summary>Checks the selected file again, as Process New checks a new one.</summary>
    Private Sub cmdProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcess.Click
        If lsvPreviousFiles.SelectedItems.Count = 0 Then
            MsgBox("Please choose the claim file to check again.", MsgBoxStyle.Exclamation, "No File Chosen")
            Exit Sub
        End If
        aNewClaimFilesToProcess = Nothing
        ReDim aPreviousClaimFilesToProcess(1)
        aPreviousClaimFilesToProcess(1) = lsvPreviousFiles.SelectedItems(0).Tag.ToString
        Me.Close()
        frmCheckingProgress.Show()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
