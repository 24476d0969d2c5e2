Partial Class frmEligibility
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEligibility))
        Me.udInterval.Size = New System.Drawing.Size(88, 20)
        Me.udInterval.TabIndex = 16
        Me.udInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.lblWhatisSELRABEXAgent.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblWhatisSELRABEXAgent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWhatisSELRABEXAgent.Location = New System.Drawing.Point(5, 8)
        Me.lblWhatisSELRABEXAgent.Name = "lblWhatisSELRABEXAgent"
        Me.lblWhatisSELRABEXAgent.Size = New System.Drawing.Size(811, 49)
        Me.lblWhatisSELRABEXAgent.TabIndex = 0
        Me.lblWhatisSELRABEXAgent.Text = resources.GetString("lblWhatisSELRABEXAgent.Text")
        Me.lblWhatisSELRABEXAgent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabAgentTables
        '
        Me.tabAgentTables.Controls.Add(Me.tabAgentLog)
        Me.tabAgentTables.Controls.Add(Me.tabAgentJobs)
        Me.tabAgentTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabAgentTables.Location = New System.Drawing.Point(0, 0)
        Me.tabAgentTables.Name = "tabAgentTables"
        Me.tabAgentTables.SelectedIndex = 0
        Me.tabAgentTables.Size = New System.Drawing.Size(841, 349)
        Me.tabAgentTables.TabIndex = 0
        '
        'tabAgentLog
        '
        Me.tabAgentLog.Controls.Add(Me.flxAgentLog)
        Me.tabAgentLog.Controls.Add(Me.tbrAgentLog)
        Me.tabAgentLog.Location = New System.Drawing.Point(4, 22)
        Me.tabAgentLog.Name = "tabAgentLog"
        Me.tabAgentLog.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAgentLog.Size = New System.Drawing.Size(833, 323)
        Me.tabAgentLog.TabIndex = 0
        Me.tabAgentLog.Text = "Agent Log"
        Me.tabAgentLog.UseVisualStyleBackColor = True
        '
        'flxAgentLog
        '
        Me.flxAgentLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxAgentLog.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAgentLogDate, Me.colAgentLogCPU, Me.colAgentLogUser, Me.colAgentLogNote})
        Me.flxAgentLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxAgentLog.Location = New System.Drawing.Point(3, 28)
        Me.flxAgentLog.Name = "flxAgentLog"
        Me.flxAgentLog.ReadOnly = True
        Me.flxAgentLog.RowHeadersVisible = False
        Me.flxAgentLog.Size = New System.Drawing.Size(827, 292)
        Me.flxAgentLog.TabIndex = 2
        '
        'colAgentLogDate
        '
        Me.colAgentLogDate.HeaderText = "Date"
        Me.colAgentLogDate.Name = "colAgentLogDate"
        Me.colAgentLogDate.ReadOnly = True
        Me.colAgentLogDate.Width = 80
        '
        'colAgentLogCPU
        '
        Me.colAgentLogCPU.HeaderText = "CPU"
        Me.colAgentLogCPU.Name = "colAgentLogCPU"
        Me.colAgentLogCPU.ReadOnly = True
        Me.colAgentLogCPU.Width = 80
        '
        'colAgentLogUser
        '
        Me.colAgentLogUser.HeaderText = "User"
        Me.colAgentLogUser.Name = "colAgentLogUser"
        Me.colAgentLogUser.ReadOnly = True
        Me.colAgentLogUser.Width = 80
        '
        'colAgentLogNote
        '
        Me.colAgentLogNote.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colAgentLogNote.HeaderText = "Note"
        Me.colAgentLogNote.Name = "colAgentLogNote"
        Me.colAgentLogNote.ReadOnly = True
        '
        'tbrAgentLog
        '
        Me.tbrAgentLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRefreshAgentLog, Me.cboShowLast, Me.lblShowLast})
        Me.tbrAgentLog.Location = New System.Drawing.Point(3, 3)
        Me.tbrAgentLog.Name = "tbrAgentLog"
        Me.tbrAgentLog.Size = New System.Drawing.Size(827, 25)
        Me.tbrAgentLog.TabIndex = 0
        Me.tbrAgentLog.Text = "Agent Log"
        '
        'cmdRefreshAgentLog
        '
        Me.cmdRefreshAgentLog.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdRefreshAgentLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefreshAgentLog.Image = My.Resources.Resources.refresh16
        Me.cmdRefreshAgentLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefreshAgentLog.Name = "cmdRefreshAgentLog"
        Me.cmdRefreshAgentLog.Size = New System.Drawing.Size(23, 22)
        Me.cmdRefreshAgentLog.Text = "Refresh Agent Log"
        '
        'cboShowLast
        '
        Me.cboShowLast.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cboShowLast.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShowLast.Items.AddRange(New Object() {"Last 1 Day", "Last 7 Days", "Last 14 Days", "Last 30 Days", "Last 60 Days", "Last 90 Days"})
        Me.cboShowLast.Name = "cboShowLast"
        Me.cboShowLast.Size = New System.Drawing.Size(121, 25)
        '
        'lblShowLast
        '
        Me.lblShowLast.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblShowLast.Name = "lblShowLast"
        Me.lblShowLast.Size = New System.Drawing.Size(60, 22)
        Me.lblShowLast.Text = "Show Last"
        '
        'tabAgentJobs
        '
        Me.tabAgentJobs.Controls.Add(Me.flxAgentJobs)
        Me.tabAgentJobs.Controls.Add(Me.tbrAgentJobs)
        Me.tabAgentJobs.Location = New System.Drawing.Point(4, 22)
        Me.tabAgentJobs.Name = "tabAgentJobs"
        Me.tabAgentJobs.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAgentJobs.Size = New System.Drawing.Size(833, 323)
        Me.tabAgentJobs.TabIndex = 1
        Me.tabAgentJobs.Text = "Agent Jobs"
        Me.tabAgentJobs.UseVisualStyleBackColor = True
        '
        'flxAgentJobs
        '
        Me.flxAgentJobs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxAgentJobs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAgentJobUID, Me.colAgentJobType, Me.colAgentJobDatabase, Me.colAgentJobID, Me.colAgentJobLastRun, Me.colAgentJobNextRun})
        Me.flxAgentJobs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxAgentJobs.Location = New System.Drawing.Point(3, 28)
        Me.flxAgentJobs.Name = "flxAgentJobs"
        Me.flxAgentJobs.ReadOnly = True
        Me.flxAgentJobs.RowHeadersVisible = False
        Me.flxAgentJobs.Size = New System.Drawing.Size(827, 292)
        Me.flxAgentJobs.TabIndex = 1
        '
        'colAgentJobUID
        '
        Me.colAgentJobUID.HeaderText = "UID"
        Me.colAgentJobUID.Name = "colAgentJobUID"
        Me.colAgentJobUID.ReadOnly = True
        Me.colAgentJobUID.Visible = False
        '
        'colAgentJobType
        '
        Me.colAgentJobType.HeaderText = "Job Type"
        Me.colAgentJobType.Name = "colAgentJobType"
        Me.colAgentJobType.ReadOnly = True
        '
        'colAgentJobDatabase
        '
        Me.colAgentJobDatabase.HeaderText = "Database"
        Me.colAgentJobDatabase.Name = "colAgentJobDatabase"
        Me.colAgentJobDatabase.ReadOnly = True
        '
        'colAgentJobID
        '
        Me.colAgentJobID.HeaderText = "Job ID"
        Me.colAgentJobID.Name = "colAgentJobID"
        Me.colAgentJobID.ReadOnly = True
        '
        'colAgentJobLastRun
        '
        Me.colAgentJobLastRun.HeaderText = "Last Run"
        Me.colAgentJobLastRun.Name = "colAgentJobLastRun"
        Me.colAgentJobLastRun.ReadOnly = True
        '
        'colAgentJobNextRun
        '
        Me.colAgentJobNextRun.HeaderText = "Next Run"
        Me.colAgentJobNextRun.Name = "colAgentJobNextRun"
        Me.colAgentJobNextRun.ReadOnly = True
        '
        'tbrAgentJobs
        '
        Me.tbrAgentJobs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRefreshAgentJobs})
        Me.tbrAgentJobs.Location = New System.Drawing.Point(3, 3)
        Me.tbrAgentJobs.Name = "tbrAgentJobs"
        Me.tbrAgentJobs.Size = New System.Drawing.Size(827, 25)
        Me.tbrAgentJobs.TabIndex = 0
        Me.tbrAgentJobs.Text = "ToolStrip2"
        '
        'cmdRefreshAgentJobs
        '
        Me.cmdRefreshAgentJobs.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdRefreshAgentJobs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefreshAgentJobs.Image = My.Resources.Resources.refresh16
        Me.cmdRefreshAgentJobs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefreshAgentJobs.Name = "cmdRefreshAgentJobs"
        Me.cmdRefreshAgentJobs.Size = New System.Drawing.Size(23, 22)
        Me.cmdRefreshAgentJobs.Text = "Refresh Jobs Table"
        '
        'tmrAutoClose
        '
        Me.tmrAutoClose.Interval = 10000
        '
        'frmEligibility
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 531)
        Me.Controls.Add(Me.tabctrlEligibility)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEligibility"
        Me.Text = "Eligibility Verification"
        Me.tabIndividual.ResumeLayout(False)
        Me.splitRequests.Panel1.ResumeLayout(False)
        Me.splitRequests.Panel2.ResumeLayout(False)
        Me.splitRequests.Panel2.PerformLayout()
        Me.splitRequests.ResumeLayout(False)
        Me.gbINS.ResumeLayout(False)
        Me.gbINS.PerformLayout()
        Me.gbSubscriber.ResumeLayout(False)
        Me.gbSubscriber.PerformLayout()
        Me.gbProvider.ResumeLayout(False)
        Me.gbProvider.PerformLayout()
        Me.gbPatient.ResumeLayout(False)
        Me.gbPatient.PerformLayout()
        Me.gbMain.ResumeLayout(False)
        Me.gbMain.PerformLayout()
        CType(Me.picINS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPRV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSBR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.flxIndividuals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrRequests.ResumeLayout(False)
        Me.tbrRequests.PerformLayout()
        Me.tabctrlEligibility.ResumeLayout(False)
        Me.tabAppointments.ResumeLayout(False)
        Me.splitApptSchedule.Panel1.ResumeLayout(False)
        Me.splitApptSchedule.Panel2.ResumeLayout(False)
        Me.splitApptSchedule.ResumeLayout(False)
        Me.gbJobs.ResumeLayout(False)
        Me.gbJobs.PerformLayout()
        CType(Me.flxJobs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrJobs.ResumeLayout(False)
        Me.tbrJobs.PerformLayout()
        Me.tabsEligibilityByAppts.ResumeLayout(False)
        Me.tabFilters.ResumeLayout(False)
        Me.tabFilters.PerformLayout()
        Me.gbJobDetails.ResumeLayout(False)
        Me.gbJobDetails.PerformLayout()
        Me.gbJobSchedule.ResumeLayout(False)
        Me.gbJobSchedule.PerformLayout()
        CType(Me.udResultsLater, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrJobDetails.ResumeLayout(False)
        Me.tbrJobDetails.PerformLayout()
        Me.tabFilter.ResumeLayout(False)
        Me.gbFilterCriteria.ResumeLayout(False)
        Me.gbFilterCriteria.PerformLayout()
        Me.gbCPTCodes.ResumeLayout(False)
        CType(Me.flxCPT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDxCodes.ResumeLayout(False)
        CType(Me.flxDx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabResults.ResumeLayout(False)
        Me.tabResults.PerformLayout()
        CType(Me.flxApptSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrApptResults.ResumeLayout(False)
        Me.tbrApptResults.PerformLayout()
        Me.tbrSendNow.ResumeLayout(False)
        Me.tbrSendNow.PerformLayout()
        Me.tabPending.ResumeLayout(False)
        Me.tabPending.PerformLayout()
        CType(Me.flxPendingResponse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tabResponses.ResumeLayout(False)
        Me.tabResponses.PerformLayout()
        Me.pnlCalendar.ResumeLayout(False)
        CType(Me.flxResponses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrResponses.ResumeLayout(False)
        Me.tbrResponses.PerformLayout()
        Me.tabActivityLog.ResumeLayout(False)
        Me.tabActivityLog.PerformLayout()
        CType(Me.flxLogs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrActivityLog.ResumeLayout(False)
        Me.tbrActivityLog.PerformLayout()
        Me.tabAgent.ResumeLayout(False)
        Me.splitSELRABEXAgent.Panel1.ResumeLayout(False)
        Me.splitSELRABEXAgent.Panel2.ResumeLayout(False)
        Me.splitSELRABEXAgent.ResumeLayout(False)
        Me.gbSELRABEXAgentSettings.ResumeLayout(False)
        Me.gbSELRABEXAgentSettings.PerformLayout()
        CType(Me.udLogLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAgentTables.ResumeLayout(False)
        Me.tabAgentLog.ResumeLayout(False)
        Me.tabAgentLog.PerformLayout()
        CType(Me.flxAgentLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrAgentLog.ResumeLayout(False)
        Me.tbrAgentLog.PerformLayout()
        Me.tabAgentJobs.ResumeLayout(False)
        Me.tabAgentJobs.PerformLayout()
        CType(Me.flxAgentJobs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbrAgentJobs.ResumeLayout(False)
        Me.tbrAgentJobs.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
