''' <summary>
''' Lets the user view and change the ERA import settings kept in ERA_OPTIONS. Load copies the first
''' row into the boxes and records in blnOptionsExist whether one was found. OK picks UPDATE or
''' INSERT from that flag and sends the trimmed field values as parameters. The billing status code
''' box is editable only while its check box is ticked. A failed read or write shows the error and
''' leaves the form open.
''' </summary>
Public Class frmERAOptions

    ' True when ERA_OPTIONS has its (single) row, so OK updates it; else OK inserts one.
    Private blnOptionsExist As Boolean

    ''' <summary>
    ''' Shows the ERA_OPTIONS row. The ERA wizard opens this with gloFormLoadModifier "Secondary";
    ''' the value is cleared so the wizard does not take it for a file on its next load.
    ''' </summary>
    Private Sub frmERAOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gloFormLoadModifier = "Secondary" Then gloFormLoadModifier = ""
        ' Reset before the read so that a failed or empty query makes OK insert rather than
        ' update.
        blnOptionsExist = False
        Try
            Using cmd As New SqlClient.SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.ERA_OPTIONS", cnSQL)
                Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    If rdr.Read() Then
                        blnOptionsExist = True
                        txtBrowsePath.Text = rdr("BROWSE_PATH").ToString
                        txtArchivePath.Text = rdr("ARCHIVE_PATH").ToString
                        txtArchiveExt.Text = rdr("ARCHIVE_EXT").ToString
                        ' Flags are read as text and only "1" ticks a box, so a NULL or any other
                        ' value shows unticked.
                        chkIgnoreCLPMath.Checked = (rdr("IGNORECLPMATH").ToString = "1")
                        chkAddBillingStatusCode.Checked = (rdr("ADD_BILLING_STATUS_CODE").ToString = "1")
                        txtBillingStatusCode.Text = rdr("BILLING_STATUS_CODE").ToString
                    End If
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERA Options")
        End Try
        txtBillingStatusCode.Enabled = chkAddBillingStatusCode.Checked
    End Sub

    Private Sub chkAddBillingStatusCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddBillingStatusCode.CheckedChanged
        txtBillingStatusCode.Enabled = chkAddBillingStatusCode.Checked
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sSQL As String
        If blnOptionsExist Then
            sSQL = "UPDATE " & gloV6DBName & ".DBO.ERA_OPTIONS SET BROWSE_PATH=@BROWSE_PATH, ARCHIVE_PATH=@ARCHIVE_PATH, ARCHIVE_EXT=@ARCHIVE_EXT, " &
                   "IGNORECLPMATH=@IGNORECLPMATH, ADD_BILLING_STATUS_CODE=@ADD_BILLING_STATUS_CODE, BILLING_STATUS_CODE=@BILLING_STATUS_CODE"
        Else
            ' A new row also gets fixed starting values for ERA_SECONDARY, POSTING_LAYOUT and
            ' TIME_SAVED, which this form does not edit; an update leaves those columns as they
            ' are.
            sSQL = "INSERT INTO " & gloV6DBName & ".DBO.ERA_OPTIONS (ERA_SECONDARY, POSTING_LAYOUT, BROWSE_PATH, ARCHIVE_PATH, ARCHIVE_EXT, IGNORECLPMATH, ADD_BILLING_STATUS_CODE, BILLING_STATUS_CODE, TIME_SAVED) " &
                   "VALUES ('YYYY', 0, @BROWSE_PATH, @ARCHIVE_PATH, @ARCHIVE_EXT, @IGNORECLPMATH, @ADD_BILLING_STATUS_CODE, @BILLING_STATUS_CODE, 0)"
        End If
        Using cmd As New SqlClient.SqlCommand(sSQL, cnSQL)
            cmd.Parameters.AddWithValue("@BROWSE_PATH", txtBrowsePath.Text.Trim)
            cmd.Parameters.AddWithValue("@ARCHIVE_PATH", txtArchivePath.Text.Trim)
            cmd.Parameters.AddWithValue("@ARCHIVE_EXT", txtArchiveExt.Text.Trim)
            ' IGNORECLPMATH is sent as the string "1"/"0" while ADD_BILLING_STATUS_CODE below is
            ' sent as the integer 1/0; Load reads both back through ToString, so either matches
            ' "1".
            cmd.Parameters.AddWithValue("@IGNORECLPMATH", If(chkIgnoreCLPMath.Checked, "1", "0"))
            cmd.Parameters.AddWithValue("@ADD_BILLING_STATUS_CODE", If(chkAddBillingStatusCode.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@BILLING_STATUS_CODE", txtBillingStatusCode.Text.Trim)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERA Options")
                ' Returning here keeps the form open so the user can correct the fields and press
                ' OK again.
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
