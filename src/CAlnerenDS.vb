'****************************************************************
'* WARNING: A mess of ugly code ahead                           *
'* Managed DirectSound wrapper                                  *
'****************************************************************
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound

''' <summary>
''' Owns the DirectSound device, an optional 3D listener, a library of loaded sounds and a fixed
''' pool of playback channels. Sounds are looked up in the library and then copied into a channel,
''' so one sound can have several instances playing at once.
''' </summary>
Public Class CAlnerenDS
    ''' <summary>
    ''' Wraps up to two DirectSound buffers for one file. A plain SecondaryBuffer serves non-3D
    ''' playback, and a Control3D Buffer with its Buffer3D serves 3D playback. Play, Pause and
    ''' StopPlaying act on whichever of the two exists.
    ''' </summary>
    Public Class CSound
        ''' <summary>
        ''' Parent wrapper. Its device creates every buffer here, and PlayAtListener reads its
        ''' listener position.
        ''' </summary>
        Dim myAlnerenDS As CAlnerenDS

        Dim mySecondaryBuffer As SecondaryBuffer
        Dim myBuffer As Buffer
        Dim my3DBuffer As Buffer3D

        Dim myPath As String
        Dim myFile As String

        ''' <summary>
        ''' Selects between the 3D buffer pair and the secondary buffer in Continue, Clone, Pause
        ''' and StopPlaying. Only FromFile and CloneSound set it.
        ''' </summary>
        Dim my3D As Boolean = False

        Public Sub New(ByRef AlnerenDS As CAlnerenDS)
            myAlnerenDS = AlnerenDS
        End Sub

        ''' <summary>
        ''' Releases all three buffers and sets them to Nothing, so a reused channel object does not
        ''' keep the previous sound's buffers. CloneSound calls it before making new ones.
        ''' </summary>
        Private Sub DisposeBuffers()
            If myBuffer IsNot Nothing Then myBuffer.Dispose()
            myBuffer = Nothing

            If my3DBuffer IsNot Nothing Then my3DBuffer.Dispose()
            my3DBuffer = Nothing

            If mySecondaryBuffer IsNot Nothing Then mySecondaryBuffer.Dispose()
            mySecondaryBuffer = Nothing
        End Sub

        Public Function Get3D() As Boolean
            Return my3D
        End Function

        ''' <summary>
        ''' Stores the full path for GetSound and LoadSecondaryBuffer, and the bare name for
        ''' GetSoundByFile and the partial-name search. The secondary buffer is loaded before the 3D
        ''' setup, so a 3D sound can hold both kinds of buffer at once.
        ''' </summary>
        Public Sub FromFile(ByRef Path As String, ByVal LoadSecondary As Boolean, ByVal Sound3D As Boolean)
            myPath = Path

            Dim i As Integer
            ' Scans back to the last "\" or "/" so myFile is the bare name, e.g. "Sounds\boom.wav"
            ' gives "boom.wav". Without either, myFile is left unset.
            For i = Path.Length To 1 Step -1
                If Mid(Path, i, 1) = "\" Or Mid(Path, i, 1) = "/" Then
                    myFile = Right(Path, Path.Length - i)
                    Exit For
                End If
            Next i

            If LoadSecondary Then LoadSecondaryBuffer()

            my3D = Sound3D
            If my3D Then
                Dim BufferDesc As New BufferDescription

                ' Control3D must be on the description before the Buffer is created, because a
                ' Buffer3D can only be attached to a buffer made with that flag.
                BufferDesc.Control3D = True

                myBuffer = New Buffer(Path, BufferDesc, myAlnerenDS.GetDevice)
                my3DBuffer = New Buffer3D(myBuffer)
            Else
                ' A non-3D sound plays only through the secondary buffer. That buffer is loaded
                ' above or, on first play, by PlayNo3D.
                myBuffer = Nothing
                my3DBuffer = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Reads the file again from myPath, so FromFile must have run first.
        ''' </summary>
        Public Sub LoadSecondaryBuffer()
            mySecondaryBuffer = New SecondaryBuffer(myPath, myAlnerenDS.GetDevice)
        End Sub

        ''' <summary>
        ''' Builds a new CSound with the same path, name and mode. A 3D sound gets a duplicate of
        ''' its Buffer from the device and keeps the source's 3D position. The secondary buffer is
        ''' not copied; PlayNo3D loads it if the copy ever plays in non-3D mode.
        ''' </summary>
        Public Function Clone() As CSound
            Dim Copy As New CSound(myAlnerenDS)
            Copy.my3D = my3D
            Copy.myPath = myPath
            Copy.myFile = myFile

            If my3D Then
                Copy.myBuffer = myBuffer.Clone(myAlnerenDS.GetDevice)
                Copy.my3DBuffer = New Buffer3D(Copy.myBuffer)
                Copy.SetPosition(my3DBuffer.Position)
            End If

            Return Copy
        End Function

        ''' <summary>
        ''' Turns this existing object into a copy of Another in place, which lets ChannelSound
        ''' reuse a channel slot without making a new CSound. The old buffers are disposed first.
        ''' </summary>
        Public Sub CloneSound(ByRef Another As CSound)
            DisposeBuffers()
            my3D = Another.my3D
            myPath = Another.myPath
            myFile = Another.myFile

            If my3D Then
                myBuffer = Another.myBuffer.Clone(myAlnerenDS.GetDevice)
                Me.my3DBuffer = New Buffer3D(myBuffer)
                Me.SetPosition(my3DBuffer.Position)
            End If
        End Sub

        Public Function GetPath() As String
            Return myPath
        End Function

        Public Function GetFile() As String
            Return myFile
        End Function

        ''' <summary>
        ''' Sets the absolute level on the 3D buffer in hundredths of a decibel, where 0 is full
        ''' volume and -10000 is the floor.
        ''' </summary>
        Public Sub SetVolume(ByVal Value As Integer)
            myBuffer.Volume = Value
        End Sub

        Public Function GetVolume() As Integer
            Return myBuffer.Volume
        End Function

        ''' <summary>
        ''' Scales the current volume, which DirectSound keeps in hundredths of a decibel from
        ''' -10000 to 0, by adding 2000 * Log10 of the factor; one half lowers it by about 6 dB.
        ''' </summary>
        Public Sub SetVolume(ByVal Percentage As Single)
            myBuffer.Volume = Math.Min(0, Math.Max(-10000, myBuffer.Volume + 2000 * Math.Log10(Percentage)))
        End Sub

        ''' <summary>
        ''' Restarts from the beginning: StopPlaying rewinds the existing buffers to offset 0, then
        ''' Continue plays from there.
        ''' </summary>
        Public Sub Play()
            StopPlaying()
            [Continue]()
        End Sub

        Public Sub Play(ByVal Position As Vector3)
            SetPosition(Position)
            Play()
        End Sub

        ''' <summary>
        ''' Puts the 3D sound exactly on the listener's own position, so it is heard at zero
        ''' distance.
        ''' </summary>
        Public Sub PlayAtListener()
            SetPosition(myAlnerenDS.GetListenerPosition)
            Play()
        End Sub

        ''' <summary>
        ''' Loads the secondary buffer on first use, so a sound added without LoadSecondary can
        ''' still play, reading the file at that moment.
        ''' </summary>
        Public Sub PlayNo3D()
            If mySecondaryBuffer Is Nothing Then LoadSecondaryBuffer()
            mySecondaryBuffer.Play(0, BufferPlayFlags.Default)
        End Sub

        ''' <summary>
        ''' Does not rewind, so after Pause it carries on from where playback stopped.
        ''' </summary>
        Public Sub [Continue]()
            If my3D Then
                myBuffer.Play(0, BufferPlayFlags.Default)
            Else
                PlayNo3D()
            End If
        End Sub

        ''' <summary>
        ''' Stops without rewinding, unlike StopPlaying, so Continue resumes from the same point.
        ''' </summary>
        Public Sub Pause()
            If mySecondaryBuffer IsNot Nothing Then mySecondaryBuffer.Stop()
            If my3D Then myBuffer.Stop()
        End Sub

        Public Sub StopPlaying()
            If mySecondaryBuffer IsNot Nothing Then
                mySecondaryBuffer.Stop()
                mySecondaryBuffer.SetCurrentPosition(0)
            End If
            If my3D Then
                myBuffer.Stop()
                myBuffer.SetCurrentPosition(0)
            End If
        End Sub

        Public Sub SetPosition(ByVal Position As Vector3)
            my3DBuffer.Position = Position
        End Sub

        ''' <summary>
        ''' Reports stopped only when neither buffer is playing; a buffer that does not exist counts
        ''' as stopped. ChannelSound relies on this to find reusable channels.
        ''' </summary>
        Public Function Stopped() As Boolean
            Dim SecondaryStopped As Boolean = True
            Stopped = True

            If my3D Then
                Stopped = Not myBuffer.Status.Playing
            End If
            If mySecondaryBuffer IsNot Nothing Then
                SecondaryStopped = Not mySecondaryBuffer.Status.Playing
            End If

            Return Stopped And SecondaryStopped
        End Function
    End Class

    Dim myDevice As Device
    ''' <summary>
    ''' Sound library, a VB Collection indexed from 1 and searched linearly by path or file name.
    ''' </summary>
    Dim mySounds As New Collection

    ''' <summary>
    ''' Primary buffer created only to obtain the Listener3D. Both stay Nothing when the wrapper is
    ''' built without 3D.
    ''' </summary>
    Dim myListenerBuffer As Buffer
    Dim myListener As Listener3D

    ''' <summary>
    ''' Channel pool with 16 slots by default. Each slot holds its own CSound copy, which is reused
    ''' for later sounds.
    ''' </summary>
    Dim myChannels(15) As CSound
    ''' <summary>
    ''' Index of the last slot taken by force when every channel was busy; it advances round-robin.
    ''' </summary>
    Dim myLastChannel As Integer

#Region ".:. Public Subs .:."
    ''' <summary>
    ''' Binds the device to the form's window at Priority level. With 3D on, the listener is
    ''' attached to a primary buffer created with Control3D.
    ''' </summary>
    Public Sub New(ByRef Form As System.Windows.Forms.Form, ByVal Sound3D As Boolean)
        myDevice = New Device()
        myDevice.SetCooperativeLevel(Form.Handle, CooperativeLevel.Priority)

        If Sound3D Then
            Dim BufferDesc As New BufferDescription
            BufferDesc.PrimaryBuffer = True
            BufferDesc.Control3D = True

            myListenerBuffer = New Buffer(BufferDesc, myDevice)
            myListener = New Listener3D(myListenerBuffer)
        End If
    End Sub

    Public Function GetDevice() As Device
        Return myDevice
    End Function

    Public Sub SetListenerPosition(ByVal Position As Vector3)
        myListener.Position = Position
    End Sub

    Public Function GetListenerPosition() As Vector3
        Return myListener.Position
    End Function

    Public Sub SetRollOffFactor(ByVal Value As Single)
        myListener.RolloffFactor = Value
    End Sub

    ''' <summary>
    ''' Resizes the pool to Count slots, for example 8 gives indices 0 to 7. ReDim without Preserve
    ''' empties every slot, so all earlier channel copies are dropped.
    ''' </summary>
    Public Sub SetChannels(ByVal Count As Integer)
        ReDim myChannels(Count - 1)
    End Sub

    ''' <summary>
    ''' Picks a channel in three steps. The first empty slot gets a fresh Clone. Otherwise the first
    ''' slot whose sound has stopped is overwritten by CloneSound. If all are busy, the slot after
    ''' myLastChannel is stopped and overwritten, wrapping to 0; for example, with 16 busy slots and
    ''' myLastChannel at 15, slot 0 is taken. Callers must play the returned copy, not the library
    ''' sound.
    ''' </summary>
    Public Function ChannelSound(ByRef Sound As CSound) As CSound
        Dim i As Integer
        For i = 0 To UBound(myChannels)
            If myChannels(i) Is Nothing Then
                myChannels(i) = Sound.Clone
                Return myChannels(i)
            Else
                If myChannels(i).Stopped Then
                    myChannels(i).CloneSound(Sound)
                    Return myChannels(i)
                End If
            End If
        Next i

        myLastChannel += 1
        If myLastChannel > UBound(myChannels) Then myLastChannel = 0
        myChannels(myLastChannel).StopPlaying()
        myChannels(myLastChannel).CloneSound(Sound)

        Return myChannels(myLastChannel)
    End Function

    Public Function ChannelSoundByPartOfFile(ByRef File As String, Optional ByRef Random As Boolean = False) As CSound
        Return ChannelSound(GetSoundByPartOfFile(File, Random))
    End Function

    Public Sub AddSound(ByRef Sound As CSound)
        mySounds.Add(Sound)
    End Sub

    Public Sub AddSound(ByRef Path As String, ByVal LoadSecondaryBuffer As Boolean, ByRef Sound3D As Boolean)
        Dim S As New CSound(Me)
        S.FromFile(Path, LoadSecondaryBuffer, Sound3D)
        AddSound(S)
    End Sub

    ''' <summary>
    ''' GetFiles returns full paths matching a pattern such as "*.wav". Each match becomes one
    ''' library entry, and an empty result adds nothing.
    ''' </summary>
    Public Sub AddSounds(ByVal DirectoryPath As String, ByVal SearchPattern As String, ByVal LoadSecondaryBuffer As Boolean, ByVal Sound3D As Boolean)
        Dim Directory() As String = System.IO.Directory.GetFiles(DirectoryPath, SearchPattern)
        Dim i As Integer

        For i = 0 To UBound(Directory)
            AddSound(Directory(i), LoadSecondaryBuffer, Sound3D)
        Next
    End Sub

    ''' <summary>
    ''' Exact match on the full path as it was given to FromFile. The first match wins, and Nothing
    ''' means no match.
    ''' </summary>
    Public Function GetSound(ByRef Path As String) As CSound
        Dim i As Integer
        For i = 1 To mySounds.Count
            If mySounds.Item(i).GetPath = Path Then
                Return mySounds.Item(i)
            End If
        Next i

        Return Nothing
    End Function

    Public Function GetSoundByFile(ByRef File As String) As CSound
        Dim i As Integer
        For i = 1 To mySounds.Count
            If mySounds.Item(i).GetFile = File Then
                Return mySounds.Item(i)
            End If
        Next i

        Return Nothing
    End Function

    ''' <summary>
    ''' Without Random, returns the first sound whose file name contains File. With Random, it makes
    ''' up to ten draws per library entry and returns the first match; for example, 5 sounds allow
    ''' 50 draws. If none hits, it falls back to the ordered search.
    ''' </summary>
    Public Function GetSoundByPartOfFile(ByRef File As String, _
     Optional ByRef Random As Boolean = False) As CSound
        Dim i, rndLoop, rndItem As Integer

        If Random = False Then
            For i = 1 To mySounds.Count
                If InStr(mySounds.Item(i).GetFile, File) > 0 Then
                    Return mySounds.Item(i)
                End If
            Next i
            Return Nothing
        Else
            rndLoop = mySounds.Count * 10

            For i = 1 To rndLoop
                Randomize()
                ' Rnd is in [0, 1), so Int(Count * Rnd() + 1) lies in 1 to Count, matching the
                ' Collection's 1-based indices. For example, Count 4 and Rnd 0.9 give 4.
                rndItem = Int((mySounds.Count * Rnd()) + 1)
                If InStr(mySounds.Item(rndItem).GetFile, File) > 0 Then
                    Return mySounds.Item(rndItem)
                End If
            Next i
            Return GetSoundByPartOfFile(File, False)
        End If
    End Function

#End Region
End Class
