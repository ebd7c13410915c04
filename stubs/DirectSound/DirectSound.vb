'****************************************************************
'* Stand-in for Managed DirectX's DirectSound (Microsoft.DirectX *
'* and Microsoft.DirectX.DirectSound), which drives Windows'     *
'* sound device. It reads the WAV files and keeps each buffer's  *
'* play state and timing; no sound comes out.                    *
'****************************************************************
Imports System.IO

Namespace Microsoft.DirectX
    Public Structure Vector3
        Public X, Y, Z As Single
    End Structure
End Namespace

Namespace Microsoft.DirectX.DirectSound
    Public Enum CooperativeLevel
        Priority = 2
    End Enum

    Public Enum BufferPlayFlags
        [Default] = 0
    End Enum

    Public Class Device
        Public Sub SetCooperativeLevel(ByVal Owner As IntPtr, ByVal Level As CooperativeLevel)
        End Sub
    End Class

    Public Class BufferDescription
        Public Control3D As Boolean
        Public PrimaryBuffer As Boolean
    End Class

    Public Class BufferStatus
        Public Playing As Boolean
    End Class

    Public Class Buffer
        Implements IDisposable

        Private myDataBytes As Long
        Private myBytesPerSecond As Long
        Private myPosition As Long
        Private myStarted As Date
        Private myPlaying As Boolean
        Public Volume As Integer

        ''' <summary>
        ''' A primary buffer stands for the device's output and has no file.
        ''' </summary>
        Public Sub New(ByVal Description As BufferDescription, ByVal Device As Device)
        End Sub

        ''' <summary>
        ''' Reads the RIFF/WAVE file's format and data chunks; anything else throws.
        ''' </summary>
        Public Sub New(ByVal FileName As String, ByVal Description As BufferDescription, ByVal Device As Device)
            Using R As New BinaryReader(File.OpenRead(FileName))
                If R.BaseStream.Length < 12 OrElse New String(R.ReadChars(4)) <> "RIFF" Then Throw New InvalidDataException(FileName & " is not a RIFF file.")
                R.ReadInt32()
                If New String(R.ReadChars(4)) <> "WAVE" Then Throw New InvalidDataException(FileName & " is not a WAVE file.")
                myDataBytes = -1
                Do While R.BaseStream.Position + 8 <= R.BaseStream.Length
                    Dim Id As String = New String(R.ReadChars(4))
                    Dim Size As Integer = R.ReadInt32()
                    Dim NextChunk As Long = R.BaseStream.Position + Size + (Size And 1)
                    If Id = "fmt " Then
                        R.ReadInt32()
                        myBytesPerSecond = R.ReadInt32()
                    ElseIf Id = "data" Then
                        myDataBytes = Size
                    End If
                    R.BaseStream.Position = NextChunk
                Loop
                If myBytesPerSecond <= 0 OrElse myDataBytes < 0 Then Throw New InvalidDataException(FileName & " has no format or data chunk.")
            End Using
        End Sub

        Protected Sub New(ByVal Source As Buffer)
            myDataBytes = Source.myDataBytes
            myBytesPerSecond = Source.myBytesPerSecond
            Volume = Source.Volume
        End Sub

        ''' <summary>
        ''' Position here comes from the wall clock, bytes per second times the seconds since Play,
        ''' capped at the data size. DirectSound instead reports where the device really is in the
        ''' buffer it mixes.
        ''' </summary>
        Private Function CurrentPosition() As Long
            If Not myPlaying Then Return myPosition
            Return Math.Min(myDataBytes, myPosition + CLng((Date.Now - myStarted).TotalSeconds * myBytesPerSecond))
        End Function

        Public Function Clone(ByVal Device As Device) As Buffer
            Return New Buffer(Me)
        End Function

        ''' <summary>
        ''' Priority and Flags are ignored, so a buffer here always plays once to its end. In
        ''' DirectSound the flags can make a buffer loop.
        ''' </summary>
        Public Sub Play(ByVal Priority As Integer, ByVal Flags As BufferPlayFlags)
            myPosition = CurrentPosition()
            myStarted = Date.Now
            myPlaying = True
        End Sub

        Public Sub [Stop]()
            myPosition = CurrentPosition()
            myPlaying = False
        End Sub

        Public Sub SetCurrentPosition(ByVal Position As Integer)
            myPosition = Position
            myStarted = Date.Now
        End Sub

        Public ReadOnly Property Status() As BufferStatus
            Get
                Dim S As New BufferStatus
                S.Playing = myPlaying AndAlso CurrentPosition() < myDataBytes
                Return S
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            myPlaying = False
        End Sub
    End Class

    Public Class SecondaryBuffer
        Inherits Buffer

        Public Sub New(ByVal FileName As String, ByVal Device As Device)
            MyBase.New(FileName, New BufferDescription, Device)
        End Sub
    End Class

    Public Class Buffer3D
        Implements IDisposable
        Public Position As Vector3

        ''' <summary>
        ''' Takes nothing from Buffer, and Position is only stored. DirectSound places the sound in
        ''' space from these.
        ''' </summary>
        Public Sub New(ByVal Buffer As Buffer)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Listener3D
        Public Position As Vector3
        Public RolloffFactor As Single

        Public Sub New(ByVal Buffer As Buffer)
        End Sub
    End Class
End Namespace
