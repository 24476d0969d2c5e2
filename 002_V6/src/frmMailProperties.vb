Imports System.Data.SqlClient

''' <summary>
''' Loads one MAIL row by the UID in gloFormLoadModifier, showing its name in txtName and the other
''' selected columns in lblInfo, and on OK writes a trimmed, changed name back to that row.
''' cmdOK_Click compares against strOldName, so it relies on Load having set that value first.
''' </summary>
Public Class frmMailProperties

    ' gloFormLoadModifier holds the MAIL UID. OK means frmMail reloads and reselects the row.

    Private strOldName As String = ""

    ''' <summary>
    ''' Shows the mail's stored details; its name can be changed.
    ''' </summary>
    Private Sub frmMailProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strInfo As String = ""
        strOldName = ""
        Using cmd As New SqlCommand("SELECT NAME, REPORT_TYPE, CAR_ABBR, PAYER, FOLDER, BATCH_ID, REPORT_DATE, DATE_ADDED, FIRST_VIEWED, LAST_VIEWED, RULES_CHECKED, STATUS_CODE, NOTE, EOB_PAYER, EOB_PAYEE, EOB_CHECKNUMBER, EOB_CHECK_DATE, EOB_AMOUNT, EOB_POSTEDON, EOB_POSTEDBY FROM " & gloV6DBName & ".DBO.MAIL WHERE UID=@UID", cnSQL)
            cmd.Parameters.AddWithValue("@UID", gloFormLoadModifier)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    ' If no row has this UID, strOldName and strInfo stay empty, so both controls
                    ' are blank.
                    If dr.Read Then
                        strOldName = dr("NAME").ToString
                        ' The loop starts at 1, so NAME (column 0) is left out of lblInfo because
                        ' txtName already shows it. A NULL value prints as an empty string after
                        ' the colon.
                        For i As Integer = 1 To dr.FieldCount - 1
                            strInfo &= dr.GetName(i) & ": " & dr(i).ToString & vbCrLf
                        Next
                    End If
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        txtName.Text = strOldName
        lblInfo.Text = strInfo
    End Sub

    ''' <summary>
    ''' Stores a changed name; an unchanged one closes as Cancel, so nothing is reloaded.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If txtName.Text.Trim = "" Then
            MsgBox("Please enter a name.", MsgBoxStyle.Exclamation, "Mail Properties")
            Exit Sub
        End If
        ' The trimmed text is compared, so text that only adds spaces around the stored name trims
        ' back to it and closes as Cancel.
        If txtName.Text.Trim = strOldName Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If
        Using cmd As New SqlCommand("UPDATE " & gloV6DBName & ".DBO.MAIL SET NAME=@Name WHERE UID=@UID", cnSQL)
            cmd.Parameters.AddWithValue("@Name", txtName.Text.Trim)
            cmd.Parameters.AddWithValue("@UID", gloFormLoadModifier)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
                ' On a SQL error the dialog stays open with no DialogResult set, so the user can
                ' retry or cancel.
                Exit Sub
            End Try
        End Using
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
