''' <summary>
''' Represents one ship, built either from a base ship template or straight from a picture file, and
''' advanced once per game tick. `Tick` does the flight: it steers back from the map border or runs
''' the AI, moves along the heading, and lets turning momentum fade. `YouTick` wraps `Tick` with
''' keyboard input. Heading changes go through `SetAngle`, which refreshes the cached rotated
''' picture. Drawing and the collision box both read that picture. Weapon slots keep their own
''' cooldowns and are fired together by `Fire`. Damage drains phase shields before armor and can
''' pull teammates onto the attacker.
''' </summary>
Public Class CShip
    Private myFileName As String

    Public ShipPictures As CShipPictures

    ' The ship's current pre-calculated picture, for composition.
    Private myCurrentPicture As CStaticBitmap

    Private myMaxSpeed As Single = 10
    Private myMinSpeed As Single = 5
    Private mySpeed As Single = myMinSpeed

    ''' <summary>
    ''' Signed turning momentum. Negative means turning left and positive means turning right. Each
    ''' turn call pushes it by 2 and each `Tick` pulls it back toward zero by 1.
    ''' </summary>
    Private myTurnsInARow As Integer

    Const MaxTurnsInARow As Integer = 30
    Public TurnSpeed As Single = ToRadians(10)

    Private myAimingDown As Boolean

    Private myAngle As Single

    Public PositionX As Single = 8000
    Public PositionY As Single = 8000

    Public MaxArmor As Integer = 100
    Public Armor As Integer = 100

    Public Team As String = ""

    Private myPhaseShields As Integer = 0
    Public Const MaxPhaseShields As Integer = 500

    Public AI As String = ""

    Private myTarget As CTarget

    Class CWeaponSlot

        ''' <summary>
        ''' Where the slot fires from across the ship, from -1 to +1 in half picture widths; positive
        ''' is to the right of the heading.
        ''' </summary>
        Public Offset As Single
        Public BaseWeapon As CBaseWeapon

        ''' <summary>
        ''' The game time after which this slot may shoot again.
        ''' </summary>
        Private myNextShot As Integer

        ''' <summary>
        ''' Arms the cooldown as soon as it reports ready. For example, with a Delay of 20 and a
        ''' shot at time 100, the next shot is allowed from time 121, because the comparison is
        ''' strict.
        ''' </summary>
        Function ShotReady() As Boolean
            If GameTime > myNextShot Then
                myNextShot = GameTime + BaseWeapon.Delay
                Return True
            Else
                Return False
            End If
        End Function
    End Class

    Private myBaseShip As CBaseShip

    Private myWeaponSlots As New ArrayList

    Public MegaBombs As Byte = 0
    Private myMegaBombOut As CProjectile

    ''' <summary>
    ''' The template's picture set is shared by reference. Weapon slots are copied into new slot
    ''' objects, so each ship keeps its own cooldowns.
    ''' </summary>
    Public Sub New(ByRef BaseShip As CBaseShip)
        myBaseShip = BaseShip
        ShipPictures = BaseShip.ShipPictures

        SetAngle(0)

        For I As Integer = 0 To BaseShip.WeaponSlots.Count - 1
            AddWeaponSlot(BaseShip.WeaponSlots(I))
        Next

        MaxArmor = BaseShip.Armor
        Armor = MaxArmor

        MaxSpeed = BaseShip.MaxSpeed
        MinSpeed = BaseShip.MinSpeed
        ' Set after MinSpeed is assigned, so the ship starts at its template's slowest speed.
        mySpeed = MinSpeed

        TurnSpeed = BaseShip.TurnSpeed
    End Sub

    ''' <summary>
    ''' Loads or generates the rotated pictures from the file. Speed, armor and turn rate keep their
    ''' field defaults, and no weapon slots are added.
    ''' </summary>
    Public Sub New(ByRef PictureFileName As String, ByVal Generate As Boolean)
        ShipPictures = New CShipPictures(PictureFileName, Generate)
        SetAngle(0)
    End Sub

    Public Sub AddWeaponSlot(ByRef BaseWeapon As CBaseWeapon, ByVal Offset As Single)
        Dim MyWeaponSlot As New CWeaponSlot

        MyWeaponSlot.BaseWeapon = BaseWeapon
        MyWeaponSlot.Offset = Offset

        myWeaponSlots.Add(MyWeaponSlot)
    End Sub

    Public Sub AddWeaponSlot(ByRef BaseWeaponSlot As CWeaponSlot)
        AddWeaponSlot(BaseWeaponSlot.BaseWeapon, BaseWeaponSlot.Offset)
    End Sub

    Public Sub ClearWeaponSlots()
        myWeaponSlots.Clear()
    End Sub

    ''' <summary>
    ''' Each pickup adds 100 points, capped at 500, so at most five shield units are held.
    ''' </summary>
    Public Sub AddPhaseShield()
        myPhaseShields += 100
        If myPhaseShields > MaxPhaseShields Then myPhaseShields = MaxPhaseShields
    End Sub

    Public Function GetPhaseShields() As Integer
        ' Reports whole shield units, rounded up. For example, 250 points gives Ceiling(2.5) = 3.
        Return Math.Ceiling(myPhaseShields / 100)
    End Function

    Public Function GetPhaseShieldsAmount() As Integer
        Return myPhaseShields
    End Function

    Public Sub SetPhaseShieldsAmount(ByVal Value As Integer)
        myPhaseShields = Value
    End Sub

    Public Sub SetRandomAngle()
        SetAngle(Random.NextDouble * 2 * Math.PI)
    End Sub

    Private Sub SetAngle(ByVal Radians As Single)
        myAngle = Radians
        GetPicture(myCurrentPicture)
    End Sub

    Public Function GetAngle() As Single
        Return myAngle
    End Function

    Public Function GetTarget() As CTarget
        Return myTarget
    End Function

    Public Sub SetTarget(ByRef Target As CTarget)
        myTarget = Target
    End Sub

    Public Function IsDead() As Boolean
        Return Armor <= 0
    End Function

    Property MaxSpeed() As Single
        Get
            Return myMaxSpeed
        End Get
        Set(ByVal Value As Single)
            myMaxSpeed = Value
        End Set
    End Property

    Property MinSpeed() As Single
        Get
            Return myMinSpeed
        End Get
        Set(ByVal Value As Single)
            myMinSpeed = Value
        End Set
    End Property

    Property Speed() As Single
        Get
            Return mySpeed
        End Get
        Set(ByVal Value As Single)
            ' Clamps to the top first and the bottom second, so if MinSpeed exceeds MaxSpeed the
            ' result is MinSpeed.
            mySpeed = Value
            If mySpeed > myMaxSpeed Then mySpeed = myMaxSpeed
            If mySpeed < myMinSpeed Then mySpeed = myMinSpeed
        End Set
    End Property

    ''' <summary>
    ''' Turn rate scales with momentum. With the default 10° TurnSpeed and momentum 15 of 30, one
    ''' call turns 5°. The first press from rest turns only 2/30 of TurnSpeed.
    ''' </summary>
    Public Function CurrentTurnSpeed() As Single
        Return TurnSpeed * (Math.Abs(myTurnsInARow) / MaxTurnsInARow)
    End Function

    ''' <summary>
    ''' A left turn while right momentum is held first drops momentum to zero, so reversing
    ''' direction starts slowly. The new angle is wrapped into 0..2π.
    ''' </summary>
    Public Sub TurnLeft()
        If myTurnsInARow > 0 Then
            myTurnsInARow = 0
        Else
            myTurnsInARow -= 2
        End If

        If myTurnsInARow < -MaxTurnsInARow Then myTurnsInARow = -MaxTurnsInARow

        Dim NewAngle As Single = myAngle - CurrentTurnSpeed()

        If NewAngle < 0 Then
            SetAngle(Math.PI * 2 + NewAngle)
        Else
            SetAngle(NewAngle)
        End If
    End Sub

    Public Sub TurnRight()
        If myTurnsInARow < 0 Then
            myTurnsInARow = 0
        Else
            myTurnsInARow += 2
        End If

        If myTurnsInARow > MaxTurnsInARow Then myTurnsInARow = MaxTurnsInARow

        Dim NewAngle As Single = myAngle + CurrentTurnSpeed()

        If NewAngle >= Math.PI * 2 Then
            SetAngle(NewAngle - Math.PI * 2)
        Else
            SetAngle(NewAngle)
        End If
    End Sub

    ''' <summary>
    ''' Heading 0 points up the screen, which is why X adds Sin and Y subtracts Cos. Strafing moves
    ''' 5 units at right angles to the heading without turning.
    ''' </summary>
    Public Sub StrafeLeft()
        Dim Angle As Single = myAngle - ToRadians(90)

        PositionX += Math.Sin(Angle) * 5
        PositionY -= Math.Cos(Angle) * 5
    End Sub

    Public Sub StrafeRight()
        Dim Angle As Single = myAngle + ToRadians(90)

        PositionX += Math.Sin(Angle) * 5
        PositionY -= Math.Cos(Angle) * 5
    End Sub

    Public Sub ThrottleUp()
        Speed += 0.5
    End Sub

    Public Sub ThrottleDown()
        Speed -= 1
    End Sub

    ''' <summary>
    ''' Walks 50 points, 16 units apart, ahead along the heading, up to 800 units. It locks onto the
    ''' first enemy within 96 units of any point, so ships nearer along the line win.
    ''' </summary>
    Public Sub AquireTargetAhead()
        Dim AimX As Single = PositionX
        Dim AimY As Single = PositionY

        For I As Integer = 1 To 50
            AimX += Math.Sin(myAngle) * 16
            AimY -= Math.Cos(myAngle) * 16

            For J As Integer = 0 To UBound(Ships)
                If Not Ship_Dead(Ships(J)) AndAlso Ships(J).Team <> Team AndAlso Real2DDistance(AimX, AimY, Ships(J).PositionX, Ships(J).PositionY) <= 96 Then
                    myTarget = New CTarget(Ships(J))
                    Return
                End If
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Every ready slot fires in the same call. A missile slot with no target is skipped after
    ''' `ShotReady` has already spent its cooldown.
    ''' </summary>
    Public Sub Fire()
        For I As Integer = 0 To myWeaponSlots.Count - 1
            Dim WeaponSlot As CWeaponSlot = myWeaponSlots.Item(I)

            If WeaponSlot.ShotReady Then
                If myTarget Is Nothing AndAlso WeaponSlot.BaseWeapon.WeaponType = WeaponTypes.Missile Then
                    Continue For
                End If

                Dim FromX As Single
                Dim FromY As Single

                FireFrom(WeaponSlot.Offset, FromX, FromY)

                Shoot(WeaponSlot.BaseWeapon, New CTarget(Me), FromX, FromY, myAngle, myTarget, myAimingDown)

                If WeaponSlot.BaseWeapon.Sound.Length > 0 Then
                    Sound_Play(WeaponSlot.BaseWeapon.Sound)
                End If
            End If
        Next I
    End Sub

    ''' <summary>
    ''' First moves sideways from the centre by Offset half-widths; a positive Offset goes right of
    ''' the heading. Then it moves forward by half the picture size. For example, an Offset of 0.5
    ''' on a 64-wide picture puts the muzzle 16 units to the right.
    ''' </summary>
    Public Sub FireFrom(ByVal Offset As Single, ByRef StoreX As Single, ByRef StoreY As Single)
        Dim MyPicture As CStaticBitmap = Nothing
        GetPicture(MyPicture)

        Dim Distance As Single = Offset * (MyPicture.GetWidth / 2)

        StoreX = PositionX + (Distance * Math.Sin(myAngle + (Math.PI * 0.5)))
        StoreY = PositionY - (Distance * Math.Cos(myAngle + (Math.PI * 0.5)))

        StoreX += (MyPicture.GetWidth * 0.5) * Math.Sin(myAngle)
        StoreY -= (MyPicture.GetHeight * 0.5) * Math.Cos(myAngle)
    End Sub

    ''' <summary>
    ''' Acts as a toggle. With no bomb in flight it spends one bomb and launches it backwards from
    ''' the ship's centre. With a bomb already out, it detonates that bomb.
    ''' </summary>
    Public Sub TriggerMegabomb()
        If Projectile_Dead(myMegaBombOut) Then
            If MegaBombs <= 0 Then Return
            MegaBombs -= 1

            myMegaBombOut = Shoot(New CProjectile(BaseWeapons(14), New CTarget(Me), PositionX, PositionY, myAngle + ToRadians(180), Nothing, False))
        Else
            myMegaBombOut.Detonate()
            myMegaBombOut = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Damage is taken from shields first, and any overflow reduces armor. For example, shields 30
    ''' and damage 50 leave shields at 0 and armor 20 lower.
    ''' </summary>
    Public Sub ReceiveDamage(ByVal Amount As Integer)
        myPhaseShields -= Amount
        If myPhaseShields < 0 Then
            Armor += myPhaseShields
            myPhaseShields = 0
        End If

        If IsDead() Then
            ' One fire burst per 10 points of MaxArmor, with at least one; 100 armor gives 10.
            For I As Byte = 1 To Math.Max(1, MaxArmor / 10)
                Explode_Fire(PositionX + Random.Next(-5, 5), PositionY + Random.Next(-5, 5))
            Next I

            Sound_Play("explosion2.wav")

            If Team <> "MegaCorp" Then
                ' Pays the square root of twice a thousand times the rating. For example, a rating
                ' of 325 pays about 806. Ships on one named team give nothing.
                You.MoneyGained += (GetChallengeRating * 2000) ^ 0.5
            End If
        End If
    End Sub

    ''' <summary>
    ''' Damage is always applied at the end, even when no retargeting happens.
    ''' </summary>
    Public Sub ReceiveDamage(ByVal Amount As Integer, ByRef FromWho As CTarget)
        If Not Target_Dead(myTarget) AndAlso Team <> FromWho.GetTeam Then
            myTarget = FromWho

            ' Picks 0 to 3 ships from index 1 of the Ships list onward. Only living same-team
            ' ships whose own target is dead are switched to the attacker.
            Dim TeammatesToSwitch As Integer = Random.Next Mod 4
            For I As Integer = 1 To TeammatesToSwitch
                If Not Ship_Dead(Ships(I)) AndAlso Ships(I).Team = Team Then
                    If Target_Dead(Ships(I).GetTarget()) Then
                        Ships(I).SetTarget(FromWho)
                    End If
                End If
            Next
        End If

        ReceiveDamage(Amount)
    End Sub

    ''' <summary>
    ''' The conversion to Integer rounds to whole degrees. A full 360 is folded to 0, so it shows
    ''' the base picture rather than the generated 360° picture at index 45.
    ''' </summary>
    Public Sub GetPicture(ByRef StoreBitmap As CStaticBitmap)
        Dim Degrees As Integer = ToDegrees(myAngle)
        If Degrees = 360 Then Degrees = 0

        ShipPictures.GetPictureDegrees(Degrees, StoreBitmap)
    End Sub

    ''' <summary>
    ''' Centres the picture on the ship's position, shifted by the view offset. Nothing is drawn
    ''' when it lies outside the view rectangle.
    ''' </summary>
    Public Sub Draw(ByRef G As System.Drawing.Graphics, ByVal RelativeLeft As Integer, ByVal RelativeTop As Integer, ByRef Size As System.Drawing.Size)
        Dim Left As Integer = PositionX - (myCurrentPicture.GetWidth / 2) + RelativeLeft
        Dim Top As Integer = PositionY - (myCurrentPicture.GetHeight / 2) + RelativeTop

        If CheckOverlap(Left, Top, myCurrentPicture.GetWidth, myCurrentPicture.GetHeight, 0, 0, Size.Width, Size.Height) Then
            myCurrentPicture.DrawImageUnscaled(G, Left, Top)
        End If
    End Sub

    Public Sub DrawShadow(ByRef G As System.Drawing.Graphics, ByVal RelativeLeft As Integer, ByVal RelativeTop As Integer, ByRef Size As System.Drawing.Size)
        ' The shadow is a translucent ellipse the size of the picture, placed 64 units left of and
        ' 64 units below the ship.
        Dim Left As Integer = PositionX - (myCurrentPicture.GetWidth / 2) + RelativeLeft - 64
        Dim Top As Integer = PositionY - (myCurrentPicture.GetHeight / 2) + RelativeTop + 64

        If CheckOverlap(Left, Top, myCurrentPicture.GetWidth, myCurrentPicture.GetHeight, 0, 0, Size.Width, Size.Height) Then
            Using ShadowBrush As New SolidBrush(Color.FromArgb(66, 0, 0, 0))
                G.FillEllipse(ShadowBrush, Left, Top, myCurrentPicture.GetWidth, myCurrentPicture.GetHeight)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The collision box is the current picture's rectangle centred on the position. Its size
    ''' changes with heading, because the rotated pictures differ in size.
    ''' </summary>
    Public Function CollisionLeft() As Integer
        Return PositionX - (myCurrentPicture.GetWidth / 2)
    End Function

    Public Function CollisionTop() As Integer
        Return PositionY - (myCurrentPicture.GetHeight / 2)
    End Function

    Public Function CollisionWidth() As Integer
        Return myCurrentPicture.GetWidth
    End Function

    Public Function CollisionHeight() As Integer
        Return myCurrentPicture.GetHeight
    End Function

    Public Sub YouTick(ByVal UpDown As Boolean, ByVal DownDown As Boolean, ByVal LeftDown As Boolean, ByVal RightDown As Boolean, ByVal StrafeDown As Boolean, ByVal ShootDown As Boolean, ByVal ShootGroundDown As Boolean)
        Dim AutoPiloted As Boolean
        ' `Tick` runs first, so movement in this tick uses the speed and heading from before this
        ' tick's input. Steering input is ignored while the border autopilot is active.
        Tick(AutoPiloted)

        If Not AutoPiloted Then
            If UpDown Then
                ThrottleUp()
            End If
            If DownDown Then
                ThrottleDown()
            End If

            If StrafeDown Then
                If LeftDown Then
                    StrafeLeft()
                End If
                If RightDown Then
                    StrafeRight()
                End If
            Else
                If LeftDown Then
                    TurnLeft()
                End If
                If RightDown Then
                    TurnRight()
                End If
            End If
        End If

        If ShootDown Or ShootGroundDown Then
            ' Only normal fire looks for a target ahead. Ground fire reuses the existing target
            ' and sets the downward-aim flag that `Fire` passes to the shots.
            If ShootDown Then AquireTargetAhead()
            myAimingDown = ShootGroundDown

            Fire()
        End If
    End Sub

    Public Sub Tick(ByRef StoreAutoPiloted As Boolean)
        Dim MapX As Integer = Math.Floor(PositionX / CellSize)
        Dim MapY As Integer = Math.Floor(PositionY / CellSize)

        ' Within one cell of any map edge, the ship ignores AI and player steering. It speeds up
        ' and keeps turning left until it heads back in.
        If MapX <= 1 Or MapY <= 1 Or MapX >= Map.GetWidth - 1 Or MapY >= Map.GetHeight - 1 Then
            ThrottleUp()
            TurnLeft()

            StoreAutoPiloted = True
        Else
            StoreAutoPiloted = False
            Tick_AI()
        End If

        ' Positions that have left the map entirely are pulled back to its edge before this tick's
        ' move is applied.
        If MapX < 0 Then PositionX = 0
        If MapX > Map.GetWidth Then PositionX = Map.GetWidth * CellSize

        If MapY < 0 Then PositionY = 0
        If MapY > Map.GetHeight Then PositionY = Map.GetHeight * CellSize

        PositionX += Math.Sin(myAngle) * Speed
        PositionY -= Math.Cos(myAngle) * Speed

        ' Lets turning momentum fade by one per tick when no turn is pressed.
        If myTurnsInARow > 0 Then
            myTurnsInARow -= 1
        ElseIf myTurnsInARow < 0 Then
            myTurnsInARow += 1
        End If

        Target_Dead(myTarget)
    End Sub

    Private Sub Tick_AI()
        Select Case AI
            ' Ships with an empty AI string get no automatic behaviour.
            Case ""

            Case Else
                If AI_AquireTarget() Then
                    Dim AngleToTarget As Single = GetAngleTo(myTarget)
                    Dim RelativePointingAngle As Single = ComparePointingAngleTo(AngleToTarget)
                    Dim DistanceToTarget As Single = Real2DDistance(PositionX, PositionY, myTarget.GetX, myTarget.GetY)

                    For i As Integer = 0 To myWeaponSlots.Count - 1
                        ' Any auto-tracking weapon within its range fires every slot once,
                        ' whatever the heading.
                        If myWeaponSlots(i).BaseWeapon.AutoTracking AndAlso DistanceToTarget < myWeaponSlots(i).BaseWeapon.Range Then
                            Fire()
                            Exit For
                        End If
                    Next i

                    ' Inside about 0.05 radians of the target, the ship fires when the target is
                    ' under 480 units away. Otherwise it turns toward the side the angle
                    ' difference points to.
                    If Math.Abs(RelativePointingAngle) < 0.05 Then
                        If DistanceToTarget < 480 Then Fire()
                    ElseIf RelativePointingAngle < 0 Then
                        TurnLeft()
                    Else
                        TurnRight()
                    End If

                    ' Speeds up to close distance beyond 320 units, and also under 96 units so it
                    ' passes through the target. Between those distances it slows down.
                    If DistanceToTarget > 320 Then
                        ThrottleUp()
                    ElseIf DistanceToTarget < 96 Then
                        ThrottleUp()
                    Else
                        ThrottleDown()
                    End If

                    Return
                End If

                ' With no target it wanders. Value 0 turns left and 1 turns right. Values 2 to 9
                ' continue the current turn direction, and the other 50 values leave the heading
                ' alone.
                Dim Chance As Integer = Random.Next Mod 60
                If Chance = 0 Then
                    TurnLeft()
                ElseIf Chance = 1 Then
                    TurnRight()
                ElseIf Chance < 10 Then
                    If myTurnsInARow < 0 Then
                        TurnLeft()
                    ElseIf myTurnsInARow > 0 Then
                        TurnRight()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Keeps a living target. Otherwise it takes the first living enemy in Ships order within 1120
    ''' units.
    ''' </summary>
    Public Function AI_AquireTarget() As Boolean
        If Not Target_Dead(myTarget) Then Return True

        For I As Integer = 0 To UBound(Ships)
            If Not Ship_Dead(Ships(I)) AndAlso Ships(I).Team <> Team AndAlso Real2DDistance(PositionX, PositionY, Ships(I).PositionX, Ships(I).PositionY) <= 1120 Then
                myTarget = New CTarget(Ships(I))
                Return True
            End If
        Next I

        Return False
    End Function

    Public Function GetChallengeRating() As Integer
        ' Example: speeds 5 and 10, a 10° turn, 100 armor and no shields give 5 + 10 + 10 + 300 =
        ' 325, before weapon ratings are added.
        Dim Rating As Integer = myMinSpeed + myMaxSpeed + ToDegrees(TurnSpeed) + (MaxArmor + myPhaseShields) * 3
        For I As Integer = 0 To myWeaponSlots.Count - 1
            Rating += myWeaponSlots(I).BaseWeapon.GetChallengeRating
        Next I

        Return Rating
    End Function

    Public Function GetAngleTo(ByRef Target As CTarget) As Single
        Return Raptor_II.GetAngleTo(PositionX, PositionY, Target.GetX, Target.GetY)
    End Function

    Public Function ComparePointingAngleTo(ByRef Angle As Single) As Single
        Return GetAngleDifference(myAngle, Angle)
    End Function
End Class
