<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOQkDiagnostics2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOQkDiagnostics2))
        Me.Chart1 = New C1.Win.C1Chart.C1Chart()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Lbl29 = New System.Windows.Forms.Label()
        Me.Lbl28 = New System.Windows.Forms.Label()
        Me.Lbl26 = New System.Windows.Forms.Label()
        Me.Lbl27 = New System.Windows.Forms.Label()
        Me.Lbl25 = New System.Windows.Forms.Label()
        Me.Lbl24 = New System.Windows.Forms.Label()
        Me.Lbl23 = New System.Windows.Forms.Label()
        Me.Lbl22 = New System.Windows.Forms.Label()
        Me.Lbl21 = New System.Windows.Forms.Label()
        Me.Lbl20 = New System.Windows.Forms.Label()
        Me.Lbl19 = New System.Windows.Forms.Label()
        Me.Lbl18 = New System.Windows.Forms.Label()
        Me.Lbl17 = New System.Windows.Forms.Label()
        Me.Lbl16 = New System.Windows.Forms.Label()
        Me.Lbl15 = New System.Windows.Forms.Label()
        Me.Lbl14 = New System.Windows.Forms.Label()
        Me.Lbl13 = New System.Windows.Forms.Label()
        Me.Lbl12 = New System.Windows.Forms.Label()
        Me.Lbl11 = New System.Windows.Forms.Label()
        Me.Lbl10 = New System.Windows.Forms.Label()
        Me.Lbl9 = New System.Windows.Forms.Label()
        Me.Lbl8 = New System.Windows.Forms.Label()
        Me.Lbl6 = New System.Windows.Forms.Label()
        Me.Lbl7 = New System.Windows.Forms.Label()
        Me.Lbl5 = New System.Windows.Forms.Label()
        Me.Lbl4 = New System.Windows.Forms.Label()
        Me.Lbl3 = New System.Windows.Forms.Label()
        Me.Lbl2 = New System.Windows.Forms.Label()
        Me.Lbl1 = New System.Windows.Forms.Label()
        Me.Lbl0 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WELVATOHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Chart1.Location = New System.Drawing.Point(0, 24)
        Me.Chart1.MaximumSize = New System.Drawing.Size(692, 0)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.PropBag = resources.GetString("Chart1.PropBag")
        Me.Chart1.Size = New System.Drawing.Size(692, 0)
        Me.Chart1.TabIndex = 0
        '
        'Timer1
        '
        '
        'Lbl29
        '
        Me.Lbl29.AutoSize = True
        Me.Lbl29.Location = New System.Drawing.Point(687, 124)
        Me.Lbl29.Name = "Lbl29"
        Me.Lbl29.Size = New System.Drawing.Size(0, 13)
        Me.Lbl29.TabIndex = 60
        Me.Lbl29.Visible = False
        '
        'Lbl28
        '
        Me.Lbl28.AutoSize = True
        Me.Lbl28.Location = New System.Drawing.Point(662, 124)
        Me.Lbl28.Name = "Lbl28"
        Me.Lbl28.Size = New System.Drawing.Size(0, 13)
        Me.Lbl28.TabIndex = 59
        Me.Lbl28.Visible = False
        '
        'Lbl26
        '
        Me.Lbl26.AutoSize = True
        Me.Lbl26.Location = New System.Drawing.Point(612, 124)
        Me.Lbl26.Name = "Lbl26"
        Me.Lbl26.Size = New System.Drawing.Size(0, 13)
        Me.Lbl26.TabIndex = 58
        Me.Lbl26.Visible = False
        '
        'Lbl27
        '
        Me.Lbl27.AutoSize = True
        Me.Lbl27.Location = New System.Drawing.Point(637, 124)
        Me.Lbl27.Name = "Lbl27"
        Me.Lbl27.Size = New System.Drawing.Size(0, 13)
        Me.Lbl27.TabIndex = 57
        Me.Lbl27.Visible = False
        '
        'Lbl25
        '
        Me.Lbl25.AutoSize = True
        Me.Lbl25.Location = New System.Drawing.Point(587, 124)
        Me.Lbl25.Name = "Lbl25"
        Me.Lbl25.Size = New System.Drawing.Size(0, 13)
        Me.Lbl25.TabIndex = 56
        Me.Lbl25.Visible = False
        '
        'Lbl24
        '
        Me.Lbl24.AutoSize = True
        Me.Lbl24.Location = New System.Drawing.Point(562, 124)
        Me.Lbl24.Name = "Lbl24"
        Me.Lbl24.Size = New System.Drawing.Size(0, 13)
        Me.Lbl24.TabIndex = 55
        Me.Lbl24.Visible = False
        '
        'Lbl23
        '
        Me.Lbl23.AutoSize = True
        Me.Lbl23.Location = New System.Drawing.Point(537, 124)
        Me.Lbl23.Name = "Lbl23"
        Me.Lbl23.Size = New System.Drawing.Size(0, 13)
        Me.Lbl23.TabIndex = 54
        Me.Lbl23.Visible = False
        '
        'Lbl22
        '
        Me.Lbl22.AutoSize = True
        Me.Lbl22.Location = New System.Drawing.Point(512, 124)
        Me.Lbl22.Name = "Lbl22"
        Me.Lbl22.Size = New System.Drawing.Size(0, 13)
        Me.Lbl22.TabIndex = 53
        Me.Lbl22.Visible = False
        '
        'Lbl21
        '
        Me.Lbl21.AutoSize = True
        Me.Lbl21.Location = New System.Drawing.Point(487, 124)
        Me.Lbl21.Name = "Lbl21"
        Me.Lbl21.Size = New System.Drawing.Size(0, 13)
        Me.Lbl21.TabIndex = 52
        Me.Lbl21.Visible = False
        '
        'Lbl20
        '
        Me.Lbl20.AutoSize = True
        Me.Lbl20.Location = New System.Drawing.Point(462, 124)
        Me.Lbl20.Name = "Lbl20"
        Me.Lbl20.Size = New System.Drawing.Size(0, 13)
        Me.Lbl20.TabIndex = 51
        Me.Lbl20.Visible = False
        '
        'Lbl19
        '
        Me.Lbl19.AutoSize = True
        Me.Lbl19.Location = New System.Drawing.Point(437, 124)
        Me.Lbl19.Name = "Lbl19"
        Me.Lbl19.Size = New System.Drawing.Size(0, 13)
        Me.Lbl19.TabIndex = 50
        Me.Lbl19.Visible = False
        '
        'Lbl18
        '
        Me.Lbl18.AutoSize = True
        Me.Lbl18.Location = New System.Drawing.Point(412, 124)
        Me.Lbl18.Name = "Lbl18"
        Me.Lbl18.Size = New System.Drawing.Size(0, 13)
        Me.Lbl18.TabIndex = 49
        Me.Lbl18.Visible = False
        '
        'Lbl17
        '
        Me.Lbl17.AutoSize = True
        Me.Lbl17.Location = New System.Drawing.Point(387, 124)
        Me.Lbl17.Name = "Lbl17"
        Me.Lbl17.Size = New System.Drawing.Size(0, 13)
        Me.Lbl17.TabIndex = 48
        Me.Lbl17.Visible = False
        '
        'Lbl16
        '
        Me.Lbl16.AutoSize = True
        Me.Lbl16.Location = New System.Drawing.Point(368, 124)
        Me.Lbl16.Name = "Lbl16"
        Me.Lbl16.Size = New System.Drawing.Size(0, 13)
        Me.Lbl16.TabIndex = 46
        Me.Lbl16.Visible = False
        '
        'Lbl15
        '
        Me.Lbl15.AutoSize = True
        Me.Lbl15.Location = New System.Drawing.Point(349, 124)
        Me.Lbl15.Name = "Lbl15"
        Me.Lbl15.Size = New System.Drawing.Size(0, 13)
        Me.Lbl15.TabIndex = 47
        Me.Lbl15.Visible = False
        '
        'Lbl14
        '
        Me.Lbl14.AutoSize = True
        Me.Lbl14.Location = New System.Drawing.Point(330, 124)
        Me.Lbl14.Name = "Lbl14"
        Me.Lbl14.Size = New System.Drawing.Size(0, 13)
        Me.Lbl14.TabIndex = 45
        Me.Lbl14.Visible = False
        '
        'Lbl13
        '
        Me.Lbl13.AutoSize = True
        Me.Lbl13.Location = New System.Drawing.Point(311, 124)
        Me.Lbl13.Name = "Lbl13"
        Me.Lbl13.Size = New System.Drawing.Size(0, 13)
        Me.Lbl13.TabIndex = 44
        Me.Lbl13.Visible = False
        '
        'Lbl12
        '
        Me.Lbl12.AutoSize = True
        Me.Lbl12.Location = New System.Drawing.Point(292, 124)
        Me.Lbl12.Name = "Lbl12"
        Me.Lbl12.Size = New System.Drawing.Size(0, 13)
        Me.Lbl12.TabIndex = 43
        Me.Lbl12.Visible = False
        '
        'Lbl11
        '
        Me.Lbl11.AutoSize = True
        Me.Lbl11.Location = New System.Drawing.Point(273, 124)
        Me.Lbl11.Name = "Lbl11"
        Me.Lbl11.Size = New System.Drawing.Size(0, 13)
        Me.Lbl11.TabIndex = 42
        Me.Lbl11.Visible = False
        '
        'Lbl10
        '
        Me.Lbl10.AutoSize = True
        Me.Lbl10.Location = New System.Drawing.Point(254, 124)
        Me.Lbl10.Name = "Lbl10"
        Me.Lbl10.Size = New System.Drawing.Size(0, 13)
        Me.Lbl10.TabIndex = 41
        Me.Lbl10.Visible = False
        '
        'Lbl9
        '
        Me.Lbl9.AutoSize = True
        Me.Lbl9.Location = New System.Drawing.Point(235, 124)
        Me.Lbl9.Name = "Lbl9"
        Me.Lbl9.Size = New System.Drawing.Size(0, 13)
        Me.Lbl9.TabIndex = 40
        Me.Lbl9.Visible = False
        '
        'Lbl8
        '
        Me.Lbl8.AutoSize = True
        Me.Lbl8.Location = New System.Drawing.Point(216, 124)
        Me.Lbl8.Name = "Lbl8"
        Me.Lbl8.Size = New System.Drawing.Size(0, 13)
        Me.Lbl8.TabIndex = 39
        Me.Lbl8.Visible = False
        '
        'Lbl6
        '
        Me.Lbl6.AutoSize = True
        Me.Lbl6.Location = New System.Drawing.Point(178, 124)
        Me.Lbl6.Name = "Lbl6"
        Me.Lbl6.Size = New System.Drawing.Size(0, 13)
        Me.Lbl6.TabIndex = 38
        Me.Lbl6.Visible = False
        '
        'Lbl7
        '
        Me.Lbl7.AutoSize = True
        Me.Lbl7.Location = New System.Drawing.Point(197, 124)
        Me.Lbl7.Name = "Lbl7"
        Me.Lbl7.Size = New System.Drawing.Size(0, 13)
        Me.Lbl7.TabIndex = 37
        Me.Lbl7.Visible = False
        '
        'Lbl5
        '
        Me.Lbl5.AutoSize = True
        Me.Lbl5.Location = New System.Drawing.Point(159, 124)
        Me.Lbl5.Name = "Lbl5"
        Me.Lbl5.Size = New System.Drawing.Size(0, 13)
        Me.Lbl5.TabIndex = 36
        Me.Lbl5.Visible = False
        '
        'Lbl4
        '
        Me.Lbl4.AutoSize = True
        Me.Lbl4.Location = New System.Drawing.Point(140, 124)
        Me.Lbl4.Name = "Lbl4"
        Me.Lbl4.Size = New System.Drawing.Size(0, 13)
        Me.Lbl4.TabIndex = 34
        Me.Lbl4.Visible = False
        '
        'Lbl3
        '
        Me.Lbl3.AutoSize = True
        Me.Lbl3.Location = New System.Drawing.Point(121, 124)
        Me.Lbl3.Name = "Lbl3"
        Me.Lbl3.Size = New System.Drawing.Size(0, 13)
        Me.Lbl3.TabIndex = 35
        Me.Lbl3.Visible = False
        '
        'Lbl2
        '
        Me.Lbl2.AutoSize = True
        Me.Lbl2.Location = New System.Drawing.Point(102, 124)
        Me.Lbl2.Name = "Lbl2"
        Me.Lbl2.Size = New System.Drawing.Size(0, 13)
        Me.Lbl2.TabIndex = 33
        Me.Lbl2.Visible = False
        '
        'Lbl1
        '
        Me.Lbl1.AutoSize = True
        Me.Lbl1.Location = New System.Drawing.Point(83, 124)
        Me.Lbl1.Name = "Lbl1"
        Me.Lbl1.Size = New System.Drawing.Size(0, 13)
        Me.Lbl1.TabIndex = 32
        Me.Lbl1.Visible = False
        '
        'Lbl0
        '
        Me.Lbl0.AutoSize = True
        Me.Lbl0.Location = New System.Drawing.Point(64, 124)
        Me.Lbl0.Name = "Lbl0"
        Me.Lbl0.Size = New System.Drawing.Size(0, 13)
        Me.Lbl0.TabIndex = 31
        Me.Lbl0.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.DToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(742, 24)
        Me.MenuStrip1.TabIndex = 61
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WELVATOHelpToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'WELVATOHelpToolStripMenuItem
        '
        Me.WELVATOHelpToolStripMenuItem.Name = "WELVATOHelpToolStripMenuItem"
        Me.WELVATOHelpToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.WELVATOHelpToolStripMenuItem.Text = "WELVATO Help"
        '
        'DToolStripMenuItem
        '
        Me.DToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewToolStripMenuItem})
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(33, 20)
        Me.DToolStripMenuItem.Text = "3D"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.ViewToolStripMenuItem.Text = "View 3D"
        '
        'WELVATOQkDiagnostics2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 120)
        Me.Controls.Add(Me.Lbl29)
        Me.Controls.Add(Me.Lbl28)
        Me.Controls.Add(Me.Lbl26)
        Me.Controls.Add(Me.Lbl27)
        Me.Controls.Add(Me.Lbl25)
        Me.Controls.Add(Me.Lbl24)
        Me.Controls.Add(Me.Lbl23)
        Me.Controls.Add(Me.Lbl22)
        Me.Controls.Add(Me.Lbl21)
        Me.Controls.Add(Me.Lbl20)
        Me.Controls.Add(Me.Lbl19)
        Me.Controls.Add(Me.Lbl18)
        Me.Controls.Add(Me.Lbl17)
        Me.Controls.Add(Me.Lbl16)
        Me.Controls.Add(Me.Lbl15)
        Me.Controls.Add(Me.Lbl14)
        Me.Controls.Add(Me.Lbl13)
        Me.Controls.Add(Me.Lbl12)
        Me.Controls.Add(Me.Lbl11)
        Me.Controls.Add(Me.Lbl10)
        Me.Controls.Add(Me.Lbl9)
        Me.Controls.Add(Me.Lbl8)
        Me.Controls.Add(Me.Lbl6)
        Me.Controls.Add(Me.Lbl7)
        Me.Controls.Add(Me.Lbl5)
        Me.Controls.Add(Me.Lbl4)
        Me.Controls.Add(Me.Lbl3)
        Me.Controls.Add(Me.Lbl2)
        Me.Controls.Add(Me.Lbl1)
        Me.Controls.Add(Me.Lbl0)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATOQkDiagnostics2"
        Me.Text = "Hardware Diagnostics"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chart1 As C1.Win.C1Chart.C1Chart
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Lbl29 As System.Windows.Forms.Label
    Friend WithEvents Lbl28 As System.Windows.Forms.Label
    Friend WithEvents Lbl26 As System.Windows.Forms.Label
    Friend WithEvents Lbl27 As System.Windows.Forms.Label
    Friend WithEvents Lbl25 As System.Windows.Forms.Label
    Friend WithEvents Lbl24 As System.Windows.Forms.Label
    Friend WithEvents Lbl23 As System.Windows.Forms.Label
    Friend WithEvents Lbl22 As System.Windows.Forms.Label
    Friend WithEvents Lbl21 As System.Windows.Forms.Label
    Friend WithEvents Lbl20 As System.Windows.Forms.Label
    Friend WithEvents Lbl19 As System.Windows.Forms.Label
    Friend WithEvents Lbl18 As System.Windows.Forms.Label
    Friend WithEvents Lbl17 As System.Windows.Forms.Label
    Friend WithEvents Lbl16 As System.Windows.Forms.Label
    Friend WithEvents Lbl15 As System.Windows.Forms.Label
    Friend WithEvents Lbl14 As System.Windows.Forms.Label
    Friend WithEvents Lbl13 As System.Windows.Forms.Label
    Friend WithEvents Lbl12 As System.Windows.Forms.Label
    Friend WithEvents Lbl11 As System.Windows.Forms.Label
    Friend WithEvents Lbl10 As System.Windows.Forms.Label
    Friend WithEvents Lbl9 As System.Windows.Forms.Label
    Friend WithEvents Lbl8 As System.Windows.Forms.Label
    Friend WithEvents Lbl6 As System.Windows.Forms.Label
    Friend WithEvents Lbl7 As System.Windows.Forms.Label
    Friend WithEvents Lbl5 As System.Windows.Forms.Label
    Friend WithEvents Lbl4 As System.Windows.Forms.Label
    Friend WithEvents Lbl3 As System.Windows.Forms.Label
    Friend WithEvents Lbl2 As System.Windows.Forms.Label
    Friend WithEvents Lbl1 As System.Windows.Forms.Label
    Friend WithEvents Lbl0 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WELVATOHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
