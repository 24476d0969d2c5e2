Imports System.Data.SqlClient
Imports System.IO
Imports Rebex.Net
Imports Rebex.Mail
Imports System.Math
Imports ExcelLibrary.BinaryFileFormat

Partial Public Class frmMail
    Inherits System.Windows.Forms.Form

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

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the mail screen. The order matters: folders and status codes are loaded before
    ''' reports are imported and a folder is selected.
    ''' </summary>
    Private Sub frmReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MdiParent = frmMain

        ' A setting of "0" only switches these flags off; no other value turns them on here.
        If rSettings(45).ToString = "0" Then blnSplitERAs = False
        If rSettings(46).ToString = "0" Then blnMarkMailReadOnClick = False

        LoadFolders()
        LoadStatusCodes()
        gloCurrentCarrierAbbr = ""
        gloCurrentCarrierName = ""
        ImportReportsFromDownloadFolder()
        If Not nodDefault Is Nothing Then
            tvwFolders.SelectedNode = nodDefault
        Else : tvwFolders.SelectedNode = tvwFolders.Nodes("UNREADMAIL")
        End If
        EnableAppropriateCarriersToCheckForMail()
        tvwFolders.ExpandAll()
        blnFlxMailBusy = False
        ' An automatic mail check that opens this form with "MAIL" closes it again once loading is
        ' done. The flag is cleared first so the next normal open stays open.
        If gloAutoMailCheck = "MAIL" Then
            gloAutoMailCheck = ""
            Me.Close()
        End If

        ' The menu is shown only when the report file sits beside the executable. Nothing here
        ' hides it again.
        If File.Exists(modMain.EndingSlash(My.Application.Info.DirectoryPath) & "CategorizedPayments.rpt") Then mnuCategorizePayments.Visible = True

        ' This needs at least one item in the search list, or setting index 0 throws.
        cboSearchMail.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Refills the status combo column from MAIL_STATUS_CODES, sorted by code.
    ''' </summary>
    Private Sub LoadStatusCodes()
        With colStatusCode
            .Items.Clear()
            ' The blank first entry gives rows without a status code a valid value. A combo cell
            ' whose value is not in Items raises a grid DataError.
            .Items.Add("")
            Using cmdIn As New SqlCommand("SELECT STATUS_CODE FROM MAIL_STATUS_CODES ORDER BY STATUS_CODE", modMain.cnSQL)
                Try
                    Using drIn As SqlDataReader = cmdIn.ExecuteReader()

                        While drIn.Read()
                            .Items.Add(drIn(0).ToString)
                        End While

                    End Using
                Catch exc As Exception
                    ' After an error the message is shown, and the list keeps the blank entry plus
                    ' any codes read before the failure.
                    MsgBox(exc.Message)
                    Exit Try
                End Try
            End Using
        End With
    End Sub

    Private Sub ReadReport()
        Throw New NotImplementedException("Mail: read or open a message (ReadReport)")
    End Sub

    Private Sub UnMarkMail()
        Throw New NotImplementedException("Mail: mark as unread (UnMarkMail)")
    End Sub

    Private Sub EnableAppropriateCarriersToCheckForMail()
        Throw New NotImplementedException("Mail: check mail (EnableAppropriateCarriersToCheckForMail)")
    End Sub

End Class
