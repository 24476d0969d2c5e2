Partial Class frmEligibility
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cboJobSpecialties.Items.AddRange(New Object() {"1 - Medical Care", "2 - Surgical", "3 - Consultation", "4 - Diagnostic X-Ray", "5 - Diagnostic Lab", "6 - Radiation Therapy", "7 - Anesthesia", "8 - Surgical Assistance", "9 - Other Medical", "10 - Blood Charges", "11 - Used Durable Medical Equipment", "12 - Durable Medical Equipment Purchase", "13 - Ambulatory Service Center Facility", "14 - Renal Supplies in the Home", "15 - Alternate Method Dialysis", "16 - Chronic Renal Disease (CRD) Equipment", "17 - Pre-Admission Testing", "18 - Durable Medical Equipment Rental", "19 - Pneumonia Vaccine", "20 - Second Surgical Opinion", "21 - Third Surgical Opinion", "22 - Social Work", "23 - Diagnostic Dental", "24 - Periodontics", "25 - Restorative", "26 - Endodontics", "27 - Maxillofacial Prosthetics", "28 - Adjunctive Dental Services", "30 - Health Benefit Plan Coverage", "32 - Plan Waiting Period", "33 - Chiropractic", "34 - Chiropractic Office Visits", "35 - Dental Care", "36 - Dental Crowns", "37 - Dental Accident", "38 - Orthodontics", "39 - Prosthodontics", "40 - Oral Surgery", "41 - Routine (Preventive) Dental", "42 - Home Health Care", "43 - Home Health Prescriptions", "44 - Home Health Visits", "45 - Hospice", "46 - Respite Care", "47 - Hospital", "48 - Hospital - Inpatient", "49 - Hospital - Room and Board", "50 - Hospital - Outpatient", "51 - Hospital - Emergency Accident", "52 - Hospital - Emergency Medical", "53 - Hospital - Ambulatory Surgical", "54 - Long Term Care", "55 - Major Medical", "56 - Medically Related Transportation", "57 - Air Transportation", "58 - Cabulance", "59 - Licensed Ambulance", "60 - General Benefits", "61 - In-vitro Fertilization", "62 - MRI/CAT Scan", "63 - Donor Procedures", "64 - Acupuncture", "65 - Newborn Care", "66 - Pathology", "67 - Smoking Cessation", "68 - Well Baby Care", "69 - Maternity", "70 - Transplants", "71 - Audiology Exam", "72 - Inhalation Therapy", "73 - Diagnostic Medical", "74 - Private Duty Nursing", "75 - Prosthetic Device", "76 - Dialysis", "77 - Otological Exam", "78 - Chemotherapy", "79 - Allergy Testing", "80 - Immunizations", "81 - Routine Physical", "82 - Family Planning", "83 - Infertility", "84 - Abortion", "85 - AIDS", "86 - Emergency Services", "87 - Cancer", "88 - Pharmacy", "89 - Free Standing Prescription Drug", "90 - Mail Order Prescription Drug", "91 - Brand Name Prescription Drug", "92 - Generic Prescription Drug", "93 - Podiatry", "94 - Podiatry - Office Visits", "95 - Podiatry - Nursing Home Visits", "96 - Professional (Physician)", "97 - Anesthesiologist", "98 - Professional (Physician) Visit - Office", "99 - Professional (Physician) Visit - Inpatient", "A0 - Professional (Physician) Visit - Outpatient", "A1 - Professional (Physician) Visit - Nursing Home", "A2 - Professional (Physician) Visit - Skilled Nursing Facility", "A3 - Professional (Physician) Visit - Home", "A4 - Psychiatric", "A5 - Psychiatric - Room and Board", "A6 - Psychotherapy", "A7 - Psychiatric - Inpatient", "A8 - Psychiatric - Outpatient", "A9 - Rehabilitation", "AA - Rehabilitation - Room and Board", "AB - Rehabilitation - Inpatient", "AC - Rehabilitation - Outpatient", "AD - Occupational Therapy", "AE - Physical Medicine", "AF - Speech Therapy", "AG - Skilled Nursing Care", "AH - Skilled Nursing Care - Room and Board", "AI - Substance Abuse", "AJ - Alcoholism", "AK - Drug Addiction", "AL - Vision (Optometry)", "AM - Frames", "AN - Routine Exam", "AO - Lenses", "AQ - Nonmedically Necessary Physical", "AR - Experimental Drug Therapy", "B1 - Burn Care", "B2 - Brand Name Prescription Drug - Formulary", "B3 - Brand Name Prescription Drug - Non-Formulary", "BA - Independent Medical Evaluation", "BB - Partial Hospitalization (Psychiatric)", "BC - Day Care (Psychiatric)", "BD - Cognitive Therapy", "BE - Massage Therapy", "BF - Pulmonary Rehabilitation", "BG - Cardiac Rehabilitation", "BH - Pediatric", "BI - Nursery", "BJ - Skin", "BK - Orthopedic", "BL - Cardiac", "BM - Lymphatic", "BN - Gastrointestinal", "BP - Endocrine", "BQ - Neurology", "BR - Eye", "BS - Invasive Procedures", "BT - Gynecological", "BU - Obstetrical", "BV - Obstetrical/Gynecological", "BW - Mail Order Prescription Drug: Brand Name", "BX - Mail Order Prescription Drug: Generic", "BY - Physician Visit - Office: Sick", "BZ - Physician Visit - Office: Well", "C1 - Coronary Care", "CA - Private Duty Nursing - Inpatient", "CB - Private Duty Nursing - Home", "CC - Surgical Benefits - Professional (Physician)", "CD - Surgical Benefits - Facility", "CE - Mental Health Provider - Inpatient", "CF - Mental Health Provider - Outpatient", "CG - Mental Health Facility - Inpatient", "CH - Mental Health Facility - Outpatient", "CI - Substance Abuse Facility - Inpatient", "CJ - Substance Abuse Facility - Outpatient", "CK - Screening X-ray", "CL - Screening laboratory", "CM - Mammogram, High Risk Patient", "CN - Mammogram, Low Risk Patient", "CO - Flu Vaccination", "CP - Eyewear and Eyewear Accessories", "CQ - Case Management", "DG - Dermatology", "DM - Durable Medical Equipment", "DS - Diabetic Supplies", "GF - Generic Prescription Drug - Formulary", "GN - Generic Prescription Drug - Non-Formulary", "GY - Allergy", "IC - Intensive Care", "MH - Mental Health", "NI - Neonatal Intensive Care", "ON - Oncology", "PT - Physical Therapy", "PU - Pulmonary", "RN - Renal", "RT - Residential Psychiatric Treatment", "TC - Transitional Care", "TN - Transitional Nursery Care", "UC - Urgent Care"})
        Me.cboJobSpecialties.Location = New System.Drawing.Point(73, 141)
        Me.cboJobSpecialties.Name = "cboJobSpecialties"
        Me.cboJobSpecialties.Size = New System.Drawing.Size(295, 21)
        Me.cboJobSpecialties.TabIndex = 212
        '
        'lblSpecialty
        '
        Me.lblSpecialty.AutoSize = True
        Me.lblSpecialty.Location = New System.Drawing.Point(9, 144)
        Me.lblSpecialty.Name = "lblSpecialty"
        Me.lblSpecialty.Size = New System.Drawing.Size(58, 13)
        Me.lblSpecialty.TabIndex = 210
        Me.lblSpecialty.Text = "Specialties"
        '
        'cboProvider
        '
        Me.cboProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProvider.FormattingEnabled = True
        Me.cboProvider.Items.AddRange(New Object() {"In Appointment", "In Chart"})
        Me.cboProvider.Location = New System.Drawing.Point(289, 69)
        Me.cboProvider.Name = "cboProvider"
        Me.cboProvider.Size = New System.Drawing.Size(108, 21)
        Me.cboProvider.TabIndex = 208
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(236, 73)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(46, 13)
        Me.Label56.TabIndex = 207
        Me.Label56.Text = "Provider"
        '
        'cboJobWhen
        '
        Me.cboJobWhen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJobWhen.FormattingEnabled = True
        Me.cboJobWhen.Items.AddRange(New Object() {"Today's Appointments", "Tomorrow's Appointments", "Appointments in 2 days", "Appointments in 3 days", "Appointments for all of this week", "Appointments for all of next week"})
        Me.cboJobWhen.Location = New System.Drawing.Point(73, 95)
        Me.cboJobWhen.Name = "cboJobWhen"
        Me.cboJobWhen.Size = New System.Drawing.Size(324, 21)
        Me.cboJobWhen.TabIndex = 206
        '
        'lblJobID
        '
        Me.lblJobID.AutoSize = True
        Me.lblJobID.Location = New System.Drawing.Point(10, 19)
        Me.lblJobID.Name = "lblJobID"
        Me.lblJobID.Size = New System.Drawing.Size(0, 13)
        Me.lblJobID.TabIndex = 205
        Me.lblJobID.Visible = False
        '
        'txtJobName
        '
        Me.txtJobName.Location = New System.Drawing.Point(73, 18)
        Me.txtJobName.Name = "txtJobName"
        Me.txtJobName.Size = New System.Drawing.Size(324, 20)
        Me.txtJobName.TabIndex = 200
        '
        'lblJobName
        '
        Me.lblJobName.AutoSize = True
        Me.lblJobName.Location = New System.Drawing.Point(12, 18)
        Me.lblJobName.Name = "lblJobName"
        Me.lblJobName.Size = New System.Drawing.Size(55, 13)
        Me.lblJobName.TabIndex = 199
        Me.lblJobName.Text = "Job Name"
        '
        'ckJobIgnorePatients
        '
        Me.ckJobIgnorePatients.AutoSize = True
        Me.ckJobIgnorePatients.Location = New System.Drawing.Point(73, 121)
        Me.ckJobIgnorePatients.Name = "ckJobIgnorePatients"
        Me.ckJobIgnorePatients.Size = New System.Drawing.Size(255, 17)
        Me.ckJobIgnorePatients.TabIndex = 194
        Me.ckJobIgnorePatients.Text = "Ignore patients who have already been checked"
        Me.ckJobIgnorePatients.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(16, 99)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(51, 13)
        Me.Label30.TabIndex = 189
        Me.Label30.Text = "Appt Day"
        '
        'cboJobResource
        '
        Me.cboJobResource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJobResource.FormattingEnabled = True
        Me.cboJobResource.Location = New System.Drawing.Point(73, 70)
        Me.cboJobResource.Name = "cboJobResource"
        Me.cboJobResource.Size = New System.Drawing.Size(157, 21)
        Me.cboJobResource.TabIndex = 187
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(14, 73)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(53, 13)
        Me.Label44.TabIndex = 108
        Me.Label44.Text = "Resource"
        '
        'cboJobPractice
        '
        Me.cboJobPractice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJobPractice.FormattingEnabled = True
        Me.cboJobPractice.Location = New System.Drawing.Point(73, 43)
        Me.cboJobPractice.Name = "cboJobPractice"
        Me.cboJobPractice.Size = New System.Drawing.Size(324, 21)
        Me.cboJobPractice.TabIndex = 0
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(12, 46)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 13)
        Me.Label45.TabIndex = 106
        Me.Label45.Text = "Practice"
        '
        'gbJobSchedule
        '
        Me.gbJobSchedule.Controls.Add(Me.Label53)
        Me.gbJobSchedule.Controls.Add(Me.udResultsLater)
        Me.gbJobSchedule.Controls.Add(Me.Label52)
        Me.gbJobSchedule.Controls.Add(Me.cboJobSchedule)
        Me.gbJobSchedule.Controls.Add(Me.Label42)
        Me.gbJobSchedule.Controls.Add(Me.tmJobScheduledFor)
        Me.gbJobSchedule.Controls.Add(Me.ckJobScheduleSun)
        Me.gbJobSchedule.Controls.Add(Me.ckJobScheduleFri)
        Me.gbJobSchedule.Controls.Add(Me.ckJobScheduleSat)
        Me.gbJobSchedule.Controls.Add(Me.ckJobScheduleThu)
        Me.gbJobSchedule.Controls.Add(Me.ckJobScheduleWed)
        Me.gbJobSchedule.Controls.Add(Me.ckJobScheduleTue)
        Me.gbJobSchedule.Controls.Add(Me.ckJobScheduleMon)
        Me.gbJobSchedule.Controls.Add(Me.lblJobScheduleDays)
        Me.gbJobSchedule.Location = New System.Drawing.Point(415, 6)
        Me.gbJobSchedule.Name = "gbJobSchedule"
        Me.gbJobSchedule.Size = New System.Drawing.Size(411, 237)
        Me.gbJobSchedule.TabIndex = 200
        Me.gbJobSchedule.TabStop = False
        Me.gbJobSchedule.Text = "Scheduling Options"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(339, 23)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(51, 13)
        Me.Label53.TabIndex = 178
        Me.Label53.Text = "hour later"
        '
        'udResultsLater
        '
        Me.udResultsLater.Location = New System.Drawing.Point(303, 20)
        Me.udResultsLater.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.udResultsLater.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udResultsLater.Name = "udResultsLater"
        Me.udResultsLater.Size = New System.Drawing.Size(30, 20)
        Me.udResultsLater.TabIndex = 177
        Me.udResultsLater.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(263, 22)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(37, 13)
        Me.Label52.TabIndex = 176
        Me.Label52.Text = "results"
        '
        'cboJobSchedule
        '
        Me.cboJobSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJobSchedule.FormattingEnabled = True
        Me.cboJobSchedule.Items.AddRange(New Object() {"Do Not Schedule", "Run Daily", "Run Weekly"})
        Me.cboJobSchedule.Location = New System.Drawing.Point(17, 19)
        Me.cboJobSchedule.Name = "cboJobSchedule"
        Me.cboJobSchedule.Size = New System.Drawing.Size(137, 21)
        Me.cboJobSchedule.TabIndex = 175
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(159, 22)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(16, 13)
        Me.Label42.TabIndex = 174
        Me.Label42.Text = "at"
        '
        'tmJobScheduledFor
        '
        Me.tmJobScheduledFor.CustomFormat = "h:mm tt"
        Me.tmJobScheduledFor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tmJobScheduledFor.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.tmJobScheduledFor.Location = New System.Drawing.Point(179, 19)
        Me.tmJobScheduledFor.Name = "tmJobScheduledFor"
        Me.tmJobScheduledFor.ShowUpDown = True
        Me.tmJobScheduledFor.Size = New System.Drawing.Size(76, 20)
        Me.tmJobScheduledFor.TabIndex = 173
        '
        'ckJobScheduleSun
        '
        Me.ckJobScheduleSun.AutoSize = True
        Me.ckJobScheduleSun.Location = New System.Drawing.Point(350, 58)
        Me.ckJobScheduleSun.Name = "ckJobScheduleSun"
        Me.ckJobScheduleSun.Size = New System.Drawing.Size(45, 17)
        Me.ckJobScheduleSun.TabIndex = 10
        Me.ckJobScheduleSun.Text = "Sun"
        Me.ckJobScheduleSun.UseVisualStyleBackColor = True
        '
        'ckJobScheduleFri
        '
        Me.ckJobScheduleFri.AutoSize = True
        Me.ckJobScheduleFri.Location = New System.Drawing.Point(266, 58)
        Me.ckJobScheduleFri.Name = "ckJobScheduleFri"
        Me.ckJobScheduleFri.Size = New System.Drawing.Size(37, 17)
        Me.ckJobScheduleFri.TabIndex = 9
        Me.ckJobScheduleFri.Text = "Fri"
        Me.ckJobScheduleFri.UseVisualStyleBackColor = True
        '
        'ckJobScheduleSat
        '
        Me.ckJobScheduleSat.AutoSize = True
        Me.ckJobScheduleSat.Location = New System.Drawing.Point(309, 58)
        Me.ckJobScheduleSat.Name = "ckJobScheduleSat"
        Me.ckJobScheduleSat.Size = New System.Drawing.Size(42, 17)
        Me.ckJobScheduleSat.TabIndex = 8
        Me.ckJobScheduleSat.Text = "Sat"
        Me.ckJobScheduleSat.UseVisualStyleBackColor = True
        '
        'ckJobScheduleThu
        '
        Me.ckJobScheduleThu.AutoSize = True
        Me.ckJobScheduleThu.Location = New System.Drawing.Point(215, 58)
        Me.ckJobScheduleThu.Name = "ckJobScheduleThu"
        Me.ckJobScheduleThu.Size = New System.Drawing.Size(45, 17)
        Me.ckJobScheduleThu.TabIndex = 7
        Me.ckJobScheduleThu.Text = "Thu"
        Me.ckJobScheduleThu.UseVisualStyleBackColor = True
        '
        'ckJobScheduleWed
        '
        Me.ckJobScheduleWed.AutoSize = True
        Me.ckJobScheduleWed.Location = New System.Drawing.Point(160, 59)
        Me.ckJobScheduleWed.Name = "ckJobScheduleWed"
        Me.ckJobScheduleWed.Size = New System.Drawing.Size(49, 17)
        Me.ckJobScheduleWed.TabIndex = 6
        Me.ckJobScheduleWed.Text = "Wed"
        Me.ckJobScheduleWed.UseVisualStyleBackColor = True
        '
        'ckJobScheduleTue
        '
        Me.ckJobScheduleTue.AutoSize = True
        Me.ckJobScheduleTue.Location = New System.Drawing.Point(109, 58)
        Me.ckJobScheduleTue.Name = "ckJobScheduleTue"
        Me.ckJobScheduleTue.Size = New System.Drawing.Size(45, 17)
        Me.ckJobScheduleTue.TabIndex = 5
        Me.ckJobScheduleTue.Text = "Tue"
        Me.ckJobScheduleTue.UseVisualStyleBackColor = True
        '
        'ckJobScheduleMon
        '
        Me.ckJobScheduleMon.AutoSize = True
        Me.ckJobScheduleMon.Location = New System.Drawing.Point(56, 58)
        Me.ckJobScheduleMon.Name = "ckJobScheduleMon"
        Me.ckJobScheduleMon.Size = New System.Drawing.Size(47, 17)
        Me.ckJobScheduleMon.TabIndex = 4
        Me.ckJobScheduleMon.Text = "Mon"
        Me.ckJobScheduleMon.UseVisualStyleBackColor = True
        '
        'lblJobScheduleDays
        '
        Me.lblJobScheduleDays.AutoSize = True
        Me.lblJobScheduleDays.Location = New System.Drawing.Point(13, 59)
        Me.lblJobScheduleDays.Name = "lblJobScheduleDays"
        Me.lblJobScheduleDays.Size = New System.Drawing.Size(31, 13)
        Me.lblJobScheduleDays.TabIndex = 3
        Me.lblJobScheduleDays.Text = "Days"
        '
        'tbrJobDetails
        '
        Me.tbrJobDetails.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrJobDetails.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdJobRunNow, Me.cmdJobSave, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.cmdJobCopy})
        Me.tbrJobDetails.Location = New System.Drawing.Point(3, 246)
        Me.tbrJobDetails.Name = "tbrJobDetails"
        Me.tbrJobDetails.Size = New System.Drawing.Size(827, 25)
        Me.tbrJobDetails.TabIndex = 201
        Me.tbrJobDetails.Text = "ToolStrip3"
        '
        'cmdJobRunNow
        '
        Me.cmdJobRunNow.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdJobRunNow.Image = My.Resources.Resources.refresh16
        Me.cmdJobRunNow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdJobRunNow.Name = "cmdJobRunNow"
        Me.cmdJobRunNow.Size = New System.Drawing.Size(76, 22)
        Me.cmdJobRunNow.Text = "&Run Now"
        '
        'cmdJobSave
        '
        Me.cmdJobSave.Image = My.Resources.Resources.Save
        Me.cmdJobSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdJobSave.Name = "cmdJobSave"
        Me.cmdJobSave.Size = New System.Drawing.Size(51, 22)
        Me.cmdJobSave.Text = "&Save"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'cmdJobCopy
        '
        Me.cmdJobCopy.Image = My.Resources.Resources.Save
        Me.cmdJobCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdJobCopy.Name = "cmdJobCopy"
        Me.cmdJobCopy.Size = New System.Drawing.Size(55, 22)
        Me.cmdJobCopy.Text = "&Copy"
        '
        'tabFilter
        '
        Me.tabFilter.Controls.Add(Me.gbFilterCriteria)
        Me.tabFilter.Location = New System.Drawing.Point(4, 22)
        Me.tabFilter.Name = "tabFilter"
        Me.tabFilter.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFilter.Size = New System.Drawing.Size(833, 274)
        Me.tabFilter.TabIndex = 3
        Me.tabFilter.Text = "Filter Criteria"
        Me.tabFilter.UseVisualStyleBackColor = True
        '
        'gbFilterCriteria
        '
        Me.gbFilterCriteria.Controls.Add(Me.gbCPTCodes)
        Me.gbFilterCriteria.Controls.Add(Me.Label51)
        Me.gbFilterCriteria.Controls.Add(Me.gbDxCodes)
        Me.gbFilterCriteria.Controls.Add(Me.Label50)
        Me.gbFilterCriteria.Controls.Add(Me.Label49)
        Me.gbFilterCriteria.Controls.Add(Me.Label48)
        Me.gbFilterCriteria.Controls.Add(Me.Label47)
        Me.gbFilterCriteria.Controls.Add(Me.Label46)
        Me.gbFilterCriteria.Controls.Add(Me.txtDLSTo)
        Me.gbFilterCriteria.Controls.Add(Me.txtDLSFrom)
        Me.gbFilterCriteria.Controls.Add(Me.Label43)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupInsuranceCategory2)
        Me.gbFilterCriteria.Controls.Add(Me.txtInsCategoryTo)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupInsuranceCategory1)
        Me.gbFilterCriteria.Controls.Add(Me.txtInsCategoryFrom)
        Me.gbFilterCriteria.Controls.Add(Me.Label34)
        Me.gbFilterCriteria.Controls.Add(Me.txtAgeTo)
        Me.gbFilterCriteria.Controls.Add(Me.txtAgeFrom)
        Me.gbFilterCriteria.Controls.Add(Me.Label32)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupProvider2)
        Me.gbFilterCriteria.Controls.Add(Me.txtProviderTo)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupProvider1)
        Me.gbFilterCriteria.Controls.Add(Me.txtProviderFrom)
        Me.gbFilterCriteria.Controls.Add(Me.Label31)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupPtCode2)
        Me.gbFilterCriteria.Controls.Add(Me.txtPtCodeTo)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupSecondaryInsurance2)
        Me.gbFilterCriteria.Controls.Add(Me.txtSecondaryInsTo)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupPrimaryInsurance2)
        Me.gbFilterCriteria.Controls.Add(Me.txtPrimaryInsuranceTo)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupPatientType2)
        Me.gbFilterCriteria.Controls.Add(Me.txtPtTypeTo)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupPtCode1)
        Me.gbFilterCriteria.Controls.Add(Me.txtPTCodeFrom)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupSecondaryInsurance1)
        Me.gbFilterCriteria.Controls.Add(Me.txtSecondaryInsFrom)
        Me.gbFilterCriteria.Controls.Add(Me.Label12)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupPrimaryInsurance1)
        Me.gbFilterCriteria.Controls.Add(Me.txtPrimaryInsuranceFrom)
        Me.gbFilterCriteria.Controls.Add(Me.Label13)
        Me.gbFilterCriteria.Controls.Add(Me.cmdLookupPatientType1)
        Me.gbFilterCriteria.Controls.Add(Me.txtPtTypeFrom)
        Me.gbFilterCriteria.Controls.Add(Me.Label14)
        Me.gbFilterCriteria.Controls.Add(Me.Label18)
        Me.gbFilterCriteria.Location = New System.Drawing.Point(6, 6)
        Me.gbFilterCriteria.Name = "gbFilterCriteria"
        Me.gbFilterCriteria.Size = New System.Drawing.Size(823, 262)
        Me.gbFilterCriteria.TabIndex = 202
        Me.gbFilterCriteria.TabStop = False
        Me.gbFilterCriteria.Text = "Filter Criteria"
        '
        'gbCPTCodes
        '
        Me.gbCPTCodes.Controls.Add(Me.flxCPT)
        Me.gbCPTCodes.Location = New System.Drawing.Point(398, 130)
        Me.gbCPTCodes.Name = "gbCPTCodes"
        Me.gbCPTCodes.Size = New System.Drawing.Size(407, 126)
        Me.gbCPTCodes.TabIndex = 1
        Me.gbCPTCodes.TabStop = False
        Me.gbCPTCodes.Text = "Procedure Codes"
        '
        'flxCPT
        '
        Me.flxCPT.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxCPT.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.flxCPT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxCPT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCPTUID, Me.colCPTCode, Me.colCPTM1, Me.colCPTM2, Me.colCPTDelete})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxCPT.DefaultCellStyle = DataGridViewCellStyle2
        Me.flxCPT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxCPT.Location = New System.Drawing.Point(3, 16)
        Me.flxCPT.Name = "flxCPT"
        Me.flxCPT.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxCPT.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.flxCPT.RowHeadersVisible = False
        Me.flxCPT.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxCPT.Size = New System.Drawing.Size(401, 107)
        Me.flxCPT.TabIndex = 2
        '
        'colCPTUID
        '
        Me.colCPTUID.HeaderText = "UID"
        Me.colCPTUID.Name = "colCPTUID"
        Me.colCPTUID.ReadOnly = True
        Me.colCPTUID.Visible = False
        '
        'colCPTCode
        '
        Me.colCPTCode.HeaderText = "Procedure Code"
        Me.colCPTCode.Name = "colCPTCode"
        Me.colCPTCode.ReadOnly = True
        Me.colCPTCode.Width = 150
        '
        'colCPTM1
        '
        Me.colCPTM1.HeaderText = "M1"
        Me.colCPTM1.Name = "colCPTM1"
        Me.colCPTM1.ReadOnly = True
        Me.colCPTM1.Width = 35
        '
        'colCPTM2
        '
        Me.colCPTM2.HeaderText = "M2"
        Me.colCPTM2.Name = "colCPTM2"
        Me.colCPTM2.ReadOnly = True
        Me.colCPTM2.Width = 35
        '
        'colCPTDelete
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.NullValue = "Delete"
        Me.colCPTDelete.DefaultCellStyle = DataGridViewCellStyle4
        Me.colCPTDelete.HeaderText = "Delete"
        Me.colCPTDelete.Name = "colCPTDelete"
        Me.colCPTDelete.ReadOnly = True
        Me.colCPTDelete.UseColumnTextForButtonValue = True
        Me.colCPTDelete.Width = 50
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(243, 156)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(16, 13)
        Me.Label51.TabIndex = 225
        Me.Label51.Text = " - "
        '
        'gbDxCodes
        '
        Me.gbDxCodes.Controls.Add(Me.flxDx)
        Me.gbDxCodes.Location = New System.Drawing.Point(396, 10)
        Me.gbDxCodes.Name = "gbDxCodes"
        Me.gbDxCodes.Size = New System.Drawing.Size(410, 117)
        Me.gbDxCodes.TabIndex = 2
        Me.gbDxCodes.TabStop = False
        Me.gbDxCodes.Text = "Diagnosis Codes"
        '
        'flxDx
        '
        Me.flxDx.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxDx.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.flxDx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxDx.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDxUID, Me.colDxCode, Me.colDxDelete})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxDx.DefaultCellStyle = DataGridViewCellStyle6
        Me.flxDx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxDx.Location = New System.Drawing.Point(3, 16)
        Me.flxDx.Name = "flxDx"
        Me.flxDx.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxDx.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.flxDx.RowHeadersVisible = False
        Me.flxDx.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxDx.Size = New System.Drawing.Size(404, 98)
        Me.flxDx.TabIndex = 2
        '
        'colDxUID
        '
        Me.colDxUID.HeaderText = "UID"
        Me.colDxUID.Name = "colDxUID"
        Me.colDxUID.ReadOnly = True
        Me.colDxUID.Visible = False
        '
        'colDxCode
        '
        Me.colDxCode.HeaderText = "Diagnosis Code"
        Me.colDxCode.Name = "colDxCode"
        Me.colDxCode.ReadOnly = True
        Me.colDxCode.Width = 200
        '
        'colDxDelete
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.NullValue = "Delete"
        Me.colDxDelete.DefaultCellStyle = DataGridViewCellStyle8
        Me.colDxDelete.HeaderText = "Delete"
        Me.colDxDelete.Name = "colDxDelete"
        Me.colDxDelete.ReadOnly = True
        Me.colDxDelete.Width = 50
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(243, 127)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(16, 13)
        Me.Label50.TabIndex = 224
        Me.Label50.Text = " - "
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(244, 102)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(16, 13)
        Me.Label49.TabIndex = 223
        Me.Label49.Text = " - "
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(244, 74)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(16, 13)
        Me.Label48.TabIndex = 222
        Me.Label48.Text = " - "
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(244, 48)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(16, 13)
        Me.Label47.TabIndex = 221
        Me.Label47.Text = " - "
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(244, 23)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(16, 13)
        Me.Label46.TabIndex = 220
        Me.Label46.Text = " - "
        '
        'txtDLSTo
        '
        Me.txtDLSTo.Location = New System.Drawing.Point(265, 205)
        Me.txtDLSTo.Mask = "00/00/0000"
        Me.txtDLSTo.Name = "txtDLSTo"
        Me.txtDLSTo.Size = New System.Drawing.Size(89, 20)
        Me.txtDLSTo.TabIndex = 197
        Me.txtDLSTo.ValidatingType = GetType(Date)
        '
        'txtDLSFrom
        '
        Me.txtDLSFrom.Location = New System.Drawing.Point(131, 205)
        Me.txtDLSFrom.Mask = "00/00/0000"
        Me.txtDLSFrom.Name = "txtDLSFrom"
        Me.txtDLSFrom.Size = New System.Drawing.Size(87, 20)
        Me.txtDLSFrom.TabIndex = 196
        Me.txtDLSFrom.ValidatingType = GetType(Date)
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(13, 208)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(81, 13)
        Me.Label43.TabIndex = 217
        Me.Label43.Text = "Date Last Seen"
        '
        'cmdLookupInsuranceCategory2
        '
        Me.cmdLookupInsuranceCategory2.Location = New System.Drawing.Point(351, 125)
        Me.cmdLookupInsuranceCategory2.Name = "cmdLookupInsuranceCategory2"
        Me.cmdLookupInsuranceCategory2.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupInsuranceCategory2.TabIndex = 215
        Me.cmdLookupInsuranceCategory2.TabStop = False
        Me.cmdLookupInsuranceCategory2.Text = "..."
        Me.cmdLookupInsuranceCategory2.UseVisualStyleBackColor = True
        '
        'txtInsCategoryTo
        '
        Me.txtInsCategoryTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtInsCategoryTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtInsCategoryTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInsCategoryTo.Location = New System.Drawing.Point(265, 125)
        Me.txtInsCategoryTo.MaxLength = 10
        Me.txtInsCategoryTo.Name = "txtInsCategoryTo"
        Me.txtInsCategoryTo.Size = New System.Drawing.Size(88, 20)
        Me.txtInsCategoryTo.TabIndex = 191
        '
        'cmdLookupInsuranceCategory1
        '
        Me.cmdLookupInsuranceCategory1.Location = New System.Drawing.Point(215, 124)
        Me.cmdLookupInsuranceCategory1.Name = "cmdLookupInsuranceCategory1"
        Me.cmdLookupInsuranceCategory1.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupInsuranceCategory1.TabIndex = 213
        Me.cmdLookupInsuranceCategory1.TabStop = False
        Me.cmdLookupInsuranceCategory1.Text = "..."
        Me.cmdLookupInsuranceCategory1.UseVisualStyleBackColor = True
        '
        'txtInsCategoryFrom
        '
        Me.txtInsCategoryFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtInsCategoryFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtInsCategoryFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInsCategoryFrom.Location = New System.Drawing.Point(129, 124)
        Me.txtInsCategoryFrom.MaxLength = 10
        Me.txtInsCategoryFrom.Name = "txtInsCategoryFrom"
        Me.txtInsCategoryFrom.Size = New System.Drawing.Size(88, 20)
        Me.txtInsCategoryFrom.TabIndex = 190
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(12, 128)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(99, 13)
        Me.Label34.TabIndex = 212
        Me.Label34.Text = "Insurance Category"
        '
        'txtAgeTo
        '
        Me.txtAgeTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtAgeTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtAgeTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAgeTo.Location = New System.Drawing.Point(265, 179)
        Me.txtAgeTo.MaxLength = 3
        Me.txtAgeTo.Name = "txtAgeTo"
        Me.txtAgeTo.Size = New System.Drawing.Size(88, 20)
        Me.txtAgeTo.TabIndex = 195
        '
        'txtAgeFrom
        '
        Me.txtAgeFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtAgeFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtAgeFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAgeFrom.Location = New System.Drawing.Point(129, 178)
        Me.txtAgeFrom.MaxLength = 3
        Me.txtAgeFrom.Name = "txtAgeFrom"
        Me.txtAgeFrom.Size = New System.Drawing.Size(88, 20)
        Me.txtAgeFrom.TabIndex = 194
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(12, 182)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(62, 13)
        Me.Label32.TabIndex = 208
        Me.Label32.Text = "Patient Age"
        '
        'cmdLookupProvider2
        '
        Me.cmdLookupProvider2.Location = New System.Drawing.Point(351, 152)
        Me.cmdLookupProvider2.Name = "cmdLookupProvider2"
        Me.cmdLookupProvider2.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupProvider2.TabIndex = 206
        Me.cmdLookupProvider2.TabStop = False
        Me.cmdLookupProvider2.Text = "..."
        Me.cmdLookupProvider2.UseVisualStyleBackColor = True
        '
        'txtProviderTo
        '
        Me.txtProviderTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtProviderTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtProviderTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProviderTo.Location = New System.Drawing.Point(265, 152)
        Me.txtProviderTo.MaxLength = 10
        Me.txtProviderTo.Name = "txtProviderTo"
        Me.txtProviderTo.Size = New System.Drawing.Size(88, 20)
        Me.txtProviderTo.TabIndex = 193
        '
        'cmdLookupProvider1
        '
        Me.cmdLookupProvider1.Location = New System.Drawing.Point(215, 152)
        Me.cmdLookupProvider1.Name = "cmdLookupProvider1"
        Me.cmdLookupProvider1.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupProvider1.TabIndex = 204
        Me.cmdLookupProvider1.TabStop = False
        Me.cmdLookupProvider1.Text = "..."
        Me.cmdLookupProvider1.UseVisualStyleBackColor = True
        '
        'txtProviderFrom
        '
        Me.txtProviderFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtProviderFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtProviderFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProviderFrom.Location = New System.Drawing.Point(129, 152)
        Me.txtProviderFrom.MaxLength = 10
        Me.txtProviderFrom.Name = "txtProviderFrom"
        Me.txtProviderFrom.Size = New System.Drawing.Size(88, 20)
        Me.txtProviderFrom.TabIndex = 192
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(12, 156)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(46, 13)
        Me.Label31.TabIndex = 203
        Me.Label31.Text = "Provider"
        '
        'cmdLookupPtCode2
        '
        Me.cmdLookupPtCode2.Location = New System.Drawing.Point(352, 20)
        Me.cmdLookupPtCode2.Name = "cmdLookupPtCode2"
        Me.cmdLookupPtCode2.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPtCode2.TabIndex = 201
        Me.cmdLookupPtCode2.TabStop = False
        Me.cmdLookupPtCode2.Text = "..."
        Me.cmdLookupPtCode2.UseVisualStyleBackColor = True
        '
        'txtPtCodeTo
        '
        Me.txtPtCodeTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPtCodeTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPtCodeTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtCodeTo.Location = New System.Drawing.Point(266, 20)
        Me.txtPtCodeTo.MaxLength = 10
        Me.txtPtCodeTo.Name = "txtPtCodeTo"
        Me.txtPtCodeTo.Size = New System.Drawing.Size(88, 20)
        Me.txtPtCodeTo.TabIndex = 183
        '
        'cmdLookupSecondaryInsurance2
        '
        Me.cmdLookupSecondaryInsurance2.Location = New System.Drawing.Point(351, 98)
        Me.cmdLookupSecondaryInsurance2.Name = "cmdLookupSecondaryInsurance2"
        Me.cmdLookupSecondaryInsurance2.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupSecondaryInsurance2.TabIndex = 200
        Me.cmdLookupSecondaryInsurance2.TabStop = False
        Me.cmdLookupSecondaryInsurance2.Text = "..."
        Me.cmdLookupSecondaryInsurance2.UseVisualStyleBackColor = True
        '
        'txtSecondaryInsTo
        '
        Me.txtSecondaryInsTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSecondaryInsTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSecondaryInsTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSecondaryInsTo.Location = New System.Drawing.Point(265, 98)
        Me.txtSecondaryInsTo.MaxLength = 10
        Me.txtSecondaryInsTo.Name = "txtSecondaryInsTo"
        Me.txtSecondaryInsTo.Size = New System.Drawing.Size(88, 20)
        Me.txtSecondaryInsTo.TabIndex = 189
        '
        'cmdLookupPrimaryInsurance2
        '
        Me.cmdLookupPrimaryInsurance2.Location = New System.Drawing.Point(352, 71)
        Me.cmdLookupPrimaryInsurance2.Name = "cmdLookupPrimaryInsurance2"
        Me.cmdLookupPrimaryInsurance2.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPrimaryInsurance2.TabIndex = 199
        Me.cmdLookupPrimaryInsurance2.TabStop = False
        Me.cmdLookupPrimaryInsurance2.Text = "..."
        Me.cmdLookupPrimaryInsurance2.UseVisualStyleBackColor = True
        '
        'txtPrimaryInsuranceTo
        '
        Me.txtPrimaryInsuranceTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPrimaryInsuranceTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPrimaryInsuranceTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPrimaryInsuranceTo.Location = New System.Drawing.Point(266, 71)
        Me.txtPrimaryInsuranceTo.MaxLength = 10
        Me.txtPrimaryInsuranceTo.Name = "txtPrimaryInsuranceTo"
        Me.txtPrimaryInsuranceTo.Size = New System.Drawing.Size(88, 20)
        Me.txtPrimaryInsuranceTo.TabIndex = 187
        '
        'cmdLookupPatientType2
        '
        Me.cmdLookupPatientType2.Location = New System.Drawing.Point(352, 45)
        Me.cmdLookupPatientType2.Name = "cmdLookupPatientType2"
        Me.cmdLookupPatientType2.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPatientType2.TabIndex = 198
        Me.cmdLookupPatientType2.TabStop = False
        Me.cmdLookupPatientType2.Text = "..."
        Me.cmdLookupPatientType2.UseVisualStyleBackColor = True
        '
        'txtPtTypeTo
        '
        Me.txtPtTypeTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPtTypeTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPtTypeTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtTypeTo.Location = New System.Drawing.Point(266, 45)
        Me.txtPtTypeTo.MaxLength = 10
        Me.txtPtTypeTo.Name = "txtPtTypeTo"
        Me.txtPtTypeTo.Size = New System.Drawing.Size(88, 20)
        Me.txtPtTypeTo.TabIndex = 185
        '
        'cmdLookupPtCode1
        '
        Me.cmdLookupPtCode1.Location = New System.Drawing.Point(216, 19)
        Me.cmdLookupPtCode1.Name = "cmdLookupPtCode1"
        Me.cmdLookupPtCode1.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPtCode1.TabIndex = 193
        Me.cmdLookupPtCode1.TabStop = False
        Me.cmdLookupPtCode1.Text = "..."
        Me.cmdLookupPtCode1.UseVisualStyleBackColor = True
        '
        'txtPTCodeFrom
        '
        Me.txtPTCodeFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPTCodeFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPTCodeFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPTCodeFrom.Location = New System.Drawing.Point(130, 19)
        Me.txtPTCodeFrom.MaxLength = 10
        Me.txtPTCodeFrom.Name = "txtPTCodeFrom"
        Me.txtPTCodeFrom.Size = New System.Drawing.Size(88, 20)
        Me.txtPTCodeFrom.TabIndex = 182
        '
        'cmdLookupSecondaryInsurance1
        '
        Me.cmdLookupSecondaryInsurance1.Location = New System.Drawing.Point(215, 97)
        Me.cmdLookupSecondaryInsurance1.Name = "cmdLookupSecondaryInsurance1"
        Me.cmdLookupSecondaryInsurance1.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupSecondaryInsurance1.TabIndex = 192
        Me.cmdLookupSecondaryInsurance1.TabStop = False
        Me.cmdLookupSecondaryInsurance1.Text = "..."
        Me.cmdLookupSecondaryInsurance1.UseVisualStyleBackColor = True
        '
        'txtSecondaryInsFrom
        '
        Me.txtSecondaryInsFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSecondaryInsFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSecondaryInsFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSecondaryInsFrom.Location = New System.Drawing.Point(129, 97)
        Me.txtSecondaryInsFrom.MaxLength = 10
        Me.txtSecondaryInsFrom.Name = "txtSecondaryInsFrom"
        Me.txtSecondaryInsFrom.Size = New System.Drawing.Size(88, 20)
        Me.txtSecondaryInsFrom.TabIndex = 188
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 101)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(108, 13)
        Me.Label12.TabIndex = 191
        Me.Label12.Text = "Secondary Insurance"
        '
        'cmdLookupPrimaryInsurance1
        '
        Me.cmdLookupPrimaryInsurance1.Location = New System.Drawing.Point(216, 70)
        Me.cmdLookupPrimaryInsurance1.Name = "cmdLookupPrimaryInsurance1"
        Me.cmdLookupPrimaryInsurance1.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPrimaryInsurance1.TabIndex = 190
        Me.cmdLookupPrimaryInsurance1.TabStop = False
        Me.cmdLookupPrimaryInsurance1.Text = "..."
        Me.cmdLookupPrimaryInsurance1.UseVisualStyleBackColor = True
        '
        'txtPrimaryInsuranceFrom
        '
        Me.txtPrimaryInsuranceFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPrimaryInsuranceFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPrimaryInsuranceFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    End Sub
End Class
