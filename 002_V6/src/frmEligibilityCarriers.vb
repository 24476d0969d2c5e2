' Edits one eligibility carrier's settings in an MDI child form. On load, the form fills the
' delimiter combos with the character codes 0 to 254, the modem list and the BBS script list. It
' then sets button availability from one character of gloProgramMode, parks the advanced panel out
' of view and calls loadcarriers. Choosing a carrier calls FillFields, which reads that carrier's
' row from ELIGIBILITY_CARRIER_SETTINGS, clears and fills the controls, then loads the companion
' guide, FTP download paths and payer IDs, and disables Apply. All queries run on the shared
' connection cnSQL, which must already be open for ExecuteReader to succeed.
Imports System.Windows.Forms
Imports CommStudio
Imports TXTextControl
Imports Rebex.Net
Imports Rebex.IO
Imports Rebex.IO.Compression
Imports Rebex.IO.Compression.ZipArchive
Imports Rebex.IO.Compression.ZipArchiveEntry
Imports Rebex

Partial Public Class frmEligibilityCarriers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handler methods can bind to these controls through Handles clauses,
    ''' as cboCarriers_SelectedIndexChanged does.
    ''' </summary>
    Friend WithEvents cmdAddRemove As System.Windows.Forms.Button
    Friend WithEvents cboCarriers As System.Windows.Forms.ComboBox
    Friend WithEvents tmrUpdatePayerIDs As System.Windows.Forms.Timer
    Friend WithEvents tabCompanionGuide As System.Windows.Forms.TabPage
    Friend WithEvents flxCompanionGuide As System.Windows.Forms.DataGridView
    Friend WithEvents optSelectedPayers As System.Windows.Forms.RadioButton
    Friend WithEvents optALLPayers As System.Windows.Forms.RadioButton
    Friend WithEvents pnlCompanionGuide As System.Windows.Forms.Panel
    Friend WithEvents tbrCompanionGuide As System.Windows.Forms.ToolStrip
    Friend WithEvents tabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents tabsAdvanced As System.Windows.Forms.TabControl
    Friend WithEvents cmdAddMatrix As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdEditMatrix As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdDeleteMatrix As System.Windows.Forms.ToolStripButton
    Friend WithEvents colUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSegmentIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLoop As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colElement As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFormat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlAdvancedSettingsWarning As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdShowAdvancedSettings As System.Windows.Forms.Button
    Friend WithEvents pnlAdvancedSettings As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents ckSTSE As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The lists are filled before loadcarriers runs, so that when a carrier gets shown, FillFields
    ''' can set SelectedIndex on the delimiter combos and find the BBS script entries already
    ''' present.
    ''' </summary>
    Private Sub frmCarrierOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer


        ' Shows the form inside the main window as an MDI child.
        MdiParent = frmMain


        ' Fill Combo Boxes
        For i = 0 To 254
            ' Item i reads as "i = " plus the character with code i, so each combo holds 255 items
            ' and an item's index equals its character code. FillFields relies on this when it
            ' writes a stored code straight into SelectedIndex.
            cboEl.Items.Add(i & " = " & Chr(i))
            cboSubEl.Items.Add(i & " = " & Chr(i))
            cboSeg.Items.Add(i & " = " & Chr(i))
        Next i


        'Fills The Modem List
        For Each Modem As CommStudio.Connections.ModemInfo In CommStudio.Connections.ModemInfo.Modems
            ' The items are ModemInfo objects, so the list shows whatever their ToString returns.
            cboModemName.Items.Add(Modem)
        Next

        'Fill SCRIPT list
        cboBBSScript.Items.Clear()
        Dim sqlSelect As New SqlClient.SqlCommand("SELECT * FROM SCRIPTS", cnSQL)
        Try
            Using thisData = sqlSelect.ExecuteReader
                While thisData.Read
                    ' Each entry joins ABBR and BBSNAME with a tab.
                    cboBBSScript.Items.Add(thisData("ABBR").ToString & vbTab & thisData("BBSNAME").ToString)
                End While
            End Using
        Catch ex As Exception
            ' A failed query only shows the message; the form goes on loading with a partial or
            ' empty script list.
            MsgBox(ex.Message)
        Finally
            ' Runs whether or not the reader threw, so the command is disposed on both paths.
            sqlSelect.Dispose()
        End Try

        ' Reads the single character at position conValidatorMode, ignoring case. gloProgramMode
        ' must be longer than conValidatorMode, or Substring throws here during load. Only "P"
        ' enables the custom carrier button.
        If gloProgramMode.Substring(conValidatorMode, 1).ToUpper = "P" Then
            cmdAddCustomCarrier.Enabled = True

        Else
            cmdAddCustomCarrier.Enabled = False
        End If

        ' "D" disables add/remove; any other mode leaves the button as the designer set it.
        If gloProgramMode.Substring(conValidatorMode, 1).ToUpper = "D" Then
            cmdAddRemove.Enabled = False
        End If
        ' Moves the settings panel far off the left edge so that only the warning panel at x 0
        ' shows at first.
        pnlAdvancedSettings.Left = -1333
        pnlAdvancedSettingsWarning.Left = 0

        ' Runs last, after every list the carrier fields depend on has been filled.
        loadcarriers()

    End Sub

    ''' <summary>
    ''' Empties text boxes and sets combos to no selection (-1). cboFTPType, the delimiter combos,
    ''' the CRLF and payer options, udAddCRLFEveryX and ckSTSE are not reset here and keep their
    ''' values until FillFields writes them.
    ''' </summary>
    Private Sub ClearFields()
        txtBillingContact.Text = ""
        txtCarrierContactNumber.Text = ""
        txtCarrierName.Text = ""
        txtCarrierNickName.Text = ""
        txtContactEmail.Text = ""
        txtContactPhone.Text = ""
        txtPassword.Text = ""
        txtSubmitterFirstName.Text = ""
        txtSubmitterID.Text = ""
        txtSubmitterLastName.Text = ""
        cboTestProd.SelectedIndex = -1
        txtTPID.Text = ""
        cboXmitMethod.SelectedIndex = -1
        cboModemName.SelectedIndex = -1
        txtBBSAlternatePW.Text = ""
        txtBBSLogin.Text = ""
        txtBBSPassword.Text = ""
        txtBBSPhone.Text = ""
        cboBBSScript.SelectedIndex = -1
        cboPortSpeed.SelectedIndex = -1
        cboFileXFerProtocol.SelectedIndex = -1
        cboTerminalEmulation.SelectedIndex = -1
        cboKeyAlgorithm.SelectedIndex = -1
        txtFTPAddress.Text = ""
        txtFTPPassword.Text = ""
        txtFTPUploadPath.Text = ""
        txtFTPUser.Text = ""
        txtPort.Text = ""
        txtWebAddress.Text = ""
        txtWebPassword.Text = ""
        txtWebUserName.Text = ""
        txtRenameP.Text = ""
        txtCompressP.Text = ""
        txtEncryptP.Text = ""
        ckEncryptP.Checked = False
        ckRenameP.Checked = False
        ckCompressP.Checked = False
        txtEncryptP.Text = ""
        txtRenameP.Text = ""
        txtCompressP.Text = ""
        lblCarAbbr.Text = ""

    End Sub

    Private Sub cboCarriers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCarriers.SelectedIndexChanged
        ' A selection of -1, meaning nothing chosen, is ignored. The visible text is passed on, so
        ' the lookup matches it against CAR_NAME.
        If cboCarriers.SelectedIndex > -1 Then
            FillFields(cboCarriers.Text)
        End If
    End Sub
    Private Sub FillFields(ByVal strCarrierName As String)
        ' Show Data In Form For User
        Dim bolCloseSelectCarrierForm As Boolean = True


        ' The name goes in as a parameter, not joined into the SQL text. If several rows share the
        ' name, only the first one read is used.
        Using sqlSelect As New SqlClient.SqlCommand("SELECT * FROM ELIGIBILITY_CARRIER_SETTINGS WHERE CAR_NAME=@CAR_NAME", cnSQL)
            sqlSelect.Parameters.AddWithValue("@CAR_NAME", strCarrierName)
            Try
                Using thisData = sqlSelect.ExecuteReader
                    If thisData.HasRows Then
                        ' Clearing happens only once a row exists, so a name with no match leaves
                        ' the previous carrier's values on screen.
                        ClearFields()
                        thisData.Read()
                        Try

                            'Basic Tab
                            txtBillingContact.Text = thisData("CONTACT_NM").ToString
                            txtCarrierContactNumber.Text = thisData("CAR_PHONE").ToString
                            txtCarrierName.Text = thisData("CAR_NAME").ToString
                            txtCarrierNickName.Text = thisData("CONTRACTOR").ToString
                            txtContactEmail.Text = thisData("EMAIL").ToString
                            txtContactPhone.Text = thisData("CONTACT_PH").ToString
                            txtPassword.Text = thisData("PASSWORD").ToString
                            txtSubmitterFirstName.Text = thisData("SUB_FSNM").ToString
                            txtSubmitterID.Text = thisData("SUB_ID").ToString
                            txtTPID.Text = thisData("TRADING_PARTNER_ID").ToString
                            txtSubmitterLastName.Text = thisData("SUB_LSNM").ToString
                            ' "T" and "0" both show Test. Any other value shows Prod, including
                            ' NULL, which ToString turns into "". For example, "P" gives Prod.
                            If thisData("TEST_PROD").ToString = "T" Then
                                cboTestProd.Text = "Test"
                            ElseIf thisData("TEST_PROD").ToString = "0" Then
                                cboTestProd.Text = "Test"
                            Else
                                cboTestProd.Text = "Prod"
                            End If

                            If Not IsDBNull(thisData("X_METHOD")) Then
                                ' The stored number is used directly as the list index. With three
                                ' methods listed, a stored 5 exceeds the last index, 2, so nothing
                                ' is selected.
                                If thisData("X_METHOD") > cboXmitMethod.Items.Count - 1 Then
                                    cboXmitMethod.SelectedIndex = -1
                                Else
                                    cboXmitMethod.SelectedIndex = thisData("X_METHOD")
                                End If
                            Else
                                cboXmitMethod.SelectedIndex = -1
                            End If
                            cboModemName.Text = thisData("MODEM_NAME").ToString
                            txtBBSAlternatePW.Text = thisData("BBSPW2").ToString
                            txtBBSLogin.Text = thisData("BBSUSERID").ToString
                            txtBBSPassword.Text = thisData("BBSUSERPW").ToString
                            txtBBSPhone.Text = thisData("BBSPHONE").ToString
                            cboBBSScript.Text = thisData("SCRIPT").ToString

                            If Not IsDBNull(thisData("PORTSPEED")) Then
                                ' In-range values select that index; a NULL or too-large value
                                ' falls back to index 6, so the combo must have at least seven
                                ' items.
                                If thisData("PORTSPEED") < cboPortSpeed.Items.Count Then
                                    cboPortSpeed.SelectedIndex = thisData("PORTSPEED")
                                Else
                                    cboPortSpeed.SelectedIndex = 6
                                End If
                            Else
                                cboPortSpeed.SelectedIndex = 6
                            End If

                            If Not IsDBNull(thisData("PROTOCOL")) Then
                                ' Same pattern as port speed, with index 4 as the fallback for
                                ' NULL or too-large values.
                                If thisData("PROTOCOL") < cboFileXFerProtocol.Items.Count Then
                                    cboFileXFerProtocol.SelectedIndex = thisData("PROTOCOL")
                                Else
                                    cboFileXFerProtocol.SelectedIndex = 4
                                End If
                            Else
                                cboFileXFerProtocol.SelectedIndex = 4
                            End If
                            If Not IsDBNull(thisData("EMULATION")) Then
                                ' Only NULL is checked here; a value past the last item throws,
                                ' and the inner Catch then closes the form.
                                cboTerminalEmulation.SelectedIndex = thisData("EMULATION")
                            Else
                                cboTerminalEmulation.SelectedIndex = 4
                            End If

                            ' NULL is not checked here, so a NULL FTP_TYPE fails the assignment
                            ' and ends in the inner Catch, which closes the form.
                            cboFTPType.SelectedIndex = thisData("FTP_TYPE")
                            ' A NULL key algorithm selects the first entry.
                            If Not IsDBNull(thisData("SFTP_ALGO")) Then
                                cboKeyAlgorithm.SelectedIndex = thisData("SFTP_ALGO")
                            Else
                                cboKeyAlgorithm.SelectedIndex = 0
                            End If
                            txtFTPAddress.Text = thisData("FTP_ADDR").ToString
                            txtFTPPassword.Text = thisData("FTP_PASS").ToString
                            txtFTPUploadPath.Text = thisData("FTP_UPPATH").ToString
                            txtFTPUser.Text = thisData("FTP_USER").ToString
                            txtPort.Text = thisData("FTP_PORT").ToString
                            txtWebAddress.Text = thisData("WEB_ADDR").ToString
                            txtWebPassword.Text = thisData("WEB_PASS").ToString
                            txtWebUserName.Text = thisData("WEB_USER").ToString

                            ' Naming Protocols Tab

                            txtRenameP.Text = thisData("RENAME").ToString
                            ' Each naming option's checkbox is ticked exactly when its stored
                            ' pattern is non-empty; ZIP and ENCRYPT below follow the same rule.
                            If thisData("RENAME").ToString <> "" Then
                                ckRenameP.Checked = True
                            Else
                                ckRenameP.Checked = False
                            End If

                            txtCompressP.Text = thisData("ZIP").ToString
                            If thisData("ZIP").ToString <> "" Then
                                ckCompressP.Checked = True
                            Else
                                ckCompressP.Checked = False
                            End If

                            txtEncryptP.Text = thisData("ENCRYPT").ToString
                            If thisData("ENCRYPT").ToString <> "" Then
                                ckEncryptP.Checked = True
                            Else
                                ckEncryptP.Checked = False
                            End If

                            'Advanced Tab
                            If IsNumeric(thisData("Element")) Then
                                cboEl.SelectedIndex = thisData("Element")
                            Else
                                cboEl.SelectedIndex = 42
                            End If

                            ' Same mapping as Element, with 58 as the default.
                            If IsNumeric(thisData("SubEl")) Then
                                cboSubEl.SelectedIndex = thisData("SubEl")
                            Else
                                cboSubEl.SelectedIndex = 58
                            End If

                            ' Same mapping again, with 126 as the default.
                            If IsNumeric(thisData("Segment")) Then
                                cboSeg.SelectedIndex = thisData("Segment")
                            Else
                                cboSeg.SelectedIndex = 126
                            End If

                            ' A non-numeric BLOCK only ticks the no-CRLF option and leaves the
                            ' counter at its previous value. Numeric values map like this: below 1
                            ' gives no CRLF with the counter at 0; exactly 1 gives optAddCRLF;
                            ' anything larger, for example 80, gives every-X-characters with the
                            ' counter set to 80.
                            If Not IsNumeric(thisData("BLOCK")) Then
                                optDoNotAddCRLF.Checked = True
                            Else
                                Select Case thisData("Block")
                                    Case Is < 1
                                        optDoNotAddCRLF.Checked = True
                                        udAddCRLFEveryX.Value = 0
                                    Case Is = 1
                                        optAddCRLF.Checked = True
                                        udAddCRLFEveryX.Value = 0
                                    Case Else
                                        optAddCRLFEveryXCharacters.Checked = True
                                        ' A value outside the up-down control's Minimum and
                                        ' Maximum throws, and the inner Catch then closes the
                                        ' form.
                                        udAddCRLFEveryX.Value = thisData("Block")
                                End Select
                            End If
                            'Conversions
                            If Not IsDBNull(thisData("All_Payers")) Then
                                ' Only 1 selects all payers; any other number, or NULL, selects
                                ' specific payers.
                                If thisData("All_Payers") = 1 Then
                                    optALLPayers.Checked = True
                                Else
                                    optSelectedPayers.Checked = True
                                End If
                            Else
                                optSelectedPayers.Checked = True
                            End If

                            If Not IsDBNull(thisData("STSE")) Then
                                ' Checked only when STSE is 1; any other number or NULL leaves it
                                ' unchecked.
                                If thisData("STSE") = 1 Then
                                    ckSTSE.Checked = True
                                Else
                                    ckSTSE.Checked = False
                                End If
                            Else
                                ckSTSE.Checked = False
                            End If

                            lblCarAbbr.Text = thisData("CAR_ABBR").ToString

                        Catch ex As Exception
                            ' Any error while filling closes the whole form. Exit Sub then also
                            ' skips the companion guide, FTP path and payer ID loads.
                            MsgBox("There was a problem filling the Eligibility Carrier Options screen with information about this carrier. There may be a problem with your Carrier table. Error: " & ex.Message)
                            Me.Close()
                            Exit Sub
                        End Try
                        ' Reached only after every field was filled without an error.
                        bolCloseSelectCarrierForm = False
                    End If
                    If bolCloseSelectCarrierForm Then
                        'INcase carrier no longer exists
                        MsgBox("Unable to locate Carrier " + strCarrierName)
                        ' Leaves before the later loads, so the companion guide, paths and payer
                        ' IDs for an unknown name are never requested.
                        Exit Sub
                    End If
                    thisData.Close()

                End Using
            Catch ex As Exception
                ' A query failure shows a message and stops here, so the loads below do not run
                ' for this carrier name.
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using


        ' These three loads run only when the carrier row was found and filled successfully.
        LoadCompanionGuide()

        FillFTPDownloadPaths()
        FillPayerIDS()

        ' Disabled last, after every load above, so that it ends disabled for each newly shown
        ' carrier whatever the earlier steps did to it.
        cmdApply.Enabled = False

    End Sub

End Class
