Public Class frmFTP

    Private Sub frmFTP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Carrier options, terminal: send and receive files by FTP (gloXmitMode """" or ""EM"")")
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Throw New NotImplementedException("Carrier options, terminal: send and receive files by FTP (gloXmitMode """" or ""EM"")")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
