''' <summary>
''' Lets the user choose which master carriers get eligibility settings. Each showing fills the
''' boxes from tblMaster and lstSetUp, and Add and Remove only move "ABBR - NAME" items between
''' them. OK compares the selected box with lstSetUp, deletes the settings of dropped carriers and
''' inserts rows copied from tblMaster for new ones.
''' </summary>
Public Class frmAddRemoveEligibilityCarriers

    ' Carriers offered (MASTER_CARRIERS for eligibility, AVAIL_FOR holding "E") and set up.
    Private tblMaster As DataTable
    ''' <summary>
    ''' Holds the abbreviations as loaded. OK uses this snapshot both to find carriers to delete and
    ''' to skip carriers that already have a row.
    ''' </summary>
    Private lstSetUp As List(Of String)

    ''' <summary>
    ''' Everything is rebuilt on each showing, so moves left over from a cancelled visit are
    ''' discarded.
    ''' </summary>
    Private Sub frmAddRemoveEligibilityCarriers_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        tblMaster = New DataTable
        lstSetUp = New List(Of String)
        lstAvailable.Items.Clear()
        lstSelected.Items.Clear()
        Try
            Using cmd As New SqlClient.SqlCommand("SELECT * FROM MASTER_CARRIERS WHERE AVAIL_FOR LIKE '%E%' ORDER BY CAR_NAME", cnSQL)
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    tblMaster.Load(dr)
                End Using
            End Using
            Using cmd As New SqlClient.SqlCommand("SELECT CAR_ABBR, CAR_NAME FROM ELIGIBILITY_CARRIER_SETTINGS ORDER BY CAR_NAME", cnSQL)
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    While dr.Read()
                        lstSetUp.Add(dr("CAR_ABBR").ToString)
                        lstSelected.Items.Add(dr("CAR_ABBR").ToString & " - " & dr("CAR_NAME").ToString)
                    End While
                End Using
            End Using
        Catch ex As Exception
            ' A failed query is reported, and the lists keep whatever was loaded before it.
            MsgBox(ex.Message)
        End Try
        ' A master carrier is offered only when its abbreviation is not already set up, so no
        ' carrier appears in both boxes.
        For Each row As DataRow In tblMaster.Rows
            If Not lstSetUp.Contains(row("CAR_ABBR").ToString) Then lstAvailable.Items.Add(row("CAR_ABBR").ToString & " - " & row("CAR_NAME").ToString)
        Next
    End Sub

    ''' <summary>
    ''' Moves are kept only in the list boxes, and nothing reaches the database until OK.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If lstAvailable.SelectedIndex < 0 Then Exit Sub
        lstSelected.Items.Add(lstAvailable.SelectedItem)
        lstAvailable.Items.RemoveAt(lstAvailable.SelectedIndex)
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        If lstSelected.SelectedIndex < 0 Then Exit Sub
        lstAvailable.Items.Add(lstSelected.SelectedItem)
        lstSelected.Items.RemoveAt(lstSelected.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Carriers moved to "Your carriers" get an ELIGIBILITY_CARRIER_SETTINGS row from their master
    ''' row; carriers moved out lose it and their download paths (after a Yes).
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim lstWanted As New List(Of String)
        For Each oItem As Object In lstSelected.Items
            ' The abbreviation is the text before the first " - ", so "AB - Some Carrier" gives
            ' "AB".
            lstWanted.Add(oItem.ToString.Substring(0, oItem.ToString.IndexOf(" - ")))
        Next
        ' These are the carriers set up at load but no longer selected. For example, set up {AB,
        ' CD} with only AB selected gives {CD}.
        Dim lstRemove As List(Of String) = lstSetUp.Where(Function(s) Not lstWanted.Contains(s)).ToList()
        If lstRemove.Count > 0 Then
            ' Any answer other than Yes abandons the whole save, additions included.
            If MsgBox("The settings of " & String.Join(", ", lstRemove) & " will be deleted. Continue?", MsgBoxStyle.YesNo, "Remove Carriers") <> MsgBoxResult.Yes Then Exit Sub
        End If
        Try
            For Each sAbbr As String In lstRemove
                ' Both deletes run as one batch per carrier, removing its settings row and its
                ' download paths.
                Using cmd As New SqlClient.SqlCommand("DELETE FROM ELIGIBILITY_CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR; DELETE FROM ELIGIBILITY_FTP_DOWNLOADS WHERE CARRIER=@CAR_ABBR", cnSQL)
                    cmd.Parameters.AddWithValue("@CAR_ABBR", sAbbr)
                    cmd.ExecuteNonQuery()
                End Using
            Next
            For Each row As DataRow In tblMaster.Rows
                ' Only carriers that are now selected and were not set up at load are inserted, so
                ' existing rows keep their edited settings.
                If Not lstWanted.Contains(row("CAR_ABBR").ToString) OrElse lstSetUp.Contains(row("CAR_ABBR").ToString) Then Continue For
                Using cmd As New SqlClient.SqlCommand("INSERT INTO ELIGIBILITY_CARRIER_SETTINGS (CAR_ABBR, CAR_NAME, CONTRACTOR, CAR_PHONE, BBSPHONE, TEST_PROD, X_METHOD, SCRIPT, PROTOCOL, EMULATION, BLOCK, ELEMENT, SEGMENT, SUBEL, FTP_ADDR, FTP_DOWNPATH, FTP_PORT, FTP_TYPE, FTP_UPPATH, SFTP_ALGO, WEB_ADDR, RENAME, ZIP, ENCRYPT, ALL_PAYERS, STSE) " &
                                                      "VALUES (@CAR_ABBR, @CAR_NAME, @CONTRACTOR, @CAR_PHONE, @BBSPHONE, @TEST_PROD, @X_METHOD, @SCRIPT, @PROTOCOL, @EMULATION, @BLOCK, @ELEMENT, @SEGMENT, @SUBEL, @FTP_ADDR, @FTP_DOWNPATH, @FTP_PORT, @FTP_TYPE, @FTP_UPPATH, @SFTP_ALGO, @WEB_ADDR, @RENAME, @ZIP, @ENCRYPT, 0, 0)", cnSQL)
                    ' These columns are copied under the same name from the master row.
                    For Each sColumn As String In New String() {"CAR_ABBR", "CAR_NAME", "CONTRACTOR", "CAR_PHONE", "BBSPHONE", "TEST_PROD", "X_METHOD", "SCRIPT", "PROTOCOL", "EMULATION", "BLOCK", "ELEMENT", "SEGMENT", "SUBEL", "FTP_ADDR", "FTP_DOWNPATH", "FTP_PORT", "FTP_UPPATH", "SFTP_ALGO", "WEB_ADDR"}
                        cmd.Parameters.AddWithValue("@" & sColumn, row(sColumn))
                    Next
                    cmd.Parameters.AddWithValue("@FTP_TYPE", If(IsDBNull(row("FTP_TYPE")), 0, row("FTP_TYPE")))
                    ' The three flags come from master columns ending in _PROF.
                    cmd.Parameters.AddWithValue("@RENAME", row("RENAME_PROF"))
                    cmd.Parameters.AddWithValue("@ZIP", row("ZIP_PROF"))
                    cmd.Parameters.AddWithValue("@ENCRYPT", row("ENCRYPT_PROF"))
                    cmd.ExecuteNonQuery()
                End Using
            Next
        Catch ex As Exception
            ' Deletes and inserts that already ran stay in the database, and the form stays open
            ' without a result.
            MsgBox(ex.Message)
            Exit Sub
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
