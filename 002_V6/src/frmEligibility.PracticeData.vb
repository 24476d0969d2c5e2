' Loads patient, appointment, insurance, provider and guarantor records from the practice database
' picked in cboPractices and puts them into the eligibility form. Each Get function runs
' parameterized queries on the shared connection cnSQL and returns a string array whose meaning is
' fixed by position. The matching Fill sub copies that array onto controls, with blnBusy set to 1
' while it writes, and then calls a Validate routine. Every query indexes sPracticeDBNames with
' cboPractices.SelectedIndex, so a practice must be selected first. On a query error the functions
' show a message unless silent mode is on, and they return whatever was filled so far.
Imports System.Data.SqlClient

Partial Public Class frmEligibility
    Inherits Form

    ''' <summary>
    ''' Puts the earliest appointment for chart txtPAT.Text between yesterday and two weeks ahead
    ''' into lblNextAppt. The appointment's Unique ID goes in Tag and a readable summary in Text.
    ''' Both are cleared first, so a patient with no appointment, or a failed query, leaves the
    ''' label blank.
    ''' </summary>
    Private Sub CheckForAppointment()
        lblNextAppt.Tag = ""
        lblNextAppt.Text = ""

        ' TOP 1 with ORDER BY [APPT DATE], [APPT TIME] returns the earliest appointment inside the
        ' window, so the While below sees at most one row.
        Using SQLcmdApt As New SqlCommand("SELECT TOP 1 Appointment.*, Resource.Name AS Resource_Name FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[APPOINTMENT] LEFT OUTER JOIN [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.Resource ON [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.Appointment.Resource = [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.Resource.[Resource Key] WHERE [CHART]=@Chart AND [Appt Date] >= @TODAY AND [Appt Date] <= @2Weeks ORDER BY [APPT DATE], [APPT TIME]", cnSQL)

            With SQLcmdApt
                .Parameters.AddWithValue("@Chart", txtPAT.Text)
                ' Both bounds keep the current time of day. Run at 10:00 on day D, the window runs
                ' from D-1 10:00 to D+14 10:00. An Appt Date stored at midnight of D therefore
                ' still qualifies, and so does one at midnight of D+14.
                .Parameters.AddWithValue("@Today", Now.AddDays(-1))
                .Parameters.AddWithValue("@2Weeks", Now.AddDays(14))
            End With

            Try
                Using rdApt As SqlDataReader = SQLcmdApt.ExecuteReader
                    With rdApt
                        If .HasRows Then
                            While .Read
                                lblNextAppt.Tag = .Item("Unique ID").ToString
                                ' Builds the text as resource name, colon, short date, space,
                                ' short time. Because of the LEFT OUTER JOIN, an appointment with
                                ' no matching Resource row gives an empty name and the text starts
                                ' with ":".
                                lblNextAppt.Text = .Item("Resource_Name").ToString & ":" & FormatDateTime(.Item("Appt Date"), DateFormat.ShortDate) & " " & FormatDateTime(.Item("Appt Time"), DateFormat.ShortTime)
                            End While
                        End If
                    End With
                End Using
            Catch SQLex As Exception
                ' On failure the message is shown and the label stays as cleared above.
                MsgBox(SQLex.Message)
                Exit Sub
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Returns 21 slots for the chart in sPatientToGet. 0 is the chart, 1–3 address and city, 4
    ''' birth date, 5–7 first, last and middle, 8 state, 9 zip, 10 sex, 11 display name. 12 is the
    ''' provider, 13 the primary insurance code, 14 the insured party's code, 15 the relation, 16
    ''' Insured Is, 17 policy, 18 ID, 19 effective date and 20 today. If no row is found, only slot
    ''' 0 is filled.
    ''' </summary>
    Private Function GetPatient(ByVal sPatientToGet As String, Optional ByVal blnSilentMode As Boolean = False, Optional ByVal sProviderCodeFromAppt As String = "") As Object()
        Dim asReturnPtInfo(20) As String
        For iLoopThroughAllArrayElements = 0 To UBound(asReturnPtInfo) - 1    'Initialize
            asReturnPtInfo(iLoopThroughAllArrayElements) = ""
        Next
        Using SQLcmd2 As New SqlCommand("SELECT * FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[PATIENT] WHERE [CHART Number]=@PtChart", cnSQL)
            With SQLcmd2
                .Parameters.AddWithValue("@PtChart", sPatientToGet)
            End With
            ' Slot 0 is set before the query runs, so callers get the requested chart back even
            ' when no row is found or the query fails.
            asReturnPtInfo(0) = sPatientToGet

            Try
                Using rd2 As SqlDataReader = SQLcmd2.ExecuteReader()
                    If rd2.HasRows = True Then
                        'attempt to get the record
                        rd2.Read()
                        asReturnPtInfo(1) = rd2("Address 1").ToString
                        asReturnPtInfo(2) = rd2("Address 2").ToString
                        asReturnPtInfo(3) = rd2("City").ToString
                        ' A null birth date leaves slot 4 as "" rather than a formatted date.
                        If IsDBNull(rd2("Birth Date")) Then
                        Else
                            asReturnPtInfo(4) = Format(rd2("Birth Date"), "MM/dd/yyyy")
                        End If
                        asReturnPtInfo(5) = rd2("First Name").ToString
                        asReturnPtInfo(6) = rd2("Last Name").ToString
                        asReturnPtInfo(7) = rd2("Middle Initial").ToString
                        asReturnPtInfo(8) = rd2("State").ToString
                        asReturnPtInfo(9) = rd2("Zip Code").ToString
                        asReturnPtInfo(10) = rd2("Sex").ToString

                        ' Display name in "Last, First M" form: Smith, John, A gives "Smith, John
                        ' A". With no middle initial it gives "Smith, John " with a trailing
                        ' space.
                        asReturnPtInfo(11) = rd2("Last Name").ToString & ", " & rd2("First Name").ToString & " " & rd2("Middle Initial").ToString

                        ' A provider code passed from an appointment takes priority over the
                        ' patient's default Provider Code.
                        If sProviderCodeFromAppt <> "" Then
                            asReturnPtInfo(12) = sProviderCodeFromAppt
                        Else
                            asReturnPtInfo(12) = rd2("Provider Code").ToString
                        End If
                        asReturnPtInfo(13) = rd2("Primary Code").ToString
                        asReturnPtInfo(15) = rd2("Primary Ins Relation").ToString
                        asReturnPtInfo(16) = rd2("Primary Insured Is")

                        ' Primary Insured Is picks the column that names the insured party: 2
                        ' reads the guarantor code, 1 the patient code. Any other value leaves
                        ' slot 14 empty.
                        If rd2("Primary Insured Is") = 2 Then
                            asReturnPtInfo(14) = (rd2("Primary Insured - Guarantor").ToString)
                        ElseIf rd2("Primary Insured Is") = 1 Then
                            asReturnPtInfo(14) = (rd2("Primary Insured - Patient").ToString)
                        Else 'all other (for now) 3=other
                            asReturnPtInfo(14) = ""
                        End If

                        asReturnPtInfo(17) = (rd2("Primary Policy").ToString)
                        asReturnPtInfo(18) = (rd2("Primary ID").ToString)
                        ' The value is compared as text, so both DBNull and an empty value skip
                        ' the formatting and leave slot 19 as "".
                        If Not rd2("Primary Insurance - Effective Date From").ToString = "" Then
                            asReturnPtInfo(19) = Format(rd2("Primary Insurance - Effective Date From"), "MM/dd/yyyy")
                        End If
                        ' Slot 20 is always today's date in MM/dd/yyyy form whenever a patient row
                        ' was read.
                        asReturnPtInfo(20) = Format(Today, "MM/dd/yyyy")
                    End If
                End Using
            Catch SQLex As Exception
                ' Silent mode only suppresses the message box. The array returned is the same
                ' either way.
                If blnSilentMode = False Then MsgBox(SQLex.Message)
                Return asReturnPtInfo
            End Try
        End Using
        Return asReturnPtInfo
    End Function

    ''' <summary>
    ''' Expects the GetInsurance layout: 1 is the cleaned name, 2 the payer ID, 3 the carrier name,
    ''' 4 the carrier abbreviation and 5 the STSE value. The carrier label gets the abbreviation
    ''' while the carrier text box gets the name.
    ''' </summary>
    Private Sub FillINS(ByVal asFields() As String)
        blnBusy = 1
        txtInsuranceName.Text = asFields(1)
        lblInsuranceName.Text = asFields(1)
        txtPayerID.Text = asFields(2)
        lblCarrier.Text = asFields(4)
        txtCarrier.Text = asFields(3)
        lblSTSE.Text = asFields(5)
        ValidateInsuranceData()
        blnBusy = 0

    End Sub

    ''' <summary>
    ''' Returns 15 slots, of which 0–5 are used. First the INSURANCE row supplies the code, a
    ''' cleaned name and the payer ID. Carrier slots 3–5 are then taken from the strAllPayer
    ''' globals, if set. An Eligibility_IDs row for the payer ID overrides them, and the 'UNMATCHED'
    ''' row fills them as a last resort. Slot 0 is set only when the insurance row exists.
    ''' </summary>
    Private Function GetInsurance(ByVal sInsCode As String, Optional ByVal blnSilentMode As Boolean = False) As Object()
        Dim asReturnInsInfo(14) As String
        Dim sTempInsuranceName As String = ""
        For iLoopThroughAllArrayElements = 0 To UBound(asReturnInsInfo) - 1    'Initialize
            asReturnInsInfo(iLoopThroughAllArrayElements) = ""
        Next


        Using SQLcmd3 As New SqlCommand("SELECT * FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.INSURANCE WHERE CODE=@CODE", cnSQL)

            With SQLcmd3
                .Parameters.AddWithValue("@CODE", sInsCode)
            End With

            Try
                Using rd3 As SqlDataReader = SQLcmd3.ExecuteReader()
                    If rd3.HasRows = True Then
                        rd3.Read()
                        asReturnInsInfo(0) = sInsCode

                        sTempInsuranceName = rd3("NAME").ToString
                        sTempInsuranceName = sTempInsuranceName.Replace("*", " ")      'in just case the insurance name has an asterisk.... that feature disables systemwide insurance fillin (understandably). But we will want it to work.
                        sTempInsuranceName = sTempInsuranceName.Replace(":", " ")      '2/24/2014 also replace the colon because it interferes with a newly printed 1500's readability (maybe we are placing text in the colon's previous space which puts it over the colon).
                        sTempInsuranceName = sTempInsuranceName.Replace("~", " ")       '3/12/2014 also replace tilde for XML compliance on GE eligibility
                        ' Trimming after the replacements drops the spaces they leave at the ends,
                        ' so "ABC*" becomes "ABC" and "A:B" becomes "A B".
                        sTempInsuranceName = sTempInsuranceName.Trim

                        asReturnInsInfo(1) = sTempInsuranceName
                        ' The eligibility payer ID is preferred. If it is empty the plain ID
                        ' column is used, so a row with ID 12345 and no eligibility payer ID
                        ' yields "12345".
                        If rd3("Primary Eli PayerID").ToString <> "" Then
                            asReturnInsInfo(2) = rd3("Primary Eli PayerID").ToString
                        Else
                            asReturnInsInfo(2) = rd3("ID").ToString
                        End If
                    End If
                End Using
            Catch SQLex As Exception
                If blnSilentMode = False Then MsgBox(SQLex.Message)
                Return asReturnInsInfo
            End Try
        End Using

        '========================================================================================================
        '==========================CHECK THE CARRIER FILE FOR THE INFO ==========================================
        '========================================================================================================
        If strAllPayerCarrierAbbr <> "" Then
            'if this boolean is true, means we checked all carriers that matched this payer id and stored that carrier info here.
            asReturnInsInfo(4) = strAllPayerCarrierAbbr
            ' These shared values form the default carrier. A matching Eligibility_IDs row found
            ' below replaces them.
            asReturnInsInfo(3) = strAllPayerCarrier

            ' STSE is stored as the text "1" or "0", the same form the settings table value is
            ' expected to take in slot 5.
            If blnAllPayerSTSE Then
                asReturnInsInfo(5) = "1"
            Else
                asReturnInsInfo(5) = "0"
            End If
        End If

        ' Without a payer ID, for example when no INSURANCE row was found, both lookups are
        ' skipped. The carrier slots then hold only the all-payer values, or "".
        If asReturnInsInfo(2) <> "" Then 'we want to find an eligibility connection based on the payer code if we have one here.
            'NOW find the STSE from the payer
            'now look for atleast one master payor connected to this payer id
            Using SQLcmd3b As New SqlCommand("SELECT ELIGIBILITY_CARRIER_SETTINGS.CAR_NAME, ELIGIBILITY_CARRIER_SETTINGS.STSE, Eligibility_IDs.* FROM Eligibility_IDs LEFT OUTER JOIN ELIGIBILITY_CARRIER_SETTINGS ON Eligibility_IDs.CARABBR = ELIGIBILITY_CARRIER_SETTINGS.CAR_ABBR WHERE PAYER_ID=@PayerID", cnSQL)
                With SQLcmd3b
                    .Parameters.AddWithValue("@PayerID", asReturnInsInfo(2))
                End With
                Try
                    Using rd3b As SqlDataReader = SQLcmd3b.ExecuteReader()
                        If rd3b.HasRows = True Then
                            rd3b.Read()
                            ' Only the first row for the payer is read. The query has no ORDER BY,
                            ' so when several carriers share a payer ID the row chosen is up to
                            ' the server.
                            asReturnInsInfo(4) = rd3b("CARABBR").ToString
                            asReturnInsInfo(3) = rd3b("CAR_NAME").ToString
                            ' With the LEFT OUTER JOIN, an Eligibility_IDs row that has no
                            ' settings row still sets the abbreviation but leaves CAR_NAME and
                            ' STSE as "".
                            asReturnInsInfo(5) = rd3b("STSE").ToString
                        End If
                    End Using
                Catch SQLex As Exception
                    If blnSilentMode = False Then MsgBox(SQLex.Message)
                    Return asReturnInsInfo
                End Try
            End Using

            ' The generic fallback runs only when neither the all-payer values nor the payer
            ' lookup produced an abbreviation.
            If asReturnInsInfo(4) = "" Then
                'see if there any generic payor to use....
                'now look for atleast one master payor connected to this payer id
                Using SQLcmd3c As New SqlCommand("SELECT ELIGIBILITY_CARRIER_SETTINGS.CAR_NAME, ELIGIBILITY_CARRIER_SETTINGS.STSE, Eligibility_IDs.* FROM Eligibility_IDs LEFT OUTER JOIN ELIGIBILITY_CARRIER_SETTINGS ON Eligibility_IDs.CARABBR = ELIGIBILITY_CARRIER_SETTINGS.CAR_ABBR WHERE PAYER_ID='UNMATCHED'", cnSQL)
                    Try
                        Using rd3c As SqlDataReader = SQLcmd3c.ExecuteReader()
                            If rd3c.HasRows = True Then
                                rd3c.Read()
                                asReturnInsInfo(4) = rd3c("CARABBR").ToString
                                asReturnInsInfo(3) = rd3c("CAR_NAME").ToString
                                asReturnInsInfo(5) = rd3c("STSE").ToString

                            End If
                        End Using
                    Catch SQLex As Exception
                        If blnSilentMode = False Then MsgBox(SQLex.Message)
                        Return asReturnInsInfo
                    End Try
                End Using
            End If

        End If
        Return asReturnInsInfo

    End Function

    ''' <summary>
    ''' Expects the GetProvider layout, with the provider code in slot 0. After filling the fields
    ''' it sets cboServiceType from the ELIGIBILITY_DEFAULTS row for this database and provider.
    ''' When no such row exists it selects index 0 and then inserts a default row.
    ''' </summary>
    Private Sub FillPRV(ByVal asFields() As String)
        Dim strSQLToExecuteIfDefaultMissing As String = ""
        blnBusy = 1
        txtPRVA1.Text = asFields(1).ToString
        txtPRVA2.Text = asFields(2).ToString
        txtPRVCity.Text = asFields(3).ToString
        txtPRVFName.Text = asFields(6).ToString
        txtPRVLName.Text = asFields(7).ToString
        txtPRVM.Text = asFields(8).ToString
        txtPRVState.Text = asFields(4).ToString
        txtPRVZip.Text = asFields(5).ToString
        lblProviderName.Text = asFields(9).ToString
        txtPRVNPI.Text = asFields(10).ToString
        txtPRVSSN.Text = asFields(11).ToString
        txtPRVTaxID.Text = asFields(12).ToString
        txtPRVTaxonomy.Text = asFields(13).ToString


        Using SQLcmdProvider3 As New SqlCommand("SELECT Service_Type FROM ELIGIBILITY_DEFAULTS WHERE DATABASE_NAME=@DNAME AND PROVIDER_CODE=@PVCODE", cnSQL)
            With SQLcmdProvider3
                .Parameters.AddWithValue("@DNAME", sPracticeDBNames(cboPractices.SelectedIndex))
                .Parameters.AddWithValue("@PVCODE", asFields(0).ToString)
            End With
            Try
                Using rdProvider3 As SqlDataReader = SQLcmdProvider3.ExecuteReader
                    With rdProvider3
                        If .HasRows Then
                            .Read()
                            If Not IsDBNull(.Item(0)) Then
                                ' Service_Type is used directly as the combo index. A value
                                ' outside the item range throws, and the Catch below reports it.
                                cboServiceType.SelectedIndex = .Item(0)
                            Else
                                cboServiceType.SelectedIndex = 0
                            End If
                        Else
                            ' The insert is only saved here and run after the Using block, because
                            ' the open reader still holds cnSQL. IF NOT EXISTS prevents a
                            ' duplicate row if one appeared in the meantime.
                            strSQLToExecuteIfDefaultMissing = "IF NOT EXISTS (SELECT * FROM ELIGIBILITY_DEFAULTS WHERE DATABASE_NAME=@DNAME AND PROVIDER_CODE=@PVCODE) INSERT INTO ELIGIBILITY_DEFAULTS (DATABASE_NAME, PROVIDER_CODE, Service_Type) VALUES (@DNAME, @PVCODE, 0)"
                            cboServiceType.SelectedIndex = 0
                        End If
                    End With
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        If strSQLToExecuteIfDefaultMissing <> "" Then
            Using SQLcmdProviderDefaults2 As New SqlCommand(strSQLToExecuteIfDefaultMissing, cnSQL)
                With SQLcmdProviderDefaults2
                    .Parameters.AddWithValue("@DNAME", sPracticeDBNames(cboPractices.SelectedIndex))
                    ' The insert keys on txtPRV.Text, while the lookup above used asFields(0). The
                    ' new row matches that lookup only when the two hold the same code.
                    .Parameters.AddWithValue("@PVCODE", txtPRV.Text)
                    Try
                        .ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End With
            End Using
        End If

        ValidateProviderData()
        blnBusy = 0
    End Sub

    ''' <summary>
    ''' Returns 15 slots. 0 is the code, 1–4 address, city and state, 5 zip, 6–8 first, last and
    ''' middle, 9 Name, 10 NPI, 11 SSN, 12 Tax ID and 13 taxonomy. Identifier slots 10–13 come from
    ''' EDI IDS rows, type 2 first and type 1 as a fallback, and each is filled only while still
    ''' empty. A group claim type blanks the personal name parts and puts the practice name in the
    ''' last-name slot.
    ''' </summary>
    Private Function GetProvider(ByVal sPrvCode As String, Optional ByVal blnSilentMode As Boolean = False, Optional ByVal sInsCode As String = "") As Object()
        Dim asReturnPrvInfo(14) As String
        Dim blnLookForOneClaimTypeOnly As Boolean = False

        For iLoopThroughAllArrayElements = 0 To UBound(asReturnPrvInfo) - 1    'Initialize
            asReturnPrvInfo(iLoopThroughAllArrayElements) = ""
        Next

        Using SQLcmdProvider1 As New SqlCommand("SELECT * FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.Provider WHERE CODE=@CODE", cnSQL)

            With SQLcmdProvider1
                .Parameters.AddWithValue("@CODE", sPrvCode)
            End With
            Try
                Using rdProvider1 As SqlDataReader = SQLcmdProvider1.ExecuteReader()
                    If rdProvider1.HasRows = True Then

                        rdProvider1.Read()
                        asReturnPrvInfo(0) = sPrvCode
                        asReturnPrvInfo(1) = rdProvider1("Address 1").ToString
                        asReturnPrvInfo(2) = rdProvider1("Address 2").ToString
                        asReturnPrvInfo(3) = rdProvider1("City").ToString
                        asReturnPrvInfo(4) = rdProvider1("State").ToString
                        ' Zip and Zip Plus 4 are joined with no separator, so "12345" and "6789"
                        ' give "123456789", and a missing plus-four gives "12345".
                        asReturnPrvInfo(5) = rdProvider1("Zip Code").ToString & rdProvider1("Zip Plus 4").ToString

                        asReturnPrvInfo(6) = rdProvider1("First Name").ToString
                        asReturnPrvInfo(7) = rdProvider1("Last Name").ToString
                        asReturnPrvInfo(8) = rdProvider1("Middle Initial").ToString

                        asReturnPrvInfo(9) = rdProvider1("Name").ToString
                    End If
                End Using

            Catch SQLex As Exception
                If blnSilentMode = False Then MsgBox(SQLex.Message)
                Return asReturnPrvInfo
            End Try
        End Using


        'let's see if the provider we want information from is attached to a group or to a individual.
        'If the provider is attached to a group it has no NPI will have a  a Provider Claim Type in the EDI IDs
        'table = 2. This means it is a group. PROVIDER_CLAIM_TYPE won't work anymore because it is bound or dropped
        'in 7.9

        'let's check the type
        'attempt to get the infor provider EDI ID's for the supplied provider code first!
        Using SQLcmdProvider2 As New SqlCommand("SELECT * FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[EDI IDS] WHERE ([ID Type] = 2) AND ([Insurance Code] = @INSCODE OR [Insurance Code] = '') AND (Code = @PRVCODE or [Provider Code] = @PRVCODE) ORDER BY [ID Type] DESC, [Insurance Code] DESC", cnSQL)

            With SQLcmdProvider2
                .Parameters.AddWithValue("@INSCODE", sInsCode)
                .Parameters.AddWithValue("@PRVCODE", sPrvCode)
            End With
            Try
                Using rdProvider2 As SqlDataReader = SQLcmdProvider2.ExecuteReader()
                    ' If a row for sInsCode exists it comes first and the loop exits after it, so
                    ' only that row is used. Otherwise every blank-code row is read, and the
                    ' earliest non-empty value wins for each slot. When sInsCode is "", the first
                    ' blank row matches and ends the loop.
                    Do While rdProvider2.Read
                        If asReturnPrvInfo(10) = "" Then
                            asReturnPrvInfo(10) = rdProvider2("NPI").ToString
                        End If
                        If asReturnPrvInfo(11) = "" Then
                            asReturnPrvInfo(11) = rdProvider2("SSN").ToString
                        End If
                        If asReturnPrvInfo(12) = "" Then
                            asReturnPrvInfo(12) = rdProvider2("Tax ID").ToString
                        End If
                        If asReturnPrvInfo(13) = "" Then
                            asReturnPrvInfo(13) = rdProvider2("Taxonomy Code").ToString
                        End If
                        If Not IsDBNull(rdProvider2("Provider Claim Type")) Then
                            If rdProvider2("Provider Claim Type") = 2 Then
                                'mimic the claim type missing thing. we will do this because we want to work with blank for NPI name and first and M.I.

                                blnLookForOneClaimTypeOnly = True
                                ' A group provider has its NPI, first name and middle initial
                                ' cleared. A later row in this loop, or the type 1 fallback, can
                                ' still fill the NPI again, since the slot is empty.
                                asReturnPrvInfo(10) = ""
                                asReturnPrvInfo(6) = ""
                                asReturnPrvInfo(8) = ""
                            End If
                        End If


                        If sInsCode = rdProvider2("Insurance Code").ToString.Trim Then Exit Do


                    Loop '<- just keep looping until you reach the right one.
                End Using

            Catch SQLex As Exception
                If blnSilentMode = False Then MsgBox(SQLex.Message)
                Return asReturnPrvInfo
            End Try
        End Using

        ' VB gives And priority over Or, so this runs when the NPI is empty, or when both SSN and
        ' Tax ID are empty.
        If asReturnPrvInfo(10) = "" Or asReturnPrvInfo(11) = "" And asReturnPrvInfo(12) = "" Then
            ' This fallback also accepts rows with a blank Provider Code, so practice-wide type 1
            ' IDs can fill slots that the provider's own rows left empty.
            Using SQLcmdProvider2b As New SqlCommand("SELECT * FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[EDI IDS] WHERE ([ID Type] = 1) AND ([Insurance Code] = @INSCODE OR [Insurance Code] = '') AND ([Provider Code] =@PRVCODE or [Provider Code] ='') ORDER BY [ID Type] DESC, [Insurance Code] DESC", cnSQL)
                With SQLcmdProvider2b
                    .Parameters.AddWithValue("@INSCODE", sInsCode)
                    .Parameters.AddWithValue("@PRVCODE", sPrvCode)
                End With
                Try
                    Using rdProvider2b As SqlDataReader = SQLcmdProvider2b.ExecuteReader()
                        Do While rdProvider2b.Read
                            If asReturnPrvInfo(10) = "" Then
                                asReturnPrvInfo(10) = rdProvider2b("NPI").ToString
                            End If
                            If asReturnPrvInfo(11) = "" Then
                                asReturnPrvInfo(11) = rdProvider2b("SSN").ToString
                            End If
                            If asReturnPrvInfo(12) = "" Then
                                asReturnPrvInfo(12) = rdProvider2b("Tax ID").ToString
                            End If
                            If asReturnPrvInfo(13) = "" Then
                                asReturnPrvInfo(13) = rdProvider2b("Taxonomy Code").ToString
                            End If
                        Loop
                    End Using
                Catch SQLex As Exception
                    If blnSilentMode = False Then MsgBox(SQLex.Message)
                    Return asReturnPrvInfo
                End Try
            End Using
        End If
        ' For a group, the last-name slot gets the practice NAME. Every PRACTICE row is read, so
        ' the last row returned wins.
        If blnLookForOneClaimTypeOnly Then
            'we will just look for last name and middle name because that is all we need.
            Using SQLcmdProviderGetLast As New SqlCommand("SELECT NAME FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[PRACTICE]", cnSQL)
                Try
                    Using rdProviderGetLast As SqlDataReader = SQLcmdProviderGetLast.ExecuteReader()
                        Do While rdProviderGetLast.Read
                            asReturnPrvInfo(7) = rdProviderGetLast(0).ToString
                        Loop
                    End Using
                Catch SQLex As Exception
                    If blnSilentMode = False Then MsgBox(SQLex.Message)
                    Return asReturnPrvInfo
                End Try
            End Using
        End If

        Return asReturnPrvInfo
    End Function

    ''' <summary>
    ''' Expects the GetGuarantor layout, in which slot 9 is the zip and slot 10 the sex flag. This
    ''' differs from the GetPatient order.
    ''' </summary>
    Private Sub FillSBR(ByVal asFields() As String)
        blnBusy = 1
        txtSBRA1.Text = asFields(1).ToString
        txtSBRA2.Text = asFields(2).ToString
        txtSBRCity.Text = asFields(3).ToString
        txtSBRState.Text = asFields(4).ToString
        ' An empty birth date leaves any date already in txtSBRDOB in place.
        If Not asFields(5).ToString = "" Then txtSBRDOB.Text = asFields(5).ToString
        txtSBRFName.Text = asFields(6).ToString
        txtSBRLName.Text = asFields(7).ToString
        txtSBRMI.Text = asFields(8).ToString
        txtSBRZip.Text = asFields(9).ToString
        ' Slot 10 must hold "0" or "1", as GetGuarantor sets it when a row is found. An empty slot
        ' makes Convert.ToInt16 throw.
        cboSBRSex.SelectedIndex = Convert.ToInt16(asFields(10))

        ValidateSBRData()
        blnBusy = 0

    End Sub

    ''' <summary>
    ''' Returns 13 slots for a guarantor code, or for a patient chart when blnIsGuarantor is False.
    ''' Both tables share the column names read here. Slot 0 is never filled and stays "". A lookup
    ''' that finds no row returns blank slots.
    ''' </summary>
    Private Function GetGuarantor(ByVal sGuarcode As String, Optional ByVal blnSilentMode As Boolean = False, Optional ByVal blnIsGuarantor As Boolean = False) As Object()
        Dim asReturnGuarInfo(12) As String

        For iLoopThroughAllArrayElements = 0 To UBound(asReturnGuarInfo) - 1    'Initialize
            asReturnGuarInfo(iLoopThroughAllArrayElements) = ""
        Next

        Dim strGetGuarantorSQL As String


        If blnIsGuarantor Then
            strGetGuarantorSQL = "Select * from [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[GUARANTOR] WHERE CODE=@CODE"
        Else
            strGetGuarantorSQL = "SELECT * FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[PATIENT] WHERE [CHART Number]=@CODE"
        End If

        Using SQLcmdGuarantor1 As New SqlCommand(strGetGuarantorSQL, cnSQL)
            With SQLcmdGuarantor1
                .Parameters.AddWithValue("@CODE", sGuarcode)
            End With
            Try
                Using rdSQLCMDGuarantor1 As SqlDataReader = SQLcmdGuarantor1.ExecuteReader
                    If rdSQLCMDGuarantor1.HasRows Then
                        rdSQLCMDGuarantor1.Read()

                        asReturnGuarInfo(1) = rdSQLCMDGuarantor1("Address 1").ToString
                        asReturnGuarInfo(2) = rdSQLCMDGuarantor1("Address 2").ToString

                        asReturnGuarInfo(3) = rdSQLCMDGuarantor1("City").ToString
                        asReturnGuarInfo(4) = rdSQLCMDGuarantor1("State").ToString


                        If Not IsDBNull(rdSQLCMDGuarantor1("Birth Date")) Then
                            asReturnGuarInfo(5) = Format(rdSQLCMDGuarantor1("Birth Date"), "MM/dd/yyyy")
                        End If
                        asReturnGuarInfo(6) = rdSQLCMDGuarantor1("First Name").ToString
                        asReturnGuarInfo(7) = rdSQLCMDGuarantor1("Last Name").ToString
                        asReturnGuarInfo(8) = rdSQLCMDGuarantor1("Middle Initial").ToString
                        asReturnGuarInfo(9) = rdSQLCMDGuarantor1("Zip Code").ToString

                        ' Sex is reduced to two values: 0 stays 0, any other number becomes 1, and
                        ' null becomes 0. Storing them in the string array turns them into "0" and
                        ' "1".
                        If Not IsDBNull(rdSQLCMDGuarantor1("Sex")) Then
                            If rdSQLCMDGuarantor1("Sex") = 0 Then
                                asReturnGuarInfo(10) = 0
                            Else
                                asReturnGuarInfo(10) = 1
                            End If
                        Else
                            asReturnGuarInfo(10) = 0
                        End If

                    End If
                End Using

            Catch SQLex As Exception
                ' The Catch does not return early, but the code falls through to the same Return,
                ' so the partly filled array comes back either way.
                If blnSilentMode = False Then MsgBox(SQLex.Message)

            End Try
        End Using
        Return asReturnGuarInfo
    End Function
    ''' <summary>
    ''' Opens the shared lookup dialog on the PATIENT file of the selected practice. It is passed
    ''' through the globals gloLookupDatabase and gloLookupFile, and gloLookupResult is read after
    ''' the dialog closes. With no practice selected nothing happens, and an empty result leaves
    ''' txtPAT unchanged.
    ''' </summary>
    Private Sub cmdLookupPt_Click(sender As Object, e As EventArgs) Handles cmdLookupPt.Click

        If cboPractices.SelectedIndex > -1 Then
            gloLookupDatabase = sPracticeDBNames(cboPractices.SelectedIndex)
            gloLookupFile = "PATIENT"
            frmLookup.ShowDialog()
            If gloLookupResult <> "" Then
                txtPAT.Text = gloLookupResult
            End If
        End If

    End Sub
End Class
