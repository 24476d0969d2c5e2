<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedPasswordSettings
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
        Me.lblFuturePasswords = New System.Windows.Forms.Label()
        Me.gridFuturePasswords = New System.Windows.Forms.DataGridView()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.colPassword = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.gridFuturePasswords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFuturePasswords
        '
        Me.lblFuturePasswords.AutoSize = True
        Me.lblFuturePasswords.Location = New System.Drawing.Point(12, 9)
        Me.lblFuturePasswords.Name = "lblFuturePasswords"
        Me.lblFuturePasswords.Size = New System.Drawing.Size(298, 13)
        Me.lblFuturePasswords.TabIndex = 0
        Me.lblFuturePasswords.Text = "Future passwords, in the order they will be used:"
        '
        'gridFuturePasswords
        '
        Me.gridFuturePasswords.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridFuturePasswords.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPassword})
        Me.gridFuturePasswords.Location = New System.Drawing.Point(12, 25)
        Me.gridFuturePasswords.Name = "gridFuturePasswords"
        Me.gridFuturePasswords.Size = New System.Drawing.Size(376, 194)
        Me.gridFuturePasswords.TabIndex = 1
        '
        'colPassword
        '
        Me.colPassword.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPassword.HeaderText = "Password"
        Me.colPassword.MaxInputLength = 20
        Me.colPassword.Name = "colPassword"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(232, 225)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(313, 225)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmAdvancedPasswordSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(400, 260)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gridFuturePasswords)
        Me.Controls.Add(Me.lblFuturePasswords)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvancedPasswordSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced Password Settings"
        CType(Me.gridFuturePasswords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFuturePasswords As System.Windows.Forms.Label
    Friend WithEvents gridFuturePasswords As System.Windows.Forms.DataGridView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents colPassword As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
