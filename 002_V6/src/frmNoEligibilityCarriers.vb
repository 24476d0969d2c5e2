Public Class frmNoEligibilityCarriers

    ''' <summary>
    ''' The answer goes back in gloFormLoadModifier: "ADD", "CUSTOM", or "" for close. It is cleared
    ''' each time the form opens, so closing the window cannot repeat an earlier answer.
    ''' </summary>
    Private Sub frmNoEligibilityCarriers_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then gloFormLoadModifier = ""
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        gloFormLoadModifier = "ADD"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustom.Click
        gloFormLoadModifier = "CUSTOM"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        gloFormLoadModifier = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
