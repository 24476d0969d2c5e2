Partial Class frmBackup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBackup))
        Me.tabsBackup = New System.Windows.Forms.TabControl()
        Me.tabWhat = New System.Windows.Forms.TabPage()
        Me.cmdNoneDatabases = New System.Windows.Forms.Button()
        Me.cmdAllDatabases = New System.Windows.Forms.Button()
        Me.lstDatabases = New System.Windows.Forms.CheckedListBox()
        Me.optBackupSelected = New System.Windows.Forms.RadioButton()
        Me.optBackupAll = New System.Windows.Forms.RadioButton()
        Me.optBackupV6Only = New System.Windows.Forms.RadioButton()
        Me.lblWhat = New System.Windows.Forms.Label()
        Me.tabWhere = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdBrowseRemoteDir = New System.Windows.Forms.Button()
        Me.txtRemoteDir = New System.Windows.Forms.TextBox()
        Me.ckAppend = New System.Windows.Forms.CheckBox()
        Me.ckBackuptoMultipleFiles = New System.Windows.Forms.CheckBox()
        Me.lblBackupFileName = New System.Windows.Forms.Label()
        Me.lblBackupFolder = New System.Windows.Forms.Label()
        Me.cboFileName1 = New System.Windows.Forms.ComboBox()
        Me.lblExampleBackupFileName = New System.Windows.Forms.Label()
        Me.cboFileName4 = New System.Windows.Forms.ComboBox()
        Me.txtFullPath = New System.Windows.Forms.TextBox()
        Me.cboFileName5 = New System.Windows.Forms.ComboBox()
        Me.cboFileName2 = New System.Windows.Forms.ComboBox()
        Me.cboFileName3 = New System.Windows.Forms.ComboBox()
        Me.cboFileName6 = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblWhere = New System.Windows.Forms.Label()
        Me.tvwFiles = New System.Windows.Forms.TreeView()
        Me.imgstvwFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.tabWhen = New System.Windows.Forms.TabPage()
        Me.txtTaskCPUName = New System.Windows.Forms.TextBox()
        Me.ckSchedule = New System.Windows.Forms.CheckBox()
        Me.gbTaskStartsOn = New System.Windows.Forms.GroupBox()
        Me.tmStart = New System.Windows.Forms.DateTimePicker()
        Me.lblTaskEndsOn = New System.Windows.Forms.Label()
        Me.lblTaskStartsOn = New System.Windows.Forms.Label()
        Me.cmdPickDate2 = New System.Windows.Forms.Button()
        Me.txtTaskEndsOn = New System.Windows.Forms.MaskedTextBox()
        Me.cmdPickDate1 = New System.Windows.Forms.Button()
        Me.txtTaskStartDate = New System.Windows.Forms.MaskedTextBox()
        Me.gbTaskRunOptions = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtSTPassword = New System.Windows.Forms.TextBox()
        Me.txtSTUserName = New System.Windows.Forms.TextBox()
        Me.optRunUsingCredentials = New System.Windows.Forms.RadioButton()
        Me.optRunIfLoggedIn = New System.Windows.Forms.RadioButton()
        Me.gbTaskOccurranceDetail = New System.Windows.Forms.GroupBox()
        Me.pnlOnce = New System.Windows.Forms.Panel()
        Me.lblOccursOnce = New System.Windows.Forms.Label()
        Me.pnlMonthly = New System.Windows.Forms.Panel()
        Me.cmdLookupMonthlyMonths = New System.Windows.Forms.Button()
        Me.cmdLookupMonthlyDays = New System.Windows.Forms.Button()
        Me.cmdLookupMonthlyWeekdays = New System.Windows.Forms.Button()
        Me.cmdLookupMonthlyWeeknumber = New System.Windows.Forms.Button()
        Me.txtMonthlyWeekdays = New System.Windows.Forms.TextBox()
        Me.txtMonthlyWeeks = New System.Windows.Forms.TextBox()
        Me.txtMonthlyDays = New System.Windows.Forms.TextBox()
        Me.txtMonthlyMonths = New System.Windows.Forms.TextBox()
        Me.optMonthOnDayOfWeek = New System.Windows.Forms.RadioButton()
        Me.optMonthOnDayOfMonth = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlDaily = New System.Windows.Forms.Panel()
        Me.optWeekdays = New System.Windows.Forms.RadioButton()
        Me.optDailyEvery = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.udDaily = New System.Windows.Forms.NumericUpDown()
        Me.pnlWeekly = New System.Windows.Forms.Panel()
        Me.lblWeeksOn = New System.Windows.Forms.Label()
        Me.udWeeks = New System.Windows.Forms.NumericUpDown()
        Me.lblEveryWeek = New System.Windows.Forms.Label()
        Me.ckSaturday = New System.Windows.Forms.CheckBox()
        Me.ckFriday = New System.Windows.Forms.CheckBox()
        Me.ckThursday = New System.Windows.Forms.CheckBox()
        Me.ckWednesday = New System.Windows.Forms.CheckBox()
        Me.ckTuesday = New System.Windows.Forms.CheckBox()
        Me.ckMonday = New System.Windows.Forms.CheckBox()
        Me.ckSunday = New System.Windows.Forms.CheckBox()
        Me.gbTaskOccurs = New System.Windows.Forms.GroupBox()
        Me.optOccursComputerStarts = New System.Windows.Forms.RadioButton()
        Me.optOccursMonthly = New System.Windows.Forms.RadioButton()
        Me.optOccursWeekly = New System.Windows.Forms.RadioButton()
        Me.optOccursDaily = New System.Windows.Forms.RadioButton()
        Me.optOccursOnce = New System.Windows.Forms.RadioButton()
        Me.tabCompress = New System.Windows.Forms.TabPage()
        Me.ckCompressAppend = New System.Windows.Forms.CheckBox()
        Me.lblConfirmPassword = New System.Windows.Forms.Label()
        Me.lblZipPassword = New System.Windows.Forms.Label()
        Me.txtCompressPassword2 = New System.Windows.Forms.TextBox()
        Me.lblExampleZipFileName = New System.Windows.Forms.Label()
        Me.cboZipName4 = New System.Windows.Forms.ComboBox()
        Me.cboZipName2 = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cboZipName6 = New System.Windows.Forms.ComboBox()
        Me.cboZipName3 = New System.Windows.Forms.ComboBox()
        Me.cboZipName5 = New System.Windows.Forms.ComboBox()
        Me.cboZipName1 = New System.Windows.Forms.ComboBox()
        Me.ckCompressRemoveOriginalFiles = New System.Windows.Forms.CheckBox()
        Me.ckCompressNameZipFile = New System.Windows.Forms.CheckBox()
        Me.ckCompressEncryptZipFile = New System.Windows.Forms.CheckBox()
        Me.txtCompressPassword = New System.Windows.Forms.TextBox()
        Me.optCompressSingleZipFile = New System.Windows.Forms.RadioButton()
        Me.optCompressMultipleZipFile = New System.Windows.Forms.RadioButton()
        Me.ckCompress = New System.Windows.Forms.CheckBox()
        Me.tabCopy = New System.Windows.Forms.TabPage()
        Me.lstFTPTest = New System.Windows.Forms.ListBox()
        Me.cmdCopyFolderBrowse = New System.Windows.Forms.Button()
        Me.cmdFTPTest = New System.Windows.Forms.Button()
        Me.ckFTP = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboFTPType = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboKeyAlgorithm = New System.Windows.Forms.ComboBox()
        Me.lblKeyAlgorithm = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtFTPAddress = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtFTPUser = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtFTPPassword = New System.Windows.Forms.TextBox()
        Me.txtFTPUploadPath = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtFTPPort = New System.Windows.Forms.TextBox()
        Me.txtCopyFolderName = New System.Windows.Forms.TextBox()
        Me.ckCopyBackupToAlternateFolder = New System.Windows.Forms.CheckBox()
        Me.tabNotify = New System.Windows.Forms.TabPage()
        Me.gbEmailMailToAddresses = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtNotifyEmailsOnError = New System.Windows.Forms.TextBox()
        Me.txtNotifyEmailTo = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.gbEmailSenderInfo = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtNotifyEmailSubject = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtNotifySender = New System.Windows.Forms.TextBox()
        Me.gbEmailServerInfo = New System.Windows.Forms.GroupBox()
        Me.cmdNotifyTestOutbound = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtNotifyPassword = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtNotifyUserName = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtNotifyOutboundServer = New System.Windows.Forms.TextBox()
        Me.txtNotifyOutboundPort = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ckNotify = New System.Windows.Forms.CheckBox()
        Me.tabMaintain = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gbRemoveLocal = New System.Windows.Forms.GroupBox()
        Me.udRemoveAltDays = New System.Windows.Forms.NumericUpDown()
        Me.udRemoveAltCopies = New System.Windows.Forms.NumericUpDown()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.optRemoveAltNumberofDaysOld = New System.Windows.Forms.RadioButton()
        Me.optRemoveAltNumberofCopies = New System.Windows.Forms.RadioButton()
        Me.ckMaintainRemoveAlternateFiles = New System.Windows.Forms.CheckBox()
        Me.gbRemoveRemote = New System.Windows.Forms.GroupBox()
        Me.udRemoveDays = New System.Windows.Forms.NumericUpDown()
        Me.udRemoveCopies = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.optRemoveNumberofDaysOld = New System.Windows.Forms.RadioButton()
        Me.optRemoveNumberofCopies = New System.Windows.Forms.RadioButton()
        Me.ckMaintainRemoveFiles = New System.Windows.Forms.CheckBox()
        Me.cmdNavigate = New System.Windows.Forms.ToolStripButton()
        Me.cdlLocalFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.cdlRemoteFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdLast = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdPrev = New System.Windows.Forms.Button()
        Me.cmdFirst = New System.Windows.Forms.Button()
        Me._lblInfo_0 = New System.Windows.Forms.Label()
        Me.cmdLookup = New System.Windows.Forms.Button()
        Me.lblID = New System.Windows.Forms.Label()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdRunNow = New System.Windows.Forms.Button()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.pnlRunLog = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lstCurrentActivity = New System.Windows.Forms.ListBox()
        Me.tmrRunBackup = New System.Windows.Forms.Timer(Me.components)
        Me.tabsBackup.SuspendLayout()
        Me.tabWhat.SuspendLayout()
        Me.tabWhere.SuspendLayout()
        Me.tabWhen.SuspendLayout()
        Me.gbTaskStartsOn.SuspendLayout()
        Me.gbTaskRunOptions.SuspendLayout()
        Me.gbTaskOccurranceDetail.SuspendLayout()
        Me.pnlOnce.SuspendLayout()
        Me.pnlMonthly.SuspendLayout()
        Me.pnlDaily.SuspendLayout()
        CType(Me.udDaily, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWeekly.SuspendLayout()
        CType(Me.udWeeks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTaskOccurs.SuspendLayout()
        Me.tabCompress.SuspendLayout()
        Me.tabCopy.SuspendLayout()
        Me.tabNotify.SuspendLayout()
        Me.gbEmailMailToAddresses.SuspendLayout()
        Me.gbEmailSenderInfo.SuspendLayout()
        Me.gbEmailServerInfo.SuspendLayout()
        Me.tabMaintain.SuspendLayout()
        Me.gbRemoveLocal.SuspendLayout()
        CType(Me.udRemoveAltDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udRemoveAltCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRemoveRemote.SuspendLayout()
        CType(Me.udRemoveDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udRemoveCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSettings.SuspendLayout()
        Me.pnlRunLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabsBackup
        '
        Me.tabsBackup.Controls.Add(Me.tabWhat)
        Me.tabsBackup.Controls.Add(Me.tabWhere)
        Me.tabsBackup.Controls.Add(Me.tabWhen)
        Me.tabsBackup.Controls.Add(Me.tabCompress)
        Me.tabsBackup.Controls.Add(Me.tabCopy)
        Me.tabsBackup.Controls.Add(Me.tabNotify)
        Me.tabsBackup.Controls.Add(Me.tabMaintain)
        Me.tabsBackup.Location = New System.Drawing.Point(3, 4)
        Me.tabsBackup.Name = "tabsBackup"
        Me.tabsBackup.SelectedIndex = 0
        Me.tabsBackup.Size = New System.Drawing.Size(510, 413)
        Me.tabsBackup.TabIndex = 1
        '
        'tabWhat
        '
        Me.tabWhat.Controls.Add(Me.cmdNoneDatabases)
        Me.tabWhat.Controls.Add(Me.cmdAllDatabases)
        Me.tabWhat.Controls.Add(Me.lstDatabases)
        Me.tabWhat.Controls.Add(Me.optBackupSelected)
        Me.tabWhat.Controls.Add(Me.optBackupAll)
        Me.tabWhat.Controls.Add(Me.optBackupV6Only)
        Me.tabWhat.Controls.Add(Me.lblWhat)
        Me.tabWhat.Location = New System.Drawing.Point(4, 22)
        Me.tabWhat.Name = "tabWhat"
        Me.tabWhat.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWhat.Size = New System.Drawing.Size(502, 387)
        Me.tabWhat.TabIndex = 0
        Me.tabWhat.Text = "What"
        Me.tabWhat.UseVisualStyleBackColor = True
        '
        'cmdNoneDatabases
        '
        Me.cmdNoneDatabases.Enabled = False
        Me.cmdNoneDatabases.Location = New System.Drawing.Point(45, 349)
        Me.cmdNoneDatabases.Name = "cmdNoneDatabases"
        Me.cmdNoneDatabases.Size = New System.Drawing.Size(110, 22)
        Me.cmdNoneDatabases.TabIndex = 5
        Me.cmdNoneDatabases.Text = "&None"
        Me.cmdNoneDatabases.UseVisualStyleBackColor = True
        '
        'cmdAllDatabases
        '
        Me.cmdAllDatabases.Enabled = False
        Me.cmdAllDatabases.Location = New System.Drawing.Point(374, 350)
        Me.cmdAllDatabases.Name = "cmdAllDatabases"
        Me.cmdAllDatabases.Size = New System.Drawing.Size(110, 22)
        Me.cmdAllDatabases.TabIndex = 6
        Me.cmdAllDatabases.Text = "&All"
        Me.cmdAllDatabases.UseVisualStyleBackColor = True
        '
        'lstDatabases
        '
        Me.lstDatabases.CheckOnClick = True
        Me.lstDatabases.Enabled = False
        Me.lstDatabases.FormattingEnabled = True
        Me.lstDatabases.Location = New System.Drawing.Point(45, 100)
        Me.lstDatabases.Name = "lstDatabases"
        Me.lstDatabases.Size = New System.Drawing.Size(439, 244)
        Me.lstDatabases.TabIndex = 4
        '
        'optBackupSelected
        '
        Me.optBackupSelected.AutoSize = True
        Me.optBackupSelected.Location = New System.Drawing.Point(24, 78)
        Me.optBackupSelected.Name = "optBackupSelected"
        Me.optBackupSelected.Size = New System.Drawing.Size(382, 17)
        Me.optBackupSelected.TabIndex = 3
        Me.optBackupSelected.Text = "I would like to back up the following specified databases on the SQL Server"
        Me.optBackupSelected.UseVisualStyleBackColor = True
        '
        'optBackupAll
        '
        Me.optBackupAll.AutoSize = True
        Me.optBackupAll.Location = New System.Drawing.Point(24, 55)
        Me.optBackupAll.Name = "optBackupAll"
        Me.optBackupAll.Size = New System.Drawing.Size(286, 17)
        Me.optBackupAll.TabIndex = 2
        Me.optBackupAll.Text = "I would like to back up all databases on the SQL server"
        Me.optBackupAll.UseVisualStyleBackColor = True
        '
        'optBackupV6Only
        '
        Me.optBackupV6Only.AutoSize = True
        Me.optBackupV6Only.Checked = True
        Me.optBackupV6Only.Location = New System.Drawing.Point(24, 32)
        Me.optBackupV6Only.Name = "optBackupV6Only"
        Me.optBackupV6Only.Size = New System.Drawing.Size(291, 17)
        Me.optBackupV6Only.TabIndex = 1
        Me.optBackupV6Only.TabStop = True
        Me.optBackupV6Only.Text = "I would like to back up just the SELRABEX Software Suite Data"
        Me.optBackupV6Only.UseVisualStyleBackColor = True
        '
        'lblWhat
        '
        Me.lblWhat.AutoSize = True
        Me.lblWhat.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWhat.Location = New System.Drawing.Point(8, 11)
        Me.lblWhat.Name = "lblWhat"
        Me.lblWhat.Size = New System.Drawing.Size(217, 18)
        Me.lblWhat.TabIndex = 0
        Me.lblWhat.Text = "What would you like to backup?"
        '
        'tabWhere
        '
        Me.tabWhere.Controls.Add(Me.Label1)
        Me.tabWhere.Controls.Add(Me.Label5)
        Me.tabWhere.Controls.Add(Me.cmdBrowseRemoteDir)
        Me.tabWhere.Controls.Add(Me.txtRemoteDir)
        Me.tabWhere.Controls.Add(Me.ckAppend)
        Me.tabWhere.Controls.Add(Me.ckBackuptoMultipleFiles)
        Me.tabWhere.Controls.Add(Me.lblBackupFileName)
        Me.tabWhere.Controls.Add(Me.lblBackupFolder)
        Me.tabWhere.Controls.Add(Me.cboFileName1)
        Me.tabWhere.Controls.Add(Me.lblExampleBackupFileName)
        Me.tabWhere.Controls.Add(Me.cboFileName4)
        Me.tabWhere.Controls.Add(Me.txtFullPath)
        Me.tabWhere.Controls.Add(Me.cboFileName5)
        Me.tabWhere.Controls.Add(Me.cboFileName2)
        Me.tabWhere.Controls.Add(Me.cboFileName3)
        Me.tabWhere.Controls.Add(Me.cboFileName6)
        Me.tabWhere.Controls.Add(Me.Label30)
        Me.tabWhere.Controls.Add(Me.lblWhere)
        Me.tabWhere.Controls.Add(Me.tvwFiles)
        Me.tabWhere.Location = New System.Drawing.Point(4, 22)
        Me.tabWhere.Name = "tabWhere"
        Me.tabWhere.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWhere.Size = New System.Drawing.Size(502, 387)
        Me.tabWhere.TabIndex = 1
        Me.tabWhere.Text = "Where"
        Me.tabWhere.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 335)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 13)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Backup Folder from this machine"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.LightYellow
        Me.Label5.Location = New System.Drawing.Point(186, 355)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(303, 29)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "Note: This folder must be visible from the machine where the backup is running fr" & _
            "om in order to use Compress, Copy, or Maintain"
        '
        'cmdBrowseRemoteDir
        '
        Me.cmdBrowseRemoteDir.Location = New System.Drawing.Point(456, 332)
        Me.cmdBrowseRemoteDir.Name = "cmdBrowseRemoteDir"
        Me.cmdBrowseRemoteDir.Size = New System.Drawing.Size(25, 20)
        Me.cmdBrowseRemoteDir.TabIndex = 57
        Me.cmdBrowseRemoteDir.Text = "..."
        Me.cmdBrowseRemoteDir.UseVisualStyleBackColor = True
        '
        'txtRemoteDir
        '
        Me.txtRemoteDir.Location = New System.Drawing.Point(186, 332)
        Me.txtRemoteDir.Name = "txtRemoteDir"
        Me.txtRemoteDir.Size = New System.Drawing.Size(270, 20)
        Me.txtRemoteDir.TabIndex = 10
        '
        'ckAppend
        '
        Me.ckAppend.AutoSize = True
        Me.ckAppend.Location = New System.Drawing.Point(186, 291)
        Me.ckAppend.Name = "ckAppend"
        Me.ckAppend.Size = New System.Drawing.Size(215, 17)
        Me.ckAppend.TabIndex = 9
        Me.ckAppend.Text = "Append backups if the file already exists"
        Me.ckAppend.UseVisualStyleBackColor = True
        '
        'ckBackuptoMultipleFiles
        '
        Me.ckBackuptoMultipleFiles.AutoSize = True
        Me.ckBackuptoMultipleFiles.Location = New System.Drawing.Point(186, 231)
        Me.ckBackuptoMultipleFiles.Name = "ckBackuptoMultipleFiles"
        Me.ckBackuptoMultipleFiles.Size = New System.Drawing.Size(217, 17)
        Me.ckBackuptoMultipleFiles.TabIndex = 2
        Me.ckBackuptoMultipleFiles.Text = "Create a Backup File for Each Database"
        Me.ckBackuptoMultipleFiles.UseVisualStyleBackColor = True
        '
        'lblBackupFileName
        '
        Me.lblBackupFileName.AutoSize = True
        Me.lblBackupFileName.Location = New System.Drawing.Point(19, 246)
        Me.lblBackupFileName.Name = "lblBackupFileName"
        Me.lblBackupFileName.Size = New System.Drawing.Size(94, 13)
        Me.lblBackupFileName.TabIndex = 38
        Me.lblBackupFileName.Text = "Backup File Name"
        '
        'lblBackupFolder
        '
        Me.lblBackupFolder.AutoSize = True
        Me.lblBackupFolder.Location = New System.Drawing.Point(19, 208)
        Me.lblBackupFolder.Name = "lblBackupFolder"
        Me.lblBackupFolder.Size = New System.Drawing.Size(143, 13)
        Me.lblBackupFolder.TabIndex = 37
        Me.lblBackupFolder.Text = "Backup Folder on the Server"
        '
        'cboFileName1
        '
        Me.cboFileName1.FormattingEnabled = True
        Me.cboFileName1.Items.AddRange(New Object() {"[DatabaseName]", "[Date]", "[DateAndTime]", "[Instance]", "[PCName]", "[Server_Instance]", "[ServerName]", "[Time]", "[User]"})
        Me.cboFileName1.Location = New System.Drawing.Point(40, 262)
        Me.cboFileName1.Name = "cboFileName1"
        Me.cboFileName1.Size = New System.Drawing.Size(105, 21)
        Me.cboFileName1.TabIndex = 3
        Me.cboFileName1.Text = "[Instance]"
        '
        'lblExampleBackupFileName
        '
        Me.lblExampleBackupFileName.BackColor = System.Drawing.Color.Moccasin
        Me.lblExampleBackupFileName.Location = New System.Drawing.Point(183, 310)
        Me.lblExampleBackupFileName.Name = "lblExampleBackupFileName"
        Me.lblExampleBackupFileName.Size = New System.Drawing.Size(299, 13)
        Me.lblExampleBackupFileName.TabIndex = 35
        Me.lblExampleBackupFileName.Text = "LytecMD_DrSmithMD_20130107_15-15.bak"
        '
        'cboFileName4
        '
        Me.cboFileName4.FormattingEnabled = True
        Me.cboFileName4.Items.AddRange(New Object() {"_", "-", "^", "+"})
        Me.cboFileName4.Location = New System.Drawing.Point(295, 262)
        Me.cboFileName4.Name = "cboFileName4"
        Me.cboFileName4.Size = New System.Drawing.Size(33, 21)
        Me.cboFileName4.TabIndex = 6
        Me.cboFileName4.Text = "_"
        '
        'txtFullPath
        '
        Me.txtFullPath.Location = New System.Drawing.Point(186, 205)
        Me.txtFullPath.Name = "txtFullPath"
        Me.txtFullPath.Size = New System.Drawing.Size(310, 20)
        Me.txtFullPath.TabIndex = 1
        '
        'cboFileName5
        '
        Me.cboFileName5.FormattingEnabled = True
        Me.cboFileName5.Items.AddRange(New Object() {"[DatabaseName]", "[Date]", "[DateAndTime]", "[Instance]", "[PCName]", "[Server_Instance]", "[ServerName]", "[Time]", "[User]"})
        Me.cboFileName5.Location = New System.Drawing.Point(330, 262)
        Me.cboFileName5.Name = "cboFileName5"
        Me.cboFileName5.Size = New System.Drawing.Size(105, 21)
        Me.cboFileName5.TabIndex = 7
        Me.cboFileName5.Text = "[DateAndTime]"
        '
        'cboFileName2
        '
        Me.cboFileName2.FormattingEnabled = True
        Me.cboFileName2.Items.AddRange(New Object() {"_", "-", "^", "+"})
        Me.cboFileName2.Location = New System.Drawing.Point(149, 262)
        Me.cboFileName2.Name = "cboFileName2"
        Me.cboFileName2.Size = New System.Drawing.Size(33, 21)
        Me.cboFileName2.TabIndex = 4
        Me.cboFileName2.Text = "_"
        '
        'cboFileName3
        '
        Me.cboFileName3.FormattingEnabled = True
        Me.cboFileName3.Items.AddRange(New Object() {"[DatabaseName]", "[Date]", "[DateAndTime]", "[Instance]", "[PCName]", "[Server_Instance]", "[ServerName]", "[Time]", "[User]"})
        Me.cboFileName3.Location = New System.Drawing.Point(186, 262)
        Me.cboFileName3.Name = "cboFileName3"
        Me.cboFileName3.Size = New System.Drawing.Size(105, 21)
        Me.cboFileName3.TabIndex = 5
        Me.cboFileName3.Text = "[DatabaseName]"
        '
        'cboFileName6
        '
        Me.cboFileName6.FormattingEnabled = True
        Me.cboFileName6.Items.AddRange(New Object() {".bak", ".backup", ".sqlbak"})
        Me.cboFileName6.Location = New System.Drawing.Point(438, 262)
        Me.cboFileName6.Name = "cboFileName6"
        Me.cboFileName6.Size = New System.Drawing.Size(51, 21)
        Me.cboFileName6.TabIndex = 8
        Me.cboFileName6.Text = ".bak"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(19, 310)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(134, 13)
        Me.Label30.TabIndex = 32
        Me.Label30.Text = "Example backup file name:"
        '
        'lblWhere
        '
        Me.lblWhere.AutoSize = True
        Me.lblWhere.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWhere.Location = New System.Drawing.Point(8, 13)
        Me.lblWhere.Name = "lblWhere"
        Me.lblWhere.Size = New System.Drawing.Size(383, 18)
        Me.lblWhere.TabIndex = 4
        Me.lblWhere.Text = "Where would you like the server to put the backup file(s)?"
        '
        'tvwFiles
        '
        Me.tvwFiles.ImageIndex = 0
        Me.tvwFiles.ImageList = Me.imgstvwFiles
        Me.tvwFiles.Location = New System.Drawing.Point(22, 34)
        Me.tvwFiles.Name = "tvwFiles"
        Me.tvwFiles.SelectedImageIndex = 1
        Me.tvwFiles.Size = New System.Drawing.Size(474, 165)
        Me.tvwFiles.TabIndex = 0
        '
        'imgstvwFiles
        '
        Me.imgstvwFiles.ImageStream = CType(resources.GetObject("imgstvwFiles.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgstvwFiles.TransparentColor = System.Drawing.Color.Transparent
        Me.imgstvwFiles.Images.SetKeyName(0, "closed-folder-icon.png")
        Me.imgstvwFiles.Images.SetKeyName(1, "opened-folder-icon.png")
        Me.imgstvwFiles.Images.SetKeyName(2, "Hard-Drive-icon.png")
        '
        'tabWhen
        '
        Me.tabWhen.Controls.Add(Me.txtTaskCPUName)
        Me.tabWhen.Controls.Add(Me.ckSchedule)
        Me.tabWhen.Controls.Add(Me.gbTaskStartsOn)
        Me.tabWhen.Controls.Add(Me.gbTaskRunOptions)
        Me.tabWhen.Controls.Add(Me.gbTaskOccurranceDetail)
        Me.tabWhen.Controls.Add(Me.gbTaskOccurs)
        Me.tabWhen.Location = New System.Drawing.Point(4, 22)
        Me.tabWhen.Name = "tabWhen"
        Me.tabWhen.Size = New System.Drawing.Size(502, 387)
        Me.tabWhen.TabIndex = 2
        Me.tabWhen.Text = "When"
        Me.tabWhen.UseVisualStyleBackColor = True
        '
        'txtTaskCPUName
        '
        Me.txtTaskCPUName.Enabled = False
        Me.txtTaskCPUName.Location = New System.Drawing.Point(356, 14)
        Me.txtTaskCPUName.Name = "txtTaskCPUName"
        Me.txtTaskCPUName.Size = New System.Drawing.Size(135, 20)
        Me.txtTaskCPUName.TabIndex = 1
        '
        'ckSchedule
        '
        Me.ckSchedule.AutoSize = True
        Me.ckSchedule.Location = New System.Drawing.Point(13, 14)
        Me.ckSchedule.Name = "ckSchedule"
        Me.ckSchedule.Size = New System.Drawing.Size(342, 17)
        Me.ckSchedule.TabIndex = 0
        Me.ckSchedule.Text = "Schedule this Backup Job to Run Later on the following computer: "
        Me.ckSchedule.UseVisualStyleBackColor = True
        '
        'gbTaskStartsOn
        '
        Me.gbTaskStartsOn.Controls.Add(Me.tmStart)
        Me.gbTaskStartsOn.Controls.Add(Me.lblTaskEndsOn)
        Me.gbTaskStartsOn.Controls.Add(Me.lblTaskStartsOn)
        Me.gbTaskStartsOn.Controls.Add(Me.cmdPickDate2)
        Me.gbTaskStartsOn.Controls.Add(Me.txtTaskEndsOn)
        Me.gbTaskStartsOn.Controls.Add(Me.cmdPickDate1)
        Me.gbTaskStartsOn.Controls.Add(Me.txtTaskStartDate)
        Me.gbTaskStartsOn.Enabled = False
        Me.gbTaskStartsOn.Location = New System.Drawing.Point(29, 111)
        Me.gbTaskStartsOn.Name = "gbTaskStartsOn"
        Me.gbTaskStartsOn.Size = New System.Drawing.Size(462, 51)
        Me.gbTaskStartsOn.TabIndex = 3
        Me.gbTaskStartsOn.TabStop = False
        Me.gbTaskStartsOn.Text = "Starts On"
        '
        'tmStart
        '
        Me.tmStart.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.tmStart.Location = New System.Drawing.Point(173, 17)
        Me.tmStart.Name = "tmStart"
        Me.tmStart.Size = New System.Drawing.Size(90, 20)
        Me.tmStart.TabIndex = 1
        '
        'lblTaskEndsOn
        '
        Me.lblTaskEndsOn.AutoSize = True
        Me.lblTaskEndsOn.Location = New System.Drawing.Point(265, 21)
        Me.lblTaskEndsOn.Name = "lblTaskEndsOn"
        Me.lblTaskEndsOn.Size = New System.Drawing.Size(94, 13)
        Me.lblTaskEndsOn.TabIndex = 5
        Me.lblTaskEndsOn.Text = "Ends On (optional)"
        '
        'lblTaskStartsOn
        '
        Me.lblTaskStartsOn.AutoSize = True
        Me.lblTaskStartsOn.Location = New System.Drawing.Point(21, 18)
        Me.lblTaskStartsOn.Name = "lblTaskStartsOn"
        Me.lblTaskStartsOn.Size = New System.Drawing.Size(49, 13)
        Me.lblTaskStartsOn.TabIndex = 4
        Me.lblTaskStartsOn.Text = "Starts on"
        '
        'cmdPickDate2
        '
        Me.cmdPickDate2.Image = My.Resources.Resources.calendar
        Me.cmdPickDate2.Location = New System.Drawing.Point(432, 17)
        Me.cmdPickDate2.Name = "cmdPickDate2"
        Me.cmdPickDate2.Size = New System.Drawing.Size(25, 20)
        Me.cmdPickDate2.TabIndex = 3
        Me.cmdPickDate2.UseVisualStyleBackColor = True
        '
        'txtTaskEndsOn
        '
        Me.txtTaskEndsOn.Location = New System.Drawing.Point(365, 18)
        Me.txtTaskEndsOn.Mask = "00/00/0000"
        Me.txtTaskEndsOn.Name = "txtTaskEndsOn"
        Me.txtTaskEndsOn.Size = New System.Drawing.Size(68, 20)
        Me.txtTaskEndsOn.TabIndex = 2
        Me.txtTaskEndsOn.ValidatingType = GetType(Date)
        '
        'cmdPickDate1
        '
        Me.cmdPickDate1.Image = My.Resources.Resources.calendar
        Me.cmdPickDate1.Location = New System.Drawing.Point(138, 16)
        Me.cmdPickDate1.Name = "cmdPickDate1"
        Me.cmdPickDate1.Size = New System.Drawing.Size(25, 20)
        Me.cmdPickDate1.TabIndex = 1
        Me.cmdPickDate1.UseVisualStyleBackColor = True
        '
        'txtTaskStartDate
        '
        Me.txtTaskStartDate.Location = New System.Drawing.Point(71, 17)
        Me.txtTaskStartDate.Mask = "00/00/0000"
        Me.txtTaskStartDate.Name = "txtTaskStartDate"
        Me.txtTaskStartDate.Size = New System.Drawing.Size(68, 20)
        Me.txtTaskStartDate.TabIndex = 0
        Me.txtTaskStartDate.ValidatingType = GetType(Date)
        '
        'gbTaskRunOptions
        '
        Me.gbTaskRunOptions.Controls.Add(Me.Label37)
        Me.gbTaskRunOptions.Controls.Add(Me.txtSTPassword)
        Me.gbTaskRunOptions.Controls.Add(Me.txtSTUserName)
        Me.gbTaskRunOptions.Controls.Add(Me.optRunUsingCredentials)
        Me.gbTaskRunOptions.Controls.Add(Me.optRunIfLoggedIn)
        Me.gbTaskRunOptions.Enabled = False
        Me.gbTaskRunOptions.Location = New System.Drawing.Point(29, 37)
        Me.gbTaskRunOptions.Name = "gbTaskRunOptions"
        Me.gbTaskRunOptions.Size = New System.Drawing.Size(462, 68)
        Me.gbTaskRunOptions.TabIndex = 2
        Me.gbTaskRunOptions.TabStop = False
        Me.gbTaskRunOptions.Text = "Run Scheduled Task"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(229, 42)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(73, 13)
        Me.Label37.TabIndex = 5
        Me.Label37.Text = "and password"
        Me.Label37.Visible = False
        '
        'txtSTPassword
        '
        Me.txtSTPassword.Location = New System.Drawing.Point(308, 40)
        Me.txtSTPassword.Name = "txtSTPassword"
        Me.txtSTPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSTPassword.Size = New System.Drawing.Size(93, 20)
        Me.txtSTPassword.TabIndex = 3
        Me.txtSTPassword.Visible = False
        '
        'txtSTUserName
        '
        Me.txtSTUserName.Location = New System.Drawing.Point(130, 39)
        Me.txtSTUserName.Name = "txtSTUserName"
        Me.txtSTUserName.Size = New System.Drawing.Size(93, 20)
        Me.txtSTUserName.TabIndex = 2
        Me.txtSTUserName.Visible = False
        '
        'optRunUsingCredentials
        '
        Me.optRunUsingCredentials.AutoSize = True
        Me.optRunUsingCredentials.Location = New System.Drawing.Point(16, 40)
        Me.optRunUsingCredentials.Name = "optRunUsingCredentials"
        Me.optRunUsingCredentials.Size = New System.Drawing.Size(108, 17)
        Me.optRunUsingCredentials.TabIndex = 1
        Me.optRunUsingCredentials.Text = "Using User Name"
        Me.optRunUsingCredentials.UseVisualStyleBackColor = True
        Me.optRunUsingCredentials.Visible = False
        '
        'optRunIfLoggedIn
        '
        Me.optRunIfLoggedIn.AutoSize = True
        Me.optRunIfLoggedIn.Checked = True
        Me.optRunIfLoggedIn.Location = New System.Drawing.Point(16, 19)
        Me.optRunIfLoggedIn.Name = "optRunIfLoggedIn"
        Me.optRunIfLoggedIn.Size = New System.Drawing.Size(105, 17)
        Me.optRunIfLoggedIn.TabIndex = 0
        Me.optRunIfLoggedIn.TabStop = True
        Me.optRunIfLoggedIn.Text = "Only if Logged In"
        Me.optRunIfLoggedIn.UseVisualStyleBackColor = True
        '
        'gbTaskOccurranceDetail
        '
        Me.gbTaskOccurranceDetail.Controls.Add(Me.pnlOnce)
        Me.gbTaskOccurranceDetail.Controls.Add(Me.pnlMonthly)
        Me.gbTaskOccurranceDetail.Controls.Add(Me.pnlDaily)
        Me.gbTaskOccurranceDetail.Controls.Add(Me.pnlWeekly)
        Me.gbTaskOccurranceDetail.Enabled = False
        Me.gbTaskOccurranceDetail.Location = New System.Drawing.Point(29, 229)
        Me.gbTaskOccurranceDetail.Name = "gbTaskOccurranceDetail"
        Me.gbTaskOccurranceDetail.Size = New System.Drawing.Size(462, 127)
        Me.gbTaskOccurranceDetail.TabIndex = 5
        Me.gbTaskOccurranceDetail.TabStop = False
        Me.gbTaskOccurranceDetail.Text = "Details"
        '
        'pnlOnce
        '
        Me.pnlOnce.Controls.Add(Me.lblOccursOnce)
        Me.pnlOnce.Location = New System.Drawing.Point(-1333, 20)
        Me.pnlOnce.Name = "pnlOnce"
        Me.pnlOnce.Size = New System.Drawing.Size(442, 98)
        Me.pnlOnce.TabIndex = 4
        '
        'lblOccursOnce
        '
        Me.lblOccursOnce.AutoSize = True
        Me.lblOccursOnce.Location = New System.Drawing.Point(23, 11)
        Me.lblOccursOnce.Name = "lblOccursOnce"
        Me.lblOccursOnce.Size = New System.Drawing.Size(150, 13)
        Me.lblOccursOnce.TabIndex = 0
        Me.lblOccursOnce.Text = "This is a one time appointment"
        '
        'pnlMonthly
        '
        Me.pnlMonthly.Controls.Add(Me.cmdLookupMonthlyMonths)
        Me.pnlMonthly.Controls.Add(Me.cmdLookupMonthlyDays)
        Me.pnlMonthly.Controls.Add(Me.cmdLookupMonthlyWeekdays)
        Me.pnlMonthly.Controls.Add(Me.cmdLookupMonthlyWeeknumber)
        Me.pnlMonthly.Controls.Add(Me.txtMonthlyWeekdays)
        Me.pnlMonthly.Controls.Add(Me.txtMonthlyWeeks)
        Me.pnlMonthly.Controls.Add(Me.txtMonthlyDays)
        Me.pnlMonthly.Controls.Add(Me.txtMonthlyMonths)
        Me.pnlMonthly.Controls.Add(Me.optMonthOnDayOfWeek)
        Me.pnlMonthly.Controls.Add(Me.optMonthOnDayOfMonth)
        Me.pnlMonthly.Controls.Add(Me.Label8)
        Me.pnlMonthly.Location = New System.Drawing.Point(-1333, 17)
        Me.pnlMonthly.Name = "pnlMonthly"
        Me.pnlMonthly.Size = New System.Drawing.Size(442, 104)
        Me.pnlMonthly.TabIndex = 2
        '
        'cmdLookupMonthlyMonths
        '
        Me.cmdLookupMonthlyMonths.Image = My.Resources.Resources.lookup
        Me.cmdLookupMonthlyMonths.Location = New System.Drawing.Point(388, 9)
        Me.cmdLookupMonthlyMonths.Name = "cmdLookupMonthlyMonths"
        Me.cmdLookupMonthlyMonths.Size = New System.Drawing.Size(25, 20)
        Me.cmdLookupMonthlyMonths.TabIndex = 19
        Me.cmdLookupMonthlyMonths.UseVisualStyleBackColor = True
        '
        'cmdLookupMonthlyDays
        '
        Me.cmdLookupMonthlyDays.Image = CType(resources.GetObject("cmdLookupMonthlyDays.Image"), System.Drawing.Image)
        Me.cmdLookupMonthlyDays.Location = New System.Drawing.Point(388, 36)
        Me.cmdLookupMonthlyDays.Name = "cmdLookupMonthlyDays"
        Me.cmdLookupMonthlyDays.Size = New System.Drawing.Size(25, 20)
        Me.cmdLookupMonthlyDays.TabIndex = 18
        Me.cmdLookupMonthlyDays.UseVisualStyleBackColor = True
        '
        'cmdLookupMonthlyWeekdays
        '
        Me.cmdLookupMonthlyWeekdays.Image = CType(resources.GetObject("cmdLookupMonthlyWeekdays.Image"), System.Drawing.Image)
        Me.cmdLookupMonthlyWeekdays.Location = New System.Drawing.Point(388, 61)
        Me.cmdLookupMonthlyWeekdays.Name = "cmdLookupMonthlyWeekdays"
        Me.cmdLookupMonthlyWeekdays.Size = New System.Drawing.Size(25, 20)
        Me.cmdLookupMonthlyWeekdays.TabIndex = 17
        Me.cmdLookupMonthlyWeekdays.UseVisualStyleBackColor = True
        '
        'cmdLookupMonthlyWeeknumber
        '
        Me.cmdLookupMonthlyWeeknumber.Image = CType(resources.GetObject("cmdLookupMonthlyWeeknumber.Image"), System.Drawing.Image)
        Me.cmdLookupMonthlyWeeknumber.Location = New System.Drawing.Point(212, 62)
        Me.cmdLookupMonthlyWeeknumber.Name = "cmdLookupMonthlyWeeknumber"
        Me.cmdLookupMonthlyWeeknumber.Size = New System.Drawing.Size(25, 20)
        Me.cmdLookupMonthlyWeeknumber.TabIndex = 16
        Me.cmdLookupMonthlyWeeknumber.UseVisualStyleBackColor = True
        '
        'txtMonthlyWeekdays
        '
        Me.txtMonthlyWeekdays.Enabled = False
        Me.txtMonthlyWeekdays.Location = New System.Drawing.Point(263, 61)
        Me.txtMonthlyWeekdays.Name = "txtMonthlyWeekdays"
        Me.txtMonthlyWeekdays.Size = New System.Drawing.Size(127, 20)
        Me.txtMonthlyWeekdays.TabIndex = 15
        Me.txtMonthlyWeekdays.Tag = "Sunday, Monday, Tuesday, Wednesday, Thursday, Friday, Saturday"
        '
        'txtMonthlyWeeks
        '
        Me.txtMonthlyWeeks.Enabled = False
        Me.txtMonthlyWeeks.Location = New System.Drawing.Point(86, 62)
        Me.txtMonthlyWeeks.Name = "txtMonthlyWeeks"
        Me.txtMonthlyWeeks.Size = New System.Drawing.Size(127, 20)
        Me.txtMonthlyWeeks.TabIndex = 14
        Me.txtMonthlyWeeks.Tag = "First, Second, Third, Fourth, Fifth"
        '
        'txtMonthlyDays
        '
        Me.txtMonthlyDays.Enabled = False
        Me.txtMonthlyDays.Location = New System.Drawing.Point(86, 36)
        Me.txtMonthlyDays.Name = "txtMonthlyDays"
        Me.txtMonthlyDays.Size = New System.Drawing.Size(304, 20)
        Me.txtMonthlyDays.TabIndex = 13
        Me.txtMonthlyDays.Tag = "1st, 2nd, 3rd, 4th, 5th, 6th, 7th, 8th, 9th, 10th, 11th, 12th, 13th, 14th, 15th, " & _
            "16th, 17th, 18th, 19th, 20th, 21st, 22nd, 23rd, 24th, 25th, 26th, 27th, 28th, 2" & _
            "9th, 30th, 31st"
        '
        'txtMonthlyMonths
        '
        Me.txtMonthlyMonths.Enabled = False
        Me.txtMonthlyMonths.Location = New System.Drawing.Point(86, 9)
        Me.txtMonthlyMonths.Name = "txtMonthlyMonths"
        Me.txtMonthlyMonths.Size = New System.Drawing.Size(304, 20)
        Me.txtMonthlyMonths.TabIndex = 12
        Me.txtMonthlyMonths.Tag = "All Months, January, February, March, April, May, June, July, August, September, " & _
            "October, November, December"
        '
        'optMonthOnDayOfWeek
        '
        Me.optMonthOnDayOfWeek.AutoSize = True
        Me.optMonthOnDayOfWeek.Location = New System.Drawing.Point(20, 65)
        Me.optMonthOnDayOfWeek.Name = "optMonthOnDayOfWeek"
        Me.optMonthOnDayOfWeek.Size = New System.Drawing.Size(39, 17)
        Me.optMonthOnDayOfWeek.TabIndex = 11
        Me.optMonthOnDayOfWeek.TabStop = True
        Me.optMonthOnDayOfWeek.Text = "On"
        Me.optMonthOnDayOfWeek.UseVisualStyleBackColor = True
        '
        'optMonthOnDayOfMonth
        '
        Me.optMonthOnDayOfMonth.AutoSize = True
        Me.optMonthOnDayOfMonth.Location = New System.Drawing.Point(21, 37)
        Me.optMonthOnDayOfMonth.Name = "optMonthOnDayOfMonth"
        Me.optMonthOnDayOfMonth.Size = New System.Drawing.Size(49, 17)
        Me.optMonthOnDayOfMonth.TabIndex = 10
        Me.optMonthOnDayOfMonth.TabStop = True
        Me.optMonthOnDayOfMonth.Text = "Days"
        Me.optMonthOnDayOfMonth.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Months"
        '
        'pnlDaily
        '
        Me.pnlDaily.Controls.Add(Me.optWeekdays)
        Me.pnlDaily.Controls.Add(Me.optDailyEvery)
        Me.pnlDaily.Controls.Add(Me.Label10)
        Me.pnlDaily.Controls.Add(Me.udDaily)
        Me.pnlDaily.Location = New System.Drawing.Point(-1333, 17)
        Me.pnlDaily.Name = "pnlDaily"
        Me.pnlDaily.Size = New System.Drawing.Size(446, 104)
        Me.pnlDaily.TabIndex = 1
        '
        'optWeekdays
        '
        Me.optWeekdays.AutoSize = True
        Me.optWeekdays.Location = New System.Drawing.Point(14, 33)
        Me.optWeekdays.Name = "optWeekdays"
        Me.optWeekdays.Size = New System.Drawing.Size(76, 17)
        Me.optWeekdays.TabIndex = 11
        Me.optWeekdays.Text = "Weekdays"
        Me.optWeekdays.UseVisualStyleBackColor = True
        '
        'optDailyEvery
        '
        Me.optDailyEvery.AutoSize = True
        Me.optDailyEvery.Checked = True
        Me.optDailyEvery.Location = New System.Drawing.Point(13, 8)
        Me.optDailyEvery.Name = "optDailyEvery"
        Me.optDailyEvery.Size = New System.Drawing.Size(78, 17)
        Me.optDailyEvery.TabIndex = 10
        Me.optDailyEvery.TabStop = True
        Me.optDailyEvery.Text = "Daily Every"
        Me.optDailyEvery.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(151, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Days"
        '
        'udDaily
        '
        Me.udDaily.Location = New System.Drawing.Point(97, 5)
        Me.udDaily.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udDaily.Name = "udDaily"
        Me.udDaily.Size = New System.Drawing.Size(48, 20)
        Me.udDaily.TabIndex = 8
        Me.udDaily.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'pnlWeekly
        '
        Me.pnlWeekly.Controls.Add(Me.lblWeeksOn)
        Me.pnlWeekly.Controls.Add(Me.udWeeks)
        Me.pnlWeekly.Controls.Add(Me.lblEveryWeek)
        Me.pnlWeekly.Controls.Add(Me.ckSaturday)
        Me.pnlWeekly.Controls.Add(Me.ckFriday)
        Me.pnlWeekly.Controls.Add(Me.ckThursday)
        Me.pnlWeekly.Controls.Add(Me.ckWednesday)
        Me.pnlWeekly.Controls.Add(Me.ckTuesday)
        Me.pnlWeekly.Controls.Add(Me.ckMonday)
        Me.pnlWeekly.Controls.Add(Me.ckSunday)
        Me.pnlWeekly.Location = New System.Drawing.Point(-1333, 19)
        Me.pnlWeekly.Name = "pnlWeekly"
        Me.pnlWeekly.Size = New System.Drawing.Size(446, 102)
        Me.pnlWeekly.TabIndex = 0
        '
        'lblWeeksOn
        '
        Me.lblWeeksOn.AutoSize = True
        Me.lblWeeksOn.Location = New System.Drawing.Point(138, 8)
        Me.lblWeeksOn.Name = "lblWeeksOn"
        Me.lblWeeksOn.Size = New System.Drawing.Size(58, 13)
        Me.lblWeeksOn.TabIndex = 9
        Me.lblWeeksOn.Text = "Weeks On"
        '
        'udWeeks
        '
        Me.udWeeks.Location = New System.Drawing.Point(72, 6)
        Me.udWeeks.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udWeeks.Name = "udWeeks"
        Me.udWeeks.Size = New System.Drawing.Size(48, 20)
        Me.udWeeks.TabIndex = 8
        Me.udWeeks.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblEveryWeek
        '
        Me.lblEveryWeek.AutoSize = True
        Me.lblEveryWeek.Location = New System.Drawing.Point(14, 8)
        Me.lblEveryWeek.Name = "lblEveryWeek"
        Me.lblEveryWeek.Size = New System.Drawing.Size(34, 13)
        Me.lblEveryWeek.TabIndex = 7
        Me.lblEveryWeek.Text = "Every"
        '
        'ckSaturday
        '
        Me.ckSaturday.AutoSize = True
        Me.ckSaturday.Location = New System.Drawing.Point(17, 61)
        Me.ckSaturday.Name = "ckSaturday"
        Me.ckSaturday.Size = New System.Drawing.Size(68, 17)
        Me.ckSaturday.TabIndex = 6
        Me.ckSaturday.Text = "Saturday"
        Me.ckSaturday.UseVisualStyleBackColor = True
        '
        'ckFriday
        '
        Me.ckFriday.AutoSize = True
        Me.ckFriday.Location = New System.Drawing.Point(325, 34)
        Me.ckFriday.Name = "ckFriday"
        Me.ckFriday.Size = New System.Drawing.Size(54, 17)
        Me.ckFriday.TabIndex = 5
        Me.ckFriday.Text = "Friday"
        Me.ckFriday.UseVisualStyleBackColor = True
        '
        'ckThursday
        '
        Me.ckThursday.AutoSize = True
        Me.ckThursday.Location = New System.Drawing.Point(249, 35)
        Me.ckThursday.Name = "ckThursday"
        Me.ckThursday.Size = New System.Drawing.Size(70, 17)
        Me.ckThursday.TabIndex = 4
        Me.ckThursday.Text = "Thursday"
        Me.ckThursday.UseVisualStyleBackColor = True
        '
        'ckWednesday
        '
        Me.ckWednesday.AutoSize = True
        Me.ckWednesday.Location = New System.Drawing.Point(160, 36)
        Me.ckWednesday.Name = "ckWednesday"
        Me.ckWednesday.Size = New System.Drawing.Size(83, 17)
        Me.ckWednesday.TabIndex = 3
        Me.ckWednesday.Text = "Wednesday"
        Me.ckWednesday.UseVisualStyleBackColor = True
        '
        'ckTuesday
        '
        Me.ckTuesday.AutoSize = True
        Me.ckTuesday.Location = New System.Drawing.Point(87, 36)
        Me.ckTuesday.Name = "ckTuesday"
        Me.ckTuesday.Size = New System.Drawing.Size(67, 17)
        Me.ckTuesday.TabIndex = 2
        Me.ckTuesday.Text = "Tuesday"
        Me.ckTuesday.UseVisualStyleBackColor = True
        '
        'ckMonday
        '
        Me.ckMonday.AutoSize = True
        Me.ckMonday.Location = New System.Drawing.Point(17, 36)
        Me.ckMonday.Name = "ckMonday"
        Me.ckMonday.Size = New System.Drawing.Size(64, 17)
        Me.ckMonday.TabIndex = 1
        Me.ckMonday.Text = "Monday"
        Me.ckMonday.UseVisualStyleBackColor = True
        '
        'ckSunday
        '
        Me.ckSunday.AutoSize = True
        Me.ckSunday.Location = New System.Drawing.Point(87, 62)
        Me.ckSunday.Name = "ckSunday"
        Me.ckSunday.Size = New System.Drawing.Size(62, 17)
        Me.ckSunday.TabIndex = 0
        Me.ckSunday.Text = "Sunday"
        Me.ckSunday.UseVisualStyleBackColor = True
        '
        'gbTaskOccurs
        '
        Me.gbTaskOccurs.Controls.Add(Me.optOccursComputerStarts)
        Me.gbTaskOccurs.Controls.Add(Me.optOccursMonthly)
        Me.gbTaskOccurs.Controls.Add(Me.optOccursWeekly)
        Me.gbTaskOccurs.Controls.Add(Me.optOccursDaily)
        Me.gbTaskOccurs.Controls.Add(Me.optOccursOnce)
        Me.gbTaskOccurs.Enabled = False
        Me.gbTaskOccurs.Location = New System.Drawing.Point(29, 168)
        Me.gbTaskOccurs.Name = "gbTaskOccurs"
        Me.gbTaskOccurs.Size = New System.Drawing.Size(462, 54)
        Me.gbTaskOccurs.TabIndex = 4
        Me.gbTaskOccurs.TabStop = False
        Me.gbTaskOccurs.Text = "Occurs"
        '
        'optOccursComputerStarts
        '
        Me.optOccursComputerStarts.AutoSize = True
        Me.optOccursComputerStarts.Location = New System.Drawing.Point(302, 19)
        Me.optOccursComputerStarts.Name = "optOccursComputerStarts"
        Me.optOccursComputerStarts.Size = New System.Drawing.Size(150, 17)
        Me.optOccursComputerStarts.TabIndex = 2
        Me.optOccursComputerStarts.Text = "When the Computer Starts"
        Me.optOccursComputerStarts.UseVisualStyleBackColor = True
        Me.optOccursComputerStarts.Visible = False
        '
        'optOccursMonthly
        '
        Me.optOccursMonthly.AutoSize = True
        Me.optOccursMonthly.Location = New System.Drawing.Point(225, 19)
        Me.optOccursMonthly.Name = "optOccursMonthly"
        Me.optOccursMonthly.Size = New System.Drawing.Size(62, 17)
        Me.optOccursMonthly.TabIndex = 1
        Me.optOccursMonthly.Text = "Monthly"
        Me.optOccursMonthly.UseVisualStyleBackColor = True
        '
        'optOccursWeekly
        '
        Me.optOccursWeekly.AutoSize = True
        Me.optOccursWeekly.Location = New System.Drawing.Point(149, 19)
        Me.optOccursWeekly.Name = "optOccursWeekly"
        Me.optOccursWeekly.Size = New System.Drawing.Size(61, 17)
        Me.optOccursWeekly.TabIndex = 2
        Me.optOccursWeekly.Text = "Weekly"
        Me.optOccursWeekly.UseVisualStyleBackColor = True
        '
        'optOccursDaily
        '
        Me.optOccursDaily.AutoSize = True
        Me.optOccursDaily.Location = New System.Drawing.Point(82, 19)
        Me.optOccursDaily.Name = "optOccursDaily"
        Me.optOccursDaily.Size = New System.Drawing.Size(48, 17)
        Me.optOccursDaily.TabIndex = 0
        Me.optOccursDaily.Text = "Daily"
        Me.optOccursDaily.UseVisualStyleBackColor = True
        '
        'optOccursOnce
        '
        Me.optOccursOnce.AutoSize = True
        Me.optOccursOnce.Checked = True
        Me.optOccursOnce.Location = New System.Drawing.Point(16, 19)
        Me.optOccursOnce.Name = "optOccursOnce"
        Me.optOccursOnce.Size = New System.Drawing.Size(51, 17)
        Me.optOccursOnce.TabIndex = 0
        Me.optOccursOnce.TabStop = True
        Me.optOccursOnce.Text = "Once"
        Me.optOccursOnce.UseVisualStyleBackColor = True
        '
        'tabCompress
        '
        Me.tabCompress.Controls.Add(Me.ckCompressAppend)
        Me.tabCompress.Controls.Add(Me.lblConfirmPassword)
        Me.tabCompress.Controls.Add(Me.lblZipPassword)
        Me.tabCompress.Controls.Add(Me.txtCompressPassword2)
        Me.tabCompress.Controls.Add(Me.lblExampleZipFileName)
        Me.tabCompress.Controls.Add(Me.cboZipName4)
        Me.tabCompress.Controls.Add(Me.cboZipName2)
        Me.tabCompress.Controls.Add(Me.Label29)
        Me.tabCompress.Controls.Add(Me.cboZipName6)
        Me.tabCompress.Controls.Add(Me.cboZipName3)
        Me.tabCompress.Controls.Add(Me.cboZipName5)
        Me.tabCompress.Controls.Add(Me.cboZipName1)
        Me.tabCompress.Controls.Add(Me.ckCompressRemoveOriginalFiles)
        Me.tabCompress.Controls.Add(Me.ckCompressNameZipFile)
        Me.tabCompress.Controls.Add(Me.ckCompressEncryptZipFile)
        Me.tabCompress.Controls.Add(Me.txtCompressPassword)
        Me.tabCompress.Controls.Add(Me.optCompressSingleZipFile)
        Me.tabCompress.Controls.Add(Me.optCompressMultipleZipFile)
        Me.tabCompress.Controls.Add(Me.ckCompress)
        Me.tabCompress.Location = New System.Drawing.Point(4, 22)
        Me.tabCompress.Name = "tabCompress"
        Me.tabCompress.Size = New System.Drawing.Size(502, 387)
        Me.tabCompress.TabIndex = 3
        Me.tabCompress.Text = "Compress"
        Me.tabCompress.UseVisualStyleBackColor = True
        '
        'ckCompressAppend
        '
        Me.ckCompressAppend.AutoSize = True
        Me.ckCompressAppend.Location = New System.Drawing.Point(64, 350)
        Me.ckCompressAppend.Name = "ckCompressAppend"
        Me.ckCompressAppend.Size = New System.Drawing.Size(187, 17)
        Me.ckCompressAppend.TabIndex = 14
        Me.ckCompressAppend.Text = "Append if the zip file already exists"
        Me.ckCompressAppend.UseVisualStyleBackColor = True
        Me.ckCompressAppend.Visible = False
        '
        'lblConfirmPassword
        '
        Me.lblConfirmPassword.AutoSize = True
        Me.lblConfirmPassword.Location = New System.Drawing.Point(61, 189)
        Me.lblConfirmPassword.Name = "lblConfirmPassword"
        Me.lblConfirmPassword.Size = New System.Drawing.Size(91, 13)
        Me.lblConfirmPassword.TabIndex = 47
        Me.lblConfirmPassword.Text = "Confirm Password"
        '
        'lblZipPassword
        '
        Me.lblZipPassword.AutoSize = True
        Me.lblZipPassword.Enabled = False
        Me.lblZipPassword.Location = New System.Drawing.Point(61, 164)
        Me.lblZipPassword.Name = "lblZipPassword"
        Me.lblZipPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblZipPassword.TabIndex = 46
        Me.lblZipPassword.Text = "Password"
        '
        'txtCompressPassword2
        '
        Me.txtCompressPassword2.Enabled = False
        Me.txtCompressPassword2.Location = New System.Drawing.Point(167, 186)
        Me.txtCompressPassword2.Name = "txtCompressPassword2"
        Me.txtCompressPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCompressPassword2.Size = New System.Drawing.Size(119, 20)
        Me.txtCompressPassword2.TabIndex = 10
        '
        'lblExampleZipFileName
        '
        Me.lblExampleZipFileName.BackColor = System.Drawing.Color.Moccasin
        Me.lblExampleZipFileName.Location = New System.Drawing.Point(111, 102)
        Me.lblExampleZipFileName.Name = "lblExampleZipFileName"
        Me.lblExampleZipFileName.Size = New System.Drawing.Size(342, 13)
        Me.lblExampleZipFileName.TabIndex = 44
        Me.lblExampleZipFileName.Text = "LytecMD_DrSmithMD_20130107_15-15.zip"
        '
        'cboZipName4
        '
        Me.cboZipName4.Enabled = False
        Me.cboZipName4.FormattingEnabled = True
        Me.cboZipName4.Items.AddRange(New Object() {"_", "-", "^", "+"})
        Me.cboZipName4.Location = New System.Drawing.Point(290, 72)
        Me.cboZipName4.Name = "cboZipName4"
        Me.cboZipName4.Size = New System.Drawing.Size(33, 21)
        Me.cboZipName4.TabIndex = 5
        Me.cboZipName4.Text = "_"
        '
        'cboZipName2
        '
        Me.cboZipName2.Enabled = False
        Me.cboZipName2.FormattingEnabled = True
        Me.cboZipName2.Items.AddRange(New Object() {"_", "-", "^", "+"})
        Me.cboZipName2.Location = New System.Drawing.Point(146, 72)
        Me.cboZipName2.Name = "cboZipName2"
        Me.cboZipName2.Size = New System.Drawing.Size(33, 21)
        Me.cboZipName2.TabIndex = 3
        Me.cboZipName2.Text = "_"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(54, 102)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(47, 13)
        Me.Label29.TabIndex = 41
        Me.Label29.Text = "Example"
        '
        'cboZipName6
        '
        Me.cboZipName6.Enabled = False
        Me.cboZipName6.FormattingEnabled = True
        Me.cboZipName6.Items.AddRange(New Object() {".zip"})
        Me.cboZipName6.Location = New System.Drawing.Point(437, 72)
        Me.cboZipName6.Name = "cboZipName6"
        Me.cboZipName6.Size = New System.Drawing.Size(51, 21)
        Me.cboZipName6.TabIndex = 7
        Me.cboZipName6.Text = ".zip"
        '
        'cboZipName3
        '
        Me.cboZipName3.Enabled = False
        Me.cboZipName3.FormattingEnabled = True
        Me.cboZipName3.Items.AddRange(New Object() {"[DatabaseName]", "[Date]", "[DateAndTime]", "[Instance]", "[PCName]", "[Server_Instance]", "[ServerName]", "[Time]", "[User]"})
        Me.cboZipName3.Location = New System.Drawing.Point(182, 72)
        Me.cboZipName3.Name = "cboZipName3"
        Me.cboZipName3.Size = New System.Drawing.Size(105, 21)
        Me.cboZipName3.TabIndex = 4
        Me.cboZipName3.Text = "[DatabaseName]"
        '
        'cboZipName5
        '
        Me.cboZipName5.Enabled = False
        Me.cboZipName5.FormattingEnabled = True
        Me.cboZipName5.Items.AddRange(New Object() {"[DatabaseName]", "[Date]", "[DateAndTime]", "[Instance]", "[PCName]", "[Server_Instance]", "[ServerName]", "[Time]", "[User]"})
        Me.cboZipName5.Location = New System.Drawing.Point(327, 72)
        Me.cboZipName5.Name = "cboZipName5"
        Me.cboZipName5.Size = New System.Drawing.Size(105, 21)
        Me.cboZipName5.TabIndex = 6
        Me.cboZipName5.Text = "[DateAndTime]"
        '
        'cboZipName1
        '
        Me.cboZipName1.Enabled = False
        Me.cboZipName1.FormattingEnabled = True
        Me.cboZipName1.Items.AddRange(New Object() {"[DatabaseName]", "[Date]", "[DateAndTime]", "[Instance]", "[PCName]", "[Server_Instance]", "[ServerName]", "[Time]", "[User]"})
        Me.cboZipName1.Location = New System.Drawing.Point(36, 72)
        Me.cboZipName1.Name = "cboZipName1"
        Me.cboZipName1.Size = New System.Drawing.Size(105, 21)
        Me.cboZipName1.TabIndex = 2
        Me.cboZipName1.Text = "[Instance]"
        '
        'ckCompressRemoveOriginalFiles
        '
        Me.ckCompressRemoveOriginalFiles.AutoSize = True
        Me.ckCompressRemoveOriginalFiles.Enabled = False
        Me.ckCompressRemoveOriginalFiles.Location = New System.Drawing.Point(38, 218)
        Me.ckCompressRemoveOriginalFiles.Name = "ckCompressRemoveOriginalFiles"
        Me.ckCompressRemoveOriginalFiles.Size = New System.Drawing.Size(364, 17)
        Me.ckCompressRemoveOriginalFiles.TabIndex = 11
        Me.ckCompressRemoveOriginalFiles.Text = "Remove the original backup file(s) after compressing to save disk space"
        Me.ckCompressRemoveOriginalFiles.UseVisualStyleBackColor = True
        '
        'ckCompressNameZipFile
        '
        Me.ckCompressNameZipFile.AutoSize = True
        Me.ckCompressNameZipFile.Enabled = False
        Me.ckCompressNameZipFile.Location = New System.Drawing.Point(38, 41)
        Me.ckCompressNameZipFile.Name = "ckCompressNameZipFile"
        Me.ckCompressNameZipFile.Size = New System.Drawing.Size(304, 17)
        Me.ckCompressNameZipFile.TabIndex = 1
        Me.ckCompressNameZipFile.Text = "Name the zip file something different than the backup file(s)"
        Me.ckCompressNameZipFile.UseVisualStyleBackColor = True
        '
        'ckCompressEncryptZipFile
        '
        Me.ckCompressEncryptZipFile.AutoSize = True
        Me.ckCompressEncryptZipFile.Enabled = False
        Me.ckCompressEncryptZipFile.Location = New System.Drawing.Point(37, 142)
        Me.ckCompressEncryptZipFile.Name = "ckCompressEncryptZipFile"
        Me.ckCompressEncryptZipFile.Size = New System.Drawing.Size(128, 17)
        Me.ckCompressEncryptZipFile.TabIndex = 8
        Me.ckCompressEncryptZipFile.Text = "Encrypt the Zip file (s)"
        Me.ckCompressEncryptZipFile.UseVisualStyleBackColor = True
        '
        'txtCompressPassword
        '
        Me.txtCompressPassword.Enabled = False
        Me.txtCompressPassword.Location = New System.Drawing.Point(167, 160)
        Me.txtCompressPassword.Name = "txtCompressPassword"
        Me.txtCompressPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCompressPassword.Size = New System.Drawing.Size(119, 20)
        Me.txtCompressPassword.TabIndex = 9
        '
        'optCompressSingleZipFile
        '
        Me.optCompressSingleZipFile.AutoSize = True
        Me.optCompressSingleZipFile.Checked = True
        Me.optCompressSingleZipFile.Enabled = False
        Me.optCompressSingleZipFile.Location = New System.Drawing.Point(38, 307)
        Me.optCompressSingleZipFile.Name = "optCompressSingleZipFile"
        Me.optCompressSingleZipFile.Size = New System.Drawing.Size(333, 17)
        Me.optCompressSingleZipFile.TabIndex = 12
        Me.optCompressSingleZipFile.TabStop = True
        Me.optCompressSingleZipFile.Text = "I want all backup files combined into a single compressed (zip) file"
        Me.optCompressSingleZipFile.UseVisualStyleBackColor = True
        Me.optCompressSingleZipFile.Visible = False
        '
        'optCompressMultipleZipFile
        '
        Me.optCompressMultipleZipFile.AutoSize = True
        Me.optCompressMultipleZipFile.Enabled = False
        Me.optCompressMultipleZipFile.Location = New System.Drawing.Point(38, 332)
        Me.optCompressMultipleZipFile.Name = "optCompressMultipleZipFile"
        Me.optCompressMultipleZipFile.Size = New System.Drawing.Size(302, 17)
        Me.optCompressMultipleZipFile.TabIndex = 13
        Me.optCompressMultipleZipFile.Text = "I want each backup file to get it's own compressed (zip) file"
        Me.optCompressMultipleZipFile.UseVisualStyleBackColor = True
        Me.optCompressMultipleZipFile.Visible = False
        '
        'ckCompress
        '
        Me.ckCompress.AutoSize = True
        Me.ckCompress.Location = New System.Drawing.Point(21, 13)
        Me.ckCompress.Name = "ckCompress"
        Me.ckCompress.Size = New System.Drawing.Size(223, 17)
        Me.ckCompress.TabIndex = 0
        Me.ckCompress.Text = "I would like to compress the backup file(s)"
        Me.ckCompress.UseVisualStyleBackColor = True
        '
        'tabCopy
        '
        Me.tabCopy.Controls.Add(Me.lstFTPTest)
        Me.tabCopy.Controls.Add(Me.cmdCopyFolderBrowse)
        Me.tabCopy.Controls.Add(Me.cmdFTPTest)
        Me.tabCopy.Controls.Add(Me.ckFTP)
        Me.tabCopy.Controls.Add(Me.Label18)
        Me.tabCopy.Controls.Add(Me.cboFTPType)
        Me.tabCopy.Controls.Add(Me.Label34)
        Me.tabCopy.Controls.Add(Me.cboKeyAlgorithm)
        Me.tabCopy.Controls.Add(Me.lblKeyAlgorithm)
        Me.tabCopy.Controls.Add(Me.Label15)
        Me.tabCopy.Controls.Add(Me.txtFTPAddress)
        Me.tabCopy.Controls.Add(Me.Label16)
        Me.tabCopy.Controls.Add(Me.txtFTPUser)
        Me.tabCopy.Controls.Add(Me.Label17)
        Me.tabCopy.Controls.Add(Me.txtFTPPassword)
        Me.tabCopy.Controls.Add(Me.txtFTPUploadPath)
        Me.tabCopy.Controls.Add(Me.Label20)
        Me.tabCopy.Controls.Add(Me.txtFTPPort)
        Me.tabCopy.Controls.Add(Me.txtCopyFolderName)
        Me.tabCopy.Controls.Add(Me.ckCopyBackupToAlternateFolder)
        Me.tabCopy.Location = New System.Drawing.Point(4, 22)
        Me.tabCopy.Name = "tabCopy"
        Me.tabCopy.Size = New System.Drawing.Size(502, 387)
        Me.tabCopy.TabIndex = 4
        Me.tabCopy.Text = "Copy"
        Me.tabCopy.UseVisualStyleBackColor = True
        '
        'lstFTPTest
        '
        Me.lstFTPTest.Enabled = False
        Me.lstFTPTest.FormattingEnabled = True
        Me.lstFTPTest.Location = New System.Drawing.Point(83, 282)
        Me.lstFTPTest.Name = "lstFTPTest"
        Me.lstFTPTest.Size = New System.Drawing.Size(355, 82)
        Me.lstFTPTest.TabIndex = 12
        '
        'cmdCopyFolderBrowse
        '
        Me.cmdCopyFolderBrowse.Enabled = False
        Me.cmdCopyFolderBrowse.Location = New System.Drawing.Point(413, 41)
        Me.cmdCopyFolderBrowse.Name = "cmdCopyFolderBrowse"
        Me.cmdCopyFolderBrowse.Size = New System.Drawing.Size(25, 20)
        Me.cmdCopyFolderBrowse.TabIndex = 2
        Me.cmdCopyFolderBrowse.Text = "..."
        Me.cmdCopyFolderBrowse.UseVisualStyleBackColor = True
        '
        'cmdFTPTest
        '
        Me.cmdFTPTest.Enabled = False
        Me.cmdFTPTest.Location = New System.Drawing.Point(261, 225)
        Me.cmdFTPTest.Name = "cmdFTPTest"
        Me.cmdFTPTest.Size = New System.Drawing.Size(178, 20)
        Me.cmdFTPTest.TabIndex = 10
        Me.cmdFTPTest.Text = "Test Connection"
        Me.cmdFTPTest.UseVisualStyleBackColor = True
        '
        'ckFTP
        '
        Me.ckFTP.AutoSize = True
        Me.ckFTP.Location = New System.Drawing.Point(21, 119)
        Me.ckFTP.Name = "ckFTP"
        Me.ckFTP.Size = New System.Drawing.Size(330, 17)
        Me.ckFTP.TabIndex = 3
        Me.ckFTP.Text = "Upload a copy of the Backup file(s) to an offsite location via FTP"
        Me.ckFTP.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(353, 177)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(26, 13)
        Me.Label18.TabIndex = 49
        Me.Label18.Text = "Port"
        '
        'cboFTPType
        '
        Me.cboFTPType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFTPType.Enabled = False
        Me.cboFTPType.FormattingEnabled = True
        Me.cboFTPType.Items.AddRange(New Object() {"FTP", "SFTP", "FTPS"})
        Me.cboFTPType.Location = New System.Drawing.Point(147, 147)
        Me.cboFTPType.Name = "cboFTPType"
        Me.cboFTPType.Size = New System.Drawing.Size(92, 21)
        Me.cboFTPType.TabIndex = 4
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(71, 151)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 13)
        Me.Label34.TabIndex = 47
        Me.Label34.Text = "FTP Type"
        '
        'cboKeyAlgorithm
        '
        Me.cboKeyAlgorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKeyAlgorithm.Enabled = False
        Me.cboKeyAlgorithm.FormattingEnabled = True
        Me.cboKeyAlgorithm.Items.AddRange(New Object() {"Any (Default)", "DH Group 1 SHA", "DH Group 14 SHA", "DH Group Exchange SHA", "None"})
        Me.cboKeyAlgorithm.Location = New System.Drawing.Point(317, 146)
        Me.cboKeyAlgorithm.Name = "cboKeyAlgorithm"
        Me.cboKeyAlgorithm.Size = New System.Drawing.Size(125, 21)
        Me.cboKeyAlgorithm.TabIndex = 5
        '
        'lblKeyAlgorithm
        '
        Me.lblKeyAlgorithm.AutoSize = True
        Me.lblKeyAlgorithm.Location = New System.Drawing.Point(245, 150)
        Me.lblKeyAlgorithm.Name = "lblKeyAlgorithm"
        Me.lblKeyAlgorithm.Size = New System.Drawing.Size(71, 13)
        Me.lblKeyAlgorithm.TabIndex = 45
        Me.lblKeyAlgorithm.Text = "Key Algorithm"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(75, 176)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(68, 13)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "FTP Address"
        '
        'txtFTPAddress
        '
        Me.txtFTPAddress.Enabled = False
        Me.txtFTPAddress.Location = New System.Drawing.Point(147, 174)
        Me.txtFTPAddress.Name = "txtFTPAddress"
        Me.txtFTPAddress.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPAddress.TabIndex = 6
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(77, 202)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 13)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "User Name"
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Enabled = False
        Me.txtFTPUser.Location = New System.Drawing.Point(147, 200)
        Me.txtFTPUser.Name = "txtFTPUser"
        Me.txtFTPUser.Size = New System.Drawing.Size(104, 20)
        Me.txtFTPUser.TabIndex = 8
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(79, 230)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 13)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "Password"
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Enabled = False
        Me.txtFTPPassword.Location = New System.Drawing.Point(147, 226)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPPassword.Size = New System.Drawing.Size(104, 20)
        Me.txtFTPPassword.TabIndex = 9
        '
        'txtFTPUploadPath
        '
        Me.txtFTPUploadPath.Enabled = False
        Me.txtFTPUploadPath.Location = New System.Drawing.Point(261, 251)
        Me.txtFTPUploadPath.Name = "txtFTPUploadPath"
        Me.txtFTPUploadPath.Size = New System.Drawing.Size(178, 20)
        Me.txtFTPUploadPath.TabIndex = 11
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(75, 254)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(181, 13)
        Me.Label20.TabIndex = 43
        Me.Label20.Text = "Upload To the following remote path:"
        '
        'txtFTPPort
        '
        Me.txtFTPPort.Enabled = False
        Me.txtFTPPort.Location = New System.Drawing.Point(385, 173)
        Me.txtFTPPort.Name = "txtFTPPort"
        Me.txtFTPPort.Size = New System.Drawing.Size(57, 20)
        Me.txtFTPPort.TabIndex = 7
        '
        'txtCopyFolderName
        '
        Me.txtCopyFolderName.Enabled = False
        Me.txtCopyFolderName.Location = New System.Drawing.Point(97, 41)
        Me.txtCopyFolderName.Name = "txtCopyFolderName"
        Me.txtCopyFolderName.Size = New System.Drawing.Size(319, 20)
        Me.txtCopyFolderName.TabIndex = 1
        '
        'ckCopyBackupToAlternateFolder
        '
        Me.ckCopyBackupToAlternateFolder.AutoSize = True
        Me.ckCopyBackupToAlternateFolder.Location = New System.Drawing.Point(20, 18)
        Me.ckCopyBackupToAlternateFolder.Name = "ckCopyBackupToAlternateFolder"
        Me.ckCopyBackupToAlternateFolder.Size = New System.Drawing.Size(285, 17)
        Me.ckCopyBackupToAlternateFolder.TabIndex = 0
        Me.ckCopyBackupToAlternateFolder.Text = "Make a copy of the Backup file(s) to an alternate folder"
        Me.ckCopyBackupToAlternateFolder.UseVisualStyleBackColor = True
        '
        'tabNotify
        '
        Me.tabNotify.Controls.Add(Me.gbEmailMailToAddresses)
        Me.tabNotify.Controls.Add(Me.gbEmailSenderInfo)
        Me.tabNotify.Controls.Add(Me.gbEmailServerInfo)
        Me.tabNotify.Controls.Add(Me.ckNotify)
        Me.tabNotify.Location = New System.Drawing.Point(4, 22)
        Me.tabNotify.Name = "tabNotify"
        Me.tabNotify.Size = New System.Drawing.Size(502, 387)
        Me.tabNotify.TabIndex = 6
        Me.tabNotify.Text = "Notify"
        Me.tabNotify.UseVisualStyleBackColor = True
        '
        'gbEmailMailToAddresses
        '
        Me.gbEmailMailToAddresses.Controls.Add(Me.Label6)
        Me.gbEmailMailToAddresses.Controls.Add(Me.Label4)
        Me.gbEmailMailToAddresses.Controls.Add(Me.txtNotifyEmailsOnError)
        Me.gbEmailMailToAddresses.Controls.Add(Me.txtNotifyEmailTo)
        Me.gbEmailMailToAddresses.Controls.Add(Me.Label25)
        Me.gbEmailMailToAddresses.Enabled = False
        Me.gbEmailMailToAddresses.Location = New System.Drawing.Point(42, 246)
        Me.gbEmailMailToAddresses.Name = "gbEmailMailToAddresses"
        Me.gbEmailMailToAddresses.Size = New System.Drawing.Size(448, 103)
        Me.gbEmailMailToAddresses.TabIndex = 58
        Me.gbEmailMailToAddresses.TabStop = False
        Me.gbEmailMailToAddresses.Text = "Email Address(es) to Send The Notification To:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 13)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "Notify On Errors Only"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Notify On Every Run"
        '
        'txtNotifyEmailsOnError
        '
        Me.txtNotifyEmailsOnError.Location = New System.Drawing.Point(131, 65)
        Me.txtNotifyEmailsOnError.MaxLength = 250
        Me.txtNotifyEmailsOnError.Name = "txtNotifyEmailsOnError"
        Me.txtNotifyEmailsOnError.Size = New System.Drawing.Size(294, 20)
        Me.txtNotifyEmailsOnError.TabIndex = 1
        '
        'txtNotifyEmailTo
        '
        Me.txtNotifyEmailTo.Location = New System.Drawing.Point(131, 39)
        Me.txtNotifyEmailTo.MaxLength = 250
        Me.txtNotifyEmailTo.Name = "txtNotifyEmailTo"
        Me.txtNotifyEmailTo.Size = New System.Drawing.Size(294, 20)
        Me.txtNotifyEmailTo.TabIndex = 0
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.LightYellow
        Me.Label25.Location = New System.Drawing.Point(6, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(412, 16)
        Me.Label25.TabIndex = 57
        Me.Label25.Text = "Note: Multiple Email Addresses may be used if separated by a semicolon (;)"
        '
        'gbEmailSenderInfo
        '
        Me.gbEmailSenderInfo.Controls.Add(Me.Label11)
        Me.gbEmailSenderInfo.Controls.Add(Me.txtNotifyEmailSubject)
        Me.gbEmailSenderInfo.Controls.Add(Me.Label12)
        Me.gbEmailSenderInfo.Controls.Add(Me.txtNotifySender)
        Me.gbEmailSenderInfo.Enabled = False
        Me.gbEmailSenderInfo.Location = New System.Drawing.Point(44, 163)
        Me.gbEmailSenderInfo.Name = "gbEmailSenderInfo"
        Me.gbEmailSenderInfo.Size = New System.Drawing.Size(446, 77)
        Me.gbEmailSenderInfo.TabIndex = 56
        Me.gbEmailSenderInfo.TabStop = False
        Me.gbEmailSenderInfo.Text = "Message Information"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(18, 54)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Subject"
        '
        'txtNotifyEmailSubject
        '
        Me.txtNotifyEmailSubject.Location = New System.Drawing.Point(134, 51)
        Me.txtNotifyEmailSubject.Name = "txtNotifyEmailSubject"
        Me.txtNotifyEmailSubject.Size = New System.Drawing.Size(289, 20)
        Me.txtNotifyEmailSubject.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Sender Email Address"
        '
        'txtNotifySender
        '
        Me.txtNotifySender.Location = New System.Drawing.Point(134, 23)
        Me.txtNotifySender.Name = "txtNotifySender"
        Me.txtNotifySender.Size = New System.Drawing.Size(289, 20)
        Me.txtNotifySender.TabIndex = 0
        '
        'gbEmailServerInfo
        '
        Me.gbEmailServerInfo.Controls.Add(Me.cmdNotifyTestOutbound)
        Me.gbEmailServerInfo.Controls.Add(Me.Label14)
        Me.gbEmailServerInfo.Controls.Add(Me.txtNotifyPassword)
        Me.gbEmailServerInfo.Controls.Add(Me.Label21)
        Me.gbEmailServerInfo.Controls.Add(Me.txtNotifyUserName)
        Me.gbEmailServerInfo.Controls.Add(Me.Label23)
        Me.gbEmailServerInfo.Controls.Add(Me.txtNotifyOutboundServer)
        Me.gbEmailServerInfo.Controls.Add(Me.txtNotifyOutboundPort)
        Me.gbEmailServerInfo.Controls.Add(Me.Label24)
        Me.gbEmailServerInfo.Enabled = False
        Me.gbEmailServerInfo.Location = New System.Drawing.Point(44, 50)
        Me.gbEmailServerInfo.Name = "gbEmailServerInfo"
        Me.gbEmailServerInfo.Size = New System.Drawing.Size(446, 107)
        Me.gbEmailServerInfo.TabIndex = 55
        Me.gbEmailServerInfo.TabStop = False
        Me.gbEmailServerInfo.Text = "Email Server Information"
        '
        'cmdNotifyTestOutbound
        '
        Me.cmdNotifyTestOutbound.Location = New System.Drawing.Point(354, 70)
        Me.cmdNotifyTestOutbound.Name = "cmdNotifyTestOutbound"
        Me.cmdNotifyTestOutbound.Size = New System.Drawing.Size(73, 21)
        Me.cmdNotifyTestOutbound.TabIndex = 4
        Me.cmdNotifyTestOutbound.Text = "&Test"
        Me.cmdNotifyTestOutbound.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 76)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 13)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Password"
        '
        'txtNotifyPassword
        '
        Me.txtNotifyPassword.Location = New System.Drawing.Point(166, 71)
        Me.txtNotifyPassword.Name = "txtNotifyPassword"
        Me.txtNotifyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNotifyPassword.Size = New System.Drawing.Size(175, 20)
        Me.txtNotifyPassword.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 13)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "User Name"
        '
        'txtNotifyUserName
        '
        Me.txtNotifyUserName.Location = New System.Drawing.Point(166, 45)
        Me.txtNotifyUserName.Name = "txtNotifyUserName"
        Me.txtNotifyUserName.Size = New System.Drawing.Size(175, 20)
        Me.txtNotifyUserName.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(347, 22)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(26, 13)
        Me.Label23.TabIndex = 15
        Me.Label23.Text = "Port"
        '
        'txtNotifyOutboundServer
        '
        Me.txtNotifyOutboundServer.Location = New System.Drawing.Point(166, 19)
        Me.txtNotifyOutboundServer.Name = "txtNotifyOutboundServer"
        Me.txtNotifyOutboundServer.Size = New System.Drawing.Size(175, 20)
        Me.txtNotifyOutboundServer.TabIndex = 0
        '
        'txtNotifyOutboundPort
        '
        Me.txtNotifyOutboundPort.Location = New System.Drawing.Point(379, 19)
        Me.txtNotifyOutboundPort.MaxLength = 5
        Me.txtNotifyOutboundPort.Name = "txtNotifyOutboundPort"
        Me.txtNotifyOutboundPort.Size = New System.Drawing.Size(44, 20)
        Me.txtNotifyOutboundPort.TabIndex = 1
        Me.txtNotifyOutboundPort.Text = "25"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(11, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(149, 13)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "Outbound (SMTP) Mail Server"
        '
        'ckNotify
        '
        Me.ckNotify.AutoSize = True
        Me.ckNotify.Location = New System.Drawing.Point(21, 27)
        Me.ckNotify.Name = "ckNotify"
        Me.ckNotify.Size = New System.Drawing.Size(251, 17)
        Me.ckNotify.TabIndex = 0
        Me.ckNotify.Text = "Send an email when the backup has completed"
        Me.ckNotify.UseVisualStyleBackColor = True
        '
        'tabMaintain
        '
        Me.tabMaintain.Controls.Add(Me.Label3)
        Me.tabMaintain.Controls.Add(Me.Label2)
        Me.tabMaintain.Controls.Add(Me.gbRemoveLocal)
        Me.tabMaintain.Controls.Add(Me.ckMaintainRemoveAlternateFiles)
        Me.tabMaintain.Controls.Add(Me.gbRemoveRemote)
        Me.tabMaintain.Controls.Add(Me.ckMaintainRemoveFiles)
        Me.tabMaintain.Location = New System.Drawing.Point(4, 22)
        Me.tabMaintain.Name = "tabMaintain"
        Me.tabMaintain.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMaintain.Size = New System.Drawing.Size(502, 387)
        Me.tabMaintain.TabIndex = 7
        Me.tabMaintain.Text = "Maintain"
        Me.tabMaintain.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.LightYellow
        Me.Label3.Location = New System.Drawing.Point(42, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(439, 16)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "Note: This action will only happen if the backup job has completed successfully"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightYellow
        Me.Label2.Location = New System.Drawing.Point(42, 188)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(439, 22)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "Note: This action will only happen if the backup job has completed successfully"
        '
        'gbRemoveLocal
        '
        Me.gbRemoveLocal.Controls.Add(Me.udRemoveAltDays)
        Me.gbRemoveLocal.Controls.Add(Me.udRemoveAltCopies)
        Me.gbRemoveLocal.Controls.Add(Me.Label35)
        Me.gbRemoveLocal.Controls.Add(Me.Label36)
        Me.gbRemoveLocal.Controls.Add(Me.optRemoveAltNumberofDaysOld)
        Me.gbRemoveLocal.Controls.Add(Me.optRemoveAltNumberofCopies)
        Me.gbRemoveLocal.Location = New System.Drawing.Point(45, 223)
        Me.gbRemoveLocal.Name = "gbRemoveLocal"
        Me.gbRemoveLocal.Size = New System.Drawing.Size(436, 78)
        Me.gbRemoveLocal.TabIndex = 7
        Me.gbRemoveLocal.TabStop = False
        '
        'udRemoveAltDays
        '
        Me.udRemoveAltDays.Location = New System.Drawing.Point(182, 40)
        Me.udRemoveAltDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRemoveAltDays.Name = "udRemoveAltDays"
        Me.udRemoveAltDays.Size = New System.Drawing.Size(54, 20)
        Me.udRemoveAltDays.TabIndex = 1
        Me.udRemoveAltDays.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'udRemoveAltCopies
        '
        Me.udRemoveAltCopies.Location = New System.Drawing.Point(182, 17)
        Me.udRemoveAltCopies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRemoveAltCopies.Name = "udRemoveAltCopies"
        Me.udRemoveAltCopies.Size = New System.Drawing.Size(54, 20)
        Me.udRemoveAltCopies.TabIndex = 0
        Me.udRemoveAltCopies.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(242, 44)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 13)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "days old"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(242, 19)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(38, 13)
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "copies"
        '
        'optRemoveAltNumberofDaysOld
        '
        Me.optRemoveAltNumberofDaysOld.AutoSize = True
        Me.optRemoveAltNumberofDaysOld.Location = New System.Drawing.Point(12, 40)
        Me.optRemoveAltNumberofDaysOld.Name = "optRemoveAltNumberofDaysOld"
        Me.optRemoveAltNumberofDaysOld.Size = New System.Drawing.Size(171, 17)
        Me.optRemoveAltNumberofDaysOld.TabIndex = 1
        Me.optRemoveAltNumberofDaysOld.Text = "If there are versions more than "
        Me.optRemoveAltNumberofDaysOld.UseVisualStyleBackColor = True
        '
        'optRemoveAltNumberofCopies
        '
        Me.optRemoveAltNumberofCopies.AutoSize = True
        Me.optRemoveAltNumberofCopies.Checked = True
        Me.optRemoveAltNumberofCopies.Location = New System.Drawing.Point(12, 17)
        Me.optRemoveAltNumberofCopies.Name = "optRemoveAltNumberofCopies"
        Me.optRemoveAltNumberofCopies.Size = New System.Drawing.Size(163, 17)
        Me.optRemoveAltNumberofCopies.TabIndex = 0
        Me.optRemoveAltNumberofCopies.TabStop = True
        Me.optRemoveAltNumberofCopies.Text = "If we find there are more than"
        Me.optRemoveAltNumberofCopies.UseVisualStyleBackColor = True
        '
        'ckMaintainRemoveAlternateFiles
        '
        Me.ckMaintainRemoveAlternateFiles.AutoSize = True
        Me.ckMaintainRemoveAlternateFiles.Location = New System.Drawing.Point(19, 154)
        Me.ckMaintainRemoveAlternateFiles.Name = "ckMaintainRemoveAlternateFiles"
        Me.ckMaintainRemoveAlternateFiles.Size = New System.Drawing.Size(259, 17)
        Me.ckMaintainRemoveAlternateFiles.TabIndex = 1
        Me.ckMaintainRemoveAlternateFiles.Text = "Remove old backup files in the alternate directory"
        Me.ckMaintainRemoveAlternateFiles.UseVisualStyleBackColor = True
        '
        'gbRemoveRemote
        '
        Me.gbRemoveRemote.Controls.Add(Me.udRemoveDays)
        Me.gbRemoveRemote.Controls.Add(Me.udRemoveCopies)
        Me.gbRemoveRemote.Controls.Add(Me.Label33)
        Me.gbRemoveRemote.Controls.Add(Me.Label32)
        Me.gbRemoveRemote.Controls.Add(Me.optRemoveNumberofDaysOld)
        Me.gbRemoveRemote.Controls.Add(Me.optRemoveNumberofCopies)
        Me.gbRemoveRemote.Location = New System.Drawing.Point(45, 70)
        Me.gbRemoveRemote.Name = "gbRemoveRemote"
        Me.gbRemoveRemote.Size = New System.Drawing.Size(436, 78)
        Me.gbRemoveRemote.TabIndex = 1
        Me.gbRemoveRemote.TabStop = False
        '
        'udRemoveDays
        '
        Me.udRemoveDays.Location = New System.Drawing.Point(182, 40)
        Me.udRemoveDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRemoveDays.Name = "udRemoveDays"
        Me.udRemoveDays.Size = New System.Drawing.Size(54, 20)
        Me.udRemoveDays.TabIndex = 1
        Me.udRemoveDays.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'udRemoveCopies
        '
        Me.udRemoveCopies.Location = New System.Drawing.Point(182, 17)
        Me.udRemoveCopies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRemoveCopies.Name = "udRemoveCopies"
        Me.udRemoveCopies.Size = New System.Drawing.Size(54, 20)
        Me.udRemoveCopies.TabIndex = 0
        Me.udRemoveCopies.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(242, 44)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(46, 13)
        Me.Label33.TabIndex = 3
        Me.Label33.Text = "days old"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(242, 19)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(38, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "copies"
        '
        'optRemoveNumberofDaysOld
        '
        Me.optRemoveNumberofDaysOld.AutoSize = True
        Me.optRemoveNumberofDaysOld.Location = New System.Drawing.Point(12, 40)
        Me.optRemoveNumberofDaysOld.Name = "optRemoveNumberofDaysOld"
        Me.optRemoveNumberofDaysOld.Size = New System.Drawing.Size(171, 17)
        Me.optRemoveNumberofDaysOld.TabIndex = 1
        Me.optRemoveNumberofDaysOld.Text = "If there are versions more than "
        Me.optRemoveNumberofDaysOld.UseVisualStyleBackColor = True
        '
        'optRemoveNumberofCopies
        '
        Me.optRemoveNumberofCopies.AutoSize = True
        Me.optRemoveNumberofCopies.Checked = True
        Me.optRemoveNumberofCopies.Location = New System.Drawing.Point(12, 17)
        Me.optRemoveNumberofCopies.Name = "optRemoveNumberofCopies"
        Me.optRemoveNumberofCopies.Size = New System.Drawing.Size(163, 17)
        Me.optRemoveNumberofCopies.TabIndex = 0
        Me.optRemoveNumberofCopies.TabStop = True
        Me.optRemoveNumberofCopies.Text = "If we find there are more than"
        Me.optRemoveNumberofCopies.UseVisualStyleBackColor = True
        '
        'ckMaintainRemoveFiles
        '
        Me.ckMaintainRemoveFiles.AutoSize = True
        Me.ckMaintainRemoveFiles.Location = New System.Drawing.Point(19, 15)
        Me.ckMaintainRemoveFiles.Name = "ckMaintainRemoveFiles"
        Me.ckMaintainRemoveFiles.Size = New System.Drawing.Size(254, 17)
        Me.ckMaintainRemoveFiles.TabIndex = 0
        Me.ckMaintainRemoveFiles.Text = "Remove old backup files in the backup directory"
        Me.ckMaintainRemoveFiles.UseVisualStyleBackColor = True
        '
        'cmdNavigate
        '
        Me.cmdNavigate.AutoSize = False
        Me.cmdNavigate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdNavigate.Image = CType(resources.GetObject("cmdNavigate.Image"), System.Drawing.Image)
        Me.cmdNavigate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNavigate.Name = "cmdNavigate"
        Me.cmdNavigate.Size = New System.Drawing.Size(100, 22)
        Me.cmdNavigate.Text = "N&avigate"
        '
        'cdlLocalFolder
        '
        Me.cdlLocalFolder.Description = "Select a Local Folder to Copy your Backup File(s) to"
        '
        'cdlRemoteFolder
        '
        Me.cdlRemoteFolder.Description = "Select the Folder your Backup Files can be found in as seen from this computer"
        Me.cdlRemoteFolder.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(83, 6)
        Me.txtDescription.MaxLength = 50
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(232, 20)
        Me.txtDescription.TabIndex = 46
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(539, 414)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(98, 29)
        Me.cmdClose.TabIndex = 54
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(539, 96)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(98, 29)
        Me.cmdDelete.TabIndex = 53
        Me.cmdDelete.TabStop = False
        Me.cmdDelete.Text = "&Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Enabled = False
        Me.cmdSave.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(539, 66)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(98, 29)
        Me.cmdSave.TabIndex = 52
        Me.cmdSave.TabStop = False
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdNew
        '
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Location = New System.Drawing.Point(539, 35)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew.Size = New System.Drawing.Size(98, 29)
        Me.cmdNew.TabIndex = 51
        Me.cmdNew.TabStop = False
        Me.cmdNew.Text = "&New"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdLast
        '
        Me.cmdLast.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLast.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLast.Location = New System.Drawing.Point(611, 4)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLast.Size = New System.Drawing.Size(25, 25)
        Me.cmdLast.TabIndex = 50
        Me.cmdLast.TabStop = False
        Me.cmdLast.Text = ">|"
        Me.cmdLast.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(587, 4)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(25, 25)
        Me.cmdNext.TabIndex = 49
        Me.cmdNext.TabStop = False
        Me.cmdNext.Text = ">"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdPrev
        '
        Me.cmdPrev.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrev.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrev.Location = New System.Drawing.Point(563, 4)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrev.Size = New System.Drawing.Size(25, 25)
        Me.cmdPrev.TabIndex = 48
        Me.cmdPrev.TabStop = False
        Me.cmdPrev.Text = "<"
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'cmdFirst
        '
        Me.cmdFirst.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFirst.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFirst.Location = New System.Drawing.Point(539, 4)
        Me.cmdFirst.Name = "cmdFirst"
        Me.cmdFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFirst.Size = New System.Drawing.Size(25, 25)
        Me.cmdFirst.TabIndex = 47
        Me.cmdFirst.TabStop = False
        Me.cmdFirst.Text = "|<"
        Me.cmdFirst.UseVisualStyleBackColor = True
        '
        '_lblInfo_0
        '
        Me._lblInfo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblInfo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblInfo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblInfo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblInfo_0.Location = New System.Drawing.Point(13, 9)
        Me._lblInfo_0.Name = "_lblInfo_0"
        Me._lblInfo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblInfo_0.Size = New System.Drawing.Size(89, 17)
        Me._lblInfo_0.TabIndex = 55
        Me._lblInfo_0.Text = "Description"
        '
        'cmdLookup
        '
        Me.cmdLookup.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLookup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLookup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLookup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLookup.Location = New System.Drawing.Point(312, 6)
        Me.cmdLookup.Name = "cmdLookup"
        Me.cmdLookup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLookup.Size = New System.Drawing.Size(24, 20)
        Me.cmdLookup.TabIndex = 56
        Me.cmdLookup.Text = "..."
        Me.cmdLookup.UseVisualStyleBackColor = False
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Location = New System.Drawing.Point(341, 10)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(0, 13)
        Me.lblID.TabIndex = 57
        Me.lblID.Visible = False
        '
        'cmdExport
        '
        Me.cmdExport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExport.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExport.Location = New System.Drawing.Point(539, 236)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExport.Size = New System.Drawing.Size(98, 29)
        Me.cmdExport.TabIndex = 58
        Me.cmdExport.TabStop = False
        Me.cmdExport.Text = "E&xport"
        Me.cmdExport.UseVisualStyleBackColor = True
        Me.cmdExport.Visible = False
        '
        'cmdImport
        '
        Me.cmdImport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImport.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImport.Location = New System.Drawing.Point(539, 200)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImport.Size = New System.Drawing.Size(98, 29)
        Me.cmdImport.TabIndex = 59
        Me.cmdImport.TabStop = False
        Me.cmdImport.Text = "&Import"
        Me.cmdImport.UseVisualStyleBackColor = True
        Me.cmdImport.Visible = False
        '
        'cmdRunNow
        '
        Me.cmdRunNow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRunNow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRunNow.Enabled = False
        Me.cmdRunNow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRunNow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRunNow.Location = New System.Drawing.Point(538, 340)
        Me.cmdRunNow.Name = "cmdRunNow"
        Me.cmdRunNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRunNow.Size = New System.Drawing.Size(98, 29)
        Me.cmdRunNow.TabIndex = 60
        Me.cmdRunNow.TabStop = False
        Me.cmdRunNow.Text = "&Run Now"
        Me.cmdRunNow.UseVisualStyleBackColor = True
        '
        'pnlSettings
        '
        Me.pnlSettings.Controls.Add(Me.tabsBackup)
        Me.pnlSettings.Location = New System.Drawing.Point(4, 29)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(520, 422)
        Me.pnlSettings.TabIndex = 61
        '
        'pnlRunLog
        '
        Me.pnlRunLog.Controls.Add(Me.cmdCancel)
        Me.pnlRunLog.Controls.Add(Me.cmdOK)
        Me.pnlRunLog.Controls.Add(Me.lstCurrentActivity)
        Me.pnlRunLog.Location = New System.Drawing.Point(-1333, 4)
        Me.pnlRunLog.Name = "pnlRunLog"
        Me.pnlRunLog.Size = New System.Drawing.Size(634, 447)
        Me.pnlRunLog.TabIndex = 62
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(8, 402)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(122, 35)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(507, 403)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(122, 35)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lstCurrentActivity
        '
        Me.lstCurrentActivity.FormattingEnabled = True
        Me.lstCurrentActivity.Location = New System.Drawing.Point(8, 32)
        Me.lstCurrentActivity.Name = "lstCurrentActivity"
        Me.lstCurrentActivity.Size = New System.Drawing.Size(621, 355)
        Me.lstCurrentActivity.TabIndex = 0
        '
        'tmrRunBackup
        '
        Me.tmrRunBackup.Interval = 10
        '
        'frmBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 463)
        Me.Controls.Add(Me.pnlRunLog)
        Me.Controls.Add(Me.pnlSettings)
        Me.Controls.Add(Me.cmdRunNow)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.cmdLookup)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdLast)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.cmdFirst)
        Me.Controls.Add(Me._lblInfo_0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBackup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SELRABEX Software Suite Backup"
        Me.tabsBackup.ResumeLayout(False)
        Me.tabWhat.ResumeLayout(False)
        Me.tabWhat.PerformLayout()
        Me.tabWhere.ResumeLayout(False)
        Me.tabWhere.PerformLayout()
        Me.tabWhen.ResumeLayout(False)
        Me.tabWhen.PerformLayout()
        Me.gbTaskStartsOn.ResumeLayout(False)
        Me.gbTaskStartsOn.PerformLayout()
        Me.gbTaskRunOptions.ResumeLayout(False)
        Me.gbTaskRunOptions.PerformLayout()
        Me.gbTaskOccurranceDetail.ResumeLayout(False)
        Me.pnlOnce.ResumeLayout(False)
        Me.pnlOnce.PerformLayout()
        Me.pnlMonthly.ResumeLayout(False)
        Me.pnlMonthly.PerformLayout()
        Me.pnlDaily.ResumeLayout(False)
        Me.pnlDaily.PerformLayout()
        CType(Me.udDaily, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWeekly.ResumeLayout(False)
        Me.pnlWeekly.PerformLayout()
        CType(Me.udWeeks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTaskOccurs.ResumeLayout(False)
        Me.gbTaskOccurs.PerformLayout()
        Me.tabCompress.ResumeLayout(False)
        Me.tabCompress.PerformLayout()
        Me.tabCopy.ResumeLayout(False)
        Me.tabCopy.PerformLayout()
        Me.tabNotify.ResumeLayout(False)
        Me.tabNotify.PerformLayout()
        Me.gbEmailMailToAddresses.ResumeLayout(False)
        Me.gbEmailMailToAddresses.PerformLayout()
        Me.gbEmailSenderInfo.ResumeLayout(False)
        Me.gbEmailSenderInfo.PerformLayout()
        Me.gbEmailServerInfo.ResumeLayout(False)
        Me.gbEmailServerInfo.PerformLayout()
        Me.tabMaintain.ResumeLayout(False)
        Me.tabMaintain.PerformLayout()
        Me.gbRemoveLocal.ResumeLayout(False)
        Me.gbRemoveLocal.PerformLayout()
        CType(Me.udRemoveAltDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udRemoveAltCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRemoveRemote.ResumeLayout(False)
        Me.gbRemoveRemote.PerformLayout()
        CType(Me.udRemoveDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udRemoveCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlRunLog.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
