' Loads an explosion animation's frames from the Data folder so that explosion instances can share
' them and read each frame by index.
Option Strict On

Public Class CBaseExplosion
    Private myFrames As Bitmap()

    Public Sub New(ByVal FileNameWithoutIndex As String, ByVal Ext As String)
        Dim Files() As String
        Files = IO.Directory.GetFiles(App_Path() & "Data/", FileNameWithoutIndex & "*." & Ext)
        ReDim myFrames(UBound(Files))
        For I = 0 To UBound(myFrames)
            ' Files are counted by wildcard but opened as name1 through nameN, so the numbering
            ' must start at 1 with no gaps.
            myFrames(I) = New Bitmap(App_Path() & "Data/" & FileNameWithoutIndex & I + 1 & "." & Ext)
            myFrames(I).MakeTransparent(Color.FromArgb(255, 0, 255))
        Next I
    End Sub

    Public Function GetFramesUBound() As Integer
        Return UBound(myFrames)
    End Function

    Public Function GetFrame(ByVal Index As Integer) As Bitmap
        Return myFrames(Index)
    End Function
End Class
