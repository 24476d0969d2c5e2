Partial Class frmCarrierOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCarrierOptions))
        Me.tabCarrierOptions = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.lblTPID = New System.Windows.Forms.Label()
        Me.txtTPID = New System.Windows.Forms.TextBox()
        Me.lblTestProd = New System.Windows.Forms.Label()
        Me.cboTestProd = New System.Windows.Forms.ComboBox()
        Me.lblClaimFilePassword = New System.Windows.Forms.Label()
        Me.lblContactEmail = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtContactEmail = New System.Windows.Forms.TextBox()
        Me.lblSubmitterID = New System.Windows.Forms.Label()
        Me.lblContactPhone = New System.Windows.Forms.Label()
        Me.lblBillingContactPerson = New System.Windows.Forms.Label()
        Me.lblSubmitterFirst = New System.Windows.Forms.Label()
        Me.lblSubmitterLast = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSubmitterID = New System.Windows.Forms.TextBox()
        Me.txtContactPhone = New System.Windows.Forms.TextBox()
        Me.txtBillingContact = New System.Windows.Forms.TextBox()
        Me.txtSubmitterFirstName = New System.Windows.Forms.TextBox()
        Me.txtSubmitterLastName = New System.Windows.Forms.TextBox()
        Me.txtCarrierContactNumber = New System.Windows.Forms.TextBox()
        Me.txtCarrierNickName = New System.Windows.Forms.TextBox()
        Me.txtCarrierName = New System.Windows.Forms.TextBox()
        Me.lblCarrierName = New System.Windows.Forms.Label()
        Me.tabXmit = New System.Windows.Forms.TabPage()
        Me.pnlWeb = New System.Windows.Forms.Panel()
        Me.txtWebPassword = New System.Windows.Forms.TextBox()
        Me.txtWebUserName = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtWebAddress = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlDialup = New System.Windows.Forms.Panel()
        Me.cmdAdvancedPasswordSettings = New System.Windows.Forms.Button()
        Me.cboPortSpeed = New System.Windows.Forms.ComboBox()
        Me.txtBBSLogin = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cboBBSScript = New System.Windows.Forms.ComboBox()
        Me.txtBBSPassword = New System.Windows.Forms.TextBox()
        Me.txtBBSPhone = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cboModemName = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblFileXferProtocol = New System.Windows.Forms.Label()
        Me.cboTerminalEmulation = New System.Windows.Forms.ComboBox()
        Me.cboFileXFerProtocol = New System.Windows.Forms.ComboBox()
        Me.pnlFTP = New System.Windows.Forms.Panel()
        Me.cboFTPAddress = New System.Windows.Forms.ComboBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.gridFTPDownloadPaths = New System.Windows.Forms.DataGridView()
        Me.colOrder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPattern = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDelete = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cboFTPType = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboKeyAlgorithm = New System.Windows.Forms.ComboBox()
        Me.lblKeyAlgorithm = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtFTPUser = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtFTPPassword = New System.Windows.Forms.TextBox()
        Me.txtFTPUploadPath = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboXmitMethod = New System.Windows.Forms.ComboBox()
        Me.tabPayerIDs = New System.Windows.Forms.TabPage()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtOutboundPayerID = New System.Windows.Forms.TextBox()
        Me.lblOutboundPayerID = New System.Windows.Forms.Label()
        Me.optSelectedPayers = New System.Windows.Forms.RadioButton()
        Me.optALLPayers = New System.Windows.Forms.RadioButton()
        Me.gridPayerIDs = New System.Windows.Forms.DataGridView()
        Me.colPayerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPayerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colState = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnrollment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNotes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrigPayerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblPayerIDs = New System.Windows.Forms.Label()
        Me.tabAdvanced = New System.Windows.Forms.TabPage()
        Me.pnlAdvancedSettings = New System.Windows.Forms.Panel()
        Me.tabsAdvanced = New System.Windows.Forms.TabControl()
        Me.tabRename = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ckCompressI = New System.Windows.Forms.CheckBox()
        Me.ckRenameI = New System.Windows.Forms.CheckBox()
        Me.ckEncryptI = New System.Windows.Forms.CheckBox()
        Me.txtEncryptI = New System.Windows.Forms.TextBox()
        Me.txtCompressI = New System.Windows.Forms.TextBox()
        Me.txtRenameI = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ckCompressP = New System.Windows.Forms.CheckBox()
        Me.ckRenameP = New System.Windows.Forms.CheckBox()
        Me.ckEncryptP = New System.Windows.Forms.CheckBox()
        Me.txtEncryptP = New System.Windows.Forms.TextBox()
        Me.txtCompressP = New System.Windows.Forms.TextBox()
        Me.txtRenameP = New System.Windows.Forms.TextBox()
        Me.tabClaimFormat = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblRecommendedSubelement = New System.Windows.Forms.Label()
        Me.lblRecommendedSegment = New System.Windows.Forms.Label()
        Me.lblRecommendedElement = New System.Windows.Forms.Label()
        Me.udAddCRLFEveryX = New System.Windows.Forms.NumericUpDown()
        Me.optAddCRLFEveryXCharacters = New System.Windows.Forms.RadioButton()
        Me.optAddCRLF = New System.Windows.Forms.RadioButton()
        Me.optDoNotAddCRLF = New System.Windows.Forms.RadioButton()
        Me.cboSubEl = New System.Windows.Forms.ComboBox()
        Me.cboSeg = New System.Windows.Forms.ComboBox()
        Me.cboEl = New System.Windows.Forms.ComboBox()
        Me.lblRecommendedValue = New System.Windows.Forms.Label()
        Me.lblCurrentValue = New System.Windows.Forms.Label()
        Me.lblSubElement = New System.Windows.Forms.Label()
        Me.lblSegmentSeparator = New System.Windows.Forms.Label()
        Me.lblElementSeparator = New System.Windows.Forms.Label()
        Me.tabCompanionGuide = New System.Windows.Forms.TabPage()
        Me.flxCompanionGuideP = New System.Windows.Forms.DataGridView()
        Me.colUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSegmentIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLoop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colElement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFormat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrCompanionGuideP = New System.Windows.Forms.ToolStrip()
        Me.cmdAddMatrix = New System.Windows.Forms.ToolStripButton()
        Me.cmdEditMatrix = New System.Windows.Forms.ToolStripButton()
        Me.cmdDeleteMatrix = New System.Windows.Forms.ToolStripButton()
        Me.cboCompanionGuideType = New System.Windows.Forms.ToolStripComboBox()
        Me.lblCompanionGuideFor = New System.Windows.Forms.ToolStripLabel()
        Me.tabDestinations = New System.Windows.Forms.TabPage()
        Me.gbDestinationDetails = New System.Windows.Forms.GroupBox()
        Me.lblDestinationUID = New System.Windows.Forms.Label()
        Me.txtDestinationName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdDestinationOK = New System.Windows.Forms.Button()
        Me.cmdDestinationCancel = New System.Windows.Forms.Button()
        Me.txtDestinationAddress = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDestinationFTPType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboDestinationKeyAlgo = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDestinationUserName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDestinationPassword = New System.Windows.Forms.TextBox()
        Me.txtDestinationUploadPath = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDestinationPort = New System.Windows.Forms.TextBox()
        Me.gbDestinations = New System.Windows.Forms.GroupBox()
        Me.pnlDestinationList = New System.Windows.Forms.Panel()
        Me.flxDestinations = New System.Windows.Forms.DataGridView()
        Me.colDestinationUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDetinationName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDestinationMethod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDestinationAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrDestinations = New System.Windows.Forms.ToolStrip()
        Me.cmdAddDestination = New System.Windows.Forms.ToolStripButton()
        Me.cmdEditDestination = New System.Windows.Forms.ToolStripButton()
        Me.cmdDeleteDestination = New System.Windows.Forms.ToolStripButton()
        Me.pnlAdvancedSettingsWarning = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblVoidYourWarranty = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdShowAdvancedSettings = New System.Windows.Forms.Button()
        Me.cboCarriers = New System.Windows.Forms.ComboBox()
        Me.lblSubmitterIDBottom = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtActivationKey = New System.Windows.Forms.TextBox()
        Me.lblSubID = New System.Windows.Forms.Label()
        Me.cmdAddRemove = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdCopyCarrierSettings = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblCarAbbr = New System.Windows.Forms.Label()
        Me.cmdAddCustomCarrier = New System.Windows.Forms.Button()
        Me.tmrUpdatePayerIDs = New System.Windows.Forms.Timer(Me.components)
        Me.tabCarrierOptions.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabXmit.SuspendLayout()
        Me.pnlWeb.SuspendLayout()
        Me.pnlDialup.SuspendLayout()
        Me.pnlFTP.SuspendLayout()
        CType(Me.gridFTPDownloadPaths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPayerIDs.SuspendLayout()
        CType(Me.gridPayerIDs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAdvanced.SuspendLayout()
        Me.pnlAdvancedSettings.SuspendLayout()
        Me.tabsAdvanced.SuspendLayout()
        Me.tabRename.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tabClaimFormat.SuspendLayout()
        CType(Me.udAddCRLFEveryX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCompanionGuide.SuspendLayout()
        CType(Me.flxCompanionGuideP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrCompanionGuideP.SuspendLayout()
        Me.tabDestinations.SuspendLayout()
        Me.gbDestinationDetails.SuspendLayout()
        Me.gbDestinations.SuspendLayout()
        Me.pnlDestinationList.SuspendLayout()
        CType(Me.flxDestinations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrDestinations.SuspendLayout()
        Me.pnlAdvancedSettingsWarning.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabCarrierOptions
        '
        Me.tabCarrierOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabCarrierOptions.Controls.Add(Me.tabGeneral)
        Me.tabCarrierOptions.Controls.Add(Me.tabXmit)
        Me.tabCarrierOptions.Controls.Add(Me.tabPayerIDs)
        Me.tabCarrierOptions.Controls.Add(Me.tabAdvanced)
        Me.tabCarrierOptions.Location = New System.Drawing.Point(12, 38)
        Me.tabCarrierOptions.Name = "tabCarrierOptions"
        Me.tabCarrierOptions.SelectedIndex = 0
        Me.tabCarrierOptions.Size = New System.Drawing.Size(504, 344)
        Me.tabCarrierOptions.TabIndex = 3
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.lblTPID)
        Me.tabGeneral.Controls.Add(Me.txtTPID)
        Me.tabGeneral.Controls.Add(Me.lblTestProd)
        Me.tabGeneral.Controls.Add(Me.cboTestProd)
        Me.tabGeneral.Controls.Add(Me.lblClaimFilePassword)
        Me.tabGeneral.Controls.Add(Me.lblContactEmail)
        Me.tabGeneral.Controls.Add(Me.txtPassword)
        Me.tabGeneral.Controls.Add(Me.txtContactEmail)
        Me.tabGeneral.Controls.Add(Me.lblSubmitterID)
        Me.tabGeneral.Controls.Add(Me.lblContactPhone)
        Me.tabGeneral.Controls.Add(Me.lblBillingContactPerson)
        Me.tabGeneral.Controls.Add(Me.lblSubmitterFirst)
        Me.tabGeneral.Controls.Add(Me.lblSubmitterLast)
        Me.tabGeneral.Controls.Add(Me.Label3)
        Me.tabGeneral.Controls.Add(Me.Label2)
        Me.tabGeneral.Controls.Add(Me.txtSubmitterID)
        Me.tabGeneral.Controls.Add(Me.txtContactPhone)
        Me.tabGeneral.Controls.Add(Me.txtBillingContact)
        Me.tabGeneral.Controls.Add(Me.txtSubmitterFirstName)
        Me.tabGeneral.Controls.Add(Me.txtSubmitterLastName)
        Me.tabGeneral.Controls.Add(Me.txtCarrierContactNumber)
        Me.tabGeneral.Controls.Add(Me.txtCarrierNickName)
        Me.tabGeneral.Controls.Add(Me.txtCarrierName)
        Me.tabGeneral.Controls.Add(Me.lblCarrierName)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(496, 318)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'lblTPID
        '
        Me.lblTPID.AutoSize = True
        Me.lblTPID.Location = New System.Drawing.Point(11, 246)
        Me.lblTPID.Name = "lblTPID"
        Me.lblTPID.Size = New System.Drawing.Size(140, 13)
        Me.lblTPID.TabIndex = 23
        Me.lblTPID.Text = "Trading Partner ID (optional)"
        Me.lblTPID.Visible = False
        '
        'txtTPID
        '
        Me.txtTPID.Location = New System.Drawing.Point(202, 242)
        Me.txtTPID.Name = "txtTPID"
        Me.txtTPID.Size = New System.Drawing.Size(76, 20)
        Me.txtTPID.TabIndex = 22
        Me.txtTPID.Visible = False
        '
        'lblTestProd
        '
        Me.lblTestProd.AutoSize = True
        Me.lblTestProd.Location = New System.Drawing.Point(12, 297)
        Me.lblTestProd.Name = "lblTestProd"
        Me.lblTestProd.Size = New System.Drawing.Size(99, 13)
        Me.lblTestProd.TabIndex = 21
        Me.lblTestProd.Text = "Test\Prod Indicator"
        '
        'cboTestProd
        '
        Me.cboTestProd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTestProd.FormattingEnabled = True
        Me.cboTestProd.Items.AddRange(New Object() {"Test", "Prod"})
        Me.cboTestProd.Location = New System.Drawing.Point(202, 291)
        Me.cboTestProd.Name = "cboTestProd"
        Me.cboTestProd.Size = New System.Drawing.Size(76, 21)
        Me.cboTestProd.TabIndex = 10
        '
        'lblClaimFilePassword
        '
        Me.lblClaimFilePassword.AutoSize = True
        Me.lblClaimFilePassword.Location = New System.Drawing.Point(11, 271)
        Me.lblClaimFilePassword.Name = "lblClaimFilePassword"
        Me.lblClaimFilePassword.Size = New System.Drawing.Size(146, 13)
        Me.lblClaimFilePassword.TabIndex = 19
        Me.lblClaimFilePassword.Text = "Claim File Password (optional)"
        '
        'lblContactEmail
        '
        Me.lblContactEmail.AutoSize = True
        Me.lblContactEmail.Location = New System.Drawing.Point(12, 197)
        Me.lblContactEmail.Name = "lblContactEmail"
        Me.lblContactEmail.Size = New System.Drawing.Size(72, 13)
        Me.lblContactEmail.TabIndex = 18
        Me.lblContactEmail.Text = "Contact Email"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(202, 268)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(76, 20)
        Me.txtPassword.TabIndex = 9
        '
        'txtContactEmail
        '
        Me.txtContactEmail.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtContactEmail.Location = New System.Drawing.Point(202, 193)
        Me.txtContactEmail.Name = "txtContactEmail"
        Me.txtContactEmail.Size = New System.Drawing.Size(245, 20)
        Me.txtContactEmail.TabIndex = 7
        '
        'lblSubmitterID
        '
        Me.lblSubmitterID.AutoSize = True
        Me.lblSubmitterID.Location = New System.Drawing.Point(12, 222)
        Me.lblSubmitterID.Name = "lblSubmitterID"
        Me.lblSubmitterID.Size = New System.Drawing.Size(65, 13)
        Me.lblSubmitterID.TabIndex = 15
        Me.lblSubmitterID.Text = "Submitter ID"
        '
        'lblContactPhone
        '
        Me.lblContactPhone.AutoSize = True
        Me.lblContactPhone.Location = New System.Drawing.Point(12, 172)
        Me.lblContactPhone.Name = "lblContactPhone"
        Me.lblContactPhone.Size = New System.Drawing.Size(78, 13)
        Me.lblContactPhone.TabIndex = 14
        Me.lblContactPhone.Text = "Contact Phone"
        '
        'lblBillingContactPerson
        '
        Me.lblBillingContactPerson.AutoSize = True
        Me.lblBillingContactPerson.Location = New System.Drawing.Point(12, 147)
        Me.lblBillingContactPerson.Name = "lblBillingContactPerson"
        Me.lblBillingContactPerson.Size = New System.Drawing.Size(110, 13)
        Me.lblBillingContactPerson.TabIndex = 13
        Me.lblBillingContactPerson.Text = "Billing Contact Person"
        '
        'lblSubmitterFirst
        '
        Me.lblSubmitterFirst.AutoSize = True
        Me.lblSubmitterFirst.Location = New System.Drawing.Point(12, 122)
        Me.lblSubmitterFirst.Name = "lblSubmitterFirst"
        Me.lblSubmitterFirst.Size = New System.Drawing.Size(150, 13)
        Me.lblSubmitterFirst.TabIndex = 12
        Me.lblSubmitterFirst.Text = "Submitter First Name (optional)"
        '
        'lblSubmitterLast
        '
        Me.lblSubmitterLast.AutoSize = True
        Me.lblSubmitterLast.Location = New System.Drawing.Point(12, 97)
        Me.lblSubmitterLast.Name = "lblSubmitterLast"
        Me.lblSubmitterLast.Size = New System.Drawing.Size(164, 13)
        Me.lblSubmitterLast.TabIndex = 11
        Me.lblSubmitterLast.Text = "Submitter Last or Company Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(151, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Carrier Contact Phone Number"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Carrier Nickname"
        '
        'txtSubmitterID
        '
        Me.txtSubmitterID.Location = New System.Drawing.Point(202, 218)
        Me.txtSubmitterID.Name = "txtSubmitterID"
        Me.txtSubmitterID.Size = New System.Drawing.Size(76, 20)
        Me.txtSubmitterID.TabIndex = 8
        '
        'txtContactPhone
        '
        Me.txtContactPhone.Location = New System.Drawing.Point(202, 168)
        Me.txtContactPhone.Name = "txtContactPhone"
        Me.txtContactPhone.Size = New System.Drawing.Size(73, 20)
        Me.txtContactPhone.TabIndex = 6
        '
        'txtBillingContact
        '
        Me.txtBillingContact.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBillingContact.Location = New System.Drawing.Point(202, 143)
        Me.txtBillingContact.Name = "txtBillingContact"
        Me.txtBillingContact.Size = New System.Drawing.Size(242, 20)
        Me.txtBillingContact.TabIndex = 5
        '
        'txtSubmitterFirstName
        '
        Me.txtSubmitterFirstName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSubmitterFirstName.Location = New System.Drawing.Point(202, 118)
        Me.txtSubmitterFirstName.Name = "txtSubmitterFirstName"
        Me.txtSubmitterFirstName.Size = New System.Drawing.Size(242, 20)
        Me.txtSubmitterFirstName.TabIndex = 4
        '
        'txtSubmitterLastName
        '
        Me.txtSubmitterLastName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSubmitterLastName.Location = New System.Drawing.Point(202, 93)
        Me.txtSubmitterLastName.Name = "txtSubmitterLastName"
        Me.txtSubmitterLastName.Size = New System.Drawing.Size(242, 20)
        Me.txtSubmitterLastName.TabIndex = 3
        '
        'txtCarrierContactNumber
        '
        Me.txtCarrierContactNumber.Location = New System.Drawing.Point(202, 68)
        Me.txtCarrierContactNumber.Name = "txtCarrierContactNumber"
        Me.txtCarrierContactNumber.Size = New System.Drawing.Size(242, 20)
        Me.txtCarrierContactNumber.TabIndex = 2
        '
        'txtCarrierNickName
        '
        Me.txtCarrierNickName.Location = New System.Drawing.Point(202, 43)
        Me.txtCarrierNickName.Name = "txtCarrierNickName"
        Me.txtCarrierNickName.Size = New System.Drawing.Size(242, 20)
        Me.txtCarrierNickName.TabIndex = 1
        '
        'txtCarrierName
        '
        Me.txtCarrierName.Location = New System.Drawing.Point(202, 18)
        Me.txtCarrierName.Name = "txtCarrierName"
        Me.txtCarrierName.Size = New System.Drawing.Size(242, 20)
        Me.txtCarrierName.TabIndex = 0
        '
        'lblCarrierName
        '
        Me.lblCarrierName.AutoSize = True
        Me.lblCarrierName.Location = New System.Drawing.Point(12, 22)
        Me.lblCarrierName.Name = "lblCarrierName"
        Me.lblCarrierName.Size = New System.Drawing.Size(68, 13)
        Me.lblCarrierName.TabIndex = 0
        Me.lblCarrierName.Text = "Carrier Name"
        '
        'tabXmit
        '
        Me.tabXmit.Controls.Add(Me.pnlWeb)
        Me.tabXmit.Controls.Add(Me.pnlDialup)
        Me.tabXmit.Controls.Add(Me.pnlFTP)
        Me.tabXmit.Controls.Add(Me.Label19)
        Me.tabXmit.Controls.Add(Me.cboXmitMethod)
        Me.tabXmit.Location = New System.Drawing.Point(4, 22)
        Me.tabXmit.Name = "tabXmit"
        Me.tabXmit.Padding = New System.Windows.Forms.Padding(3)
        Me.tabXmit.Size = New System.Drawing.Size(496, 318)
        Me.tabXmit.TabIndex = 1
        Me.tabXmit.Text = "Transmission"
        Me.tabXmit.UseVisualStyleBackColor = True
        '
        'pnlWeb
        '
        Me.pnlWeb.Controls.Add(Me.txtWebPassword)
        Me.pnlWeb.Controls.Add(Me.txtWebUserName)
        Me.pnlWeb.Controls.Add(Me.Label22)
        Me.pnlWeb.Controls.Add(Me.Label24)
        Me.pnlWeb.Controls.Add(Me.txtWebAddress)
        Me.pnlWeb.Controls.Add(Me.Label23)
        Me.pnlWeb.Location = New System.Drawing.Point(-1333, 33)
        Me.pnlWeb.Name = "pnlWeb"
        Me.pnlWeb.Size = New System.Drawing.Size(453, 224)
        Me.pnlWeb.TabIndex = 32
        '
        'txtWebPassword
        '
        Me.txtWebPassword.Location = New System.Drawing.Point(229, 62)
        Me.txtWebPassword.Name = "txtWebPassword"
        Me.txtWebPassword.Size = New System.Drawing.Size(104, 20)
        Me.txtWebPassword.TabIndex = 11
        '
        'txtWebUserName
        '
        Me.txtWebUserName.Location = New System.Drawing.Point(229, 39)
        Me.txtWebUserName.MaxLength = 40
        Me.txtWebUserName.Name = "txtWebUserName"
        Me.txtWebUserName.Size = New System.Drawing.Size(104, 20)
        Me.txtWebUserName.TabIndex = 9
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(19, 69)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(157, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Web Password (for display only)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(19, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(71, 13)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Web Address"
        '
        'txtWebAddress
        '
        Me.txtWebAddress.Location = New System.Drawing.Point(89, 14)
        Me.txtWebAddress.Name = "txtWebAddress"
        Me.txtWebAddress.Size = New System.Drawing.Size(244, 20)
        Me.txtWebAddress.TabIndex = 7
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(19, 42)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(192, 13)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "Web Page User Name (for display only)"
        '
        'pnlDialup
        '
        Me.pnlDialup.Controls.Add(Me.cmdAdvancedPasswordSettings)
        Me.pnlDialup.Controls.Add(Me.cboPortSpeed)
        Me.pnlDialup.Controls.Add(Me.txtBBSLogin)
        Me.pnlDialup.Controls.Add(Me.Label33)
        Me.pnlDialup.Controls.Add(Me.Label28)
        Me.pnlDialup.Controls.Add(Me.Label32)
        Me.pnlDialup.Controls.Add(Me.Label27)
        Me.pnlDialup.Controls.Add(Me.cboBBSScript)
        Me.pnlDialup.Controls.Add(Me.txtBBSPassword)
        Me.pnlDialup.Controls.Add(Me.txtBBSPhone)
        Me.pnlDialup.Controls.Add(Me.Label25)
        Me.pnlDialup.Controls.Add(Me.Label31)
        Me.pnlDialup.Controls.Add(Me.cboModemName)
        Me.pnlDialup.Controls.Add(Me.Label30)
        Me.pnlDialup.Controls.Add(Me.lblFileXferProtocol)
        Me.pnlDialup.Controls.Add(Me.cboTerminalEmulation)
        Me.pnlDialup.Controls.Add(Me.cboFileXFerProtocol)
        Me.pnlDialup.Location = New System.Drawing.Point(-1333, 33)
        Me.pnlDialup.Name = "pnlDialup"
        Me.pnlDialup.Size = New System.Drawing.Size(453, 222)
        Me.pnlDialup.TabIndex = 33
        '
        'cmdAdvancedPasswordSettings
        '
        Me.cmdAdvancedPasswordSettings.Location = New System.Drawing.Point(229, 90)
        Me.cmdAdvancedPasswordSettings.Name = "cmdAdvancedPasswordSettings"
        Me.cmdAdvancedPasswordSettings.Size = New System.Drawing.Size(197, 20)
        Me.cmdAdvancedPasswordSettings.TabIndex = 26
        Me.cmdAdvancedPasswordSettings.Text = "Advanced &Password Settings"
        Me.cmdAdvancedPasswordSettings.UseVisualStyleBackColor = True
        '
        'cboPortSpeed
        '
        Me.cboPortSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPortSpeed.FormattingEnabled = True
        Me.cboPortSpeed.Items.AddRange(New Object() {"300", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cboPortSpeed.Location = New System.Drawing.Point(114, 37)
        Me.cboPortSpeed.Name = "cboPortSpeed"
        Me.cboPortSpeed.Size = New System.Drawing.Size(105, 21)
        Me.cboPortSpeed.TabIndex = 25
        '
        'txtBBSLogin
        '
        Me.txtBBSLogin.Location = New System.Drawing.Point(115, 65)
        Me.txtBBSLogin.MaxLength = 40
        Me.txtBBSLogin.Name = "txtBBSLogin"
        Me.txtBBSLogin.Size = New System.Drawing.Size(312, 20)
        Me.txtBBSLogin.TabIndex = 9
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(14, 40)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(60, 13)
        Me.Label33.TabIndex = 24
        Me.Label33.Text = "Port Speed"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(14, 68)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(71, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "BBS Login ID"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(226, 145)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(92, 13)
        Me.Label32.TabIndex = 23
        Me.Label32.Text = "BBS Script to Use"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(14, 93)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(77, 13)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "BBS Password"
        '
        'cboBBSScript
        '
        Me.cboBBSScript.FormattingEnabled = True
        Me.cboBBSScript.Location = New System.Drawing.Point(322, 141)
        Me.cboBBSScript.Name = "cboBBSScript"
        Me.cboBBSScript.Size = New System.Drawing.Size(105, 21)
        Me.cboBBSScript.TabIndex = 22
        '
        'txtBBSPassword
        '
        Me.txtBBSPassword.Location = New System.Drawing.Point(115, 90)
        Me.txtBBSPassword.Name = "txtBBSPassword"
        Me.txtBBSPassword.Size = New System.Drawing.Size(104, 20)
        Me.txtBBSPassword.TabIndex = 11
        '
        'txtBBSPhone
        '
        Me.txtBBSPhone.Location = New System.Drawing.Point(115, 142)
        Me.txtBBSPhone.Name = "txtBBSPhone"
        Me.txtBBSPhone.Size = New System.Drawing.Size(105, 20)
        Me.txtBBSPhone.TabIndex = 21
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(11, 15)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 13)
        Me.Label25.TabIndex = 12
        Me.Label25.Text = "Modem Name"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(11, 144)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(102, 13)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "BBS Phone Number"
        '
        'cboModemName
        '
        Me.cboModemName.FormattingEnabled = True
        Me.cboModemName.Location = New System.Drawing.Point(115, 12)
        Me.cboModemName.Name = "cboModemName"
        Me.cboModemName.Size = New System.Drawing.Size(325, 21)
        Me.cboModemName.TabIndex = 13
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(226, 120)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 13)
        Me.Label30.TabIndex = 19
        Me.Label30.Text = "Terminal Emulation"
        '
        'lblFileXferProtocol
        '
        Me.lblFileXferProtocol.AutoSize = True
        Me.lblFileXferProtocol.Location = New System.Drawing.Point(12, 120)
        Me.lblFileXferProtocol.Name = "lblFileXferProtocol"
        Me.lblFileXferProtocol.Size = New System.Drawing.Size(86, 13)
        Me.lblFileXferProtocol.TabIndex = 18
        Me.lblFileXferProtocol.Text = "File Xfer protocol"
        '
        'cboTerminalEmulation
        '
        Me.cboTerminalEmulation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTerminalEmulation.FormattingEnabled = True
        Me.cboTerminalEmulation.Items.AddRange(New Object() {"None", "TTY", "ANSI", "VT52", "VT100"})
        Me.cboTerminalEmulation.Location = New System.Drawing.Point(322, 114)
        Me.cboTerminalEmulation.Name = "cboTerminalEmulation"
        Me.cboTerminalEmulation.Size = New System.Drawing.Size(105, 21)
        Me.cboTerminalEmulation.TabIndex = 17
        '
        'cboFileXFerProtocol
        '
        Me.cboFileXFerProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileXFerProtocol.FormattingEnabled = True
        Me.cboFileXFerProtocol.Items.AddRange(New Object() {"X Modem Checksum", "X Modem CRC", "X Modem 1K", "Y Modem", "ZModem"})
        Me.cboFileXFerProtocol.Location = New System.Drawing.Point(115, 115)
        Me.cboFileXFerProtocol.Name = "cboFileXFerProtocol"
        Me.cboFileXFerProtocol.Size = New System.Drawing.Size(105, 21)
        Me.cboFileXFerProtocol.TabIndex = 16
        '
        'pnlFTP
        '
        Me.pnlFTP.Controls.Add(Me.cboFTPAddress)
        Me.pnlFTP.Controls.Add(Me.lblPort)
        Me.pnlFTP.Controls.Add(Me.gridFTPDownloadPaths)
        Me.pnlFTP.Controls.Add(Me.cboFTPType)
        Me.pnlFTP.Controls.Add(Me.Label34)
        Me.pnlFTP.Controls.Add(Me.cboKeyAlgorithm)
        Me.pnlFTP.Controls.Add(Me.lblKeyAlgorithm)
        Me.pnlFTP.Controls.Add(Me.Label15)
        Me.pnlFTP.Controls.Add(Me.Label16)
        Me.pnlFTP.Controls.Add(Me.txtFTPUser)
        Me.pnlFTP.Controls.Add(Me.Label21)
        Me.pnlFTP.Controls.Add(Me.Label17)
        Me.pnlFTP.Controls.Add(Me.txtFTPPassword)
        Me.pnlFTP.Controls.Add(Me.txtFTPUploadPath)
        Me.pnlFTP.Controls.Add(Me.Label18)
        Me.pnlFTP.Controls.Add(Me.Label20)
        Me.pnlFTP.Controls.Add(Me.txtPort)
        Me.pnlFTP.Location = New System.Drawing.Point(4, 33)
        Me.pnlFTP.Name = "pnlFTP"
        Me.pnlFTP.Size = New System.Drawing.Size(486, 279)
        Me.pnlFTP.TabIndex = 31
        '
        'cboFTPAddress
        '
        Me.cboFTPAddress.FormattingEnabled = True
        Me.cboFTPAddress.Location = New System.Drawing.Point(84, 8)
        Me.cboFTPAddress.Name = "cboFTPAddress"
        Me.cboFTPAddress.Size = New System.Drawing.Size(287, 21)
        Me.cboFTPAddress.TabIndex = 1
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(377, 12)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(26, 13)
        Me.lblPort.TabIndex = 23
        Me.lblPort.Text = "Port"
        '
        'gridFTPDownloadPaths
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridFTPDownloadPaths.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.gridFTPDownloadPaths.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridFTPDownloadPaths.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colOrder, Me.colPath, Me.colPattern, Me.colDelete})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridFTPDownloadPaths.DefaultCellStyle = DataGridViewCellStyle15
        Me.gridFTPDownloadPaths.Location = New System.Drawing.Point(19, 133)
        Me.gridFTPDownloadPaths.Name = "gridFTPDownloadPaths"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridFTPDownloadPaths.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.gridFTPDownloadPaths.RowHeadersWidth = 10
        Me.gridFTPDownloadPaths.Size = New System.Drawing.Size(447, 130)
        Me.gridFTPDownloadPaths.TabIndex = 8
        '
        'colOrder
        '
        Me.colOrder.HeaderText = "Order"
        Me.colOrder.Name = "colOrder"
        Me.colOrder.ReadOnly = True
        Me.colOrder.Width = 40
        '
        'colPath
        '
        Me.colPath.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPath.HeaderText = "Remote Download Path"
        Me.colPath.Name = "colPath"
        '
        'colPattern
        '
        Me.colPattern.HeaderText = "File Pattern"
        Me.colPattern.Name = "colPattern"
        Me.colPattern.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colPattern.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colDelete
        '
        Me.colDelete.HeaderText = "Delete?"
        Me.colDelete.Name = "colDelete"
        Me.colDelete.Width = 40
        '
        'cboFTPType
        '
        Me.cboFTPType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFTPType.FormattingEnabled = True
        Me.cboFTPType.Items.AddRange(New Object() {"FTP", "SFTP", "FTPS"})
        Me.cboFTPType.Location = New System.Drawing.Point(84, 34)
        Me.cboFTPType.Name = "cboFTPType"
        Me.cboFTPType.Size = New System.Drawing.Size(104, 21)
        Me.cboFTPType.TabIndex = 3
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(16, 37)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 13)
        Me.Label34.TabIndex = 20
        Me.Label34.Text = "FTP Type"
        '
        'cboKeyAlgorithm
        '
        Me.cboKeyAlgorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKeyAlgorithm.FormattingEnabled = True
        Me.cboKeyAlgorithm.Items.AddRange(New Object() {"Any (Default)", "DH Group 1 SHA", "DH Group 14 SHA", "DH Group Exchange SHA", "None"})
        Me.cboKeyAlgorithm.Location = New System.Drawing.Point(320, 34)
        Me.cboKeyAlgorithm.Name = "cboKeyAlgorithm"
        Me.cboKeyAlgorithm.Size = New System.Drawing.Size(146, 21)
        Me.cboKeyAlgorithm.TabIndex = 4
        '
        'lblKeyAlgorithm
        '
        Me.lblKeyAlgorithm.AutoSize = True
        Me.lblKeyAlgorithm.Location = New System.Drawing.Point(243, 39)
        Me.lblKeyAlgorithm.Name = "lblKeyAlgorithm"
        Me.lblKeyAlgorithm.Size = New System.Drawing.Size(71, 13)
        Me.lblKeyAlgorithm.TabIndex = 18
        Me.lblKeyAlgorithm.Text = "Key Algorithm"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(14, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(68, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "FTP Address"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(14, 64)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "User Name"
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Location = New System.Drawing.Point(84, 61)
        Me.txtFTPUser.Name = "txtFTPUser"
        Me.txtFTPUser.Size = New System.Drawing.Size(104, 20)
        Me.txtFTPUser.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 117)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(248, 13)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "Download reports from the following remote path(s):"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(243, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Password"
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Location = New System.Drawing.Point(320, 61)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.Size = New System.Drawing.Size(146, 20)
        Me.txtFTPPassword.TabIndex = 6
        '
        'txtFTPUploadPath
        '
        Me.txtFTPUploadPath.Location = New System.Drawing.Point(201, 89)
        Me.txtFTPUploadPath.Name = "txtFTPUploadPath"
        Me.txtFTPUploadPath.Size = New System.Drawing.Size(265, 20)
        Me.txtFTPUploadPath.TabIndex = 7
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(355, 33)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(26, 13)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "Port"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(14, 92)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(181, 13)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Upload To the following remote path:"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(409, 9)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(57, 20)
        Me.txtPort.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(7, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(245, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "How Would you like to Send Claims to this Carrier?"
        '
        'cboXmitMethod
        '
        Me.cboXmitMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXmitMethod.FormattingEnabled = True
        Me.cboXmitMethod.Items.AddRange(New Object() {"Use File Transfer Protocol ", "Use a Web Page", "Use a Dialup Modem"})
        Me.cboXmitMethod.Location = New System.Drawing.Point(258, 6)
        Me.cboXmitMethod.Name = "cboXmitMethod"
        Me.cboXmitMethod.Size = New System.Drawing.Size(201, 21)
        Me.cboXmitMethod.TabIndex = 1
        '
        'tabPayerIDs
        '
        Me.tabPayerIDs.Controls.Add(Me.Label35)
        Me.tabPayerIDs.Controls.Add(Me.txtOutboundPayerID)
        Me.tabPayerIDs.Controls.Add(Me.lblOutboundPayerID)
        Me.tabPayerIDs.Controls.Add(Me.optSelectedPayers)
        Me.tabPayerIDs.Controls.Add(Me.optALLPayers)
        Me.tabPayerIDs.Controls.Add(Me.gridPayerIDs)
        Me.tabPayerIDs.Controls.Add(Me.lblPayerIDs)
        Me.tabPayerIDs.Location = New System.Drawing.Point(4, 22)
        Me.tabPayerIDs.Name = "tabPayerIDs"
        Me.tabPayerIDs.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPayerIDs.Size = New System.Drawing.Size(496, 318)
        Me.tabPayerIDs.TabIndex = 7
        Me.tabPayerIDs.Text = "Payer IDs"
        Me.tabPayerIDs.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.SystemColors.Info
        Me.Label35.Location = New System.Drawing.Point(27, 292)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(387, 13)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Note: For most carriers, this number will be used in the ISA08, GS03, and NM109"
        '
        'txtOutboundPayerID
        '
        Me.txtOutboundPayerID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtOutboundPayerID.Location = New System.Drawing.Point(372, 269)
        Me.txtOutboundPayerID.MaxLength = 10
        Me.txtOutboundPayerID.Name = "txtOutboundPayerID"
        Me.txtOutboundPayerID.Size = New System.Drawing.Size(118, 20)
        Me.txtOutboundPayerID.TabIndex = 4
        '
        'lblOutboundPayerID
        '
        Me.lblOutboundPayerID.AutoSize = True
        Me.lblOutboundPayerID.Location = New System.Drawing.Point(24, 272)
        Me.lblOutboundPayerID.Name = "lblOutboundPayerID"
        Me.lblOutboundPayerID.Size = New System.Drawing.Size(340, 13)
        Me.lblOutboundPayerID.TabIndex = 7
        Me.lblOutboundPayerID.Text = "The payer ID or contractor number to put on my outbound claim files is:"
        '
        'optSelectedPayers
        '
        Me.optSelectedPayers.AutoSize = True
        Me.optSelectedPayers.Location = New System.Drawing.Point(18, 64)
        Me.optSelectedPayers.Name = "optSelectedPayers"
        Me.optSelectedPayers.Size = New System.Drawing.Size(312, 17)
        Me.optSelectedPayers.TabIndex = 2
        Me.optSelectedPayers.Text = "This carrier sends claims for the following payer ID number(s)."
        Me.optSelectedPayers.UseVisualStyleBackColor = True
        '
        'optALLPayers
        '
        Me.optALLPayers.AutoSize = True
        Me.optALLPayers.Checked = True
        Me.optALLPayers.Location = New System.Drawing.Point(18, 44)
        Me.optALLPayers.Name = "optALLPayers"
        Me.optALLPayers.Size = New System.Drawing.Size(212, 17)
        Me.optALLPayers.TabIndex = 1
        Me.optALLPayers.TabStop = True
        Me.optALLPayers.Text = "This carrier sends claims for ALL Payers"
        Me.optALLPayers.UseVisualStyleBackColor = True
        '
        'gridPayerIDs
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridPayerIDs.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.gridPayerIDs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPayerIDs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPayerID, Me.colPayerName, Me.colState, Me.colEnrollment, Me.colNotes, Me.colOrigPayerID})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridPayerIDs.DefaultCellStyle = DataGridViewCellStyle8
        Me.gridPayerIDs.Location = New System.Drawing.Point(39, 87)
        Me.gridPayerIDs.Name = "gridPayerIDs"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridPayerIDs.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.gridPayerIDs.RowHeadersWidth = 10
        Me.gridPayerIDs.Size = New System.Drawing.Size(451, 178)
        Me.gridPayerIDs.TabIndex = 3
        '
        'colPayerID
        '
        Me.colPayerID.HeaderText = "Payer ID"
        Me.colPayerID.Name = "colPayerID"
        Me.colPayerID.Width = 80
        '
        'colPayerName
        '
        Me.colPayerName.HeaderText = "Payer Name"
        Me.colPayerName.Name = "colPayerName"
        '
        'colState
        '
        Me.colState.HeaderText = "State(s)"
        Me.colState.Name = "colState"
        Me.colState.Width = 80
        '
        'colEnrollment
        '
        Me.colEnrollment.HeaderText = "Enrollment"
        Me.colEnrollment.Name = "colEnrollment"
        Me.colEnrollment.Width = 60
        '
        'colNotes
        '
        Me.colNotes.HeaderText = "Notes"
        Me.colNotes.Name = "colNotes"
        Me.colNotes.Width = 90
        '
        'colOrigPayerID
        '
        Me.colOrigPayerID.HeaderText = "OrigPayerID"
        Me.colOrigPayerID.MaxInputLength = 20
        Me.colOrigPayerID.Name = "colOrigPayerID"
        Me.colOrigPayerID.ReadOnly = True
        Me.colOrigPayerID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colOrigPayerID.Visible = False
        '
        'lblPayerIDs
        '
        Me.lblPayerIDs.Location = New System.Drawing.Point(6, 8)
        Me.lblPayerIDs.Name = "lblPayerIDs"
        Me.lblPayerIDs.Size = New System.Drawing.Size(454, 37)
        Me.lblPayerIDs.TabIndex = 0
        Me.lblPayerIDs.Text = "Payer IDs are uniue 5 to 9 digit numbers that you can assign to an insurance comp" & _
            "any in Lytec. All electronic payers must have a payer ID assigned to them in Lyte" & _
            "c."
        '
        'tabAdvanced
        '
        Me.tabAdvanced.Controls.Add(Me.pnlAdvancedSettings)
        Me.tabAdvanced.Controls.Add(Me.pnlAdvancedSettingsWarning)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvanced.Size = New System.Drawing.Size(496, 318)
        Me.tabAdvanced.TabIndex = 8
        Me.tabAdvanced.Text = "Advanced Settings"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'pnlAdvancedSettings
        '
        Me.pnlAdvancedSettings.Controls.Add(Me.tabsAdvanced)
        Me.pnlAdvancedSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlAdvancedSettings.Name = "pnlAdvancedSettings"
        Me.pnlAdvancedSettings.Size = New System.Drawing.Size(493, 314)
        Me.pnlAdvancedSettings.TabIndex = 4
        '
        'tabsAdvanced
        '
        Me.tabsAdvanced.Controls.Add(Me.tabRename)
        Me.tabsAdvanced.Controls.Add(Me.tabClaimFormat)
        Me.tabsAdvanced.Controls.Add(Me.tabCompanionGuide)
        Me.tabsAdvanced.Controls.Add(Me.tabDestinations)
        Me.tabsAdvanced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsAdvanced.Location = New System.Drawing.Point(0, 0)
        Me.tabsAdvanced.Name = "tabsAdvanced"
        Me.tabsAdvanced.SelectedIndex = 0
        Me.tabsAdvanced.Size = New System.Drawing.Size(493, 314)
        Me.tabsAdvanced.TabIndex = 0
        '
        'tabRename
        '
        Me.tabRename.Controls.Add(Me.GroupBox1)
        Me.tabRename.Controls.Add(Me.GroupBox4)
        Me.tabRename.Location = New System.Drawing.Point(4, 22)
        Me.tabRename.Name = "tabRename"
        Me.tabRename.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRename.Size = New System.Drawing.Size(485, 288)
        Me.tabRename.TabIndex = 5
        Me.tabRename.Text = "Claim File Name"
        Me.tabRename.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ckCompressI)
        Me.GroupBox1.Controls.Add(Me.ckRenameI)
        Me.GroupBox1.Controls.Add(Me.ckEncryptI)
        Me.GroupBox1.Controls.Add(Me.txtEncryptI)
        Me.GroupBox1.Controls.Add(Me.txtCompressI)
        Me.GroupBox1.Controls.Add(Me.txtRenameI)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 150)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(431, 132)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Institutional (UB04\837I) Claim File Renaming and Compression Options"
        '
        'ckCompressI
        '
        Me.ckCompressI.AutoSize = True
        Me.ckCompressI.Location = New System.Drawing.Point(9, 58)
        Me.ckCompressI.Name = "ckCompressI"
        Me.ckCompressI.Size = New System.Drawing.Size(311, 17)
        Me.ckCompressI.TabIndex = 2
        Me.ckCompressI.Text = "Compress the Outbound Claim file into the following file name"
        Me.ckCompressI.UseVisualStyleBackColor = True
        '
        'ckRenameI
        '
        Me.ckRenameI.AutoSize = True
        Me.ckRenameI.Location = New System.Drawing.Point(8, 17)
        Me.ckRenameI.Name = "ckRenameI"
        Me.ckRenameI.Size = New System.Drawing.Size(294, 17)
        Me.ckRenameI.TabIndex = 0
        Me.ckRenameI.Text = "Rename Outbound Claim Files (Name or Path and Name)"
        Me.ckRenameI.UseVisualStyleBackColor = True
        '
        'ckEncryptI
        '
        Me.ckEncryptI.AutoSize = True
        Me.ckEncryptI.Location = New System.Drawing.Point(29, 101)
        Me.ckEncryptI.Name = "ckEncryptI"
        Me.ckEncryptI.Size = New System.Drawing.Size(195, 17)
        Me.ckEncryptI.TabIndex = 5
        Me.ckEncryptI.Text = "Encrypt with the following Password"
        Me.ckEncryptI.UseVisualStyleBackColor = True
        '
        'txtEncryptI
        '
        Me.txtEncryptI.Enabled = False
        Me.txtEncryptI.Location = New System.Drawing.Point(264, 99)
        Me.txtEncryptI.Name = "txtEncryptI"
        Me.txtEncryptI.Size = New System.Drawing.Size(119, 20)
        Me.txtEncryptI.TabIndex = 4
        '
        'txtCompressI
        '
        Me.txtCompressI.Enabled = False
        Me.txtCompressI.Location = New System.Drawing.Point(28, 75)
        Me.txtCompressI.Name = "txtCompressI"
        Me.txtCompressI.Size = New System.Drawing.Size(355, 20)
        Me.txtCompressI.TabIndex = 3
        '
        'txtRenameI
        '
        Me.txtRenameI.Enabled = False
        Me.txtRenameI.Location = New System.Drawing.Point(28, 35)
        Me.txtRenameI.Name = "txtRenameI"
        Me.txtRenameI.Size = New System.Drawing.Size(355, 20)
        Me.txtRenameI.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ckCompressP)
        Me.GroupBox4.Controls.Add(Me.ckRenameP)
        Me.GroupBox4.Controls.Add(Me.ckEncryptP)
        Me.GroupBox4.Controls.Add(Me.txtEncryptP)
        Me.GroupBox4.Controls.Add(Me.txtCompressP)
        Me.GroupBox4.Controls.Add(Me.txtRenameP)
        Me.GroupBox4.Location = New System.Drawing.Point(15, 9)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(431, 134)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Professional (CMS 1500\837P) Claim File Renaming and Compression Options"
        '
        'ckCompressP
        '
        Me.ckCompressP.AutoSize = True
        Me.ckCompressP.Location = New System.Drawing.Point(9, 58)
        Me.ckCompressP.Name = "ckCompressP"
        Me.ckCompressP.Size = New System.Drawing.Size(311, 17)
        Me.ckCompressP.TabIndex = 2
        Me.ckCompressP.Text = "Compress the Outbound Claim file into the following file name"
        Me.ckCompressP.UseVisualStyleBackColor = True
        '
        'ckRenameP
        '
        Me.ckRenameP.AutoSize = True
        Me.ckRenameP.Location = New System.Drawing.Point(8, 17)
        Me.ckRenameP.Name = "ckRenameP"
        Me.ckRenameP.Size = New System.Drawing.Size(294, 17)
        Me.ckRenameP.TabIndex = 0
        Me.ckRenameP.Text = "Rename Outbound Claim Files (Name or Path and Name)"
        Me.ckRenameP.UseVisualStyleBackColor = True
        '
        'ckEncryptP
        '
        Me.ckEncryptP.AutoSize = True
        Me.ckEncryptP.Location = New System.Drawing.Point(29, 101)
        Me.ckEncryptP.Name = "ckEncryptP"
        Me.ckEncryptP.Size = New System.Drawing.Size(195, 17)
        Me.ckEncryptP.TabIndex = 5
        Me.ckEncryptP.Text = "Encrypt with the following Password"
        Me.ckEncryptP.UseVisualStyleBackColor = True
        '
        'txtEncryptP
        '
        Me.txtEncryptP.Enabled = False
        Me.txtEncryptP.Location = New System.Drawing.Point(264, 99)
        Me.txtEncryptP.Name = "txtEncryptP"
        Me.txtEncryptP.Size = New System.Drawing.Size(119, 20)
        Me.txtEncryptP.TabIndex = 4
        '
        'txtCompressP
        '
        Me.txtCompressP.Enabled = False
        Me.txtCompressP.Location = New System.Drawing.Point(28, 75)
        Me.txtCompressP.Name = "txtCompressP"
        Me.txtCompressP.Size = New System.Drawing.Size(355, 20)
        Me.txtCompressP.TabIndex = 3
        '
        'txtRenameP
        '
        Me.txtRenameP.Enabled = False
        Me.txtRenameP.Location = New System.Drawing.Point(28, 35)
        Me.txtRenameP.Name = "txtRenameP"
        Me.txtRenameP.Size = New System.Drawing.Size(355, 20)
        Me.txtRenameP.TabIndex = 1
        '
        'tabClaimFormat
        '
        Me.tabClaimFormat.Controls.Add(Me.Button1)
        Me.tabClaimFormat.Controls.Add(Me.lblRecommendedSubelement)
        Me.tabClaimFormat.Controls.Add(Me.lblRecommendedSegment)
        Me.tabClaimFormat.Controls.Add(Me.lblRecommendedElement)
        Me.tabClaimFormat.Controls.Add(Me.udAddCRLFEveryX)
        Me.tabClaimFormat.Controls.Add(Me.optAddCRLFEveryXCharacters)
        Me.tabClaimFormat.Controls.Add(Me.optAddCRLF)
        Me.tabClaimFormat.Controls.Add(Me.optDoNotAddCRLF)
        Me.tabClaimFormat.Controls.Add(Me.cboSubEl)
        Me.tabClaimFormat.Controls.Add(Me.cboSeg)
        Me.tabClaimFormat.Controls.Add(Me.cboEl)
        Me.tabClaimFormat.Controls.Add(Me.lblRecommendedValue)
        Me.tabClaimFormat.Controls.Add(Me.lblCurrentValue)
        Me.tabClaimFormat.Controls.Add(Me.lblSubElement)
        Me.tabClaimFormat.Controls.Add(Me.lblSegmentSeparator)
        Me.tabClaimFormat.Controls.Add(Me.lblElementSeparator)
        Me.tabClaimFormat.Location = New System.Drawing.Point(4, 22)
        Me.tabClaimFormat.Name = "tabClaimFormat"
        Me.tabClaimFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.tabClaimFormat.Size = New System.Drawing.Size(485, 288)
        Me.tabClaimFormat.TabIndex = 6
        Me.tabClaimFormat.Text = "Claim Format"
        Me.tabClaimFormat.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(349, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 80)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Use Recommended Seperators"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lblRecommendedSubelement
        '
        Me.lblRecommendedSubelement.AutoSize = True
        Me.lblRecommendedSubelement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecommendedSubelement.Location = New System.Drawing.Point(263, 86)
        Me.lblRecommendedSubelement.Name = "lblRecommendedSubelement"
        Me.lblRecommendedSubelement.Size = New System.Drawing.Size(51, 13)
        Me.lblRecommendedSubelement.TabIndex = 18
        Me.lblRecommendedSubelement.Text = "126 = ~"
        '
        'lblRecommendedSegment
        '
        Me.lblRecommendedSegment.AutoSize = True
        Me.lblRecommendedSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecommendedSegment.Location = New System.Drawing.Point(263, 59)
        Me.lblRecommendedSegment.Name = "lblRecommendedSegment"
        Me.lblRecommendedSegment.Size = New System.Drawing.Size(40, 13)
        Me.lblRecommendedSegment.TabIndex = 17
        Me.lblRecommendedSegment.Text = "58 = :"
        '
        'lblRecommendedElement
        '
        Me.lblRecommendedElement.AutoSize = True
        Me.lblRecommendedElement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecommendedElement.Location = New System.Drawing.Point(263, 29)
        Me.lblRecommendedElement.Name = "lblRecommendedElement"
        Me.lblRecommendedElement.Size = New System.Drawing.Size(41, 13)
        Me.lblRecommendedElement.TabIndex = 16
        Me.lblRecommendedElement.Text = "42 = *"
        '
        'udAddCRLFEveryX
        '
        Me.udAddCRLFEveryX.Location = New System.Drawing.Point(250, 144)
        Me.udAddCRLFEveryX.Name = "udAddCRLFEveryX"
        Me.udAddCRLFEveryX.Size = New System.Drawing.Size(43, 20)
        Me.udAddCRLFEveryX.TabIndex = 15
        '
        'optAddCRLFEveryXCharacters
        '
        Me.optAddCRLFEveryXCharacters.AutoSize = True
        Me.optAddCRLFEveryXCharacters.Location = New System.Drawing.Point(20, 145)
        Me.optAddCRLFEveryXCharacters.Name = "optAddCRLFEveryXCharacters"
        Me.optAddCRLFEveryXCharacters.Size = New System.Drawing.Size(334, 17)
        Me.optAddCRLFEveryXCharacters.TabIndex = 14
        Me.optAddCRLFEveryXCharacters.Text = "Add a Carriage Return and Line Feed every                  characters"
        Me.optAddCRLFEveryXCharacters.UseVisualStyleBackColor = True
        '
        'optAddCRLF
        '
        Me.optAddCRLF.AutoSize = True
        Me.optAddCRLF.Location = New System.Drawing.Point(19, 126)
        Me.optAddCRLF.Name = "optAddCRLF"
        Me.optAddCRLF.Size = New System.Drawing.Size(403, 17)
        Me.optAddCRLF.TabIndex = 13
        Me.optAddCRLF.Text = "Add Carriage Return and Line Feeds at the end of each segment (easier to read)"
        Me.optAddCRLF.UseVisualStyleBackColor = True
        '
        'optDoNotAddCRLF
        '
        Me.optDoNotAddCRLF.AutoSize = True
        Me.optDoNotAddCRLF.Checked = True
        Me.optDoNotAddCRLF.Location = New System.Drawing.Point(19, 107)
        Me.optDoNotAddCRLF.Name = "optDoNotAddCRLF"
        Me.optDoNotAddCRLF.Size = New System.Drawing.Size(344, 17)
        Me.optDoNotAddCRLF.TabIndex = 12
        Me.optDoNotAddCRLF.TabStop = True
        Me.optDoNotAddCRLF.Text = "Do not add Carriage Return or Line Feeds to the file (recommended)"
        Me.optDoNotAddCRLF.UseVisualStyleBackColor = True
        '
        'cboSubEl
        '
        Me.cboSubEl.Font = New System.Drawing.Font("Bell MT", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSubEl.FormattingEnabled = True
        Me.cboSubEl.Location = New System.Drawing.Point(146, 56)
        Me.cboSubEl.Name = "cboSubEl"
        Me.cboSubEl.Size = New System.Drawing.Size(86, 22)
        Me.cboSubEl.TabIndex = 11
        '
        'cboSeg
        '
        Me.cboSeg.Font = New System.Drawing.Font("Bell MT", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSeg.FormattingEnabled = True
        Me.cboSeg.Location = New System.Drawing.Point(146, 81)
        Me.cboSeg.Name = "cboSeg"
        Me.cboSeg.Size = New System.Drawing.Size(86, 22)
        Me.cboSeg.TabIndex = 10
        '
        'cboEl
        '
        Me.cboEl.Font = New System.Drawing.Font("Bell MT", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEl.FormattingEnabled = True
        Me.cboEl.Location = New System.Drawing.Point(146, 29)
        Me.cboEl.Name = "cboEl"
        Me.cboEl.Size = New System.Drawing.Size(86, 22)
        Me.cboEl.TabIndex = 9
        '
        'lblRecommendedValue
        '
        Me.lblRecommendedValue.AutoSize = True
        Me.lblRecommendedValue.Location = New System.Drawing.Point(246, 10)
        Me.lblRecommendedValue.Name = "lblRecommendedValue"
        Me.lblRecommendedValue.Size = New System.Drawing.Size(109, 13)
        Me.lblRecommendedValue.TabIndex = 8
        Me.lblRecommendedValue.Text = "Recommended Value"
        '
        'lblCurrentValue
        '
        Me.lblCurrentValue.AutoSize = True
        Me.lblCurrentValue.Location = New System.Drawing.Point(142, 10)
        Me.lblCurrentValue.Name = "lblCurrentValue"
        Me.lblCurrentValue.Size = New System.Drawing.Size(71, 13)
        Me.lblCurrentValue.TabIndex = 7
        Me.lblCurrentValue.Text = "Current Value"
        '
        'lblSubElement
        '
        Me.lblSubElement.AutoSize = True
        Me.lblSubElement.Location = New System.Drawing.Point(13, 59)
        Me.lblSubElement.Name = "lblSubElement"
        Me.lblSubElement.Size = New System.Drawing.Size(112, 13)
        Me.lblSubElement.TabIndex = 6
        Me.lblSubElement.Text = "Subelement Seperator"
        '
        'lblSegmentSeparator
        '
        Me.lblSegmentSeparator.AutoSize = True
        Me.lblSegmentSeparator.Location = New System.Drawing.Point(13, 84)
        Me.lblSegmentSeparator.Name = "lblSegmentSeparator"
        Me.lblSegmentSeparator.Size = New System.Drawing.Size(98, 13)
        Me.lblSegmentSeparator.TabIndex = 5
        Me.lblSegmentSeparator.Text = "Segment Seperator"
        '
        'lblElementSeparator
        '
        Me.lblElementSeparator.AutoSize = True
        Me.lblElementSeparator.Location = New System.Drawing.Point(13, 32)
        Me.lblElementSeparator.Name = "lblElementSeparator"
        Me.lblElementSeparator.Size = New System.Drawing.Size(94, 13)
        Me.lblElementSeparator.TabIndex = 4
        Me.lblElementSeparator.Text = "Element Seperator"
        '
        'tabCompanionGuide
        '
        Me.tabCompanionGuide.Controls.Add(Me.flxCompanionGuideP)
        Me.tabCompanionGuide.Controls.Add(Me.tbrCompanionGuideP)
        Me.tabCompanionGuide.Location = New System.Drawing.Point(4, 22)
        Me.tabCompanionGuide.Name = "tabCompanionGuide"
        Me.tabCompanionGuide.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCompanionGuide.Size = New System.Drawing.Size(485, 288)
        Me.tabCompanionGuide.TabIndex = 7
        Me.tabCompanionGuide.Text = "Companion Guide"
        Me.tabCompanionGuide.UseVisualStyleBackColor = True
        '
        'flxCompanionGuideP
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxCompanionGuideP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.flxCompanionGuideP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxCompanionGuideP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUID, Me.colSegmentIndex, Me.colLoop, Me.colElement, Me.colType, Me.colFormat})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxCompanionGuideP.DefaultCellStyle = DataGridViewCellStyle3
        Me.flxCompanionGuideP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxCompanionGuideP.Location = New System.Drawing.Point(3, 28)
        Me.flxCompanionGuideP.Name = "flxCompanionGuideP"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxCompanionGuideP.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.flxCompanionGuideP.RowHeadersWidth = 10
        Me.flxCompanionGuideP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxCompanionGuideP.Size = New System.Drawing.Size(479, 257)
        Me.flxCompanionGuideP.TabIndex = 5
        '
        'colUID
        '
        Me.colUID.HeaderText = "UID"
        Me.colUID.Name = "colUID"
        Me.colUID.Visible = False
        '
        'colSegmentIndex
        '
        Me.colSegmentIndex.HeaderText = "Segment #"
        Me.colSegmentIndex.Name = "colSegmentIndex"
        Me.colSegmentIndex.Width = 90
        '
        'colLoop
        '
        Me.colLoop.HeaderText = "Loop"
        Me.colLoop.Name = "colLoop"
        Me.colLoop.Width = 80
        '
        'colElement
        '
        Me.colElement.HeaderText = "Element ID"
        Me.colElement.Name = "colElement"
        '
        'colType
        '
        Me.colType.HeaderText = "Type"
        Me.colType.Name = "colType"
        Me.colType.Width = 80
        '
        'colFormat
        '
        Me.colFormat.HeaderText = "Format"
        Me.colFormat.Name = "colFormat"
        Me.colFormat.Width = 80
        '
        'tbrCompanionGuideP
        '
        Me.tbrCompanionGuideP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddMatrix, Me.cmdEditMatrix, Me.cmdDeleteMatrix, Me.cboCompanionGuideType, Me.lblCompanionGuideFor})
        Me.tbrCompanionGuideP.Location = New System.Drawing.Point(3, 3)
        Me.tbrCompanionGuideP.Name = "tbrCompanionGuideP"
        Me.tbrCompanionGuideP.Size = New System.Drawing.Size(479, 25)
        Me.tbrCompanionGuideP.TabIndex = 4
        '
        'cmdAddMatrix
        '
        Me.cmdAddMatrix.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdAddMatrix.Image = My.Resources.Resources.add
        Me.cmdAddMatrix.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddMatrix.Name = "cmdAddMatrix"
        Me.cmdAddMatrix.Size = New System.Drawing.Size(23, 22)
        Me.cmdAddMatrix.ToolTipText = "Add Companion Guide Entry"
        '
        'cmdEditMatrix
        '
        Me.cmdEditMatrix.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdEditMatrix.Image = My.Resources.Resources.Edit_icon
        Me.cmdEditMatrix.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEditMatrix.Name = "cmdEditMatrix"
        Me.cmdEditMatrix.Size = New System.Drawing.Size(23, 22)
        Me.cmdEditMatrix.ToolTipText = "Edit Companion Guide Entry"
        '
        'cmdDeleteMatrix
        '
        Me.cmdDeleteMatrix.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdDeleteMatrix.Image = My.Resources.Resources.delete
        Me.cmdDeleteMatrix.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDeleteMatrix.Name = "cmdDeleteMatrix"
        Me.cmdDeleteMatrix.Size = New System.Drawing.Size(23, 22)
        Me.cmdDeleteMatrix.ToolTipText = "Delete Companion Guide Entry"
        '
        'cboCompanionGuideType
        '
        Me.cboCompanionGuideType.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cboCompanionGuideType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompanionGuideType.Items.AddRange(New Object() {"Professional Claims", "Institutional Claims"})
        Me.cboCompanionGuideType.Name = "cboCompanionGuideType"
        Me.cboCompanionGuideType.Size = New System.Drawing.Size(125, 25)
        '
        'lblCompanionGuideFor
        '
        Me.lblCompanionGuideFor.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblCompanionGuideFor.Name = "lblCompanionGuideFor"
        Me.lblCompanionGuideFor.Size = New System.Drawing.Size(124, 22)
        Me.lblCompanionGuideFor.Text = "Companion Guide For"
        '
        'tabDestinations
        '
        Me.tabDestinations.Controls.Add(Me.gbDestinationDetails)
        Me.tabDestinations.Controls.Add(Me.gbDestinations)
        Me.tabDestinations.Location = New System.Drawing.Point(4, 22)
        Me.tabDestinations.Name = "tabDestinations"
        Me.tabDestinations.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDestinations.Size = New System.Drawing.Size(485, 288)
        Me.tabDestinations.TabIndex = 8
        Me.tabDestinations.Text = "Destinations"
        Me.tabDestinations.UseVisualStyleBackColor = True
        '
        'gbDestinationDetails
        '
        Me.gbDestinationDetails.Controls.Add(Me.lblDestinationUID)
        Me.gbDestinationDetails.Controls.Add(Me.txtDestinationName)
        Me.gbDestinationDetails.Controls.Add(Me.Label10)
        Me.gbDestinationDetails.Controls.Add(Me.cmdDestinationOK)
        Me.gbDestinationDetails.Controls.Add(Me.cmdDestinationCancel)
        Me.gbDestinationDetails.Controls.Add(Me.txtDestinationAddress)
        Me.gbDestinationDetails.Controls.Add(Me.Label1)
        Me.gbDestinationDetails.Controls.Add(Me.cboDestinationFTPType)
        Me.gbDestinationDetails.Controls.Add(Me.Label4)
        Me.gbDestinationDetails.Controls.Add(Me.cboDestinationKeyAlgo)
        Me.gbDestinationDetails.Controls.Add(Me.Label5)
        Me.gbDestinationDetails.Controls.Add(Me.Label6)
        Me.gbDestinationDetails.Controls.Add(Me.Label7)
        Me.gbDestinationDetails.Controls.Add(Me.txtDestinationUserName)
        Me.gbDestinationDetails.Controls.Add(Me.Label8)
        Me.gbDestinationDetails.Controls.Add(Me.txtDestinationPassword)
        Me.gbDestinationDetails.Controls.Add(Me.txtDestinationUploadPath)
        Me.gbDestinationDetails.Controls.Add(Me.Label9)
        Me.gbDestinationDetails.Controls.Add(Me.txtDestinationPort)
        Me.gbDestinationDetails.Location = New System.Drawing.Point(-1333, 13)
        Me.gbDestinationDetails.Name = "gbDestinationDetails"
        Me.gbDestinationDetails.Size = New System.Drawing.Size(462, 270)
        Me.gbDestinationDetails.TabIndex = 2
        Me.gbDestinationDetails.TabStop = False
        Me.gbDestinationDetails.Text = "Destination Details"
        '
        'lblDestinationUID
        '
        Me.lblDestinationUID.AutoSize = True
        Me.lblDestinationUID.Location = New System.Drawing.Point(399, 17)
        Me.lblDestinationUID.Name = "lblDestinationUID"
        Me.lblDestinationUID.Size = New System.Drawing.Size(0, 13)
        Me.lblDestinationUID.TabIndex = 42
        Me.lblDestinationUID.Visible = False
        '
        'txtDestinationName
        '
        Me.txtDestinationName.Location = New System.Drawing.Point(75, 14)
        Me.txtDestinationName.Name = "txtDestinationName"
        Me.txtDestinationName.Size = New System.Drawing.Size(288, 20)
        Me.txtDestinationName.TabIndex = 41
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Name"
        '
        'cmdDestinationOK
        '
        Me.cmdDestinationOK.Location = New System.Drawing.Point(341, 220)
        Me.cmdDestinationOK.Name = "cmdDestinationOK"
        Me.cmdDestinationOK.Size = New System.Drawing.Size(115, 34)
        Me.cmdDestinationOK.TabIndex = 39
        Me.cmdDestinationOK.Text = "&OK"
        Me.cmdDestinationOK.UseVisualStyleBackColor = True
        '
        'cmdDestinationCancel
        '
        Me.cmdDestinationCancel.Location = New System.Drawing.Point(12, 220)
        Me.cmdDestinationCancel.Name = "cmdDestinationCancel"
        Me.cmdDestinationCancel.Size = New System.Drawing.Size(115, 34)
        Me.cmdDestinationCancel.TabIndex = 38
        Me.cmdDestinationCancel.Text = "&Cancel"
        Me.cmdDestinationCancel.UseVisualStyleBackColor = True
        '
        'txtDestinationAddress
        '
        Me.txtDestinationAddress.FormattingEnabled = True
        Me.txtDestinationAddress.Location = New System.Drawing.Point(76, 40)
        Me.txtDestinationAddress.Name = "txtDestinationAddress"
        Me.txtDestinationAddress.Size = New System.Drawing.Size(287, 21)
        Me.txtDestinationAddress.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(369, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Port"
        '
        'cboDestinationFTPType
        '
        Me.cboDestinationFTPType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDestinationFTPType.FormattingEnabled = True
        Me.cboDestinationFTPType.Items.AddRange(New Object() {"FTP", "SFTP", "FTPS"})
        Me.cboDestinationFTPType.Location = New System.Drawing.Point(76, 66)
        Me.cboDestinationFTPType.Name = "cboDestinationFTPType"
        Me.cboDestinationFTPType.Size = New System.Drawing.Size(104, 21)
        Me.cboDestinationFTPType.TabIndex = 28
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "FTP Type"
        '
        'cboDestinationKeyAlgo
        '
        Me.cboDestinationKeyAlgo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDestinationKeyAlgo.FormattingEnabled = True
        Me.cboDestinationKeyAlgo.Items.AddRange(New Object() {"Any (Default)", "DH Group 1 SHA", "DH Group 14 SHA", "DH Group Exchange SHA", "None"})
        Me.cboDestinationKeyAlgo.Location = New System.Drawing.Point(312, 66)
        Me.cboDestinationKeyAlgo.Name = "cboDestinationKeyAlgo"
        Me.cboDestinationKeyAlgo.Size = New System.Drawing.Size(144, 21)
        Me.cboDestinationKeyAlgo.TabIndex = 30
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(235, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Key Algorithm"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "FTP Address"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "User Name"
        '
        'txtDestinationUserName
        '
        Me.txtDestinationUserName.Location = New System.Drawing.Point(76, 93)
        Me.txtDestinationUserName.Name = "txtDestinationUserName"
        Me.txtDestinationUserName.Size = New System.Drawing.Size(104, 20)
        Me.txtDestinationUserName.TabIndex = 31
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(235, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Password"
        '
        'txtDestinationPassword
        '
        Me.txtDestinationPassword.Location = New System.Drawing.Point(312, 93)
        Me.txtDestinationPassword.Name = "txtDestinationPassword"
        Me.txtDestinationPassword.Size = New System.Drawing.Size(144, 20)
        Me.txtDestinationPassword.TabIndex = 32
        '
        'txtDestinationUploadPath
        '
        Me.txtDestinationUploadPath.Location = New System.Drawing.Point(193, 121)
        Me.txtDestinationUploadPath.Name = "txtDestinationUploadPath"
        Me.txtDestinationUploadPath.Size = New System.Drawing.Size(263, 20)
        Me.txtDestinationUploadPath.TabIndex = 33
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 124)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(181, 13)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Upload To the following remote path:"
        '
        'txtDestinationPort
        '
        Me.txtDestinationPort.Location = New System.Drawing.Point(401, 41)
        Me.txtDestinationPort.Name = "txtDestinationPort"
        Me.txtDestinationPort.Size = New System.Drawing.Size(55, 20)
        Me.txtDestinationPort.TabIndex = 26
        '
        'gbDestinations
        '
        Me.gbDestinations.Controls.Add(Me.pnlDestinationList)
        Me.gbDestinations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbDestinations.Location = New System.Drawing.Point(3, 3)
        Me.gbDestinations.Name = "gbDestinations"
        Me.gbDestinations.Size = New System.Drawing.Size(479, 282)
        Me.gbDestinations.TabIndex = 1
        Me.gbDestinations.TabStop = False
        Me.gbDestinations.Text = "Send a copy of the claim file to additional destination(s)"
        '
        'pnlDestinationList
        '
        Me.pnlDestinationList.Controls.Add(Me.flxDestinations)
        Me.pnlDestinationList.Controls.Add(Me.tbrDestinations)
        Me.pnlDestinationList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDestinationList.Location = New System.Drawing.Point(3, 16)
        Me.pnlDestinationList.Name = "pnlDestinationList"
        Me.pnlDestinationList.Size = New System.Drawing.Size(473, 263)
        Me.pnlDestinationList.TabIndex = 0
        '
        'flxDestinations
        '
        Me.flxDestinations.AllowUserToAddRows = False
        Me.flxDestinations.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxDestinations.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.flxDestinations.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxDestinations.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDestinationUID, Me.colDetinationName, Me.colDestinationMethod, Me.colDestinationAddress})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxDestinations.DefaultCellStyle = DataGridViewCellStyle6
        Me.flxDestinations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxDestinations.Location = New System.Drawing.Point(0, 25)
        Me.flxDestinations.Name = "flxDestinations"
        Me.flxDestinations.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxDestinations.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.flxDestinations.RowHeadersWidth = 20
        Me.flxDestinations.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxDestinations.Size = New System.Drawing.Size(473, 238)
        Me.flxDestinations.TabIndex = 1
        '
        'colDestinationUID
        '
        Me.colDestinationUID.HeaderText = "UID"
        Me.colDestinationUID.Name = "colDestinationUID"
        Me.colDestinationUID.ReadOnly = True
        Me.colDestinationUID.Visible = False
        '
        'colDetinationName
        '
        Me.colDetinationName.HeaderText = "Name"
        Me.colDetinationName.Name = "colDetinationName"
        Me.colDetinationName.ReadOnly = True
        Me.colDetinationName.Width = 120
        '
        'colDestinationMethod
        '
        Me.colDestinationMethod.HeaderText = "Method"
        Me.colDestinationMethod.Name = "colDestinationMethod"
        Me.colDestinationMethod.ReadOnly = True
        Me.colDestinationMethod.Width = 80
        '
        'colDestinationAddress
        '
        Me.colDestinationAddress.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDestinationAddress.HeaderText = "Address"
        Me.colDestinationAddress.Name = "colDestinationAddress"
        Me.colDestinationAddress.ReadOnly = True
        '
        'tbrDestinations
        '
        Me.tbrDestinations.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddDestination, Me.cmdEditDestination, Me.cmdDeleteDestination})
        Me.tbrDestinations.Location = New System.Drawing.Point(0, 0)
        Me.tbrDestinations.Name = "tbrDestinations"
        Me.tbrDestinations.Size = New System.Drawing.Size(473, 25)
        Me.tbrDestinations.TabIndex = 0
        '
        'cmdAddDestination
        '
        Me.cmdAddDestination.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdAddDestination.Image = My.Resources.Resources.add
        Me.cmdAddDestination.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddDestination.Name = "cmdAddDestination"
        Me.cmdAddDestination.Size = New System.Drawing.Size(23, 22)
        Me.cmdAddDestination.Text = "Add Destination"
        '
        'cmdEditDestination
        '
        Me.cmdEditDestination.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdEditDestination.Image = My.Resources.Resources.Edit_icon
        Me.cmdEditDestination.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEditDestination.Name = "cmdEditDestination"
        Me.cmdEditDestination.Size = New System.Drawing.Size(23, 22)
        Me.cmdEditDestination.Text = "Edit Destination"
        '
        'cmdDeleteDestination
        '
        Me.cmdDeleteDestination.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdDeleteDestination.Image = My.Resources.Resources.delete
        Me.cmdDeleteDestination.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDeleteDestination.Name = "cmdDeleteDestination"
        Me.cmdDeleteDestination.Size = New System.Drawing.Size(23, 22)
        Me.cmdDeleteDestination.Text = "Delete Destination"
        '
        'pnlAdvancedSettingsWarning
        '
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.PictureBox1)
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.lblVoidYourWarranty)
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.lblWarning)
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.cmdShowAdvancedSettings)
        Me.pnlAdvancedSettingsWarning.Location = New System.Drawing.Point(-1333, 0)
        Me.pnlAdvancedSettingsWarning.Name = "pnlAdvancedSettingsWarning"
        Me.pnlAdvancedSettingsWarning.Size = New System.Drawing.Size(462, 318)
        Me.pnlAdvancedSettingsWarning.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.warning
        Me.PictureBox1.Location = New System.Drawing.Point(13, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(114, 99)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'lblVoidYourWarranty
        '
        Me.lblVoidYourWarranty.ForeColor = System.Drawing.Color.Maroon
        Me.lblVoidYourWarranty.Location = New System.Drawing.Point(144, 39)
        Me.lblVoidYourWarranty.Name = "lblVoidYourWarranty"
        Me.lblVoidYourWarranty.Size = New System.Drawing.Size(311, 100)
        Me.lblVoidYourWarranty.TabIndex = 4
        Me.lblVoidYourWarranty.Text = resources.GetString("lblVoidYourWarranty.Text")
        '
        'lblWarning
        '
        Me.lblWarning.AutoSize = True
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.Location = New System.Drawing.Point(166, 7)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(92, 25)
        Me.lblWarning.TabIndex = 1
        Me.lblWarning.Text = "Warning"
        '
        'cmdShowAdvancedSettings
        '
        Me.cmdShowAdvancedSettings.Location = New System.Drawing.Point(75, 255)
        Me.cmdShowAdvancedSettings.Name = "cmdShowAdvancedSettings"
        Me.cmdShowAdvancedSettings.Size = New System.Drawing.Size(338, 35)
        Me.cmdShowAdvancedSettings.TabIndex = 0
        Me.cmdShowAdvancedSettings.Text = "I know what I am doing, take me to advanced settings"
        Me.cmdShowAdvancedSettings.UseVisualStyleBackColor = True
        '
        'cboCarriers
        '
        Me.cboCarriers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCarriers.FormattingEnabled = True
        Me.cboCarriers.Location = New System.Drawing.Point(142, 12)
        Me.cboCarriers.Name = "cboCarriers"
        Me.cboCarriers.Size = New System.Drawing.Size(216, 21)
        Me.cboCarriers.TabIndex = 0
        '
        'lblSubmitterIDBottom
        '
        Me.lblSubmitterIDBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSubmitterIDBottom.AutoSize = True
        Me.lblSubmitterIDBottom.Location = New System.Drawing.Point(28, 391)
        Me.lblSubmitterIDBottom.Name = "lblSubmitterIDBottom"
        Me.lblSubmitterIDBottom.Size = New System.Drawing.Size(65, 13)
        Me.lblSubmitterIDBottom.TabIndex = 22
        Me.lblSubmitterIDBottom.Text = "Submitter ID"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(261, 391)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 13)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "Activation Key"
        Me.Label13.Visible = False
        '
        'txtActivationKey
        '
        Me.txtActivationKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtActivationKey.Location = New System.Drawing.Point(345, 388)
        Me.txtActivationKey.Name = "txtActivationKey"
        Me.txtActivationKey.Size = New System.Drawing.Size(118, 20)
        Me.txtActivationKey.TabIndex = 22
        Me.txtActivationKey.Visible = False
        '
        'lblSubID
        '
        Me.lblSubID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSubID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSubID.Location = New System.Drawing.Point(95, 389)
        Me.lblSubID.Name = "lblSubID"
        Me.lblSubID.Size = New System.Drawing.Size(140, 18)
        Me.lblSubID.TabIndex = 24
        '
        'cmdAddRemove
        '
        Me.cmdAddRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddRemove.Location = New System.Drawing.Point(529, 58)
        Me.cmdAddRemove.Name = "cmdAddRemove"
        Me.cmdAddRemove.Size = New System.Drawing.Size(110, 38)
        Me.cmdAddRemove.TabIndex = 25
        Me.cmdAddRemove.Text = "Add\Remove Carriers"
        Me.cmdAddRemove.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(529, 146)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 38)
        Me.cmdOK.TabIndex = 26
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(529, 190)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(110, 38)
        Me.cmdApply.TabIndex = 27
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(529, 234)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(110, 38)
        Me.cmdClose.TabIndex = 28
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdCopyCarrierSettings
        '
        Me.cmdCopyCarrierSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCopyCarrierSettings.Location = New System.Drawing.Point(527, 344)
        Me.cmdCopyCarrierSettings.Name = "cmdCopyCarrierSettings"
        Me.cmdCopyCarrierSettings.Size = New System.Drawing.Size(110, 38)
        Me.cmdCopyCarrierSettings.TabIndex = 29
        Me.cmdCopyCarrierSettings.Text = "Copy Carrier Settings"
        Me.cmdCopyCarrierSettings.UseVisualStyleBackColor = True
        Me.cmdCopyCarrierSettings.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(13, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(114, 13)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "Please Select a Carrier"
        '
        'lblCarAbbr
        '
        Me.lblCarAbbr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCarAbbr.AutoSize = True
        Me.lblCarAbbr.Location = New System.Drawing.Point(594, 12)
        Me.lblCarAbbr.Name = "lblCarAbbr"
        Me.lblCarAbbr.Size = New System.Drawing.Size(21, 13)
        Me.lblCarAbbr.TabIndex = 31
        Me.lblCarAbbr.Text = "BC"
        '
        'cmdAddCustomCarrier
        '
        Me.cmdAddCustomCarrier.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddCustomCarrier.Location = New System.Drawing.Point(529, 102)
        Me.cmdAddCustomCarrier.Name = "cmdAddCustomCarrier"
        Me.cmdAddCustomCarrier.Size = New System.Drawing.Size(110, 38)
        Me.cmdAddCustomCarrier.TabIndex = 32
        Me.cmdAddCustomCarrier.Text = "Add Custom Carrier"
        Me.cmdAddCustomCarrier.UseVisualStyleBackColor = True
        '
        'tmrUpdatePayerIDs
        '
        Me.tmrUpdatePayerIDs.Interval = 2
        '
        'frmCarrierOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 417)
        Me.Controls.Add(Me.cmdAddCustomCarrier)
        Me.Controls.Add(Me.lblCarAbbr)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdCopyCarrierSettings)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAddRemove)
        Me.Controls.Add(Me.lblSubID)
        Me.Controls.Add(Me.txtActivationKey)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblSubmitterIDBottom)
        Me.Controls.Add(Me.cboCarriers)
        Me.Controls.Add(Me.tabCarrierOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmCarrierOptions"
        Me.Text = "Carrier Options"
        Me.tabCarrierOptions.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.tabXmit.ResumeLayout(False)
        Me.tabXmit.PerformLayout()
        Me.pnlWeb.ResumeLayout(False)
        Me.pnlWeb.PerformLayout()
        Me.pnlDialup.ResumeLayout(False)
        Me.pnlDialup.PerformLayout()
        Me.pnlFTP.ResumeLayout(False)
        Me.pnlFTP.PerformLayout()
        CType(Me.gridFTPDownloadPaths, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPayerIDs.ResumeLayout(False)
        Me.tabPayerIDs.PerformLayout()
        CType(Me.gridPayerIDs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAdvanced.ResumeLayout(False)
        Me.pnlAdvancedSettings.ResumeLayout(False)
        Me.tabsAdvanced.ResumeLayout(False)
        Me.tabRename.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.tabClaimFormat.ResumeLayout(False)
        Me.tabClaimFormat.PerformLayout()
        CType(Me.udAddCRLFEveryX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCompanionGuide.ResumeLayout(False)
        Me.tabCompanionGuide.PerformLayout()
        CType(Me.flxCompanionGuideP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrCompanionGuideP.ResumeLayout(False)
        Me.tbrCompanionGuideP.PerformLayout()
        Me.tabDestinations.ResumeLayout(False)
        Me.gbDestinationDetails.ResumeLayout(False)
        Me.gbDestinationDetails.PerformLayout()
        Me.gbDestinations.ResumeLayout(False)
        Me.pnlDestinationList.ResumeLayout(False)
        Me.pnlDestinationList.PerformLayout()
        CType(Me.flxDestinations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrDestinations.ResumeLayout(False)
        Me.tbrDestinations.PerformLayout()
        Me.pnlAdvancedSettingsWarning.ResumeLayout(False)
        Me.pnlAdvancedSettingsWarning.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
