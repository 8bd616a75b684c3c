''' <summary>
''' Round-trips Level, fullS and pokaz through SaveGame and LoadGame. These keep the values as L
''' under [Re] and as Full and Rek under [Menu] in the fixture's settings file.
''' </summary>
<Collection("Game")>
Public Class SettingsTests
    Private ReadOnly G As GameFixture

    Public Sub New(fixture As GameFixture)
        G = fixture
    End Sub

    <Fact>
    Public Sub TheSettingsSurviveARestart()
        Level = 5
        fullS = 0
        pokaz = 6
        SaveGame()
        Level = 1
        fullS = 1
        pokaz = 0
        FilR = New IniFile(G.SettingsFile)
        LoadGame()
        Assert.Equal({5, 0, 6}, {Level, fullS, pokaz})
    End Sub

    <Fact>
    Public Sub MissingSettingsGiveTheDefaults()
        IO.File.Delete(G.SettingsFile)
        LoadGame()
        Assert.Equal({1, 1, 0}, {Level, fullS, pokaz})
        IO.File.WriteAllLines(G.SettingsFile, {"[Re]", "L=x", "[Menu]", "Rek=4"})
        LoadGame()
        ' L=x is no number and Full is absent, so both fall back to 1, while Rek still gives pokaz
        ' 4.
        Assert.Equal({1, 1, 4}, {Level, fullS, pokaz})
    End Sub

    <Fact>
    Public Sub SavingKeepsTheOtherLines()
        IO.File.WriteAllLines(G.SettingsFile, {"; ATAKA", "[Menu]", "Rek=4", "Other=x", "[Re]", "L=2"})
        Level = 3
        fullS = 0
        pokaz = 5
        SaveGame()
        ' Full=0 is new, so it goes right below [Menu]. Rek and L are rewritten in place.
        Assert.Equal({"; ATAKA", "[Menu]", "Full=0", "Rek=5", "Other=x", "[Re]", "L=3"}, IO.File.ReadAllLines(G.SettingsFile))
    End Sub
End Class
