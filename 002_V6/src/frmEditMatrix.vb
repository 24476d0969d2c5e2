Imports System.Data.SqlClient

Public Class frmEditMatrix

    ' The row being edited: table from gloFormLoadModifier (MATRIX_5010P, MATRIX_5010I,
    ' ELIGIBILITY_MATRIX), UID from gloFormLoadModifier2 ("" = a new row for the carrier shown).
    Private strTable As String
    ''' <summary>
    ''' Emptied when no row exists for the UID; cmdOK inserts instead of updating whenever it is
    ''' empty.
    ''' </summary>
    Private strUID As String
    ''' <summary>
    ''' Holds the one row being edited, read from the database or created blank; its columns decide
    ''' which fields are listed.
    ''' </summary>
    Private tblRow As DataTable

    ''' <summary>
    ''' Shows every column of the companion-guide row but UID as a field/value list; CARRIER is
    ''' fixed to the carrier of the screen that opened this one.
    ''' </summary>
    Private Sub frmEditMatrix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        strTable = gloFormLoadModifier
        strUID = gloFormLoadModifier2
        Select Case strTable
            ' Only these three names go on into the SQL text, which joins strTable in directly;
            ' any other name ends the load with Cancel, which closes a form shown with ShowDialog.
            Case "MATRIX_5010P", "MATRIX_5010I", "ELIGIBILITY_MATRIX"
            Case Else
                MsgBox("Unknown companion guide table: " & strTable)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
        End Select
        tblRow = New DataTable(strTable)
        Using cmd As New SqlCommand("SELECT * FROM " & strTable & " WHERE UID=@UID", cnSQL)
            ' A UID that is not numeric, such as "", is sent as -1, while "12" becomes 12.
            cmd.Parameters.AddWithValue("@UID", If(IsNumeric(strUID), CInt(Val(strUID)), -1))
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblRow.Load(dr)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            End Try
        End Using
        ' No row came back, so a blank one is added and the form treats it as a new entry.
        If tblRow.Rows.Count = 0 Then
            strUID = ""
            tblRow.Rows.Add(tblRow.NewRow)
            If tblRow.Columns.Contains("CARRIER") Then
                tblRow.Rows(0)("CARRIER") = CarrierOfCaller()
            End If
        End If
        lblInfo.Text = strTable & If(strUID = "", ": new entry", ": entry " & strUID)
        gridFields.Rows.Clear()
        For Each col As DataColumn In tblRow.Columns
            If col.ColumnName.ToUpper <> "UID" Then
                ' Cell 0 holds the column name and cell 1 its value as text; cmdOK reads the same
                ' two positions back.
                Dim i As Integer = gridFields.Rows.Add(col.ColumnName, tblRow.Rows(0)(col).ToString)
                ' CARRIER is locked so that the entry stays with the carrier of the calling
                ' screen.
                If col.ColumnName.ToUpper = "CARRIER" Then
                    gridFields.Rows(i).ReadOnly = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the carrier label from the default instance of the form that fits the table: the
    ''' eligibility carriers form for ELIGIBILITY_MATRIX, the carrier options form for the two 5010
    ''' tables.
    ''' </summary>
    Private Function CarrierOfCaller() As String
        If strTable = "ELIGIBILITY_MATRIX" Then
            Return frmEligibilityCarriers.lblCarAbbr.Text
        End If
        Return frmCarrierOptions.lblCarAbbr.Text
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the fields back (UPDATE by UID, or INSERT for a new entry); an empty field is NULL.
    ''' Closes with OK so the caller reloads its grid.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim strSet As String = ""
        Dim strCols As String = ""
        Dim strVals As String = ""
        Dim i As Integer
        gridFields.EndEdit()
        Using cmd As New SqlCommand
            For i = 0 To gridFields.Rows.Count - 1
                Dim strCol As String = gridFields.Rows(i).Cells(0).Value.ToString
                ' Convert.ToString turns a cell left as Nothing into "", so an untouched cell
                ' becomes NULL below.
                Dim strVal As String = Convert.ToString(gridFields.Rows(i).Cells(1).Value)
                If strSet <> "" Then
                    strSet &= ", "
                    strCols &= ", "
                    strVals &= ", "
                End If
                ' Parameter names follow grid row numbers; for example, rows CARRIER and PAYER_ID
                ' give "[CARRIER]=@P0, [PAYER_ID]=@P1" for UPDATE and the matching column and
                ' value lists for INSERT.
                strSet &= "[" & strCol & "]=@P" & i
                strCols &= "[" & strCol & "]"
                strVals &= "@P" & i
                If strVal = "" Then
                    cmd.Parameters.AddWithValue("@P" & i, DBNull.Value)
                Else
                    cmd.Parameters.AddWithValue("@P" & i, strVal)
                End If
            Next
            If strUID = "" Then
                cmd.CommandText = "INSERT INTO " & strTable & " (" & strCols & ") VALUES (" & strVals & ")"
            Else
                cmd.CommandText = "UPDATE " & strTable & " SET " & strSet & " WHERE UID=@UID"
                ' UID appears only in the WHERE clause, never in the SET list, because the grid
                ' leaves it out.
                cmd.Parameters.AddWithValue("@UID", CInt(Val(strUID)))
            End If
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

End Class
