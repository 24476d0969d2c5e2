<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmERAOptions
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
        Me.lblBrowsePath = New System.Windows.Forms.Label()
        Me.txtBrowsePath = New System.Windows.Forms.TextBox()
        Me.lblArchivePath = New System.Windows.Forms.Label()
        Me.txtArchivePath = New System.Windows.Forms.TextBox()
        Me.lblArchiveExt = New System.Windows.Forms.Label()
        Me.txtArchiveExt = New System.Windows.Forms.TextBox()
        Me.chkIgnoreCLPMath = New System.Windows.Forms.CheckBox()
        Me.chkAddBillingStatusCode = New System.Windows.Forms.CheckBox()
        Me.txtBillingStatusCode = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblBrowsePath
        '
        Me.lblBrowsePath.AutoSize = True
        Me.lblBrowsePath.Location = New System.Drawing.Point(12, 15)
        Me.lblBrowsePath.Name = "lblBrowsePath"
        Me.lblBrowsePath.Size = New System.Drawing.Size(100, 13)
        Me.lblBrowsePath.TabIndex = 0
        Me.lblBrowsePath.Text = "ERA file folder:"
        '
        'txtBrowsePath
        '
        Me.txtBrowsePath.Location = New System.Drawing.Point(150, 12)
        Me.txtBrowsePath.Name = "txtBrowsePath"
        Me.txtBrowsePath.Size = New System.Drawing.Size(298, 20)
        Me.txtBrowsePath.TabIndex = 1
        '
        'lblArchivePath
        '
        Me.lblArchivePath.AutoSize = True
        Me.lblArchivePath.Location = New System.Drawing.Point(12, 41)
        Me.lblArchivePath.Name = "lblArchivePath"
        Me.lblArchivePath.Size = New System.Drawing.Size(94, 13)
        Me.lblArchivePath.TabIndex = 2
        Me.lblArchivePath.Text = "Archive folder:"
        '
        'txtArchivePath
        '
        Me.txtArchivePath.Location = New System.Drawing.Point(150, 38)
        Me.txtArchivePath.Name = "txtArchivePath"
        Me.txtArchivePath.Size = New System.Drawing.Size(298, 20)
        Me.txtArchivePath.TabIndex = 3
        '
        'lblArchiveExt
        '
        Me.lblArchiveExt.AutoSize = True
        Me.lblArchiveExt.Location = New System.Drawing.Point(12, 67)
        Me.lblArchiveExt.Name = "lblArchiveExt"
        Me.lblArchiveExt.Size = New System.Drawing.Size(112, 13)
        Me.lblArchiveExt.TabIndex = 4
        Me.lblArchiveExt.Text = "Archive extension:"
        '
        'txtArchiveExt
        '
        Me.txtArchiveExt.Location = New System.Drawing.Point(150, 64)
        Me.txtArchiveExt.Name = "txtArchiveExt"
        Me.txtArchiveExt.Size = New System.Drawing.Size(80, 20)
        Me.txtArchiveExt.TabIndex = 5
        '
        'chkIgnoreCLPMath
        '
        Me.chkIgnoreCLPMath.AutoSize = True
        Me.chkIgnoreCLPMath.Location = New System.Drawing.Point(15, 93)
        Me.chkIgnoreCLPMath.Name = "chkIgnoreCLPMath"
        Me.chkIgnoreCLPMath.Size = New System.Drawing.Size(110, 17)
        Me.chkIgnoreCLPMath.TabIndex = 6
        Me.chkIgnoreCLPMath.Text = "Ignore CLP math"
        Me.chkIgnoreCLPMath.UseVisualStyleBackColor = True
        '
        'chkAddBillingStatusCode
        '
        Me.chkAddBillingStatusCode.AutoSize = True
        Me.chkAddBillingStatusCode.Location = New System.Drawing.Point(15, 119)
        Me.chkAddBillingStatusCode.Name = "chkAddBillingStatusCode"
        Me.chkAddBillingStatusCode.Size = New System.Drawing.Size(164, 17)
        Me.chkAddBillingStatusCode.TabIndex = 7
        Me.chkAddBillingStatusCode.Text = "Set billing status code:"
        Me.chkAddBillingStatusCode.UseVisualStyleBackColor = True
        '
        'txtBillingStatusCode
        '
        Me.txtBillingStatusCode.Location = New System.Drawing.Point(180, 117)
        Me.txtBillingStatusCode.Name = "txtBillingStatusCode"
        Me.txtBillingStatusCode.Size = New System.Drawing.Size(80, 20)
        Me.txtBillingStatusCode.TabIndex = 8
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(292, 145)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(373, 145)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmERAOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(460, 180)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtBillingStatusCode)
        Me.Controls.Add(Me.chkAddBillingStatusCode)
        Me.Controls.Add(Me.chkIgnoreCLPMath)
        Me.Controls.Add(Me.txtArchiveExt)
        Me.Controls.Add(Me.lblArchiveExt)
        Me.Controls.Add(Me.txtArchivePath)
        Me.Controls.Add(Me.lblArchivePath)
        Me.Controls.Add(Me.txtBrowsePath)
        Me.Controls.Add(Me.lblBrowsePath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmERAOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ERA Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBrowsePath As System.Windows.Forms.Label
    Friend WithEvents txtBrowsePath As System.Windows.Forms.TextBox
    Friend WithEvents lblArchivePath As System.Windows.Forms.Label
    Friend WithEvents txtArchivePath As System.Windows.Forms.TextBox
    Friend WithEvents lblArchiveExt As System.Windows.Forms.Label
    Friend WithEvents txtArchiveExt As System.Windows.Forms.TextBox
    Friend WithEvents chkIgnoreCLPMath As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddBillingStatusCode As System.Windows.Forms.CheckBox
    Friend WithEvents txtBillingStatusCode As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
