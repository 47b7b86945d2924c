''' <summary>
''' clsIniFile reads a settings file, looks keys up, updates and adds keys and sections, and
''' writes it back.
''' </summary>
Public Class IniFileTests
    Inherits TestBed

    <Fact>
    Public Sub ReadsLooksUpChangesAndWritesBackASettingsFile()
        Dim FileName As String = Path.Combine(Root, "settings.ini")
        ' The file holds a header comment, a "#" comment, a blank line and a value that itself
        ' contains "=".
        File.WriteAllLines(FileName, {"; header", "[Setup]", "Path=a=b", "# note", "Key=old", "", "[Other]", "Name=x"})
        Dim Ini As New RennoZo.clsIniFile

        Assert.True(Ini.OpenIni(FileName, True))
        ' The value is everything after the first "=", so "a=b" survives.
        Assert.Equal("a=b", Ini.GetKeyValue("Path", "Setup"))
        ' Key and section names are matched without regard to case.
        Assert.Equal("x", Ini.GetKeyValue("name", "OTHER"))
        ' A comment line is not a key, so the lookup gives "".
        Assert.Equal("", Ini.GetKeyValue("# note", "Setup"))
        Assert.True(Ini.UpdateKeyValue("new", "Key", "Setup"))
        Assert.True(Ini.AddKeyValue("v", "Added", "Other"))
        ' A key that already exists is refused, and its first value stays, as the final file
        ' shows.
        Assert.False(Ini.AddKeyValue("again", "Added", "Other"))
        Assert.True(Ini.AddSection({"1"}, {"K"}, "Third"))
        ' With False the file is opened for writing, and the changes made since reading are still
        ' there for WriteIni.
        Assert.True(Ini.OpenIni(FileName, False))
        Assert.True(Ini.WriteIni())

        ' Comments, the blank line and the order are kept; a new key goes to the end of its
        ' section and a new section to the end of the file.
        Assert.Equal({"; header", "[Setup]", "Path=a=b", "# note", "Key=new", "", "[Other]", "Name=x", "Added=v", "[Third]", "K=1"},
                     File.ReadAllLines(FileName))
    End Sub

    <Fact>
    Public Sub KeepsEveryHeaderCommentOfAFileWithNoSection()
        Dim FileName As String = Path.Combine(Root, "comments.ini")
        File.WriteAllLines(FileName, {"; first", "; second"})
        Dim Ini As New RennoZo.clsIniFile

        Assert.True(Ini.OpenIni(FileName, True))
        Assert.True(Ini.AddSection({"1"}, {"K"}, "New"))
        Assert.True(Ini.OpenIni(FileName, False))
        Assert.True(Ini.WriteIni())

        ' Every comment before the first section is kept even when the file has no section.
        Assert.Equal({"; first", "; second", "[New]", "K=1"}, File.ReadAllLines(FileName))
    End Sub

End Class
