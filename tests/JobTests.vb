Imports System.IO

''' <summary>
''' One test a job of the game (shared/JOBS.md), through the game's own code.
''' </summary>
<Collection("Game")>
Public Class JobTests
    ''' <summary>
    ''' Gives a test a fresh pilot and empty projectile and explosion pools. The fixture, the forms
    ''' and the game's globals are shared by every test in the collection, and tests run one at a
    ''' time.
    ''' </summary>
    Private Sub NewPilot()
        You = New CYou
        ClearPools()
    End Sub

    <Fact>
    Public Sub StartLoadsEverythingAndCachesRotatedPictures()
        ' The fixture already ran mdlMain.Load, so these lines only check what start-up left in
        ' the shared tables.
        Assert.All(BaseWeapons, Sub(W) Assert.NotNull(W))
        Assert.All(BaseShips, Sub(S) Assert.NotNull(S))
        Assert.All(BaseBosses, Sub(S) Assert.NotNull(S))
        Assert.All(BaseGroundTargets, Sub(T) Assert.NotNull(T))
        ' 23 is the number of tile slots that start-up fills. The remaining slots of Map.Tiles
        ' stay Nothing.
        Assert.Equal(23, Map.Tiles.Count(Function(T) T IsNot Nothing))
        ' The rotated pictures exist as files after start-up, so the cache on disk was filled and
        ' not only held in memory.
        Assert.True(File.Exists(App_Path() & "Data/Cache/BravoFirst45.bmp"))
        Assert.True(File.Exists(App_Path() & "Data/Cache/BravoBossI1.bmp"))
    End Sub

    <Fact>
    Public Sub ClearTheCacheDeletesCachedFilesAndTheMarker()
        ' The fixture wrote Stale.bmp and the RemoveCache.txt marker before start-up. Both being
        ' gone shows that the marker made start-up empty the cache and then delete the marker
        ' itself.
        Assert.False(File.Exists("RemoveCache.txt"))
        Assert.False(File.Exists(App_Path() & "Data/Cache/Stale.bmp"))
    End Sub

    <Fact>
    Public Sub NewPilotHasCreditsAndGunsAndIsSaved()
        ' The save name is built as name, " - ", callsign and ".r2p", so "Ace" and "Red" give "Ace
        ' - Red.r2p". Deleting it first lets the File.Exists check below prove that this click
        ' saved it.
        Dim FileName As String = App_Path() & "Ace - Red.r2p"
        File.Delete(FileName)
        myfrmNew.txtName.Text = "Ace"
        myfrmNew.txtCallsign.Text = "Red"
        Handler(myfrmNew, "lblOK_Click")

        Assert.Equal("Ace", You.Name)
        Assert.Equal(10000, You.Money)
        ' There are five weapon slots, 0 to 4. A new pilot has the first base weapon in slots 1
        ' and 3, and the empty slots are named "None".
        Assert.Equal({"None", BaseWeapons(0).Name, "None", BaseWeapons(0).Name, "None"}, Enumerable.Range(0, 5).Select(Function(I) You.GetWeaponSlotName(I)))
        Assert.True(File.Exists(FileName))
        ' Hides the hangar window so that later tests do not find it open.
        myFrmHangar.Hide()
    End Sub

    <Fact>
    Public Sub SavedPilotLoadsBackWholeOlderLayoutLoadsAndOtherFilesDoNot()
        ' Every saved field is given a value that differs from a new pilot, so a field that the
        ' save or the load drops shows up in the comparisons below.
        NewPilot()
        You.Name = "Load" : You.Callsign = "Test" : You.Money = 1234 : You.MissionsFlown = 7
        You.NotEquippedItems.Add(BaseWeapons(3))
        You.NotEquippedItems.Add(BaseWeapons(7))
        ' Equip puts the weapon of that name into slot 4. BaseWeapons(7) stays unequipped, so
        ' after loading it is the first entry of the list.
        You.Equip(BaseWeapons(3).Name, 4)
        You.Raptor.MaxArmor = 300 : You.Raptor.Armor = 280 : You.Raptor.MaxSpeed = 15
        You.Raptor.TurnSpeed = ToRadians(12) : You.Raptor.SetPhaseShieldsAmount(200) : You.Raptor.MegaBombs = 3
        ' The options window's settings go into the pilot file too, as the check after loading
        ' shows.
        myFrmOptions.chkHighQuality.Checked = True
        myFrmOptions.trackRadarOpacity.Value = 100 : myFrmOptions.optCenter.Checked = True
        myFrmOptions.trackAimingAidOpacity.Value = 90 : myFrmOptions.trackAimingAidLength.Value = 80
        You.Save()

        ' The options are changed and You is replaced before loading, so every asserted value can
        ' only come from the file.
        myFrmOptions.chkHighQuality.Checked = False : myFrmOptions.optEdge.Checked = True
        You = New CYou
        Assert.True(You.Load(App_Path() & "Load - Test.r2p"))
        ' CByte for MegaBombs and the F suffix on 15 make the boxed types match. Object arrays are
        ' compared element by element with Equals, and an Integer 3 does not equal a Byte 3.
        Assert.Equal(New Object() {"Load", "Test", 1234, 7, BaseWeapons(3).Name, 300, 280, 15.0F, 200, CByte(3)},
                     New Object() {You.Name, You.Callsign, You.Money, You.MissionsFlown, You.GetWeaponSlotName(4), You.Raptor.MaxArmor, You.Raptor.Armor, You.Raptor.MaxSpeed, You.Raptor.GetPhaseShieldsAmount, You.Raptor.MegaBombs})
        Assert.Equal(ToRadians(12), You.Raptor.TurnSpeed)
        ' Assert.Same shows that loading turns a weapon name back into the shared BaseWeapons
        ' instance, not a copy.
        Assert.Same(BaseWeapons(7), You.NotEquippedItems(0))
        Assert.Equal(New Object() {True, 100, True, 90, 80},
                     New Object() {myFrmOptions.chkHighQuality.Checked, myFrmOptions.trackRadarOpacity.Value, myFrmOptions.optCenter.Checked, myFrmOptions.trackAimingAidOpacity.Value, myFrmOptions.trackAimingAidLength.Value})

        Dim Older As String = App_Path() & "Older.r2p"
        ' Writes the older layout by hand: name, callsign, money, missions, five slot names, then
        ' a count of unequipped weapons with their names, then further values. 260 becomes
        ' MaxArmor and 13.0F becomes MaxSpeed, as the check below shows. BinaryWriter puts a
        ' length prefix before each string.
        Using W As New BinaryWriter(New FileStream(Older, FileMode.Create))
            W.Write("Old") : W.Write("Timer") : W.Write(555) : W.Write(2)
            For Each Slot As String In {"None", BaseWeapons(0).Name, "None", BaseWeapons(0).Name, "None"}
                W.Write(Slot)
            Next
            W.Write(1) : W.Write(BaseWeapons(1).Name)
            W.Write(260) : W.Write(255) : W.Write(13.0F) : W.Write(ToRadians(11)) : W.Write(100)
            W.Write(True) : W.Write(True) : W.Write(200) : W.Write(True) : W.Write(210) : W.Write(40)
        End Using
        Assert.True(You.Load(Older))
        Assert.Equal(New Object() {"Old", 555, 2, 260, 13.0F}, New Object() {You.Name, You.Money, You.MissionsFlown, You.Raptor.MaxArmor, You.Raptor.MaxSpeed})
        Assert.Same(BaseWeapons(1), You.NotEquippedItems(0))

        Dim Neither As String = App_Path() & "Neither.r2p"
        ' Three bytes fit neither layout, so Load must return False rather than throw.
        File.WriteAllBytes(Neither, New Byte() {1, 2, 3})
        Assert.False(New CYou().Load(Neither))

        ' Chosen from the main menu, it fails to load and the pilot in session stays.
        Dim Pilot As CYou = You
        ' The file name is set in advance. Answering presses the default button of any window
        ' captioned "Load Game" or "Load" while the handler runs, so the dialog takes this preset
        ' name and any message is dismissed.
        myfrmMainMenu.OpenFileDialog.FileName = Neither
        Answering(Sub() Handler(myfrmMainMenu, "cmdLoad_Click"), "Load Game", "Load")
        Assert.Same(Pilot, You)
    End Sub

    <Fact>
    Public Sub UncheckingHighQualityResetsBothOpacities()
        myFrmOptions.chkHighQuality.Checked = True
        ' Both opacities are moved away from 255 while high quality is on, so resetting them on
        ' uncheck can be seen.
        myFrmOptions.trackRadarOpacity.Value = 40
        myFrmOptions.trackAimingAidOpacity.Value = 60
        myFrmOptions.chkHighQuality.Checked = False
        Assert.Equal(255, myFrmOptions.trackRadarOpacity.Value)
        Assert.Equal(255, myFrmOptions.trackAimingAidOpacity.Value)
        ' Leaves high quality on, as the test first set it.
        myFrmOptions.chkHighQuality.Checked = True
    End Sub

    ''' <summary>
    ''' Shows the shop in buy or sell mode and steps Next until the shown name matches, trying 17
    ''' positions. A name that never appears throws, so the test fails plainly instead of acting on
    ''' the wrong item.
    ''' </summary>
    Private Sub ShopAt(ByVal Name As String, ByVal Buy As Boolean)
        myFrmShop.Show()
        If Buy Then myFrmShop.optBuy.Checked = True Else myFrmShop.optSell.Checked = True
        For I As Integer = 0 To 16
            If myFrmShop.lblName.Text = Name Then Exit Sub
            Handler(myFrmShop, "cmdNext_Click")
        Next
        Throw New ArgumentException(Name & " is not in the shop")
    End Sub

    ''' <summary>
    ''' Presses the shop's action button Times times. Each press buys or sells the item ShopAt
    ''' stopped on, in the mode chosen there.
    ''' </summary>
    Private Sub Act(Optional ByVal Times As Integer = 1)
        For I As Integer = 1 To Times
            Handler(myFrmShop, "cmdAction_Click")
        Next
    End Sub

    <Fact>
    Public Sub ShopBuysWeaponsForTheirPriceAndNothingWithoutMoney()
        NewPilot()
        ShopAt(BaseWeapons(0).Name, True)
        Act()
        Assert.Equal(10000 - BaseWeapons(0).GetCost, You.Money)
        Assert.Equal(1, You.NotEquippedItems.Count)
        ' The second press can only fail for lack of money if the weapon costs more than 5000,
        ' half of the starting 10000.
        Act()
        Assert.Equal(10000 - BaseWeapons(0).GetCost, You.Money)
        Assert.Equal(1, You.NotEquippedItems.Count)
        myFrmShop.Hide()
    End Sub

    <Fact>
    Public Sub ShopUpgradesStopAtTheirCapsAndRepairOnlyWhenDamaged()
        NewPilot()
        ' Enough money that every press is paid for, so only the caps can stop the upgrades. The
        ' press counts exceed what each cap needs.
        You.Money = 1000000000
        ShopAt("Reinforce Armor", True) : Act(100)
        ShopAt("Upgrade Engines", True) : Act(30)
        ShopAt("Upgrade Turning Speed", True) : Act(30)
        ShopAt("Phase Shield", True) : Act(10)
        ShopAt("Megabomb", True) : Act(10)
        ' The caps are armor 500 with armor filled to it, speed 25, turning 20 degrees, 5 phase
        ' shields and 5 megabombs. CInt(ToDegrees(...)) rounds the stored radians to whole
        ' degrees.
        Assert.Equal(New Object() {500, 500, 25.0F, 20, 5, CByte(5)},
                     New Object() {You.Raptor.MaxArmor, You.Raptor.Armor, You.Raptor.MaxSpeed, CInt(ToDegrees(You.Raptor.TurnSpeed)), You.Raptor.GetPhaseShields, You.Raptor.MegaBombs})

        ' Repair at full armor costs nothing. From 490, one press fills armor to 500 and takes 500
        ' credits.
        Dim Money As Integer = You.Money
        ShopAt("Repair Armor", True) : Act()
        Assert.Equal(Money, You.Money)
        You.Raptor.Armor = 490
        Act()
        Assert.Equal(500, You.Raptor.Armor)
        Assert.Equal(Money - 500, You.Money)
        myFrmShop.Hide()
    End Sub

    <Fact>
    Public Sub ShopSellsUnequippedWeaponsForHalfAndNoUpgrades()
        NewPilot()
        You.NotEquippedItems.Add(BaseWeapons(0))
        ShopAt(BaseWeapons(0).Name, False)
        ' The pilot already has two of this weapon equipped. The first press sells the unequipped
        ' copy for half its cost, rounded by CInt. The second press finds no unequipped copy and
        ' must not sell an equipped one.
        Act(2)
        Assert.Equal(10000 + CInt(BaseWeapons(0).GetCost * 0.5F), You.Money)
        Assert.Equal(0, You.NotEquippedItems.Count)
        Assert.Equal(2, You.EquippedWeaponCount(BaseWeapons(0)))

        ' Upgrades cannot be sold, so money stays at its value after the sale.
        ShopAt("Upgrade Engines", False) : Act()
        Assert.Equal(10000 + CInt(BaseWeapons(0).GetCost * 0.5F), You.Money)
        myFrmShop.Hide()
    End Sub

    <Fact>
    Public Sub EquipSwapsThePortsWeaponIntoTheList()
        NewPilot()
        You.NotEquippedItems.Add(BaseWeapons(7))
        myFrmEquip.Show()
        ' The list holds one weapon, yet the button for empty slot 2 must leave that slot "None".
        Handler(myFrmEquip, "cmdEquip2_Click")
        Assert.Equal("None", You.GetWeaponSlotName(2))

        ' Slot 1 holds the first base weapon. Equipping the selected BaseWeapons(7) there swaps
        ' the two, so the displaced weapon's name is now the list's only entry.
        myFrmEquip.lstWeapons.SelectedIndex = 0
        Handler(myFrmEquip, "lblEquip1_Click")
        Assert.Equal(BaseWeapons(7).Name, myFrmEquip.lblWeapon1.Text)
        Assert.Equal({BaseWeapons(0).Name}, myFrmEquip.lstWeapons.Items.Cast(Of String))

        ' Unequipping slot 0, which is "None", adds nothing. Slot 3's weapon then moves to the
        ' list, making two entries.
        Handler(myFrmEquip, "cmdUnequip0_Click")
        Assert.Equal(1, You.NotEquippedItems.Count)
        Handler(myFrmEquip, "cmdUnequip3_Click")
        Assert.Equal(2, myFrmEquip.lstWeapons.Items.Count)
        Assert.Equal("None", myFrmEquip.lblWeapon3.Text)
        myFrmEquip.Hide()
    End Sub

    <Fact>
    Public Sub GenerateLevelMakesMapShipsBossTargetAndPlacesTheRaptor()
        NewPilot()
        You.MissionsFlown = 20
        myFrmMain.GenerateLevel()

        ' The +1 treats GetWidth and GetHeight as last indexes, which gives the cell counts
        ' checked here.
        Assert.InRange(Map.GetWidth + 1, 50, 99)
        Assert.InRange(Map.GetHeight + 1, 200, 499)
        Dim Live = Ships.Where(Function(S) S IsNot Nothing).ToList()
        Assert.True(Live.Where(Function(S) S.Team = "Lithos" AndAlso S.AI = "hunt").Count() >= 2)
        ' A boss is known by sharing its ShipPictures instance with a base boss, since Is compares
        ' references.
        Assert.Contains(Live, Function(S) BaseBosses.Any(Function(B) B.ShipPictures Is S.ShipPictures))
        ' The boss's arrival is a future Environment.TickCount value, read from a private field.
        Assert.True(CInt(Field(myFrmMain, "myBossApproaching")) > Environment.TickCount)

        ' Field returns Object. Assigning it to a CMap.CCell without a cast relies on Option
        ' Strict being off.
        Dim Target As CMap.CCell = Field(myFrmMain, "myTargetCell")
        Assert.Same(Map.Tiles(26), Target.GetTile)
        Assert.True(Target.GetHP >= 100)
        Assert.Contains(You.Raptor, Live)
        ' The Raptor starts at or below row floor(height × 0.93), times CellSize for pixels. For a
        ' GetHeight of 300 that is row 279.
        Assert.True(You.Raptor.PositionY >= Math.Floor(Map.GetHeight * 0.93) * CellSize)

        ' Each call places one ground target, whatever empty tile slots it draws first.
        Map.NewMap(60, 220)
        For I As Integer = 1 To 10
            Map.Generate_RandomGroundTarget(Integer.MaxValue, "Lithos")
        Next
        Assert.Equal(10, Map.Cells.Cast(Of CMap.CCell).Count(Function(C) C.GetGroundTarget IsNot Nothing))
    End Sub

    <Fact>
    Public Sub ShotThatReachesAShipDamagesItsShieldsFirst()
        ClearPools()
        Map.NewMap(60, 220)
        Dim Target As New CShip(BaseShips(0)), Shooter As New CShip(BaseShips(0))
        ' The target sits 200 pixels straight above the shooter. Angle 0 points up, as RuleTests
        ' shows, so the shot flies toward it.
        Target.Team = "Lithos" : Target.PositionX = 500 : Target.PositionY = 400
        Target.SetPhaseShieldsAmount(20)
        Shooter.Team = "MegaCorp" : Shooter.PositionX = 500 : Shooter.PositionY = 600
        ' Ships holds only the target, and Ships(1) stays Nothing, so the shot has nothing else to
        ' hit.
        ReDim Ships(1)
        Ships(0) = Target

        Dim Shot As New CProjectile(BaseWeapons(3), New CTarget(Shooter), 500, 600, 0, Nothing, False)
        Shot.Tick()
        ' Shields fall from 20 to 0 and armor loses 10. Exactly one live explosion is expected,
        ' from the impact.
        Assert.Equal(0, Target.GetPhaseShieldsAmount)
        Assert.Equal(Target.MaxArmor - 10, Target.Armor)
        Assert.Equal(1, Explosions.Count(Function(E) Not Explosion_Dead(E)))
    End Sub

    <Fact>
    Public Sub DestroyedBuildingDamagesItsEdgeNeighboursAndBecomesRubble()
        ClearPools()
        Map.NewMap(60, 220)
        ' Building tile 9 is placed on the centre, its four edge neighbours and the diagonal cell
        ' (4,4). Destroying the centre turns it into tile 23, takes each edge neighbour from 100
        ' to 50 HP, and leaves the diagonal cell at 100.
        For Each P As Point In {New Point(5, 5), New Point(4, 5), New Point(6, 5), New Point(5, 4), New Point(5, 6), New Point(4, 4)}
            Map.Cells(P.X, P.Y).SetTile(9)
        Next
        Map.Cells(5, 5).ReceiveDamage(100)
        Assert.Same(Map.Tiles(23), Map.Cells(5, 5).GetTile)
        Assert.Equal({50, 50, 50, 50, 100}, {Map.Cells(4, 5).GetHP, Map.Cells(6, 5).GetHP, Map.Cells(5, 4).GetHP, Map.Cells(5, 6).GetHP, Map.Cells(4, 4).GetHP})
    End Sub

    <Fact>
    Public Sub NumpadDirectionKeysSteerUntilReleased()
        Dim Numpad() As Keys = {Keys.NumPad8, Keys.NumPad2, Keys.NumPad4, Keys.NumPad6}
        ' A lambda, so each call reads the four private flags again. The order is up, down, left,
        ' right, matching Numpad.
        Dim Steering = Function() {"myUpDown", "myDownDown", "myLeftDown", "myRightDown"}.Select(Function(F) CBool(Field(myFrmMain, F)))
        For Each Key As Keys In Numpad
            Handler(myFrmMain, "frmMain_KeyDown", New KeyEventArgs(Key))
        Next
        Assert.Equal({True, True, True, True}, Steering())
        For Each Key As Keys In Numpad
            Handler(myFrmMain, "frmMain_KeyUp", New KeyEventArgs(Key))
        Next
        Assert.Equal({False, False, False, False}, Steering())
    End Sub

    <Fact>
    Public Sub MegabombLaunchesThenDetonatesOnShipsAndBuildingsWithinTwelveCells()
        NewPilot()
        Map.NewMap(60, 220)
        Dim Raptor As CShip = You.Raptor, Near As New CShip(BaseShips(0)), Far As New CShip(BaseShips(0))
        ' The +16 puts the Raptor inside cell (30,100), away from its edges. Near is 100 pixels
        ' away and Far 500.
        Raptor.PositionX = 30 * CellSize + 16 : Raptor.PositionY = 100 * CellSize + 16 : Raptor.MegaBombs = 1
        Near.PositionX = Raptor.PositionX + 100 : Near.PositionY = Raptor.PositionY
        Far.PositionX = Raptor.PositionX + 500 : Far.PositionY = Raptor.PositionY
        ReDim Ships(1)
        Ships(0) = Near : Ships(1) = Far
        ' This building is 5 cells from the Raptor and the one at (30,113) is 13, just beyond the
        ' twelve cells in the test's name.
        Map.Cells(35, 100).SetTile(9)
        Map.Cells(30, 113).SetTile(9)

        ' The first call spends the bomb and leaves Near at armor 15. The second call destroys
        ' Near and the building 5 cells away, while Far and the building 13 cells away are
        ' untouched.
        Raptor.TriggerMegabomb()
        Assert.Equal(0, Raptor.MegaBombs)
        Assert.Equal(15, Near.Armor)
        Raptor.TriggerMegabomb()
        Assert.True(Near.IsDead)
        Assert.Equal(Far.MaxArmor, Far.Armor)
        Assert.Same(Map.Tiles(23), Map.Cells(35, 100).GetTile)
        Assert.Equal(100, Map.Cells(30, 113).GetHP)
    End Sub

    <Fact>
    Public Sub DestroyedEnemyPaysCreditsButMegaCorpShipDoesNot()
        NewPilot()
        Dim Enemy As New CShip(BaseShips(0)), Ally As New CShip(BaseShips(0))
        Enemy.Team = "Lithos" : Ally.Team = "MegaCorp"
        ' A reward collects in MoneyGained, not Money. The mission test below shows that success
        ' adds it to Money.
        Enemy.ReceiveDamage(1000)
        Dim Gained As Integer = You.MoneyGained
        Assert.True(Gained > 0)
        Ally.ReceiveDamage(1000)
        Assert.Equal(Gained, You.MoneyGained)
    End Sub

    ''' <summary>
    ''' Flies the mission through the game loop, answering its message box as a user would.
    ''' </summary>
    Private Sub FlyUntilMessage(ByVal Caption As String)
        ' The timer in Answering only ticks while messages are pumped, so this relies on Show
        ' running the game loop until the mission ends. The hangar is hidden again afterward.
        Answering(AddressOf myFrmMain.Show, Caption)
        myFrmHangar.Hide()
    End Sub

    <Fact>
    Public Sub MissionEndsInSuccessWhenTheTargetFallsAndFailureWhenTheRaptorDoes()
        NewPilot()
        You.MissionsFlown = 3 : You.Money = 100
        myFrmMain.GenerateLevel()
        Dim Target As CMap.CCell = Field(myFrmMain, "myTargetCell")
        Target.ReceiveDamage(Target.GetHP)
        You.MoneyGained = 400
        ' Success adds MoneyGained to Money (100 + 400 = 500), counts the mission (3 becomes 4),
        ' clears MoneyGained and hides the main window.
        FlyUntilMessage("Success")
        Assert.Equal(New Object() {4, 500, 0, False}, New Object() {You.MissionsFlown, You.Money, You.MoneyGained, myFrmMain.Visible})

        myFrmMain.GenerateLevel()
        ' Damage equal to the Raptor's current armor destroys it, which ends the mission in
        ' failure.
        You.Raptor.ReceiveDamage(You.Raptor.Armor)
        FlyUntilMessage("Failure")
        Assert.Equal(New Object() {0, 0, False, 250}, New Object() {You.MissionsFlown, You.Money, myFrmMain.Visible, You.Raptor.Armor})
    End Sub

    <Fact>
    Public Sub SoundPlayFindsTheWeaponSoundAndPlaysIt()
        myFrmOptions.chkSound.Checked = True
        Sound_Play(BaseWeapons(0).Sound)
        ' The buffer's play position advances with the clock, so Stopped turns true only after the
        ' file's play time has passed.
        Assert.False(SoundPlayer.GetSoundByPartOfFile(BaseWeapons(0).Sound).Stopped)

        ' A channel that played a sound with no samples, once stopped, plays the next sound.
        Dim Empty As String = App_Path() & "Empty.wav"
        ' A minimal WAV file. The RIFF size 28 counts "WAVE" (4), the format chunk header and body
        ' (8 + 8) and the data header (8). The Buffer constructor reads 8000 as bytes per second,
        ' and the data chunk holds 0 bytes.
        Using W As New BinaryWriter(File.Create(Empty))
            W.Write("RIFF".ToCharArray()) : W.Write(28) : W.Write("WAVEfmt ".ToCharArray()) : W.Write(8)
            W.Write(&H10001) : W.Write(8000) : W.Write("data".ToCharArray()) : W.Write(0)
        End Using
        SoundPlayer.AddSound(Empty, False, False)
        Dim Channel As CAlnerenDS.CSound = SoundPlayer.ChannelSound(SoundPlayer.GetSoundByFile("Empty.wav"))
        ' With no data bytes the position is already at the end, since 0 < 0 is false, so Stopped
        ' is true at once.
        Channel.Play()
        Assert.True(Channel.Stopped)
        ' The stopped channel is free, so asking for a channel for the weapon sound returns this
        ' same one, and playing it runs.
        Assert.Same(Channel, SoundPlayer.ChannelSound(SoundPlayer.GetSoundByPartOfFile(BaseWeapons(0).Sound)))
        Channel.Play()
        Assert.False(Channel.Stopped)

        ' A 3D sound pauses without a plain buffer, and half its volume is 6 dB less.
        Dim Sound3D As New CAlnerenDS.CSound(SoundPlayer)
        Sound3D.FromFile(SoundPlayer.GetSoundByPartOfFile(BaseWeapons(0).Sound).GetPath, False, True)
        Sound3D.Play()
        Sound3D.Pause()
        Assert.True(Sound3D.Stopped)
        Sound3D.SetVolume(0.5F)
        ' Volume is in hundredths of a decibel. Half amplitude is 20·log10(0.5), about −6.02 dB,
        ' which is stored as −602.
        Assert.Equal(-602, Sound3D.GetVolume)
    End Sub

    <Fact>
    Public Sub MusicPlaysAndStopsAndStaysOffWhenUnchecked()
        myFrmOptions.chkMusic.Checked = True
        Music_Play(App_Path() & "Data/Raptor_Theme.mid")
        Assert.True(Music_IsPlaying())
        Music_Stop()
        Assert.False(Music_IsPlaying())
        ' With music unchecked, Music_Play must start nothing, and checking the box again
        ' afterward must not start it either.
        myFrmOptions.chkMusic.Checked = False
        Music_Play(App_Path() & "Data/Raptor_Shop.mid")
        myFrmOptions.chkMusic.Checked = True
        Assert.False(Music_IsPlaying())
    End Sub

    <Fact>
    Public Sub BuildingShadowsShadeEachHalfOfACellOnce()
        NewPilot()
        myFrmMain.GenerateLevel()
        ReDim Ships(0)
        Ships(0) = You.Raptor
        You.Raptor.PositionX = 25 * CellSize
        myFrmOptions.optCenter.Checked = True
        myFrmOptions.chkHighQuality.Checked = True
        Dim X As Integer = Math.Floor(You.Raptor.PositionX / CellSize) + 5, Y As Integer = Math.Floor(You.Raptor.PositionY / CellSize) - 5
        ' A dirt cell with buildings above, to the right and above-right. Their shadows fall on
        ' both halves of the cell, and each pixel must be darkened once, not twice where shadows
        ' meet.
        Map.Cells(X, Y).SetTile(0)
        Map.Cells(X, Y - 1).SetTile(9) : Map.Cells(X + 1, Y).SetTile(9) : Map.Cells(X + 1, Y - 1).SetTile(9)
        ' A known black brush with alpha 100 keeps 155/255 of each colour after one pass. A red of
        ' 200, for example, gives 200 × 155 \ 255 = 121.
        myFrmMain.GetType().GetField("myBuildingShadowBrush", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(myFrmMain, New SolidBrush(Color.FromArgb(100, 0, 0, 0)))

        Dim Screen As New Bitmap(myFrmMain.ClientSize.Width, myFrmMain.ClientSize.Height)
        myFrmMain.Draw(Graphics.FromImage(Screen))
        Dim Left As Integer = Map.Cells(X, Y).DrawX(Field(myFrmMain, "myDrawRelX")), Top As Integer = Map.Cells(X, Y).DrawY(Field(myFrmMain, "myDrawRelY"))
        Dim Dirt As Color = Map.Tiles(0).Bitmap.GetPixel(16, 16), Shaded As Integer = Dirt.R * 155 \ 255
        ' One pixel near each corner samples each half. The ±1 allows for rounding in the blend.
        Assert.InRange(CInt(Screen.GetPixel(Left + 4, Top + 4).R), Shaded - 1, Shaded + 1)
        Assert.InRange(CInt(Screen.GetPixel(Left + 28, Top + 28).R), Shaded - 1, Shaded + 1)
        myFrmOptions.optEdge.Checked = True
    End Sub
End Class
