Partial Class frmEligibility
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(70, 13)
        Label6.TabIndex = 148
        Label6.Text = "City State Zip"
        '
        'txtPRVNPI
        '
        Me.txtPRVNPI.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVNPI.Location = New System.Drawing.Point(101, 96)
        Me.txtPRVNPI.MaxLength = 10
        Me.txtPRVNPI.Name = "txtPRVNPI"
        Me.txtPRVNPI.Size = New System.Drawing.Size(71, 20)
        Me.txtPRVNPI.TabIndex = 8
        '
        'txtPRVA2
        '
        Me.txtPRVA2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVA2.Location = New System.Drawing.Point(234, 44)
        Me.txtPRVA2.Name = "txtPRVA2"
        Me.txtPRVA2.Size = New System.Drawing.Size(120, 20)
        Me.txtPRVA2.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(18, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 13)
        Me.Label10.TabIndex = 137
        Me.Label10.Text = "NPI"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 146
        Me.Label5.Text = "Address "
        '
        'txtPRVTaxonomy
        '
        Me.txtPRVTaxonomy.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVTaxonomy.Location = New System.Drawing.Point(266, 96)
        Me.txtPRVTaxonomy.MaxLength = 10
        Me.txtPRVTaxonomy.Name = "txtPRVTaxonomy"
        Me.txtPRVTaxonomy.Size = New System.Drawing.Size(88, 20)
        Me.txtPRVTaxonomy.TabIndex = 9
        '
        'txtPRVCity
        '
        Me.txtPRVCity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVCity.Location = New System.Drawing.Point(101, 70)
        Me.txtPRVCity.Name = "txtPRVCity"
        Me.txtPRVCity.Size = New System.Drawing.Size(127, 20)
        Me.txtPRVCity.TabIndex = 5
        '
        'txtPRVTaxID
        '
        Me.txtPRVTaxID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVTaxID.Location = New System.Drawing.Point(101, 122)
        Me.txtPRVTaxID.MaxLength = 10
        Me.txtPRVTaxID.Name = "txtPRVTaxID"
        Me.txtPRVTaxID.Size = New System.Drawing.Size(71, 20)
        Me.txtPRVTaxID.TabIndex = 10
        '
        'txtPRVA1
        '
        Me.txtPRVA1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRVA1.Location = New System.Drawing.Point(101, 44)
        Me.txtPRVA1.Name = "txtPRVA1"
        Me.txtPRVA1.Size = New System.Drawing.Size(127, 20)
        Me.txtPRVA1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 125)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 140
        Me.Label3.Text = "Tax ID"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(178, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 141
        Me.Label4.Text = "Taxonomy"
        '
        'gbPatient
        '
        Me.gbPatient.Controls.Add(Me.lblNextAppt)
        Me.gbPatient.Controls.Add(Me.lblNextAppointment)
        Me.gbPatient.Controls.Add(Me.optInsuredIsGuarantor)
        Me.gbPatient.Controls.Add(Me.optInsuredIsPatient)
        Me.gbPatient.Controls.Add(Me.lblInsuredIs)
        Me.gbPatient.Controls.Add(Me.cboRelationship)
        Me.gbPatient.Controls.Add(Me.Label16)
        Me.gbPatient.Controls.Add(Me.txtPtState)
        Me.gbPatient.Controls.Add(Me.txtPtZip)
        Me.gbPatient.Controls.Add(Me.Label20)
        Me.gbPatient.Controls.Add(Me.txtPtA2)
        Me.gbPatient.Controls.Add(Me.Label21)
        Me.gbPatient.Controls.Add(Me.txtPtCity)
        Me.gbPatient.Controls.Add(Me.txtPtA1)
        Me.gbPatient.Controls.Add(Me.Label17)
        Me.gbPatient.Controls.Add(Me.txtPtDOB)
        Me.gbPatient.Controls.Add(Me.cboPtSex)
        Me.gbPatient.Controls.Add(Me.Label9)
        Me.gbPatient.Controls.Add(Me.Label8)
        Me.gbPatient.Controls.Add(Me.txtPtM)
        Me.gbPatient.Controls.Add(Me.txtPtF)
        Me.gbPatient.Controls.Add(Me.txtPtL)
        Me.gbPatient.Location = New System.Drawing.Point(-1333, 3)
        Me.gbPatient.Name = "gbPatient"
        Me.gbPatient.Size = New System.Drawing.Size(410, 199)
        Me.gbPatient.TabIndex = 1
        Me.gbPatient.TabStop = False
        Me.gbPatient.Text = "Patient Details"
        '
        'lblNextAppt
        '
        Me.lblNextAppt.BackColor = System.Drawing.Color.LightGray
        Me.lblNextAppt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNextAppt.Location = New System.Drawing.Point(119, 173)
        Me.lblNextAppt.Name = "lblNextAppt"
        Me.lblNextAppt.Size = New System.Drawing.Size(245, 21)
        Me.lblNextAppt.TabIndex = 163
        '
        'lblNextAppointment
        '
        Me.lblNextAppointment.AutoSize = True
        Me.lblNextAppointment.Location = New System.Drawing.Point(3, 176)
        Me.lblNextAppointment.Name = "lblNextAppointment"
        Me.lblNextAppointment.Size = New System.Drawing.Size(94, 13)
        Me.lblNextAppointment.TabIndex = 162
        Me.lblNextAppointment.Text = "Next Appointment:"
        '
        'optInsuredIsGuarantor
        '
        Me.optInsuredIsGuarantor.AutoSize = True
        Me.optInsuredIsGuarantor.Location = New System.Drawing.Point(244, 151)
        Me.optInsuredIsGuarantor.Name = "optInsuredIsGuarantor"
        Me.optInsuredIsGuarantor.Size = New System.Drawing.Size(72, 17)
        Me.optInsuredIsGuarantor.TabIndex = 161
        Me.optInsuredIsGuarantor.TabStop = True
        Me.optInsuredIsGuarantor.Text = "Guarantor"
        Me.optInsuredIsGuarantor.UseVisualStyleBackColor = True
        '
        'optInsuredIsPatient
        '
        Me.optInsuredIsPatient.AutoSize = True
        Me.optInsuredIsPatient.Location = New System.Drawing.Point(119, 151)
        Me.optInsuredIsPatient.Name = "optInsuredIsPatient"
        Me.optInsuredIsPatient.Size = New System.Drawing.Size(98, 17)
        Me.optInsuredIsPatient.TabIndex = 160
        Me.optInsuredIsPatient.TabStop = True
        Me.optInsuredIsPatient.Text = "Another Patient"
        Me.optInsuredIsPatient.UseVisualStyleBackColor = True
        '
        'lblInsuredIs
        '
        Me.lblInsuredIs.AutoSize = True
        Me.lblInsuredIs.Location = New System.Drawing.Point(3, 153)
        Me.lblInsuredIs.Name = "lblInsuredIs"
        Me.lblInsuredIs.Size = New System.Drawing.Size(56, 13)
        Me.lblInsuredIs.TabIndex = 158
        Me.lblInsuredIs.Text = "Insured Is:"
        '
        'cboRelationship
        '
        Me.cboRelationship.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRelationship.FormattingEnabled = True
        Me.cboRelationship.Items.AddRange(New Object() {"18 Self", "01 Spouse", "19 Child", "34 Other Adult"})
        Me.cboRelationship.Location = New System.Drawing.Point(119, 124)
        Me.cboRelationship.Name = "cboRelationship"
        Me.cboRelationship.Size = New System.Drawing.Size(245, 21)
        Me.cboRelationship.TabIndex = 122
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 129)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(106, 13)
        Me.Label16.TabIndex = 121
        Me.Label16.Text = "Insured Relationship:"
        '
        'txtPtState
        '
        Me.txtPtState.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtState.Location = New System.Drawing.Point(243, 74)
        Me.txtPtState.MaxLength = 2
        Me.txtPtState.Name = "txtPtState"
        Me.txtPtState.Size = New System.Drawing.Size(26, 20)
        Me.txtPtState.TabIndex = 157
        '
        'txtPtZip
        '
        Me.txtPtZip.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtZip.Location = New System.Drawing.Point(276, 74)
        Me.txtPtZip.MaxLength = 10
        Me.txtPtZip.Name = "txtPtZip"
        Me.txtPtZip.Size = New System.Drawing.Size(88, 20)
        Me.txtPtZip.TabIndex = 156
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 75)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 13)
        Me.Label20.TabIndex = 155
        Me.Label20.Text = "City State Zip"
        '
        'txtPtA2
        '
        Me.txtPtA2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtA2.Location = New System.Drawing.Point(244, 48)
        Me.txtPtA2.Name = "txtPtA2"
        Me.txtPtA2.Size = New System.Drawing.Size(120, 20)
        Me.txtPtA2.TabIndex = 154
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 49)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 13)
        Me.Label21.TabIndex = 153
        Me.Label21.Text = "Address "
        '
        'txtPtCity
        '
        Me.txtPtCity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtCity.Location = New System.Drawing.Point(118, 74)
        Me.txtPtCity.Name = "txtPtCity"
        Me.txtPtCity.Size = New System.Drawing.Size(119, 20)
        Me.txtPtCity.TabIndex = 152
        '
        'txtPtA1
        '
        Me.txtPtA1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtA1.Location = New System.Drawing.Point(118, 48)
        Me.txtPtA1.Name = "txtPtA1"
        Me.txtPtA1.Size = New System.Drawing.Size(119, 20)
        Me.txtPtA1.TabIndex = 151
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 103)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(66, 13)
        Me.Label17.TabIndex = 126
        Me.Label17.Text = "Patient DOB"
        '
        'txtPtDOB
        '
        Me.txtPtDOB.Location = New System.Drawing.Point(118, 101)
        Me.txtPtDOB.Mask = "00/00/0000"
        Me.txtPtDOB.Name = "txtPtDOB"
        Me.txtPtDOB.Size = New System.Drawing.Size(86, 20)
        Me.txtPtDOB.TabIndex = 125
        Me.txtPtDOB.ValidatingType = GetType(Date)
        '
        'cboPtSex
        '
        Me.cboPtSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPtSex.FormattingEnabled = True
        Me.cboPtSex.Items.AddRange(New Object() {"Male", "Female"})
        Me.cboPtSex.Location = New System.Drawing.Point(275, 99)
        Me.cboPtSex.Name = "cboPtSex"
        Me.cboPtSex.Size = New System.Drawing.Size(89, 21)
        Me.cboPtSex.TabIndex = 124
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(240, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 13)
        Me.Label9.TabIndex = 123
        Me.Label9.Text = "Sex"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "Patient Name"
        '
        'txtPtM
        '
        Me.txtPtM.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtM.Location = New System.Drawing.Point(338, 22)
        Me.txtPtM.MaxLength = 1
        Me.txtPtM.Name = "txtPtM"
        Me.txtPtM.Size = New System.Drawing.Size(26, 20)
        Me.txtPtM.TabIndex = 112
        '
        'txtPtF
        '
        Me.txtPtF.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtF.Location = New System.Drawing.Point(244, 22)
        Me.txtPtF.Name = "txtPtF"
        Me.txtPtF.Size = New System.Drawing.Size(88, 20)
        Me.txtPtF.TabIndex = 111
        '
        'txtPtL
        '
        Me.txtPtL.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPtL.Location = New System.Drawing.Point(119, 22)
        Me.txtPtL.Name = "txtPtL"
        Me.txtPtL.Size = New System.Drawing.Size(118, 20)
        Me.txtPtL.TabIndex = 110
        '
        'gbMain
        '
        Me.gbMain.Controls.Add(Me.picINS)
        Me.gbMain.Controls.Add(Me.picPRV)
        Me.gbMain.Controls.Add(Me.picSBR)
        Me.gbMain.Controls.Add(Me.picPAT)
        Me.gbMain.Controls.Add(Me.cmdAdd)
        Me.gbMain.Controls.Add(Me.cmdRemove)
        Me.gbMain.Controls.Add(Me.lblPatientName)
        Me.gbMain.Controls.Add(Me.cmdLookupPt)
        Me.gbMain.Controls.Add(Me.txtPAT)
        Me.gbMain.Controls.Add(Me.lblInsuranceName)
        Me.gbMain.Controls.Add(Me.lblProviderName)
        Me.gbMain.Controls.Add(Me.lblSubscriberName)
        Me.gbMain.Controls.Add(Me.cmdLookupIns)
        Me.gbMain.Controls.Add(Me.txtINS)
        Me.gbMain.Controls.Add(Me.Label29)
        Me.gbMain.Controls.Add(Me.cmdLookupPrv)
        Me.gbMain.Controls.Add(Me.txtPRV)
        Me.gbMain.Controls.Add(Me.lblSBR)
        Me.gbMain.Controls.Add(Me.cmdLookupSbr)
        Me.gbMain.Controls.Add(Me.txtSBR)
        Me.gbMain.Controls.Add(Me.Label27)
        Me.gbMain.Controls.Add(Me.Label1)
        Me.gbMain.Controls.Add(Me.cboPractices)
        Me.gbMain.Controls.Add(Me.Label2)
        Me.gbMain.Location = New System.Drawing.Point(11, 3)
        Me.gbMain.Name = "gbMain"
        Me.gbMain.Size = New System.Drawing.Size(383, 199)
        Me.gbMain.TabIndex = 0
        Me.gbMain.TabStop = False
        '
        'picINS
        '
        Me.picINS.Image = My.Resources.Resources.redx
        Me.picINS.Location = New System.Drawing.Point(176, 126)
        Me.picINS.Name = "picINS"
        Me.picINS.Size = New System.Drawing.Size(16, 16)
        Me.picINS.TabIndex = 186
        Me.picINS.TabStop = False
        '
        'picPRV
        '
        Me.picPRV.Image = My.Resources.Resources.redx
        Me.picPRV.Location = New System.Drawing.Point(176, 100)
        Me.picPRV.Name = "picPRV"
        Me.picPRV.Size = New System.Drawing.Size(16, 16)
        Me.picPRV.TabIndex = 185
        Me.picPRV.TabStop = False
        '
        'picSBR
        '
        Me.picSBR.Image = My.Resources.Resources.redx
        Me.picSBR.Location = New System.Drawing.Point(176, 74)
        Me.picSBR.Name = "picSBR"
        Me.picSBR.Size = New System.Drawing.Size(16, 16)
        Me.picSBR.TabIndex = 184
        Me.picSBR.TabStop = False
        '
        'picPAT
        '
        Me.picPAT.Image = My.Resources.Resources.redx
        Me.picPAT.Location = New System.Drawing.Point(176, 49)
        Me.picPAT.Name = "picPAT"
        Me.picPAT.Size = New System.Drawing.Size(16, 16)
        Me.picPAT.TabIndex = 183
        Me.picPAT.TabStop = False
        '
        'cmdAdd
        '
        Me.cmdAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAdd.Location = New System.Drawing.Point(260, 162)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(117, 27)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = "&Add Request"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(6, 162)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(117, 27)
        Me.cmdRemove.TabIndex = 6
        Me.cmdRemove.Text = "&Remove Request"
        Me.cmdRemove.UseVisualStyleBackColor = True
        Me.cmdRemove.Visible = False
        '
        'lblPatientName
        '
        Me.lblPatientName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblPatientName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPatientName.Location = New System.Drawing.Point(195, 48)
        Me.lblPatientName.Name = "lblPatientName"
        Me.lblPatientName.Size = New System.Drawing.Size(182, 20)
        Me.lblPatientName.TabIndex = 182
        '
        'cmdLookupPt
        '
        Me.cmdLookupPt.Location = New System.Drawing.Point(148, 47)
        Me.cmdLookupPt.Name = "cmdLookupPt"
        Me.cmdLookupPt.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPt.TabIndex = 181
        Me.cmdLookupPt.TabStop = False
        Me.cmdLookupPt.Text = "..."
        Me.cmdLookupPt.UseVisualStyleBackColor = True
        '
        'txtPAT
        '
        Me.txtPAT.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPAT.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPAT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPAT.Location = New System.Drawing.Point(62, 47)
        Me.txtPAT.MaxLength = 10
        Me.txtPAT.Name = "txtPAT"
        Me.txtPAT.Size = New System.Drawing.Size(88, 20)
        Me.txtPAT.TabIndex = 1
        '
        'lblInsuranceName
        '
        Me.lblInsuranceName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblInsuranceName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInsuranceName.Location = New System.Drawing.Point(195, 124)
        Me.lblInsuranceName.Name = "lblInsuranceName"
        Me.lblInsuranceName.Size = New System.Drawing.Size(182, 20)
        Me.lblInsuranceName.TabIndex = 179
        '
        'lblProviderName
        '
        Me.lblProviderName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblProviderName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProviderName.Location = New System.Drawing.Point(195, 99)
        Me.lblProviderName.Name = "lblProviderName"
        Me.lblProviderName.Size = New System.Drawing.Size(182, 20)
        Me.lblProviderName.TabIndex = 178
        '
        'lblSubscriberName
        '
        Me.lblSubscriberName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSubscriberName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSubscriberName.Location = New System.Drawing.Point(195, 73)
        Me.lblSubscriberName.Name = "lblSubscriberName"
        Me.lblSubscriberName.Size = New System.Drawing.Size(182, 20)
        Me.lblSubscriberName.TabIndex = 177
        '
        'cmdLookupIns
        '
        Me.cmdLookupIns.Location = New System.Drawing.Point(147, 125)
        Me.cmdLookupIns.Name = "cmdLookupIns"
        Me.cmdLookupIns.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupIns.TabIndex = 174
        Me.cmdLookupIns.TabStop = False
        Me.cmdLookupIns.Text = "..."
        Me.cmdLookupIns.UseVisualStyleBackColor = True
        '
        'txtINS
        '
        Me.txtINS.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtINS.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtINS.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtINS.Location = New System.Drawing.Point(61, 125)
        Me.txtINS.MaxLength = 10
        Me.txtINS.Name = "txtINS"
        Me.txtINS.Size = New System.Drawing.Size(88, 20)
        Me.txtINS.TabIndex = 4
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 129)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(54, 13)
        Me.Label29.TabIndex = 172
        Me.Label29.Text = "Insurance"
        '
        'cmdLookupPrv
        '
        Me.cmdLookupPrv.Location = New System.Drawing.Point(148, 98)
        Me.cmdLookupPrv.Name = "cmdLookupPrv"
        Me.cmdLookupPrv.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupPrv.TabIndex = 170
        Me.cmdLookupPrv.TabStop = False
        Me.cmdLookupPrv.Text = "..."
        Me.cmdLookupPrv.UseVisualStyleBackColor = True
        '
        'txtPRV
        '
        Me.txtPRV.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPRV.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPRV.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPRV.Location = New System.Drawing.Point(62, 98)
        Me.txtPRV.MaxLength = 10
        Me.txtPRV.Name = "txtPRV"
        Me.txtPRV.Size = New System.Drawing.Size(88, 20)
        Me.txtPRV.TabIndex = 3
        '
        'lblSBR
        '
        Me.lblSBR.AutoSize = True
        Me.lblSBR.Location = New System.Drawing.Point(6, 76)
        Me.lblSBR.Name = "lblSBR"
        Me.lblSBR.Size = New System.Drawing.Size(42, 13)
        Me.lblSBR.TabIndex = 168
        Me.lblSBR.Text = "Insured"
        '
        'cmdLookupSbr
        '
        Me.cmdLookupSbr.Location = New System.Drawing.Point(148, 72)
        Me.cmdLookupSbr.Name = "cmdLookupSbr"
        Me.cmdLookupSbr.Size = New System.Drawing.Size(24, 19)
        Me.cmdLookupSbr.TabIndex = 166
        Me.cmdLookupSbr.TabStop = False
        Me.cmdLookupSbr.Text = "..."
        Me.cmdLookupSbr.UseVisualStyleBackColor = True
        '
        'txtSBR
        '
        Me.txtSBR.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSBR.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSBR.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSBR.Location = New System.Drawing.Point(62, 72)
        Me.txtSBR.MaxLength = 10
        Me.txtSBR.Name = "txtSBR"
        Me.txtSBR.Size = New System.Drawing.Size(88, 20)
        Me.txtSBR.TabIndex = 2
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 51)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 13)
        Me.Label27.TabIndex = 164
        Me.Label27.Text = "Patient"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "Provider"
        '
        'cboPractices
        '
        Me.cboPractices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPractices.FormattingEnabled = True
        Me.cboPractices.Location = New System.Drawing.Point(61, 19)
        Me.cboPractices.Name = "cboPractices"
        Me.cboPractices.Size = New System.Drawing.Size(316, 21)
        Me.cboPractices.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 106
        Me.Label2.Text = "Practice"
        '
        'flxIndividuals
        '
        Me.flxIndividuals.AllowUserToAddRows = False
        Me.flxIndividuals.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxIndividuals.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.flxIndividuals.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxIndividuals.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPractice, Me.colPatient, Me.colDOB, Me.colSex, Me.colSubscriber, Me.colProvider, Me.colDx, Me.colSourceANSI, Me.colReceiverANSI, Me.colSubscriberANSI, Me.colPatientANSI, Me.colCarrierAbbr, Me.colSTSE})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxIndividuals.DefaultCellStyle = DataGridViewCellStyle2
        Me.flxIndividuals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxIndividuals.Location = New System.Drawing.Point(0, 0)
        Me.flxIndividuals.Name = "flxIndividuals"
        Me.flxIndividuals.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxIndividuals.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.flxIndividuals.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxIndividuals.Size = New System.Drawing.Size(841, 286)
        Me.flxIndividuals.TabIndex = 0
        '
        'colPractice
        '
        Me.colPractice.HeaderText = "Practice"
        Me.colPractice.Name = "colPractice"
        Me.colPractice.ReadOnly = True
        '
        'colPatient
        '
        Me.colPatient.HeaderText = "Patient"
        Me.colPatient.Name = "colPatient"
        Me.colPatient.ReadOnly = True
        '
        'colDOB
        '
        Me.colDOB.HeaderText = "Date Of Birth"
        Me.colDOB.Name = "colDOB"
        Me.colDOB.ReadOnly = True
        '
        'colSex
        '
        Me.colSex.HeaderText = "Sex"
        Me.colSex.Name = "colSex"
        Me.colSex.ReadOnly = True
        '
        'colSubscriber
        '
        Me.colSubscriber.HeaderText = "Subscriber"
        Me.colSubscriber.Name = "colSubscriber"
        Me.colSubscriber.ReadOnly = True
        '
        'colProvider
        '
        Me.colProvider.HeaderText = "Provider"
        Me.colProvider.Name = "colProvider"
        Me.colProvider.ReadOnly = True
        '
        'colDx
        '
        Me.colDx.HeaderText = "Diagnosis"
        Me.colDx.Name = "colDx"
        Me.colDx.ReadOnly = True
        '
        'colSourceANSI
        '
        Me.colSourceANSI.HeaderText = "SourceANSI"
        Me.colSourceANSI.Name = "colSourceANSI"
        Me.colSourceANSI.ReadOnly = True
        Me.colSourceANSI.Visible = False
        '
        'colReceiverANSI
        '
        Me.colReceiverANSI.HeaderText = "ReceiverANSI"
        Me.colReceiverANSI.Name = "colReceiverANSI"
        Me.colReceiverANSI.ReadOnly = True
        Me.colReceiverANSI.Visible = False
        '
        'colSubscriberANSI
        '
        Me.colSubscriberANSI.HeaderText = "SubscriberANSI"
        Me.colSubscriberANSI.Name = "colSubscriberANSI"
        Me.colSubscriberANSI.ReadOnly = True
        Me.colSubscriberANSI.Visible = False
        '
        'colPatientANSI
        '
        Me.colPatientANSI.HeaderText = "PatientANSI"
        Me.colPatientANSI.Name = "colPatientANSI"
        Me.colPatientANSI.ReadOnly = True
        Me.colPatientANSI.Visible = False
        '
        'colCarrierAbbr
        '
        Me.colCarrierAbbr.HeaderText = "Carrier Abbreviation"
        Me.colCarrierAbbr.Name = "colCarrierAbbr"
        Me.colCarrierAbbr.ReadOnly = True
        Me.colCarrierAbbr.Visible = False
        '
        'colSTSE
        '
        Me.colSTSE.HeaderText = "STSE"
        Me.colSTSE.Name = "colSTSE"
        Me.colSTSE.ReadOnly = True
        Me.colSTSE.Visible = False
        '
        'tbrRequests
        '
        Me.tbrRequests.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrRequests.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSendIndividualsNow, Me.cmdSetupEligibility})
        Me.tbrRequests.Location = New System.Drawing.Point(0, 261)
        Me.tbrRequests.Name = "tbrRequests"
        Me.tbrRequests.Size = New System.Drawing.Size(834, 25)
        Me.tbrRequests.TabIndex = 2
        Me.tbrRequests.Text = "ToolStrip5"
        Me.tbrRequests.Visible = False
        '
        'cmdSendIndividualsNow
        '
        Me.cmdSendIndividualsNow.Enabled = False
        Me.cmdSendIndividualsNow.Image = My.Resources.Resources.send
        Me.cmdSendIndividualsNow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSendIndividualsNow.Name = "cmdSendIndividualsNow"
        Me.cmdSendIndividualsNow.Size = New System.Drawing.Size(244, 22)
        Me.cmdSendIndividualsNow.Text = "Send Eligibility Inquiry from this List Now"
        '
        'cmdSetupEligibility
        '
        Me.cmdSetupEligibility.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdSetupEligibility.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSetupEligibility.Image = My.Resources.Resources.options
        Me.cmdSetupEligibility.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSetupEligibility.Name = "cmdSetupEligibility"
        Me.cmdSetupEligibility.Size = New System.Drawing.Size(23, 22)
        Me.cmdSetupEligibility.ToolTipText = "Setup Eligibility"
        '
        'tabctrlEligibility
        '
        Me.tabctrlEligibility.Controls.Add(Me.tabIndividual)
        Me.tabctrlEligibility.Controls.Add(Me.tabAppointments)
        Me.tabctrlEligibility.Controls.Add(Me.tabPending)
        Me.tabctrlEligibility.Controls.Add(Me.tabResponses)
        Me.tabctrlEligibility.Controls.Add(Me.tabActivityLog)
        Me.tabctrlEligibility.Controls.Add(Me.tabAgent)
        Me.tabctrlEligibility.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabctrlEligibility.Location = New System.Drawing.Point(0, 0)
        Me.tabctrlEligibility.Name = "tabctrlEligibility"
        Me.tabctrlEligibility.SelectedIndex = 0
        Me.tabctrlEligibility.Size = New System.Drawing.Size(855, 531)
        Me.tabctrlEligibility.TabIndex = 0
        '
        'tabAppointments
        '
        Me.tabAppointments.Controls.Add(Me.splitApptSchedule)
        Me.tabAppointments.Location = New System.Drawing.Point(4, 22)
        Me.tabAppointments.Name = "tabAppointments"
        Me.tabAppointments.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAppointments.Size = New System.Drawing.Size(847, 505)
        Me.tabAppointments.TabIndex = 4
        Me.tabAppointments.Text = "Check by Appointments"
        Me.tabAppointments.UseVisualStyleBackColor = True
        '
        'splitApptSchedule
        '
        Me.splitApptSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitApptSchedule.Location = New System.Drawing.Point(3, 3)
        Me.splitApptSchedule.Name = "splitApptSchedule"
        Me.splitApptSchedule.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitApptSchedule.Panel1
        '
        Me.splitApptSchedule.Panel1.Controls.Add(Me.gbJobs)
        '
        'splitApptSchedule.Panel2
        '
        Me.splitApptSchedule.Panel2.Controls.Add(Me.tabsEligibilityByAppts)
        Me.splitApptSchedule.Size = New System.Drawing.Size(841, 499)
        Me.splitApptSchedule.SplitterDistance = 195
        Me.splitApptSchedule.TabIndex = 0
        '
        'gbJobs
        '
        Me.gbJobs.Controls.Add(Me.flxJobs)
        Me.gbJobs.Controls.Add(Me.tbrJobs)
        Me.gbJobs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbJobs.Location = New System.Drawing.Point(0, 0)
        Me.gbJobs.Name = "gbJobs"
        Me.gbJobs.Size = New System.Drawing.Size(841, 195)
        Me.gbJobs.TabIndex = 199
        Me.gbJobs.TabStop = False
        Me.gbJobs.Text = "Jobs"
        '
        'flxJobs
        '
        Me.flxJobs.AllowUserToAddRows = False
        Me.flxJobs.AllowUserToDeleteRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxJobs.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.flxJobs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.flxJobs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colJobUID, Me.colSchedule, Me.colJobName, Me.colJobPractice, Me.colJobResource, Me.colSpecialty, Me.colAppointmentDays, Me.colScheduled, Me.colJobLastRun})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.flxJobs.DefaultCellStyle = DataGridViewCellStyle5
        Me.flxJobs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxJobs.Location = New System.Drawing.Point(3, 16)
        Me.flxJobs.Name = "flxJobs"
        Me.flxJobs.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.flxJobs.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.flxJobs.RowHeadersVisible = False
        Me.flxJobs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.flxJobs.Size = New System.Drawing.Size(811, 176)
        Me.flxJobs.TabIndex = 1
        '
        'colJobUID
        '
        Me.colJobUID.HeaderText = "UID"
        Me.colJobUID.Name = "colJobUID"
        Me.colJobUID.ReadOnly = True
        Me.colJobUID.Visible = False
        '
        'colSchedule
        '
        Me.colSchedule.HeaderText = ""
        Me.colSchedule.Name = "colSchedule"
        Me.colSchedule.ReadOnly = True
        Me.colSchedule.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSchedule.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSchedule.Width = 30
        '
        'colJobName
        '
        Me.colJobName.HeaderText = "Name"
        Me.colJobName.Name = "colJobName"
        Me.colJobName.ReadOnly = True
        Me.colJobName.Width = 95
        '
        'colJobPractice
        '
        Me.colJobPractice.HeaderText = "Practice"
        Me.colJobPractice.Name = "colJobPractice"
        Me.colJobPractice.ReadOnly = True
        Me.colJobPractice.Width = 95
        '
        'colJobResource
        '
        Me.colJobResource.HeaderText = "Resource"
        Me.colJobResource.Name = "colJobResource"
        Me.colJobResource.ReadOnly = True
        Me.colJobResource.Width = 95
        '
        'colSpecialty
        '
        Me.colSpecialty.HeaderText = "Specialty"
        Me.colSpecialty.Name = "colSpecialty"
        Me.colSpecialty.ReadOnly = True
        '
        'colAppointmentDays
        '
        Me.colAppointmentDays.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colAppointmentDays.HeaderText = "Appt Day"
        Me.colAppointmentDays.Name = "colAppointmentDays"
        Me.colAppointmentDays.ReadOnly = True
        '
        'colScheduled
        '
        Me.colScheduled.HeaderText = "Scheduled"
        Me.colScheduled.Name = "colScheduled"
        Me.colScheduled.ReadOnly = True
        '
        'colJobLastRun
        '
        Me.colJobLastRun.HeaderText = "Last Ran"
        Me.colJobLastRun.Name = "colJobLastRun"
        Me.colJobLastRun.ReadOnly = True
        Me.colJobLastRun.Width = 95
        '
        'tbrJobs
        '
        Me.tbrJobs.Dock = System.Windows.Forms.DockStyle.Right
        Me.tbrJobs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddJob, Me.cmdDeleteJob})
        Me.tbrJobs.Location = New System.Drawing.Point(814, 16)
        Me.tbrJobs.Name = "tbrJobs"
        Me.tbrJobs.Size = New System.Drawing.Size(24, 176)
        Me.tbrJobs.TabIndex = 0
        Me.tbrJobs.Text = "ToolStrip2"
        '
        'cmdAddJob
        '
        Me.cmdAddJob.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdAddJob.Image = My.Resources.Resources.add
        Me.cmdAddJob.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddJob.Name = "cmdAddJob"
        Me.cmdAddJob.Size = New System.Drawing.Size(21, 20)
        Me.cmdAddJob.Text = "Add Job"
        '
        'cmdDeleteJob
        '
        Me.cmdDeleteJob.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdDeleteJob.Image = My.Resources.Resources.delete
        Me.cmdDeleteJob.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDeleteJob.Name = "cmdDeleteJob"
        Me.cmdDeleteJob.Size = New System.Drawing.Size(21, 20)
        Me.cmdDeleteJob.Text = "Delete Job"
        '
        'tabsEligibilityByAppts
        '
        Me.tabsEligibilityByAppts.Controls.Add(Me.tabFilters)
        Me.tabsEligibilityByAppts.Controls.Add(Me.tabFilter)
        Me.tabsEligibilityByAppts.Controls.Add(Me.tabResults)
        Me.tabsEligibilityByAppts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsEligibilityByAppts.Location = New System.Drawing.Point(0, 0)
        Me.tabsEligibilityByAppts.Name = "tabsEligibilityByAppts"
        Me.tabsEligibilityByAppts.SelectedIndex = 0
        Me.tabsEligibilityByAppts.Size = New System.Drawing.Size(841, 300)
        Me.tabsEligibilityByAppts.TabIndex = 5
        '
        'tabFilters
        '
        Me.tabFilters.Controls.Add(Me.gbJobDetails)
        Me.tabFilters.Controls.Add(Me.gbJobSchedule)
        Me.tabFilters.Controls.Add(Me.tbrJobDetails)
        Me.tabFilters.Location = New System.Drawing.Point(4, 22)
        Me.tabFilters.Name = "tabFilters"
        Me.tabFilters.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFilters.Size = New System.Drawing.Size(833, 274)
        Me.tabFilters.TabIndex = 0
        Me.tabFilters.Text = "Selection Criteria"
        Me.tabFilters.UseVisualStyleBackColor = True
        '
        'gbJobDetails
        '
        Me.gbJobDetails.Controls.Add(Me.cmdRemoveSpecialty)
        Me.gbJobDetails.Controls.Add(Me.lstJobSpecialties)
        Me.gbJobDetails.Controls.Add(Me.cmdAddSpecialty)
        Me.gbJobDetails.Controls.Add(Me.cboJobSpecialties)
        Me.gbJobDetails.Controls.Add(Me.lblSpecialty)
        Me.gbJobDetails.Controls.Add(Me.cboProvider)
        Me.gbJobDetails.Controls.Add(Me.Label56)
        Me.gbJobDetails.Controls.Add(Me.cboJobWhen)
        Me.gbJobDetails.Controls.Add(Me.lblJobID)
        Me.gbJobDetails.Controls.Add(Me.txtJobName)
        Me.gbJobDetails.Controls.Add(Me.lblJobName)
        Me.gbJobDetails.Controls.Add(Me.ckJobIgnorePatients)
        Me.gbJobDetails.Controls.Add(Me.Label30)
        Me.gbJobDetails.Controls.Add(Me.cboJobResource)
        Me.gbJobDetails.Controls.Add(Me.Label44)
        Me.gbJobDetails.Controls.Add(Me.cboJobPractice)
        Me.gbJobDetails.Controls.Add(Me.Label45)
        Me.gbJobDetails.Location = New System.Drawing.Point(6, 6)
        Me.gbJobDetails.Name = "gbJobDetails"
        Me.gbJobDetails.Size = New System.Drawing.Size(403, 237)
        Me.gbJobDetails.TabIndex = 1
        Me.gbJobDetails.TabStop = False
        Me.gbJobDetails.Text = "Details"
        '
        'cmdRemoveSpecialty
        '
        Me.cmdRemoveSpecialty.Image = My.Resources.Resources.delete
        Me.cmdRemoveSpecialty.Location = New System.Drawing.Point(373, 167)
        Me.cmdRemoveSpecialty.Name = "cmdRemoveSpecialty"
        Me.cmdRemoveSpecialty.Size = New System.Drawing.Size(24, 21)
        Me.cmdRemoveSpecialty.TabIndex = 228
        Me.cmdRemoveSpecialty.TabStop = False
        Me.cmdRemoveSpecialty.UseVisualStyleBackColor = True
        '
        'lstJobSpecialties
        '
        Me.lstJobSpecialties.FormattingEnabled = True
        Me.lstJobSpecialties.Location = New System.Drawing.Point(73, 167)
        Me.lstJobSpecialties.Name = "lstJobSpecialties"
        Me.lstJobSpecialties.Size = New System.Drawing.Size(294, 56)
        Me.lstJobSpecialties.TabIndex = 227
        '
        'cmdAddSpecialty
        '
        Me.cmdAddSpecialty.Image = My.Resources.Resources.add
        Me.cmdAddSpecialty.Location = New System.Drawing.Point(373, 141)
        Me.cmdAddSpecialty.Name = "cmdAddSpecialty"
        Me.cmdAddSpecialty.Size = New System.Drawing.Size(24, 21)
        Me.cmdAddSpecialty.TabIndex = 226
        Me.cmdAddSpecialty.TabStop = False
        Me.cmdAddSpecialty.UseVisualStyleBackColor = True
        '
        'cboJobSpecialties
        '
        Me.cboJobSpecialties.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJobSpecialties.FormattingEnabled = True
    End Sub

End Class
