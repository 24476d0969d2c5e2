<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArchiveMail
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
        Me.lblArchiveBefore = New System.Windows.Forms.Label()
        Me.dtpArchiveBefore = New System.Windows.Forms.DateTimePicker()
        Me.cmdArchive = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblArchiveBefore
        '
        Me.lblArchiveBefore.AutoSize = True
        Me.lblArchiveBefore.Location = New System.Drawing.Point(12, 15)
        Me.lblArchiveBefore.Name = "lblArchiveBefore"
        Me.lblArchiveBefore.Size = New System.Drawing.Size(148, 13)
        Me.lblArchiveBefore.TabIndex = 0
        Me.lblArchiveBefore.Text = "Archive mail older than:"
        '
        'dtpArchiveBefore
        '
        Me.dtpArchiveBefore.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpArchiveBefore.Location = New System.Drawing.Point(180, 12)
        Me.dtpArchiveBefore.Name = "dtpArchiveBefore"
        Me.dtpArchiveBefore.Size = New System.Drawing.Size(148, 20)
        Me.dtpArchiveBefore.TabIndex = 1
        '
        'cmdArchive
        '
        Me.cmdArchive.Location = New System.Drawing.Point(172, 45)
        Me.cmdArchive.Name = "cmdArchive"
        Me.cmdArchive.Size = New System.Drawing.Size(75, 23)
        Me.cmdArchive.TabIndex = 2
        Me.cmdArchive.Text = "Archive"
        Me.cmdArchive.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(253, 45)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmArchiveMail
        '
        Me.AcceptButton = Me.cmdArchive
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(340, 80)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdArchive)
        Me.Controls.Add(Me.dtpArchiveBefore)
        Me.Controls.Add(Me.lblArchiveBefore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArchiveMail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archive Mail"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblArchiveBefore As System.Windows.Forms.Label
    Friend WithEvents dtpArchiveBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdArchive As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
