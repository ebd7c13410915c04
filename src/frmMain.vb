' Runs one mission of the game in this form. On load it reads the coast overlay bitmaps, HUD icons
' and sounds, and sizes itself to at most 1024x768, centred on the screen. GameLoop and Draw read
' myRaptor and myTargetCell, which only GenerateLevel sets, so GenerateLevel has to run before
' Show. Show then blocks inside GameLoop, which runs Tick every 50 ms and invalidates the form so
' Paint calls Draw. Once a second GameLoop checks for a win or a loss. The key handlers set
' held-key flags that Tick hands to the Raptor, and any exit path hides the form, which makes
' GameLoop return.
Option Explicit On 

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Declare Function PeekMessage Lib "User32" Alias "PeekMessageW" (ByRef MSG As String, ByVal hWnd As Long, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Boolean

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' User painting, all painting in WM_PAINT and double buffering together let Draw repaint
        ' the whole client area on every Invalidate without flicker.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        ' The direction number picks a file pattern, and Draw uses each set for one side of a
        ' water cell: Coast4 when land is above, Coast2 when land is to the left, Coast0 when land
        ' is below and Coast6 when land is to the right.
        Coast0 = LoadCoast(0)
        Coast2 = LoadCoast(2)
        Coast4 = LoadCoast(4)
        Coast6 = LoadCoast(6)

        myPhaseShieldIcon = New Bitmap(App_Path() & "Data/PhaseShieldIcon.bmp")
        ' Pure magenta (255, 0, 255) is the transparency key for these icons and for every coast
        ' overlay in LoadCoast.
        myPhaseShieldIcon.MakeTransparent(Color.FromArgb(255, 0, 255))
        myMegabombIcon = New Bitmap(App_Path() & "Data/MegabombIcon.bmp")
        myMegabombIcon.MakeTransparent(Color.FromArgb(255, 0, 255))

        ' The sound player gets 16 channels, then every file matching *.wav in the Data folder is
        ' handed to it.
        SoundPlayer = New CAlnerenDS(Me, False)
        SoundPlayer.SetChannels(16)
        SoundPlayer.AddSounds(App_Path() & "Data/", "*.wav", False, False)

        ' These are the bounds of the screen that holds the form's top-left corner. Each side is
        ' capped at 1024x768 and the form is centred. For example, a 1920x1080 screen gives a
        ' 1024x768 form at Left 448 and Top 156.
        Dim ScreenArea As Rectangle = System.Windows.Forms.Screen.GetBounds(New System.Drawing.Point(Me.Left, Me.Top))
        If ScreenArea.Width > 1024 Then Me.Width = 1024 Else Me.Width = ScreenArea.Width
        If ScreenArea.Height > 768 Then Me.Height = 768 Else Me.Height = ScreenArea.Height
        Me.Left = ScreenArea.Width / 2 - Me.Width / 2
        Me.Top = ScreenArea.Height / 2 - Me.Height / 2
    End Sub

#Region " Main Game Code "

    '**************************************************************************
    'Variables

    Dim Coast4() As Bitmap
    ''' <summary>
    ''' Coast overlay sets filled by LoadCoast. PickCoast chooses one bitmap from a set for each
    ''' cell.
    ''' </summary>
    Dim Coast2() As Bitmap
    Dim Coast0() As Bitmap
    Dim Coast6() As Bitmap

    ''' <summary>
    ''' HUD icons, repeated once per phase shield along the top edge and once per megabomb along the
    ''' bottom edge.
    ''' </summary>
    Dim myPhaseShieldIcon As Bitmap
    Dim myMegabombIcon As Bitmap

    ''' <summary>
    ''' The player's ship. GenerateLevel takes it from You.Raptor and adds it to Ships after every
    ''' other ship. The camera, the radar and the win/lose checks all centre on it.
    ''' </summary>
    Dim myRaptor As CShip

    ''' <summary>
    ''' Becomes True once SpawnBoss has placed the boss.
    ''' </summary>
    Dim myBossSpawnedYet As Boolean

    ''' <summary>
    ''' The mission target cell, chosen in GenerateLevel. GameLoop counts the mission won as soon as
    ''' this cell's HP drops to 0 or below.
    ''' </summary>
    Dim myTargetCell As CMap.CCell

    ''' <summary>
    ''' The HP the target started with. Once the target's HP falls below this value, GameLoop starts
    ''' sending enemy reinforcements at the Raptor.
    ''' </summary>
    Dim myTargetMaxHP As Integer

    '*****************************************************************************

    Dim myNextSecond As Integer
    ''' <summary>
    ''' Environment.TickCount deadline for the next Tick. GameLoop moves it forward after each Tick.
    ''' </summary>
    Dim myNextGameTick As Integer
    ''' <summary>
    ''' Milliseconds per logic tick, which gives at most 20 ticks a second. Tick also adds this
    ''' value to GameTime, so game time stops while the game is paused.
    ''' </summary>
    Public Const GameTickInterval As Integer = 50
    Dim myNextDrawTick As Integer

    ''' <summary>
    ''' myFrameCount, myTickCount and myLoopCount count frames, ticks and loop passes. GameLoop
    ''' resets all three every second.
    ''' </summary>
    Dim myFrameCount As Integer
    Dim myDrawTime As Integer

    Dim myTickCount As Integer
    Dim myLoopCount As Integer

    Dim myLoopTime As Integer

    Dim myTickTime As Integer

    ''' <summary>
    ''' Eleven slots. Draw uses slots 0 to 9 to time the stages of one frame in milliseconds.
    ''' </summary>
    Dim myTimes(10) As Integer

    ''' <summary>
    ''' Held-key flags. KeyDown sets them, KeyUp clears them, and Tick passes them to the Raptor.
    ''' Show clears them so keys held at the end of the last mission do not carry over.
    ''' </summary>
    Dim myUpDown As Boolean = False
    Dim myDownDown As Boolean = False
    Dim myLeftDown As Boolean = False
    Dim myRightDown As Boolean = False
    Dim myShootDown As Boolean = False
    Dim myShootGroundDown As Boolean = False
    Dim myStrafeDown As Boolean = False
    ''' <summary>
    ''' TickCount until which Draw flashes the boss warning. SpawnBoss sets it to 5 seconds after
    ''' the boss appears.
    ''' </summary>
    Dim myBossApproaching As Integer
    ''' <summary>
    ''' Toggled by the Pause key and forced to True when the window is minimised. Tick does nothing
    ''' while it is set, and restoring the window does not clear it.
    ''' </summary>
    Dim myGamePaused As Boolean

    '******************************************************************************
    'Procedure:  Sub Show()
    'Purpose:  Set up world, and start main loop
    'Called by:  ???
    'Calls:  ???
    'Input:  None
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Overloads Sub Show()
        ' The form must be visible before GameLoop starts, because GameLoop returns as soon as
        ' Visible is False.
        Me.Visible = True
        Music_Stop()
        myUpDown = False : myDownDown = False
        myLeftDown = False : myRightDown = False
        myShootDown = False : myShootGroundDown = False
        Dim i As Integer
        ' Empties every projectile slot so shots from the previous mission are neither ticked nor
        ' drawn.
        For i = 0 To UBound(Projectiles)
            Projectiles(i) = Nothing
        Next i
        ' Semi-transparent black (alpha 100) used by DrawTopShadow and DrawBottomShadow.
        myBuildingShadowBrush = New SolidBrush(Color.FromArgb(100, 0, 0, 0))
        ' GameLoop only returns once the form is hidden, so Show does not return until the mission
        ' ends.
        GameLoop()
    End Sub

#Region "Map Loading"

    '******************************************************************************
    'Procedure:  Function LoadCoast(ByVal Dire As Byte) As Bitmap()
    'Purpose:  To load coasts from bitmap
    'Called by:  frmMain_Load
    'Calls:  None
    'Input:  ByVal Dire As Byte
    'Output:  Array of coast bitmaps
    'Remarks:  None
    '******************************************************************************
    Public Function LoadCoast(ByVal Dire As Byte) As Bitmap()
        Dim fileArray() As String

        ' Direction 4, for example, matches Data/Coast4Overlay*.bmp. The bitmaps come back in the
        ' order GetFiles lists the files.
        fileArray = System.IO.Directory.GetFiles(App_Path() & "Data/", "Coast" & Dire & "Overlay*.bmp")

        Dim i As Integer
        ' The array is sized to the number of matching files. With no matches UBound is -1 and the
        ' array is empty.
        Dim returnArray(UBound(fileArray)) As Bitmap
        For i = 0 To UBound(returnArray)
            returnArray(i) = New Bitmap(fileArray(i))
            returnArray(i).MakeTransparent(Color.FromArgb(255, 0, 255))
        Next i

        Return returnArray
    End Function

#End Region

    '******************************************************************************
    'Procedure:  Sub IdleEventSub(ByVal sender As Object, ByVal e As System.EventArgs)
    'Purpose:  Event that form Application.Idle will cause to run
    'Called by:  ???
    'Calls:  ???
    'Input:  ByVal sender As Object, ByVal e As System.EventArgs
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Sub IdleEventSub(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A hidden form means no mission is running, so the idle event does nothing.
        If Not Me.Visible Then Exit Sub
        GameLoop()
    End Sub

#Region " Map Level Generation "

    '******************************************************************************
    'Procedure:  Sub GenerateLevel()
    'Purpose:  To generate a map and several random ships for it.
    'Called by:  ???
    'Calls:  ???
    'Input:  None
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Sub GenerateLevel()
        ' Random.Next excludes its upper bound, so the map is 50 to 99 cells wide and 200 to 499
        ' cells tall.
        Map.NewMap(Random.Next(0, 50) + 50, Random.Next(0, 300) + 200)
        ' Forces a collection right after the previous map has been replaced.
        System.GC.Collect()
        Dim i, j As Integer
        ' Randomises about 5% of the cells. For example, a 60x300 map gets 900 calls.
        For i = 1 To Map.GetWidth() * Map.GetHeight() * 0.05
            Map.Generate_RandomTile()
        Next i

        myRaptor = You.Raptor

        Dim Ship As CShip
        Dim BaseShip As CBaseShip
        Dim ShipsToGenerate, ShipChallengeRating As Integer

        Dim MinShips As Integer = 30
        Dim MissionChallengeRating As Single
        ' Scales difficulty from 0 on the first mission up to 1 at 100 or more missions flown.
        MissionChallengeRating = Math.Min(You.MissionsFlown, 100) / 100

        ' Aims for 2% of the cells scaled by difficulty. For example, 60x300 at 50 missions gives
        ' 180, while the first mission gives 0, which the next line raises to 30.
        ShipsToGenerate = Map.GetWidth * Map.GetHeight * 0.02 * MissionChallengeRating
        If ShipsToGenerate < MinShips Then ShipsToGenerate = MinShips
        ' The final count is drawn from 30 up to one below the target. When the target is exactly
        ' 30, Random.Next returns 30.
        ShipsToGenerate = Random.Next(MinShips, ShipsToGenerate)

        BaseShip = Nothing
        ' Leaves two slots beyond the generated count, and the Raptor and the boss both go in
        ' through AddShip. Since the count is at least 30, Ships always has at least 32 slots.
        ReDim Ships(ShipsToGenerate + 1)
        ' Per-opponent budget, equal to the Raptor's rating times missions flown divided by the
        ' ship count. For example, 1000 × 10 / 40 gives 250. On the first mission the floating
        ' division by zero missions gives infinity, so the budget becomes 0.
        ShipChallengeRating = myRaptor.GetChallengeRating() / (ShipsToGenerate / You.MissionsFlown)

        For i = 1 To ShipsToGenerate
            ' Random values 0 to 5 out of 0 to 9 make roughly 60% of the picks enemy ships and the
            ' rest ground targets.
            If Random.Next() Mod 10 < 6 Then
                ' Tries up to UBound random base ships and keeps the first one within budget.
                For j = 1 To UBound(BaseShips)
                    BaseShip = BaseShips(Random.Next(0, UBound(BaseShips) + 1))
                    If BaseShip.GetChallengeRating() <= ShipChallengeRating Then Exit For
                Next j
                ' The loop only passes UBound when no try fit the budget. In that case
                ' BaseShips(0) is used.
                If j > UBound(BaseShips) Then
                    BaseShip = BaseShips(0)
                End If

                Ship = New CShip(BaseShip)
                Ship.PositionX = Map.GetWidth * CellSize * Random.NextDouble()
                ' Enemies spawn only in the top 90% of the map, which keeps them out of the bottom
                ' band where the Raptor is placed.
                Ship.PositionY = Map.GetHeight * CellSize * Random.NextDouble() * 0.9
                Ship.Team = "Lithos"
                Ship.AI = "hunt"
                Ship.SetRandomAngle()
                AddShip(Ship)
            Else
                Map.Generate_RandomGroundTarget(ShipChallengeRating, "Lithos")
            End If
        Next i

        ' Runs after the regular ships exist, so the boss's placement can keep away from them.
        SpawnBoss()

        Dim Distance As Integer
        Dim X, Y As Integer

        ' Picks cells at random from the top 10% of rows, away from the side edges, and repeats
        ' until one holds Tiles(0). That cell becomes the target with tile 26.
        Do
            X = Random.Next(2, Map.GetWidth - 2) : Y = Random.Next(2, Map.GetHeight * 0.1)
            If Map.Cells(X, Y).GetTile() Is Map.Tiles(0) Then
                myTargetCell = Map.Cells(X, Y)
                myTargetCell.SetTile(26)
                ' The HP is (rating / 100)^1.1, but never less than 100. A rating of 5000 gives
                ' 50^1.1 ≈ 74, so the target gets 100 HP, while 100000 gives 1000^1.1 ≈ 1995.
                myTargetMaxHP = Math.Max(((myRaptor.GetChallengeRating() / 100) ^ 1.1), 100)
                myTargetCell.SetHP(myTargetMaxHP)
                Exit Do
            End If
        Loop While True

        ' The Raptor's start is chosen from 100 random cells in the bottom rows, from 93% of the
        ' height down to the third-last row. The winner is the cell whose Manhattan distance to
        ' the nearest live ship is largest.
        Dim RaptorPosY, RaptorPosX, intHighest, DistToClosest As Integer
        RaptorPosX = Map.GetWidth * CellSize * 0.5
        RaptorPosY = Map.GetHeight * CellSize * 0.95
        intHighest = Integer.MinValue
        For i = 1 To 100
            DistToClosest = Integer.MaxValue
            myRaptor.PositionX = Random.Next(2, _
                Map.GetWidth - 2) * CellSize
            myRaptor.PositionY = Random.Next(Map.GetHeight * 0.93, _
                Map.GetHeight - 2) * CellSize
            For j = 0 To UBound(Ships)
                If Not Ship_Dead(Ships(j)) Then
                    Distance = Math.Abs(Ships(j).PositionX - myRaptor.PositionX) + _
                        Math.Abs(Ships(j).PositionY - myRaptor.PositionY)
                    If Distance < DistToClosest Then DistToClosest = Distance
                End If
            Next j
            If DistToClosest > intHighest Then
                intHighest = DistToClosest
                RaptorPosX = CInt(myRaptor.PositionX)
                RaptorPosY = CInt(myRaptor.PositionY)
            End If
        Next i
        myRaptor.PositionX = RaptorPosX
        myRaptor.PositionY = RaptorPosY
        ' The Raptor is added last, so the placement search above never measures against the
        ' Raptor itself.
        AddShip(myRaptor)
    End Sub

    '******************************************************************************
    'Procedure:  Sub SpawnBoss()
    'Purpose:  To spawn a boss somewhere semi-far from the player, but on the upper
    '           part of the ocean
    'Called by:  GenerateLevel
    'Calls:  AddShip
    'Input:  None
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Sub SpawnBoss()
        Dim intHighest, X, Y As Integer
        ' Boss difficulty multiplier. For example, 50 missions flown gives 1.5 times the Raptor's
        ' rating.
        Dim BossChallengeRating As Single = 1 + You.MissionsFlown / 100
        Dim BestBaseBoss As CBaseShip
        BestBaseBoss = Nothing
        Dim intLowestChallengeDiff As Integer = Integer.MaxValue
        Dim I, J As Integer
        Dim ChallengeDiff, DistToClosest As Integer
        ' Picks the base boss whose rating is closest to the scaled Raptor rating, keeping the
        ' first on ties. For example, a 1000 rating at 1.5 aims for 1500, so bosses rated 1200 and
        ' 1700 differ by 300 and 200, and the 1700 boss wins.
        For I = 0 To UBound(BaseBosses)
            ChallengeDiff = Math.Abs(myRaptor.GetChallengeRating * BossChallengeRating - _
                BaseBosses(I).GetChallengeRating)
            If ChallengeDiff < intLowestChallengeDiff Then
                intLowestChallengeDiff = ChallengeDiff
                BestBaseBoss = BaseBosses(I)
            End If
        Next I
        Dim Boss As CShip
        Boss = New CShip(BestBaseBoss)
        intHighest = Integer.MinValue
        Boss.Team = "Lithos"
        Boss.AI = "hunt"
        ' Five random tries in the top 10% of rows. The boss keeps the spot farthest, by Manhattan
        ' distance, from its nearest live ship.
        For I = 1 To 5
            DistToClosest = Integer.MaxValue
            Boss.PositionX = Random.Next(2, Map.GetWidth - 2) * CellSize
            Boss.PositionY = Random.Next(2, Map.GetHeight * 0.1) * CellSize
            For J = 0 To UBound(Ships)
                If Not Ship_Dead(Ships(J)) Then
                    Dim Distance As Integer = Math.Abs(Ships(J).PositionX - Boss.PositionX) + _
                        Math.Abs(Ships(J).PositionY - Boss.PositionY)
                    If Distance < DistToClosest Then DistToClosest = Distance
                End If
            Next J
            If DistToClosest > intHighest Then
                intHighest = DistToClosest
                X = Boss.PositionX
                Y = Boss.PositionY
            End If
        Next I
        Boss.PositionX = X : Boss.PositionY = Y
        Boss.SetRandomAngle()
        AddShip(Boss)

        myBossSpawnedYet = True
        ' Draw flashes "Boss Approaching!" for the next 5 seconds.
        myBossApproaching = Environment.TickCount + 5000
    End Sub

    '--------------------------------------------------------------------
    'Actual game code
    '--------------------------------------------------------------------

    Public Sub GameLoop()
        ' A busy loop that owns the message pump through DoEvents for as long as the mission runs.
        Dim LastLoop As Integer
        Do
            LastLoop = Environment.TickCount
            ' Tick runs at most once per GameTickInterval. Invalidate then queues a repaint, which
            ' frames Paint and Draw.
            If Environment.TickCount > myNextGameTick Then
                Tick()
                Me.Invalidate()
                ' The next deadline is measured after Tick has finished, so a slow Tick stretches
                ' the interval rather than piling up ticks.
                myNextGameTick = Environment.TickCount + GameTickInterval
            End If
            ' Once per second the per-second counters reset, and the win, reinforcement and loss
            ' checks run in that order.
            If Environment.TickCount > myNextSecond Then
                myNextSecond = Environment.TickCount + 1000
                myFrameCount = 0
                myTickCount = 0
                myLoopCount = 0

                'Do a few statistical housekeeping things
                If myTargetCell.GetHP() <= 0 Then
                    MsgBox("Mission accomplished!", MsgBoxStyle.Information, "Success")
                    ' On a win, a mission is counted and the money gained so far is banked before
                    ' returning to the hangar.
                    You.MissionsFlown += 1
                    You.Money += You.MoneyGained
                    You.MoneyGained = 0
                    Me.Hide()
                    myFrmHangar.Show()
                    Exit Sub
                End If


                ' While the target is damaged, up to 10 Ships slots starting at index 1 are
                ' checked each second. Any live Lithos ship whose target is dead is sent after the
                ' Raptor. Ships has at least 32 slots, so these indexes always exist.
                If myTargetCell.GetHP < myTargetMaxHP Then
                    Dim numShipsToSend As Integer = Random.Next Mod 11 '0 to 10
                    Dim i As Integer
                    For i = 1 To numShipsToSend
                        If Ship_Dead(Ships(i)) Then Continue For
                        If Ships(i).Team <> "Lithos" Then Continue For
                        If Target_Dead(Ships(i).GetTarget()) Then Ships(i).SetTarget(New CTarget(myRaptor))
                    Next i
                End If


                ' On a loss, money, missions flown and the Raptor are all reset before returning
                ' to the hangar.
                If myRaptor.IsDead() Then
                    You.Money = 0
                    You.MoneyGained = 0
                    You.ResetRaptor()
                    You.MissionsFlown = 0
                    MsgBox("Your Raptor has been destroyed!  Mission failed!" & _
                        vbNewLine & vbNewLine & "MegaCorps will buy you a new Raptor, at the expense of all of your funds!", _
                        MsgBoxStyle.Information, "Failure")
                    Me.Hide()
                    myFrmHangar.Show()
                    Exit Sub
                End If
            End If

            myLoopTime = Environment.TickCount - LastLoop
            myLoopCount += 1
            ' The 5 ms sleep keeps the loop from spinning flat out. DoEvents delivers key, paint
            ' and close messages, and these can hide the form.
            Threading.Thread.Sleep(5)
            Windows.Forms.Application.DoEvents()
            ' Hiding the form, by winning, losing or retreating, is the only way this loop ends.
            If Me.Visible = False Then Exit Sub
        Loop While True
    End Sub

    Public Sub Tick()
        myTickTime = 0
        myTickCount += 1

        Dim StartTime As Integer = Environment.TickCount()

        Dim X, Y As Integer
        Dim I, J As Integer
        Dim ShipFlag As Boolean

        ' Minimising the window pauses the game. Only the Pause key unpauses it.
        If WindowState = FormWindowState.Minimized Then myGamePaused = True
        If myGamePaused Then Exit Sub

        GameTime += GameTickInterval

        If Not myRaptor.IsDead() Then
            ' The Raptor is driven by the held-key flags and skipped in the next loop so it is not
            ' ticked twice.
            myRaptor.YouTick(myUpDown, myDownDown, myLeftDown, myRightDown, _
                myStrafeDown, myShootDown, myShootGroundDown)
        End If

        For J = 0 To UBound(Ships)
            If Not Ship_Dead(Ships(J)) And Ships(J) IsNot myRaptor Then
                Ships(J).Tick(ShipFlag)
            End If
        Next J

        ' Only cells within 10 cells of the Raptor's cell, a 21x21 block, and still holding HP are
        ' ticked. Cells off the map edge are skipped through InBounds.
        Dim CoordsWanted As Integer = 10
        X = Math.Floor(myRaptor.PositionX / CellSize)
        Y = Math.Floor(myRaptor.PositionY / CellSize)
        For I = X - CoordsWanted To X + CoordsWanted
            For J = Y - CoordsWanted To Y + CoordsWanted
                If Map.InBounds(I, J) AndAlso Map.Cells(I, J).GetHP() > 0 Then Map.Cells(I, J).Tick()
            Next J
        Next I

        For J = 0 To UBound(Projectiles)
            If Not Projectile_Dead(Projectiles(J)) Then Projectiles(J).Tick()
        Next J

        For J = 0 To UBound(Explosions)
            If Not Explosion_Dead(Explosions(J)) Then Explosions(J).Tick()
        Next J

        ' When the music stops, one of the eight tracks "Level 1.mid" to "Level 8.mid" is picked
        ' at random.
        If Not Music_IsPlaying() Then
            Dim newTrack As Integer = Random.Next() Mod 8 + 1
            Music_Play(App_Path() & "Data/Level " & newTrack & ".mid")
        End If 'Music

        myTickTime = Environment.TickCount - StartTime

    End Sub

    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Every frame is drawn here, on the double buffer set up in Load.
        Draw(e.Graphics)
    End Sub

    Dim myDrawFont As New Font("Arial", 10, FontStyle.Bold)

    ''' <summary>
    ''' Sine and cosine of the Raptor's heading, computed once per frame for the camera and the
    ''' aiming aid.
    ''' </summary>
    Dim myRaptorSin, myRaptorCos As Single
    ''' <summary>
    ''' myDrawRelX/Y are added to world pixel coordinates to give screen coordinates. myDrawCCX/Y is
    ''' the map cell under the Raptor.
    ''' </summary>
    Dim myDrawX, myDrawY, myDrawRelX, myDrawRelY, myDrawCCX, myDrawCCY As Integer

    ''' <summary>
    ''' The target colour is also used for the radar target and the mission target marker.
    ''' </summary>
    Dim myDrawTargetPen As New Pen(Color.FromArgb(255, 0, 100), 2)
    Dim myDrawEnemyPen As New Pen(Color.FromArgb(255, 0, 255), 1)

    Dim myBuildingShadowBrush As SolidBrush

    '******************************************************************************
    'Procedure:  Sub Draw()
    'Purpose:  To draw everything onscreen
    'Called by:  frmMain_Paint
    'Calls:  ???
    'Input:  ByRef G As Graphics
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Overloads Sub Draw(ByRef G As Graphics)
        Dim DrawStart As Integer = Environment.TickCount
        Dim X, Y As Single
        Dim j As Integer

        ' Drawing quality is traded for speed.
        G.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        G.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        myTimes(0) = Environment.TickCount
        G.Clear(Color.Black)
        myTimes(0) = Environment.TickCount - myTimes(0)

        myTimes(1) = Environment.TickCount
        myRaptorCos = Math.Cos(myRaptor.GetAngle)
        myRaptorSin = Math.Sin(myRaptor.GetAngle)
        ' In edge mode the camera leads the heading, so the Raptor sits 45% of the width and 40%
        ' of the height off-centre, away from the direction it faces. At heading 0, which points
        ' up, it is drawn at 90% of the client height with most of the view ahead of it.
        If myFrmOptions.optEdge.Checked Then
            myDrawRelX = _
                ClientSize.Width / 2 + _
                -myRaptorSin * ClientSize.Width * 0.45 - _
                myRaptor.PositionX
            myDrawRelY = _
                ClientSize.Height / 2 + _
                myRaptorCos * ClientSize.Height * 0.4 - _
                myRaptor.PositionY
        Else
            myDrawRelX = ClientSize.Width / 2 - myRaptor.PositionX
            myDrawRelY = ClientSize.Height / 2 - myRaptor.PositionY
        End If

        myDrawCCX = Math.Floor(myRaptor.PositionX / CellSize)
        myDrawCCY = Math.Floor(myRaptor.PositionY / CellSize)

        ' The index is clamped to 0 through the map size. The range scans below rely on
        ' Map.InBounds from there.
        If myDrawCCX < 0 Then myDrawCCX = 0
        If myDrawCCX > Map.GetWidth() Then myDrawCCX = Map.GetWidth()
        If myDrawCCY < 0 Then myDrawCCY = 0
        If myDrawCCY > Map.GetHeight() Then myDrawCCY = Map.GetHeight()

        'Determine MinX and MinY
        Dim MinX, MaxX, MinY, MaxY As Integer
        ' The scan walks out from the Raptor's cell along its row and column until a cell lies
        ' off-screen or the map ends. That first off-screen cell is kept, so partly visible border
        ' cells still get drawn.
        MinX = myDrawCCX
        While Map.InBounds(MinX - 1, myDrawCCY)
            MinX -= 1
            If Map.Cells(MinX, myDrawCCY).DrawX(myDrawRelX) < -CellSize Then Exit While
        End While
        MaxX = myDrawCCX
        While Map.InBounds(MaxX + 1, myDrawCCY)
            MaxX += 1
            If Map.Cells(MaxX, myDrawCCY).DrawX(myDrawRelX) > ClientSize.Width Then Exit While
        End While
        MinY = myDrawCCY
        While Map.InBounds(myDrawCCX, MinY - 1)
            MinY -= 1
            If Map.Cells(myDrawCCX, MinY).DrawY(myDrawRelY) < -CellSize Then Exit While
        End While
        MaxY = myDrawCCY
        While Map.InBounds(myDrawCCX, MaxY + 1)
            MaxY += 1
            If Map.Cells(myDrawCCX, MaxY).DrawY(myDrawRelY) > ClientSize.Height Then Exit While
        End While

        myTimes(1) = Environment.TickCount - myTimes(1)

        myTimes(2) = Environment.TickCount

        'Cells
        For X = MinX To MaxX
            For Y = MinY To MaxY
                Map.Cells(X, Y).Draw(G, myDrawRelX, myDrawRelY)
                ' Water cells get a coast overlay for each land neighbour. Overlays for land above
                ' or to the left are drawn at the cell's top-left corner, while those for land
                ' below or to the right are aligned to the bottom or right edge using the bitmap's
                ' own height or width.
                If Map.Cells(X, Y).GetTile().Water Then
                    If Map.InBounds(X, Y - 1) AndAlso _
                        Not Map.Cells(X, Y - 1).GetTile().Water _
                        Then G.DrawImageUnscaled(PickCoast(X, Y, Coast4), _
                        X * CellSize + myDrawRelX, Y * CellSize + myDrawRelY)
                    If Map.InBounds(X - 1, Y) AndAlso _
                        Not Map.Cells(X - 1, Y).GetTile().Water _
                        Then G.DrawImageUnscaled(PickCoast(X, Y, Coast2), _
                        X * CellSize + myDrawRelX, Y * CellSize + myDrawRelY)
                    If Map.InBounds(X, Y + 1) AndAlso _
                        Not Map.Cells(X, Y + 1).GetTile().Water Then
                        Dim tempBitmap As Bitmap = PickCoast(X, Y, Coast0)
                        G.DrawImageUnscaled(tempBitmap, _
                        X * CellSize + myDrawRelX, Y * CellSize + myDrawRelY + CellSize - tempBitmap.Height)
                    End If
                    If Map.InBounds(X + 1, Y) AndAlso _
                        Not Map.Cells(X + 1, Y).GetTile().Water Then
                        Dim tempBitmap As Bitmap = PickCoast(X, Y, Coast6)
                        G.DrawImageUnscaled(tempBitmap, _
                        X * CellSize + myDrawRelX + CellSize - tempBitmap.Width, Y * CellSize + myDrawRelY)
                    End If
                End If
            Next Y
        Next X

        myTimes(2) = Environment.TickCount - myTimes(2)

        myTimes(3) = Environment.TickCount

        ' A cell that casts no shadow itself gets the upper-left triangle when the cell above
        ' casts one, and the lower-right triangle when the cell to the right does. A
        ' shadow-casting cell diagonally up-right fills whichever halves are still missing, so
        ' shadows fall down and to the left.
        If myFrmOptions.chkHighQuality.Checked Then
            For X = MinX To MaxX
                For Y = MinY To MaxY
                    If Not Map.Cells(X, Y).GetTile.BuildingShadow Then
                        Dim Drew1, Drew2 As Boolean
                        Drew1 = False : Drew2 = False
                        If Map.InBounds(X, Y - 1) AndAlso _
                            Map.Cells(X, Y - 1).GetTile.BuildingShadow _
                            Then DrawTopShadow(G, X, Y, myDrawRelX, myDrawRelY) : Drew1 = True
                        If Map.InBounds(X + 1, Y) AndAlso _
                            Map.Cells(X + 1, Y).GetTile.BuildingShadow _
                            Then DrawBottomShadow(G, X, Y, myDrawRelX, myDrawRelY) : Drew2 = True
                        If Map.InBounds(X + 1, Y - 1) AndAlso _
                            Map.Cells(X + 1, Y - 1).GetTile.BuildingShadow Then
                            If Not Drew1 Then DrawTopShadow(G, X, Y, myDrawRelX, myDrawRelY)
                            If Not Drew2 Then DrawBottomShadow(G, X, Y, myDrawRelX, myDrawRelY)
                        End If
                    End If
                Next Y
            Next X
        End If

        myTimes(3) = Environment.TickCount - myTimes(3)

        myTimes(4) = Environment.TickCount

        ' Every live ship is drawn after the terrain and shadows, so ships appear above them.
        For X = 0 To UBound(Ships)
            If Not Ship_Dead(Ships(X)) Then _
                Ships(X).Draw(G, myDrawRelX, myDrawRelY, ClientSize)
        Next X

        myTimes(4) = Environment.TickCount - myTimes(4)

        myTimes(5) = Environment.TickCount
        If myFrmOptions.chkHighQuality.Checked Then
            ' Only the ship in slot 0 gets its shadow drawn here.
            For X = 0 To 0
                If Not Ship_Dead(Ships(X)) Then _
                    Ships(X).DrawShadow(G, myDrawRelX, myDrawRelY, ClientSize)
            Next X
        End If
        myTimes(5) = Environment.TickCount - myTimes(5)

        myTimes(6) = Environment.TickCount

        For X = 0 To UBound(Projectiles)
            If Not Projectile_Dead(Projectiles(X)) Then
                Projectiles(X).Draw(G, myDrawRelX, myDrawRelY)
            End If
        Next X

        myTimes(6) = Environment.TickCount - myTimes(6)

        myTimes(7) = Environment.TickCount

        For X = 0 To UBound(Explosions)
            If Not Explosion_Dead(Explosions(X)) Then Explosions(X).Draw(G, myDrawRelX, myDrawRelY, ClientSize)
        Next X

        myTimes(7) = Environment.TickCount - myTimes(7)

        ' The white flash fades by 10 alpha per frame until it reaches zero or below.
        If MegabombFlash > 0 Then
            G.FillRectangle(New SolidBrush(Color.FromArgb(MegabombFlash, 255, 255, 255)), _
                0, 0, Me.Width, Me.Height)
            MegabombFlash -= 10
        End If

        myTimes(8) = Environment.TickCount - myTimes(8)

        ' Radar marks use the target colour for the Raptor's current target, green for the
        ' Raptor's team and magenta for everyone else. A box is drawn around each live ship whose
        ' Manhattan distance to the Raptor is less than the larger client dimension.
        For j = 0 To UBound(Ships)
            If Not Ship_Dead(Ships(j)) Then
                If Ships(j) Is myRaptor Then Continue For
                If Ships(j) Is myRaptor.GetTarget() Then
                    DrawRadarShip(G, myDrawTargetPen.Color, Ships(j))
                ElseIf Ships(j).Team = myRaptor.Team Then
                    DrawRadarShip(G, Color.Green, Ships(j))
                Else
                    DrawRadarShip(G, myDrawEnemyPen.Color, Ships(j))
                End If
                If Ships(j) IsNot myRaptor Then
                    If Math.Abs(Ships(j).PositionX - myRaptor.PositionX) + _
                            Math.Abs(Ships(j).PositionY - myRaptor.PositionY) < _
                            Math.Max(ClientSize.Width, ClientSize.Height) Then
                        G.DrawRectangle(myDrawEnemyPen, _
                            Ships(j).PositionX - 16 + myDrawRelX, _
                            Ships(j).PositionY - 16 + myDrawRelY, 32, 32)
                    End If
                End If
            End If
        Next j

        ' The Raptor's own radar mark is drawn last so it sits on top.
        DrawRadarShip(G, Color.Lime, myRaptor)

        ' A box and a line link the Raptor to its current target while that target lives.
        If Not Target_Dead(myRaptor.GetTarget()) Then
            G.DrawRectangle(myDrawTargetPen, _
                myRaptor.GetTarget().GetX() - 16 + myDrawRelX, _
                myRaptor.GetTarget().GetY() - 16 + myDrawRelY, 32, 32)
            G.DrawLine(myDrawTargetPen, _
                myRaptor.GetTarget().GetX() + myDrawRelX, _
                myRaptor.GetTarget().GetY() + myDrawRelY, _
                myRaptor.PositionX + myDrawRelX, myRaptor.PositionY + myDrawRelY)
        End If

        DrawRadarMissionTarget(G)

        ' The X and Y passed to FireFrom become the origin of the aiming-aid dots.
        myRaptor.FireFrom(0, X, Y)
        ' The slider value is a percentage of the client height. For example, 50 on a 768 px
        ' window spreads five dots about 77 px apart, out to 384 px along the heading.
        Dim AimingAidLength As Single = myFrmOptions.trackAimingAidLength.Value / 100

        Dim AimingAidColor As Color = Color.FromArgb( _
            myFrmOptions.trackAimingAidOpacity.Value, Color.Orange)

        myTimes(8) = Environment.TickCount - myTimes(8)

        myTimes(9) = Environment.TickCount

        Dim AimingAidBrush As New SolidBrush(AimingAidColor)
        For j = 1 To 5
            G.FillEllipse(AimingAidBrush, _
                CSng(((j / 5) * ClientSize.Height * AimingAidLength) * myRaptorSin + X + myDrawRelX - 2), _
                CSng(-((j / 5) * ClientSize.Height * AimingAidLength) * myRaptorCos + Y + myDrawRelY), _
                4, 4)
        Next j
        AimingAidBrush.Dispose()

        '--------------------------------------------------------------------
        'Draw status bars
        '--------------------------------------------------------------------

        'Draw armor bar:
        j = ClientSize.Height * (myRaptor.Armor / myRaptor.MaxArmor)
        ' j is the client height times the fraction of armor left, so 50 of 200 armor on 768 px
        ' gives a 192 px orange bar. The bar rises from the bottom, 8 px in from the right edge.
        G.FillRectangle(Brushes.Orange, ClientSize.Width - 8, ClientSize.Height - j, 4, j)

        'Draw speed bar:
        j = ClientSize.Height * ((myRaptor.Speed - myRaptor.MinSpeed) / _
            (myRaptor.MaxSpeed - myRaptor.MinSpeed))
        ' The speed bar shows where the current speed lies between minimum and maximum, drawn in
        ' the rightmost 4 px.
        G.FillRectangle(Brushes.Cyan, ClientSize.Width - 4, ClientSize.Height - j, 4, j)

        'Draw available phase-shields:
        For X = 1 To myRaptor.GetPhaseShields()
            ' Icons step by their own width, and the first one starts 16 px left of that width.
            G.DrawImageUnscaled(myPhaseShieldIcon, _
                CInt(X * myPhaseShieldIcon.Width - 16), 0)
        Next X
        'Draw phase shield shield bar
        If myRaptor.GetPhaseShields() > 0 Then
            ' Each phase shield holds 100 points, and the bar shows only the top shield. For
            ' example, 2 shields with 160 points show (160 - 100) / 100 = 60% of the height.
            j = ClientSize.Height * ((myRaptor.GetPhaseShieldsAmount() - _
                Math.Max((myRaptor.GetPhaseShields() - 1) * 100, 0)) / 100)
            G.FillRectangle(Brushes.Orange, 0, ClientSize.Height - j, 4, j)
        End If

        'Draw available megabombs:
        For X = 1 To myRaptor.MegaBombs
            G.DrawImageUnscaled(myMegabombIcon, CInt(X * myMegabombIcon.Width - 16), _
                ClientSize.Height - myMegabombIcon.Height)
        Next X

        ' Money gained this mission, centred at the top of the screen.
        G.DrawString("+$" & You.MoneyGained, myDrawFont, Brushes.Orange, _
            ClientSize.Width / 2 - G.MeasureString("+$" & You.MoneyGained, myDrawFont).Width / 2, 0)

        ' Text shown when TickCount Mod 500 is 250 or less blinks at roughly two flashes a second.
        If myBossApproaching > Environment.TickCount AndAlso _
            (Environment.TickCount Mod 500) <= 250 _
            Then G.DrawString("Boss Approaching!", myDrawFont, Brushes.OrangeRed, _
            ClientSize.Width / 2 - G.MeasureString("Boss Approaching!", myDrawFont).Width / 2, _
            12)

        If myGamePaused AndAlso (Environment.TickCount Mod 500) <= 250 _
            Then G.DrawString("Game Paused.  Hit [Pause] to continue.", _
            myDrawFont, Brushes.OrangeRed, _
            ClientSize.Width / 2 - _
            G.MeasureString("Game Paused.  Hit [Pause] to continue.", myDrawFont).Width / 2, _
            24)

        ' The controls help appears throughout the first mission and whenever the game is paused.
        If You.MissionsFlown = 0 Or myGamePaused Then
            Dim ControlsString As String = _
                "Z/Space = Megabomb.  X = Shoot Ground.  C = Shoot Air." & vbNewLine & _
                "Left = Turn Left.  Right = Turn Right.  Up = Throttle Up.  Down = Throttle Down.  " & _
                "Shift/Insert/Keypad 0 + Left/Right = Strafe Left/Right."
            Dim tempSizeF As SizeF = G.MeasureString(ControlsString, myDrawFont)
            G.DrawString(ControlsString, myDrawFont, Brushes.Orange, _
                ClientSize.Width / 2 - tempSizeF.Width / 2, ClientSize.Height - tempSizeF.Height)
        End If

        myTimes(9) = Environment.TickCount - myTimes(9)

        ' Counted into the per-second frame count that GameLoop resets.
        myFrameCount += 1
        myDrawTime = Environment.TickCount - DrawStart

    End Sub

    '******************************************************************************
    'Procedure:  Sub DrawTopShadow / Sub DrawBottomShadow
    'Purpose:  To shade the half of cell (X, Y) above / below the diagonal from its
    '           bottom-left corner to its top-right corner
    'Called by:  Draw
    '******************************************************************************
    Public Sub DrawTopShadow(ByRef G As Graphics, ByVal X As Integer, ByVal Y As Integer, ByVal RelX As Integer, ByVal RelY As Integer)
        Dim Left As Integer = Map.Cells(X, Y).DrawX(RelX), Top As Integer = Map.Cells(X, Y).DrawY(RelY)
        ' Triangle from the top-left, top-right and bottom-left corners, which is the cell's
        ' upper-left half.
        G.FillPolygon(myBuildingShadowBrush, New Point() {New Point(Left, Top), New Point(Left + CellSize, Top), New Point(Left, Top + CellSize)})
    End Sub

    Public Sub DrawBottomShadow(ByRef G As Graphics, ByVal X As Integer, ByVal Y As Integer, ByVal RelX As Integer, ByVal RelY As Integer)
        Dim Left As Integer = Map.Cells(X, Y).DrawX(RelX), Top As Integer = Map.Cells(X, Y).DrawY(RelY)
        ' Triangle from the top-right, bottom-right and bottom-left corners, which is the cell's
        ' lower-right half.
        G.FillPolygon(myBuildingShadowBrush, New Point() {New Point(Left + CellSize, Top), New Point(Left + CellSize, Top + CellSize), New Point(Left, Top + CellSize)})
    End Sub

    '******************************************************************************
    'Procedure:  Function PickCoast(ByVal X As Integer, ByVal Y As Integer, ByVal CoastArray() As Bitmap) As Bitmap
    'Purpose:  Chooses randomly a coast bitmap
    'Called by:  Draw
    'Calls:  None
    'Input:  X-like coords
    '        Y-like coords
    '        ()Bitmap
    'Output:  Bitmap
    'Remarks:  None
    '******************************************************************************
    Public Function PickCoast(ByVal X As Integer, ByVal Y As Integer, ByVal CoastArray() As Bitmap) As Bitmap
        ' Low quality always uses the first overlay of the set.
        If myFrmOptions.chkHighQuality.Checked = False Then Return CoastArray(0)

        ' Seeding with X + Y makes a cell pick the same overlay on every frame. Cells with the
        ' same X + Y share a seed and so pick the same overlay.
        Dim tempRandom As New System.Random(X + Y)
        Return CoastArray(tempRandom.Next Mod (UBound(CoastArray) + 1))
    End Function

    '******************************************************************************
    'Procedure:  Function RadarCoordinatesFor(ByVal X As Integer, ByVal Y As Integer) As Point
    'Purpose:  To convert X-like and Y-like coords to radar coords
    'Called by:  DrawRadarShip
    '           DrawRadarMissionTarget
    'Calls:  None
    'Input:  X-like coords
    '        Y-like coords
    'Output:  Radar point coords
    'Remarks:  None
    '******************************************************************************
    Public Function RadarCoordinatesFor(ByVal X As Integer, ByVal Y As Integer) As Point
        Dim tempX, tempY As Integer
        ' The radar uses 2 px per map cell and is centred on the Raptor. For example, a ship 10
        ' cells to the right lands 20 px right of the client centre.
        tempX = (X - myRaptor.PositionX) / CellSize * 2 + ClientSize.Width / 2
        tempY = (Y - myRaptor.PositionY) / CellSize * 2 + ClientSize.Height / 2
        Return New Point(tempX, tempY)
    End Function

    '******************************************************************************
    'Procedure:  Sub DrawRadarShip(ByRef G As Graphics, ByRef Color As Color, ByRef Ship As CShip)
    'Purpose:  To draw a ship as it is on the radar
    'Called by:  Draw
    'Calls:  RadarCoordinatesFor
    'Input:  By Ref G As Graphics
    '        By Ref Color As Color
    '        By Ref Ship As CShip
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Sub DrawRadarShip(ByRef G As Graphics, ByRef Color As Color, ByRef Ship As CShip)
        Dim T As Point
        Dim Pen As Pen
        T = RadarCoordinatesFor(Ship.PositionX, Ship.PositionY)
        ' The pen's alpha comes from the radar opacity slider. The mark is a circle of radius 5
        ' with a 5 px tick along the ship's heading.
        Pen = New Pen(Drawing.Color.FromArgb(myFrmOptions.trackRadarOpacity.Value, Color))
        G.DrawEllipse(Pen, T.X - 5, T.Y - 5, 10, 10)
        G.DrawLine(Pen, T.X, T.Y, CSng(T.X + Math.Sin(Ship.GetAngle()) * 5), _
            CSng(T.Y - Math.Cos(Ship.GetAngle()) * 5))
        Pen.Dispose()
    End Sub

    '******************************************************************************
    'Procedure:  Sub DrawRadarMissionTarget(ByRef G As Graphics)
    'Purpose:  To draw the mission target as it is on the radar
    'Called by:  Draw
    'Calls:  RadarCoordinatesFor
    'Input:  ByRef G As Graphics
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Sub DrawRadarMissionTarget(ByRef G As Graphics)
        Dim T As Point
        Dim Pen As Pen
        ' The marker is placed at the target cell's top-left corner, in pixels, and drawn as a 10
        ' px square.
        T = RadarCoordinatesFor(myTargetCell.GetX() * CellSize, myTargetCell.GetY() * CellSize)
        Pen = New Pen(Drawing.Color.FromArgb(myFrmOptions.trackRadarOpacity.Value, myDrawTargetPen.Color))
        G.DrawRectangle(Pen, T.X - 5, T.Y - 5, 10, 10)
        Pen.Dispose()
    End Sub

    '******************************************************************************
    'Procedure:  Sub QuitMissionEarly()
    'Purpose:  To quit the mission on the user's request
    'Called by:  frmMain_KeyUp
    '           frmMain_Closing
    'Calls:  ???
    'Input:  None
    'Output:  None
    'Remarks:  None
    '******************************************************************************
    Public Sub QuitMissionEarly()
        ' Only a Yes answer retreats. Hiding the form ends GameLoop and the mission's gains are
        ' discarded, while banked money and missions flown stay as they are.
        If MsgBox("Are you sure you want to retreat?  You will not be able to keep " & _
            "any funds gained from this mission so far.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
            "Retreat?") = MsgBoxResult.Yes Then
            Me.Hide()
            myFrmHangar.Show()
            You.MoneyGained = 0
        End If
    End Sub

#End Region

#End Region

    Private Sub frmMain_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' These only set held flags. Tick turns them into movement and fire.
        Select Case e.KeyCode
            Case Keys.Up, Keys.NumPad8 : myUpDown = True
            Case Keys.Down, Keys.NumPad2 : myDownDown = True
            Case Keys.Left, Keys.NumPad4 : myLeftDown = True
            Case Keys.Right, Keys.NumPad6 : myRightDown = True
            Case Keys.ShiftKey, Keys.Insert, Keys.NumPad0 : myStrafeDown = True
            Case Keys.C : myShootDown = True
            Case Keys.X : myShootGroundDown = True
        End Select
    End Sub

    Private Sub frmMain_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyCode
            Case Keys.Up, Keys.NumPad8 : myUpDown = False
            Case Keys.Down, Keys.NumPad2 : myDownDown = False
            Case Keys.Left, Keys.NumPad4 : myLeftDown = False
            Case Keys.Right, Keys.NumPad6 : myRightDown = False
            Case Keys.ShiftKey, Keys.Insert, Keys.NumPad0 : myStrafeDown = False
            Case Keys.C : myShootDown = False
            Case Keys.X : myShootGroundDown = False
            ' Megabomb, retreat and pause act on key release, once per press, rather than
            ' repeating while a key is held.
            Case Keys.Space, Keys.Z : myRaptor.TriggerMegabomb()
            Case Keys.Escape : QuitMissionEarly()
            Case Keys.Pause : myGamePaused = Not myGamePaused
        End Select
    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is always cancelled. The form stays alive and is only hidden if the retreat is
        ' confirmed.
        e.Cancel = True
        QuitMissionEarly()
    End Sub

End Class
