' Plays a short animation for a unit move or a ranged shot on a grid of 80-pixel cells, then
' returns control. ZapuskDvig and ZapuskObstrel turn cell coordinates into pixels, copy the sprite
' row (Strana) and column (Tip) of the acting unit and any unit at the destination into module
' fields, set An on those A entries, set the time budget VseT and switch Scene to 8. Each call to
' Anima draws whatever its flags select and lowers VseT by frameMs. When VseT runs out, Anima
' clears every flag and sets Scene to 7.
Imports Microsoft.Xna.Framework

Module Animaciy
    Public DvigF As Vector2 = New Vector2
    Public DvigC As Vector2 = New Vector2
    Public DvigS, DvigR As Integer
    Public DvigO As Boolean

    Public Dvig As Boolean = False

    Public IscF As Vector2 = New Vector2
    Public Isc As Boolean = False
    Public IscS, IscR As Integer
    Public IscVid As Single
    Public proz As Byte

    Public Strela, Obst As Boolean, VseT As Single

    ''' <summary>
    ''' Cells become pixels by multiplying by 80, so a move from cell (2,3) to (3,3) runs from
    ''' (160,240) to (240,240).
    ''' </summary>
    Sub ZapuskDvig(otX As Integer, otY As Integer, doX As Integer, doY As Integer, ind As Integer)
        DvigF.X = otX * 80
        DvigF.Y = otY * 80
        DvigC.X = doX * 80
        DvigC.Y = doY * 80

        With A(ind)
            DvigS = .Strana
            DvigR = .Tip
            DvigO = .Oborona
            .An = True
            StepS.Play()
        End With
        ' A value above -1 is used as an index into A. The unit already at the destination becomes
        ' a fading sprite that starts at alpha 255, and the fight sound plays instead of only the
        ' step sound.
        If Pole.P(doX, doY, 1) > -1 Then
            With A(Pole.P(doX, doY, 1))
                IscF = DvigC
                IscS = .Strana
                IscR = .Tip
                IscVid = 255
                Isc = True
                .An = True
                BoiS.Play()
            End With
        End If

        Dvig = True
        ' VseT is the time budget. At 0.3 * frameMs per call, 210 lasts 700 calls with frameMs = 1,
        ' but a move ends sooner once it arrives.
        VseT = 210
        Scene = 8
    End Sub

    Public TimS As Single, TimB As Boolean
    ''' <summary>
    ''' The shooter stays in place because Dvig is not set, and Strela draws it pulsing. A target
    ''' with Oborona set is shown flashing through Obst instead of fading, since IscVid and Isc are
    ''' left untouched for it.
    ''' </summary>
    Sub ZapuskObstrel(otX As Integer, otY As Integer, doX As Integer, doY As Integer, ind As Integer)
        DvigF.X = otX * 80
        DvigF.Y = otY * 80
        DvigC.X = doX * 80
        DvigC.Y = doY * 80
        With A(ind)
            DvigS = .Strana
            DvigR = .Tip
            DvigO = .Oborona
            .An = True

            ZalpS.Play()
        End With

        If Pole.P(doX, doY, 1) > -1 Then
            If Not A(Pole.P(doX, doY, 1)).Oborona Then
                With A(Pole.P(doX, doY, 1))
                    IscF.X = DvigC.X
                    IscF.Y = DvigC.Y
                    IscS = .Strana
                    IscR = .Tip
                    IscVid = 255
                    Isc = True
                    .An = True
                End With
            Else
                With A(Pole.P(doX, doY, 1))
                    IscF.X = DvigC.X
                    IscF.Y = DvigC.Y
                    IscS = .Strana
                    IscR = .Tip
                    Obst = True
                    .An = True
                End With
            End If
        End If

        ' With TimB False, TimS counts upward first, so the shooter starts white and any defended
        ' target starts red.
        TimB = False
        Strela = True
        VseT = 210

        Scene = 8
    End Sub


    Sub Anima()
        If Isc Then
            ' Alpha falls by 0.7 per millisecond, so a fade that starts at 255 is gone after about
            ' 364 ms. Clamping at 0 keeps Math.Round from producing a negative value, which the
            ' conversion to Byte cannot hold.
            IscVid -= 0.7 * frameMs
            If IscVid < 0 Then IscVid = 0
            proz = Math.Round(IscVid)
            If proz > 0 Then spriteBatch.Draw(PoleT, IscF, New Rectangle(IscR * 80, 400 + IscS * 80, 80, 80), Color.FromNonPremultiplied(255, 255, 255, proz))
        End If
        If Dvig Then
            ' Each axis steps 0.2 px per millisecond toward the target on its own, so an 80-pixel
            ' move takes about 400 ms.
            If DvigF.X < DvigC.X Then DvigF.X += 0.2 * frameMs
            If DvigF.X > DvigC.X Then DvigF.X -= 0.2 * frameMs
            If DvigF.Y < DvigC.Y Then DvigF.Y += 0.2 * frameMs
            If DvigF.Y > DvigC.Y Then DvigF.Y -= 0.2 * frameMs

            ' The shadow is the same sprite drawn in black at alpha 36, offset 5 px. Source column
            ' 640 in the next draw overlays the Oborona marker.
            spriteBatch.Draw(PoleT, New Vector2(DvigF.X + 5, DvigF.Y + 5), New Rectangle(DvigR * 80, 400 + DvigS * 80, 80, 80), Color.FromNonPremultiplied(0, 0, 0, 36))
            spriteBatch.Draw(PoleT, DvigF, New Rectangle(DvigR * 80, 400 + DvigS * 80, 80, 80), Color.White)

            If DvigO Then spriteBatch.Draw(PoleT, DvigF, New Rectangle(640, 400 + DvigS * 80, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 210))

            ' Arriving within 3 px on both axes sets VseT to zero, so the end branch below runs
            ' during this same call.
            If Math.Abs(DvigF.X - DvigC.X) < 3 AndAlso Math.Abs(DvigF.Y - DvigC.Y) < 3 Then VseT = 0
        End If
        If Strela Then
            If Not TimB Then
                ' TimS climbs 0.07 per millisecond to 5, which takes about 71 ms, then falls back
                ' to 0. Each turn flips TimB, so the shooter alternates between white and green in
                ' step with the target's red and white.
                TimS += 0.07 * frameMs
                If TimS > 5 Then
                    TimB = True
                    TimS = 5
                End If
                spriteBatch.Draw(PoleT, New Vector2(DvigF.X + 5, DvigF.Y + 5), New Rectangle(DvigR * 80, 400 + DvigS * 80, 80, 80), Color.FromNonPremultiplied(0, 0, 0, 36))
                spriteBatch.Draw(PoleT, DvigF, New Rectangle(DvigR * 80, 400 + DvigS * 80, 80, 80), Color.White)

                If DvigO Then spriteBatch.Draw(PoleT, DvigF, New Rectangle(640, 400 + DvigS * 80, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 210))
            Else
                TimS -= 0.07 * frameMs
                If TimS < 0 Then
                    TimB = False
                    TimS = 0
                End If

                spriteBatch.Draw(PoleT, New Vector2(DvigF.X + 5, DvigF.Y + 5), New Rectangle(DvigR * 80, 400 + DvigS * 80, 80, 80), Color.FromNonPremultiplied(0, 0, 0, 36))
                spriteBatch.Draw(PoleT, DvigF, New Rectangle(DvigR * 80, 400 + DvigS * 80, 80, 80), Color.Green)

                If DvigO Then spriteBatch.Draw(PoleT, DvigF, New Rectangle(640, 400 + DvigS * 80, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 210))

            End If
        End If
        If Obst Then
            If Not TimB Then
                spriteBatch.Draw(PoleT, New Vector2(IscF.X + 5, IscF.Y + 5), New Rectangle(IscR * 80, 400 + IscS * 80, 80, 80), Color.FromNonPremultiplied(0, 0, 0, 36))
                spriteBatch.Draw(PoleT, IscF, New Rectangle(IscR * 80, 400 + IscS * 80, 80, 80), Color.Red)
            Else
                spriteBatch.Draw(PoleT, New Vector2(IscF.X + 5, IscF.Y + 5), New Rectangle(IscR * 80, 400 + IscS * 80, 80, 80), Color.FromNonPremultiplied(0, 0, 0, 36))
                spriteBatch.Draw(PoleT, IscF, New Rectangle(IscR * 80, 400 + IscS * 80, 80, 80), Color.White)
            End If
        End If

        ' The budget ends after 210 / 0.3 = 700 ms of frameMs in total, unless an arrival ended it
        ' sooner. The An flags set on the units stay set.
        If VseT <= 0 Then
            VseT = 0
            Dvig = False
            Isc = False
            Strela = False
            Obst = False
            Scene = 7
        Else
            VseT -= 0.3 * frameMs
        End If
    End Sub


End Module
