Partial Public Class frmTerminal
    Inherits System.Windows.Forms.Form

    ' Next queued password for the carrier, read from FUTURE_PASSWORDS when a script connects.
    Dim sAltPw As String = ""
    ' True while a script runs, so the progress display knows it is in Auto Send.
    Dim blnAutoMode As Boolean

    Private Sub frmTerminal_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Throw New NotImplementedException("Carrier options, terminal: load dial-up carriers into tblModemCarriers and cboCarriers")
    End Sub

    Private Sub ConnectToCarrier(ByVal strMode As String)
        Throw New NotImplementedException("Carrier options, terminal: dial the selected carrier")
    End Sub

    Private Sub EnableAutoSendButtons(ByVal strCarrierAbbr As String)
        Throw New NotImplementedException("Carrier options, terminal: restore the auto send buttons")
    End Sub

    Private Sub UploadFile()
        Throw New NotImplementedException("Carrier options, terminal: manual upload")
    End Sub

    Private Sub DownloadFile()
        Throw New NotImplementedException("Carrier options, terminal: manual download")
    End Sub

End Class
