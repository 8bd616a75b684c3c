Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

''' <summary>
''' Level select map. NAU is the hovered cell and Level is the highest unlocked level.
''' </summary>
Module KartaUr

    Public NAU As Integer
    ''' <summary>
    ''' Starting at 1 leaves only the first level open.
    ''' </summary>
    Public Level As Integer = 1

    Sub KartUrDraw()
        Dim ii As Integer = 0 'номер клетки на карте
        Dim pos As New Vector2
        Dim sOff As Single = 0

        ' Three rows of six cells give levels 1-18, numbered row by row. Cell 8 (row 1, col 1)
        ' sits at X 142, Y 190.
        For row = 0 To 2
            For col = 0 To 5

                pos.X = 9 + col * 133
                pos.Y = 78 + row * 112
                ii = ii + 1

                ' Hit testing happens here while drawing, so NAU is set only while the cursor is
                ' over a cell; DrawGame clears it every frame before.
                If tM.X > pos.X And tM.X < pos.X + 118 And tM.Y > pos.Y And tM.Y < pos.Y + 108 Then

                    NAU = ii 'проверка клетки и присвоение номер

                End If

                ' Locked levels are drawn at alpha 127.
                If Level + 1 > ii Then

                    spriteBatch.Draw(PoleT, pos, New Rectangle(478, 000 + 238, 125, 112), Color.White)
                    ' Single-digit numbers are shifted 6 pixels further right than two-digit ones.
                    If ii > 9 Then
                        sOff = 1
                    Else
                        sOff = 7
                    End If
                    spriteBatch.DrawString(sFs, ii.ToString, New Vector2(pos.X + 81 + sOff, pos.Y + 66), Color.White)
                Else

                    spriteBatch.Draw(PoleT, pos, New Rectangle(478, 000 + 238, 125, 112), New Color(255, 255, 255, 127))

                    If ii > 9 Then
                        sOff = 1
                    Else
                        sOff = 7
                    End If
                    spriteBatch.DrawString(sFs, ii.ToString, New Vector2(pos.X + 81 + sOff, pos.Y + 66), New Color(255, 255, 255, 127))

                End If


            Next
        Next

    End Sub

End Module
