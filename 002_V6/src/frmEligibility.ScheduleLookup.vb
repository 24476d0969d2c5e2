Option Strict Off
Option Explicit On

Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

#Region "Schedule Lookup"
    ''' <summary>
    ''' Loads the job if needed, checks the job's selections, and works out a date window from
    ''' cboJobWhen. It then queries the practice database for appointments in that window and looks
    ''' up the patient, guarantor, insurance and provider arrays for each one. Each record that
    ''' passes the Validate* checks becomes a row in flxApptSchedule, with its eligibility request
    ''' segments stored in the ANSI cells. sMethod "M" means the run can prompt with MsgBox; any
    ''' other value never prompts.
    ''' </summary>
    Private Sub RunScheduleLookup(Optional iJobID As Integer = -1, Optional sMethod As String = "M")
        Dim strSQL As String = ""
        Dim strWhere As String = ""
        Dim dtPatients As New DataTable("Patients")
        Dim bContinue As Boolean = False
        Dim dEndDate, dStartDate As Date
        Dim arrPatient(), arrInsurance(), arrProvider(), arrGuarantor() As String
        Dim strSpecs As String = ""

        ' The default iJobID of -1 keeps whatever job is already on screen. A job is reloaded only
        ' when its ID differs from the text in lblJobID, so running the displayed job again keeps
        ' any edits made in the controls.
        If iJobID > -1 Then
            If iJobID.ToString <> lblJobID.Text Then
                LoadJobDetails(iJobID)
            End If
        End If

        ' The ElseIf chain stops at the first missing selection. When sMethod is not "M", a
        ' missing selection shows no message, and the Else block below is skipped, so the run
        ' quietly does nothing. A specialty counts as chosen if either the combo has a selection
        ' or the list holds at least one item.
        If cboJobSpecialties.SelectedIndex < 0 And lstJobSpecialties.Items.Count = 0 Then
            If sMethod = "M" Then
                MsgBox("Please select a practice specialty in order to run this job")
                Exit Sub
            End If
        ElseIf cboJobPractice.SelectedIndex < 0 Then
            If sMethod = "M" Then
                MsgBox("Please select a practice to check for eligibility in order to run this job")
                Exit Sub
            End If
        ElseIf cboJobResource.SelectedIndex < 0 Then
            If sMethod = "M" Then
                MsgBox("Please select an appointment resource in order to run this job")
                Exit Sub
            End If
        ElseIf cboJobWhen.SelectedIndex < 0 Then
            If sMethod = "M" Then
                MsgBox("Please select what date or date range (in relation to the time the job runs) you want to check the schedule for eligibility patients in order to run this job")
                Exit Sub
            End If
        Else
            Dim strANSI As String
            Dim iI As Integer
            Dim iJ As Integer
            Dim cmdMain As SqlClient.SqlCommand
            Dim drMain As SqlClient.SqlDataReader
            Dim exMain As Exception
            Dim objNewRow As DataGridViewRow
            ' Brackets the practice name so it can be used as a database name in the SQL below.
            ' Any "]" is doubled first, so a practice named "A]B" becomes "[A]]B]".
            Dim strPracticeDb As String = "[" & cboJobPractice.Text.Replace("]", "]]") & "]"
            ' The append prompt only appears when rows are already in the grid and the run is
            ' manual. Automatic runs always append to existing rows.
            If flxApptSchedule.Rows.Count > 0 Then
                If sMethod = "M" Then
                    ' ask if you want to add to the current list or start fresh
                    Select Case MsgBox("You already have some unsent patients in your list. Would you like to append these new patients? " & vbNewLine & "Yes = patients for this new job will be added to the list below" & vbNewLine & "No = The list will be cleared before a new list is created" & vbNewLine & "Cancel = Nothing will happen", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton3, "Append Patients?")
                        Case MsgBoxResult.No
                            flxApptSchedule.Rows.Clear()
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select
                End If
            End If
            ' Keeps cboPractices in step with the job's practice. Later code reads
            ' cboPractices.Text for the grid cell and iPracticeUIDs(cboPractices.SelectedIndex)
            ' for the TRN trace number, so this line must run before the loop.
            Me.cboPractices.SelectedIndex = cboJobPractice.SelectedIndex
            'what date are we running the eligibility against?
            Select Case cboJobWhen.SelectedIndex
                Case 0 'today
                    dStartDate = Today
                    dEndDate = Today
                Case 1 'tomorrow
                    dStartDate = Today.AddDays(1)
                    dEndDate = Today.AddDays(1)
                Case 2 'two days
                    dStartDate = Today.AddDays(2)
                    dEndDate = Today.AddDays(2)
                Case 3 'three days
                    dStartDate = Today.AddDays(3)
                    dEndDate = Today.AddDays(3)
                ' For "current week", each weekday is offset back to the Sunday before and forward
                ' to the Sunday after. For example, on Wednesday the 10th the window runs from the
                ' 7th (Sunday) to the 14th (Sunday). Sunday falls to Case Else and runs from today
                ' to seven days later.
                Case 4 'the current week
                    Select Case Today.DayOfWeek
                        Case DayOfWeek.Monday
                            dStartDate = Today.AddDays(-1)
                            dEndDate = Today.AddDays(6)
                        Case DayOfWeek.Tuesday
                            dStartDate = Today.AddDays(-2)
                            dEndDate = Today.AddDays(5)
                        Case DayOfWeek.Wednesday
                            dStartDate = Today.AddDays(-3)
                            dEndDate = Today.AddDays(4)
                        Case DayOfWeek.Thursday
                            dStartDate = Today.AddDays(-4)
                            dEndDate = Today.AddDays(3)
                        Case DayOfWeek.Friday
                            dStartDate = Today.AddDays(-5)
                            dEndDate = Today.AddDays(2)
                        Case DayOfWeek.Saturday
                            dStartDate = Today.AddDays(-6)
                            dEndDate = Today.AddDays(1)
                        Case Else
                            dStartDate = Today
                            dEndDate = Today.AddDays(7)
                    End Select
                ' For "next week", the window is the current-week window shifted by seven days. On
                ' Wednesday the 10th it runs from the 14th to the 21st. On a Sunday it runs from
                ' today+7 to today+14.
                Case 5 'next week
                    Select Case Today.DayOfWeek
                        Case DayOfWeek.Monday
                            dStartDate = Today.AddDays(6)
                            dEndDate = Today.AddDays(13)
                        Case DayOfWeek.Tuesday
                            dStartDate = Today.AddDays(5)
                            dEndDate = Today.AddDays(12)
                        Case DayOfWeek.Wednesday
                            dStartDate = Today.AddDays(4)
                            dEndDate = Today.AddDays(11)
                        Case DayOfWeek.Thursday
                            dStartDate = Today.AddDays(3)
                            dEndDate = Today.AddDays(10)
                        Case DayOfWeek.Friday
                            dStartDate = Today.AddDays(2)
                            dEndDate = Today.AddDays(9)
                        Case DayOfWeek.Saturday
                            dStartDate = Today.AddDays(1)
                            dEndDate = Today.AddDays(8)
                        Case Else
                            dStartDate = Today.AddDays(7)
                            dEndDate = Today.AddDays(14)
                    End Select
            End Select
            ' With the ignore option checked, appointments are chosen by the absence of a
            ' non-negative row in EligibilityVerificationStatus14. Appointments with
            ' ServiceTypeCode 'RC' are kept even when such a row exists. This branch is also the
            ' only one that applies the age, last-visit, category and code range filters.
            If ckJobIgnorePatients.Checked Then
                strSQL = "SELECT Appointment.Chart, Appointment.[Provider],Appointment.[Eligibility Verification Status], Appointment.[Appt Date], Patient.[Last Name], Patient.[First Name], Appointment.[Unique ID] AS ApptID, Patient.[Middle Initial],"
                strSQL &= " Patient.[Birth Date], Patient.[Address 1], Patient.[Address 2], Patient.City, Patient.State, Patient.[Zip Code], Patient.[Zip Plus 4], Insurance.Code AS InsuranceCode,"
                strSQL &= " Insurance.ID AS PayerID, Insurance.[Primary Eli PayerID] AS ePayerID, Insurance.Name AS InsuranceName, Insurance.[Address 1] AS InsAddress1, Insurance.City AS InsCity, Insurance.State AS InsState,"
                strSQL &= " Insurance.[Zip Code] AS InsZip"
                strSQL &= " FROM " & strPracticeDb & ".dbo.Appointment INNER JOIN"
                strSQL &= " " & strPracticeDb & ".dbo.Patient ON Appointment.Chart = Patient.[Chart Number] INNER JOIN"
                strSQL &= " " & strPracticeDb & ".dbo.Insurance ON Patient.[Primary Code] = Insurance.Code "
                ' A payer must have either an eligibility payer ID or a regular ID. Rows with both
                ' blank are never returned in either branch. Appointments with STATUS 9 are
                ' excluded in both branches too.
                strSQL &= " WHERE (Insurance.[Primary Eli PayerID]<> '' OR Insurance.ID <> '') AND [Appt Date]>=@StartDate AND [Appt Date] <=@EndDate"
                strSQL &= " AND ((Appointment.[Unique ID] NOT IN (SELECT [Appointment ID] from " & strPracticeDb & ".dbo.EligibilityVerificationStatus14 where VerificationStatus >=0) or Appointment.ServiceTypeCode = 'RC') AND Appointment.STATUS <> 9) "
                strWhere = ""


                'make sure at least one criteria is set for the ages of the patients being searched for or disregarded
                If IsNumeric(txtAgeFrom.Text) = True And Not IsNumeric(txtAgeTo.Text) Then
                    strWhere &= " AND DATEDIFF(year, [Patient].[Birth Date], GetDate()) >= " & txtAgeFrom.Text
                ElseIf Not IsNumeric(txtAgeFrom.Text) And IsNumeric(txtAgeTo.Text) = True Then
                    strWhere &= " AND DATEDIFF(year, [Patient].[Birth Date], GetDate()) <= " & txtAgeTo.Text
                ElseIf IsNumeric(txtAgeFrom.Text) = True And IsNumeric(txtAgeTo.Text) = True Then
                    ' Identical from/to texts become an equality test. With From=40 and To=40 the
                    ' clause is "= 40". "40" and "40.0" are different texts and fall to the range
                    ' form.
                    If txtAgeFrom.Text = txtAgeTo.Text Then
                        strWhere &= " AND DATEDIFF(year, [Patient].[Birth Date], GetDate()) = " & txtAgeTo.Text
                    Else
                        strWhere &= " AND (DATEDIFF(year, [Patient].[Birth Date], GetDate()) >= " & txtAgeFrom.Text & " AND DATEDIFF(year, [Patient].[Birth Date], GetDate()) <= " & txtAgeTo.Text & ")"
                    End If
                End If

                'make sure at least one criteria is set for the date lastseen of the patients being searched for or disregarded
                If IsDate(txtDLSFrom.Text) And Not IsDate(txtDLSTo.Text) = True Then
                    strWhere &= BuildWhereClause(txtDLSFrom.Text, txtDLSTo.Text, "[PATIENT].[Last Visit]")
                ElseIf Not IsDate(txtDLSFrom.Text) And IsDate(txtDLSTo.Text) = True Then
                    ' Only a valid to-date was given, so an empty from value is passed in place of
                    ' the invalid from text.
                    strWhere &= BuildWhereClause("", txtDLSTo.Text, "[PATIENT].[Last Visit]")
                ElseIf IsDate(txtDLSFrom.Text) And IsDate(txtDLSTo.Text) = True Then
                    strWhere &= BuildWhereClause(txtDLSFrom.Text, txtDLSTo.Text, "[PATIENT].[Last Visit]")
                End If

                'make sure at least one criteria is set for the insurance category of the patients being searched for or disregarded
                If Not txtInsCategoryFrom.Text = "" And txtInsCategoryTo.Text = "" Then
                    strWhere &= " AND (INSURANCE.[Pri Ins Category] >=@InsCategoryFrom OR INSURANCE.[Sec Ins Category] >=@InsCategoryFrom OR INSURANCE.[Ter Ins Category]>=@InsCategoryFrom)"
                ElseIf txtInsCategoryFrom.Text = "" And Not txtInsCategoryTo.Text = "" Then
                    strWhere &= " AND (INSURANCE.[Pri Ins Category] <=@InsCategoryTo OR INSURANCE.[Sec Ins Category] <=@InsCategoryTo OR INSURANCE.[Ter Ins Category]<=@InsCategoryTo)"
                ElseIf Not txtInsCategoryFrom.Text = "" And Not txtInsCategoryTo.Text = "" Then
                    If txtInsCategoryFrom.Text = txtInsCategoryTo.Text Then
                        strWhere &= " AND (INSURANCE.[Pri Ins Category] =@InsCategoryTo OR INSURANCE.[Sec Ins Category] =@InsCategoryTo OR INSURANCE.[Ter Ins Category]=@InsCategoryTo)"
                    Else
                        strWhere &= " AND ((INSURANCE.[Pri Ins Category] >=@InsCategoryFrom AND INSURANCE.[Pri Ins Category] <=@InsCategoryTo) OR (INSURANCE.[Sec Ins Category] >=@InsCategoryFrom AND INSURANCE.[Sec Ins Category] <=@InsCategoryTo) OR (INSURANCE.[Ter Ins Category] >=@InsCategoryFrom AND INSURANCE.[Ter Ins Category]<=@InsCategoryTo))"
                    End If
                End If
                ' The remaining code-range filters are handed to BuildWhereClause unconditionally,
                ' and whatever each call returns is appended after the fixed WHERE conditions.
                strWhere &= BuildWhereClause(txtPrimaryInsuranceFrom.Text, txtPrimaryInsuranceTo.Text, "Patient.[Primary Code]")
                strWhere &= BuildWhereClause(txtProviderFrom.Text, txtProviderTo.Text, "Patient.[Provider Code]")
                strWhere &= BuildWhereClause(txtPTCodeFrom.Text, txtPtCodeTo.Text, "Patient.[Secondary Code]")
                strWhere &= BuildWhereClause(txtPtTypeFrom.Text, txtPtTypeTo.Text, "Patient.[Secondary Code]")
                strWhere &= BuildWhereClause(txtSecondaryInsFrom.Text, txtSecondaryInsTo.Text, "Patient.[Secondary Code]")

                ' Filters are only appended when at least one was built. The empty case leaves the
                ' base query unchanged.
                If Not strWhere = "" Then
                    strSQL &= strWhere
                End If
            Else
                ' Without the ignore option, only appointments whose own Eligibility Verification
                ' Status column is below zero are picked. The EligibilityVerificationStatus14
                ' table and the extra filters are not consulted here.
                strSQL = "SELECT Appointment.Chart, Appointment.[Provider], Appointment.[Eligibility Verification Status], Appointment.[Appt Date], Patient.[Last Name], Patient.[First Name], Appointment.[Unique ID] AS ApptID, Patient.[Middle Initial],"
                strSQL &= " Patient.[Birth Date], Patient.[Address 1], Patient.[Address 2], Patient.City, Patient.State, Patient.[Zip Code], Patient.[Zip Plus 4], Insurance.Code AS InsuranceCode,"
                strSQL &= " Insurance.ID AS PayerID, Insurance.[Primary Eli PayerID] AS ePayerID, Insurance.Name AS InsuranceName, Insurance.[Address 1] AS InsAddress1, Insurance.City AS InsCity, Insurance.State AS InsState,"
                strSQL &= " Insurance.[Zip Code] AS InsZip"
                strSQL &= " FROM " & strPracticeDb & ".dbo.Appointment INNER JOIN"
                strSQL &= " " & strPracticeDb & ".dbo.Patient ON Appointment.Chart = Patient.[Chart Number] INNER JOIN"
                strSQL &= " " & strPracticeDb & ".dbo.Insurance ON Patient.[Primary Code] = Insurance.Code "
                strSQL &= " WHERE (Insurance.[Primary Eli PayerID]<> '' OR Insurance.ID <> '') AND Appointment.[Eligibility Verification Status]<0 AND [Appt Date]>=@StartDate AND [Appt Date] <=@EndDate AND Appointment.STATUS <> 9 "
            End If

            'is a resource chosen?
            If cboJobResource.Text <> "All Resources" Then
                strSQL &= " AND Appointment.Resource=" & lstResourceIDs.Item(cboJobResource.SelectedIndex)
            End If

            ' Runs on the form-level cnSQL connection. The two category parameters are bound on
            ' every run, whether or not the built SQL refers to them.
            cmdMain = New SqlClient.SqlCommand(strSQL, cnSQL)
            Using cmdMain
                With cmdMain.Parameters
                    .AddWithValue("@StartDate", dStartDate)
                    .AddWithValue("@EndDate", dEndDate)
                    .AddWithValue("@InsCategoryFrom", txtInsCategoryFrom.Text)
                    .AddWithValue("@InsCategoryTo", txtInsCategoryTo.Text)
                End With
                ' On a query error the message is shown and the sub exits with no rows added. If
                ' "No" was chosen at the prompt, the grid has already been cleared by then.
                Try
                    drMain = cmdMain.ExecuteReader
                    Using drMain
                        ' DataTable.Load pulls every row into dtPatients before the reader is
                        ' disposed. After that, the loop works only from the in-memory table.
                        dtPatients.Load(drMain)
                    End Using
                Catch ex As Exception
                    exMain = ex
                    MsgBox(exMain.Message)
                    Exit Sub
                End Try
            End Using

            ' Each appointment passes through up to four lookups and validations: patient,
            ' guarantor (dependents only), insurance, then provider. A failure at any stage skips
            ' the appointment without a message.
            For iI = 0 To dtPatients.Rows.Count - 1
                ' GetPatient returns a positional string array. The indexes used below stay fixed
                ' throughout, such as 4 birth date, 10 sex flag, 15 relationship code, 17 and 18
                ' IDs, and 19 and 20 dates.
                arrPatient = GetPatient(dtPatients.Rows(iI)("Chart").ToString, True, dtPatients.Rows(iI)("Provider").ToString)
                If ValidatePatientArray(arrPatient) = True Then
                    bContinue = True
                    'if the patient is the subscriber don't validate them, but if they have a parent/guarantor validate them
                    If Not arrPatient(15).ToString = "18" Then
                        ' A value of "2" at index 16 switches the third GetGuarantor argument to
                        ' True. Any other value passes False.
                        If arrPatient(16) = "2" Then
                            arrGuarantor = GetGuarantor(arrPatient(14).ToString, True, True)
                        Else
                            arrGuarantor = GetGuarantor(arrPatient(14).ToString, True, False)
                        End If
                        bContinue = ValidateSubscriberArray(arrGuarantor)
                    End If
                    If bContinue = True Then
                        arrInsurance = GetInsurance(dtPatients.Rows(iI)("InsuranceCode").ToString, True)
                        If ValidateInsuranceArray(arrInsurance) = True Then
                            ' The patient's own provider at index 12 wins. When it is blank, the
                            ' appointment's Provider column is used. The insurance code at
                            ' arrInsurance(0) goes with it in both cases.
                            If arrPatient(12).ToString = "" Then
                                arrProvider = GetProvider(dtPatients.Rows(iI)("Provider").ToString, True, arrInsurance(0).ToString)
                            Else
                                arrProvider = GetProvider(arrPatient(12).ToString, True, arrInsurance(0).ToString)
                            End If
                            If ValidatorProviderArray(arrProvider) Then
                                objNewRow = New DataGridViewRow
                                objNewRow.CreateCells(flxApptSchedule)
                                If Not IsDBNull(dtPatients.Rows(iI)("Birth Date")) Then
                                    objNewRow.Cells(colJobDOB.Index).Value = Format((dtPatients.Rows(iI)("Birth Date")), "MM/dd/yyyy")
                                End If
                                objNewRow.Cells(colJobDx.Index).Value = ""
                                objNewRow.Cells(colJobPatient.Index).Value = dtPatients.Rows(iI)("Last Name").ToString & ", " & dtPatients.Rows(iI)("First Name").ToString
                                objNewRow.Cells(colJobPractice2.Index).Value = cboPractices.Text
                                'save NM1*PR into source ANSI
                                strANSI = "300" & ChrW(30) & "HL*1**20*1~" & vbNewLine
                                ' The eligibility payer ID is preferred over the plain insurance
                                ' ID. The WHERE clause guarantees that at least one of them is
                                ' non-blank.
                                If dtPatients.Rows(iI)("ePayerID").ToString <> "" Then
                                    strANSI &= "400" & ChrW(30) & "NM1*PR*2*" & arrInsurance(1) & "*****PI*" & dtPatients.Rows(iI)("ePayerID").ToString & "~"
                                Else
                                    strANSI &= "400" & ChrW(30) & "NM1*PR*2*" & arrInsurance(1) & "*****PI*" & dtPatients.Rows(iI)("PayerID").ToString & "~"
                                End If
                                objNewRow.Cells(colJobSourceANSI.Index).Value = strANSI
                                'save NM1*1P into provider ANSI
                                strANSI = "500" & ChrW(30) & "HL*2*1*21*1~" & vbNewLine & "600" & ChrW(30) & "NM1*1P*"
                                If arrProvider(6).ToString = "" Then
                                    strANSI &= "2"
                                Else
                                    strANSI &= "1"
                                End If
                                strANSI &= "*" & arrProvider(7).ToString & "*" & arrProvider(6).ToString & "*" & arrProvider(8).ToString & "***XX*" & arrProvider(10).ToString & "~" & vbNewLine
                                ' Only one provider REF segment is written. REF*TJ from index 12
                                ' takes priority, and REF*SY from index 11 is used only when 12 is
                                ' blank.
                                If arrProvider(12).ToString <> "" Then
                                    strANSI &= "700" & ChrW(30) & "REF*TJ*" & arrProvider(12).ToString & "~" & vbNewLine
                                ElseIf arrProvider(11).ToString <> "" Then
                                    strANSI &= "800" & ChrW(30) & "REF*SY*" & arrProvider(11).ToString & "~" & vbNewLine
                                End If
                                strANSI &= "800" & ChrW(30) & "N3*" & arrProvider(1).ToString
                                ' The second address element, with its "*" separator, is added
                                ' only when the second address line is present. Otherwise the N3
                                ' has just one element.
                                If arrProvider(2).ToString <> "" Then strANSI &= "*" & arrProvider(2).ToString
                                strANSI &= "~" & vbNewLine & "900" & ChrW(30) & "N4*" & arrProvider(3).ToString & "*" & arrProvider(4).ToString & "*" & arrProvider(5).ToString & "~"
                                ' The PRV segment is added only when index 13 is filled. This
                                ' block never ends with a trailing vbNewLine.
                                If arrProvider(13).ToString <> "" Then
                                    strANSI &= vbNewLine & "1000" & ChrW(30) & "PRV*BI*PXC*" & arrProvider(13).ToString & "~"
                                End If
                                objNewRow.Cells(colJobReceiverANSI.Index).Value = strANSI
                                ' Here the subscriber is the patient, so a single HL level 3 with
                                ' child code 0 carries everything. The patient ANSI cell is set to
                                ' empty below.
                                If arrPatient(15).ToString = "18" Then
                                    'if the patient is the subscriber
                                    'HL Segment Info
                                    If arrPatient(10).ToString = "1" Then
                                        objNewRow.Cells(colJobSex.Index).Value = "F"
                                    Else
                                        objNewRow.Cells(colJobSex.Index).Value = "M"
                                    End If
                                    objNewRow.Cells(colJobSubscriber.Index).Value = arrPatient(11).ToString
                                    ' The trace number joins the practice UID, the appointment ID
                                    ' and arrPatient(0) with dashes. For example, practice UID 12,
                                    ' appointment 3456 and value 789 give "12-3456-789".
                                    strANSI = "1100" & ChrW(30) & "HL*3*2*22*0~" & vbNewLine & "1200" & ChrW(30) & "TRN*1*" & iPracticeUIDs(cboPractices.SelectedIndex) & "-" & dtPatients.Rows(iI)("ApptID").ToString & "-" & arrPatient(0).ToString & "*9V6E000000~" & vbNewLine
                                    strANSI &= "1300" & ChrW(30) & "NM1*IL*1*" & arrPatient(6).ToString & "*" & arrPatient(5).ToString & "*" & arrPatient(7).ToString & "***MI*" & arrPatient(18).ToString & "~" & vbNewLine
                                    If arrPatient(17).ToString <> "" Then
                                        strANSI &= "1400" & ChrW(30) & "REF*1L*" & arrPatient(17).ToString & "~" & vbNewLine
                                    End If
                                    strANSI &= "1500" & ChrW(30) & "N3*" & arrPatient(1).ToString
                                    If arrPatient(2).ToString <> "" Then strANSI &= "*" & arrPatient(2).ToString
                                    strANSI &= "~" & vbNewLine & "1600" & ChrW(30) & "N4*" & arrPatient(3).ToString & "*" & arrPatient(8).ToString & "*" & arrPatient(9).ToString & "~" & vbNewLine
                                    If arrPatient(10).ToString = "1" Then
                                        ' The birth date is expected as MM/dd/yyyy and reordered
                                        ' to yyyyMMdd by position, so "07/04/1985" becomes
                                        ' "19850704". A string shorter than six characters makes
                                        ' Substring throw, and nothing in this loop catches it.
                                        strANSI &= "1800" & ChrW(30) & "DMG*D8*" & arrPatient(4).ToString.Substring(6) & arrPatient(4).ToString.Substring(0, 2) & arrPatient(4).ToString.Substring(3, 2) & "*F~" & vbNewLine
                                    Else
                                        strANSI &= "1800" & ChrW(30) & "DMG*D8*" & arrPatient(4).ToString.Substring(6) & arrPatient(4).ToString.Substring(0, 2) & arrPatient(4).ToString.Substring(3, 2) & "*M~" & vbNewLine
                                    End If
                                    'Medicare Retirement Date (if present) goes here. Formated CCYYMMDD. 
                                    If IsReallyDate(arrPatient(19).ToString) = True Then strANSI &= "2100" & ChrW(30) & "DTP*102*D8*" & arrPatient(19).ToString.Substring(6) & arrPatient(19).ToString.Substring(0, 2) & arrPatient(19).ToString.Substring(3, 2) & "~" & vbNewLine
                                    'DOS goes here. CCYYMMDD
                                    If IsReallyDate(dtPatients.Rows(iI)("Appt Date")) Then
                                        strANSI &= "2100" & ChrW(30) & "DTP*291*D8*" & Format(dtPatients.Rows(iI)("Appt Date"), "yyyyMMdd") & "~" & vbNewLine
                                    Else
                                        'else use patient last visit date
                                        If IsReallyDate(arrPatient(20).ToString) = True Then strANSI &= "2100" & ChrW(30) & "DTP*291*D8*" & arrPatient(20).ToString.Substring(6) & arrPatient(20).ToString.Substring(0, 2) & arrPatient(20).ToString.Substring(3, 2) & "~" & vbNewLine
                                    End If
                                    If lstJobSpecialties.Items.Count = 0 Then
                                        ' The service type code is the combo text up to its first
                                        ' space, so "AB Something" yields "AB". Text with no space
                                        ' gives IndexOf -1, and Substring then throws.
                                        strANSI &= "2200" & ChrW(30) & "EQ*" & cboJobSpecialties.Text.Substring(0, cboJobSpecialties.Text.IndexOf(" ")) & "~"
                                    Else
                                        strSpecs = ""
                                        ' Each list item contributes its leading code prefixed
                                        ' with "^", and the first "^" is then removed. Items "A1
                                        ' x" and "B2 y" give "^A1^B2", which becomes "A1^B2".
                                        For iJ = 0 To lstJobSpecialties.Items.Count - 1
                                            strSpecs &= "^" & lstJobSpecialties.Items.Item(iJ).ToString.Substring(0, lstJobSpecialties.Items.Item(iJ).ToString.IndexOf(" ")).Trim
                                        Next
                                        strSpecs = strSpecs.Substring(1).Trim
                                        strANSI &= "2200" & ChrW(30) & "EQ*" & strSpecs & "~"
                                    End If
                                    objNewRow.Cells(colJobSubscriberANSI.Index).Value = strANSI
                                    objNewRow.Cells(colJobPatientANSI.Index).Value = ""
                                Else
                                    'if the patient is a dependent
                                    'HL Segment Info
                                    If arrGuarantor(10).ToString = "1" Then
                                        objNewRow.Cells(colJobSex.Index).Value = "F"
                                    Else
                                        objNewRow.Cells(colJobSex.Index).Value = "M"
                                    End If
                                    objNewRow.Cells(colJobSubscriber.Index).Value = arrGuarantor(7).ToString & ", " & arrGuarantor(6).ToString
                                    'Subscriber ANSI Data
                                    'put in LOOP ID 2010BA (Subscriber Name)
                                    strANSI = "1100" & ChrW(30) & "HL*3*2*22*1~" & vbNewLine
                                    ' The name and demographics are the guarantor's, but the
                                    ' member ID at arrPatient(18) and the REF*1L value are the
                                    ' patient's.
                                    strANSI &= "1300" & ChrW(30) & "NM1*IL*1*" & arrGuarantor(7).ToString & "*" & arrGuarantor(6).ToString & "*" & arrGuarantor(8).ToString & "***MI*" & arrPatient(18).ToString & "~" & vbNewLine
                                    If arrPatient(17).ToString <> "" Then
                                        strANSI &= "1400" & ChrW(30) & "REF*1L*" & arrPatient(17).ToString & "~" & vbNewLine
                                    End If
                                    ' This N3 always includes the second address separator, even
                                    ' when arrGuarantor(2) is blank, unlike the
                                    ' subscriber-as-patient branch.
                                    strANSI &= "1500" & ChrW(30) & "N3*" & arrGuarantor(1).ToString & "*" & arrGuarantor(2).ToString & "~" & vbNewLine
                                    strANSI &= "1600" & ChrW(30) & "N4*" & arrGuarantor(3).ToString & "*" & arrGuarantor(4).ToString & "*" & arrGuarantor(9).ToString & "~" & vbNewLine
                                    If arrGuarantor(10).ToString = "1" Then
                                        ' Uses the guarantor's birth date at index 5 in the same
                                        ' MM/dd/yyyy positional layout. A short string throws here
                                        ' as well.
                                        strANSI &= "1800" & ChrW(30) & "DMG*D8*" & arrGuarantor(5).ToString.Substring(6) & arrGuarantor(5).ToString.Substring(0, 2) & arrGuarantor(5).ToString.Substring(3, 2) & "*F~" & vbNewLine
                                    Else
                                        strANSI &= "1800" & ChrW(30) & "DMG*D8*" & arrGuarantor(5).ToString.Substring(6) & arrGuarantor(5).ToString.Substring(0, 2) & arrGuarantor(5).ToString.Substring(3, 2) & "*M~" & vbNewLine
                                    End If
                                    If IsReallyDate(arrPatient(19).ToString) = True Then strANSI &= "2100" & ChrW(30) & "DTP*102*D8*" & arrPatient(19).ToString.Substring(6) & arrPatient(19).ToString.Substring(0, 2) & arrPatient(19).ToString.Substring(3, 2) & "~" & vbNewLine
                                    ' Both DTP segments here come from the patient array. The
                                    ' appointment date is not used in the subscriber block of a
                                    ' dependent.
                                    If IsReallyDate(arrPatient(20).ToString) = True Then strANSI &= "2100" & ChrW(30) & "DTP*291*D8*" & arrPatient(20).ToString.Substring(6) & arrPatient(20).ToString.Substring(0, 2) & arrPatient(20).ToString.Substring(3, 2) & "~" & vbNewLine
                                    objNewRow.Cells(colJobSubscriberANSI.Index).Value = strANSI

                                    'Patient ANSI Data
                                    'put in LOOP ID 2010CA (Patient Name)
                                    strANSI = "2900" & ChrW(30) & "HL*4*3*23*0~" & vbNewLine
                                    strANSI &= "3000" & ChrW(30) & "TRN*1*" & iPracticeUIDs(cboPractices.SelectedIndex) & "-" & dtPatients.Rows(iI)("ApptID").ToString & "-" & arrPatient(0).ToString & "*9V6E000000~" & vbNewLine
                                    ' The middle initial element is written only when present, so
                                    ' a blank one doesn't leave a trailing "*".
                                    If Not arrPatient(7).ToString = "" Then
                                        strANSI &= "3100" & ChrW(30) & "NM1*03*1*" & arrPatient(6).ToString & "*" & arrPatient(5).ToString & "*" & arrPatient(7).ToString & "~" & vbNewLine
                                    Else
                                        strANSI &= "3100" & ChrW(30) & "NM1*03*1*" & arrPatient(6).ToString & "*" & arrPatient(5).ToString & "~" & vbNewLine
                                    End If
                                    strANSI &= "3400" & ChrW(30) & "N3*" & arrPatient(1).ToString & "*" & arrPatient(2).ToString & "~" & vbNewLine
                                    strANSI &= "3500" & ChrW(30) & "N4*" & arrPatient(3).ToString & "*" & arrPatient(8).ToString & "*" & arrPatient(9).ToString & "~" & vbNewLine
                                    If arrPatient(10).ToString = "1" Then
                                        strANSI &= "3800" & ChrW(30) & "DMG*D8*" & arrPatient(4).ToString.Substring(6) & arrPatient(4).ToString.Substring(0, 2) & arrPatient(4).ToString.Substring(3, 2) & "*F~" & vbNewLine
                                    Else
                                        strANSI &= "3800" & ChrW(30) & "DMG*D8*" & arrPatient(4).ToString.Substring(6) & arrPatient(4).ToString.Substring(0, 2) & arrPatient(4).ToString.Substring(3, 2) & "*M~" & vbNewLine
                                    End If
                                    ' The patient block repeats the 102 date, the service date and
                                    ' the EQ logic of the subscriber branch with "4100"/"4200"
                                    ' prefixes. The appointment date is preferred and index 20 is
                                    ' the fallback.
                                    If IsReallyDate(arrPatient(19).ToString) = True Then strANSI &= "4100" & ChrW(30) & "DTP*102*D8*" & arrPatient(19).ToString.Substring(6) & arrPatient(19).ToString.Substring(0, 2) & arrPatient(19).ToString.Substring(3, 2) & "~" & vbNewLine
                                    'DOS goes here. CCYYMMDD
                                    If IsReallyDate(dtPatients.Rows(iI)("Appt Date")) Then
                                        strANSI &= "4100" & ChrW(30) & "DTP*291*D8*" & Format(dtPatients.Rows(iI)("Appt Date"), "yyyyMMdd") & "~" & vbNewLine
                                    Else
                                        'else use patient last visit date
                                        If IsReallyDate(arrPatient(20).ToString) = True Then strANSI &= "4100" & ChrW(30) & "DTP*291*D8*" & arrPatient(20).ToString.Substring(6) & arrPatient(20).ToString.Substring(0, 2) & arrPatient(20).ToString.Substring(3, 2) & "~" & vbNewLine
                                    End If
                                    If lstJobSpecialties.Items.Count = 0 Then
                                        strANSI &= "4200" & ChrW(30) & "EQ*" & cboJobSpecialties.Text.Substring(0, cboJobSpecialties.Text.IndexOf(" ")) & "~"
                                    Else
                                        strSpecs = ""
                                        For iJ = 0 To lstJobSpecialties.Items.Count - 1
                                            strSpecs &= "^" & lstJobSpecialties.Items.Item(iJ).ToString.Substring(0, lstJobSpecialties.Items.Item(iJ).ToString.IndexOf(" ")).Trim
                                        Next
                                        strSpecs = strSpecs.Substring(1).Trim
                                        strANSI &= "4200" & ChrW(30) & "EQ*" & strSpecs & "~"
                                    End If
                                    objNewRow.Cells(colJobPatientANSI.Index).Value = strANSI
                                End If
                                ' These cells are filled for both branches. AddRange with a single
                                ' row appends it at the end of the grid, after any rows kept by
                                ' the append prompt.
                                objNewRow.Cells(colJobProvider.Index).Value = arrProvider(9).ToString
                                objNewRow.Cells(colJobCarrierAbbr.Index).Value = arrInsurance(4).ToString
                                objNewRow.Cells(colJobSTSE.Index).Value = arrInsurance(5).ToString
                                flxApptSchedule.Rows.AddRange(objNewRow)
                            End If
                        End If
                    End If
                End If
            Next iI
        End If
    End Sub



#End Region

#Region "Job & Scheduler Control Center"
#Region "Job Functions"

#End Region
#End Region

End Class
