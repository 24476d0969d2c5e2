Public Class frmLicenseWizard

    ' Records the serial number and activation key the user enters (LICENSING) and leaves the
    ' verdict to frmMain's own checks (CheckAK). It starts no trial and makes no key.
    ' gloFormLoadModifier is "LICENSING" when frmMain opens it for a missing or refused licence.

    Private Sub frmLicenseWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("Start-up: licence wizard (frmLicenseWizard)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("Start-up: licence wizard (frmLicenseWizard)")
    End Sub

End Class
