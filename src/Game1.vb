' Runs the game loop on the XNA Framework API: the constructor sets an 800 by 480 window with a
' variable time step, LoadContent loads textures, sounds and a font and creates the army objects,
' Update turns mouse clicks into actions and screen changes, and Draw renders through DrawGame
' inside one SpriteBatch Begin and End. State is held in shared module variables such as Scene,
' MapN, P and the turn flags, and Update and DrawGame exchange data through them. Scene selects
' which click handlers run, and a click acts once per press, on the frame the left button goes
' down. Within each frame Update runs before Draw.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media
Public Class Game1
    Inherits Game
    ''' <summary>
    ''' Settings made here take effect when the graphics device is first created, so the value of
    ''' fullS at construction decides whether the game starts full screen.
    ''' </summary>
    Public Sub New()
        graphics = New GraphicsDeviceManager(Me)
        Content.RootDirectory = "Content"
        ' Every click rectangle in Update is written in pixels of this 800 by 480 back buffer.
        graphics.PreferredBackBufferWidth = 800
        graphics.PreferredBackBufferHeight = 480


        ' With a variable time step, Update and Draw run once per frame, so frameMs follows real
        ' frame time.
        Me.IsFixedTimeStep = False 'выключаем диллей update
        Me.IsMouseVisible = True 'включаем вис мыши
        Me.Window.Title = "ATAKA" 'заголовок окна

        If fullS = 1 Then 'проверяем полноэ окно или нет
            graphics.IsFullScreen = True
        Else
            graphics.IsFullScreen = False
        End If

    End Sub
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

    End Sub
    Protected Overrides Sub LoadContent()
        spriteBatch = New SpriteBatch(GraphicsDevice)

        'texture
        PoleT = Content.Load(Of Texture2D)("pole")
        PanelT = Content.Load(Of Texture2D)("panel")
        FonT = Content.Load(Of Texture2D)("fon")
        HelpT = Content.Load(Of Texture2D)("help")
        'звуки
        StepS = Content.Load(Of SoundEffect)("step")
        BoiS = Content.Load(Of SoundEffect)("boi")
        ZalpS = Content.Load(Of SoundEffect)("zalp")
        VicS = Content.Load(Of SoundEffect)("vic")
        ProvS = Content.Load(Of SoundEffect)("proval")
        ' фонт
        sFs = Content.Load(Of SpriteFont)("SF1")

        ' Creates A(0) to A(79) and sets Strana in blocks of 20: indexes 0 to 19 get 0, 20 to 39
        ' get 1, 40 to 59 get 2 and 60 to 79 get 3, so A(45), for example, gets 2. The loop exits
        ' once i reaches 80, so A needs at least 80 slots.
        Dim i As Integer = 0
        Do
            A(i) = New Armiy
            If i < 20 Then
                A(i).Strana = 0
            ElseIf i >= 20 And i < 40 Then
                A(i).Strana = 1
            ElseIf i >= 40 And i < 60 Then
                A(i).Strana = 2
            ElseIf i >= 60 And i < 80 Then
                A(i).Strana = 3
            End If
            i = i + 1
        Loop Until i > 79

        ' PoleZero runs here once at load, and Update runs it again before each Map call.
        PoleZero()

    End Sub
    Protected Overrides Sub UnloadContent()

    End Sub
    Protected Overrides Sub Update(ByVal gameTime As GameTime)

        ' The previous position is kept so that a moved pointer can be detected after the new one
        ' is read.
        Dim drawnAt As Vector2 = tM
        tM.X = Mouse.GetState().X
        tM.Y = Mouse.GetState().Y
        ' NAU is the map cell under the pointer at the last draw, so it no longer holds once the
        ' pointer moves.
        If tM <> drawnAt Then KartaUr.NAU = 0

        If Mouse.GetState().LeftButton = ButtonState.Pressed Then
            ' kM becomes 1 on the first frame the button is down and stays 1 while it is held, so
            ' the Select Case runs once per click.
            If kM <> 1 Then
                kM = 1

                ' Scenes 1 and 8 take no clicks here, and Scene values with no Case do nothing.
                Select Case Scene
                    Case 1 'нажатия в меню
                    Case 3

                        ' The main menu buttons share the column from x 40 to 192. The rows at y
                        ' 296 to 341, 356 to 401 and 416 to 461 open the map menu, toggle full
                        ' screen and quit, and the lower-right box calls Program.OpenWWW.
                        If Naj = False Then '-------------------------------------------------------------------------------------------------------------
                            If tM.X > 39 And tM.X < 193 And tM.Y > 295 And tM.Y < 342 Then
                                Scene = 5
                                Naj = True
                            End If
                            ' fullS and graphics.IsFullScreen are flipped together so they stay in
                            ' agreement. SaveGame runs after the flip, and ApplyChanges is needed
                            ' because IsFullScreen changed after the device was created.
                            If tM.X > 39 And tM.X < 193 And tM.Y > 355 And tM.Y < 402 Then
                                If fullS = 1 Then 'проверяем полноэ окно или нет
                                    graphics.IsFullScreen = False
                                    fullS = 0
                                Else
                                    graphics.IsFullScreen = True
                                    fullS = 1
                                End If
                                Naj = True
                                SaveGame()
                                graphics.ApplyChanges()

                            End If

                            If tM.X > 39 And tM.X < 193 And tM.Y > 415 And tM.Y < 462 Then
                                Naj = True
                                Me.Exit()
                            End If

                            If tM.X > 425 And tM.X < 786 And tM.Y > 430 And tM.Y < 468 Then
                                Program.OpenWWW()
                                Naj = True
                            End If


                        End If '---------------------------------------------------------------------------

                    Case 4

                        ' A click in this box returns to the battle, Scene 7; the map menu uses
                        ' the same box to return to Scene 3.
                        If tM.X > 325 And tM.X < 479 Then

                            If tM.Y > 418 And tM.Y < 466 Then

                                Scene = 7

                            End If

                        End If

                    Case 5 'меню карты

                        If tM.X > 325 And tM.X < 479 Then

                            If tM.Y > 418 And tM.Y < 466 Then

                                Scene = 3

                            End If

                        End If

                        ' NAU holds the map cell under the cursor at the last draw, or 0 when
                        ' there is none or the cursor has moved since. It is clamped to the 18 cells.
                        If KartaUr.NAU > 18 Then
                            KartaUr.NAU = 18
                        End If

                        ' A cell opens only when NAU is at most Level, tested as Level + 1 > NAU:
                        ' with Level 3, cells 1 to 3 start a battle and cell 4 does nothing.
                        ' Because Update runs before Draw, NAU here comes from the previous
                        ' frame's draw.
                        If KartaUr.NAU > 0 And KartaUr.NAU < 19 Then

                            If KartaUr.Level + 1 > KartaUr.NAU Then
                                ' PoleZero runs before Map, and MapN is set before Map is called;
                                ' the victory and retry screens follow the same order.
                                PoleZero()
                                MapN = KartaUr.NAU
                                Map()
                                Scene = 7
                            End If

                        End If

                    Case 7 ' битва

                        ' Battle clicks are ignored while HodVraga is True.
                        If HodVraga = False Then 'можно ли игроку выбирать клетку и действовать

                            ' Kletka handles the click before the button checks below. When
                            ' HodTrue is True afterwards, it is cleared here and the turn passes
                            ' on through HodVraga.
                            Kletka()
                            SnytVidelenie()

                            If HodTrue = True Then
                                HodTrue = False
                                HodVraga = True
                            End If

                            ' This box ends the player's turn directly.
                            If tM.X > 653 And tM.X < 791 And tM.Y > 403 And tM.Y < 471 Then
                                HodVraga = True 'хода не пропустили но отдали врагу или инициировать прокачку врага
                            End If


                            If tM.X > 778 And tM.Y < 63 Then
                                Scene = 10
                            End If

                            If tM.X > 668 And tM.X < 786 And tM.Y > 230 And tM.Y < 318 Then
                                Scene = 4

                            End If

                        End If

                    Case 8  'текст помощь
                    Case 10 ' сдаться экран
                        If tM.X > 280 And tM.X < 520 And tM.Y > 180 And tM.Y < 255 Then
                            Scene = 7
                        End If

                        If tM.X > 280 And tM.X < 520 Then

                            If tM.Y > 270 And tM.Y < 345 Then
                                Scene = 5

                            End If

                        End If

                    Case 12 'победа

                        If tM.X > 280 And tM.X < 520 And tM.Y > 180 And tM.Y < 255 Then
                            ' Advances to the next map; past the last one it stays at 18 and
                            ' returns to the map menu. MapN 17 becomes 18 and that map loads,
                            ' while MapN 18 becomes 19, is clamped back to 18 and shows Scene 5.
                            MapN = MapN + 1
                            If MapN > 18 Then
                                MapN = 18
                                Scene = 5 'меню
                            Else

                                PoleZero()
                                Map()
                                Scene = 7

                            End If

                        End If

                        ' The two boxes share x 281 to 519, but their y ranges do not overlap, so
                        ' one click never triggers both.
                        If tM.X > 280 And tM.X < 520 Then

                            If tM.Y > 270 And tM.Y < 345 Then
                                Scene = 5

                            End If

                        End If

                    Case 13
                        ' Rebuilds the layout for the unchanged MapN, which restarts the same
                        ' battle.
                        If tM.X > 280 And tM.X < 520 And tM.Y > 180 And tM.Y < 255 Then
                            PoleZero()
                            Map()
                            Scene = 7
                        End If

                        If tM.X > 280 And tM.X < 520 And tM.Y > 270 And tM.Y < 345 Then
                            Scene = 5
                        End If

                End Select

            End If
        Else
            ' Releasing the button re-arms the click latch and clears Naj for the next press.
            kM = 0
            Naj = False
        End If

        ' The last frame's duration in milliseconds: at 60 frames per second about 16.7.
        frameMs = gameTime.ElapsedGameTime.TotalMilliseconds

        MyBase.Update(gameTime)
    End Sub
    Protected Overrides Sub Draw(ByVal gameTime As GameTime)
        GraphicsDevice.Clear(Color.CornflowerBlue)
        ' Every draw call made by DrawGame must fall between Begin and End, because SpriteBatch
        ' rejects draws outside that pair.
        spriteBatch.Begin()

        DrawGame()

        spriteBatch.End()
        MyBase.Draw(gameTime)
    End Sub
End Class
