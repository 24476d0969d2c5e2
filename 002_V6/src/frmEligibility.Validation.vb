' Validates an eligibility request form section by section and handles its lookup buttons and
' auto-filling text boxes. Lookup buttons set the shared gloLookupDatabase and gloLookupFile
' values, open frmLookup modally, and copy a non-empty gloLookupResult into a text box. Text
' changes that exactly match an autocomplete list fill the matching section. Each section
' validator clears its OK flag, checks its controls, shows a check or cross image, then calls
' ValidateAllData, which enables cmdAdd only when the required flags are all set. While blnBusy is
' set, the change handlers skip filling and validation.
Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

#Region " Variables / Properties "

#End Region

#Region " ComboBoxes / Textboxes "

    ''' <summary>
    ''' Does nothing until a practice is chosen, because the database name is taken from
    ''' sPracticeDBNames at the combo's index, so that array and the combo's items must stay in the
    ''' same order. The Insured Is radio buttons decide whether guarantors or patients are searched.
    ''' </summary>
    Private Sub cmdLookupSbr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLookupSbr.Click
        If Me.cboPractices.SelectedIndex > -1 Then
            gloLookupDatabase = sPracticeDBNames(Me.cboPractices.SelectedIndex)
            If Me.optInsuredIsGuarantor.Checked Then
                gloLookupFile = "GUARANTOR"
            Else
                gloLookupFile = "PATIENT"
            End If
            frmLookup.ShowDialog()
            ' An empty result leaves the box unchanged. Setting the text raises
            ' txtSBR_TextChanged, which fills the subscriber section when the value is in the
            ' current autocomplete list.
            If gloLookupResult <> "" Then Me.txtSBR.Text = gloLookupResult
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the subscriber lookup, but always searches providers and writes into txtPRV,
    ''' which in turn can trigger FillPRV.
    ''' </summary>
    Private Sub cmdLookupPrv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLookupPrv.Click
        If Me.cboPractices.SelectedIndex > -1 Then
            gloLookupDatabase = sPracticeDBNames(Me.cboPractices.SelectedIndex)
            gloLookupFile = "PROVIDER"
            frmLookup.ShowDialog()
            If gloLookupResult <> "" Then Me.txtPRV.Text = gloLookupResult
        End If
    End Sub

    ''' <summary>
    ''' Same flow again for insurances; writing txtINS can trigger FillINS through its TextChanged
    ''' handler.
    ''' </summary>
    Private Sub cmdLookupIns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLookupIns.Click
        If Me.cboPractices.SelectedIndex > -1 Then
            gloLookupDatabase = sPracticeDBNames(Me.cboPractices.SelectedIndex)
            gloLookupFile = "INSURANCE"
            frmLookup.ShowDialog()
            If gloLookupResult <> "" Then Me.txtINS.Text = gloLookupResult
        End If
    End Sub

    ''' <summary>
    ''' Index 0 hides every subscriber control and any higher index shows them. ValidateAllData
    ''' checks txtSBR.Visible to decide whether the subscriber flag counts, so this visibility also
    ''' decides whether the subscriber must be valid.
    ''' </summary>
    Private Sub cboRelationship_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRelationship.SelectedIndexChanged
        If Me.cboRelationship.SelectedIndex > 0 Then
            Me.lblInsuredIs.Visible = True
            Me.optInsuredIsGuarantor.Visible = True
            Me.optInsuredIsPatient.Visible = True
            Me.txtSBR.Visible = True
            Me.lblSBR.Visible = True
            Me.cmdLookupSbr.Visible = True
            Me.lblSubscriberName.Visible = True
            Me.picSBR.Visible = True
        Else
            Me.lblInsuredIs.Visible = False
            Me.optInsuredIsGuarantor.Visible = False
            Me.optInsuredIsPatient.Visible = False
            Me.txtSBR.Visible = False
            Me.lblSBR.Visible = False
            Me.cmdLookupSbr.Visible = False
            Me.lblSubscriberName.Visible = False
            Me.picSBR.Visible = False
        End If
        ' Skipped while blnBusy is set, so bulk filling of the form does not validate after every
        ' control change.
        If Not blnBusy Then ValidatePatientData()
    End Sub

    ''' <summary>
    ''' Guarantor mode completes from acsSubscribers and patient mode from acsPatients, matching the
    ''' lists that txtSBR_TextChanged checks.
    ''' </summary>
    Private Sub optInsuredIsGuarantor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInsuredIsGuarantor.CheckedChanged
        If optInsuredIsGuarantor.Checked Then
            Me.txtSBR.AutoCompleteCustomSource = acsSubscribers
        Else
            Me.txtSBR.AutoCompleteCustomSource = acsPatients
        End If

        If Not blnBusy Then ValidatePatientData()
    End Sub

    Private Sub txtSBR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSBR.TextChanged
        If Not blnBusy Then
            If optInsuredIsGuarantor.Checked Then
                If acsSubscribers.Contains(Me.txtSBR.Text) Then
                    ' Only an exact match with a list entry fills the section, so partially typed
                    ' text changes nothing. The guarantor and patient branches differ only in
                    ' GetGuarantor's last argument.
                    FillSBR(GetGuarantor(Me.txtSBR.Text, False, True))
                End If
            Else
                If acsPatients.Contains(Me.txtSBR.Text) Then
                    FillSBR(GetGuarantor(Me.txtSBR.Text, False, False))
                End If
            End If
        End If
    End Sub

    Private Sub txtPRV_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPRV.TextChanged
        If Not blnBusy Then
            If acsProviders.Contains(Me.txtPRV.Text) Then
                ' The current txtINS text is passed along with the provider value.
                FillPRV(GetProvider(Me.txtPRV.Text, False, Me.txtINS.Text))
            End If
        End If
    End Sub

    Private Sub txtINS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtINS.TextChanged
        If Not blnBusy Then
            If acsInsurances.Contains(Me.txtINS.Text) Then
                FillINS(GetInsurance(Me.txtINS.Text, False))
            End If
        End If
    End Sub

