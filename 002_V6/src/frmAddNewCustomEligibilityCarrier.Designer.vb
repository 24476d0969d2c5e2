<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddNewCustomEligibilityCarrier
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
        Me.lblCarrierAbbr = New System.Windows.Forms.Label()
        Me.txtCarrierAbbr = New System.Windows.Forms.TextBox()
        Me.lblCarrierName = New System.Windows.Forms.Label()
        Me.txtCarrierName = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblCarrierAbbr
        '
        Me.lblCarrierAbbr.AutoSize = True
        Me.lblCarrierAbbr.Location = New System.Drawing.Point(12, 15)
        Me.lblCarrierAbbr.Name = "lblCarrierAbbr"
        Me.lblCarrierAbbr.Size = New System.Drawing.Size(130, 13)
        Me.lblCarrierAbbr.TabIndex = 0
        Me.lblCarrierAbbr.Text = "Carrier abbreviation:"
        '
        'txtCarrierAbbr
        '
        Me.txtCarrierAbbr.Location = New System.Drawing.Point(140, 12)
        Me.txtCarrierAbbr.Name = "txtCarrierAbbr"
        Me.txtCarrierAbbr.Size = New System.Drawing.Size(60, 20)
        Me.txtCarrierAbbr.TabIndex = 1
        '
        'lblCarrierName
        '
        Me.lblCarrierName.AutoSize = True
        Me.lblCarrierName.Location = New System.Drawing.Point(12, 41)
        Me.lblCarrierName.Name = "lblCarrierName"
        Me.lblCarrierName.Size = New System.Drawing.Size(82, 13)
        Me.lblCarrierName.TabIndex = 2
        Me.lblCarrierName.Text = "Carrier name:"
        '
        'txtCarrierName
        '
        Me.txtCarrierName.Location = New System.Drawing.Point(140, 38)
        Me.txtCarrierName.Name = "txtCarrierName"
        Me.txtCarrierName.Size = New System.Drawing.Size(208, 20)
        Me.txtCarrierName.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(192, 75)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(273, 75)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmAddNewCustomEligibilityCarrier
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(360, 110)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtCarrierName)
        Me.Controls.Add(Me.lblCarrierName)
        Me.Controls.Add(Me.txtCarrierAbbr)
        Me.Controls.Add(Me.lblCarrierAbbr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddNewCustomEligibilityCarrier"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Custom Eligibility Carrier"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCarrierAbbr As System.Windows.Forms.Label
    Friend WithEvents txtCarrierAbbr As System.Windows.Forms.TextBox
    Friend WithEvents lblCarrierName As System.Windows.Forms.Label
    Friend WithEvents txtCarrierName As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
