Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTitle As String = My.Application.Info.Title
        ' A blank assembly title falls back to the assembly name.
        If strTitle = "" Then strTitle = My.Application.Info.AssemblyName
        Me.Text = "About " & strTitle
        lblTitle.Text = strTitle
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
        lblCopyright.Text = My.Application.Info.Copyright
        lblRegisteredName.Text = "Registered to: " & gloRegisteredName
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
