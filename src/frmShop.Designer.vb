<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShop
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents optBuy As System.Windows.Forms.RadioButton
    Friend WithEvents optSell As System.Windows.Forms.RadioButton
    Friend WithEvents cmdAction As System.Windows.Forms.Button
    Friend WithEvents cmdPrevious As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblHave As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents lblMoney As System.Windows.Forms.Label
    Friend WithEvents lblLeave As System.Windows.Forms.Label
    Friend WithEvents lblCostTitle As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmShop))
        Me.cmdAction = New System.Windows.Forms.Button
        Me.optBuy = New System.Windows.Forms.RadioButton
        Me.optSell = New System.Windows.Forms.RadioButton
        Me.lblMoney = New System.Windows.Forms.Label
        Me.cmdPrevious = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblCostTitle = New System.Windows.Forms.Label
        Me.lblCost = New System.Windows.Forms.Label
        Me.lblHave = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblLeave = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdAction
        '
        Me.cmdAction.BackColor = System.Drawing.Color.Green
        Me.cmdAction.ForeColor = System.Drawing.Color.White
        Me.cmdAction.Location = New System.Drawing.Point(352, 312)
        Me.cmdAction.Name = "cmdAction"
        Me.cmdAction.Size = New System.Drawing.Size(96, 48)
        Me.cmdAction.TabIndex = 0
        Me.cmdAction.Text = "Buy Now"
        '
        'optBuy
        '
        Me.optBuy.Appearance = System.Windows.Forms.Appearance.Button
        Me.optBuy.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.optBuy.Checked = True
        Me.optBuy.ForeColor = System.Drawing.Color.White
        Me.optBuy.Location = New System.Drawing.Point(234, 320)
        Me.optBuy.Name = "optBuy"
        Me.optBuy.Size = New System.Drawing.Size(40, 20)
        Me.optBuy.TabIndex = 1
        Me.optBuy.TabStop = True
        Me.optBuy.Text = "Buy"
        Me.optBuy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optSell
        '
        Me.optSell.Appearance = System.Windows.Forms.Appearance.Button
        Me.optSell.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.optSell.ForeColor = System.Drawing.Color.White
        Me.optSell.Location = New System.Drawing.Point(276, 320)
        Me.optSell.Name = "optSell"
        Me.optSell.Size = New System.Drawing.Size(40, 20)
        Me.optSell.TabIndex = 2
        Me.optSell.Text = "Sell"
        Me.optSell.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMoney
        '
        Me.lblMoney.BackColor = System.Drawing.Color.Black
        Me.lblMoney.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoney.ForeColor = System.Drawing.Color.White
        Me.lblMoney.Location = New System.Drawing.Point(32, 284)
        Me.lblMoney.Name = "lblMoney"
        Me.lblMoney.Size = New System.Drawing.Size(120, 16)
        Me.lblMoney.TabIndex = 3
        Me.lblMoney.Text = "0"
        Me.lblMoney.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdPrevious
        '
        Me.cmdPrevious.BackColor = System.Drawing.Color.Silver
        Me.cmdPrevious.ForeColor = System.Drawing.Color.Black
        Me.cmdPrevious.Location = New System.Drawing.Point(488, 320)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(54, 20)
        Me.cmdPrevious.TabIndex = 4
        Me.cmdPrevious.Text = "<<"
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.Color.Silver
        Me.cmdNext.ForeColor = System.Drawing.Color.Black
        Me.cmdNext.Location = New System.Drawing.Point(544, 320)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(54, 20)
        Me.cmdNext.TabIndex = 5
        Me.cmdNext.Text = ">>"
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Black
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.Yellow
        Me.lblName.Location = New System.Drawing.Point(248, 80)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(328, 32)
        Me.lblName.TabIndex = 6
        Me.lblName.Text = "Title"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Black
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDescription.Location = New System.Drawing.Point(248, 120)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(328, 128)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description:"
        '
        'lblCostTitle
        '
        Me.lblCostTitle.BackColor = System.Drawing.Color.Black
        Me.lblCostTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCostTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCostTitle.Location = New System.Drawing.Point(480, 256)
        Me.lblCostTitle.Name = "lblCostTitle"
        Me.lblCostTitle.Size = New System.Drawing.Size(96, 16)
        Me.lblCostTitle.TabIndex = 8
        Me.lblCostTitle.Text = "Cost"
        '
        'lblCost
        '
        Me.lblCost.BackColor = System.Drawing.Color.Black
        Me.lblCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCost.ForeColor = System.Drawing.Color.White
        Me.lblCost.Location = New System.Drawing.Point(480, 272)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(96, 16)
        Me.lblCost.TabIndex = 9
        Me.lblCost.Text = "0"
        '
        'lblHave
        '
        Me.lblHave.BackColor = System.Drawing.Color.Black
        Me.lblHave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHave.ForeColor = System.Drawing.Color.White
        Me.lblHave.Location = New System.Drawing.Point(248, 272)
        Me.lblHave.Name = "lblHave"
        Me.lblHave.Size = New System.Drawing.Size(96, 16)
        Me.lblHave.TabIndex = 11
        Me.lblHave.Text = "0"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(248, 256)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "You  Have"
        '
        'lblLeave
        '
        Me.lblLeave.BackColor = System.Drawing.Color.Transparent
        Me.lblLeave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeave.Location = New System.Drawing.Point(8, 312)
        Me.lblLeave.Name = "lblLeave"
        Me.lblLeave.Size = New System.Drawing.Size(136, 88)
        Me.lblLeave.TabIndex = 12
        Me.lblLeave.Text = "Leave"
        Me.lblLeave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmShop
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(640, 397)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblLeave)
        Me.Controls.Add(Me.lblHave)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblCost)
        Me.Controls.Add(Me.lblCostTitle)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.lblMoney)
        Me.Controls.Add(Me.optSell)
        Me.Controls.Add(Me.optBuy)
        Me.Controls.Add(Me.cmdAction)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmShop"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Raptor II - Shop"
        Me.ResumeLayout(False)

    End Sub

End Class
