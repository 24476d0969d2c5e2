<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckingProgress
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
        Me.lblCurrentAction = New System.Windows.Forms.Label()
        Me.progBarCurrentAction = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'lblCurrentAction
        '
        Me.lblCurrentAction.Location = New System.Drawing.Point(12, 9)
        Me.lblCurrentAction.Name = "lblCurrentAction"
        Me.lblCurrentAction.Size = New System.Drawing.Size(360, 13)
        Me.lblCurrentAction.TabIndex = 0
        Me.lblCurrentAction.Text = ""
        '
        'progBarCurrentAction
        '
        Me.progBarCurrentAction.Location = New System.Drawing.Point(12, 30)
        Me.progBarCurrentAction.Name = "progBarCurrentAction"
        Me.progBarCurrentAction.Size = New System.Drawing.Size(360, 23)
        Me.progBarCurrentAction.TabIndex = 1
        '
        'frmCheckingProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 64)
        Me.Controls.Add(Me.progBarCurrentAction)
        Me.Controls.Add(Me.lblCurrentAction)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckingProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Checking Claims"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCurrentAction As System.Windows.Forms.Label
    Friend WithEvents progBarCurrentAction As System.Windows.Forms.ProgressBar
End Class
