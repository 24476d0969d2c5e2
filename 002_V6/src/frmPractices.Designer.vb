<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPractices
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
        Me.gridPractices = New System.Windows.Forms.DataGridView()
        Me.colUse = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPracticeName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDBName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPracticeUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        CType(Me.gridPractices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridPractices
        '
        Me.gridPractices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridPractices.AllowUserToAddRows = False
        Me.gridPractices.AllowUserToDeleteRows = False
        Me.gridPractices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPractices.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUse, Me.colPracticeName, Me.colDBName, Me.colPracticeUID})
        Me.gridPractices.Location = New System.Drawing.Point(12, 12)
        Me.gridPractices.Name = "gridPractices"
        Me.gridPractices.Size = New System.Drawing.Size(576, 347)
        Me.gridPractices.TabIndex = 0
        '
        'colUse
        '
        Me.colUse.HeaderText = "Post ERAs"
        Me.colUse.Name = "colUse"
        Me.colUse.Width = 70
        '
        'colPracticeName
        '
        Me.colPracticeName.HeaderText = "Practice"
        Me.colPracticeName.Name = "colPracticeName"
        Me.colPracticeName.ReadOnly = True
        Me.colPracticeName.Width = 250
        '
        'colDBName
        '
        Me.colDBName.HeaderText = "Database"
        Me.colDBName.Name = "colDBName"
        Me.colDBName.ReadOnly = True
        Me.colDBName.Width = 150
        '
        'colPracticeUID
        '
        Me.colPracticeUID.HeaderText = "ID"
        Me.colPracticeUID.Name = "colPracticeUID"
        Me.colPracticeUID.ReadOnly = True
        Me.colPracticeUID.Width = 50
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(432, 365)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(513, 365)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmPractices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.gridPractices)
        Me.Name = "frmPractices"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Practices"
        CType(Me.gridPractices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gridPractices As System.Windows.Forms.DataGridView
    Friend WithEvents colUse As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colPracticeName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDBName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPracticeUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
