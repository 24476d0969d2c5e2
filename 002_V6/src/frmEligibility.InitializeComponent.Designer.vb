Partial Class frmEligibility
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tabIndividual = New System.Windows.Forms.TabPage()
        Me.splitRequests = New System.Windows.Forms.SplitContainer()
        Me.gbINS = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtInsuranceName = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtPayerID = New System.Windows.Forms.TextBox()
        Me.lblSTSE = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtCarrier = New System.Windows.Forms.TextBox()
        Me.lblCarrier = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtInsuranceID = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtIssueDate = New System.Windows.Forms.MaskedTextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtGroupNumber = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSvcDate = New System.Windows.Forms.MaskedTextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboServiceType = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtDx = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtCPT = New System.Windows.Forms.TextBox()
        Me.gbSubscriber = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtSBRLName = New System.Windows.Forms.TextBox()
        Me.txtSBRFName = New System.Windows.Forms.TextBox()
        Me.txtSBRMI = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtSBRA1 = New System.Windows.Forms.TextBox()
        Me.txtSBRA2 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtSBRCity = New System.Windows.Forms.TextBox()
        Me.txtSBRState = New System.Windows.Forms.TextBox()
        Me.txtSBRZip = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtSBRDOB = New System.Windows.Forms.MaskedTextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cboSBRSex = New System.Windows.Forms.ComboBox()
        Me.gbProvider = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtPRVLName = New System.Windows.Forms.TextBox()
        Me.txtPRVFName = New System.Windows.Forms.TextBox()
        Me.txtPRVM = New System.Windows.Forms.TextBox()
        Me.txtPRVState = New System.Windows.Forms.TextBox()
        Me.txtPRVZip = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtPRVSSN = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPRVNPI = New System.Windows.Forms.TextBox()
        Me.txtPRVA2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPRVTaxonomy = New System.Windows.Forms.TextBox()
        Me.txtPRVCity = New System.Windows.Forms.TextBox()
        Me.txtPRVTaxID = New System.Windows.Forms.TextBox()
        Me.txtPRVA1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.gbPatient = New System.Windows.Forms.GroupBox()
        Me.lblNextAppt = New System.Windows.Forms.Label()
        Me.lblNextAppointment = New System.Windows.Forms.Label()
        Me.optInsuredIsGuarantor = New System.Windows.Forms.RadioButton()
        Me.optInsuredIsPatient = New System.Windows.Forms.RadioButton()
        Me.lblInsuredIs = New System.Windows.Forms.Label()
        Me.cboRelationship = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPtState = New System.Windows.Forms.TextBox()
        Me.txtPtZip = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtPtA2 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtPtCity = New System.Windows.Forms.TextBox()
        Me.txtPtA1 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtPtDOB = New System.Windows.Forms.MaskedTextBox()
        Me.cboPtSex = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPtM = New System.Windows.Forms.TextBox()
        Me.txtPtF = New System.Windows.Forms.TextBox()
        Me.txtPtL = New System.Windows.Forms.TextBox()
        Me.gbMain = New System.Windows.Forms.GroupBox()
        Me.picINS = New System.Windows.Forms.PictureBox()
        Me.picPRV = New System.Windows.Forms.PictureBox()
        Me.picSBR = New System.Windows.Forms.PictureBox()
        Me.picPAT = New System.Windows.Forms.PictureBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.lblPatientName = New System.Windows.Forms.Label()
        Me.cmdLookupPt = New System.Windows.Forms.Button()
        Me.txtPAT = New System.Windows.Forms.TextBox()
        Me.lblInsuranceName = New System.Windows.Forms.Label()
        Me.lblProviderName = New System.Windows.Forms.Label()
        Me.lblSubscriberName = New System.Windows.Forms.Label()
        Me.cmdLookupIns = New System.Windows.Forms.Button()
        Me.txtINS = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cmdLookupPrv = New System.Windows.Forms.Button()
        Me.txtPRV = New System.Windows.Forms.TextBox()
        Me.lblSBR = New System.Windows.Forms.Label()
        Me.cmdLookupSbr = New System.Windows.Forms.Button()
        Me.txtSBR = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPractices = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.flxIndividuals = New System.Windows.Forms.DataGridView()
        Me.colPractice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPatient = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDOB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubscriber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProvider = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDx = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSourceANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReceiverANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubscriberANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPatientANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCarrierAbbr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSTSE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrRequests = New System.Windows.Forms.ToolStrip()
        Me.cmdSendIndividualsNow = New System.Windows.Forms.ToolStripButton()
        Me.cmdSetupEligibility = New System.Windows.Forms.ToolStripButton()
        Me.tabctrlEligibility = New System.Windows.Forms.TabControl()
        Me.tabAppointments = New System.Windows.Forms.TabPage()
        Me.splitApptSchedule = New System.Windows.Forms.SplitContainer()
        Me.gbJobs = New System.Windows.Forms.GroupBox()
        Me.flxJobs = New System.Windows.Forms.DataGridView()
        Me.colJobUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchedule = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colJobName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobPractice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobResource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSpecialty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAppointmentDays = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colScheduled = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobLastRun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrJobs = New System.Windows.Forms.ToolStrip()
        Me.cmdAddJob = New System.Windows.Forms.ToolStripButton()
        Me.cmdDeleteJob = New System.Windows.Forms.ToolStripButton()
        Me.tabsEligibilityByAppts = New System.Windows.Forms.TabControl()
        Me.tabFilters = New System.Windows.Forms.TabPage()
        Me.gbJobDetails = New System.Windows.Forms.GroupBox()
        Me.cmdRemoveSpecialty = New System.Windows.Forms.Button()
        Me.lstJobSpecialties = New System.Windows.Forms.ListBox()
        Me.cmdAddSpecialty = New System.Windows.Forms.Button()
        Me.cboJobSpecialties = New System.Windows.Forms.ComboBox()
        Me.lblSpecialty = New System.Windows.Forms.Label()
        Me.cboProvider = New System.Windows.Forms.ComboBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cboJobWhen = New System.Windows.Forms.ComboBox()
        Me.lblJobID = New System.Windows.Forms.Label()
        Me.txtJobName = New System.Windows.Forms.TextBox()
        Me.lblJobName = New System.Windows.Forms.Label()
        Me.ckJobIgnorePatients = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cboJobResource = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.cboJobPractice = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.gbJobSchedule = New System.Windows.Forms.GroupBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.udResultsLater = New System.Windows.Forms.NumericUpDown()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cboJobSchedule = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.tmJobScheduledFor = New System.Windows.Forms.DateTimePicker()
        Me.ckJobScheduleSun = New System.Windows.Forms.CheckBox()
        Me.ckJobScheduleFri = New System.Windows.Forms.CheckBox()
        Me.ckJobScheduleSat = New System.Windows.Forms.CheckBox()
        Me.ckJobScheduleThu = New System.Windows.Forms.CheckBox()
        Me.ckJobScheduleWed = New System.Windows.Forms.CheckBox()
        Me.ckJobScheduleTue = New System.Windows.Forms.CheckBox()
        Me.ckJobScheduleMon = New System.Windows.Forms.CheckBox()
        Me.lblJobScheduleDays = New System.Windows.Forms.Label()
        Me.tbrJobDetails = New System.Windows.Forms.ToolStrip()
        Me.cmdJobRunNow = New System.Windows.Forms.ToolStripButton()
        Me.cmdJobSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdJobCopy = New System.Windows.Forms.ToolStripButton()
        Me.tabFilter = New System.Windows.Forms.TabPage()
        Me.gbFilterCriteria = New System.Windows.Forms.GroupBox()
        Me.gbCPTCodes = New System.Windows.Forms.GroupBox()
        Me.flxCPT = New System.Windows.Forms.DataGridView()
        Me.colCPTUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCPTCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCPTM1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCPTM2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCPTDelete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.gbDxCodes = New System.Windows.Forms.GroupBox()
        Me.flxDx = New System.Windows.Forms.DataGridView()
        Me.colDxUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDxCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDxDelete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtDLSTo = New System.Windows.Forms.MaskedTextBox()
        Me.txtDLSFrom = New System.Windows.Forms.MaskedTextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.cmdLookupInsuranceCategory2 = New System.Windows.Forms.Button()
        Me.txtInsCategoryTo = New System.Windows.Forms.TextBox()
        Me.cmdLookupInsuranceCategory1 = New System.Windows.Forms.Button()
        Me.txtInsCategoryFrom = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtAgeTo = New System.Windows.Forms.TextBox()
        Me.txtAgeFrom = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmdLookupProvider2 = New System.Windows.Forms.Button()
        Me.txtProviderTo = New System.Windows.Forms.TextBox()
        Me.cmdLookupProvider1 = New System.Windows.Forms.Button()
        Me.txtProviderFrom = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cmdLookupPtCode2 = New System.Windows.Forms.Button()
        Me.txtPtCodeTo = New System.Windows.Forms.TextBox()
        Me.cmdLookupSecondaryInsurance2 = New System.Windows.Forms.Button()
        Me.txtSecondaryInsTo = New System.Windows.Forms.TextBox()
        Me.cmdLookupPrimaryInsurance2 = New System.Windows.Forms.Button()
        Me.txtPrimaryInsuranceTo = New System.Windows.Forms.TextBox()
        Me.cmdLookupPatientType2 = New System.Windows.Forms.Button()
        Me.txtPtTypeTo = New System.Windows.Forms.TextBox()
        Me.cmdLookupPtCode1 = New System.Windows.Forms.Button()
        Me.txtPTCodeFrom = New System.Windows.Forms.TextBox()
        Me.cmdLookupSecondaryInsurance1 = New System.Windows.Forms.Button()
        Me.txtSecondaryInsFrom = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdLookupPrimaryInsurance1 = New System.Windows.Forms.Button()
        Me.txtPrimaryInsuranceFrom = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdLookupPatientType1 = New System.Windows.Forms.Button()
        Me.txtPtTypeFrom = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tabResults = New System.Windows.Forms.TabPage()
        Me.flxApptSchedule = New System.Windows.Forms.DataGridView()
        Me.colJobPractice2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobPatient = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobDOB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobSex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobSubscriber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobProvider = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobDx = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobSourceANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobReceiverANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobSubscriberANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobPatientANSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobCarrierAbbr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJobSTSE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrApptResults = New System.Windows.Forms.ToolStrip()
        Me.cmdDeleteRows = New System.Windows.Forms.ToolStripButton()
        Me.tbrSendNow = New System.Windows.Forms.ToolStrip()
        Me.cmdSendJob = New System.Windows.Forms.ToolStripButton()
        Me.lblApptScheduleRowCount = New System.Windows.Forms.ToolStripLabel()
        Me.tabPending = New System.Windows.Forms.TabPage()
        Me.flxPendingResponse = New System.Windows.Forms.DataGridView()
        Me.colPendingUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPendingBatchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPendingMethod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPendingCreatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPendingCreatedFrom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPendingDateSent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuCheckForResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPendingLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabResponses = New System.Windows.Forms.TabPage()
        Me.pnlCalendar = New System.Windows.Forms.Panel()
        Me.cal = New System.Windows.Forms.MonthCalendar()
        Me.flxResponses = New System.Windows.Forms.DataGridView()
        Me.colResponseUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colResponseBatchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMethod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReceived = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPracticeReceived = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNumberSent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNumberEligible = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNumberNotEligible = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNumberOfErrors = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrResponses = New System.Windows.Forms.ToolStrip()
        Me.lblShowing = New System.Windows.Forms.ToolStripLabel()
        Me.cboResponseDateOptions = New System.Windows.Forms.ToolStripComboBox()
        Me.txtResponseDate1 = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdPickDate1 = New System.Windows.Forms.ToolStripButton()
        Me.lblProcessedBetween = New System.Windows.Forms.ToolStripLabel()
        Me.txtResponseDate2 = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdPickDate2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtResponseContains = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdRefreshResponses = New System.Windows.Forms.ToolStripButton()
        Me.tabActivityLog = New System.Windows.Forms.TabPage()
        Me.flxLogs = New System.Windows.Forms.DataGridView()
        Me.colLogBatchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogCreatedOn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogCreatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogCPU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogCreateMethod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogFileName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogCarrier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogFileSent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogFileDataLink = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.colLogFileData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrActivityLog = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.cboLogDateOptions = New System.Windows.Forms.ToolStripComboBox()
        Me.txtLogDate1 = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdLogDate1 = New System.Windows.Forms.ToolStripButton()
        Me.lblLogBetween = New System.Windows.Forms.ToolStripLabel()
        Me.txtLogDate2 = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdLogDate2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtLogSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdRefreshLog = New System.Windows.Forms.ToolStripButton()
        Me.tabAgent = New System.Windows.Forms.TabPage()
        Me.splitSELRABEXAgent = New System.Windows.Forms.SplitContainer()
        Me.gbSELRABEXAgentSettings = New System.Windows.Forms.GroupBox()
        Me.lblLogLevelDescription = New System.Windows.Forms.Label()
        Me.cmdSaveAgentSettingsChanges = New System.Windows.Forms.Button()
        Me.lblCPU = New System.Windows.Forms.Label()
        Me.lblLastCheck = New System.Windows.Forms.Label()
        Me.udLogLevel = New System.Windows.Forms.NumericUpDown()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.udInterval = New System.Windows.Forms.NumericUpDown()
        Me.lblWhatisSELRABEXAgent = New System.Windows.Forms.Label()
        Me.tabAgentTables = New System.Windows.Forms.TabControl()
        Me.tabAgentLog = New System.Windows.Forms.TabPage()
        Me.flxAgentLog = New System.Windows.Forms.DataGridView()
        Me.colAgentLogDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentLogCPU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentLogUser = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentLogNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrAgentLog = New System.Windows.Forms.ToolStrip()
        Me.cmdRefreshAgentLog = New System.Windows.Forms.ToolStripButton()
        Me.cboShowLast = New System.Windows.Forms.ToolStripComboBox()
        Me.lblShowLast = New System.Windows.Forms.ToolStripLabel()
        Me.tabAgentJobs = New System.Windows.Forms.TabPage()
        Me.flxAgentJobs = New System.Windows.Forms.DataGridView()
        Me.colAgentJobUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentJobType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentJobDatabase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentJobID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentJobLastRun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAgentJobNextRun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbrAgentJobs = New System.Windows.Forms.ToolStrip()
        Me.cmdRefreshAgentJobs = New System.Windows.Forms.ToolStripButton()
        Me.tmrAutoClose = New System.Windows.Forms.Timer(Me.components)
        Me.tabIndividual.SuspendLayout()
        Me.splitRequests.Panel1.SuspendLayout()
        Me.splitRequests.Panel2.SuspendLayout()
        Me.splitRequests.SuspendLayout()
        Me.gbINS.SuspendLayout()
        Me.gbSubscriber.SuspendLayout()
        Me.gbProvider.SuspendLayout()
        Me.gbPatient.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.picINS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPRV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSBR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.flxIndividuals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrRequests.SuspendLayout()
        Me.tabctrlEligibility.SuspendLayout()
        Me.tabAppointments.SuspendLayout()
        Me.splitApptSchedule.Panel1.SuspendLayout()
        Me.splitApptSchedule.Panel2.SuspendLayout()
        Me.splitApptSchedule.SuspendLayout()
        Me.gbJobs.SuspendLayout()
        CType(Me.flxJobs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrJobs.SuspendLayout()
        Me.tabsEligibilityByAppts.SuspendLayout()
        Me.tabFilters.SuspendLayout()
        Me.gbJobDetails.SuspendLayout()
        Me.gbJobSchedule.SuspendLayout()
        CType(Me.udResultsLater, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrJobDetails.SuspendLayout()
        Me.tabFilter.SuspendLayout()
        Me.gbFilterCriteria.SuspendLayout()
        Me.gbCPTCodes.SuspendLayout()
        CType(Me.flxCPT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDxCodes.SuspendLayout()
        CType(Me.flxDx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabResults.SuspendLayout()
        CType(Me.flxApptSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrApptResults.SuspendLayout()
        Me.tbrSendNow.SuspendLayout()
        Me.tabPending.SuspendLayout()
        CType(Me.flxPendingResponse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.tabResponses.SuspendLayout()
        Me.pnlCalendar.SuspendLayout()
        CType(Me.flxResponses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrResponses.SuspendLayout()
        Me.tabActivityLog.SuspendLayout()
        CType(Me.flxLogs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrActivityLog.SuspendLayout()
        Me.tabAgent.SuspendLayout()
        Me.splitSELRABEXAgent.Panel1.SuspendLayout()
        Me.splitSELRABEXAgent.Panel2.SuspendLayout()
        Me.splitSELRABEXAgent.SuspendLayout()
        Me.gbSELRABEXAgentSettings.SuspendLayout()
        CType(Me.udLogLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAgentTables.SuspendLayout()
        Me.tabAgentLog.SuspendLayout()
        CType(Me.flxAgentLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrAgentLog.SuspendLayout()
        Me.tabAgentJobs.SuspendLayout()
        CType(Me.flxAgentJobs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbrAgentJobs.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabIndividual
        '
        Me.tabIndividual.Controls.Add(Me.splitRequests)
        Me.tabIndividual.Location = New System.Drawing.Point(4, 22)
        Me.tabIndividual.Name = "tabIndividual"
        Me.tabIndividual.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIndividual.Size = New System.Drawing.Size(847, 505)
        Me.tabIndividual.TabIndex = 0
        Me.tabIndividual.Text = "Individual Requests"
        Me.tabIndividual.UseVisualStyleBackColor = True
        '
        'splitRequests
        '
        Me.splitRequests.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRequests.Location = New System.Drawing.Point(3, 3)
        Me.splitRequests.Name = "splitRequests"
        Me.splitRequests.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitRequests.Panel1
        '
        Me.splitRequests.Panel1.Controls.Add(Me.gbINS)
        Me.splitRequests.Panel1.Controls.Add(Me.gbSubscriber)
        Me.splitRequests.Panel1.Controls.Add(Me.gbProvider)
        Me.splitRequests.Panel1.Controls.Add(Me.gbPatient)
        Me.splitRequests.Panel1.Controls.Add(Me.gbMain)
        '
        'splitRequests.Panel2
        '
        Me.splitRequests.Panel2.Controls.Add(Me.flxIndividuals)
        Me.splitRequests.Panel2.Controls.Add(Me.tbrRequests)
        Me.splitRequests.Size = New System.Drawing.Size(841, 499)
        Me.splitRequests.SplitterDistance = 209
        Me.splitRequests.TabIndex = 0
        '
        'gbINS
        '
        Me.gbINS.Controls.Add(Me.Label40)
        Me.gbINS.Controls.Add(Me.txtInsuranceName)
        Me.gbINS.Controls.Add(Me.Label41)
        Me.gbINS.Controls.Add(Me.txtPayerID)
        Me.gbINS.Controls.Add(Me.lblSTSE)
        Me.gbINS.Controls.Add(Me.Label28)
        Me.gbINS.Controls.Add(Me.txtCarrier)
        Me.gbINS.Controls.Add(Me.lblCarrier)
        Me.gbINS.Controls.Add(Me.Label22)
        Me.gbINS.Controls.Add(Me.txtInsuranceID)
        Me.gbINS.Controls.Add(Me.Label7)
        Me.gbINS.Controls.Add(Me.txtIssueDate)
        Me.gbINS.Controls.Add(Me.Label23)
        Me.gbINS.Controls.Add(Me.txtGroupNumber)
        Me.gbINS.Controls.Add(Me.Label11)
        Me.gbINS.Controls.Add(Me.txtSvcDate)
        Me.gbINS.Controls.Add(Me.Label24)
        Me.gbINS.Controls.Add(Me.cboServiceType)
        Me.gbINS.Controls.Add(Me.Label19)
        Me.gbINS.Controls.Add(Me.txtDx)
        Me.gbINS.Controls.Add(Me.Label25)
        Me.gbINS.Controls.Add(Me.txtCPT)
        Me.gbINS.Location = New System.Drawing.Point(-1333, 3)
        Me.gbINS.Name = "gbINS"
        Me.gbINS.Size = New System.Drawing.Size(410, 199)
        Me.gbINS.TabIndex = 4
        Me.gbINS.TabStop = False
        Me.gbINS.Text = "Insurance Details"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(3, 22)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(82, 13)
        Me.Label40.TabIndex = 200
        Me.Label40.Text = "Insurance Name"
        '
        'txtInsuranceName
        '
        Me.txtInsuranceName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInsuranceName.Location = New System.Drawing.Point(119, 19)
        Me.txtInsuranceName.Name = "txtInsuranceName"
        Me.txtInsuranceName.Size = New System.Drawing.Size(245, 20)
        Me.txtInsuranceName.TabIndex = 201
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(3, 47)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(48, 13)
        Me.Label41.TabIndex = 202
        Me.Label41.Text = "Payer ID"
        '
        'txtPayerID
        '
        Me.txtPayerID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPayerID.Location = New System.Drawing.Point(119, 44)
        Me.txtPayerID.MaxLength = 80
        Me.txtPayerID.Name = "txtPayerID"
        Me.txtPayerID.Size = New System.Drawing.Size(110, 20)
        Me.txtPayerID.TabIndex = 203
        '
        'lblSTSE
        '
        Me.lblSTSE.AutoSize = True
        Me.lblSTSE.Location = New System.Drawing.Point(240, 47)
        Me.lblSTSE.Name = "lblSTSE"
        Me.lblSTSE.Size = New System.Drawing.Size(0, 13)
        Me.lblSTSE.TabIndex = 204
        Me.lblSTSE.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(3, 72)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(37, 13)
        Me.Label28.TabIndex = 205
        Me.Label28.Text = "Carrier"
        '
        'txtCarrier
        '
        Me.txtCarrier.Location = New System.Drawing.Point(119, 69)
        Me.txtCarrier.Name = "txtCarrier"
        Me.txtCarrier.ReadOnly = True
        Me.txtCarrier.Size = New System.Drawing.Size(180, 20)
        Me.txtCarrier.TabIndex = 206
        '
        'lblCarrier
        '
        Me.lblCarrier.BackColor = System.Drawing.Color.LightGray
        Me.lblCarrier.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCarrier.Location = New System.Drawing.Point(305, 69)
        Me.lblCarrier.Name = "lblCarrier"
        Me.lblCarrier.Size = New System.Drawing.Size(59, 20)
        Me.lblCarrier.TabIndex = 207
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(3, 97)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(68, 13)
        Me.Label22.TabIndex = 208
        Me.Label22.Text = "Insurance ID"
        '
        'txtInsuranceID
        '
        Me.txtInsuranceID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInsuranceID.Location = New System.Drawing.Point(119, 94)
        Me.txtInsuranceID.MaxLength = 80
        Me.txtInsuranceID.Name = "txtInsuranceID"
        Me.txtInsuranceID.Size = New System.Drawing.Size(110, 20)
        Me.txtInsuranceID.TabIndex = 209
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(235, 97)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 210
        Me.Label7.Text = "Issue Date"
        '
        'txtIssueDate
        '
        Me.txtIssueDate.Location = New System.Drawing.Point(294, 94)
        Me.txtIssueDate.Mask = "00/00/0000"
        Me.txtIssueDate.Name = "txtIssueDate"
        Me.txtIssueDate.Size = New System.Drawing.Size(70, 20)
        Me.txtIssueDate.TabIndex = 211
        Me.txtIssueDate.ValidatingType = GetType(Date)
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(3, 122)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(73, 13)
        Me.Label23.TabIndex = 212
        Me.Label23.Text = "Group Number"
        '
        'txtGroupNumber
        '
        Me.txtGroupNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGroupNumber.Location = New System.Drawing.Point(119, 119)
        Me.txtGroupNumber.MaxLength = 50
        Me.txtGroupNumber.Name = "txtGroupNumber"
        Me.txtGroupNumber.Size = New System.Drawing.Size(110, 20)
        Me.txtGroupNumber.TabIndex = 213
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(235, 122)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 13)
        Me.Label11.TabIndex = 214
        Me.Label11.Text = "Svc Date"
        '
        'txtSvcDate
        '
        Me.txtSvcDate.Location = New System.Drawing.Point(294, 119)
        Me.txtSvcDate.Mask = "00/00/0000"
        Me.txtSvcDate.Name = "txtSvcDate"
        Me.txtSvcDate.Size = New System.Drawing.Size(70, 20)
        Me.txtSvcDate.TabIndex = 215
        Me.txtSvcDate.ValidatingType = GetType(Date)
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(3, 147)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(70, 13)
        Me.Label24.TabIndex = 216
        Me.Label24.Text = "Service Type"
        '
        'cboServiceType
        '
        Me.cboServiceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServiceType.FormattingEnabled = True
        Me.cboServiceType.Items.AddRange(New Object() {"30 Health Benefit Plan Coverage", "1 Medical Care", "2 Surgical", "4 Diagnostic X-Ray", "5 Diagnostic Lab", "33 Chiropractic", "35 Dental Care", "47 Hospital", "48 Hospital - Inpatient", "50 Hospital - Outpatient", "86 Emergency Services", "88 Pharmacy", "98 Professional (Physician) Visit - Office", "AL Vision (Optometry)", "MH Mental Health", "UC Urgent Care"})
        Me.cboServiceType.Location = New System.Drawing.Point(119, 144)
        Me.cboServiceType.Name = "cboServiceType"
        Me.cboServiceType.Size = New System.Drawing.Size(245, 21)
        Me.cboServiceType.TabIndex = 217
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 172)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 13)
        Me.Label19.TabIndex = 218
        Me.Label19.Text = "Diagnosis"
        '
        'txtDx
        '
        Me.txtDx.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDx.Location = New System.Drawing.Point(119, 169)
        Me.txtDx.MaxLength = 8
        Me.txtDx.Name = "txtDx"
        Me.txtDx.Size = New System.Drawing.Size(110, 20)
        Me.txtDx.TabIndex = 219
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(235, 172)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(29, 13)
        Me.Label25.TabIndex = 220
        Me.Label25.Text = "CPT"
        '
        'txtCPT
        '
        Me.txtCPT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCPT.Location = New System.Drawing.Point(294, 169)
        Me.txtCPT.MaxLength = 5
        Me.txtCPT.Name = "txtCPT"
        Me.txtCPT.Size = New System.Drawing.Size(70, 20)
        Me.txtCPT.TabIndex = 221
        '
        'gbSubscriber
        '
        Me.gbSubscriber.Controls.Add(Me.Label39)
        Me.gbSubscriber.Controls.Add(Me.txtSBRLName)
        Me.gbSubscriber.Controls.Add(Me.txtSBRFName)
        Me.gbSubscriber.Controls.Add(Me.txtSBRMI)
        Me.gbSubscriber.Controls.Add(Me.Label36)
        Me.gbSubscriber.Controls.Add(Me.txtSBRA1)
        Me.gbSubscriber.Controls.Add(Me.txtSBRA2)
        Me.gbSubscriber.Controls.Add(Me.Label35)
        Me.gbSubscriber.Controls.Add(Me.txtSBRCity)
        Me.gbSubscriber.Controls.Add(Me.txtSBRState)
        Me.gbSubscriber.Controls.Add(Me.txtSBRZip)
        Me.gbSubscriber.Controls.Add(Me.Label37)
        Me.gbSubscriber.Controls.Add(Me.txtSBRDOB)
        Me.gbSubscriber.Controls.Add(Me.Label38)
        Me.gbSubscriber.Controls.Add(Me.cboSBRSex)
        Me.gbSubscriber.Location = New System.Drawing.Point(-1333, 3)
        Me.gbSubscriber.Name = "gbSubscriber"
        Me.gbSubscriber.Size = New System.Drawing.Size(410, 199)
        Me.gbSubscriber.TabIndex = 3
        Me.gbSubscriber.TabStop = False
        Me.gbSubscriber.Text = "Subscriber Details"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(3, 24)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(88, 13)
        Me.Label39.TabIndex = 300
        Me.Label39.Text = "Subscriber Name"
        '
        'txtSBRLName
        '
        Me.txtSBRLName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRLName.Location = New System.Drawing.Point(119, 22)
        Me.txtSBRLName.Name = "txtSBRLName"
        Me.txtSBRLName.Size = New System.Drawing.Size(118, 20)
        Me.txtSBRLName.TabIndex = 301
        '
        'txtSBRFName
        '
        Me.txtSBRFName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRFName.Location = New System.Drawing.Point(244, 22)
        Me.txtSBRFName.Name = "txtSBRFName"
        Me.txtSBRFName.Size = New System.Drawing.Size(88, 20)
        Me.txtSBRFName.TabIndex = 302
        '
        'txtSBRMI
        '
        Me.txtSBRMI.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRMI.Location = New System.Drawing.Point(338, 22)
        Me.txtSBRMI.MaxLength = 1
        Me.txtSBRMI.Name = "txtSBRMI"
        Me.txtSBRMI.Size = New System.Drawing.Size(26, 20)
        Me.txtSBRMI.TabIndex = 303
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 49)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(48, 13)
        Me.Label36.TabIndex = 304
        Me.Label36.Text = "Address "
        '
        'txtSBRA1
        '
        Me.txtSBRA1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRA1.Location = New System.Drawing.Point(118, 48)
        Me.txtSBRA1.Name = "txtSBRA1"
        Me.txtSBRA1.Size = New System.Drawing.Size(119, 20)
        Me.txtSBRA1.TabIndex = 305
        '
        'txtSBRA2
        '
        Me.txtSBRA2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRA2.Location = New System.Drawing.Point(244, 48)
        Me.txtSBRA2.Name = "txtSBRA2"
        Me.txtSBRA2.Size = New System.Drawing.Size(120, 20)
        Me.txtSBRA2.TabIndex = 306
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(3, 75)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(70, 13)
        Me.Label35.TabIndex = 307
        Me.Label35.Text = "City State Zip"
        '
        'txtSBRCity
        '
        Me.txtSBRCity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRCity.Location = New System.Drawing.Point(118, 74)
        Me.txtSBRCity.Name = "txtSBRCity"
        Me.txtSBRCity.Size = New System.Drawing.Size(119, 20)
        Me.txtSBRCity.TabIndex = 308
        '
        'txtSBRState
        '
        Me.txtSBRState.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRState.Location = New System.Drawing.Point(243, 74)
        Me.txtSBRState.MaxLength = 2
        Me.txtSBRState.Name = "txtSBRState"
        Me.txtSBRState.Size = New System.Drawing.Size(26, 20)
        Me.txtSBRState.TabIndex = 309
        '
        'txtSBRZip
        '
        Me.txtSBRZip.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBRZip.Location = New System.Drawing.Point(276, 74)
        Me.txtSBRZip.MaxLength = 10
        Me.txtSBRZip.Name = "txtSBRZip"
        Me.txtSBRZip.Size = New System.Drawing.Size(88, 20)
        Me.txtSBRZip.TabIndex = 310
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(3, 103)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(83, 13)
        Me.Label37.TabIndex = 311
        Me.Label37.Text = "Subscriber DOB"
        '
        'txtSBRDOB
        '
        Me.txtSBRDOB.Location = New System.Drawing.Point(118, 101)
        Me.txtSBRDOB.Mask = "00/00/0000"
        Me.txtSBRDOB.Name = "txtSBRDOB"
        Me.txtSBRDOB.Size = New System.Drawing.Size(86, 20)
        Me.txtSBRDOB.TabIndex = 312
        Me.txtSBRDOB.ValidatingType = GetType(Date)
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(240, 103)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(25, 13)
        Me.Label38.TabIndex = 313
        Me.Label38.Text = "Sex"
        '
        'cboSBRSex
        '
        Me.cboSBRSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSBRSex.FormattingEnabled = True
        Me.cboSBRSex.Items.AddRange(New Object() {"Male", "Female"})
        Me.cboSBRSex.Location = New System.Drawing.Point(275, 99)
        Me.cboSBRSex.Name = "cboSBRSex"
        Me.cboSBRSex.Size = New System.Drawing.Size(89, 21)
        Me.cboSBRSex.TabIndex = 314
        '
        'gbProvider
        '
        Me.gbProvider.Controls.Add(Me.Label15)
        Me.gbProvider.Controls.Add(Me.txtPRVLName)
        Me.gbProvider.Controls.Add(Me.txtPRVFName)
        Me.gbProvider.Controls.Add(Me.txtPRVM)
        Me.gbProvider.Controls.Add(Me.Label5)
        Me.gbProvider.Controls.Add(Me.txtPRVA1)
        Me.gbProvider.Controls.Add(Me.txtPRVA2)
        Me.gbProvider.Controls.Add(Me.Label6)
        Me.gbProvider.Controls.Add(Me.txtPRVCity)
        Me.gbProvider.Controls.Add(Me.txtPRVState)
        Me.gbProvider.Controls.Add(Me.txtPRVZip)
        Me.gbProvider.Controls.Add(Me.Label10)
        Me.gbProvider.Controls.Add(Me.txtPRVNPI)
        Me.gbProvider.Controls.Add(Me.Label4)
        Me.gbProvider.Controls.Add(Me.txtPRVTaxonomy)
        Me.gbProvider.Controls.Add(Me.Label3)
        Me.gbProvider.Controls.Add(Me.txtPRVTaxID)
        Me.gbProvider.Controls.Add(Me.Label26)
        Me.gbProvider.Controls.Add(Me.txtPRVSSN)
        Me.gbProvider.Location = New System.Drawing.Point(-1333, 3)
        Me.gbProvider.Name = "gbProvider"
        Me.gbProvider.Size = New System.Drawing.Size(410, 199)
        Me.gbProvider.TabIndex = 2
        Me.gbProvider.TabStop = False
        Me.gbProvider.Text = "Provider Details"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(18, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 13)
        Me.Label15.TabIndex = 142
        Me.Label15.Text = "Provider Name"
        '
        'txtPRVLName
        '
        Me.txtPRVLName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVLName.Location = New System.Drawing.Point(101, 18)
        Me.txtPRVLName.Name = "txtPRVLName"
        Me.txtPRVLName.Size = New System.Drawing.Size(127, 20)
        Me.txtPRVLName.TabIndex = 0
        '
        'txtPRVFName
        '
        Me.txtPRVFName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVFName.Location = New System.Drawing.Point(234, 18)
        Me.txtPRVFName.Name = "txtPRVFName"
        Me.txtPRVFName.Size = New System.Drawing.Size(88, 20)
        Me.txtPRVFName.TabIndex = 1
        '
        'txtPRVM
        '
        Me.txtPRVM.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVM.Location = New System.Drawing.Point(328, 18)
        Me.txtPRVM.MaxLength = 1
        Me.txtPRVM.Name = "txtPRVM"
        Me.txtPRVM.Size = New System.Drawing.Size(26, 20)
        Me.txtPRVM.TabIndex = 2
        '
        'txtPRVState
        '
        Me.txtPRVState.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVState.Location = New System.Drawing.Point(234, 70)
        Me.txtPRVState.MaxLength = 2
        Me.txtPRVState.Name = "txtPRVState"
        Me.txtPRVState.Size = New System.Drawing.Size(26, 20)
        Me.txtPRVState.TabIndex = 6
        '
        'txtPRVZip
        '
        Me.txtPRVZip.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVZip.Location = New System.Drawing.Point(266, 70)
        Me.txtPRVZip.MaxLength = 10
        Me.txtPRVZip.Name = "txtPRVZip"
        Me.txtPRVZip.Size = New System.Drawing.Size(88, 20)
        Me.txtPRVZip.TabIndex = 7
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(178, 125)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(29, 13)
        Me.Label26.TabIndex = 143
        Me.Label26.Text = "SSN"
        '
        'txtPRVSSN
        '
        Me.txtPRVSSN.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVSSN.Location = New System.Drawing.Point(266, 122)
        Me.txtPRVSSN.MaxLength = 11
        Me.txtPRVSSN.Name = "txtPRVSSN"
        Me.txtPRVSSN.Size = New System.Drawing.Size(88, 20)
        Me.txtPRVSSN.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 73)
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()

    End Sub
End Class
