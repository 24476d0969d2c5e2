Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frmRptViewer

    ' Reads gloRptFileName, dsReport, gloRptOutputMethod (0 screen, 1 export), gloRptExportFormat
    ' and gloRptExportFileName.

    Private rptDocument As ReportDocument

    ''' <summary>
    ''' Loads the report file and gives it dsReport. Output method 1 exports it to
    ''' gloRptExportFileName (export format 4 is a PDF, the callers name a ".pdf" file; any other
    ''' format is written as text) and closes; otherwise the viewer shows it. A report that
    ''' cannot be read or whose data lacks a table or column it shows is reported and closed.
    ''' </summary>
    Private Sub frmRptViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rptDocument = New ReportDocument
        Try
            rptDocument.Load(WinPath(gloRptFileName))
            If dsReport IsNot Nothing Then rptDocument.SetDataSource(dsReport)
            Me.Text = rptDocument.Title

            If gloRptOutputMethod = 1 Then
                If gloRptExportFormat = 4 Then
                    rptDocument.ExportToDisk(ExportFormatType.PortableDocFormat, WinPath(gloRptExportFileName))
                Else
                    rptDocument.ExportToDisk(ExportFormatType.NoFormat, WinPath(gloRptExportFileName))
                End If
                ' An export is asked for each time: callers that show a report (the ERA wizard) do
                ' not set the output method, so it goes back to the screen.
                gloRptOutputMethod = 0
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                CrystalReportViewer1.ReportSource = rptDocument
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Report")
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub

    Private Sub frmRptViewer_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If rptDocument IsNot Nothing Then rptDocument.Close()
    End Sub

End Class
