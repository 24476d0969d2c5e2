Partial Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Joe Schmoe")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmERAAutopostWizard))
        Me.pnl1 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboUserCode = New System.Windows.Forms.ComboBox
        Me.gbSelectanERA = New System.Windows.Forms.GroupBox
        Me.cmdLookupERA = New System.Windows.Forms.Button
        Me.txtERAFile = New System.Windows.Forms.TextBox
        Me.gbSelectPractice = New System.Windows.Forms.GroupBox
        Me.cboPractices = New System.Windows.Forms.ComboBox
        Me.gbDefaultTranCodes = New System.Windows.Forms.GroupBox
        Me.cboACB = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cboICB = New System.Windows.Forms.ComboBox
        Me.cboNote2 = New System.Windows.Forms.ComboBox
        Me.cboNote1 = New System.Windows.Forms.ComboBox
        Me.cboWO2 = New System.Windows.Forms.ComboBox
        Me.cboWO1 = New System.Windows.Forms.ComboBox
        Me.cboPTIP = New System.Windows.Forms.ComboBox
        Me.cboPSIP = New System.Windows.Forms.ComboBox
        Me.cboPPIP = New System.Windows.Forms.ComboBox
        Me.cboTIP = New System.Windows.Forms.ComboBox
        Me.cboSIP = New System.Windows.Forms.ComboBox
        Me.cboPIP = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.gbVerifyPayment = New System.Windows.Forms.GroupBox
        Me.ckEFT = New System.Windows.Forms.CheckBox
        Me.ckIgnoreChargeBacks = New System.Windows.Forms.CheckBox
        Me.lblTotalPayments = New System.Windows.Forms.Label
        Me.ckCrossoverHandling = New System.Windows.Forms.CheckBox
        Me.txtChargeBacks = New System.Windows.Forms.MaskedTextBox
        Me.txtCheckAmount = New System.Windows.Forms.MaskedTextBox
        Me.txtDefaultNote = New System.Windows.Forms.TextBox
        Me.dtpPostDate = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl2 = New System.Windows.Forms.Panel
        Me.flxGrid = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.ctxGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUncheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowDetail = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.lblProgBar = New System.Windows.Forms.Label
        Me.progBar = New System.Windows.Forms.ProgressBar
        Me.cdlOpen = New System.Windows.Forms.OpenFileDialog
        Me.fraWelcome = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblWelcome = New System.Windows.Forms.Label
        Me.pnl3 = New System.Windows.Forms.Panel
        Me.lblWorkingOn = New System.Windows.Forms.Label
        Me.gbPostReportOptions = New System.Windows.Forms.GroupBox
        Me.optPrintDetailReport = New System.Windows.Forms.RadioButton
        Me.optPrintErrorsSeparate = New System.Windows.Forms.RadioButton
        Me.optPrintErrorsOnly = New System.Windows.Forms.RadioButton
        Me.lblItemsUnableToPost = New System.Windows.Forms.Label
        Me.optPrintAllTogether = New System.Windows.Forms.RadioButton
        Me.lblDone = New System.Windows.Forms.Label
        Me.gbPrintSecondaryEOBs = New System.Windows.Forms.GroupBox
        Me.lblERAOptions = New System.Windows.Forms.Label
        Me.lsvSecondarysNeedingPrinting = New System.Windows.Forms.ListView
        Me.colPatient = New System.Windows.Forms.ColumnHeader
        Me.colChart = New System.Windows.Forms.ColumnHeader
        Me.colBilling = New System.Windows.Forms.ColumnHeader
        Me.colInsurance = New System.Windows.Forms.ColumnHeader
        Me.colBalance = New System.Windows.Forms.ColumnHeader
        Me.Label17 = New System.Windows.Forms.Label
        Me.ckPrintSecondaryEOBs = New System.Windows.Forms.CheckBox
        Me.toolbar = New System.Windows.Forms.ToolStrip
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdNext = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdBack = New System.Windows.Forms.ToolStripButton
        Me.cmdPrint = New System.Windows.Forms.ToolStripDropDownButton
        Me.cmdPrintSecondaryEOBs = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdPrintDetailedEOB = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdPrintCMSEOB = New System.Windows.Forms.ToolStripMenuItem
        Me.lblSomeAsjCodesWereMissing = New System.Windows.Forms.ToolStripLabel
        Me.lblClaimPaymentsDontMatch = New System.Windows.Forms.ToolStripLabel
        Me.pnlCheck = New System.Windows.Forms.Panel
        Me.lblProcessDate = New System.Windows.Forms.Label
        Me.lblProcessDatelbl = New System.Windows.Forms.Label
        Me.lblCheckAmount = New System.Windows.Forms.Label
        Me.lblCheckDate = New System.Windows.Forms.Label
        Me.lblCheckNum = New System.Windows.Forms.Label
        Me.lblCheckAmtlbl = New System.Windows.Forms.Label
        Me.lblCheckPostAmt = New System.Windows.Forms.Label
        Me.lblCheckPostAmtlbl = New System.Windows.Forms.Label
        Me.lblCheckDatelbl = New System.Windows.Forms.Label
        Me.lblCheckNumlbl = New System.Windows.Forms.Label
        Me.lblCheckPayee = New System.Windows.Forms.Label
        Me.lblCheckPayeelbl = New System.Windows.Forms.Label
        Me.lblCheckPayer = New System.Windows.Forms.Label
        Me.lblCheckPayerlbl = New System.Windows.Forms.Label
        Me.Help = New System.Windows.Forms.HelpProvider
        Me.ctxBilling = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuBillingUncheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBillingCheckAll = New System.Windows.Forms.ToolStripMenuItem
        Me.lblMailUID = New System.Windows.Forms.Label
        Me.pnl1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbSelectanERA.SuspendLayout()
        Me.gbSelectPractice.SuspendLayout()
        Me.gbDefaultTranCodes.SuspendLayout()
        Me.gbVerifyPayment.SuspendLayout()
        Me.pnl2.SuspendLayout()
        CType(Me.flxGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxGrid.SuspendLayout()
        Me.fraWelcome.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl3.SuspendLayout()
        Me.gbPostReportOptions.SuspendLayout()
        Me.gbPrintSecondaryEOBs.SuspendLayout()
        Me.toolbar.SuspendLayout()
        Me.pnlCheck.SuspendLayout()
        Me.ctxBilling.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl1
        '
        Me.pnl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl1.Controls.Add(Me.GroupBox1)
        Me.pnl1.Controls.Add(Me.gbSelectanERA)
        Me.pnl1.Controls.Add(Me.gbSelectPractice)
        Me.pnl1.Controls.Add(Me.gbDefaultTranCodes)
        Me.pnl1.Controls.Add(Me.gbVerifyPayment)
        Me.pnl1.Location = New System.Drawing.Point(4, 119)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(687, 389)
        Me.pnl1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.cboUserCode)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 337)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 44)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "4. Specify the User Code to Post Payments As:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(21, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 13)
        Me.Label18.TabIndex = 45
        Me.Label18.Text = "User Code:"
        '
        'cboUserCode
        '
        Me.cboUserCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserCode.FormattingEnabled = True
        Me.cboUserCode.Location = New System.Drawing.Point(178, 17)
        Me.cboUserCode.Name = "cboUserCode"
        Me.cboUserCode.Size = New System.Drawing.Size(135, 21)
        Me.cboUserCode.TabIndex = 0
        '
        'gbSelectanERA
        '
        Me.gbSelectanERA.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.gbSelectanERA.Controls.Add(Me.cmdLookupERA)
        Me.gbSelectanERA.Controls.Add(Me.txtERAFile)
        Me.gbSelectanERA.Location = New System.Drawing.Point(13, 91)
        Me.gbSelectanERA.Name = "gbSelectanERA"
        Me.gbSelectanERA.Size = New System.Drawing.Size(320, 51)
        Me.gbSelectanERA.TabIndex = 3
        Me.gbSelectanERA.TabStop = False
        Me.gbSelectanERA.Text = "1. Select an ERA File"
        '
        'cmdLookupERA
        '
        Me.cmdLookupERA.Location = New System.Drawing.Point(285, 18)
        Me.cmdLookupERA.Name = "cmdLookupERA"
        Me.cmdLookupERA.Size = New System.Drawing.Size(26, 20)
        Me.cmdLookupERA.TabIndex = 20
        Me.cmdLookupERA.Text = "..."
        Me.cmdLookupERA.UseVisualStyleBackColor = True
        '
        'txtERAFile
        '
        Me.txtERAFile.Location = New System.Drawing.Point(19, 18)
        Me.txtERAFile.Name = "txtERAFile"
        Me.txtERAFile.Size = New System.Drawing.Size(270, 20)
        Me.txtERAFile.TabIndex = 0
        '
        'gbSelectPractice
        '
        Me.gbSelectPractice.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.gbSelectPractice.Controls.Add(Me.cboPractices)
        Me.gbSelectPractice.Location = New System.Drawing.Point(13, 25)
        Me.gbSelectPractice.Name = "gbSelectPractice"
        Me.gbSelectPractice.Size = New System.Drawing.Size(320, 49)
        Me.gbSelectPractice.TabIndex = 1
        Me.gbSelectPractice.TabStop = False
        Me.gbSelectPractice.Text = "2. Select a Practice to post this ERA file to"
        '
        'cboPractices
        '
        Me.cboPractices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPractices.FormattingEnabled = True
        Me.cboPractices.Location = New System.Drawing.Point(19, 20)
        Me.cboPractices.Name = "cboPractices"
        Me.cboPractices.Size = New System.Drawing.Size(294, 21)
        Me.cboPractices.TabIndex = 0
        '
        'gbDefaultTranCodes
        '
        Me.gbDefaultTranCodes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.gbDefaultTranCodes.Controls.Add(Me.cboACB)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label19)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboICB)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboNote2)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboNote1)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboWO2)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboWO1)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboPTIP)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboPSIP)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboPPIP)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboTIP)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboSIP)
        Me.gbDefaultTranCodes.Controls.Add(Me.cboPIP)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label16)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label15)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label14)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label13)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label12)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label11)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label10)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label9)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label8)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label7)
        Me.gbDefaultTranCodes.Controls.Add(Me.Label6)
        Me.gbDefaultTranCodes.Location = New System.Drawing.Point(351, 21)
        Me.gbDefaultTranCodes.Name = "gbDefaultTranCodes"
        Me.gbDefaultTranCodes.Size = New System.Drawing.Size(320, 360)
        Me.gbDefaultTranCodes.TabIndex = 2
        Me.gbDefaultTranCodes.TabStop = False
        Me.gbDefaultTranCodes.Text = "5. Select Default Transaction Codes"
        '
        'cboACB
        '
        Me.cboACB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboACB.FormattingEnabled = True
        Me.cboACB.Location = New System.Drawing.Point(181, 329)
        Me.cboACB.Name = "cboACB"
        Me.cboACB.Size = New System.Drawing.Size(135, 21)
        Me.cboACB.TabIndex = 11
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(21, 332)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(124, 13)
        Me.Label19.TabIndex = 44
        Me.Label19.Text = "Adjustment Charge Back"
        '
        'cboICB
        '
        Me.cboICB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboICB.FormattingEnabled = True
        Me.cboICB.Location = New System.Drawing.Point(181, 302)
        Me.cboICB.Name = "cboICB"
        Me.cboICB.Size = New System.Drawing.Size(135, 21)
        Me.cboICB.TabIndex = 10
        '
        'cboNote2
        '
        Me.cboNote2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNote2.FormattingEnabled = True
        Me.cboNote2.Location = New System.Drawing.Point(179, 267)
        Me.cboNote2.Name = "cboNote2"
        Me.cboNote2.Size = New System.Drawing.Size(135, 21)
        Me.cboNote2.TabIndex = 9
        '
        'cboNote1
        '
        Me.cboNote1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNote1.FormattingEnabled = True
        Me.cboNote1.Location = New System.Drawing.Point(179, 241)
        Me.cboNote1.Name = "cboNote1"
        Me.cboNote1.Size = New System.Drawing.Size(135, 21)
        Me.cboNote1.TabIndex = 8
        '
        'cboWO2
        '
        Me.cboWO2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWO2.FormattingEnabled = True
        Me.cboWO2.Location = New System.Drawing.Point(179, 206)
        Me.cboWO2.Name = "cboWO2"
        Me.cboWO2.Size = New System.Drawing.Size(135, 21)
        Me.cboWO2.TabIndex = 7
        '
        'cboWO1
        '
        Me.cboWO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWO1.FormattingEnabled = True
        Me.cboWO1.Location = New System.Drawing.Point(179, 181)
        Me.cboWO1.Name = "cboWO1"
        Me.cboWO1.Size = New System.Drawing.Size(135, 21)
        Me.cboWO1.TabIndex = 6
        '
        'cboPTIP
        '
        Me.cboPTIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPTIP.FormattingEnabled = True
        Me.cboPTIP.Location = New System.Drawing.Point(179, 143)
        Me.cboPTIP.Name = "cboPTIP"
        Me.cboPTIP.Size = New System.Drawing.Size(135, 21)
        Me.cboPTIP.TabIndex = 5
        '
        'cboPSIP
        '
        Me.cboPSIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPSIP.FormattingEnabled = True
        Me.cboPSIP.Location = New System.Drawing.Point(179, 120)
        Me.cboPSIP.Name = "cboPSIP"
        Me.cboPSIP.Size = New System.Drawing.Size(135, 21)
        Me.cboPSIP.TabIndex = 4
        '
        'cboPPIP
        '
        Me.cboPPIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPPIP.FormattingEnabled = True
        Me.cboPPIP.Location = New System.Drawing.Point(179, 97)
        Me.cboPPIP.Name = "cboPPIP"
        Me.cboPPIP.Size = New System.Drawing.Size(135, 21)
        Me.cboPPIP.TabIndex = 3
        '
        'cboTIP
        '
        Me.cboTIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTIP.FormattingEnabled = True
        Me.cboTIP.Location = New System.Drawing.Point(179, 66)
        Me.cboTIP.Name = "cboTIP"
        Me.cboTIP.Size = New System.Drawing.Size(135, 21)
        Me.cboTIP.TabIndex = 2
        '
        'cboSIP
        '
        Me.cboSIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSIP.FormattingEnabled = True
        Me.cboSIP.Location = New System.Drawing.Point(179, 42)
        Me.cboSIP.Name = "cboSIP"
        Me.cboSIP.Size = New System.Drawing.Size(135, 21)
        Me.cboSIP.TabIndex = 1
        '
        'cboPIP
        '
        Me.cboPIP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPIP.FormattingEnabled = True
        Me.cboPIP.Location = New System.Drawing.Point(179, 17)
        Me.cboPIP.Name = "cboPIP"
        Me.cboPIP.Size = New System.Drawing.Size(135, 21)
        Me.cboPIP.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(19, 269)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(67, 13)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "Note Code 2"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(19, 246)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(67, 13)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Note Code 1"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(19, 209)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 13)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Write off 2"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(21, 305)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(69, 13)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Charge Back"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(19, 184)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Write off 1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 146)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(118, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Partial Tertiary Payment"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(19, 123)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(134, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Partial Secondary Payment"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 101)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(117, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Partial Primary Payment"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(21, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Tertiary Payment"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 46)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Secondary Payment"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Primary Payment"
        '
        'gbVerifyPayment
        '
        Me.gbVerifyPayment.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.gbVerifyPayment.Controls.Add(Me.ckEFT)
        Me.gbVerifyPayment.Controls.Add(Me.ckIgnoreChargeBacks)
        Me.gbVerifyPayment.Controls.Add(Me.lblTotalPayments)
        Me.gbVerifyPayment.Controls.Add(Me.ckCrossoverHandling)
        Me.gbVerifyPayment.Controls.Add(Me.txtChargeBacks)
        Me.gbVerifyPayment.Controls.Add(Me.txtCheckAmount)
        Me.gbVerifyPayment.Controls.Add(Me.txtDefaultNote)
        Me.gbVerifyPayment.Controls.Add(Me.dtpPostDate)
        Me.gbVerifyPayment.Controls.Add(Me.Label5)
        Me.gbVerifyPayment.Controls.Add(Me.Label4)
        Me.gbVerifyPayment.Controls.Add(Me.Label3)
        Me.gbVerifyPayment.Controls.Add(Me.Label2)
        Me.gbVerifyPayment.Controls.Add(Me.Label1)
        Me.gbVerifyPayment.Location = New System.Drawing.Point(13, 148)
        Me.gbVerifyPayment.Name = "gbVerifyPayment"
        Me.gbVerifyPayment.Size = New System.Drawing.Size(320, 183)
        Me.gbVerifyPayment.TabIndex = 0
        Me.gbVerifyPayment.TabStop = False
        Me.gbVerifyPayment.Text = "3. Verify Payment Information (pulled from ERA)"
        '
        'ckEFT
        '
        Me.ckEFT.Location = New System.Drawing.Point(9, 122)
        Me.ckEFT.Name = "ckEFT"
        Me.ckEFT.Size = New System.Drawing.Size(302, 20)
        Me.ckEFT.TabIndex = 13
        Me.ckEFT.Text = "This ERA deposits funds via EFT (No Physical Check)"
        Me.ckEFT.UseVisualStyleBackColor = True
        '
        'ckIgnoreChargeBacks
        '
        Me.ckIgnoreChargeBacks.Location = New System.Drawing.Point(9, 159)
        Me.ckIgnoreChargeBacks.Name = "ckIgnoreChargeBacks"
        Me.ckIgnoreChargeBacks.Size = New System.Drawing.Size(302, 20)
        Me.ckIgnoreChargeBacks.TabIndex = 12
        Me.ckIgnoreChargeBacks.Text = "Ignore Charge Backs and Adjustment Charge Backs"
        Me.ckIgnoreChargeBacks.UseVisualStyleBackColor = True
        '
        'lblTotalPayments
        '
        Me.lblTotalPayments.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalPayments.Location = New System.Drawing.Point(119, 104)
        Me.lblTotalPayments.Name = "lblTotalPayments"
        Me.lblTotalPayments.Size = New System.Drawing.Size(104, 21)
        Me.lblTotalPayments.TabIndex = 11
        '
        'ckCrossoverHandling
        '
        Me.ckCrossoverHandling.Location = New System.Drawing.Point(9, 141)
        Me.ckCrossoverHandling.Name = "ckCrossoverHandling"
        Me.ckCrossoverHandling.Size = New System.Drawing.Size(302, 20)
        Me.ckCrossoverHandling.TabIndex = 10
        Me.ckCrossoverHandling.Text = "Mark secondary claims as printed if info was forwarded"
        Me.ckCrossoverHandling.UseVisualStyleBackColor = True
        '
        'txtChargeBacks
        '
        Me.txtChargeBacks.Location = New System.Drawing.Point(119, 82)
        Me.txtChargeBacks.Name = "txtChargeBacks"
        Me.txtChargeBacks.Size = New System.Drawing.Size(105, 20)
        Me.txtChargeBacks.TabIndex = 3
        '
        'txtCheckAmount
        '
        Me.txtCheckAmount.Location = New System.Drawing.Point(119, 61)
        Me.txtCheckAmount.Name = "txtCheckAmount"
        Me.txtCheckAmount.Size = New System.Drawing.Size(105, 20)
        Me.txtCheckAmount.TabIndex = 2
        '
        'txtDefaultNote
        '
        Me.txtDefaultNote.Location = New System.Drawing.Point(120, 39)
        Me.txtDefaultNote.Name = "txtDefaultNote"
        Me.txtDefaultNote.Size = New System.Drawing.Size(150, 20)
        Me.txtDefaultNote.TabIndex = 1
        '
        'dtpPostDate
        '
        Me.dtpPostDate.CustomFormat = "MM/dd/yyyy"
        Me.dtpPostDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPostDate.Location = New System.Drawing.Point(120, 17)
        Me.dtpPostDate.Name = "dtpPostDate"
        Me.dtpPostDate.Size = New System.Drawing.Size(96, 20)
        Me.dtpPostDate.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Total Payments"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Total Charge Backs"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Check Amount"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Default Note"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Payment Date"
        '
        'pnl2
        '
        Me.pnl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl2.Controls.Add(Me.flxGrid)
        Me.pnl2.Controls.Add(Me.ToolStrip1)
        Me.pnl2.Controls.Add(Me.txtNote)
        Me.pnl2.Controls.Add(Me.lblProgBar)
        Me.pnl2.Controls.Add(Me.progBar)
        Me.pnl2.Location = New System.Drawing.Point(-1333, 113)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(687, 376)
        Me.pnl2.TabIndex = 6
        '
        'flxGrid
        '
        Me.flxGrid.ContextMenuStrip = Me.ctxGrid
        Me.flxGrid.DataSource = Nothing
        Me.flxGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxGrid.Location = New System.Drawing.Point(0, 25)
        Me.flxGrid.Name = "flxGrid"
        Me.flxGrid.OcxState = CType(resources.GetObject("flxGrid.OcxState"), System.Windows.Forms.AxHost.State)
        Me.flxGrid.Size = New System.Drawing.Size(687, 351)
        Me.flxGrid.TabIndex = 0
        '
        'ctxGrid
        '
        Me.ctxGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCheckAll, Me.mnuUncheckAll, Me.mnuShowDetail})
        Me.ctxGrid.Name = "ctxGrid"
        Me.ctxGrid.Size = New System.Drawing.Size(138, 70)
        '
        'mnuCheckAll
        '
        Me.mnuCheckAll.Image = Global.V6.My.Resources.Resources.green_check
        Me.mnuCheckAll.Name = "mnuCheckAll"
        Me.mnuCheckAll.Size = New System.Drawing.Size(137, 22)
        Me.mnuCheckAll.Text = "Check All"
        '
        'mnuUncheckAll
        '
        Me.mnuUncheckAll.Image = Global.V6.My.Resources.Resources.unchecked
        Me.mnuUncheckAll.Name = "mnuUncheckAll"
        Me.mnuUncheckAll.Size = New System.Drawing.Size(137, 22)
        Me.mnuUncheckAll.Text = "Uncheck All"
        '
        'mnuShowDetail
        '
        Me.mnuShowDetail.Name = "mnuShowDetail"
        Me.mnuShowDetail.Size = New System.Drawing.Size(137, 22)
        Me.mnuShowDetail.Text = "Show Detail"
        Me.mnuShowDetail.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ContextMenuStrip = Me.ctxGrid
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(687, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'txtNote
        '
        Me.txtNote.BackColor = System.Drawing.SystemColors.Info
        Me.txtNote.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNote.Location = New System.Drawing.Point(381, 142)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(170, 13)
        Me.txtNote.TabIndex = 3
        Me.txtNote.Visible = False
        '
        'lblProgBar
        '
        Me.lblProgBar.AutoSize = True
        Me.lblProgBar.Location = New System.Drawing.Point(11, 311)
        Me.lblProgBar.Name = "lblProgBar"
        Me.lblProgBar.Size = New System.Drawing.Size(97, 13)
        Me.lblProgBar.TabIndex = 2
        Me.lblProgBar.Text = "Reading ERA file..."
        Me.lblProgBar.Visible = False
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(9, 334)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(654, 31)
        Me.progBar.TabIndex = 1
        Me.progBar.Visible = False
        '
        'fraWelcome
        '
        Me.fraWelcome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraWelcome.Controls.Add(Me.PictureBox1)
        Me.fraWelcome.Controls.Add(Me.lblWelcome)
        Me.fraWelcome.Location = New System.Drawing.Point(-1333, 14)
        Me.fraWelcome.Name = "fraWelcome"
        Me.fraWelcome.Size = New System.Drawing.Size(686, 93)
        Me.fraWelcome.TabIndex = 21
        Me.fraWelcome.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.V6.My.Resources.Resources.money
        Me.PictureBox1.Location = New System.Drawing.Point(22, 19)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(61, 49)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lblWelcome
        '
        Me.lblWelcome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWelcome.Location = New System.Drawing.Point(80, 19)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(504, 56)
        Me.lblWelcome.TabIndex = 1
        Me.lblWelcome.Text = resources.GetString("lblWelcome.Text")
        '
        'pnl3
        '
        Me.pnl3.Controls.Add(Me.lblWorkingOn)
        Me.pnl3.Controls.Add(Me.gbPostReportOptions)
        Me.pnl3.Controls.Add(Me.lblDone)
        Me.pnl3.Controls.Add(Me.gbPrintSecondaryEOBs)
        Me.pnl3.Location = New System.Drawing.Point(-1333, 115)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(683, 384)
        Me.pnl3.TabIndex = 23
        '
        'lblWorkingOn
        '
        Me.lblWorkingOn.AutoSize = True
        Me.lblWorkingOn.Location = New System.Drawing.Point(32, 33)
        Me.lblWorkingOn.Name = "lblWorkingOn"
        Me.lblWorkingOn.Size = New System.Drawing.Size(70, 13)
        Me.lblWorkingOn.TabIndex = 3
        Me.lblWorkingOn.Text = "Working On: "
        '
        'gbPostReportOptions
        '
        Me.gbPostReportOptions.Controls.Add(Me.optPrintDetailReport)
        Me.gbPostReportOptions.Controls.Add(Me.optPrintErrorsSeparate)
        Me.gbPostReportOptions.Controls.Add(Me.optPrintErrorsOnly)
        Me.gbPostReportOptions.Controls.Add(Me.lblItemsUnableToPost)
        Me.gbPostReportOptions.Controls.Add(Me.optPrintAllTogether)
        Me.gbPostReportOptions.Location = New System.Drawing.Point(20, 54)
        Me.gbPostReportOptions.Name = "gbPostReportOptions"
        Me.gbPostReportOptions.Size = New System.Drawing.Size(626, 89)
        Me.gbPostReportOptions.TabIndex = 2
        Me.gbPostReportOptions.TabStop = False
        Me.gbPostReportOptions.Text = "Post Report Options"
        '
        'optPrintDetailReport
        '
        Me.optPrintDetailReport.AutoSize = True
        Me.optPrintDetailReport.Location = New System.Drawing.Point(27, 60)
        Me.optPrintDetailReport.Name = "optPrintDetailReport"
        Me.optPrintDetailReport.Size = New System.Drawing.Size(228, 17)
        Me.optPrintDetailReport.TabIndex = 14
        Me.optPrintDetailReport.TabStop = True
        Me.optPrintDetailReport.Text = "Print a detail report like the previous screen"
        Me.optPrintDetailReport.UseVisualStyleBackColor = True
        '
        'optPrintErrorsSeparate
        '
        Me.optPrintErrorsSeparate.AutoSize = True
        Me.optPrintErrorsSeparate.Location = New System.Drawing.Point(312, 19)
        Me.optPrintErrorsSeparate.Name = "optPrintErrorsSeparate"
        Me.optPrintErrorsSeparate.Size = New System.Drawing.Size(262, 17)
        Me.optPrintErrorsSeparate.TabIndex = 13
        Me.optPrintErrorsSeparate.Text = "Print Posted Items, then Errors on a separate page"
        Me.optPrintErrorsSeparate.UseVisualStyleBackColor = True
        Me.optPrintErrorsSeparate.Visible = False
        '
        'optPrintErrorsOnly
        '
        Me.optPrintErrorsOnly.AutoSize = True
        Me.optPrintErrorsOnly.Location = New System.Drawing.Point(491, 35)
        Me.optPrintErrorsOnly.Name = "optPrintErrorsOnly"
        Me.optPrintErrorsOnly.Size = New System.Drawing.Size(100, 17)
        Me.optPrintErrorsOnly.TabIndex = 1
        Me.optPrintErrorsOnly.Text = "Print Errors Only"
        Me.optPrintErrorsOnly.UseVisualStyleBackColor = True
        Me.optPrintErrorsOnly.Visible = False
        '
        'lblItemsUnableToPost
        '
        Me.lblItemsUnableToPost.AutoSize = True
        Me.lblItemsUnableToPost.ForeColor = System.Drawing.Color.Red
        Me.lblItemsUnableToPost.Location = New System.Drawing.Point(24, 19)
        Me.lblItemsUnableToPost.Name = "lblItemsUnableToPost"
        Me.lblItemsUnableToPost.Size = New System.Drawing.Size(148, 13)
        Me.lblItemsUnableToPost.TabIndex = 11
        Me.lblItemsUnableToPost.Text = "Items we were unable to post:"
        '
        'optPrintAllTogether
        '
        Me.optPrintAllTogether.AutoSize = True
        Me.optPrintAllTogether.Checked = True
        Me.optPrintAllTogether.Location = New System.Drawing.Point(27, 35)
        Me.optPrintAllTogether.Name = "optPrintAllTogether"
        Me.optPrintAllTogether.Size = New System.Drawing.Size(397, 17)
        Me.optPrintAllTogether.TabIndex = 7
        Me.optPrintAllTogether.TabStop = True
        Me.optPrintAllTogether.Text = "Print posted and unposted all items on a transaction journal style report (defaul" & _
            "t)"
        Me.optPrintAllTogether.UseVisualStyleBackColor = True
        '
        'lblDone
        '
        Me.lblDone.Location = New System.Drawing.Point(17, 14)
        Me.lblDone.Name = "lblDone"
        Me.lblDone.Size = New System.Drawing.Size(645, 16)
        Me.lblDone.TabIndex = 1
        Me.lblDone.Text = "Your payments have now been posted to your Lytec system.  You now have the option" & _
            " of printing several reports from the autoposter. "
        '
        'gbPrintSecondaryEOBs
        '
        Me.gbPrintSecondaryEOBs.Controls.Add(Me.lblERAOptions)
        Me.gbPrintSecondaryEOBs.Controls.Add(Me.lsvSecondarysNeedingPrinting)
        Me.gbPrintSecondaryEOBs.Controls.Add(Me.Label17)
        Me.gbPrintSecondaryEOBs.Controls.Add(Me.ckPrintSecondaryEOBs)
        Me.gbPrintSecondaryEOBs.Location = New System.Drawing.Point(20, 152)
        Me.gbPrintSecondaryEOBs.Name = "gbPrintSecondaryEOBs"
        Me.gbPrintSecondaryEOBs.Size = New System.Drawing.Size(626, 229)
        Me.gbPrintSecondaryEOBs.TabIndex = 0
        Me.gbPrintSecondaryEOBs.TabStop = False
        Me.gbPrintSecondaryEOBs.Text = "Print Secondary EOBs"
        '
        'lblERAOptions
        '
        Me.lblERAOptions.AutoSize = True
        Me.lblERAOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblERAOptions.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblERAOptions.Location = New System.Drawing.Point(439, 38)
        Me.lblERAOptions.Name = "lblERAOptions"
        Me.lblERAOptions.Size = New System.Drawing.Size(96, 13)
        Me.lblERAOptions.TabIndex = 9
        Me.lblERAOptions.Text = "under ERA options"
        '
        'lsvSecondarysNeedingPrinting
        '
        Me.lsvSecondarysNeedingPrinting.CheckBoxes = True
        Me.lsvSecondarysNeedingPrinting.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPatient, Me.colChart, Me.colBilling, Me.colInsurance, Me.colBalance})
        ListViewItem1.StateImageIndex = 0
        Me.lsvSecondarysNeedingPrinting.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lsvSecondarysNeedingPrinting.Location = New System.Drawing.Point(27, 59)
        Me.lsvSecondarysNeedingPrinting.Name = "lsvSecondarysNeedingPrinting"
        Me.lsvSecondarysNeedingPrinting.Size = New System.Drawing.Size(580, 159)
        Me.lsvSecondarysNeedingPrinting.TabIndex = 8
        Me.lsvSecondarysNeedingPrinting.UseCompatibleStateImageBehavior = False
        Me.lsvSecondarysNeedingPrinting.View = System.Windows.Forms.View.Details
        '
        'colPatient
        '
        Me.colPatient.Text = "Patient"
        Me.colPatient.Width = 141
        '
        'colChart
        '
        Me.colChart.Text = "Chart"
        Me.colChart.Width = 100
        '
        'colBilling
        '
        Me.colBilling.Text = "Billing"
        Me.colBilling.Width = 100
        '
        'colInsurance
        '
        Me.colInsurance.Text = "Secondary Ins."
        Me.colInsurance.Width = 110
        '
        'colBalance
        '
        Me.colBalance.Text = "Remaining on Bill"
        Me.colBalance.Width = 100
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(24, 38)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(503, 13)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "The following Patients have been automatically selected for you based on criteria " & _
            "found  "
        '
        'ckPrintSecondaryEOBs
        '
        Me.ckPrintSecondaryEOBs.AutoSize = True
        Me.ckPrintSecondaryEOBs.Checked = True
        Me.ckPrintSecondaryEOBs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckPrintSecondaryEOBs.Location = New System.Drawing.Point(6, 15)
        Me.ckPrintSecondaryEOBs.Name = "ckPrintSecondaryEOBs"
        Me.ckPrintSecondaryEOBs.Size = New System.Drawing.Size(250, 17)
        Me.ckPrintSecondaryEOBs.TabIndex = 3
        Me.ckPrintSecondaryEOBs.Text = "Print Individual EOBs for Secondary Submission"
        Me.ckPrintSecondaryEOBs.UseVisualStyleBackColor = True
        '
        'toolbar
        '
        Me.toolbar.BackColor = System.Drawing.SystemColors.Control
        Me.toolbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdClose, Me.ToolStripSeparator1, Me.cmdNext, Me.ToolStripSeparator2, Me.cmdBack, Me.cmdPrint, Me.lblSomeAsjCodesWereMissing, Me.lblClaimPaymentsDontMatch})
        Me.toolbar.Location = New System.Drawing.Point(0, 522)
        Me.toolbar.Name = "toolbar"
        Me.toolbar.Size = New System.Drawing.Size(708, 25)
        Me.toolbar.TabIndex = 24
        '
        'cmdClose
        '
        Me.cmdClose.AutoSize = False
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(101, 22)
        Me.cmdClose.Text = "Close"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(20, 25)
        '
        'cmdNext
        '
        Me.cmdNext.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdNext.AutoSize = False
        Me.cmdNext.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdNext.Image = CType(resources.GetObject("cmdNext.Image"), System.Drawing.Image)
        Me.cmdNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(101, 22)
        Me.cmdNext.Text = "Next"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'cmdBack
        '
        Me.cmdBack.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdBack.AutoSize = False
        Me.cmdBack.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdBack.Image = CType(resources.GetObject("cmdBack.Image"), System.Drawing.Image)
        Me.cmdBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(101, 22)
        Me.cmdBack.Text = "Back"
        '
        'cmdPrint
        '
        Me.cmdPrint.AutoSize = False
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdPrintSecondaryEOBs, Me.cmdPrintDetailedEOB, Me.cmdPrintCMSEOB})
        Me.cmdPrint.Image = CType(resources.GetObject("cmdPrint.Image"), System.Drawing.Image)
        Me.cmdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(101, 22)
        Me.cmdPrint.Text = "Print"
        '
        'cmdPrintSecondaryEOBs
        '
        Me.cmdPrintSecondaryEOBs.Name = "cmdPrintSecondaryEOBs"
        Me.cmdPrintSecondaryEOBs.Size = New System.Drawing.Size(159, 22)
        Me.cmdPrintSecondaryEOBs.Text = "Secondary EOBs"
        '
        'cmdPrintDetailedEOB
        '
        Me.cmdPrintDetailedEOB.Name = "cmdPrintDetailedEOB"
        Me.cmdPrintDetailedEOB.Size = New System.Drawing.Size(159, 22)
        Me.cmdPrintDetailedEOB.Text = "Detailed EOB"
        '
        'cmdPrintCMSEOB
        '
        Me.cmdPrintCMSEOB.Name = "cmdPrintCMSEOB"
        Me.cmdPrintCMSEOB.Size = New System.Drawing.Size(159, 22)
        Me.cmdPrintCMSEOB.Text = "CMS EOB"
        '
        'lblSomeAsjCodesWereMissing
        '
        Me.lblSomeAsjCodesWereMissing.ForeColor = System.Drawing.Color.Red
        Me.lblSomeAsjCodesWereMissing.Name = "lblSomeAsjCodesWereMissing"
        Me.lblSomeAsjCodesWereMissing.Size = New System.Drawing.Size(218, 22)
        Me.lblSomeAsjCodesWereMissing.Text = "* Some Adj Reason Codes were missing "
        Me.lblSomeAsjCodesWereMissing.Visible = False
        '
        'lblClaimPaymentsDontMatch
        '
        Me.lblClaimPaymentsDontMatch.Name = "lblClaimPaymentsDontMatch"
        Me.lblClaimPaymentsDontMatch.Size = New System.Drawing.Size(250, 22)
        Me.lblClaimPaymentsDontMatch.Text = "**Claim payments don't match CPT payments"
        Me.lblClaimPaymentsDontMatch.Visible = False
        '
        'pnlCheck
        '
        Me.pnlCheck.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCheck.BackgroundImage = Global.V6.My.Resources.Resources.BlueCheck
        Me.pnlCheck.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlCheck.Controls.Add(Me.lblMailUID)
        Me.pnlCheck.Controls.Add(Me.lblProcessDate)
        Me.pnlCheck.Controls.Add(Me.lblProcessDatelbl)
        Me.pnlCheck.Controls.Add(Me.lblCheckAmount)
        Me.pnlCheck.Controls.Add(Me.lblCheckDate)
        Me.pnlCheck.Controls.Add(Me.lblCheckNum)
        Me.pnlCheck.Controls.Add(Me.lblCheckAmtlbl)
        Me.pnlCheck.Controls.Add(Me.lblCheckPostAmt)
        Me.pnlCheck.Controls.Add(Me.lblCheckPostAmtlbl)
        Me.pnlCheck.Controls.Add(Me.lblCheckDatelbl)
        Me.pnlCheck.Controls.Add(Me.lblCheckNumlbl)
        Me.pnlCheck.Controls.Add(Me.lblCheckPayee)
        Me.pnlCheck.Controls.Add(Me.lblCheckPayeelbl)
        Me.pnlCheck.Controls.Add(Me.lblCheckPayer)
        Me.pnlCheck.Controls.Add(Me.lblCheckPayerlbl)
        Me.pnlCheck.Location = New System.Drawing.Point(6, 3)
        Me.pnlCheck.Name = "pnlCheck"
        Me.pnlCheck.Size = New System.Drawing.Size(686, 110)
        Me.pnlCheck.TabIndex = 22
        '
        'lblProcessDate
        '
        Me.lblProcessDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProcessDate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessDate.Location = New System.Drawing.Point(586, 48)
        Me.lblProcessDate.Name = "lblProcessDate"
        Me.lblProcessDate.Size = New System.Drawing.Size(78, 19)
        Me.lblProcessDate.TabIndex = 13
        Me.lblProcessDate.Text = "01/01/2011"
        Me.lblProcessDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProcessDatelbl
        '
        Me.lblProcessDatelbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProcessDatelbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessDatelbl.Location = New System.Drawing.Point(483, 48)
        Me.lblProcessDatelbl.Name = "lblProcessDatelbl"
        Me.lblProcessDatelbl.Size = New System.Drawing.Size(97, 19)
        Me.lblProcessDatelbl.TabIndex = 12
        Me.lblProcessDatelbl.Text = "Process Date:"
        '
        'lblCheckAmount
        '
        Me.lblCheckAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCheckAmount.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckAmount.Location = New System.Drawing.Point(586, 69)
        Me.lblCheckAmount.Name = "lblCheckAmount"
        Me.lblCheckAmount.Size = New System.Drawing.Size(78, 18)
        Me.lblCheckAmount.TabIndex = 9
        Me.lblCheckAmount.Text = "01/01/2011"
        Me.lblCheckAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCheckDate
        '
        Me.lblCheckDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckDate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckDate.Location = New System.Drawing.Point(586, 28)
        Me.lblCheckDate.Name = "lblCheckDate"
        Me.lblCheckDate.Size = New System.Drawing.Size(78, 19)
        Me.lblCheckDate.TabIndex = 8
        Me.lblCheckDate.Text = "01/01/2011"
        Me.lblCheckDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCheckNum
        '
        Me.lblCheckNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckNum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckNum.Location = New System.Drawing.Point(586, 11)
        Me.lblCheckNum.Name = "lblCheckNum"
        Me.lblCheckNum.Size = New System.Drawing.Size(78, 16)
        Me.lblCheckNum.TabIndex = 7
        Me.lblCheckNum.Text = "1234567890"
        Me.lblCheckNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCheckAmtlbl
        '
        Me.lblCheckAmtlbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckAmtlbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckAmtlbl.Location = New System.Drawing.Point(483, 68)
        Me.lblCheckAmtlbl.Name = "lblCheckAmtlbl"
        Me.lblCheckAmtlbl.Size = New System.Drawing.Size(97, 19)
        Me.lblCheckAmtlbl.TabIndex = 6
        Me.lblCheckAmtlbl.Text = "Check Amount:"
        '
        'lblCheckPostAmt
        '
        Me.lblCheckPostAmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckPostAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCheckPostAmt.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckPostAmt.Location = New System.Drawing.Point(586, 88)
        Me.lblCheckPostAmt.Name = "lblCheckPostAmt"
        Me.lblCheckPostAmt.Size = New System.Drawing.Size(78, 18)
        Me.lblCheckPostAmt.TabIndex = 11
        Me.lblCheckPostAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCheckPostAmtlbl
        '
        Me.lblCheckPostAmtlbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckPostAmtlbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckPostAmtlbl.Location = New System.Drawing.Point(483, 87)
        Me.lblCheckPostAmtlbl.Name = "lblCheckPostAmtlbl"
        Me.lblCheckPostAmtlbl.Size = New System.Drawing.Size(97, 19)
        Me.lblCheckPostAmtlbl.TabIndex = 10
        Me.lblCheckPostAmtlbl.Text = "Post Amount:"
        '
        'lblCheckDatelbl
        '
        Me.lblCheckDatelbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckDatelbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckDatelbl.Location = New System.Drawing.Point(483, 28)
        Me.lblCheckDatelbl.Name = "lblCheckDatelbl"
        Me.lblCheckDatelbl.Size = New System.Drawing.Size(97, 19)
        Me.lblCheckDatelbl.TabIndex = 5
        Me.lblCheckDatelbl.Text = "Check Date:"
        '
        'lblCheckNumlbl
        '
        Me.lblCheckNumlbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckNumlbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckNumlbl.Location = New System.Drawing.Point(483, 10)
        Me.lblCheckNumlbl.Name = "lblCheckNumlbl"
        Me.lblCheckNumlbl.Size = New System.Drawing.Size(97, 19)
        Me.lblCheckNumlbl.TabIndex = 4
        Me.lblCheckNumlbl.Text = "Check #:"
        '
        'lblCheckPayee
        '
        Me.lblCheckPayee.Location = New System.Drawing.Point(251, 34)
        Me.lblCheckPayee.Name = "lblCheckPayee"
        Me.lblCheckPayee.Size = New System.Drawing.Size(188, 69)
        Me.lblCheckPayee.TabIndex = 3
        Me.lblCheckPayee.Text = "Joe A Provider, M.D" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "123 Main St" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ste 102" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ventura, CA 93001" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tax ID: 123456789 NPI: 1234567890"
        '
        'lblCheckPayeelbl
        '
        Me.lblCheckPayeelbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckPayeelbl.Location = New System.Drawing.Point(251, 15)
        Me.lblCheckPayeelbl.Name = "lblCheckPayeelbl"
        Me.lblCheckPayeelbl.Size = New System.Drawing.Size(118, 19)
        Me.lblCheckPayeelbl.TabIndex = 2
        Me.lblCheckPayeelbl.Text = "Pay to the order of:"
        '
        'lblCheckPayer
        '
        Me.lblCheckPayer.Location = New System.Drawing.Point(32, 34)
        Me.lblCheckPayer.Name = "lblCheckPayer"
        Me.lblCheckPayer.Size = New System.Drawing.Size(188, 69)
        Me.lblCheckPayer.TabIndex = 1
        Me.lblCheckPayer.Text = "Blue Cross of CA" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "123 Payer Way" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Department 123" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Woodland Hills, CA 91034" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tax ID: 1234356789"
        '
        'lblCheckPayerlbl
        '
        Me.lblCheckPayerlbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckPayerlbl.Location = New System.Drawing.Point(32, 15)
        Me.lblCheckPayerlbl.Name = "lblCheckPayerlbl"
        Me.lblCheckPayerlbl.Size = New System.Drawing.Size(107, 19)
        Me.lblCheckPayerlbl.TabIndex = 0
        Me.lblCheckPayerlbl.Text = "Payer:"
        '
        'Help
        '
        Me.Help.HelpNamespace = "V6.chm"
        '
        'ctxBilling
        '
        Me.ctxBilling.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBillingUncheckAll, Me.mnuBillingCheckAll})
        Me.ctxBilling.Name = "ctxBilling"
        Me.ctxBilling.Size = New System.Drawing.Size(138, 48)
        '
        'mnuBillingUncheckAll
        '
        Me.mnuBillingUncheckAll.Image = Global.V6.My.Resources.Resources.uncheck_all
        Me.mnuBillingUncheckAll.Name = "mnuBillingUncheckAll"
        Me.mnuBillingUncheckAll.Size = New System.Drawing.Size(137, 22)
        Me.mnuBillingUncheckAll.Text = "Uncheck All"
        '
        'mnuBillingCheckAll
        '
        Me.mnuBillingCheckAll.Image = Global.V6.My.Resources.Resources.check_all
        Me.mnuBillingCheckAll.Name = "mnuBillingCheckAll"
        Me.mnuBillingCheckAll.Size = New System.Drawing.Size(137, 22)
        Me.mnuBillingCheckAll.Text = "Check All"
        '
        'lblMailUID
        '
        Me.lblMailUID.AutoSize = True
        Me.lblMailUID.Location = New System.Drawing.Point(4, 2)
        Me.lblMailUID.Name = "lblMailUID"
        Me.lblMailUID.Size = New System.Drawing.Size(16, 13)
        Me.lblMailUID.TabIndex = 14
        Me.lblMailUID.Text = "-1"
        Me.lblMailUID.Visible = False
        '
        'frmERAAutopostWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(708, 547)
        Me.Controls.Add(Me.toolbar)
        Me.Controls.Add(Me.pnl3)
        Me.Controls.Add(Me.pnlCheck)
        Me.Controls.Add(Me.fraWelcome)
        Me.Controls.Add(Me.pnl2)
        Me.Controls.Add(Me.pnl1)
        Me.Help.SetHelpKeyword(Me, "70")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.KeyPreview = True
        Me.Name = "frmERAAutopostWizard"
        Me.Help.SetShowHelp(Me, True)
        Me.Text = "Easy Autopost Wizard"
        Me.pnl1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbSelectanERA.ResumeLayout(False)
        Me.gbSelectanERA.PerformLayout()
        Me.gbSelectPractice.ResumeLayout(False)
        Me.gbDefaultTranCodes.ResumeLayout(False)
        Me.gbDefaultTranCodes.PerformLayout()
        Me.gbVerifyPayment.ResumeLayout(False)
        Me.gbVerifyPayment.PerformLayout()
        Me.pnl2.ResumeLayout(False)
        Me.pnl2.PerformLayout()
        CType(Me.flxGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxGrid.ResumeLayout(False)
        Me.fraWelcome.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl3.ResumeLayout(False)
        Me.pnl3.PerformLayout()
        Me.gbPostReportOptions.ResumeLayout(False)
        Me.gbPostReportOptions.PerformLayout()
        Me.gbPrintSecondaryEOBs.ResumeLayout(False)
        Me.gbPrintSecondaryEOBs.PerformLayout()
        Me.toolbar.ResumeLayout(False)
        Me.toolbar.PerformLayout()
        Me.pnlCheck.ResumeLayout(False)
        Me.pnlCheck.PerformLayout()
        Me.ctxBilling.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
