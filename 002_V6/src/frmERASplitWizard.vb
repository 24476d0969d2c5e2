Public Class frmERASplitWizard

    ' The ERA file is the one in frmERAAutopostWizard.txtERAFile. Cancel makes the wizard clear it.

    Private Sub frmERASplitWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Throw New NotImplementedException("ERA autopost: split an ERA file that holds several checks (frmERASplitWizard)")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Throw New NotImplementedException("ERA autopost: split an ERA file that holds several checks (frmERASplitWizard)")
    End Sub

End Class
