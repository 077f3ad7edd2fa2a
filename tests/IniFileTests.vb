''' <summary>
''' Checks that IniFile keeps several keys of one section in a file and reads each back. Five keys
''' go under BAZE in a fresh temporary folder, then SERVER_PUTANJA is written again with a network
''' path. The reads must give the newer value for that key and the first values for the rest.
''' </summary>
Public Class IniFileTests
    <Fact>
    Public Sub WritesOverwritesAndReadsBackTheDatabasePaths()
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim ini As New Setup.IniFile(folder & "\fikpro.ini")
        Dim baze = "C:\Program Files (x86)\Mitero\FikPro"
        ini.PutINISetting("BAZE", "SERVER_PUTANJA", baze)
        ini.PutINISetting("BAZE", "PATH_GLAVNA_BAZA", baze & "\FIKPRO.mdb")
        ini.PutINISetting("BAZE", "DIR_TEMPLATE_BAZA", baze & "\template")
        ini.PutINISetting("BAZE", "DIR_DATA_FOLDER", baze & "\DATA")
        ini.PutINISetting("BAZE", "FASCIKA_TMP", baze)
        ini.PutINISetting("BAZE", "SERVER_PUTANJA", "\\server\GsFikPro")

        Assert.Equal("\\server\GsFikPro", ini.GetINISetting("BAZE", "SERVER_PUTANJA"))
        Assert.Equal(baze & "\FIKPRO.mdb", ini.GetINISetting("BAZE", "PATH_GLAVNA_BAZA"))
        Assert.Equal(baze & "\template", ini.GetINISetting("BAZE", "DIR_TEMPLATE_BAZA"))
        Assert.Equal(baze & "\DATA", ini.GetINISetting("BAZE", "DIR_DATA_FOLDER"))
        Assert.Equal(baze, ini.GetINISetting("BAZE", "FASCIKA_TMP"))
        Assert.Equal("", ini.GetINISetting("BAZE", "NEMA"))
        ' Exactly one such line in the file shows that the second write replaced the first rather
        ' than appending a duplicate key.
        Assert.Equal(1, File.ReadAllLines(Path.Combine(folder, "fikpro.ini")).Count(Function(l) l.StartsWith("SERVER_PUTANJA=")))
    End Sub
End Class