#End Region

#Region " Data Validation "

    ''' <summary>
    ''' Requires last name, first name, birth date and a sex selection; when a relationship other
    ''' than index 0 is chosen, one of the Insured Is buttons must also be checked. The flag is
    ''' cleared first so any failure leaves it False.
    ''' </summary>
    Private Sub ValidatePatientData()
        Dim Valid As Boolean = True
        blnPATOK = False

        If txtPtL.Text = "" Then Valid = False
        If txtPtF.Text = "" Then Valid = False
        If txtPtDOB.Text = "" Then Valid = False
        If cboPtSex.SelectedIndex = -1 Then Valid = False
        If Me.cboRelationship.SelectedIndex > 0 And Me.optInsuredIsGuarantor.Checked = False And _
            Me.optInsuredIsPatient.Checked = False Then Valid = False

        'SSN & Medicare ID are both optional

        If Valid Then
            Me.picPAT.Image = My.Resources.green_check
            blnPATOK = True
        Else
            Me.picPAT.Image = My.Resources.redx
        End If

        ValidateAllData()
    End Sub

    ''' <summary>
    ''' Checks a patient record by fixed positions and returns at the first failure. Values are
    ''' trimmed, so whitespace-only counts as empty. Index 10 must be exactly "0" or "1". Unless
    ''' index 15 is "18", index 14 must be filled. For example, 15 = "01" with 14 = "" returns
    ''' False. The array needs at least 19 elements.
    ''' </summary>
    Private Function ValidatePatientArray(ByVal asValues() As String) As Boolean
        If asValues(6).ToString.Trim = "" Then Return False  ' Last Name
        If asValues(5).ToString.Trim = "" Then Return False  ' First Name
        If asValues(4).ToString.Trim = "" Then Return False  ' Date of Birth

        If asValues(10).ToString.Trim <> "0" And asValues(10).ToString.Trim <> "1" Then Return False ' Sex

        ' If patient is not insured, there must be a subscriber
        If asValues(15).ToString.Trim <> "18" And asValues(14).ToString.Trim = "" Then Return False

        If asValues(18).ToString.Trim.Length = 0 Then Return False ' Patient assigned -- Accept benefits?

        ' Patient Address
        If asValues(12).ToString.Trim.Length = 0 Then Return False
        If asValues(13).ToString.Trim.Length = 0 Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Name, payer ID, insurance ID and the carrier label must all be non-empty for the insurance
    ''' flag to be set.
    ''' </summary>
    Private Sub ValidateInsuranceData()
        Dim Valid As Boolean = True

        blnINSOK = False

        If txtInsuranceName.Text = "" Then Valid = False
        If txtPayerID.Text = "" Then Valid = False
        If txtInsuranceID.Text = "" Then Valid = False
        If lblCarrier.Text = "" Then Valid = False

        If Valid Then
            Me.picINS.Image = My.Resources.green_check
            blnINSOK = True
        Else
            Me.picINS.Image = My.Resources.redx
        End If

        ValidateAllData()
    End Sub

    ''' <summary>
    ''' Only positions 1, 2 and 4 are checked; other positions may be empty.
    ''' </summary>
    Private Function ValidateInsuranceArray(ByVal asValues() As String) As Boolean
        If asValues(1).ToString.Trim.Length = 0 Then Return False ' Insurance Name
        If asValues(2).ToString.Trim.Length = 0 Then Return False ' Payer ID
        If asValues(4).ToString.Trim.Length = 0 Then Return False ' Carrier ID

        Return True
    End Function

    Private Sub ValidateSBRData()
        Dim Valid As Boolean = True

        blnSBROK = False

        If Me.cboRelationship.SelectedIndex > 0 Then
            If txtSBRLName.Text = "" Then Valid = False
            If txtSBRFName.Text = "" Then Valid = False
            If txtSBRDOB.Text = "" Then Valid = False
            If cboSBRSex.SelectedIndex = -1 Then Valid = False

            If txtSBRZip.Text.Length > 0 Then
                If Not IsNumeric(txtSBRZip.Text) Then Valid = False
            End If
            If txtSBRState.Text.Length = 1 Then Valid = False  'may not be required

            If txtSBRA1.Text <> "" Or txtSBRA2.Text <> "" Or txtSBRCity.Text <> "" _
                Or txtSBRState.Text <> "" Or txtSBRZip.Text <> "" Then
                'only validated if at least one field filled
                If txtSBRA1.Text = "" Or txtSBRCity.Text = "" Or txtSBRState.Text.Length < 2 _
                    Or txtSBRZip.Text.Length < 5 Then Valid = False

            End If

        End If 'cboRel > 0

        If Valid Then
            Me.picSBR.Image = My.Resources.green_check
            blnSBROK = True
        Else
            Me.picSBR.Image = My.Resources.redx
        End If

        ValidateAllData()
    End Sub

    ''' <summary>
    ''' Same positional pattern as the patient array but with subscriber positions: 7 last name, 6
    ''' first name, 5 birth date, 10 sex as "0" or "1".
    ''' </summary>
    Private Function ValidateSubscriberArray(ByVal asValues() As String) As Boolean
        If asValues(7).ToString.Trim = "" Then Return False  ' Last Name
        If asValues(6).ToString.Trim = "" Then Return False  ' First Name
        If asValues(5).ToString.Trim = "" Then Return False  ' Date of Birth
        If asValues(10).ToString.Trim <> "0" And asValues(10).ToString.Trim <> "1" Then Return False ' Sex
        Return True
    End Function

    ''' <summary>
    ''' Provider address, NPI and at least one of SSN or Tax ID are required, plus either a selected
    ''' service type or a CPT code.
    ''' </summary>
    Private Sub ValidateProviderData()
        Dim Valid As Boolean = True

        blnPRVOK = False

        If txtPRVA1.Text = "" Then Valid = False
        If txtPRVCity.Text = "" Then Valid = False
        If txtPRVState.Text = "" Then Valid = False
        If txtPRVZip.Text = "" Then Valid = False
        If txtPRVNPI.Text = "" Then Valid = False
        If txtPRVSSN.Text = "" And txtPRVTaxID.Text = "" Then Valid = False

        ' service or CPT required
        If cboServiceType.SelectedIndex = -1 And txtCPT.Text = "" Then Valid = False

        If Valid Then
            Me.picPRV.Image = My.Resources.green_check
            blnPRVOK = True
        Else
            Me.picPRV.Image = My.Resources.redx
        End If

        ValidateAllData()
    End Sub

    Private Function ValidatorProviderArray(ByVal asValues() As String) As Boolean
        If asValues(1).ToString.Trim = "" Then Return False ' name
        If asValues(3).ToString.Trim = "" Then Return False  'address1
        If asValues(4).ToString.Trim = "" Then Return False ' city
        If asValues(5).ToString.Trim = "" Then Return False ' state
        If asValues(10).ToString.Trim = "" Then Return False ' National Provider ID
        If asValues(11).ToString.Trim = "" And asValues(12).ToString.Trim = "" Then Return False ' SSN or Tax ID

        Return True
    End Function

    ''' <summary>
    ''' Starts enabled and disables at the first failing flag, checked in the order insurance,
    ''' patient, subscriber, provider. The subscriber flag is ignored while txtSBR is hidden.
    ''' Because every section validator calls this, the button always reflects the flags as of the
    ''' latest validation.
    ''' </summary>
    Private Sub ValidateAllData()
        cmdAdd.Enabled = True

        If Not blnINSOK Then
            cmdAdd.Enabled = False
            Exit Sub
        End If
        If Not blnPATOK Then
            cmdAdd.Enabled = False
            Exit Sub
        End If
        If Me.txtSBR.Visible = True Then
            If Not blnSBROK Then
                cmdAdd.Enabled = False
                Exit Sub
            End If
        End If
        If Not blnPRVOK Then
            cmdAdd.Enabled = False
            Exit Sub
        End If
    End Sub

#End Region

End Class
