' Runs the installation as its user does: the start command (run.sh) under the tests' display, in a
' new home folder, driven with xdotool.
Public Class InstallTests
    ''' <summary>
    ''' Four folders above the test assembly's folder; run.sh, the src build output and the stubs'
    ''' vendor files are all reached from here.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    ''' <summary>
    ''' Setup's C:\ paths land in this folder named "C:" inside src's build output, so Installed is
    ''' the test-side view of Program.
    ''' </summary>
    Private Shared ReadOnly Drive As String = Path.Combine(Root, "src/bin/Debug/net48/C:")
    Private Shared ReadOnly Installed As String = Path.Combine(Drive, "Program Files (x86)/Mitero/FikPro")
    Private Const Program = "C:\Program Files (x86)\Mitero\FikPro"
    ''' <summary>
    ''' A new folder per test, as xUnit builds the class once for each; Setup gets it as HOME, so
    ''' its shortcut lands under it.
    ''' </summary>
    Private ReadOnly Home As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ''' <summary>
    ''' Kills an xdotool still running after 60 seconds; that, or any non-zero exit, fails the test
    ''' with the arguments in the message.
    ''' </summary>
    Private Shared Sub Xdotool(arguments As String)
        Using xdotool = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False})
            If Not xdotool.WaitForExit(60000) Then xdotool.Kill()
            Assert.True(xdotool.HasExited AndAlso xdotool.ExitCode = 0, "xdotool " & arguments)
        End Using
    End Sub

    ' Starts Setup on a machine where it was never installed, accepts the agreement and, where a
    ' database folder is given, ticks the network box and types the folder; then clicks "Dalje",
    ' answers the message that follows, and waits for Setup to end.
    Private Sub Install(Optional databases As String = Nothing)
        ' Removing any earlier install makes each test start from a machine without the program,
        ' so files left by another test cannot satisfy its assertions.
        If Directory.Exists(Drive) Then Directory.Delete(Drive, True)
        Dim start As New ProcessStartInfo(Path.Combine(Root, "run.sh")) With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = Home
        Using setup = Process.Start(start)
            Try
                Xdotool("search --sync --onlyvisible --name ""Instalacija programa"" windowfocus --sync sleep 1")
                ' These keystrokes follow the form's tab order; reordering or adding controls in
                ' Setup means changing the Tab counts here.
                Xdotool("key --delay 100 space Tab Tab")
                If databases IsNot Nothing Then
                    Xdotool("key --delay 100 Tab space shift+Tab shift+Tab shift+Tab")
                    Xdotool("type --delay 20 """ & databases & """")
                    Xdotool("key --delay 100 Tab Tab")
                End If
                Xdotool("key space")
                ' Without a window manager, the message now and then loses the first key it is sent.
                For answer = 1 To 5
                    ' The anchored title matches only the message window, not the main one; each
                    ' try waits up to five seconds for Setup to end before sending Return again.
                    Xdotool("search --sync --onlyvisible --name ""^Setup$"" windowfocus --sync sleep 1 key Return")
                    If setup.WaitForExit(5000) Then Exit For
                Next
                Assert.True(setup.HasExited, "Setup did not end")
            Finally
                ' pkill -f matches the command line, so a Setup left running after a failed step
                ' cannot catch the next test's window search.
                If Not setup.HasExited Then Process.Start("pkill", "-f Setup.exe").WaitForExit()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The four database keys follow the given folder, while FASCIKA_TMP stays at the program
    ''' folder whether or not a network folder was chosen.
    ''' </summary>
    Private Shared Sub AssertDatabasePaths(ini As Setup.IniFile, databases As String)
        Assert.Equal(databases, ini.GetINISetting("BAZE", "SERVER_PUTANJA"))
        Assert.Equal(databases & "\FIKPRO.mdb", ini.GetINISetting("BAZE", "PATH_GLAVNA_BAZA"))
        Assert.Equal(databases & "\template", ini.GetINISetting("BAZE", "DIR_TEMPLATE_BAZA"))
        Assert.Equal(databases & "\DATA", ini.GetINISetting("BAZE", "DIR_DATA_FOLDER"))
        Assert.Equal(Program, ini.GetINISetting("BAZE", "FASCIKA_TMP"))
    End Sub

    <Fact>
    Public Sub InstallsTheProgramShortcutAndSettings()
        Install()
        For Each folder In {"dlls", "Template", "DATA"}
            Assert.True(Directory.Exists(Path.Combine(Installed, folder)), folder)
        Next
        Assert.True(File.Exists(Path.Combine(Installed, "FIKPRO.mdb")))
        Assert.True(File.Exists(Path.Combine(Installed, "Template/kontniplanBOrs.mdb")))
        Assert.True(File.Exists(Path.Combine(Installed, "dlls/CrystalDecisions.Shared.dll")))
        Assert.True(File.Exists(Path.Combine(Installed, "updater.exe")))
        Dim shortcut As New Setup.IniFile(Path.Combine(Home, "Desktop/FikPro.lnk"))
        Assert.Equal(Program & "\FIKPRO.exe", shortcut.GetINISetting("Shortcut", "TargetPath"))
        AssertDatabasePaths(New Setup.IniFile(Path.Combine(Installed, "fikpro.ini")), Program)
    End Sub

    <Fact>
    Public Sub InstallsTheDatabasesIntoTheNetworkFolder()
        Dim databases = Path.Combine(Home, "GsFikPro")
        Install(databases)
        Assert.True(Directory.Exists(Path.Combine(databases, "Template")))
        Assert.True(Directory.Exists(Path.Combine(databases, "DATA")))
        Assert.True(File.Exists(Path.Combine(databases, "FIKPRO.mdb")))
        Assert.True(File.Exists(Path.Combine(databases, "Template/partneriprimer.xls")))
        Assert.False(File.Exists(Path.Combine(Installed, "FIKPRO.mdb")))
        Assert.True(File.Exists(Path.Combine(Installed, "dlls/Interop.DAO.dll")))
        AssertDatabasePaths(New Setup.IniFile(Path.Combine(Installed, "fikpro.ini")), databases)
    End Sub

    <Fact>
    Public Sub AsksForAdministratorAndEndsWhereTheNetworkFolderCannotBeMade()
        ' A plain file named "file" makes the folder file/GsFikPro impossible to create.
        File.WriteAllText(Path.Combine(Home, "file"), "")
        Install(Path.Combine(Home, "file/GsFikPro"))
        ' The dlls are copied before the network folder fails, and updater.exe and fikpro.ini only
        ' after it, so their absence shows that Setup stopped there.
        Assert.True(Directory.Exists(Path.Combine(Installed, "dlls")))
        Assert.False(File.Exists(Path.Combine(Installed, "updater.exe")))
        Assert.False(File.Exists(Path.Combine(Installed, "fikpro.ini")))
    End Sub

    <Fact>
    Public Sub SaysSoAndEndsWhereAFileIsMissingOnTheServer()
        ' With the file moved away the server answers 404 for it; the Finally puts it back even
        ' when Install fails, since later tests need it served.
        Dim served = Path.Combine(Root, "stubs/vendor/fikpro/dlls/Interop.JRO.dll")
        File.Move(served, Path.Combine(Home, "Interop.JRO.dll"))
        Try
            Install()
        Finally
            File.Move(Path.Combine(Home, "Interop.JRO.dll"), served)
        End Try
        Assert.True(File.Exists(Path.Combine(Installed, "dlls/Interop.DAO.dll")))
        Assert.False(File.Exists(Path.Combine(Installed, "dlls/Interop.JRO.dll")))
        Assert.False(File.Exists(Path.Combine(Installed, "fikpro.ini")))
    End Sub
End Class
