''' <summary>
''' Drives battles on the one game that the Game collection shares. A test lays out a level with Map
''' or chosen units with GameFixture.Battle, then clicks window points and checks Scene, P, A and
''' Level. Game state carries over between tests, so a test first sets what it relies on. ClickCell
''' presses the middle of an 80-pixel cell, so cell (3, 2) is pressed at (280, 200).
''' </summary>
<Collection("Game")>
Public Class BattleTests
    Private ReadOnly G As GameFixture

    Public Sub New(fixture As GameFixture)
        G = fixture
    End Sub

    <Fact>
    Public Sub ASelectedUnitMovesToAMarkedCell()
        PoleZero()
        MapN = 1
        Map()
        Scene = 7
        ' Selecting the unit at (0, 3) puts mark 1 on its neighbour (1, 3), the cell clicked next.
        G.ClickCell(0, 3)
        Assert.Equal(1, P(1, 3, 2))
        G.ClickCell(1, 3)
        Assert.Equal(8, Scene)
        Assert.Equal((1, -1), (P(1, 3, 1), P(0, 3, 1)))
        Assert.Equal(2, A(1).Pausa)
        G.FinishTurn()
        Assert.Equal(7, Scene)
    End Sub

    <Fact>
    Public Sub ThePanelShowsTheHoveredCellAndUnit()
        GameFixture.Battle({3, 2, 4, 21})
        P(3, 2, 0) = 200
        P(5, 2, 0) = 100
        ' (280, 200) is cell (3, 2), with ground 200 and unit 21 of type 4. (440, 200) is cell (5,
        ' 2), with ground 100 and no unit, so RodV reads -1 there.
        G.Hover(280, 200)
        Assert.Equal((1, 4, 1), (Lm, RodV, Strana))
        G.Hover(440, 200)
        Assert.Equal((2, -1), (Lm, RodV))
    End Sub

    <Fact>
    Public Sub TheEndTurnButtonHandsTheTurnToTheEnemy()
        GameFixture.Battle({2, 2, 0, 0})
        A(0).Pausa = 2
        G.Click(700, 430)
        ' There is no FinishTurn here: within the click's own frames Pausa falls from 2 to 1 and
        ' HodVraga is already false again.
        Assert.Equal(1, A(0).Pausa)
        Assert.False(HodVraga)
    End Sub

    <Fact>
    Public Sub HelpOpensAndReturnsToTheBattle()
        GameFixture.Battle()
        G.Click(700, 270)
        Assert.Equal(4, Scene)
        G.Click(400, 440)
        Assert.Equal(7, Scene)
    End Sub

    <Fact>
    Public Sub SurrenderAsksThenGoesOnOrLeavesForTheMap()
        GameFixture.Battle()
        G.Click(790, 30)
        Assert.Equal(10, Scene)
        G.Click(400, 220) ' continue
        Assert.Equal(7, Scene)
        G.Click(790, 30)
        G.Click(400, 300) ' leave
        Assert.Equal(5, Scene)
    End Sub

    <Fact>
    Public Sub TakingTheHeadquartersWinsAndUnlocksTheNextLevel()
        ' Level 2 is the highest open level here, so winning map 2 raises it to 3 and saves that
        ' as L=3.
        Level = 2
        MapN = 2
        GameFixture.Battle({6, 0, 0, 0})
        G.ClickCell(6, 0)
        G.ClickCell(7, 0)
        G.FinishTurn()
        Assert.Equal(12, Scene)
        Assert.Equal(3, Level)
        Assert.Contains("L=3", IO.File.ReadAllLines(G.SettingsFile))
        G.Click(400, 220) ' next level
        Assert.Equal((7, 3), (Scene, MapN))
        Assert.Equal(20, P(5, 3, 1)) ' the headquarters of level 3
        ' With the headquarters gone, one frame ends the battle, so the press at (400, 300) lands
        ' on a result screen's map button.
        A(20).Tip = -1
        G.Frame()
        G.Click(400, 300) ' map
        Assert.Equal(5, Scene)
    End Sub

    <Fact>
    Public Sub LosingAllInfantryLosesAndRetryStartsTheLevelAgain()
        MapN = 1
        GameFixture.Battle()
        ' Unit 19 is the only infantry that Battle places, so removing it loses on the next frame.
        A(19).Tip = -1
        G.Frame()
        Assert.Equal(13, Scene)
        G.Click(400, 220) ' retry
        Assert.Equal(7, Scene)
        Assert.Equal((20, 0), (P(5, 4, 1), P(0, 4, 1))) ' level 1 laid out anew
        For i = 0 To 3
            A(i).Tip = -1
        Next
        G.Frame()
        G.Click(400, 300) ' map
        Assert.Equal(5, Scene)
    End Sub

    ' The rules under the battle

    ''' <summary>
    ''' Draws a frame with the unit at (3, 2) selected and returns the marks on the cells, each {x, y}.
    ''' </summary>
    Private Function Marks(ParamArray cells As Integer()()) As Integer()
        ' xK and yK choose the selected cell. The frame that follows sets the P(x, y, 2) values
        ' returned.
        xK = 3
        yK = 2
        G.Frame()
        Return cells.Select(Function(c) P(c(0), c(1), 2)).ToArray()
    End Function

    ''' <summary>
    ''' Move marks on the left, right, upper and lower neighbours: a wall, a road, open ground and
    ''' a unit of its own side.
    ''' </summary>
    Private Function MoveMarks(tip As Integer, Optional pausa As Integer = 0) As Integer()
        GameFixture.Battle({3, 2, tip, 0}, {3, 3, 0, 1})
        P(2, 2, 0) = 200
        P(4, 2, 0) = 100
        A(0).Pausa = pausa
        Return Marks({2, 2}, {4, 2}, {3, 1}, {3, 3})
    End Function

    <Fact>
    Public Sub MoveMarksFollowTheUnitType()
        ' 0 marks a reachable cell and -1 none. Type 0 may enter wall, road and open ground, type
        ' 1 all but the wall, and type 5 only the road. None enters its own side's cell, and with
        ' Pausa 1 nothing is marked.
        Assert.Equal({0, 0, 0, -1}, MoveMarks(0))
        Assert.Equal({-1, 0, 0, -1}, MoveMarks(1))
        Assert.Equal({-1, 0, -1, -1}, MoveMarks(5))
        Assert.Equal({-1, -1, -1, -1}, MoveMarks(0, pausa:=1))
    End Sub

    ''' <summary>
    ''' Assault marks on an enemy at (4, 2), a defended enemy at (2, 2) and a headquarters at (3, 1).
    ''' </summary>
    Private Function AssaultMarks(tip As Integer) As Integer()
        GameFixture.Battle({3, 2, tip, 0}, {4, 2, 0, 21}, {2, 2, 1, 22}, {3, 1, 6, 23})
        Return Marks({4, 2}, {2, 2}, {3, 1})
    End Function

    <Fact>
    Public Sub AssaultsSkipDefendedUnitsAndOnlyInfantryTakesHeadquarters()
        ' Infantry marks the open enemy and the headquarters, type 1 only the enemy, and neither
        ' marks the defended unit at (2, 2).
        Assert.Equal({0, -1, 0}, AssaultMarks(0))
        Assert.Equal({0, -1, -1}, AssaultMarks(1))
    End Sub

    ''' <summary>
    ''' Shell marks of unit 5 on enemies one, two and three cells away.
    ''' </summary>
    Private Function ShellMarks(tip As Integer) As Integer()
        GameFixture.Battle({3, 2, tip, 5}, {4, 3, 0, 21}, {5, 4, 1, 22}, {6, 5, 0, 23})
        Return Marks({4, 3}, {5, 4}, {6, 5})
    End Function

    <Fact>
    Public Sub ShellsReachOneTwoOrThreeCellsByType()
        ' 105 marks a cell in shelling range: type 2 reaches one diagonal cell, type 3 two and
        ' type 5 all three.
        Assert.Equal({105, -1, -1}, ShellMarks(2))
        Assert.Equal({105, 105, -1}, ShellMarks(3))
        Assert.Equal({105, 105, 105}, ShellMarks(5))
    End Sub

    <Fact>
    Public Sub AnAssaultTakesTheCellAndAShotRemovesOrStripsTheDefence()
        GameFixture.Battle({3, 2, 0, 0}, {4, 2, 0, 21}, {6, 4, 3, 1}, {6, 2, 0, 23}, {5, 5, 3, 2}, {7, 5, 1, 22})
        For i = 21 To 23
            A(i).Pausa = 9 ' the enemy only stands
        Next
        G.ClickCell(3, 2)
        G.ClickCell(4, 2)
        ' The assault moves unit 0 into the enemy's cell, empties its own and sets Pausa 3.
        Assert.Equal((0, -1, 3), (P(4, 2, 1), P(3, 2, 1), A(0).Pausa))
        G.FinishTurn()
        G.ClickCell(6, 4)
        G.ClickCell(6, 2)
        Assert.Equal((-1, 2), (P(6, 2, 1), A(1).Pausa))
        G.FinishTurn()
        G.ClickCell(5, 5)
        G.ClickCell(7, 5)
        ' Unit 22 is type 1, so the shot leaves it in place and only clears Oborona.
        Assert.Equal(22, P(7, 5, 1))
        Assert.False(A(22).Oborona)
    End Sub

    <Fact>
    Public Sub WinningAnEarlierLevelUnlocksNothingAndTheLastLeadsToTheMap()
        ' Map 18 is the last level, and Level 5 differs from it, so the win raises nothing and
        ' next level leads back to the map.
        Level = 5
        MapN = 18
        GameFixture.Battle()
        A(20).Tip = -1
        A(19).Tip = -1 ' lost as well: the win is taken first
        G.Frame()
        Assert.Equal(12, Scene)
        Assert.Equal(5, Level)
        G.Click(400, 220) ' next level
        Assert.Equal((5, 18), (Scene, MapN))
    End Sub

    <Fact>
    Public Sub EveryLevelLaysOutTerrainHeadquartersAndInfantry()
        For n = 1 To 18
            PoleZero()
            MapN = n
            Map()
            Dim cells = (From x In Enumerable.Range(0, 8) From y In Enumerable.Range(0, 6) Select (Ground:=P(x, y, 0), Unit:=P(x, y, 1))).ToList()
            Assert.Contains(cells, Function(c) c.Ground <> 0)
            Assert.Equal(6, A(20).Tip)
            Assert.Contains(cells, Function(c) c.Unit = 20)
            Assert.Contains(cells, Function(c) c.Unit > -1 AndAlso c.Unit < 20 AndAlso A(c.Unit).Tip = 0)
        Next
    End Sub
End Class
