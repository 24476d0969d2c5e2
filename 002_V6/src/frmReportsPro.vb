Imports CrystalDecisions.CrystalReports.Engine

Public Class frmReportsPro

    ' Reports Pro runs the report files beside the program that carry their own query (an SQL
    ' line); the other report files get their data from the screens that print them.
    Private astrReportFiles As New List(Of String)

    Private Sub frmReportsPro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lstReports.Items.Clear()
        astrReportFiles.Clear()

        Dim astrFiles() As String = IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.rpt")
        Array.Sort(astrFiles, StringComparer.OrdinalIgnoreCase)
        For Each strFile As String In astrFiles
            Dim rptDocument As New ReportDocument
            Try
                rptDocument.Load(strFile)
                If rptDocument.CommandText <> "" Then
                    astrReportFiles.Add(strFile)
                    lstReports.Items.Add(rptDocument.Title)
                End If
            Catch ex As Exception
                ' A report file that cannot be read is not offered.
            End Try
            rptDocument.Close()
        Next

        If lstReports.Items.Count > 0 Then lstReports.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Runs the chosen report's query into dsReport and shows the report.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        If lstReports.SelectedIndex < 0 Then Exit Sub

        Dim strFile As String = astrReportFiles(lstReports.SelectedIndex)
        Dim rptDocument As New ReportDocument
        rptDocument.Load(strFile)

        dsReport = New DataSet
        Using daReport As New SqlClient.SqlDataAdapter(rptDocument.CommandText, cnSQL)
            Try
                daReport.Fill(dsReport)
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
                Exit Sub
            Finally
                rptDocument.Close()
            End Try
        End Using

        gloRptFileName = strFile
        gloRptOutputMethod = 0
        frmRptViewer.ShowDialog()
        frmRptViewer.Close()
        frmRptViewer.Dispose()
    End Sub

    Private Sub lstReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstReports.DoubleClick
        cmdPreview_Click(sender, e)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
