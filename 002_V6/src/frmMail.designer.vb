Partial Class frmMail
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMail))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tbrFolders = New System.Windows.Forms.ToolStrip
        Me.cmdAddFolder = New System.Windows.Forms.ToolStripButton
        Me.cmdEditFolder = New System.Windows.Forms.ToolStripButton
        Me.cmdRemoveFolder = New System.Windows.Forms.ToolStripButton
        Me.cmdCollapseAll = New System.Windows.Forms.ToolStripButton
        Me.cmdExpandAll = New System.Windows.Forms.ToolStripButton
        Me.tvwFolders = New System.Windows.Forms.TreeView
        Me.ctxFolders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddFolder2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditFolder2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteFolder2 = New System.Windows.Forms.ToolStripMenuItem
        Me.imgFolders = New System.Windows.Forms.ImageList(Me.components)
        Me.PreviewSplitPanel = New System.Windows.Forms.SplitContainer
        Me.flxMail = New System.Windows.Forms.DataGridView
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFrom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNote = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colReportDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFirstViewed = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colLastViewed = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colBatchID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFolder = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPayer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPayee = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCheckNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCheckDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPayType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAmount = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDatePosted = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPostedBy = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStatusCode = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colAddedOn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPayerNPI = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPayeeNPI = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colArchived = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colRulesChecked = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ctxMail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuReadMail2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarkMail2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteMail2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddMail2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSendToFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChooseDetails2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExportEOBs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMailProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.tbrYouAreViewingFilteredResults = New System.Windows.Forms.ToolStrip
        Me.cmdYouAreViewingFilteredResults = New System.Windows.Forms.ToolStripButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tbrReports = New System.Windows.Forms.ToolStrip
        Me.cmdRead = New System.Windows.Forms.ToolStripButton
        Me.cmdMark = New System.Windows.Forms.ToolStripButton
        Me.cmdMarkUnread = New System.Windows.Forms.ToolStripButton
        Me.cmdDelete = New System.Windows.Forms.ToolStripButton
        Me.cmdAddMail = New System.Windows.Forms.ToolStripButton
        Me.cmdPrint = New System.Windows.Forms.ToolStripButton
        Me.mnuCheckMail = New System.Windows.Forms.ToolStripDropDownButton
        Me.rtb = New TXTextControl.TextControl
        Me.mnuReports = New System.Windows.Forms.MenuStrip
        Me.mnuFolders = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReadMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarkMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCheckMail2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowPreviewPane = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChooseDetails = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilterMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowUnreadMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowReadMail = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuShowUnpostedERAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowPostedERAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.txtSearchFor = New System.Windows.Forms.ToolStripTextBox
        Me.mnuMailRules = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuArchiveMail = New System.Windows.Forms.ToolStripMenuItem
        Me.cboSearchMail = New System.Windows.Forms.ToolStripComboBox
        Me.mnuSearchMailFor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCategorizePayments = New System.Windows.Forms.ToolStripMenuItem
        Me.cdlOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.tmrloadReports = New System.Windows.Forms.Timer(Me.components)
        Me.tmrImportNewReports = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.cdlExportFile = New System.Windows.Forms.SaveFileDialog
        Me.tmrSaveColumnSettings = New System.Windows.Forms.Timer(Me.components)
        Me.cdlExportEOBs = New System.Windows.Forms.FolderBrowserDialog
        Me.mnuAdvancedERAOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tbrFolders.SuspendLayout()
        Me.ctxFolders.SuspendLayout()
        Me.PreviewSplitPanel.Panel1.SuspendLayout()
        Me.PreviewSplitPanel.Panel2.SuspendLayout()
        Me.PreviewSplitPanel.SuspendLayout()
        CType(Me.flxMail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxMail.SuspendLayout()
        Me.tbrYouAreViewingFilteredResults.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tbrReports.SuspendLayout()
        Me.mnuReports.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 27)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tbrFolders)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvwFolders)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PreviewSplitPanel)
        Me.SplitContainer1.Size = New System.Drawing.Size(1049, 552)
        Me.SplitContainer1.SplitterDistance = 287
        Me.SplitContainer1.TabIndex = 1
        '
        'tbrFolders
        '
        Me.tbrFolders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddFolder, Me.cmdEditFolder, Me.cmdRemoveFolder, Me.cmdCollapseAll, Me.cmdExpandAll})
        Me.tbrFolders.Location = New System.Drawing.Point(0, 0)
        Me.tbrFolders.Name = "tbrFolders"
        Me.tbrFolders.Size = New System.Drawing.Size(287, 25)
        Me.tbrFolders.TabIndex = 1
        Me.tbrFolders.Text = "ToolStrip2"
        '
        'cmdAddFolder
        '
        Me.cmdAddFolder.Image = Global.V6.My.Resources.Resources.add_folder_icon_tiny
        Me.cmdAddFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddFolder.Name = "cmdAddFolder"
        Me.cmdAddFolder.Size = New System.Drawing.Size(23, 22)
        Me.cmdAddFolder.ToolTipText = "Add Folder"
        '
        'cmdEditFolder
        '
        Me.cmdEditFolder.Image = Global.V6.My.Resources.Resources.options
        Me.cmdEditFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEditFolder.Name = "cmdEditFolder"
        Me.cmdEditFolder.Size = New System.Drawing.Size(23, 22)
        Me.cmdEditFolder.ToolTipText = "Edit Folder"
        '
        'cmdRemoveFolder
        '
        Me.cmdRemoveFolder.Image = Global.V6.My.Resources.Resources.Delete_folder_icon_tiny
        Me.cmdRemoveFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRemoveFolder.Name = "cmdRemoveFolder"
        Me.cmdRemoveFolder.Size = New System.Drawing.Size(23, 22)
        '
        'cmdCollapseAll
        '
        Me.cmdCollapseAll.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdCollapseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCollapseAll.Image = Global.V6.My.Resources.Resources.collapse
        Me.cmdCollapseAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCollapseAll.Name = "cmdCollapseAll"
        Me.cmdCollapseAll.Size = New System.Drawing.Size(23, 22)
        Me.cmdCollapseAll.ToolTipText = "Collapse All"
        '
        'cmdExpandAll
        '
        Me.cmdExpandAll.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExpandAll.Image = Global.V6.My.Resources.Resources.expand
        Me.cmdExpandAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExpandAll.Name = "cmdExpandAll"
        Me.cmdExpandAll.Size = New System.Drawing.Size(23, 22)
        Me.cmdExpandAll.ToolTipText = "Expand All"
        '
        'tvwFolders
        '
        Me.tvwFolders.AllowDrop = True
        Me.tvwFolders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                            Or System.Windows.Forms.AnchorStyles.Left) _
                            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvwFolders.ContextMenuStrip = Me.ctxFolders
        Me.tvwFolders.ImageIndex = 0
        Me.tvwFolders.ImageList = Me.imgFolders
        Me.tvwFolders.Location = New System.Drawing.Point(5, 28)
        Me.tvwFolders.Name = "tvwFolders"
        Me.tvwFolders.SelectedImageIndex = 0
        Me.tvwFolders.Size = New System.Drawing.Size(279, 521)
        Me.tvwFolders.TabIndex = 0
        '
        'ctxFolders
        '
        Me.ctxFolders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddFolder2, Me.mnuEditFolder2, Me.mnuDeleteFolder2})
        Me.ctxFolders.Name = "ctxFolders"
        Me.ctxFolders.Size = New System.Drawing.Size(144, 70)
        '
        'mnuAddFolder2
        '
        Me.mnuAddFolder2.Name = "mnuAddFolder2"
        Me.mnuAddFolder2.Size = New System.Drawing.Size(143, 22)
        Me.mnuAddFolder2.Text = "Add Folder"
        '
        'mnuEditFolder2
        '
        Me.mnuEditFolder2.Name = "mnuEditFolder2"
        Me.mnuEditFolder2.Size = New System.Drawing.Size(143, 22)
        Me.mnuEditFolder2.Text = "Edit Folder"
        '
        'mnuDeleteFolder2
        '
        Me.mnuDeleteFolder2.Name = "mnuDeleteFolder2"
        Me.mnuDeleteFolder2.Size = New System.Drawing.Size(143, 22)
        Me.mnuDeleteFolder2.Text = "Delete Folder"
        '
        'imgFolders
        '
        Me.imgFolders.ImageStream = CType(resources.GetObject("imgFolders.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgFolders.TransparentColor = System.Drawing.Color.Transparent
        Me.imgFolders.Images.SetKeyName(0, "closed")
        Me.imgFolders.Images.SetKeyName(1, "open")
        '
        'PreviewSplitPanel
        '
        Me.PreviewSplitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewSplitPanel.Location = New System.Drawing.Point(0, 0)
        Me.PreviewSplitPanel.Name = "PreviewSplitPanel"
        Me.PreviewSplitPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'PreviewSplitPanel.Panel1
        '
        Me.PreviewSplitPanel.Panel1.Controls.Add(Me.flxMail)
        Me.PreviewSplitPanel.Panel1.Controls.Add(Me.tbrYouAreViewingFilteredResults)
        Me.PreviewSplitPanel.Panel1.Controls.Add(Me.Panel1)
        '
        'PreviewSplitPanel.Panel2
        '
        Me.PreviewSplitPanel.Panel2.Controls.Add(Me.rtb)
        Me.PreviewSplitPanel.Size = New System.Drawing.Size(758, 552)
        Me.PreviewSplitPanel.SplitterDistance = 326
        Me.PreviewSplitPanel.TabIndex = 0
        '
        'flxMail
        '
        Me.flxMail.AllowUserToAddRows = False
        Me.flxMail.AllowUserToDeleteRows = False
        Me.flxMail.AllowUserToOrderColumns = True
        Me.flxMail.BackgroundColor = System.Drawing.Color.White
        Me.flxMail.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.flxMail.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxMail.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.flxMail.ColumnHeadersHeight = 25
        Me.flxMail.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colFrom, Me.colNote, Me.colType, Me.colReportDate, Me.colFirstViewed, Me.colLastViewed, Me.colUID, Me.colBatchID, Me.colFolder, Me.colPayer, Me.colPayee, Me.colCheckNumber, Me.colCheckDate, Me.colPayType, Me.colAmount, Me.colDatePosted, Me.colPostedBy, Me.colStatusCode, Me.colAddedOn, Me.colPayerNPI, Me.colPayeeNPI, Me.colArchived, Me.colRulesChecked})
        Me.flxMail.ContextMenuStrip = Me.ctxMail
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxMail.DefaultCellStyle = DataGridViewCellStyle2
        Me.flxMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxMail.Location = New System.Drawing.Point(0, 50)
        Me.flxMail.Name = "flxMail"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxMail.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.flxMail.RowHeadersVisible = False
        Me.flxMail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxMail.Size = New System.Drawing.Size(758, 276)
        Me.flxMail.TabIndex = 3
        '
        'colName
        '
        Me.colName.DataPropertyName = "Name"
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        '
        'colFrom
        '
        Me.colFrom.DataPropertyName = "MailFrom"
        Me.colFrom.HeaderText = "From"
        Me.colFrom.Name = "colFrom"
        Me.colFrom.ReadOnly = True
        '
        'colNote
        '
        Me.colNote.DataPropertyName = "Note"
        Me.colNote.HeaderText = "Note"
        Me.colNote.Name = "colNote"
        Me.colNote.ReadOnly = True
        '
        'colType
        '
        Me.colType.DataPropertyName = "Report_Type"
        Me.colType.HeaderText = "Type"
        Me.colType.Name = "colType"
        Me.colType.ReadOnly = True
        '
        'colReportDate
        '
        Me.colReportDate.DataPropertyName = "Report_Date"
        DataGridViewCellStyle4.Format = "d"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.colReportDate.DefaultCellStyle = DataGridViewCellStyle4
        Me.colReportDate.HeaderText = "Report Date"
        Me.colReportDate.Name = "colReportDate"
        Me.colReportDate.ReadOnly = True
        '
        'colFirstViewed
        '
        Me.colFirstViewed.DataPropertyName = "First_Viewed"
        DataGridViewCellStyle5.Format = "d"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.colFirstViewed.DefaultCellStyle = DataGridViewCellStyle5
        Me.colFirstViewed.HeaderText = "First Viewed"
        Me.colFirstViewed.Name = "colFirstViewed"
        Me.colFirstViewed.ReadOnly = True
        '
        'colLastViewed
        '
        Me.colLastViewed.DataPropertyName = "Last_Viewed"
        DataGridViewCellStyle6.Format = "d"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.colLastViewed.DefaultCellStyle = DataGridViewCellStyle6
        Me.colLastViewed.HeaderText = "Last Viewed"
        Me.colLastViewed.Name = "colLastViewed"
        Me.colLastViewed.ReadOnly = True
        '
        'colUID
        '
        Me.colUID.DataPropertyName = "UID"
        Me.colUID.HeaderText = "UID"
        Me.colUID.Name = "colUID"
        Me.colUID.ReadOnly = True
        '
        'colBatchID
        '
        Me.colBatchID.DataPropertyName = "Batch_ID"
        Me.colBatchID.HeaderText = "Batch ID"
        Me.colBatchID.Name = "colBatchID"
        Me.colBatchID.ReadOnly = True
        '
        'colFolder
        '
        Me.colFolder.DataPropertyName = "Folder"
        Me.colFolder.HeaderText = "Folder"
        Me.colFolder.Name = "colFolder"
        Me.colFolder.ReadOnly = True
        '
        'colPayer
        '
        Me.colPayer.DataPropertyName = "EOB_Payer"
        Me.colPayer.HeaderText = "Payer"
        Me.colPayer.Name = "colPayer"
        Me.colPayer.ReadOnly = True
        '
        'colPayee
        '
        Me.colPayee.DataPropertyName = "EOB_Payee"
        Me.colPayee.HeaderText = "Payee"
        Me.colPayee.Name = "colPayee"
        Me.colPayee.ReadOnly = True
        '
        'colCheckNumber
        '
        Me.colCheckNumber.DataPropertyName = "EOB_CheckNumber"
        Me.colCheckNumber.HeaderText = "Check Number"
        Me.colCheckNumber.Name = "colCheckNumber"
        Me.colCheckNumber.ReadOnly = True
        '
        'colCheckDate
        '
        Me.colCheckDate.DataPropertyName = "EOB_Check_Date"
        DataGridViewCellStyle7.Format = "d"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.colCheckDate.DefaultCellStyle = DataGridViewCellStyle7
        Me.colCheckDate.HeaderText = "Check Date"
        Me.colCheckDate.Name = "colCheckDate"
        Me.colCheckDate.ReadOnly = True
        Me.colCheckDate.Visible = False
        '
        'colPayType
        '
        Me.colPayType.DataPropertyName = "EOB_PayType"
        Me.colPayType.HeaderText = "Payment Type"
        Me.colPayType.Name = "colPayType"
        Me.colPayType.ReadOnly = True
        '
        'colAmount
        '
        Me.colAmount.DataPropertyName = "EOB_Amount"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colAmount.DefaultCellStyle = DataGridViewCellStyle8
        Me.colAmount.HeaderText = "Amount"
        Me.colAmount.Name = "colAmount"
        Me.colAmount.ReadOnly = True
        '
        'colDatePosted
        '
        Me.colDatePosted.DataPropertyName = "Eob_PostedOn"
        DataGridViewCellStyle9.Format = "d"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.colDatePosted.DefaultCellStyle = DataGridViewCellStyle9
        Me.colDatePosted.HeaderText = "Date Posted"
        Me.colDatePosted.Name = "colDatePosted"
        Me.colDatePosted.ReadOnly = True
        '
        'colPostedBy
        '
        Me.colPostedBy.DataPropertyName = "EOB_PostedBy"
        Me.colPostedBy.HeaderText = "Posted By"
        Me.colPostedBy.Name = "colPostedBy"
        Me.colPostedBy.ReadOnly = True
        Me.colPostedBy.Visible = False
        '
        'colStatusCode
        '
        Me.colStatusCode.DataPropertyName = "Status_Code"
        DataGridViewCellStyle10.NullValue = "-1"
        Me.colStatusCode.DefaultCellStyle = DataGridViewCellStyle10
        Me.colStatusCode.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.colStatusCode.HeaderText = "Status Code"
        Me.colStatusCode.Name = "colStatusCode"
        Me.colStatusCode.Sorted = True
        Me.colStatusCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colStatusCode.Visible = False
        '
        'colAddedOn
        '
        Me.colAddedOn.DataPropertyName = "Date_Added"
        DataGridViewCellStyle11.Format = "d"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.colAddedOn.DefaultCellStyle = DataGridViewCellStyle11
        Me.colAddedOn.HeaderText = "Added On"
        Me.colAddedOn.Name = "colAddedOn"
        Me.colAddedOn.ReadOnly = True
        Me.colAddedOn.Visible = False
        '
        'colPayerNPI
        '
        Me.colPayerNPI.DataPropertyName = "EOB_Payer_NPI"
        Me.colPayerNPI.HeaderText = "Payer NPI"
        Me.colPayerNPI.Name = "colPayerNPI"
        Me.colPayerNPI.ReadOnly = True
        Me.colPayerNPI.Visible = False
        '
        'colPayeeNPI
        '
        Me.colPayeeNPI.DataPropertyName = "EOB_Payee_NPI"
        Me.colPayeeNPI.HeaderText = "Payee NPI"
        Me.colPayeeNPI.Name = "colPayeeNPI"
        Me.colPayeeNPI.ReadOnly = True
        Me.colPayeeNPI.Visible = False
        '
        'colArchived
        '
        Me.colArchived.DataPropertyName = "Archived"
        Me.colArchived.HeaderText = "Archived"
        Me.colArchived.Name = "colArchived"
        Me.colArchived.ReadOnly = True
        Me.colArchived.Visible = False
        '
        'colRulesChecked
        '
        Me.colRulesChecked.DataPropertyName = "RULES_CHECKED"
        DataGridViewCellStyle12.Format = "d"
        DataGridViewCellStyle12.NullValue = Nothing
        Me.colRulesChecked.DefaultCellStyle = DataGridViewCellStyle12
        Me.colRulesChecked.HeaderText = "Rules Checked On"
        Me.colRulesChecked.Name = "colRulesChecked"
        Me.colRulesChecked.ReadOnly = True
        Me.colRulesChecked.Visible = False
        '
        'ctxMail
        '
        Me.ctxMail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReadMail2, Me.mnuMarkMail2, Me.mnuDeleteMail2, Me.mnuAddMail2, Me.mnuEditNote, Me.mnuSendToFolder, Me.mnuChooseDetails2, Me.ToolStripSeparator2, Me.mnuAdvancedERAOptions, Me.mnuExportEOBs, Me.ToolStripSeparator3, Me.mnuMailProperties})
        Me.ctxMail.Name = "ctxMail"
        Me.ctxMail.Size = New System.Drawing.Size(197, 258)
        '
        'mnuReadMail2
        '
        Me.mnuReadMail2.Name = "mnuReadMail2"
        Me.mnuReadMail2.Size = New System.Drawing.Size(196, 22)
        Me.mnuReadMail2.Text = "Read Mail"
        '
        'mnuMarkMail2
        '
        Me.mnuMarkMail2.Name = "mnuMarkMail2"
        Me.mnuMarkMail2.Size = New System.Drawing.Size(196, 22)
        Me.mnuMarkMail2.Text = "Mark as Read"
        '
        'mnuDeleteMail2
        '
        Me.mnuDeleteMail2.Name = "mnuDeleteMail2"
        Me.mnuDeleteMail2.Size = New System.Drawing.Size(196, 22)
        Me.mnuDeleteMail2.Text = "Delete Mail"
        '
        'mnuAddMail2
        '
        Me.mnuAddMail2.Name = "mnuAddMail2"
        Me.mnuAddMail2.Size = New System.Drawing.Size(196, 22)
        Me.mnuAddMail2.Text = "Add Mail"
        '
        'mnuEditNote
        '
        Me.mnuEditNote.Name = "mnuEditNote"
        Me.mnuEditNote.Size = New System.Drawing.Size(196, 22)
        Me.mnuEditNote.Text = "Edit Note"
        '
        'mnuSendToFolder
        '
        Me.mnuSendToFolder.Name = "mnuSendToFolder"
        Me.mnuSendToFolder.Size = New System.Drawing.Size(196, 22)
        Me.mnuSendToFolder.Text = "Send to Folder"
        '
        'mnuChooseDetails2
        '
        Me.mnuChooseDetails2.Name = "mnuChooseDetails2"
        Me.mnuChooseDetails2.Size = New System.Drawing.Size(196, 22)
        Me.mnuChooseDetails2.Text = "Choose Details"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(193, 6)
        '
        'mnuExportEOBs
        '
        Me.mnuExportEOBs.Name = "mnuExportEOBs"
        Me.mnuExportEOBs.Size = New System.Drawing.Size(196, 22)
        Me.mnuExportEOBs.Text = "Export EOBs"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(193, 6)
        '
        'mnuMailProperties
        '
        Me.mnuMailProperties.Name = "mnuMailProperties"
        Me.mnuMailProperties.Size = New System.Drawing.Size(196, 22)
        Me.mnuMailProperties.Text = "Properties"
        '
        'tbrYouAreViewingFilteredResults
        '
        Me.tbrYouAreViewingFilteredResults.BackColor = System.Drawing.Color.PapayaWhip
        Me.tbrYouAreViewingFilteredResults.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdYouAreViewingFilteredResults})
        Me.tbrYouAreViewingFilteredResults.Location = New System.Drawing.Point(0, 25)
        Me.tbrYouAreViewingFilteredResults.Name = "tbrYouAreViewingFilteredResults"
        Me.tbrYouAreViewingFilteredResults.Size = New System.Drawing.Size(758, 25)
        Me.tbrYouAreViewingFilteredResults.TabIndex = 2
        Me.tbrYouAreViewingFilteredResults.Text = "ToolStrip1"
        '
        'cmdYouAreViewingFilteredResults
        '
        Me.cmdYouAreViewingFilteredResults.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdYouAreViewingFilteredResults.ForeColor = System.Drawing.Color.Red
        Me.cmdYouAreViewingFilteredResults.Image = CType(resources.GetObject("cmdYouAreViewingFilteredResults.Image"), System.Drawing.Image)
        Me.cmdYouAreViewingFilteredResults.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdYouAreViewingFilteredResults.Name = "cmdYouAreViewingFilteredResults"
        Me.cmdYouAreViewingFilteredResults.Size = New System.Drawing.Size(683, 22)
        Me.cmdYouAreViewingFilteredResults.Text = "* You are viewing filtered results, and thus may not see all of the mail you have" & _
            ". To change your filter settings, click this message"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.tbrReports)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(758, 25)
        Me.Panel1.TabIndex = 1
        '
        'tbrReports
        '
        Me.tbrReports.AutoSize = False
        Me.tbrReports.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRead, Me.cmdMark, Me.cmdMarkUnread, Me.cmdDelete, Me.cmdAddMail, Me.cmdPrint, Me.mnuCheckMail})
        Me.tbrReports.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tbrReports.Location = New System.Drawing.Point(0, 0)
        Me.tbrReports.Name = "tbrReports"
        Me.tbrReports.Padding = New System.Windows.Forms.Padding(0)
        Me.tbrReports.Size = New System.Drawing.Size(758, 22)
        Me.tbrReports.TabIndex = 1
        '
        'cmdRead
        '
        Me.cmdRead.AutoSize = False
        Me.cmdRead.Image = Global.V6.My.Resources.Resources.ReadMail
        Me.cmdRead.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(53, 20)
        Me.cmdRead.Text = "Read"
        '
        'cmdMark
        '
        Me.cmdMark.AutoSize = False
        Me.cmdMark.Image = Global.V6.My.Resources.Resources.Checkmark
        Me.cmdMark.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMark.Name = "cmdMark"
        Me.cmdMark.Size = New System.Drawing.Size(97, 20)
        Me.cmdMark.Text = "Mark as Read"
        '
        'cmdMarkUnread
        '
        Me.cmdMarkUnread.Image = Global.V6.My.Resources.Resources.uncheck
        Me.cmdMarkUnread.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMarkUnread.Name = "cmdMarkUnread"
        Me.cmdMarkUnread.Size = New System.Drawing.Size(109, 19)
        Me.cmdMarkUnread.Text = "Mark as Unread"
        '
        'cmdDelete
        '
        Me.cmdDelete.AutoSize = False
        Me.cmdDelete.Image = Global.V6.My.Resources.Resources.Paper_x
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(86, 20)
        Me.cmdDelete.Text = "Delete Mail"
        '
        'cmdAddMail
        '
        Me.cmdAddMail.AutoSize = False
        Me.cmdAddMail.Image = Global.V6.My.Resources.Resources.Paper_add
        Me.cmdAddMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddMail.Name = "cmdAddMail"
        Me.cmdAddMail.Size = New System.Drawing.Size(75, 20)
        Me.cmdAddMail.Text = "Add Mail"
        '
        'cmdPrint
        '
        Me.cmdPrint.Image = Global.V6.My.Resources.Resources.print
        Me.cmdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(52, 19)
        Me.cmdPrint.Text = "Print"
        '
        'mnuCheckMail
        '
        Me.mnuCheckMail.AutoSize = False
        Me.mnuCheckMail.Image = Global.V6.My.Resources.Resources.Mailbox_2
        Me.mnuCheckMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCheckMail.Name = "mnuCheckMail"
        Me.mnuCheckMail.Size = New System.Drawing.Size(95, 20)
        Me.mnuCheckMail.Text = "Check Mail"
        Me.mnuCheckMail.ToolTipText = "Check Mail"
        '
        'rtb
        '
        Me.rtb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtb.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtb.Location = New System.Drawing.Point(0, 0)
        Me.rtb.Name = "rtb"
        Me.rtb.PageMargins.Bottom = 79.03
        Me.rtb.PageMargins.Left = 79.03
        Me.rtb.PageMargins.Right = 79.03
        Me.rtb.PageMargins.Top = 79.03
        Me.rtb.Size = New System.Drawing.Size(758, 222)
        Me.rtb.TabIndex = 2
        Me.rtb.ViewMode = CType(512, TXTextControl.ViewMode)
        '
        'mnuReports
        '
        Me.mnuReports.AllowMerge = False
        Me.mnuReports.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFolders, Me.mnuMail, Me.mnuCheckMail2, Me.mnuView, Me.mnuSearch, Me.txtSearchFor, Me.mnuMailRules, Me.mnuArchiveMail, Me.cboSearchMail, Me.mnuSearchMailFor, Me.mnuCategorizePayments})
        Me.mnuReports.Location = New System.Drawing.Point(0, 0)
        Me.mnuReports.Name = "mnuReports"
        Me.mnuReports.Size = New System.Drawing.Size(1049, 27)
        Me.mnuReports.TabIndex = 2
        Me.mnuReports.Text = "MenuStrip1"
        '
        'mnuFolders
        '
        Me.mnuFolders.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddFolder, Me.mnuEditFolder, Me.mnuRemoveFolder})
        Me.mnuFolders.Name = "mnuFolders"
        Me.mnuFolders.Size = New System.Drawing.Size(57, 23)
        Me.mnuFolders.Text = "Folders"
        '
        'mnuAddFolder
        '
        Me.mnuAddFolder.Name = "mnuAddFolder"
        Me.mnuAddFolder.Size = New System.Drawing.Size(153, 22)
        Me.mnuAddFolder.Text = "Add Folder"
        '
        'mnuEditFolder
        '
        Me.mnuEditFolder.Name = "mnuEditFolder"
        Me.mnuEditFolder.Size = New System.Drawing.Size(153, 22)
        Me.mnuEditFolder.Text = "Edit Folder"
        '
        'mnuRemoveFolder
        '
        Me.mnuRemoveFolder.Name = "mnuRemoveFolder"
        Me.mnuRemoveFolder.Size = New System.Drawing.Size(153, 22)
        Me.mnuRemoveFolder.Text = "Remove Folder"
        '
        'mnuMail
        '
        Me.mnuMail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReadMail, Me.mnuMarkMail, Me.mnuDeleteMail, Me.mnuAddMail})
        Me.mnuMail.Name = "mnuMail"
        Me.mnuMail.Size = New System.Drawing.Size(42, 23)
        Me.mnuMail.Text = "Mail"
        '
        'mnuReadMail
        '
        Me.mnuReadMail.Name = "mnuReadMail"
        Me.mnuReadMail.Size = New System.Drawing.Size(156, 22)
        Me.mnuReadMail.Text = "Read Mail"
        '
        'mnuMarkMail
        '
        Me.mnuMarkMail.Name = "mnuMarkMail"
        Me.mnuMarkMail.Size = New System.Drawing.Size(156, 22)
        Me.mnuMarkMail.Text = "Mark as Viewed"
        '
        'mnuDeleteMail
        '
        Me.mnuDeleteMail.Name = "mnuDeleteMail"
        Me.mnuDeleteMail.Size = New System.Drawing.Size(156, 22)
        Me.mnuDeleteMail.Text = "Delete Mail"
        '
        'mnuAddMail
        '
        Me.mnuAddMail.Name = "mnuAddMail"
        Me.mnuAddMail.Size = New System.Drawing.Size(156, 22)
        Me.mnuAddMail.Text = "Add Mail"
        '
        'mnuCheckMail2
        '
        Me.mnuCheckMail2.Name = "mnuCheckMail2"
        Me.mnuCheckMail2.Size = New System.Drawing.Size(78, 23)
        Me.mnuCheckMail2.Text = "Check Mail"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowPreviewPane, Me.mnuChooseDetails, Me.mnuFilterMail})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 23)
        Me.mnuView.Text = "View"
        '
        'mnuShowPreviewPane
        '
        Me.mnuShowPreviewPane.Checked = True
        Me.mnuShowPreviewPane.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowPreviewPane.Name = "mnuShowPreviewPane"
        Me.mnuShowPreviewPane.Size = New System.Drawing.Size(152, 22)
        Me.mnuShowPreviewPane.Text = "Preview Pane"
        '
        'mnuChooseDetails
        '
        Me.mnuChooseDetails.Name = "mnuChooseDetails"
        Me.mnuChooseDetails.Size = New System.Drawing.Size(152, 22)
        Me.mnuChooseDetails.Text = "Choose Details"
        '
        'mnuFilterMail
        '
        Me.mnuFilterMail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowUnreadMail, Me.mnuShowReadMail, Me.ToolStripSeparator1, Me.mnuShowUnpostedERAs, Me.mnuShowPostedERAs})
        Me.mnuFilterMail.Name = "mnuFilterMail"
        Me.mnuFilterMail.Size = New System.Drawing.Size(152, 22)
        Me.mnuFilterMail.Text = "Filter Mail "
        '
        'mnuShowUnreadMail
        '
        Me.mnuShowUnreadMail.Checked = True
        Me.mnuShowUnreadMail.CheckOnClick = True
        Me.mnuShowUnreadMail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowUnreadMail.Name = "mnuShowUnreadMail"
        Me.mnuShowUnreadMail.Size = New System.Drawing.Size(186, 22)
        Me.mnuShowUnreadMail.Text = "Show Unread Mail"
        '
        'mnuShowReadMail
        '
        Me.mnuShowReadMail.Checked = True
        Me.mnuShowReadMail.CheckOnClick = True
        Me.mnuShowReadMail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowReadMail.Name = "mnuShowReadMail"
        Me.mnuShowReadMail.Size = New System.Drawing.Size(186, 22)
        Me.mnuShowReadMail.Text = "Show Read Mail"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(183, 6)
        '
        'mnuShowUnpostedERAs
        '
        Me.mnuShowUnpostedERAs.Checked = True
        Me.mnuShowUnpostedERAs.CheckOnClick = True
        Me.mnuShowUnpostedERAs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowUnpostedERAs.Name = "mnuShowUnpostedERAs"
        Me.mnuShowUnpostedERAs.Size = New System.Drawing.Size(186, 22)
        Me.mnuShowUnpostedERAs.Text = "Show Unposted ERAs"
        '
        'mnuShowPostedERAs
        '
        Me.mnuShowPostedERAs.Checked = True
        Me.mnuShowPostedERAs.CheckOnClick = True
        Me.mnuShowPostedERAs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowPostedERAs.Name = "mnuShowPostedERAs"
        Me.mnuShowPostedERAs.Size = New System.Drawing.Size(186, 22)
        Me.mnuShowPostedERAs.Text = "Show Posted ERAs"
        '
        'mnuSearch
        '
        Me.mnuSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuSearch.Image = Global.V6.My.Resources.Resources.lookup
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Size = New System.Drawing.Size(28, 23)
        Me.mnuSearch.ToolTipText = "Search Mail"
        '
        'txtSearchFor
        '
        Me.txtSearchFor.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtSearchFor.AutoSize = False
        Me.txtSearchFor.Name = "txtSearchFor"
        Me.txtSearchFor.Size = New System.Drawing.Size(140, 23)
        '
        'mnuMailRules
        '
        Me.mnuMailRules.Name = "mnuMailRules"
        Me.mnuMailRules.Size = New System.Drawing.Size(114, 23)
        Me.mnuMailRules.Text = "Mail Sorting Rules"
        '
        'mnuArchiveMail
        '
        Me.mnuArchiveMail.Name = "mnuArchiveMail"
        Me.mnuArchiveMail.Size = New System.Drawing.Size(85, 23)
        Me.mnuArchiveMail.Text = "&Archive Mail"
        '
        'cboSearchMail
        '
        Me.cboSearchMail.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cboSearchMail.AutoSize = False
        Me.cboSearchMail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSearchMail.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboSearchMail.Items.AddRange(New Object() {"Text: ", "Check Number: "})
        Me.cboSearchMail.Name = "cboSearchMail"
        Me.cboSearchMail.Size = New System.Drawing.Size(120, 23)
        '
        'mnuSearchMailFor
        '
        Me.mnuSearchMailFor.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuSearchMailFor.Name = "mnuSearchMailFor"
        Me.mnuSearchMailFor.Size = New System.Drawing.Size(100, 23)
        Me.mnuSearchMailFor.Text = "Search Mail For"
        '
        'mnuCategorizePayments
        '
        Me.mnuCategorizePayments.Name = "mnuCategorizePayments"
        Me.mnuCategorizePayments.Size = New System.Drawing.Size(104, 23)
        Me.mnuCategorizePayments.Text = "Payment Report"
        Me.mnuCategorizePayments.Visible = False
        '
        'cdlOpenFile
        '
        Me.cdlOpenFile.FileName = "OpenFileDialog1"
        '
        'tmrloadReports
        '
        Me.tmrloadReports.Interval = 10
        '
        'tmrImportNewReports
        '
        Me.tmrImportNewReports.Interval = 5
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 500
        '
        'tmrSaveColumnSettings
        '
        Me.tmrSaveColumnSettings.Interval = 2000
        '
        'cdlExportEOBs
        '
        Me.cdlExportEOBs.Description = "Please select a folder to place your exported EOB(s) into"
        '
        'mnuAdvancedERAOptions
        '
        Me.mnuAdvancedERAOptions.Name = "mnuAdvancedERAOptions"
        Me.mnuAdvancedERAOptions.Size = New System.Drawing.Size(196, 22)
        Me.mnuAdvancedERAOptions.Text = "Advanced ERA Options"
        '
        'frmMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = Global.V6.My.MySettings.Default.MailFormSize
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.mnuReports)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", Global.V6.My.MySettings.Default, "MailFormLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DataBindings.Add(New System.Windows.Forms.Binding("ClientSize", Global.V6.My.MySettings.Default, "MailFormSize", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = Global.V6.My.MySettings.Default.MailFormLocation
        Me.MainMenuStrip = Me.mnuReports
        Me.Name = "frmMail"
        Me.Text = "Mail"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.tbrFolders.ResumeLayout(False)
        Me.tbrFolders.PerformLayout()
        Me.ctxFolders.ResumeLayout(False)
        Me.PreviewSplitPanel.Panel1.ResumeLayout(False)
        Me.PreviewSplitPanel.Panel1.PerformLayout()
        Me.PreviewSplitPanel.Panel2.ResumeLayout(False)
        Me.PreviewSplitPanel.ResumeLayout(False)
        CType(Me.flxMail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMail.ResumeLayout(False)
        Me.tbrYouAreViewingFilteredResults.ResumeLayout(False)
        Me.tbrYouAreViewingFilteredResults.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.tbrReports.ResumeLayout(False)
        Me.tbrReports.PerformLayout()
        Me.mnuReports.ResumeLayout(False)
        Me.mnuReports.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
