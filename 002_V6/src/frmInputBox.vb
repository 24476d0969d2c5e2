Public Class frmInputBox

    ''' <summary>
    ''' Sets the prompt, caption and starting text; the caller shows the form with ShowDialog next
    ''' and, on OK, reads the text from gloLookupResult.
    ''' </summary>
    Public Sub ShowInputBox(ByVal strPrompt As String, ByVal strTitle As String, ByVal strDefault As String)
        lblPrompt.Text = strPrompt
        Me.Text = strTitle
        txtInput.Text = strDefault
        txtInput.SelectAll()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        gloLookupResult = txtInput.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
