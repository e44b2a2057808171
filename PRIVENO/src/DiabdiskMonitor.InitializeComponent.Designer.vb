Partial Class DiabdiskMonitor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiabdiskMonitor))
        Me.ChartDiskUse = New C1.Win.C1Chart.C1Chart()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CmdDiskTime = New System.Windows.Forms.Button()
        Me.CmdQueueLen = New System.Windows.Forms.Button()
        Me.CmdDiskTfrs = New System.Windows.Forms.Button()
        Me.CmdDrive1 = New System.Windows.Forms.Button()
        Me.CmdDrive2 = New System.Windows.Forms.Button()
        Me.CmdDrive3 = New System.Windows.Forms.Button()
        Me.CmdDrive4 = New System.Windows.Forms.Button()
        Me.CmdDrive5 = New System.Windows.Forms.Button()
        Me.CmdDrive6 = New System.Windows.Forms.Button()
        Me.LblVal1 = New System.Windows.Forms.Label()
        Me.LblVal4 = New System.Windows.Forms.Label()
        Me.Rdo100 = New System.Windows.Forms.RadioButton()
        Me.Rdo250 = New System.Windows.Forms.RadioButton()
        Me.Rdo500 = New System.Windows.Forms.RadioButton()
        Me.Rdo1000 = New System.Windows.Forms.RadioButton()
        Me.GrpScale = New System.Windows.Forms.GroupBox()
        Me.Rdo20000 = New System.Windows.Forms.RadioButton()
        Me.Rdo10000 = New System.Windows.Forms.RadioButton()
        Me.GrpAvg = New System.Windows.Forms.GroupBox()
        Me.LblAvg12 = New System.Windows.Forms.Label()
        Me.TxtAvg12 = New System.Windows.Forms.TextBox()
        Me.LblAvg11 = New System.Windows.Forms.Label()
        Me.TxtAvg11 = New System.Windows.Forms.TextBox()
        Me.LblAvg10 = New System.Windows.Forms.Label()
        Me.TxtAvg10 = New System.Windows.Forms.TextBox()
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
        Me.LblVal12 = New System.Windows.Forms.Label()
        Me.TxtVal12 = New System.Windows.Forms.TextBox()
        Me.LblVal11 = New System.Windows.Forms.Label()
        Me.TxtVal11 = New System.Windows.Forms.TextBox()
        Me.LblVal10 = New System.Windows.Forms.Label()
        Me.TxtVal10 = New System.Windows.Forms.TextBox()
        Me.LblVal9 = New System.Windows.Forms.Label()
        Me.TxtVal9 = New System.Windows.Forms.TextBox()
        Me.LblVal8 = New System.Windows.Forms.Label()
        Me.TxtVal8 = New System.Windows.Forms.TextBox()
        Me.LblVal7 = New System.Windows.Forms.Label()
        Me.TxtVal7 = New System.Windows.Forms.TextBox()
        Me.GrpTime = New System.Windows.Forms.GroupBox()
        Me.Rdo5Min = New System.Windows.Forms.RadioButton()
        Me.Rdo2Min = New System.Windows.Forms.RadioButton()
        Me.CmdDrive7 = New System.Windows.Forms.Button()
        Me.CmdDrive8 = New System.Windows.Forms.Button()
        Me.CmdDrive9 = New System.Windows.Forms.Button()
        Me.CmdDrive10 = New System.Windows.Forms.Button()
        Me.CmdDrive11 = New System.Windows.Forms.Button()
        Me.CmdDrive12 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewIn3DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.ChartDiskUse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpScale.SuspendLayout()
        Me.GrpAvg.SuspendLayout()
        Me.GrpCurrent.SuspendLayout()
        Me.GrpTime.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartDiskUse
        '
        Me.ChartDiskUse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ChartDiskUse.Location = New System.Drawing.Point(18, 102)
        Me.ChartDiskUse.Name = "ChartDiskUse"
        Me.ChartDiskUse.PropBag = resources.GetString("ChartDiskUse.PropBag")
        Me.ChartDiskUse.Size = New System.Drawing.Size(633, 318)
        Me.ChartDiskUse.TabIndex = 0
        '
        'Timer1
        '
        '
        'CmdDiskTime
        '
        Me.CmdDiskTime.Location = New System.Drawing.Point(12, 23)
        Me.CmdDiskTime.Name = "CmdDiskTime"
        Me.CmdDiskTime.Size = New System.Drawing.Size(114, 31)
        Me.CmdDiskTime.TabIndex = 1
        Me.CmdDiskTime.Text = "Disk Time %"
        Me.ToolTip1.SetToolTip(Me.CmdDiskTime, "% Disk Time is the percentage of elapsed time that the selected disk drive was " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "busy servicing read or" & _
                " write requests.")
        Me.CmdDiskTime.UseVisualStyleBackColor = True
        '
        'CmdQueueLen
        '
        Me.CmdQueueLen.Location = New System.Drawing.Point(126, 23)
        Me.CmdQueueLen.Name = "CmdQueueLen"
        Me.CmdQueueLen.Size = New System.Drawing.Size(114, 31)
        Me.CmdQueueLen.TabIndex = 2
        Me.CmdQueueLen.Text = "Disk Queue Length"
        Me.ToolTip1.SetToolTip(Me.CmdQueueLen, "Current Disk Queue Length is the number of requests outstanding on the disk" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " at the time the p" & _
                "erformance data is collected. ")
        Me.CmdQueueLen.UseVisualStyleBackColor = True
        '
        'CmdDiskTfrs
        '
        Me.CmdDiskTfrs.Location = New System.Drawing.Point(240, 23)
        Me.CmdDiskTfrs.Name = "CmdDiskTfrs"
        Me.CmdDiskTfrs.Size = New System.Drawing.Size(114, 31)
        Me.CmdDiskTfrs.TabIndex = 3
        Me.CmdDiskTfrs.Text = "Disk Transfers/Sec"
        Me.ToolTip1.SetToolTip(Me.CmdDiskTfrs, "Disk Transfers/sec is the rate of read and write operations on the disk.")
        Me.CmdDiskTfrs.UseVisualStyleBackColor = True
        '
        'CmdDrive1
        '
        Me.CmdDrive1.Location = New System.Drawing.Point(360, 24)
        Me.CmdDrive1.Name = "CmdDrive1"
        Me.CmdDrive1.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive1.TabIndex = 5
        Me.CmdDrive1.Text = "C:"
        Me.CmdDrive1.UseVisualStyleBackColor = True
        Me.CmdDrive1.Visible = False
        '
        'CmdDrive2
        '
        Me.CmdDrive2.Location = New System.Drawing.Point(396, 24)
        Me.CmdDrive2.Name = "CmdDrive2"
        Me.CmdDrive2.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive2.TabIndex = 6
        Me.CmdDrive2.Text = "C:"
        Me.CmdDrive2.UseVisualStyleBackColor = True
        Me.CmdDrive2.Visible = False
        '
        'CmdDrive3
        '
        Me.CmdDrive3.Location = New System.Drawing.Point(432, 24)
        Me.CmdDrive3.Name = "CmdDrive3"
        Me.CmdDrive3.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive3.TabIndex = 7
        Me.CmdDrive3.Text = "C:"
        Me.CmdDrive3.UseVisualStyleBackColor = True
        Me.CmdDrive3.Visible = False
        '
        'CmdDrive4
        '
        Me.CmdDrive4.Location = New System.Drawing.Point(468, 24)
        Me.CmdDrive4.Name = "CmdDrive4"
        Me.CmdDrive4.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive4.TabIndex = 8
        Me.CmdDrive4.Text = "C:"
        Me.CmdDrive4.UseVisualStyleBackColor = True
        Me.CmdDrive4.Visible = False
        '
        'CmdDrive5
        '
        Me.CmdDrive5.Location = New System.Drawing.Point(504, 24)
        Me.CmdDrive5.Name = "CmdDrive5"
        Me.CmdDrive5.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive5.TabIndex = 9
        Me.CmdDrive5.Text = "C:"
        Me.CmdDrive5.UseVisualStyleBackColor = True
        Me.CmdDrive5.Visible = False
        '
        'CmdDrive6
        '
        Me.CmdDrive6.Location = New System.Drawing.Point(541, 24)
        Me.CmdDrive6.Name = "CmdDrive6"
        Me.CmdDrive6.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive6.TabIndex = 10
        Me.CmdDrive6.Text = "C:"
        Me.CmdDrive6.UseVisualStyleBackColor = True
        Me.CmdDrive6.Visible = False
        '
        'LblVal1
        '
        Me.LblVal1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal1.AutoSize = True
        Me.LblVal1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVal1.Location = New System.Drawing.Point(15, 20)
        Me.LblVal1.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal1.Name = "LblVal1"
        Me.LblVal1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVal1.Size = New System.Drawing.Size(60, 13)
        Me.LblVal1.TabIndex = 12
        Me.LblVal1.Text = "A"
        Me.LblVal1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal1.Visible = False
        '
        'LblVal4
        '
        Me.LblVal4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal4.AutoSize = True
        Me.LblVal4.Location = New System.Drawing.Point(410, 20)
        Me.LblVal4.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal4.Name = "LblVal4"
        Me.LblVal4.Size = New System.Drawing.Size(60, 13)
        Me.LblVal4.TabIndex = 18
        Me.LblVal4.Text = "A"
        Me.LblVal4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal4.Visible = False
        '
        'Rdo100
        '
        Me.Rdo100.AutoSize = True
        Me.Rdo100.Checked = True
        Me.Rdo100.Location = New System.Drawing.Point(6, 19)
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
        Me.Rdo250.Location = New System.Drawing.Point(55, 19)
        Me.Rdo250.Name = "Rdo250"
        Me.Rdo250.Size = New System.Drawing.Size(43, 17)
        Me.Rdo250.TabIndex = 24
        Me.Rdo250.Text = "250"
        Me.Rdo250.UseVisualStyleBackColor = True
        '
        'Rdo500
        '
        Me.Rdo500.AutoSize = True
        Me.Rdo500.Location = New System.Drawing.Point(104, 19)
        Me.Rdo500.Name = "Rdo500"
        Me.Rdo500.Size = New System.Drawing.Size(43, 17)
        Me.Rdo500.TabIndex = 25
        Me.Rdo500.Text = "500"
        Me.Rdo500.UseVisualStyleBackColor = True
        '
        'Rdo1000
        '
        Me.Rdo1000.AutoSize = True
        Me.Rdo1000.Location = New System.Drawing.Point(153, 19)
        Me.Rdo1000.Name = "Rdo1000"
        Me.Rdo1000.Size = New System.Drawing.Size(49, 17)
        Me.Rdo1000.TabIndex = 26
        Me.Rdo1000.Text = "1000"
        Me.Rdo1000.UseVisualStyleBackColor = True
        '
        'GrpScale
        '
        Me.GrpScale.Controls.Add(Me.Rdo20000)
        Me.GrpScale.Controls.Add(Me.Rdo10000)
        Me.GrpScale.Controls.Add(Me.Rdo1000)
        Me.GrpScale.Controls.Add(Me.Rdo500)
        Me.GrpScale.Controls.Add(Me.Rdo250)
        Me.GrpScale.Controls.Add(Me.Rdo100)
        Me.GrpScale.Location = New System.Drawing.Point(12, 60)
        Me.GrpScale.Name = "GrpScale"
        Me.GrpScale.Size = New System.Drawing.Size(333, 40)
        Me.GrpScale.TabIndex = 27
        Me.GrpScale.TabStop = False
        Me.GrpScale.Text = "Scale"
        '
        'Rdo20000
        '
        Me.Rdo20000.AutoSize = True
        Me.Rdo20000.Location = New System.Drawing.Point(267, 19)
        Me.Rdo20000.Name = "Rdo20000"
        Me.Rdo20000.Size = New System.Drawing.Size(55, 17)
        Me.Rdo20000.TabIndex = 28
        Me.Rdo20000.Text = "20000"
        Me.Rdo20000.UseVisualStyleBackColor = True
        '
        'Rdo10000
        '
        Me.Rdo10000.AutoSize = True
        Me.Rdo10000.Location = New System.Drawing.Point(208, 19)
        Me.Rdo10000.Name = "Rdo10000"
        Me.Rdo10000.Size = New System.Drawing.Size(55, 17)
        Me.Rdo10000.TabIndex = 27
        Me.Rdo10000.Text = "10000"
        Me.Rdo10000.UseVisualStyleBackColor = True
        '
        'GrpAvg
        '
        Me.GrpAvg.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GrpAvg.Controls.Add(Me.LblAvg12)
        Me.GrpAvg.Controls.Add(Me.TxtAvg12)
        Me.GrpAvg.Controls.Add(Me.LblAvg11)
        Me.GrpAvg.Controls.Add(Me.TxtAvg11)
        Me.GrpAvg.Controls.Add(Me.LblAvg10)
        Me.GrpAvg.Controls.Add(Me.TxtAvg10)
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
        Me.GrpAvg.Location = New System.Drawing.Point(18, 522)
        Me.GrpAvg.Name = "GrpAvg"
        Me.GrpAvg.Size = New System.Drawing.Size(592, 95)
        Me.GrpAvg.TabIndex = 28
        Me.GrpAvg.TabStop = False
        Me.GrpAvg.Text = "Average"
        '
        'LblAvg12
        '
        Me.LblAvg12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg12.AutoSize = True
        Me.LblAvg12.Location = New System.Drawing.Point(411, 69)
        Me.LblAvg12.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg12.Name = "LblAvg12"
        Me.LblAvg12.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg12.TabIndex = 46
        Me.LblAvg12.Text = "A"
        Me.LblAvg12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg12.Visible = False
        '
        'TxtAvg12
        '
        Me.TxtAvg12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg12.Location = New System.Drawing.Point(475, 66)
        Me.TxtAvg12.Name = "TxtAvg12"
        Me.TxtAvg12.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg12.TabIndex = 45
        Me.TxtAvg12.Visible = False
        '
        'LblAvg11
        '
        Me.LblAvg11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg11.AutoSize = True
        Me.LblAvg11.Location = New System.Drawing.Point(280, 69)
        Me.LblAvg11.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg11.Name = "LblAvg11"
        Me.LblAvg11.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg11.TabIndex = 44
        Me.LblAvg11.Text = "A"
        Me.LblAvg11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg11.Visible = False
        '
        'TxtAvg11
        '
        Me.TxtAvg11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg11.Location = New System.Drawing.Point(344, 66)
        Me.TxtAvg11.Name = "TxtAvg11"
        Me.TxtAvg11.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg11.TabIndex = 43
        Me.TxtAvg11.Visible = False
        '
        'LblAvg10
        '
        Me.LblAvg10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg10.AutoSize = True
        Me.LblAvg10.Location = New System.Drawing.Point(149, 69)
        Me.LblAvg10.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg10.Name = "LblAvg10"
        Me.LblAvg10.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg10.TabIndex = 42
        Me.LblAvg10.Text = "A"
        Me.LblAvg10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg10.Visible = False
        '
        'TxtAvg10
        '
        Me.TxtAvg10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg10.Location = New System.Drawing.Point(213, 66)
        Me.TxtAvg10.Name = "TxtAvg10"
        Me.TxtAvg10.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg10.TabIndex = 41
        Me.TxtAvg10.Visible = False
        '
        'LblAvg9
        '
        Me.LblAvg9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg9.AutoSize = True
        Me.LblAvg9.Location = New System.Drawing.Point(17, 70)
        Me.LblAvg9.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg9.Name = "LblAvg9"
        Me.LblAvg9.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg9.TabIndex = 40
        Me.LblAvg9.Text = "A"
        Me.LblAvg9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg9.Visible = False
        '
        'TxtAvg9
        '
        Me.TxtAvg9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg9.Location = New System.Drawing.Point(81, 67)
        Me.TxtAvg9.Name = "TxtAvg9"
        Me.TxtAvg9.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg9.TabIndex = 39
        Me.TxtAvg9.Visible = False
        '
        'LblAvg8
        '
        Me.LblAvg8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg8.AutoSize = True
        Me.LblAvg8.Location = New System.Drawing.Point(411, 43)
        Me.LblAvg8.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg8.Name = "LblAvg8"
        Me.LblAvg8.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg8.TabIndex = 38
        Me.LblAvg8.Text = "A"
        Me.LblAvg8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg8.Visible = False
        '
        'TxtAvg8
        '
        Me.TxtAvg8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg8.Location = New System.Drawing.Point(475, 40)
        Me.TxtAvg8.Name = "TxtAvg8"
        Me.TxtAvg8.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg8.TabIndex = 37
        Me.TxtAvg8.Visible = False
        '
        'LblAvg7
        '
        Me.LblAvg7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg7.AutoSize = True
        Me.LblAvg7.Location = New System.Drawing.Point(280, 43)
        Me.LblAvg7.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg7.Name = "LblAvg7"
        Me.LblAvg7.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg7.TabIndex = 36
        Me.LblAvg7.Text = "A"
        Me.LblAvg7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg7.Visible = False
        '
        'TxtAvg7
        '
        Me.TxtAvg7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg7.Location = New System.Drawing.Point(344, 40)
        Me.TxtAvg7.Name = "TxtAvg7"
        Me.TxtAvg7.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg7.TabIndex = 35
        Me.TxtAvg7.Visible = False
        '
        'LblAvg6
        '
        Me.LblAvg6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg6.AutoSize = True
        Me.LblAvg6.Location = New System.Drawing.Point(149, 43)
        Me.LblAvg6.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg6.Name = "LblAvg6"
        Me.LblAvg6.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg6.TabIndex = 34
        Me.LblAvg6.Text = "A"
        Me.LblAvg6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg6.Visible = False
        '
        'TxtAvg6
        '
        Me.TxtAvg6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg6.Location = New System.Drawing.Point(213, 40)
        Me.TxtAvg6.Name = "TxtAvg6"
        Me.TxtAvg6.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg6.TabIndex = 33
        Me.TxtAvg6.Visible = False
        '
        'LblAvg5
        '
        Me.LblAvg5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg5.AutoSize = True
        Me.LblAvg5.Location = New System.Drawing.Point(16, 44)
        Me.LblAvg5.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg5.Name = "LblAvg5"
        Me.LblAvg5.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg5.TabIndex = 32
        Me.LblAvg5.Text = "A"
        Me.LblAvg5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg5.Visible = False
        '
        'LblAvg4
        '
        Me.LblAvg4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg4.AutoSize = True
        Me.LblAvg4.Location = New System.Drawing.Point(411, 18)
        Me.LblAvg4.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg4.Name = "LblAvg4"
        Me.LblAvg4.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg4.TabIndex = 30
        Me.LblAvg4.Text = "A"
        Me.LblAvg4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg4.Visible = False
        '
        'TxtAvg5
        '
        Me.TxtAvg5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg5.Location = New System.Drawing.Point(80, 41)
        Me.TxtAvg5.Name = "TxtAvg5"
        Me.TxtAvg5.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg5.TabIndex = 31
        Me.TxtAvg5.Visible = False
        '
        'LblAvg1
        '
        Me.LblAvg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg1.AutoSize = True
        Me.LblAvg1.Location = New System.Drawing.Point(16, 18)
        Me.LblAvg1.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg1.Name = "LblAvg1"
        Me.LblAvg1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg1.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg1.TabIndex = 24
        Me.LblAvg1.Text = "A"
        Me.LblAvg1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg1.Visible = False
        '
        'TxtAvg4
        '
        Me.TxtAvg4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg4.Location = New System.Drawing.Point(475, 15)
        Me.TxtAvg4.Name = "TxtAvg4"
        Me.TxtAvg4.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg4.TabIndex = 29
        Me.TxtAvg4.Visible = False
        '
        'LblAvg3
        '
        Me.LblAvg3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg3.AutoSize = True
        Me.LblAvg3.Location = New System.Drawing.Point(280, 18)
        Me.LblAvg3.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg3.Name = "LblAvg3"
        Me.LblAvg3.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg3.TabIndex = 28
        Me.LblAvg3.Text = "A"
        Me.LblAvg3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg3.Visible = False
        '
        'TxtAvg3
        '
        Me.TxtAvg3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg3.Location = New System.Drawing.Point(344, 15)
        Me.TxtAvg3.Name = "TxtAvg3"
        Me.TxtAvg3.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg3.TabIndex = 27
        Me.TxtAvg3.Visible = False
        '
        'LblAvg2
        '
        Me.LblAvg2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg2.AutoSize = True
        Me.LblAvg2.Location = New System.Drawing.Point(149, 18)
        Me.LblAvg2.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblAvg2.Name = "LblAvg2"
        Me.LblAvg2.Size = New System.Drawing.Size(60, 13)
        Me.LblAvg2.TabIndex = 26
        Me.LblAvg2.Text = "A"
        Me.LblAvg2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAvg2.Visible = False
        '
        'TxtAvg2
        '
        Me.TxtAvg2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg2.Location = New System.Drawing.Point(213, 15)
        Me.TxtAvg2.Name = "TxtAvg2"
        Me.TxtAvg2.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg2.TabIndex = 25
        Me.TxtAvg2.Visible = False
        '
        'TxtAvg1
        '
        Me.TxtAvg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg1.Location = New System.Drawing.Point(80, 15)
        Me.TxtAvg1.Name = "TxtAvg1"
        Me.TxtAvg1.Size = New System.Drawing.Size(60, 20)
        Me.TxtAvg1.TabIndex = 23
        Me.TxtAvg1.Visible = False
        '
        'TxtVal1
        '
        Me.TxtVal1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal1.Location = New System.Drawing.Point(80, 17)
        Me.TxtVal1.Name = "TxtVal1"
        Me.TxtVal1.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal1.TabIndex = 11
        Me.TxtVal1.Visible = False
        '
        'TxtVal2
        '
        Me.TxtVal2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal2.Location = New System.Drawing.Point(213, 18)
        Me.TxtVal2.Name = "TxtVal2"
        Me.TxtVal2.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal2.TabIndex = 13
        Me.TxtVal2.Visible = False
        '
        'LblVal2
        '
        Me.LblVal2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal2.AutoSize = True
        Me.LblVal2.Location = New System.Drawing.Point(148, 21)
        Me.LblVal2.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal2.Name = "LblVal2"
        Me.LblVal2.Size = New System.Drawing.Size(60, 13)
        Me.LblVal2.TabIndex = 14
        Me.LblVal2.Text = "A"
        Me.LblVal2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal2.Visible = False
        '
        'TxtVal3
        '
        Me.TxtVal3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal3.Location = New System.Drawing.Point(343, 17)
        Me.TxtVal3.Name = "TxtVal3"
        Me.TxtVal3.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal3.TabIndex = 15
        Me.TxtVal3.Visible = False
        '
        'LblVal3
        '
        Me.LblVal3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal3.AutoSize = True
        Me.LblVal3.Location = New System.Drawing.Point(278, 20)
        Me.LblVal3.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal3.Name = "LblVal3"
        Me.LblVal3.Size = New System.Drawing.Size(60, 13)
        Me.LblVal3.TabIndex = 16
        Me.LblVal3.Text = "A"
        Me.LblVal3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal3.Visible = False
        '
        'TxtVal4
        '
        Me.TxtVal4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal4.Location = New System.Drawing.Point(475, 17)
        Me.TxtVal4.Name = "TxtVal4"
        Me.TxtVal4.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal4.TabIndex = 17
        Me.TxtVal4.Visible = False
        '
        'TxtVal5
        '
        Me.TxtVal5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal5.Location = New System.Drawing.Point(80, 42)
        Me.TxtVal5.Name = "TxtVal5"
        Me.TxtVal5.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal5.TabIndex = 19
        Me.TxtVal5.Visible = False
        '
        'LblVal5
        '
        Me.LblVal5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal5.AutoSize = True
        Me.LblVal5.Location = New System.Drawing.Point(15, 45)
        Me.LblVal5.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal5.Name = "LblVal5"
        Me.LblVal5.Size = New System.Drawing.Size(60, 13)
        Me.LblVal5.TabIndex = 20
        Me.LblVal5.Text = "A"
        Me.LblVal5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal5.Visible = False
        '
        'TxtVal6
        '
        Me.TxtVal6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal6.Location = New System.Drawing.Point(213, 43)
        Me.TxtVal6.Name = "TxtVal6"
        Me.TxtVal6.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal6.TabIndex = 21
        Me.TxtVal6.Visible = False
        '
        'LblVal6
        '
        Me.LblVal6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal6.AutoSize = True
        Me.LblVal6.Location = New System.Drawing.Point(148, 46)
        Me.LblVal6.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal6.Name = "LblVal6"
        Me.LblVal6.Size = New System.Drawing.Size(60, 13)
        Me.LblVal6.TabIndex = 22
        Me.LblVal6.Text = "A"
        Me.LblVal6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal6.Visible = False
        '
        'GrpCurrent
        '
        Me.GrpCurrent.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GrpCurrent.Controls.Add(Me.LblVal12)
        Me.GrpCurrent.Controls.Add(Me.TxtVal12)
        Me.GrpCurrent.Controls.Add(Me.LblVal11)
        Me.GrpCurrent.Controls.Add(Me.TxtVal11)
        Me.GrpCurrent.Controls.Add(Me.LblVal10)
        Me.GrpCurrent.Controls.Add(Me.TxtVal10)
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
        Me.GrpCurrent.Location = New System.Drawing.Point(18, 426)
        Me.GrpCurrent.Name = "GrpCurrent"
        Me.GrpCurrent.Size = New System.Drawing.Size(591, 95)
        Me.GrpCurrent.TabIndex = 29
        Me.GrpCurrent.TabStop = False
        Me.GrpCurrent.Text = "Current Reading"
        '
        'LblVal12
        '
        Me.LblVal12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal12.AutoSize = True
        Me.LblVal12.Location = New System.Drawing.Point(410, 71)
        Me.LblVal12.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal12.Name = "LblVal12"
        Me.LblVal12.Size = New System.Drawing.Size(60, 13)
        Me.LblVal12.TabIndex = 34
        Me.LblVal12.Text = "A"
        Me.LblVal12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal12.Visible = False
        '
        'TxtVal12
        '
        Me.TxtVal12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal12.Location = New System.Drawing.Point(475, 67)
        Me.TxtVal12.Name = "TxtVal12"
        Me.TxtVal12.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal12.TabIndex = 33
        Me.TxtVal12.Visible = False
        '
        'LblVal11
        '
        Me.LblVal11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal11.AutoSize = True
        Me.LblVal11.Location = New System.Drawing.Point(277, 73)
        Me.LblVal11.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal11.Name = "LblVal11"
        Me.LblVal11.Size = New System.Drawing.Size(60, 13)
        Me.LblVal11.TabIndex = 32
        Me.LblVal11.Text = "A"
        Me.LblVal11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal11.Visible = False
        '
        'TxtVal11
        '
        Me.TxtVal11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal11.Location = New System.Drawing.Point(342, 69)
        Me.TxtVal11.Name = "TxtVal11"
        Me.TxtVal11.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal11.TabIndex = 31
        Me.TxtVal11.Visible = False
        '
        'LblVal10
        '
        Me.LblVal10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal10.AutoSize = True
        Me.LblVal10.Location = New System.Drawing.Point(148, 73)
        Me.LblVal10.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal10.Name = "LblVal10"
        Me.LblVal10.Size = New System.Drawing.Size(60, 13)
        Me.LblVal10.TabIndex = 30
        Me.LblVal10.Text = "A"
        Me.LblVal10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal10.Visible = False
        '
        'TxtVal10
        '
        Me.TxtVal10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal10.Location = New System.Drawing.Point(213, 69)
        Me.TxtVal10.Name = "TxtVal10"
        Me.TxtVal10.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal10.TabIndex = 29
        Me.TxtVal10.Visible = False
        '
        'LblVal9
        '
        Me.LblVal9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal9.AutoSize = True
        Me.LblVal9.Location = New System.Drawing.Point(16, 72)
        Me.LblVal9.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal9.Name = "LblVal9"
        Me.LblVal9.Size = New System.Drawing.Size(60, 13)
        Me.LblVal9.TabIndex = 28
        Me.LblVal9.Text = "A"
        Me.LblVal9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal9.Visible = False
        '
        'TxtVal9
        '
        Me.TxtVal9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal9.Location = New System.Drawing.Point(81, 68)
        Me.TxtVal9.Name = "TxtVal9"
        Me.TxtVal9.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal9.TabIndex = 27
        Me.TxtVal9.Visible = False
        '
        'LblVal8
        '
        Me.LblVal8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal8.AutoSize = True
        Me.LblVal8.Location = New System.Drawing.Point(410, 46)
        Me.LblVal8.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal8.Name = "LblVal8"
        Me.LblVal8.Size = New System.Drawing.Size(60, 13)
        Me.LblVal8.TabIndex = 26
        Me.LblVal8.Text = "A"
        Me.LblVal8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal8.Visible = False
        '
        'TxtVal8
        '
        Me.TxtVal8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal8.Location = New System.Drawing.Point(475, 42)
        Me.TxtVal8.Name = "TxtVal8"
        Me.TxtVal8.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal8.TabIndex = 25
        Me.TxtVal8.Visible = False
        '
        'LblVal7
        '
        Me.LblVal7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal7.AutoSize = True
        Me.LblVal7.Location = New System.Drawing.Point(278, 46)
        Me.LblVal7.MinimumSize = New System.Drawing.Size(60, 0)
        Me.LblVal7.Name = "LblVal7"
        Me.LblVal7.Size = New System.Drawing.Size(60, 13)
        Me.LblVal7.TabIndex = 24
        Me.LblVal7.Text = "A"
        Me.LblVal7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblVal7.Visible = False
        '
        'TxtVal7
        '
        Me.TxtVal7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal7.Location = New System.Drawing.Point(343, 43)
        Me.TxtVal7.Name = "TxtVal7"
        Me.TxtVal7.Size = New System.Drawing.Size(60, 20)
        Me.TxtVal7.TabIndex = 23
        Me.TxtVal7.Visible = False
        '
        'GrpTime
        '
        Me.GrpTime.Controls.Add(Me.Rdo5Min)
        Me.GrpTime.Controls.Add(Me.Rdo2Min)
        Me.GrpTime.Location = New System.Drawing.Point(365, 60)
        Me.GrpTime.Name = "GrpTime"
        Me.GrpTime.Size = New System.Drawing.Size(120, 40)
        Me.GrpTime.TabIndex = 31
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
        Me.Rdo2Min.Location = New System.Drawing.Point(10, 18)
        Me.Rdo2Min.Name = "Rdo2Min"
        Me.Rdo2Min.Size = New System.Drawing.Size(51, 17)
        Me.Rdo2Min.TabIndex = 0
        Me.Rdo2Min.Text = "2 Min"
        Me.Rdo2Min.UseVisualStyleBackColor = True
        '
        'CmdDrive7
        '
        Me.CmdDrive7.Location = New System.Drawing.Point(577, 24)
        Me.CmdDrive7.Name = "CmdDrive7"
        Me.CmdDrive7.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive7.TabIndex = 32
        Me.CmdDrive7.Text = "C:"
        Me.CmdDrive7.UseVisualStyleBackColor = True
        Me.CmdDrive7.Visible = False
        '
        'CmdDrive8
        '
        Me.CmdDrive8.Location = New System.Drawing.Point(613, 24)
        Me.CmdDrive8.Name = "CmdDrive8"
        Me.CmdDrive8.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive8.TabIndex = 33
        Me.CmdDrive8.Text = "C:"
        Me.CmdDrive8.UseVisualStyleBackColor = True
        Me.CmdDrive8.Visible = False
        '
        'CmdDrive9
        '
        Me.CmdDrive9.Location = New System.Drawing.Point(504, 65)
        Me.CmdDrive9.Name = "CmdDrive9"
        Me.CmdDrive9.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive9.TabIndex = 34
        Me.CmdDrive9.Text = "C:"
        Me.CmdDrive9.UseVisualStyleBackColor = True
        Me.CmdDrive9.Visible = False
        '
        'CmdDrive10
        '
        Me.CmdDrive10.Location = New System.Drawing.Point(541, 65)
        Me.CmdDrive10.Name = "CmdDrive10"
        Me.CmdDrive10.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive10.TabIndex = 35
        Me.CmdDrive10.Text = "C:"
        Me.CmdDrive10.UseVisualStyleBackColor = True
        Me.CmdDrive10.Visible = False
        '
        'CmdDrive11
        '
        Me.CmdDrive11.Location = New System.Drawing.Point(577, 66)
        Me.CmdDrive11.Name = "CmdDrive11"
        Me.CmdDrive11.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive11.TabIndex = 36
        Me.CmdDrive11.Text = "C:"
        Me.CmdDrive11.UseVisualStyleBackColor = True
        Me.CmdDrive11.Visible = False
        '
        'CmdDrive12
        '
        Me.CmdDrive12.Location = New System.Drawing.Point(613, 66)
        Me.CmdDrive12.Name = "CmdDrive12"
        Me.CmdDrive12.Size = New System.Drawing.Size(30, 30)
        Me.CmdDrive12.TabIndex = 37
        Me.CmdDrive12.Text = "C:"
        Me.CmdDrive12.UseVisualStyleBackColor = True
        Me.CmdDrive12.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.DToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(657, 24)
        Me.MenuStrip1.TabIndex = 38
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
        Me.DToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewIn3DToolStripMenuItem})
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(33, 20)
        Me.DToolStripMenuItem.Text = "3D"
        '
        'ViewIn3DToolStripMenuItem
        '
        Me.ViewIn3DToolStripMenuItem.Name = "ViewIn3DToolStripMenuItem"
        Me.ViewIn3DToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.ViewIn3DToolStripMenuItem.Text = "View in 3D"
        '
        'DiabdiskMonitor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(657, 627)
        Me.Controls.Add(Me.CmdDrive12)
        Me.Controls.Add(Me.CmdDrive11)
        Me.Controls.Add(Me.CmdDrive10)
        Me.Controls.Add(Me.CmdDrive9)
        Me.Controls.Add(Me.CmdDrive8)
        Me.Controls.Add(Me.CmdDrive7)
        Me.Controls.Add(Me.GrpTime)
        Me.Controls.Add(Me.GrpCurrent)
        Me.Controls.Add(Me.GrpAvg)
        Me.Controls.Add(Me.GrpScale)
        Me.Controls.Add(Me.CmdDrive6)
        Me.Controls.Add(Me.CmdDrive5)
        Me.Controls.Add(Me.CmdDrive4)
        Me.Controls.Add(Me.CmdDrive3)
        Me.Controls.Add(Me.CmdDrive2)
        Me.Controls.Add(Me.CmdDrive1)
        Me.Controls.Add(Me.CmdDiskTfrs)
        Me.Controls.Add(Me.CmdQueueLen)
        Me.Controls.Add(Me.CmdDiskTime)
        Me.Controls.Add(Me.ChartDiskUse)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "DiabdiskMonitor"
        Me.Text = "Disk Analysis"
        CType(Me.ChartDiskUse, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
