<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpgradeDatabaseVersion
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblDBVersionFoundCaption = New System.Windows.Forms.Label()
        Me.lblDBVersionFound = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblInfo)
        Me.Panel1.Controls.Add(Me.lblDBVersionFoundCaption)
        Me.Panel1.Controls.Add(Me.lblDBVersionFound)
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(440, 220)
        Me.Panel1.TabIndex = 0
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(8, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(424, 60)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "The database is older than this version of the program and must be upgraded. A backup of the database is made first. Click Next to upgrade it now."
        '
        'lblDBVersionFoundCaption
        '
        Me.lblDBVersionFoundCaption.AutoSize = True
        Me.lblDBVersionFoundCaption.Location = New System.Drawing.Point(8, 80)
        Me.lblDBVersionFoundCaption.Name = "lblDBVersionFoundCaption"
        Me.lblDBVersionFoundCaption.Size = New System.Drawing.Size(125, 13)
        Me.lblDBVersionFoundCaption.TabIndex = 1
        Me.lblDBVersionFoundCaption.Text = "Database version found:"
        '
        'lblDBVersionFound
        '
        Me.lblDBVersionFound.AutoSize = True
        Me.lblDBVersionFound.Location = New System.Drawing.Point(140, 80)
        Me.lblDBVersionFound.Name = "lblDBVersionFound"
        Me.lblDBVersionFound.Size = New System.Drawing.Size(13, 13)
        Me.lblDBVersionFound.TabIndex = 2
        Me.lblDBVersionFound.Text = ""
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lstStatus)
        Me.Panel2.Location = New System.Drawing.Point(-1333, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(440, 220)
        Me.Panel2.TabIndex = 1
        '
        'lstStatus
        '
        Me.lstStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.TabIndex = 0
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(288, 232)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(75, 23)
        Me.cmdNext.TabIndex = 2
        Me.cmdNext.Text = "&Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(369, 232)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmUpgradeDatabaseVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(448, 264)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpgradeDatabaseVersion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Upgrade Database"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblDBVersionFoundCaption As System.Windows.Forms.Label
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
