' Main exits at once if another process with the same name is already running. Otherwise it loads
' the game data, advances the pokaz counter and runs Game1 until the window closes. It then saves
' and may open a web page in the default browser.
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading.Thread

Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        '-----------------------------------
        If PrevInstance() = True Then Exit Sub
        '---------------------------------
        ResursGame.LoadGame()
        ' pokaz advances one step per launch and cycles through 0 to 7, with 7 wrapping back to 0.
        ResursGame.pokaz = ResursGame.pokaz + 1
        If ResursGame.pokaz > 7 Then ResursGame.pokaz = 0

        '-------------------------------------------
        Using game = New Game1()
            game.Run()
        End Using
        '--------------------------------------
        ' ОНОВЛЕНИЕ Файла данных по рекламе и сохр игры
        ResursGame.SaveGame()
        ' Runs after saving, and uses the counter value advanced above to decide whether to open
        ' the page.
        Reklama()
        '-------------------------------
    End Sub

    Private Sub NewDirGame()
        Try
            ' Any failure to create the folder is swallowed.
            System.IO.Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\VALLEVO\Атака")
        Catch ex As Exception

        End Try
    End Sub
    Private Function PrevInstance() As Boolean
        Dim name As String
        Dim procs() As System.Diagnostics.Process
        name = System.Diagnostics.Process.GetCurrentProcess.ProcessName
        procs = System.Diagnostics.Process.GetProcessesByName(name)
        ' The returned list includes this process, so an upper bound above 0 means at least two
        ' are running.
        Return (UBound(procs) > 0)
    End Function
    Private Sub Reklama()
        Try
            ' Values 3, 5 and 7 open the page, which is three of every eight launches.
            If ResursGame.pokaz = 3 Then
                OpenWP()
                Exit Sub
            End If
            If ResursGame.pokaz = 5 Then
                OpenWP()
                Exit Sub
            End If
            If ResursGame.pokaz = 7 Then
                OpenWP()
                Exit Sub
            End If

        Catch ex As Exception
        End Try
    End Sub
    '-------------------------------
    Sub OpenWWW()
        Dim NameUrl As String = "http://www.shop.example/"
        Try

            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(NameUrl) With {.UseShellExecute = True})
        Catch ex As Exception
        End Try
    End Sub
    Sub OpenWP()
        Dim NameUrl As String = "http://www.shop.example/count-item/click.php?id=64"
        Try
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(NameUrl) With {.UseShellExecute = True})
            ' Waits one second after starting the browser, before Main returns and the process
            ' ends.
            Sleep(1000)
        Catch ex As Exception
        End Try
    End Sub

End Module

'-------------------------
