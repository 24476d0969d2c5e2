<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramOptions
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
        Me.lblNewClaimsPath = New System.Windows.Forms.Label()
        Me.txtNewClaimsPath = New System.Windows.Forms.TextBox()
        Me.lblNewClaimsFilename = New System.Windows.Forms.Label()
        Me.txtNewClaimsFilename = New System.Windows.Forms.TextBox()
        Me.lblDownloadFolder = New System.Windows.Forms.Label()
        Me.txtDownloadFolder = New System.Windows.Forms.TextBox()
        Me.chkCheckNewClaims = New System.Windows.Forms.CheckBox()
        Me.chkSplitERAs = New System.Windows.Forms.CheckBox()
        Me.chkMarkReadOnClick = New System.Windows.Forms.CheckBox()
        Me.chkFixForward = New System.Windows.Forms.CheckBox()
        Me.chkSuppressExclusionMessage = New System.Windows.Forms.CheckBox()
        Me.lblModemTimeout = New System.Windows.Forms.Label()
        Me.udModemTimeout = New System.Windows.Forms.NumericUpDown()
        Me.lblDefaultMailFolder = New System.Windows.Forms.Label()
        Me.cboDefaultMailFolder = New System.Windows.Forms.ComboBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.udModemTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNewClaimsPath
        '
        Me.lblNewClaimsPath.AutoSize = True
        Me.lblNewClaimsPath.Location = New System.Drawing.Point(12, 15)
        Me.lblNewClaimsPath.Name = "lblNewClaimsPath"
        Me.lblNewClaimsPath.Size = New System.Drawing.Size(112, 13)
        Me.lblNewClaimsPath.TabIndex = 0
        Me.lblNewClaimsPath.Text = "New claims folder:"
        '
        'txtNewClaimsPath
        '
        Me.txtNewClaimsPath.Location = New System.Drawing.Point(150, 12)
        Me.txtNewClaimsPath.Name = "txtNewClaimsPath"
        Me.txtNewClaimsPath.Size = New System.Drawing.Size(298, 20)
        Me.txtNewClaimsPath.TabIndex = 1
        '
        'lblNewClaimsFilename
        '
        Me.lblNewClaimsFilename.AutoSize = True
        Me.lblNewClaimsFilename.Location = New System.Drawing.Point(12, 41)
        Me.lblNewClaimsFilename.Name = "lblNewClaimsFilename"
        Me.lblNewClaimsFilename.Size = New System.Drawing.Size(130, 13)
        Me.lblNewClaimsFilename.TabIndex = 2
        Me.lblNewClaimsFilename.Text = "New claims file mask:"
        '
        'txtNewClaimsFilename
        '
        Me.txtNewClaimsFilename.Location = New System.Drawing.Point(150, 38)
        Me.txtNewClaimsFilename.Name = "txtNewClaimsFilename"
        Me.txtNewClaimsFilename.Size = New System.Drawing.Size(120, 20)
        Me.txtNewClaimsFilename.TabIndex = 3
        '
        'lblDownloadFolder
        '
        Me.lblDownloadFolder.AutoSize = True
        Me.lblDownloadFolder.Location = New System.Drawing.Point(12, 67)
        Me.lblDownloadFolder.Name = "lblDownloadFolder"
        Me.lblDownloadFolder.Size = New System.Drawing.Size(142, 13)
        Me.lblDownloadFolder.TabIndex = 4
        Me.lblDownloadFolder.Text = "Report download folder:"
        '
        'txtDownloadFolder
        '
        Me.txtDownloadFolder.Location = New System.Drawing.Point(150, 64)
        Me.txtDownloadFolder.Name = "txtDownloadFolder"
        Me.txtDownloadFolder.Size = New System.Drawing.Size(298, 20)
        Me.txtDownloadFolder.TabIndex = 5
        '
        'chkCheckNewClaims
        '
        Me.chkCheckNewClaims.AutoSize = True
        Me.chkCheckNewClaims.Location = New System.Drawing.Point(15, 93)
        Me.chkCheckNewClaims.Name = "chkCheckNewClaims"
        Me.chkCheckNewClaims.Size = New System.Drawing.Size(212, 17)
        Me.chkCheckNewClaims.TabIndex = 6
        Me.chkCheckNewClaims.Text = "Check for new claims at start-up"
        Me.chkCheckNewClaims.UseVisualStyleBackColor = True
        '
        'chkSplitERAs
        '
        Me.chkSplitERAs.AutoSize = True
        Me.chkSplitERAs.Location = New System.Drawing.Point(15, 119)
        Me.chkSplitERAs.Name = "chkSplitERAs"
        Me.chkSplitERAs.Size = New System.Drawing.Size(230, 17)
        Me.chkSplitERAs.TabIndex = 7
        Me.chkSplitERAs.Text = "Split ERAs that hold several checks"
        Me.chkSplitERAs.UseVisualStyleBackColor = True
        '
        'chkMarkReadOnClick
        '
        Me.chkMarkReadOnClick.AutoSize = True
        Me.chkMarkReadOnClick.Location = New System.Drawing.Point(15, 145)
        Me.chkMarkReadOnClick.Name = "chkMarkReadOnClick"
        Me.chkMarkReadOnClick.Size = New System.Drawing.Size(218, 17)
        Me.chkMarkReadOnClick.TabIndex = 8
        Me.chkMarkReadOnClick.Text = "Mark mail read when it is clicked"
        Me.chkMarkReadOnClick.UseVisualStyleBackColor = True
        '
        'chkFixForward
        '
        Me.chkFixForward.AutoSize = True
        Me.chkFixForward.Location = New System.Drawing.Point(15, 171)
        Me.chkFixForward.Name = "chkFixForward"
        Me.chkFixForward.Size = New System.Drawing.Size(300, 17)
        Me.chkFixForward.TabIndex = 9
        Me.chkFixForward.Text = "Fix forward (check the claim again after a correction)"
        Me.chkFixForward.UseVisualStyleBackColor = True
        '
        'chkSuppressExclusionMessage
        '
        Me.chkSuppressExclusionMessage.AutoSize = True
        Me.chkSuppressExclusionMessage.Location = New System.Drawing.Point(15, 197)
        Me.chkSuppressExclusionMessage.Name = "chkSuppressExclusionMessage"
        Me.chkSuppressExclusionMessage.Size = New System.Drawing.Size(300, 17)
        Me.chkSuppressExclusionMessage.TabIndex = 10
        Me.chkSuppressExclusionMessage.Text = "Do not report claims excluded along with another"
        Me.chkSuppressExclusionMessage.UseVisualStyleBackColor = True
        '
        'lblModemTimeout
        '
        Me.lblModemTimeout.AutoSize = True
        Me.lblModemTimeout.Location = New System.Drawing.Point(12, 226)
        Me.lblModemTimeout.Name = "lblModemTimeout"
        Me.lblModemTimeout.Size = New System.Drawing.Size(130, 13)
        Me.lblModemTimeout.TabIndex = 11
        Me.lblModemTimeout.Text = "Modem timeout (seconds):"
        '
        'udModemTimeout
        '
        Me.udModemTimeout.Location = New System.Drawing.Point(150, 224)
        Me.udModemTimeout.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.udModemTimeout.Name = "udModemTimeout"
        Me.udModemTimeout.Size = New System.Drawing.Size(60, 20)
        Me.udModemTimeout.TabIndex = 12
        '
        'lblDefaultMailFolder
        '
        Me.lblDefaultMailFolder.AutoSize = True
        Me.lblDefaultMailFolder.Location = New System.Drawing.Point(12, 253)
        Me.lblDefaultMailFolder.Name = "lblDefaultMailFolder"
        Me.lblDefaultMailFolder.Size = New System.Drawing.Size(100, 13)
        Me.lblDefaultMailFolder.TabIndex = 13
        Me.lblDefaultMailFolder.Text = "Default mail folder:"
        '
        'cboDefaultMailFolder
        '
        Me.cboDefaultMailFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultMailFolder.FormattingEnabled = True
        Me.cboDefaultMailFolder.Location = New System.Drawing.Point(150, 250)
        Me.cboDefaultMailFolder.Name = "cboDefaultMailFolder"
        Me.cboDefaultMailFolder.Size = New System.Drawing.Size(200, 21)
        Me.cboDefaultMailFolder.TabIndex = 14
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(292, 285)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(373, 285)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmProgramOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(460, 320)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cboDefaultMailFolder)
        Me.Controls.Add(Me.lblDefaultMailFolder)
        Me.Controls.Add(Me.udModemTimeout)
        Me.Controls.Add(Me.lblModemTimeout)
        Me.Controls.Add(Me.chkSuppressExclusionMessage)
        Me.Controls.Add(Me.chkFixForward)
        Me.Controls.Add(Me.chkMarkReadOnClick)
        Me.Controls.Add(Me.chkSplitERAs)
        Me.Controls.Add(Me.chkCheckNewClaims)
        Me.Controls.Add(Me.txtDownloadFolder)
        Me.Controls.Add(Me.lblDownloadFolder)
        Me.Controls.Add(Me.txtNewClaimsFilename)
        Me.Controls.Add(Me.lblNewClaimsFilename)
        Me.Controls.Add(Me.txtNewClaimsPath)
        Me.Controls.Add(Me.lblNewClaimsPath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgramOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Program Options"
        CType(Me.udModemTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNewClaimsPath As System.Windows.Forms.Label
    Friend WithEvents txtNewClaimsPath As System.Windows.Forms.TextBox
    Friend WithEvents lblNewClaimsFilename As System.Windows.Forms.Label
    Friend WithEvents txtNewClaimsFilename As System.Windows.Forms.TextBox
    Friend WithEvents lblDownloadFolder As System.Windows.Forms.Label
    Friend WithEvents txtDownloadFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkCheckNewClaims As System.Windows.Forms.CheckBox
    Friend WithEvents chkSplitERAs As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkReadOnClick As System.Windows.Forms.CheckBox
    Friend WithEvents chkFixForward As System.Windows.Forms.CheckBox
    Friend WithEvents chkSuppressExclusionMessage As System.Windows.Forms.CheckBox
    Friend WithEvents lblModemTimeout As System.Windows.Forms.Label
    Friend WithEvents udModemTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDefaultMailFolder As System.Windows.Forms.Label
    Friend WithEvents cboDefaultMailFolder As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
