' Builds batch eligibility requests. cmdAdd_Click reads the patient, subscriber, provider and
' insurance fields, assembles the request segments into four text blocks, stores them with display
' values in a new row of flxIndividuals, saves the service type default, and then clears the entry
' fields through ClearFields. Every change handler returns at once while blnBusy is set; otherwise
' it re-runs the validator for its group of fields. The lookup buttons open a detail screen as
' soon as they receive focus. The send button passes the whole grid to
' ProcessPatientsFromFlexGrid.
#Region "Imports"
Imports System.Data.SqlClient
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports TransferStudio
Imports TransferStudio.Enums
Imports CommStudio.Communicator
Imports CommStudio.Terminal
Imports System.Net.Mail
Imports System.IO.StringWriter
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports V6.AppForms
Imports System.Windows.Forms
Imports System.Net.Mime.MediaTypeNames
Imports V6.My.Resources
#End Region

Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each segment is written as a numeric label, then Chr(30), then the segment text, and
    ''' segments are joined with vbNewLine. The patient and subscriber DOB fields must hold
    ''' MM/DD/YYYY text, or the Substring calls that build DMG segments throw. If the database step
    ''' fails, the method exits before the row is added and before any fields are cleared.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdd.Click

        'Adds the information to the batch grid for submission
        Dim sLine As String = ""
        Dim nRow As DataGridViewRow

        Dim sPayerName As String = ""
        nRow = New DataGridViewRow
        ' CreateCells gives the row one cell per grid column, so each colX.Index below points to
        ' the matching cell.
        nRow.CreateCells(flxIndividuals)

        nRow.Cells(colDOB.Index).Value = txtPtDOB.Text
        nRow.Cells(colDx.Index).Value = txtDx.Text
        nRow.Cells(colPatient.Index).Value = lblPatientName.Text
        nRow.Cells(colPractice.Index).Value = cboPractices.Text
        nRow.Cells(colProvider.Index).Value = lblProviderName.Text
        nRow.Cells(colCarrierAbbr.Index).Value = lblCarrier.Text

        'sex
        If cboRelationship.SelectedIndex < 1 Then
            ' Sex index 1 maps to F, and every other index, including -1 for no choice, maps to M.
            If cboPtSex.SelectedIndex = 1 Then
                nRow.Cells(colSex.Index).Value = "F"
            Else
                nRow.Cells(colSex.Index).Value = "M"
            End If
            nRow.Cells(colSubscriber.Index).Value = lblPatientName.Text
        Else
            If cboSBRSex.SelectedIndex = 1 Then
                nRow.Cells(colSex.Index).Value = "F"
            Else
                nRow.Cells(colSex.Index).Value = "M"
            End If
            nRow.Cells(colSubscriber.Index).Value = lblSubscriberName.Text
        End If

        '300
        sLine = "300" & Chr(30) & "HL*1**20*1~" & vbNewLine
        ' '*', '~' and ':' are the element, segment and component separators in these strings. A
        ' payer name containing one of them would split the NM1 segment, so each is replaced with
        ' a space.
        sPayerName = txtInsuranceName.Text.Replace("*", " ")
        sPayerName = sPayerName.Replace("~", " ")
        sPayerName = sPayerName.Replace(":", " ")
        sPayerName = sPayerName.Trim
        ' The information source block is HL level 1 with no parent; level code 20 is the source,
        ' and the final 1 marks that child levels follow. It ends without a trailing newline.
        sLine += "400" & Chr(30) & "NM1*PR*2*" & sPayerName & "*****PI*" & txtPayerID.Text & "~"
        nRow.Cells(colSourceANSI.Index).Value = sLine

        '500
        '600 ... etc...
        '*1* is right for offset
        '*1 here is the adjacent value for the FIRST NM1 segment
        sLine = "500" & Chr(30) & "HL*2*1*21*1~" & vbNewLine
        ' The receiver is HL 2 under parent 1, with level code 21. NM1 entity type 2 (non-person)
        ' is used when there is no provider first name, and 1 (person) when there is one.
        sLine += "600" & Chr(30) & "NM1*1P*"
        If txtPRVFName.Text = "" Then
            sLine += "2"
        Else
            sLine += "1"
        End If
        sLine += "*" & txtPRVLName.Text & "*" & txtPRVFName.Text & "*" & txtPRVM.Text & "***XX*" & txtPRVNPI.Text & "~" & vbNewLine
        ' Only one provider identifier REF is written. The tax ID (TJ) wins, and the SSN (SY) is
        ' used only when no tax ID is entered.
        If txtPRVTaxID.Text <> "" Then
            sLine += "700" & Chr(30) & "REF*TJ*" & txtPRVTaxID.Text & "~" & vbNewLine
        ElseIf txtPRVSSN.Text <> "" Then
            sLine += "800" & Chr(30) & "REF*SY*" & txtPRVSSN.Text & "~" & vbNewLine
        End If
        sLine += "800" & Chr(30) & "N3*" & txtPRVA1.Text
        ' The second address line becomes a second N3 element only when it is non-empty, so no
        ' empty trailing '*' is written.
        If txtPRVA2.Text <> "" Then sLine += "*" & txtPRVA2.Text
        sLine += "~" & vbNewLine
        sLine += "900" & Chr(30) & "N4*" & txtPRVCity.Text & "*" & txtPRVState.Text & "*" & txtPRVZip.Text & "~"
        ' The taxonomy PRV segment is added only when a taxonomy code is entered. It starts on a
        ' new line because the N4 segment above ended without one.
        If txtPRVTaxonomy.Text <> "" Then sLine += vbNewLine & "1000" & Chr(30) & "PRV*BI*PXC*" & txtPRVTaxonomy.Text & "~"
        nRow.Cells(colReceiverANSI.Index).Value = sLine

        ' For a patient who is the insured, the subscriber HL has child code 0 (no dependent
        ' level). It carries the trace number, the patient's own demographics and the benefit
        ' inquiry.
        If cboRelationship.SelectedIndex < 1 Then
            '1100
            sLine = "1100" & Chr(30) & "HL*3*2*22*0~" & vbNewLine
            ' Trace number = practice UID, then the next appointment tag (or "00" when there is
            ' none), then the patient account, joined by hyphens. Example: UID 12, tag "345",
            ' account "A100" gives 12-345-A100. iPracticeUIDs is indexed by the practice combo
            ' position.
            If lblNextAppt.Tag <> "" Then
                sLine += "1200" & Chr(30) & "TRN*1*" & iPracticeUIDs(cboPractices.SelectedIndex) & "-" & lblNextAppt.Tag & "-" & txtPAT.Text & "*9V6E000000~" & vbNewLine
            Else
                sLine += "1200" & Chr(30) & "TRN*1*" & iPracticeUIDs(cboPractices.SelectedIndex) & "-00-" & txtPAT.Text & "*9V6E000000~" & vbNewLine
            End If
            ' NM1*IL names the insured. The member ID from txtInsuranceID goes in the MI
            ' identifier element.
            sLine += "1300" & Chr(30) & "NM1*IL*1*" & txtPtL.Text & "*" & txtPtF.Text _
                    & "*" & txtPtM.Text & "***MI*" & txtInsuranceID.Text & "~" & vbNewLine
            ' A group number REF*1L is written only when a group number is entered.
            If txtGroupNumber.Text <> "" Then
                sLine += "1400" & Chr(30) & "REF*1L*" & txtGroupNumber.Text & "~" & vbNewLine
            End If
            sLine += "1500" & Chr(30) & "N3*" & txtPtA1.Text
            If txtPtA2.Text <> "" Then sLine += "*" & txtPtA2.Text
            sLine += "~" & vbNewLine
            sLine += "1600" & Chr(30) & "N4*" & txtPtCity.Text & "*" _
            & txtPtState.Text & "*" & txtPtZip.Text & "~" & vbNewLine
            If cboPtSex.SelectedIndex = 1 Then
                ' DOB MM/DD/YYYY is reordered into D8 format CCYYMMDD. Example: "03/15/1980"
                ' becomes 1980 + 03 + 15 = 19800315.
                sLine += "1800" & Chr(30) & "DMG*D8*" & txtPtDOB.Text.Substring(6) _
               & txtPtDOB.Text.Substring(0, 2) & txtPtDOB.Text.Substring(3, 2) & "*F~" & vbNewLine
            Else
                sLine += "1800" & Chr(30) & "DMG*D8*" & txtPtDOB.Text.Substring(6) _
               & txtPtDOB.Text.Substring(0, 2) & txtPtDOB.Text.Substring(3, 2) & "*M~" & vbNewLine
            End If

            ' The diagnosis code loses its dots before going into the HI composite. Example:
            ' "250.00" becomes BK:25000.
            If txtDx.Text <> "" Then
                sLine += "2000" & Chr(30) & "HI*BK:" & txtDx.Text.Replace(".", "") & "~" & vbNewLine
            End If
            ' DTP 102 (issue date) and DTP 291 (service date) are written only when IsReallyDate
            ' accepts the text. This keeps an empty or partial mask out of the Substring calls.
            If IsReallyDate(txtIssueDate.Text) Then
                sLine += "2100" & Chr(30) & "DTP*102*D8*" & txtIssueDate.Text.Substring(6) _
                & txtIssueDate.Text.Substring(0, 2) & txtIssueDate.Text.Substring(3, 2) & "~" & vbNewLine
            End If
            If IsReallyDate(txtSvcDate.Text) Then
                sLine += "2100" & Chr(30) & "DTP*291*D8*" & txtSvcDate.Text.Substring(6) _
                & txtSvcDate.Text.Substring(0, 2) & txtSvcDate.Text.Substring(3, 2) & "~" & vbNewLine
            End If

            ' A CPT code takes priority and is sent as an HC procedure inquiry. Otherwise the
            ' service type code is the combo text up to its first space, e.g. "30 Health Benefit
            ' Plan Coverage" gives 30. Combo text with no space makes IndexOf return -1, and
            ' Substring throws.
            If txtCPT.Text <> "" Then
                sLine += "2200" & Chr(30) & "EQ**HC:" & txtCPT.Text & "~"
            Else
                If cboServiceType.SelectedIndex > -1 Then sLine += "2200" & Chr(30) & "EQ*" & cboServiceType.Text.Substring(0, cboServiceType.Text.IndexOf(" ")) & "~"
            End If
        Else
            '1100
            sLine = "1100" & Chr(30) & "HL*3*2*22*1~" & vbNewLine
            ' Dependent case: the subscriber HL has child code 1, and the NM1, address and DMG
            ' segments come from the SBR fields. The trace number and the benefit inquiry move to
            ' the dependent block below.
            sLine += "1300" & Chr(30) & "NM1*IL*1*" & txtSBRLName.Text & "*" & txtSBRFName.Text _
                    & "*" & txtSBRMI.Text & "***MI*" & txtInsuranceID.Text & "~" & vbNewLine
            If txtGroupNumber.Text <> "" Then
                sLine += "1400" & Chr(30) & "REF*1L*" & txtGroupNumber.Text & "~" & vbNewLine
            End If
            sLine += "1500" & Chr(30) & "N3*" & txtSBRA1.Text
            If txtSBRA2.Text <> "" Then sLine += "*" & txtSBRA2.Text
            sLine += "~" & vbNewLine
            sLine += "1600" & Chr(30) & "N4*" & txtSBRCity.Text & "*" _
            & txtSBRState.Text & "*" & txtSBRZip.Text & "~" & vbNewLine
            If cboSBRSex.SelectedIndex = 1 Then
                sLine += "1800" & Chr(30) & "DMG*D8*" & txtSBRDOB.Text.Substring(6) _
               & txtSBRDOB.Text.Substring(0, 2) & txtSBRDOB.Text.Substring(3, 2) & "*F~" & vbNewLine
            Else
                sLine += "1800" & Chr(30) & "DMG*D8*" & txtSBRDOB.Text.Substring(6) _
               & txtSBRDOB.Text.Substring(0, 2) & txtSBRDOB.Text.Substring(3, 2) & "*M~" & vbNewLine
            End If

            If txtDx.Text <> "" Then
                sLine += "2000" & Chr(30) & "HI*BK:" & txtDx.Text.Replace(".", "") & "~" & vbNewLine
            End If
            If IsReallyDate(txtIssueDate.Text) Then
                sLine += "2100" & Chr(30) & "DTP*102*D8*" & txtIssueDate.Text.Substring(6) _
                & txtIssueDate.Text.Substring(0, 2) & txtIssueDate.Text.Substring(3, 2) & "~" & vbNewLine
            End If
            If IsReallyDate(txtSvcDate.Text) Then
                sLine += "2100" & Chr(30) & "DTP*291*D8*" & txtSvcDate.Text.Substring(6) _
                & txtSvcDate.Text.Substring(0, 2) & txtSvcDate.Text.Substring(3, 2) & "~" & vbNewLine
            End If

        End If


        ' This cell holds whichever subscriber block was just built.
        nRow.Cells(colSubscriberANSI.Index).Value = sLine

        ' The patient block stays empty when the patient is the insured, so the grid row still has
        ' a value in every ANSI column.
        If cboRelationship.SelectedIndex < 1 Then
            nRow.Cells(colPatientANSI.Index).Value = ""
        Else
            ' The dependent is HL 4 under subscriber 3, with level code 23, and has no children.
            ' Its trace number follows the same practice-tag-account rule as the subscriber case.
            sLine = "2900" & Chr(30) & "HL*4*3*23*0~" & vbNewLine
            'the Trace number segment goes here...
            If lblNextAppt.Tag <> "" Then
                sLine += "3000" & Chr(30) & "TRN*1*" & iPracticeUIDs(cboPractices.SelectedIndex) & "-" & lblNextAppt.Tag & "-" & txtPAT.Text & "*9V6E000000~" & vbNewLine
            Else
                sLine += "3000" & Chr(30) & "TRN*1*" & iPracticeUIDs(cboPractices.SelectedIndex) & "-00-" & txtPAT.Text & "*9V6E000000~" & vbNewLine
            End If
            ' The middle name element is left off entirely when it is blank, rather than written
            ' as an empty trailing element.
            If txtPtM.Text <> "" Then
                sLine += "3100" & Chr(30) & "NM1*03*1*" & txtPtL.Text & "*" & txtPtF.Text & "*" & txtPtM.Text & "~" & vbNewLine
            Else
                sLine += "3100" & Chr(30) & "NM1*03*1*" & txtPtL.Text & "*" & txtPtF.Text & "~" & vbNewLine
            End If
            sLine += "3400" & Chr(30) & "N3*" & txtPtA1.Text
            If txtPtA2.Text <> "" Then sLine += "*" & txtPtA2.Text
            sLine += "~" & vbNewLine
            sLine += "3500" & Chr(30) & "N4*" & txtPtCity.Text & "*" _
            & txtPtState.Text & "*" & txtPtZip.Text & "~" & vbNewLine
            If cboPtSex.SelectedIndex = 1 Then
                sLine += "3800" & Chr(30) & "DMG*D8*" & txtPtDOB.Text.Substring(6) _
               & txtPtDOB.Text.Substring(0, 2) & txtPtDOB.Text.Substring(3, 2) & "*F~" & vbNewLine
            Else
                sLine += "3800" & Chr(30) & "DMG*D8*" & txtPtDOB.Text.Substring(6) _
               & txtPtDOB.Text.Substring(0, 2) & txtPtDOB.Text.Substring(3, 2) & "*M~" & vbNewLine
            End If

            ' The dependent block repeats the diagnosis and issue-date logic with the 4000-series
            ' labels. It always ends with an EQ segment, either the CPT or the service type code.
            If txtDx.Text <> "" Then
                sLine += "4000" & Chr(30) & "HI*BK:" & txtDx.Text.Replace(".", "") & "~" & vbNewLine
            End If
            If IsReallyDate(txtIssueDate.Text) Then
                sLine += "4100" & Chr(30) & "DTP*102*D8*" & txtIssueDate.Text.Substring(6) _
                & txtIssueDate.Text.Substring(0, 2) & txtIssueDate.Text.Substring(3, 2) & "~" & vbNewLine
            End If

            If txtCPT.Text <> "" Then
                sLine += "4200" & Chr(30) & "EQ**HC:" & txtCPT.Text & "~"
            Else
                sLine += "4200" & Chr(30) & "EQ*" & cboServiceType.Text.Substring(0, cboServiceType.Text.IndexOf(" ")) & "~"
            End If
            nRow.Cells(colPatientANSI.Index).Value = sLine
        End If

        ' The envelope text shown in lblSTSE is copied into the row unchanged.
        nRow.Cells(colSTSE.Index).Value = lblSTSE.Text

        ' Stores the selected service type index as the default for this practice database and
        ' provider code. The database name comes from sPracticeDBNames at the practice combo
        ' position.
        Using cmdAX As New SqlCommand("UPDATE ELIGIBILITY_DEFAULTS " &
                                  "SET Service_Type=@ServiceType " &
                                  "WHERE DATABASE_NAME=@DNAME AND PROVIDER_CODE=@PVCODE", cnSQL)
            cmdAX.Parameters.AddWithValue("@ServiceType", cboServiceType.SelectedIndex)
            cmdAX.Parameters.AddWithValue("@DNAME", sPracticeDBNames(cboPractices.SelectedIndex))
            cmdAX.Parameters.AddWithValue("@PVCODE", txtPRV.Text)
            Try
                ' Whatever the reader returns decides the service type index shown next. A null
                ' first value or no rows resets the combo to index 0.
                Using drAX As SqlDataReader = cmdAX.ExecuteReader
                    If drAX.HasRows Then
                        If IsDBNull(drAX.Item(0)) Then
                            cboServiceType.SelectedIndex = 0
                        Else
                            cboServiceType.SelectedIndex = drAX.Item(0)
                        End If
                    Else
                        cboServiceType.SelectedIndex = 0
                    End If
                End Using
            Catch ex As Exception
                ' Any database error is shown to the user and the method stops. The built row is
                ' discarded and the entered fields stay as they were.
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        ' The row is added only after the default update has run without an exception.
        flxIndividuals.Rows.AddRange(nRow)

        'clear the current transaction
        ClearFields("A")
        ' Focus goes back to the patient account field, ready for the next entry.
        txtPAT.Focus()

    End Sub

    ''' <summary>
    ''' Clears one group of entry fields by code: A = all groups, P = patient, G = subscriber, R =
    ''' provider, I = insurance. It does not set blnBusy, so each cleared control fires its change
    ''' handler and validator unless the caller has set blnBusy.
    ''' </summary>
    Private Sub ClearFields(sWhich As String)
        ' The patient group also resets the relationship choice, the insured option buttons, the
        ' group number and the member ID. These fields drive which branch cmdAdd_Click takes.
        If sWhich = "A" Or sWhich = "P" Then 'Add fields or Pat fields
            txtPAT.Text = ""
            lblPatientName.Text = ""
            txtPtA1.Text = ""
            txtPtA2.Text = ""
            txtPtCity.Text = ""
            txtPtDOB.Text = ""
            txtPtF.Text = ""
            txtPtL.Text = ""
            txtPtM.Text = ""
            txtPtState.Text = ""
            txtPtZip.Text = ""
            cboPtSex.SelectedIndex = -1
            cboRelationship.SelectedIndex = -1
            optInsuredIsPatient.Checked = False
            optInsuredIsGuarantor.Checked = False
            txtGroupNumber.Text = ""
            txtInsuranceID.Text = ""
        End If
        If sWhich = "A" Or sWhich = "G" Then 'Add fields or Subscriber fields
            txtSBR.Text = ""
            lblSubscriberName.Text = ""
            txtSBRA1.Text = ""
            txtSBRA2.Text = ""
            txtSBRCity.Text = ""
            txtSBRState.Text = ""
            txtSBRDOB.Text = ""
            txtSBRFName.Text = ""
            txtSBRLName.Text = ""
            txtSBRMI.Text = ""
            cboSBRSex.SelectedIndex = -1
        End If
        If sWhich = "A" Or sWhich = "R" Then 'Add fields or Provider fields
            txtPRV.Text = ""
            lblProviderName.Text = ""
            txtPRVA1.Text = ""
            txtPRVA2.Text = ""
            txtPRVCity.Text = ""
            txtPRVFName.Text = ""
            txtPRVLName.Text = ""
            txtPRVM.Text = ""
            txtPRVState.Text = ""
            txtPRVZip.Text = ""
            txtPRVNPI.Text = ""
            txtPRVSSN.Text = ""
            txtPRVTaxID.Text = ""
            txtPRVTaxonomy.Text = ""
        End If
        ' The insurance group also clears the issue and service dates, the payer ID, the carrier
        ' and lblSTSE, which cmdAdd_Click copies into each row.
        If sWhich = "A" Or sWhich = "I" Then 'Add fields or Insurance fields
            txtINS.Text = ""
            lblInsuranceName.Text = ""
            txtInsuranceName.Text = ""
            txtIssueDate.Text = ""
            txtSvcDate.Text = ""
            txtPayerID.Text = ""
            lblCarrier.Text = ""
            txtCarrier.Text = ""
            lblSTSE.Text = ""
        End If


    End Sub

