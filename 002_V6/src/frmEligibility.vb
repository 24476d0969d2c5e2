' Declares the controls and private state of a Windows Forms form marked as designer-generated and
' declared Partial, so other parts of the class can supply its methods and layout code. The Friend
' WithEvents fields hold toolbar buttons, grids with their typed columns, weekday check boxes, a
' date picker, a timer, a menu and tab pages; WithEvents lets methods of the class attach handlers
' through Handles clauses, and Friend lets other code in the same assembly reach the controls. The
' private fields after them carry state shared by the class's methods: autocomplete string
' collections, two arrays, a list of integer IDs, several Boolean flags and a remembered grid row.
' Nothing is initialized here, so reference fields start as Nothing, Booleans as False and
' Integers as 0 until other code assigns them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtJobName As TextBox
    Friend WithEvents lblJobName As Label
    Friend WithEvents flxJobs As DataGridView
    Friend WithEvents tbrJobs As ToolStrip
    Friend WithEvents cmdAddJob As ToolStripButton
    Friend WithEvents cmdDeleteJob As ToolStripButton
    Friend WithEvents tbrJobDetails As ToolStrip
    Friend WithEvents cmdJobRunNow As ToolStripButton
    Friend WithEvents lblJobID As Label
    Friend WithEvents gbJobSchedule As GroupBox
    Friend WithEvents ckJobScheduleTue As CheckBox
    Friend WithEvents ckJobScheduleMon As CheckBox
    Friend WithEvents lblJobScheduleDays As Label
    Friend WithEvents ckJobScheduleSun As CheckBox
    Friend WithEvents ckJobScheduleFri As CheckBox
    Friend WithEvents ckJobScheduleSat As CheckBox
    Friend WithEvents ckJobScheduleThu As CheckBox
    Friend WithEvents ckJobScheduleWed As CheckBox
    Friend WithEvents Label42 As Label
    Friend WithEvents tmJobScheduledFor As DateTimePicker
    Friend WithEvents cboJobWhen As ComboBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents cmdJobCopy As ToolStripButton
    Friend WithEvents cmdJobSave As ToolStripButton
    Friend WithEvents colJobPractice2 As DataGridViewTextBoxColumn
    Friend WithEvents colJobPatient As DataGridViewTextBoxColumn
    Friend WithEvents colJobDOB As DataGridViewTextBoxColumn
    Friend WithEvents colJobSex As DataGridViewTextBoxColumn
    Friend WithEvents colJobSubscriber As DataGridViewTextBoxColumn
    Friend WithEvents colJobProvider As DataGridViewTextBoxColumn
    Friend WithEvents colJobDx As DataGridViewTextBoxColumn
    Friend WithEvents colJobSourceANSI As DataGridViewTextBoxColumn
    Friend WithEvents colJobReceiverANSI As DataGridViewTextBoxColumn
    Friend WithEvents colJobSubscriberANSI As DataGridViewTextBoxColumn
    Friend WithEvents colJobPatientANSI As DataGridViewTextBoxColumn
    Friend WithEvents colJobCarrierAbbr As DataGridViewTextBoxColumn
    Friend WithEvents colJobSTSE As DataGridViewTextBoxColumn
    Friend WithEvents lblApptScheduleRowCount As ToolStripLabel
    Friend WithEvents tabPending As TabPage
    Friend WithEvents flxPendingResponse As DataGridView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuCheckForResults As ToolStripMenuItem
    Friend WithEvents mnuPendingLabel As ToolStripMenuItem
    Friend WithEvents colPendingUID As DataGridViewTextBoxColumn
    Friend WithEvents colPendingBatchID As DataGridViewTextBoxColumn
    Friend WithEvents colPendingMethod As DataGridViewTextBoxColumn
    Friend WithEvents colPendingCreatedBy As DataGridViewTextBoxColumn
    Friend WithEvents colPendingCreatedFrom As DataGridViewTextBoxColumn
    Friend WithEvents colPendingDateSent As DataGridViewTextBoxColumn
    Friend WithEvents colLogBatchID As DataGridViewTextBoxColumn
    Friend WithEvents colLogCreatedOn As DataGridViewTextBoxColumn
    Friend WithEvents colLogCreatedBy As DataGridViewTextBoxColumn
    Friend WithEvents colLogCPU As DataGridViewTextBoxColumn
    Friend WithEvents colLogCreateMethod As DataGridViewTextBoxColumn
    Friend WithEvents colLogFileName As DataGridViewTextBoxColumn
    Friend WithEvents colLogCarrier As DataGridViewTextBoxColumn
    Friend WithEvents colLogFileSent As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The only DataGridViewLinkColumn declared here; clicks on its link cells raise the owning
    ''' grid's CellContentClick event rather than a column event.
    ''' </summary>
    Friend WithEvents colLogFileDataLink As DataGridViewLinkColumn
    Friend WithEvents colLogFileData As DataGridViewTextBoxColumn
    Friend WithEvents tmrAutoClose As Timer
    ''' <summary>
    ''' With a MaskedTextBox, whether Text includes the mask's literal and prompt characters depends
    ''' on its TextMaskFormat setting, so code that parses this value must agree with that setting.
    ''' </summary>
    Friend WithEvents txtSvcDate As MaskedTextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents tabsEligibilityByAppts As TabControl
    Friend WithEvents tabFilters As TabPage
    Friend WithEvents splitSELRABEXAgent As SplitContainer
    Friend WithEvents lblWhatisSELRABEXAgent As Label
    Friend WithEvents gbSELRABEXAgentSettings As GroupBox

    ''' <summary>
    ''' These collections start as Nothing and must be created with New before being filled or
    ''' assigned to a control's AutoCompleteCustomSource.
    ''' </summary>
    Private acsPatients As AutoCompleteStringCollection
    Private acsProviders As AutoCompleteStringCollection
    Private acsSubscribers As AutoCompleteStringCollection
    Private acsInsurances As AutoCompleteStringCollection

    ''' <summary>
    ''' Both arrays start as Nothing, so reading Length or indexing either one before it is assigned
    ''' throws a NullReferenceException.
    ''' </summary>
    Private iPracticeUIDs As Integer()
    Private sPracticeDBNames As String()
    Private sEntryValue As String
    Private blnBusy As Boolean
    Private blnPATOK As Boolean
    Private blnSBROK As Boolean
    Private blnPRVOK As Boolean
    Private blnINSOK As Boolean

    Private strAllPayerCarrier As String
    Private strAllPayerCarrierAbbr As String
    Private blnAllPayerSTSE As Boolean

    ''' <summary>
    ''' The list must be created with New before Add is called on it.
    ''' </summary>
    Private lstResourceIDs As List(Of Integer)

    ''' <summary>
    ''' Starts at 0, which is also a valid DataGridView row index, so the initial value alone cannot
    ''' tell the first row apart from no row having been selected.
    ''' </summary>
    Private iJobsLastSelectedRow As Integer
    Private blnLoadingJobs As Boolean

    Private blnAgentSettingsExist As Boolean

End Class
