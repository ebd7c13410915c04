<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkSound As System.Windows.Forms.CheckBox
    Friend WithEvents chkMusic As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents trackRadarOpacity As System.Windows.Forms.TrackBar
    Friend WithEvents optEdge As System.Windows.Forms.RadioButton
    Friend WithEvents optCenter As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents trackAimingAidOpacity As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents trackAimingAidLength As System.Windows.Forms.TrackBar
    Friend WithEvents chkHighQuality As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me.chkSound = New System.Windows.Forms.CheckBox
        Me.chkMusic = New System.Windows.Forms.CheckBox
        Me.trackRadarOpacity = New System.Windows.Forms.TrackBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.optEdge = New System.Windows.Forms.RadioButton
        Me.optCenter = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.trackAimingAidOpacity = New System.Windows.Forms.TrackBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.trackAimingAidLength = New System.Windows.Forms.TrackBar
        Me.chkHighQuality = New System.Windows.Forms.CheckBox
        CType(Me.trackRadarOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trackAimingAidOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trackAimingAidLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkSound
        '
        Me.chkSound.Checked = True
        Me.chkSound.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSound.Location = New System.Drawing.Point(8, 8)
        Me.chkSound.Name = "chkSound"
        Me.chkSound.Size = New System.Drawing.Size(312, 16)
        Me.chkSound.TabIndex = 0
        Me.chkSound.Text = "&Sound"
        '
        'chkMusic
        '
        Me.chkMusic.Checked = True
        Me.chkMusic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMusic.Location = New System.Drawing.Point(8, 32)
        Me.chkMusic.Name = "chkMusic"
        Me.chkMusic.Size = New System.Drawing.Size(312, 16)
        Me.chkMusic.TabIndex = 1
        Me.chkMusic.Text = "&Music"
        '
        'trackRadarOpacity
        '
        Me.trackRadarOpacity.Location = New System.Drawing.Point(8, 96)
        Me.trackRadarOpacity.Maximum = 255
        Me.trackRadarOpacity.Name = "trackRadarOpacity"
        Me.trackRadarOpacity.Size = New System.Drawing.Size(312, 42)
        Me.trackRadarOpacity.TabIndex = 2
        Me.trackRadarOpacity.TickFrequency = 10
        Me.trackRadarOpacity.Value = 255
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Radar Opacity:"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(240, 296)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 248)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Player Centering:"
        '
        'optEdge
        '
        Me.optEdge.Checked = True
        Me.optEdge.Location = New System.Drawing.Point(24, 264)
        Me.optEdge.Name = "optEdge"
        Me.optEdge.Size = New System.Drawing.Size(144, 32)
        Me.optEdge.TabIndex = 6
        Me.optEdge.TabStop = True
        Me.optEdge.Text = "Edge, for maximum sight range."
        '
        'optCenter
        '
        Me.optCenter.Location = New System.Drawing.Point(176, 256)
        Me.optCenter.Name = "optCenter"
        Me.optCenter.Size = New System.Drawing.Size(144, 40)
        Me.optCenter.TabIndex = 7
        Me.optCenter.Text = "Center, for less movement."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Aiming Aid Opacity"
        '
        'trackAimingAidOpacity
        '
        Me.trackAimingAidOpacity.Location = New System.Drawing.Point(9, 152)
        Me.trackAimingAidOpacity.Maximum = 255
        Me.trackAimingAidOpacity.Name = "trackAimingAidOpacity"
        Me.trackAimingAidOpacity.Size = New System.Drawing.Size(312, 42)
        Me.trackAimingAidOpacity.TabIndex = 8
        Me.trackAimingAidOpacity.TickFrequency = 10
        Me.trackAimingAidOpacity.Value = 255
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 192)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Aiming Aid Length:"
        '
        'trackAimingAidLength
        '
        Me.trackAimingAidLength.Location = New System.Drawing.Point(8, 208)
        Me.trackAimingAidLength.Maximum = 100
        Me.trackAimingAidLength.Name = "trackAimingAidLength"
        Me.trackAimingAidLength.Size = New System.Drawing.Size(312, 42)
        Me.trackAimingAidLength.TabIndex = 10
        Me.trackAimingAidLength.TickFrequency = 10
        Me.trackAimingAidLength.Value = 33
        '
        'chkHighQuality
        '
        Me.chkHighQuality.Checked = True
        Me.chkHighQuality.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHighQuality.Location = New System.Drawing.Point(8, 56)
        Me.chkHighQuality.Name = "chkHighQuality"
        Me.chkHighQuality.Size = New System.Drawing.Size(312, 16)
        Me.chkHighQuality.TabIndex = 12
        Me.chkHighQuality.Text = "&High Quality"
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(330, 327)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkHighQuality)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.trackAimingAidLength)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.trackAimingAidOpacity)
        Me.Controls.Add(Me.optCenter)
        Me.Controls.Add(Me.optEdge)
        Me.Controls.Add(Me.chkMusic)
        Me.Controls.Add(Me.chkSound)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.trackRadarOpacity)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Game Options"
        CType(Me.trackRadarOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trackAimingAidOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trackAimingAidLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
