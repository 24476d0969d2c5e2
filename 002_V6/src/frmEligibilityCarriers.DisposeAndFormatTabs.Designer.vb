<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEligibilityCarriers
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cboEl As System.Windows.Forms.ComboBox
    Friend WithEvents cboFTPType As System.Windows.Forms.ComboBox
    Friend WithEvents cboKeyAlgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents cboSeg As System.Windows.Forms.ComboBox
    Friend WithEvents cboSubEl As System.Windows.Forms.ComboBox
    Friend WithEvents cboXmitMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddCustomCarrier As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents colDelete As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colEnrollment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNotes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrigPayerID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPattern As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayerID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayerName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colState As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents gridFTPDownloadPaths As System.Windows.Forms.DataGridView
    Friend WithEvents lblKeyAlgorithm As System.Windows.Forms.Label
    Friend WithEvents lblRecommendedElement As System.Windows.Forms.Label
    Friend WithEvents lblRecommendedSegment As System.Windows.Forms.Label
    Friend WithEvents lblRecommendedSubelement As System.Windows.Forms.Label
    Friend WithEvents optAddCRLF As System.Windows.Forms.RadioButton
    Friend WithEvents optAddCRLFEveryXCharacters As System.Windows.Forms.RadioButton
    Friend WithEvents optDoNotAddCRLF As System.Windows.Forms.RadioButton
    Friend WithEvents tabFormat As System.Windows.Forms.TabPage
    Friend WithEvents tabPayerIDs As System.Windows.Forms.TabPage
    Friend WithEvents tabRename As System.Windows.Forms.TabPage
    Friend WithEvents txtFTPAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPUploadPath As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPUser As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents udAddCRLFEveryX As System.Windows.Forms.NumericUpDown
End Class
