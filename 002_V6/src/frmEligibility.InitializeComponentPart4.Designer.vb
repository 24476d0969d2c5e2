Partial Class frmEligibility
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtPrimaryInsuranceFrom.Location = New System.Drawing.Point(130, 70)
        Me.txtPrimaryInsuranceFrom.MaxLength = 10
        Me.txtPrimaryInsuranceFrom.Name = "txtPrimaryInsuranceFrom"
        Me.txtPrimaryInsuranceFrom.Size = New System.Drawing.Size(88, 20)
        Me.txtPrimaryInsuranceFrom.TabIndex = 186
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 13)
        Me.Label13.TabIndex = 189
        Me.Label13.Text = "Patient Type"
        Me.cmdLookupPatientType1.Location = New System.Drawing.Point(216, 44)
        Me.cmdLookupPatientType1.Name = "cmdLookupPatientType1"
        Me.cmdLookupPatientType1.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPatientType1.TabIndex = 188
        Me.cmdLookupPatientType1.TabStop = False
        Me.cmdLookupPatientType1.Text = "..."
        Me.cmdLookupPatientType1.UseVisualStyleBackColor = True
        Me.txtPtTypeFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPtTypeFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPtTypeFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtTypeFrom.Location = New System.Drawing.Point(130, 44)
        Me.txtPtTypeFrom.MaxLength = 10
        Me.txtPtTypeFrom.Name = "txtPtTypeFrom"
        Me.txtPtTypeFrom.Size = New System.Drawing.Size(88, 20)
        Me.txtPtTypeFrom.TabIndex = 184
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 13)
        Me.Label14.TabIndex = 187
        Me.Label14.Text = "Patient Code"
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(91, 13)
        Me.Label18.TabIndex = 186
        Me.Label18.Text = "Primary Insurance"
        Me.tabResults.Controls.Add(Me.flxApptSchedule)
        Me.tabResults.Controls.Add(Me.tbrApptResults)
        Me.tabResults.Controls.Add(Me.tbrSendNow)
        Me.tabResults.Location = New System.Drawing.Point(4, 22)
        Me.tabResults.Name = "tabResults"
        Me.tabResults.Padding = New System.Windows.Forms.Padding(3)
        Me.tabResults.Size = New System.Drawing.Size(833, 274)
        Me.tabResults.TabIndex = 1
        Me.tabResults.Text = "Results"
        Me.tabResults.UseVisualStyleBackColor = True
        Me.flxApptSchedule.AllowUserToAddRows = False
        Me.flxApptSchedule.AllowUserToDeleteRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxApptSchedule.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.flxApptSchedule.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxApptSchedule.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colJobPractice2, Me.colJobPatient, Me.colJobDOB, Me.colJobSex, Me.colJobSubscriber, Me.colJobProvider, Me.colJobDx, Me.colJobSourceANSI, Me.colJobReceiverANSI, Me.colJobSubscriberANSI, Me.colJobPatientANSI, Me.colJobCarrierAbbr, Me.colJobSTSE})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxApptSchedule.DefaultCellStyle = DataGridViewCellStyle11
        Me.flxApptSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxApptSchedule.Location = New System.Drawing.Point(3, 3)
        Me.flxApptSchedule.Name = "flxApptSchedule"
        Me.flxApptSchedule.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxApptSchedule.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.flxApptSchedule.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxApptSchedule.Size = New System.Drawing.Size(803, 243)
        Me.flxApptSchedule.TabIndex = 3
        '
        'colJobPractice2
        '
        Me.colJobPractice2.HeaderText = "Practice"
        Me.colJobPractice2.Name = "colJobPractice2"
        Me.colJobPractice2.ReadOnly = True
        '
        'colJobPatient
        '
        Me.colJobPatient.HeaderText = "Patient"
        Me.colJobPatient.Name = "colJobPatient"
        Me.colJobPatient.ReadOnly = True
        '
        'colJobDOB
        '
        Me.colJobDOB.HeaderText = "Date Of Birth"
        Me.colJobDOB.Name = "colJobDOB"
        Me.colJobDOB.ReadOnly = True
        '
        'colJobSex
        '
        Me.colJobSex.HeaderText = "Sex"
        Me.colJobSex.Name = "colJobSex"
        Me.colJobSex.ReadOnly = True
        '
        'colJobSubscriber
        '
        Me.colJobSubscriber.HeaderText = "Subscriber"
        Me.colJobSubscriber.Name = "colJobSubscriber"
        Me.colJobSubscriber.ReadOnly = True
        '
        'colJobProvider
        '
        Me.colJobProvider.HeaderText = "Provider"
        Me.colJobProvider.Name = "colJobProvider"
        Me.colJobProvider.ReadOnly = True
        '
        'colJobDx
        '
        Me.colJobDx.HeaderText = "Diagnosis"
        Me.colJobDx.Name = "colJobDx"
        Me.colJobDx.ReadOnly = True
        '
        'colJobSourceANSI
        '
        Me.colJobSourceANSI.HeaderText = "SourceANSI"
        Me.colJobSourceANSI.Name = "colJobSourceANSI"
        Me.colJobSourceANSI.ReadOnly = True
        Me.colJobSourceANSI.Visible = False
        '
        'colJobReceiverANSI
        '
        Me.colJobReceiverANSI.HeaderText = "ReceiverANSI"
        Me.colJobReceiverANSI.Name = "colJobReceiverANSI"
        Me.colJobReceiverANSI.ReadOnly = True
        Me.colJobReceiverANSI.Visible = False
        '
        'colJobSubscriberANSI
        '
        Me.colJobSubscriberANSI.HeaderText = "SubscriberANSI"
        Me.colJobSubscriberANSI.Name = "colJobSubscriberANSI"
        Me.colJobSubscriberANSI.ReadOnly = True
        Me.colJobSubscriberANSI.Visible = False
        '
        'colJobPatientANSI
        '
        Me.colJobPatientANSI.HeaderText = "PatientANSI"
        Me.colJobPatientANSI.Name = "colJobPatientANSI"
        Me.colJobPatientANSI.ReadOnly = True
        Me.colJobPatientANSI.Visible = False
        '
        'colJobCarrierAbbr
        '
        Me.colJobCarrierAbbr.HeaderText = "Carrier Abbreviation"
        Me.colJobCarrierAbbr.Name = "colJobCarrierAbbr"
        Me.colJobCarrierAbbr.ReadOnly = True
        Me.colJobCarrierAbbr.Visible = False
        '
        'colJobSTSE
        '
        Me.colJobSTSE.HeaderText = "STSE"
        Me.colJobSTSE.Name = "colJobSTSE"
        Me.colJobSTSE.ReadOnly = True
        Me.colJobSTSE.Visible = False
        '
        'tbrApptResults
        '
        Me.tbrApptResults.Dock = System.Windows.Forms.DockStyle.Right
        Me.tbrApptResults.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdDeleteRows})
        Me.tbrApptResults.Location = New System.Drawing.Point(806, 3)
        Me.tbrApptResults.Name = "tbrApptResults"
        Me.tbrApptResults.Size = New System.Drawing.Size(24, 243)
        Me.tbrApptResults.TabIndex = 5
        '
        'cmdDeleteRows
        '
        Me.cmdDeleteRows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdDeleteRows.Image = My.Resources.Resources.delete
        Me.cmdDeleteRows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDeleteRows.Name = "cmdDeleteRows"
        Me.cmdDeleteRows.Size = New System.Drawing.Size(21, 20)
        Me.cmdDeleteRows.Text = "Delete Patient From List"
        '
        'tbrSendNow
        '
        Me.tbrSendNow.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrSendNow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSendJob, Me.lblApptScheduleRowCount})
        Me.tbrSendNow.Location = New System.Drawing.Point(3, 246)
        Me.tbrSendNow.Name = "tbrSendNow"
        Me.tbrSendNow.Size = New System.Drawing.Size(827, 25)
        Me.tbrSendNow.TabIndex = 4
        Me.tbrSendNow.Text = "ToolStrip5"
        '
        'cmdSendJob
        '
        Me.cmdSendJob.Enabled = False
        Me.cmdSendJob.Image = My.Resources.Resources.send
        Me.cmdSendJob.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSendJob.Name = "cmdSendJob"
        Me.cmdSendJob.Size = New System.Drawing.Size(244, 22)
        Me.cmdSendJob.Text = "Send Eligibility Inquiry from this List Now"
        '
        'lblApptScheduleRowCount
        '
        Me.lblApptScheduleRowCount.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblApptScheduleRowCount.Name = "lblApptScheduleRowCount"
        Me.lblApptScheduleRowCount.Size = New System.Drawing.Size(139, 22)
        Me.lblApptScheduleRowCount.Text = "Patients Ready to Send: 0"
        '
        'tabPending
        '
        Me.tabPending.Controls.Add(Me.flxPendingResponse)
        Me.tabPending.Controls.Add(Me.MenuStrip1)
        Me.tabPending.Location = New System.Drawing.Point(4, 22)
        Me.tabPending.Name = "tabPending"
        Me.tabPending.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPending.Size = New System.Drawing.Size(847, 505)
        Me.tabPending.TabIndex = 5
        Me.tabPending.Text = "View Pending Requests"
        Me.tabPending.UseVisualStyleBackColor = True
        '
        'flxPendingResponse
        '
        Me.flxPendingResponse.AllowUserToAddRows = False
        Me.flxPendingResponse.AllowUserToDeleteRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxPendingResponse.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.flxPendingResponse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxPendingResponse.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPendingUID, Me.colPendingBatchID, Me.colPendingMethod, Me.colPendingCreatedBy, Me.colPendingCreatedFrom, Me.colPendingDateSent})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxPendingResponse.DefaultCellStyle = DataGridViewCellStyle14
        Me.flxPendingResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxPendingResponse.Location = New System.Drawing.Point(3, 27)
        Me.flxPendingResponse.Name = "flxPendingResponse"
        Me.flxPendingResponse.ReadOnly = True
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxPendingResponse.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.flxPendingResponse.RowHeadersVisible = False
        Me.flxPendingResponse.Size = New System.Drawing.Size(841, 475)
        Me.flxPendingResponse.TabIndex = 5
        '
        'colPendingUID
        '
        Me.colPendingUID.HeaderText = "UID"
        Me.colPendingUID.Name = "colPendingUID"
        Me.colPendingUID.ReadOnly = True
        Me.colPendingUID.Visible = False
        '
        'colPendingBatchID
        '
        Me.colPendingBatchID.HeaderText = "Batch ID"
        Me.colPendingBatchID.Name = "colPendingBatchID"
        Me.colPendingBatchID.ReadOnly = True
        Me.colPendingBatchID.Width = 75
        '
        'colPendingMethod
        '
        Me.colPendingMethod.HeaderText = "Method"
        Me.colPendingMethod.Name = "colPendingMethod"
        Me.colPendingMethod.ReadOnly = True
        Me.colPendingMethod.Width = 235
        '
        'colPendingCreatedBy
        '
        Me.colPendingCreatedBy.HeaderText = "Created By"
        Me.colPendingCreatedBy.Name = "colPendingCreatedBy"
        Me.colPendingCreatedBy.ReadOnly = True
        Me.colPendingCreatedBy.Width = 200
        '
        'colPendingCreatedFrom
        '
        Me.colPendingCreatedFrom.HeaderText = "Created from Computer Name"
        Me.colPendingCreatedFrom.Name = "colPendingCreatedFrom"
        Me.colPendingCreatedFrom.ReadOnly = True
        Me.colPendingCreatedFrom.Width = 200
        '
        'colPendingDateSent
        '
        Me.colPendingDateSent.HeaderText = "Date Sent"
        Me.colPendingDateSent.Name = "colPendingDateSent"
        Me.colPendingDateSent.ReadOnly = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCheckForResults, Me.mnuPendingLabel})
        Me.MenuStrip1.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(841, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuCheckForResults
        '
        Me.mnuCheckForResults.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuCheckForResults.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCheckForResults.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.mnuCheckForResults.Name = "mnuCheckForResults"
        Me.mnuCheckForResults.Size = New System.Drawing.Size(128, 20)
        Me.mnuCheckForResults.Text = "Check for Responses"
        '
        'mnuPendingLabel
        '
        Me.mnuPendingLabel.Name = "mnuPendingLabel"
        Me.mnuPendingLabel.Size = New System.Drawing.Size(626, 20)
        Me.mnuPendingLabel.Text = "The following eligibility requests have been sent, but not yet responded to. Chec" & _
            "k for new responses by clicking -->"
        '
        'tabResponses
        '
        Me.tabResponses.Controls.Add(Me.pnlCalendar)
        Me.tabResponses.Controls.Add(Me.flxResponses)
        Me.tabResponses.Controls.Add(Me.tbrResponses)
        Me.tabResponses.Location = New System.Drawing.Point(4, 22)
        Me.tabResponses.Name = "tabResponses"
        Me.tabResponses.Padding = New System.Windows.Forms.Padding(3)
        Me.tabResponses.Size = New System.Drawing.Size(847, 505)
        Me.tabResponses.TabIndex = 2
        Me.tabResponses.Text = "Response Reports"
        Me.tabResponses.UseVisualStyleBackColor = True
        '
        'pnlCalendar
        '
        Me.pnlCalendar.Controls.Add(Me.cal)
        Me.pnlCalendar.Location = New System.Drawing.Point(-1333, 28)
        Me.pnlCalendar.Name = "pnlCalendar"
        Me.pnlCalendar.Size = New System.Drawing.Size(227, 161)
        Me.pnlCalendar.TabIndex = 10
        '
        'cal
        '
        Me.cal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cal.Location = New System.Drawing.Point(0, 0)
        Me.cal.MaxDate = New Date(3000, 12, 31, 0, 0, 0, 0)
        Me.cal.MaxSelectionCount = 1
        Me.cal.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.cal.Name = "cal"
        Me.cal.TabIndex = 0
        Me.cal.TabStop = False
        '
        'flxResponses
        '
        Me.flxResponses.AllowUserToAddRows = False
        Me.flxResponses.AllowUserToDeleteRows = False
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxResponses.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.flxResponses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxResponses.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colResponseUID, Me.colResponseBatchID, Me.colMethod, Me.colSent, Me.colReceived, Me.colPracticeReceived, Me.colNumberSent, Me.colNumberEligible, Me.colNumberNotEligible, Me.colNumberOfErrors})
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxResponses.DefaultCellStyle = DataGridViewCellStyle17
        Me.flxResponses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxResponses.Location = New System.Drawing.Point(3, 28)
        Me.flxResponses.Name = "flxResponses"
        Me.flxResponses.ReadOnly = True
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxResponses.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.flxResponses.RowHeadersVisible = False
        Me.flxResponses.Size = New System.Drawing.Size(841, 474)
        Me.flxResponses.TabIndex = 3
        '
        'colResponseUID
        '
        Me.colResponseUID.HeaderText = "UID"
        Me.colResponseUID.Name = "colResponseUID"
        Me.colResponseUID.ReadOnly = True
        Me.colResponseUID.Visible = False
        '
        'colResponseBatchID
        '
        Me.colResponseBatchID.HeaderText = "Batch ID"
        Me.colResponseBatchID.Name = "colResponseBatchID"
        Me.colResponseBatchID.ReadOnly = True
        Me.colResponseBatchID.Width = 75
        '
        'colMethod
        '
        Me.colMethod.HeaderText = "Method"
        Me.colMethod.Name = "colMethod"
        Me.colMethod.ReadOnly = True
        Me.colMethod.Width = 50
        '
        'colSent
        '
        Me.colSent.HeaderText = "Sent"
        Me.colSent.Name = "colSent"
        Me.colSent.ReadOnly = True
        '
        'colReceived
        '
        Me.colReceived.HeaderText = "Received"
        Me.colReceived.Name = "colReceived"
        Me.colReceived.ReadOnly = True
        '
        'colPracticeReceived
        '
        Me.colPracticeReceived.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPracticeReceived.HeaderText = "Practice"
        Me.colPracticeReceived.Name = "colPracticeReceived"
        Me.colPracticeReceived.ReadOnly = True
        '
        'colNumberSent
        '
        Me.colNumberSent.HeaderText = "# Sent"
        Me.colNumberSent.Name = "colNumberSent"
        Me.colNumberSent.ReadOnly = True
        Me.colNumberSent.Width = 80
        '
        'colNumberEligible
        '
        Me.colNumberEligible.HeaderText = "# Eligibile"
        Me.colNumberEligible.Name = "colNumberEligible"
        Me.colNumberEligible.ReadOnly = True
        Me.colNumberEligible.Width = 80
        '
        'colNumberNotEligible
        '
        Me.colNumberNotEligible.HeaderText = "# Not Eligible"
        Me.colNumberNotEligible.Name = "colNumberNotEligible"
        Me.colNumberNotEligible.ReadOnly = True
        '
        'colNumberOfErrors
        '
        Me.colNumberOfErrors.HeaderText = "# of Errors"
        Me.colNumberOfErrors.Name = "colNumberOfErrors"
        Me.colNumberOfErrors.ReadOnly = True
        '
        'tbrResponses
        '
        Me.tbrResponses.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblShowing, Me.cboResponseDateOptions, Me.txtResponseDate1, Me.cmdPickDate1, Me.lblProcessedBetween, Me.txtResponseDate2, Me.cmdPickDate2, Me.ToolStripLabel1, Me.txtResponseContains, Me.cmdRefreshResponses})
        Me.tbrResponses.Location = New System.Drawing.Point(3, 3)
        Me.tbrResponses.Name = "tbrResponses"
        Me.tbrResponses.Size = New System.Drawing.Size(841, 25)
        Me.tbrResponses.TabIndex = 4
        Me.tbrResponses.Text = "Responses"
        '
        'lblShowing
        '
        Me.lblShowing.Name = "lblShowing"
        Me.lblShowing.Size = New System.Drawing.Size(94, 22)
        Me.lblShowing.Text = "Show Responses"
        '
        'cboResponseDateOptions
        '
        Me.cboResponseDateOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResponseDateOptions.Items.AddRange(New Object() {"Newer Than", "Processed On", "Processed Between"})
        Me.cboResponseDateOptions.Name = "cboResponseDateOptions"
        Me.cboResponseDateOptions.Size = New System.Drawing.Size(125, 25)
        '
        'txtResponseDate1
        '
        Me.txtResponseDate1.AutoSize = False
        Me.txtResponseDate1.MaxLength = 10
        Me.txtResponseDate1.Name = "txtResponseDate1"
        Me.txtResponseDate1.Size = New System.Drawing.Size(65, 25)
        '
        'cmdPickDate1
        '
        Me.cmdPickDate1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPickDate1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPickDate1.Image = My.Resources.Resources.calendar
        Me.cmdPickDate1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPickDate1.Name = "cmdPickDate1"
        Me.cmdPickDate1.Size = New System.Drawing.Size(23, 22)
        Me.cmdPickDate1.ToolTipText = "Select Date"
        '
        'lblProcessedBetween
        '
        Me.lblProcessedBetween.Name = "lblProcessedBetween"
        Me.lblProcessedBetween.Size = New System.Drawing.Size(27, 22)
        Me.lblProcessedBetween.Text = "and"
        '
        'txtResponseDate2
        '
        Me.txtResponseDate2.AutoSize = False
        Me.txtResponseDate2.MaxLength = 10
        Me.txtResponseDate2.Name = "txtResponseDate2"
        Me.txtResponseDate2.Size = New System.Drawing.Size(65, 25)
        '
        'cmdPickDate2
        '
        Me.cmdPickDate2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPickDate2.Image = My.Resources.Resources.calendar
        Me.cmdPickDate2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPickDate2.Name = "cmdPickDate2"
        Me.cmdPickDate2.Size = New System.Drawing.Size(23, 22)
        Me.cmdPickDate2.ToolTipText = "Select Date To"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(64, 22)
        Me.ToolStripLabel1.Text = "containing"
        '
        'txtResponseContains
        '
        Me.txtResponseContains.Name = "txtResponseContains"
        Me.txtResponseContains.Size = New System.Drawing.Size(100, 25)
        '
        'cmdRefreshResponses
        '
        Me.cmdRefreshResponses.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdRefreshResponses.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefreshResponses.Image = My.Resources.Resources.refresh16
        Me.cmdRefreshResponses.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefreshResponses.Name = "cmdRefreshResponses"
        Me.cmdRefreshResponses.Size = New System.Drawing.Size(23, 22)
        Me.cmdRefreshResponses.Text = "Query Responses"
        '
        'tabActivityLog
        '
        Me.tabActivityLog.Controls.Add(Me.flxLogs)
        Me.tabActivityLog.Controls.Add(Me.tbrActivityLog)
        Me.tabActivityLog.Location = New System.Drawing.Point(4, 22)
        Me.tabActivityLog.Name = "tabActivityLog"
        Me.tabActivityLog.Padding = New System.Windows.Forms.Padding(3)
        Me.tabActivityLog.Size = New System.Drawing.Size(847, 505)
        Me.tabActivityLog.TabIndex = 3
        Me.tabActivityLog.Text = "Activity Log"
        Me.tabActivityLog.UseVisualStyleBackColor = True
        '
        'flxLogs
        '
        Me.flxLogs.AllowUserToAddRows = False
        Me.flxLogs.AllowUserToDeleteRows = False
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxLogs.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.flxLogs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxLogs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLogBatchID, Me.colLogCreatedOn, Me.colLogCreatedBy, Me.colLogCPU, Me.colLogCreateMethod, Me.colLogFileName, Me.colLogCarrier, Me.colLogFileSent, Me.colLogFileDataLink, Me.colLogFileData})
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxLogs.DefaultCellStyle = DataGridViewCellStyle20
        Me.flxLogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxLogs.Location = New System.Drawing.Point(3, 28)
        Me.flxLogs.Name = "flxLogs"
        Me.flxLogs.ReadOnly = True
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxLogs.RowHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.flxLogs.RowHeadersWidth = 20
        Me.flxLogs.Size = New System.Drawing.Size(841, 474)
        Me.flxLogs.TabIndex = 3
        '
        'colLogBatchID
        '
        Me.colLogBatchID.HeaderText = "Batch ID"
        Me.colLogBatchID.Name = "colLogBatchID"
        Me.colLogBatchID.ReadOnly = True
        Me.colLogBatchID.Width = 75
        '
        'colLogCreatedOn
        '
        DataGridViewCellStyle22.Format = "d"
        DataGridViewCellStyle22.NullValue = Nothing
        Me.colLogCreatedOn.DefaultCellStyle = DataGridViewCellStyle22
        Me.colLogCreatedOn.HeaderText = "Created On"
        Me.colLogCreatedOn.Name = "colLogCreatedOn"
        Me.colLogCreatedOn.ReadOnly = True
        Me.colLogCreatedOn.Width = 90
        '
        'colLogCreatedBy
        '
        Me.colLogCreatedBy.HeaderText = "Created By"
        Me.colLogCreatedBy.Name = "colLogCreatedBy"
        Me.colLogCreatedBy.ReadOnly = True
        '
        'colLogCPU
        '
        Me.colLogCPU.HeaderText = "CPU Name"
        Me.colLogCPU.Name = "colLogCPU"
        Me.colLogCPU.ReadOnly = True
        '
        'colLogCreateMethod
        '
        Me.colLogCreateMethod.HeaderText = "A/M"
        Me.colLogCreateMethod.Name = "colLogCreateMethod"
        Me.colLogCreateMethod.ReadOnly = True
        Me.colLogCreateMethod.Width = 50
        '
        'colLogFileName
        '
        Me.colLogFileName.HeaderText = "File Name"
        Me.colLogFileName.Name = "colLogFileName"
        Me.colLogFileName.ReadOnly = True
        Me.colLogFileName.Width = 120
        '
        'colLogCarrier
        '
        Me.colLogCarrier.HeaderText = "Carrier"
        Me.colLogCarrier.Name = "colLogCarrier"
        Me.colLogCarrier.ReadOnly = True
        '
        'colLogFileSent
        '
        DataGridViewCellStyle23.Format = "d"
        Me.colLogFileSent.DefaultCellStyle = DataGridViewCellStyle23
        Me.colLogFileSent.HeaderText = "File Sent On"
        Me.colLogFileSent.Name = "colLogFileSent"
        Me.colLogFileSent.ReadOnly = True
        Me.colLogFileSent.Width = 90
        '
        'colLogFileDataLink
        '
        DataGridViewCellStyle24.NullValue = "File Data"
        Me.colLogFileDataLink.DefaultCellStyle = DataGridViewCellStyle24
        Me.colLogFileDataLink.HeaderText = "File Data"
        Me.colLogFileDataLink.Name = "colLogFileDataLink"
        Me.colLogFileDataLink.ReadOnly = True
        Me.colLogFileDataLink.Text = "File Data"
        Me.colLogFileDataLink.UseColumnTextForLinkValue = True
        '
        'colLogFileData
        '
        Me.colLogFileData.HeaderText = "File Data"
        Me.colLogFileData.Name = "colLogFileData"
        Me.colLogFileData.ReadOnly = True
        Me.colLogFileData.Visible = False
        '
        'tbrActivityLog
        '
        Me.tbrActivityLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.cboLogDateOptions, Me.txtLogDate1, Me.cmdLogDate1, Me.lblLogBetween, Me.txtLogDate2, Me.cmdLogDate2, Me.ToolStripLabel2, Me.txtLogSearch, Me.cmdRefreshLog})
        Me.tbrActivityLog.Location = New System.Drawing.Point(3, 3)
        Me.tbrActivityLog.Name = "tbrActivityLog"
        Me.tbrActivityLog.Size = New System.Drawing.Size(841, 25)
        Me.tbrActivityLog.TabIndex = 4
        Me.tbrActivityLog.Text = "ToolStrip4"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(79, 22)
        Me.ToolStripLabel4.Text = "Show Activity"
        '
        'cboLogDateOptions
        '
        Me.cboLogDateOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLogDateOptions.Items.AddRange(New Object() {"Newer Than", "Sent On", "Sent Between"})
        Me.cboLogDateOptions.Name = "cboLogDateOptions"
        Me.cboLogDateOptions.Size = New System.Drawing.Size(125, 25)
        '
        'txtLogDate1
        '
        Me.txtLogDate1.AutoSize = False
        Me.txtLogDate1.MaxLength = 10
        Me.txtLogDate1.Name = "txtLogDate1"
        Me.txtLogDate1.Size = New System.Drawing.Size(65, 25)
        '
        'cmdLogDate1
        '
        Me.cmdLogDate1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdLogDate1.Image = My.Resources.Resources.calendar
        Me.cmdLogDate1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLogDate1.Name = "cmdLogDate1"
        Me.cmdLogDate1.Size = New System.Drawing.Size(23, 22)
        Me.cmdLogDate1.ToolTipText = "Select Date To"
        '
        'lblLogBetween
        '
        Me.lblLogBetween.Name = "lblLogBetween"
        Me.lblLogBetween.Size = New System.Drawing.Size(27, 22)
        Me.lblLogBetween.Text = "and"
        '
        'txtLogDate2
        '
        Me.txtLogDate2.AutoSize = False
        Me.txtLogDate2.MaxLength = 10
        Me.txtLogDate2.Name = "txtLogDate2"
        Me.txtLogDate2.Size = New System.Drawing.Size(65, 25)
        '
        'cmdLogDate2
        '
        Me.cmdLogDate2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogDate2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdLogDate2.Image = My.Resources.Resources.calendar
        Me.cmdLogDate2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLogDate2.Name = "cmdLogDate2"
        Me.cmdLogDate2.Size = New System.Drawing.Size(23, 22)
        Me.cmdLogDate2.ToolTipText = "Select Date"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(66, 22)
        Me.ToolStripLabel2.Text = "Containing"
        '
        'txtLogSearch
        '
        Me.txtLogSearch.Name = "txtLogSearch"
        Me.txtLogSearch.Size = New System.Drawing.Size(100, 25)
        '
        'cmdRefreshLog
        '
        Me.cmdRefreshLog.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdRefreshLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefreshLog.Image = My.Resources.Resources.refresh16
        Me.cmdRefreshLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefreshLog.Name = "cmdRefreshLog"
        Me.cmdRefreshLog.Size = New System.Drawing.Size(23, 22)
        Me.cmdRefreshLog.Text = "Query Log"
        '
        'tabAgent
        '
        Me.tabAgent.Controls.Add(Me.splitSELRABEXAgent)
        Me.tabAgent.Location = New System.Drawing.Point(4, 22)
        Me.tabAgent.Name = "tabAgent"
        Me.tabAgent.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAgent.Size = New System.Drawing.Size(847, 505)
        Me.tabAgent.TabIndex = 6
        Me.tabAgent.Text = "SELRABEX Agent"
        Me.tabAgent.UseVisualStyleBackColor = True
        '
        'splitSELRABEXAgent
        '
        Me.splitSELRABEXAgent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitSELRABEXAgent.Location = New System.Drawing.Point(3, 3)
        Me.splitSELRABEXAgent.Name = "splitSELRABEXAgent"
        Me.splitSELRABEXAgent.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitSELRABEXAgent.Panel1
        '
        Me.splitSELRABEXAgent.Panel1.Controls.Add(Me.gbSELRABEXAgentSettings)
        Me.splitSELRABEXAgent.Panel1.Controls.Add(Me.lblWhatisSELRABEXAgent)
        '
        'splitSELRABEXAgent.Panel2
        '
        Me.splitSELRABEXAgent.Panel2.Controls.Add(Me.tabAgentTables)
        Me.splitSELRABEXAgent.Size = New System.Drawing.Size(841, 499)
        Me.splitSELRABEXAgent.SplitterDistance = 146
        Me.splitSELRABEXAgent.TabIndex = 0
        '
        'gbSELRABEXAgentSettings
        '
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.lblLogLevelDescription)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.cmdSaveAgentSettingsChanges)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.lblCPU)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.lblLastCheck)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.udLogLevel)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.Label54)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.Label55)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.Label58)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.Label59)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.Label57)
        Me.gbSELRABEXAgentSettings.Controls.Add(Me.udInterval)
        Me.gbSELRABEXAgentSettings.Location = New System.Drawing.Point(5, 59)
        Me.gbSELRABEXAgentSettings.Name = "gbSELRABEXAgentSettings"
        Me.gbSELRABEXAgentSettings.Size = New System.Drawing.Size(811, 79)
        Me.gbSELRABEXAgentSettings.TabIndex = 22
        Me.gbSELRABEXAgentSettings.TabStop = False
        Me.gbSELRABEXAgentSettings.Text = "SELRABEX Agent Settings"
        '
        'lblLogLevelDescription
        '
        Me.lblLogLevelDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblLogLevelDescription.Location = New System.Drawing.Point(421, 39)
        Me.lblLogLevelDescription.Name = "lblLogLevelDescription"
        Me.lblLogLevelDescription.Size = New System.Drawing.Size(227, 20)
        Me.lblLogLevelDescription.TabIndex = 21
        '
        'cmdSaveAgentSettingsChanges
        '
        Me.cmdSaveAgentSettingsChanges.Enabled = False
        Me.cmdSaveAgentSettingsChanges.Location = New System.Drawing.Point(649, 38)
        Me.cmdSaveAgentSettingsChanges.Name = "cmdSaveAgentSettingsChanges"
        Me.cmdSaveAgentSettingsChanges.Size = New System.Drawing.Size(156, 23)
        Me.cmdSaveAgentSettingsChanges.TabIndex = 14
        Me.cmdSaveAgentSettingsChanges.Text = "&Save Setting Changes"
        Me.cmdSaveAgentSettingsChanges.UseVisualStyleBackColor = True
        '
        'lblCPU
        '
        Me.lblCPU.BackColor = System.Drawing.Color.LightGray
        Me.lblCPU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCPU.Location = New System.Drawing.Point(134, 16)
        Me.lblCPU.Name = "lblCPU"
        Me.lblCPU.Size = New System.Drawing.Size(137, 22)
        Me.lblCPU.TabIndex = 19
        '
        'lblLastCheck
        '
        Me.lblLastCheck.BackColor = System.Drawing.Color.LightGray
        Me.lblLastCheck.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastCheck.Location = New System.Drawing.Point(377, 16)
        Me.lblLastCheck.Name = "lblLastCheck"
        Me.lblLastCheck.Size = New System.Drawing.Size(199, 22)
        Me.lblLastCheck.TabIndex = 18
        '
        'udLogLevel
        '
        Me.udLogLevel.Location = New System.Drawing.Point(376, 39)
        Me.udLogLevel.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.udLogLevel.Name = "udLogLevel"
        Me.udLogLevel.Size = New System.Drawing.Size(39, 20)
        Me.udLogLevel.TabIndex = 17
        Me.udLogLevel.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(228, 43)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(43, 13)
        Me.Label54.TabIndex = 20
        Me.Label54.Text = "minutes"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(296, 43)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(74, 13)
        Me.Label55.TabIndex = 15
        Me.Label55.Text = "Logging Level"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(16, 21)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(98, 13)
        Me.Label58.TabIndex = 11
        Me.Label58.Text = "Agent Running On:"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(296, 21)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(61, 13)
        Me.Label59.TabIndex = 13
        Me.Label59.Text = "Last Check"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(16, 41)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(112, 13)
        Me.Label57.TabIndex = 12
        Me.Label57.Text = "Check for Work Every"
        '
        'udInterval
        '
        Me.udInterval.Location = New System.Drawing.Point(134, 39)
        Me.udInterval.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.udInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udInterval.Name = "udInterval"
    End Sub

End Class
