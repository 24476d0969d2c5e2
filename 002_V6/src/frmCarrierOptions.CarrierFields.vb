Imports System.Data.SqlClient

Partial Public Class frmCarrierOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the option lists (delimiters, modems, BBS scripts), then the carrier list, and
    ''' opens on the first carrier with the advanced settings behind their warning.
    ''' </summary>
    Private Sub frmCarrierOptions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim i As Integer

        ' The item index equals the character code, so a stored delimiter code is the index.
        cboEl.Items.Clear()
        cboSubEl.Items.Clear()
        cboSeg.Items.Clear()
        ' This gives 255 items per list (codes 0 to 254), so a stored delimiter code above 254
        ' falls outside the list.
        For i = 0 To 254
            cboEl.Items.Add(i & " = " & Chr(i))
            cboSubEl.Items.Add(i & " = " & Chr(i))
            cboSeg.Items.Add(i & " = " & Chr(i))
        Next i

        cboModemName.Items.Clear()
        For Each Modem As CommStudio.Connections.ModemInfo In CommStudio.Connections.ModemInfo.Modems
            cboModemName.Items.Add(Modem)
        Next

        ' Items are ABBR, a tab, then BBSNAME; SCRIPT keeps the first two characters.
        cboBBSScript.Items.Clear()
        ' A failure here is only shown, and loading goes on with an empty script list.
        Using sqlSelect As New SqlCommand("SELECT * FROM SCRIPTS", cnSQL)
            Try
                Using thisData As SqlDataReader = sqlSelect.ExecuteReader
                    While thisData.Read
                        cboBBSScript.Items.Add(thisData("ABBR").ToString & vbTab & thisData("BBSNAME").ToString)
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

        ' As on the eligibility carrier screen: only "P" mode may add custom carriers, "D" mode
        ' may not add or remove carriers.
        If gloProgramMode.Length > conValidatorMode AndAlso gloProgramMode.Substring(conValidatorMode, 1).ToUpper = "P" Then
            cmdAddCustomCarrier.Enabled = True
        Else
            cmdAddCustomCarrier.Enabled = False
        End If
        ' This only ever disables the button, so it is enabled in every other mode only if it
        ' starts enabled.
        If gloProgramMode.Length > conValidatorMode AndAlso gloProgramMode.Substring(conValidatorMode, 1).ToUpper = "D" Then
            cmdAddRemove.Enabled = False
        End If

        ' Panels are hidden by moving them to -1333; the warning panel sits at 0 over the advanced
        ' settings.
        pnlAdvancedSettings.Left = -1333
        pnlAdvancedSettingsWarning.Left = 0
        If cboCompanionGuideType.SelectedIndex = -1 Then
            cboCompanionGuideType.SelectedIndex = 0
        End If

        ' This runs last because FillFields checks stored positions against the item counts of the
        ' lists filled above. Delimiter defaults such as 126 need all 255 items to be present.
        loadcarriers()
    End Sub

    ''' <summary>
    ''' Lists CARRIER_SETTINGS by CAR_NAME and selects strSelectAbbr's carrier, else the first.
    ''' </summary>
    Private Sub loadcarriers(Optional ByVal strSelectAbbr As String = "")
        ' astrAbbr is built in step with cboCarriers, so item n of the combo has the abbreviation
        ' at astrAbbr(n).
        Dim astrAbbr As New List(Of String)
        cboCarriers.Items.Clear()
        Using cmd As New SqlCommand("SELECT CAR_ABBR, CAR_NAME FROM CARRIER_SETTINGS ORDER BY CAR_NAME", cnSQL)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read
                        cboCarriers.Items.Add(dr("CAR_NAME").ToString)
                        astrAbbr.Add(dr("CAR_ABBR").ToString)
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
        If cboCarriers.Items.Count > 0 Then
            If astrAbbr.IndexOf(strSelectAbbr) > -1 Then
                ' Setting SelectedIndex raises cboCarriers_SelectedIndexChanged, which loads the
                ' carrier through FillFields.
                cboCarriers.SelectedIndex = astrAbbr.IndexOf(strSelectAbbr)
            Else
                cboCarriers.SelectedIndex = 0
            End If
        Else
            ' With no carriers there is no selection to fire FillFields, so the fields and the
            ' payer grid are emptied here instead.
            ClearFields()
            FillPayerIDs()
            cmdApply.Enabled = False
        End If
    End Sub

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
        cboModemName.Text = ""
        txtBBSLogin.Text = ""
        txtBBSPassword.Text = ""
        txtBBSPhone.Text = ""
        cboBBSScript.Text = ""
        cboPortSpeed.SelectedIndex = -1
        cboFileXFerProtocol.SelectedIndex = -1
        cboTerminalEmulation.SelectedIndex = -1
        cboKeyAlgorithm.SelectedIndex = -1
        cboFTPAddress.Text = ""
        txtFTPPassword.Text = ""
        txtFTPUploadPath.Text = ""
        txtFTPUser.Text = ""
        txtPort.Text = ""
        txtWebAddress.Text = ""
        txtWebPassword.Text = ""
        txtWebUserName.Text = ""
        ckRenameP.Checked = False
        ckCompressP.Checked = False
        ckEncryptP.Checked = False
        txtRenameP.Text = ""
        txtCompressP.Text = ""
        txtEncryptP.Text = ""
        ckRenameI.Checked = False
        ckCompressI.Checked = False
        ckEncryptI.Checked = False
        txtRenameI.Text = ""
        txtCompressI.Text = ""
        txtEncryptI.Text = ""
        txtOutboundPayerID.Text = ""
        lblCarAbbr.Text = ""
    End Sub

    Private Sub cboCarriers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCarriers.SelectedIndexChanged
        ' The -1 guard skips the event raised when the list is cleared or left without a
        ' selection.
        If cboCarriers.SelectedIndex > -1 Then
            FillFields(cboCarriers.Text)
        End If
    End Sub

    ''' <summary>Index of a stored list position, or dflt when it is NULL or out of range.</summary>
    Private Function ComboIndex(ByVal objValue As Object, ByVal cbo As ComboBox, ByVal dflt As Integer) As Integer
        ' IsDBNull is tested first so a NULL column never reaches CInt.
        If IsDBNull(objValue) OrElse Not IsNumeric(objValue) Then Return dflt
        ' An out-of-range value is replaced so assigning SelectedIndex cannot throw. For example,
        ' a stored 9 with 7 items returns dflt.
        If CInt(objValue) < 0 OrElse CInt(objValue) >= cbo.Items.Count Then Return dflt
        Return CInt(objValue)
    End Function

    ''' <summary>
    ''' Loads one carrier's CARRIER_SETTINGS row into every tab, then its companion guide, FTP
    ''' download paths, payer IDs and destinations. Apply starts disabled.
    ''' </summary>
    Private Sub FillFields(ByVal strCarrierName As String)
        ' The row is looked up by name because that is what the combo shows. If two carriers share
        ' a name, only the first row returned is loaded.
        Using sqlSelect As New SqlCommand("SELECT * FROM CARRIER_SETTINGS WHERE CAR_NAME=@CAR_NAME", cnSQL)
            sqlSelect.Parameters.AddWithValue("@CAR_NAME", strCarrierName)
            Try
                Using thisData As SqlDataReader = sqlSelect.ExecuteReader
                    ' When the row is missing, the method exits before ClearFields, so the
                    ' previous carrier's values stay on screen.
                    If Not thisData.Read Then
                        MsgBox("Unable to locate Carrier " + strCarrierName)
                        Exit Sub
                    End If
                    ClearFields()

                    'General Tab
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
                    ' "T" and the legacy "0" mean Test; everything else Prod.
                    If thisData("TEST_PROD").ToString = "T" Or thisData("TEST_PROD").ToString = "0" Then
                        cboTestProd.Text = "Test"
                    Else
                        cboTestProd.Text = "Prod"
                    End If

                    'Transmission Tab
                    cboXmitMethod.SelectedIndex = ComboIndex(thisData("X_METHOD"), cboXmitMethod, -1)
                    cboModemName.Text = thisData("MODEM_NAME").ToString
                    txtBBSLogin.Text = thisData("BBSUSERID").ToString
                    txtBBSPassword.Text = thisData("BBSUSERPW").ToString
                    txtBBSPhone.Text = thisData("BBSPHONE").ToString
                    ' A stored script abbreviation selects its "ABBR<tab>BBSNAME" item.
                    cboBBSScript.Text = thisData("SCRIPT").ToString
                    For Each objScript As Object In cboBBSScript.Items
                        ' The tab suffix makes the match exact, so "A" does not select an "AB"
                        ' item. An empty SCRIPT skips matching entirely.
                        If thisData("SCRIPT").ToString <> "" AndAlso objScript.ToString.StartsWith(thisData("SCRIPT").ToString & vbTab) Then
                            cboBBSScript.SelectedItem = objScript
                            Exit For
                        End If
                    Next
                    ' These defaults are list positions. The saved value is also the position, as
                    ' SaveFields shows.
                    cboPortSpeed.SelectedIndex = ComboIndex(thisData("PORTSPEED"), cboPortSpeed, 6)
                    cboFileXFerProtocol.SelectedIndex = ComboIndex(thisData("PROTOCOL"), cboFileXFerProtocol, 4)
                    cboTerminalEmulation.SelectedIndex = ComboIndex(thisData("EMULATION"), cboTerminalEmulation, 4)
                    cboFTPType.SelectedIndex = ComboIndex(thisData("FTP_TYPE"), cboFTPType, 0)
                    cboKeyAlgorithm.SelectedIndex = ComboIndex(thisData("SFTP_ALGO"), cboKeyAlgorithm, 0)
                    cboFTPAddress.Text = thisData("FTP_ADDR").ToString
                    txtFTPPassword.Text = thisData("FTP_PASS").ToString
                    txtFTPUploadPath.Text = thisData("FTP_UPPATH").ToString
                    txtFTPUser.Text = thisData("FTP_USER").ToString
                    txtPort.Text = thisData("FTP_PORT").ToString
                    txtWebAddress.Text = thisData("WEB_ADDR").ToString
                    txtWebPassword.Text = thisData("WEB_PASS").ToString
                    txtWebUserName.Text = thisData("WEB_USER").ToString

                    'Rename Tab: professional (P) and institutional (I) claim files
                    txtRenameP.Text = thisData("RENAME").ToString
                    ' Each option counts as ticked exactly when its stored text is non-empty.
                    ckRenameP.Checked = (txtRenameP.Text <> "")
                    txtCompressP.Text = thisData("ZIP").ToString
                    ckCompressP.Checked = (txtCompressP.Text <> "")
                    txtEncryptP.Text = thisData("ENCRYPT").ToString
                    ckEncryptP.Checked = (txtEncryptP.Text <> "")
                    txtRenameI.Text = thisData("RENAME_I").ToString
                    ckRenameI.Checked = (txtRenameI.Text <> "")
                    txtCompressI.Text = thisData("ZIP_I").ToString
                    ckCompressI.Checked = (txtCompressI.Text <> "")
                    txtEncryptI.Text = thisData("ENCRYPT_I").ToString
                    ckEncryptI.Checked = (txtEncryptI.Text <> "")
                    ' Enabled is synced here directly, so a text box matches its tick box however
                    ' the tick box got its state.
                    txtRenameP.Enabled = ckRenameP.Checked
                    txtCompressP.Enabled = ckCompressP.Checked
                    txtEncryptP.Enabled = ckEncryptP.Checked
                    txtRenameI.Enabled = ckRenameI.Checked
                    txtCompressI.Enabled = ckCompressI.Checked
                    txtEncryptI.Enabled = ckEncryptI.Checked

                    'Claim Format Tab
                    cboEl.SelectedIndex = ComboIndex(thisData("ELEMENT"), cboEl, 42)
                    cboSubEl.SelectedIndex = ComboIndex(thisData("SUBEL"), cboSubEl, 58)
                    cboSeg.SelectedIndex = ComboIndex(thisData("SEGMENT"), cboSeg, 126)
                    ' BLOCK: below 1 no line breaks, 1 a CRLF after each segment, more a CRLF every
                    ' BLOCK characters.
                    If Not IsNumeric(thisData("BLOCK")) OrElse thisData("BLOCK") < 1 Then
                        optDoNotAddCRLF.Checked = True
                        udAddCRLFEveryX.Value = 0
                    ElseIf thisData("BLOCK") = 1 Then
                        optAddCRLF.Checked = True
                        udAddCRLFEveryX.Value = 0
                    Else
                        optAddCRLFEveryXCharacters.Checked = True
                        ' The value is clamped to the up-down's Maximum so that assigning Value
                        ' does not throw.
                        udAddCRLFEveryX.Value = Math.Min(CDec(thisData("BLOCK")), udAddCRLFEveryX.Maximum)
                    End If

                    'Payer IDs Tab
                    If IsNumeric(thisData("ALL_PAYERS")) AndAlso thisData("ALL_PAYERS") = 1 Then
                        optALLPayers.Checked = True
                    Else
                        optSelectedPayers.Checked = True
                    End If
                    txtOutboundPayerID.Text = thisData("OUTBOUND_PAYER_ID").ToString

                    ' lblCarAbbr is the key that every later fill and save uses, so it is set
                    ' last, once the row has been read.
                    lblCarAbbr.Text = thisData("CAR_ABBR").ToString
                    lblCompanionGuideFor.Text = "for " & lblCarAbbr.Text
                End Using
            Catch ex As Exception
                ' On an error the method returns here, so the fields may be half filled and Apply
                ' stays as the handlers left it.
                MsgBox("There was a problem filling the Carrier Options screen with information about this carrier. There may be a problem with your Carrier table. Error: " & ex.Message)
                Exit Sub
            End Try
        End Using

        ' These calls read lblCarAbbr, so they must run after it is set above.
        LoadCompanionGuide()
        FillFTPDownloadPaths()
        FillPayerIDs()
        FillDestinations()

        ' Run last, after every fill has fired its change handlers, so a freshly loaded carrier
        ' shows as unchanged.
        cmdApply.Enabled = False
    End Sub

    ''' <summary>The carrier's payer IDs; column 5 keeps the ID each row was saved under.</summary>
    Private Sub FillPayerIDs()
        ' Reset together with the grid, since row numbers from the previous carrier no longer
        ' apply.
        iRowEdited = -1
        gridPayerIDs.Rows.Clear()
        Using cmd As New SqlCommand("SELECT PAYER_ID, CARRIER_NA, STATE, ENROLLMENT, NOTES FROM PAYER_IDS WHERE CARABBR=@CARABBR ORDER BY PAYER_ID", cnSQL)
            ' When lblCarAbbr is empty (after ClearFields), this query still runs and the grid is
            ' rebuilt from whatever matches it.
            cmd.Parameters.AddWithValue("@CARABBR", lblCarAbbr.Text)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read
                        Dim r As New DataGridViewRow
                        r.CreateCells(gridPayerIDs)
                        r.Cells(0).Value = dr("PAYER_ID").ToString
                        r.Cells(1).Value = dr("CARRIER_NA").ToString
                        r.Cells(2).Value = dr("STATE").ToString
                        r.Cells(3).Value = dr("ENROLLMENT").ToString
                        r.Cells(4).Value = dr("NOTES").ToString
                        ' Cell 5 keeps the ID the row was read with, even after cell 0 is edited.
                        r.Cells(5).Value = dr("PAYER_ID").ToString
                        gridPayerIDs.Rows.Add(r)
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
        ' The timer is switched off after every rebuild, whether or not the read succeeded.
        tmrUpdatePayerIDs.Enabled = False
    End Sub

    Private Sub FillFTPDownloadPaths()
        gridFTPDownloadPaths.Rows.Clear()
        ' An abbreviation shorter than two characters, such as the cleared label, leaves the grid
        ' empty without querying.
        If lblCarAbbr.Text.Length < 2 Then Exit Sub
        Using cmd As New SqlCommand("SELECT * FROM FTP_DOWNLOADS WHERE CARRIER=@CAR ORDER BY SEQUENCE", cnSQL)
            cmd.Parameters.AddWithValue("@CAR", lblCarAbbr.Text)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read
                        Dim r As New DataGridViewRow
                        r.CreateCells(gridFTPDownloadPaths)
                        r.Cells(0).Value = dr("SEQUENCE").ToString
                        r.Cells(1).Value = dr("REMOTE_PATH").ToString
                        r.Cells(2).Value = dr("REMOTE_PATTERN").ToString
                        ' A bit column converts to "True" and an integer to "1", so both are read
                        ' as ticked.
                        r.Cells(3).Value = (dr("DELETE_FILE").ToString = "1" Or dr("DELETE_FILE").ToString = "True")
                        gridFTPDownloadPaths.Rows.Add(r)
                    End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The carrier's download paths are replaced as a whole in one batch; rows without a remote
    ''' path are left out and the rest are numbered in grid order.
    ''' </summary>
    Private Sub SaveFTPDownloadPaths()
        ' All of the carrier's rows are deleted and re-inserted in one batch. With no kept rows,
        ' the batch only deletes, which clears the list.
        Dim sSQL As String = "DELETE FROM FTP_DOWNLOADS WHERE CARRIER=@CARABBR;" & vbCrLf
        Dim iSeq As Integer = 0
        ' This is the same guard as the fill, so no delete runs for a blank or short abbreviation.
        If lblCarAbbr.Text.Length < 2 Then Exit Sub
        Using cmd As New SqlCommand
            cmd.Parameters.AddWithValue("@CARABBR", lblCarAbbr.Text)
            For i As Integer = 0 To gridFTPDownloadPaths.RowCount - 1
                With gridFTPDownloadPaths.Rows(i)
                    ' The grid's new-row placeholder and rows with a blank remote path are
                    ' skipped.
                    If Not .IsNewRow AndAlso Convert.ToString(.Cells(1).Value) <> "" Then
                        iSeq += 1
                        ' Parameter suffixes use the grid index i, so they are unique, while
                        ' SEQUENCE uses iSeq, which counts only kept rows. For example, with rows
                        ' 0 and 2 kept, @SEQUENCE_0 is 1 and @SEQUENCE_2 is 2.
                        sSQL &= "INSERT INTO FTP_DOWNLOADS (CARRIER,SEQUENCE,REMOTE_PATH,REMOTE_PATTERN,DELETE_FILE) VALUES (@CARABBR,@SEQUENCE_" & i & ",@REMOTE_PATH_" & i & ",@REMOTE_PATTERN_" & i & ",@DELETE_FILE_" & i & ");" & vbCrLf
                        cmd.Parameters.AddWithValue("@SEQUENCE_" & i, iSeq)
                        cmd.Parameters.AddWithValue("@REMOTE_PATH_" & i, Convert.ToString(.Cells(1).Value))
                        cmd.Parameters.AddWithValue("@REMOTE_PATTERN_" & i, Convert.ToString(.Cells(2).Value))
                        ' If(..., False) turns an untouched, Nothing check cell into False before
                        ' the conversion.
                        cmd.Parameters.AddWithValue("@DELETE_FILE_" & i, If(Convert.ToBoolean(If(.Cells(3).Value, False)), 1, 0))
                    End If
                End With
            Next
            cmd.CommandText = sSQL
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ' A failure is only shown; SaveFields carries on and still disables Apply.
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes every field back to the carrier's CARRIER_SETTINGS row. A rename with a path next
    ''' to a compression stops the save with Apply still enabled (cmdOK then stays open). Only one
    ''' carrier keeps ALL_PAYERS.
    ''' </summary>
    Private Sub SaveFields()
        Dim sUpd As String

        ' Without a loaded carrier there is no row to update.
        If lblCarAbbr.Text = "" Then Exit Sub
        ' For example, compress ticked with "x.zip" and rename ticked with "C:\out\a.txt" stops
        ' the save. The same rename without compression is allowed.
        If (ckCompressP.Checked And txtCompressP.Text <> "" And ckRenameP.Checked And txtRenameP.Text.Contains("\")) Or (ckCompressI.Checked And txtCompressI.Text <> "" And ckRenameI.Checked And txtRenameI.Text.Contains("\")) Then
            MsgBox("If you choose to rename the outbound file AND compress it, you cannot specify a path for the rename")
            Exit Sub
        End If

        ' The other carriers are cleared first, and a failure here exits before the main update.
        If optALLPayers.Checked Then
            Using cmd As New SqlCommand("UPDATE CARRIER_SETTINGS SET ALL_PAYERS=0 WHERE CAR_ABBR<>@CARABBR", cnSQL)
                cmd.Parameters.AddWithValue("@CARABBR", lblCarAbbr.Text)
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End Using
        End If

        Using cmd As New SqlCommand
            sUpd = "CONTACT_NM=@CONTACT_NM, CAR_PHONE=@CAR_PHONE, CAR_NAME=@CAR_NAME, CONTRACTOR=@CONTRACTOR, EMAIL=@EMAIL, CONTACT_PH=@CONTACT_PH, PASSWORD=@PASSWORD, "
            sUpd &= "SUB_FSNM=@SUB_FSNM, SUB_ID=@SUB_ID, TRADING_PARTNER_ID=@TRADING_PARTNER_ID, SUB_LSNM=@SUB_LSNM, TEST_PROD=@TEST_PROD, "
            cmd.Parameters.AddWithValue("@CONTACT_NM", txtBillingContact.Text)
            cmd.Parameters.AddWithValue("@CAR_PHONE", txtCarrierContactNumber.Text)
            cmd.Parameters.AddWithValue("@CAR_NAME", txtCarrierName.Text)
            cmd.Parameters.AddWithValue("@CONTRACTOR", txtCarrierNickName.Text)
            cmd.Parameters.AddWithValue("@EMAIL", txtContactEmail.Text)
            cmd.Parameters.AddWithValue("@CONTACT_PH", txtContactPhone.Text)
            cmd.Parameters.AddWithValue("@PASSWORD", txtPassword.Text)
            cmd.Parameters.AddWithValue("@SUB_FSNM", txtSubmitterFirstName.Text)
            cmd.Parameters.AddWithValue("@SUB_ID", txtSubmitterID.Text)
            cmd.Parameters.AddWithValue("@TRADING_PARTNER_ID", txtTPID.Text)
            cmd.Parameters.AddWithValue("@SUB_LSNM", txtSubmitterLastName.Text)
            ' Any index other than 1, including -1, is saved as Test.
            cmd.Parameters.AddWithValue("@TEST_PROD", If(cboTestProd.SelectedIndex = 1, "P", "T"))

            ' List positions are stored: 0 FTP, 1 web, 2 dial-up; speeds, protocols, emulations,
            ' FTP types and key algorithms likewise.
            sUpd &= "X_METHOD=@X_METHOD, MODEM_NAME=@MODEM_NAME, BBSUSERID=@BBSUSERID, BBSUSERPW=@BBSUSERPW, BBSPHONE=@BBSPHONE, SCRIPT=@SCRIPT, "
            sUpd &= "PORTSPEED=@PORTSPEED, PROTOCOL=@PROTOCOL, EMULATION=@EMULATION, FTP_TYPE=@FTP_TYPE, SFTP_ALGO=@SFTP_ALGO, "
            sUpd &= "FTP_ADDR=@FTP_ADDR, FTP_PASS=@FTP_PASS, FTP_UPPATH=@FTP_UPPATH, FTP_USER=@FTP_USER, FTP_PORT=@FTP_PORT, WEB_ADDR=@WEB_ADDR, WEB_PASS=@WEB_PASS, WEB_USER=@WEB_USER, "
            ' An unselected list saves -1 here, unlike FTP_TYPE below, which is raised to 0.
            cmd.Parameters.AddWithValue("@X_METHOD", cboXmitMethod.SelectedIndex)
            cmd.Parameters.AddWithValue("@MODEM_NAME", cboModemName.Text)
            cmd.Parameters.AddWithValue("@BBSUSERID", txtBBSLogin.Text)
            cmd.Parameters.AddWithValue("@BBSUSERPW", txtBBSPassword.Text)
            cmd.Parameters.AddWithValue("@BBSPHONE", txtBBSPhone.Text)
            ' An item reads "ABBR<tab>BBSNAME", so its first two characters are the abbreviation.
            ' A shorter typed text is saved as is.
            cmd.Parameters.AddWithValue("@SCRIPT", If(cboBBSScript.Text.Length > 2, cboBBSScript.Text.Substring(0, 2), cboBBSScript.Text))
            cmd.Parameters.AddWithValue("@PORTSPEED", cboPortSpeed.SelectedIndex)
            cmd.Parameters.AddWithValue("@PROTOCOL", cboFileXFerProtocol.SelectedIndex)
            cmd.Parameters.AddWithValue("@EMULATION", cboTerminalEmulation.SelectedIndex)
            cmd.Parameters.AddWithValue("@FTP_TYPE", Math.Max(cboFTPType.SelectedIndex, 0))
            cmd.Parameters.AddWithValue("@SFTP_ALGO", cboKeyAlgorithm.SelectedIndex)
            cmd.Parameters.AddWithValue("@FTP_ADDR", cboFTPAddress.Text)
            cmd.Parameters.AddWithValue("@FTP_PASS", txtFTPPassword.Text)
            cmd.Parameters.AddWithValue("@FTP_UPPATH", txtFTPUploadPath.Text)
            cmd.Parameters.AddWithValue("@FTP_USER", txtFTPUser.Text)
            cmd.Parameters.AddWithValue("@FTP_PORT", txtPort.Text)
            cmd.Parameters.AddWithValue("@WEB_ADDR", txtWebAddress.Text)
            cmd.Parameters.AddWithValue("@WEB_PASS", txtWebPassword.Text)
            cmd.Parameters.AddWithValue("@WEB_USER", txtWebUserName.Text)

            ' An unticked box stores "" whatever its text box holds.
            sUpd &= "RENAME=@RENAME, ZIP=@ZIP, ENCRYPT=@ENCRYPT, RENAME_I=@RENAME_I, ZIP_I=@ZIP_I, ENCRYPT_I=@ENCRYPT_I, OUTBOUND_PAYER_ID=@OUTBOUND_PAYER_ID, "
            cmd.Parameters.AddWithValue("@RENAME", If(ckRenameP.Checked, txtRenameP.Text, ""))
            cmd.Parameters.AddWithValue("@ZIP", If(ckCompressP.Checked, txtCompressP.Text, ""))
            cmd.Parameters.AddWithValue("@ENCRYPT", If(ckEncryptP.Checked, txtEncryptP.Text, ""))
            cmd.Parameters.AddWithValue("@RENAME_I", If(ckRenameI.Checked, txtRenameI.Text, ""))
            cmd.Parameters.AddWithValue("@ZIP_I", If(ckCompressI.Checked, txtCompressI.Text, ""))
            cmd.Parameters.AddWithValue("@ENCRYPT_I", If(ckEncryptI.Checked, txtEncryptI.Text, ""))
            cmd.Parameters.AddWithValue("@OUTBOUND_PAYER_ID", txtOutboundPayerID.Text)

            sUpd &= "SEGMENT=@SEGMENT, ELEMENT=@ELEMENT, SUBEL=@SUBEL, BLOCK=@BLOCK, ALL_PAYERS=@ALL_PAYERS"
            ' The fallbacks match FillFields' defaults, so an unselected delimiter reloads the
            ' same way.
            cmd.Parameters.AddWithValue("@SEGMENT", If(cboSeg.SelectedIndex > -1, cboSeg.SelectedIndex, 126))
            cmd.Parameters.AddWithValue("@ELEMENT", If(cboEl.SelectedIndex > -1, cboEl.SelectedIndex, 42))
            cmd.Parameters.AddWithValue("@SUBEL", If(cboSubEl.SelectedIndex > -1, cboSubEl.SelectedIndex, 58))
            ' This mirrors FillFields' BLOCK decoding. "Every X" with X = 0 saves 0, which reloads
            ' as no line breaks.
            If optAddCRLF.Checked Then
                cmd.Parameters.AddWithValue("@BLOCK", 1)
            ElseIf optAddCRLFEveryXCharacters.Checked And udAddCRLFEveryX.Value > 0 Then
                cmd.Parameters.AddWithValue("@BLOCK", CInt(udAddCRLFEveryX.Value))
            Else
                cmd.Parameters.AddWithValue("@BLOCK", 0)
            End If
            cmd.Parameters.AddWithValue("@ALL_PAYERS", If(optALLPayers.Checked, 1, 0))

            ' The row is matched on CAR_ABBR, so CAR_NAME itself can be changed by this update.
            cmd.CommandText = "UPDATE CARRIER_SETTINGS SET " & sUpd & " WHERE CAR_ABBR=@CAR_ABBR"
            cmd.Parameters.AddWithValue("@CAR_ABBR", lblCarAbbr.Text)
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        ' Reached only after the main update succeeded.
        SaveFTPDownloadPaths()

        ' A renamed carrier shows under its new name.
        If cboCarriers.SelectedIndex > -1 AndAlso cboCarriers.Text <> txtCarrierName.Text Then
            Dim strAbbr As String = lblCarAbbr.Text
            loadcarriers(strAbbr)
        End If
        ' Every early exit above skips this line, so an enabled Apply tells callers the save did
        ' not finish.
        cmdApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds a CARRIER_SETTINGS row for strAbbr/strName. Columns the table shares with rowFrom
    ''' (a master carrier or the carrier being copied) are taken from it; FTP_TYPE (FTP) and
    ''' ALL_PAYERS start at 0 when it has none. Returns False when it failed.
    ''' </summary>
    Private Function InsertCarrier(ByVal strAbbr As String, ByVal strName As String, ByVal rowFrom As DataRow) As Boolean
        Dim tblSchema As New DataTable
        Dim strCols As String = "CAR_ABBR, CAR_NAME"
        Dim strVals As String = "@CAR_ABBR, @CAR_NAME"
        Dim i As Integer = 0
        ' One query both checks for a duplicate and gives the column list, because Load on an
        ' empty result still builds the columns.
        Using cmd As New SqlCommand("SELECT * FROM CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
            cmd.Parameters.AddWithValue("@CAR_ABBR", strAbbr)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    tblSchema.Load(dr)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try
        End Using
        If tblSchema.Rows.Count > 0 Then
            MsgBox("A carrier with the abbreviation " & strAbbr & " already exists.")
            Return False
        End If
        Using cmd As New SqlCommand
            cmd.Parameters.AddWithValue("@CAR_ABBR", strAbbr)
            cmd.Parameters.AddWithValue("@CAR_NAME", strName)
            For Each col As DataColumn In tblSchema.Columns
                Select Case col.ColumnName.ToUpper
                    ' The key columns are supplied as parameters above, and UID is never written.
                    Case "CAR_ABBR", "CAR_NAME", "UID"
                    Case Else
                        ' A column is copied only when rowFrom has one of the same name with a
                        ' non-NULL value; any other column is left to the table.
                        If rowFrom IsNot Nothing AndAlso rowFrom.Table.Columns.Contains(col.ColumnName) AndAlso Not IsDBNull(rowFrom(col.ColumnName)) Then
                            i += 1
                            ' Column names are bracketed because they come from the schema, not
                            ' from fixed text.
                            strCols &= ", [" & col.ColumnName & "]"
                            ' Values are numbered @V1, @V2 and so on, counted only over the
                            ' columns actually copied.
                            strVals &= ", @V" & i
                            cmd.Parameters.AddWithValue("@V" & i, rowFrom(col.ColumnName))
                        ElseIf col.ColumnName.ToUpper = "FTP_TYPE" Or col.ColumnName.ToUpper = "ALL_PAYERS" Then
                            strCols &= ", " & col.ColumnName
                            strVals &= ", 0"
                        End If
                End Select
            Next
            cmd.CommandText = "INSERT INTO CARRIER_SETTINGS (" & strCols & ") VALUES (" & strVals & ")"
            cmd.Connection = cnSQL
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try
        End Using
        Return True
    End Function

    ''' <summary>Asks for a new carrier's two-letter abbreviation and its name; "" when cancelled.</summary>
    Private Function AskNewCarrier(ByVal strTitle As String, ByRef strName As String) As String
        ' Input is trimmed and upper-cased, so " ab " becomes "AB". Cancel returns an empty
        ' string, which is treated as cancelled.
        Dim strAbbr As String = InputBox("Two-letter abbreviation of the new carrier:", strTitle).Trim.ToUpper
        If strAbbr = "" Then Return ""
        If strAbbr.Length <> 2 Then
            MsgBox("The carrier abbreviation must be two characters.")
            Return ""
        End If
        ' The name box is pre-filled with the abbreviation. strName is set only after the
        ' abbreviation passes its checks.
        strName = InputBox("Name of the new carrier:", strTitle, strAbbr).Trim
        If strName = "" Then Return ""
        Return strAbbr
    End Function

    ''' <summary>Asks to keep unsaved edits first; False when the save stopped early.</summary>
    Private Function SaveBeforeLeaving() As Boolean
        If cmdApply.Enabled = True Then
            If MsgBox("Would you like to save your changes first?", MsgBoxStyle.YesNo, "Changes will be lost unless you save first") = MsgBoxResult.Yes Then
                SaveFields()
                ' SaveFields leaves Apply enabled when it stops early, which is how a blocked save
                ' is detected here.
                If cmdApply.Enabled = True Then Return False
            End If
        End If
        Return True
    End Function

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click
        SaveFields()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        SaveFields()
        ' A save that stops early leaves Apply enabled and the form open.
        If cmdApply.Enabled = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Yes adds a carrier from MASTER_CARRIERS (one not set up yet, by abbreviation); No removes
    ''' the carrier shown.
    ''' </summary>
    Private Sub cmdAddRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddRemove.Click
        Dim tblMaster As New DataTable
        Dim strList As String = ""
        Dim strAbbr As String
        ' Runs before the prompt, so unsaved edits are dealt with before the list changes.
        If Not SaveBeforeLeaving() Then Exit Sub
        ' Cancel matches neither case and does nothing.
        Select Case MsgBox("Yes: add a carrier" & vbCrLf & "No: remove " & cboCarriers.Text, MsgBoxStyle.YesNoCancel, "Add\Remove Carriers")
            Case MsgBoxResult.Yes
                ' Only master carriers that have no CARRIER_SETTINGS row yet are offered.
                Using cmd As New SqlCommand("SELECT * FROM MASTER_CARRIERS WHERE CAR_ABBR NOT IN (SELECT CAR_ABBR FROM CARRIER_SETTINGS) ORDER BY CAR_ABBR", cnSQL)
                    Try
                        Using dr As SqlDataReader = cmd.ExecuteReader
                            tblMaster.Load(dr)
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End Using
                If tblMaster.Rows.Count = 0 Then
                    MsgBox("Every carrier of the master list is set up already.")
                    Exit Sub
                End If
                For Each row As DataRow In tblMaster.Rows
                    strList &= row("CAR_ABBR").ToString & " = " & row("CAR_NAME").ToString & vbCrLf
                Next
                ' The list is shown inside the prompt, and the reply is upper-cased to match the
                ' upper-cased master abbreviation.
                strAbbr = InputBox("Abbreviation of the carrier to add:" & vbCrLf & strList, "Add Carrier").Trim.ToUpper
                If strAbbr = "" Then Exit Sub
                For Each row As DataRow In tblMaster.Rows
                    If row("CAR_ABBR").ToString.ToUpper = strAbbr Then
                        ' The master row is passed in, so every column it shares with
                        ' CARRIER_SETTINGS is copied.
                        If InsertCarrier(row("CAR_ABBR").ToString, row("CAR_NAME").ToString, row) Then
                            loadcarriers(row("CAR_ABBR").ToString)
                        End If
                        ' The method returns after the first match, whether or not the insert
                        ' succeeded.
                        Exit Sub
                    End If
                Next
                MsgBox(strAbbr & " is not in the list.")
            Case MsgBoxResult.No
                If lblCarAbbr.Text = "" Then Exit Sub
                ' The default button is No, so pressing Enter does not remove the carrier.
                If MsgBox("Are you sure you wish to remove " & cboCarriers.Text & "?", vbYesNo Or vbDefaultButton2, "Confirm Remove") <> MsgBoxResult.Yes Then Exit Sub
                ' Only the CARRIER_SETTINGS row is deleted here; the carrier's FTP_DOWNLOADS and
                ' PAYER_IDS rows are not touched.
                Using cmd As New SqlCommand("DELETE FROM CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
                    cmd.Parameters.AddWithValue("@CAR_ABBR", lblCarAbbr.Text)
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End Using
                ' With no abbreviation given, the reload selects the first carrier.
                loadcarriers()
        End Select
    End Sub

    ''' <summary>A new carrier with every setting of the one shown (saved first if asked).</summary>
    Private Sub cmdCopyCarrierSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCopyCarrierSettings.Click
        Dim tblFrom As New DataTable
        Dim strName As String = ""
        Dim strAbbr As String
        ' Copying needs a loaded carrier as its source.
        If lblCarAbbr.Text = "" Then Exit Sub
        If Not SaveBeforeLeaving() Then Exit Sub
        strAbbr = AskNewCarrier("Copy Carrier Settings", strName)
        If strAbbr = "" Then Exit Sub
        Using cmd As New SqlCommand("SELECT * FROM CARRIER_SETTINGS WHERE CAR_ABBR=@CAR_ABBR", cnSQL)
            cmd.Parameters.AddWithValue("@CAR_ABBR", lblCarAbbr.Text)
            Try
                Using dr As SqlDataReader = cmd.ExecuteReader
                    ' The whole saved row is read, so the copy reflects the database, including
                    ' any save just made.
                    tblFrom.Load(dr)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Using
        If tblFrom.Rows.Count = 0 Then Exit Sub
        ' InsertCarrier swaps in the new abbreviation and name and copies the rest of the row.
        If InsertCarrier(strAbbr, strName, tblFrom.Rows(0)) Then
            loadcarriers(strAbbr)
        End If
    End Sub

    ''' <summary>A carrier not in the master list: an empty row the user then fills in.</summary>
    Private Sub cmdAddCustomCarrier_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddCustomCarrier.Click
        Dim strName As String = ""
        Dim strAbbr As String
        If Not SaveBeforeLeaving() Then Exit Sub
        strAbbr = AskNewCarrier("Add Custom Carrier", strName)
        If strAbbr = "" Then Exit Sub
        ' With no source row, the new row gets only its key, name and, where present, FTP_TYPE and
        ' ALL_PAYERS set to 0.
        If InsertCarrier(strAbbr, strName, Nothing) Then
            loadcarriers(strAbbr)
        End If
    End Sub

    Private Sub cboXmitMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboXmitMethod.SelectedIndexChanged
        ' Items: 0 FTP, 1 web page, 2 dial-up modem. The other panels are parked off-screen.
        Select Case cboXmitMethod.SelectedIndex
            ' With no method selected, all three panels are moved off-screen.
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
        ' This also fires while FillFields loads a carrier; FillFields then turns Apply off at its
        ' end.
        cmdApply.Enabled = True
    End Sub

    Private Sub cboFTPType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFTPType.SelectedIndexChanged
        ' Plain FTP (index 0) has no key algorithm.
        lblKeyAlgorithm.Visible = (cboFTPType.SelectedIndex <> 0)
        cboKeyAlgorithm.Visible = (cboFTPType.SelectedIndex <> 0)
        cmdApply.Enabled = True
    End Sub

    Private Sub ckEncryptP_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckEncryptP.CheckedChanged
        ' Only this tick box toggles its text box here; FillFields syncs all six boxes directly.
        txtEncryptP.Enabled = ckEncryptP.Checked
        cmdApply.Enabled = True
    End Sub

    Private Sub gridFTPDownloadPaths_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles gridFTPDownloadPaths.CellEndEdit
        cmdApply.Enabled = True
    End Sub

    Private Sub optSelectedPayers_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optSelectedPayers.CheckedChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCarrierName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCarrierName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCarrierNickName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCarrierNickName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCarrierContactNumber_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCarrierContactNumber.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtSubmitterLastName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSubmitterLastName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtSubmitterFirstName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSubmitterFirstName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBillingContact_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBillingContact.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtContactPhone_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtContactPhone.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtContactEmail_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtContactEmail.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtSubmitterID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSubmitterID.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPassword.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboTestProd_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTestProd.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtRenameP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtRenameP.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtCompressP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCompressP.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtEncryptP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtEncryptP.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboModemName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboModemName.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboPortSpeed_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPortSpeed.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBBSLogin_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBBSLogin.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBBSPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBBSPassword.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboFileXFerProtocol_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileXFerProtocol.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboTerminalEmulation_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTerminalEmulation.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtBBSPhone_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBBSPhone.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboBBSScript_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboBBSScript.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboKeyAlgorithm_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboKeyAlgorithm.SelectedIndexChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboFTPAddress_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFTPAddress.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtPort_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPort.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtFTPUser_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFTPUser.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtFTPPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFTPPassword.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtFTPUploadPath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFTPUploadPath.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtWebAddress_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtWebAddress.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtWebUserName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtWebUserName.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtWebPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtWebPassword.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub cboDestinationFTPType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDestinationFTPType.SelectedIndexChanged
        ' Destination lists enable their own OK button, not Apply.
        cmdDestinationOK.Enabled = True
    End Sub

    Private Sub cboDestinationKeyAlgo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDestinationKeyAlgo.SelectedIndexChanged
        cmdDestinationOK.Enabled = True
    End Sub

End Class
