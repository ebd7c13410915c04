' Produces the set of pre-rotated pictures for a ship, one for every 8 degrees of heading. The
' base picture from the Data folder is index 0. Indices 1 to 45 are either generated by rotating
' and square-cropping that picture or loaded from the cache folder. Pixels of the 255,0,255 key
' colour are made transparent at each step. Lookups divide an angle by 8 and round to choose an
' index.
Imports System.IO
Imports System.Drawing.Imaging

Public Class CShipPictures
    Private myFileName As String

    Public Const DrawnAnglesDivision As Integer = 8
    ''' <summary>
    ''' Upper bound 360 \ 8 = 45, so there are 46 entries, covering 0° to 360°.
    ''' </summary>
    Private myBitmaps(360 \ DrawnAnglesDivision) As CStaticBitmap

    Public Sub New(ByVal PictureFileName As String, ByVal GeneratePictures As Boolean)
        SetPicture(PictureFileName, GeneratePictures)
    End Sub

    Private Function SetPicture(ByVal PictureFileName As String, ByVal GeneratePictures As Boolean) As Boolean
        Dim FilePath As String = App_Path() & "Data/" & PictureFileName
        Dim BasePicture As New Bitmap(FilePath)

        BasePicture.MakeTransparent(Color.FromArgb(255, 0, 255))
        myBitmaps(0) = New CStaticBitmap(BasePicture)
        myFileName = Path.GetFileNameWithoutExtension(FilePath)

        Dim DirectoryPath As String = Path.GetDirectoryName(FilePath) & "/Cache/" & Path.GetFileNameWithoutExtension(FilePath)
        Dim Extension As String = Path.GetExtension(FilePath)

        ' Check if the cached pictures exist. If they don't, force them to generate.
        If Not GeneratePictures AndAlso Not File.Exists(DirectoryPath & "1" & Extension) Then GeneratePictures = True

        For I As Integer = 1 To myBitmaps.GetLength(0) - 1
            ' If we should generate new rotated pictures
            If GeneratePictures Then
' A cached picture that fails to load jumps back here and is generated for this angle.
retry:
                Dim Picture As Bitmap, Rotated As Bitmap = Rotate(BasePicture, I * DrawnAnglesDivision)
                Picture = SquareCrop(Rotated, 0)
                Rotated.Dispose()
                ' The picture is saved with the key colour still opaque, so the file keeps the
                ' colour that is made transparent on load.
                Picture.Save(App_Path() & "Data/Cache/" & myFileName & I & ".bmp", ImageFormat.Bmp)
                Picture.MakeTransparent(Color.FromArgb(255, 0, 255))
                myBitmaps(I) = New CStaticBitmap(Picture)
            Else
                ' If we should load cached rotated pictures.
                Try
                    Dim CachedPicture As New Bitmap(DirectoryPath & I & Extension)

                    CachedPicture.MakeTransparent(Color.FromArgb(255, 0, 255))
                    myBitmaps(I) = New CStaticBitmap(CachedPicture)
                Catch
                    ' If this cached picture couldn't be loaded, generate it instead.
                    GeneratePictures = False
                    GoTo retry
                End Try
            End If
        Next I
    End Function

    ''' <summary>
    ''' Each source pixel is mapped through polar coordinates onto a canvas twice the larger side.
    ''' The pixel is written as a 2×2 block so rounding leaves no holes.
    ''' </summary>
    Private Function Rotate(ByRef BaseBitmap As Bitmap, ByVal Degrees As Single) As Bitmap
        Dim CenterX As Integer = BaseBitmap.Width / 2
        Dim CenterY As Integer = BaseBitmap.Height / 2

        Dim MaxWidth As Integer = Math.Max(BaseBitmap.Width, BaseBitmap.Height)

        Dim NewPicture As New Bitmap(MaxWidth * 2, MaxWidth * 2)
        Dim NewGraphics As Graphics = Graphics.FromImage(NewPicture)

        NewGraphics.Clear(Color.FromArgb(255, 0, 255))
        NewGraphics.Dispose()

        For X As Integer = 0 To BaseBitmap.Width - 1
            For Y As Integer = 0 To BaseBitmap.Height - 1
                Dim D As Single = Math.Sqrt((X - CenterX) ^ 2 + (Y - CenterY) ^ 2)
                Dim A As Single = Math.Atan2(Y - CenterY, X - CenterX) - ToRadians(Degrees + 90)

                Dim CenteredX As Integer = Math.Sin(A) * D
                Dim CenteredY As Integer = Math.Cos(A) * D

                For J As Integer = 0 To 1
                    For K As Integer = 0 To 1
                        NewPicture.SetPixel(MaxWidth + CenteredX + J, MaxWidth + CenteredY + K, BaseBitmap.GetPixel(X, Y))
                    Next K
                Next J
            Next Y
        Next X

        Return NewPicture
    End Function

    ''' <summary>
    ''' Copies the tight bounding box of all pixels that are not the key colour.
    ''' </summary>
    Private Function Crop(ByRef B As Bitmap) As Bitmap
        Dim Left As Integer = Integer.MaxValue
        Dim Top As Integer = Integer.MaxValue
        Dim Right As Integer = Integer.MinValue
        Dim Bottom As Integer = Integer.MinValue

        For X As Integer = 0 To B.Width - 1
            For Y As Integer = 0 To B.Height - 1
                If Not B.GetPixel(X, Y).Equals(Color.FromArgb(255, 0, 255)) Then
                    If X < Left Then Left = X
                    If X > Right Then Right = X
                    If Y < Top Then Top = Y
                    If Y > Bottom Then Bottom = Y
                End If
            Next Y
        Next X

        Dim NewBitmap As New Bitmap(Right - Left + 1, Bottom - Top + 1)

        For X As Integer = Left To Right
            For Y As Integer = Top To Bottom
                NewBitmap.SetPixel(X - Left, Y - Top, B.GetPixel(X, Y))
            Next Y
        Next X

        Return NewBitmap
    End Function

    ''' <summary>
    ''' Finds the bounding box of visible pixels and centres it on a square canvas, keeping the ship
    ''' centred at every rotation. For example, a span of 39 by 19 gives a 40×40 bitmap, with the
    ''' content shifted 10 rows down.
    ''' </summary>
    Private Function SquareCrop(ByRef B As Bitmap, Optional ByVal Size As Integer = 0) As Bitmap
        Dim Left As Integer = Integer.MaxValue
        Dim Top As Integer = Integer.MaxValue
        Dim Right As Integer = Integer.MinValue
        Dim Bottom As Integer = Integer.MinValue

        For X As Integer = 0 To B.Width - 1
            For Y As Integer = 0 To B.Height - 1
                If Not B.GetPixel(X, Y).Equals(Color.FromArgb(255, 0, 255)) Then
                    If X < Left Then Left = X
                    If X > Right Then Right = X
                    If Y < Top Then Top = Y
                    If Y > Bottom Then Bottom = Y
                End If
            Next Y
        Next X

        Dim Width As Integer = Right - Left
        Dim Height As Integer = Bottom - Top
        Dim NewBitmap As Bitmap
        If Size <= 0 Then
            Size = Math.Max(Width, Height)
            NewBitmap = New Bitmap(Size + 1, Size + 1)
        Else
            NewBitmap = New Bitmap(Size, Size)
        End If
        Dim NewGraphics As Graphics = Graphics.FromImage(NewBitmap)
        NewGraphics.Clear(Color.FromArgb(255, 0, 255))
        NewGraphics.Dispose()

        For X As Integer = Left To Right
            For Y As Integer = Top To Bottom
                NewBitmap.SetPixel(Math.Floor(Size / 2) - Math.Floor(Width / 2) + (X - Left), Math.Floor(Size / 2) - Math.Floor(Height / 2) + (Y - Top), B.GetPixel(X, Y))
            Next Y
        Next X

        Return NewBitmap
    End Function

    Public Sub GetPicture(ByVal Radians As Single, ByRef StoreBitmap As CStaticBitmap)
        ' Rounds Radians converted to degrees, divided by 8, to the nearest stored rotation.
        StoreBitmap = myBitmaps(ToDegrees(Radians) / DrawnAnglesDivision)
    End Sub

    Public Sub GetPictureDegrees(ByVal Degrees As Single, ByRef StoreBitmap As CStaticBitmap)
        StoreBitmap = myBitmaps(Degrees / DrawnAnglesDivision)
    End Sub
End Class
