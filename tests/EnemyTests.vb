''' <summary>
''' Checks the enemy turn that PeredanHod hands over. Tests place units with GameFixture.Battle,
''' call PeredanHod, run FinishTurn where moves follow, and then read P and A.
''' </summary>
<Collection("Game")>
Public Class EnemyTests
    Private ReadOnly G As GameFixture

    Public Sub New(fixture As GameFixture)
        G = fixture
    End Sub

    <Fact>
    Public Sub EachEnemyFactionPlaysItsBestAction()
        ' Infantry 21 can take a rocket launcher (2) or infantry (3); infantry 22 can take
        ' infantry 4, and so can unit 40 of the second faction.
        GameFixture.Battle({5, 1, 0, 21}, {5, 0, 5, 2}, {4, 1, 0, 3}, {6, 3, 0, 22}, {6, 4, 0, 4}, {7, 4, 0, 40})
        PeredanHod()
        G.FinishTurn()
        ' Unit 21 takes the rocket launcher at (5, 0) over the infantry at (4, 1), which stays.
        Assert.Equal((21, -1, 3), (P(5, 0, 1), A(2).Tip, P(4, 1, 1)))
        Assert.Equal(3, A(21).Pausa)
        Assert.Equal(22, P(6, 3, 1))
        Assert.Equal((40, -1), (P(6, 4, 1), A(4).Tip))
    End Sub

    <Fact>
    Public Sub TheEnemyTurnTicksCooldownsAndMarksDestroyedUnits()
        GameFixture.Battle({1, 1, 0, 0}, {1, 2, 0, 1}, {6, 3, 0, 21}, {6, 5, 0, 22})
        A(0).Pausa = 2
        A(1).Pausa = 2
        A(1).Hod = True ' acted this turn
        A(21).Pausa = 2
        P(6, 5, 1) = -1 ' unit 22 was taken
        PeredanHod()
        ' Units 0 and 21 tick down to 1, while unit 1, which acted, keeps 2.
        Assert.Equal({1, 2, 1}, {A(0).Pausa, A(1).Pausa, A(21).Pausa})
        Assert.False(A(1).Hod)
        Assert.Equal(-1, A(22).Tip)
    End Sub

    <Fact>
    Public Sub EnemyShotsStripTheDefenceBeforeTheyDestroy()
        GameFixture.Battle({5, 2, 3, 21}, {5, 3, 3, 40}, {4, 2, 1, 0})
        PeredanHod()
        G.FinishTurn()
        Assert.False(A(0).Oborona)
        ' Unit 0 is type 1: the shots clear Oborona and then remove it, while both shooters stay
        ' put.
        Assert.Equal((-1, -1), (P(4, 2, 1), A(0).Tip))
        Assert.Equal((21, 40), (P(5, 2, 1), P(5, 3, 1)))
    End Sub
End Class
