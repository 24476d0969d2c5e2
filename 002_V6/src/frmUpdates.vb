Imports System.IO
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Public Class frmUpdates

    ' gloFormLoadModifier is "UPDATESFOUND" when frmMain has already found an update waiting.

    ''' <summary>The program's data folder, where update programs (V6UP*.exe) and scripts (*.sql) wait.</summary>
    Private ReadOnly strUpdateFolder As String = WinPath("C:\ProgramData\SELRABEX\V6\")

    ''' <summary>
    ''' Unless frmMain has already found updates waiting, asks the update server (and records the
    ''' date of the check); then lists what waits in the data folder.
    ''' </summary>
    Private Sub frmUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gloFormLoadModifier = "UPDATESFOUND" Then
            gloFormLoadModifier = ""
        Else
            lblStatus.Text = "Checking for updates..."
            lblStatus.Refresh()
            frmMain.CheckForUpdates()
            RecordUpdateCheck()
        End If
        ListUpdates()
    End Sub

    ''' <summary>
    ''' Lists the update programs newer than the running one (compared as frmMain compares them) and
    ''' every update script.
    ''' </summary>
    Private Sub ListUpdates()
        Dim diUpdates As New DirectoryInfo(strUpdateFolder)
        Dim strCurrentVersion As String = frmMain.ExeVersionToStringForSorting(FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion, ".")

        lstUpdates.Items.Clear()
        If diUpdates.Exists Then
            For Each oFileInfo As FileInfo In diUpdates.GetFiles("V6UP*.exe")
                If frmMain.ExeVersionToStringForSorting(frmMain.GetStringVersion(oFileInfo.Name), "_") > strCurrentVersion Then lstUpdates.Items.Add(oFileInfo.Name)
            Next
            For Each oFileInfo As FileInfo In diUpdates.GetFiles("*.sql").OrderBy(Function(f) f.Name)
                lstUpdates.Items.Add(oFileInfo.Name)
            Next
        End If

        If lstUpdates.Items.Count = 0 Then
            lblStatus.Text = "No updates are waiting to be installed."
        Else
            lblStatus.Text = lstUpdates.Items.Count & " update(s) ready to install."
        End If
        cmdInstall.Enabled = (lstUpdates.Items.Count > 0)
    End Sub

    ''' <summary>
    ''' Runs each listed script against the program's database (batches split on GO lines) and
    ''' deletes it, so it runs once; a script that fails stays for another try. A newer update
    ''' program is started last and the program closes so that it can be replaced.
    ''' </summary>
    Private Sub cmdInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstall.Click
        Dim strExe As String = ""

        For Each strName As String In lstUpdates.Items
            If strName.ToLower.EndsWith(".exe") Then
                strExe = strName
                Continue For
            End If
            Try
                For Each strBatch As String In Regex.Split(File.ReadAllText(strUpdateFolder & strName), "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    If strBatch.Trim = "" Then Continue For
                    Using cmd As New SqlCommand(strBatch, cnSQL)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                File.Delete(strUpdateFolder & strName)
            Catch ex As Exception
                MsgBox("The update " & strName & " could not be installed:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Updates")
                ListUpdates()
                Exit Sub
            End Try
        Next

        If strExe <> "" Then
            Process.Start(strUpdateFolder & strExe)
            frmMain.Close()
            Exit Sub
        End If

        ListUpdates()
        lblStatus.Text = "The updates were installed."
    End Sub

    ''' <summary>
    ''' Keeps the date of this check (PROGRAM_SETTINGS item 35) and the date of the next one, a week
    ''' on (item 39), in the table and in rSettings.
    ''' </summary>
    Private Sub RecordUpdateCheck()
        Dim strLastCheck As String = Today.ToString("yyyy-MM-dd")
        Dim strNextCheck As String = Today.AddDays(7).ToString("yyyy-MM-dd")

        Using cmd As New SqlCommand("UPDATE PROGRAM_SETTINGS SET [Last_Update_Check]=@LAST, [Next_Update_Check]=@NEXT", cnSQL)
            cmd.Parameters.AddWithValue("@LAST", strLastCheck)
            cmd.Parameters.AddWithValue("@NEXT", strNextCheck)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        rSettings(35) = strLastCheck
        rSettings(39) = strNextCheck
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
