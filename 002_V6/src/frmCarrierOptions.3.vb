Partial Public Class frmCarrierOptions
    Inherits System.Windows.Forms.Form

    Private Sub frmCarrierOptions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Throw New NotImplementedException("Carrier options, terminal: load the carrier list and option lists")
    End Sub

    Private Sub cboCarriers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCarriers.SelectedIndexChanged
        Throw New NotImplementedException("Carrier options, terminal: fill the fields from CARRIER_SETTINGS")
    End Sub

    Private Sub SaveFields()
        Throw New NotImplementedException("Carrier options, terminal: save the fields to CARRIER_SETTINGS")
    End Sub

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

    Private Sub cmdAddRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddRemove.Click
        Throw New NotImplementedException("Carrier options, terminal: add or remove carriers")
    End Sub

    Private Sub cmdCopyCarrierSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCopyCarrierSettings.Click
        Throw New NotImplementedException("Carrier options, terminal: copy carrier settings")
    End Sub

    Private Sub cmdAddCustomCarrier_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddCustomCarrier.Click
        Throw New NotImplementedException("Carrier options, terminal: add a custom carrier")
    End Sub

    Private Sub cboXmitMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboXmitMethod.SelectedIndexChanged
        ' Items: 0 FTP, 1 web page, 2 dial-up modem. The other panels are parked off-screen.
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

    Private Sub cboFTPType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFTPType.SelectedIndexChanged
        ' Plain FTP (index 0) has no key algorithm.
        lblKeyAlgorithm.Visible = (cboFTPType.SelectedIndex <> 0)
        cboKeyAlgorithm.Visible = (cboFTPType.SelectedIndex <> 0)
        cmdApply.Enabled = True
    End Sub

    Private Sub ckEncryptP_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckEncryptP.CheckedChanged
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
        cmdDestinationOK.Enabled = True
    End Sub

    Private Sub cboDestinationKeyAlgo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDestinationKeyAlgo.SelectedIndexChanged
        cmdDestinationOK.Enabled = True
    End Sub

End Class
