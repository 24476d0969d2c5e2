<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.mnuHome = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClaims = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRelay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReports = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuERAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEligibility = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUtilities = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuERASplitter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRemoteAssistance = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tbrMain = New System.Windows.Forms.ToolStrip
        Me.cmdMail = New System.Windows.Forms.ToolStripButton
        Me.cmdPractices = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdExit = New System.Windows.Forms.ToolStripButton
        Me.cmdReports = New System.Windows.Forms.ToolStripButton
        Me.cmdBackup = New System.Windows.Forms.ToolStripSplitButton
        Me.mnuBackupLog = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdProcessNew = New System.Windows.Forms.ToolStripButton
        Me.cmdProcessHold = New System.Windows.Forms.ToolStripButton
        Me.cmdProcessPrevious = New System.Windows.Forms.ToolStripButton
        Me.cmdSend = New System.Windows.Forms.ToolStripButton
        Me.cmdFTP = New System.Windows.Forms.ToolStripButton
        Me.cmdTerminal = New System.Windows.Forms.ToolStripButton
        Me.cmdMailStatusCodes = New System.Windows.Forms.ToolStripButton
        Me.cmdERAs = New System.Windows.Forms.ToolStripButton
        Me.cmdERAReasonCodes = New System.Windows.Forms.ToolStripButton
        Me.cmdERAOptions = New System.Windows.Forms.ToolStripButton
        Me.cmdOptions = New System.Windows.Forms.ToolStripButton
        Me.cmdCarrierSettings = New System.Windows.Forms.ToolStripButton
        Me.cmdLicensing = New System.Windows.Forms.ToolStripButton
        Me.cmdEligibility = New System.Windows.Forms.ToolStripButton
        Me.cmdEligibilitySetup = New System.Windows.Forms.ToolStripButton
        Me.cmdEligibilityFTP = New System.Windows.Forms.ToolStripButton
        Me.cmdUsers = New System.Windows.Forms.ToolStripButton
        Me.cmdUserGroups = New System.Windows.Forms.ToolStripButton
        Me.cmdChangePassword = New System.Windows.Forms.ToolStripButton
        Me.cmdReportsProAdmin = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.progBarDownload = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrChecknew = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAutoRunTasks = New System.Windows.Forms.Timer(Me.components)
        Me.tmrUpgrade = New System.Windows.Forms.Timer(Me.components)
        Me.tbrClaims = New System.Windows.Forms.ToolStrip
        Me.tbrERAs = New System.Windows.Forms.ToolStrip
        Me.tbrEligibility = New System.Windows.Forms.ToolStrip
        Me.cmdEligibilityResults = New System.Windows.Forms.ToolStripButton
        Me.tbrSettings = New System.Windows.Forms.ToolStrip
        Me.tmrAutoClose = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.tbrMain.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.tbrClaims.SuspendLayout()
        Me.tbrERAs.SuspendLayout()
        Me.tbrEligibility.SuspendLayout()
        Me.tbrSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHome, Me.mnuClaims, Me.mnuRelay, Me.mnuReports, Me.mnuSettings, Me.mnuERAs, Me.mnuEligibility, Me.mnuUtilities, Me.mnuHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1274, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'mnuHome
        '
        Me.mnuHome.Name = "mnuHome"
        Me.mnuHome.Size = New System.Drawing.Size(52, 20)
        Me.mnuHome.Text = "H&ome"
        '
        'mnuClaims
        '
        Me.mnuClaims.Name = "mnuClaims"
        Me.mnuClaims.Size = New System.Drawing.Size(55, 20)
        Me.mnuClaims.Text = "C&laims"
        '
        'mnuRelay
        '
        Me.mnuRelay.Name = "mnuRelay"
        Me.mnuRelay.Size = New System.Drawing.Size(85, 20)
        Me.mnuRelay.Text = "Relay Health"
        Me.mnuRelay.Visible = False
        '
        'mnuReports
        '
        Me.mnuReports.Name = "mnuReports"
        Me.mnuReports.Size = New System.Drawing.Size(59, 20)
        Me.mnuReports.Text = "&Reports"
        '
        'mnuSettings
        '
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(61, 20)
        Me.mnuSettings.Text = "&Settings"
        '
        'mnuERAs
        '
        Me.mnuERAs.Name = "mnuERAs"
        Me.mnuERAs.Size = New System.Drawing.Size(45, 20)
        Me.mnuERAs.Text = "&ERAs"
        '
        'mnuEligibility
        '
        Me.mnuEligibility.Name = "mnuEligibility"
        Me.mnuEligibility.Size = New System.Drawing.Size(67, 20)
        Me.mnuEligibility.Text = "Eli&gibility"
        '
        'mnuUtilities
        '
        Me.mnuUtilities.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuERASplitter})
        Me.mnuUtilities.Name = "mnuUtilities"
        Me.mnuUtilities.Size = New System.Drawing.Size(58, 20)
        Me.mnuUtilities.Text = "Utilities"
        '
        'mnuERASplitter
        '
        Me.mnuERASplitter.Name = "mnuERASplitter"
        Me.mnuERASplitter.Size = New System.Drawing.Size(152, 22)
        Me.mnuERASplitter.Text = "ERA Splitter"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuRemoteAssistance, Me.mnuCheckForUpdates, Me.ToolStripSeparator8, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Image = CType(resources.GetObject("IndexToolStripMenuItem.Image"), System.Drawing.Image)
        Me.IndexToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.IndexToolStripMenuItem.Text = "&Index"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Image = CType(resources.GetObject("SearchToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SearchToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SearchToolStripMenuItem.Text = "&Search"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(189, 6)
        '
        'mnuRemoteAssistance
        '
        Me.mnuRemoteAssistance.Name = "mnuRemoteAssistance"
        Me.mnuRemoteAssistance.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuRemoteAssistance.Size = New System.Drawing.Size(192, 22)
        Me.mnuRemoteAssistance.Text = "Remote Assistance"
        '
        'mnuCheckForUpdates
        '
        Me.mnuCheckForUpdates.Name = "mnuCheckForUpdates"
        Me.mnuCheckForUpdates.Size = New System.Drawing.Size(192, 22)
        Me.mnuCheckForUpdates.Text = "Check for Updates"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(189, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(192, 22)
        Me.mnuAbout.Text = "&About ..."
        '
        'tbrMain
        '
        Me.tbrMain.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.tbrMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdMail, Me.cmdPractices, Me.ToolStripSeparator1, Me.cmdExit, Me.cmdReports, Me.cmdBackup})
        Me.tbrMain.Location = New System.Drawing.Point(0, 24)
        Me.tbrMain.Name = "tbrMain"
        Me.tbrMain.Size = New System.Drawing.Size(1274, 70)
        Me.tbrMain.TabIndex = 6
        Me.tbrMain.Text = "ToolStrip"
        '
        'cmdMail
        '
        Me.cmdMail.Image = Global.V6.My.Resources.Resources.Mailbox_2
        Me.cmdMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMail.Name = "cmdMail"
        Me.cmdMail.Size = New System.Drawing.Size(52, 67)
        Me.cmdMail.Text = "Mail"
        Me.cmdMail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdPractices
        '
        Me.cmdPractices.Image = Global.V6.My.Resources.Resources.practices
        Me.cmdPractices.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPractices.Name = "cmdPractices"
        Me.cmdPractices.Size = New System.Drawing.Size(58, 67)
        Me.cmdPractices.Text = "Practices"
        Me.cmdPractices.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 70)
        '
        'cmdExit
        '
        Me.cmdExit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdExit.Image = Global.V6.My.Resources.Resources._Exit
        Me.cmdExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(52, 67)
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdReports
        '
        Me.cmdReports.Image = Global.V6.My.Resources.Resources.Reports
        Me.cmdReports.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReports.Name = "cmdReports"
        Me.cmdReports.Size = New System.Drawing.Size(72, 67)
        Me.cmdReports.Text = "Reports Pro"
        Me.cmdReports.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdBackup
        '
        Me.cmdBackup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBackupLog})
        Me.cmdBackup.Image = Global.V6.My.Resources.Resources.backups
        Me.cmdBackup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBackup.Name = "cmdBackup"
        Me.cmdBackup.Size = New System.Drawing.Size(64, 67)
        Me.cmdBackup.Text = "Backup"
        Me.cmdBackup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuBackupLog
        '
        Me.mnuBackupLog.Name = "mnuBackupLog"
        Me.mnuBackupLog.Size = New System.Drawing.Size(136, 22)
        Me.mnuBackupLog.Text = "Backup &Log"
        '
        'cmdProcessNew
        '
        Me.cmdProcessNew.Image = Global.V6.My.Resources.Resources.Inbox_full
        Me.cmdProcessNew.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdProcessNew.Name = "cmdProcessNew"
        Me.cmdProcessNew.Size = New System.Drawing.Size(78, 67)
        Me.cmdProcessNew.Text = "Process New"
        Me.cmdProcessNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdProcessHold
        '
        Me.cmdProcessHold.Image = Global.V6.My.Resources.Resources.Inbox_Held
        Me.cmdProcessHold.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdProcessHold.Name = "cmdProcessHold"
        Me.cmdProcessHold.Size = New System.Drawing.Size(79, 67)
        Me.cmdProcessHold.Text = "Process Held"
        Me.cmdProcessHold.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdProcessPrevious
        '
        Me.cmdProcessPrevious.Image = Global.V6.My.Resources.Resources.Previous_File
        Me.cmdProcessPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdProcessPrevious.Name = "cmdProcessPrevious"
        Me.cmdProcessPrevious.Size = New System.Drawing.Size(99, 67)
        Me.cmdProcessPrevious.Text = "Process Previous"
        Me.cmdProcessPrevious.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdSend
        '
        Me.cmdSend.Image = Global.V6.My.Resources.Resources.send
        Me.cmdSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(76, 67)
        Me.cmdSend.Text = "Send Claims"
        Me.cmdSend.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdFTP
        '
        Me.cmdFTP.Image = Global.V6.My.Resources.Resources.ftp
        Me.cmdFTP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdFTP.Name = "cmdFTP"
        Me.cmdFTP.Size = New System.Drawing.Size(52, 67)
        Me.cmdFTP.Text = "FTP"
        Me.cmdFTP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdTerminal
        '
        Me.cmdTerminal.Image = Global.V6.My.Resources.Resources.DIALUP
        Me.cmdTerminal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdTerminal.Name = "cmdTerminal"
        Me.cmdTerminal.Size = New System.Drawing.Size(56, 67)
        Me.cmdTerminal.Text = "Terminal"
        Me.cmdTerminal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdMailStatusCodes
        '
        Me.cmdMailStatusCodes.Image = Global.V6.My.Resources.Resources.status
        Me.cmdMailStatusCodes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMailStatusCodes.Name = "cmdMailStatusCodes"
        Me.cmdMailStatusCodes.Size = New System.Drawing.Size(69, 67)
        Me.cmdMailStatusCodes.Text = "Mail Status"
        Me.cmdMailStatusCodes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdERAs
        '
        Me.cmdERAs.Image = Global.V6.My.Resources.Resources.money
        Me.cmdERAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdERAs.Name = "cmdERAs"
        Me.cmdERAs.Size = New System.Drawing.Size(52, 67)
        Me.cmdERAs.Text = "ERAs"
        Me.cmdERAs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdERAReasonCodes
        '
        Me.cmdERAReasonCodes.Image = Global.V6.My.Resources.Resources.reason_codes1
        Me.cmdERAReasonCodes.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdERAReasonCodes.Name = "cmdERAReasonCodes"
        Me.cmdERAReasonCodes.Size = New System.Drawing.Size(85, 67)
        Me.cmdERAReasonCodes.Text = "Reason Codes"
        Me.cmdERAReasonCodes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdERAOptions
        '
        Me.cmdERAOptions.Image = Global.V6.My.Resources.Resources.options
        Me.cmdERAOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdERAOptions.Name = "cmdERAOptions"
        Me.cmdERAOptions.Size = New System.Drawing.Size(77, 67)
        Me.cmdERAOptions.Text = "ERA Options"
        Me.cmdERAOptions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdOptions
        '
        Me.cmdOptions.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdOptions.Image = Global.V6.My.Resources.Resources.gears
        Me.cmdOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOptions.Name = "cmdOptions"
        Me.cmdOptions.Size = New System.Drawing.Size(102, 67)
        Me.cmdOptions.Text = "Program Options"
        Me.cmdOptions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdCarrierSettings
        '
        Me.cmdCarrierSettings.Image = Global.V6.My.Resources.Resources.Medical_Insurance
        Me.cmdCarrierSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCarrierSettings.Name = "cmdCarrierSettings"
        Me.cmdCarrierSettings.Size = New System.Drawing.Size(91, 67)
        Me.cmdCarrierSettings.Text = "Carrier Options"
        Me.cmdCarrierSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdLicensing
        '
        Me.cmdLicensing.Image = CType(resources.GetObject("cmdLicensing.Image"), System.Drawing.Image)
        Me.cmdLicensing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLicensing.Name = "cmdLicensing"
        Me.cmdLicensing.Size = New System.Drawing.Size(61, 67)
        Me.cmdLicensing.Text = "Licensing"
        Me.cmdLicensing.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdEligibility
        '
        Me.cmdEligibility.Image = Global.V6.My.Resources.Resources.Verify_Eligibility2
        Me.cmdEligibility.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEligibility.Name = "cmdEligibility"
        Me.cmdEligibility.Size = New System.Drawing.Size(95, 67)
        Me.cmdEligibility.Text = "Check Eligibility"
        Me.cmdEligibility.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdEligibilitySetup
        '
        Me.cmdEligibilitySetup.Image = Global.V6.My.Resources.Resources.Verify_Eligibility_Settings
        Me.cmdEligibilitySetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEligibilitySetup.Name = "cmdEligibilitySetup"
        Me.cmdEligibilitySetup.Size = New System.Drawing.Size(92, 67)
        Me.cmdEligibilitySetup.Text = "Eligibility Setup"
        Me.cmdEligibilitySetup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdEligibilityFTP
        '
        Me.cmdEligibilityFTP.Image = Global.V6.My.Resources.Resources.ftp
        Me.cmdEligibilityFTP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEligibilityFTP.Name = "cmdEligibilityFTP"
        Me.cmdEligibilityFTP.Size = New System.Drawing.Size(81, 67)
        Me.cmdEligibilityFTP.Text = "Eligibility FTP"
        Me.cmdEligibilityFTP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdUsers
        '
        Me.cmdUsers.Image = Global.V6.My.Resources.Resources.user
        Me.cmdUsers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUsers.Name = "cmdUsers"
        Me.cmdUsers.Size = New System.Drawing.Size(52, 67)
        Me.cmdUsers.Text = "Users"
        Me.cmdUsers.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdUserGroups
        '
        Me.cmdUserGroups.Image = Global.V6.My.Resources.Resources.user_group
        Me.cmdUserGroups.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUserGroups.Name = "cmdUserGroups"
        Me.cmdUserGroups.Size = New System.Drawing.Size(75, 67)
        Me.cmdUserGroups.Text = "User Groups"
        Me.cmdUserGroups.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdChangePassword
        '
        Me.cmdChangePassword.Image = Global.V6.My.Resources.Resources.change_password
        Me.cmdChangePassword.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdChangePassword.Name = "cmdChangePassword"
        Me.cmdChangePassword.Size = New System.Drawing.Size(105, 67)
        Me.cmdChangePassword.Text = "Change Password"
        Me.cmdChangePassword.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdChangePassword.ToolTipText = "Change Password"
        '
        'cmdReportsProAdmin
        '
        Me.cmdReportsProAdmin.Image = Global.V6.My.Resources.Resources.ReportsPro
        Me.cmdReportsProAdmin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReportsProAdmin.Name = "cmdReportsProAdmin"
        Me.cmdReportsProAdmin.Size = New System.Drawing.Size(111, 67)
        Me.cmdReportsProAdmin.Text = "Reports Pro Admin"
        Me.cmdReportsProAdmin.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.progBarDownload})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 541)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1274, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 17)
        Me.lblStatus.Text = "Status"
        '
        'progBarDownload
        '
        Me.progBarDownload.Name = "progBarDownload"
        Me.progBarDownload.Size = New System.Drawing.Size(100, 16)
        '
        'tmrUpgrade
        '
        Me.tmrUpgrade.Interval = 10
        '
        'tbrClaims
        '
        Me.tbrClaims.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.tbrClaims.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdProcessNew, Me.cmdProcessHold, Me.cmdProcessPrevious, Me.cmdSend, Me.cmdFTP, Me.cmdTerminal})
        Me.tbrClaims.Location = New System.Drawing.Point(0, 94)
        Me.tbrClaims.Name = "tbrClaims"
        Me.tbrClaims.Size = New System.Drawing.Size(1274, 70)
        Me.tbrClaims.TabIndex = 11
        Me.tbrClaims.Text = "Relay Health"
        '
        'tbrERAs
        '
        Me.tbrERAs.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.tbrERAs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdERAs, Me.cmdERAReasonCodes, Me.cmdERAOptions})
        Me.tbrERAs.Location = New System.Drawing.Point(0, 164)
        Me.tbrERAs.Name = "tbrERAs"
        Me.tbrERAs.Size = New System.Drawing.Size(1274, 70)
        Me.tbrERAs.TabIndex = 12
        Me.tbrERAs.Text = "Relay Health"
        '
        'tbrEligibility
        '
        Me.tbrEligibility.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.tbrEligibility.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdEligibility, Me.cmdEligibilitySetup, Me.cmdEligibilityFTP, Me.cmdEligibilityResults})
        Me.tbrEligibility.Location = New System.Drawing.Point(0, 234)
        Me.tbrEligibility.Name = "tbrEligibility"
        Me.tbrEligibility.Size = New System.Drawing.Size(1274, 70)
        Me.tbrEligibility.TabIndex = 13
        Me.tbrEligibility.Text = "Relay Health"
        '
        'cmdEligibilityResults
        '
        Me.cmdEligibilityResults.Image = Global.V6.My.Resources.Resources.Folder_add
        Me.cmdEligibilityResults.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEligibilityResults.Name = "cmdEligibilityResults"
        Me.cmdEligibilityResults.Size = New System.Drawing.Size(99, 67)
        Me.cmdEligibilityResults.Text = "Eligibility Results"
        Me.cmdEligibilityResults.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdEligibilityResults.Visible = False
        '
        'tbrSettings
        '
        Me.tbrSettings.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.tbrSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOptions, Me.cmdCarrierSettings, Me.cmdLicensing, Me.cmdMailStatusCodes, Me.cmdUsers, Me.cmdUserGroups, Me.cmdChangePassword, Me.cmdReportsProAdmin})
        Me.tbrSettings.Location = New System.Drawing.Point(0, 304)
        Me.tbrSettings.Name = "tbrSettings"
        Me.tbrSettings.Size = New System.Drawing.Size(1274, 70)
        Me.tbrSettings.TabIndex = 14
        Me.tbrSettings.Text = "Relay Health"
        '
        'tmrAutoClose
        '
        Me.tmrAutoClose.Interval = 65000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1274, 563)
        Me.Controls.Add(Me.tbrSettings)
        Me.Controls.Add(Me.tbrEligibility)
        Me.Controls.Add(Me.tbrERAs)
        Me.Controls.Add(Me.tbrClaims)
        Me.Controls.Add(Me.tbrMain)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SELRABEX Software Suite"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.tbrMain.ResumeLayout(False)
        Me.tbrMain.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.tbrClaims.ResumeLayout(False)
        Me.tbrClaims.PerformLayout()
        Me.tbrERAs.ResumeLayout(False)
        Me.tbrERAs.PerformLayout()
        Me.tbrEligibility.ResumeLayout(False)
        Me.tbrEligibility.PerformLayout()
        Me.tbrSettings.ResumeLayout(False)
        Me.tbrSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
