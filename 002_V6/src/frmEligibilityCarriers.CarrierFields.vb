' Lets a user pick an eligibility carrier and edit its row in ELIGIBILITY_CARRIER_SETTINGS, along
' with its payer ID grid and its list of FTP download paths. Every query runs on the shared
' connection cnSQL, which must already be open because nothing here opens it. The Enabled state of
' cmdApply acts as the form's unsaved-changes flag. Almost every edit handler sets it, SaveFields
' clears it only after the settings UPDATE succeeds, and cmdOK_Click and cmdAddRemove_Click read
' it afterwards to tell whether the save worked. SaveFields writes the settings row first and then
' calls SaveFTPDownloadpaths, which rewrites the carrier's download rows in one transaction.
Imports System.Data.SqlClient
Partial Public Class frmEligibilityCarriers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills cboCarriers with CAR_NAME from every settings row and selects the first one. When no
    ''' carrier exists, it shows frmNoEligibilityCarriers and then branches on gloFormLoadModifier
    ''' as it stands after that dialog closes. The ADD and CUSTOM branches call loadcarriers again,
    ''' so the user keeps being prompted until at least one carrier exists or some other modifier
    ''' value closes the form.
    ''' </summary>
    Private Sub loadcarriers()
        Using cmd As New SqlCommand("SELECT * FROM ELIGIBILITY_CARRIER_SETTINGS", cnSQL)
            Try
                ' Clearing first keeps names from being duplicated when this runs again after
                ' carriers are added or removed.
                cboCarriers.Items.Clear()
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read
                        cboCarriers.Items.Add(dr("CAR_NAME").ToString)
                    End While
                    dr.Close()
                End Using
            Catch ex As Exception
                ' Execution continues to the count check below, so a failure before any row was
                ' read leaves the list empty and takes the no-carriers path.
                MsgBox(ex.Message)
            End Try
        End Using
        If cboCarriers.Items.Count > 0 Then
            cboCarriers.SelectedIndex = 0
        Else
            frmNoEligibilityCarriers.ShowDialog()
            ' gloFormLoadModifier is read only after the modal dialog has returned, so its value
            ' reflects what happened in that dialog.
            Select Case gloFormLoadModifier
                Case "ADD"
                    frmAddRemoveEligibilityCarriers.ShowDialog()
                    ' Recursive reload: if the add dialog still leaves no carriers, the
                    ' no-carriers dialog appears again.
                    loadcarriers()
                Case "CUSTOM"
                    frmAddNewCustomEligibilityCarrier.ShowDialog()
                    loadcarriers()
                Case Else
                    ' Any modifier other than ADD or CUSTOM closes this form, because the form has
                    ' no carrier to show.
                    Me.Close()
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Loads the payer IDs for the carrier abbreviation in lblCarAbbr, sorted by PAYER_ID. The
    ''' grid's first five cells take reader columns 0, 2, 3, 4 and 5, so reader column 1 is never
    ''' shown. Only SqlException is caught here, and any other exception propagates to the caller.
    ''' </summary>
    Private Sub FillPayerIDS()
        gridPayerIDs.Rows.Clear()
        Using cmd As New SqlCommand("SELECT * FROM ELIGIBILITY_IDS WHERE CARABBR=@CARABBR ORDER BY PAYER_ID", cnSQL)
            cmd.Parameters.AddWithValue("@CARABBR", lblCarAbbr.Text)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    If dr.HasRows Then
                        While dr.Read
                            With gridPayerIDs
                                Dim r As New DataGridViewRow
                                r.CreateCells(gridPayerIDs)
                                With r
                                    .Cells(0).Value = dr(0).ToString
                                    .Cells(1).Value = dr(2).ToString
                                    .Cells(2).Value = dr(3).ToString
                                    .Cells(3).Value = dr(4).ToString
                                    .Cells(4).Value = dr(5).ToString
                                    ' Cell 5 receives reader column 0 again, the same value that
                                    ' goes into cell 0.
                                    .Cells(5).Value = dr(0).ToString
                                End With
                                gridPayerIDs.Rows.Add(r)
                            End With
                        End While
                    End If
                    dr.Close()
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' Resetting to -1 keeps gridPayerIDs_RowLeave from starting tmrUpdatePayerIDs for rows
        ' that were only loaded, not edited.
        iRowEdited = -1
    End Sub
    ''' <summary>
    ''' Shows one transmission panel by moving it to Left = 6 and hides the others by moving them
    ''' off-screen to -1333. Index 0 shows FTP, 1 shows Web, any index of 2 or more shows dialup,
    ''' and -1 hides all three. SaveFields stores this SelectedIndex as X_METHOD, so the order of
    ''' the items decides the saved value.
    ''' </summary>
    Private Sub cboXmitMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboXmitMethod.SelectedIndexChanged
        Select Case cboXmitMethod.SelectedIndex
            Case -1
                pnlDialup.Left = -1333
                pnlFTP.Left = -1333
                pnlWeb.Left = -1333
            Case 0
                pnlDialup.Left = -1333
                pnlWeb.Left = -1333
                pnlFTP.Left = 6
            Case 1
                pnlDialup.Left = -1333
                pnlFTP.Left = -1333
                pnlWeb.Left = 6
            Case Else
                pnlFTP.Left = -1333
                pnlWeb.Left = -1333
                pnlDialup.Left = 6
        End Select
        cmdApply.Enabled = True
    End Sub

    Private Sub optNORename_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    Private Sub optNORename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckRenamePFields()
    End Sub

    ''' <summary>
    ''' Enables each of the compress, encrypt and rename path boxes only while its matching checkbox
    ''' is checked, so a path box is editable exactly when its option is on.
    ''' </summary>
    Private Sub CheckRenamePFields()
        txtCompressP.Enabled = ckCompressP.Checked
        txtEncryptP.Enabled = ckEncryptP.Checked
        txtRenameP.Enabled = ckRenameP.Checked
    End Sub

    Private Sub optRename_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    Private Sub optRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckRenamePFields()
    End Sub

    Private Sub optCompress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    Private Sub optCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckRenamePFields()
    End Sub

    Private Sub txtCarrierName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCarrierName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCarrierNickName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCarrierNickName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCarrierContactNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCarrierContactNumber.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtSubmitterLastName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubmitterLastName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtSubmitterFirstName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubmitterFirstName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBillingContact_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBillingContact.TextChanged
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Filters typed characters. Digits and control characters such as Backspace pass through, and
    ''' any other key is marked Handled so it never reaches the box.
    ''' </summary>
    Private Sub txtContactPhone_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtContactPhone.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            ' Allow only digits and control characters.
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub txtContactPhone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactPhone.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtContactEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactEmail.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtSubmitterID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubmitterID.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboTestProd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTestProd.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtRenameP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRenameP.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCompressP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompressP.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtEncryptP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncryptP.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtRenameBeforeZip_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    Private Sub txtActivationKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the encrypt box is toggled here, unlike CheckRenamePFields, which syncs all three path
    ''' boxes.
    ''' </summary>
    Private Sub ckEncrypt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEncryptP.CheckedChanged
        txtEncryptP.Enabled = ckEncryptP.Checked
        cmdApply.Enabled = True
    End Sub

    Private Sub ckRenameZip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckRenamePFields()
    End Sub

    Private Sub cboModemName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboModemName.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboPortSpeed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPortSpeed.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBBSLogin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBBSLogin.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBBSPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBBSPassword.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBBSAlternatePW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBBSAlternatePW.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboFileXFerProtocol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFileXFerProtocol.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboTerminalEmulation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTerminalEmulation.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBBSPhone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBBSPhone.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboBBSScript_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBBSScript.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboKeyAlgorithm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKeyAlgorithm.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtFTPAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPAddress.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtFTPUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPUser.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtFTPPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPPassword.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtFTPUploadPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPUploadPath.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtWebAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWebAddress.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtWebUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWebUserName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtWebPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWebPassword.TextChanged
        cmdApply.Enabled = True
    End Sub


    ''' <summary>
    ''' Saves the form in four steps: a rename/compress check, keeping the All Payers flag on one
    ''' carrier, a single UPDATE of the carrier's settings row, and then the download paths. Each
    ''' early Exit Sub leaves cmdApply enabled, which callers read as a failed save.
    ''' </summary>
    Private Sub SaveFields()
        Dim sUpd As String
        Dim sWhere As String
        Dim bAllPayersDisabled As Boolean = False

        ' Applies only when compress and rename are both checked and both have text. For example,
        ' a rename of "out\file.txt" with compression on is rejected with a message, and nothing
        ' is written.
        If ckCompressP.Checked And txtCompressP.Text <> "" And ckRenameP.Checked And txtRenameP.Text <> "" Then
            If txtRenameP.Text.Contains("\") Then
                MsgBox("If you choose to rename the outbound file AND compress it, you cannot specify a path for the rename")
                Exit Sub
            End If
        End If

        ' Choosing All Payers for this carrier first clears ALL_PAYERS on every other carrier, so
        ' through this form at most one carrier keeps the flag.
        If optALLPayers.Checked Then
            Using cmd As New SqlCommand("SELECT CAR_NAME FROM ELIGIBILITY_CARRIER_SETTINGS WHERE ALL_PAYERS=1 AND CAR_ABBR<>@CARABBR", cnSQL)
                cmd.Parameters.AddWithValue("@CARABBR", lblCarAbbr.Text)
                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        ' The flag is raised only when another carrier already has ALL_PAYERS = 1,
                        ' so the clearing UPDATE below is skipped when nothing needs changing.
                        If dr.HasRows = True Then
                            bAllPayersDisabled = True
                        End If
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' Leaving here skips the main UPDATE, so none of the form's edits are written.
                    Exit Sub
                End Try
            End Using
            If bAllPayersDisabled = True Then
                ' This clears the flag on every row except the current carrier. Rows that already
                ' hold 0 are simply written again.
                Using cmd As New SqlCommand("UPDATE ELIGIBILITY_CARRIER_SETTINGS SET ALL_PAYERS=0 WHERE CAR_ABBR<>@CARABBR", cnSQL)
                    cmd.Parameters.AddWithValue("@CARABBR", lblCarAbbr.Text)
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End Using
            End If
        End If
        ' Builds the SET list and its parameters side by side. Every fragment ends in ", " except
        ' the final STSE one, so a new column must be added before STSE, or the commas must be
        ' adjusted, to keep the SQL valid.
        Using cmd As New SqlCommand
            'UPDATE CARRIER_SETTINGS FIELDS
            sUpd = "CONTACT_NM=@CONTACT_NM, " 'txtBillingContact
            cmd.Parameters.AddWithValue("@CONTACT_NM", txtBillingContact.Text)
            sUpd &= "CAR_PHONE=@CAR_PHONE, " 'txtCarrierContactNumber
            cmd.Parameters.AddWithValue("@CAR_PHONE", txtCarrierContactNumber.Text)
            sUpd &= "CAR_NAME=@CAR_NAME, " 'txtCarrierName
            cmd.Parameters.AddWithValue("@CAR_NAME", txtCarrierName.Text)
            sUpd &= "CONTRACTOR=@CONTRACTOR, " 'txtCarrierNickName
            cmd.Parameters.AddWithValue("@CONTRACTOR", txtCarrierNickName.Text)
            sUpd &= "EMAIL=@EMAIL, " 'txtContactEmail
            cmd.Parameters.AddWithValue("@EMAIL", txtContactEmail.Text)
            sUpd &= "CONTACT_PH=@CONTACT_PH, " 'txtContactPhone
            cmd.Parameters.AddWithValue("@CONTACT_PH", txtContactPhone.Text)
            sUpd &= "PASSWORD=@PASSWORD, " 'txtPassword
            cmd.Parameters.AddWithValue("@PASSWORD", txtPassword.Text)
            sUpd &= "SUB_FSNM=@SUB_FSNM, " 'txtSubmitterFirstName
            cmd.Parameters.AddWithValue("@SUB_FSNM", txtSubmitterFirstName.Text)
            sUpd &= "SUB_ID=@SUB_ID, " 'txtSubmitterID
            cmd.Parameters.AddWithValue("@SUB_ID", txtSubmitterID.Text)
            sUpd &= "TRADING_PARTNER_ID=@TRADING_PARTNER_ID, " 'txtTPID
            cmd.Parameters.AddWithValue("@TRADING_PARTNER_ID", txtTPID.Text)
            sUpd &= "SUB_LSNM=@SUB_LSNM, " 'txtSubmitterLastName
            cmd.Parameters.AddWithValue("@SUB_LSNM", txtSubmitterLastName.Text)
            sUpd &= "TEST_PROD=@TEST_PROD, " 'cboTestProd
            ' Index 1 saves "P". Every other index, including -1 when nothing is selected, saves
            ' "T".
            If cboTestProd.SelectedIndex = 1 Then
                cmd.Parameters.AddWithValue("@TEST_PROD", "P")
            Else
                cmd.Parameters.AddWithValue("@TEST_PROD", "T")
            End If
            'Transmission Settings
            sUpd &= "X_METHOD=@X_METHOD, " 'cboXmitMethod
            ' Stores the index rather than the text, so -1 is saved when no method is selected.
            cmd.Parameters.AddWithValue("@X_METHOD", cboXmitMethod.SelectedIndex)
            sUpd &= "MODEM_NAME=@MODEM_NAME, " 'cboModemName
            cmd.Parameters.AddWithValue("@MODEM_NAME", cboModemName.Text)
            sUpd &= "BBSPW2=@BBSPW2, " 'txtBBSAlternatePW
            cmd.Parameters.AddWithValue("@BBSPW2", txtBBSAlternatePW.Text)
            sUpd &= "BBSUSERID=@BBSUSERID, " 'txtBBSLogin
            cmd.Parameters.AddWithValue("@BBSUSERID", txtBBSLogin.Text)
            sUpd &= "BBSUSERPW=@BBSUSERPW, " 'txtBBSPassword
            cmd.Parameters.AddWithValue("@BBSUSERPW", txtBBSPassword.Text)
            sUpd &= "BBSPHONE=@BBSPHONE, " 'txtBBSPhone
            cmd.Parameters.AddWithValue("@BBSPHONE", txtBBSPhone.Text)
            sUpd &= "SCRIPT=@SCRIPT, " 'cboBBSScript
            ' Only the first two characters of the script name are stored. For example, "AB
            ' something" saves "AB", while a text of two characters or fewer is saved unchanged.
            If cboBBSScript.Text.Length > 2 Then
                cmd.Parameters.AddWithValue("@SCRIPT", cboBBSScript.Text.Substring(0, 2))
            Else
                cmd.Parameters.AddWithValue("@SCRIPT", cboBBSScript.Text)
            End If
            sUpd &= "PORTSPEED=@PORTSPEED, " 'cboPortSpeed
            ' Port speed, protocol, emulation, FTP type and key algorithm are all saved as item
            ' indexes, so reordering the items of any of these combos changes what existing saved
            ' values mean.
            cmd.Parameters.AddWithValue("@PORTSPEED", cboPortSpeed.SelectedIndex)
            sUpd &= "PROTOCOL=@PROTOCOL, " 'cboFileXFerProtocol
            cmd.Parameters.AddWithValue("@PROTOCOL", cboFileXFerProtocol.SelectedIndex)
            sUpd &= "EMULATION=@EMULATION, " 'cboTerminalEmulation
            cmd.Parameters.AddWithValue("@EMULATION", cboTerminalEmulation.SelectedIndex)
            sUpd &= "FTP_TYPE=@FTP_TYPE, " 'cboFTPType
            cmd.Parameters.AddWithValue("@FTP_TYPE", cboFTPType.SelectedIndex)
            sUpd &= "SFTP_ALGO=@SFTP_ALGO, " 'cboKeyAlgorithm
            cmd.Parameters.AddWithValue("@SFTP_ALGO", cboKeyAlgorithm.SelectedIndex)
            sUpd &= "FTP_ADDR=@FTP_ADDR, "  'txtFTPAddress
            cmd.Parameters.AddWithValue("@FTP_ADDR", txtFTPAddress.Text)
            sUpd &= "FTP_PASS=@FTP_PASS, "  'txtFTPPassword
            cmd.Parameters.AddWithValue("@FTP_PASS", txtFTPPassword.Text)
            sUpd &= "FTP_UPPATH=@FTP_UPPATH, "  'txtFTPUploadPath
            cmd.Parameters.AddWithValue("@FTP_UPPATH", txtFTPUploadPath.Text)
            sUpd &= "FTP_USER=@FTP_USER, "  'txtFTPUser
            cmd.Parameters.AddWithValue("@FTP_USER", txtFTPUser.Text)
            sUpd &= "FTP_PORT=@FTP_PORT, "  'txtPort
            cmd.Parameters.AddWithValue("@FTP_PORT", txtPort.Text)
            sUpd &= "WEB_ADDR=@WEB_ADDR, " 'txtWebAddress
            cmd.Parameters.AddWithValue("@WEB_ADDR", txtWebAddress.Text)
            sUpd &= "WEB_PASS=@WEB_PASS, " 'txtWebPassword
            cmd.Parameters.AddWithValue("@WEB_PASS", txtWebPassword.Text)
            sUpd &= "WEB_USER=@WEB_USER, " 'txtWebUserName
            cmd.Parameters.AddWithValue("@WEB_USER", txtWebUserName.Text)
            ' ZIP, ENCRYPT and RENAME store an empty string whenever their checkbox is off,
            ' whatever text remains in the path box.
            sUpd &= "ZIP=@ZIP, " 'txtCompressP, ckCompressP
            If ckCompressP.Checked Then
                cmd.Parameters.AddWithValue("@ZIP", txtCompressP.Text)
            Else
                cmd.Parameters.AddWithValue("@ZIP", "")
            End If
            sUpd &= "ENCRYPT=@ENCRYPT, " 'txtEncryptP, ckEncryptP
            If ckEncryptP.Checked Then
                cmd.Parameters.AddWithValue("@ENCRYPT", txtEncryptP.Text)
            Else
                cmd.Parameters.AddWithValue("@ENCRYPT", "")
            End If
            sUpd &= "RENAME=@RENAME, " 'txtRenameP, ckRenameP
            If ckRenameP.Checked Then
                cmd.Parameters.AddWithValue("@RENAME", txtRenameP.Text)
            Else
                cmd.Parameters.AddWithValue("@RENAME", "")
            End If
            ' One fragment sets four columns. Their four parameters are added in the blocks below
            ' and must all be present before the command runs.
            sUpd &= "SEGMENT=@SEGMENT, ELEMENT=@ELEMENT, SUBEL=@SUBEL, BLOCK=@BLOCK, "
            ' When no item is selected, the fixed values 126, 42 and 58 are stored for segment,
            ' element and sub-element.
            If cboSeg.SelectedIndex > -1 Then
                cmd.Parameters.AddWithValue("@SEGMENT", cboSeg.SelectedIndex)
            Else : cmd.Parameters.AddWithValue("@SEGMENT", 126)
            End If
            If cboEl.SelectedIndex > -1 Then
                cmd.Parameters.AddWithValue("@ELEMENT", cboEl.SelectedIndex)
            Else : cmd.Parameters.AddWithValue("@ELEMENT", 42)
            End If
            If cboSubEl.SelectedIndex > -1 Then
                cmd.Parameters.AddWithValue("@SUBEL", cboSubEl.SelectedIndex)
            Else : cmd.Parameters.AddWithValue("@SUBEL", 58)
            End If
            ' BLOCK is 0 for no CRLF and 1 for CRLF. For CRLF every X characters it stores X
            ' itself, for example 80 for a value of 80. When X is 0 or no option is checked, it
            ' falls back to 0.
            If optDoNotAddCRLF.Checked Then
                cmd.Parameters.AddWithValue("@BLOCK", 0)
            ElseIf optAddCRLF.Checked Then
                cmd.Parameters.AddWithValue("@BLOCK", 1)
            ElseIf optAddCRLFEveryXCharacters.Checked And udAddCRLFEveryX.Value > 0 Then
                cmd.Parameters.AddWithValue("@BLOCK", udAddCRLFEveryX.Value)
            Else
                cmd.Parameters.AddWithValue("@BLOCK", 0)
            End If
            sUpd &= "ALL_PAYERS=@AllPayers, "
            If optALLPayers.Checked = True Then
                cmd.Parameters.AddWithValue("@AllPayers", 1)
            Else
                cmd.Parameters.AddWithValue("@AllPayers", 0)
            End If
            ' STSE is the last fragment and has no trailing comma, which is what keeps the
            ' assembled SET clause valid.
            sUpd &= "STSE=@STSE"
            If ckSTSE.Checked = True Then
                cmd.Parameters.AddWithValue("@STSE", 1)
            Else
                cmd.Parameters.AddWithValue("@STSE", 0)
            End If
            ' The SQL text holds only fixed column names. Every user value travels as a parameter,
            ' and the WHERE clause matches the carrier on lblCarAbbr.
            sWhere = "UPDATE ELIGIBILITY_CARRIER_SETTINGS SET " & sUpd & " WHERE CAR_ABBR=@CAR_ABBR"
            cmd.Parameters.AddWithValue("@CAR_ABBR", lblCarAbbr.Text)
            cmd.CommandText = sWhere
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                ' On failure the download paths are not saved and cmdApply stays enabled.
                Exit Sub
            End Try
        End Using
        ' Download paths are saved only after the UPDATE above succeeded.
        ' Clearing this marks the form as saved. It stays True when SaveFields left through one
        ' of its early Exit Subs, and SaveFTPDownloadpaths sets it again when its batch fails.
        cmdApply.Enabled = False
        ' Called last, so the FTP download rows are rewritten only after the settings UPDATE has
        ' succeeded.
        SaveFTPDownloadpaths()
    End Sub

    Private Sub SaveFTPDownloadpaths()
        Dim sSQL As String
        sSQL = "Delete from ELIGIBILITY_FTP_DOWNLOADS where CARRIER=@CARABBR;" & vbCrLf
        ' With an abbreviation shorter than two characters, for example an empty label, the table
        ' is left untouched.
        If lblCarAbbr.Text.Length < 2 Then Exit Sub
        Using cmd As New SqlCommand
            cmd.Parameters.AddWithValue("@CARABBR", lblCarAbbr.Text)
            If gridFTPDownloadPaths.RowCount > 0 Then
                For i As Integer = 0 To gridFTPDownloadPaths.RowCount - 1
                    With gridFTPDownloadPaths.Rows
                        ' The grid's trailing new-row placeholder is skipped.
                        If .Item(i).IsNewRow = False Then
                            ' A blank or never-filled path cell fails this test, so that row is
                            ' left out of the batch.
                            If .Item(i).Cells(1).Value <> "" Then
                                sSQL &= "INSERT INTO ELIGIBILITY_FTP_DOWNLOADS (CARRIER,SEQUENCE,REMOTE_PATH,REMOTE_PATTERN,DELETE_FILE) "
                                sSQL &= " VALUES (@CARRIER_" & i & ",@SEQUENCE_" & i & ",@REMOTE_PATH_" & i & ",@REMOTE_PATTERN_" & i & ",@DELETE_FILE_" & i & ");" & vbCrLf
                                cmd.Parameters.AddWithValue("@CARRIER_" & i, lblCarAbbr.Text)
                                ' SEQUENCE is the grid position plus one, not the value in cell 0.
                                ' If rows 0 and 2 have paths and row 1 is blank, the saved
                                ' sequences are 1 and 3.
                                cmd.Parameters.AddWithValue("@SEQUENCE_" & i, i + 1)
                                cmd.Parameters.AddWithValue("@REMOTE_PATH_" & i, .Item(i).Cells(1).Value.ToString)
                                ' Convert.ToString turns an empty pattern cell into an empty
                                ' string. The path cell above is already known to be non-empty, so
                                ' calling ToString on it directly works.
                                cmd.Parameters.AddWithValue("@REMOTE_PATTERN_" & i, Convert.ToString(.Item(i).Cells(2).Value))
                                With .Item(i).Cells(3)
                                    ' Any value other than True, including a checkbox cell that
                                    ' was never touched, stores 0.
                                    If .Value = True Then
                                        cmd.Parameters.AddWithValue("@DELETE_FILE_" & i, 1)
                                    Else
                                        cmd.Parameters.AddWithValue("@DELETE_FILE_" & i, 0)
                                    End If
                                End With
                            End If
                        End If
                    End With
                Next

            End If

            Dim tr As SqlTransaction = Nothing
            Try
                cmd.CommandText = sSQL
                cmd.Connection = cnSQL
                ' The DELETE and every INSERT commit together or not at all. The command has to be
                ' enlisted in the transaction before it runs, because the connection now has a
                ' pending transaction.
                tr = cnSQL.BeginTransaction()
                cmd.Transaction = tr
                cmd.ExecuteNonQuery()
                tr.Commit()
            Catch ex As SqlException
                If tr IsNot Nothing Then
                    Try
                        ' Errors from the rollback are ignored so that the original SQL error is
                        ' the message the user sees.
                        tr.Rollback()
                    Catch
                    End Try
                End If
                MsgBox(ex.Message)
                ' Turning Apply back on marks the form as unsaved, so cmdOK_Click keeps the form
                ' open after a failed path save.
                cmdApply.Enabled = True
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Loads the download path grid in SEQUENCE order. The grid is cleared first, so it stays empty
    ''' when the abbreviation is too short to query.
    ''' </summary>
    Private Sub FillFTPDownloadPaths()
        gridFTPDownloadPaths.Rows.Clear()
        If lblCarAbbr.Text.Length < 2 Then Exit Sub
        Using cmd As New SqlCommand("SELECT * FROM ELIGIBILITY_FTP_DOWNLOADS WHERE CARRIER=@CAR ORDER BY SEQUENCE", cnSQL)
            cmd.Parameters.AddWithValue("@CAR", lblCarAbbr.Text)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    If dr.HasRows Then
                        While dr.Read
                            Dim r As New DataGridViewRow
                            r.CreateCells(gridFTPDownloadPaths)
                            r.Cells(0).Value = dr("SEQUENCE").ToString
                            r.Cells(1).Value = dr("REMOTE_PATH").ToString
                            r.Cells(2).Value = dr("REMOTE_PATTERN").ToString
                            ' Only a stored "1" checks the delete box, and any other value leaves
                            ' it unchecked. This matches the 1/0 that SaveFTPDownloadpaths writes.
                            If dr("DELETE_FILE").ToString = "1" Then
                                r.Cells(3).Value = True
                            Else
                                r.Cells(3).Value = False
                            End If
                            gridFTPDownloadPaths.Rows.Add(r)
                        End While
                    End If
                    dr.Close()
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        SaveFields()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SaveFields()
        ' Apply is disabled only after a complete save, so a failed save keeps the form open with
        ' the edits still in place.
        If cmdApply.Enabled = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens frmModifyMatrix without waiting for it to close.
    ''' </summary>
    Private Sub cmdModifyCMSMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmModifyMatrix.Show()
    End Sub
    ''' <summary>
    ''' Offers to save unsaved edits before opening the add/remove dialog. If the user agrees and
    ''' the save fails, it stops so the edits are not lost. Answering No goes ahead without saving.
    ''' </summary>
    Private Sub cmdAddRemove_Click(sender As Object, e As EventArgs) Handles cmdAddRemove.Click
        If cmdApply.Enabled = True Then
            If MsgBox("Would you like to save your changes before adding or removing carriers?", MsgBoxStyle.YesNo, "Changes will be lost unless you save first") = MsgBoxResult.Yes Then
                SaveFields()
                If cmdApply.Enabled = True Then
                    Exit Sub
                End If
            End If
        End If
        ' After the modal dialog closes, the carrier list is reloaded to pick up carriers that
        ' were added or removed.
        frmAddRemoveEligibilityCarriers.ShowDialog()
        loadcarriers()
    End Sub

    Private Sub cboFTPType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFTPType.SelectedIndexChanged
        ' Index 0 hides the key algorithm controls, and any other index shows them. The hidden
        ' combo's index is still saved as SFTP_ALGO.
        If cboFTPType.SelectedIndex = 0 Then
            lblKeyAlgorithm.Visible = False
            cboKeyAlgorithm.Visible = False
        Else
            lblKeyAlgorithm.Visible = True
            cboKeyAlgorithm.Visible = True
        End If
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Editing download path cells marks the form unsaved, so SaveFTPDownloadpaths runs on the next
    ''' Apply or OK.
    ''' </summary>
    Private Sub gridFTPDownloadPaths_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridFTPDownloadPaths.CellEndEdit
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' After the custom-carrier dialog closes, the carrier list is reloaded so a newly added
    ''' carrier appears.
    ''' </summary>
    Private Sub cmdAddCustomCarrier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddCustomCarrier.Click
        frmAddNewCustomEligibilityCarrier.ShowDialog()
        loadcarriers()
    End Sub

    Private Sub gridPayerIDs_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles gridPayerIDs.CellBeginEdit
        ' Records which row's cell editing began in. FillPayerIDs resets this to -1 whenever the
        ' grid is reloaded.
        iRowEdited = gridPayerIDs.CurrentRow.Index
    End Sub

    Private Sub gridPayerIDs_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridPayerIDs.RowLeave
        ' Only a row that was edited starts tmrUpdatePayerIDs when the user leaves it, so rows
        ' that were merely visited do not.
        If iRowEdited > -1 Then
            tmrUpdatePayerIDs.Enabled = True
        End If
    End Sub

End Class
