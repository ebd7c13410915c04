''' <summary>
''' Options form: OK hides it and shows the main menu, unchecking music stops playback at once, and
''' turning off high quality sets both opacity sliders to 255.
''' </summary>
Public Class frmOptions

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Hide keeps this form instance and its control values alive.
        Me.Hide()
        myfrmMainMenu.Show()
    End Sub

    Private Sub chkMusic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMusic.CheckedChanged
        ' Re-checking does not restart music here.
        If chkMusic.Checked = False Then
            Music_Stop()
        End If
    End Sub

    Private Sub chkHighQuality_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHighQuality.CheckedChanged
        If chkHighQuality.Checked = False Then
            Me.trackRadarOpacity.Value = 255
            Me.trackAimingAidOpacity.Value = 255
        End If
    End Sub
End Class
