''' <summary>
''' Runs one placed ground turret, bound to a map cell and to a shared CBaseGroundTarget template.
''' Each Tick goes to Tick_AI, which waits for the shot delay to pass, then acquires a target, aims
''' by turning or snapping, and calls Fire. Fire sets the next allowed shot time and hands the shot
''' to the module's Shoot routine. Armor is kept per instance and set from outside through
''' Cell_UpdateArmor, which credits the player once it reaches zero.
''' </summary>
Public Class CGroundTarget
    Private myNextShot As Integer
    Private myTarget As CTarget
    Private myBaseGroundTarget As CBaseGroundTarget
    Private myCell As CMap.CCell
    Public Team As String = ""
    Private myAngle As Single
    Private myArmor As Integer

    Public Sub New(ByRef Cell As CMap.CCell, ByVal BaseGroundTarget As CBaseGroundTarget)
        myCell = Cell
        myBaseGroundTarget = BaseGroundTarget
        myArmor = myBaseGroundTarget.Armor
    End Sub

    Public Function GetX() As Integer
        ' Center of the cell in pixels: the cell coordinate times CellSize, plus 16.
        Return myCell.GetX * CellSize + 16
    End Function

    Public Function GetY() As Integer
        Return myCell.GetY * CellSize + 16
    End Function

    Public Function GetArmor() As Integer
        Return myArmor
    End Function

    Public Sub Cell_UpdateArmor(ByVal Value As Integer)
        myArmor = Value
        If myArmor <= 0 Then
            If Team <> "MegaCorp" Then
                'give player money for destroying
                You.MoneyGained += (myBaseGroundTarget.GetChallengeRating * 2000) ^ 0.5
            End If
        End If
    End Sub

    Public Sub Draw(ByRef G As Graphics, ByVal RelativeX As Integer, ByVal RelativeY As Integer)
        If myBaseGroundTarget.TurretPictures Is Nothing Then Exit Sub
        Dim X As Integer
        Dim Y As Integer
        Dim Pict As CStaticBitmap = Nothing
        myBaseGroundTarget.TurretPictures.GetPicture(myAngle, Pict)
        ' Starts from the cell's corner plus the template offset, minus half the picture size, so
        ' the picture is centered on that point.
        X = CInt(RelativeX + myCell.GetX * CellSize + myBaseGroundTarget.OffsetX - Pict.GetWidth / 2)
        Y = CInt(RelativeY + myCell.GetY * CellSize + myBaseGroundTarget.OffsetY - Pict.GetHeight / 2)
        Pict.DrawImageUnscaled(G, X, Y)
    End Sub

    Public Sub TurnLeft()
        myAngle -= myBaseGroundTarget.TurnSpeed
        ' Keeps the angle between 0 and 2π radians, for example 0.1 minus 0.3 becomes about 6.08.
        If myAngle < 0 Then myAngle += 2 * Math.PI
    End Sub

    Public Sub TurnRight()
        myAngle += myBaseGroundTarget.TurnSpeed
        If myAngle >= 2 * Math.PI Then myAngle -= 2 * Math.PI
    End Sub

    Public Sub Fire()
        If GameTime > myNextShot Then
            ' The delay is charged before the target checks, so a shot blocked below still waits a
            ' full delay. For example, GameTime 5000 with Delay 750 allows the next shot only
            ' after 5750.
            myNextShot = CInt(GameTime + myBaseGroundTarget.BaseWeapon.Delay)

            ' Missiles never launch without a target. Auto-tracking weapons try to acquire one
            ' first, and other weapons fire with no target.
            If myTarget Is Nothing Then
                If myBaseGroundTarget.BaseWeapon.WeaponType = WeaponTypes.Missile Then
                    'target HAS TO be chosen before launching a missile
                    Exit Sub
                ElseIf myBaseGroundTarget.BaseWeapon.AutoTracking = True Then
                    If AI_AquireTarget() = False Then Exit Sub
                End If
            End If

            'make weapon fire a shot
            Shoot(myBaseGroundTarget.BaseWeapon, New CTarget(Me), GetX() + myBaseGroundTarget.OffsetX, GetY() + myBaseGroundTarget.OffsetY, myAngle, myTarget, False)

            'sound
            If myBaseGroundTarget.BaseWeapon.Sound.Length > 0 Then Sound_Play(myBaseGroundTarget.BaseWeapon.Sound)
        End If
    End Sub

    Public Sub Tick()
        Tick_AI()
    End Sub

    Private Sub Tick_AI()
        If GameTime > myNextShot Then
            If AI_AquireTarget() = True Then
                Dim Angle As Single
                Angle = GetAngleTo(myTarget)
                Dim NewRelAngle As Single
                If myBaseGroundTarget.GetAnyShoot = True Then myAngle = Angle
                NewRelAngle = ComparePointingAngleTo(Angle)
                Dim Dist As Single
                Dist = Real2DDistance(GetX, GetY, myTarget.GetX, myTarget.GetY)
                ' Within 0.05 radians counts as aimed. An aimed turret fires and stops if the
                ' target is nearer than 480; an unaimed turret turns one step toward the target.
                If Math.Abs(NewRelAngle) < 0.05 Then
                    'pointed at target
                    If Dist < 480 Then
                        Fire()
                        Exit Sub
                    End If
                Else
                    If NewRelAngle < 0 Then
                        TurnLeft()
                    Else
                        TurnRight()
                    End If
                End If

                ' Auto-tracking weapons also fire whenever the target is inside weapon range,
                ' aimed or not.
                If myBaseGroundTarget.BaseWeapon.AutoTracking = True Then
                    If Dist < myBaseGroundTarget.BaseWeapon.Range Then Fire()
                End If
            End If
        End If
    End Sub

    Public Function AI_AquireTarget() As Boolean
        'make sure current target is still around
        If Target_Dead(myTarget) = False Then Return True

        For I = 0 To UBound(Ships)
            If Ship_Dead(Ships(I)) = False Then
                If Ships(I).Team <> Team Then
                    If Real2DDistance(GetX(), GetY(), Ships(I).PositionX, Ships(I).PositionY) <= 1120 Then
                        myTarget = New CTarget(Ships(I))
                        Return True
                    End If
                End If
            End If
        Next I
        Return False
    End Function

    Public Function GetAngleTo(ByRef Target As CTarget) As Single
        Return mdlMain.GetAngleTo(GetX(), GetY(), Target.GetX, Target.GetY)
    End Function

    Public Function ComparePointingAngleTo(ByRef Angle As Single) As Single
        ' The sign chooses the turn direction in Tick_AI, where a negative value turns left.
        Return GetAngleDifference(myAngle, Angle)
    End Function
End Class
