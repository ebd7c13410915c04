Imports System
Imports System.Environment
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text.UnicodeEncoding
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Module MdlAllPurpose
    Enum PlaySoundFlags
        SndSync = &H0
        SndAsync = &H1
        SndNoDefault = &H2
        SndMemory = &H4
        SndLoop = &H8
        SndNoStop = &H10

        SndNoWait = &H2000
        SndAlias = &H10000
        SndAliasId = &H110000
        SndFilename = &H20000
        ''' <summary>
        ''' SndResource and SndAliasId carry extra bits, so combine them with Or rather than +.
        ''' </summary>
        SndResource = &H40004
        SndPurge = &H40
        SndApplication = &H80
    End Enum

    ''' <summary>
    ''' With a Declare, a ByVal String is marshalled as a writable ANSI buffer and copied back,
    ''' which is how lpRetunedString receives the value in GetFromINI.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, _
            ByVal lpRetunedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, ByVal lpString As String, ByVal lplFileName As String) As Integer

    Private Declare Function PlaySoundResource Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As Integer, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer

    Private Declare Function PlaySoundByteArray Lib "winmm.dll" Alias "PlaySoundA" (ByVal bytes As Byte(), ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer

    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer

    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Boolean

    ''' <summary>
    ''' One shared instance serves the whole program.
    ''' </summary>
    Public GlobalMutex As New CAlnerenMutex

    ''' <summary>
    ''' Members are resolved at run time, so both objects must expose left, top, width and height.
    ''' </summary>
    Function CheckOverlap(ByRef AObject As Object, ByVal BObject As Object) As Boolean
        Return _
            CheckOverlap(AObject.left, AObject.top, AObject.width, AObject.height, _
            BObject.left, BObject.top, BObject.width, BObject.height)
    End Function

    Function CheckOverlap(ByVal ALeft As Integer, ByVal ATop As Integer, ByVal AWidth As Integer, ByVal _
        AHeight As Integer, ByVal BLeft As Integer, ByVal BTop As Integer, ByVal BWidth As Integer, ByVal _
        BHeight As Integer) As Boolean

        ' Comparisons are strict, so rectangles that only share an edge count as overlapping. For
        ' example, A at left 0 width 10 and B at left 10 on the same rows give True.
        If ATop > BTop + BHeight Or ATop + AHeight < BTop Or ALeft > BLeft + BWidth Or ALeft + AWidth < BLeft Then Return False Else Return True
    End Function

    Function GetFromINI(ByVal AppName As String, ByVal KeyName As String, ByVal FileName As String) As String
        Dim Count As Integer, Buffer As String = ""

        ' The API fills at most nSize characters including the terminating null, so values longer
        ' than 255 characters come back cut short.
        For Count = 0 To 255
            Buffer = Buffer & Chr(0)
        Next Count
        ' Length counts the characters copied, without the null. A missing key or file yields the
        ' empty default and Length 0.
        Dim Length As Integer = GetPrivateProfileString(AppName, KeyName, "", Buffer, Len(Buffer), FileName)
        GetFromINI = Left$(Buffer, Length)
    End Function

    Function App_Path() As String
        Return System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase
    End Function

    Function IntToString(ByVal Value As Integer) As String
        Return CStr(Value)
    End Function

    Sub Log(ByVal Data As String, ByVal FileName As String)
        Try
            FileOpen(1, FileName, OpenMode.Append, OpenAccess.Write)
            Print(1, Data)
            FileClose(1)
        Catch ex As IOException
            FileClose(1)

        End Try
    End Sub

    Function QuickDistance(ByVal FromX As Single, ByVal FromY As Single, ByVal ToX As Single, ByVal ToY As Single) As Single
        Dim DistanceY As Single, DistanceX As Single, SmallerD As Single

        DistanceX = Math.Abs(FromX - ToX)
        DistanceY = Math.Abs(FromY - ToY)

        If DistanceX < DistanceY Then SmallerD = DistanceX Else SmallerD = DistanceY

        ' Approximates the Euclidean length by subtracting 13/16 of the smaller axis from the sum.
        ' For (3, 4) this gives 7 - 2.4375 = 4.5625 against 5. A pure axis move such as (5, 0) is
        ' exact.
        Return DistanceX + DistanceY - (SmallerD / 2) - (SmallerD / 4) - (SmallerD / 16)
    End Function

    Function Quick3DDistance(ByVal FromX As Single, ByVal FromY As Single, ByVal FromZ As Single, ByVal ToX As Single, ByVal ToY As Single, ByVal ToZ As Single) As Single
        Dim DistanceY As Single, DistanceX As Single, DistanceZ As Single, SmallerD As Single

        DistanceX = Math.Abs(FromX - ToX)
        DistanceY = Math.Abs(FromY - ToY)
        DistanceZ = Math.Abs(FromZ - ToZ)

        If DistanceX < DistanceY Then SmallerD = DistanceX Else SmallerD = DistanceY
        If DistanceZ < SmallerD Then SmallerD = DistanceZ

        ' The same 13/16 correction is taken only from the smallest of the three axes. For (1, 1,
        ' 1) this gives 2.1875 against about 1.732.
        Return DistanceX + DistanceY + DistanceZ - (SmallerD / 2) - (SmallerD / 4) - (SmallerD / 16)
    End Function

    'Returns a REAL 3D distance between two objects. Note that QuickDistance is
    'faster and should be used by things such as AI unless a REALLY REALLY REALLY
    'accurate 3D distance is needed.
    Function Real3DDistance(ByRef FromX As Single, ByRef FromY As Single, ByRef FromZ As Single, ByRef ToX As Single, ByRef ToY As Single, ByRef ToZ As Single) As Single
        Dim DistanceY As Single, DistanceX As Single, DistanceZ As Single

        DistanceX = Math.Abs(FromX - ToX)
        DistanceY = Math.Abs(FromY - ToY)
        DistanceZ = Math.Abs(FromZ - ToZ)

        DistanceX *= DistanceX
        DistanceY *= DistanceY
        DistanceZ *= DistanceZ

        'Apply the Pythagorean Threorem.
        Return CSng(Math.Sqrt(DistanceX + DistanceY + DistanceZ))
    End Function

    'Returns a REAL 2D distance between two objects. Note that QuickDistance is
    'faster and more should be used for things such as AI as it does not normally
    'have to have a VERY accurate distance.
    Function Real2DDistance(ByVal FromX As Single, ByVal FromY As Single, ByVal ToX As Single, ByVal ToY As Single) As Single
        Return CSng(Math.Sqrt(Math.Pow(FromX - ToX, 2) + Math.Pow(FromY - ToY, 2)))
    End Function

    'Newtons method for finding roots, as a function for single variables, with
    'a specified amount of steps.
    'Therefore, the function RUNS FASTER than Math SquareRoot and is hence
    'considered a "quick" square root finder. However, the answer is not exact.
    'In most practical applications, the answer is short and very accurate, such
    'as for instance in games.
    Function QuickRoot(ByRef Value As Double, ByVal Steps As Integer) As Double
        Dim Guess As Double

        ' Starting from Value itself, 16 converges as 8.5, 5.19, 4.14, 4.002 after four steps.
        ' Zero returns zero, and Steps below 1 returns Value unchanged.
        Guess = Value

        For T As Integer = 1 To Steps
            'Shortcut to 0.
            If Guess = 0 Then Return Guess

            'Solve another iteration.
            Guess = 0.5 * (Guess + Value / Guess)
        Next T

        Return Guess
    End Function

    'Removes the quotes and single quotes surrounding strings.
    Function RemoveQuoted(ByVal Data As String) As String
        ' Double quotes are stripped before single quotes, so "'a'" becomes a. A single-quoted
        ' string holding double quotes keeps its inner double quotes.
        Data = AlnerenTrim(Data, """")
        Data = AlnerenTrim(Data, "'")
        Return Data
    End Function

    'Removes all of the specified character surrounding a string.
    Function AlnerenTrim(ByRef Data As String, ByRef CharacterToTrim As String) As String
        Dim Result As String

        Result = Data
        If Len(Result) = 0 Then Return ""

        ' Only a single-character CharacterToTrim can ever match, since one character is compared
        ' against it.
        Do While AlnerenLeft(Result, 1) = CharacterToTrim
            Result = AlnerenRight(Result, Len(Result) - 1)
        Loop

        ' This check is needed because AlnerenRight on an empty string asks Mid for start 0,
        ' which throws. That happens when the whole string was made of the trim character.
        If Len(Result) = 0 Then Return ""

        Do While AlnerenRight(Result, 1) = CharacterToTrim
            Result = AlnerenLeft(Result, Len(Result) - 1)
        Loop

        Return Result
    End Function

    'Returns the leftmost characters of a string.
    Function AlnerenLeft(ByRef Data As String, ByRef Length As Integer) As String
        Return Mid(Data, 1, Length)
    End Function

    'Returns the rightmost characters of a string.
    Function AlnerenRight(ByRef Data As String, ByRef Length As Integer) As String
        ' Length must not exceed Len(Data): a larger value makes the Mid start fall below 1 and
        ' throws, unlike StrRight, which clamps.
        Return Mid(Data, Len(Data) - Length + 1, Length)
    End Function

    'Returns the rightmost characters of a string.
    Function StrRight(ByRef Str As String, ByRef Length As Integer) As String
        Return Right(Str, Length)
    End Function

    'Returns the leftmost characters of a string.
    Function StrLeft(ByRef Str As String, ByRef Length As Integer) As String
        Return Left(Str, Length)
    End Function

    'Hashes a string using an average hashing function, then returns the result.
    Function HashString(ByVal Str As String) As Long
        Dim Position As Long, Hash As Long

        For Position = 1 To Str.Length
            ' Each character code is weighted by its 1-based position, so "ab" gives 1*97 + 2*98 =
            ' 293. An empty string gives 0, and different strings can share a value.
            Hash = Hash + (Position * Asc(Mid$(Str, Position, 1)))
        Next Position

        Return Hash
    End Function

    'Brightens a color, to create for instance two shades of the same color. The
    'percent can be larger than one, to brighten the color, or smaller than 1,
    'to darken it.
    Function BrightenColor(ByRef NotModifiedColor As Color, ByRef Percent As Single) As Color
        Dim Red As Integer, Blue As Integer, Green As Integer

        ' CInt rounds to even before clamping. R 200 at 1.5 gives 300 and is clamped to 255. Alpha
        ' of the result is always 255.
        Red = CInt(NotModifiedColor.R * Percent)
        Green = CInt(NotModifiedColor.G * Percent)
        Blue = CInt(NotModifiedColor.B * Percent)

        If Red < 0 Then Red = 0
        If Red > 255 Then Red = 255
        If Green < 0 Then Green = 0
        If Green > 255 Then Green = 255
        If Blue < 0 Then Blue = 0
        If Blue > 255 Then Blue = 255

        Return Color.FromArgb(Red, Green, Blue)
    End Function

    'Averages two colors, to create for instance a transparent color. Opaqueness
    'is not supported in a color and must be handled by the developer.
    Function AverageColors(ByRef Color1 As Color, ByRef Color2 As Color) As Color
        ' CInt widens the first channel so the byte sum cannot overflow. The halving rounds to
        ' even: 1 and 2 average to 2, and 2 and 3 also average to 2. Alpha of the result is always
        ' 255.
        Return Color.FromArgb(CInt((CInt(Color1.R) + Color2.R) / 2), CInt((CInt(Color1.G) + Color2.G) / 2), CInt((CInt(Color1.B) + Color2.B) / 2))
    End Function

    'Inverts a color by inverting it's red green and blue values. Note: for inverted
    'background matching against an actual graphic color, use the inverted background
    'for text only.
    Function Color_Invert(ByRef C As Color) As Color
        Return Color.FromArgb(255 - C.R, 255 - C.G, 255 - C.B)
    End Function

    'Finds the "distance" between two colors, none of which is an actual logical
    'distance.
    Function Color_Distance(ByRef C1 As Color, ByRef C2 As Color) As Double
        ' CInt on C1 makes the subtraction Integer, since a Byte difference below zero would
        ' overflow. The result ranges from 0 to about 441.7.
        Return Math.Sqrt(Math.Pow(CInt(C1.R) - C2.R, 2) + Math.Pow(CInt(C1.G) - C2.G, 2) + Math.Pow(CInt(C1.B) - C2.B, 2))
    End Function

    'Finds the difference between two colors, with more difference meaning a better
    'match for filtration. The larger the difference, the more different the colors
    'are to each other. DIFFERENCE IS AN AVERAGE OF THE COLORS.
    Function Color_Difference(ByRef C1 As Color, ByRef C2 As Color) As Integer
        ' The result is the sum of the per-channel gaps, from 0 to 765. Max minus Min keeps each
        ' Byte term non-negative.
        Return _
            CInt(Math.Max(C1.R, C2.R)) - Math.Min(C1.R, C2.R) + _
            (Math.Max(C1.G, C2.G) - Math.Min(C1.G, C2.G)) + _
            (Math.Max(C1.B, C2.B) - Math.Min(C1.B, C2.B))
    End Function

    'This function displays a number as a percent of another number,
    'and can be used for progress bars.
    Function DisplayPercentage(ByVal Value As Integer, ByVal OutOf As Integer) As Integer
        If OutOf = 0 Then Return 0
        ' This is floating division, then rounding to even: 1 of 3 gives 33 and 1 of 8 gives 12.
        ' Values above OutOf give more than 100.
        Return CInt(Value / OutOf * 100)
    End Function

    'This function restricts the bounds of a number, if it exceeds it's
    'boundaries, it is restricted to a maximum of either boundary. This
    'can for instance be used to force a number within a specific range.
    Function RestrictBounds(ByVal Value, ByVal Minimum, ByVal Maximum)
        ' Parameters are untyped, so comparisons are late-bound and the bound object itself is
        ' returned.
        If Value < Minimum Then Return Minimum
        If Value > Maximum Then Return Maximum
        Return Value
    End Function

    'Rounds a decimal.
    Function RoundDecimal(ByRef Number As Object, ByRef Places As Byte) As Decimal
        ' Math.Round on Decimal rounds to even, so 2.5 at 0 places gives 2. It throws for Places
        ' above 28.
        Return Math.Round(CDec(Number), Places)
    End Function

    'Converts degrees to radians.
    Function ToRadians(ByRef Degrees As Single) As Single
        Return Degrees * (Math.PI / 180)
    End Function

    'Converts radians to degrees.
    Function ToDegrees(ByRef Radians As Single) As Single
        Return Radians * (180 / Math.PI)
    End Function

    'Returns the data stamp.
    Function DateStamp(Optional ByVal Separator As Char = "/"c) As String
        ' The month comes first, and no part is zero-padded.
        Return Now.Month & Separator & Now.Day & Separator & Now.Year
    End Function

    'Returns the time stamp.
    Function TimeStamp(Optional ByVal Separator As Char = ":"c) As String
        ' Hours are not padded and use the 24-hour clock, while minutes and seconds are padded to
        ' two digits, as in 9:05:07.
        Return Now.Hour & Separator & IIf(Now.Minute.ToString.Length = 1, "0", "") & Now.Minute & Separator & IIf(Now.Second.ToString.Length = 1, "0", "") & Now.Second
    End Function

    'Converts a string into a byte array in order to conver it to a key. It
    'also readjusts the string such that it has a maximum of the number of bytes
    'specified by bytes.
    Private Function CryptoStringToByteArray(ByVal S As String, ByVal Bits As Integer) As Byte()
        Dim Byt As Integer, Bytes As Integer, TheBytes() As Byte

        ' Bits 128 gives 16 bytes. Longer strings are cut to that length and shorter ones are
        ' padded with spaces.
        Bytes = Bits / 8
        ReDim TheBytes(Bytes - 1)

        If S.Length > Bytes Then S = S.Substring(0, Bytes)

        While S.Length < Bytes
            S &= " "
        End While

        For Byt = 0 To UBound(TheBytes)
            TheBytes(Byt) = Asc(S(Byt))
        Next Byt

        Return TheBytes
    End Function

    'Prints a new RSA key pair using the console.
    Sub PrintRSAKey()
        Dim Pair As RSACryptoServiceProvider

        Pair = New RSACryptoServiceProvider
        Console.WriteLine("Public: " + Pair.ToXmlString(False))
        ' ToXmlString(True) includes the private parameters, so this line writes the full private
        ' key to the console.
        Console.WriteLine("Private: " + Pair.ToXmlString(True))
    End Sub

    'Plays a WAV at maximum volume.
    Sub PlayWAV(ByRef FileName As String, ByVal Looping As Boolean)
        ' SndLoop is only honoured together with SndAsync, and a looping sound keeps playing until
        ' another PlaySound call stops it. The flag bits are distinct, so + combines them like Or.
        PlaySound(FileName, 0, IIf(Looping, PlaySoundFlags.SndLoop + PlaySoundFlags.SndAsync, _
                  PlaySoundFlags.SndAsync))
    End Sub

    'Play a WAV from the windows resource editor. I.e. if it's resource ID 100,
    'this method can be used to play it.
    Sub PlayWAVFromWin32Resource(ByRef ResourceID As Integer, ByVal Looping As Boolean)
        Dim Instance As Integer

        ' SndResource makes the first argument a resource ID looked up in the module given by this
        ' handle, so this must be the module holding the WAV.
        Instance = Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0)).ToInt32()
        PlaySoundResource(ResourceID, Instance, _
         PlaySoundFlags.SndResource Or IIf(Looping, PlaySoundFlags.SndLoop + PlaySoundFlags.SndAsync, _
         PlaySoundFlags.SndAsync))
    End Sub

    'Returns the current cursor position on the screen.
    Function GetCursorPosition() As Point
        Return System.Windows.Forms.Cursor.Position
    End Function

    'Locks the drawing of another object.
    Sub LockDrawing(ByVal Obj As Object, ByVal Value As Boolean)
        ' Obj must expose Handle, SuspendLayout and ResumeLayout. LockWindowUpdate locks only one
        ' window at a time system-wide, and IntPtr.Zero releases it, so each lock must be followed
        ' by an unlock.
        If Value = True Then LockWindowUpdate(Obj.Handle) : Obj.SuspendLayout() Else LockWindowUpdate(IntPtr.Zero) : Obj.ResumeLayout()
    End Sub

    'Represents a mutex object for system functions.
    Class CAlnerenMutex
        '------ Private members.
        Private myLocked As Integer

        'Constructor.
        Public Sub New()
            myLocked = False
        End Sub

        'Waits for the mutex to become unlocked.
        Public Sub Wait()
            ' This spins, yielding no time, until the count returns to zero. A count driven below
            ' zero by extra Unlock calls also counts as locked.
            While myLocked
            End While
        End Sub

        'Locks the mutex.
        Public Sub Lock()
            ' Lock does not wait. Nested calls raise the count, and each one needs its own Unlock.
            Interlocked.Increment(myLocked)
        End Sub

        'Waits for the mutex to become unlocked and
        'then locks the mutex.
        Public Sub WaitLock()
            ' The count goes from zero to one in one step, so only one waiting thread takes it.
            Do
                Wait()
            Loop Until Interlocked.CompareExchange(myLocked, 1, 0) = 0
        End Sub

        'Unlocks the mutex.
        Public Sub Unlock()
            Interlocked.Decrement(myLocked)
        End Sub
    End Class

    'Represents a sound managing class. This class allows you to play many wav
    'sounds simultaneously without interfering with each other. However, the class
    'is NOT flexible, it uses a predefined load of sound buffers.
    Class CSoundManager
        '------ Private members class.
        Private Class CBuffer
            '------ Private members.
            Private myBytes(300000) As Byte, mySize As Integer, myEndTime As Date

            'Constructor.
            Public Sub New()
                mySize = 0 : myEndTime = Date.MinValue
            End Sub

            'Returns whether the buffer is available.
            Public Function Available() As Boolean
                '------ Do we have any time left?
                Return (Now > myEndTime)
            End Function

            'Loads a WAV stream.
            Public Sub ReadStream(ByRef IOStream As Stream)
                '------ How big is the stream?
                mySize = CInt(IOStream.Length)
                If mySize > myBytes.Length Then ReDim myBytes(mySize - 1)

                '------ Read the stream.
                IOStream.Read(myBytes, 0, mySize)
            End Sub

            'Plays the WAV retrieved from a stream. Does not extend the duration
            'further than the end time of the current sound.
            Public Sub Play(ByVal Flags As Integer)
                Dim Time As Single

                ' Play time is estimated at 10,000 bytes per second, so 50,000 bytes give 5
                ' seconds. The buffer is not handed out again until then, since SndMemory plays
                ' straight from myBytes.
                Time = CSng(mySize / 10000)

                myEndTime = Now.AddSeconds(Time)
                PlaySoundByteArray(myBytes, 0, PlaySoundFlags.SndMemory Or Flags)
            End Sub
        End Class

        '------ Private members.
        Private myBuffers() As CBuffer

        'Constructor.
        Public Sub New(ByVal Buffers As Integer)
            ' Buffers of 0 leaves an empty array, so every PlayWAVFromResource call returns False.
            ReDim myBuffers(Buffers - 1)
            For Read As Integer = 0 To UBound(myBuffers)
                myBuffers(Read) = New CBuffer
            Next Read
        End Sub

        'Plays a WAV from disk.
        Public Sub PlayWAV(ByVal FileName As String, ByVal Looping As Boolean)
            '------ Just call the global WAV player.
            MdlAllPurpose.PlayWAV(FileName, Looping)
        End Sub

        'Plays a WAV from the Windows resource editor.
        Public Sub PlayWAVFromWin32Resource(ByRef ResourceID As Integer, ByVal Looping As Boolean)
            '------ Just call the global WAV player.
            MdlAllPurpose.PlayWAVFromWin32Resource(ResourceID, Looping)
        End Sub

        'Plays the WAV retrieved from a stream. Includes all flags.
        Public Function PlayWAVFromResource(ByRef IOStream As Stream, ByVal Flags As Integer) As Boolean
            Dim Read As Integer

            ' The first buffer whose estimated end time has passed is reused. When all are busy
            ' the sound is dropped and False is returned.
            For Read = 0 To UBound(myBuffers)
                If myBuffers(Read).Available Then
                    '------ Read this one in..
                    myBuffers(Read).ReadStream(IOStream)

                    '------ Play it back.
                    myBuffers(Read).Play(Flags)

                    Return True
                End If
            Next Read

            Return False
        End Function

        'Plays the WAV retrieved from a stream. Supports looping, if the WAV is
        'played asynchronously.
        Public Function PlayWAVFromResource(ByRef IOStream As Stream, ByVal Looping As Boolean) As Boolean
            ' SndAsync is always set, and SndLoop is added only when Looping is True.
            Return PlayWAVFromResource(IOStream, IIf(Looping, PlaySoundFlags.SndLoop, 0) Or PlaySoundFlags.SndAsync)
        End Function

        'Plays a WAV from a resource.
        Public Function PlayWAVFromResource(ByRef ResourceManager As CResourceManager, ByRef ResourceName As String, ByVal Looping As Boolean) As Boolean
            '------ Same function, just a new one.
            Return PlayWAVFromResource(ResourceManager.GetStream(ResourceName), Looping)
        End Function

        'Plays a WAV from a resource. Includes all flags.
        Public Function PlayWAVFromResource(ByRef ResourceManager As CResourceManager, ByRef ResourceName As String, ByVal Flags As Integer) As Boolean
            '------ Same function, just a new one.
            Return PlayWAVFromResource(ResourceManager.GetStream(ResourceName), Flags)
        End Function
    End Class

    'Represents a resource manager object.
    Class CResourceManager
        '------ Private members.
        Private myAssembly As System.Reflection.Assembly, myProjectName As String

        'Constructor.
        Public Sub New(ByVal ProjectName As String)
            '------ Retrieve the assembly.
            myAssembly = System.Reflection.Assembly.GetExecutingAssembly()

            '------ Save the project name.
            myProjectName = ProjectName
        End Sub

        'Retrieves a stream from a specified resource.
        Public Function GetStream(ByRef Name As String) As Stream
            ' Resource names take the form ProjectName.Name, so project "Game" and name "Shot.wav"
            ' look up "Game.Shot.wav". A name that is not found makes GetManifestResourceStream
            ' return Nothing.
            Return myAssembly.GetManifestResourceStream(myProjectName + "." + Name)
        End Function

        'Retrieves a bitmap from a resource.
        Public Function GetImage(ByRef Name As String) As Bitmap
            ' GDI+ needs the source stream to stay open for the life of the Bitmap built from it.
            Return New Bitmap(GetStream(Name))
        End Function
    End Class

    'Represents a bresenham line.
    Class CBresenham
        '------ Private members.
        Private myToX As Integer, myToY As Integer

        'Constructor.
        Public Sub New(ByVal FromX As Integer, ByVal FromY As Integer, ByVal ToX As Integer, ByVal ToY As Integer)
            Dim XDelta As Integer, YDelta As Integer

            '------ Save this.
            myToX = ToX : myToY = ToY

            '------ Set the deltas.
            XDelta = Math.Abs(FromX - ToX)
            YDelta = Math.Abs(FromY - ToY)

            '------ Set the coordinates.
            X = FromX
            Y = FromY

            '------ Set the averages.
            If ToX >= FromX Then XInc1 = 1 : XInc2 = 1 Else XInc1 = -1 : XInc2 = -1
            If ToY >= FromY Then YInc1 = 1 : YInc2 = 1 Else YInc1 = -1 : YInc2 = -1

            '------ Handle the average line.
            If XDelta >= YDelta Then
                '------ Average line is along the X-Axis.
                XInc1 = 0
                YInc2 = 0

                'Set all the variables.
                Den = XDelta
                ' XDelta 5 gives 2.5, stored as 2 by rounding to even. For (0,0) to (5,2), Tick
                ' visits (0,0), (1,0), (2,1), (3,1), (4,2), (5,2).
                Num = XDelta / 2
                NumAdd = YDelta
                NumPixels = XDelta
            Else
                '------ Average line is along the Y-Axis.
                XInc2 = 0
                YInc1 = 0

                '------ Set all the variables.
                Den = YDelta
                Num = CInt(YDelta / 2)
                NumAdd = XDelta
                NumPixels = YDelta
            End If

            HitTarget = False
        End Sub

        'Ticks the Bresenham line. The first parameter represents the X coordinate
        'change, the second one represents the Y coordinate change.
        Public Function Tick(ByRef StoreX As Integer, ByRef StoreY As Integer) As Boolean
            StoreX = X
            StoreY = Y
            Return Tick()
        End Function

        'Ticks the Bresenham line.
        Public Function Tick() As Boolean
            '------ Have we hit the target?
            If Not HitTarget AndAlso X = myToX And Y = myToY Then HitTarget = True

            ' The result is fixed before advancing, so the call that hands out the endpoint
            ' already returns False. Later calls keep moving past the endpoint and keep returning
            ' False.
            Tick = Not HitTarget

            '------ Advance the coordinates.
            Num += NumAdd
            If Num >= Den Then
                Num -= Den
                X += XInc1
                Y += YInc1
            End If

            X += XInc2
            Y += YInc2
        End Function

        '------ Private members.
        Private Num As Integer, Den As Integer, NumAdd As Integer, NumPixels As Integer, _
            X As Integer, Y As Integer, CurPixel As Integer, XInc1 As Integer, XInc2 As Integer, _
            YInc1 As Integer, YInc2 As Integer, HitTarget As Boolean
    End Class

    'Represents a debug timer.
    '------ Note: This class is obsolete.
    Class CDebugTimer
        '------ Public members.
        Public Begin As Integer

        'Constructor.
        Public Sub New()

        End Sub

        'Starts the timer.
        Public Sub Start()
            Begin = System.Environment.TickCount()
        End Sub

        'Displays the time used.
        Public Sub DisplayTime(Optional ByRef Caption As String = "Debug Timer")
            ' TickCount is in milliseconds, so the printed figure is elapsed milliseconds.
            Console.WriteLine(Caption & ": " & (System.Environment.TickCount() - Begin))
        End Sub
    End Class

    'Represents a game timer object.
    '------ Note: This class is obsolete.
    Class CAlnerenGameTimer
        '------ Private members.
        Private myTick As Long, myLastTick As Integer, myLastDifference As Integer
        Private myGameSpeed As Single = 1.0!

        'Constructor.
        Public Sub New()
            myTick = System.Environment.TickCount
            myLastTick = myTick
        End Sub

        'Sets the current game speed, in percent.
        Public Sub SetGameSpeed(ByVal Value As Single)
            ' Speed is clamped to 0 through 2, where 1 leaves elapsed time unscaled.
            If Value < 0.0! Then Value = 0.0!
            If Value > 2.0! Then Value = 2.0!

            myGameSpeed = Value
        End Sub

        'Increases the current game speed.
        Public Sub Increase()
            SetGameSpeed(myGameSpeed + 0.1)
        End Sub

        'Decreases the current game speed.
        Public Sub Decrease()
            SetGameSpeed(myGameSpeed - 0.1)
        End Sub

        'Retrieves the current game speed.
        Public Function GetGameSpeed() As Single
            Return myGameSpeed
        End Function

        'Returns the last difference in time.
        Public Function GetLastDifference() As Integer
            ' This value is refreshed only when GetTick advances the tick.
            Return myLastDifference
        End Function

        'Returns the game speed adjusted tick.
        Public Function GetTick() As Integer
            '------ Compensate for speed = 0
            If myGameSpeed = 0 Then Return myTick

            '------ How much time has past?
            If System.Environment.TickCount - myLastTick >= 5 Then
                '------ Game speed adjusted difference.
                myLastDifference = CInt((System.Environment.TickCount - myLastTick) * myGameSpeed)

                '------ Advance the counter.
                myTick += myLastDifference
                myLastTick = System.Environment.TickCount
            End If

            ' Calls within 5 ms of the last update return the same tick. Each update adds real
            ' elapsed time times speed, so 20 ms at 1.5 adds 30.
            Return myTick
        End Function
    End Class

    'Represents a protected string.
    '------ Note: This class is obsolete.
    Class ProtectedString
        '------ Private members.
        Private myBaseString As String, myChecksum(2) As Long

        'Sets the data.
        Public Sub SetData(ByRef Data As String)
            myBaseString = Data
        End Sub
    End Class

    'Represents a protected integer.
    '------ Note: This class is obsolete.
    Class CProtectedInteger
        '------ Private members.
        Private myBaseInteger As Integer, myCheck(2) As Long, myStringCheck As String

        'Constructor.
        Public Sub New()
            SetData(0)
        End Sub

        'Constructor.
        Public Sub New(ByRef Value As Integer)
            SetData(Value)
        End Sub

        'Sets the data.
        Public Sub SetData(ByRef Data As Integer)
            myBaseInteger = Data
            ' For 100, the checks hold 128, 101 and 100. Int floors, so negative products round
            ' down.
            myCheck(0) = Int(myBaseInteger * 1.287)
            myCheck(1) = myBaseInteger + 1
            myCheck(2) = myBaseInteger Mod 231
            myStringCheck = Int(myBaseInteger * 3.4)
        End Sub

        'Retrieves the data.
        Public Function GetData() As Integer
            Return myBaseInteger
        End Function

        'Returns whether the integer passed from corruption.
        Public Function Passed() As Boolean
            ' This holds only while every stored check still matches myBaseInteger, so all writes
            ' must go through SetData.
            If myCheck(0) <> Int(myBaseInteger * 1.287) Then Return False
            If myCheck(1) <> myBaseInteger + 1 Then Return False
            If myCheck(2) <> myBaseInteger Mod 231 Then Return False
            If myStringCheck <> Int(myBaseInteger * 3.4) Then Return False

            Return True
        End Function
    End Class

    'Represents a tooltip object. Note that you may not have something following
    'the tooltip, such as a fade animation or similar. However, some cool tooltip
    'stuff can be done using the FadeTimer event, the forms property of the tooltip
    'and playing around with the Width, Height, Top, Left, etc properties.
    Class CToolTip
        '------ Private members.
        Private myForm As System.Windows.Forms.Form, myLabel As System.Windows.Forms.Label, _
            myShowRegion As Rectangle, myShows As Integer
        Private myParentForm As Windows.Forms.Form
        Private WithEvents myFadeTimer As Windows.Forms.Timer

        'Creates the tooltip.
        Private Sub Create()
            '------ Set all the events for the fade timer.
            AddHandler myFadeTimer.Tick, AddressOf FadeTimer_Tick

            '------ Set the interval for the fade timer.
            myFadeTimer.Interval = 500

            '------ Disable the fade timer.
            myFadeTimer.Stop()

            '------ Create the tooltip's form.
            myForm = New System.Windows.Forms.Form
            With myForm
                '------ General settings.
                .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                ' TopMost keeps the tooltip above the game window, and ShowInTaskbar False keeps
                ' it out of the taskbar.
                .TopMost = True
                .ShowInTaskbar = False

                '------ Add the events.
                AddHandler myForm.MouseMove, AddressOf Form_MouseMove
            End With

            '------ Create the tooltip's label.
            myLabel = New System.Windows.Forms.Label
            With myLabel
                .Left = 0
                .Top = 0
                .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                .BackColor = SystemColors.Info
                .ForeColor = SystemColors.InfoText
            End With

            '------ Add the label to the form.
            myForm.Controls.Add(myLabel)
        End Sub

        'Sets the text of the tooltip.
        Public Sub SetText(ByRef Text As String)
            Dim Height As Integer, Width As Integer, HeightMultiplier As Integer, LineFeedAt As Integer = -1

            '------ Set the text.
            myLabel.Text = Text

            '------ What is the current height multiplier?
            Do
                '------ Count another line, increment the heigth multilpier.
                HeightMultiplier += 1
                ' This counts line-feed-separated lines, so "a" + Lf + "b" gives 2.
                LineFeedAt = myLabel.Text.IndexOf(ControlChars.Lf, LineFeedAt + 1)
            Loop While LineFeedAt >= 0

            '------ Set the auto-size mode to true.
            myLabel.AutoSize = True

            '------ Save the height.
            Width = myLabel.Width
            ' Size is read while AutoSize is on. AutoSize is then turned off so the explicit size
            ' set below is kept.
            Height = myLabel.Height

            '------ Set the auto-size mode to false.
            myLabel.AutoSize = False

            '------ Resize the text.
            Height *= HeightMultiplier
            myLabel.Width = Width
            myLabel.Height = Height

            '------ Resize the form.
            myForm.Width = myLabel.Width
            ' The form is sized exactly to the label, so the label's border is the tooltip's only
            ' border.
            myForm.Height = myLabel.Height

            '------ Refresh the form.
            myForm.Refresh()
        End Sub

        'Shows the tooltip in a region.
        Public Sub ShowInRegion(ByRef Region As Rectangle)
            ' The tooltip does not appear here. The next timer tick shows it if the cursor is
            ' inside the region. Moving to a different region hides the current tooltip.
            Dim OldRegion As Rectangle = myShowRegion

            '------ Set the show region to the new region.
            myShowRegion = Region

            '------ Activate the timer.
            myFadeTimer.Start()

            '------ Are the two regions equal?
            If Not OldRegion.Equals(myShowRegion) Then
                '------ No, we need to close the current form.
                Hide()
            End If
        End Sub

        'Shows the tooltip at the mouse.
        Private Sub ShowAtMouse()
            ' The tooltip is placed 16 pixels below the cursor.
            ShowAt(GetCursorPosition().X, GetCursorPosition.Y + 16)
        End Sub

        'Shows the tooltip at a specific place on the screen.
        Private Sub ShowAt(ByRef X As Integer, ByRef Y As Integer)
            '------ Set the hover position.
            myForm.Left = GetCursorPosition.X
            myForm.Top = GetCursorPosition.Y + 16

            '------ Save the current active form.
            myParentForm = Form.ActiveForm()

            '------ Show the form.
            myForm.Show()

            '------ Force focus on the other active form.
            If Not myParentForm Is Nothing Then myParentForm.Focus()

            '------ Activate the timer.
            myFadeTimer.Start()

            '------ Refresh the form.
            myForm.Refresh()
        End Sub

        'Timer events.
        Public Sub FadeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim MousePosition As Point

            '------ Where is the cursor position?
            MousePosition = GetCursorPosition()

            If myForm.Visible Then
                ' Region bounds are inclusive on all four sides, including Right and Bottom.
                If Not (MousePosition.X >= myShowRegion.Left And MousePosition.Y >= myShowRegion.Top And _
                    MousePosition.X <= myShowRegion.Right And MousePosition.Y <= myShowRegion.Bottom) Then
                    Hide()
                End If
            Else
                ' A region Left of -1 disables showing while the tooltip is hidden.
                If myShowRegion.Left <> -1 Then
                    If MousePosition.X >= myShowRegion.Left And MousePosition.Y >= myShowRegion.Top And _
                        MousePosition.X <= myShowRegion.Right And MousePosition.Y <= myShowRegion.Bottom Then
                        ' The tooltip shows only while the form saved at the last show is still
                        ' the active one.
                        If Form.ActiveForm Is myParentForm Then ShowAtMouse()
                    End If
                End If
            End If
        End Sub

        'Form events.
        Public Sub Form_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Any mouse move over the tooltip hides it, so it never stays under the cursor.
            Hide()
        End Sub

        'Hides the tooltip.
        Public Sub Hide()
            '------ Hide the tooltip's form.
            myForm.Hide()
        End Sub

    End Class

End Module