#Region "Change Detector"
    ''' <summary>
    ''' Every subscriber field edit re-runs ValidateSBRData. blnBusy lets bulk fills skip validation
    ''' until they finish.
    ''' </summary>
    Private Sub txtSBRLName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRLName.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRFName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRFName.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRMI_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRMI.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRA1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRA1.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRA2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRA2.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRCity_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRCity.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRState_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRState.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRZip_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRZip.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub txtSBRDOB_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSBRDOB.TextChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    Private Sub cboSBRSex_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSBRSex.SelectedIndexChanged
        If blnBusy Then Exit Sub
        ValidateSBRData()
    End Sub

    ''' <summary>
    ''' Provider field edits re-run ValidateProviderData.
    ''' </summary>
    Private Sub txtPRVLName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVLName.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVFName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVFName.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVM_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVM.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVA1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVA1.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVA2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVA2.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVCity_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVCity.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVState_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVState.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVZip_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVZip.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVNPI_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVNPI.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVTaxonomy_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVTaxonomy.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVTaxID_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVTaxID.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    Private Sub txtPRVSSN_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPRVSSN.TextChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub

    ''' <summary>
    ''' A change of service type is also checked by ValidateProviderData, not by the insurance
    ''' validator.
    ''' </summary>
    Private Sub cboServiceType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboServiceType.SelectedIndexChanged
        If blnBusy Then Exit Sub
        ValidateProviderData()
    End Sub


    ''' <summary>
    ''' Patient field edits re-run ValidatePatientData.
    ''' </summary>
    Private Sub txtPtL_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtL.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub txtPtF_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtF.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub txtPtM_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtM.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub txtPtA1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtA1.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub txtPtA2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtA2.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub txtPtCity_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtCity.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub txtPtState_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtState.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub txtPtZip_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPtZip.TextChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    ''' <summary>
    ''' The DOB box is masked, so this handler runs when the mask rejects a keystroke, not on every
    ''' accepted change.
    ''' </summary>
    Private Sub txtPtDOB_MaskInputRejected(sender As System.Object, e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles txtPtDOB.MaskInputRejected
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    Private Sub cboPtSex_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboPtSex.SelectedIndexChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    ''' <summary>
    ''' The insured-is-patient option is checked with the patient data.
    ''' </summary>
    Private Sub optInsuredIsPatient_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optInsuredIsPatient.CheckedChanged
        If blnBusy Then Exit Sub
        ValidatePatientData()
    End Sub

    ''' <summary>
    ''' Payer, group, member ID, diagnosis and CPT edits re-run ValidateInsuranceData.
    ''' </summary>
    Private Sub txtInsuranceName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtInsuranceName.TextChanged
        If blnBusy Then Exit Sub
        ValidateInsuranceData()
    End Sub

    Private Sub txtPayerID_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPayerID.TextChanged
        If blnBusy Then Exit Sub
        ValidateInsuranceData()
    End Sub

    Private Sub txtGroupNumber_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtGroupNumber.TextChanged
        If blnBusy Then Exit Sub
        ValidateInsuranceData()
    End Sub

    Private Sub txtInsuranceID_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtInsuranceID.TextChanged
        If blnBusy Then Exit Sub
        ValidateInsuranceData()
    End Sub

    Private Sub txtDx_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDx.TextChanged
        If blnBusy Then Exit Sub
        ValidateInsuranceData()
    End Sub

    Private Sub txtCPT_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCPT.TextChanged
        If blnBusy Then Exit Sub
        ValidateInsuranceData()
    End Sub

    ''' <summary>
    ''' Like the DOB box, the issue date validates only when the mask rejects a keystroke.
    ''' </summary>
    Private Sub txtIssueDate_MaskInputRejected(sender As System.Object, e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles txtIssueDate.MaskInputRejected
        If blnBusy Then Exit Sub
        ValidateInsuranceData()
    End Sub

#End Region

#Region "Individual Options"
    Private Sub cmdLookupPt_GotFocus(sender As Object, e As System.EventArgs) Handles cmdLookupPt.GotFocus
        ShowDetailScreen("P")
    End Sub

    Private Sub cmdLookupSbr_GotFocus(sender As Object, e As System.EventArgs) Handles cmdLookupSbr.GotFocus
        ShowDetailScreen("S")
    End Sub

    Private Sub cmdLookupPrv_GotFocus(sender As Object, e As System.EventArgs) Handles cmdLookupPrv.GotFocus
        ShowDetailScreen("R")
    End Sub

    Private Sub cmdLookupIns_GotFocus(sender As Object, e As System.EventArgs) Handles cmdLookupIns.GotFocus
        ShowDetailScreen("I")
    End Sub

    ''' <summary>
    ''' Sends every row collected in flxIndividuals, passing mode "P" to
    ''' ProcessPatientsFromFlexGrid.
    ''' </summary>
    Private Sub cmdSendIndividualsNow_Click(sender As System.Object, e As System.EventArgs) Handles cmdSendIndividualsNow.Click
        ProcessPatientsFromFlexGrid(flxIndividuals, "P")

    End Sub

#End Region
End Class
