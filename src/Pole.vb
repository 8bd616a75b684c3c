' Holds the 8 by 6 board in P and draws it. Layer 0 of each cell holds a terrain code, and layer 1
' holds the A index of the unit standing there, or -1 if the cell is empty. PoleZero empties both
' layers and resets A, and Unit places one unit. DrawPole paints, in order, ground tiles, road and
' terrain overlays, walls, a translucent wash and then the units. Each cell is drawn as an
' 80-pixel square at column × 80, row × 80.
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework

Module Pole
    Public P(7, 5, 3) As Integer
    Public Sub DrawPole()
        For x As Integer = 0 To 7
            For y As Integer = 0 To 5
                '------------меняет первая координата
                'вторая координата меняеться от 0 до 5 ВСЕГДА
                spriteBatch.Draw(ResursGame.PoleT, New Vector2(x * 80, y * 80), New Rectangle(0, 0, 80, 80), Color.White)

                If P(x, y, 0) = 100 Then
                    ' Code 100 draws a connecting piece toward each side whose neighbour Doroga
                    ' accepts. The pieces come from sprite row 0 at x 80, 160, 240 and 320, for
                    ' up, right, down and left. Example: at cell (0, 0) the up and left neighbours
                    ' are off the board, so those two pieces always appear.
                    If Doroga(x, y - 1) = True Then spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(80, 0, 80, 80), Color.White)
                    If Doroga(x + 1, y) = True Then spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(160, 0, 80, 80), Color.White)
                    If Doroga(x, y + 1) = True Then spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(240, 0, 80, 80), Color.White)
                    If Doroga(x - 1, y) = True Then spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(320, 0, 80, 80), Color.White)
                End If
                ' Codes 101 to 107 each take one tile from sprite row 80, at x = (code - 101) ×
                ' 80. For example, 104 uses x 240.
                If P(x, y, 0) = 101 Then
                    spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(0, 80, 80, 80), Color.White)
                End If
                If P(x, y, 0) = 102 Then
                    spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(80, 80, 80, 80), Color.White)
                End If
                If P(x, y, 0) = 103 Then
                    spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(160, 80, 80, 80), Color.White)
                End If
                If P(x, y, 0) = 104 Then
                    spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(240, 80, 80, 80), Color.White)
                End If
                If P(x, y, 0) = 105 Then
                    spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(320, 80, 80, 80), Color.White)
                End If
                If P(x, y, 0) = 106 Then
                    spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(400, 80, 80, 80), Color.White)
                End If
                If P(x, y, 0) = 107 Then
                    spriteBatch.Draw(PoleT, New Vector2(x * 80, y * 80), New Rectangle(480, 80, 80, 80), Color.White)
                End If
            Next y
        Next x

        For x As Integer = 0 To 7
            For y As Integer = 0 To 5
                '------------СТЕНы

                If P(x, y, 0) = 200 Then
                    ' Walls get a separate pass after all ground tiles. Their 102×109 source is
                    ' shifted 8 left and 10 up, so it spills over neighbouring cells, and those
                    ' cells' ground would otherwise cover it.
                    spriteBatch.Draw(PoleT, New Vector2(x * 80 - 8, y * 80 - 10), New Rectangle(73, 231, 102, 109), Color.White)
                End If
            Next y
        Next x


        ' Every cell gets the same tile at alpha 72, and this happens before the units are drawn,
        ' so units appear on top of the wash.
        For x As Integer = 0 To 7
            For y As Integer = 0 To 5
                '------------ТУМАН 
                spriteBatch.Draw(ResursGame.PoleT, New Vector2(x * 80, y * 80), New Rectangle(720, 0, 80, 80), Color.FromNonPremultiplied(255, 255, 255, 72))


            Next y
        Next x


        '-----------------------------
        For x As Integer = 0 To 7
            For y As Integer = 0 To 5
                If P(x, y, 1) > -1 Then
                    With A(P(x, y, 1))
                        ' Each DrawPole call copies a unit's X and Y from the cell that holds its
                        ' index, just before DrawA. So moving a unit means moving its index in P.
                        .X = x
                        .Y = y
                        .DrawA()
                    End With
                End If
            Next y
        Next x
    End Sub

    Private Function Doroga(ByVal x As Integer, ByVal y As Integer) As Boolean


        ' Off-board neighbours count as road, and so do codes 100 to 120. The bounds check must
        ' come first, because reading P with an index out of bounds would throw.
        If x < 0 Or x > 7 Or y < 0 Or y > 5 Then Return True

        If P(x, y, 0) > 99 And P(x, y, 0) < 121 Then
            Return True
        End If
        Return False
    End Function
    Public Sub PoleZero()
        ' Clears the selected cell to -1 before clearing the board. Only A(0) to A(79) are reset,
        ' and their X and Y are left unchanged; DrawPole overwrites those for any placed unit.
        ResursGame.xK = -1
        ResursGame.yK = -1

        SnytVidelenie()
        Dim x As Integer
        Dim y As Integer

        For x = 0 To 7
            For y = 0 To 5
                P(x, y, 0) = 0
                P(x, y, 1) = -1

            Next y
        Next x
        For x = 0 To 79
            With ResursGame.A(x)
                .Pausa = 0
                .Oborona = False
                .Hod = False
                .An = False
                .Tip = -1
            End With
        Next
    End Sub
    Public Sub Unit(ByVal xMesta As Integer, ByVal yMesta As Integer, ByVal tipUnita As Integer, ByVal index As Integer)

        ' Oborona is set for types 1, 2 and 3 only, while Hod is cleared for every type. The
        ' unit's previous cell in P is not cleared, so placing the same index twice leaves it
        ' referenced from both cells.
        ResursGame.A(index).Tip = tipUnita
        If tipUnita > 0 And tipUnita < 4 Then
            ResursGame.A(index).Oborona = True
        Else
            ResursGame.A(index).Oborona = False
        End If

        ResursGame.A(index).Hod = False

        P(xMesta, yMesta, 1) = index

    End Sub
End Module
