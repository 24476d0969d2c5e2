Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Collections.Generic
Imports V6

''' <summary>
''' frmRptViewer as its callers drive it (gloRpt* and dsReport, then ShowDialog), Reports Pro and
''' its administration, the technician password before it, and the code lookup. In the V6 database
''' collection: they share its connection and the program's globals with its tests.
''' </summary>
<Collection("V6 database")>
Public Class ReportsTests

    ' The program's forms are used through their default instances, as its callers use them.
    Private Shared ReadOnly Property Forms As V6.My.MyProject.MyForms
        Get
            Return V6.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Builds the DataSet that the viewer reads through dsReport. It has a detail table and a
    ''' header table, and every column is a String because Columns.Add(name) with no type defaults
    ''' to String.
    ''' </summary>
    Private Shared Function PostReportData() As DataSet
        Dim ds As New DataSet
        Dim tblData As DataTable = ds.Tables.Add("ERA_POST_RPT_DETAILS")
        ' Rows.Add below fills values by position, so each value list must keep the order of these
        ' column arrays.
        For Each strCol As String In {"NAME", "CHART", "BILLING", "PROVIDER", "DATE", "TXCODE", "AMOUNT", "REASON_CODE", "NOTE", "RESULT", "RESULT_NOTE"}
            tblData.Columns.Add(strCol)
        Next
        Dim tblHeader As DataTable = ds.Tables.Add("ERA_POST_RPT_HEADER")
        For Each strCol As String In {"Payer", "Payee", "Checknum", "CheckDate", "CheckAmount", "Practice", "Pay_Count", "Pay_Amount", "Adj_Count", "Adj_Amount", "Note_Codes_Count", "Note_Count", "Note_Chars", "Error_Count", "Time_Saved"}
            tblHeader.Columns.Add(strCol)
        Next
        ' The two detail rows cover a posted line and an "Unable to Post" line with a result note,
        ' so the export tests can find both kinds.
        tblData.Rows.Add("DOE, JANE", "DOE001", "1042", "DR1", "01/02/2026", "99213", "80.00", "CO45", "", "Posted", "")
        tblData.Rows.Add("ROE, RICHARD", "ROE002", "1043", "DR1", "01/03/2026", "99214", "112.50", "", "", "Unable to Post", "No billing")
        ' The header totals agree with the details: 80.00 + 112.50 = 192.50 for the check, with
        ' one payment (80.00) and one error (the unposted line).
        tblHeader.Rows.Add("ACME HEALTH", "VALLEY CLINIC", "CHK7781", "01/10/2026", "192.50", "VALLEY", "1", "80.00", "1", "20.00", "0", "0", "0", "1", "3")
        Return ds
    End Function

    ''' <summary>
    ''' Sets the four report globals the viewer reads, then shows it modally. ShowDialog returns
    ''' only once the form closes, so an export run has to finish and close the viewer by itself.
    ''' Close and Dispose end the default instance, so the next Forms.frmRptViewer access builds a
    ''' fresh form.
    ''' </summary>
    Private Shared Sub RunViewer(ByVal strReport As String, ByVal intOutputMethod As Integer, ByVal intFormat As Integer, ByVal strExportFile As String)
        ' EndingSlash ensures the program folder ends in a separator before the report name is
        ' appended, as StartupRulesTests checks for a folder without one.
        gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & strReport
        gloRptOutputMethod = intOutputMethod
        gloRptExportFormat = intFormat
        gloRptExportFileName = strExportFile
        Forms.frmRptViewer.ShowDialog()
        Forms.frmRptViewer.Close()
        Forms.frmRptViewer.Dispose()
    End Sub

    <Fact>
    Public Sub Viewer_ExportWritesTheReportsRowsAsText()
        ' The GUID in "N" form (32 hex digits, no dashes) gives each run its own export file, so a
        ' repeated run cannot read an earlier run's output.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "ERAPostReport_" & Guid.NewGuid.ToString("N") & ".txt")
        dsReport = PostReportData()
        ' The assertions below require this call to have written the report as lines of text to
        ' strFile by the time ShowDialog returns.
        RunViewer("ERAPostReport.rpt", 1, 0, strFile)

        Dim astrLines() As String = File.ReadAllLines(strFile)
        ' The file is deleted before the assertions, so it is removed even when one of them fails.
        File.Delete(strFile)
        Assert.Equal("ERA Post Report", astrLines(0))
        ' Header and detail rows each come out as one line starting with their first column's
        ' value, which is what the StartsWith checks rely on.
        Assert.Contains(astrLines, Function(s) s.StartsWith("ACME HEALTH") AndAlso s.Contains("CHK7781") AndAlso s.Contains("192.50"))
        Assert.Contains(astrLines, Function(s) s.StartsWith("ROE, RICHARD") AndAlso s.Contains("112.50") AndAlso s.Contains("Unable to Post"))
    End Sub

    <Fact>
    Public Sub Viewer_ExportFormat4WritesAReadablePdf()
        ' frmMail's EOB export: ERAS2.rpt, output method 1, format 4, a ".pdf" file.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "EOB_" & Guid.NewGuid.ToString("N") & ".pdf")
        dsReport = PostReportData()
        RunViewer("ERAS2.rpt", 1, 4, strFile)
        ' The assertion requires the viewer to set gloRptOutputMethod back to 0 after an export,
        ' the mode Viewer_ShowsTheReportOnScreen uses.
        Assert.Equal(0, gloRptOutputMethod)

        ' Opening in Import mode only parses the file. A page count of at least one shows the
        ' export is a readable PDF, not just a file with that extension.
        Using pdf As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(strFile, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.True(pdf.PageCount >= 1)
        End Using
        File.Delete(strFile)
    End Sub

    <Fact>
    Public Sub Viewer_ShowsTheReportOnScreen()
        dsReport = PostReportData()
        gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ERAPostReport.rpt"
        gloRptOutputMethod = 0
        ' Show rather than ShowDialog keeps control in the test while the form is open. The first
        ' child control of the viewer then carries the displayed report text.
        Forms.frmRptViewer.Show()
        Dim strShown As String = Forms.frmRptViewer.CrystalReportViewer1.Controls(0).Text
        Forms.frmRptViewer.Close()
        Forms.frmRptViewer.Dispose()
        Assert.StartsWith("ERA Post Report", strShown)
        Assert.Contains("DOE, JANE", strShown)
    End Sub

    <Fact>
    Public Sub Password_RefusesAWrongTechnicianPassword()
        ' gloFormLoadModifier holds the password frmPassword accepts. Typing it back on the second
        ' attempt lets the test pass without knowing any fixed password.
        gloFormLoadModifier = "IAMTECH"
        Forms.frmPassword.Show()
        Forms.frmPassword.txtPassword.Text = "guess"
        Forms.frmPassword.cmdOK.PerformClick()
        ' DialogResult staying None keeps the form open for another try. Any other value would
        ' close a modally shown form.
        Assert.Equal(DialogResult.None, Forms.frmPassword.DialogResult)
        Assert.True(Forms.frmPassword.lblWrongPassword.Visible)

        Forms.frmPassword.txtPassword.Text = gloFormLoadModifier
        Forms.frmPassword.cmdOK.PerformClick()
        Assert.Equal(DialogResult.OK, Forms.frmPassword.DialogResult)
        Forms.frmPassword.Close()
        Forms.frmPassword.Dispose()
    End Sub

    ''' <summary>Runs the action while a modal frmRptViewer is open, hands back the text it shows and closes it.</summary>
    Private Shared Function ShownByViewer(ByVal actOpen As Action) As String
        Dim strShown As String = Nothing
        ' A WinForms Timer ticks on the UI thread. While actOpen is blocked inside the viewer's
        ' ShowDialog, the modal message loop still dispatches the ticks, so the handler can read
        ' the text and close the form, letting actOpen return.
        Dim tmrClose As New Timer With {.Interval = 100}
        AddHandler tmrClose.Tick, Sub()
                                      Dim frm As frmRptViewer = Application.OpenForms.OfType(Of frmRptViewer).FirstOrDefault
                                      ' Ticks that come before the viewer exists or is visible
                                      ' just return and wait for the next tick 100 ms later.
                                      If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                                      ' Stopping first means only one tick reads and closes the
                                      ' viewer. If no viewer ever appears, strShown stays Nothing
                                      ' and the caller's assertions fail instead of hanging.
                                      tmrClose.Stop()
                                      strShown = frm.CrystalReportViewer1.Controls(0).Text
                                      frm.Close()
                                  End Sub
        tmrClose.Start()
        actOpen()
        tmrClose.Dispose()
        Return strShown
    End Function

    <Fact>
    Public Sub ReportsPro_PreviewRunsTheReportsQuery()
        ' Other tests in the collection switch cnSQL to master or V6NEW, so the connection is
        ' pointed back at the V6 database before inserting.
        cnSQL.ChangeDatabase(gloV6DBName)
        ' The Name value 'RPTTEST.835' is the key the Finally block deletes by, so MAIL is left as
        ' it was even when an assertion fails.
        V6Database.Query("INSERT INTO MAIL (CAR_ABBR, Name, Report_Type, Report_Date, Folder, EOB_Payer, EOB_Payee, EOB_CheckNumber, EOB_PayType, EOB_Amount, EOB_CHECK_DATE) " &
                         "VALUES ('ACME', 'RPTTEST.835', 'ERA', '2026-11-28', 'ALL', 'ACME HEALTH PLAN', 'SMITH CLINIC', 'CHK9931', 'CHK', 150.25, '2026-11-28')")
        Try
            Forms.frmReportsPro.Show()
            Forms.frmReportsPro.lstReports.SelectedItem = "ERA Payments Received"
            ' cmdPreview opens the viewer modally, so the click has to run inside ShownByViewer to
            ' be closed again.
            Dim strShown As String = ShownByViewer(Sub() Forms.frmReportsPro.cmdPreview.PerformClick())
            Forms.frmReportsPro.Close()
            Forms.frmReportsPro.Dispose()
            Assert.StartsWith("ERA Payments Received", strShown)
            ' Finding the inserted check number and amount shows the preview ran the report's
            ' query against MAIL, not the fixed dsReport data.
            Assert.Contains("CHK9931", strShown)
            Assert.Contains("150.25", strShown)
        Finally
            V6Database.Query("DELETE FROM MAIL WHERE Name='RPTTEST.835'")
        End Try
    End Sub

    <Fact>
    Public Sub Lookup_ReturnsThePickedCodeAndNothingWhenCancelled()
        ' The query reads the sample practice database loaded into the server, and row index 1
        ' (the second row) must carry the Code "M".
        gloLookupSQL = "SELECT [Code],[Type],[Description] FROM [SampleClinic].[dbo].[Insurance Category]"
        Forms.frmLookupReportsPro.Show()
        ' Setting CurrentCell selects the row whose code the OK handler copies into
        ' gloLookupResult.
        Forms.frmLookupReportsPro.dgvLookup.CurrentCell = Forms.frmLookupReportsPro.dgvLookup.Rows(1).Cells(0)
        Forms.frmLookupReportsPro.cmdOK.PerformClick()
        Assert.Equal("M", gloLookupResult)
        ' Hide keeps the same default instance alive for the cancel check. Cancel must then reset
        ' gloLookupResult to "" even though it still holds "M".
        Forms.frmLookupReportsPro.Hide()

        Forms.frmLookupReportsPro.Show()
        Forms.frmLookupReportsPro.cmdCancel.PerformClick()
        Assert.Equal("", gloLookupResult)
        Forms.frmLookupReportsPro.Close()
        Forms.frmLookupReportsPro.Dispose()
    End Sub

    <Fact>
    Public Sub Admin_SavedQueryPutsTheReportInReportsPro()
        ' Saving in the admin form is expected to write a .rpt file named after the grid's first
        ' column into the program folder. The Finally deletes it so a later run starts without it.
        Dim strFile As String = EndingSlash(My.Application.Info.DirectoryPath) & "TestCarrierList.rpt"
        Try
            Forms.frmReportsProAdmin.Show()
            ' The grid values are, in order, the report file name, the title Reports Pro lists and
            ' the SQL query behind it.
            Forms.frmReportsProAdmin.gridReports.Rows.Add("TestCarrierList", "Carrier List", "SELECT CAR_ABBR, CAR_NAME FROM CARRIER")
            Forms.frmReportsProAdmin.cmdSave.PerformClick()
            Forms.frmReportsProAdmin.Close()
            Forms.frmReportsProAdmin.Dispose()

            Forms.frmReportsPro.Show()
            ' The items are copied into a list before Close and Dispose discard the form.
            Dim astrListed As List(Of String) = Forms.frmReportsPro.lstReports.Items.Cast(Of String).ToList
            Forms.frmReportsPro.Close()
            Forms.frmReportsPro.Dispose()
            Assert.Contains("Carrier List", astrListed)
            Assert.Contains("ERA Payments Received", astrListed)
            ' Reports whose data comes from the screen that prints them are not offered.
            Assert.DoesNotContain("Explanation of Benefits", astrListed)
        Finally
            File.Delete(strFile)
        End Try
    End Sub

End Class
