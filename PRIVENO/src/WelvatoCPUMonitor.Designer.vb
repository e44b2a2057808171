<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoCPUMonitor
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoCPUMonitor))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LblVal1 = New System.Windows.Forms.Label()
        Me.LblVal4 = New System.Windows.Forms.Label()
        Me.Rdo50 = New System.Windows.Forms.RadioButton()
        Me.Rdo100 = New System.Windows.Forms.RadioButton()
        Me.GrpScale = New System.Windows.Forms.GroupBox()
        Me.GrpAvg = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LblAvg8 = New System.Windows.Forms.Label()
        Me.TxtAvg8 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblAvg7 = New System.Windows.Forms.Label()
        Me.TxtAvg7 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblAvg6 = New System.Windows.Forms.Label()
        Me.TxtAvg6 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblAvg5 = New System.Windows.Forms.Label()
        Me.TxtAvg5 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblAvg4 = New System.Windows.Forms.Label()
        Me.LblAvg1 = New System.Windows.Forms.Label()
        Me.TxtAvg4 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblAvg3 = New System.Windows.Forms.Label()
        Me.TxtAvg3 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblAvg2 = New System.Windows.Forms.Label()
        Me.TxtAvg2 = New System.Windows.Forms.TextBox()
        Me.TxtAvg1 = New System.Windows.Forms.TextBox()
        Me.TxtVal1 = New System.Windows.Forms.TextBox()
        Me.TxtVal2 = New System.Windows.Forms.TextBox()
        Me.LblVal2 = New System.Windows.Forms.Label()
        Me.TxtVal3 = New System.Windows.Forms.TextBox()
        Me.LblVal3 = New System.Windows.Forms.Label()
        Me.TxtVal4 = New System.Windows.Forms.TextBox()
        Me.GrpCu = New System.Windows.Forms.GroupBox()
        Me.LblVal8 = New System.Windows.Forms.Label()
        Me.TxtVal8 = New System.Windows.Forms.TextBox()
        Me.LblVal7 = New System.Windows.Forms.Label()
        Me.TxtVal7 = New System.Windows.Forms.TextBox()
        Me.LblVal6 = New System.Windows.Forms.Label()
        Me.TxtVal6 = New System.Windows.Forms.TextBox()
        Me.LblVal5 = New System.Windows.Forms.Label()
        Me.TxtVal5 = New System.Windows.Forms.TextBox()
        Me.GrpTime = New System.Windows.Forms.GroupBox()
        Me.Rdo5Min = New System.Windows.Forms.RadioButton()
        Me.Rdo2Min = New System.Windows.Forms.RadioButton()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.ChartCPU = New C1.Win.C1Chart.C1Chart()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.View3dToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TxtCPUQueue = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtSignalWaits = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkAllCPU = New System.Windows.Forms.CheckBox()
        Me.GrpScale.SuspendLayout()
        Me.GrpAvg.SuspendLayout()
        Me.GrpCu.SuspendLayout()
        Me.GrpTime.SuspendLayout()
        CType(Me.ChartCPU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        '
        'LblVal1
        '
        Me.LblVal1.AutoSize = True
        Me.LblVal1.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal1.Location = New System.Drawing.Point(16, 15)
        Me.LblVal1.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal1.Name = "LblVal1"
        Me.LblVal1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVal1.Size = New System.Drawing.Size(40, 15)
        Me.LblVal1.TabIndex = 12
        Me.LblVal1.Text = "A"
        Me.LblVal1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal1.Visible = False
        '
        'LblVal4
        '
        Me.LblVal4.AutoSize = True
        Me.LblVal4.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal4.Location = New System.Drawing.Point(151, 37)
        Me.LblVal4.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal4.Name = "LblVal4"
        Me.LblVal4.Size = New System.Drawing.Size(40, 15)
        Me.LblVal4.TabIndex = 18
        Me.LblVal4.Text = "A"
        Me.LblVal4.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal4.Visible = False
        '
        'Rdo50
        '
        Me.Rdo50.AutoSize = True
        Me.Rdo50.Location = New System.Drawing.Point(6, 19)
        Me.Rdo50.Name = "Rdo50"
        Me.Rdo50.Size = New System.Drawing.Size(37, 17)
        Me.Rdo50.TabIndex = 23
        Me.Rdo50.Text = "50"
        Me.Rdo50.UseVisualStyleBackColor = True
        '
        'Rdo100
        '
        Me.Rdo100.AutoSize = True
        Me.Rdo100.Checked = True
        Me.Rdo100.Location = New System.Drawing.Point(55, 19)
        Me.Rdo100.Name = "Rdo100"
        Me.Rdo100.Size = New System.Drawing.Size(43, 17)
        Me.Rdo100.TabIndex = 24
        Me.Rdo100.TabStop = True
        Me.Rdo100.Text = "100"
        Me.Rdo100.UseVisualStyleBackColor = True
        '
        'GrpScale
        '
        Me.GrpScale.Controls.Add(Me.Rdo100)
        Me.GrpScale.Controls.Add(Me.Rdo50)
        Me.GrpScale.Location = New System.Drawing.Point(12, 29)
        Me.GrpScale.Name = "GrpScale"
        Me.GrpScale.Size = New System.Drawing.Size(111, 40)
        Me.GrpScale.TabIndex = 27
        Me.GrpScale.TabStop = False
        Me.GrpScale.Text = "Scale"
        '
        'GrpAvg
        '
        Me.GrpAvg.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GrpAvg.Controls.Add(Me.Label7)
        Me.GrpAvg.Controls.Add(Me.LblAvg8)
        Me.GrpAvg.Controls.Add(Me.TxtAvg8)
        Me.GrpAvg.Controls.Add(Me.Label6)
        Me.GrpAvg.Controls.Add(Me.LblAvg7)
        Me.GrpAvg.Controls.Add(Me.TxtAvg7)
        Me.GrpAvg.Controls.Add(Me.Label5)
        Me.GrpAvg.Controls.Add(Me.LblAvg6)
        Me.GrpAvg.Controls.Add(Me.TxtAvg6)
        Me.GrpAvg.Controls.Add(Me.Label4)
        Me.GrpAvg.Controls.Add(Me.LblAvg5)
        Me.GrpAvg.Controls.Add(Me.TxtAvg5)
        Me.GrpAvg.Controls.Add(Me.Label3)
        Me.GrpAvg.Controls.Add(Me.LblAvg4)
        Me.GrpAvg.Controls.Add(Me.LblAvg1)
        Me.GrpAvg.Controls.Add(Me.TxtAvg4)
        Me.GrpAvg.Controls.Add(Me.Label2)
        Me.GrpAvg.Controls.Add(Me.LblAvg3)
        Me.GrpAvg.Controls.Add(Me.TxtAvg3)
        Me.GrpAvg.Controls.Add(Me.Label1)
        Me.GrpAvg.Controls.Add(Me.LblAvg2)
        Me.GrpAvg.Controls.Add(Me.TxtAvg2)
        Me.GrpAvg.Controls.Add(Me.TxtAvg1)
        Me.GrpAvg.Location = New System.Drawing.Point(47, 466)
        Me.GrpAvg.Name = "GrpAvg"
        Me.GrpAvg.Size = New System.Drawing.Size(646, 61)
        Me.GrpAvg.TabIndex = 28
        Me.GrpAvg.TabStop = False
        Me.GrpAvg.Text = "Average"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(447, -40)
        Me.Label7.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 15)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "A"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAvg8
        '
        Me.LblAvg8.AutoSize = True
        Me.LblAvg8.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg8.Location = New System.Drawing.Point(421, 35)
        Me.LblAvg8.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg8.Name = "LblAvg8"
        Me.LblAvg8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg8.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg8.TabIndex = 38
        Me.LblAvg8.Text = "A"
        Me.LblAvg8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg8.Visible = False
        '
        'TxtAvg8
        '
        Me.TxtAvg8.Location = New System.Drawing.Point(466, 33)
        Me.TxtAvg8.Name = "TxtAvg8"
        Me.TxtAvg8.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg8.TabIndex = 37
        Me.TxtAvg8.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(447, -62)
        Me.Label6.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 15)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "A"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAvg7
        '
        Me.LblAvg7.AutoSize = True
        Me.LblAvg7.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg7.Location = New System.Drawing.Point(421, 13)
        Me.LblAvg7.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg7.Name = "LblAvg7"
        Me.LblAvg7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg7.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg7.TabIndex = 36
        Me.LblAvg7.Text = "A"
        Me.LblAvg7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg7.Visible = False
        '
        'TxtAvg7
        '
        Me.TxtAvg7.Location = New System.Drawing.Point(466, 11)
        Me.TxtAvg7.Name = "TxtAvg7"
        Me.TxtAvg7.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg7.TabIndex = 35
        Me.TxtAvg7.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(312, -40)
        Me.Label5.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 15)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "A"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAvg6
        '
        Me.LblAvg6.AutoSize = True
        Me.LblAvg6.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg6.Location = New System.Drawing.Point(286, 35)
        Me.LblAvg6.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg6.Name = "LblAvg6"
        Me.LblAvg6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg6.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg6.TabIndex = 34
        Me.LblAvg6.Text = "A"
        Me.LblAvg6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg6.Visible = False
        '
        'TxtAvg6
        '
        Me.TxtAvg6.Location = New System.Drawing.Point(331, 33)
        Me.TxtAvg6.Name = "TxtAvg6"
        Me.TxtAvg6.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg6.TabIndex = 33
        Me.TxtAvg6.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(312, -62)
        Me.Label4.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 15)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "A"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAvg5
        '
        Me.LblAvg5.AutoSize = True
        Me.LblAvg5.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg5.Location = New System.Drawing.Point(286, 13)
        Me.LblAvg5.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg5.Name = "LblAvg5"
        Me.LblAvg5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg5.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg5.TabIndex = 32
        Me.LblAvg5.Text = "A"
        Me.LblAvg5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg5.Visible = False
        '
        'TxtAvg5
        '
        Me.TxtAvg5.Location = New System.Drawing.Point(331, 11)
        Me.TxtAvg5.Name = "TxtAvg5"
        Me.TxtAvg5.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg5.TabIndex = 31
        Me.TxtAvg5.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(177, -40)
        Me.Label3.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 15)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "A"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAvg4
        '
        Me.LblAvg4.AutoSize = True
        Me.LblAvg4.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg4.Location = New System.Drawing.Point(151, 35)
        Me.LblAvg4.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg4.Name = "LblAvg4"
        Me.LblAvg4.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg4.TabIndex = 30
        Me.LblAvg4.Text = "A"
        Me.LblAvg4.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg4.Visible = False
        '
        'LblAvg1
        '
        Me.LblAvg1.AutoSize = True
        Me.LblAvg1.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg1.Location = New System.Drawing.Point(16, 13)
        Me.LblAvg1.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg1.Name = "LblAvg1"
        Me.LblAvg1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg1.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg1.TabIndex = 24
        Me.LblAvg1.Text = "A"
        Me.LblAvg1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg1.Visible = False
        '
        'TxtAvg4
        '
        Me.TxtAvg4.Location = New System.Drawing.Point(196, 33)
        Me.TxtAvg4.Name = "TxtAvg4"
        Me.TxtAvg4.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg4.TabIndex = 29
        Me.TxtAvg4.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(177, -62)
        Me.Label2.MinimumSize = New System.Drawing.Size(10, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 15)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "A"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAvg3
        '
        Me.LblAvg3.AutoSize = True
        Me.LblAvg3.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg3.Location = New System.Drawing.Point(151, 13)
        Me.LblAvg3.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg3.Name = "LblAvg3"
        Me.LblAvg3.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg3.TabIndex = 28
        Me.LblAvg3.Text = "A"
        Me.LblAvg3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg3.Visible = False
        '
        'TxtAvg3
        '
        Me.TxtAvg3.Location = New System.Drawing.Point(196, 11)
        Me.TxtAvg3.Name = "TxtAvg3"
        Me.TxtAvg3.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg3.TabIndex = 27
        Me.TxtAvg3.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(42, -40)
        Me.Label1.MinimumSize = New System.Drawing.Size(40, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 15)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "A"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAvg2
        '
        Me.LblAvg2.AutoSize = True
        Me.LblAvg2.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg2.Location = New System.Drawing.Point(16, 35)
        Me.LblAvg2.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblAvg2.Name = "LblAvg2"
        Me.LblAvg2.Size = New System.Drawing.Size(40, 15)
        Me.LblAvg2.TabIndex = 26
        Me.LblAvg2.Text = "A"
        Me.LblAvg2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblAvg2.Visible = False
        '
        'TxtAvg2
        '
        Me.TxtAvg2.Location = New System.Drawing.Point(61, 33)
        Me.TxtAvg2.Name = "TxtAvg2"
        Me.TxtAvg2.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg2.TabIndex = 25
        Me.TxtAvg2.Visible = False
        '
        'TxtAvg1
        '
        Me.TxtAvg1.Location = New System.Drawing.Point(61, 11)
        Me.TxtAvg1.Name = "TxtAvg1"
        Me.TxtAvg1.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg1.TabIndex = 23
        Me.TxtAvg1.Visible = False
        '
        'TxtVal1
        '
        Me.TxtVal1.Location = New System.Drawing.Point(60, 13)
        Me.TxtVal1.Name = "TxtVal1"
        Me.TxtVal1.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal1.TabIndex = 11
        Me.TxtVal1.Visible = False
        '
        'TxtVal2
        '
        Me.TxtVal2.Location = New System.Drawing.Point(60, 35)
        Me.TxtVal2.Name = "TxtVal2"
        Me.TxtVal2.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal2.TabIndex = 13
        Me.TxtVal2.Visible = False
        '
        'LblVal2
        '
        Me.LblVal2.AutoSize = True
        Me.LblVal2.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal2.Location = New System.Drawing.Point(16, 37)
        Me.LblVal2.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal2.Name = "LblVal2"
        Me.LblVal2.Size = New System.Drawing.Size(40, 15)
        Me.LblVal2.TabIndex = 14
        Me.LblVal2.Text = "A"
        Me.LblVal2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal2.Visible = False
        '
        'TxtVal3
        '
        Me.TxtVal3.Location = New System.Drawing.Point(195, 13)
        Me.TxtVal3.Name = "TxtVal3"
        Me.TxtVal3.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal3.TabIndex = 15
        Me.TxtVal3.Visible = False
        '
        'LblVal3
        '
        Me.LblVal3.AutoSize = True
        Me.LblVal3.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal3.Location = New System.Drawing.Point(151, 15)
        Me.LblVal3.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal3.Name = "LblVal3"
        Me.LblVal3.Size = New System.Drawing.Size(40, 15)
        Me.LblVal3.TabIndex = 16
        Me.LblVal3.Text = "A"
        Me.LblVal3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal3.Visible = False
        '
        'TxtVal4
        '
        Me.TxtVal4.Location = New System.Drawing.Point(195, 35)
        Me.TxtVal4.Name = "TxtVal4"
        Me.TxtVal4.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal4.TabIndex = 17
        Me.TxtVal4.Visible = False
        '
        'GrpCu
        '
        Me.GrpCu.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GrpCu.Controls.Add(Me.LblVal8)
        Me.GrpCu.Controls.Add(Me.TxtVal8)
        Me.GrpCu.Controls.Add(Me.LblVal7)
        Me.GrpCu.Controls.Add(Me.TxtVal7)
        Me.GrpCu.Controls.Add(Me.LblVal6)
        Me.GrpCu.Controls.Add(Me.TxtVal6)
        Me.GrpCu.Controls.Add(Me.LblVal5)
        Me.GrpCu.Controls.Add(Me.TxtVal5)
        Me.GrpCu.Controls.Add(Me.LblVal4)
        Me.GrpCu.Controls.Add(Me.LblVal1)
        Me.GrpCu.Controls.Add(Me.TxtVal4)
        Me.GrpCu.Controls.Add(Me.LblVal3)
        Me.GrpCu.Controls.Add(Me.TxtVal3)
        Me.GrpCu.Controls.Add(Me.LblVal2)
        Me.GrpCu.Controls.Add(Me.TxtVal2)
        Me.GrpCu.Controls.Add(Me.TxtVal1)
        Me.GrpCu.Location = New System.Drawing.Point(47, 404)
        Me.GrpCu.Name = "GrpCu"
        Me.GrpCu.Size = New System.Drawing.Size(646, 62)
        Me.GrpCu.TabIndex = 29
        Me.GrpCu.TabStop = False
        Me.GrpCu.Text = "Current Reading"
        '
        'LblVal8
        '
        Me.LblVal8.AutoSize = True
        Me.LblVal8.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal8.Location = New System.Drawing.Point(421, 37)
        Me.LblVal8.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal8.Name = "LblVal8"
        Me.LblVal8.Size = New System.Drawing.Size(40, 15)
        Me.LblVal8.TabIndex = 26
        Me.LblVal8.Text = "A"
        Me.LblVal8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal8.Visible = False
        '
        'TxtVal8
        '
        Me.TxtVal8.Location = New System.Drawing.Point(465, 35)
        Me.TxtVal8.Name = "TxtVal8"
        Me.TxtVal8.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal8.TabIndex = 25
        Me.TxtVal8.Visible = False
        '
        'LblVal7
        '
        Me.LblVal7.AutoSize = True
        Me.LblVal7.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal7.Location = New System.Drawing.Point(421, 15)
        Me.LblVal7.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal7.Name = "LblVal7"
        Me.LblVal7.Size = New System.Drawing.Size(40, 15)
        Me.LblVal7.TabIndex = 24
        Me.LblVal7.Text = "A"
        Me.LblVal7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal7.Visible = False
        '
        'TxtVal7
        '
        Me.TxtVal7.Location = New System.Drawing.Point(465, 13)
        Me.TxtVal7.Name = "TxtVal7"
        Me.TxtVal7.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal7.TabIndex = 23
        Me.TxtVal7.Visible = False
        '
        'LblVal6
        '
        Me.LblVal6.AutoSize = True
        Me.LblVal6.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal6.Location = New System.Drawing.Point(286, 37)
        Me.LblVal6.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal6.Name = "LblVal6"
        Me.LblVal6.Size = New System.Drawing.Size(40, 15)
        Me.LblVal6.TabIndex = 22
        Me.LblVal6.Text = "A"
        Me.LblVal6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal6.Visible = False
        '
        'TxtVal6
        '
        Me.TxtVal6.Location = New System.Drawing.Point(330, 35)
        Me.TxtVal6.Name = "TxtVal6"
        Me.TxtVal6.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal6.TabIndex = 21
        Me.TxtVal6.Visible = False
        '
        'LblVal5
        '
        Me.LblVal5.AutoSize = True
        Me.LblVal5.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal5.Location = New System.Drawing.Point(286, 15)
        Me.LblVal5.MinimumSize = New System.Drawing.Size(40, 0)
        Me.LblVal5.Name = "LblVal5"
        Me.LblVal5.Size = New System.Drawing.Size(40, 15)
        Me.LblVal5.TabIndex = 20
        Me.LblVal5.Text = "A"
        Me.LblVal5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblVal5.Visible = False
        '
        'TxtVal5
        '
        Me.TxtVal5.Location = New System.Drawing.Point(330, 13)
        Me.TxtVal5.Name = "TxtVal5"
        Me.TxtVal5.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal5.TabIndex = 19
        Me.TxtVal5.Visible = False
        '
        'GrpTime
        '
        Me.GrpTime.Controls.Add(Me.Rdo5Min)
        Me.GrpTime.Controls.Add(Me.Rdo2Min)
        Me.GrpTime.Location = New System.Drawing.Point(142, 29)
        Me.GrpTime.Name = "GrpTime"
        Me.GrpTime.Size = New System.Drawing.Size(120, 40)
        Me.GrpTime.TabIndex = 30
        Me.GrpTime.TabStop = False
        Me.GrpTime.Text = "Time"
        '
        'Rdo5Min
        '
        Me.Rdo5Min.AutoSize = True
        Me.Rdo5Min.Location = New System.Drawing.Point(67, 18)
        Me.Rdo5Min.Name = "Rdo5Min"
        Me.Rdo5Min.Size = New System.Drawing.Size(51, 17)
        Me.Rdo5Min.TabIndex = 1
        Me.Rdo5Min.Text = "5 Min"
        Me.Rdo5Min.UseVisualStyleBackColor = True
        '
        'Rdo2Min
        '
        Me.Rdo2Min.AutoSize = True
        Me.Rdo2Min.Location = New System.Drawing.Point(12, 18)
        Me.Rdo2Min.Name = "Rdo2Min"
        Me.Rdo2Min.Size = New System.Drawing.Size(51, 17)
        Me.Rdo2Min.TabIndex = 0
        Me.Rdo2Min.Text = "2 Min"
        Me.Rdo2Min.UseVisualStyleBackColor = True
        '
        'CmdStop
        '
        Me.CmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdStop.Location = New System.Drawing.Point(612, 34)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(101, 35)
        Me.CmdStop.TabIndex = 31
        Me.CmdStop.Text = "Stop"
        Me.CmdStop.UseVisualStyleBackColor = True
        '
        'ChartCPU
        '
        Me.ChartCPU.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChartCPU.Location = New System.Drawing.Point(12, 90)
        Me.ChartCPU.Name = "ChartCPU"
        Me.ChartCPU.PropBag = resources.GetString("ChartCPU.PropBag")
        Me.ChartCPU.Size = New System.Drawing.Size(701, 311)
        Me.ChartCPU.TabIndex = 32
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.DToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(733, 24)
        Me.MenuStrip1.TabIndex = 33
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'DToolStripMenuItem
        '
        Me.DToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.View3dToolStripMenuItem})
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(33, 20)
        Me.DToolStripMenuItem.Text = "3D"
        '
        'View3dToolStripMenuItem
        '
        Me.View3dToolStripMenuItem.Name = "View3dToolStripMenuItem"
        Me.View3dToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.View3dToolStripMenuItem.Text = "View 3d"
        '
        'TxtCPUQueue
        '
        Me.TxtCPUQueue.Location = New System.Drawing.Point(349, 41)
        Me.TxtCPUQueue.Name = "TxtCPUQueue"
        Me.TxtCPUQueue.Size = New System.Drawing.Size(84, 20)
        Me.TxtCPUQueue.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.TxtCPUQueue, resources.GetString("TxtCPUQueue.ToolTip"))
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(279, 44)
        Me.Label8.MinimumSize = New System.Drawing.Size(40, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "CPU Queue"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(442, 44)
        Me.Label9.MinimumSize = New System.Drawing.Size(40, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(61, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Signal Wait"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TxtSignalWaits
        '
        Me.TxtSignalWaits.Location = New System.Drawing.Point(512, 41)
        Me.TxtSignalWaits.Name = "TxtSignalWaits"
        Me.TxtSignalWaits.Size = New System.Drawing.Size(84, 20)
        Me.TxtSignalWaits.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.TxtSignalWaits, "This number is a percentage of processes waiting on a " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CPU, versus other " &
        "hardware resources like disk or network." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Look for number less than 30%.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'ChkAllCPU
        '
        Me.ChkAllCPU.AutoSize = True
        Me.ChkAllCPU.Location = New System.Drawing.Point(282, 67)
        Me.ChkAllCPU.Name = "ChkAllCPU"
        Me.ChkAllCPU.Size = New System.Drawing.Size(75, 17)
        Me.ChkAllCPU.TabIndex = 37
        Me.ChkAllCPU.Text = "CPU Total"
        Me.ToolTip1.SetToolTip(Me.ChkAllCPU, "Check if you only wish to see a single counter that represents" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "a total o" &
        "f all available CPU's." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ChkAllCPU.UseVisualStyleBackColor = True
        '
        'WelvatoCPUMonitor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(733, 529)
        Me.Controls.Add(Me.ChkAllCPU)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtSignalWaits)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxtCPUQueue)
        Me.Controls.Add(Me.ChartCPU)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.GrpTime)
        Me.Controls.Add(Me.GrpCu)
        Me.Controls.Add(Me.GrpAvg)
        Me.Controls.Add(Me.GrpScale)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WelvatoCPUMonitor"
        Me.Text = "CPU Analysis"
        Me.GrpScale.ResumeLayout(False)
        Me.GrpScale.PerformLayout()
        Me.GrpAvg.ResumeLayout(False)
        Me.GrpAvg.PerformLayout()
        Me.GrpCu.ResumeLayout(False)
        Me.GrpCu.PerformLayout()
        Me.GrpTime.ResumeLayout(False)
        Me.GrpTime.PerformLayout()
        CType(Me.ChartCPU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Private WithEvents LblVal1 As System.Windows.Forms.Label
    Private WithEvents LblVal4 As System.Windows.Forms.Label
    Friend WithEvents Rdo50 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo100 As System.Windows.Forms.RadioButton
    Friend WithEvents GrpScale As System.Windows.Forms.GroupBox
    Friend WithEvents GrpAvg As System.Windows.Forms.GroupBox
    Friend WithEvents TxtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal2 As System.Windows.Forms.Label
    Friend WithEvents TxtVal3 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal3 As System.Windows.Forms.Label
    Friend WithEvents TxtVal4 As System.Windows.Forms.TextBox
    Friend WithEvents GrpCu As System.Windows.Forms.GroupBox
    Private WithEvents LblAvg4 As System.Windows.Forms.Label
    Private WithEvents LblAvg1 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg4 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg3 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg3 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg2 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtAvg1 As System.Windows.Forms.TextBox
    Friend WithEvents GrpTime As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo5Min As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo2Min As System.Windows.Forms.RadioButton
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents LblVal8 As System.Windows.Forms.Label
    Friend WithEvents TxtVal8 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal7 As System.Windows.Forms.Label
    Friend WithEvents TxtVal7 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal6 As System.Windows.Forms.Label
    Friend WithEvents TxtVal6 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal5 As System.Windows.Forms.Label
    Friend WithEvents TxtVal5 As System.Windows.Forms.TextBox
    Private WithEvents LblAvg8 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg8 As System.Windows.Forms.TextBox
    Private WithEvents LblAvg7 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg7 As System.Windows.Forms.TextBox
    Private WithEvents LblAvg6 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg6 As System.Windows.Forms.TextBox
    Private WithEvents LblAvg5 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg5 As System.Windows.Forms.TextBox

    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents View3dToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtCPUQueue As System.Windows.Forms.TextBox
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtSignalWaits As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChkAllCPU As System.Windows.Forms.CheckBox
    Friend WithEvents ChartCPU As C1.Win.C1Chart.C1Chart
End Class
