' Builds battle field layouts by writing cell codes into the shared array P, one layout per CityN
' sub. Every write uses third index 0, a first index from 0 to 7 and a second index from 0 to 5.
' The codes written are 100, 101 to 107, 200 and 0; the subs' own comments put 100 under start
' places, 101 to 107 under positions or heroes, and 200 under land edge or surroundings. No sub
' clears P, so cells a layout leaves alone keep their earlier value, and a later write replaces an
' earlier one. Several layouts call another first and then patch it, for example City5, City8 and
' City13, which all build on City1.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Module City


    Sub City1()

        ' The 100 cells form a full line along second index 4, a branch along first index 5 from 0
        ' to 3, and a spur at (6,1) and (7,1).
        P(0, 4, 0) = 100
        P(1, 4, 0) = 100
        P(2, 4, 0) = 100
        P(3, 4, 0) = 100
        P(4, 4, 0) = 100
        P(5, 4, 0) = 100
        P(6, 4, 0) = 100
        P(7, 4, 0) = 100

        P(5, 0, 0) = 100
        P(5, 1, 0) = 100
        P(5, 2, 0) = 100
        P(5, 3, 0) = 100

        P(6, 1, 0) = 100
        P(7, 1, 0) = 100

        ' Order matters here: these overwrite cells already set to 100, so (5,4), where the line
        ' meets the branch, ends as 103, and (5,1), where the spur leaves the branch, ends as 107.
        P(5, 4, 0) = 103
        P(5, 1, 0) = 107

        ' The 200 cells fill the corner from (0,0) to (2,2) except (2,1), (1,2) and (2,2).
        P(0, 0, 0) = 200
        P(1, 0, 0) = 200
        P(2, 0, 0) = 200

        P(0, 1, 0) = 200
        P(0, 2, 0) = 200
        P(1, 1, 0) = 200

    End Sub

    Sub City2()

        P(0, 2, 0) = 100
        P(1, 2, 0) = 100
        P(2, 2, 0) = 100
        P(3, 2, 0) = 100
        P(4, 2, 0) = 100
        P(5, 2, 0) = 100
        P(6, 2, 0) = 100
        P(7, 2, 0) = 100

        P(5, 0, 0) = 100
        P(5, 1, 0) = 100
        ' (5,2) is written three times, and only the last value, 103, survives, marking where the
        ' branch along first index 5 meets the line along second index 2.
        P(5, 2, 0) = 100
        P(5, 2, 0) = 103

        P(0, 0, 0) = 200
        P(1, 0, 0) = 200
        P(2, 0, 0) = 200
        P(3, 0, 0) = 200
        P(4, 0, 0) = 200

        P(0, 1, 0) = 200
        P(1, 1, 0) = 200
        P(2, 1, 0) = 200
        P(3, 1, 0) = 200

        ' The whole second-index-5 edge becomes 200, plus (7,4) just inside it.
        P(0, 5, 0) = 200
        P(1, 5, 0) = 200
        P(2, 5, 0) = 200
        P(3, 5, 0) = 200
        P(4, 5, 0) = 200
        P(5, 5, 0) = 200
        P(6, 5, 0) = 200
        P(7, 5, 0) = 200
        P(7, 4, 0) = 200

    End Sub

    Sub City3()

        P(4, 0, 0) = 100
        P(4, 1, 0) = 100
        P(4, 2, 0) = 100
        P(4, 3, 0) = 100
        P(4, 4, 0) = 100
        P(4, 5, 0) = 100

        ' This replaces the 100 just written at (4,3), where the column along first index 4
        ' crosses the line along second index 3.
        P(4, 3, 0) = 101
        P(5, 3, 0) = 100
        P(6, 3, 0) = 100
        P(7, 3, 0) = 100

        P(5, 2, 0) = 106
        P(5, 1, 0) = 100


        P(3, 3, 0) = 100
        P(2, 3, 0) = 100
        P(1, 3, 0) = 100
        P(0, 3, 0) = 100

        P(5, 4, 0) = 200
        P(6, 4, 0) = 200
        P(7, 4, 0) = 200

        P(5, 5, 0) = 200
        P(6, 5, 0) = 200
        P(7, 5, 0) = 200

        P(5, 0, 0) = 200
        P(6, 0, 0) = 200
        P(7, 0, 0) = 200

        P(6, 1, 0) = 200
        P(7, 1, 0) = 200

        P(6, 2, 0) = 200
        P(7, 2, 0) = 200

        P(0, 0, 0) = 200
        P(1, 0, 0) = 200
        P(2, 0, 0) = 200
        P(3, 0, 0) = 200

    End Sub

    Sub City4()

        P(0, 1, 0) = 100
        P(1, 1, 0) = 100
        P(2, 1, 0) = 100
        P(3, 1, 0) = 100

        P(3, 0, 0) = 100

        P(5, 5, 0) = 100
        P(5, 4, 0) = 100
        P(5, 3, 0) = 100
        P(6, 3, 0) = 100
        P(7, 3, 0) = 100

        P(6, 4, 0) = 106
        P(6, 5, 0) = 101
        P(7, 5, 0) = 102

        'край земли

        P(7, 4, 0) = 200

        P(0, 5, 0) = 200
        P(1, 5, 0) = 200
        P(2, 5, 0) = 200
        P(3, 5, 0) = 200
        P(4, 5, 0) = 200
        P(0, 4, 0) = 200
        P(1, 4, 0) = 200
        P(2, 4, 0) = 200
        P(3, 4, 0) = 200
        P(4, 2, 0) = 200
        P(7, 0, 0) = 200
        P(6, 0, 0) = 200
        P(5, 0, 0) = 200
        P(7, 1, 0) = 200

    End Sub

    Sub City5()

        City1()

        P(6, 2, 0) = 106
        P(6, 3, 0) = 106

        ' City1 left (5,1) at 107 and (5,2), (5,3) at 100, so after these two writes the branch
        ' along first index 5 holds 107 at 1, 2 and 3.
        P(5, 2, 0) = 107
        P(5, 3, 0) = 107

        P(7, 0, 0) = 200
        P(6, 0, 0) = 200

    End Sub

    Sub City6()

        City2()

        ' City2 writes neither cell, so these add cells without replacing any.
        P(6, 1, 0) = 106
        P(6, 0, 0) = 106

    End Sub

    Sub City7()

        City3()

        ' Each of these replaces a 100 from City3: (5,3) on the line along second index 3, and
        ' (4,2) and (4,1) on the column along first index 4.
        P(5, 3, 0) = 103


        P(4, 2, 0) = 107
        P(4, 1, 0) = 107

    End Sub


    Sub City8()

        City1()

        ' This adds a 200 line across the second-index-5 edge, where City1 wrote nothing.
        P(0, 5, 0) = 200
        P(1, 5, 0) = 200
        P(2, 5, 0) = 200
        P(3, 5, 0) = 200
        P(4, 5, 0) = 200
        P(5, 5, 0) = 200
        P(6, 5, 0) = 200
        P(7, 5, 0) = 200

    End Sub

    Sub City9()

        City4()

        ' These cells join City4's path, which ends at (3,1), to its 100 at (5,3), running through
        ' (4,1), (5,1) and (5,2).
        P(4, 1, 0) = 100

        P(5, 1, 0) = 100
        P(5, 2, 0) = 100

    End Sub

    Sub City10()

        'стартовые места
        P(2, 5, 0) = 100
        P(2, 4, 0) = 100
        P(2, 3, 0) = 100

        P(3, 3, 0) = 100
        P(4, 3, 0) = 100
        P(5, 3, 0) = 100
        P(6, 3, 0) = 100
        P(7, 3, 0) = 100

        P(5, 2, 0) = 100
        P(5, 1, 0) = 100
        P(5, 0, 0) = 100


        ' (2,3) is already 100 from the first group, so this write changes nothing.
        P(2, 3, 0) = 100
        P(1, 3, 0) = 100
        P(0, 3, 0) = 100

        P(2, 2, 0) = 100
        P(2, 1, 0) = 100

        P(3, 1, 0) = 100
        P(4, 1, 0) = 100

        'позиции
        P(2, 3, 0) = 105
        ' Together with the write to (2,3) just above, these replace 100 cells, so every position
        ' sits on the path.
        P(5, 3, 0) = 103
        P(5, 1, 0) = 106

        'окружение
        P(3, 2, 0) = 200
        P(4, 2, 0) = 200

        P(3, 4, 0) = 200
        P(4, 4, 0) = 200

        P(3, 5, 0) = 200
        P(4, 5, 0) = 200


    End Sub

    Sub City11()

        P(4, 0, 0) = 200
        P(4, 1, 0) = 200
        P(4, 2, 0) = 200
        P(4, 3, 0) = 200


        P(4, 4, 0) = 200
        P(4, 5, 0) = 200


        ' This line crosses the 200 column at (4,2), and because it is written later it wins
        ' there. The column along first index 4 ends as 200 everywhere except 100 at (4,2).
        P(0, 2, 0) = 100
        P(1, 2, 0) = 100
        P(2, 2, 0) = 100
        P(3, 2, 0) = 100
        P(4, 2, 0) = 100
        P(5, 2, 0) = 100
        P(6, 2, 0) = 100
        P(7, 2, 0) = 100

        P(6, 3, 0) = 100
        P(6, 4, 0) = 100
        P(6, 5, 0) = 100

        P(6, 0, 0) = 100
        P(6, 1, 0) = 100

        'позиции
        P(6, 2, 0) = 104

        ' (6,4) replaces the 100 set above, while (7,4) and (7,5) are new cells.
        P(6, 4, 0) = 107
        P(7, 4, 0) = 102
        P(7, 5, 0) = 103


    End Sub
    ''' <summary>
    ''' No cell is written twice in this sub, so its three groups could be written in any order.
    ''' </summary>
    Sub City12()

        'позиции
        P(4, 2, 0) = 105

        P(3, 2, 0) = 107
        P(3, 1, 0) = 107

        P(3, 3, 0) = 103
        P(4, 3, 0) = 103
        P(5, 3, 0) = 106

        P(4, 1, 0) = 102
        P(5, 1, 0) = 102
        P(5, 2, 0) = 106


        'старт
        P(2, 3, 0) = 100
        P(1, 3, 0) = 100
        P(0, 3, 0) = 100

        P(5, 4, 0) = 100
        P(5, 5, 0) = 100
        P(3, 0, 0) = 100
        P(6, 1, 0) = 100
        P(7, 1, 0) = 100

        'обложка
        P(3, 4, 0) = 200
        P(4, 4, 0) = 200

        P(2, 0, 0) = 200
        P(2, 1, 0) = 200
        P(2, 2, 0) = 200


    End Sub

    Sub City13()

        City8()

        ' The chain City13, City8, City1 gives City1's paths and corner and City8's 200 edge, and
        ' now adds a 200 line on second index 3 from 0 to 4. (5,3) keeps City1's 100.
        P(0, 3, 0) = 200
        P(1, 3, 0) = 200
        P(2, 3, 0) = 200
        P(3, 3, 0) = 200
        P(4, 3, 0) = 200

        P(7, 0, 0) = 200
        P(6, 0, 0) = 200

    End Sub

    ''' <summary>
    ''' Writes only 200 cells, nine in all, so on its own it places no 100 cell; City17 builds on
    ''' it.
    ''' </summary>
    Sub City14()

        P(2, 3, 0) = 200

        P(6, 1, 0) = 200

        P(7, 1, 0) = 200
        P(6, 0, 0) = 200

        P(5, 5, 0) = 200


        P(0, 0, 0) = 200
        P(3, 1, 0) = 200
        P(4, 3, 0) = 200
        P(1, 4, 0) = 200

    End Sub

    Sub City15()

        P(3, 1, 0) = 100
        P(3, 3, 0) = 100

        P(3, 2, 0) = 101 'hero_1
        P(5, 2, 0) = 106 'hero_2
        P(2, 2, 0) = 107 'hero_3


        P(4, 2, 0) = 100
        P(5, 3, 0) = 100
        P(6, 3, 0) = 100
        P(7, 3, 0) = 100

        P(2, 1, 0) = 100
        P(2, 0, 0) = 100
        P(0, 3, 0) = 100
        P(1, 3, 0) = 100
        P(2, 4, 0) = 100
        P(2, 5, 0) = 100

        P(5, 1, 0) = 100
        P(5, 0, 0) = 100

        P(6, 0, 0) = 200
        P(6, 1, 0) = 200
        P(6, 2, 0) = 200
        P(0, 4, 0) = 200
        P(0, 5, 0) = 200
        P(1, 4, 0) = 200
        P(1, 5, 0) = 200
        P(0, 0, 0) = 200
        P(0, 1, 0) = 200
        P(1, 0, 0) = 200
        P(1, 1, 0) = 200
        P(4, 3, 0) = 200
        P(2, 3, 0) = 104

        P(3, 4, 0) = 200
        P(4, 4, 0) = 200

    End Sub

    Sub City16()

        City13()

        ' Writes 0 over the 200 that City13 put at (1,3), opening one cell in that line.
        P(1, 3, 0) = 0


    End Sub

    Sub City17()

        City14()

        P(7, 0, 0) = 200
        ' (6,1) gets 0 in place of City14's 200. The 100 line along second index 2 that follows
        ' replaces nothing, since City14 wrote no cell at second index 2.
        P(6, 1, 0) = 0

        P(0, 2, 0) = 100
        P(1, 2, 0) = 100
        P(2, 2, 0) = 100
        P(3, 2, 0) = 100
        P(4, 2, 0) = 100
        P(5, 2, 0) = 100
        P(6, 2, 0) = 100
        P(7, 2, 0) = 100


        P(5, 0, 0) = 100
        P(5, 1, 0) = 100

    End Sub

    Sub City18()

        City15()

        ' Replaces the 100 that City15 wrote at (2,1), next to its 107 at (2,2).
        P(2, 1, 0) = 107

    End Sub

End Module
