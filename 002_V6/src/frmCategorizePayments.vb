Imports System.Data.SqlClient

''' <summary>
''' Lists ERA payment mail whose check date falls in a chosen day range in a report. On load, the
''' range defaults to the current month so far. The preview checks the range, reads the matching
''' MAIL rows into a table named Payments, and hands that table over through dsReport along with the
''' report file name. It then shows frmRptViewer modally.
''' </summary>
Public Class frmCategorizePayments

    Private Sub frmCategorizePayments_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpFrom.Value = New Date(Today.Year, Today.Month, 1)
        dtpTo.Value = Today
    End Sub

    ''' <summary>
    ''' Shows CategorizedPayments.rpt over the ERA mail (payments) whose check date falls in the
    ''' chosen days, one row per check, in dsReport's table "Payments".
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        Dim tblPayments As New DataTable("Payments")

        ' Only the dates are compared, so equal From and To days pass and report that one day.
        If dtpTo.Value.Date < dtpFrom.Value.Date Then
            MsgBox("The To date is before the From date.", MsgBoxStyle.Exclamation, "Payment Report")
            Exit Sub
        End If

        Using cmd As New SqlCommand("SELECT UID, CAR_ABBR, NAME, EOB_PAYER, EOB_PAYEE, EOB_CHECKNUMBER, EOB_CHECK_DATE, EOB_PAYTYPE, EOB_AMOUNT, EOB_PAYER_NPI, EOB_PAYEE_NPI, EOB_POSTEDON, EOB_POSTEDBY, STATUS_CODE FROM " & gloV6DBName & ".DBO.MAIL WHERE REPORT_TYPE='ERA' AND EOB_CHECK_DATE >= @From AND EOB_CHECK_DATE < @To ORDER BY EOB_PAYER, EOB_CHECK_DATE", cnSQL)
            cmd.Parameters.AddWithValue("@From", dtpFrom.Value.Date)
            ' The upper bound is the day after To and is exclusive, so a To of the 15th selects
            ' checks dated before the 16th, times on the 15th included.
            cmd.Parameters.AddWithValue("@To", dtpTo.Value.Date.AddDays(1))
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblPayments.Load(dr)
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        dsReport = New DataSet
        dsReport.Tables.Add(tblPayments)
        gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "CategorizedPayments.rpt"
        gloRptOutputMethod = 0
        frmRptViewer.ShowDialog()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
