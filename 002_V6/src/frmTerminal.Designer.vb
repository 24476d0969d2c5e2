<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerminal
    Inherits System.Windows.Forms.Form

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tbrTerminal = New System.Windows.Forms.ToolStrip()
        Me.cboCarriers = New System.Windows.Forms.ToolStripComboBox()
        Me.cmdConnect = New System.Windows.Forms.ToolStripButton()
        Me.cmdSendReceive = New System.Windows.Forms.ToolStripButton()
        Me.cmdReceive = New System.Windows.Forms.ToolStripButton()
        Me.cmdSend = New System.Windows.Forms.ToolStripButton()
        Me.stsTerminal = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.txtComm = New System.Windows.Forms.TextBox()
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.tmrAutoRun = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReadComm = New System.Windows.Forms.Timer(Me.components)
        Me.modemAuto = New CommStudio.Connections.ModemConnection()
        Me.fileTransfer = New TransferStudio.Transfer2(Me.components)
        Me.tbrTerminal.SuspendLayout()
        Me.stsTerminal.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbrTerminal
        '
        Me.tbrTerminal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboCarriers, Me.cmdConnect, Me.cmdSendReceive, Me.cmdReceive, Me.cmdSend})
        Me.tbrTerminal.Location = New System.Drawing.Point(0, 0)
        Me.tbrTerminal.Name = "tbrTerminal"
        Me.tbrTerminal.Size = New System.Drawing.Size(624, 25)
        Me.tbrTerminal.TabIndex = 0
        Me.tbrTerminal.Text = "ToolStrip1"
        '
        'cboCarriers
        '
        Me.cboCarriers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCarriers.Name = "cboCarriers"
        Me.cboCarriers.Size = New System.Drawing.Size(200, 25)
        '
        'cmdConnect
        '
        Me.cmdConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(56, 22)
        Me.cmdConnect.Text = "Connect"
        '
        'cmdSendReceive
        '
        Me.cmdSendReceive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdSendReceive.Name = "cmdSendReceive"
        Me.cmdSendReceive.Size = New System.Drawing.Size(62, 22)
        Me.cmdSendReceive.Text = "Auto Send"
        '
        'cmdReceive
        '
        Me.cmdReceive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdReceive.Name = "cmdReceive"
        Me.cmdReceive.Size = New System.Drawing.Size(78, 22)
        Me.cmdReceive.Text = "Auto Receive"
        '
        'cmdSend
        '
        Me.cmdSend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(37, 22)
        Me.cmdSend.Text = "Send"
        Me.cmdSend.Visible = False
        '
        'stsTerminal
        '
        Me.stsTerminal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.stsTerminal.Location = New System.Drawing.Point(0, 420)
        Me.stsTerminal.Name = "stsTerminal"
        Me.stsTerminal.Size = New System.Drawing.Size(624, 22)
        Me.stsTerminal.TabIndex = 3
        Me.stsTerminal.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 17)
        Me.lblStatus.Text = "Ready"
        '
        'txtComm
        '
        Me.txtComm.BackColor = System.Drawing.Color.Black
        Me.txtComm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComm.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComm.ForeColor = System.Drawing.Color.LightGray
        Me.txtComm.Location = New System.Drawing.Point(0, 25)
        Me.txtComm.Multiline = True
        Me.txtComm.Name = "txtComm"
        Me.txtComm.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComm.Size = New System.Drawing.Size(624, 395)
        Me.txtComm.TabIndex = 1
        '
        'lstStatus
        '
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.Location = New System.Drawing.Point(0, 25)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(624, 394)
        Me.lstStatus.TabIndex = 2
        Me.lstStatus.Visible = False
        '
        'tmrAutoRun
        '
        Me.tmrAutoRun.Interval = 1000
        '
        'tmrReadComm
        '
        Me.tmrReadComm.Interval = 100
        '
        'frmTerminal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.txtComm)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.stsTerminal)
        Me.Controls.Add(Me.tbrTerminal)
        Me.Name = "frmTerminal"
        Me.Text = "Terminal"
        Me.tbrTerminal.ResumeLayout(False)
        Me.tbrTerminal.PerformLayout()
        Me.stsTerminal.ResumeLayout(False)
        Me.stsTerminal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbrTerminal As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents stsTerminal As System.Windows.Forms.StatusStrip
    Friend WithEvents txtComm As System.Windows.Forms.TextBox
    Friend WithEvents modemAuto As CommStudio.Connections.ModemConnection
    Friend WithEvents fileTransfer As TransferStudio.Transfer2
    Friend WithEvents tmrReadComm As System.Windows.Forms.Timer
End Class
