''' <summary>
''' Builds and holds the game's shared state: the explosion, weapon, ship, boss and ground-target
''' templates, the fixed-size pools of live ships, projectiles and explosions, the single form
''' instances, and the music and sound players. Main calls Load, which must fill the templates in
''' order (explosions, then weapons, then ships and ground targets), because the ship and
''' ground-target loaders pick weapons by their index in BaseWeapons. During play, Shoot, Explode
''' and AddShip each put a new object into the first pool slot whose occupant is missing or dead.
''' The paired *_Dead helpers take the slot by reference and set it to Nothing once its object
''' reports dead, so each finished object is dropped on its next check. The angle helpers turn a
''' source point and a target into the heading used for tracking shots.
''' </summary>
Module mdlMain

    Public Const Version_Month As Byte = 9
    Public Const Version_Day As Byte = 15
    Public Const Version_Year As Integer = 2007

    ''' <summary>
    ''' Grid unit used to scale the speeds and ranges below; for example, a range of 26 * CellSize
    ''' is 832.
    ''' </summary>
    Public Const CellSize As Integer = 32

    Public Const SellBackPercentage As Single = 0.5

    ''' <summary>
    ''' One shared generator; Explode_Fire draws from it, so every caller shares its sequence.
    ''' </summary>
    Public Random As New Random

    Public You As CYou
    ''' <summary>
    ''' Each form is created once when the module is first used and reused for the whole run instead
    ''' of being created again.
    ''' </summary>
    Public myFrmHangar As New frmHangar
    Public myFrmShop As New frmShop
    Public myFrmMain As New frmMain
    Public myFrmEquip As New frmEquip

    Public myfrmMainMenu As New frmMainMenu
    Public myfrmNew As New frmNew
    Public myFrmLoader As New frmLoader
    Public myFrmOptions As New frmOptions
    Public myFrmMission As New frmMission

    Public Map As CMap

    ''' <summary>
    ''' The pools below have fixed sizes (upper bound + 1): Ships has 1 slot, Projectiles 67 and
    ''' Explosions 50. When every slot is busy, new objects are refused rather than the arrays being
    ''' grown.
    ''' </summary>
    Public Ships(0) As CShip
    Public Projectiles(66) As CProjectile
    Public Explosions(49) As CExplosion

    ''' <summary>
    ''' Template tables. Their indices are fixed by the Load* routines, and other code refers to
    ''' entries by these indices.
    ''' </summary>
    Public BaseExplosions(4) As CBaseExplosion
    Public BaseWeapons(14) As CBaseWeapon
    Public BaseShips(15) As CBaseShip
    Public BaseBosses(6) As CBaseShip
    Public BaseGroundTargets(1) As CBaseGroundTarget

    Public MusicPlayer As New CMCIPlayer

    ''' <summary>
    ''' Assigned nowhere in this module, so it must be set before Sound_Play runs with sound
    ''' enabled.
    ''' </summary>
    Public SoundPlayer As CAlnerenDS

    Public GameTime As Long

    Public MegabombFlash As Integer = 0

#Region "Everything being loaded..."
    ''' <summary>
    ''' Each template gets a file name prefix and an extension. Index 0 is a spark, indices 1–3 are
    ''' the fire explosions that Explode_Fire picks from, and 4 is a ray hit.
    ''' </summary>
    Public Sub LoadExplosions()
        myFrmLoader.AddMessage("Loading explosions...")

        BaseExplosions(0) = New CBaseExplosion("Spark1-", "bmp")
        BaseExplosions(1) = New CBaseExplosion("Explosion1-", "bmp")
        BaseExplosions(2) = New CBaseExplosion("Explosion2-", "bmp")
        BaseExplosions(3) = New CBaseExplosion("Explosion3-", "bmp")
        BaseExplosions(4) = New CBaseExplosion("RayHit1-", "bmp")
    End Sub


    ''' <summary>
    ''' Fills BaseWeapons by index. The index of each weapon matters because LoadShips and
    ''' LoadGroundTargets use indices, not names. Speeds and ranges are multiples of CellSize.
    ''' Angular spread goes through ToRadians, and properties left unset keep whatever CBaseWeapon
    ''' gives them by default.
    ''' </summary>
    Public Sub LoadWeapons()
        myFrmLoader.AddMessage("Loading weapons...")

#Region "Ship Weapons"
#Region "MG21C Reaver Machine Gun"
        BaseWeapons(0) = New CBaseWeapon
        BaseWeapons(0).Name = "MG21C Reaver Machine Gun"
        BaseWeapons(0).WeaponType = WeaponTypes.Bullet
        BaseWeapons(0).Delay = 45
        BaseWeapons(0).Damage = 1
        BaseWeapons(0).Speed = 3 * CellSize
        BaseWeapons(0).Range = 26 * CellSize
        BaseWeapons(0).Size = 1
        BaseWeapons(0).Inaccuracy = ToRadians(2)
        BaseWeapons(0).Color = Color.Yellow
        BaseWeapons(0).Sound = "30 caliber.wav"
        BaseWeapons(0).HitSound = "hit metal3.wav"
#End Region
#Region "AIM-31 Mauler"
        BaseWeapons(1) = New CBaseWeapon
        BaseWeapons(1).Name = "AIM-31 Mauler"
        BaseWeapons(1).WeaponType = WeaponTypes.Missile
        BaseWeapons(1).Delay = 1000
        BaseWeapons(1).Damage = 7
        BaseWeapons(1).Speed = CellSize
        BaseWeapons(1).SpeedIncreaseRate = 1
        BaseWeapons(1).Range = 26 * CellSize
        BaseWeapons(1).Size = 10
        BaseWeapons(1).TurnSpeed = ToRadians(3)
        BaseWeapons(1).Color = Color.LightSteelBlue
        BaseWeapons(1).Sound = "missile 1.wav"
        BaseWeapons(1).HitSound = "explosion1.wav"
#End Region
#Region "DM1R Psycho"
        BaseWeapons(2) = New CBaseWeapon
        BaseWeapons(2).Name = "DM1R Psycho"
        BaseWeapons(2).WeaponType = WeaponTypes.Rocket
        BaseWeapons(2).Delay = 300
        BaseWeapons(2).Damage = 5
        BaseWeapons(2).Speed = CellSize
        BaseWeapons(2).SpeedIncreaseRate = 1
        BaseWeapons(2).Range = 26 * CellSize
        BaseWeapons(2).Size = 5
        BaseWeapons(2).Inaccuracy = ToRadians(10)
        BaseWeapons(2).Color = Color.LightSalmon
        BaseWeapons(2).Sound = "rocket1.wav"
        BaseWeapons(2).HitSound = "explosion1.wav"
#End Region
#Region "Deathray"
        ' Ray weapons set Speed equal to Range (20 cells), and this one has no HitSound, unlike
        ' the bullet and rocket entries.
        BaseWeapons(3) = New CBaseWeapon
        BaseWeapons(3).Name = "Deathray"
        BaseWeapons(3).WeaponType = WeaponTypes.Ray
        BaseWeapons(3).Delay = 300
        BaseWeapons(3).Damage = 30
        BaseWeapons(3).Speed = 20 * CellSize
        BaseWeapons(3).Range = 20 * CellSize
        BaseWeapons(3).Size = 3
        BaseWeapons(3).Inaccuracy = 0
        BaseWeapons(3).Color = Color.Yellow
        BaseWeapons(3).Sound = "ray.wav"
#End Region
#Region "AARL-1201 Scatterpack"
        BaseWeapons(4) = New CBaseWeapon
        BaseWeapons(4).Name = "AARL-1201 Scatterpack"
        BaseWeapons(4).WeaponType = WeaponTypes.Rocket
        BaseWeapons(4).Delay = 400
        BaseWeapons(4).Damage = 10
        BaseWeapons(4).Speed = CellSize
        BaseWeapons(4).SpeedIncreaseRate = 1
        BaseWeapons(4).Range = 26 * CellSize
        BaseWeapons(4).Size = 8
        BaseWeapons(4).Color = Color.LightSlateGray
        BaseWeapons(4).Sound = "rocket1.wav"
        BaseWeapons(4).HitSound = "explosion1.wav"
#End Region
#Region "TH19 Thor"
        BaseWeapons(5) = New CBaseWeapon
        BaseWeapons(5).Name = "TH19 Thor"
        BaseWeapons(5).WeaponType = WeaponTypes.Bullet
        BaseWeapons(5).Delay = 45
        BaseWeapons(5).Damage = 1
        BaseWeapons(5).Speed = 3 * CellSize
        BaseWeapons(5).Range = 26 * CellSize
        BaseWeapons(5).Size = 1
        BaseWeapons(5).Sound = "30 caliber.wav"
        ' Same figures as the Reaver except AutoTracking, so Shoot aims each round straight at a
        ' living target instead of using the given angle.
        BaseWeapons(5).AutoTracking = True
        BaseWeapons(5).Color = Color.Yellow
        BaseWeapons(5).HitSound = "hit metal2.wav"
#End Region
#Region "OD55 Odin Laser Turret"
        BaseWeapons(6) = New CBaseWeapon
        BaseWeapons(6).Name = "OD55 Odin Laser Turret"
        BaseWeapons(6).WeaponType = WeaponTypes.Ray
        BaseWeapons(6).Delay = 500
        BaseWeapons(6).Damage = 5
        BaseWeapons(6).Speed = 20 * CellSize
        BaseWeapons(6).Range = 20 * CellSize
        BaseWeapons(6).Size = 2
        BaseWeapons(6).Sound = "laser1.wav"
        BaseWeapons(6).AutoTracking = True
        BaseWeapons(6).Color = Color.Pink
#End Region
#Region "Plasma Cannon"
        BaseWeapons(7) = New CBaseWeapon
        BaseWeapons(7).Name = "Plasma Cannon"
        BaseWeapons(7).WeaponType = WeaponTypes.Plasma
        BaseWeapons(7).Delay = 425
        BaseWeapons(7).Damage = 8
        BaseWeapons(7).Speed = 1.5 * CellSize
        BaseWeapons(7).Range = 26 * CellSize
        BaseWeapons(7).Size = 3
        BaseWeapons(7).Sound = "shot1.wav"
        BaseWeapons(7).Color = Color.LightBlue
        BaseWeapons(7).HitSound = "hit metal1.wav"
#End Region
#Region "Micro-Missiles"
        BaseWeapons(8) = New CBaseWeapon
        BaseWeapons(8).Name = "Micro-Missiles"
        BaseWeapons(8).WeaponType = WeaponTypes.Rocket
        BaseWeapons(8).Delay = 100
        BaseWeapons(8).Damage = 3
        BaseWeapons(8).Speed = 1.5 * CellSize
        BaseWeapons(8).Range = 26 * CellSize
        BaseWeapons(8).Size = 3
        BaseWeapons(8).Inaccuracy = ToRadians(1)
        BaseWeapons(8).Color = Color.LightSeaGreen
        BaseWeapons(8).Sound = "rocket1.wav"
        BaseWeapons(8).HitSound = "explosion1.wav"
#End Region
#Region "RX1 Tsunami"
        BaseWeapons(9) = New CBaseWeapon
        BaseWeapons(9).Name = "RX1 Tsunami"
        BaseWeapons(9).WeaponType = WeaponTypes.Pulse
        BaseWeapons(9).Delay = 200
        BaseWeapons(9).Damage = 15
        BaseWeapons(9).Speed = 1.5 * CellSize
        BaseWeapons(9).Range = 26 * CellSize
        BaseWeapons(9).Size = 20
        BaseWeapons(9).Color = Color.Cyan
        BaseWeapons(9).Sound = "shot1.wav"
#End Region
#Region "CAL-10 Eclipse"
        BaseWeapons(10) = New CBaseWeapon
        BaseWeapons(10).Name = "CAL-10 Eclipse"
        BaseWeapons(10).WeaponType = WeaponTypes.Ray
        BaseWeapons(10).Delay = 250
        BaseWeapons(10).Damage = 50
        BaseWeapons(10).Speed = 20 * CellSize
        BaseWeapons(10).Range = 20 * CellSize
        BaseWeapons(10).Size = 3
        BaseWeapons(10).Color = Color.Cyan
        BaseWeapons(10).Sound = "ray.wav"
#End Region
#Region "FL50 Flack Cannon"
        BaseWeapons(11) = New CBaseWeapon
        BaseWeapons(11).Name = "FL50 Flack Cannon"
        BaseWeapons(11).WeaponType = WeaponTypes.Bullet
        BaseWeapons(11).Delay = 200
        BaseWeapons(11).Damage = 1
        BaseWeapons(11).Speed = 3 * CellSize
        BaseWeapons(11).Range = 12 * CellSize
        BaseWeapons(11).Size = 1
        ' Shots = 3 makes each Shoot call create three projectiles from this one template.
        BaseWeapons(11).Shots = 3
        BaseWeapons(11).Inaccuracy = ToRadians(5)
        BaseWeapons(11).Color = Color.LightGray
        BaseWeapons(11).Sound = "Small Cannon.wav"
        BaseWeapons(11).HitSound = "hit metal2.wav"
#End Region
#Region "FL50A Auto-Tracking Flack Cannon"
        BaseWeapons(12) = New CBaseWeapon
        BaseWeapons(12).Name = "FL50A Auto-Tracking Flack Cannon"
        BaseWeapons(12).WeaponType = WeaponTypes.Bullet
        BaseWeapons(12).Delay = 500
        BaseWeapons(12).Damage = 1
        BaseWeapons(12).Speed = 3 * CellSize
        BaseWeapons(12).Range = 10 * CellSize
        BaseWeapons(12).Size = 1
        BaseWeapons(12).Shots = 3
        BaseWeapons(12).Inaccuracy = ToRadians(10)
        BaseWeapons(12).Color = Color.LightGray
        BaseWeapons(12).Sound = "Small Cannon.wav"
        BaseWeapons(12).HitSound = "hit metal2.wav"
        BaseWeapons(12).AutoTracking = True
#End Region
#End Region

#Region "Ground Target Weapons"
#Region "Anti-Aircraft Plasma Cannon"
        BaseWeapons(13) = New CBaseWeapon
        BaseWeapons(13).Name = "Anti-Aircraft Plasma Cannon"
        BaseWeapons(13).WeaponType = WeaponTypes.Plasma
        BaseWeapons(13).Delay = 500
        BaseWeapons(13).Damage = 5
        BaseWeapons(13).Speed = 1.5 * CellSize
        BaseWeapons(13).Range = 26 * CellSize
        BaseWeapons(13).Size = 5
        BaseWeapons(13).Sound = "shot1.wav"
        BaseWeapons(13).Color = Color.Orange
        BaseWeapons(13).HitSound = "hit metal1.wav"
#End Region

#Region "Megabomb"
        BaseWeapons(14) = New CBaseWeapon
        BaseWeapons(14).Name = "Megabomb"
        BaseWeapons(14).WeaponType = WeaponTypes.Rocket
        BaseWeapons(14).Delay = 500
        BaseWeapons(14).Damage = 200
        ' Speed is 1, not a multiple of CellSize, unlike every other weapon here.
        BaseWeapons(14).Speed = 1
        BaseWeapons(14).Range = 10 * CellSize
        BaseWeapons(14).Size = 10
        BaseWeapons(14).Sound = "rocket1.wav"
        BaseWeapons(14).Color = Color.YellowGreen
#End Region
#End Region
    End Sub


    ''' <summary>
    ''' Linear search by exact, case-sensitive name that returns the first match, or Nothing when no
    ''' template has that name. It reads Name on every slot, so it needs LoadWeapons to have filled
    ''' all 15 entries first.
    ''' </summary>
    Public Function FindWeapon(ByVal Name As String) As CBaseWeapon
        Dim Count As Integer

        ' UBound gives 14, so the loop covers all 15 slots, 0 through 14.
        For Count = 0 To UBound(BaseWeapons)
            If BaseWeapons(Count).Name = Name Then
                Return BaseWeapons(Count)
            End If
        Next Count

        Return Nothing
    End Function


    ''' <summary>
    ''' Builds every normal ship and every boss from weapon templates. It must run after
    ''' LoadWeapons, because each AddWeaponSlot call reads a BaseWeapons entry by index. The second
    ''' AddWeaponSlot argument stays between -1 and 1 here and mostly comes in mirrored +/- pairs.
    ''' </summary>
    Public Sub LoadShips()
        myFrmLoader.AddMessage("Loading ships...")

        '"Kamikaze" Ship
        myFrmLoader.AddMessage("Loading Ship 0...")
        BaseShips(0) = New CBaseShip("BravoFirst.bmp", 15, 3, 6, ToRadians(5)) 'Set basic turret values
        BaseShips(0).AddWeaponSlot(BaseWeapons(0), 0) 'Add a weapon to the turret

        'Coward
        myFrmLoader.AddMessage("Loading Ship 1...")
        BaseShips(1) = New CBaseShip("BravoTheoliteA.bmp", 15, 3, 7, ToRadians(6))
        BaseShips(1).AddWeaponSlot(BaseWeapons(0), -0.5)
        BaseShips(1).AddWeaponSlot(BaseWeapons(0), +0.5)

        'Mini
        myFrmLoader.AddMessage("Loading Ship 2...")
        BaseShips(2) = New CBaseShip("BravoMini.bmp", 10, 3, 10, ToRadians(7))
        BaseShips(2).AddWeaponSlot(BaseWeapons(0), 0)

        'Strafer
        myFrmLoader.AddMessage("Loading Ship 3...")
        BaseShips(3) = New CBaseShip("BravoStraferA.bmp", 20, 3, 8, ToRadians(9))
        BaseShips(3).AddWeaponSlot(BaseWeapons(11), 0)

        'Splitter
        myFrmLoader.AddMessage("Loading Ship 4...")
        BaseShips(4) = New CBaseShip("BravoSplitter.bmp", 25, 3, 7, ToRadians(6))
        BaseShips(4).AddWeaponSlot(BaseWeapons(12), -0.1)
        BaseShips(4).AddWeaponSlot(BaseWeapons(12), 0.1)

        'Y
        myFrmLoader.AddMessage("Loading Ship 5...")
        BaseShips(5) = New CBaseShip("BravoY.bmp", 30, 3, 8, ToRadians(7))
        BaseShips(5).AddWeaponSlot(BaseWeapons(0), 0.9)
        BaseShips(5).AddWeaponSlot(BaseWeapons(0), -0.9)

        'Bird of prey
        myFrmLoader.AddMessage("Loading Ship 6...")
        ' Slot 15 is filled here, between slots 5 and 6. From this point the "Ship n" message
        ' counts load order, not the array index: Ship 6 is index 15, and Ship 7 onward is stored
        ' at one less than its message number.
        BaseShips(15) = New CBaseShip("BravoBird.bmp", 30, 3, 9, ToRadians(10))
        BaseShips(15).AddWeaponSlot(BaseWeapons(0), 0.1)
        BaseShips(15).AddWeaponSlot(BaseWeapons(0), -0.1)

        'Dash
        myFrmLoader.AddMessage("Loading Ship 7...")
        BaseShips(6) = New CBaseShip("BravoHulkA.bmp", 35, 3, 6, ToRadians(5))
        BaseShips(6).AddWeaponSlot(BaseWeapons(11), 0.5)
        BaseShips(6).AddWeaponSlot(BaseWeapons(11), -0.5)

        'Bomber 1
        myFrmLoader.AddMessage("Loading Ship 8...")
        BaseShips(7) = New CBaseShip("BravoStraferB.bmp", 35, 3, 8, ToRadians(6))
        BaseShips(7).AddWeaponSlot(BaseWeapons(4), 0.2)
        BaseShips(7).AddWeaponSlot(BaseWeapons(4), -0.2)

        'Coward 2
        myFrmLoader.AddMessage("Loading Ship 9...")
        BaseShips(8) = New CBaseShip("BravoTheoliteB.bmp", 30, 3, 9, ToRadians(8))
        BaseShips(8).AddWeaponSlot(BaseWeapons(0), 0.33)
        BaseShips(8).AddWeaponSlot(BaseWeapons(0), -0.33)

        'Dash 2
        myFrmLoader.AddMessage("Loading Ship 10...")
        BaseShips(9) = New CBaseShip("BravoHulkB.bmp", 40, 3, 6, ToRadians(7))
        BaseShips(9).AddWeaponSlot(BaseWeapons(11), 0)

        'Red theolite
        myFrmLoader.AddMessage("Loading Ship 11...")
        BaseShips(10) = New CBaseShip("BravoKling.bmp", 50, 3, 11, ToRadians(8))
        BaseShips(10).AddWeaponSlot(BaseWeapons(4), -1)
        BaseShips(10).AddWeaponSlot(BaseWeapons(4), 1)
        BaseShips(10).AddWeaponSlot(BaseWeapons(11), 0.15)
        BaseShips(10).AddWeaponSlot(BaseWeapons(11), -0.15)

        'Plasma gunship
        myFrmLoader.AddMessage("Loading Ship 12...")
        BaseShips(11) = New CBaseShip("BravoPlasma.bmp", 45, 3, 11, ToRadians(7))
        BaseShips(11).AddWeaponSlot(BaseWeapons(7), 0.1)
        BaseShips(11).AddWeaponSlot(BaseWeapons(7), -0.1)

        'Stoplight
        myFrmLoader.AddMessage("Loading Ship 13...")
        BaseShips(12) = New CBaseShip("BravoStoplight.bmp", 45, 3, 7, ToRadians(15))
        BaseShips(12).AddWeaponSlot(BaseWeapons(12), 0)

        'Camoboxer
        myFrmLoader.AddMessage("Loading Ship 14...")
        BaseShips(13) = New CBaseShip("BravoCamoJet.bmp", 50, 3, 10, ToRadians(9))
        BaseShips(13).AddWeaponSlot(BaseWeapons(4), -1)
        BaseShips(13).AddWeaponSlot(BaseWeapons(4), -0.8)
        BaseShips(13).AddWeaponSlot(BaseWeapons(4), 0.8)
        BaseShips(13).AddWeaponSlot(BaseWeapons(4), 1)

        'Inverse jet
        myFrmLoader.AddMessage("Loading Ship 15...")
        BaseShips(14) = New CBaseShip("BravoInverseJet.bmp", 60, 3, 12, ToRadians(10))
        BaseShips(14).AddWeaponSlot(BaseWeapons(0), 0.2)
        BaseShips(14).AddWeaponSlot(BaseWeapons(0), -0.2)
        BaseShips(14).AddWeaponSlot(BaseWeapons(1), 0.5)
        BaseShips(14).AddWeaponSlot(BaseWeapons(1), -0.5)

        '----------------------------------------------------
        myFrmLoader.AddMessage("Loading Boss 0...")
        BaseBosses(0) = New CBaseShip("BravoBossA.bmp", 100, 3, 5, ToRadians(1))
        BaseBosses(0).AddWeaponSlot(BaseWeapons(8), 0.5)
        BaseBosses(0).AddWeaponSlot(BaseWeapons(8), -0.5)
        BaseBosses(0).AddWeaponSlot(BaseWeapons(12), -0.15)

        myFrmLoader.AddMessage("Loading Boss 1...")
        BaseBosses(1) = New CBaseShip("BravoBossB.bmp", 300, 3, 5, ToRadians(2))
        BaseBosses(1).AddWeaponSlot(BaseWeapons(8), -0.95)
        BaseBosses(1).AddWeaponSlot(BaseWeapons(8), 0.95)
        BaseBosses(1).AddWeaponSlot(BaseWeapons(0), -0.15)
        BaseBosses(1).AddWeaponSlot(BaseWeapons(0), 0.15)
        BaseBosses(1).AddWeaponSlot(BaseWeapons(11), 0.5)
        BaseBosses(1).AddWeaponSlot(BaseWeapons(11), -0.5)

        myFrmLoader.AddMessage("Loading Boss 2...")
        BaseBosses(2) = New CBaseShip("BravoBossC.bmp", 500, 3, 6, ToRadians(3))
        BaseBosses(2).AddWeaponSlot(BaseWeapons(11), -0.95)
        BaseBosses(2).AddWeaponSlot(BaseWeapons(11), 0.95)
        BaseBosses(2).AddWeaponSlot(BaseWeapons(12), -0.25)
        BaseBosses(2).AddWeaponSlot(BaseWeapons(12), 0.25)
        BaseBosses(2).AddWeaponSlot(BaseWeapons(12), 0)

        myFrmLoader.AddMessage("Loading Boss 3...")
        BaseBosses(3) = New CBaseShip("BravoBossD.bmp", 700, 3, 6, ToRadians(4))
        BaseBosses(3).AddWeaponSlot(BaseWeapons(12), -0.25)
        BaseBosses(3).AddWeaponSlot(BaseWeapons(12), -0.33)
        BaseBosses(3).AddWeaponSlot(BaseWeapons(12), 0.25)
        BaseBosses(3).AddWeaponSlot(BaseWeapons(12), 0.33)
        BaseBosses(3).AddWeaponSlot(BaseWeapons(7), 0.1)
        BaseBosses(3).AddWeaponSlot(BaseWeapons(11), 0.5)
        BaseBosses(3).AddWeaponSlot(BaseWeapons(11), -0.5)

        myFrmLoader.AddMessage("Loading Boss 6...")
        BaseBosses(4) = New CBaseShip("BravoBossG.bmp", 1100, 3, 7, ToRadians(5))
        BaseBosses(4).AddWeaponSlot(BaseWeapons(12), -0.5)
        BaseBosses(4).AddWeaponSlot(BaseWeapons(12), 0.5)
        BaseBosses(4).AddWeaponSlot(BaseWeapons(7), 0.95)
        BaseBosses(4).AddWeaponSlot(BaseWeapons(7), -0.95)

        myFrmLoader.AddMessage("Loading Boss 7...")
        BaseBosses(5) = New CBaseShip("BravoBossH.bmp", 1300, 3, 8, ToRadians(6))
        BaseBosses(5).AddWeaponSlot(BaseWeapons(8), 0.65)
        BaseBosses(5).AddWeaponSlot(BaseWeapons(8), 0.7)
        BaseBosses(5).AddWeaponSlot(BaseWeapons(7), 0.95)
        BaseBosses(5).AddWeaponSlot(BaseWeapons(7), -0.95)
        BaseBosses(5).AddWeaponSlot(BaseWeapons(12), -0.8)
        BaseBosses(5).AddWeaponSlot(BaseWeapons(12), 0.2)
        BaseBosses(5).AddWeaponSlot(BaseWeapons(12), -0.2)
        BaseBosses(5).AddWeaponSlot(BaseWeapons(12), 0.3)

        myFrmLoader.AddMessage("Loading Boss 8...")
        ' The largest loadout: fifteen weapon slots built from three templates (12, 7 and 8).
        BaseBosses(6) = New CBaseShip("BravoBossI.bmp", 1400, 3, 9, ToRadians(7))
        BaseBosses(6).AddWeaponSlot(BaseWeapons(12), 0)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(12), 0.15)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(12), -0.15)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(12), 0.45)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(12), -0.45)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(7), 0.1)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(7), -0.1)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), 0.9)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), 0.85)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), 0.7)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), 0.75)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), -0.9)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), -0.85)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), -0.7)
        BaseBosses(6).AddWeaponSlot(BaseWeapons(8), -0.75)
    End Sub


    ''' <summary>
    ''' Both targets take their weapon by index (13, then 11), so this also depends on LoadWeapons
    ''' having run. Target 0 is given an empty image name and -1 where target 1 gets a ToRadians
    ''' value.
    ''' </summary>
    Public Sub LoadGroundTargets()
        myFrmLoader.AddMessage("Loading ground targets...")

        'Anti-Aircraft Plasma Gun
        myFrmLoader.AddMessage("Ground Target 0...")
        BaseGroundTargets(0) = New CBaseGroundTarget("", 20, -1, BaseWeapons(13), 20, 10)

        'Stationary Flack Cannon
        myFrmLoader.AddMessage("Ground Target 1...")
        BaseGroundTargets(1) = New CBaseGroundTarget("BravoAAGun2Cannon.bmp", 25, ToRadians(5), BaseWeapons(11), 20, 10)
    End Sub
