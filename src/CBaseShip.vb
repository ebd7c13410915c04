''' <summary>
''' Describes a ship type: its armor, speed range, turn speed, pictures and an ordered list of
''' weapon slots filled through AddWeaponSlot. GetChallengeRating adds the two speeds, the turn
''' speed in degrees and three points per armor point, then adds each slot weapon's own rating.
''' </summary>
Public Class CBaseShip
    Public WeaponSlots As New ArrayList
    Public Armor As Integer
    Public MinSpeed As Integer
    Public MaxSpeed As Integer
    Public TurnSpeed As Single
    Public ShipPictures As CShipPictures

    Public Sub New(ByVal PictureFileName As String, ByVal SetArmor As Integer, ByVal SetMinSpeed As Integer, ByVal SetMaxSpeed As Integer, ByVal SetTurnSpeed As Single)
        Armor = SetArmor
        MinSpeed = SetMinSpeed
        MaxSpeed = SetMaxSpeed
        TurnSpeed = SetTurnSpeed

        'load pictures
        ShipPictures = New CShipPictures(PictureFileName, False)
    End Sub

    Public Sub AddWeaponSlot(ByRef BaseWeapon As CBaseWeapon, ByVal Offset As Single)
        Dim W As New CShip.CWeaponSlot
        W.BaseWeapon = BaseWeapon
        W.Offset = Offset
        WeaponSlots.Add(W)
    End Sub

    Public Function GetChallengeRating() As Integer
        'calculate rating
        Dim Rating As Integer
        Rating = CInt(MinSpeed + MaxSpeed + ToDegrees(TurnSpeed) + Armor * 3)

        'add weapon ratings
        For I = 0 To WeaponSlots.Count - 1
            ' WeaponSlots is an untyped ArrayList, so every entry must be a CShip.CWeaponSlot
            ' whose BaseWeapon is set, as AddWeaponSlot does.
            Rating += WeaponSlots(I).BaseWeapon.GetChallengeRating
        Next I

        Return Rating
    End Function
End Class
