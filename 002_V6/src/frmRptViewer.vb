Public Class frmRptViewer

    ' Reads gloRptFileName, dsReport, gloRptOutputMethod (0 screen, 1 export), gloRptExportFormat
    ' and gloRptExportFileName.

    Private Sub frmRptViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Reports: show or export a report (frmRptViewer)")
    End Sub

End Class
