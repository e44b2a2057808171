<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoMemMonitor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoMemMonitor))
        Me.ChartMemUse = New C1.Win.C1Chart.C1Chart()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LblVal1 = New System.Windows.Forms.Label()
        Me.LblVal4 = New System.Windows.Forms.Label()
        Me.Rdo100 = New System.Windows.Forms.RadioButton()
        Me.Rdo250 = New System.Windows.Forms.RadioButton()
        Me.Rdo500 = New System.Windows.Forms.RadioButton()
        Me.Rdo1000 = New System.Windows.Forms.RadioButton()
        Me.GrpScale = New System.Windows.Forms.GroupBox()
        Me.Rdo100000000 = New System.Windows.Forms.RadioButton()
        Me.Rdo10000000 = New System.Windows.Forms.RadioButton()
        Me.Rdo1000000 = New System.Windows.Forms.RadioButton()
        Me.Rdo100000 = New System.Windows.Forms.RadioButton()
        Me.Rdo10000 = New System.Windows.Forms.RadioButton()
        Me.GrpAvg = New System.Windows.Forms.GroupBox()
        Me.LblAvg9 = New System.Windows.Forms.Label()
        Me.TxtAvg9 = New System.Windows.Forms.TextBox()
        Me.LblAvg8 = New System.Windows.Forms.Label()
        Me.TxtAvg8 = New System.Windows.Forms.TextBox()
        Me.LblAvg7 = New System.Windows.Forms.Label()
        Me.TxtAvg7 = New System.Windows.Forms.TextBox()
        Me.LblAvg6 = New System.Windows.Forms.Label()
        Me.TxtAvg6 = New System.Windows.Forms.TextBox()
        Me.LblAvg5 = New System.Windows.Forms.Label()
        Me.LblAvg4 = New System.Windows.Forms.Label()
        Me.TxtAvg5 = New System.Windows.Forms.TextBox()
        Me.LblAvg1 = New System.Windows.Forms.Label()
        Me.TxtAvg4 = New System.Windows.Forms.TextBox()
        Me.LblAvg3 = New System.Windows.Forms.Label()
        Me.TxtAvg3 = New System.Windows.Forms.TextBox()
        Me.LblAvg2 = New System.Windows.Forms.Label()
        Me.TxtAvg2 = New System.Windows.Forms.TextBox()
        Me.TxtAvg1 = New System.Windows.Forms.TextBox()
        Me.TxtVal1 = New System.Windows.Forms.TextBox()
        Me.TxtVal2 = New System.Windows.Forms.TextBox()
        Me.LblVal2 = New System.Windows.Forms.Label()
        Me.TxtVal3 = New System.Windows.Forms.TextBox()
        Me.LblVal3 = New System.Windows.Forms.Label()
        Me.TxtVal4 = New System.Windows.Forms.TextBox()
        Me.TxtVal5 = New System.Windows.Forms.TextBox()
        Me.LblVal5 = New System.Windows.Forms.Label()
        Me.TxtVal6 = New System.Windows.Forms.TextBox()
        Me.LblVal6 = New System.Windows.Forms.Label()
        Me.GrpCurrent = New System.Windows.Forms.GroupBox()
        Me.LblVal9 = New System.Windows.Forms.Label()
        Me.TxtVal9 = New System.Windows.Forms.TextBox()
        Me.LblVal8 = New System.Windows.Forms.Label()
        Me.TxtVal8 = New System.Windows.Forms.TextBox()
        Me.LblVal7 = New System.Windows.Forms.Label()
        Me.TxtVal7 = New System.Windows.Forms.TextBox()
        Me.GrpTime = New System.Windows.Forms.GroupBox()
        Me.Rdo5Min = New System.Windows.Forms.RadioButton()
        Me.Rdo2Min = New System.Windows.Forms.RadioButton()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TxtAvailMbytes = New System.Windows.Forms.TextBox()
        Me.TxtWorkingSet = New System.Windows.Forms.TextBox()
        Me.TxtBufHitRatio = New System.Windows.Forms.TextBox()
        Me.TxtMemGrantsPending = New System.Windows.Forms.TextBox()
        Me.TxtTotServMemory = New System.Windows.Forms.TextBox()
        Me.TxtSqlCacheMem = New System.Windows.Forms.TextBox()
        Me.TxtComtBytes = New System.Windows.Forms.TextBox()
        Me.TxtPoolPageBytes = New System.Windows.Forms.TextBox()
        Me.TxtPoolNonPageBytes = New System.Windows.Forms.TextBox()
        Me.TxtPageLife = New System.Windows.Forms.TextBox()
        Me.TxtTargetMemory = New System.Windows.Forms.TextBox()
        Me.TxtPageFilePct = New System.Windows.Forms.TextBox()
        Me.TxtTotMem = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdministratorsGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpWithMemoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        CType(Me.ChartMemUse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpScale.SuspendLayout()
        Me.GrpAvg.SuspendLayout()
        Me.GrpCurrent.SuspendLayout()
        Me.GrpTime.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartMemUse
        '
        Me.ChartMemUse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChartMemUse.Location = New System.Drawing.Point(14, 90)
        Me.ChartMemUse.Name = "ChartMemUse"
        Me.ChartMemUse.PropBag = resources.GetString("ChartMemUse.PropBag")
        Me.ChartMemUse.Size = New System.Drawing.Size(630, 297)
        Me.ChartMemUse.TabIndex = 0
        '
        'LblVal1
        '
        Me.LblVal1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal1.AutoSize = True
        Me.LblVal1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVal1.Location = New System.Drawing.Point(14, 16)
        Me.LblVal1.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal1.Name = "LblVal1"
        Me.LblVal1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVal1.Size = New System.Drawing.Size(110, 13)
        Me.LblVal1.TabIndex = 12
        Me.LblVal1.Text = "A"
        Me.LblVal1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblVal4
        '
        Me.LblVal4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal4.AutoSize = True
        Me.LblVal4.Location = New System.Drawing.Point(14, 42)
        Me.LblVal4.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal4.Name = "LblVal4"
        Me.LblVal4.Size = New System.Drawing.Size(110, 13)
        Me.LblVal4.TabIndex = 18
        Me.LblVal4.Text = "A"
        Me.LblVal4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Rdo100
        '
        Me.Rdo100.AutoSize = True
        Me.Rdo100.Checked = True
        Me.Rdo100.Location = New System.Drawing.Point(6, 15)
        Me.Rdo100.Name = "Rdo100"
        Me.Rdo100.Size = New System.Drawing.Size(43, 17)
        Me.Rdo100.TabIndex = 23
        Me.Rdo100.TabStop = True
        Me.Rdo100.Text = "100"
        Me.Rdo100.UseVisualStyleBackColor = True
        '
        'Rdo250
        '
        Me.Rdo250.AutoSize = True
        Me.Rdo250.Location = New System.Drawing.Point(55, 15)
        Me.Rdo250.Name = "Rdo250"
        Me.Rdo250.Size = New System.Drawing.Size(43, 17)
        Me.Rdo250.TabIndex = 24
        Me.Rdo250.Text = "250"
        Me.Rdo250.UseVisualStyleBackColor = True
        '
        'Rdo500
        '
        Me.Rdo500.AutoSize = True
        Me.Rdo500.Location = New System.Drawing.Point(104, 15)
        Me.Rdo500.Name = "Rdo500"
        Me.Rdo500.Size = New System.Drawing.Size(43, 17)
        Me.Rdo500.TabIndex = 25
        Me.Rdo500.Text = "500"
        Me.Rdo500.UseVisualStyleBackColor = True
        '
        'Rdo1000
        '
        Me.Rdo1000.AutoSize = True
        Me.Rdo1000.Location = New System.Drawing.Point(153, 15)
        Me.Rdo1000.Name = "Rdo1000"
        Me.Rdo1000.Size = New System.Drawing.Size(49, 17)
        Me.Rdo1000.TabIndex = 26
        Me.Rdo1000.Text = "1000"
        Me.Rdo1000.UseVisualStyleBackColor = True
        '
        'GrpScale
        '
        Me.GrpScale.Controls.Add(Me.Rdo100000000)
        Me.GrpScale.Controls.Add(Me.Rdo10000000)
        Me.GrpScale.Controls.Add(Me.Rdo1000000)
        Me.GrpScale.Controls.Add(Me.Rdo100000)
        Me.GrpScale.Controls.Add(Me.Rdo10000)
        Me.GrpScale.Controls.Add(Me.Rdo1000)
        Me.GrpScale.Controls.Add(Me.Rdo500)
        Me.GrpScale.Controls.Add(Me.Rdo250)
        Me.GrpScale.Controls.Add(Me.Rdo100)
        Me.GrpScale.Location = New System.Drawing.Point(12, 25)
        Me.GrpScale.Name = "GrpScale"
        Me.GrpScale.Size = New System.Drawing.Size(348, 59)
        Me.GrpScale.TabIndex = 27
        Me.GrpScale.TabStop = False
        Me.GrpScale.Text = "Scale"
        '
        'Rdo100000000
        '
        Me.Rdo100000000.AutoSize = True
        Me.Rdo100000000.Location = New System.Drawing.Point(208, 36)
        Me.Rdo100000000.Name = "Rdo100000000"
        Me.Rdo100000000.Size = New System.Drawing.Size(85, 17)
        Me.Rdo100000000.TabIndex = 31
        Me.Rdo100000000.Text = "100,000,000"
        Me.Rdo100000000.UseVisualStyleBackColor = True
        '
        'Rdo10000000
        '
        Me.Rdo10000000.AutoSize = True
        Me.Rdo10000000.Location = New System.Drawing.Point(104, 36)
        Me.Rdo10000000.Name = "Rdo10000000"
        Me.Rdo10000000.Size = New System.Drawing.Size(79, 17)
        Me.Rdo10000000.TabIndex = 30
        Me.Rdo10000000.Text = "10,000,000"
        Me.Rdo10000000.UseVisualStyleBackColor = True
        '
        'Rdo1000000
        '
        Me.Rdo1000000.AutoSize = True
        Me.Rdo1000000.Location = New System.Drawing.Point(6, 36)
        Me.Rdo1000000.Name = "Rdo1000000"
        Me.Rdo1000000.Size = New System.Drawing.Size(73, 17)
        Me.Rdo1000000.TabIndex = 29
        Me.Rdo1000000.Text = "1,000,000"
        Me.Rdo1000000.UseVisualStyleBackColor = True
        '
        'Rdo100000
        '
        Me.Rdo100000.AutoSize = True
        Me.Rdo100000.Location = New System.Drawing.Point(269, 15)
        Me.Rdo100000.Name = "Rdo100000"
        Me.Rdo100000.Size = New System.Drawing.Size(64, 17)
        Me.Rdo100000.TabIndex = 28
        Me.Rdo100000.Text = "100,000"
        Me.Rdo100000.UseVisualStyleBackColor = True
        '
        'Rdo10000
        '
        Me.Rdo10000.AutoSize = True
        Me.Rdo10000.Location = New System.Drawing.Point(208, 15)
        Me.Rdo10000.Name = "Rdo10000"
        Me.Rdo10000.Size = New System.Drawing.Size(58, 17)
        Me.Rdo10000.TabIndex = 27
        Me.Rdo10000.Text = "10,000"
        Me.Rdo10000.UseVisualStyleBackColor = True
        '
        'GrpAvg
        '
        Me.GrpAvg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrpAvg.Controls.Add(Me.LblAvg9)
        Me.GrpAvg.Controls.Add(Me.TxtAvg9)
        Me.GrpAvg.Controls.Add(Me.LblAvg8)
        Me.GrpAvg.Controls.Add(Me.TxtAvg8)
        Me.GrpAvg.Controls.Add(Me.LblAvg7)
        Me.GrpAvg.Controls.Add(Me.TxtAvg7)
        Me.GrpAvg.Controls.Add(Me.LblAvg6)
        Me.GrpAvg.Controls.Add(Me.TxtAvg6)
        Me.GrpAvg.Controls.Add(Me.LblAvg5)
        Me.GrpAvg.Controls.Add(Me.LblAvg4)
        Me.GrpAvg.Controls.Add(Me.TxtAvg5)
        Me.GrpAvg.Controls.Add(Me.LblAvg1)
        Me.GrpAvg.Controls.Add(Me.TxtAvg4)
        Me.GrpAvg.Controls.Add(Me.LblAvg3)
        Me.GrpAvg.Controls.Add(Me.TxtAvg3)
        Me.GrpAvg.Controls.Add(Me.LblAvg2)
        Me.GrpAvg.Controls.Add(Me.TxtAvg2)
        Me.GrpAvg.Controls.Add(Me.TxtAvg1)
        Me.GrpAvg.Location = New System.Drawing.Point(12, 494)
        Me.GrpAvg.Name = "GrpAvg"
        Me.GrpAvg.Size = New System.Drawing.Size(625, 94)
        Me.GrpAvg.TabIndex = 28
        Me.GrpAvg.TabStop = False
        Me.GrpAvg.Text = "Average"
        '
        'LblAvg9
        '
        Me.LblAvg9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg9.AutoSize = True
        Me.LblAvg9.Location = New System.Drawing.Point(417, 67)
        Me.LblAvg9.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg9.Name = "LblAvg9"
        Me.LblAvg9.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg9.TabIndex = 40
        Me.LblAvg9.Text = "A"
        Me.LblAvg9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg9
        '
        Me.TxtAvg9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg9.Location = New System.Drawing.Point(531, 64)
        Me.TxtAvg9.Name = "TxtAvg9"
        Me.TxtAvg9.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg9.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.TxtAvg9, "Total amount of dynamic memory the SQL server is currently consuming")
        '
        'LblAvg8
        '
        Me.LblAvg8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg8.AutoSize = True
        Me.LblAvg8.Location = New System.Drawing.Point(216, 67)
        Me.LblAvg8.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg8.Name = "LblAvg8"
        Me.LblAvg8.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg8.TabIndex = 38
        Me.LblAvg8.Text = "A"
        Me.LblAvg8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg8
        '
        Me.TxtAvg8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg8.Location = New System.Drawing.Point(330, 64)
        Me.TxtAvg8.Name = "TxtAvg8"
        Me.TxtAvg8.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg8.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.TxtAvg8, resources.GetString("TxtAvg8.ToolTip"))
        '
        'LblAvg7
        '
        Me.LblAvg7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg7.AutoSize = True
        Me.LblAvg7.Location = New System.Drawing.Point(12, 67)
        Me.LblAvg7.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg7.Name = "LblAvg7"
        Me.LblAvg7.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg7.TabIndex = 36
        Me.LblAvg7.Text = "A"
        Me.LblAvg7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg7
        '
        Me.TxtAvg7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg7.Location = New System.Drawing.Point(126, 64)
        Me.TxtAvg7.Name = "TxtAvg7"
        Me.TxtAvg7.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg7.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.TxtAvg7, resources.GetString("TxtAvg7.ToolTip"))
        '
        'LblAvg6
        '
        Me.LblAvg6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg6.AutoSize = True
        Me.LblAvg6.Location = New System.Drawing.Point(417, 41)
        Me.LblAvg6.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg6.Name = "LblAvg6"
        Me.LblAvg6.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg6.TabIndex = 34
        Me.LblAvg6.Text = "A"
        Me.LblAvg6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg6
        '
        Me.TxtAvg6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg6.Location = New System.Drawing.Point(531, 38)
        Me.TxtAvg6.Name = "TxtAvg6"
        Me.TxtAvg6.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg6.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.TxtAvg6, resources.GetString("TxtAvg6.ToolTip"))
        '
        'LblAvg5
        '
        Me.LblAvg5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg5.AutoSize = True
        Me.LblAvg5.Location = New System.Drawing.Point(217, 41)
        Me.LblAvg5.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg5.Name = "LblAvg5"
        Me.LblAvg5.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg5.TabIndex = 32
        Me.LblAvg5.Text = "A"
        Me.LblAvg5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAvg4
        '
        Me.LblAvg4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg4.AutoSize = True
        Me.LblAvg4.Location = New System.Drawing.Point(14, 41)
        Me.LblAvg4.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg4.Name = "LblAvg4"
        Me.LblAvg4.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg4.TabIndex = 30
        Me.LblAvg4.Text = "A"
        Me.LblAvg4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg5
        '
        Me.TxtAvg5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg5.Location = New System.Drawing.Point(330, 38)
        Me.TxtAvg5.Name = "TxtAvg5"
        Me.TxtAvg5.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg5.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.TxtAvg5, resources.GetString("TxtAvg5.ToolTip"))
        '
        'LblAvg1
        '
        Me.LblAvg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg1.AutoSize = True
        Me.LblAvg1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg1.Location = New System.Drawing.Point(14, 16)
        Me.LblAvg1.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg1.Name = "LblAvg1"
        Me.LblAvg1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg1.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg1.TabIndex = 24
        Me.LblAvg1.Text = "A"
        Me.LblAvg1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg4
        '
        Me.TxtAvg4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg4.Location = New System.Drawing.Point(126, 38)
        Me.TxtAvg4.Name = "TxtAvg4"
        Me.TxtAvg4.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg4.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.TxtAvg4, "The amount of the Page File instance in use in percent.")
        '
        'LblAvg3
        '
        Me.LblAvg3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg3.AutoSize = True
        Me.LblAvg3.Location = New System.Drawing.Point(417, 16)
        Me.LblAvg3.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg3.Name = "LblAvg3"
        Me.LblAvg3.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg3.TabIndex = 28
        Me.LblAvg3.Text = "A"
        Me.LblAvg3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg3
        '
        Me.TxtAvg3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg3.Location = New System.Drawing.Point(531, 13)
        Me.TxtAvg3.Name = "TxtAvg3"
        Me.TxtAvg3.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg3.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.TxtAvg3, resources.GetString("TxtAvg3.ToolTip"))
        '
        'LblAvg2
        '
        Me.LblAvg2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg2.AutoSize = True
        Me.LblAvg2.Location = New System.Drawing.Point(217, 16)
        Me.LblAvg2.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg2.Name = "LblAvg2"
        Me.LblAvg2.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg2.TabIndex = 26
        Me.LblAvg2.Text = "A"
        Me.LblAvg2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg2
        '
        Me.TxtAvg2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg2.Location = New System.Drawing.Point(330, 13)
        Me.TxtAvg2.Name = "TxtAvg2"
        Me.TxtAvg2.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg2.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.TxtAvg2, "Pages/sec is the rate at which pages are read from or written to disk to resolve hard page faults. " & vbCrLf & "This counter is a primary indicator of the kinds of faults that cause system-wide delays. " & vbCrLf)
        '
        'TxtAvg1
        '
        Me.TxtAvg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg1.Location = New System.Drawing.Point(126, 13)
        Me.TxtAvg1.Name = "TxtAvg1"
        Me.TxtAvg1.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg1.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TxtAvg1, resources.GetString("TxtAvg1.ToolTip"))
        '
        'TxtVal1
        '
        Me.TxtVal1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal1.Location = New System.Drawing.Point(128, 14)
        Me.TxtVal1.Name = "TxtVal1"
        Me.TxtVal1.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal1.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.TxtVal1, resources.GetString("TxtVal1.ToolTip"))
        '
        'TxtVal2
        '
        Me.TxtVal2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal2.Location = New System.Drawing.Point(330, 14)
        Me.TxtVal2.Name = "TxtVal2"
        Me.TxtVal2.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal2.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.TxtVal2, "Pages/sec is the rate at which pages are read from or written to disk to resolve hard page faults. " & vbCrLf & "This counter is a primary indicator of the kinds of faults that cause system-wide delays. ")
        '
        'LblVal2
        '
        Me.LblVal2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal2.AutoSize = True
        Me.LblVal2.Location = New System.Drawing.Point(217, 16)
        Me.LblVal2.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal2.Name = "LblVal2"
        Me.LblVal2.Size = New System.Drawing.Size(110, 13)
        Me.LblVal2.TabIndex = 14
        Me.LblVal2.Text = "A"
        Me.LblVal2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal3
        '
        Me.TxtVal3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal3.Location = New System.Drawing.Point(531, 14)
        Me.TxtVal3.Name = "TxtVal3"
        Me.TxtVal3.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal3.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.TxtVal3, resources.GetString("TxtVal3.ToolTip"))
        '
        'LblVal3
        '
        Me.LblVal3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal3.AutoSize = True
        Me.LblVal3.Location = New System.Drawing.Point(417, 17)
        Me.LblVal3.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal3.Name = "LblVal3"
        Me.LblVal3.Size = New System.Drawing.Size(110, 13)
        Me.LblVal3.TabIndex = 16
        Me.LblVal3.Text = "A"
        Me.LblVal3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal4
        '
        Me.TxtVal4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal4.Location = New System.Drawing.Point(128, 39)
        Me.TxtVal4.Name = "TxtVal4"
        Me.TxtVal4.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal4.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TxtVal4, "The amount of the Page File instance in use in percent.")
        '
        'TxtVal5
        '
        Me.TxtVal5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal5.Location = New System.Drawing.Point(330, 39)
        Me.TxtVal5.Name = "TxtVal5"
        Me.TxtVal5.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal5.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.TxtVal5, resources.GetString("TxtVal5.ToolTip"))
        '
        'LblVal5
        '
        Me.LblVal5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal5.AutoSize = True
        Me.LblVal5.Location = New System.Drawing.Point(217, 42)
        Me.LblVal5.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal5.Name = "LblVal5"
        Me.LblVal5.Size = New System.Drawing.Size(110, 13)
        Me.LblVal5.TabIndex = 20
        Me.LblVal5.Text = "A"
        Me.LblVal5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal6
        '
        Me.TxtVal6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal6.Location = New System.Drawing.Point(531, 39)
        Me.TxtVal6.Name = "TxtVal6"
        Me.TxtVal6.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal6.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.TxtVal6, resources.GetString("TxtVal6.ToolTip"))
        '
        'LblVal6
        '
        Me.LblVal6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal6.AutoSize = True
        Me.LblVal6.Location = New System.Drawing.Point(417, 42)
        Me.LblVal6.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal6.Name = "LblVal6"
        Me.LblVal6.Size = New System.Drawing.Size(110, 13)
        Me.LblVal6.TabIndex = 22
        Me.LblVal6.Text = "A"
        Me.LblVal6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrpCurrent
        '
        Me.GrpCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrpCurrent.Controls.Add(Me.LblVal9)
        Me.GrpCurrent.Controls.Add(Me.TxtVal9)
        Me.GrpCurrent.Controls.Add(Me.LblVal8)
        Me.GrpCurrent.Controls.Add(Me.TxtVal8)
        Me.GrpCurrent.Controls.Add(Me.LblVal7)
        Me.GrpCurrent.Controls.Add(Me.TxtVal7)
        Me.GrpCurrent.Controls.Add(Me.LblVal6)
        Me.GrpCurrent.Controls.Add(Me.TxtVal6)
        Me.GrpCurrent.Controls.Add(Me.LblVal5)
        Me.GrpCurrent.Controls.Add(Me.LblVal4)
        Me.GrpCurrent.Controls.Add(Me.TxtVal5)
        Me.GrpCurrent.Controls.Add(Me.LblVal1)
        Me.GrpCurrent.Controls.Add(Me.TxtVal4)
        Me.GrpCurrent.Controls.Add(Me.LblVal3)
        Me.GrpCurrent.Controls.Add(Me.TxtVal3)
        Me.GrpCurrent.Controls.Add(Me.LblVal2)
        Me.GrpCurrent.Controls.Add(Me.TxtVal2)
        Me.GrpCurrent.Controls.Add(Me.TxtVal1)
        Me.GrpCurrent.Location = New System.Drawing.Point(12, 393)
        Me.GrpCurrent.Name = "GrpCurrent"
        Me.GrpCurrent.Size = New System.Drawing.Size(625, 95)
        Me.GrpCurrent.TabIndex = 29
        Me.GrpCurrent.TabStop = False
        Me.GrpCurrent.Text = "Current Reading"
        '
        'LblVal9
        '
        Me.LblVal9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal9.AutoSize = True
        Me.LblVal9.Location = New System.Drawing.Point(417, 68)
        Me.LblVal9.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal9.Name = "LblVal9"
        Me.LblVal9.Size = New System.Drawing.Size(110, 13)
        Me.LblVal9.TabIndex = 28
        Me.LblVal9.Text = "A"
        Me.LblVal9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal9
        '
        Me.TxtVal9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal9.Location = New System.Drawing.Point(531, 65)
        Me.TxtVal9.Name = "TxtVal9"
        Me.TxtVal9.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal9.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.TxtVal9, "Total amount of dynamic memory the SQL server is currently consuming.")
        '
        'LblVal8
        '
        Me.LblVal8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal8.AutoSize = True
        Me.LblVal8.Location = New System.Drawing.Point(216, 68)
        Me.LblVal8.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal8.Name = "LblVal8"
        Me.LblVal8.Size = New System.Drawing.Size(110, 13)
        Me.LblVal8.TabIndex = 26
        Me.LblVal8.Text = "A"
        Me.LblVal8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal8
        '
        Me.TxtVal8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal8.Location = New System.Drawing.Point(330, 65)
        Me.TxtVal8.Name = "TxtVal8"
        Me.TxtVal8.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal8.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.TxtVal8, resources.GetString("TxtVal8.ToolTip"))
        '
        'LblVal7
        '
        Me.LblVal7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal7.AutoSize = True
        Me.LblVal7.Location = New System.Drawing.Point(14, 68)
        Me.LblVal7.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal7.Name = "LblVal7"
        Me.LblVal7.Size = New System.Drawing.Size(110, 13)
        Me.LblVal7.TabIndex = 24
        Me.LblVal7.Text = "A"
        Me.LblVal7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal7
        '
        Me.TxtVal7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal7.Location = New System.Drawing.Point(128, 65)
        Me.TxtVal7.Name = "TxtVal7"
        Me.TxtVal7.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal7.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TxtVal7, resources.GetString("TxtVal7.ToolTip"))
        '
        'GrpTime
        '
        Me.GrpTime.Controls.Add(Me.Rdo5Min)
        Me.GrpTime.Controls.Add(Me.Rdo2Min)
        Me.GrpTime.Location = New System.Drawing.Point(441, 38)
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
        Me.Rdo5Min.TabStop = True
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
        Me.Rdo2Min.TabStop = True
        Me.Rdo2Min.Text = "2 Min"
        Me.Rdo2Min.UseVisualStyleBackColor = True
        '
        'CmdStop
        '
        Me.CmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdStop.Location = New System.Drawing.Point(565, 43)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(80, 35)
        Me.CmdStop.TabIndex = 31
        Me.CmdStop.Text = "Stop"
        Me.CmdStop.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        '
        'TxtAvailMbytes
        '
        Me.TxtAvailMbytes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtAvailMbytes.Location = New System.Drawing.Point(142, 47)
        Me.TxtAvailMbytes.Name = "TxtAvailMbytes"
        Me.TxtAvailMbytes.Size = New System.Drawing.Size(125, 20)
        Me.TxtAvailMbytes.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.TxtAvailMbytes, resources.GetString("TxtAvailMbytes.ToolTip"))
        '
        'TxtWorkingSet
        '
        Me.TxtWorkingSet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtWorkingSet.Location = New System.Drawing.Point(142, 71)
        Me.TxtWorkingSet.Name = "TxtWorkingSet"
        Me.TxtWorkingSet.Size = New System.Drawing.Size(125, 20)
        Me.TxtWorkingSet.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.TxtWorkingSet, resources.GetString("TxtWorkingSet.ToolTip"))
        '
        'TxtBufHitRatio
        '
        Me.TxtBufHitRatio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBufHitRatio.Location = New System.Drawing.Point(142, 97)
        Me.TxtBufHitRatio.Name = "TxtBufHitRatio"
        Me.TxtBufHitRatio.Size = New System.Drawing.Size(125, 20)
        Me.TxtBufHitRatio.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.TxtBufHitRatio, resources.GetString("TxtBufHitRatio.ToolTip"))
        '
        'TxtMemGrantsPending
        '
        Me.TxtMemGrantsPending.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtMemGrantsPending.Location = New System.Drawing.Point(142, 123)
        Me.TxtMemGrantsPending.Name = "TxtMemGrantsPending"
        Me.TxtMemGrantsPending.Size = New System.Drawing.Size(125, 20)
        Me.TxtMemGrantsPending.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.TxtMemGrantsPending, resources.GetString("TxtMemGrantsPending.ToolTip"))
        '
        'TxtTotServMemory
        '
        Me.TxtTotServMemory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTotServMemory.Location = New System.Drawing.Point(142, 149)
        Me.TxtTotServMemory.Name = "TxtTotServMemory"
        Me.TxtTotServMemory.Size = New System.Drawing.Size(125, 20)
        Me.TxtTotServMemory.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.TxtTotServMemory, resources.GetString("TxtTotServMemory.ToolTip"))
        '
        'TxtSqlCacheMem
        '
        Me.TxtSqlCacheMem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSqlCacheMem.Location = New System.Drawing.Point(142, 200)
        Me.TxtSqlCacheMem.Name = "TxtSqlCacheMem"
        Me.TxtSqlCacheMem.Size = New System.Drawing.Size(125, 20)
        Me.TxtSqlCacheMem.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.TxtSqlCacheMem, resources.GetString("TxtSqlCacheMem.ToolTip"))
        '
        'TxtComtBytes
        '
        Me.TxtComtBytes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtComtBytes.Location = New System.Drawing.Point(142, 226)
        Me.TxtComtBytes.Name = "TxtComtBytes"
        Me.TxtComtBytes.Size = New System.Drawing.Size(125, 20)
        Me.TxtComtBytes.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.TxtComtBytes, resources.GetString("TxtComtBytes.ToolTip"))
        '
        'TxtPoolPageBytes
        '
        Me.TxtPoolPageBytes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPoolPageBytes.Location = New System.Drawing.Point(142, 252)
        Me.TxtPoolPageBytes.Name = "TxtPoolPageBytes"
        Me.TxtPoolPageBytes.Size = New System.Drawing.Size(125, 20)
        Me.TxtPoolPageBytes.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.TxtPoolPageBytes, resources.GetString("TxtPoolPageBytes.ToolTip"))
        '
        'TxtPoolNonPageBytes
        '
        Me.TxtPoolNonPageBytes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPoolNonPageBytes.Location = New System.Drawing.Point(142, 278)
        Me.TxtPoolNonPageBytes.Name = "TxtPoolNonPageBytes"
        Me.TxtPoolNonPageBytes.Size = New System.Drawing.Size(125, 20)
        Me.TxtPoolNonPageBytes.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.TxtPoolNonPageBytes, resources.GetString("TxtPoolNonPageBytes.ToolTip"))
        '
        'TxtPageLife
        '
        Me.TxtPageLife.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPageLife.Location = New System.Drawing.Point(142, 304)
        Me.TxtPageLife.Name = "TxtPageLife"
        Me.TxtPageLife.Size = New System.Drawing.Size(125, 20)
        Me.TxtPageLife.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.TxtPageLife, resources.GetString("TxtPageLife.ToolTip"))
        '
        'TxtTargetMemory
        '
        Me.TxtTargetMemory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTargetMemory.Location = New System.Drawing.Point(142, 174)
        Me.TxtTargetMemory.Name = "TxtTargetMemory"
        Me.TxtTargetMemory.Size = New System.Drawing.Size(125, 20)
        Me.TxtTargetMemory.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.TxtTargetMemory, resources.GetString("TxtTargetMemory.ToolTip"))
        '
        'TxtPageFilePct
        '
        Me.TxtPageFilePct.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPageFilePct.Location = New System.Drawing.Point(142, 330)
        Me.TxtPageFilePct.Name = "TxtPageFilePct"
        Me.TxtPageFilePct.Size = New System.Drawing.Size(125, 20)
        Me.TxtPageFilePct.TabIndex = 60
        Me.ToolTip1.SetToolTip(Me.TxtPageFilePct, resources.GetString("TxtPageFilePct.ToolTip"))
        '
        'TxtTotMem
        '
        Me.TxtTotMem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTotMem.Location = New System.Drawing.Point(142, 21)
        Me.TxtTotMem.Name = "TxtTotMem"
        Me.TxtTotMem.Size = New System.Drawing.Size(125, 20)
        Me.TxtTotMem.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.TxtTotMem, resources.GetString("TxtTotMem.ToolTip"))
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(948, 24)
        Me.MenuStrip1.TabIndex = 32
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdministratorsGuideToolStripMenuItem, Me.HelpWithMemoryToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AdministratorsGuideToolStripMenuItem
        '
        Me.AdministratorsGuideToolStripMenuItem.Name = "AdministratorsGuideToolStripMenuItem"
        Me.AdministratorsGuideToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.AdministratorsGuideToolStripMenuItem.Text = "Administrators Guide"
        '
        'HelpWithMemoryToolStripMenuItem
        '
        Me.HelpWithMemoryToolStripMenuItem.Name = "HelpWithMemoryToolStripMenuItem"
        Me.HelpWithMemoryToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.HelpWithMemoryToolStripMenuItem.Text = "Help with Memory"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(689, 97)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 43
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(51, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Available Mbytes"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "SQL Server Working Set"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(25, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Buffer Cache Hit Ratio"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 13)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Memory Grants Pending"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 13)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "SQL Server Total Memory"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(36, 203)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 13)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "SQL Cache Memory"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(45, 229)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 13)
        Me.Label9.TabIndex = 51
        Me.Label9.Text = "% Commited Bytes"
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(45, 255)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 13)
        Me.Label10.TabIndex = 52
        Me.Label10.Text = "Pool Paged Bytes"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(25, 281)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(113, 13)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "Pool Non-paged Bytes"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(25, 307)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 13)
        Me.Label12.TabIndex = 54
        Me.Label12.Text = "Page Life Expectancy"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(2, 177)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 13)
        Me.Label14.TabIndex = 59
        Me.Label14.Text = "SQL Server Target Memory"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(42, 333)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 13)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Page File % Usage"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TxtTotMem)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.TxtTotServMemory)
        Me.GroupBox1.Controls.Add(Me.TxtAvailMbytes)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TxtWorkingSet)
        Me.GroupBox1.Controls.Add(Me.TxtPageFilePct)
        Me.GroupBox1.Controls.Add(Me.TxtBufHitRatio)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.TxtMemGrantsPending)
        Me.GroupBox1.Controls.Add(Me.TxtTargetMemory)
        Me.GroupBox1.Controls.Add(Me.TxtSqlCacheMem)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.TxtComtBytes)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.TxtPoolPageBytes)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TxtPoolNonPageBytes)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TxtPageLife)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(651, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(285, 367)
        Me.GroupBox1.TabIndex = 63
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Static Values"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(67, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(71, 13)
        Me.Label13.TabIndex = 63
        Me.Label13.Text = "Total Memory"
        '
        'WelvatoMemMonitor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(948, 595)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.GrpTime)
        Me.Controls.Add(Me.GrpCurrent)
        Me.Controls.Add(Me.GrpAvg)
        Me.Controls.Add(Me.GrpScale)
        Me.Controls.Add(Me.ChartMemUse)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WelvatoMemMonitor"
        Me.Text = "Memory Analysis"
        CType(Me.ChartMemUse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpScale.ResumeLayout(False)
        Me.GrpScale.PerformLayout()
        Me.GrpAvg.ResumeLayout(False)
        Me.GrpAvg.PerformLayout()
        Me.GrpCurrent.ResumeLayout(False)
        Me.GrpCurrent.PerformLayout()
        Me.GrpTime.ResumeLayout(False)
        Me.GrpTime.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Private WithEvents LblVal1 As System.Windows.Forms.Label
    Private WithEvents LblVal4 As System.Windows.Forms.Label
    Friend WithEvents Rdo100 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo250 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo500 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo1000 As System.Windows.Forms.RadioButton
    Friend WithEvents GrpScale As System.Windows.Forms.GroupBox
    Friend WithEvents GrpAvg As System.Windows.Forms.GroupBox
    Friend WithEvents TxtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal2 As System.Windows.Forms.Label
    Friend WithEvents TxtVal3 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal3 As System.Windows.Forms.Label
    Friend WithEvents TxtVal4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtVal5 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal5 As System.Windows.Forms.Label
    Friend WithEvents TxtVal6 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal6 As System.Windows.Forms.Label
    Friend WithEvents GrpCurrent As System.Windows.Forms.GroupBox
    Friend WithEvents LblAvg6 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg6 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg5 As System.Windows.Forms.Label
    Private WithEvents LblAvg4 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg5 As System.Windows.Forms.TextBox
    Private WithEvents LblAvg1 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg4 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg3 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg3 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg2 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtAvg1 As System.Windows.Forms.TextBox
    Friend WithEvents Rdo10000 As System.Windows.Forms.RadioButton
    Friend WithEvents GrpTime As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo5Min As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo2Min As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo100000 As System.Windows.Forms.RadioButton
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents LblVal9 As System.Windows.Forms.Label
    Friend WithEvents TxtVal9 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal8 As System.Windows.Forms.Label
    Friend WithEvents TxtVal8 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal7 As System.Windows.Forms.Label
    Friend WithEvents TxtVal7 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg9 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg9 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg8 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg8 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg7 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg7 As System.Windows.Forms.TextBox
    Friend WithEvents Rdo1000000 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Rdo100000000 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo10000000 As System.Windows.Forms.RadioButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtAvailMbytes As System.Windows.Forms.TextBox
    Friend WithEvents TxtWorkingSet As System.Windows.Forms.TextBox
    Friend WithEvents TxtBufHitRatio As System.Windows.Forms.TextBox
    Friend WithEvents TxtMemGrantsPending As System.Windows.Forms.TextBox
    Friend WithEvents TxtTotServMemory As System.Windows.Forms.TextBox
    Friend WithEvents TxtSqlCacheMem As System.Windows.Forms.TextBox
    Friend WithEvents TxtComtBytes As System.Windows.Forms.TextBox
    Friend WithEvents TxtPoolPageBytes As System.Windows.Forms.TextBox
    Friend WithEvents TxtPoolNonPageBytes As System.Windows.Forms.TextBox
    Friend WithEvents TxtPageLife As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TxtTargetMemory As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtPageFilePct As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtTotMem As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents AdministratorsGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpWithMemoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartMemUse As C1.Win.C1Chart.C1Chart
End Class
