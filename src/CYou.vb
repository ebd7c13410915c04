' Holds the player's profile: name, callsign, money, missions flown, the ship Raptor, five weapon
' slots and a list of owned but unequipped weapons. The slots are the source of truth, and
' ApplyWeaponsToRaptor rebuilds the ship's weapon list from them after each load, reset, equip or
' unequip. Save writes a binary file: a version header, the profile, slots by weapon name, spare
' items, ship stats and settings from the options form. Load reads the header and picks the
' matching reader, falling back to a layout without a header. Weapons are stored by name and
' resolved with FindWeapon on load.
Imports System.IO
Public Class CYou
    ''' <summary>
    ''' Five slots, ordered by Offset from -1 to +1.
    ''' </summary>
    Dim myWeaponSlots(4) As CShip.CWeaponSlot

    Public Name As String = ""
    Public Callsign As String = ""

    Public Money As Integer
    Public MoneyGained As Integer

    Public Raptor As CShip
    Public NotEquippedItems As New ArrayList

    Public Const MaxSpeed As Integer = 25
    Public Const MaxArmor As Integer = 500

    Public Const MaxTurnSpeed As Integer = 20

    Public MissionsFlown As Integer = 0

#Region ".:. Public Subs .:."
    Public Sub New()
        Dim i As Integer
        For i = 0 To UBound(myWeaponSlots)
            myWeaponSlots(i) = New CShip.CWeaponSlot
        Next i

        myWeaponSlots(0).Offset = -1.0#
        myWeaponSlots(1).Offset = -0.33
        myWeaponSlots(2).Offset = 0
        myWeaponSlots(3).Offset = +0.33
        myWeaponSlots(4).Offset = +1.0#

        Raptor = New CShip("Raptor.bmp", False)
        ' ResetRaptor writes to Raptor, so it must run after the ship is created. It also needs
        ' BaseWeapons to hold at least one entry.
        ResetRaptor()
        Money = 10000
    End Sub

    ''' <summary>
    ''' Restores the starting ship stats and puts BaseWeapons(0) in slots 1 and 3, leaving slots 0,
    ''' 2 and 4 empty. The list of unequipped items is not touched.
    ''' </summary>
    Public Sub ResetRaptor()
        Raptor.Armor = 250
        Raptor.MaxArmor = 250
        Raptor.Team = "MegaCorp"
        Raptor.MaxSpeed = 12
        Raptor.MinSpeed = 3
        ' TurnSpeed is held in radians, and Save stores this value as it is.
        Raptor.TurnSpeed = ToRadians(10.0#)
        Raptor.Speed = 7
        Raptor.MegaBombs = 0

        myWeaponSlots(0).BaseWeapon = Nothing
        myWeaponSlots(1).BaseWeapon = BaseWeapons(0)
        myWeaponSlots(2).BaseWeapon = Nothing
        myWeaponSlots(3).BaseWeapon = BaseWeapons(0)
        myWeaponSlots(4).BaseWeapon = Nothing

        ApplyWeaponsToRaptor()
    End Sub

    ''' <summary>
    ''' Reads a header of two bytes and an Int32, then compares it with the fixed older stamp and
    ''' with the Version_ values that Save writes first. On a match, the rest is read from the same
    ''' stream. Otherwise, or on any exception, the file is reopened and read as the layout without
    ''' a header.
    ''' </summary>
    Public Function Load(ByRef FileName As String) As Boolean
        Dim V As BinaryReader
        V = New BinaryReader(New FileStream(FileName, FileMode.Open))

        Try
            Dim HeaderMonth, HeaderDay As Byte
            HeaderMonth = V.ReadByte
            HeaderDay = V.ReadByte

            Dim HeaderYear As Int32
            HeaderYear = V.ReadInt32

            If (HeaderMonth = 6 And HeaderDay = 18 And HeaderYear = 2006) Or (HeaderMonth = Version_Month And HeaderDay = Version_Day And HeaderYear = Version_Year) Then
                Load = Load_6_18_2006(V)
                ' The reader takes the stream by reference and leaves it open, so it is closed
                ' here.
                V.Close()
            Else
                ' Must be closed before Load_First opens the same file again.
                V.Close()
                Load = Load_First(FileName)
            End If
            Exit Function

        Catch
            V.Close()
            Load = Load_First(FileName)
        End Try
    End Function

    ''' <summary>
    ''' Reads the layout without a header, which has no mega bomb count and no high-quality flag, so
    ''' those keep their current values. Returns False on any read failure, possibly after earlier
    ''' fields were already overwritten.
    ''' </summary>
    Public Function Load_First(ByVal FileName As String) As Boolean
        Dim V As BinaryReader
        V = New BinaryReader(New FileStream(FileName, FileMode.Open))
        Try
            Name = V.ReadString
            Callsign = V.ReadString
            Money = V.ReadInt32
            MissionsFlown = V.ReadInt32

            Dim i As Integer
            For i = 0 To UBound(myWeaponSlots)
                Dim Weapon_Name As String
                Weapon_Name = V.ReadString

                ' "None" is the marker GetWeaponSlotName writes for an empty slot.
                If Weapon_Name <> "None" Then
                    myWeaponSlots(i).BaseWeapon = FindWeapon(Weapon_Name)
                Else
                    myWeaponSlots(i).BaseWeapon = Nothing
                End If
            Next i

            NotEquippedItems.Clear()

            Dim NotEquippedItemCount As Integer
            ' The count comes first so the reader knows how many name strings follow.
            NotEquippedItemCount = V.ReadInt32()
            For i = 0 To NotEquippedItemCount - 1
                NotEquippedItems.Add(FindWeapon(V.ReadString()))
            Next i

            Raptor.MaxArmor = V.ReadInt32
            Raptor.Armor = V.ReadInt32
            Raptor.MaxSpeed = V.ReadSingle
            Raptor.TurnSpeed = V.ReadSingle

            Raptor.SetPhaseShieldsAmount(V.ReadInt32)

            myFrmOptions.chkSound.Checked = V.ReadBoolean
            myFrmOptions.chkMusic.Checked = V.ReadBoolean

            myFrmOptions.trackRadarOpacity.Value = V.ReadInt32

            myFrmOptions.optEdge.Checked = V.ReadBoolean
            ' Only optEdge is stored, and optCenter is set to its opposite, so exactly one of the
            ' pair ends up checked.
            myFrmOptions.optCenter.Checked = Not myFrmOptions.optEdge.Checked

            myFrmOptions.trackAimingAidOpacity.Value = V.ReadInt32
            myFrmOptions.trackAimingAidLength.Value = V.ReadInt32

            ApplyWeaponsToRaptor()
            Load_First = True

        Catch
            Return False
        Finally
            V.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reads the same fields in the same order as Save writes them after the header, which the
    ''' caller must already have consumed. The caller owns S and closes it.
    ''' </summary>
    Public Function Load_6_18_2006(ByRef S As BinaryReader) As Boolean
        Try
            Name = S.ReadString
            Callsign = S.ReadString
            Money = S.ReadInt32
            MissionsFlown = S.ReadInt32

            Dim i As Integer
            For i = 0 To UBound(myWeaponSlots)
                Dim Weapon_Name As String
                Weapon_Name = S.ReadString

                If Weapon_Name <> "None" Then
                    myWeaponSlots(i).BaseWeapon = FindWeapon(Weapon_Name)
                Else
                    myWeaponSlots(i).BaseWeapon = Nothing
                End If
            Next i

            NotEquippedItems.Clear()

            Dim NotEquippedItemCount As Integer
            NotEquippedItemCount = S.ReadInt32()
            For i = 0 To NotEquippedItemCount - 1
                NotEquippedItems.Add(FindWeapon(S.ReadString))
            Next i

            Raptor.MaxArmor = S.ReadInt32
            Raptor.Armor = S.ReadInt32
            Raptor.MaxSpeed = S.ReadSingle
            Raptor.TurnSpeed = S.ReadSingle

            Raptor.SetPhaseShieldsAmount(S.ReadInt32)

            'megabombs
            Raptor.MegaBombs = S.ReadByte

            myFrmOptions.chkSound.Checked = S.ReadBoolean
            myFrmOptions.chkMusic.Checked = S.ReadBoolean

            myFrmOptions.trackRadarOpacity.Value = S.ReadInt32

            myFrmOptions.optEdge.Checked = S.ReadBoolean
            myFrmOptions.optCenter.Checked = Not myFrmOptions.optEdge.Checked

            myFrmOptions.trackAimingAidOpacity.Value = S.ReadInt32
            myFrmOptions.trackAimingAidLength.Value = S.ReadInt32

            myFrmOptions.chkHighQuality.Checked = S.ReadBoolean

            ApplyWeaponsToRaptor()
            Load_6_18_2006 = True

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves in the application folder under a name built from Name and Callsign, for example
    ''' "Pilot - Ace.r2p".
    ''' </summary>
    Public Sub Save()
        Save(App_Path() & Name & " - " & Callsign & ".r2p")
    End Sub

    Public Sub Save(ByVal FileName As String)
        'format:
        'version
        'name
        'callsign
        'money
        'missions flown
        'weaponslots(4)
        'graphicsoptions
        'soundoptions
        Dim V As BinaryWriter
        ' FileMode.Create truncates any existing file of that name, so each save replaces the
        ' previous one.
        V = New BinaryWriter(New FileStream(FileName, FileMode.Create))

        V.Write(Version_Month)
        V.Write(Version_Day)
        V.Write(Version_Year)

        V.Write(Name)
        V.Write(Callsign)
        V.Write(Money)
        V.Write(MissionsFlown)

        Dim i As Integer
        For i = 0 To UBound(myWeaponSlots)
            ' Each slot is written as its weapon's name, or "None" when empty, so the loaders can
            ' restore it through FindWeapon.
            V.Write(GetWeaponSlotName(i))
        Next i

        V.Write(NotEquippedItems.Count)
        For i = 0 To NotEquippedItems.Count - 1
            V.Write(NotEquippedItems.Item(i).Name)
        Next i

        V.Write(Raptor.MaxArmor)
        V.Write(Raptor.Armor)
        V.Write(Raptor.MaxSpeed)
        V.Write(Raptor.TurnSpeed)
        V.Write(Raptor.GetPhaseShieldsAmount)

        'megabombs
        V.Write(Raptor.MegaBombs)

        V.Write(myFrmOptions.chkSound.Checked)
        V.Write(myFrmOptions.chkMusic.Checked)

        V.Write(myFrmOptions.trackRadarOpacity.Value)

        ' Only the edge option is written; the loaders derive the centre option from it.
        V.Write(myFrmOptions.optEdge.Checked)
        V.Write(myFrmOptions.trackAimingAidOpacity.Value)
        V.Write(myFrmOptions.trackAimingAidLength.Value)

        V.Write(myFrmOptions.chkHighQuality.Checked)

        V.Flush()
        V.Close()
    End Sub

    ''' <summary>
    ''' Clears the ship's slots and re-adds only the filled ones in slot order, so the ship gets no
    ''' empty slot and mirrors myWeaponSlots.
    ''' </summary>
    Public Sub ApplyWeaponsToRaptor()
        Raptor.ClearWeaponSlots()

        Dim i As Integer
        For i = 0 To UBound(myWeaponSlots)
            If myWeaponSlots(i).BaseWeapon IsNot Nothing Then
                Raptor.AddWeaponSlot(myWeaponSlots(i))
            End If
        Next
    End Sub

    Public Function GetWeaponSlotName(ByVal Slot As Integer) As String
        If myWeaponSlots(Slot).BaseWeapon Is Nothing Then
            Return "None"
        Else
            Return myWeaponSlots(Slot).BaseWeapon.Name
        End If
    End Function

    ''' <summary>
    ''' Counts slots holding this exact weapon object, compared by reference. For example, right
    ''' after ResetRaptor, BaseWeapons(0) gives 2.
    ''' </summary>
    Public Function EquippedWeaponCount(ByRef BaseWeapon As CBaseWeapon) As Integer
        Dim i As Integer
        For i = 0 To UBound(myWeaponSlots)
            If myWeaponSlots(i).BaseWeapon Is BaseWeapon Then
                EquippedWeaponCount += 1
            End If
        Next i
    End Function

    ''' <summary>
    ''' Removes only the first matching spare item, so equipped weapons are never taken here, and
    ''' Money is not changed. Returns False if no spare copy exists.
    ''' </summary>
    Public Function SellWeapon(ByRef BaseWeapon As CBaseWeapon) As Boolean
        Dim i As Integer
        For i = 0 To NotEquippedItems.Count - 1
            If NotEquippedItems.Item(i) Is BaseWeapon Then
                NotEquippedItems.RemoveAt(i)
                SellWeapon = True
                Exit Function
            End If
        Next i

        Return False
    End Function

    ''' <summary>
    ''' Moves the first spare weapon named ItemName into Slot, and the slot's old weapon goes back
    ''' to the spare list through Unequip. The item is removed before Unequip appends, and the loop
    ''' exits right after, so the index stays valid. If no name matches, the slot is unchanged.
    ''' </summary>
    Public Sub Equip(ByVal ItemName As String, ByVal Slot As Integer)
        Dim i As Integer
        For i = 0 To NotEquippedItems.Count - 1
            If NotEquippedItems.Item(i).Name = ItemName Then
                Dim NewWeapon As CBaseWeapon

                NewWeapon = NotEquippedItems.Item(i)
                NotEquippedItems.RemoveAt(i)

                Unequip(Slot)

                myWeaponSlots(Slot).BaseWeapon = NewWeapon
                Exit For
            End If
        Next i

        ApplyWeaponsToRaptor()
    End Sub

    ''' <summary>
    ''' Returns the slot's weapon to the spare list and empties the slot. Calling it on an already
    ''' empty slot does nothing.
    ''' </summary>
    Public Sub Unequip(ByVal Slot As Integer)
        If myWeaponSlots(Slot).BaseWeapon Is Nothing Then Exit Sub

        NotEquippedItems.Add(myWeaponSlots(Slot).BaseWeapon)
        myWeaponSlots(Slot).BaseWeapon = Nothing

        ApplyWeaponsToRaptor()
    End Sub
#End Region
End Class
