''' <summary>
''' Holds one target that is either a ship or a ground target, depending on which constructor was
''' used, and gives callers one interface for team, position, death and identity checks. Each getter
''' tests IsShip first and otherwise falls through to the ground target. A target with neither
''' object counts as dead in GetIsDead and has an empty team in GetTeam. IsEqual compares
''' references, so it matches only the very same object.
''' </summary>
Public Class CTarget
    Dim myShip As CShip
    Dim myGroundTarget As CGroundTarget
    Public Sub New(ByRef Ship As CShip)
        myShip = Ship
        myGroundTarget = Nothing
    End Sub

    Public Sub New(ByRef GroundTarget As CGroundTarget)
        myGroundTarget = GroundTarget
        myShip = Nothing
    End Sub

    Public Function IsShip() As Boolean
        Return myShip IsNot Nothing
    End Function

    Public Function IsGroundTarget() As Boolean
        Return myGroundTarget IsNot Nothing
    End Function

    Public Function GetShip() As CShip
        Return myShip
    End Function

    Public Function GetGroundTarget() As CGroundTarget
        Return myGroundTarget
    End Function

    ''' <summary>
    ''' Returns whichever object is set, typed as Object, so callers must cast it.
    ''' </summary>
    Public Function GetObject() As Object
        If IsShip() Then
            Return myShip
        Else
            Return myGroundTarget
        End If
    End Function

    Public Function GetTeam() As String
        If IsShip() Then
            Return myShip.Team
        Else
            If myGroundTarget Is Nothing Then
                Return ""
            Else
                Return myGroundTarget.Team
            End If
        End If
    End Function

    Public Function GetX() As Integer
        If IsShip() Then
            Return myShip.PositionX
        Else
            Return myGroundTarget.GetX
        End If
    End Function

    Public Function GetY() As Integer
        If IsShip() Then
            Return myShip.PositionY
        Else
            Return myGroundTarget.GetY
        End If
    End Function

    ''' <summary>
    ''' A ship's death is decided by Ship_Dead, a ground target's by armor at or below 0.
    ''' </summary>
    Public Function GetIsDead() As Boolean
        If myShip Is Nothing And myGroundTarget Is Nothing Then Return True

        If IsShip() Then
            Return Ship_Dead(myShip)
        Else
            Return myGroundTarget.GetArmor <= 0
        End If
    End Function

    Public Function IsEqual(ByRef Ship As CShip) As Boolean
        Return myShip Is Ship
    End Function

    Public Function IsEqual(ByRef GroundTarget As CGroundTarget) As Boolean
        Return myGroundTarget Is GroundTarget
    End Function
End Class
