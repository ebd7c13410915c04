<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMission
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblClick As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMission))
        Me.lblClick = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblClick
        '
        Me.lblClick.BackColor = System.Drawing.Color.Transparent
        Me.lblClick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClick.ForeColor = System.Drawing.Color.White
        Me.lblClick.Location = New System.Drawing.Point(0, 0)
        Me.lblClick.Name = "lblClick"
        Me.lblClick.Size = New System.Drawing.Size(640, 16)
        Me.lblClick.TabIndex = 0
        Me.lblClick.Text = "Click to continue."
        Me.lblClick.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmMission
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(638, 395)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblClick)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMission"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Raptor II - Mission"
        Me.ResumeLayout(False)

    End Sub

End Class
