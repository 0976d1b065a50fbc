''' <summary>
''' ModuleIni over the Kernel32 stand-in, called as SaveConfig writes and SetConfig reads.
''' </summary>
Public Class IniTests
    ''' <summary>
    ''' xUnit makes a new instance per test, so each test gets its own empty folder and a conf file
    ''' that does not exist yet.
    ''' </summary>
    Private ReadOnly Conf As String = Path.Combine(NewFolder(), "area.conf")

    <Fact>
    Sub QuotedValuesComeBackUnquotedAndWhole()
        ' Written with surrounding quotes, as SaveConfig does.
        ModuleIni.SetIniString(Conf, "Options", "Nord", Chr(34) + "6040000" + Chr(34))
        ModuleIni.SetIniString(Conf, "Options", "Zielverzeichnis", Chr(34) + "/tmp/Kärnten Süd" + Chr(34))
        Assert.Equal("6040000", ModuleIni.GetIniString(Conf, "Options", "Nord"))
        Assert.Equal("/tmp/Kärnten Süd", ModuleIni.GetIniString(Conf, "Options", "Zielverzeichnis"))
    End Sub

    <Fact>
    Sub WritingAKeyAgainReplacesItAndLeavesTheOthers()
        File.WriteAllText(Conf, "[Other]" & vbLf & "Nord=1" & vbLf & "[Options]" & vbLf & "Nord=""2""" & vbLf & "Sued=""3""" & vbLf & vbLf & "[Last]" & vbLf & "Ost=4" & vbLf)
        ' Section and key match regardless of case; the line is replaced in place and takes the
        ' key name as given.
        ModuleIni.SetIniString(Conf, "options", "NORD", Chr(34) + "5" + Chr(34))
        ' A new key goes at the end of its section, before the blank line that precedes the next
        ' section.
        ModuleIni.SetIniString(Conf, "Options", "West", Chr(34) + "6" + Chr(34))
        Assert.Equal("[Other]" & vbLf & "Nord=1" & vbLf & "[Options]" & vbLf & "NORD=""5""" & vbLf & "Sued=""3""" & vbLf & "West=""6""" & vbLf & vbLf & "[Last]" & vbLf & "Ost=4" & vbLf, File.ReadAllText(Conf))
        Assert.Equal("5", ModuleIni.GetIniString(Conf, "Options", "Nord"))
        Assert.Equal("1", ModuleIni.GetIniString(Conf, "Other", "Nord"))
    End Sub

    <Fact>
    Sub MissingFileSectionOrKeyGivesEmpty()
        ' The file does not exist yet.
        Assert.Equal("", ModuleIni.GetIniString(Conf, "Options", "Nord"))
        ModuleIni.SetIniString(Conf, "Options", "Nord", Chr(34) + "1" + Chr(34))
        Assert.Equal("", ModuleIni.GetIniString(Conf, "Options", "Sued"))
        Assert.Equal("", ModuleIni.GetIniString(Conf, "Andere", "Nord"))
    End Sub
End Class
