<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit makes a new instance, and so a new frmMain, for each test and calls Dispose after it; the
''' assembly attribute keeps tests from running side by side, since they share the current user's
''' registry and the display.
''' </summary>
Public Class FormTests
    Implements IDisposable

    Private Const Layers = "Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers"
    Private Const Program = "C:\Program Files (x86)\Mitero\FikPro\FIKPRO.exe"
    Private ReadOnly form As New Setup.frmMain

    ''' <summary>
    ''' Searches nested controls too, so controls inside group boxes are found; throws
    ''' IndexOutOfRangeException when no control has the name.
    ''' </summary>
    Private Function Control(name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Application.DoEvents() ' takes the form's window off the display, where InstallTests look for Setup's
    End Sub

    <Fact>
    Public Sub OpensWithAgreementInstallFolderAndCompatibilityFlag()
        ' Removes the value first, without failing when it is absent, so the last assertion proves
        ' that showing the form writes it.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Layers).DeleteValue(Program, False)
        form.Show()
        Assert.Equal(File.ReadAllText("ugovor.txt"), Control("TextBox1").Text)
        Assert.Equal("C:\Program Files (x86)\Mitero\FikPro\", Control("TextBox2").Text)
        Assert.Equal("~ RUNASADMIN WINXPSP3", Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Layers).GetValue(Program))
    End Sub

    <Fact>
    Public Sub AcceptingTheAgreementShowsTheSettingsPage()
        form.Show()
        Assert.False(Control("GroupBox1").Visible)
        CType(Control("CheckBox1"), CheckBox).Checked = True
        Assert.True(Control("GroupBox1").Visible)
    End Sub

    <Fact>
    Public Sub NetworkBoxEnablesTheDatabaseFolder()
        form.Show()
        Dim network = CType(Control("CheckBox4"), CheckBox)
        network.Checked = True
        Assert.True(Control("TextBox3").Enabled AndAlso Control("Button2").Enabled)
        network.Checked = False
        Assert.False(Control("TextBox3").Enabled OrElse Control("Button2").Enabled)
    End Sub
End Class
