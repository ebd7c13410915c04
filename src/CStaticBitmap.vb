''' <summary>
''' Wraps a bitmap and caches its width and height, read once when constructed, so size queries
''' don't touch the bitmap. It draws the bitmap unscaled at a given position.
''' </summary>
Public Class CStaticBitmap
    Private myBitmap As Bitmap
    Private myWidth As Integer
    Private myHeight As Integer

    Public Sub New(ByRef Bitmap As Bitmap)
        myBitmap = Bitmap
        myWidth = Bitmap.Width
        myHeight = Bitmap.Height
    End Sub

    Public Function GetWidth() As Integer
        Return myWidth
    End Function

    Public Function GetHeight() As Integer
        Return myHeight
    End Function

    Public Sub DrawImageUnscaled(ByRef G As Graphics, ByVal X As Integer, ByVal Y As Integer)
        G.DrawImageUnscaled(myBitmap, X, Y)
    End Sub
End Class
