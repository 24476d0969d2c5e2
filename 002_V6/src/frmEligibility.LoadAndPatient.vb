' Loads the eligibility form and drives its patient entry panes. On load it reads the practice
' list into two parallel arrays and two combo boxes, reads the all-payer carrier settings, and
' builds the check-for-results menu. It then processes files, lists the batches still waiting for
' a response and, when an automatic check value is set, runs the schedule lookup and processing
' and starts the auto-close timer. UpdateAgentJobRun works out a job's next run from its frequency
' and weekday letters and writes it to two tables. Picking a practice rebuilds the autocomplete
' lists from that practice's database, and typing a known chart number fills the patient,
' subscriber, insurance and provider panes. Every query uses the shared connection cnSQL, which
' must be open when these run.
Imports Rebex
Imports Rebex.Mail
Imports Rebex.Net
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports Microsoft.Win32.TaskScheduler
Imports Newtonsoft.Json
Imports System.Linq
Imports TXTextControl

Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

#Region "Load"
    ''' <summary>
    ''' Each section catches its own errors and shows a message box, so a failed query leaves that
    ''' list empty and loading carries on with the next step.
    ''' </summary>
    Private Sub frmEligibility_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Visibility of tabs on main form
        tbrActivityLog.Visible = True
        tbrJobDetails.Visible = True
        tbrJobs.Visible = True
        tbrRequests.Visible = True
        tbrResponses.Visible = True

        'filling combos manually (not via databinding to avoid locks while modifying and allows name requeries)

        Using cmdPractices As New SqlClient.SqlCommand("Select * from " & gloPracticeListDBName & ".[dbo].[" & gloPracticeListTableName & "] ORDER BY [Practice Name]", cnSQL)
            Try
                Using drPractices As SqlClient.SqlDataReader = cmdPractices.ExecuteReader()
                    ' Both arrays start with one slot. Each accepted row fills the last slot and
                    ' then grows both arrays by one, so the final element is always an unused
                    ' empty slot. For example, three practices give arrays with an upper bound of
                    ' 3, with indexes 0 to 2 filled. The combo item index lines up with the array
                    ' index that cboPractices_SelectedIndexChanged uses.
                    ReDim iPracticeUIDs(0)
                    ReDim sPracticeDBNames(0)
                    While drPractices.Read()
                        ' Rows whose practice name begins with "<" are skipped before any slot is
                        ' filled, so they take no array index and no combo entry.
                        If drPractices("Practice Name").ToString.StartsWith("<") Then Continue While
                        iPracticeUIDs(UBound(iPracticeUIDs)) = drPractices("Unique ID")

                        ' The Database Name column is used when the result set has it; otherwise
                        ' the name is derived from the UDL column through GetDBNameFromUDL.
                        If ReaderColumnExists(drPractices, "Database Name") = True Then
                            sPracticeDBNames(UBound(sPracticeDBNames)) = drPractices("Database Name").ToString
                        Else
                            sPracticeDBNames(UBound(sPracticeDBNames)) = GetDBNameFromUDL(drPractices("UDL").ToString)
                        End If

                        ' The combos show the database name, not the practice name.
                        cboPractices.Items.Add(sPracticeDBNames(UBound(sPracticeDBNames)).ToString)
                        cboJobPractice.Items.Add(sPracticeDBNames(UBound(sPracticeDBNames)).ToString)
                        ReDim Preserve iPracticeUIDs(UBound(iPracticeUIDs) + 1)
                        ReDim Preserve sPracticeDBNames(UBound(sPracticeDBNames) + 1)
                    End While
                    drPractices.Close()
                End Using
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error on line " & Err.Erl)
            End Try
        End Using

        'The carrier is the only one that does not rely on Atlas for any of his set-up
        Using cmd As New SqlClient.SqlCommand("SELECT CAR_ABBR, CAR_NAME, STSE FROM ELIGIBILITY_CARRIER_SETTINGS WHERE ALL_PAYERS=1", cnSQL)
            Try
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    ' Only the first row with ALL_PAYERS=1 is read, and any further matches are
                    ' ignored. The STSE flag is set only when that column is non-null and equal to
                    ' 1; otherwise blnAllPayerSTSE keeps the value it already had.
                    If dr.HasRows Then
                        dr.Read()
                        strAllPayerCarrierAbbr = dr(0).ToString
                        strAllPayerCarrier = dr(1).ToString
                        If Not IsDBNull(dr(2)) Then
                            If dr(2) = 1 Then
                                blnAllPayerSTSE = True
                            End If
                        End If
                    End If
                End Using

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End Using

        'New job handling
        loadJobs()
        ClearJobFields()

        'Logging Options
        cboResponseDateOptions.SelectedIndex = 0
        cboLogDateOptions.SelectedIndex = 0
        ' Both date filters default to 30 days before today, written as MM/dd/yyyy text.
        txtLogDate1.Text = Format(Today.AddDays(-30), "MM/dd/yyyy")
        txtResponseDate1.Text = Format(Today.AddDays(-30), "MM/dd/yyyy")
        'Get all carriers in EDI 

        Using cmdCheckMail As New SqlClient.SqlCommand("SELECT CAR_ABBR, Contractor FROM " & gloV6DBName & ".DBO.ELIGIBILITY_CARRIER_SETTINGS", cnSQL)
            Try
                Using drCheckMail As SqlClient.SqlDataReader = cmdCheckMail.ExecuteReader
                    While drCheckMail.Read()
                        ' Each menu item's text starts with CAR_ABBR followed by " = " and the
                        ' contractor. CheckMail_OnClick depends on that text layout to recover the
                        ' abbreviation.
                        mnuCheckForResults.DropDownItems.Add(drCheckMail(0).ToString & " = " & drCheckMail(1).ToString, Nothing, AddressOf CheckMail_OnClick)
                    End While
                End Using

            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try

        End Using


        'Process any files 
        Process271Files()

        'load pending response
        LoadPending()

        'For agent jobs
        If gloAutoELGCheck > -1 Then
            ' A value above -1 starts an unattended run. The schedule is looked up with that value
            ' and method "A", the appointment grid is processed the same way, and the auto-close
            ' timer is enabled.
            RunScheduleLookup(gloAutoELGCheck, "A")
            ProcessPatientsFromFlexGrid(flxApptSchedule, "A")
            tmrAutoClose.Enabled = True
        End If

        'Refresh the agent logs
        cboShowLast.SelectedIndex = 0

        'Get the agent jobs ready
        LoadAgentJobs()

        'Load the agent settings
        LoadAgentSettings()

    End Sub

    Private Sub CheckMail_OnClick(sender As Object, e As EventArgs)
        ' The sender's text is the menu item text built in the Load handler. Its first two
        ' characters are passed as the carrier, so a text of "XY = Z" calls Checkmail("XY", "ER").
        ' Texts of two characters or fewer do nothing.
        If sender.ToString.Length > 2 Then Checkmail(sender.ToString.Substring(0, 2), "ER")
    End Sub

    Private Sub LoadPending()
        'Get a list of all files that were sent the Batch ID is not matched with a response
        flxPendingResponse.Rows.Clear()
        ' A batch counts as pending when it has a sent date and no response row carries its
        ' BatchID as Sent_Batch_ID.
        Using cmd As New SqlClient.SqlCommand("SELECT * FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_LOG] WHERE BatchID NOT IN (Select [Sent_Batch_ID] from [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES]) AND FILE_SENT IS NOT NULL", cnSQL)
            Try
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    While dr.Read()
                        Dim row As New DataGridViewRow
                        row.CreateCells(flxPendingResponse)
                        row.Cells(colPendingBatchID.Index).Value = dr("BatchID").ToString
                        row.Cells(colPendingCreatedBy.Index).Value = dr("Created_By").ToString
                        row.Cells(colPendingCreatedFrom.Index).Value = dr("CPU_NAME").ToString
                        row.Cells(colPendingDateSent.Index).Value = dr("FILE_SENT").ToString
                        ' Create_Method codes P, M and A become readable descriptions; any other
                        ' code leaves the method cell empty.
                        Select Case dr("Create_Method").ToString
                            Case "P"
                                row.Cells(colPendingMethod.Index).Value = "Manually by Selecting Patients"
                            Case "M"
                                row.Cells(colPendingMethod.Index).Value = "Manually from the Appointment Schedule"
                            Case "A"
                                row.Cells(colPendingMethod.Index).Value = "Automatically via a Scheduled Task"
                        End Select
                        ' The UID column holds the BatchID as well.
                        row.Cells(colPendingUID.Index).Value = dr("BatchID").ToString

                        flxPendingResponse.Rows.Add(row)
                    End While
                End Using

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Reads the job's schedule from ELIGIBILITY_JOBS, computes the next run time and writes it,
    ''' with the last run time, to ELIGIBILITY_JOBS and AGENT_JOBS. If the read fails the method
    ''' returns without updating anything.
    ''' </summary>
    Private Sub UpdateAgentJobRun(iUID As Integer)
        'This uses Atlas only date and time must be tweaked to create the next run
        Dim dtNextRun As Date
        Dim iFrequency As Integer = -1
        Dim sDays As String = ""
        Dim bFirstRunExists As Boolean = False
        Using agentCMD As New SqlClient.SqlCommand("SELECT [First_run], [Schedule_Frequency],[Schedule_Days],[Time_Of_Day] FROM " & gloV6DBName & ".DBO.[ELIGIBILITY_JOBS] WHERE UID = " & iUID, cnSQL)
            Try
                Using agentDR As SqlClient.SqlDataReader = agentCMD.ExecuteReader
                    'It should contain a single record related to the UID

                    While agentDR.Read
                        ' If several rows came back, the last row's values win. If none came back,
                        ' iFrequency stays -1 and dtNextRun stays the default Date, so no
                        ' frequency case below applies.
                        iFrequency = agentDR("Schedule_Frequency")
                        sDays = agentDR("Schedule_Days").ToString
                        dtNextRun = agentDR("Time_Of_Day")
                        ' A null First_run decides which UPDATE statement is built further down.
                        If Not IsDBNull(agentDR("First_run")) Then bFirstRunExists = True
                    End While
                    'FREQUENCY OF ZERO SHOULD NEVER HAPPEN
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using


        'Add the difference between today and the next day. In some cases this does nothing On other cases it could move the next date days ahead.                   
        dtNextRun = dtNextRun.AddDays(DateDiff(DateInterval.Day, dtNextRun, Date.Today))
        ' Frequency 1 adds one day. Frequency 3 and any other value leave the next run at today's
        ' time.
        Select Case iFrequency
            Case 1 '1: Day
                dtNextRun = dtNextRun.AddDays(1)
            Case 2 '2: Weeks
                ' DayOfWeek runs from 0 (Sunday) to 6 (Saturday). The letters are M, T, W, R, F, S
                ' (Saturday) and U (Sunday). Each branch tests the following weekdays in order,
                ' and the first letter found gives the day offset. If none is found, 7 days are
                ' added. For example, on a Wednesday with sDays "MF", R is missing and F matches,
                ' so 2 days are added (Friday).
                Select Case Date.Today.DayOfWeek
                    Case 0 ' Today is a sunday
                        ' Today's own letter is never tested, so a job set only for today's
                        ' weekday falls through to seven days ahead.
                        If sDays.Contains("M") Then
                            dtNextRun = dtNextRun.AddDays(1)
                        ElseIf sDays.Contains("T") Then
                            dtNextRun = dtNextRun.AddDays(2)
                        ElseIf sDays.Contains("W") Then
                            dtNextRun = dtNextRun.AddDays(3)
                        ElseIf sDays.Contains("R") Then
                            dtNextRun = dtNextRun.AddDays(4)
                        ElseIf sDays.Contains("F") Then
                            dtNextRun = dtNextRun.AddDays(5)
                        ElseIf sDays.Contains("S") Then
                            dtNextRun = dtNextRun.AddDays(6)
                        Else
                            dtNextRun = dtNextRun.AddDays(7)
                        End If

                    Case 1 ' Today is a monday
                        If sDays.Contains("T") Then
                            dtNextRun = dtNextRun.AddDays(1)
                        ElseIf sDays.Contains("W") Then
                            dtNextRun = dtNextRun.AddDays(2)
                        ElseIf sDays.Contains("R") Then
                            dtNextRun = dtNextRun.AddDays(3)
                        ElseIf sDays.Contains("F") Then
                            dtNextRun = dtNextRun.AddDays(4)
                        ElseIf sDays.Contains("S") Then
                            dtNextRun = dtNextRun.AddDays(5)
                        ElseIf sDays.Contains("U") Then
                            dtNextRun = dtNextRun.AddDays(6)
                        Else
                            dtNextRun = dtNextRun.AddDays(7)
                        End If

                    Case 2
                        If sDays.Contains("W") Then
                            dtNextRun = dtNextRun.AddDays(1)
                        ElseIf sDays.Contains("R") Then
                            dtNextRun = dtNextRun.AddDays(2)
                        ElseIf sDays.Contains("F") Then
                            dtNextRun = dtNextRun.AddDays(3)
                        ElseIf sDays.Contains("S") Then
                            dtNextRun = dtNextRun.AddDays(4)
                        ElseIf sDays.Contains("U") Then
                            dtNextRun = dtNextRun.AddDays(5)
                        ElseIf sDays.Contains("M") Then
                            dtNextRun = dtNextRun.AddDays(6)
                        Else
                            dtNextRun = dtNextRun.AddDays(7)
                        End If

                    Case 3
                        If sDays.Contains("R") Then
                            dtNextRun = dtNextRun.AddDays(1)
                        ElseIf sDays.Contains("F") Then
                            dtNextRun = dtNextRun.AddDays(2)
                        ElseIf sDays.Contains("S") Then
                            dtNextRun = dtNextRun.AddDays(3)
                        ElseIf sDays.Contains("U") Then
                            dtNextRun = dtNextRun.AddDays(4)
                        ElseIf sDays.Contains("M") Then
                            dtNextRun = dtNextRun.AddDays(5)
                        ElseIf sDays.Contains("T") Then
                            dtNextRun = dtNextRun.AddDays(6)
                        Else
                            dtNextRun = dtNextRun.AddDays(7)
                        End If

                    Case 4
                        If sDays.Contains("F") Then
                            dtNextRun = dtNextRun.AddDays(1)
                        ElseIf sDays.Contains("S") Then
                            dtNextRun = dtNextRun.AddDays(2)
                        ElseIf sDays.Contains("U") Then
                            dtNextRun = dtNextRun.AddDays(3)
                        ElseIf sDays.Contains("M") Then
                            dtNextRun = dtNextRun.AddDays(4)
                        ElseIf sDays.Contains("T") Then
                            dtNextRun = dtNextRun.AddDays(5)
                        ElseIf sDays.Contains("W") Then
                            dtNextRun = dtNextRun.AddDays(6)
                        Else
                            dtNextRun = dtNextRun.AddDays(7)
                        End If

                    Case 5
                        If sDays.Contains("S") Then
                            dtNextRun = dtNextRun.AddDays(1)
                        ElseIf sDays.Contains("U") Then
                            dtNextRun = dtNextRun.AddDays(2)
                        ElseIf sDays.Contains("M") Then
                            dtNextRun = dtNextRun.AddDays(3)
                        ElseIf sDays.Contains("T") Then
                            dtNextRun = dtNextRun.AddDays(4)
                        ElseIf sDays.Contains("W") Then
                            dtNextRun = dtNextRun.AddDays(5)
                        ElseIf sDays.Contains("R") Then
                            dtNextRun = dtNextRun.AddDays(6)
                        Else
                            dtNextRun = dtNextRun.AddDays(7)
                        End If

                    Case 6 ' Today is a saturday
                        If sDays.Contains("U") Then
                            dtNextRun = dtNextRun.AddDays(1)
                        ElseIf sDays.Contains("M") Then
                            dtNextRun = dtNextRun.AddDays(2)
                        ElseIf sDays.Contains("T") Then
                            dtNextRun = dtNextRun.AddDays(3)
                        ElseIf sDays.Contains("W") Then
                            dtNextRun = dtNextRun.AddDays(4)
                        ElseIf sDays.Contains("R") Then
                            dtNextRun = dtNextRun.AddDays(5)
                        ElseIf sDays.Contains("F") Then
                            dtNextRun = dtNextRun.AddDays(6)
                        Else
                            dtNextRun = dtNextRun.AddDays(7)
                        End If
                End Select
            Case 3 '3: Month

        End Select

        'Update Atlas
        '10-12-10 added if..

        Dim sSQLCmdNight As String

        ' When First_run is null the first statement also stamps First_run. Both statements go to
        ' the server as one batch in a single command.
        If bFirstRunExists = True Then
            sSQLCmdNight = "UPDATE " & gloV6DBName & ".DBO.[ELIGIBILITY_JOBS] SET [Last_Run]=@LastRun WHERE UID =@UID;" & vbCrLf
        Else
            sSQLCmdNight = "UPDATE " & gloV6DBName & ".DBO.[ELIGIBILITY_JOBS] SET [First_run]=@FirstRun, [Last_Run]=@LastRun WHERE UID =@UID;" & vbCrLf
        End If
        ' AGENT_JOBS is updated in the V6 database by name, matched on type 'E', this UID and
        ' JOB_DB equal to gloV6DBName.
        sSQLCmdNight &= "UPDATE V6.DBO.AGENT_JOBS SET NEXT_RUN=@NextRun, LAST_RUN=@LastRun WHERE JOB_TYPE='E' AND JOB_UID=@UID AND JOB_DB=@DBName;" & vbCrLf
        Using cmd As New SqlClient.SqlCommand(sSQLCmdNight, cnSQL)
            Try
                '10-12-10 added if..

                If bFirstRunExists = False Then
                    ' @FirstRun is added only when the statement refers to it.
                    cmd.Parameters.AddWithValue("@FirstRun", Now)
                End If
                cmd.Parameters.AddWithValue("@UID", iUID)
                cmd.Parameters.AddWithValue("@NextRun", dtNextRun)
                ' Both tables get the same Now value for their last run, because the two
                ' statements share this parameter.
                cmd.Parameters.AddWithValue("@LastRun", Now)
                cmd.Parameters.AddWithValue("@DBName", gloV6DBName)
                Try
                    ' Errors from execution are shown in a message box; the outer Try has no Catch
                    ' and adds nothing.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Finally
            End Try
        End Using
    End Sub
#End Region
    'Handling controlling which subscreen is shown.
    Private Sub ShowDetailScreen(ByVal sScreentoShow As String)
        ' All four group boxes are moved off-screen to -1333 first, so only the chosen one sits at
        ' 400. "P" and any unknown code fall to Case Else and show the patient box.
        gbINS.Left = -1333
        gbPatient.Left = -1333
        gbProvider.Left = -1333
        gbSubscriber.Left = -1333
        Select Case sScreentoShow
            Case "S"
                gbSubscriber.Left = 400
            Case "I"
                gbINS.Left = 400
            Case "R"
                gbProvider.Left = 400
            Case Else
                gbPatient.Left = 400
        End Select
    End Sub


#Region "GotFocus of Text Controls"

    Private Sub txtPAT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPAT.GotFocus
        ShowDetailScreen("P")
    End Sub
    Private Sub txtSBR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSBR.GotFocus
        ShowDetailScreen("S")
    End Sub
    Private Sub txtPRV_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPRV.GotFocus
        ShowDetailScreen("R")
    End Sub
    Private Sub txtINS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtINS.GotFocus
        ShowDetailScreen("I")
    End Sub
#End Region

#Region "Combos"
    'Create the list of patient names for autocomplete
    Private Sub cboPractices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPractices.SelectedIndexChanged
        ' New collections are made each time, so the previous practice's entries are dropped even
        ' when no practice is selected. If a query fails, the method exits before the text boxes
        ' are reassigned. The boxes then keep the old lists, while these fields hold the new,
        ' partial ones that txtPAT_TextChanged checks.
        acsPatients = New AutoCompleteStringCollection
        acsProviders = New AutoCompleteStringCollection
        acsSubscribers = New AutoCompleteStringCollection
        acsInsurances = New AutoCompleteStringCollection
        If cboPractices.SelectedIndex >= 0 Then
            ' The selected index indexes sPracticeDBNames, which the Load handler kept aligned
            ' with the combo items.
            Using cmdCharts As New SqlClient.SqlCommand("SELECT [Chart Number] FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[PATIENT] ORDER BY [CHART Number]", cnSQL)
                Try
                    Using drCharts As SqlClient.SqlDataReader = cmdCharts.ExecuteReader
                        While drCharts.Read()
                            acsPatients.Add(drCharts(0).ToString)
                        End While
                    End Using
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using

            'Providers
            Using cmdProviders As New SqlClient.SqlCommand("SELECT [CODE] FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[PROVIDER] ORDER BY [CODE]", cnSQL)
                Try
                    Using drProviders As SqlClient.SqlDataReader = cmdProviders.ExecuteReader
                        While drProviders.Read()
                            acsProviders.Add(drProviders(0).ToString)
                        End While
                    End Using
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
            'Subscribers
            Using cmdSubscribers As New SqlClient.SqlCommand("SELECT [CODE] FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[GUARANTOR] ORDER BY [CODE]", cnSQL)
                Try
                    Using drSubscriber As SqlClient.SqlDataReader = cmdSubscribers.ExecuteReader
                        While drSubscriber.Read()
                            acsSubscribers.Add(drSubscriber(0).ToString)
                        End While
                    End Using
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
            'Plans
            Using cmdPlans As New SqlClient.SqlCommand("SELECT [CODE] FROM [" & sPracticeDBNames(cboPractices.SelectedIndex) & "].dbo.[INSURANCE] ORDER BY [CODE]", cnSQL)
                Try
                    Using drPlans As SqlClient.SqlDataReader = cmdPlans.ExecuteReader
                        While drPlans.Read()
                            acsInsurances.Add(drPlans(0).ToString)
                        End While
                    End Using
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
            ' The lists are attached only after all four queries have finished.
            txtPAT.AutoCompleteCustomSource = acsPatients
            txtSBR.AutoCompleteCustomSource = acsSubscribers
            txtINS.AutoCompleteCustomSource = acsInsurances
            txtPRV.AutoCompleteCustomSource = acsProviders
        End If

    End Sub
#End Region

#Region "Text Changes"
    Private Sub txtPAT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPAT.TextChanged
        If cboPractices.SelectedIndex >= 0 Then
            ' The panes fill only when the typed text equals a chart number in the current
            ' practice's list, not on partial input.
            If acsPatients.Contains(txtPAT.Text) Then
                FillPAT(GetPatient(txtPAT.Text, False, ""))
            End If
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Copies a patient field array into the form by position. Indexes 1 to 9 hold the address and
    ''' name, 10 the sex, 12 the provider, 13 the insurance, 14 the subscriber, 15 the relationship
    ''' code, 16 the insured type, 17 the group, 18 the ID and 19 the issue date. blnBusy is True
    ''' while the fields are written and is cleared at the end.
    ''' </summary>
    Private Sub FillPAT(ByVal asFields() As String)
        blnBusy = True
        txtPtA1.Text = asFields(1).ToString
        txtPtA2.Text = asFields(2).ToString
        txtPtCity.Text = asFields(3).ToString
        txtPtDOB.Text = asFields(4)
        txtPtF.Text = asFields(5).ToString
        txtPtL.Text = asFields(6).ToString
        txtPtM.Text = asFields(7).ToString
        txtPtState.Text = asFields(8).ToString
        txtPtZip.Text = asFields(9).ToString
        ' A sex value of 0 selects the first item and 1 the second; anything else clears the
        ' selection.
        Select Case asFields(10)
            Case 0 ' Value 0 = male
                cboPtSex.SelectedIndex = 0
            Case 1 ' Value 1 = female
                cboPtSex.SelectedIndex = 1
            Case Else
                cboPtSex.SelectedIndex = -1
        End Select
        lblPatientName.Text = asFields(6).ToString & ", " & asFields(5).ToString & " " & asFields(7).ToString
        txtPRV.Text = asFields(12).ToString
        txtINS.Text = asFields(13).ToString
        ' Relationship codes "18", "01", "19" and "34" map to combo indexes 0 to 3, and any other
        ' code clears the combo.
        Select Case asFields(15).ToString
            Case "18"
                cboRelationship.SelectedIndex = 0
            Case "01"
                cboRelationship.SelectedIndex = 1
            Case "19" ' CHILD
                cboRelationship.SelectedIndex = 2
            Case "34" 'Other Adult
                cboRelationship.SelectedIndex = 3
            Case Else
                cboRelationship.SelectedIndex = -1
        End Select
        ' "2" marks the guarantor as the insured and "1" the patient. Any other value clears both
        ' options and resets the relationship to index 0, which overrides the choice just made
        ' from field 15.
        Select Case asFields(16)
            Case "2"
                optInsuredIsGuarantor.Checked = True
            Case "1"
                optInsuredIsPatient.Checked = True
            Case Else
                cboRelationship.SelectedIndex = 0
                optInsuredIsPatient.Checked = False
                optInsuredIsGuarantor.Checked = False
        End Select
        txtSBR.Text = asFields(14).ToString
        txtGroupNumber.Text = asFields(17).ToString
        txtInsuranceID.Text = asFields(18).ToString
        If asFields(19).ToString <> "" Then txtIssueDate.Text = Format(asFields(19).ToString, "MM/dd/yyyy")
        ' The service date always defaults to today.
        txtSvcDate.Text = Format(Today, "MM/dd/yyyy")
        If txtSBR.Text <> "" Then
            ' The third argument of the guarantor lookup follows the option set just above, so
            ' field 16 has to be applied before this point.
            If optInsuredIsGuarantor.Checked = True Then
                FillSBR(GetGuarantor(txtSBR.Text, False, True))
            Else
                FillSBR(GetGuarantor(txtSBR.Text, False, False))
            End If

        End If

        ' Insurance is filled before provider because GetProvider takes the insurance code as its
        ' third argument.
        If txtINS.Text <> "" Then FillINS(GetInsurance(txtINS.Text, False))
        If txtPRV.Text <> "" Then FillPRV(GetProvider(txtPRV.Text, False, txtINS.Text))
        ' The appointment check and validation run only after every pane has been filled.
        CheckForAppointment()

        '2-14-11
        ValidatePatientData()
        blnBusy = False
    End Sub


End Class
