' Lists stored mail reports in a grid, previews them, marks them read or unread, deletes them,
' takes in files the user adds and starts a mail download for one carrier. Load reads two
' settings, builds the folder tree and status-code list, runs the download-folder import, picks a
' starting folder and fills the Check Mail menus. A click or ReadReport goes through ShowPreview,
' which fills strPreviewData and rtb, and then through MarkMail. Delete and Add both finish with
' LoadMail so the grid matches the table. The carrier globals and gloXmitMode are set here for the
' transfer forms that CheckMail_OnClick opens.
Imports System.Data.SqlClient
Imports System.IO
Imports Rebex.Net
Imports Rebex.Mail
Imports System.Math
Imports ExcelLibrary.BinaryFileFormat

Partial Public Class frmMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so that Handles clauses such as flxMail.CellClick can
    ''' bind to their events.
    ''' </summary>
    Friend WithEvents mnuChooseDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChooseDetails2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrSaveColumnSettings As System.Windows.Forms.Timer
    Friend WithEvents mnuFilterMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowUnpostedERAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowPostedERAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowUnreadMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowReadMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbrYouAreViewingFilteredResults As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdYouAreViewingFilteredResults As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents flxMail As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMailProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuArchiveMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboSearchMail As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuSearchMailFor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportEOBs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cdlExportEOBs As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFrom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReportDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFirstViewed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLastViewed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBatchID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFolder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayee As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCheckNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCheckDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAmount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDatePosted As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPostedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatusCode As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colAddedOn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayerNPI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayeeNPI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colArchived As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colRulesChecked As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mnuCategorizePayments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdvancedERAOptions As System.Windows.Forms.ToolStripMenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' Splitting an ERA file into one mail row per check is on unless rSettings(45) switches it off.
    Private blnSplitERAs As Boolean = True

    ''' <summary>
    ''' InitializeComponent must run first, because every handler below, starting with Load, reads
    ''' these controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The Finally block makes sure the base form is disposed even when disposing the components
    ''' throws. The components are disposed only on an explicit Dispose call, when disposing is
    ''' True.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub frmReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MdiParent = frmMain

        ' Only the exact text "0" turns a flag off. Any other value, an empty one included, leaves
        ' blnSplitERAs at True and leaves blnMarkMailReadOnClick unchanged.
        If rSettings(45).ToString = "0" Then blnSplitERAs = False
        If rSettings(46).ToString = "0" Then blnMarkMailReadOnClick = False

        LoadFolders()
        LoadStatusCodes()
        ' The carrier globals are cleared before the import, so no carrier picked in an earlier
        ' session carries over into it.
        gloCurrentCarrierAbbr = ""
        gloCurrentCarrierName = ""
        ImportReportsFromDownloadFolder()
        ' The form falls back to the node keyed "UNREADMAIL" when no default folder node was set.
        If Not nodDefault Is Nothing Then
            tvwFolders.SelectedNode = nodDefault
        Else : tvwFolders.SelectedNode = tvwFolders.Nodes("UNREADMAIL")
        End If
        EnableAppropriateCarriersToCheckForMail()
        tvwFolders.ExpandAll()
        ' The flag is cleared only after loading has finished. flxMail_CellClick ignores clicks
        ' while it is True.
        blnFlxMailBusy = False
        ' "MAIL" is a one-shot request. It is cleared at once so the next normal opening stays
        ' open, and this opening ends right after the import above.
        If gloAutoMailCheck = "MAIL" Then
            gloAutoMailCheck = ""
            ' Closed once Show has finished: Mono cannot close a form (an MDI child above all)
            ' from inside its own Load.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If

        ' The menu item is shown only when the report file sits beside the executable. Otherwise
        ' it keeps its designer visibility.
        If File.Exists(modMain.EndingSlash(My.Application.Info.DirectoryPath) & "CategorizedPayments.rpt") Then mnuCategorizePayments.Visible = True

        ' Choosing index 0 needs the combo to hold at least one item.
        cboSearchMail.SelectedIndex = 0
    End Sub

    Private Sub LoadStatusCodes()
        With colStatusCode
            .Items.Clear()
            ' The blank first entry lets a row carry no status code. The real codes follow in
            ' ascending order.
            .Items.Add("")
            Using cmdIn As New SqlCommand("SELECT STATUS_CODE FROM MAIL_STATUS_CODES ORDER BY STATUS_CODE", modMain.cnSQL)
                Try
                    Using drIn As SqlDataReader = cmdIn.ExecuteReader()

                        While drIn.Read()
                            .Items.Add(drIn(0).ToString)
                        End While

                    End Using
                Catch exc As Exception
                    ' When the query fails, the message is shown and the list keeps the blank
                    ' entry plus any codes read before the error.
                    MsgBox(exc.Message)
                    Exit Try
                End Try
            End Using
        End With
    End Sub

    ''' <summary>
    ''' Shows the first selected mail in the preview pane (a 277 as its text translation, and as
    ''' the ClaimStatus report when that report sits beside the executable) and marks the
    ''' selection read.
    ''' </summary>
    Private Sub ReadReport()
        If flxMail.SelectedRows.Count = 0 Then Exit Sub
        PreviewSplitPanel.Panel2Collapsed = False
        mnuShowPreviewPane.Checked = True
        ' ReportTranslate277 is given strPreviewData, which ShowPreview has just filled, so the
        ' preview must run first.
        If ShowPreview() = "277" AndAlso File.Exists(modMain.EndingSlash(My.Application.Info.DirectoryPath) & "ClaimStatus.rpt") Then
            ReportTranslate277(strPreviewData)
        End If
        ' MarkMail is passed True here, while the click handler calls it with no argument.
        MarkMail(True)
    End Sub

    ' The report text last put into the preview pane.
    Private strPreviewData As String = ""

    ''' <summary>
    ''' Puts the first selected mail's REPORT_DATA into rtb and returns its REPORT_TYPE ("" when
    ''' nothing is selected or the row is gone).
    ''' </summary>
    Private Function ShowPreview() As String
        Dim strType As String = ""
        ' The text is reset first, so a failed or empty read leaves "" for ReadReport rather than
        ' the previous mail's text.
        strPreviewData = ""
        If flxMail.SelectedRows.Count = 0 Then Return ""
        Using cmdRead As New SqlCommand("SELECT REPORT_DATA, REPORT_TYPE FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=@UID", cnSQL)
            ' Only the first selected row is read, even when several are selected.
            cmdRead.Parameters.AddWithValue("@UID", flxMail.SelectedRows(0).Cells(colUID.Index).Value)
            Try
                Using drRead As SqlDataReader = cmdRead.ExecuteReader()
                    ' When no row matches the UID, both values stay "", and rtb is cleared by the
                    ' assignment below.
                    If drRead.Read() Then
                        strPreviewData = drRead(0).ToString
                        strType = drRead(1).ToString
                    End If
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
                Return ""
            End Try
        End Using
        ' A 277 too short for its ISA header is shown as it is.
        If strType = "277" AndAlso strPreviewData.Length > 106 Then
            rtb.Text = TextTranslate277(strPreviewData)
        Else
            rtb.Text = strPreviewData
        End If
        Return strType
    End Function

    ''' <summary>
    ''' Selecting a row previews it and, when blnMarkMailReadOnClick is on, marks it read.
    ''' </summary>
    Private Sub flxMail_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles flxMail.CellClick
        ' RowIndex is -1 for the column header row, so header clicks neither preview nor mark.
        If e.RowIndex < 0 OrElse blnFlxMailBusy Then Exit Sub
        ' Mono raises CellClick before the grid selects the clicked row; both read the selection
        ' once the click has made it.
        BeginInvoke(New MethodInvoker(Sub()
                                          ShowPreview()
                                          MarkMail()
                                      End Sub))
    End Sub

    ''' <summary>
    ''' Clears First_Viewed of the selected mail, so it counts as unread again and shows in bold.
    ''' </summary>
    Private Sub UnMarkMail()
        ' Each selected row gets its own numbered parameter, and all the updates go in one batch.
        ' For example, three rows give @UID_1 to @UID_3 and three UPDATE statements in a single
        ' call.
        Dim i As Integer
        Dim strUpdate As String = ""
        Dim r As DataGridViewRow
        Using cmd As New SqlCommand
            For Each r In flxMail.SelectedRows
                i += 1
                ' This statement names MAIL without the gloV6DBName prefix used by the other
                ' statements here, so it acts on the connection's current database.
                strUpdate &= "UPDATE MAIL SET First_Viewed=NULL WHERE UID=@UID_" & i & ";" & vbNewLine
                cmd.Parameters.AddWithValue("@UID_" & i, r.Cells(colUID.Index).Value)
                ' The grid cell is cleared and the row turned bold before the database call, which
                ' comes after the loop.
                r.Cells(colFirstViewed.Index).Value = Nothing
                r.DefaultCellStyle.Font = New Font(flxMail.DefaultCellStyle.Font, FontStyle.Bold)
            Next
            ' With nothing selected no SQL is sent, and the exit happens inside the Using block,
            ' which still disposes the command.
            If strUpdate = "" Then Exit Sub
            cmd.CommandText = strUpdate
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Fills both Check Mail menus with the claims carriers, as "ABBR = Contractor".
    ''' </summary>
    Private Sub EnableAppropriateCarriersToCheckForMail()
        ' Both menus are emptied first so that running this again does not duplicate carriers.
        mnuCheckMail.DropDownItems.Clear()
        mnuCheckMail2.DropDownItems.Clear()
        Using cmdCarriers As New SqlCommand("SELECT CAR_ABBR, CONTRACTOR FROM " & gloV6DBName & ".DBO.CARRIER_SETTINGS ORDER BY CAR_ABBR", cnSQL)
            Try
                Using drCarriers As SqlDataReader = cmdCarriers.ExecuteReader()
                    While drCarriers.Read()
                        ' The "ABBR = Contractor" text is parsed back by CheckMail_OnClick, so
                        ' this format and the " = " split there must agree.
                        mnuCheckMail.DropDownItems.Add(drCarriers(0).ToString & " = " & drCarriers(1).ToString, Nothing, AddressOf CheckMail_OnClick)
                        mnuCheckMail2.DropDownItems.Add(drCarriers(0).ToString & " = " & drCarriers(1).ToString, Nothing, AddressOf CheckMail_OnClick)
                    End While
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Downloads one carrier's mail in receive mode, by its X_METHOD as frmStatus sends: 0 through
    ''' frmFTP, 2 through the terminal, 1 on its web page; tmrImportNewReports imports what arrives.
    ''' </summary>
    Private Sub CheckMail_OnClick(ByVal sender As Object, ByVal e As EventArgs)
        ' sender is the clicked menu item, and its ToString is its text. For "ABC = Some Co",
        ' intPos is 3, the abbreviation is "ABC" and the name starts at index 6, giving "Some Co".
        Dim intPos As Integer = sender.ToString.IndexOf(" = ")
        ' A missing separator gives -1 and an empty abbreviation gives 0, and both leave without
        ' changing the globals.
        If intPos < 1 Then Exit Sub
        gloCurrentCarrierAbbr = sender.ToString.Substring(0, intPos)
        gloCurrentCarrierName = sender.ToString.Substring(intPos + 3)
        ' Receive mode is set before any transfer form opens.
        gloXmitMode = "R"
        Dim strMethod As String
        Using cmd As New SqlCommand("SELECT X_METHOD FROM " & gloV6DBName & ".DBO.CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
            cmd.Parameters.AddWithValue("@CAR_ABBR", gloCurrentCarrierAbbr)
            ' Convert.ToString turns Nothing or DBNull into "". An unknown carrier or a null
            ' method therefore falls through the Select with nothing done. This query is not
            ' wrapped in a Try.
            strMethod = Convert.ToString(cmd.ExecuteScalar())
        End Using
        Select Case strMethod
            Case "0"
                frmFTP.Show()
                ' PerformClick starts the FTP transfer as soon as the form is shown, without a
                ' second click from the user.
                frmFTP.cmdStart.PerformClick()
            Case "2"
                frmTerminal.Show()
            Case "1"
                MsgBox("Mail for " & gloCurrentCarrierName & " is collected through its web page.", MsgBoxStyle.Information, "Check Mail")
        End Select
    End Sub

    ''' <summary>
    ''' Deletes the selected mail after a Yes.
    ''' </summary>
    Private Sub DeleteMail()
        Dim i As Integer
        Dim strDelete As String = ""
        Dim r As DataGridViewRow
        If flxMail.SelectedRows.Count = 0 Then Exit Sub
        ' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
        If MsgBox("Are you sure you wish to delete the " & flxMail.SelectedRows.Count & " selected mail item(s)?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Delete Mail") <> MsgBoxResult.Yes Then Exit Sub
        Using cmd As New SqlCommand
            For Each r In flxMail.SelectedRows
                i += 1
                ' Deletes are batched with one numbered parameter per row, in the same way as
                ' UnMarkMail.
                strDelete &= "DELETE FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=@UID_" & i & ";" & vbNewLine
                cmd.Parameters.AddWithValue("@UID_" & i, r.Cells(colUID.Index).Value)
            Next
            cmd.CommandText = strDelete
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' The preview is cleared because it may show a deleted mail. The grid is then reloaded
        ' whether or not the delete succeeded.
        rtb.Text = ""
        LoadMail()
    End Sub

    ''' <summary>
    ''' Imports files the user picks: each is copied into the download folder and the import runs,
    ''' so it is classified, split and stored like any downloaded report.
    ''' </summary>
    Private Sub AddMail()
        Dim strFile As String
        ' rSettings(1) holds the download folder, and it passes through WinPath before use.
        Dim strDownloadPath As String = WinPath(rSettings(1).ToString())
        ' The folder is checked before the file dialog opens, so the user is never asked for files
        ' that could not be copied.
        If Not Directory.Exists(strDownloadPath) Then
            MsgBox("The download folder " & rSettings(1).ToString() & " does not exist. Please set it in the program options.", MsgBoxStyle.Exclamation, "Add Mail")
            Exit Sub
        End If
        With cdlOpenFile
            .FileName = ""
            .Multiselect = True
            .Title = "Add Mail"
            If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            For Each strFile In .FileNames
                ' Overwrite is True, so a file with the same name already in the download folder
                ' is replaced. Copy errors are not caught here.
                File.Copy(strFile, modMain.EndingSlash(strDownloadPath) & Path.GetFileName(strFile), True)
            Next
        End With
        ' The import runs over the whole download folder, not only the copied files. The grid is
        ' reloaded afterwards so the new mail shows.
        ImportReportsFromDownloadFolder()
        LoadMail()
    End Sub

End Class
