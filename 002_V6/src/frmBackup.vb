' Declares a Windows Forms dialog for backup jobs: its designer-created controls, the working
' state kept between event handlers, and constants naming the BACKUP_JOBS table, its base query
' and its description column. The fields tblData, DA and cmdBuilder hold what is needed to load
' rows from SQL Server and write edits back, and the constructor does nothing beyond building the
' controls.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports V6Controls
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBackup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets handler methods attach to their events through Handles
    ''' clauses; the fields themselves stay Nothing until InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents txtCompressPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents gbEmailMailToAddresses As System.Windows.Forms.GroupBox
    Friend WithEvents lblBackupFolder As System.Windows.Forms.Label
    Friend WithEvents lblBackupFileName As System.Windows.Forms.Label
    Friend WithEvents ckBackuptoMultipleFiles As System.Windows.Forms.CheckBox
    Friend WithEvents ckAppend As System.Windows.Forms.CheckBox
    Friend WithEvents ckCompressAppend As System.Windows.Forms.CheckBox
    Friend WithEvents ckSchedule As System.Windows.Forms.CheckBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdLast As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdFirst As System.Windows.Forms.Button
    Friend WithEvents _lblInfo_0 As System.Windows.Forms.Label
    Friend WithEvents cmdLookup As System.Windows.Forms.Button
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents tmStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdLookupMonthlyMonths As System.Windows.Forms.Button
    Friend WithEvents cmdLookupMonthlyDays As System.Windows.Forms.Button
    Friend WithEvents cmdLookupMonthlyWeekdays As System.Windows.Forms.Button
    Friend WithEvents cmdLookupMonthlyWeeknumber As System.Windows.Forms.Button
    Friend WithEvents txtMonthlyWeekdays As System.Windows.Forms.TextBox
    Friend WithEvents txtMonthlyWeeks As System.Windows.Forms.TextBox
    Friend WithEvents txtMonthlyDays As System.Windows.Forms.TextBox
    Friend WithEvents txtMonthlyMonths As System.Windows.Forms.TextBox
    Friend WithEvents txtTaskCPUName As System.Windows.Forms.TextBox
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents pnlRunLog As System.Windows.Forms.Panel
    Friend WithEvents lstCurrentActivity As System.Windows.Forms.ListBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseRemoteDir As System.Windows.Forms.Button
    Friend WithEvents txtRemoteDir As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtNotifyEmailsOnError As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler may touch these controls
    ''' directly but keeps the form unresponsive while it runs.
    ''' </summary>
    Friend WithEvents tmrRunBackup As System.Windows.Forms.Timer

    Private iImageIndex As Integer
    ''' <summary>
    ''' Nine characters, each read on its own: both path separators, colon, the two wildcards, angle
    ''' brackets, pipe and a trailing space.
    ''' </summary>
    Private sInvalidFileNameCharacters As String = "\/:*?<>| "
    ''' <summary>
    ''' Starts at -1, which lies outside the zero-based range of tab indices.
    ''' </summary>
    Private iCurrentTab As Integer = -1
    Private blnProMode As Boolean = False
    Private tblData As DataTable
    Private iCurrentRow As Long
    ''' <summary>
    ''' A SqlCommandBuilder derives INSERT, UPDATE and DELETE commands for its adapter from the
    ''' adapter's SELECT, which works only when that SELECT returns a primary key or unique column.
    ''' </summary>
    Private DA As SqlDataAdapter
    Private cmdBuilder As SqlCommandBuilder
    Private blnDontUpdateAgain As Boolean
    Private blnCancel As Boolean = False
    ''' <summary>
    ''' A dynamic array stays Nothing until first sized with ReDim, so code reading it must allow
    ''' for Nothing.
    ''' </summary>
    Private asBackupErrors() As String
    Private iRunID As Integer
    Private blnScheduledTaskChanged As Boolean = False

    Private Const conTableName As String = "BACKUP_JOBS"
    Private Const conFreindlyName As String = "Backup Job List"
    Private Const conSQL As String = "SELECT * FROM BACKUP_JOBS"
    ''' <summary>
    ''' Begins with a space so it can be appended straight after conSQL, or after a WHERE clause,
    ''' without running words together.
    ''' </summary>
    Private Const conSQLOrderBy As String = " ORDER BY UID"
    Private Const conDescField As String = "DESCRIPTION"

    ''' <summary>
    ''' Builds and places the controls; any code that touches them must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
