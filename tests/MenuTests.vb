<Collection("Game")>
Public Class MenuTests
    Private ReadOnly G As GameFixture

    Public Sub New(fixture As GameFixture)
        G = fixture
    End Sub

    <Fact>
    Public Sub PlayOpensTheLevelMap()
        Scene = 3
        G.Click(100, 320)
        Assert.Equal(5, Scene)
    End Sub

    <Fact>
    Public Sub TheScreenButtonSwitchesFullScreenAndSavesIt()
        Scene = 3
        ' As if started full screen: Xvfb cannot take clicks in a full screen window, so the game
        ' is told so without the change being applied.
        fullS = 1
        graphics.IsFullScreen = True
        G.Click(100, 380)
        Assert.Equal(0, fullS)
        Assert.False(graphics.IsFullScreen)
        Assert.Contains("Full=0", IO.File.ReadAllLines(G.SettingsFile))
        G.Click(100, 380)
        Assert.Equal(1, fullS)
        Assert.True(graphics.IsFullScreen)
        Assert.Contains("Full=1", IO.File.ReadAllLines(G.SettingsFile))
        fullS = 0
        graphics.IsFullScreen = False
        graphics.ApplyChanges()
    End Sub

    <Fact>
    Public Sub TheShopLinkOpensTheShopPage()
        Dim browser As New FakeBrowser()
        Dim path = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", browser.Path)
        Try
            Scene = 3
            G.Click(600, 450)
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        Assert.Equal({"http://www.shop.example/"}, browser.Pages())
    End Sub

    <Fact>
    Public Sub TheLevelMapStartsOnlyOpenLevels()
        Level = 2
        Scene = 5
        G.Click(334, 132) ' level 3, still locked
        Assert.Equal(5, Scene)
        G.Click(201, 132) ' level 2
        Assert.Equal(7, Scene)
        Assert.Equal(2, MapN)
        Assert.Equal(20, P(5, 2, 1)) ' the headquarters of level 2
        Scene = 5
        G.Click(400, 440) ' back
        Assert.Equal(3, Scene)
        Scene = 5
        G.Hover(201, 132) ' level 2, then back in the same frame as the press
        Mouse.SetPosition(400, 440)
        G.Press()
        Assert.Equal(3, Scene)
    End Sub
End Class
