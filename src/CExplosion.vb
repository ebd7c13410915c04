''' <summary>
''' One running explosion at a map position, stepping through the frames of a shared CBaseExplosion.
''' Tick advances one frame, and IsDead turns true once the frame passes the last index. Draw must
''' only be called while IsDead is false, because it reads the current frame directly.
''' </summary>
Public Class CExplosion
    Private myX As Integer
    Private myY As Integer
    Private myFrame As Integer
    Private myBaseExplosion As CBaseExplosion

    Public Sub New(ByRef Base As CBaseExplosion, ByVal X As Integer, ByVal Y As Integer)
        myBaseExplosion = Base
        myX = X
        myY = Y
    End Sub

    Public Sub Tick()
        myFrame += 1
    End Sub

    Public Function IsDead() As Boolean
        Return myFrame > myBaseExplosion.GetFramesUBound
    End Function

    Public Sub Draw(ByRef G As Graphics, ByVal RelativeX As Integer, ByVal RelativeY As Integer, ByRef Size As Size)
        Dim Picture As Bitmap
        Picture = myBaseExplosion.GetFrame(myFrame)
        Dim X As Integer
        Dim Y As Integer
        ' Centers the frame on the point, for example myX 100, RelativeX -40 and width 64 give X
        ' 28.
        X = CInt(myX + RelativeX - Picture.Width / 2)
        Y = CInt(myY + RelativeY - Picture.Height / 2)

        'check to make sure the image will be in the picture box
        If CheckOverlap(X, Y, Picture.Width, Picture.Height, 0, 0, Size.Width, Size.Height) = True Then
            G.DrawImageUnscaled(Picture, X, Y)
        End If
    End Sub
End Class
