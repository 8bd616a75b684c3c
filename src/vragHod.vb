''' <summary>
''' Runs the opponent's turn. Units 0..19 of ResursGame.A are treated as the player's, and three
''' groups of twenty (20..39, 40..59, 60..79) each get at most one action per call. For each group,
''' every living unit with no pause left goes to Dumat, which runs type-specific candidate routines.
''' A candidate writes its score and move into the module fields only if it beats the current best
''' vA, so the whole group competes for a single action. Hodim then applies the winner to Pole.P and
''' ResursGame.A and sets a new pause; ZeroVibor must run before each group so the previous group's
''' best does not carry over.
''' </summary>
Module VragHod

    'переменные хода
    Private vA As Integer
    ''' <summary>
    ''' vA holds the best score found so far in the current group and vI the unit that would act, -1
    ''' when none; ZeroVibor resets both.
    ''' </summary>
    Private vI As Integer
    ''' <summary>
    ''' Destination cell for a move, or the target's cell for a shot.
    ''' </summary>
    Private vX, vY As Integer
    ''' <summary>
    ''' Index of the player unit to be shot; Hodim reads it only when vH is False.
    ''' </summary>
    Private vIv As Integer
    ''' <summary>
    ''' True means move into (vX, vY), possibly onto an enemy; False means fire at unit vIv. It is
    ''' set together with the winning candidate.
    ''' </summary>
    Private vH As Boolean = True
    ''' <summary>
    ''' Picks between the two pause values per type in Hodim; adjacent attacks and Pricel shots set
    ''' it True, approach moves set it False.
    ''' </summary>
    Private ataka As Boolean = True
    '=====================================

    'ход противника
    Public Sub PeredanHod()


        ' Both are set to -1 before any group acts.
        ResursGame.xK = -1
        ResursGame.yK = -1


        ' Player units that acted last turn only lose the Hod flag; the others tick their pause
        ' down. An acting unit therefore skips one decrement.
        For i = 0 To 19
            'сбрасываем состояние ходит
            If ResursGame.A(i).Hod Then
                ResursGame.A(i).Hod = False
            'обновляем паузу
            ElseIf ResursGame.A(i).Pausa > 0 Then
                ResursGame.A(i).Pausa -= 1
            End If
        Next

        'ДНР
        ZeroVibor()
        ' Each group starts from vA = 0, so a candidate needs a score of at least 1 to act.
        HodDNR()
        'ЛНР
        ZeroVibor()
        HodLNR()
        'РФ
        ZeroVibor()
        HodRF()

        'моожно за ними смотреть
        ZeroVibor()
    End Sub

    Private Sub ZeroVibor()
        vA = 0
        vI = -1
    End Sub

    ''' <summary>
    ''' Evaluates units 20..39 and executes the single best action among them. HodLNR and HodRF do
    ''' the same for 40..59 and 60..79.
    ''' </summary>
    Private Sub HodDNR()
        For i = 20 To 39
            ' If the layer-1 cell at the unit's own position holds -1 or a player index below 20,
            ' the unit is no longer recorded there and is marked dead.
            If Pole.P(ResursGame.A(i).X, ResursGame.A(i).Y, 1) < 20 Then ResursGame.A(i).Tip = -1
            ' Only living units whose pause has run out (Pausa < 1) are considered.
            If ResursGame.A(i).Tip > -1 AndAlso ResursGame.A(i).Pausa < 1 Then Dumat(i)
        Next

        'проверка на ход
        If vA > 0 Then Hodim()


        ' Hodim only runs when vA > 0. The unit that acted has Hod set there and keeps its freshly
        ' set pause this turn; every other unit in the group ticks down by one.
        For i As Integer = 20 To 39
            If Not ResursGame.A(i).Hod Then
                If ResursGame.A(i).Pausa > 0 Then ResursGame.A(i).Pausa -= 1
            Else
                ResursGame.A(i).Hod = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow as HodDNR for units 40..59.
    ''' </summary>
    Private Sub HodLNR()
        For i = 40 To 59
            If Pole.P(ResursGame.A(i).X, ResursGame.A(i).Y, 1) < 20 Then ResursGame.A(i).Tip = -1
            If ResursGame.A(i).Tip > -1 AndAlso ResursGame.A(i).Pausa < 1 Then Dumat(i)
        Next

        'проверка на ход
        If vA > 0 Then Hodim()

        For i As Integer = 40 To 59
            If Not ResursGame.A(i).Hod Then
                If ResursGame.A(i).Pausa > 0 Then ResursGame.A(i).Pausa -= 1
            Else
                ResursGame.A(i).Hod = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow as HodDNR for units 60..79.
    ''' </summary>
    Private Sub HodRF()
        For i = 60 To 79
            If Pole.P(ResursGame.A(i).X, ResursGame.A(i).Y, 1) < 20 Then ResursGame.A(i).Tip = -1
            If ResursGame.A(i).Tip > -1 AndAlso ResursGame.A(i).Pausa < 1 Then Dumat(i)
        Next

        'проверка на ход
        If vA > 0 Then Hodim()

        For i As Integer = 60 To 79
            If Not ResursGame.A(i).Hod Then
                If ResursGame.A(i).Pausa > 0 Then ResursGame.A(i).Pausa -= 1
            Else
                ResursGame.A(i).Hod = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the chosen action for unit vI and sets its pause. It assumes vI, vX, vY and, for a
    ''' shot, vIv were set by the winning candidate.
    ''' </summary>
    Private Sub Hodim()
        If vH Then 'ходим
            ' The animation gets the old coordinates, so it must start before X and Y are
            ' overwritten below.
            Animaciy.ZapuskDvig(ResursGame.A(vI).X, ResursGame.A(vI).Y, vX, vY, vI)

            ' Moving onto an occupied cell destroys the occupant; candidates only choose occupied
            ' cells when they hold player units.
            If Pole.P(vX, vY, 1) > -1 Then ResursGame.A(Pole.P(vX, vY, 1)).Tip = -1

            ' The old cell is cleared before the new one is written, so the unit never appears in
            ' two cells.
            Pole.P(ResursGame.A(vI).X, ResursGame.A(vI).Y, 1) = -1
            Pole.P(vX, vY, 1) = vI
            ResursGame.A(vI).X = vX
            ResursGame.A(vI).Y = vY
        Else 'Стреляем
            Animaciy.ZapuskObstrel(ResursGame.A(vI).X, ResursGame.A(vI).Y, vX, vY, vI)
            ' A shot on a defending unit only removes its defence; a second shot is needed to
            ' destroy it.
            If ResursGame.A(vIv).Oborona Then
                ResursGame.A(vIv).Oborona = False
            Else
                Pole.P(vX, vY, 1) = -1
                ResursGame.A(vIv).Tip = -1
            End If
        End If

        ResursGame.A(vI).Hod = True
        'пересчет паузы
        Select Case ResursGame.A(vI).Tip
            Case 0
                If ataka Then
                    ResursGame.A(vI).Pausa = 3
                Else
                    ResursGame.A(vI).Pausa = 2
                End If
            Case 1
                If ataka Then
                    ResursGame.A(vI).Pausa = 2
                Else
                    ResursGame.A(vI).Pausa = 1
                End If
            Case 2
                If ataka Then
                    ResursGame.A(vI).Pausa = 1
                Else
                    ResursGame.A(vI).Pausa = 1
                End If
            Case 3
                If ataka Then
                    ResursGame.A(vI).Pausa = 2
                Else
                    ResursGame.A(vI).Pausa = 2
                End If
            Case 4
                If ataka Then
                    ResursGame.A(vI).Pausa = 1
                Else
                    ResursGame.A(vI).Pausa = 3
                End If
            Case 5
                If ataka Then
                    ResursGame.A(vI).Pausa = 3
                Else
                    ResursGame.A(vI).Pausa = 1
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Because vA is shared across the group, candidate order matters. With equal scores the
    ''' earlier routine, or the earlier unit, wins, since every check uses a strict &gt;.
    ''' </summary>
    Private Sub Dumat(index As Integer)


        If (ResursGame.A(index).Tip < 0) Then Exit Sub

        Select Case ResursGame.A(index).Tip
            'пехота
            Case 0
                PoiskRydomPeh(index)
                HodNaVragaPeh(index, 3)
                'механизированные
            Case 1
                PoiskRydom(index)
                HodNaVraga(index, 3)
                'истребитель
            Case 2
                Pricel(index, 1)
                HodNaVragaAtaka(index, 3)
                'штурмовик
            Case 3
                Pricel(index, 2)
                HodNaVragaAtaka(index, 3)
                'бомбер
            Case 4
                Pricel(index, 2)
                HodNaVraga(index, 3)
                'Танк
            Case 5
                ' Pricel runs first. Any in-range target usually scores above the 2 and 3 of the
                ' vertical moves, so those only win when nothing else qualified.
                Pricel(index, 3)
                DvigGrad(index)
                DvigGradVverh(index)
                DvigGradVniz(index)
        End Select
    End Sub

    ''' <summary>
    ''' A rocket launcher moves only to an empty cell whose layer-0 value is in 100..120. Left scores
    ''' 18, which beats every approach move and some attacks; up scores 2 and down 3.
    ''' </summary>
    Private Sub DvigGrad(index As Integer)
        Dim x = A(index).X
        Dim y = A(index).Y

        If x > 0 AndAlso Pole.P(x - 1, y, 1) < 0 AndAlso (Pole.P(x - 1, y, 0) > 99 And Pole.P(x - 1, y, 0) < 121) AndAlso 18 > vA Then
            vA = 18
            vI = index
            vX = A(index).X - 1
            vY = A(index).Y
            vH = True
            ataka = False
        End If
    End Sub

    ''' <summary>
    ''' Scores 2, so it wins only when no other candidate in the group scored 2 or more. The
    ''' following DvigGradVniz (3) overrides it when both are possible.
    ''' </summary>
    Private Sub DvigGradVverh(index As Integer)
        Dim x = A(index).X
        Dim y = A(index).Y

        If y > 0 AndAlso Pole.P(x, y - 1, 1) < 0 AndAlso (Pole.P(x, y - 1, 0) > 99 And Pole.P(x, y - 1, 0) < 121) AndAlso 2 > vA Then
            vA = 2
            vI = index
            vX = A(index).X
            vY = A(index).Y - 1
            vH = True
            ataka = False
        End If

    End Sub

    ''' <summary>
    ''' The y &lt; 5 check keeps y + 1 inside the six rows.
    ''' </summary>
    Private Sub DvigGradVniz(index As Integer)
        Dim x = A(index).X
        Dim y = A(index).Y

        If y < 5 AndAlso Pole.P(x, y + 1, 1) < 0 AndAlso (Pole.P(x, y + 1, 0) > 99 And Pole.P(x, y + 1, 0) < 121) AndAlso 3 > vA Then
            vA = 3
            vI = index
            vX = A(index).X
            vY = A(index).Y + 1
            vH = True
            ataka = False
        End If

    End Sub

    ''' <summary>
    ''' Score examples: a Tip 1 target (21) with Pausa 0 scores 21, and a Tip 0 target (12) with
    ''' Pausa 3 scores 9.
    ''' </summary>
    Private Sub PoiskRydom(index As Integer)
        Dim i As Integer = -1
        Dim fl As Boolean = False
        Dim x, y As Integer

        x = A(index).X : y = A(index).Y

        ' A melee attack on an adjacent player unit means moving onto its cell, which destroys it
        ' in Hodim. Defending units and cells with layer-0 value 200 are skipped. Score =
        ' Reiting(target Tip) - target Pausa; e.g. a rocket launcher (33) with Pausa 2 scores 31.
        ' The grid is x 0..7, y 0..5.
        If x > 0 AndAlso (Pole.P(x - 1, y, 1) > -1 And Pole.P(x - 1, y, 1) < 20 And Pole.P(x - 1, y, 0) <> 200) Then
            i = A(Pole.P(x - 1, y, 1)).Tip
            fl = A(Pole.P(x - 1, y, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x - 1, y, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x - 1, y, 1)).Pausa
                vI = index
                vX = A(index).X - 1
                vY = A(index).Y
                vH = True
                ataka = True
            End If
        End If

        If x < 7 AndAlso (Pole.P(x + 1, y, 1) > -1 And Pole.P(x + 1, y, 1) < 20 And Pole.P(x + 1, y, 0) <> 200) Then
            i = A(Pole.P(x + 1, y, 1)).Tip
            fl = A(Pole.P(x + 1, y, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x + 1, y, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x + 1, y, 1)).Pausa
                vI = index
                vX = A(index).X + 1
                vY = A(index).Y
                vH = True
                ataka = True
            End If
        End If

        If y > 0 AndAlso (Pole.P(x, y - 1, 1) > -1 And Pole.P(x, y - 1, 1) < 20 And Pole.P(x, y - 1, 0) <> 200) Then
            i = A(Pole.P(x, y - 1, 1)).Tip
            fl = A(Pole.P(x, y - 1, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x, y - 1, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x, y - 1, 1)).Pausa
                vI = index
                vX = A(index).X
                vY = A(index).Y - 1
                vH = True
                ataka = True
            End If
        End If

        If y < 5 AndAlso (Pole.P(x, y + 1, 1) > -1 And Pole.P(x, y + 1, 1) < 20 And Pole.P(x, y + 1, 0) <> 200) Then
            i = A(Pole.P(x, y + 1, 1)).Tip
            fl = A(Pole.P(x, y + 1, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x, y + 1, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x, y + 1, 1)).Pausa
                vI = index
                vX = A(index).X
                vY = A(index).Y + 1
                vH = True
                ataka = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as PoiskRydom except the layer-0 value 200 check is absent, so this routine can attack
    ''' onto those cells as well.
    ''' </summary>
    Private Sub PoiskRydomPeh(index As Integer)
        Dim i As Integer = -1
        Dim fl As Boolean = False
        Dim x, y As Integer

        x = A(index).X : y = A(index).Y

        If x > 0 AndAlso (Pole.P(x - 1, y, 1) > -1 And Pole.P(x - 1, y, 1) < 20) Then
            i = A(Pole.P(x - 1, y, 1)).Tip
            fl = A(Pole.P(x - 1, y, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x - 1, y, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x - 1, y, 1)).Pausa
                vI = index
                vX = A(index).X - 1
                vY = A(index).Y
                vH = True
                ataka = True
            End If
        End If

        If x < 7 AndAlso (Pole.P(x + 1, y, 1) > -1 And Pole.P(x + 1, y, 1) < 20) Then
            i = A(Pole.P(x + 1, y, 1)).Tip
            fl = A(Pole.P(x + 1, y, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x + 1, y, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x + 1, y, 1)).Pausa
                vI = index
                vX = A(index).X + 1
                vY = A(index).Y
                vH = True
                ataka = True
            End If
        End If

        If y > 0 AndAlso (Pole.P(x, y - 1, 1) > -1 And Pole.P(x, y - 1, 1) < 20) Then
            i = A(Pole.P(x, y - 1, 1)).Tip
            fl = A(Pole.P(x, y - 1, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x, y - 1, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x, y - 1, 1)).Pausa
                vI = index
                vX = A(index).X
                vY = A(index).Y - 1
                vH = True
                ataka = True
            End If
        End If

        If y < 5 AndAlso (Pole.P(x, y + 1, 1) > -1 And Pole.P(x, y + 1, 1) < 20) Then
            i = A(Pole.P(x, y + 1, 1)).Tip
            fl = A(Pole.P(x, y + 1, 1)).Oborona
            If Not fl AndAlso Reiting(i) - A(Pole.P(x, y + 1, 1)).Pausa > vA Then
                vA = Reiting(i) - A(Pole.P(x, y + 1, 1)).Pausa
                vI = index
                vX = A(index).X
                vY = A(index).Y + 1
                vH = True
                ataka = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ranged shot for units with reach d. A target qualifies when both |dx| and |dy| are at most
    ''' d. Score = ReitingO(type) - Pausa + target X + bonus + (5 - min(|dx|, |dy|)). Example: a Tip
    ''' 5 target (27) with Pausa 1 at X = 4, not defending (bonus 1), with dx = 2 and dy = 1 scores
    ''' 27 - 1 + 4 + 1 + 4 = 35.
    ''' </summary>
    Private Sub Pricel(index As Integer, d As Integer)
        Dim bonus As Integer = 0
        Dim x = A(index).X
        Dim y = A(index).Y
        Dim proverka As Integer = 0
        For j As Integer = 0 To 19
            Dim vrag As Armiy = A(j)
            If vrag.Tip > -1 AndAlso Math.Abs(x - vrag.X) <= d And Math.Abs(y - vrag.Y) <= d Then
                proverka = Math.Abs(x - vrag.X)
                ' The proximity term uses the smaller of the two offsets, so a target in the same
                ' row or column gets the full 5.
                If Math.Abs(y - vrag.Y) < proverka Then proverka = Math.Abs(y - vrag.Y)
                proverka = 5 - proverka

                If Not vrag.Oborona Then
                    bonus = 1
                Else
                    ' Defending targets get the larger bonus even though Hodim only strips their
                    ' defence.
                    bonus = 3
                End If
                ' Targets on cells whose layer-0 value is 200 are never chosen.
                If Pole.P(vrag.X, vrag.Y, 0) <> 200 AndAlso ReitingO(vrag.Tip) - vrag.Pausa + vrag.X + bonus + proverka > vA Then
                    vA = ReitingO(vrag.Tip) - vrag.Pausa + vrag.X + bonus + proverka
                    vIv = j
                    vI = index
                    vX = vrag.X
                    vY = vrag.Y
                    vH = False
                    ataka = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Value used for adjacent attacks in PoiskRydom and PoiskRydomPeh. Any type outside 0..5
    ''' scores 0.
    ''' </summary>
    Private Function Reiting(tip As Integer) As Integer
        Dim r As Integer = 0

        Select Case tip
            Case 0
                r = 12
            Case 1
                r = 21
            Case 2
                r = 27
            Case 3
                r = 18
            Case 4
                r = 18
            Case 5
                r = 33
        End Select

        Return r
    End Function

    ''' <summary>
    ''' Value used for ranged targets in Pricel. Tip 6 and any unlisted type score 0.
    ''' </summary>
    Private Function ReitingO(tip As Integer) As Integer
        Dim r As Integer = 0

        Select Case tip
            Case 0
                r = 18
            Case 1
                r = 9
            Case 2
                r = 15
            Case 3
                r = 12
            Case 4
                r = 12
            Case 5
                r = 27
            Case 6
                r = 0
        End Select

        Return r
    End Function

    ''' <summary>
    ''' Takes one step toward the unit returned by Blizko, trying down, up, right, then left. It
    ''' stops at the first direction that is free, not on a layer-0 value 200 cell, and beats vA;
    ''' the score Tip + 2 gives 3 for Tip 1 and 6 for Tip 4.
    ''' </summary>
    Private Sub HodNaVraga(index As Integer, d As Integer)
        Dim ind As Integer
        Dim x = A(index).X
        Dim y = A(index).Y
        Dim xv As Integer
        Dim yv As Integer

        ind = Blizko(index, d)
        ' No living player unit within d in both axes means no approach candidate.
        If ind < 0 Then Exit Sub
        xv = A(ind).X
        yv = A(ind).Y


        ' Because y < yv and the target lies on the grid, y + 1 is in bounds; the same holds for
        ' each other direction.
        If y < yv AndAlso (Pole.P(x, y + 1, 1) < 0 And Pole.P(x, y + 1, 0) <> 200) AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x
            vY = y + 1
            vH = True
            ataka = False
            Exit Sub
        End If

        If y > yv AndAlso (Pole.P(x, y - 1, 1) < 0 And Pole.P(x, y - 1, 0) <> 200) AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x
            vY = y - 1
            vH = True
            ataka = False
            Exit Sub
        End If

        If x < xv AndAlso (Pole.P(x + 1, y, 1) < 0 And Pole.P(x + 1, y, 0) <> 200) AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x + 1
            vY = y
            vH = True
            ataka = False
            Exit Sub
        End If

        If x > xv AndAlso (Pole.P(x - 1, y, 1) < 0 And Pole.P(x - 1, y, 0) <> 200) AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x - 1
            vY = y
            vH = True
            ataka = False
        End If
    End Sub

    ''' <summary>
    ''' Like HodNaVraga but without the layer-0 value 200 check. For Tip 0 the score is always 2, so
    ''' it only wins when nothing else in the group scored 2 or more.
    ''' </summary>
    Private Sub HodNaVragaPeh(index As Integer, d As Integer)
        Dim ind As Integer
        Dim x = A(index).X
        Dim y = A(index).Y
        Dim xv As Integer
        Dim yv As Integer

        ind = Blizko(index, d)
        If ind < 0 Then Exit Sub
        xv = A(ind).X
        yv = A(ind).Y


        If y < yv AndAlso Pole.P(x, y + 1, 1) < 0 AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x
            vY = y + 1
            vH = True
            ataka = False
            Exit Sub
        End If

        If y > yv AndAlso Pole.P(x, y - 1, 1) < 0 AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x
            vY = y - 1
            vH = True
            ataka = False
            Exit Sub
        End If

        If x < xv AndAlso Pole.P(x + 1, y, 1) < 0 AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x + 1
            vY = y
            vH = True
            ataka = False
            Exit Sub
        End If

        If x > xv AndAlso Pole.P(x - 1, y, 1) < 0 AndAlso ResursGame.A(index).Tip + 2 > vA Then
            vA = ResursGame.A(index).Tip + 2
            vI = index
            vX = x - 1
            vY = y
            vH = True
            ataka = False
        End If
    End Sub

    ''' <summary>
    ''' Approach for units 2 and 3, trying right, left, down, then up. It scores Tip + 3, which is 5
    ''' or 6.
    ''' </summary>
    Private Sub HodNaVragaAtaka(index As Integer, d As Integer)
        Dim ind As Integer
        Dim x = A(index).X
        Dim y = A(index).Y
        Dim xv As Integer
        Dim yv As Integer

        ind = Blizko(index, d)
        If ind < 0 Then Exit Sub
        xv = A(ind).X
        yv = A(ind).Y


        If x < xv AndAlso (Pole.P(x + 1, y, 1) < 0 And Pole.P(x + 1, y, 0) <> 200) AndAlso ResursGame.A(index).Tip + 3 > vA Then
            vA = ResursGame.A(index).Tip + 3
            vI = index
            vX = x + 1
            vY = y
            vH = True
            ataka = False
            Exit Sub
        End If

        If x > xv AndAlso (Pole.P(x - 1, y, 1) < 0 And Pole.P(x - 1, y, 0) <> 200) AndAlso ResursGame.A(index).Tip + 3 > vA Then
            vA = ResursGame.A(index).Tip + 3
            vI = index
            vX = x - 1
            vY = y
            vH = True
            ataka = False
            Exit Sub
        End If

        If y < yv AndAlso (Pole.P(x, y + 1, 1) < 0 And Pole.P(x, y + 1, 0) <> 200) AndAlso ResursGame.A(index).Tip + 3 > vA Then
            vA = ResursGame.A(index).Tip + 3
            vI = index
            vX = x
            vY = y + 1
            vH = True
            ataka = False
            Exit Sub
        End If

        If y > yv AndAlso (Pole.P(x, y - 1, 1) < 0 And Pole.P(x, y - 1, 0) <> 200) AndAlso ResursGame.A(index).Tip + 3 > vA Then
            vA = ResursGame.A(index).Tip + 3
            vI = index
            vX = x
            vY = y - 1
            vH = True
            ataka = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the lowest-indexed living player unit within d of the unit in both axes, or -1 if
    ''' none; this is the first match, not the closest.
    ''' </summary>
    Private Function Blizko(index As Integer, d As Integer) As Integer
        Dim i As Integer
        Dim x = A(index).X
        Dim y = A(index).Y

        For i = 0 To 19
            Dim vrag As Armiy = A(i)
            If vrag.Tip > -1 AndAlso Math.Abs(x - vrag.X) <= d And Math.Abs(y - vrag.Y) <= d Then
                Return i
            End If
        Next

        Return -1
    End Function

End Module
