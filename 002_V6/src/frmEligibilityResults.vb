''' <summary>
''' Shows eligibility answers in a grid each time the form becomes visible. It joins each result to
''' its response to get the received time, then copies every row into a display table with readable
''' headers and status words. Which rows appear depends on gloFormLoadModifier: a numeric value
''' picks one response, anything else gives the last 30 days, so callers set it before showing the
''' form.
''' </summary>
Public Class frmEligibilityResults

    ''' <summary>
    ''' Lists the parsed 271 answers (ELIGIBILITY_RESULTS): those of the response whose UID is in
    ''' gloFormLoadModifier, else those received in the last 30 days.
    ''' </summary>
    Private Sub frmEligibilityResults_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Hiding the form also raises VisibleChanged, so this exit makes the query run only when
        ' the form appears.
        If Not Me.Visible Then Exit Sub
        Dim tblShown As New DataTable
        Dim tblResults As New DataTable
        ' The database name is written into both table names, so the query reaches those tables
        ' whichever database cnSQL currently has open.
        Dim strSQL As String = "SELECT R.RECEIVED, E.SENT_BATCH_ID, E.CHART, E.PATIENT_NAME, E.MEMBER_ID, E.PAYER, E.STATUS, E.DETAILS FROM [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESULTS] E INNER JOIN [" & gloV6DBName & "].[dbo].[ELIGIBILITY_RESPONSES] R ON E.RESPONSE_UID=R.UID"
        For Each sColumn As String In New String() {"Received", "Batch ID", "Chart", "Patient", "Member ID", "Payer", "Status", "Details"}
            tblShown.Columns.Add(sColumn)
        Next
        Using cmd As New SqlClient.SqlCommand("", cnSQL)
            ' For example, "17" limits the list to response 17 in insertion order, while "" or any
            ' other text lists the recent answers, newest first.
            If IsNumeric(gloFormLoadModifier) Then
                cmd.CommandText = strSQL & " WHERE E.RESPONSE_UID=@UID ORDER BY E.UID"
                cmd.Parameters.AddWithValue("@UID", CInt(gloFormLoadModifier))
            Else
                cmd.CommandText = strSQL & " WHERE R.RECEIVED>=@FROM ORDER BY E.UID DESC"
                ' Today has no time part, so opening at 15:00 still includes the whole day 30 days
                ' back.
                cmd.Parameters.AddWithValue("@FROM", Today.AddDays(-30))
            End If
            Try
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    tblResults.Load(dr)
                End Using
            Catch ex As Exception
                ' After a failure tblResults stays empty and the grid shows only the headers.
                MsgBox(ex.Message)
            End Try
        End Using
        For Each row As DataRow In tblResults.Rows
            Dim sStatus As String
            Select Case row("STATUS").ToString
                Case "A" : sStatus = "Eligible"
                Case "I" : sStatus = "Not Eligible"
                Case Else : sStatus = "Error"
            End Select
            ' Values go in the same order as the headers added above. Line breaks in DETAILS
            ' become "; " so a multi-line text fits in one cell.
            tblShown.Rows.Add(row("RECEIVED").ToString, row("SENT_BATCH_ID").ToString, row("CHART").ToString, row("PATIENT_NAME").ToString, row("MEMBER_ID").ToString, row("PAYER").ToString, sStatus, row("DETAILS").ToString.Trim.Replace(vbNewLine, "; "))
        Next
        gridResults.DataSource = tblShown
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
