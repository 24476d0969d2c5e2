Partial Public Class frmEligibility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills flxJobs from ELIGIBILITY_JOBS.
    ''' </summary>
    Private Sub loadJobs()
        Throw New NotImplementedException("Eligibility: load the job list")
    End Sub

    ''' <summary>
    ''' Loads one ELIGIBILITY_JOBS row and its Dx/CPT lists into the job editor.
    ''' </summary>
    Private Sub LoadJobDetails(ByVal iJobID As Integer)
        Throw New NotImplementedException("Eligibility: load a job into the editor")
    End Sub

    ''' <summary>
    ''' Blanks the job editor (details, schedule and filter criteria).
    ''' </summary>
    Private Sub ClearJobFields()
        lblJobID.Text = ""
        txtJobName.Text = ""
        cboJobPractice.SelectedIndex = -1
        cboJobResource.SelectedIndex = -1
        cboJobWhen.SelectedIndex = -1
        cboJobSchedule.SelectedIndex = -1
        cboJobSpecialties.SelectedIndex = -1
        lstJobSpecialties.Items.Clear()
        ckJobIgnorePatients.Checked = False
        ckJobScheduleSun.Checked = False
        ckJobScheduleMon.Checked = False
        ckJobScheduleTue.Checked = False
        ckJobScheduleWed.Checked = False
        ckJobScheduleThu.Checked = False
        ckJobScheduleFri.Checked = False
        ckJobScheduleSat.Checked = False
        txtPTCodeFrom.Text = ""
        txtPtCodeTo.Text = ""
        txtPtTypeFrom.Text = ""
        txtPtTypeTo.Text = ""
        txtPrimaryInsuranceFrom.Text = ""
        txtPrimaryInsuranceTo.Text = ""
        txtSecondaryInsFrom.Text = ""
        txtSecondaryInsTo.Text = ""
        txtInsCategoryFrom.Text = ""
        txtInsCategoryTo.Text = ""
        txtProviderFrom.Text = ""
        txtProviderTo.Text = ""
        txtAgeFrom.Text = ""
        txtAgeTo.Text = ""
        txtDLSFrom.Text = ""
        txtDLSTo.Text = ""
        flxDx.Rows.Clear()
        flxCPT.Rows.Clear()
        cmdJobSave.Enabled = False
        cmdJobCopy.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds the 270 interchange from the grid's rows, writes ELIGIBILITY_LOG and sends it.
    ''' sMethod: P single requests, M job list, A automatic run.
    ''' </summary>
    Private Sub ProcessPatientsFromFlexGrid(ByVal flxGrid As DataGridView, ByVal sMethod As String)
        Throw New NotImplementedException("Eligibility: send the 270 requests")
    End Sub

    ''' <summary>
    ''' Checks one carrier's mailbox or site for responses (sMode "ER": eligibility responses).
    ''' </summary>
    Private Sub Checkmail(ByVal sCarrierAbbr As String, ByVal sMode As String)
        Throw New NotImplementedException("Eligibility: check a carrier for responses")
    End Sub

End Class
