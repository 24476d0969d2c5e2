Imports System.Data.SqlClient

Public Class frmArchiveMail

    Private Sub frmArchiveMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpArchiveBefore.Value = Today
    End Sub

    ''' <summary>
    ''' Sets ARCHIVED=1 on every mail whose report date is before the chosen day; the mail list
    ''' hides archived mail.
    ''' </summary>
    Private Sub cmdArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdArchive.Click
        Dim intCount As Integer
        Dim frm As Form

        Using cmd As New SqlCommand("UPDATE " & gloV6DBName & ".DBO.MAIL SET ARCHIVED=1 WHERE REPORT_DATE < @Before AND (ARCHIVED IS NULL OR ARCHIVED=0)", cnSQL)
            cmd.Parameters.AddWithValue("@Before", dtpArchiveBefore.Value.Date)
            Try
                intCount = cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using

        MsgBox(intCount & " mail item(s) archived.", MsgBoxStyle.Information, "Archive Mail")
        ' An open mail screen reloads through its one-shot timer, after this form has closed.
        For Each frm In Application.OpenForms
            If TypeOf frm Is frmMail Then CType(frm, frmMail).tmrloadReports.Enabled = True
        Next
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