#End Region

    ''' <summary>
    ''' Treats Nothing as dead. Because the argument is ByRef, passing a pool element such as
    ''' Ships(Count) clears that slot in place once the ship reports IsDead, so the next scan sees
    ''' Nothing straight away.
    ''' </summary>
    Public Function Ship_Dead(ByRef Ship As CShip) As Boolean
        If Ship Is Nothing Then
            Return True 'Ship does not exist, it is dead.
        ElseIf Ship.IsDead Then
            Ship = Nothing
            Return True 'Ship dead
        Else
            Return False 'Ship alive
        End If
    End Function
    ''' <summary>
    ''' Puts the ship in the first empty or dead slot and returns True. It returns False, leaving
    ''' the ship out of the pool, when every slot holds a living ship. With Ships sized to one slot,
    ''' a second ship is only accepted after the first has died.
    ''' </summary>
    Public Function AddShip(ByRef Ship As CShip) As Boolean
        Dim Count As Integer

        For Count = 0 To UBound(Ships)
            If Ship_Dead(Ships(Count)) = True Then
                Ships(Count) = Ship
                Return True
            End If
        Next Count

        Return False
    End Function

    ''' <summary>
    ''' Same pattern as Ship_Dead, but for CTarget through GetIsDead. A ByRef caller's variable is
    ''' set to Nothing when its target is dead.
    ''' </summary>
    Public Function Target_Dead(ByRef Target As CTarget) As Boolean
        If Target Is Nothing Then
            Return True 'Target does not exist, it is dead.
        ElseIf Target.GetIsDead Then
            Target = Nothing
            Return True 'Target dead
        Else
            Return False 'Target alive
        End If
    End Function
    ''' <summary>
    ''' Makes BaseWeapon.Shots projectiles (none if Shots is 0 or less), each placed in the
    ''' projectile pool by the overload below. Its return value is ignored here, so a shot that
    ''' finds the pool full is simply lost.
    ''' </summary>
    Public Sub Shoot(ByRef BaseWeapon As CBaseWeapon, ByRef ShotBy As CTarget, ByVal FromX As Integer, ByVal FromY As Integer, ByVal Angle As Single, ByRef Target As CTarget, ByVal AimingDown As Boolean)
        Dim Count As Integer
        Dim NewProjectile As CProjectile

        For Count = 1 To BaseWeapon.Shots
            ' VB's Or evaluates both sides, so Target_Dead always runs. A dead target is cleared
            ' to Nothing before being passed to CProjectile, even for weapons that do not track.
            If BaseWeapon.AutoTracking = False Or Target_Dead(Target) = True Then
                'Just shoot, it can't hurt.
                NewProjectile = New CProjectile(BaseWeapon, ShotBy, FromX, FromY, Angle, Target, AimingDown)
            Else
                'With autotracking, so we have to get the angle first.
                NewProjectile = New CProjectile(BaseWeapon, ShotBy, FromX, FromY, GetAngleTo(FromX, FromY, Target.GetX, Target.GetY), Target, AimingDown)
            End If

            ' Each projectile gets the same start point and angle. Any spread between the Shots
            ' copies has to come from CProjectile itself, since nothing here varies them.
            Shoot(NewProjectile)
        Next Count
    End Sub
    ''' <summary>
    ''' Stores the projectile in the first free or dead slot of the 67-slot pool and returns it. It
    ''' returns Nothing when all slots hold live projectiles.
    ''' </summary>
    Public Function Shoot(ByRef Projectile As CProjectile) As CProjectile
        Dim Count As Integer

        For Count = 0 To UBound(Projectiles)
            If Projectile_Dead(Projectiles(Count)) = True Then
                Projectiles(Count) = Projectile
                Return Projectiles(Count)
            End If
        Next Count

        Return Nothing
    End Function

    ''' <summary>
    ''' ByRef clearing of a dead projectile, as in Ship_Dead, so scanning the pool also frees the
    ''' slots of finished shots.
    ''' </summary>
    Public Function Projectile_Dead(ByRef Projectile As CProjectile) As Boolean
        If Projectile Is Nothing Then
            Return True 'Projectile does not exist, it is dead.
        ElseIf Projectile.IsDead Then
            Projectile = Nothing
            Return True 'Projectile dead
        Else
            Return False 'Projectile alive
        End If
    End Function

    ''' <summary>
    ''' A CExplosion is only created once a free slot is found, so a full 50-slot pool costs no
    ''' allocation and returns False.
    ''' </summary>
    Public Function Explode(ByRef Explosion As CBaseExplosion, ByVal X As Integer, ByVal Y As Integer) As Boolean
        Dim Count As Integer

        For Count = 0 To UBound(Explosions)
            If Explosion_Dead(Explosions(Count)) = True Then
                'Overwrite the dead explosion with a new explosion
                Explosions(Count) = New CExplosion(Explosion, X, Y)
                Return True
            End If
        Next Count

        Return False 'Explosion wasn't added.
    End Function
    Public Function Explode_Fire(ByVal X As Integer, ByVal Y As Integer) As Boolean
        ' Random.Next is never negative, so Mod 3 gives 0–2 and +1 gives indices 1–3. For example,
        ' Next = 7 gives 7 Mod 3 = 1, plus 1 = 2, which is Explosion2. The spark and ray-hit
        ' entries are never chosen.
        Return Explode(BaseExplosions(Random.Next Mod 3 + 1), X, Y)
    End Function

    Public Function Explosion_Dead(ByRef Explosion As CExplosion) As Boolean
        If Explosion Is Nothing Then
            Return True 'Explosion does not exist, it is dead.
        ElseIf Explosion.IsDead Then
            Explosion = Nothing
            Return True 'Explosion dead
        Else
            Return False 'Explosion alive
        End If
    End Function

#Region "Angle Helpers"
    ''' <summary>
    ''' Returns a heading in [0, 2π) with screen Y growing downward. Taking ToRadians(90) as π/2, a
    ''' target straight up gives 0, to the right π/2, straight down π, and to the left π/2 − π =
    ''' −π/2, which the wrap below turns into 3π/2. So angles run clockwise from up.
    ''' </summary>
    Public Function GetAngleTo(ByVal FromX As Single, ByVal FromY As Single, ByVal ToX As Single, ByVal ToY As Single) As Single
        Dim ReturnValue As Single

        ' FromY − ToY flips screen Y so that Atan2 sees an upward-positive axis. Subtracting from
        ' a quarter turn then moves the zero from the right-hand side to straight up.
        ReturnValue = CSng(ToRadians(90) - Math.Atan2(FromY - ToY, ToX - FromX))

        ' Atan2 lies in (−π, π], so the raw value can fall to about −π/2. One added full turn is
        ' enough to bring it into range.
        If ReturnValue < 0 Then ReturnValue = CSng(2 * Math.PI + ReturnValue)

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Picks, among the direct difference and the difference with FromAngle shifted one full turn
    ''' up or down, the one with the smallest magnitude, so the sign gives the shorter way to turn.
    ''' For example, From 0.1 and To 6.2 give a direct 6.1, a shifted-up 6.2 − 6.383 = −0.183 and a
    ''' shifted-down 12.38, so −0.183 is returned. For inputs both in [0, 2π) the result lies within
    ''' [−π, π].
    ''' </summary>
    Public Function GetAngleDifference(ByVal FromAngle As Single, ByVal ToAngle As Single) As Single
        Dim ReturnValue As Single = ToAngle - FromAngle
        Dim AngleA As Single

        AngleA = CSng(ToAngle - (FromAngle + 2 * Math.PI))
        If Math.Abs(AngleA) < Math.Abs(ReturnValue) Then
            'A is smaller than the return value
            ReturnValue = AngleA
        End If

        AngleA = CSng(ToAngle - (FromAngle - 2 * Math.PI))
        If Math.Abs(AngleA) < Math.Abs(ReturnValue) Then
            'A is smaller than the return value
            ReturnValue = AngleA
        End If

        Return ReturnValue
    End Function
#End Region

#Region "Sound"
    ''' <summary>
    ''' Returns True when music is turned off, so a check of the form "not playing, so start again"
    ''' does nothing while music is disabled.
    ''' </summary>
    Public Function Music_IsPlaying() As Boolean
        If myFrmOptions.chkMusic.Checked = False Then Return True

        Return MusicPlayer.IsPlaying
    End Function
    ''' <summary>
    ''' Does nothing when music is off. Otherwise it opens and immediately plays the given file
    ''' through the shared MCI player.
    ''' </summary>
    Public Sub Music_Play(ByRef FileName As String)
        If myFrmOptions.chkMusic.Checked = False Then Exit Sub

        MusicPlayer.Open(FileName)
        MusicPlayer.Play()
    End Sub
    ''' <summary>
    ''' Not gated by the music option, so it stops playback even after music has been turned off.
    ''' </summary>
    Public Sub Music_Stop()
        MusicPlayer.StopPlaying()
    End Sub

    ''' <summary>
    ''' Looks up a loaded sound by part of its file name and plays it, only while the sound option
    ''' is checked. SoundPlayer must already be set.
    ''' </summary>
    Public Sub Sound_Play(ByRef PartOfFileName As String)
        If myFrmOptions.chkSound.Checked = False Then Exit Sub
        SoundPlayer.GetSoundByPartOfFile(PartOfFileName, True).Play()
    End Sub
