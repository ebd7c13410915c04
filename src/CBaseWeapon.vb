''' <summary>
''' Describes a weapon type. Its rating scores damage rate, tracking, speed against range and
''' accuracy, and GetCost raises that rating to the power 1.3.
''' </summary>
Public Class CBaseWeapon
    Public Name As String
    Public WeaponType As WeaponTypes
    Public Damage As Integer
    Public Range As Integer
    Public Speed As Integer
    Public Size As Integer
    Public Delay As Integer
    Public TurnSpeed As Single
    Public Inaccuracy As Single
    Public Color As Color = System.Drawing.Color.White
    Public AutoTracking As Boolean
    Public Sound As String = ""
    Public HitSound As String = ""
    Public Shots As Integer = 1
    Public SpeedIncreaseRate As Single = 0

    Public Function GetChallengeRating() As Integer
        'calculate rating
        Dim Rating As Integer
        ' Delays under one second count as one second. Example: Damage 10, Delay 500, no tracking,
        ' Speed 8, Range 400 and Inaccuracy 0 give 10000 + 0.02 + 100, stored as 10100.
        Rating = Damage / Math.Max((Delay / 1000), 1) * 1000 * IIf(AutoTracking = True, 3, 1) + (Speed / Range) + (100 * (1 - Inaccuracy / (2 * Math.PI)))
        Return Rating
    End Function

    Public Function GetCost() As Integer
        Return CInt(GetChallengeRating() ^ 1.3)
    End Function
End Class
