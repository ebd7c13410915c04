''' <summary>
''' The rules the jobs rest on: angles, distances, overlap, the projectile and explosion pools
''' and the AI's choice of target.
''' </summary>
<Collection("Game")>
Public Class RuleTests
    <Fact>
    Public Sub AnglesRunClockwiseFromUpAndTurnTheShortWay()
        ' Angles are in radians. 0 points up (negative Y) and the angle grows clockwise: right is
        ' π/2, down π and left 3π/2.
        Assert.Equal(0, GetAngleTo(0, 0, 0, -10), 3)
        Assert.Equal(Math.PI / 2, GetAngleTo(0, 0, 10, 0), 3)
        Assert.Equal(Math.PI, GetAngleTo(0, 0, 0, 10), 3)
        Assert.Equal(3 * Math.PI / 2, GetAngleTo(0, 0, -10, 0), 3)
        ' The difference takes the short way across 0. From 0.1 to 6.2 it is −(0.1 + 2π − 6.2),
        ' about −0.183, not +6.1.
        Assert.Equal(-0.183, GetAngleDifference(0.1, 6.2), 3)
        Assert.Equal(0.183, GetAngleDifference(6.2, 0.1), 3)
    End Sub

    <Fact>
    Public Sub DistancesAndOverlap()
        Assert.Equal(5, QuickDistance(0, 0, 5, 0))
        ' QuickDistance is not the true distance: (0,0) to (3,4) gives 4.5625 instead of 5, though
        ' along one axis it is exact.
        Assert.Equal(4.5625, QuickDistance(0, 0, 3, 4), 4)
        Assert.Equal(5, Real2DDistance(0, 0, 3, 4))
        ' Rectangles that touch at x = 10 count as overlapping, and a one-pixel gap does not.
        Assert.True(CheckOverlap(0, 0, 10, 10, 10, 0, 10, 10))
        Assert.False(CheckOverlap(0, 0, 10, 10, 11, 0, 10, 10))
        Assert.False(CheckOverlap(0, 0, 10, 10, 0, 11, 10, 10))
    End Sub

    <Fact>
    Public Sub ProjectilePoolDropsShotsWhenFullAndReusesFinishedSlots()
        ClearPools()
        Map.NewMap(60, 220)
        Dim Shooter As New CTarget(New CShip(BaseShips(0)))
        ' ClearPools sizes the pool to 67 slots, 0 to 66. The 68th shot gets Nothing, and
        ' detonating slot 10 frees a slot.
        For I As Integer = 0 To 66
            Assert.NotNull(Shoot(New CProjectile(BaseWeapons(0), Shooter, 100, 100, 0, Nothing, False)))
        Next
        Assert.Null(Shoot(New CProjectile(BaseWeapons(0), Shooter, 100, 100, 0, Nothing, False)))
        Projectiles(10).Detonate()
        Assert.NotNull(Shoot(New CProjectile(BaseWeapons(0), Shooter, 100, 100, 0, Nothing, False)))
    End Sub

    <Fact>
    Public Sub ExplosionPoolHoldsFiftyAndFreesFinishedOnes()
        ClearPools()
        ' The pool holds 50 explosions, 0 to 49. One Tick finishes explosion 3, so its slot can be
        ' used again.
        For I As Integer = 0 To 49
            Assert.True(Explode(BaseExplosions(0), 10, 10))
        Next
        Assert.False(Explode(BaseExplosions(0), 10, 10))
        Explosions(3).Tick()
        Assert.True(Explode(BaseExplosions(0), 10, 10))
    End Sub

    <Fact>
    Public Sub HunterTakesTheFirstEnemyInRangeInShipsOrder()
        Map.NewMap(60, 220)
        Dim Hunter As New CShip(BaseShips(0))
        ' Ship 0 shares the hunter's team. The others are 2000, 800 and 50 pixels away. Ship 2 is
        ' picked over the nearer ship 3, so order in Ships decides, and ship 1 must lie out of
        ' range.
        Hunter.Team = "Lithos" : Hunter.PositionX = 1000 : Hunter.PositionY = 1000
        ReDim Ships(3)
        For I As Integer = 0 To 3
            Ships(I) = New CShip(BaseShips(0))
            Ships(I).Team = If(I = 0, "Lithos", "MegaCorp")
            Ships(I).PositionX = 1000 + {100, 2000, 800, 50}(I)
            Ships(I).PositionY = 1000
        Next
        Assert.True(Hunter.AI_AquireTarget())
        Assert.Same(Ships(2), Hunter.GetTarget.GetShip)
        Ships(2).ReceiveDamage(1000)
        Assert.True(Hunter.AI_AquireTarget())
        Assert.Same(Ships(3), Hunter.GetTarget.GetShip)
    End Sub
End Class
