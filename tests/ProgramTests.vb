''' <summary>
''' Runs the built game as a program of its own on the test's display, with HOME in a new folder
''' (the settings file lands there) and a fake browser first on PATH.
''' </summary>
Public Class ProgramTests
    Implements IDisposable

    Private ReadOnly Home As String = IO.Directory.CreateTempSubdirectory().FullName
    Private ReadOnly Browser As New FakeBrowser()
    Private ReadOnly Started As New List(Of Process)

    Private ReadOnly Property SettingsFile As String
        Get
            Return Home & "/.config\date.ini"
        End Get
    End Property

    Private Function Start() As Process
        Dim info As New ProcessStartInfo(IO.Path.Combine(AppContext.BaseDirectory, "PRIBEZA"))
        info.Environment("HOME") = Home
        info.Environment.Remove("XDG_CONFIG_HOME")
        info.Environment("PATH") = Browser.Path
        Started.Add(Process.Start(info))
        Return Started.Last()
    End Function

    ''' <summary>
    ''' The game's window, or "" while it has none.
    ''' </summary>
    Private Shared Function WindowOf(game As Process) As String
        Return GameFixture.Xdotool($"search --all --pid {game.Id} --name ^ATAKA$").Split(vbLf).First()
    End Function

    ''' <summary>
    ''' Presses Exit on the menu of the game's window until the program has ended.
    ''' </summary>
    Private Shared Sub PressExit(game As Process)
        Dim clock = Stopwatch.StartNew()
        Do Until game.WaitForExit(500) Or clock.ElapsedMilliseconds > 60000
            Dim window = WindowOf(game)
            If window <> "" Then
                GameFixture.Xdotool($"mousemove --window {window} 100 440 mousedown 1")
                Threading.Thread.Sleep(200)
                GameFixture.Xdotool("mouseup 1")
            End If
        Loop
        Assert.True(game.HasExited)
    End Sub

    <Fact>
    Public Sub TheGameStartsWithItsSettingsAndRefusesASecondCopy()
        IO.File.WriteAllLines(SettingsFile, {"[Re]", "L=4", "[Menu]", "Full=0", "Rek=7"})
        Dim game = Start()
        Dim clock = Stopwatch.StartNew()
        Do Until WindowOf(game) <> "" Or game.HasExited Or clock.ElapsedMilliseconds > 60000
            Threading.Thread.Sleep(200)
        Loop
        Assert.True(Start().WaitForExit(20000))
        Assert.False(game.HasExited)
        PressExit(game)
        ' Windowed and at level 4 as the file said; the eighth launch wraps the counter to 0.
        Assert.Equal({"[Re]", "L=4", "[Menu]", "Full=0", "Rek=0"}, IO.File.ReadAllLines(SettingsFile))
        Assert.Empty(Browser.Pages(0))
    End Sub

    <Fact>
    Public Sub ExitSavesTheSettingsAndTheThirdLaunchOpensTheAdPage()
        IO.File.WriteAllLines(SettingsFile, {"[Menu]", "Full=0", "Rek=2"})
        PressExit(Start())
        Assert.Equal({"[Menu]", "Full=0", "Rek=3", "[Re]", "L=1"}, IO.File.ReadAllLines(SettingsFile))
        Assert.Equal({"http://www.shop.example/count-item/click.php?id=64"}, Browser.Pages())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each child In Started
            If Not child.HasExited Then child.Kill()
            child.Dispose()
        Next
    End Sub
End Class
