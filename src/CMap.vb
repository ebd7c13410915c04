' Holds a grid of cells for a tile map, a fixed table of tile types, and random generation that
' grows clusters of tiles across plain dirt. The constructor fills the tile table and each tile's
' spread rules, and NewMap then sizes the grid and fills it with tile 0. After that,
' Generate_RandomTile and Generate_RandomGroundTarget paint over dirt cells. Each CCell keeps a
' reference to its map and looks up tiles through it. A cell tracks hit points, and when damaged
' below 1 it explodes, becomes destroyed dirt and passes half its tile's hit points to its
' orthogonal neighbours, which can chain.
Option Strict Off
Option Explicit On

Public Class CMap

    ''' <summary>
    ''' Starts as an empty two-dimensional array, so GetWidth and GetHeight return -1 until NewMap
    ''' is called.
    ''' </summary>
    Public Cells(-1, -1) As CCell
    ''' <summary>
    ''' Slots 0 to 26; the constructor leaves 1, 2, 17 and 18 as Nothing, which both random pickers
    ''' skip.
    ''' </summary>
    Public Tiles(26) As CTile

    ''' <summary>
    ''' One grid position; its HP comes from its tile, or from a ground target's armor when the tile
    ''' defines a base ground target.
    ''' </summary>
    Public Class CCell
        Private myX As Integer, myY As Integer
        Private myParent As CMap
        Private myTile As CTile
        Private myHP As Integer
        Private myGroundTarget As CGroundTarget

        Public Sub New(ByRef Parent As CMap, ByVal X As Integer, ByVal Y As Integer, ByVal TileIndex As Integer)
            myX = X
            myY = Y
            myParent = Parent
            SetTile(TileIndex)
        End Sub

        Public Function GetX() As Integer
            Return myX
        End Function

        Public Function GetY() As Integer
            Return myY
        End Function

        ''' <summary>
        ''' Pixel position of the cell's left edge, e.g. column 3 with a left offset of 10 gives 3 *
        ''' CellSize + 10.
        ''' </summary>
        Public Function DrawX(ByVal RelativeLeft As Integer) As Integer
            Return myX * CellSize + RelativeLeft
        End Function

        Public Function DrawY(ByVal RelativeTop As Integer) As Integer
            Return myY * CellSize + RelativeTop
        End Function

        ''' <summary>
        ''' The tile bitmap is always drawn, but the ground target only while the cell's HP is above
        ''' 0, so a destroyed cell stops showing it.
        ''' </summary>
        Public Sub Draw(ByRef G As Graphics, ByVal RelativeLeft As Integer, ByVal RelativeTop As Integer)
            G.DrawImageUnscaled(Me.GetTile.Bitmap, Me.DrawX(RelativeLeft), Me.DrawY(RelativeTop))
            If myParent.Cells(myX, myY).GetHP > 0 Then
                If myGroundTarget IsNot Nothing Then
                    myGroundTarget.Draw(G, RelativeLeft, RelativeTop)
                End If
            End If
        End Sub

        Public Sub SetTile(ByVal TileIndex As Integer)
            Call SetTile(myParent.Tiles(TileIndex))
        End Sub

        ''' <summary>
        ''' HP is reset from the tile, -1 for tiles that never take structure damage; a tile with a
        ''' base ground target gets a fresh CGroundTarget whose armor replaces that HP.
        ''' </summary>
        Public Sub SetTile(ByRef Tile As CTile)
            myTile = Tile
            myHP = myTile.GetHP
            If myTile.GetBaseGroundTarget IsNot Nothing Then
                'Create ground target
                myGroundTarget = New CGroundTarget(Me, myTile.GetBaseGroundTarget)
                myHP = myGroundTarget.GetArmor
            End If
        End Sub

        Public Function GetTile() As CTile
            Return myTile
        End Function

        Public Function GetHP() As Integer
            Return myHP
        End Function

        ''' <summary>
        ''' Keeps a ground target's armor in step with the cell HP, so damage to the cell is damage
        ''' to the target.
        ''' </summary>
        Public Sub SetHP(ByVal Value As Integer)
            myHP = Value
            If Not myGroundTarget Is Nothing Then myGroundTarget.Cell_UpdateArmor(myHP)
        End Sub

        Public Function GetGroundTarget() As CGroundTarget
            Return myGroundTarget
        End Function

        ''' <summary>
        ''' Ground targets only act while the cell's HP is above 0.
        ''' </summary>
        Public Sub Tick()
            If myParent.Cells(myX, myY).GetHP > 0 Then
                If myGroundTarget IsNot Nothing Then
                    myGroundTarget.Tick()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Any result below 1 explodes the cell, e.g. a tent at 10 HP taking 12 goes to -2 and
        ''' explodes.
        ''' </summary>
        Public Sub ReceiveDamage(ByVal Value As Integer)
            Me.SetHP(Me.GetHP() - Value)
            If myParent.Cells(myX, myY).GetHP < 1 Then
                Me.Explode()
            End If
        End Sub

        Public Sub Explode()
            Dim I As Integer
            'Area
            Dim Left As Integer = myX * CellSize
            Dim Top As Integer = myY * CellSize
            'Explosions
            For I = 1 To 5
                ' Five explosions at random pixels inside the cell; Mod 3 + 1 picks BaseExplosions
                ' entry 1, 2 or 3, and Random.Next excludes its upper bound, so points stay inside
                ' the cell.
                Call mdlMain.Explode(BaseExplosions(Random.Next Mod 3 + 1), Random.Next(Left, Left + CellSize), Random.Next(Top, Top + CellSize))
            Next I
            Sound_Play("explosion2.wav")
            'Structure
            Dim StructureHP As Integer = Me.GetTile.GetHP
            ' Tile 23 has HP -1 and Generate False, so the destroyed cell takes no further
            ' structure damage and is never generated over.
            Map.Cells(myX, myY).SetTile(23)
            'Structure damage
            Dim SX, SY As Integer
            For SX = myX - 1 To myX + 1
                For SY = myY - 1 To myY + 1
                    ' Keeps the centre and the four orthogonal neighbours; the centre is then
                    ' passed over by the HP check once its HP is no longer positive.
                    If SX = myX Or SY = myY Then
                        If myParent.InBounds(SX, SY) Then
                            If myParent.Cells(SX, SY).GetHP > 0 Then
                                ' Half the tile HP, converted to Integer with rounding to even: a
                                ' shack at 25 gives 12.5, so 12, and a tech building at 100 gives
                                ' 50. A neighbour that falls below 1 explodes in turn, so clusters
                                ' of buildings can chain.
                                myParent.Cells(SX, SY).ReceiveDamage(StructureHP * 50 / 100)
                            End If
                        End If
                    End If
                Next SY
            Next SX
        End Sub

    End Class

    Public Class CTile

        ''' <summary>
        ''' Chances from 0 to 1 that the owning tile spreads Tile into the cell above, below, left
        ''' or right when generation tries that direction.
        ''' </summary>
        Public Class CSpawnAdjacent
            Public Tile As CTile
            Public Up, Down, Left, Right As Single
            Public Sub New(ByRef SetTile As CTile, ByVal SetUp As Single, ByVal SetDown As Single, ByVal SetLeft As Single, ByVal SetRight As Single)
                Tile = SetTile
                Up = SetUp
                Down = SetDown
                Left = SetLeft
                Right = SetRight
            End Sub
        End Class

        ''' <summary>
        ''' Only tiles with Generate set can seed random generation; tiles 23 to 26 have it False.
        ''' </summary>
        Public Generate As Boolean
        Public Bitmap As Bitmap, BuildingShadow As Boolean = False
        Public SpawnAdjacent As ArrayList = New ArrayList()
        Public Water As Boolean
        ''' <summary>
        ''' -1 marks tiles that explosions never damage, since neighbour damage needs HP above 0.
        ''' </summary>
        Private myHP As Integer = -1
        Private myBaseGroundTarget As CBaseGroundTarget

        Public Sub New(ByVal StoreGenerate As Boolean, ByVal BitmapPath As String, ByVal SetBuildingShadow As Boolean, ByVal SetWater As Boolean, ByVal SetDestructableHitPoints As Integer, ByRef SetBaseGroundTarget As CBaseGroundTarget)
            Bitmap = New Bitmap(BitmapPath)
            ' Fixes the resolution so the size DrawImageUnscaled draws does not depend on the DPI
            ' stored in the file.
            Bitmap.SetResolution(96, 96)
            BuildingShadow = SetBuildingShadow
            Water = SetWater
            myHP = SetDestructableHitPoints
            myBaseGroundTarget = SetBaseGroundTarget
            Generate = StoreGenerate
        End Sub

        Public Function GetHP() As Integer
            Return myHP
        End Function

        Public Function GetBaseGroundTarget() As CBaseGroundTarget
            Return myBaseGroundTarget
        End Function

        Public Sub AddSpawnAdjacent(ByRef Item As CSpawnAdjacent)
            SpawnAdjacent.Add(Item)
        End Sub

        Public Sub AddSpawnAdjacent(ByRef SetTile As CTile, ByVal SetUp As Single, ByVal SetDown As Single, ByVal SetLeft As Single, ByVal SetRight As Single)
            SpawnAdjacent.Add(New CSpawnAdjacent(SetTile, SetUp, SetDown, SetLeft, SetRight))
        End Sub

        ''' <summary>
        ''' Adds the same CSpawnAdjacent objects, not copies, and only those present at the call,
        ''' which is why the constructor fills Tiles(3) before copying it.
        ''' </summary>
        Public Sub CopySpawnAdjacent(ByRef CopyTile As CTile)
            Dim I As Integer
            For I = 0 To CopyTile.SpawnAdjacent.Count - 1
                Me.AddSpawnAdjacent(CopyTile.SpawnAdjacent(I))
            Next I
        End Sub

    End Class

    ''' <summary>
    ''' Ground target tiles take BaseGroundTargets entries as they are when the map is constructed.
    ''' </summary>
    Public Sub New()

        'Dirt Ground
        Tiles(0) = New CTile(True, App_Path() + "Data/DirtGround1.bmp", False, False, -1, Nothing)

        'Buildings
        Tiles(3) = New CTile(True, App_Path() + "Data/Shack1.bmp", True, False, 25, Nothing)
        Tiles(4) = New CTile(True, App_Path() + "Data/Shack2.bmp", True, False, 25, Nothing)
        Tiles(5) = New CTile(True, App_Path() + "Data/Shack3.bmp", False, False, 25, Nothing)

        'Dirt Trees
        Tiles(6) = New CTile(True, App_Path() + "Data/DirtTrees1.bmp", False, False, -1, Nothing)
        Tiles(7) = New CTile(True, App_Path() + "Data/DirtTrees2.bmp", False, False, -1, Nothing)

        'Beacons
        Tiles(8) = New CTile(True, App_Path() + "Data/DirtBeacon.bmp", False, False, 30, Nothing)

        'War Zone
        Tiles(9) = New CTile(True, App_Path() + "Data/TechBuilding1.bmp", True, False, 100, Nothing)
        Tiles(10) = New CTile(True, App_Path() + "Data/MetalRoofVertical.bmp", True, False, 50, Nothing)
        Tiles(11) = New CTile(True, App_Path() + "Data/MetalRoofHorizontal.bmp", True, False, 50, Nothing)

        'Dirt Rocky
        Tiles(12) = New CTile(True, App_Path() + "Data/DirtRocky1.bmp", False, False, -1, Nothing)
        Tiles(13) = New CTile(True, App_Path() + "Data/DirtRocky2.bmp", False, False, -1, Nothing)

        'Dirt Bunker
        Tiles(14) = New CTile(True, App_Path() + "Data/DirtBunker1.bmp", False, False, 30, Nothing)

        'Water Light
        Tiles(15) = New CTile(True, App_Path() + "Data/WaterLight1.bmp", False, True, -1, Nothing)
        Tiles(16) = New CTile(True, App_Path() + "Data/WaterLight2.bmp", False, True, -1, Nothing)

        'Tents
        Tiles(19) = New CTile(True, App_Path() + "Data/DirtTent1.bmp", False, False, 10, Nothing)

        'War Zone
        Tiles(20) = New CTile(True, App_Path() + "Data/Shack1a.bmp", True, False, 25, Nothing)
        Tiles(21) = New CTile(True, App_Path() + "Data/MetalRoofHorizontal2.bmp", True, False, 25, Nothing)

        'Dirt Ground 2
        Tiles(22) = New CTile(True, App_Path() + "Data/DirtGround2.bmp", False, False, -1, Nothing)

        'Dirt Destroyed
        Tiles(23) = New CTile(False, App_Path() + "Data/DirtDestroyed1.bmp", False, False, -1, Nothing)

        'Ground targets
        Tiles(24) = New CTile(False, App_Path() + "Data/BravoAAGun1.bmp", False, False, 0, BaseGroundTargets(0))
        Tiles(25) = New CTile(False, App_Path() + "Data/BravoAAGun2.bmp", False, False, 0, BaseGroundTargets(1))

        'Bonus shed
        Tiles(26) = New CTile(False, App_Path() + "Data/BonusShed.bmp", False, False, 500, Nothing)

        'Generate
        Tiles(3).AddSpawnAdjacent(Tiles(4), 0.1, 0.1, 0.1, 0.1)
        Tiles(3).AddSpawnAdjacent(Tiles(5), 0.1, 0.1, 0.1, 0.1)
        Tiles(3).AddSpawnAdjacent(Tiles(6), 0.1, 0.1, 0.1, 0.1)
        Tiles(3).AddSpawnAdjacent(Tiles(14), 0.1, 0.1, 0.1, 0.1)
        Tiles(3).AddSpawnAdjacent(Tiles(20), 0.1, 0.1, 0.1, 0.1)
        Tiles(3).AddSpawnAdjacent(Tiles(19), 0.1, 0.1, 0.1, 0.1)
        Tiles(4).CopySpawnAdjacent(Tiles(3))
        Tiles(5).CopySpawnAdjacent(Tiles(3))
        Tiles(6).AddSpawnAdjacent(Tiles(6), 0.5, 0.5, 0.5, 0.5)
        Tiles(6).AddSpawnAdjacent(Tiles(7), 0.5, 0.5, 0.5, 0.5)
        Tiles(7).CopySpawnAdjacent(Tiles(6))
        Tiles(9).AddSpawnAdjacent(Tiles(8), 0.05, 0.05, 0.05, 0.05)
        Tiles(9).AddSpawnAdjacent(Tiles(9), 0.25, 0.25, 0.25, 0.25)
        ' Vertical roof spreads only up and down, horizontal roof only sideways, plus a 0.25
        ' chance of rocky dirt above.
        Tiles(10).AddSpawnAdjacent(Tiles(10), 0.5, 0.5, 0, 0)
        Tiles(11).AddSpawnAdjacent(Tiles(11), 0, 0, 0.5, 0.5)
        Tiles(11).AddSpawnAdjacent(Tiles(12), 0.25, 0, 0, 0)
        Tiles(14).CopySpawnAdjacent(Tiles(3))
        Tiles(15).AddSpawnAdjacent(Tiles(15), 0.66, 0.66, 0.66, 0.66)
        Tiles(15).AddSpawnAdjacent(Tiles(16), 0.66, 0.66, 0.66, 0.66)
        Tiles(16).CopySpawnAdjacent(Tiles(15))
        Tiles(19).CopySpawnAdjacent(Tiles(3))
        Tiles(20).CopySpawnAdjacent(Tiles(3))
        Tiles(21).AddSpawnAdjacent(Tiles(11), 0, 0.25, 0, 0)
        Tiles(21).AddSpawnAdjacent(Tiles(21), 0, 0, 0.5, 0.5)
        Tiles(22).AddSpawnAdjacent(Tiles(22), 0.5, 0.5, 0.5, 0.5)

    End Sub

    Public Sub NewMap(ByVal Width As Integer, ByVal Height As Integer)
        Dim X As Integer, Y As Integer
        ' ReDim to Width - 1 gives Width columns, and GetWidth returns the last index, so the
        ' inclusive loops cover every cell, e.g. 20 gives 0 to 19. Existing cells are discarded,
        ' and each new one starts as tile 0.
        ReDim Cells(Width - 1, Height - 1)
        For X = 0 To Me.GetWidth
            For Y = 0 To Me.GetHeight
                Cells(X, Y) = New CCell(Me, X, Y, 0)
            Next Y
        Next X
    End Sub

    ''' <summary>
    ''' Highest column index, not the count; -1 before NewMap.
    ''' </summary>
    Public Function GetWidth() As Integer
        Return Cells.GetLength(0) - 1
    End Function

    Public Function GetHeight() As Integer
        Return Cells.GetLength(1) - 1
    End Function

    Public Function InBounds(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Return X >= 0 And Y >= 0 And X <= Me.GetWidth And Y <= Me.GetHeight
    End Function

    Public Sub Generate_RandomTile()
        ' Random.Next is non-negative, so Mod 27 gives 0 to 26; an empty slot or non-generating
        ' tile ends this call with no change.
        Dim Tile As CTile = Tiles(Random.Next() Mod (UBound(Tiles) + 1))
        If Tile Is Nothing Then Exit Sub
        'Check generate
        If Not Tile.Generate Then Exit Sub
        ' Random.Next excludes its upper bound, so with 20 columns the seed column is 0 to 18.
        Call Generate_Tile(Tile, Random.Next(0, Me.GetWidth), Random.Next(0, Me.GetHeight))
    End Sub

    Private Sub Generate_Tile(ByRef Tile As CTile, ByVal X As Integer, ByVal Y As Integer)
        'Check bounds
        If Not Me.InBounds(X, Y) Then Exit Sub
        ' Only plain dirt is overwritten, which keeps earlier tiles and ends the recursion, since
        ' each placement uses up a dirt cell.
        If Cells(X, Y).GetTile IsNot Tiles(0) Then Exit Sub
        'Generate
        Cells(X, Y).SetTile(Tile)
        'Link
        If Tile.SpawnAdjacent.Count > 0 Then
            ' One Chance per placed cell serves all four attempts: for a shack with 0.1 entries, a
            ' draw of 0.07 lets every attempt spread and 0.3 lets none.
            Dim SpawnAdjacent As CTile.CSpawnAdjacent, Chance As Single = Random.NextDouble()
            Dim I As Byte
            For I = 1 To 4
                ' Each attempt picks an entry and a direction on its own, so both can repeat;
                ' Random.Next(1, 5) gives 1 to 4, and up means Y - 1.
                SpawnAdjacent = Tile.SpawnAdjacent(Random.Next() Mod Tile.SpawnAdjacent.Count)
                If Not SpawnAdjacent Is Nothing Then
                    Select Case Random.Next(1, 5)
                        Case 1
                            If Chance < SpawnAdjacent.Up Then Me.Generate_Tile(SpawnAdjacent.Tile, X, Y - 1)
                        Case 2
                            If Chance < SpawnAdjacent.Down Then Me.Generate_Tile(SpawnAdjacent.Tile, X, Y + 1)
                        Case 3
                            If Chance < SpawnAdjacent.Left Then Me.Generate_Tile(SpawnAdjacent.Tile, X - 1, Y)
                        Case 4
                            If Chance < SpawnAdjacent.Right Then Me.Generate_Tile(SpawnAdjacent.Tile, X + 1, Y)
                    End Select
                End If
            Next I
        End If
    End Sub

    ''' <summary>
    ''' Up to UBound(Tiles) * 10 = 260 random picks; the first tile whose base ground target has a
    ''' challenge rating within the maximum is placed once and the sub returns, and if none
    ''' qualifies nothing is placed.
    ''' </summary>
    Public Sub Generate_RandomGroundTarget(ByVal MaximumChallengeRating As Integer, ByVal Team As String)
        Dim I As Integer
        For I = 1 To UBound(Tiles) * 10
            Dim Tile As CTile = Tiles(Random.Next() Mod (UBound(Tiles) + 1))
            If Tile Is Nothing Then Continue For
            If Tile.GetBaseGroundTarget IsNot Nothing Then
                If Tile.GetBaseGroundTarget.GetChallengeRating <= MaximumChallengeRating Then
                    Dim X As Integer, Y As Integer
                    ' Draws positions until one holds plain dirt tile 0.
                    Do
                        X = Random.Next(0, Me.GetWidth)
                        Y = Random.Next(0, Me.GetHeight)
                    Loop Until Me.InBounds(X, Y) AndAlso (Cells(X, Y).GetTile Is Tiles(0))
                    Cells(X, Y).SetTile(Tile)
                    ' SetTile has just created the ground target because this tile has a base one,
                    ' so it is not Nothing here.
                    Cells(X, Y).GetGroundTarget.Team = Team
                    Exit Sub
                End If
            End If
        Next I
    End Sub

End Class
