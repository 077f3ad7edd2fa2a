<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    Private Const Layers = "Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers"
    Private Const Program = "C:\Program Files (x86)\Mitero\FikPro\FIKPRO.exe"

    Private Shared Function Control(form As Form, name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub OpensWithAgreementInstallFolderAndCompatibilityFlag()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Layers).DeleteValue(Program, False)
        Using form As New Setup.frmMain
            form.Show()
            Assert.Equal(File.ReadAllText("ugovor.txt"), Control(form, "TextBox1").Text)
            Assert.Equal("C:\Program Files (x86)\Mitero\FikPro\", Control(form, "TextBox2").Text)
        End Using
        Assert.Equal("~ RUNASADMIN WINXPSP3", Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Layers).GetValue(Program))
    End Sub

    <Fact>
    Public Sub AcceptingTheAgreementShowsTheSettingsPage()
        Using form As New Setup.frmMain
            form.Show()
            Assert.False(Control(form, "GroupBox1").Visible)
            CType(Control(form, "CheckBox1"), CheckBox).Checked = True
            Assert.True(Control(form, "GroupBox1").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub NetworkBoxEnablesTheDatabaseFolder()
        Using form As New Setup.frmMain
            form.Show()
            Dim network = CType(Control(form, "CheckBox4"), CheckBox)
            network.Checked = True
            Assert.True(Control(form, "TextBox3").Enabled AndAlso Control(form, "Button2").Enabled)
            network.Checked = False
            Assert.False(Control(form, "TextBox3").Enabled OrElse Control(form, "Button2").Enabled)
        End Using
    End Sub
End Class
