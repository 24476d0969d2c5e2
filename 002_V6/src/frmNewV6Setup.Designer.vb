<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewV6Setup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewV6Setup))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.dtpClaimsFrom = New System.Windows.Forms.DateTimePicker
        Me.dtpReportsFrom = New System.Windows.Forms.DateTimePicker
        Me.ckImportClaims = New System.Windows.Forms.CheckBox
        Me.ckImportReports = New System.Windows.Forms.CheckBox
        Me.cmdLookupValidator = New System.Windows.Forms.Button
        Me.txtValidatorFolder = New System.Windows.Forms.TextBox
        Me.optUpgradeValidator = New System.Windows.Forms.RadioButton
        Me.optNoOtherValidator = New System.Windows.Forms.RadioButton
        Me.toolbar = New System.Windows.Forms.ToolStrip
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdNext = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdBack = New System.Windows.Forms.ToolStripButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lsvCarriers = New System.Windows.Forms.ListView
        Me.colCAbbr = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colCName = New System.Windows.Forms.ColumnHeader
        Me.colCAvailFor = New System.Windows.Forms.ColumnHeader
        Me.colCSubID = New System.Windows.Forms.ColumnHeader
        Me.colCContractor = New System.Windows.Forms.ColumnHeader
        Me.colSubLast = New System.Windows.Forms.ColumnHeader
        Me.colSubFirst = New System.Windows.Forms.ColumnHeader
        Me.colContactName = New System.Windows.Forms.ColumnHeader
        Me.colContactPhone = New System.Windows.Forms.ColumnHeader
        Me.colContactEmail = New System.Windows.Forms.ColumnHeader
        Me.colAk = New System.Windows.Forms.ColumnHeader
        Me.colTest = New System.Windows.Forms.ColumnHeader
        Me.colXmit = New System.Windows.Forms.ColumnHeader
        Me.colXmitAddress = New System.Windows.Forms.ColumnHeader
        Me.colXmitLogin = New System.Windows.Forms.ColumnHeader
        Me.colXmitPassword = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader25 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader26 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader28 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader29 = New System.Windows.Forms.ColumnHeader
        Me.lblCarriersAvailable = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.lsvMCarriers = New System.Windows.Forms.ListView
        Me.colMCAbbr = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colMCName = New System.Windows.Forms.ColumnHeader
        Me.colMCFor = New System.Windows.Forms.ColumnHeader
        Me.colMCSubID = New System.Windows.Forms.ColumnHeader
        Me.colMCContractor = New System.Windows.Forms.ColumnHeader
        Me.colMSubLName = New System.Windows.Forms.ColumnHeader
        Me.colMCSubmitterFName = New System.Windows.Forms.ColumnHeader
        Me.colMCContact = New System.Windows.Forms.ColumnHeader
        Me.colMCContactPhone = New System.Windows.Forms.ColumnHeader
        Me.colMCContactEmail = New System.Windows.Forms.ColumnHeader
        Me.colMCAK = New System.Windows.Forms.ColumnHeader
        Me.cooMCTest = New System.Windows.Forms.ColumnHeader
        Me.colMCXmitMethod = New System.Windows.Forms.ColumnHeader
        Me.colMCXmitAddress = New System.Windows.Forms.ColumnHeader
        Me.colMCXMitLogin = New System.Windows.Forms.ColumnHeader
        Me.colMCXMitPassword = New System.Windows.Forms.ColumnHeader
        Me.colMCCarPhone = New System.Windows.Forms.ColumnHeader
        Me.colMCPassword = New System.Windows.Forms.ColumnHeader
        Me.colMCModemName = New System.Windows.Forms.ColumnHeader
        Me.colMCPortSpeed = New System.Windows.Forms.ColumnHeader
        Me.colMCBBSPhone = New System.Windows.Forms.ColumnHeader
        Me.colMCBBSPass2 = New System.Windows.Forms.ColumnHeader
        Me.colMCScript = New System.Windows.Forms.ColumnHeader
        Me.colMCProtocol = New System.Windows.Forms.ColumnHeader
        Me.colMCEmulation = New System.Windows.Forms.ColumnHeader
        Me.colMCFTPTYPE = New System.Windows.Forms.ColumnHeader
        Me.colMCSFTPAlgo = New System.Windows.Forms.ColumnHeader
        Me.colMCFTPAddr = New System.Windows.Forms.ColumnHeader
        Me.colMCFTPPort = New System.Windows.Forms.ColumnHeader
        Me.colMCFTPUser = New System.Windows.Forms.ColumnHeader
        Me.colMCFTPPass = New System.Windows.Forms.ColumnHeader
        Me.colMCFTPUppath = New System.Windows.Forms.ColumnHeader
        Me.colMCFTPDownpath = New System.Windows.Forms.ColumnHeader
        Me.colMCWebAddress = New System.Windows.Forms.ColumnHeader
        Me.colMCWebUser = New System.Windows.Forms.ColumnHeader
        Me.colMCWebPass = New System.Windows.Forms.ColumnHeader
        Me.colMCSegment = New System.Windows.Forms.ColumnHeader
        Me.colMCElement = New System.Windows.Forms.ColumnHeader
        Me.colMCSubelement = New System.Windows.Forms.ColumnHeader
        Me.colMCunwrap = New System.Windows.Forms.ColumnHeader
        Me.colMCBlock = New System.Windows.Forms.ColumnHeader
        Me.colMCZipFile = New System.Windows.Forms.ColumnHeader
        Me.colMCZipPass = New System.Windows.Forms.ColumnHeader
        Me.colMCOutputName = New System.Windows.Forms.ColumnHeader
        Me.colMCRename = New System.Windows.Forms.ColumnHeader
        Me.cdlOpen = New System.Windows.Forms.OpenFileDialog
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblCarrierName = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtAddressOrPhone = New System.Windows.Forms.TextBox
        Me.lblAddressOrPhone = New System.Windows.Forms.Label
        Me.cboXmitMethod = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtBBSLogin = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtBBSPass = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSubmitterID = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboTestProd = New System.Windows.Forms.ComboBox
        Me.txtActivationKey = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.cboGroupStatus = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtContactEmail = New System.Windows.Forms.TextBox
        Me.lblLastName = New System.Windows.Forms.Label
        Me.lblFirstName = New System.Windows.Forms.Label
        Me.txtContact = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtContactPhone = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.progBar = New System.Windows.Forms.ProgressBar
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.toolbar.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        'Panel1
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(3, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(625, 299)
        Me.Panel1.TabIndex = 0
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(5, 3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(552, 24)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Validator 6 Direct Electronic Claims for Lytec Setup Wizard"
        'Label1
        Me.Label1.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label1.Location = New System.Drawing.Point(25, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(588, 30)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = resources.GetString("Label1.Text")
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.dtpClaimsFrom)
        Me.GroupBox1.Controls.Add(Me.dtpReportsFrom)
        Me.GroupBox1.Controls.Add(Me.ckImportClaims)
        Me.GroupBox1.Controls.Add(Me.ckImportReports)
        Me.GroupBox1.Controls.Add(Me.cmdLookupValidator)
        Me.GroupBox1.Controls.Add(Me.txtValidatorFolder)
        Me.GroupBox1.Controls.Add(Me.optUpgradeValidator)
        Me.GroupBox1.Controls.Add(Me.optNoOtherValidator)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(587, 143)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Validator Information:"
        'dtpClaimsFrom
        Me.dtpClaimsFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpClaimsFrom.Location = New System.Drawing.Point(363, 117)
        Me.dtpClaimsFrom.Name = "dtpClaimsFrom"
        Me.dtpClaimsFrom.Size = New System.Drawing.Size(104, 20)
        Me.dtpClaimsFrom.TabIndex = 7
        Me.dtpClaimsFrom.Value = New Date(2010, 11, 1, 13, 11, 0, 0)
        'dtpReportsFrom
        Me.dtpReportsFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpReportsFrom.Location = New System.Drawing.Point(363, 93)
        Me.dtpReportsFrom.Name = "dtpReportsFrom"
        Me.dtpReportsFrom.Size = New System.Drawing.Size(104, 20)
        Me.dtpReportsFrom.TabIndex = 6
        Me.dtpReportsFrom.Value = New Date(2010, 11, 1, 13, 11, 0, 0)
        'ckImportClaims
        Me.ckImportClaims.AutoSize = True
        Me.ckImportClaims.Checked = True
        Me.ckImportClaims.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckImportClaims.Location = New System.Drawing.Point(63, 118)
        Me.ckImportClaims.Name = "ckImportClaims"
        Me.ckImportClaims.Size = New System.Drawing.Size(298, 17)
        Me.ckImportClaims.TabIndex = 5
        Me.ckImportClaims.Text = "Import claim files from my Validator 5 program newer than: "
        Me.ckImportClaims.UseVisualStyleBackColor = True
        'ckImportReports
        Me.ckImportReports.AutoSize = True
        Me.ckImportReports.Checked = True
        Me.ckImportReports.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckImportReports.Location = New System.Drawing.Point(63, 95)
        Me.ckImportReports.Name = "ckImportReports"
        Me.ckImportReports.Size = New System.Drawing.Size(302, 17)
        Me.ckImportReports.TabIndex = 4
        Me.ckImportReports.Text = "Import reports from my older Validator program newer than: "
        Me.ckImportReports.UseVisualStyleBackColor = True
        'cmdLookupValidator
        Me.cmdLookupValidator.Location = New System.Drawing.Point(443, 70)
        Me.cmdLookupValidator.Name = "cmdLookupValidator"
        Me.cmdLookupValidator.Size = New System.Drawing.Size(24, 21)
        Me.cmdLookupValidator.TabIndex = 3
        Me.cmdLookupValidator.Text = "..."
        Me.cmdLookupValidator.UseVisualStyleBackColor = True
        'txtValidatorFolder
        Me.txtValidatorFolder.Location = New System.Drawing.Point(60, 70)
        Me.txtValidatorFolder.Name = "txtValidatorFolder"
        Me.txtValidatorFolder.Size = New System.Drawing.Size(387, 20)
        Me.txtValidatorFolder.TabIndex = 2
        Me.txtValidatorFolder.Text = "C:\Program Files\Validator5\"
        'optUpgradeValidator
        Me.optUpgradeValidator.AutoSize = True
        Me.optUpgradeValidator.Checked = True
        Me.optUpgradeValidator.Location = New System.Drawing.Point(42, 45)
        Me.optUpgradeValidator.Name = "optUpgradeValidator"
        Me.optUpgradeValidator.Size = New System.Drawing.Size(372, 17)
        Me.optUpgradeValidator.TabIndex = 1
        Me.optUpgradeValidator.TabStop = True
        Me.optUpgradeValidator.Text = "I have a Validator version 5 loaded on this computer in the following folder"
        Me.optUpgradeValidator.UseVisualStyleBackColor = True
        'optNoOtherValidator
        Me.optNoOtherValidator.AutoSize = True
        Me.optNoOtherValidator.Location = New System.Drawing.Point(42, 22)
        Me.optNoOtherValidator.Name = "optNoOtherValidator"
        Me.optNoOtherValidator.Size = New System.Drawing.Size(362, 17)
        Me.optNoOtherValidator.TabIndex = 0
        Me.optNoOtherValidator.Text = "I do not have any other version of the Validator loaded on this computer"
        Me.optNoOtherValidator.UseVisualStyleBackColor = True
        'toolbar
        Me.toolbar.BackColor = System.Drawing.SystemColors.Control
        Me.toolbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdClose, Me.ToolStripSeparator1, Me.cmdNext, Me.ToolStripSeparator2, Me.cmdBack})
        Me.toolbar.Location = New System.Drawing.Point(0, 316)
        Me.toolbar.Name = "toolbar"
        Me.toolbar.Size = New System.Drawing.Size(629, 25)
        Me.toolbar.TabIndex = 25
        'cmdClose
        Me.cmdClose.AutoSize = False
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(101, 22)
        Me.cmdClose.Text = "Close"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(20, 25)
        'cmdNext
        Me.cmdNext.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdNext.AutoSize = False
        Me.cmdNext.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdNext.Image = CType(resources.GetObject("cmdNext.Image"), System.Drawing.Image)
        Me.cmdNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(101, 22)
        Me.cmdNext.Text = "Next"
        'ToolStripSeparator2
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        'cmdBack
        Me.cmdBack.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdBack.AutoSize = False
        Me.cmdBack.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdBack.Image = CType(resources.GetObject("cmdBack.Image"), System.Drawing.Image)
        Me.cmdBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(101, 22)
        Me.cmdBack.Text = "Back"
        'Panel2
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lsvCarriers)
        Me.Panel2.Controls.Add(Me.lblCarriersAvailable)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.cmdRemove)
        Me.Panel2.Controls.Add(Me.cmdAdd)
        Me.Panel2.Controls.Add(Me.lsvMCarriers)
        Me.Panel2.Location = New System.Drawing.Point(-1333, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(629, 301)
        Me.Panel2.TabIndex = 26
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(584, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Use this screen to specify which carriers you would like to send claims to. Carri" & _
            "ers Validator already supports are on the left."
        'lsvCarriers
        Me.lsvCarriers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colCAbbr, Me.colCName, Me.colCAvailFor, Me.colCSubID, Me.colCContractor, Me.colSubLast, Me.colSubFirst, Me.colContactName, Me.colContactPhone, Me.colContactEmail, Me.colAk, Me.colTest, Me.colXmit, Me.colXmitAddress, Me.colXmitLogin, Me.colXmitPassword, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader22, Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader25, Me.ColumnHeader26, Me.ColumnHeader27, Me.ColumnHeader28, Me.ColumnHeader29})
        Me.lsvCarriers.FullRowSelect = True
        Me.lsvCarriers.Location = New System.Drawing.Point(365, 46)
        Me.lsvCarriers.Name = "lsvCarriers"
        Me.lsvCarriers.Size = New System.Drawing.Size(242, 228)
        Me.lsvCarriers.TabIndex = 15
        Me.lsvCarriers.UseCompatibleStateImageBehavior = False
        Me.lsvCarriers.View = System.Windows.Forms.View.Details
        'colCAbbr
        Me.colCAbbr.Tag = "String"
        Me.colCAbbr.Text = "Abbr"
        Me.colCAbbr.Width = 40
        'colCName
        Me.colCName.Tag = "String"
        Me.colCName.Text = "Name"
        Me.colCName.Width = 90
        'colCAvailFor
        Me.colCAvailFor.Tag = "String"
        Me.colCAvailFor.Width = 0
        'colCSubID
        Me.colCSubID.Tag = "String"
        Me.colCSubID.Text = "Submitter ID"
        Me.colCSubID.Width = 90
        'colCContractor
        Me.colCContractor.Tag = "String"
        Me.colCContractor.Width = 0
        'colSubLast
        Me.colSubLast.Tag = "String"
        Me.colSubLast.Width = 0
        'colSubFirst
        Me.colSubFirst.Tag = "String"
        Me.colSubFirst.Width = 0
        'colContactName
        Me.colContactName.Width = 0
        'colContactPhone
        Me.colContactPhone.Width = 0
        'colContactEmail
        Me.colContactEmail.Width = 0
        'colAk
        Me.colAk.Width = 0
        'colTest
        Me.colTest.Width = 0
        'colXmit
        Me.colXmit.Width = 0
        'colXmitAddress
        Me.colXmitAddress.Width = 0
        'colXmitLogin
        Me.colXmitLogin.Width = 0
        'colXmitPassword
        Me.colXmitPassword.Width = 0
        'ColumnHeader1
        Me.ColumnHeader1.Width = 0
        'ColumnHeader2
        Me.ColumnHeader2.Width = 0
        'ColumnHeader3
        Me.ColumnHeader3.Width = 0
        'ColumnHeader4
        Me.ColumnHeader4.Width = 0
        'ColumnHeader5
        Me.ColumnHeader5.Width = 0
        'ColumnHeader6
        Me.ColumnHeader6.Width = 0
        'ColumnHeader7
        Me.ColumnHeader7.Width = 0
        'ColumnHeader8
        Me.ColumnHeader8.Width = 0
        'ColumnHeader9
        Me.ColumnHeader9.Width = 0
        'ColumnHeader10
        Me.ColumnHeader10.Width = 0
        'ColumnHeader11
        Me.ColumnHeader11.Width = 0
        'ColumnHeader12
        Me.ColumnHeader12.Width = 0
        'ColumnHeader13
        Me.ColumnHeader13.Width = 0
        'ColumnHeader14
        Me.ColumnHeader14.Width = 0
        'ColumnHeader15
        Me.ColumnHeader15.Width = 0
        'ColumnHeader16
        Me.ColumnHeader16.Width = 0
        'ColumnHeader17
        Me.ColumnHeader17.Width = 0
        'ColumnHeader18
        Me.ColumnHeader18.Width = 0
        'ColumnHeader19
        Me.ColumnHeader19.Width = 0
        'ColumnHeader20
        Me.ColumnHeader20.Width = 0
        'ColumnHeader21
        Me.ColumnHeader21.Width = 0
        'ColumnHeader22
        Me.ColumnHeader22.Width = 0
        'ColumnHeader23
        Me.ColumnHeader23.Width = 0
        'ColumnHeader24
        Me.ColumnHeader24.Width = 0
        'ColumnHeader25
        Me.ColumnHeader25.Width = 0
        'ColumnHeader26
        Me.ColumnHeader26.Width = 0
        'ColumnHeader27
        Me.ColumnHeader27.Width = 0
        'ColumnHeader28
        Me.ColumnHeader28.Width = 0
        'ColumnHeader29
        Me.ColumnHeader29.Width = 0
        'lblCarriersAvailable
        Me.lblCarriersAvailable.AutoSize = True
        Me.lblCarriersAvailable.Location = New System.Drawing.Point(19, 30)
        Me.lblCarriersAvailable.Name = "lblCarriersAvailable"
        Me.lblCarriersAvailable.Size = New System.Drawing.Size(88, 13)
        Me.lblCarriersAvailable.TabIndex = 13
        Me.lblCarriersAvailable.Text = "Carriers Available"
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(367, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Carriers Selected"
        'cmdRemove
        Me.cmdRemove.Location = New System.Drawing.Point(264, 177)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(89, 28)
        Me.cmdRemove.TabIndex = 12
        Me.cmdRemove.Text = "<< &Remove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        'cmdAdd
        Me.cmdAdd.Location = New System.Drawing.Point(264, 98)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(89, 28)
        Me.cmdAdd.TabIndex = 11
        Me.cmdAdd.Text = "&Add >>"
        Me.cmdAdd.UseVisualStyleBackColor = True
        'lsvMCarriers
        Me.lsvMCarriers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMCAbbr, Me.colMCName, Me.colMCFor, Me.colMCSubID, Me.colMCContractor, Me.colMSubLName, Me.colMCSubmitterFName, Me.colMCContact, Me.colMCContactPhone, Me.colMCContactEmail, Me.colMCAK, Me.cooMCTest, Me.colMCXmitMethod, Me.colMCXmitAddress, Me.colMCXMitLogin, Me.colMCXMitPassword, Me.colMCCarPhone, Me.colMCPassword, Me.colMCModemName, Me.colMCPortSpeed, Me.colMCBBSPhone, Me.colMCBBSPass2, Me.colMCScript, Me.colMCProtocol, Me.colMCEmulation, Me.colMCFTPTYPE, Me.colMCSFTPAlgo, Me.colMCFTPAddr, Me.colMCFTPPort, Me.colMCFTPUser, Me.colMCFTPPass, Me.colMCFTPUppath, Me.colMCFTPDownpath, Me.colMCWebAddress, Me.colMCWebUser, Me.colMCWebPass, Me.colMCSegment, Me.colMCElement, Me.colMCSubelement, Me.colMCunwrap, Me.colMCBlock, Me.colMCZipFile, Me.colMCZipPass, Me.colMCOutputName, Me.colMCRename})
        Me.lsvMCarriers.FullRowSelect = True
        Me.lsvMCarriers.Location = New System.Drawing.Point(16, 48)
        Me.lsvMCarriers.Name = "lsvMCarriers"
        Me.lsvMCarriers.Size = New System.Drawing.Size(242, 228)
        Me.lsvMCarriers.TabIndex = 10
        Me.lsvMCarriers.UseCompatibleStateImageBehavior = False
        Me.lsvMCarriers.View = System.Windows.Forms.View.Details
        'colMCAbbr
        Me.colMCAbbr.Tag = "String"
        Me.colMCAbbr.Text = "Abbr"
        Me.colMCAbbr.Width = 40
        'colMCName
        Me.colMCName.Tag = "String"
        Me.colMCName.Text = "Name"
        Me.colMCName.Width = 90
        'colMCFor
        Me.colMCFor.Tag = "String"
        Me.colMCFor.Text = "Available For"
        Me.colMCFor.Width = 90
        'colMCSubID
        Me.colMCSubID.Tag = "String"
        Me.colMCSubID.Width = 0
        'colMCContractor
        Me.colMCContractor.Tag = "String"
        Me.colMCContractor.Width = 0
        'colMSubLName
        Me.colMSubLName.Tag = "String"
        Me.colMSubLName.Width = 0
        'colMCSubmitterFName
        Me.colMCSubmitterFName.Tag = "String"
        Me.colMCSubmitterFName.Width = 0
        'colMCContact
        Me.colMCContact.Tag = "String"
        Me.colMCContact.Width = 0
        'colMCContactPhone
        Me.colMCContactPhone.Tag = "String"
        Me.colMCContactPhone.Width = 0
        'colMCContactEmail
        Me.colMCContactEmail.Tag = "String"
        Me.colMCContactEmail.Width = 0
        'colMCAK
        Me.colMCAK.Tag = "String"
        Me.colMCAK.Width = 0
        'cooMCTest
        Me.cooMCTest.Tag = "String"
        Me.cooMCTest.Width = 0
        'colMCXmitMethod
        Me.colMCXmitMethod.Tag = "String"
        Me.colMCXmitMethod.Width = 0
        'colMCXmitAddress
        Me.colMCXmitAddress.Tag = "String"
        Me.colMCXmitAddress.Width = 0
        'colMCXMitLogin
        Me.colMCXMitLogin.Tag = "String"
        Me.colMCXMitLogin.Width = 0
        'colMCXMitPassword
        Me.colMCXMitPassword.Tag = "String"
        Me.colMCXMitPassword.Width = 0
        'colMCCarPhone
        Me.colMCCarPhone.Tag = "String"
        Me.colMCCarPhone.Width = 0
        'colMCPassword
        Me.colMCPassword.Tag = "String"
        Me.colMCPassword.Width = 0
        'colMCModemName
        Me.colMCModemName.Tag = "String"
        Me.colMCModemName.Width = 0
        'colMCPortSpeed
        Me.colMCPortSpeed.Width = 0
        'colMCBBSPhone
        Me.colMCBBSPhone.Width = 0
        'colMCBBSPass2
        Me.colMCBBSPass2.Width = 0
        'colMCScript
        Me.colMCScript.Width = 0
        'colMCProtocol
        Me.colMCProtocol.Width = 0
        'colMCEmulation
        Me.colMCEmulation.Width = 0
        'colMCFTPTYPE
        Me.colMCFTPTYPE.Width = 0
        'colMCSFTPAlgo
        Me.colMCSFTPAlgo.Width = 0
        'colMCFTPAddr
        Me.colMCFTPAddr.Width = 0
        'colMCFTPPort
        Me.colMCFTPPort.Width = 0
        'colMCFTPUser
        Me.colMCFTPUser.Width = 0
        'colMCFTPPass
        Me.colMCFTPPass.Width = 0
        'colMCFTPUppath
        Me.colMCFTPUppath.Width = 0
        'colMCFTPDownpath
        Me.colMCFTPDownpath.Width = 0
        'colMCWebAddress
        Me.colMCWebAddress.Width = 0
        'colMCWebUser
        Me.colMCWebUser.Width = 0
        'colMCWebPass
        Me.colMCWebPass.Width = 0
        'colMCSegment
        Me.colMCSegment.Width = 0
        'colMCElement
        Me.colMCElement.Width = 0
        'colMCSubelement
        Me.colMCSubelement.Width = 0
        'colMCunwrap
        Me.colMCunwrap.Width = 0
        'colMCBlock
        Me.colMCBlock.Width = 0
        'colMCZipFile
        Me.colMCZipFile.Width = 0
        'colMCZipPass
        Me.colMCZipPass.Width = 0
        'colMCOutputName
        Me.colMCOutputName.Width = 0
        'colMCRename
        Me.colMCRename.Width = 0
        'Panel3
        Me.Panel3.Controls.Add(Me.lblCarrierName)
        Me.Panel3.Controls.Add(Me.GroupBox4)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Location = New System.Drawing.Point(-1333, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(626, 302)
        Me.Panel3.TabIndex = 27
        'lblCarrierName
        Me.lblCarrierName.AutoSize = True
        Me.lblCarrierName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCarrierName.Location = New System.Drawing.Point(115, 13)
        Me.lblCarrierName.Name = "lblCarrierName"
        Me.lblCarrierName.Size = New System.Drawing.Size(65, 20)
        Me.lblCarrierName.TabIndex = 46
        Me.lblCarrierName.Text = "Availity"
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.txtAddressOrPhone)
        Me.GroupBox4.Controls.Add(Me.lblAddressOrPhone)
        Me.GroupBox4.Controls.Add(Me.cboXmitMethod)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.txtBBSLogin)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.txtBBSPass)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtSubmitterID)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.cboTestProd)
        Me.GroupBox4.Controls.Add(Me.txtActivationKey)
        Me.GroupBox4.Location = New System.Drawing.Point(31, 171)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(577, 115)
        Me.GroupBox4.TabIndex = 45
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Carrier Specific Information"
        'txtAddressOrPhone
        Me.txtAddressOrPhone.Location = New System.Drawing.Point(392, 65)
        Me.txtAddressOrPhone.Name = "txtAddressOrPhone"
        Me.txtAddressOrPhone.Size = New System.Drawing.Size(179, 20)
        Me.txtAddressOrPhone.TabIndex = 46
        'lblAddressOrPhone
        Me.lblAddressOrPhone.AutoSize = True
        Me.lblAddressOrPhone.Location = New System.Drawing.Point(304, 68)
        Me.lblAddressOrPhone.Name = "lblAddressOrPhone"
        Me.lblAddressOrPhone.Size = New System.Drawing.Size(45, 13)
        Me.lblAddressOrPhone.TabIndex = 45
        Me.lblAddressOrPhone.Text = "Address"
        'cboXmitMethod
        Me.cboXmitMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXmitMethod.FormattingEnabled = True
        Me.cboXmitMethod.Items.AddRange(New Object() {"Use File Transfer Protocol ", "Use a Web Page", "Use a Dialup Modem"})
        Me.cboXmitMethod.Location = New System.Drawing.Point(141, 65)
        Me.cboXmitMethod.Name = "cboXmitMethod"
        Me.cboXmitMethod.Size = New System.Drawing.Size(157, 21)
        Me.cboXmitMethod.TabIndex = 44
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(18, 69)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(107, 13)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Transmission Method"
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(18, 92)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 13)
        Me.Label14.TabIndex = 40
        Me.Label14.Text = "Login ID"
        'txtBBSLogin
        Me.txtBBSLogin.Location = New System.Drawing.Point(141, 88)
        Me.txtBBSLogin.Name = "txtBBSLogin"
        Me.txtBBSLogin.Size = New System.Drawing.Size(102, 20)
        Me.txtBBSLogin.TabIndex = 38
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(304, 89)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 13)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "Login Password"
        'txtBBSPass
        Me.txtBBSPass.Location = New System.Drawing.Point(392, 89)
        Me.txtBBSPass.Name = "txtBBSPass"
        Me.txtBBSPass.Size = New System.Drawing.Size(105, 20)
        Me.txtBBSPass.TabIndex = 39
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Submitter ID"
        'txtSubmitterID
        Me.txtSubmitterID.Location = New System.Drawing.Point(141, 18)
        Me.txtSubmitterID.Name = "txtSubmitterID"
        Me.txtSubmitterID.Size = New System.Drawing.Size(102, 20)
        Me.txtSubmitterID.TabIndex = 27
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(18, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Test \ Production"
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(304, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Activation Key"
        Me.Label10.Visible = False
        'cboTestProd
        Me.cboTestProd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTestProd.FormattingEnabled = True
        Me.cboTestProd.Items.AddRange(New Object() {"Test", "Prod"})
        Me.cboTestProd.Location = New System.Drawing.Point(141, 41)
        Me.cboTestProd.Name = "cboTestProd"
        Me.cboTestProd.Size = New System.Drawing.Size(100, 21)
        Me.cboTestProd.TabIndex = 29
        'txtActivationKey
        Me.txtActivationKey.Location = New System.Drawing.Point(392, 15)
        Me.txtActivationKey.Name = "txtActivationKey"
        Me.txtActivationKey.Size = New System.Drawing.Size(102, 20)
        Me.txtActivationKey.TabIndex = 28
        Me.txtActivationKey.Visible = False
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.txtFirstName)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtLastName)
        Me.GroupBox3.Controls.Add(Me.cboGroupStatus)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.txtContactEmail)
        Me.GroupBox3.Controls.Add(Me.lblLastName)
        Me.GroupBox3.Controls.Add(Me.lblFirstName)
        Me.GroupBox3.Controls.Add(Me.txtContact)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtContactPhone)
        Me.GroupBox3.Location = New System.Drawing.Point(32, 39)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(576, 126)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Submitter Information"
        'txtFirstName
        Me.txtFirstName.Location = New System.Drawing.Point(391, 44)
        Me.txtFirstName.MaxLength = 25
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(159, 20)
        Me.txtFirstName.TabIndex = 40
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Group Status:"
        'txtLastName
        Me.txtLastName.Location = New System.Drawing.Point(138, 46)
        Me.txtLastName.MaxLength = 35
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(159, 20)
        Me.txtLastName.TabIndex = 39
        'cboGroupStatus
        Me.cboGroupStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupStatus.FormattingEnabled = True
        Me.cboGroupStatus.Items.AddRange(New Object() {"Submitter is a Group", "Submitter is an Individual"})
        Me.cboGroupStatus.Location = New System.Drawing.Point(140, 18)
        Me.cboGroupStatus.Name = "cboGroupStatus"
        Me.cboGroupStatus.Size = New System.Drawing.Size(157, 21)
        Me.cboGroupStatus.TabIndex = 38
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(24, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Contact Email"
        'txtContactEmail
        Me.txtContactEmail.Location = New System.Drawing.Point(140, 93)
        Me.txtContactEmail.Name = "txtContactEmail"
        Me.txtContactEmail.Size = New System.Drawing.Size(118, 20)
        Me.txtContactEmail.TabIndex = 26
        'lblLastName
        Me.lblLastName.AutoSize = True
        Me.lblLastName.Location = New System.Drawing.Point(23, 49)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Size = New System.Drawing.Size(61, 13)
        Me.lblLastName.TabIndex = 41
        Me.lblLastName.Text = "Last Name:"
        'lblFirstName
        Me.lblFirstName.AutoSize = True
        Me.lblFirstName.Location = New System.Drawing.Point(313, 47)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Size = New System.Drawing.Size(60, 13)
        Me.lblFirstName.TabIndex = 42
        Me.lblFirstName.Text = "First Name:"
        'txtContact
        Me.txtContact.Location = New System.Drawing.Point(140, 69)
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(157, 20)
        Me.txtContact.TabIndex = 24
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 71)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(110, 13)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Billing Contact Person"
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(303, 71)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 13)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "Contact Phone"
        'txtContactPhone
        Me.txtContactPhone.Location = New System.Drawing.Point(391, 66)
        Me.txtContactPhone.Name = "txtContactPhone"
        Me.txtContactPhone.Size = New System.Drawing.Size(102, 20)
        Me.txtContactPhone.TabIndex = 25
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(9, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Settings for: "
        'Panel4
        Me.Panel4.Controls.Add(Me.progBar)
        Me.Panel4.Controls.Add(Me.lstStatus)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Location = New System.Drawing.Point(-1333, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(626, 298)
        Me.Panel4.TabIndex = 28
        'progBar
        Me.progBar.Location = New System.Drawing.Point(53, 255)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(515, 22)
        Me.progBar.TabIndex = 4
        Me.progBar.Visible = False
        'lstStatus
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.Location = New System.Drawing.Point(52, 110)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(517, 134)
        Me.lstStatus.TabIndex = 3
        'Label18
        Me.Label18.Location = New System.Drawing.Point(49, 38)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(538, 34)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "We have finished collecting the informaiton we need in order to set up your new Va" & _
            "lidator program. Once you click Finish, we will set up Validator to submit to th" & _
            "e carriers you selected. "
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(26, 11)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 24)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "All Done!"
        'frmNewV6Setup
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 341)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.toolbar)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewV6Setup"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Validator Setup"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.toolbar.ResumeLayout(False)
        Me.toolbar.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
