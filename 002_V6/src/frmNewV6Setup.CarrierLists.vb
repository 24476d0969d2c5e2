' Builds the two carrier lists on this setup form and handles the carrier-step controls and wizard
' navigation. When the upgrade option is chosen and a CARRIER.DBF exists, FillCarrierListBoxes
' reads the dBASE CARRIER table into lsvCarriers. It then loads MASTER_CARRIERS over cnSQL, merges
' matching rows into lsvCarriers and adds the rest to lsvMCarriers. Both lists use the same fixed
' column layout of subitems 0 to 44, addressed by index. The handlers below read and write that
' layout through iCurrentCarrier. They page between panels by moving each panel's Left, showing
' one at 4 and hiding the others at -1333.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CommStudio.Connections
Imports System.IO

Partial Public Class frmNewV6Setup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled only when lsvMCarriers is empty, and replaced with a fresh table on each such load.
    ''' </summary>
    Private tblMasterCarriers As DataTable

    ''' <summary>
    ''' Each list is filled only while it is empty, so repeat calls add no duplicate rows.
    ''' lsvCarriers is filled before the master pass because that pass matches against it. cnSQL
    ''' must already be open.
    ''' </summary>
    Private Sub FillCarrierListBoxes()
        Dim lsv As ListViewItem
        Dim strModem As String = ""

        ' Name of the first detected modem, or empty when none exist; it is only used for carriers
        ' added from the master table.
        If ModemInfo.Modems.Count > 0 Then
            strModem = ModemInfo.Modems(0).Name
        End If


        ' Plain And evaluates both sides, so the file check runs even when the option is off.
        If optUpgradeValidator.Checked And File.Exists(WinPath(EndingSlash(txtValidatorFolder.Text) & "CARRIER.DBF")) Then
            If lsvCarriers.Items.Count = 0 Then

                ' The Jet dBASE provider treats the folder as the database and each DBF file in it
                ' as a table, so CARRIER in the query below means CARRIER.DBF.
                cnDbase = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & txtValidatorFolder.Text & ";Extended Properties=dBASE IV")
                Try
                    ' A failed open only shows the message; the State check below then skips the
                    ' read and goes on to the master pass.
                    cnDbase.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                If cnDbase.State = ConnectionState.Open Then
                    lsvCarriers.BeginUpdate()

                    ' Skips carriers abbreviated ZZ and orders by abbreviation, which sets the
                    ' list order.
                    Using cmdVal = New OleDbCommand("SELECT * FROM CARRIER WHERE CAR_ABBR <> 'ZZ' ORDER BY CAR_ABBR", cnDbase)
                        Try
                            Using drReader = cmdVal.ExecuteReader

                                Do While drReader.Read
                                    lsv = New ListViewItem
                                    ' A new ListViewItem starts with one subitem, and this pads it
                                    ' to 45 (indices 0 to 44); every index written below must stay
                                    ' under 45.
                                    Do While lsv.SubItems.Count <= 44
                                        lsv.SubItems.Add("")
                                    Loop
                                    ' Subitem 0 is the item's own text and is the key the master
                                    ' pass matches on.
                                    lsv.SubItems(0).Text = drReader("CAR_ABBR").ToString
                                    lsv.SubItems(10).Text = drReader("ACTKEY").ToString
                                    ' Cleared here and filled from AVAIL_FOR if a master row
                                    ' matches.
                                    lsv.SubItems(2).Text = ""
                                    lsv.SubItems(7).Text = drReader("CONTACT_NM").ToString
                                    lsv.SubItems(9).Text = drReader("EMAIL").ToString
                                    lsv.SubItems(8).Text = drReader("CONTACT_PH").ToString
                                    lsv.SubItems(1).Text = drReader("CAR_NAME").ToString
                                    lsv.SubItems(4).Text = drReader("CONTRACTOR").ToString
                                    lsv.SubItems(3).Text = drReader("SUB_ID").ToString
                                    lsv.SubItems(6).Text = drReader("SUB_FSNM").ToString
                                    lsv.SubItems(5).Text = drReader("SUB_LSNM").ToString

                                    ' Integers are converted to text, so "TEST" gives "0" and any
                                    ' other value, including blank, gives "1".
                                    If drReader("TEST_PROD").ToString = "TEST" Then lsv.SubItems(11).Text = 0 Else lsv.SubItems(11).Text = 1 ' TEST_PROD

                                    lsv.SubItems(13).Text = drReader("BBSPHONE").ToString
                                    lsv.SubItems(14).Text = drReader("BBSUSERID").ToString
                                    lsv.SubItems(15).Text = drReader("BBSUSERPW").ToString
                                    lsv.SubItems(16).Text = drReader("CAR_PHONE").ToString
                                    lsv.SubItems(17).Text = drReader("PASSWORD").ToString

                                    ' Column 12 holds the transmit method as the combo index used
                                    ' by cboXmitMethod: 0 is FTP, 1 is web, 2 is BBS phone.
                                    ' Example: MODEM_NAME "WEB" gives "1", and an unrecognised
                                    ' name gives "2".
                                    Select Case drReader("MODEM_NAME").ToString
                                        Case "WEB"
                                            lsv.SubItems(12).Text = 1
                                        Case "Physicians Software Secure FTP"
                                            lsv.SubItems(12).Text = 0
                                        Case Else
                                            lsv.SubItems(12).Text = 2
                                    End Select

                                    lsv.SubItems(18).Text = drReader("MODEM_NAME").ToString
                                    lsv.SubItems(19).Text = 4
                                    lsv.SubItems(20).Text = drReader("BBSPHONE").ToString


                                    ' Reading a column the table lacks throws, so a table without
                                    ' BBSPW2 still loads, with this column blank.
                                    Try
                                        lsv.SubItems(21).Text = drReader("BBSPW2").ToString
                                    Catch ex As Exception
                                        lsv.SubItems(21).Text = ""
                                    End Try
                                    lsv.SubItems(22).Text = drReader("SCRIPT").ToString
                                    lsv.SubItems(23).Text = drReader("PROTOCOL").ToString
                                    ' Overwrites the raw value just stored: "3" and "4" both
                                    ' become "3", and anything else, such as "7" or blank, becomes
                                    ' "4".
                                    Select Case drReader("PROTOCOL").ToString
                                        Case "0"
                                            lsv.SubItems(23).Text = "0"
                                        Case "1"
                                            lsv.SubItems(23).Text = "1"
                                        Case "2"
                                            lsv.SubItems(23).Text = "2"
                                        Case "3", "4"
                                            lsv.SubItems(23).Text = "3"
                                        Case Else
                                            lsv.SubItems(23).Text = "4"
                                    End Select

                                    lsv.SubItems(24).Text = drReader("EMULATION").ToString
                                    ' Columns 25, 26 and 28 get fixed defaults here. A matching
                                    ' master row replaces 25 and 28 with FTP_TYPE and FTP_PORT,
                                    ' and leaves 26 as set here.
                                    lsv.SubItems(25).Text = 1

                                    lsv.SubItems(26).Text = 0
                                    lsv.SubItems(27).Text = ""
                                    lsv.SubItems(28).Text = 22
                                    lsv.SubItems(29).Text = drReader("BBSUSERPW").ToString
                                    lsv.SubItems(30).Text = drReader("BBSUSERPW").ToString
                                    lsv.SubItems(31).Text = ""
                                    lsv.SubItems(32).Text = ""
                                    lsv.SubItems(33).Text = drReader("WEB_ADDR").ToString
                                    lsv.SubItems(34).Text = drReader("BBSUSERPW").ToString
                                    lsv.SubItems(35).Text = drReader("BBSUSERPW").ToString
                                    lsv.SubItems(36).Text = drReader("SEGMENT").ToString
                                    lsv.SubItems(37).Text = drReader("ELEMENT").ToString
                                    lsv.SubItems(38).Text = drReader("SUBEL").ToString
                                    lsv.SubItems(39).Text = drReader("UNWRAP").ToString
                                    lsv.SubItems(40).Text = drReader("BLOCK").ToString
                                    lsv.SubItems(41).Text = drReader("ZIPFILE").ToString
                                    lsv.SubItems(42).Text = drReader("ZIPPW").ToString
                                    lsv.SubItems(43).Text = drReader("OUTPUT_NM").ToString

                                    lsvCarriers.Items.Add(lsv)
                                Loop


                            End Using

                        Catch CarEnumEx As Exception
                            ' An error while reading stops the loop; rows already added stay in
                            ' the list.
                            MsgBox(CarEnumEx.Message)
                        End Try

                    End Using
                    ' Pairs with the BeginUpdate above and runs even after a read error, because
                    ' that error is caught inside.
                    lsvCarriers.EndUpdate()
                End If
            End If
        End If

        If lsvMCarriers.Items.Count = 0 Then
            ' Runs whether or not the upgrade path ran.
            Using cmdMaster As SqlCommand = New SqlCommand("SELECT * FROM MASTER_CARRIERS ORDER BY AVAIL_FOR", cnSQL)
                Try
                    Using drMaster = cmdMaster.ExecuteReader
                        tblMasterCarriers = New DataTable("MASTER_CARRIERS")
                        ' Load consumes the whole reader, so the data can be scanned after the
                        ' reader closes.
                        tblMasterCarriers.Load(drMaster)

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' On failure nothing goes into lsvMCarriers, so a later call tries the load
                    ' again.
                    Exit Sub
                End Try
            End Using
            Dim i As Integer, j As Integer
            Dim blnIn As Boolean

            lsvMCarriers.BeginUpdate()
            ' For each master row, the inner loop scans lsvCarriers for an exact, case-sensitive
            ' abbreviation match. blnIn stays True only when the carrier is absent from that list.
            For j = 0 To tblMasterCarriers.Rows.Count - 1
                blnIn = True
                For i = 0 To lsvCarriers.Items.Count - 1
                    If tblMasterCarriers.Rows(j)("CAR_ABBR").ToString = lsvCarriers.Items(i).SubItems(0).Text.ToString Then
                        blnIn = False
                        lsvCarriers.BeginUpdate()
                        ' A match fills the master-owned columns of the existing row in place, and
                        ' Exit For stops at the first match.
                        lsvCarriers.Items(i).SubItems(2).Text = tblMasterCarriers.Rows(j)("AVAIL_FOR").ToString
                        lsvCarriers.Items(i).SubItems(27).Text = tblMasterCarriers.Rows(j)("FTP_ADDR").ToString
                        lsvCarriers.Items(i).SubItems(32).Text = tblMasterCarriers.Rows(j)("FTP_DOWNPATH").ToString
                        lsvCarriers.Items(i).SubItems(28).Text = tblMasterCarriers.Rows(j)("FTP_PORT").ToString
                        lsvCarriers.Items(i).SubItems(25).Text = tblMasterCarriers.Rows(j)("FTP_TYPE").ToString
                        lsvCarriers.Items(i).SubItems(31).Text = tblMasterCarriers.Rows(j)("FTP_UPPATH").ToString
                        ' A blank master web address keeps whatever WEB_ADDR the DBF supplied.
                        If tblMasterCarriers.Rows(j)("WEB_ADDR").ToString <> "" Then
                            lsvCarriers.Items(i).SubItems(33).Text = tblMasterCarriers.Rows(j)("WEB_ADDR").ToString
                        End If
                        lsvCarriers.EndUpdate()
                        Exit For
                    End If
                Next i
                ' Unmatched master carriers go into lsvMCarriers, not lsvCarriers, with the same
                ' column layout.
                If blnIn Then
                    lsv = New ListViewItem
                    Do While lsv.SubItems.Count <= 44
                        lsv.SubItems.Add("")
                    Loop
                    lsv.SubItems(0).Text = tblMasterCarriers.Rows(j)("CAR_ABBR").ToString
                    lsv.SubItems(1).Text = tblMasterCarriers.Rows(j)("CAR_NAME").ToString
                    lsv.SubItems(2).Text = tblMasterCarriers.Rows(j)("AVAIL_FOR").ToString
                    lsv.SubItems(16).Text = tblMasterCarriers.Rows(j)("CAR_PHONE").ToString
                    lsv.SubItems(20).Text = tblMasterCarriers.Rows(j)("BBSPHONE").ToString
                    ' Stored as the raw database values, unlike the DBF path, which converts test
                    ' status and transmit method.
                    lsv.SubItems(11).Text = tblMasterCarriers.Rows(j)("TEST_PROD").ToString
                    lsv.SubItems(12).Text = tblMasterCarriers.Rows(j)("X_METHOD").ToString
                    lsv.SubItems(22).Text = tblMasterCarriers.Rows(j)("SCRIPT").ToString
                    lsv.SubItems(23).Text = tblMasterCarriers.Rows(j)("PROTOCOL").ToString
                    lsv.SubItems(24).Text = tblMasterCarriers.Rows(j)("EMULATION").ToString
                    lsv.SubItems(40).Text = tblMasterCarriers.Rows(j)("BLOCK").ToString
                    lsv.SubItems(4).Text = tblMasterCarriers.Rows(j)("CONTRACTOR").ToString
                    lsv.SubItems(37).Text = tblMasterCarriers.Rows(j)("ELEMENT").ToString
                    lsv.SubItems(27).Text = tblMasterCarriers.Rows(j)("FTP_ADDR").ToString
                    lsv.SubItems(32).Text = tblMasterCarriers.Rows(j)("FTP_DOWNPATH").ToString
                    lsv.SubItems(28).Text = tblMasterCarriers.Rows(j)("FTP_PORT").ToString
                    lsv.SubItems(25).Text = tblMasterCarriers.Rows(j)("FTP_TYPE").ToString
                    lsv.SubItems(31).Text = tblMasterCarriers.Rows(j)("FTP_UPPATH").ToString
                    lsv.SubItems(43).Text = tblMasterCarriers.Rows(j)("RENAME_PROF").ToString
                    lsv.SubItems(36).Text = tblMasterCarriers.Rows(j)("SEGMENT").ToString
                    lsv.SubItems(26).Text = tblMasterCarriers.Rows(j)("SFTP_ALGO").ToString
                    lsv.SubItems(38).Text = tblMasterCarriers.Rows(j)("SUBEL").ToString
                    lsv.SubItems(41).Text = tblMasterCarriers.Rows(j)("ZIP_PROF").ToString
                    lsv.SubItems(42).Text = tblMasterCarriers.Rows(j)("ENCRYPT_PROF").ToString
                    lsv.SubItems(39).Text = tblMasterCarriers.Rows(j)("UNWRAP").ToString
                    lsv.SubItems(33).Text = tblMasterCarriers.Rows(j)("WEB_ADDR").ToString

                    ' Account, password and contact columns start blank, because the master table
                    ' carries none of them.
                    lsv.SubItems(10).Text = ""
                    lsv.SubItems(21).Text = ""
                    lsv.SubItems(3).Text = ""
                    lsv.SubItems(6).Text = ""
                    lsv.SubItems(5).Text = ""
                    lsv.SubItems(35).Text = ""
                    lsv.SubItems(34).Text = ""
                    lsv.SubItems(17).Text = ""
                    lsv.SubItems(29).Text = ""
                    lsv.SubItems(30).Text = ""

                    lsv.SubItems(7).Text = ""
                    lsv.SubItems(9).Text = ""
                    lsv.SubItems(8).Text = ""
                    lsv.SubItems(14).Text = ""
                    lsv.SubItems(15).Text = ""

                    lsv.SubItems(19).Text = 4
                    ' Uses the first detected modem name, or blank when no modem was found.
                    lsv.SubItems(18).Text = strModem

                    ' Column 13 gets the address that matches the transmit method. For example,
                    ' X_METHOD "1" gives WEB_ADDR, "2" gives BBSPHONE, and any other value gives
                    ' FTP_ADDR.
                    Select Case tblMasterCarriers.Rows(j)("X_METHOD").ToString
                        Case "2"
                            lsv.SubItems(13).Text = tblMasterCarriers.Rows(j)("BBSPHONE").ToString
                        Case "1"
                            lsv.SubItems(13).Text = tblMasterCarriers.Rows(j)("WEB_ADDR").ToString
                        Case Else
                            lsv.SubItems(13).Text = tblMasterCarriers.Rows(j)("FTP_ADDR").ToString
                    End Select
                    lsvMCarriers.Items.Add(lsv)
                End If
            Next
            lsvMCarriers.EndUpdate()
        End If
    End Sub

    Private Sub cboGroupStatus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroupStatus.SelectedIndexChanged
        ' Index 0 uses a single name field, so the first-name box is hidden and the last-name box
        ' is relabelled to hold the whole name.
        If cboGroupStatus.SelectedIndex = 0 Then
            txtFirstName.Visible = False
            lblFirstName.Visible = False
            lblLastName.Text = "Submitter Name:"
        Else
            txtFirstName.Visible = True
            lblFirstName.Visible = True
            lblLastName.Text = "Last Name:"
        End If
    End Sub
    Private Sub cboXmitMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboXmitMethod.SelectedIndexChanged
        ' The combo index matches column 12's codes, and each choice shows the stored address
        ' column for that method: 27 for FTP, 33 for web, 13 for BBS. iCurrentCarrier must be a
        ' valid index into lsvCarriers. This handler only reads the row and writes nothing back.
        Select Case cboXmitMethod.SelectedIndex
            Case 0
                lblAddressOrPhone.Text = "FTP Address"
                txtAddressOrPhone.Text = lsvCarriers.Items(iCurrentCarrier).SubItems(27).Text
            Case 1
                lblAddressOrPhone.Text = "Web Address"
                txtAddressOrPhone.Text = lsvCarriers.Items(iCurrentCarrier).SubItems(33).Text
            Case Else
                lblAddressOrPhone.Text = "BBS Phone #"
                txtAddressOrPhone.Text = lsvCarriers.Items(iCurrentCarrier).SubItems(13).Text
        End Select
    End Sub


    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        ' The checks run from the last panel backward, so only the visible panel is acted on.
        If Panel4.Left > 0 Then
            Panel4.Left = -1333
            Panel3.Left = 4
            cmdNext.Text = "&Next"
        ElseIf Panel3.Left > 0 Then
            ' Panel3 pages through carriers one by one, so the current carrier is saved before the
            ' index moves. Going back from carrier 0 makes the index -1 and returns to Panel2.
            SaveCarrierData(iCurrentCarrier)
            iCurrentCarrier -= 1
            If iCurrentCarrier < 0 Then
                Panel3.Left = -1333
                Panel2.Left = 4
            Else
                Call ShowCarrierData(iCurrentCarrier)
            End If

        ElseIf Panel2.Left > 0 Then
            Panel2.Left = -1333
            Panel1.Left = 4
        End If
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        If MsgBox("You have not yet set up your new Validator program. " & _
                    "If you exit now, you will not be able to use the Validator to send " & _
                    "claims. Are you sure you wish to cancel setup?", _
                    MsgBoxStyle.DefaultButton3 Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, _
                    "Are you sure you wish to cancel?") = vbYes Then
            ' DialogResult is set to Cancel before closing, so whatever opened the form sees the
            ' setup as cancelled.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

End Class
