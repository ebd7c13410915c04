<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHangar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmHangar))
        Me.lblShop = New System.Windows.Forms.Label()
        Me.lblEquip = New System.Windows.Forms.Label()
        Me.lblFly = New System.Windows.Forms.Label()
        Me.lblExit = New System.Windows.Forms.Label()
        Me.lblSave = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblShop
        '
        Me.lblShop.BackColor = System.Drawing.Color.Transparent
        Me.lblShop.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblShop.Location = New System.Drawing.Point(448, 80)
        Me.lblShop.Name = "lblShop"
        Me.lblShop.Size = New System.Drawing.Size(152, 96)
        Me.lblShop.TabIndex = 0
        Me.lblShop.Text = "Shop"
        Me.lblShop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEquip
        '
        Me.lblEquip.BackColor = System.Drawing.Color.Transparent
        Me.lblEquip.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEquip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblEquip.Location = New System.Drawing.Point(336, 224)
        Me.lblEquip.Name = "lblEquip"
        Me.lblEquip.Size = New System.Drawing.Size(272, 96)
        Me.lblEquip.TabIndex = 1
        Me.lblEquip.Text = "Equip"
        Me.lblEquip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFly
        '
        Me.lblFly.BackColor = System.Drawing.Color.Transparent
        Me.lblFly.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFly.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFly.Location = New System.Drawing.Point(96, 232)
        Me.lblFly.Name = "lblFly"
        Me.lblFly.Size = New System.Drawing.Size(192, 104)
        Me.lblFly.TabIndex = 2
        Me.lblFly.Text = "Fly Mission 0"
        Me.lblFly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblExit
        '
        Me.lblExit.BackColor = System.Drawing.Color.Transparent
        Me.lblExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblExit.Location = New System.Drawing.Point(136, 368)
        Me.lblExit.Name = "lblExit"
        Me.lblExit.Size = New System.Drawing.Size(392, 32)
        Me.lblExit.TabIndex = 3
        Me.lblExit.Text = "Go to Main Menu"
        Me.lblExit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSave
        '
        Me.lblSave.BackColor = System.Drawing.Color.Transparent
        Me.lblSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblSave.Location = New System.Drawing.Point(336, 88)
        Me.lblSave.Name = "lblSave"
        Me.lblSave.Size = New System.Drawing.Size(88, 88)
        Me.lblSave.TabIndex = 4
        Me.lblSave.Text = "Save Game"
        Me.lblSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmHangar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(634, 399)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSave)
        Me.Controls.Add(Me.lblExit)
        Me.Controls.Add(Me.lblFly)
        Me.Controls.Add(Me.lblEquip)
        Me.Controls.Add(Me.lblShop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHangar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Raptor II - Hangar"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblShop As System.Windows.Forms.Label
    Friend WithEvents lblEquip As System.Windows.Forms.Label
    Friend WithEvents lblFly As System.Windows.Forms.Label
    Friend WithEvents lblExit As System.Windows.Forms.Label
    Friend WithEvents lblSave As System.Windows.Forms.Label
End Class
