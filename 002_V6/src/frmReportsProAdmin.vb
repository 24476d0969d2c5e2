Imports CrystalDecisions.CrystalReports.Engine

Public Class frmReportsProAdmin

    ' The technician's list of the report files beside the program: the file, its title and its
    ' query. A report with a query is offered by Reports Pro. A new row makes a new report file
    ' that shows its query's table.

    Private Sub frmReportsProAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gridReports.Rows.Clear()

        Dim astrFiles() As String = IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.rpt")
        Array.Sort(astrFiles, StringComparer.OrdinalIgnoreCase)
        For Each strFile As String In astrFiles
            Dim rptDocument As New ReportDocument
            Try
                rptDocument.Load(strFile)
                Dim intRow As Integer = gridReports.Rows.Add(IO.Path.GetFileName(strFile), rptDocument.Title, rptDocument.CommandText)
                gridReports.Rows(intRow).Cells(colFile.Index).ReadOnly = True
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            rptDocument.Close()
        Next
    End Sub

    ''' <summary>
    ''' Writes each row's title and query into its report file (TITLE and SQL lines; an empty
    ''' query removes the SQL line), creating the files of new rows.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        For Each row As DataGridViewRow In gridReports.Rows
            If row.IsNewRow Then Continue For

            Dim strFileName As String = Convert.ToString(row.Cells(colFile.Index).Value).Trim
            Dim strTitle As String = Convert.ToString(row.Cells(colTitle.Index).Value).Trim
            Dim strSQL As String = Convert.ToString(row.Cells(colSQL.Index).Value).Replace(vbCr, " ").Replace(vbLf, " ").Trim
            If strFileName = "" Then Continue For
            If IO.Path.GetFileName(strFileName) <> strFileName Then
                MsgBox("A report file name cannot name a folder: " & strFileName)
                Continue For
            End If
            If Not strFileName.EndsWith(".rpt", StringComparison.OrdinalIgnoreCase) Then strFileName &= ".rpt"

            Dim strPath As String = EndingSlash(My.Application.Info.DirectoryPath) & strFileName
            Dim lstLines As New List(Of String)
            If IO.File.Exists(strPath) Then
                lstLines.AddRange(IO.File.ReadAllLines(strPath))
                lstLines.RemoveAll(Function(s) s.StartsWith("TITLE ") OrElse s = "TITLE" OrElse s.StartsWith("SQL ") OrElse s = "SQL")
            Else
                lstLines.Add("TABLE 0")
            End If
            If strTitle <> "" Then lstLines.Insert(0, "TITLE " & strTitle)
            If strSQL <> "" Then lstLines.Add("SQL " & strSQL)
            Try
                IO.File.WriteAllLines(strPath, lstLines.ToArray)
            Catch ex As Exception
                MsgBox(ex.Message)
                Continue For
            End Try

            row.Cells(colFile.Index).Value = strFileName
            row.Cells(colFile.Index).ReadOnly = True
        Next
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
