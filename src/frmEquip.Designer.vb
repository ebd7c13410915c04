Partial Class frmEquip
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblWeapon4 As System.Windows.Forms.Label
	Friend WithEvents cmdEquip4 As System.Windows.Forms.Button
	Friend WithEvents cmdUnequip4 As System.Windows.Forms.Button
	Friend WithEvents cmdUnequip3 As System.Windows.Forms.Button
	Friend WithEvents cmdEquip3 As System.Windows.Forms.Button
	Friend WithEvents lblWeapon3 As System.Windows.Forms.Label
	Friend WithEvents lblUnequip1 As System.Windows.Forms.Button
	Friend WithEvents lblEquip1 As System.Windows.Forms.Button
	Friend WithEvents lblWeapon1 As System.Windows.Forms.Label
	Friend WithEvents cmdUnequip0 As System.Windows.Forms.Button
	Friend WithEvents cmdEquip0 As System.Windows.Forms.Button
	Friend WithEvents lblWeapon0 As System.Windows.Forms.Label
	Friend WithEvents cmdUnequip2 As System.Windows.Forms.Button
	Friend WithEvents cmdEquip2 As System.Windows.Forms.Button
	Friend WithEvents lblWeapon2 As System.Windows.Forms.Label
	Friend WithEvents lstWeapons As System.Windows.Forms.ListBox
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEquip))
		Me.lblWeapon4 = New System.Windows.Forms.Label
		Me.cmdEquip4 = New System.Windows.Forms.Button
		Me.cmdUnequip4 = New System.Windows.Forms.Button
		Me.cmdUnequip3 = New System.Windows.Forms.Button
		Me.cmdEquip3 = New System.Windows.Forms.Button
		Me.lblWeapon3 = New System.Windows.Forms.Label
		Me.lblUnequip1 = New System.Windows.Forms.Button
		Me.lblEquip1 = New System.Windows.Forms.Button
		Me.lblWeapon1 = New System.Windows.Forms.Label
		Me.cmdUnequip0 = New System.Windows.Forms.Button
		Me.cmdEquip0 = New System.Windows.Forms.Button
		Me.lblWeapon0 = New System.Windows.Forms.Label
		Me.cmdUnequip2 = New System.Windows.Forms.Button
		Me.cmdEquip2 = New System.Windows.Forms.Button
		Me.lblWeapon2 = New System.Windows.Forms.Label
		Me.lstWeapons = New System.Windows.Forms.ListBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblWeapon4
		'
		Me.lblWeapon4.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblWeapon4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWeapon4.ForeColor = System.Drawing.Color.FromArgb(255, 128, 0)
		Me.lblWeapon4.Location = New System.Drawing.Point(296, 0)
		Me.lblWeapon4.Name = "lblWeapon4"
		Me.lblWeapon4.Size = New System.Drawing.Size(144, 32)
		Me.lblWeapon4.TabIndex = 0
		Me.lblWeapon4.Text = "Weapon Port"
		Me.lblWeapon4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdEquip4
		'
		Me.cmdEquip4.BackColor = System.Drawing.Color.Green
		Me.cmdEquip4.ForeColor = System.Drawing.Color.White
		Me.cmdEquip4.Location = New System.Drawing.Point(296, 32)
		Me.cmdEquip4.Name = "cmdEquip4"
		Me.cmdEquip4.Size = New System.Drawing.Size(72, 24)
		Me.cmdEquip4.TabIndex = 1
		Me.cmdEquip4.Text = "Equip"
		'
		'cmdUnequip4
		'
		Me.cmdUnequip4.BackColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.cmdUnequip4.ForeColor = System.Drawing.Color.White
		Me.cmdUnequip4.Location = New System.Drawing.Point(368, 32)
		Me.cmdUnequip4.Name = "cmdUnequip4"
		Me.cmdUnequip4.Size = New System.Drawing.Size(72, 24)
		Me.cmdUnequip4.TabIndex = 2
		Me.cmdUnequip4.Text = "Unequip"
		'
		'cmdUnequip3
		'
		Me.cmdUnequip3.BackColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.cmdUnequip3.ForeColor = System.Drawing.Color.White
		Me.cmdUnequip3.Location = New System.Drawing.Point(264, 112)
		Me.cmdUnequip3.Name = "cmdUnequip3"
		Me.cmdUnequip3.Size = New System.Drawing.Size(72, 24)
		Me.cmdUnequip3.TabIndex = 5
		Me.cmdUnequip3.Text = "Unequip"
		'
		'cmdEquip3
		'
		Me.cmdEquip3.BackColor = System.Drawing.Color.Green
		Me.cmdEquip3.ForeColor = System.Drawing.Color.White
		Me.cmdEquip3.Location = New System.Drawing.Point(192, 112)
		Me.cmdEquip3.Name = "cmdEquip3"
		Me.cmdEquip3.Size = New System.Drawing.Size(72, 24)
		Me.cmdEquip3.TabIndex = 4
		Me.cmdEquip3.Text = "Equip"
		'
		'lblWeapon3
		'
		Me.lblWeapon3.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblWeapon3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWeapon3.ForeColor = System.Drawing.Color.FromArgb(255, 128, 0)
		Me.lblWeapon3.Location = New System.Drawing.Point(192, 80)
		Me.lblWeapon3.Name = "lblWeapon3"
		Me.lblWeapon3.Size = New System.Drawing.Size(144, 32)
		Me.lblWeapon3.TabIndex = 3
		Me.lblWeapon3.Text = "Weapon Port"
		Me.lblWeapon3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lblUnequip1
		'
		Me.lblUnequip1.BackColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblUnequip1.ForeColor = System.Drawing.Color.White
		Me.lblUnequip1.Location = New System.Drawing.Point(264, 296)
		Me.lblUnequip1.Name = "lblUnequip1"
		Me.lblUnequip1.Size = New System.Drawing.Size(72, 24)
		Me.lblUnequip1.TabIndex = 8
		Me.lblUnequip1.Text = "Unequip"
		'
		'lblEquip1
		'
		Me.lblEquip1.BackColor = System.Drawing.Color.Green
		Me.lblEquip1.ForeColor = System.Drawing.Color.White
		Me.lblEquip1.Location = New System.Drawing.Point(192, 296)
		Me.lblEquip1.Name = "lblEquip1"
		Me.lblEquip1.Size = New System.Drawing.Size(72, 24)
		Me.lblEquip1.TabIndex = 7
		Me.lblEquip1.Text = "Equip"
		'
		'lblWeapon1
		'
		Me.lblWeapon1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblWeapon1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWeapon1.ForeColor = System.Drawing.Color.FromArgb(255, 128, 0)
		Me.lblWeapon1.Location = New System.Drawing.Point(192, 264)
		Me.lblWeapon1.Name = "lblWeapon1"
		Me.lblWeapon1.Size = New System.Drawing.Size(144, 32)
		Me.lblWeapon1.TabIndex = 6
		Me.lblWeapon1.Text = "Weapon Port"
		Me.lblWeapon1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdUnequip0
		'
		Me.cmdUnequip0.BackColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.cmdUnequip0.ForeColor = System.Drawing.Color.White
		Me.cmdUnequip0.Location = New System.Drawing.Point(360, 368)
		Me.cmdUnequip0.Name = "cmdUnequip0"
		Me.cmdUnequip0.Size = New System.Drawing.Size(72, 24)
		Me.cmdUnequip0.TabIndex = 11
		Me.cmdUnequip0.Text = "Unequip"
		'
		'cmdEquip0
		'
		Me.cmdEquip0.BackColor = System.Drawing.Color.Green
		Me.cmdEquip0.ForeColor = System.Drawing.Color.White
		Me.cmdEquip0.Location = New System.Drawing.Point(288, 368)
		Me.cmdEquip0.Name = "cmdEquip0"
		Me.cmdEquip0.Size = New System.Drawing.Size(72, 24)
		Me.cmdEquip0.TabIndex = 10
		Me.cmdEquip0.Text = "Equip"
		'
		'lblWeapon0
		'
		Me.lblWeapon0.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblWeapon0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWeapon0.ForeColor = System.Drawing.Color.FromArgb(255, 128, 0)
		Me.lblWeapon0.Location = New System.Drawing.Point(288, 336)
		Me.lblWeapon0.Name = "lblWeapon0"
		Me.lblWeapon0.Size = New System.Drawing.Size(144, 32)
		Me.lblWeapon0.TabIndex = 9
		Me.lblWeapon0.Text = "Weapon Port"
		Me.lblWeapon0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdUnequip2
		'
		Me.cmdUnequip2.BackColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.cmdUnequip2.ForeColor = System.Drawing.Color.White
		Me.cmdUnequip2.Location = New System.Drawing.Point(72, 248)
		Me.cmdUnequip2.Name = "cmdUnequip2"
		Me.cmdUnequip2.Size = New System.Drawing.Size(72, 24)
		Me.cmdUnequip2.TabIndex = 14
		Me.cmdUnequip2.Text = "Unequip"
		'
		'cmdEquip2
		'
		Me.cmdEquip2.BackColor = System.Drawing.Color.Green
		Me.cmdEquip2.ForeColor = System.Drawing.Color.White
		Me.cmdEquip2.Location = New System.Drawing.Point(0, 248)
		Me.cmdEquip2.Name = "cmdEquip2"
		Me.cmdEquip2.Size = New System.Drawing.Size(72, 24)
		Me.cmdEquip2.TabIndex = 13
		Me.cmdEquip2.Text = "Equip"
		'
		'lblWeapon2
		'
		Me.lblWeapon2.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblWeapon2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWeapon2.ForeColor = System.Drawing.Color.FromArgb(255, 128, 0)
		Me.lblWeapon2.Location = New System.Drawing.Point(0, 216)
		Me.lblWeapon2.Name = "lblWeapon2"
		Me.lblWeapon2.Size = New System.Drawing.Size(144, 32)
		Me.lblWeapon2.TabIndex = 12
		Me.lblWeapon2.Text = "Weapon Port"
		Me.lblWeapon2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lstWeapons
		'
		Me.lstWeapons.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lstWeapons.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lstWeapons.ForeColor = System.Drawing.Color.FromArgb(255, 128, 0)
		Me.lstWeapons.Location = New System.Drawing.Point(0, 0)
		Me.lstWeapons.Name = "lstWeapons"
		Me.lstWeapons.ScrollAlwaysVisible = True
		Me.lstWeapons.Size = New System.Drawing.Size(152, 182)
		Me.lstWeapons.Sorted = True
		Me.lstWeapons.TabIndex = 15
		Me.lstWeapons.UseTabStops = False
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(8, 360)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(96, 24)
		Me.cmdOK.TabIndex = 16
		Me.cmdOK.Text = "Done"
		'
		'frmEquip
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.ClientSize = New System.Drawing.Size(640, 397)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lstWeapons)
		Me.Controls.Add(Me.cmdUnequip2)
		Me.Controls.Add(Me.cmdEquip2)
		Me.Controls.Add(Me.lblWeapon2)
		Me.Controls.Add(Me.cmdUnequip0)
		Me.Controls.Add(Me.cmdEquip0)
		Me.Controls.Add(Me.lblWeapon0)
		Me.Controls.Add(Me.lblUnequip1)
		Me.Controls.Add(Me.lblEquip1)
		Me.Controls.Add(Me.lblWeapon1)
		Me.Controls.Add(Me.cmdUnequip3)
		Me.Controls.Add(Me.cmdEquip3)
		Me.Controls.Add(Me.lblWeapon3)
		Me.Controls.Add(Me.cmdUnequip4)
		Me.Controls.Add(Me.cmdEquip4)
		Me.Controls.Add(Me.lblWeapon4)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmEquip"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Raptor II - Equip"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
