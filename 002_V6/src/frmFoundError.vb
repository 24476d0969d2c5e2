Public Class frmFoundError

    ''' <summary>
    ''' Shows the error ErrorFound (modClaims.ErrorFound.vb) put in strErrorFoundArray: 0 name, 1 provider, 2
    ''' error text, 3 chart, 4 field label, 5 current value, 6 claim number. The answer goes back in
    ''' gloErrorResponse: "{Stop}", "{Ignore}", "{ExcludeDetail}", "{Exclude}" or the corrected
    ''' value. It starts as "{Stop}", so closing the window cannot pass an earlier answer on.
    ''' </summary>
    Private Sub frmFoundError_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub

        gloErrorResponse = "{Stop}"
        ' The dialog is shown again for each error: no earlier answer may stand.
        Me.DialogResult = Windows.Forms.DialogResult.None
        lblPatient.Text = strErrorFoundArray(0)
        lblProvider.Text = strErrorFoundArray(1)
        lblError.Text = strErrorFoundArray(2)
        lblChart.Text = strErrorFoundArray(3)
        lblFieldName.Text = strErrorFoundArray(4)
        lblOldValue.Text = strErrorFoundArray(5)
        lblClaim.Text = strErrorFoundArray(6)
        txtNewValue.Text = strErrorFoundArray(5)
        txtNewValue.SelectAll()
        txtNewValue.Focus()
    End Sub

    Private Sub cmdChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChange.Click
        gloErrorResponse = txtNewValue.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIgnore.Click
        gloErrorResponse = "{Ignore}"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdExcludeDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExcludeDetail.Click
        gloErrorResponse = "{ExcludeDetail}"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdExclude_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclude.Click
        gloErrorResponse = "{Exclude}"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        gloErrorResponse = "{Stop}"
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
