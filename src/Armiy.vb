' Draws one unit on an 8-by-6 board of 80-pixel squares. When it is the Strana 0 unit under the
' cursor, it also highlights the squares that unit can move to or attack. DrawA is the entry
' point: it calls DrawHod for moves, then one of DrawShturm, DrawObstrelTank, DrawObstrel or
' DrawObstrelRSZO according to Tip. Each helper reads the shared Pole.P grid, where layer 0 is
' terrain and layer 1 is an occupant index into A. It writes a value derived from the acting
' unit's layer-1 entry into layer 2 of every highlighted square. Because the marking happens
' inside drawing, it is redone on each frame the unit is drawn under the cursor.
Imports Microsoft.Xna.Framework

Public Class Armiy
    ''' <summary>
    ''' Side index. It picks sprite row 400 + Strana*80, and only side 0 gets highlights. Shelling
    ''' only marks occupants whose Strana is above 0.
    ''' </summary>
    Public Strana As Integer
    ''' <summary>
    ''' -1 means the slot holds no unit, so DrawA draws nothing. Otherwise Tip picks sprite column
    ''' Tip*80 and the attack pattern: 0 and 1 assault, 2 radius 1, 3 and 4 radius 2, 5 radius 3.
    ''' Tip 6 and above get no highlights.
    ''' </summary>
    Public Tip As Integer = -1
    Public Hod As Boolean = False
    ''' <summary>
    ''' While above 0, no highlights are drawn. The unit shows one pip for 1, two for 2, and three
    ''' for 3 or more.
    ''' </summary>
    Public Pausa As Integer = 0
    ''' <summary>
    ''' Draws a defence overlay on the unit, and both assault types skip a neighbour that has it
    ''' set.
    ''' </summary>
    Public Oborona As Boolean = False
    ''' <summary>
    ''' X is the column 0 to 7 and Y is the row 0 to 5, matching the helpers' bounds checks. The
    ''' pixel position is 80 times each.
    ''' </summary>
    Public X As Integer
    Public Y As Integer
    ''' <summary>
    ''' When True the unit is skipped entirely, except in Scene 7, which forces it back to False
    ''' first.
    ''' </summary>
    Public An As Boolean = False
    Public Prikaz As Integer = 0
    Public pX As Integer
    Public pY As Integer
    Public Sub DrawA()
        If Tip < 0 Then Exit Sub
        If Scene = 7 Then An = False
        If An Then Exit Sub
        ' Only a Strana 0 unit standing on the cursor square (xK, yK) gets the translucent cursor
        ' tile and the order marks.
        If X = xK And Y = yK And Strana = 0 Then
            spriteBatch.Draw(PoleT, New Vector2(X * 80, Y * 80), New Rectangle(640, 0, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 127))
            ' A paused unit, or one with Tip 6 or above, shows only the cursor tile. Move marks go
            ' only on empty squares and attack marks only on occupied ones, so the two passes
            ' never write the same layer-2 cell.
            If Pausa < 1 And Tip < 6 Then
                DrawHod()
                If Tip < 2 Then
                    DrawShturm()
                ElseIf Tip = 2 Then
                    DrawObstrelTank()
                ElseIf Tip < 5 Then
                    DrawObstrel()
                ElseIf Tip = 5 Then
                    DrawObstrelRSZO()
                End If
            End If
            ' Set whenever a Strana 0 unit sits on the cursor square, even when it is paused and
            ' nothing is marked.
            activ = True
        End If

        ' The shadow is drawn first, offset 5 pixels at alpha 36, then the sprite on top. Example:
        ' Tip 3, Strana 1 at X 2, Y 1 uses source (240, 480), drawn at (160, 80) with its shadow
        ' at (165, 85).
        spriteBatch.Draw(PoleT, New Vector2(X * 80 + 5, Y * 80 + 5), New Rectangle(Tip * 80, 400 + Strana * 80, 80, 80), Color.FromNonPremultiplied(0, 0, 0, 36))
        spriteBatch.Draw(PoleT, New Vector2(X * 80, Y * 80), New Rectangle(Tip * 80, 400 + Strana * 80, 80, 80), Color.White)

        If Oborona Then spriteBatch.Draw(PoleT, New Vector2(X * 80, Y * 80), New Rectangle(640, 400 + Strana * 80, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 210))

        If Pausa > 0 Then
            ' The pip is the 21-pixel icon at (0, 320). The centre pip comes first, then left and
            ' right are added as Pausa grows.
            spriteBatch.Draw(PoleT, New Vector2(X * 80 + 31, Y * 80 + 50), New Rectangle(0, 320, 21, 21), Color.White)
            If Pausa > 1 Then spriteBatch.Draw(PoleT, New Vector2(X * 80 + 12, Y * 80 + 48), New Rectangle(0, 320, 21, 21), Color.White)
            If Pausa > 2 Then spriteBatch.Draw(PoleT, New Vector2(X * 80 + 50, Y * 80 + 48), New Rectangle(0, 320, 21, 21), Color.White)
        End If
    End Sub

    ''' <summary>
    ''' Checks the four orthogonal neighbours. Each one on the board and empty (layer 1 negative) is
    ''' tinted green and gets this unit's layer-1 value in layer 2. Tip 0 may enter any terrain, Tip
    ''' 5 only terrain 100 to 120, and every other type anything but 200.
    ''' </summary>
    Private Sub DrawHod()
        If X > 0 Then
            If Pole.P(X - 1, Y, 1) < 0 Then
                If Tip = 0 Then
                    spriteBatch.Draw(PoleT, New Vector2((X - 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X - 1, Y, 2) = Pole.P(X, Y, 1)
                ElseIf Tip = 5 Then
                    ' Both bounds are exclusive, so terrain 100 and 120 pass while 99 and 121
                    ' fail.
                    If Pole.P(X - 1, Y, 0) > 99 And Pole.P(X - 1, Y, 0) < 121 Then
                        spriteBatch.Draw(PoleT, New Vector2((X - 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                        Pole.P(X - 1, Y, 2) = Pole.P(X, Y, 1)
                    End If
                ElseIf Pole.P(X - 1, Y, 0) <> 200 Then
                    spriteBatch.Draw(PoleT, New Vector2((X - 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X - 1, Y, 2) = Pole.P(X, Y, 1)
                End If
            End If
        End If
        ' The same three-way rule repeats for right, up and down. X < 7 and Y < 5 keep the
        ' neighbour on the board.
        If X < 7 Then
            If Pole.P(X + 1, Y, 1) < 0 Then
                If Tip = 0 Then
                    spriteBatch.Draw(PoleT, New Vector2((X + 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X + 1, Y, 2) = Pole.P(X, Y, 1)
                ElseIf Tip = 5 Then
                    If Pole.P(X + 1, Y, 0) > 99 And Pole.P(X + 1, Y, 0) < 121 Then
                        spriteBatch.Draw(PoleT, New Vector2((X + 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                        Pole.P(X + 1, Y, 2) = Pole.P(X, Y, 1)
                    End If
                ElseIf Pole.P(X + 1, Y, 0) <> 200 Then
                    spriteBatch.Draw(PoleT, New Vector2((X + 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X + 1, Y, 2) = Pole.P(X, Y, 1)
                End If
            End If
        End If
        If Y > 0 Then
            If Pole.P(X, Y - 1, 1) < 0 Then
                If Tip = 0 Then
                    spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y - 1) * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X, Y - 1, 2) = Pole.P(X, Y, 1)
                ElseIf Tip = 5 Then
                    If Pole.P(X, Y - 1, 0) > 99 And Pole.P(X, Y - 1, 0) < 121 Then
                        spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y - 1) * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                        Pole.P(X, Y - 1, 2) = Pole.P(X, Y, 1)
                    End If
                ElseIf Pole.P(X, Y - 1, 0) <> 200 Then
                    spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y - 1) * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X, Y - 1, 2) = Pole.P(X, Y, 1)
                End If
            End If
        End If
        If Y < 5 Then
            If Pole.P(X, Y + 1, 1) < 0 Then
                If Tip = 0 Then
                    spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y + 1) * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X, Y + 1, 2) = Pole.P(X, Y, 1)
                ElseIf Tip = 5 Then
                    If Pole.P(X, Y + 1, 0) > 99 And Pole.P(X, Y + 1, 0) < 121 Then
                        spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y + 1) * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                        Pole.P(X, Y + 1, 2) = Pole.P(X, Y, 1)
                    End If
                ElseIf Pole.P(X, Y + 1, 0) <> 200 Then
                    spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y + 1) * 80), New Rectangle(560, 0, 80, 80), Color.Green)
                    Pole.P(X, Y + 1, 2) = Pole.P(X, Y, 1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tints in red each orthogonal neighbour whose layer-1 index is above 19. It stores this
    ''' unit's plain layer-1 value in layer 2, with no shelling offset. Only Tip 0 and 1 reach here.
    ''' </summary>
    Private Sub DrawShturm()
        If X > 0 Then
            If Pole.P(X - 1, Y, 1) > 19 Then
                ' Tip 0 only needs the target to be out of Oborona. Tip 1 also needs terrain other
                ' than 200 and a target whose Tip is not 6.
                If Tip = 0 Then
                    If A(Pole.P(X - 1, Y, 1)).Oborona = False Then
                        spriteBatch.Draw(PoleT, New Vector2((X - 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X - 1, Y, 2) = Pole.P(X, Y, 1)
                    End If
                Else
                    ' AndAlso skips the two A lookups when the terrain is 200, but the inner And
                    ' always evaluates both target checks.
                    If Pole.P(X - 1, Y, 0) <> 200 AndAlso (A(Pole.P(X - 1, Y, 1)).Oborona = False And A(Pole.P(X - 1, Y, 1)).Tip <> 6) Then
                        spriteBatch.Draw(PoleT, New Vector2((X - 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X - 1, Y, 2) = Pole.P(X, Y, 1)
                    End If
                End If
            End If
        End If
        ' The right, up and down cases follow the same Tip 0 and Tip 1 rules, guarded by the board
        ' edges.
        If X < 7 Then
            If Pole.P(X + 1, Y, 1) > 19 Then
                If Tip = 0 Then
                    If A(Pole.P(X + 1, Y, 1)).Oborona = False Then
                        spriteBatch.Draw(PoleT, New Vector2((X + 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X + 1, Y, 2) = Pole.P(X, Y, 1)
                    End If
                Else
                    If Pole.P(X + 1, Y, 0) <> 200 AndAlso (A(Pole.P(X + 1, Y, 1)).Oborona = False And A(Pole.P(X + 1, Y, 1)).Tip <> 6) Then
                        spriteBatch.Draw(PoleT, New Vector2((X + 1) * 80, Y * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X + 1, Y, 2) = Pole.P(X, Y, 1)
                    End If
                End If
            End If
        End If
        If Y > 0 Then
            If Pole.P(X, Y - 1, 1) > 19 Then
                If Tip = 0 Then
                    If A(Pole.P(X, Y - 1, 1)).Oborona = False Then
                        spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y - 1) * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X, Y - 1, 2) = Pole.P(X, Y, 1)
                    End If
                Else
                    If Pole.P(X, Y - 1, 0) <> 200 AndAlso (A(Pole.P(X, Y - 1, 1)).Oborona = False And A(Pole.P(X, Y - 1, 1)).Tip <> 6) Then
                        spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y - 1) * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X, Y - 1, 2) = Pole.P(X, Y, 1)
                    End If
                End If
            End If
        End If
        If Y < 5 Then
            If Pole.P(X, Y + 1, 1) > 19 Then
                If Tip = 0 Then
                    If A(Pole.P(X, Y + 1, 1)).Oborona = False Then
                        spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y + 1) * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X, Y + 1, 2) = Pole.P(X, Y, 1)
                    End If
                Else
                    If Pole.P(X, Y + 1, 0) <> 200 AndAlso (A(Pole.P(X, Y + 1, 1)).Oborona = False And A(Pole.P(X, Y + 1, 1)).Tip <> 6) Then
                        spriteBatch.Draw(PoleT, New Vector2(X * 80, (Y + 1) * 80), New Rectangle(560, 0, 80, 80), Color.Red)
                        Pole.P(X, Y + 1, 2) = Pole.P(X, Y, 1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shelling covers a square area including diagonals: radius 2 here (5×5), 1 for DrawObstrelTank
    ''' (3×3) and 3 for DrawObstrelRSZO (7×7). Squares off the board are skipped. The unit's own
    ''' square never qualifies because only Strana 0 units reach here.
    ''' </summary>
    Private Sub DrawObstrel()
        For i = Y - 2 To Y + 2
            For l = X - 2 To X + 2
                ' Example: at X 0, Y 5 the loops cover l from -2 to 2 and i from 3 to 7. The
                ' bounds keep l 0 to 2 and i 3 to 5, so nine squares are examined.
                If i > -1 And i < 6 And l > -1 And l < 8 Then
                    If Pole.P(l, i, 0) <> 200 Then
                        ' Empty squares fail here before A is indexed, so A is never read with a
                        ' negative index.
                        If Pole.P(l, i, 1) > -1 Then
                            ' A target needs Strana above 0 and Tip other than 6. Oborona does not
                            ' protect against shelling, unlike assault.
                            If A(Pole.P(l, i, 1)).Strana > 0 And Pole.P(l, i, 0) <> 200 And A(Pole.P(l, i, 1)).Tip <> 6 Then
                                spriteBatch.Draw(PoleT, New Vector2(l * 80, i * 80), New Rectangle(560, 0, 80, 80), Color.Coral)
                                ' Shell targets store 100 plus the firing unit's layer-1 value, so
                                ' a unit with value 3 writes 103. A move or assault target stores
                                ' the plain value instead. SnytVidelenie clears layer 2 after each
                                ' click.
                                Pole.P(l, i, 2) = 100 + Pole.P(X, Y, 1)
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    Private Sub DrawObstrelRSZO()
        ' Radius-3 scan used by Tip 5. Example: at X 0, Y 3 it spans l from -3 to 3 and i from 0
        ' to 6. The bounds leave 4 columns by 6 rows, so 24 squares are checked.
        For i = Y - 3 To Y + 3
            For l = X - 3 To X + 3
                If i > -1 And i < 6 And l > -1 And l < 8 Then
                    If Pole.P(l, i, 0) <> 200 Then
                        If Pole.P(l, i, 1) > -1 Then
                            If A(Pole.P(l, i, 1)).Strana > 0 And Pole.P(l, i, 0) <> 200 And A(Pole.P(l, i, 1)).Tip <> 6 Then
                                spriteBatch.Draw(PoleT, New Vector2(l * 80, i * 80), New Rectangle(560, 0, 80, 80), Color.Coral)
                                ' Uses the same 100 offset as DrawObstrel, so a shell mark is told
                                ' apart from a move or assault mark written by the same unit.
                                Pole.P(l, i, 2) = 100 + Pole.P(X, Y, 1)
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Radius-1 scan used by Tip 2. It covers at most the 3-by-3 block around the unit, with the
    ''' same target rules as the larger shelling scans.
    ''' </summary>
    Private Sub DrawObstrelTank()
        For i = Y - 1 To Y + 1
            For l = X - 1 To X + 1
                If i > -1 And i < 6 And l > -1 And l < 8 Then
                    If Pole.P(l, i, 0) <> 200 Then
                        If Pole.P(l, i, 1) > -1 Then
                            If A(Pole.P(l, i, 1)).Strana > 0 And Pole.P(l, i, 0) <> 200 And A(Pole.P(l, i, 1)).Tip <> 6 Then
                                spriteBatch.Draw(PoleT, New Vector2(l * 80, i * 80), New Rectangle(560, 0, 80, 80), Color.Coral)
                                ' A tank at layer-1 value 7 writes 107 here, while its DrawHod
                                ' move marks on empty squares hold 7.
                                Pole.P(l, i, 2) = 100 + Pole.P(X, Y, 1)
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub
End Class
