''' <summary>
''' A projectile is fired by a CTarget and advanced once per frame by Tick until it hits something
''' or runs out of range. Tick may steer a missile toward its target, then moves in sub-steps,
''' calling HitShip for level shots or HitGround for downward shots. Either hit calls Detonate,
''' which records the hit point, zeroes the remaining range and spawns an explosion. A ray is kept
''' for one extra tick so Draw can show the beam from start to end, and IsDead tells the caller when
''' the object can be removed.
''' </summary>
Public Class CProjectile

    Private myShotBy As CTarget ' Ship, guard turret, or player
    Private myStartX As Single
    Private myStartY As Single
    Private myX As Single ' Current coordinates
    Private myY As Single
    Private myHit As Boolean ' True if there was a hit
    Private myHitX As Single ' Coordinates of the hit
    Private myHitY As Single
    ''' <summary>
    ''' Radians, clockwise from straight up, because Tick moves by x += sin and y -= cos; guided
    ''' missiles keep it within [0, 2π).
    ''' </summary>
    Private myAngle As Single ' Direction projectile is traveling in
    Private myRangeLeft As Integer ' Distance the projectile can still travel
    Private myTarget As CTarget ' Who is being targeted
    Private mySpeed As Single
    ''' <summary>
    ''' Ticks left for a finished ray to stay visible; Tick does nothing while it is positive, and
    ''' IsDead waits for it to reach zero.
    ''' </summary>
    Private myRayDrawing As Integer
    Private myAimingDown As Boolean
    Private myBaseWeapon As CBaseWeapon

    Sub New(ByRef BaseWeapon As CBaseWeapon, ByRef ShotBy As CTarget, ByVal X As Integer, ByVal Y As Integer, ByVal Angle As Single, ByRef Target As CTarget, ByVal AimingDown As Boolean)

        myBaseWeapon = BaseWeapon
        myShotBy = ShotBy
        myStartX = X
        myStartY = Y
        myX = X : myY = Y
        myAngle = Angle
        If myBaseWeapon.Inaccuracy > 0 Then
            ' Adds a uniform offset between -Inaccuracy and +Inaccuracy; with Inaccuracy 0.1 the
            ' shot leaves within 0.1 radians either side of the aim.
            myAngle += (Random.NextDouble * (myBaseWeapon.Inaccuracy * 2) - myBaseWeapon.Inaccuracy)
        End If
        mySpeed = myBaseWeapon.Speed
        If ShotBy.IsShip Then
            ' A shot from a ship starts with the weapon speed plus the ship's own speed.
            mySpeed += ShotBy.GetShip.Speed
        End If
        myRangeLeft = myBaseWeapon.Range
        myTarget = Target
        myAimingDown = AimingDown

    End Sub

    Sub Tick()

        Dim I As Integer
        Dim Steps As Integer, StepLength As Single
        Dim AngleDifference As Single

        If myRayDrawing > 0 Then
            myRayDrawing -= 1
            Return
        End If

        ' If missile guides
        If myBaseWeapon.WeaponType = WeaponTypes.Missile Then
            ' A missile steers only while its target is alive; otherwise it keeps its last
            ' heading.
            If mdlMain.Target_Dead(myTarget) = False Then
                ' Rotate it towards the target
                AngleDifference = mdlMain.GetAngleDifference(myAngle, mdlMain.GetAngleTo(myX, myY, myTarget.GetX, myTarget.GetY))
                ' Turns a fixed TurnSpeed per tick toward the side given by the sign of the
                ' difference, so a zero difference leaves the heading unchanged.
                If AngleDifference < 0 Then
                    myAngle -= myBaseWeapon.TurnSpeed
                ElseIf AngleDifference > 0 Then
                    myAngle += myBaseWeapon.TurnSpeed
                End If
                ' Wraps the heading back into [0, 2π) after turning past either end.
                If myAngle < 0 Then
                    myAngle = (System.Math.PI * 2) + myAngle
                End If
                If myAngle >= (System.Math.PI * 2) Then
                    myAngle -= (System.Math.PI * 2)
                End If
            End If
        End If

        ' Splits the move so each step is at most about two thirds of a cell, letting collisions
        ' be checked between steps; speed 64 with a CellSize of 32 gives 3 steps of about 21.3,
        ' and a slow shot still gets 1 step.
        Steps = Math.Max(mySpeed / CellSize * 1.5, 1)
        StepLength = mySpeed / Steps
        For I = 1 To Steps
            ' Move towards its direction
            myX += System.Math.Sin(myAngle) * StepLength
            myY -= System.Math.Cos(myAngle) * StepLength

            ' Detect if hitting the ship, or ground
            If Not myAimingDown Then
                If HitShip = True Then Exit For
            Else
                If HitGround() = True Then Exit For
            End If
        Next I

        ' Reduce its range left by its speed
        myRangeLeft -= mySpeed
        ' Range drops by the full speed even after an early exit, but a hit has already zeroed it;
        ' the speed increase takes effect next tick.
        mySpeed += myBaseWeapon.SpeedIncreaseRate

        ' Running out of range without a hit detonates the shot where it stopped.
        If myRangeLeft <= 0 Then
            ' A hit during the moves above has already detonated the projectile.
            If Not myHit Then Detonate()
            If myBaseWeapon.WeaponType = WeaponTypes.Ray Then
                ' Keeps the beam on screen one more tick, after a hit as well as on expiry.
                myRayDrawing = 1
            End If
        End If

    End Sub

    Function HitShip() As Boolean

        Dim I As Integer
        Dim Self As Boolean

        ' The Manhattan distance under 500 is a quick filter, so the exact rectangle test runs
        ' only for ships nearby.
        For I = 0 To UBound(Ships)
            If Ship_Dead(Ships(I)) = False Then
                ' If it's within a 500x500 area of the ship
                If (Math.Abs(myX - Ships(I).PositionX) + _
                  Math.Abs(myY - Ships(I).PositionY)) < 500 Then
                    ' Check if its collided with this ship
                    Self = True
                    ' The shooter's own ship is ignored until the shot has covered more than 32
                    ' units; with Range 600 and 580 left, 20 units have been covered, so it is
                    ' skipped.
                    If myShotBy.IsEqual(Ships(I)) And myBaseWeapon.Range - (myRangeLeft) <= 32 Then Self = False

                    If Self = True Then
                        ' Tests a square of side Size centred on the projectile against the ship's
                        ' collision rectangle.
                        If (CheckOverlap(myX - (myBaseWeapon.Size / 2), myY - (myBaseWeapon.Size / 2), _
                                      myBaseWeapon.Size, myBaseWeapon.Size, _
                                      Ships(I).CollisionLeft, Ships(I).CollisionTop, _
                                      Ships(I).CollisionWidth, Ships(I).CollisionHeight)) Then
                            ' Hit
                            Detonate()
                            If myBaseWeapon.HitSound.Length > 0 Then
                                Sound_Play(myBaseWeapon.HitSound)
                            End If
                            ' Damage is credited to the shooter, and returning on the first hit
                            ' means one shot damages at most one ship.
                            Ships(I).ReceiveDamage(myBaseWeapon.Damage, myShotBy)
                            Return True
                        End If
                    End If
                End If
            End If
        Next I

    End Function

    Function HitGround() As Boolean

        Dim CellX As Integer, CellY As Integer

        ' Detect which cell it's within
        CellX = Math.Floor(myX / CellSize)
        CellY = Math.Floor(myY / CellSize)
        ' Floor maps negative coordinates to negative cells, which InBounds rejects; off the map
        ' the shot keeps flying.
        If Map.InBounds(CellX, CellY) = False Then
            Return False
        End If

        ' If it's within a cell which has HP, then destroy it.
        If Map.Cells(CellX, CellY).GetHP > 0 Then
            ' Cells with zero HP are passed through; the first cell with HP stops the shot and
            ' takes the weapon's damage.
            Detonate()
            Map.Cells(CellX, CellY).ReceiveDamage(myBaseWeapon.Damage)
            Return True
        End If

    End Function

    Sub Detonate()

        Dim DamageRadius As Integer
        Dim CellX As Integer, CellY As Integer
        Dim I As Integer, J As Integer

        ' Zeroing the range makes Tick skip its own Detonate call and lets IsDead return true once
        ' any ray drawing ends.
        myRangeLeft = 0
        myHit = True
        myHitX = myX : myHitY = myY

        ' Make an explosion!

        Select Case myBaseWeapon.WeaponType
            ' The explosion appearance is picked from BaseExplosions by weapon family.
            Case WeaponTypes.Missile, WeaponTypes.Rocket
                Explode(BaseExplosions(1), myX, myY)
            Case WeaponTypes.Bullet
                Explode(BaseExplosions(0), myX, myY)
            Case WeaponTypes.Ray, WeaponTypes.Plasma, WeaponTypes.Pulse
                Explode(BaseExplosions(4), myX, myY)
        End Select

        ' Megabomb does special damage
        If myBaseWeapon.Name = "Megabomb" Then
            MegabombFlash = 255

            ' Damage ships
            DamageRadius = 12
            For I = 0 To UBound(Ships)
                If Ship_Dead(Ships(I)) = False Then
                    ' Ships count if their position lies strictly within 12 cells of the impact,
                    ' measured in pixels; this damage is not credited to a shooter.
                    If Real2DDistance(Ships(I).PositionX, Ships(I).PositionY, myX, myY) < (DamageRadius * CellSize) Then
                        Call Explode_Fire(Ships(I).PositionX, Ships(I).PositionY)
                        Ships(I).ReceiveDamage(myBaseWeapon.Damage)
                    End If
                End If
            Next I

            ' Damage buildings
            CellX = Math.Floor(myX / CellSize)
            CellY = Math.Floor(myY / CellSize)
            ' Scans a 25 by 25 block of cells around the impact cell and keeps those within 12
            ' cells, measured in cell units with the edge included, so the damaged area is roughly
            ' circular.
            For I = CellX - DamageRadius To CellX + DamageRadius
                For J = CellY - DamageRadius To CellY + DamageRadius
                    If Map.InBounds(I, J) = True Then
                        If Real2DDistance(I, J, CellX, CellY) <= DamageRadius Then
                            If Map.Cells(I, J).GetHP > 0 Then
                                Call Explode_Fire(I * CellSize + 16, J * CellSize + 16)
                                Map.Cells(I, J).ReceiveDamage(myBaseWeapon.Damage)
                            End If
                        End If
                    End If
                Next J
            Next I
        End If

    End Sub


    Function IsDead() As Boolean
        ' The projectile stays alive while it has range left or its beam is still being drawn.
        Return myRangeLeft <= 0 And myRayDrawing = 0
    End Function
    Function DrawX(ByVal RelativeX As Integer) As Integer
        ' Adds the camera offset to give a screen coordinate, rounded to an Integer.
        Return myX + RelativeX
    End Function
    Function DrawY(ByVal RelativeY As Integer) As Integer
        Return myY + RelativeY
    End Function

    Sub Draw(ByVal G As System.Drawing.Graphics, ByVal RelativeX As Integer, ByVal RelativeY As Integer)

        Dim TailX As Integer, TailY As Integer
        Dim T As Integer, Brightness As Single
        Dim Percent As Single
        Dim RayColor As Color
        Dim ActualSize As Single

        Select Case myBaseWeapon.WeaponType
            Case WeaponTypes.Bullet
                ' A bullet is a streak from its position back along its heading, half the weapon's
                ' base speed long and a tenth of Size wide.
                G.DrawLine(New Pen(myBaseWeapon.Color, myBaseWeapon.Size * 0.1), DrawX(RelativeX), DrawY(RelativeY), _
                  CSng(DrawX(RelativeX) - (myBaseWeapon.Speed * 0.5 * Math.Sin(myAngle))), _
                  CSng(DrawY(RelativeY) + (myBaseWeapon.Speed * 0.5 * Math.Cos(myAngle))))
            Case WeaponTypes.Missile, WeaponTypes.Rocket
                ' The tail point lies Size units behind the nose; a dot is drawn there, then a
                ' line from nose to tail.
                TailX = DrawX(RelativeX) - (myBaseWeapon.Size * Math.Sin(myAngle))
                TailY = DrawY(RelativeY) + (myBaseWeapon.Size * Math.Cos(myAngle))
                G.FillEllipse(Brushes.BlueViolet, _
                    CSng(TailX - myBaseWeapon.Size / 4), CSng(TailY - myBaseWeapon.Size / 4), _
                    CSng(myBaseWeapon.Size / 2), CSng(myBaseWeapon.Size / 2))
                G.DrawLine( _
                    New Pen(myBaseWeapon.Color, myBaseWeapon.Size * 0.33), _
                    DrawX(RelativeX), DrawY(RelativeY), TailX, TailY)
            Case WeaponTypes.Ray
                ' Draws Size passes from widest to narrowest; brightness is the square root of
                ' (1.25 - T/Size), so with Size 4 it goes 0.5, 0.71, 0.87, 1.0, giving a bright
                ' core in a darker glow.
                For T = myBaseWeapon.Size To 1 Step -1
                    Percent = (T / myBaseWeapon.Size)
                    Brightness = (1 - Percent + 0.25) ^ 0.5
                    If Brightness > 1 Then Brightness = 1
                    RayColor = Color.FromArgb(myBaseWeapon.Color.R * Brightness, myBaseWeapon.Color.G * Brightness, myBaseWeapon.Color.B * Brightness)
                    ' The glow at the firing point shrinks with each pass, from 17 units across to
                    ' 17/Size.
                    ActualSize = 17 * Percent
                    G.FillEllipse(New SolidBrush(RayColor), myStartX + RelativeX - (ActualSize / 2), myStartY + RelativeY - (ActualSize / 2), ActualSize, ActualSize)
                    ' After a hit the beam ends at the stored hit point, otherwise at the current
                    ' position.
                    If myHit = True Then
                        G.DrawLine(New Pen(RayColor, T), myStartX + RelativeX, myStartY + RelativeY, myHitX + RelativeX, myHitY + RelativeY)
                    Else
                        G.DrawLine(New Pen(RayColor, T), myStartX + RelativeX, myStartY + RelativeY, DrawX(RelativeX), DrawY(RelativeY))
                    End If
                Next T
            Case WeaponTypes.Plasma
                Dim TempBrush As New SolidBrush(myBaseWeapon.Color)
                Dim I As Integer, Size As Integer
                Dim TempX As Single, TempY As Single
                ' Plasma is three blobs trailing behind the head, each one unit smaller with a
                ' minimum of 1 and spaced by its own size; Size 5 gives blobs of 5, 4 and 3.
                TempX = myX : TempY = myY
                For I = 1 To 3
                    Size = Math.Max(myBaseWeapon.Size - (I - 1), 1)
                    G.FillEllipse(TempBrush, CSng(TempX + RelativeX - Size / 2), CSng(TempY + RelativeY - Size / 2), Size, Size)
                    TempX -= Math.Sin(myAngle) * Size
                    TempY += Math.Cos(myAngle) * Size
                Next I
            ' GDI+ measures arc angles clockwise from the positive x axis, while myAngle is
            ' measured clockwise from straight up.
            Case WeaponTypes.Pulse
                ' Subtract 90 to start at the top, subtract 45 to make the arc centered over the angle
                G.DrawArc(New Pen(myBaseWeapon.Color, myBaseWeapon.Size / 2), _
                  CSng(myX + RelativeX - myBaseWeapon.Size / 2), CSng(myY + RelativeY - myBaseWeapon.Size / 2), _
                  myBaseWeapon.Size, myBaseWeapon.Size, ToDegrees(myAngle) - 90 - 45, 90)
        End Select

    End Sub

End Class
