''' <summary>
''' Lays out the starting units for one of eighteen numbered maps. Map reads MapN, calls the
''' matching City routine, then places units one at a time through Unit. Unit records the unit's
''' type in A and writes its A index into layer 1 of the P grid. Unit only writes, so units from an
''' earlier layout stay on the board unless P and A are cleared first; PoleZero does this by setting
''' every P unit cell and every Tip to -1. Each case fills one group of A indices from 20 upward and
''' a second group from 0 upward.
''' </summary>
Module Maps
    ''' <summary>
    ''' Selects the layout. The default 0, and any value outside 1 to 18, matches no case, so Map
    ''' then places no city and no units.
    ''' </summary>
    Public MapN As Integer = 0
    ''' <summary>
    ''' Calls within a case run in order. A later Unit call on a cell that is already occupied
    ''' replaces the index stored there. The earlier unit keeps its Tip, but no cell points to it
    ''' any more.
    ''' </summary>
    Public Sub Map()
        Select Case MapN
            Case 1
                ' Every case calls its City routine before any Unit call. Unit writes only layer 1
                ' of P, never layer 0.
                City1()
                ' Every case gives index 20 type 6; here that unit stands at column 5, row 4. The
                ' arguments are column (0 to 7), row (0 to 5), type and A index. A column or row
                ' outside those bounds makes the write to P throw.
                Unit(5, 4, 6, 20)
                Unit(4, 4, 0, 21)
                Unit(4, 3, 0, 22)
                Unit(4, 5, 0, 23)
                Unit(5, 3, 0, 24)

                ' The second group begins at index 0. Indices between the two groups that a case
                ' does not use keep whatever Tip they already had, which is -1 after PoleZero.
                Unit(0, 4, 0, 0)
                Unit(0, 3, 0, 1)
                Unit(1, 4, 0, 2)
                Unit(1, 5, 0, 3)
            Case 2
                City2()
                Unit(5, 2, 6, 20)
                Unit(5, 1, 4, 21)
                Unit(5, 3, 0, 22)
                Unit(4, 2, 0, 23)
                Unit(4, 3, 0, 24)
                Unit(0, 3, 0, 0)
                Unit(1, 3, 0, 1)
                ' Worked example: type 1 falls in the 1 to 3 range. So A(2).Tip becomes 1,
                ' A(2).Oborona becomes True, A(2).Hod becomes False, and P(1, 2, 1) becomes 2.
                Unit(1, 2, 1, 2)
                Unit(2, 2, 1, 3)
                Unit(0, 2, 0, 4)
            Case 3
                City3()
                Unit(5, 3, 6, 20)

                Unit(5, 2, 4, 21)
                Unit(5, 1, 1, 22)
                Unit(5, 4, 0, 23)
                Unit(6, 3, 4, 24)
                Unit(4, 3, 1, 25)
                Unit(4, 2, 1, 26)


                Unit(0, 2, 4, 0)
                Unit(0, 4, 0, 1)
                Unit(0, 3, 1, 2)
                Unit(0, 0, 0, 3)
                Unit(1, 2, 1, 4)
                Unit(1, 3, 1, 5)
                Unit(1, 4, 0, 6)


            Case 4
                City4()
                Unit(6, 4, 6, 20)

                Unit(7, 4, 0, 21)
                Unit(7, 5, 5, 22)
                Unit(6, 3, 1, 23)
                Unit(5, 3, 0, 24)
                Unit(7, 3, 1, 25)

                Unit(0, 0, 0, 0)
                Unit(1, 0, 0, 1)
                Unit(2, 0, 0, 2)
                Unit(0, 1, 1, 3)
                Unit(1, 1, 1, 4)
                Unit(2, 1, 1, 5)
                Unit(3, 0, 4, 6)
            Case 5
                City5()
                Unit(6, 2, 6, 20)
                Unit(7, 1, 5, 21)
                Unit(5, 2, 4, 22)
                Unit(5, 1, 1, 23)
                Unit(6, 3, 0, 24)
                Unit(5, 3, 0, 25)
                Unit(6, 4, 1, 26)
                Unit(0, 3, 0, 0)
                Unit(1, 3, 0, 1)
                Unit(2, 3, 0, 2)
                Unit(0, 4, 5, 3)
                Unit(1, 4, 1, 4)
                Unit(2, 4, 1, 5)
            Case 6
                City6()
                Unit(6, 1, 6, 20)
                Unit(7, 2, 5, 21)
                Unit(6, 2, 5, 22)
                Unit(5, 1, 4, 23)
                Unit(5, 2, 0, 24)
                Unit(0, 3, 0, 0)
                Unit(1, 3, 0, 1)
                Unit(2, 3, 0, 2)
                Unit(0, 2, 2, 3)
                Unit(1, 2, 2, 4)
                Unit(2, 2, 2, 5)
            Case 7
                City7()
                Unit(5, 2, 6, 20)
                Unit(7, 3, 5, 21)
                Unit(4, 2, 2, 22)
                Unit(4, 3, 2, 23)
                Unit(4, 1, 0, 24)
                Unit(5, 4, 0, 25)
                Unit(0, 4, 0, 0)
                Unit(0, 3, 5, 1)
                Unit(0, 2, 2, 2)
                Unit(0, 1, 2, 3)
                Unit(0, 5, 0, 4)
            Case 8
                City8()
                Unit(5, 1, 6, 20)
                ' A second type 6 unit is placed at index 21, as cases 10 and 15 also do. Nothing
                ' here limits type 6 to one unit per map.
                Unit(5, 4, 6, 21)
                Unit(3, 0, 2, 22)
                Unit(4, 0, 2, 23)
                Unit(5, 5, 0, 24)
                Unit(1, 0, 0, 25)
                Unit(6, 3, 2, 26)
                Unit(6, 2, 2, 27)
                Unit(0, 4, 5, 0)
                Unit(1, 4, 0, 1)
                Unit(0, 3, 0, 2)
                Unit(1, 3, 2, 3)
            Case 9
                City9()
                Unit(7, 5, 6, 20)
                Unit(7, 3, 5, 21)
                Unit(4, 4, 4, 22)
                Unit(3, 5, 0, 23)
                Unit(5, 3, 2, 24)
                Unit(4, 3, 1, 25)
                Unit(6, 3, 2, 26)
                Unit(0, 2, 0, 0)
                Unit(1, 2, 0, 1)
                Unit(0, 1, 3, 2)
                Unit(1, 1, 1, 3)
                Unit(0, 0, 2, 4)
                Unit(1, 0, 2, 5)
            Case 10
                City10()
                Unit(5, 1, 6, 20)
                Unit(5, 3, 6, 21)
                Unit(4, 4, 0, 22)
                Unit(7, 3, 5, 23)
                Unit(5, 0, 5, 24)
                Unit(5, 2, 4, 25)
                Unit(0, 5, 0, 0)
                Unit(1, 5, 2, 1)
                Unit(2, 5, 2, 2)
                Unit(2, 4, 3, 3)
                Unit(0, 0, 1, 4)
                Unit(0, 1, 1, 5)
                Unit(0, 2, 0, 6)
                Unit(0, 4, 0, 7)
            Case 11
                City11()
                Unit(7, 4, 6, 20)
                Unit(7, 5, 5, 21)
                Unit(6, 0, 5, 22)
                Unit(6, 2, 3, 23)
                Unit(5, 2, 2, 24)
                Unit(6, 4, 1, 25)
                Unit(6, 5, 0, 26)
                Unit(6, 3, 0, 27)
                ' Indices need not be placed in ascending order; here index 1 is placed before
                ' index 0. This does no harm, because each call writes only its own A entry and
                ' one cell.
                Unit(0, 5, 0, 1)
                Unit(0, 2, 5, 0)
                Unit(1, 2, 3, 2)
                Unit(1, 3, 2, 3)
                Unit(1, 1, 1, 4)
            Case 12
                City12()
                Unit(4, 1, 6, 20)
                Unit(7, 1, 5, 21)
                Unit(3, 1, 0, 22)
                Unit(4, 2, 4, 23)
                Unit(3, 0, 1, 24)
                Unit(3, 2, 2, 25)

                Unit(0, 5, 0, 0)
                Unit(0, 3, 3, 1)
                ' The index 2 unit stands at column 5, row 5, far from indices 0 and 1 at column
                ' 0. Nothing here ties an index group to a region of the board.
                Unit(5, 5, 3, 2)
            Case 13
                City13()
                Unit(6, 0, 6, 20)
                Unit(5, 0, 3, 21)
                Unit(7, 1, 5, 22)
                Unit(7, 0, 0, 23)
                Unit(7, 4, 1, 24)

                Unit(0, 5, 0, 0)
                Unit(0, 4, 5, 1)
                Unit(1, 4, 2, 2)
                Unit(2, 4, 2, 3)
                Unit(3, 4, 1, 4)
                Unit(1, 5, 0, 5)
            Case 14
                City14()
                Unit(7, 0, 6, 20)
                Unit(6, 3, 4, 21)
                Unit(5, 4, 2, 22)
                Unit(7, 2, 1, 23)
                Unit(6, 5, 0, 24)
                Unit(5, 1, 3, 25)
                Unit(5, 0, 1, 26)
                Unit(5, 2, 3, 27)
                Unit(0, 0, 0, 0)
                Unit(1, 1, 1, 2)
                Unit(0, 2, 4, 1)
                Unit(1, 3, 2, 3)
                Unit(0, 4, 0, 4)
                Unit(1, 5, 3, 5)
            Case 15
                City15()
                Unit(5, 2, 6, 20)
                Unit(7, 0, 6, 21)
                Unit(7, 3, 5, 22)

                Unit(7, 1, 3, 23)
                Unit(0, 0, 0, 0)
                Unit(0, 1, 0, 1)
                Unit(0, 4, 0, 4)
                Unit(0, 3, 2, 2)
                Unit(1, 3, 2, 3)
            Case 16
                City16()
                Unit(5, 1, 6, 20)
                Unit(5, 3, 0, 21)
                Unit(7, 4, 5, 22)
                Unit(5, 0, 3, 23)
                Unit(5, 2, 2, 24)
                Unit(6, 1, 4, 25)
                Unit(0, 5, 0, 0)
                Unit(1, 3, 1, 1)
                Unit(0, 3, 0, 2)
                Unit(0, 4, 3, 3)
                Unit(1, 4, 3, 4)
                Unit(2, 4, 2, 5)
            Case 17
                City17()
                ' In cases 17 and 18 the group numbered from 20 fills the top rows and the group
                ' numbered from 0 fills the bottom rows. Earlier cases split the two groups by
                ' column instead.
                Unit(3, 0, 6, 20)
                Unit(5, 0, 5, 21)
                Unit(6, 1, 1, 22)
                Unit(4, 1, 1, 23)
                Unit(2, 1, 2, 24)
                Unit(0, 1, 2, 25)
                Unit(3, 1, 0, 26)

                Unit(1, 0, 3, 27)
                Unit(7, 5, 0, 0)
                Unit(6, 5, 0, 1)
                Unit(4, 5, 3, 2)
                Unit(5, 4, 2, 3)
                Unit(2, 4, 4, 4)

            Case 18
                City18()
                Unit(2, 1, 6, 20)
                Unit(2, 0, 5, 21)
                Unit(5, 0, 5, 22)
                Unit(1, 1, 0, 23)
                Unit(6, 0, 0, 24)
                Unit(3, 1, 4, 25)
                Unit(5, 1, 2, 26)
                Unit(4, 1, 1, 27)
                ' No index Map uses goes above 27, so all of them fall within the 80 A entries
                ' that PoleZero resets.
                Unit(3, 5, 0, 0)
                Unit(4, 5, 0, 1)
                Unit(2, 5, 3, 2)
                Unit(5, 5, 3, 3)
                Unit(7, 5, 2, 4)
                Unit(6, 5, 2, 5)
        End Select
    End Sub
End Module
