''' <summary>
''' Adds one custom eligibility carrier. Each showing blanks the two inputs. OK validates them,
''' rejects an abbreviation already in ELIGIBILITY_CARRIER_SETTINGS, inserts the row and returns OK
''' to the caller.
''' </summary>
Public Class frmAddNewCustomEligibilityCarrier

    ''' <summary>
    ''' This handler runs on hide as well as show. The early exit keeps hiding from touching the
    ''' fields, so only showing clears them.
    ''' </summary>
    Private Sub frmAddNewCustomEligibilityCarrier_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        txtCarrierAbbr.Text = ""
        txtCarrierName.Text = ""
    End Sub

    ''' <summary>
    ''' Adds a carrier with the given abbreviation (two characters: the response menus cut the
    ''' abbreviation at two) and name, FTP and the usual separators to start with; the rest is set
    ''' in frmEligibilityCarriers.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The text is trimmed and upper-cased before both checks, so " ab " is stored and compared
        ' as "AB".
        Dim strAbbr As String = txtCarrierAbbr.Text.Trim.ToUpper
        If strAbbr.Length <> 2 OrElse txtCarrierName.Text.Trim = "" Then
            MsgBox("Please enter a two-character abbreviation and a name for the carrier.")
            Exit Sub
        End If
        Try
            Using cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM ELIGIBILITY_CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
                cmd.Parameters.AddWithValue("@CAR_ABBR", strAbbr)
                If CInt(cmd.ExecuteScalar()) > 0 Then
                    MsgBox("A carrier with the abbreviation " & strAbbr & " already exists.")
                    Exit Sub
                End If
            End Using
            Using cmd As New SqlClient.SqlCommand("INSERT INTO ELIGIBILITY_CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, TEST_PROD, X_METHOD, FTP_TYPE, SEGMENT, ELEMENT, SUBEL, BLOCK, ALL_PAYERS, STSE) VALUES (@CAR_ABBR, @CAR_NAME, 'T', 0, 0, 126, 42, 58, 1, 0, 0)", cnSQL)
                cmd.Parameters.AddWithValue("@CAR_ABBR", strAbbr)
                cmd.Parameters.AddWithValue("@CAR_NAME", txtCarrierName.Text.Trim)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Any failure, in the duplicate lookup or in the insert, leaves DialogResult unset, so
            ' the form stays open for another try.
            MsgBox(ex.Message)
            Exit Sub
        End Try
        ' Setting DialogResult closes the modal form and tells the caller the row was added.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
