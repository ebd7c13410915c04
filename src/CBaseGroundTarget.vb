' Holds shared settings for one kind of ground turret: armor, turning, weapon, picture set and
' draw offset. Each CGroundTarget reads these settings from it.
Option Strict OFF

Public Class CBaseGroundTarget
    Public TurnSpeed As Single
    Public Armor As Integer
    Public TurretPictures As CShipPictures
    Public BaseWeapon As CBaseWeapon
    Public PictureFileName As String = ""
    Public OffsetX As Integer
    Public OffsetY As Integer

    Public Sub New(ByVal SetPictureFileName As String, ByVal SetArmor As Integer, ByVal SetTurnSpeed As Single, ByRef SetBaseWeapon As CBaseWeapon, ByVal SetOffsetX As Integer, ByVal SetOffSetY As Integer)
        PictureFileName = SetPictureFileName
        ' With an empty file name no pictures load, and TurretPictures stays Nothing, so
        ' CGroundTarget.Draw draws nothing.
        If PictureFileName.Length > 0 Then TurretPictures = New CShipPictures(PictureFileName, False)
        Armor = SetArmor
        TurnSpeed = SetTurnSpeed
        BaseWeapon = SetBaseWeapon
        OffsetX = SetOffsetX
        OffsetY = SetOffSetY
    End Sub

    Public Function GetAnyShoot() As Boolean
        ' A negative turn speed marks a turret that CGroundTarget.Tick_AI snaps straight onto its
        ' target instead of turning it.
        Return TurnSpeed < 0
    End Function

    Public Function GetChallengeRating() As Integer
        'calculate rating
        Dim Rating As Integer
        ' Turn speed counts in degrees, and each armor point counts three times.
        Rating = CInt(ToDegrees(TurnSpeed) + Armor * 3)
        Return Rating
    End Function
End Class