#End Region

#Region "Loading"
    ''' <summary>
    ''' Start-up order: load every template with the loader form showing, start the theme music, and
    ''' only then run the main menu. Application.Run blocks until the menu form closes, which ends
    ''' the message loop.
    ''' </summary>
    Public Sub Main()
        Load()
        myFrmLoader.Hide()
        myFrmLoader.Refresh()

        Music_Play(App_Path() & "Data/Raptor_Theme.mid")

        'Start of the game
        Application.Run(myfrmMainMenu)

    End Sub
    ''' <summary>
    ''' Shows progress on the loader form while filling the template tables and creating the map.
    ''' The order is fixed: weapons before ships and ground targets, because those two look weapons
    ''' up by index.
    ''' </summary>
    Public Sub Load()
        Dim Files() As String
        Dim Count As Integer

        myFrmLoader.Show()

        'Delete the cache if it needs deleting.
        If System.IO.File.Exists("RemoveCache.txt") Then
            myFrmLoader.AddMessage("Clearing cache...")
            System.IO.File.Delete("RemoveCache.txt")
            ' GetFiles returns only files, not subfolders, so nested folders and their contents
            ' stay in place.
            Files = System.IO.Directory.GetFiles("Data/Cache")
            For Count = 0 To UBound(Files)
                System.IO.File.Delete(Files(Count))
            Next Count
            myFrmLoader.AddMessage("Cache cleared.")
        End If

        LoadExplosions()
        ' Refresh after each step repaints the loader, so its new message shows while the thread
        ' is busy loading.
        myFrmLoader.Refresh()
        LoadWeapons()
        myFrmLoader.Refresh()
        LoadShips()
        myFrmLoader.Refresh()
        LoadGroundTargets()
        myFrmLoader.Refresh()

        ' The map is created last, after every template table has been filled.
        Map = New CMap

        myFrmLoader.Hide()
        myFrmLoader.Refresh()
    End Sub
#End Region

End Module
