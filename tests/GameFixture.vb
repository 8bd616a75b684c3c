<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One real Game1 for the whole run, windowed, with its settings in a temporary file. Its frames
''' are run one at a time, and clicks are pressed on the X server as a user's are.
''' </summary>
Public Class GameFixture
    Implements IDisposable

    Public ReadOnly Game As Game1
    Public ReadOnly SettingsFile As String = IO.Path.GetTempFileName()

    Public Sub New()
        FilR = New IniFile(SettingsFile)
        fullS = 0
        Game = New Game1()
        Game.RunOneFrame()
    End Sub

    ' RunOneFrame reads no window events, so the frame does: the pointer entering the window
    ' gives it the mouse focus that MonoGame needs to see the button.
    Private Declare Sub SDL_PumpEvents Lib "libSDL2-2.0.so.0" ()

    Public Sub Frame()
        SDL_PumpEvents()
        Game.RunOneFrame()
    End Sub

    ''' <summary>
    ''' Hovers over the window point for a frame, then presses and releases the left button there.
    ''' </summary>
    Public Sub Click(x As Integer, y As Integer)
        Hover(x, y)
        Press()
    End Sub

    ''' <summary>
    ''' Presses and releases the left button where the pointer is, a frame each.
    ''' </summary>
    Public Sub Press()
        Xdotool("mousedown 1")
        Frame()
        Xdotool("mouseup 1")
        Frame()
    End Sub

    Public Sub Hover(x As Integer, y As Integer)
        Mouse.SetPosition(x, y)
        Frame()
    End Sub

    ''' <summary>
    ''' Clicks the middle of a board cell.
    ''' </summary>
    Public Sub ClickCell(x As Integer, y As Integer)
        Click(x * 80 + 40, y * 80 + 40)
    End Sub

    ''' <summary>
    ''' Runs frames until the move or shot animation (Scene 8) is over and the enemy has played.
    ''' </summary>
    Public Sub FinishTurn()
        Dim clock = Stopwatch.StartNew()
        Do
            Frame()
        Loop While (Scene = 8 Or HodVraga) And clock.ElapsedMilliseconds < 10000
    End Sub

    ''' <summary>
    ''' An empty board with the given units, each {x, y, type, index}, in the battle scene. The
    ''' enemy headquarters (index 20) stands at (7, 0) and player infantry (index 19) at (0, 5), out
    ''' of the way, so that the battle goes on.
    ''' </summary>
    Public Shared Sub Battle(ParamArray units As Integer()())
        PoleZero()
        For Each u In units.Append({7, 0, 6, 20}).Append({0, 5, 0, 19})
            Unit(u(0), u(1), u(2), u(3))
            A(u(3)).X = u(0)
            A(u(3)).Y = u(1)
        Next
        HodVraga = False
        Scene = 7
    End Sub

    ''' <summary>
    ''' Runs xdotool and returns what it prints.
    ''' </summary>
    Public Shared Function Xdotool(args As String) As String
        Using p = Process.Start(New ProcessStartInfo("xdotool", args) With {.RedirectStandardOutput = True})
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Game.Dispose()
        IO.File.Delete(SettingsFile)
    End Sub
End Class

<CollectionDefinition("Game")>
Public Class GameCollection
    Implements ICollectionFixture(Of GameFixture)
End Class

''' <summary>
''' An xdg-open first on PATH that records each page it is handed, in place of the browser.
''' </summary>
Public Class FakeBrowser
    Public ReadOnly Folder As String = IO.Directory.CreateTempSubdirectory().FullName

    Public Sub New()
        Dim script = IO.Path.Combine(Folder, "xdg-open")
        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Folder & "/pages""" & vbLf)
        IO.File.SetUnixFileMode(script, IO.UnixFileMode.UserRead Or IO.UnixFileMode.UserWrite Or IO.UnixFileMode.UserExecute)
    End Sub

    Public ReadOnly Property Path As String
        Get
            Return Folder & ":" & Environment.GetEnvironmentVariable("PATH")
        End Get
    End Property

    ''' <summary>
    ''' The pages handed on so far, after waiting up to a few seconds for the first.
    ''' </summary>
    Public Function Pages(Optional wait As Integer = 5000) As String()
        Dim file = IO.Path.Combine(Folder, "pages")
        Dim clock = Stopwatch.StartNew()
        Do Until IO.File.Exists(file) Or clock.ElapsedMilliseconds > wait
            Threading.Thread.Sleep(100)
        Loop
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), {})
    End Function
End Class
