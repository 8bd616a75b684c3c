' Draws each screen of the game according to Scene and, on the playing screen, links the board to
' the side panel and to turn and win handling. The board is an 8 by 6 grid of 80-pixel cells held
' in P. Layer 0 holds terrain codes, layer 1 holds the index into A of the unit on a cell or -1,
' and layer 2 holds the marked move or attack codes that Kletka acts on and SnytVidelenie clears.
' Panel runs FragmentKarti first, so the cell under tM sets Lm, RodV and Strana and draws the
' reach highlight before the panel reads those values. Kletka makes each clicked cell on the field
' the new selection xK, yK, and the next click treats that cell as the acting unit's cell.
Imports Microsoft.Xna.Framework

Module LogicGame

    Public Sub DrawGame()
        ' Отрисовка игрового поля, панелей, управления игрой.
        NAU = 0
        ' Scenes 6, 9 and 11 draw nothing here. Scenes 7, 8, 10, 12 and 13 all draw the board and
        ' panel first, so overlays and dialogs land on top of them.
        Select Case Scene
            Case 3 ' teKstura + select teKstura полоска
                spriteBatch.Draw(FonT, New Vector2(0.0F, 0.0F), New Rectangle(0, 0, 800, 480), Color.White)
                spriteBatch.Draw(FonT, New Vector2(39, 295), New Rectangle(480, 1038, 154, 47), Color.White)
                ' The middle button uses one of two 154 by 47 images, chosen by whether fullS is
                ' 0.
                If fullS = 0 Then
                    spriteBatch.Draw(FonT, New Vector2(39, 355), New Rectangle(480, 1100, 154, 47), Color.White)
                Else
                    spriteBatch.Draw(FonT, New Vector2(39, 355), New Rectangle(641, 1100, 154, 47), Color.White)
                End If
                spriteBatch.Draw(FonT, New Vector2(39, 415), New Rectangle(480, 980, 154, 47), Color.White)
                spriteBatch.Draw(PoleT, New Vector2(425, 430), New Rectangle(18, 732, 360, 42), Color.White)
                ' The version text is drawn in a faint colour with alpha 81 in the top left
                ' corner.
                spriteBatch.DrawString(sFs, "v.1.2", New Vector2(3, 1), Color.FromNonPremultiplied(150, 150, 0, 81))
            Case 4 ' Помощь текстура 
                spriteBatch.Draw(HelpT, New Vector2(0.0F, 0.0F), New Rectangle(0, 0, 800, 480), Color.White)
                spriteBatch.Draw(FonT, New Vector2(325, 418), New Rectangle(480, 980, 154, 48), Color.White)
            Case 5 ' Правила игры текстура
                spriteBatch.Draw(FonT, New Vector2(0.0F, 0.0F), New Rectangle(0, 480, 800, 480), Color.White)
                ' The level map is drawn between the background and the back button, so the button
                ' stays on top.
                KartUrDraw()
                spriteBatch.Draw(FonT, New Vector2(325, 418), New Rectangle(480, 980, 154, 48), Color.White)
            Case 6 ' Заставка перехода уровня
            Case 7 ' Игра вкл
                ' Clearing activ here lets FragmentKarti, called through Panel, draw the reach
                ' highlight of the hovered unit on every frame of this scene.
                activ = False
                DrawPole()
                Panel()
                ' The enemy turn is handed over only while the scene is still 7. The flag is reset
                ' at once, so PeredanHod runs a single time per request.
                If HodVraga = True And Scene = 7 Then PeredanHod() : HodVraga = False
                ' Victory switches Scene to 12 or 13, so these checks stop on later frames once a
                ' result is reached.
                If Scene = 7 Then
                    ' Victory is tested before defeat, so when both conditions hold on the same
                    ' frame the mission counts as won.
                    If Victory(True) = True Then
                        VicS.Play()
                        ' Level grows only when the map just won equals the current level. For
                        ' example, Level 3 and MapN 3 give Level 4, while MapN 2 leaves it at 3.
                        If Maps.MapN = KartaUr.Level Then KartaUr.Level += 1
                        SaveGame()
                        Exit Sub
                    End If
                    ' By this point Victory has already switched the scene to 13; only the sound
                    ' is played here.
                    If Victory(False) = True Then ProvS.Play() : Exit Sub
                End If
            Case 8 ' Заставка запуска игры
                ' Setting xK and yK to -1 leaves no cell selected while the opening animation
                ' plays.
                xK = -1 : yK = -1
                DrawPole()
                Panel()
                ' Anima runs after the board and panel, so it draws over them.
                Anima()
                Exit Select
            Case 9 ' Пауза 
            Case 10 ' Выбор уровня 
                DrawPole()
                Panel()
                ' Ten columns by six rows of 80-pixel tiles at alpha 210 cover the whole 800 by
                ' 480 screen, panel included, and dim everything behind the dialog.
                For j = 0 To 5
                    For i = 0 To 9
                        spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(360, 240, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 210))
                    Next
                Next
                spriteBatch.Draw(PanelT, New Vector2(243, 100), New Rectangle(0, 495, 315, 270), Color.White)
                ' The source rectangle works out to (360, 630, 190, 45) and is drawn at (309, 121)
                ' as the dialog title.
                spriteBatch.Draw(PanelT, New Vector2(243 + 66, 100 + 20 + 1), New Rectangle(360, 575 - 15 + 70, 205 - 15, 50 - 5), Color.White)
                ' Two 240 by 75 buttons sit at (280, 180) and (280, 270); scenes 12 and 13 draw
                ' the same pair.
                spriteBatch.Draw(FonT, New Vector2(280 + 20 - 20, 170 + 10), New Rectangle(220, 980, 240, 75), Color.White)
                spriteBatch.Draw(FonT, New Vector2(280 + 20 - 20, 170 + 100), New Rectangle(220, 1070, 240, 75), Color.White)
            Case 11 ' Выбор карты
            Case 12 ' Пройдена миссия полоска 
                DrawPole()
                Panel()
                For j = 0 To 5
                    For i = 0 To 9
                        spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(360, 240, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 210))
                    Next
                Next
                spriteBatch.Draw(PanelT, New Vector2(243, 100), New Rectangle(0, 495, 315, 270), Color.White)
                ' Same dialog as scene 10; only the title strip differs, taken from y 495 here and
                ' from y 560 in scene 13.
                spriteBatch.Draw(PanelT, New Vector2(281, 121), New Rectangle(360, 495, 250, 45), Color.White)
                spriteBatch.Draw(FonT, New Vector2(280 + 20 - 20, 170 + 10), New Rectangle(220, 980, 240, 75), Color.White)
                spriteBatch.Draw(FonT, New Vector2(280 + 20 - 20, 170 + 100), New Rectangle(220, 1070, 240, 75), Color.White)
            Case 13 ' Миссия не пройдена
                DrawPole()
                Panel()
                For j = 0 To 5
                    For i = 0 To 9
                        spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(360, 240, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 210))
                    Next
                Next
                spriteBatch.Draw(PanelT, New Vector2(243, 100), New Rectangle(0, 495, 315, 270), Color.White)
                spriteBatch.Draw(PanelT, New Vector2(281, 121), New Rectangle(360, 560, 250, 45), Color.White)
                spriteBatch.Draw(FonT, New Vector2(280 + 20 - 20, 170 + 10), New Rectangle(220, 980, 240, 75), Color.White)
                spriteBatch.Draw(FonT, New Vector2(280 + 20 - 20, 170 + 100), New Rectangle(220, 1070, 240, 75), Color.White)
        End Select
    End Sub

    ''' <summary>
    ''' Returns True when no unit of the tested kind is left in its slot range and, in scene 7,
    ''' switches to the result scene. With Vic True it searches A(20) to A(79) for Tip 6; with Vic
    ''' False it searches A(0) to A(19) for Tip 0. Any match returns False at once and leaves Scene
    ''' as it is. Outside scene 7 the result can still be True, but Scene is not changed.
    ''' </summary>
    Private Function Victory(Vic As Boolean) As Boolean
        ' Проверка на победу или поражение
        Dim i As Integer
        Victory = True
        If Vic = True Then
            ' For example, if A(42).Tip is 6, the loop stops there and the function returns False.
            For i = 20 To 79
                If A(i).Tip = 6 Then Return False
            Next
            ' Exit Function keeps the True assigned above as the result.
            If Scene = 7 Then Scene = 12 : Exit Function
        Else
            For i = 0 To 19
                If A(i).Tip = 0 Then Return False
            Next
            If Scene = 7 Then Scene = 13 : Exit Function
        End If
    End Function


    ''' <summary>
    ''' Reads the cell under tM and stores its terrain kind in Lm and its unit's Tip and Strana in
    ''' RodV and Strana for Panel. It then tints the cells that unit can reach.
    ''' </summary>
    Private Sub FragmentKarti()
        ' Запись в Lm, RodV, Strana необходимого информативного фрагмента текстуры.
        If Scene <> 7 Then Exit Sub
        Dim xT, yT As Integer ' Пока только для игрового поля
        ' Integer division by the 80-pixel cell size turns screen coordinates into a cell; for
        ' example, tM at (250, 170) gives cell (3, 2).
        xT = CInt(tM.X) \ 80
        yT = CInt(tM.Y) \ 80
        ' Points beyond the 8 by 6 field, such as over the panel at x 640 and up, leave Lm, RodV
        ' and Strana unchanged, so the panel keeps showing the last cell read.
        If xT < 0 Or xT > 7 Then Exit Sub
        If yT < 0 Or yT > 5 Then Exit Sub
        ' Terrain codes map to Lm as follows: 0 to 0, 200 to 1, 100 to 2, and 101 through 120 to
        ' 3. Any other code leaves Lm unchanged.
        If P(xT, yT, 0) = 0 Then
            Lm = 0
        ElseIf P(xT, yT, 0) = 200 Then
            Lm = 1
        ElseIf P(xT, yT, 0) = 100 Then
            Lm = 2
        ElseIf P(xT, yT, 0) > 100 And P(xT, yT, 0) < 121 Then
            Lm = 3
        End If
        ' Strana is refreshed only when a unit stands here; with no unit, RodV becomes -1 and
        ' Panel does not read Strana.
        If P(xT, yT, 1) > -1 Then
            RodV = A(P(xT, yT, 1)).Tip
            Strana = A(P(xT, yT, 1)).Strana
        Else
            RodV = -1
        End If
        ' When activ is True, the panel values above are still set but no highlight is drawn.
        If activ = True Then Exit Sub
        ' Type 0 and type 1 reach the four side neighbours, type 2 the eight cells around it,
        ' types 3 and 4 a 5 by 5 square, and type 5 a 7 by 7 square. Type 6 and an empty cell get
        ' no highlight.
        Select Case RodV
            Case 0
                RadiusHodP(xT, yT)
            Case 1
                RadiusHod(xT, yT)
            Case 2
                RadiusOgny(xT, yT, 1)
            Case 3, 4
                RadiusOgny(xT, yT, 2)
            Case 5
                RadiusOgny(xT, yT, 3)
        End Select
    End Sub

    ''' <summary>
    ''' Draws the 160-pixel side panel at x 640. It shows the terrain picture and name for Lm, then
    ''' the hovered unit's sprite, name and stats for RodV, and finally frame pieces on top.
    ''' FragmentKarti is called first so these values belong to the current cell.
    ''' </summary>
    Private Sub Panel()
        ' nanel`
        FragmentKarti()
        spriteBatch.Draw(PanelT, New Vector2(640, 0), New Rectangle(0, 0, 160, 480), Color.White)
        spriteBatch.Draw(PanelT, New Vector2(640 + 7, 159), New Rectangle(512, 0, 155, 173), Color.White)
        spriteBatch.Draw(PanelT, New Vector2(640 - 13, 0 - 1), New Rectangle(200, 0, 55, 180), Color.White)
        ' Lm values outside 0 to 3 draw no terrain picture or name.
        Select Case Lm
            Case 0
                spriteBatch.Draw(PanelT, New Vector2(640 + 36, 0 + 12), New Rectangle(180, 180, 89, 89), Color.White)
                spriteBatch.Draw(PanelT, New Vector2(640 + 25, 0 + 106), New Rectangle(360, 175, 115, 36), Color.FromNonPremultiplied(255, 255, 255, 255))
            Case 1
                spriteBatch.Draw(PanelT, New Vector2(640 + 36, 0 + 12), New Rectangle(270, 180, 89, 89), Color.White)
                spriteBatch.Draw(PanelT, New Vector2(640 + 25, 0 + 106), New Rectangle(360, 220, 115, 36), Color.FromNonPremultiplied(255, 255, 255, 255))
            Case 2
                spriteBatch.Draw(PanelT, New Vector2(640 + 36, 0 + 12), New Rectangle(180, 270, 89, 89), Color.White)
                spriteBatch.Draw(PanelT, New Vector2(640 + 25, 0 + 106), New Rectangle(360, 265, 115, 36), Color.FromNonPremultiplied(255, 255, 255, 255))
            Case 3
                spriteBatch.Draw(PanelT, New Vector2(640 + 36, 0 + 12), New Rectangle(270, 270, 89, 89), Color.White)
                spriteBatch.Draw(PanelT, New Vector2(640 + 25, 0 + 106), New Rectangle(360, 310, 115, 36), Color.FromNonPremultiplied(255, 255, 255, 255))
        End Select
        If RodV > -1 Then
            ' The unit sprite comes from a grid in PoleT with one 80-pixel column per type and one
            ' row per side starting at y 400; for example, RodV 2 and Strana 1 take the rectangle
            ' at (160, 480).
            spriteBatch.Draw(PoleT, New Vector2(682, 127), New Rectangle(RodV * 80, 400 + Strana * 80, 80, 80), Color.White)
            Select Case RodV
                Case 0
                    ' Name strips are stacked 45 pixels apart at y = 180 + 45 * RodV, from 180 for
                    ' type 0 up to 450 for type 6.
                    spriteBatch.Draw(PanelT, New Vector2(655, 198), New Rectangle(495, 180, 135, 27), Color.White)
                    TTD()
                    ' Three half-transparent icons are drawn at x 670, 710 and 750, y 285. Their
                    ' source rows at x 690 depend on the type, and types 2 to 5 share the same
                    ' three.
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 0, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 90, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 180, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                Case 1
                    spriteBatch.Draw(PanelT, New Vector2(655, 198), New Rectangle(495, 225, 135, 27), Color.White)
                    TTD()
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 0, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 135, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 225, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                Case 2
                    spriteBatch.Draw(PanelT, New Vector2(655, 198), New Rectangle(495, 270, 135, 27), Color.White)
                    TTD()
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 45, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 135, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 225, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                Case 3
                    spriteBatch.Draw(PanelT, New Vector2(655, 198), New Rectangle(495, 315, 135, 27), Color.White)
                    TTD()
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 45, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 135, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 225, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                Case 4
                    spriteBatch.Draw(PanelT, New Vector2(655, 198), New Rectangle(495, 360, 135, 27), Color.White)
                    TTD()
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 45, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 135, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 225, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                Case 5
                    spriteBatch.Draw(PanelT, New Vector2(655, 198), New Rectangle(495, 405, 135, 27), Color.White)
                    TTD()
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 45, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 135, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24 + 2 + 40 + 40, 0 + 209 + 60 + 15 + 1), New Rectangle(690, 225, 30, 30), Color.FromNonPremultiplied(255, 255, 255, 150))
                ' Type 6 shows one large picture instead of stats, the same picture drawn for an
                ' empty cell.
                Case 6 ' Игрок
                    spriteBatch.Draw(PanelT, New Vector2(655, 198), New Rectangle(495, 450, 135, 27), Color.White)
                    spriteBatch.Draw(PanelT, New Vector2(644 + 24, 0 + 209 + 1 + 20), New Rectangle(298, 376, 118, 88), Color.FromNonPremultiplied(255, 255, 255, 180))
            End Select
        Else
            spriteBatch.Draw(PanelT, New Vector2(644 + 24, 0 + 209 + 1 + 20), New Rectangle(298, 376, 118, 88), Color.FromNonPremultiplied(255, 255, 255, 180))
        End If
        ' These frame pieces are drawn last so they overlap the pictures beneath them.
        spriteBatch.Draw(PanelT, New Vector2(640 + 35, 0 + 11), New Rectangle(280, 0, 200, 125), Color.White)
        spriteBatch.Draw(PoleT, New Vector2(640 + 13, 0 + 403), New Rectangle(600, 100, 138, 68), Color.White)
        spriteBatch.Draw(PanelT, New Vector2(779, 0), New Rectangle(180, 405, 21, 62), Color.White)
    End Sub

    ''' <summary>
    ''' Draws the hovered unit's stat block: an icon at (668, 236) and two rows of three pips at x
    ''' 718, 739 and 760. All pips are first drawn faint at alpha 27 as empty slots, then solid pips
    ''' are drawn over them according to RodV.
    ''' </summary>
    Private Sub TTD()
        Dim t As Integer
        spriteBatch.Draw(PanelT, New Vector2(644 + 24, 0 + 209 + 1 + 20 + 6), New Rectangle(225, 405, 39, 39), Color.White)
        For t = 0 To 2
            spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1), New Rectangle(0, 320, 21, 21), Color.FromNonPremultiplied(255, 255, 255, 27)) ' Перс
            spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1 + 24), New Rectangle(0, 320, 21, 21), Color.FromNonPremultiplied(255, 255, 255, 27)) ' Враг
        Next
        ' Solid pips per type, top row then bottom row: type 0 gives 2 and 3, type 1 gives 1 and
        ' 2, type 2 gives 1 and 1, type 3 gives 2 and 2, type 4 gives 3 and 1, and type 5 gives 1
        ' and 3. Any other RodV leaves only the faint slots.
        Select Case RodV
            Case 0
                For t = 0 To 1
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
                For t = 0 To 2
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1 + 24), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
            Case 1
                For t = 0 To 0
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
                For t = 0 To 1
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1 + 24), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
            Case 2
                For t = 0 To 0
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
                For t = 0 To 0
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1 + 24), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
            Case 3
                For t = 0 To 1
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
                For t = 0 To 1
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1 + 24), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
            Case 4
                For t = 0 To 2
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
                For t = 0 To 0
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1 + 24), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
            Case 5
                For t = 0 To 0
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next
                For t = 0 To 2
                    spriteBatch.Draw(PoleT, New Vector2(t * 21 + 650 + 50 + 18, 0 + 209 + 20 + 1 + 24), New Rectangle(0, 320, 21, 21), Color.White) ' Перс
                Next

        End Select
    End Sub

    ''' <summary>
    ''' Tints every cell within r steps of (x, y) on both axes, a square of side 2r+1 clipped to the
    ''' 8 by 6 field, skipping the centre and any cell with terrain code 200. For example, r = 2 at
    ''' corner (0, 0) covers x and y 0 to 2, which is eight cells besides the corner.
    ''' </summary>
    Private Sub RadiusOgny(x As Integer, y As Integer, r As Integer)
        Dim i, j As Integer
        For j = y - r To y + r
            For i = x - r To x + r
                If (j > -1) And (j < 6) Then
                    If (i > -1) And (i < 8) Then
                        If j <> y Or i <> x Then
                            If P(i, j, 0) <> 200 Then spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(240, 240, 80, 80), Color.Coral)
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Tints only the four side neighbours of (x, y). In the 3 by 3 loop the middle row gives left
    ''' and right, and the rows above and below give only column x. Cells with terrain code 200 and
    ''' cells off the field are skipped.
    ''' </summary>
    Private Sub RadiusHod(x As Integer, y As Integer)
        For j = y - 1 To y + 1
            For i = x - 1 To x + 1
                If (j > -1) And (j < 6) Then
                    If (i > -1) And (i < 8) Then
                        If j <> y Or i <> x Then
                            If P(i, j, 0) <> 200 Then
                                If j = y - 1 Then
                                    If i = x Then
                                        spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(240, 240, 80, 80), Color.Coral)
                                    End If
                                ElseIf j = y Then
                                    spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(240, 240, 80, 80), Color.Coral)
                                ElseIf j = y + 1 Then
                                    If i = x Then
                                        spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(240, 240, 80, 80), Color.Coral)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same four-neighbour pattern as RadiusHod but without the terrain-200 test, so type 0 also
    ''' gets those cells tinted.
    ''' </summary>
    Private Sub RadiusHodP(x As Integer, y As Integer)
        For j = y - 1 To y + 1
            For i = x - 1 To x + 1
                If (j > -1) And (j < 6) Then
                    If (i > -1) And (i < 8) Then
                        If j <> y Or i <> x Then
                            If j = y - 1 Then
                                If i = x Then
                                    spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(240, 240, 80, 80), Color.Coral)
                                End If
                            ElseIf j = y Then
                                spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(240, 240, 80, 80), Color.Coral)
                            ElseIf j = y + 1 Then
                                If i = x Then
                                    spriteBatch.Draw(PoleT, New Vector2(i * 80, j * 80), New Rectangle(240, 240, 80, 80), Color.Coral)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ' <-><->
    Public Sub Kletka()
        ' Acts on a click at tM using layer 2 of the clicked cell. A code from 0 to 98 moves the
        ' unit from the selected cell xK, yK. A code above 99 makes unit code minus 100 fire from
        ' xK, yK at the clicked cell. A code of -1 or 99 only changes the selection. In every case
        ' the clicked cell becomes the new selection.
        Dim xT, yT As Integer ' Пока только для игрового поля
        xT = CInt(tM.X) \ 80
        yT = CInt(tM.Y) \ 80
        If xT < 0 Or xT > 7 Then Exit Sub
        If yT < 0 Or yT > 5 Then Exit Sub
        ' Pausa for a move, by type: type 0 gets 2 onto an empty cell and 3 onto an occupied one,
        ' type 1 gets 1 or 2, types 2 and 5 get 1, type 3 gets 2, and type 4 gets 3.
        If P(xT, yT, 2) > -1 And P(xT, yT, 2) < 99 Then
            Select Case A(P(xT, yT, 2)).Tip
                Case 0
                    If P(xT, yT, 1) < 0 Then A(P(xT, yT, 2)).Pausa = 2 Else A(P(xT, yT, 2)).Pausa = 3
                Case 1
                    If P(xT, yT, 1) < 0 Then A(P(xT, yT, 2)).Pausa = 1 Else A(P(xT, yT, 2)).Pausa = 2
                Case 2
                    A(P(xT, yT, 2)).Pausa = 1
                Case 3
                    A(P(xT, yT, 2)).Pausa = 2
                Case 4
                    A(P(xT, yT, 2)).Pausa = 3
                Case 5
                    A(P(xT, yT, 2)).Pausa = 1
            End Select
            ' Marks the unit as having acted and sets HodTrue for the turn logic.
            A(P(xT, yT, 2)).Hod = True
            HodTrue = True
            ' ZapuskDvig must run before layer 1 changes, because it is passed the unit index from
            ' the old cell, which the next lines clear.
            ZapuskDvig(xK, yK, xT, yT, P(xK, yK, 1))
            ' The index moves in layer 1 from the old cell to the new one; after the next line the
            ' old cell reads as empty.
            P(xT, yT, 1) = P(xT, yT, 2)
            P(xK, yK, 1) = -1
        ElseIf P(xT, yT, 2) > 99 Then
            ' Attack codes hold the shooter's index plus 100, so 103 means A(3). Types 0 and 1
            ' keep their current Pausa here.
            Select Case A(P(xT, yT, 2) - 100).Tip
                Case 2
                    A(P(xT, yT, 2) - 100).Pausa = 1
                Case 3
                    A(P(xT, yT, 2) - 100).Pausa = 2
                Case 4
                    A(P(xT, yT, 2) - 100).Pausa = 1
                Case 5
                    A(P(xT, yT, 2) - 100).Pausa = 3
            End Select
            A(P(xT, yT, 2) - 100).Hod = True
            HodTrue = True
            ZapuskObstrel(xK, yK, xT, yT, P(xK, yK, 1))
            ' A target with Oborona set survives the shot and loses the flag; otherwise this line
            ' removes it from the cell's layer 1.
            If A(P(xT, yT, 1)).Oborona = False Then P(xT, yT, 1) = -1 Else A(P(xT, yT, 1)).Oborona = False
        End If
        ' After a move this is the unit's new cell, so the next click acts from where the unit now
        ' stands.
        xK = xT
        yK = yT
    End Sub

    ''' <summary>
    ''' Resets layer 2 of every cell to -1, so Kletka finds no marked move or attack left to act on.
    ''' </summary>
    Public Sub SnytVidelenie()
        For i = 0 To 7
            For j = 0 To 5
                P(i, j, 2) = -1
            Next
        Next
    End Sub
End Module
