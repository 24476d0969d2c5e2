<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatus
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
        Me.lsvReadyFiles = New System.Windows.Forms.ListView()
        Me.colBatchID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCarrier = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colClaimCount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStatusUID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCarAbbr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lsvReadyFiles
        '
        Me.lsvReadyFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBatchID, Me.colCarrier, Me.colClaimCount, Me.colAmount, Me.colStatus, Me.colFileName, Me.colStatusUID, Me.colCarAbbr})
        Me.lsvReadyFiles.CheckBoxes = True
        Me.lsvReadyFiles.FullRowSelect = True
        Me.lsvReadyFiles.HideSelection = False
        Me.lsvReadyFiles.Location = New System.Drawing.Point(12, 12)
        Me.lsvReadyFiles.Name = "lsvReadyFiles"
        Me.lsvReadyFiles.Size = New System.Drawing.Size(600, 236)
        Me.lsvReadyFiles.TabIndex = 0
        Me.lsvReadyFiles.UseCompatibleStateImageBehavior = False
        Me.lsvReadyFiles.View = System.Windows.Forms.View.Details
        '
        'colBatchID
        '
        Me.colBatchID.Text = "Batch ID"
        Me.colBatchID.Width = 70
        '
        'colCarrier
        '
        Me.colCarrier.Text = "Carrier"
        Me.colCarrier.Width = 120
        '
        'colClaimCount
        '
        Me.colClaimCount.Text = "Claims"
        Me.colClaimCount.Width = 60
        '
        'colAmount
        '
        Me.colAmount.Text = "Amount"
        Me.colAmount.Width = 80
        '
        'colStatus
        '
        Me.colStatus.Text = "Status"
        Me.colStatus.Width = 80
        '
        'colFileName
        '
        Me.colFileName.Text = "File Name"
        Me.colFileName.Width = 120
        '
        'colStatusUID
        '
        Me.colStatusUID.Text = "UID"
        Me.colStatusUID.Width = 0
        '
        'colCarAbbr
        '
        Me.colCarAbbr.Text = "Abbr"
        Me.colCarAbbr.Width = 40
        '
        'cmdSend
        '
        Me.cmdSend.Location = New System.Drawing.Point(456, 257)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(75, 23)
        Me.cmdSend.TabIndex = 2
        Me.cmdSend.Text = "Send"
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(537, 257)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(624, 290)
        Me.Controls.Add(Me.cmdSend)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lsvReadyFiles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Claim Files Ready to Send"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lsvReadyFiles As System.Windows.Forms.ListView
    Friend WithEvents colBatchID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCarrier As System.Windows.Forms.ColumnHeader
    Friend WithEvents colClaimCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatusUID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCarAbbr As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSend As System.Windows.Forms.Button
End Class
