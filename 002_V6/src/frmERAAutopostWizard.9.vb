<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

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

    ''' <summary>
    ''' Column indexes of flxGrid as laid out by SetupFlexGrid. "T" rows carry the bill totals in
    ''' the same amount columns (10 to 16) as the lines carry their amounts.
    ''' </summary>
    Private Enum GridCol
        RowInd = 0
        [Select] = 6
        DOS = 7
        TranCode = 8
        ChargeAmt = 10
        PtPaidAmt = 11
        PriPaidAmt = 12
        SecPaidAmt = 13
        TertPaidAmt = 14
        Adj = 15
        Balance = 16
        RemCode = 17
        Disposition = 24
        TotCharges = 10
        TotPatPaid = 11
        TotPriIns = 12
        TotSecIns = 13
        TotTertIns = 14
        TotAdj = 15
        TotBalance = 16
    End Enum

    ' Database name of the practice chosen in cboPractices.
    Dim sCurrentPracticeName As String = ""
    ' True when posting also writes [Billing Status Code] and [Collection Status].
    Dim blnUseCollectionStatus As Boolean
    ' Payer and payee names from the ERA's N1 segments.
    Dim strPayerN1 As String = ""
    Dim strPayeeN1 As String = ""

    Private Sub cboPractices_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPractices.SelectedIndexChanged
        Throw New NotImplementedException("ERA autopost: load the chosen practice's codes and saved defaults")
    End Sub

    Private Function CountCheckNumbers() As Integer
        Throw New NotImplementedException("ERA autopost: count the checks in the ERA file")
    End Function

    Private Function ShowERAPreview() As Boolean
        Throw New NotImplementedException("ERA autopost: preview the ERA check")
    End Function

    Private Sub ShowERAFileOnFlexGrid()
        Throw New NotImplementedException("ERA autopost: match the ERA claims to billings and fill the grid")
    End Sub

    Private Sub AddItemAndSubItemToGrid()
        Throw New NotImplementedException("ERA autopost: number the items to post")
    End Sub

    Public Sub PrepareTablesForEOB(ByVal strERAText As String)
        Throw New NotImplementedException("ERA autopost: fill the EOB report tables")
    End Sub

    Private Sub flxGrid_ClickEvent(ByVal sender As Object, ByVal e As EventArgs) Handles flxGrid.ClickEvent
        Throw New NotImplementedException("ERA autopost: toggle a line's post mark")
    End Sub

End Class
