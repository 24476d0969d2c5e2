<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFoundError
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPatientCaption = New System.Windows.Forms.Label()
        Me.lblPatient = New System.Windows.Forms.Label()
        Me.lblChartCaption = New System.Windows.Forms.Label()
        Me.lblChart = New System.Windows.Forms.Label()
        Me.lblProviderCaption = New System.Windows.Forms.Label()
        Me.lblProvider = New System.Windows.Forms.Label()
        Me.lblClaimCaption = New System.Windows.Forms.Label()
        Me.lblClaim = New System.Windows.Forms.Label()
        Me.lblErrorCaption = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblFieldNameCaption = New System.Windows.Forms.Label()
        Me.lblFieldName = New System.Windows.Forms.Label()
        Me.lblOldValueCaption = New System.Windows.Forms.Label()
        Me.lblOldValue = New System.Windows.Forms.Label()
        Me.lblNewValue = New System.Windows.Forms.Label()
        Me.txtNewValue = New System.Windows.Forms.TextBox()
        Me.cmdChange = New System.Windows.Forms.Button()
        Me.cmdIgnore = New System.Windows.Forms.Button()
        Me.cmdExcludeDetail = New System.Windows.Forms.Button()
        Me.cmdExclude = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblPatientCaption
        '
        Me.lblPatientCaption.AutoSize = True
        Me.lblPatientCaption.Location = New System.Drawing.Point(12, 12)
        Me.lblPatientCaption.Name = "lblPatientCaption"
        Me.lblPatientCaption.Size = New System.Drawing.Size(48, 13)
        Me.lblPatientCaption.TabIndex = 0
        Me.lblPatientCaption.Text = "Patient:"
        '
        'lblPatient
        '
        Me.lblPatient.Location = New System.Drawing.Point(100, 12)
        Me.lblPatient.Name = "lblPatient"
        Me.lblPatient.Size = New System.Drawing.Size(372, 13)
        Me.lblPatient.TabIndex = 1
        Me.lblPatient.Text = ""
        '
        'lblChartCaption
        '
        Me.lblChartCaption.AutoSize = True
        Me.lblChartCaption.Location = New System.Drawing.Point(12, 34)
        Me.lblChartCaption.Name = "lblChartCaption"
        Me.lblChartCaption.Size = New System.Drawing.Size(36, 13)
        Me.lblChartCaption.TabIndex = 2
        Me.lblChartCaption.Text = "Chart:"
        '
        'lblChart
        '
        Me.lblChart.Location = New System.Drawing.Point(100, 34)
        Me.lblChart.Name = "lblChart"
        Me.lblChart.Size = New System.Drawing.Size(372, 13)
        Me.lblChart.TabIndex = 3
        Me.lblChart.Text = ""
        '
        'lblProviderCaption
        '
        Me.lblProviderCaption.AutoSize = True
        Me.lblProviderCaption.Location = New System.Drawing.Point(12, 56)
        Me.lblProviderCaption.Name = "lblProviderCaption"
        Me.lblProviderCaption.Size = New System.Drawing.Size(54, 13)
        Me.lblProviderCaption.TabIndex = 4
        Me.lblProviderCaption.Text = "Provider:"
        '
        'lblProvider
        '
        Me.lblProvider.Location = New System.Drawing.Point(100, 56)
        Me.lblProvider.Name = "lblProvider"
        Me.lblProvider.Size = New System.Drawing.Size(372, 13)
        Me.lblProvider.TabIndex = 5
        Me.lblProvider.Text = ""
        '
        'lblClaimCaption
        '
        Me.lblClaimCaption.AutoSize = True
        Me.lblClaimCaption.Location = New System.Drawing.Point(12, 78)
        Me.lblClaimCaption.Name = "lblClaimCaption"
        Me.lblClaimCaption.Size = New System.Drawing.Size(36, 13)
        Me.lblClaimCaption.TabIndex = 6
        Me.lblClaimCaption.Text = "Claim:"
        '
        'lblClaim
        '
        Me.lblClaim.Location = New System.Drawing.Point(100, 78)
        Me.lblClaim.Name = "lblClaim"
        Me.lblClaim.Size = New System.Drawing.Size(372, 13)
        Me.lblClaim.TabIndex = 7
        Me.lblClaim.Text = ""
        '
        'lblErrorCaption
        '
        Me.lblErrorCaption.AutoSize = True
        Me.lblErrorCaption.Location = New System.Drawing.Point(12, 100)
        Me.lblErrorCaption.Name = "lblErrorCaption"
        Me.lblErrorCaption.Size = New System.Drawing.Size(36, 13)
        Me.lblErrorCaption.TabIndex = 8
        Me.lblErrorCaption.Text = "Error:"
        '
        'lblError
        '
        Me.lblError.Location = New System.Drawing.Point(100, 100)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(372, 13)
        Me.lblError.TabIndex = 9
        Me.lblError.Text = ""
        '
        'lblFieldNameCaption
        '
        Me.lblFieldNameCaption.AutoSize = True
        Me.lblFieldNameCaption.Location = New System.Drawing.Point(12, 122)
        Me.lblFieldNameCaption.Name = "lblFieldNameCaption"
        Me.lblFieldNameCaption.Size = New System.Drawing.Size(36, 13)
        Me.lblFieldNameCaption.TabIndex = 10
        Me.lblFieldNameCaption.Text = "Field:"
        '
        'lblFieldName
        '
        Me.lblFieldName.Location = New System.Drawing.Point(100, 122)
        Me.lblFieldName.Name = "lblFieldName"
        Me.lblFieldName.Size = New System.Drawing.Size(372, 13)
        Me.lblFieldName.TabIndex = 11
        Me.lblFieldName.Text = ""
        '
        'lblOldValueCaption
        '
        Me.lblOldValueCaption.AutoSize = True
        Me.lblOldValueCaption.Location = New System.Drawing.Point(12, 144)
        Me.lblOldValueCaption.Name = "lblOldValueCaption"
        Me.lblOldValueCaption.Size = New System.Drawing.Size(84, 13)
        Me.lblOldValueCaption.TabIndex = 12
        Me.lblOldValueCaption.Text = "Current value:"
        '
        'lblOldValue
        '
        Me.lblOldValue.Location = New System.Drawing.Point(100, 144)
        Me.lblOldValue.Name = "lblOldValue"
        Me.lblOldValue.Size = New System.Drawing.Size(372, 13)
        Me.lblOldValue.TabIndex = 13
        Me.lblOldValue.Text = ""
        '
        'lblNewValue
        '
        Me.lblNewValue.AutoSize = True
        Me.lblNewValue.Location = New System.Drawing.Point(12, 169)
        Me.lblNewValue.Name = "lblNewValue"
        Me.lblNewValue.Size = New System.Drawing.Size(60, 13)
        Me.lblNewValue.TabIndex = 14
        Me.lblNewValue.Text = "New value:"
        '
        'txtNewValue
        '
        Me.txtNewValue.Location = New System.Drawing.Point(100, 166)
        Me.txtNewValue.Name = "txtNewValue"
        Me.txtNewValue.Size = New System.Drawing.Size(372, 20)
        Me.txtNewValue.TabIndex = 15
        '
        'cmdChange
        '
        Me.cmdChange.Location = New System.Drawing.Point(12, 200)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.Size = New System.Drawing.Size(88, 23)
        Me.cmdChange.TabIndex = 16
        Me.cmdChange.Text = "Change"
        Me.cmdChange.UseVisualStyleBackColor = True
        '
        'cmdIgnore
        '
        Me.cmdIgnore.Location = New System.Drawing.Point(106, 200)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.Size = New System.Drawing.Size(88, 23)
        Me.cmdIgnore.TabIndex = 17
        Me.cmdIgnore.Text = "Ignore"
        Me.cmdIgnore.UseVisualStyleBackColor = True
        '
        'cmdExcludeDetail
        '
        Me.cmdExcludeDetail.Location = New System.Drawing.Point(200, 200)
        Me.cmdExcludeDetail.Name = "cmdExcludeDetail"
        Me.cmdExcludeDetail.Size = New System.Drawing.Size(88, 23)
        Me.cmdExcludeDetail.TabIndex = 18
        Me.cmdExcludeDetail.Text = "Exclude Line"
        Me.cmdExcludeDetail.UseVisualStyleBackColor = True
        '
        'cmdExclude
        '
        Me.cmdExclude.Location = New System.Drawing.Point(294, 200)
        Me.cmdExclude.Name = "cmdExclude"
        Me.cmdExclude.Size = New System.Drawing.Size(88, 23)
        Me.cmdExclude.TabIndex = 19
        Me.cmdExclude.Text = "Exclude Claim"
        Me.cmdExclude.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(388, 200)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(88, 23)
        Me.cmdStop.TabIndex = 20
        Me.cmdStop.Text = "Stop"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'frmFoundError
        '
        Me.AcceptButton = Me.cmdChange
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdStop
        Me.ClientSize = New System.Drawing.Size(488, 235)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdExclude)
        Me.Controls.Add(Me.cmdExcludeDetail)
        Me.Controls.Add(Me.cmdIgnore)
        Me.Controls.Add(Me.cmdChange)
        Me.Controls.Add(Me.txtNewValue)
        Me.Controls.Add(Me.lblNewValue)
        Me.Controls.Add(Me.lblOldValue)
        Me.Controls.Add(Me.lblOldValueCaption)
        Me.Controls.Add(Me.lblFieldName)
        Me.Controls.Add(Me.lblFieldNameCaption)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblErrorCaption)
        Me.Controls.Add(Me.lblClaim)
        Me.Controls.Add(Me.lblClaimCaption)
        Me.Controls.Add(Me.lblProvider)
        Me.Controls.Add(Me.lblProviderCaption)
        Me.Controls.Add(Me.lblChart)
        Me.Controls.Add(Me.lblChartCaption)
        Me.Controls.Add(Me.lblPatient)
        Me.Controls.Add(Me.lblPatientCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFoundError"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Error Found"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPatientCaption As System.Windows.Forms.Label
    Friend WithEvents lblPatient As System.Windows.Forms.Label
    Friend WithEvents lblChartCaption As System.Windows.Forms.Label
    Friend WithEvents lblChart As System.Windows.Forms.Label
    Friend WithEvents lblProviderCaption As System.Windows.Forms.Label
    Friend WithEvents lblProvider As System.Windows.Forms.Label
    Friend WithEvents lblClaimCaption As System.Windows.Forms.Label
    Friend WithEvents lblClaim As System.Windows.Forms.Label
    Friend WithEvents lblErrorCaption As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lblFieldNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblFieldName As System.Windows.Forms.Label
    Friend WithEvents lblOldValueCaption As System.Windows.Forms.Label
    Friend WithEvents lblOldValue As System.Windows.Forms.Label
    Friend WithEvents lblNewValue As System.Windows.Forms.Label
    Friend WithEvents txtNewValue As System.Windows.Forms.TextBox
    Friend WithEvents cmdChange As System.Windows.Forms.Button
    Friend WithEvents cmdIgnore As System.Windows.Forms.Button
    Friend WithEvents cmdExcludeDetail As System.Windows.Forms.Button
    Friend WithEvents cmdExclude As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
End Class
