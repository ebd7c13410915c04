Option Strict Off
Option Explicit On

Public Class CMCIPlayer

    ''' <summary>
    ''' Ansi entry point; the return buffer must be allocated before the call, and its length is
    ''' passed with it.
    ''' </summary>
    Private Declare Ansi Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal _
        lpstrCommand As String, ByVal lpstrReturnString As String, ByVal _
        uReturnLength As Int32, ByVal hwndCallback As Int32) As Int32 'Sends command messages to an MCI device.

    Private Declare Ansi Function mciGetErrorString Lib "winmm.dll" Alias "mciGetErrorStringA" (ByVal _
        dwError As Int32, ByVal lpstrBuffer As String, ByVal _
        uLength As Int32) As Int32 'Returns an error description for a specified error code.

    ''' <summary>
    ''' Fixed 128-character buffer, the same length passed to the calls that fill it.
    ''' </summary>
    Dim fileName As String = Nothing, retVal As Integer = 0, returnData As String = Space(128) 'Sends command messages to an MCI device.
    Dim errorString As String = Space(128), errorSuccess As Boolean  'Returns an error description for a specified error code.
    Dim songLengthMS As Integer = 0

    Public Sub StopPlaying()
        retVal = mciSendString("stop oursong", 0, 0, 0)
    End Sub

    Public Function IsPlaying() As Boolean
        retVal = mciSendString("status oursong mode", returnData, 128, 0)
        ' The buffer always holds 128 characters, so taking the first 7 never fails.
        Return (returnData.Substring(0, 7) = "playing")
        'playing (all audio), cdaudio (CD), dvsound (DiVisual), sequencer(MIDI)
        'open/closed, stopped, paused, seeking (foreword), reversing (backword)
    End Function

    Public Sub Open(ByVal Path As String)
        ' Quoted so a path with spaces is read as one argument.
        fileName = """" & Path & """"
    End Sub

    Public Sub Play()
        If fileName = Nothing Then Exit Sub
        ' Closes the alias before reopening it; on the first call there is nothing to close.
        retVal = mciSendString("close oursong", 0, 0, 0)
        retVal = mciSendString("open " & fileName & " type mpegvideo alias oursong", 0, 0, 0)
        retVal = mciSendString("play oursong", 0, 0, 0)
        errorSuccess = CBool(mciGetErrorString(retVal, errorString, 128))
        retVal = mciSendString("status oursong length", returnData, 128, 0)
        ' Val reads the leading digits and stops at the terminator and padding.
        songLengthMS = Val(returnData)
    End Sub

End Class
