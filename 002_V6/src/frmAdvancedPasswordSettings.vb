Imports System.Data.SqlClient

Public Class frmAdvancedPasswordSettings

    ' The carrier whose queue is shown: the one on frmCarrierOptions.
    Private strCarrier As String

    ''' <summary>
    ''' Lists the carrier's FUTURE_PASSWORDS by ORDER_INDEX: the terminal takes the first one when
    ''' the BBS says the password has expired, and deletes it once used.
    ''' </summary>
    Private Sub frmAdvancedPasswordSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        strCarrier = frmCarrierOptions.lblCarAbbr.Text
        Me.Text = "Advanced Password Settings - " & strCarrier
        gridFuturePasswords.Rows.Clear()
        Using cmd As New SqlCommand("SELECT PASSWORD FROM FUTURE_PASSWORDS WHERE CARRIER=@CARRIER ORDER BY ORDER_INDEX", cnSQL)
            cmd.Parameters.AddWithValue("@CARRIER", strCarrier)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read
                        gridFuturePasswords.Rows.Add(dr("PASSWORD").ToString)
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the carrier's queue with the grid's non-empty rows, numbered 1, 2, ... in grid
    ''' order, in one batch.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sSQL As String = "DELETE FROM FUTURE_PASSWORDS WHERE CARRIER=@CARRIER;" & vbCrLf
        Dim iOrder As Integer = 0
        If strCarrier = "" Then
            Me.Close()
            Exit Sub
        End If
        gridFuturePasswords.EndEdit()
        Using cmd As New SqlCommand
            cmd.Parameters.AddWithValue("@CARRIER", strCarrier)
            For i As Integer = 0 To gridFuturePasswords.Rows.Count - 1
                If Not gridFuturePasswords.Rows(i).IsNewRow AndAlso Convert.ToString(gridFuturePasswords.Rows(i).Cells(0).Value).Trim <> "" Then
                    iOrder += 1
                    sSQL &= "INSERT INTO FUTURE_PASSWORDS (PASSWORD, CARRIER, ORDER_INDEX) VALUES (@PASSWORD" & iOrder & ", @CARRIER, @ORDER" & iOrder & ");" & vbCrLf
                    cmd.Parameters.AddWithValue("@PASSWORD" & iOrder, Convert.ToString(gridFuturePasswords.Rows(i).Cells(0).Value).Trim)
                    cmd.Parameters.AddWithValue("@ORDER" & iOrder, iOrder)
                End If
            Next
            cmd.CommandText = sSQL
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
