Imports V6
Imports System.IO

<Collection("V6 database")>
Public Class ERAShotTemp
    Public Sub New(ByVal fixture As V6Database)
    End Sub

    Private Shared Sub Shot(ByVal sName As String)
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        Process.Start("import", "-window root /tmp/" & sName & ".png").WaitForExit()
    End Sub

    <Fact>
    Public Sub Shots()
        cnSQL.ChangeDatabase(gloV6DBName)
        gloProgramMode = "L   " : gloCurrentUser = "SYSTEM" : gloPracticeListDBName = V6Database.PracticeListDBName
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "v6erashot")
        Directory.CreateDirectory(sFolder)
        File.Copy(MailTests.DataFile("era_sample.835"), Path.Combine(sFolder, "era_sample.835"), True)
        V6Database.Query("INSERT INTO ERA_DEFAULT_PRACTICES (NPI, ADDRESS, LYTECDBNAME) VALUES ('1234567893', @ADDRESS, 'SampleClinic')", "@ADDRESS", "100 MAIN ST" & vbNewLine & "SPRINGFIELD, TX 75001")
        gloFormLoadModifier = Path.Combine(sFolder, "era_sample.835")
        Dim frm = V6.My.MyProject.Forms.frmERAAutopostWizard
        frm.Show()
        With frm
            .cboPIP.SelectedItem = "INSPAY" : .cboPPIP.SelectedItem = "INSPART"
            .cboSIP.SelectedItem = "SECPAY" : .cboPSIP.SelectedItem = "SECPART"
            .cboTIP.SelectedItem = "TERPAY" : .cboPTIP.SelectedItem = "TERPART"
            .cboWO1.SelectedItem = "WOCONT" : .cboWO2.SelectedItem = "WOOTHER"
            .cboNote1.SelectedItem = "NOTE" : .cboNote2.SelectedItem = "NOTE2"
            .cboICB.SelectedItem = "INSCB" : .cboACB.SelectedItem = "ADJCB"
            .cboUserCode.SelectedItem = "POSTER"
        End With
        Shot("era1")
        frm.cmdNext.PerformClick()
        Shot("era2")
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.GetType.Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes
                               Next
                           End Sub
        t.Start()
        frm.cmdNext.PerformClick()
        t.Stop()
        Shot("era3")
        V6.My.MyProject.Forms.frmERAAutopostWizard = Nothing
        V6.My.MyProject.Forms.frmERAOptions.Show()
        Shot("era4")
        V6.My.MyProject.Forms.frmERAOptions.Close()
        V6.My.MyProject.Forms.frmERAReasonCodes.Show()
        Shot("era5")
        V6.My.MyProject.Forms.frmERAReasonCodes.Close()
    End Sub
End Class
