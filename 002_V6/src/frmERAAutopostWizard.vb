' Declares the wizard form's event-bound controls and adds two form-level behaviours. On closing,
' it switches the cnSQL connection back to gloV6DBName if it was left on another database. Key
' presses act as hidden shortcuts: Ctrl+F11 widens collapsed flxGrid columns, and Shift+F1 toggles
' blnDebugMode with a message box.
#Region " Option Explicit "

Option Explicit On
Option Strict On
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports Import835File.ModERAPayments

#End Region

Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer-created controls; WithEvents lets methods elsewhere in the class attach to their
    ''' events through Handles clauses.
    ''' </summary>
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cmdPrintDetailedEOB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdPrintCMSEOB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents optPrintAllTogether As System.Windows.Forms.RadioButton
    Friend WithEvents lsvSecondarysNeedingPrinting As System.Windows.Forms.ListView
    Friend WithEvents colPatient As System.Windows.Forms.ColumnHeader
    Friend WithEvents colChart As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBilling As System.Windows.Forms.ColumnHeader
    Friend WithEvents colInsurance As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBalance As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblERAOptions As System.Windows.Forms.Label
    Friend WithEvents lblItemsUnableToPost As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdPrintSecondaryEOBs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optPrintErrorsSeparate As System.Windows.Forms.RadioButton
    Friend WithEvents gbPostReportOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents lblSomeAsjCodesWereMissing As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblWorkingOn As System.Windows.Forms.Label
    Friend WithEvents optPrintDetailReport As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboUserCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblClaimPaymentsDontMatch As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Friend WithEvents cboACB As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ckIgnoreChargeBacks As System.Windows.Forms.CheckBox
    Friend WithEvents ckEFT As System.Windows.Forms.CheckBox
    Friend WithEvents ctxGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUncheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuShowDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblProcessDate As System.Windows.Forms.Label
    Friend WithEvents lblProcessDatelbl As System.Windows.Forms.Label
    Friend WithEvents ctxBilling As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuBillingUncheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBillingCheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMailUID As System.Windows.Forms.Label

    ''' <summary>
    ''' Starts False, the Boolean default, and each Shift+F1 press flips it. The activation message
    ''' says that while it is True the report is not run and its SQL script is shown instead.
    ''' </summary>
    Private blnDebugMode As Boolean

    ''' <summary>
    ''' Runs on every close, however the form is dismissed, so the connection is never left pointing
    ''' at another database after the wizard is gone.
    ''' </summary>
    Private Sub frmERAAutopostWizard_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Restore the database back to the orig name
        If cnSQL.Database <> gloV6DBName Then
            ' The check avoids calling ChangeDatabase when the connection is already on
            ' gloV6DBName.
            cnSQL.ChangeDatabase(gloV6DBName)
        End If

    End Sub

    Private Sub frmERAAutopostWizard_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' F11 on its own does nothing, because the ElseIf is not tested once KeyCode is F11; only
        ' Ctrl+F11 reaches the column loop.
        If e.KeyCode = Keys.F11 Then

            If e.Control = True Then

                'HACK 1 prob if they drag col to another location.  I don't need this
                'right now so for me I just want the columns I want to see, visible with
                'this routine

                Dim intLoopCount As Integer = 0

                ' Columns are visited by index from 0 to Cols - 1. A column narrower than 11, such
                ' as a collapsed one of width 0, is set to 1000 so it shows again. A column 11 or
                ' wider keeps its width.
                For intLoopCount = 0 To flxGrid.Cols - 1
                    ' Index 5 is never changed, so if it is collapsed it stays collapsed after the
                    ' shortcut.
                    If intLoopCount <> 5 Then
                        If flxGrid.ColWidth(intLoopCount) < 11 Then
                            flxGrid.ColWidth(intLoopCount) = 1000
                        End If
                    End If
                Next intLoopCount


            End If
        ElseIf e.KeyCode = Keys.F1 And e.Shift = True Then

            ' Reached only for F1 with Shift held. Ctrl+F1 or plain F1 falls through with no
            ' effect. The message box confirms the new state so the user knows which way the
            ' toggle went.
            If blnDebugMode Then
                blnDebugMode = False
                MsgBox("Debug Mode has been De-Activated.")
            Else
                blnDebugMode = True
                MsgBox("Debug Mode has been Activated. In this mode the report will not be run, but you will see the SQL script.")
            End If

        End If

    End Sub

End Class
