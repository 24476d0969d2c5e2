Partial Class frmEligibilityCarriers
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEligibilityCarriers))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ckCompressP = New System.Windows.Forms.CheckBox()
        Me.txtEncryptP = New System.Windows.Forms.TextBox()
        Me.ckRenameP = New System.Windows.Forms.CheckBox()
        Me.ckEncryptP = New System.Windows.Forms.CheckBox()
        Me.tabCarrierOptions = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.lblTPID = New System.Windows.Forms.Label()
        Me.txtTPID = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboTestProd = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtContactEmail = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabXmit = New System.Windows.Forms.TabPage()
        Me.pnlWeb = New System.Windows.Forms.Panel()
        Me.txtWebPassword = New System.Windows.Forms.TextBox()
        Me.txtWebUserName = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtWebAddress = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlDialup = New System.Windows.Forms.Panel()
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
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtBBSAlternatePW = New System.Windows.Forms.TextBox()
        Me.cboTerminalEmulation = New System.Windows.Forms.ComboBox()
        Me.cboFileXFerProtocol = New System.Windows.Forms.ComboBox()
        Me.pnlFTP = New System.Windows.Forms.Panel()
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
        Me.txtFTPAddress = New System.Windows.Forms.TextBox()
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
        Me.optSelectedPayers = New System.Windows.Forms.RadioButton()
        Me.optALLPayers = New System.Windows.Forms.RadioButton()
        Me.gridPayerIDs = New System.Windows.Forms.DataGridView()
        Me.colPayerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPayerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colState = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnrollment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNotes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrigPayerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.tabAdvanced = New System.Windows.Forms.TabPage()
        Me.pnlAdvancedSettingsWarning = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdShowAdvancedSettings = New System.Windows.Forms.Button()
        Me.pnlAdvancedSettings = New System.Windows.Forms.Panel()
        Me.tabsAdvanced = New System.Windows.Forms.TabControl()
        Me.tabRename = New System.Windows.Forms.TabPage()
        Me.txtRenameP = New System.Windows.Forms.TextBox()
        Me.txtCompressP = New System.Windows.Forms.TextBox()
        Me.tabFormat = New System.Windows.Forms.TabPage()
        Me.ckSTSE = New System.Windows.Forms.CheckBox()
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
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.tabCompanionGuide = New System.Windows.Forms.TabPage()
        Me.pnlCompanionGuide = New System.Windows.Forms.Panel()
        Me.flxCompanionGuide = New System.Windows.Forms.DataGridView()
        Me.colUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSegmentIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLoop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colElement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFormat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrCompanionGuide = New System.Windows.Forms.ToolStrip()
        Me.cmdAddMatrix = New System.Windows.Forms.ToolStripButton()
        Me.cmdEditMatrix = New System.Windows.Forms.ToolStripButton()
        Me.cmdDeleteMatrix = New System.Windows.Forms.ToolStripButton()
        Me.cmdAddCustomCarrier = New System.Windows.Forms.Button()
        Me.lblCarAbbr = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAddRemove = New System.Windows.Forms.Button()
        Me.cboCarriers = New System.Windows.Forms.ComboBox()
        Me.tmrUpdatePayerIDs = New System.Windows.Forms.Timer(Me.components)
        Me.tabCarrierOptions.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.TabXmit.SuspendLayout()
        Me.pnlWeb.SuspendLayout()
        Me.pnlDialup.SuspendLayout()
        Me.pnlFTP.SuspendLayout()
        CType(Me.gridFTPDownloadPaths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPayerIDs.SuspendLayout()
        CType(Me.gridPayerIDs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAdvanced.SuspendLayout()
        Me.pnlAdvancedSettingsWarning.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAdvancedSettings.SuspendLayout()
        Me.tabsAdvanced.SuspendLayout()
        Me.tabRename.SuspendLayout()
        Me.tabFormat.SuspendLayout()
        CType(Me.udAddCRLFEveryX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCompanionGuide.SuspendLayout()
        Me.pnlCompanionGuide.SuspendLayout()
        CType(Me.flxCompanionGuide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrCompanionGuide.SuspendLayout()
        Me.SuspendLayout()
        '
        'ckCompressP
        '
        Me.ckCompressP.AutoSize = True
        Me.ckCompressP.Location = New System.Drawing.Point(22, 55)
        Me.ckCompressP.Name = "ckCompressP"
        Me.ckCompressP.Size = New System.Drawing.Size(283, 17)
        Me.ckCompressP.TabIndex = 2
        Me.ckCompressP.Text = "Compress the Outbound file into the following file name"
        Me.ckCompressP.UseVisualStyleBackColor = True
        '
        'txtEncryptP
        '
        Me.txtEncryptP.Enabled = False
        Me.txtEncryptP.Location = New System.Drawing.Point(277, 96)
        Me.txtEncryptP.Name = "txtEncryptP"
        Me.txtEncryptP.Size = New System.Drawing.Size(119, 20)
        Me.txtEncryptP.TabIndex = 4
        '
        'ckRenameP
        '
        Me.ckRenameP.AutoSize = True
        Me.ckRenameP.Location = New System.Drawing.Point(21, 14)
        Me.ckRenameP.Name = "ckRenameP"
        Me.ckRenameP.Size = New System.Drawing.Size(266, 17)
        Me.ckRenameP.TabIndex = 0
        Me.ckRenameP.Text = "Rename Outbound Files (Name or Path and Name)"
        Me.ckRenameP.UseVisualStyleBackColor = True
        '
        'ckEncryptP
        '
        Me.ckEncryptP.AutoSize = True
        Me.ckEncryptP.Location = New System.Drawing.Point(42, 98)
        Me.ckEncryptP.Name = "ckEncryptP"
        Me.ckEncryptP.Size = New System.Drawing.Size(195, 17)
        Me.ckEncryptP.TabIndex = 5
        Me.ckEncryptP.Text = "Encrypt with the following Password"
        Me.ckEncryptP.UseVisualStyleBackColor = True
        '
        'tabCarrierOptions
        '
        Me.tabCarrierOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabCarrierOptions.Controls.Add(Me.tabGeneral)
        Me.tabCarrierOptions.Controls.Add(Me.TabXmit)
        Me.tabCarrierOptions.Controls.Add(Me.tabPayerIDs)
        Me.tabCarrierOptions.Controls.Add(Me.tabAdvanced)
        Me.tabCarrierOptions.Location = New System.Drawing.Point(9, 31)
        Me.tabCarrierOptions.Name = "tabCarrierOptions"
        Me.tabCarrierOptions.SelectedIndex = 0
        Me.tabCarrierOptions.Size = New System.Drawing.Size(487, 344)
        Me.tabCarrierOptions.TabIndex = 34
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.lblTPID)
        Me.tabGeneral.Controls.Add(Me.txtTPID)
        Me.tabGeneral.Controls.Add(Me.Label11)
        Me.tabGeneral.Controls.Add(Me.cboTestProd)
        Me.tabGeneral.Controls.Add(Me.Label10)
        Me.tabGeneral.Controls.Add(Me.Label9)
        Me.tabGeneral.Controls.Add(Me.txtPassword)
        Me.tabGeneral.Controls.Add(Me.txtContactEmail)
        Me.tabGeneral.Controls.Add(Me.Label8)
        Me.tabGeneral.Controls.Add(Me.Label7)
        Me.tabGeneral.Controls.Add(Me.Label6)
        Me.tabGeneral.Controls.Add(Me.Label5)
        Me.tabGeneral.Controls.Add(Me.Label4)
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
        Me.tabGeneral.Controls.Add(Me.Label1)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(479, 318)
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
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 297)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(99, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Test\Prod Indicator"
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
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 271)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(118, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "File Password (optional)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 197)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Contact Email"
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
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 222)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Submitter ID"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 172)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Contact Phone"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 147)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Contact Name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Submitter First Name (optional)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(164, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Submitter Last or Company Name"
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
        Me.txtContactPhone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Carrier Name"
        '
        'TabXmit
        '
        Me.TabXmit.Controls.Add(Me.pnlWeb)
        Me.TabXmit.Controls.Add(Me.pnlDialup)
        Me.TabXmit.Controls.Add(Me.pnlFTP)
        Me.TabXmit.Controls.Add(Me.Label19)
        Me.TabXmit.Controls.Add(Me.cboXmitMethod)
        Me.TabXmit.Location = New System.Drawing.Point(4, 22)
        Me.TabXmit.Name = "TabXmit"
        Me.TabXmit.Padding = New System.Windows.Forms.Padding(3)
        Me.TabXmit.Size = New System.Drawing.Size(479, 318)
        Me.TabXmit.TabIndex = 1
        Me.TabXmit.Text = "Transmission"
        Me.TabXmit.UseVisualStyleBackColor = True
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
        Me.pnlDialup.Controls.Add(Me.Label26)
        Me.pnlDialup.Controls.Add(Me.Label29)
        Me.pnlDialup.Controls.Add(Me.txtBBSAlternatePW)
        Me.pnlDialup.Controls.Add(Me.cboTerminalEmulation)
        Me.pnlDialup.Controls.Add(Me.cboFileXFerProtocol)
        Me.pnlDialup.Location = New System.Drawing.Point(4, 33)
        Me.pnlDialup.Name = "pnlDialup"
        Me.pnlDialup.Size = New System.Drawing.Size(453, 222)
        Me.pnlDialup.TabIndex = 33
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
        Me.txtBBSLogin.Name = "txtBBSLogin"
        Me.txtBBSLogin.Size = New System.Drawing.Size(104, 20)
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
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(226, 93)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(98, 13)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = "Alternate Password"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 120)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(86, 13)
        Me.Label29.TabIndex = 18
        Me.Label29.Text = "File Xfer protocol"
        '
        'txtBBSAlternatePW
        '
        Me.txtBBSAlternatePW.Location = New System.Drawing.Point(322, 90)
        Me.txtBBSAlternatePW.Name = "txtBBSAlternatePW"
        Me.txtBBSAlternatePW.Size = New System.Drawing.Size(104, 20)
        Me.txtBBSAlternatePW.TabIndex = 15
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
        Me.pnlFTP.Controls.Add(Me.gridFTPDownloadPaths)
        Me.pnlFTP.Controls.Add(Me.cboFTPType)
        Me.pnlFTP.Controls.Add(Me.Label34)
        Me.pnlFTP.Controls.Add(Me.cboKeyAlgorithm)
        Me.pnlFTP.Controls.Add(Me.lblKeyAlgorithm)
        Me.pnlFTP.Controls.Add(Me.Label15)
        Me.pnlFTP.Controls.Add(Me.txtFTPAddress)
        Me.pnlFTP.Controls.Add(Me.Label16)
        Me.pnlFTP.Controls.Add(Me.txtFTPUser)
        Me.pnlFTP.Controls.Add(Me.Label21)
        Me.pnlFTP.Controls.Add(Me.Label17)
        Me.pnlFTP.Controls.Add(Me.txtFTPPassword)
        Me.pnlFTP.Controls.Add(Me.txtFTPUploadPath)
        Me.pnlFTP.Controls.Add(Me.Label18)
        Me.pnlFTP.Controls.Add(Me.Label20)
        Me.pnlFTP.Controls.Add(Me.txtPort)
        Me.pnlFTP.Location = New System.Drawing.Point(-1333, 33)
        Me.pnlFTP.Name = "pnlFTP"
        Me.pnlFTP.Size = New System.Drawing.Size(456, 269)
        Me.pnlFTP.TabIndex = 31
        '
        'gridFTPDownloadPaths
        '
        Me.gridFTPDownloadPaths.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridFTPDownloadPaths.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colOrder, Me.colPath, Me.colPattern, Me.colDelete})
        Me.gridFTPDownloadPaths.Location = New System.Drawing.Point(17, 128)
        Me.gridFTPDownloadPaths.Name = "gridFTPDownloadPaths"
        Me.gridFTPDownloadPaths.RowHeadersWidth = 10
        Me.gridFTPDownloadPaths.Size = New System.Drawing.Size(424, 138)
        Me.gridFTPDownloadPaths.TabIndex = 22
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
        Me.cboFTPType.Location = New System.Drawing.Point(82, 9)
        Me.cboFTPType.Name = "cboFTPType"
        Me.cboFTPType.Size = New System.Drawing.Size(96, 21)
        Me.cboFTPType.TabIndex = 21
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(10, 13)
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
        Me.cboKeyAlgorithm.Location = New System.Drawing.Point(256, 8)
        Me.cboKeyAlgorithm.Name = "cboKeyAlgorithm"
        Me.cboKeyAlgorithm.Size = New System.Drawing.Size(125, 21)
        Me.cboKeyAlgorithm.TabIndex = 19
        '
        'lblKeyAlgorithm
        '
        Me.lblKeyAlgorithm.AutoSize = True
        Me.lblKeyAlgorithm.Location = New System.Drawing.Point(184, 12)
        Me.lblKeyAlgorithm.Name = "lblKeyAlgorithm"
        Me.lblKeyAlgorithm.Size = New System.Drawing.Size(71, 13)
        Me.lblKeyAlgorithm.TabIndex = 18
        Me.lblKeyAlgorithm.Text = "Key Algorithm"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(68, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "FTP Address"
        '
        'txtFTPAddress
        '
        Me.txtFTPAddress.Location = New System.Drawing.Point(82, 36)
        Me.txtFTPAddress.Name = "txtFTPAddress"
        Me.txtFTPAddress.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPAddress.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 64)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "User Name"
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Location = New System.Drawing.Point(82, 62)
        Me.txtFTPUser.Name = "txtFTPUser"
        Me.txtFTPUser.Size = New System.Drawing.Size(104, 20)
        Me.txtFTPUser.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 112)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(248, 13)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "Download reports from the following remote path(s):"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(205, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Password"
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Location = New System.Drawing.Point(273, 60)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.Size = New System.Drawing.Size(104, 20)
        Me.txtFTPPassword.TabIndex = 5
        '
        'txtFTPUploadPath
        '
        Me.txtFTPUploadPath.Location = New System.Drawing.Point(199, 86)
        Me.txtFTPUploadPath.Name = "txtFTPUploadPath"
        Me.txtFTPUploadPath.Size = New System.Drawing.Size(178, 20)
        Me.txtFTPUploadPath.TabIndex = 9
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(288, 38)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(26, 13)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "Port"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 89)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(181, 13)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Upload To the following remote path:"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(320, 35)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(57, 20)
        Me.txtPort.TabIndex = 7
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(7, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(236, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "How Would you like to Send Files to this Carrier?"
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
        Me.tabPayerIDs.Controls.Add(Me.optSelectedPayers)
        Me.tabPayerIDs.Controls.Add(Me.optALLPayers)
        Me.tabPayerIDs.Controls.Add(Me.gridPayerIDs)
        Me.tabPayerIDs.Controls.Add(Me.Label43)
        Me.tabPayerIDs.Controls.Add(Me.Label41)
        Me.tabPayerIDs.Location = New System.Drawing.Point(4, 22)
        Me.tabPayerIDs.Name = "tabPayerIDs"
        Me.tabPayerIDs.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPayerIDs.Size = New System.Drawing.Size(479, 318)
        Me.tabPayerIDs.TabIndex = 7
        Me.tabPayerIDs.Text = "Payer IDs"
        Me.tabPayerIDs.UseVisualStyleBackColor = True
        '
        'optSelectedPayers
        '
        Me.optSelectedPayers.AutoSize = True
        Me.optSelectedPayers.Location = New System.Drawing.Point(19, 58)
        Me.optSelectedPayers.Name = "optSelectedPayers"
        Me.optSelectedPayers.Size = New System.Drawing.Size(324, 17)
        Me.optSelectedPayers.TabIndex = 4
        Me.optSelectedPayers.TabStop = True
        Me.optSelectedPayers.Text = "This Carrier sends requests for the following payer ID number(s)."
        Me.optSelectedPayers.UseVisualStyleBackColor = True
        '
        'optALLPayers
        '
        Me.optALLPayers.AutoSize = True
        Me.optALLPayers.Location = New System.Drawing.Point(19, 38)
        Me.optALLPayers.Name = "optALLPayers"
        Me.optALLPayers.Size = New System.Drawing.Size(271, 17)
        Me.optALLPayers.TabIndex = 3
        Me.optALLPayers.TabStop = True
        Me.optALLPayers.Text = "This Carrier sends Eligibility Requests for ALL Payers"
        Me.optALLPayers.UseVisualStyleBackColor = True
        '
        'gridPayerIDs
        '
        Me.gridPayerIDs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPayerIDs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPayerID, Me.colPayerName, Me.colState, Me.colEnrollment, Me.colNotes, Me.colOrigPayerID})
        Me.gridPayerIDs.Location = New System.Drawing.Point(9, 77)
        Me.gridPayerIDs.Name = "gridPayerIDs"
        Me.gridPayerIDs.RowHeadersWidth = 10
        Me.gridPayerIDs.Size = New System.Drawing.Size(451, 209)
        Me.gridPayerIDs.TabIndex = 2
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
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(6, 55)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(0, 13)
        Me.Label43.TabIndex = 1
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(6, 7)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(454, 32)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Payer IDs are uniue 5 to 9 digit numbers that you can assign to an insurance comp" & _
            "any in Lytec. All electronic payers must have a payer ID assigned to them in Lyt" & _
            "ec."
        '
        'tabAdvanced
        '
        Me.tabAdvanced.Controls.Add(Me.pnlAdvancedSettingsWarning)
        Me.tabAdvanced.Controls.Add(Me.pnlAdvancedSettings)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Size = New System.Drawing.Size(479, 318)
        Me.tabAdvanced.TabIndex = 9
        Me.tabAdvanced.Text = "Advanced Options"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'pnlAdvancedSettingsWarning
        '
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.PictureBox2)
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.Label35)
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.Label12)
        Me.pnlAdvancedSettingsWarning.Controls.Add(Me.cmdShowAdvancedSettings)
        Me.pnlAdvancedSettingsWarning.Location = New System.Drawing.Point(-1333, 0)
        Me.pnlAdvancedSettingsWarning.Name = "pnlAdvancedSettingsWarning"
        Me.pnlAdvancedSettingsWarning.Size = New System.Drawing.Size(476, 311)
        Me.pnlAdvancedSettingsWarning.TabIndex = 2
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.warning
        Me.PictureBox2.Location = New System.Drawing.Point(13, 40)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(114, 99)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'Label35
        '
        Me.Label35.ForeColor = System.Drawing.Color.Maroon
        Me.Label35.Location = New System.Drawing.Point(144, 39)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(311, 100)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = resources.GetString("Label35.Text")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(166, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 25)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Warning"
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
        'pnlAdvancedSettings
        '
        Me.pnlAdvancedSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlAdvancedSettings.Controls.Add(Me.tabsAdvanced)
        Me.pnlAdvancedSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlAdvancedSettings.Name = "pnlAdvancedSettings"
        Me.pnlAdvancedSettings.Size = New System.Drawing.Size(479, 318)
        Me.pnlAdvancedSettings.TabIndex = 1
        '
        'tabsAdvanced
        '
        Me.tabsAdvanced.Controls.Add(Me.tabRename)
        Me.tabsAdvanced.Controls.Add(Me.tabFormat)
        Me.tabsAdvanced.Controls.Add(Me.tabCompanionGuide)
        Me.tabsAdvanced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsAdvanced.Location = New System.Drawing.Point(0, 0)
        Me.tabsAdvanced.Multiline = True
        Me.tabsAdvanced.Name = "tabsAdvanced"
        Me.tabsAdvanced.SelectedIndex = 0
        Me.tabsAdvanced.Size = New System.Drawing.Size(479, 318)
        Me.tabsAdvanced.TabIndex = 0
        '
        'tabRename
        '
        Me.tabRename.Controls.Add(Me.ckCompressP)
        Me.tabRename.Controls.Add(Me.ckRenameP)
        Me.tabRename.Controls.Add(Me.ckEncryptP)
        Me.tabRename.Controls.Add(Me.txtRenameP)
        Me.tabRename.Controls.Add(Me.txtEncryptP)
        Me.tabRename.Controls.Add(Me.txtCompressP)
        Me.tabRename.Location = New System.Drawing.Point(4, 22)
        Me.tabRename.Name = "tabRename"
        Me.tabRename.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRename.Size = New System.Drawing.Size(471, 292)
        Me.tabRename.TabIndex = 5
        Me.tabRename.Text = "File Name"
        Me.tabRename.UseVisualStyleBackColor = True
        '
        'txtRenameP
        '
        Me.txtRenameP.Enabled = False
        Me.txtRenameP.Location = New System.Drawing.Point(41, 32)
        Me.txtRenameP.Name = "txtRenameP"
        Me.txtRenameP.Size = New System.Drawing.Size(355, 20)
        Me.txtRenameP.TabIndex = 1
        '
        'txtCompressP
        '
        Me.txtCompressP.Enabled = False
        Me.txtCompressP.Location = New System.Drawing.Point(41, 72)
        Me.txtCompressP.Name = "txtCompressP"
        Me.txtCompressP.Size = New System.Drawing.Size(355, 20)
        Me.txtCompressP.TabIndex = 3
        '
        'tabFormat
        '
        Me.tabFormat.Controls.Add(Me.ckSTSE)
        Me.tabFormat.Controls.Add(Me.Button1)
        Me.tabFormat.Controls.Add(Me.lblRecommendedSubelement)
        Me.tabFormat.Controls.Add(Me.lblRecommendedSegment)
        Me.tabFormat.Controls.Add(Me.lblRecommendedElement)
        Me.tabFormat.Controls.Add(Me.udAddCRLFEveryX)
        Me.tabFormat.Controls.Add(Me.optAddCRLFEveryXCharacters)
        Me.tabFormat.Controls.Add(Me.optAddCRLF)
        Me.tabFormat.Controls.Add(Me.optDoNotAddCRLF)
        Me.tabFormat.Controls.Add(Me.cboSubEl)
        Me.tabFormat.Controls.Add(Me.cboSeg)
        Me.tabFormat.Controls.Add(Me.cboEl)
        Me.tabFormat.Controls.Add(Me.Label40)
        Me.tabFormat.Controls.Add(Me.Label39)
        Me.tabFormat.Controls.Add(Me.Label38)
        Me.tabFormat.Controls.Add(Me.Label37)
        Me.tabFormat.Controls.Add(Me.Label36)
        Me.tabFormat.Location = New System.Drawing.Point(4, 22)
        Me.tabFormat.Name = "tabFormat"
        Me.tabFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFormat.Size = New System.Drawing.Size(471, 292)
        Me.tabFormat.TabIndex = 6
        Me.tabFormat.Text = "Format"
        Me.tabFormat.UseVisualStyleBackColor = True
        '
        'ckSTSE
        '
        Me.ckSTSE.AutoSize = True
        Me.ckSTSE.Location = New System.Drawing.Point(23, 184)
        Me.ckSTSE.Name = "ckSTSE"
        Me.ckSTSE.Size = New System.Drawing.Size(352, 17)
        Me.ckSTSE.TabIndex = 7
        Me.ckSTSE.Text = "This carrier requires each eligibility request as a separate ST-SE Loop"
        Me.ckSTSE.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(362, 22)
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
        Me.lblRecommendedSubelement.Location = New System.Drawing.Point(265, 83)
        Me.lblRecommendedSubelement.Name = "lblRecommendedSubelement"
        Me.lblRecommendedSubelement.Size = New System.Drawing.Size(51, 13)
        Me.lblRecommendedSubelement.TabIndex = 18
        Me.lblRecommendedSubelement.Text = "126 = ~"
        '
        'lblRecommendedSegment
        '
        Me.lblRecommendedSegment.AutoSize = True
        Me.lblRecommendedSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecommendedSegment.Location = New System.Drawing.Point(265, 56)
        Me.lblRecommendedSegment.Name = "lblRecommendedSegment"
        Me.lblRecommendedSegment.Size = New System.Drawing.Size(40, 13)
        Me.lblRecommendedSegment.TabIndex = 17
        Me.lblRecommendedSegment.Text = "58 = :"
        '
        'lblRecommendedElement
        '
        Me.lblRecommendedElement.AutoSize = True
        Me.lblRecommendedElement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecommendedElement.Location = New System.Drawing.Point(265, 26)
        Me.lblRecommendedElement.Name = "lblRecommendedElement"
        Me.lblRecommendedElement.Size = New System.Drawing.Size(41, 13)
        Me.lblRecommendedElement.TabIndex = 16
        Me.lblRecommendedElement.Text = "42 = *"
        '
        'udAddCRLFEveryX
        '
        Me.udAddCRLFEveryX.Location = New System.Drawing.Point(252, 141)
        Me.udAddCRLFEveryX.Name = "udAddCRLFEveryX"
        Me.udAddCRLFEveryX.Size = New System.Drawing.Size(43, 20)
        Me.udAddCRLFEveryX.TabIndex = 6
        '
        'optAddCRLFEveryXCharacters
        '
        Me.optAddCRLFEveryXCharacters.AutoSize = True
        Me.optAddCRLFEveryXCharacters.Location = New System.Drawing.Point(22, 142)
        Me.optAddCRLFEveryXCharacters.Name = "optAddCRLFEveryXCharacters"
        Me.optAddCRLFEveryXCharacters.Size = New System.Drawing.Size(334, 17)
        Me.optAddCRLFEveryXCharacters.TabIndex = 5
        Me.optAddCRLFEveryXCharacters.Text = "Add a Carriage Return and Line Feed every                  characters"
        Me.optAddCRLFEveryXCharacters.UseVisualStyleBackColor = True
        '
        'optAddCRLF
        '
        Me.optAddCRLF.AutoSize = True
        Me.optAddCRLF.Location = New System.Drawing.Point(21, 123)
        Me.optAddCRLF.Name = "optAddCRLF"
        Me.optAddCRLF.Size = New System.Drawing.Size(403, 17)
        Me.optAddCRLF.TabIndex = 4
        Me.optAddCRLF.Text = "Add Carriage Return and Line Feeds at the end of each segment (easier to read)"
        Me.optAddCRLF.UseVisualStyleBackColor = True
        '
        'optDoNotAddCRLF
        '
        Me.optDoNotAddCRLF.AutoSize = True
        Me.optDoNotAddCRLF.Checked = True
        Me.optDoNotAddCRLF.Location = New System.Drawing.Point(21, 104)
        Me.optDoNotAddCRLF.Name = "optDoNotAddCRLF"
        Me.optDoNotAddCRLF.Size = New System.Drawing.Size(344, 17)
        Me.optDoNotAddCRLF.TabIndex = 3
        Me.optDoNotAddCRLF.TabStop = True
        Me.optDoNotAddCRLF.Text = "Do not add Carriage Return or Line Feeds to the file (recommended)"
        Me.optDoNotAddCRLF.UseVisualStyleBackColor = True
        '
        'cboSubEl
        '
        Me.cboSubEl.Font = New System.Drawing.Font("Bell MT", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSubEl.FormattingEnabled = True
        Me.cboSubEl.Location = New System.Drawing.Point(148, 53)
        Me.cboSubEl.Name = "cboSubEl"
        Me.cboSubEl.Size = New System.Drawing.Size(86, 22)
        Me.cboSubEl.TabIndex = 1
        '
        'cboSeg
        '
        Me.cboSeg.Font = New System.Drawing.Font("Bell MT", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSeg.FormattingEnabled = True
        Me.cboSeg.Location = New System.Drawing.Point(148, 78)
        Me.cboSeg.Name = "cboSeg"
        Me.cboSeg.Size = New System.Drawing.Size(86, 22)
        Me.cboSeg.TabIndex = 2
        '
        'cboEl
        '
        Me.cboEl.Font = New System.Drawing.Font("Bell MT", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEl.FormattingEnabled = True
        Me.cboEl.Location = New System.Drawing.Point(148, 26)
        Me.cboEl.Name = "cboEl"
        Me.cboEl.Size = New System.Drawing.Size(86, 22)
        Me.cboEl.TabIndex = 0
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(248, 7)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(109, 13)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "Recommended Value"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(144, 7)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(71, 13)
        Me.Label39.TabIndex = 7
        Me.Label39.Text = "Current Value"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(15, 56)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(112, 13)
        Me.Label38.TabIndex = 6
        Me.Label38.Text = "Subelement Seperator"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(15, 81)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(98, 13)
        Me.Label37.TabIndex = 5
        Me.Label37.Text = "Segment Seperator"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(15, 29)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(94, 13)
        Me.Label36.TabIndex = 4
        Me.Label36.Text = "Element Seperator"
        '
        'tabCompanionGuide
        '
        Me.tabCompanionGuide.Controls.Add(Me.pnlCompanionGuide)
        Me.tabCompanionGuide.Location = New System.Drawing.Point(4, 22)
        Me.tabCompanionGuide.Name = "tabCompanionGuide"
        Me.tabCompanionGuide.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCompanionGuide.Size = New System.Drawing.Size(471, 292)
        Me.tabCompanionGuide.TabIndex = 8
        Me.tabCompanionGuide.Text = "Companion Guide"
        Me.tabCompanionGuide.UseVisualStyleBackColor = True
        '
        'pnlCompanionGuide
        '
        Me.pnlCompanionGuide.Controls.Add(Me.flxCompanionGuide)
        Me.pnlCompanionGuide.Controls.Add(Me.tbrCompanionGuide)
        Me.pnlCompanionGuide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCompanionGuide.Location = New System.Drawing.Point(3, 3)
        Me.pnlCompanionGuide.Name = "pnlCompanionGuide"
        Me.pnlCompanionGuide.Size = New System.Drawing.Size(465, 286)
        Me.pnlCompanionGuide.TabIndex = 5
        '
        'flxCompanionGuide
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxCompanionGuide.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.flxCompanionGuide.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxCompanionGuide.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUID, Me.colSegmentIndex, Me.colLoop, Me.colElement, Me.colType, Me.colFormat})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxCompanionGuide.DefaultCellStyle = DataGridViewCellStyle4
        Me.flxCompanionGuide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxCompanionGuide.Location = New System.Drawing.Point(0, 25)
        Me.flxCompanionGuide.Name = "flxCompanionGuide"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxCompanionGuide.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.flxCompanionGuide.RowHeadersWidth = 10
        Me.flxCompanionGuide.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxCompanionGuide.Size = New System.Drawing.Size(465, 261)
        Me.flxCompanionGuide.TabIndex = 3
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
        'tbrCompanionGuide
        '
        Me.tbrCompanionGuide.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddMatrix, Me.cmdEditMatrix, Me.cmdDeleteMatrix})
        Me.tbrCompanionGuide.Location = New System.Drawing.Point(0, 0)
        Me.tbrCompanionGuide.Name = "tbrCompanionGuide"
        Me.tbrCompanionGuide.Size = New System.Drawing.Size(465, 25)
        Me.tbrCompanionGuide.TabIndex = 0
        Me.tbrCompanionGuide.Text = "ToolStrip1"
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
        'cmdAddCustomCarrier
        '
        Me.cmdAddCustomCarrier.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddCustomCarrier.Location = New System.Drawing.Point(509, 95)
        Me.cmdAddCustomCarrier.Name = "cmdAddCustomCarrier"
        Me.cmdAddCustomCarrier.Size = New System.Drawing.Size(110, 38)
        Me.cmdAddCustomCarrier.TabIndex = 46
        Me.cmdAddCustomCarrier.Text = "Add Custom Carrier"
        Me.cmdAddCustomCarrier.UseVisualStyleBackColor = True
        '
        'lblCarAbbr
        '
        Me.lblCarAbbr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCarAbbr.AutoSize = True
        Me.lblCarAbbr.Location = New System.Drawing.Point(574, 5)
        Me.lblCarAbbr.Name = "lblCarAbbr"
        Me.lblCarAbbr.Size = New System.Drawing.Size(21, 13)
        Me.lblCarAbbr.TabIndex = 45
        Me.lblCarAbbr.Text = "BC"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(114, 13)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Please Select a Carrier"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(509, 227)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(110, 38)
        Me.cmdClose.TabIndex = 42
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(509, 183)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(110, 38)
        Me.cmdApply.TabIndex = 41
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(509, 139)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 38)
        Me.cmdOK.TabIndex = 40
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAddRemove
        '
        Me.cmdAddRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddRemove.Location = New System.Drawing.Point(509, 51)
        Me.cmdAddRemove.Name = "cmdAddRemove"
        Me.cmdAddRemove.Size = New System.Drawing.Size(110, 38)
        Me.cmdAddRemove.TabIndex = 39
        Me.cmdAddRemove.Text = "Add\Remove Carriers"
        Me.cmdAddRemove.UseVisualStyleBackColor = True
        '
        'cboCarriers
        '
        Me.cboCarriers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCarriers.FormattingEnabled = True
        Me.cboCarriers.Location = New System.Drawing.Point(139, 5)
        Me.cboCarriers.Name = "cboCarriers"
        Me.cboCarriers.Size = New System.Drawing.Size(216, 21)
        Me.cboCarriers.TabIndex = 33
        '
        'tmrUpdatePayerIDs
        '
        Me.tmrUpdatePayerIDs.Interval = 2
        '
        'frmEligibilityCarriers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 379)
        Me.Controls.Add(Me.tabCarrierOptions)
        Me.Controls.Add(Me.cmdAddCustomCarrier)
        Me.Controls.Add(Me.lblCarAbbr)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAddRemove)
        Me.Controls.Add(Me.cboCarriers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmEligibilityCarriers"
        Me.Text = "Eligibility Carrier Options"
        Me.tabCarrierOptions.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.TabXmit.ResumeLayout(False)
        Me.TabXmit.PerformLayout()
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
        Me.pnlAdvancedSettingsWarning.ResumeLayout(False)
        Me.pnlAdvancedSettingsWarning.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAdvancedSettings.ResumeLayout(False)
        Me.tabsAdvanced.ResumeLayout(False)
        Me.tabRename.ResumeLayout(False)
        Me.tabRename.PerformLayout()
        Me.tabFormat.ResumeLayout(False)
        Me.tabFormat.PerformLayout()
        CType(Me.udAddCRLFEveryX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCompanionGuide.ResumeLayout(False)
        Me.pnlCompanionGuide.ResumeLayout(False)
        Me.pnlCompanionGuide.PerformLayout()
        CType(Me.flxCompanionGuide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrCompanionGuide.ResumeLayout(False)
        Me.tbrCompanionGuide.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
