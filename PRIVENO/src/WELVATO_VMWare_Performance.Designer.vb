<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_VMWare_Performance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_VMWare_Performance))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrpScale = New System.Windows.Forms.GroupBox()
        Me.Rdo100000000 = New System.Windows.Forms.RadioButton()
        Me.Rdo10000000 = New System.Windows.Forms.RadioButton()
        Me.Rdo1000000 = New System.Windows.Forms.RadioButton()
        Me.Rdo100000 = New System.Windows.Forms.RadioButton()
        Me.Rdo10000 = New System.Windows.Forms.RadioButton()
        Me.Rdo1000 = New System.Windows.Forms.RadioButton()
        Me.Rdo500 = New System.Windows.Forms.RadioButton()
        Me.Rdo250 = New System.Windows.Forms.RadioButton()
        Me.Rdo100 = New System.Windows.Forms.RadioButton()
        Me.GrpTime = New System.Windows.Forms.GroupBox()
        Me.Rdo5Min = New System.Windows.Forms.RadioButton()
        Me.Rdo2Min = New System.Windows.Forms.RadioButton()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.ChartMemUse = New C1.Win.C1Chart.C1Chart()
        Me.GrpCurrent = New System.Windows.Forms.GroupBox()
        Me.LblVal1 = New System.Windows.Forms.Label()
        Me.LblVal3 = New System.Windows.Forms.Label()
        Me.TxtVal3 = New System.Windows.Forms.TextBox()
        Me.LblVal2 = New System.Windows.Forms.Label()
        Me.TxtVal2 = New System.Windows.Forms.TextBox()
        Me.TxtVal1 = New System.Windows.Forms.TextBox()
        Me.GrpAvg = New System.Windows.Forms.GroupBox()
        Me.LblAvg1 = New System.Windows.Forms.Label()
        Me.LblAvg3 = New System.Windows.Forms.Label()
        Me.TxtAvg3 = New System.Windows.Forms.TextBox()
        Me.LblAvg2 = New System.Windows.Forms.Label()
        Me.TxtAvg2 = New System.Windows.Forms.TextBox()
        Me.TxtAvg1 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblHostProcessorspeed = New System.Windows.Forms.Label()
        Me.LblCPUShare = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblCPUShareAmt = New System.Windows.Forms.Label()
        Me.LblProcSpeedAmt = New System.Windows.Forms.Label()
        Me.LblProcLimitamt = New System.Windows.Forms.Label()
        Me.LblMemshareamt = New System.Windows.Forms.Label()
        Me.LblMemResvAmt = New System.Windows.Forms.Label()
        Me.LblMemLimitAmt = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LblMemMapped = New System.Windows.Forms.Label()
        Me.LblMemSwapped = New System.Windows.Forms.Label()
        Me.LblMemUsed = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.GrpScale.SuspendLayout()
        Me.GrpTime.SuspendLayout()
        CType(Me.ChartMemUse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpCurrent.SuspendLayout()
        Me.GrpAvg.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(656, 24)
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
        Me.GrpScale.Location = New System.Drawing.Point(12, 27)
        Me.GrpScale.Name = "GrpScale"
        Me.GrpScale.Size = New System.Drawing.Size(348, 59)
        Me.GrpScale.TabIndex = 34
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
        'GrpTime
        '
        Me.GrpTime.Controls.Add(Me.Rdo5Min)
        Me.GrpTime.Controls.Add(Me.Rdo2Min)
        Me.GrpTime.Location = New System.Drawing.Point(375, 27)
        Me.GrpTime.Name = "GrpTime"
        Me.GrpTime.Size = New System.Drawing.Size(120, 40)
        Me.GrpTime.TabIndex = 35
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
        Me.CmdStop.Location = New System.Drawing.Point(501, 32)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(80, 35)
        Me.CmdStop.TabIndex = 36
        Me.CmdStop.Text = "Stop"
        Me.CmdStop.UseVisualStyleBackColor = True
        '
        'ChartMemUse
        '
        Me.ChartMemUse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ChartMemUse.Location = New System.Drawing.Point(12, 215)
        Me.ChartMemUse.Name = "ChartMemUse"
        Me.ChartMemUse.PropBag = resources.GetString("ChartMemUse.PropBag")
        Me.ChartMemUse.Size = New System.Drawing.Size(626, 316)
        Me.ChartMemUse.TabIndex = 37
        '
        'GrpCurrent
        '
        Me.GrpCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrpCurrent.Controls.Add(Me.LblVal1)
        Me.GrpCurrent.Controls.Add(Me.LblVal3)
        Me.GrpCurrent.Controls.Add(Me.TxtVal3)
        Me.GrpCurrent.Controls.Add(Me.LblVal2)
        Me.GrpCurrent.Controls.Add(Me.TxtVal2)
        Me.GrpCurrent.Controls.Add(Me.TxtVal1)
        Me.GrpCurrent.Location = New System.Drawing.Point(12, 538)
        Me.GrpCurrent.Name = "GrpCurrent"
        Me.GrpCurrent.Size = New System.Drawing.Size(626, 34)
        Me.GrpCurrent.TabIndex = 38
        Me.GrpCurrent.TabStop = False
        Me.GrpCurrent.Text = "Current Reading"
        '
        'LblVal1
        '
        Me.LblVal1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal1.AutoSize = True
        Me.LblVal1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVal1.Location = New System.Drawing.Point(15, 13)
        Me.LblVal1.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal1.Name = "LblVal1"
        Me.LblVal1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVal1.Size = New System.Drawing.Size(110, 13)
        Me.LblVal1.TabIndex = 12
        Me.LblVal1.Text = "A"
        Me.LblVal1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblVal3
        '
        Me.LblVal3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal3.AutoSize = True
        Me.LblVal3.Location = New System.Drawing.Point(418, 13)
        Me.LblVal3.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal3.Name = "LblVal3"
        Me.LblVal3.Size = New System.Drawing.Size(110, 13)
        Me.LblVal3.TabIndex = 16
        Me.LblVal3.Text = "A"
        Me.LblVal3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal3
        '
        Me.TxtVal3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal3.Location = New System.Drawing.Point(532, 10)
        Me.TxtVal3.Name = "TxtVal3"
        Me.TxtVal3.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal3.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.TxtVal3, "The extimated amount of memory the virtual machine is actively using.")
        '
        'LblVal2
        '
        Me.LblVal2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblVal2.AutoSize = True
        Me.LblVal2.Location = New System.Drawing.Point(218, 12)
        Me.LblVal2.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal2.Name = "LblVal2"
        Me.LblVal2.Size = New System.Drawing.Size(110, 13)
        Me.LblVal2.TabIndex = 14
        Me.LblVal2.Text = "A"
        Me.LblVal2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal2
        '
        Me.TxtVal2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal2.Location = New System.Drawing.Point(331, 10)
        Me.TxtVal2.Name = "TxtVal2"
        Me.TxtVal2.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal2.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.TxtVal2, "The approximate average effective speed of the VM's virtual CPU " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "over the time period betwe" & _
        "en the two samples.")
        '
        'TxtVal1
        '
        Me.TxtVal1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtVal1.Location = New System.Drawing.Point(129, 10)
        Me.TxtVal1.Name = "TxtVal1"
        Me.TxtVal1.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal1.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.TxtVal1, "Current load of the VM's virtual processor.")
        '
        'GrpAvg
        '
        Me.GrpAvg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrpAvg.Controls.Add(Me.LblAvg1)
        Me.GrpAvg.Controls.Add(Me.LblAvg3)
        Me.GrpAvg.Controls.Add(Me.TxtAvg3)
        Me.GrpAvg.Controls.Add(Me.LblAvg2)
        Me.GrpAvg.Controls.Add(Me.TxtAvg2)
        Me.GrpAvg.Controls.Add(Me.TxtAvg1)
        Me.GrpAvg.Location = New System.Drawing.Point(13, 578)
        Me.GrpAvg.Name = "GrpAvg"
        Me.GrpAvg.Size = New System.Drawing.Size(625, 36)
        Me.GrpAvg.TabIndex = 39
        Me.GrpAvg.TabStop = False
        Me.GrpAvg.Text = "Average"
        '
        'LblAvg1
        '
        Me.LblAvg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg1.AutoSize = True
        Me.LblAvg1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg1.Location = New System.Drawing.Point(14, 14)
        Me.LblAvg1.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg1.Name = "LblAvg1"
        Me.LblAvg1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg1.Size = New System.Drawing.Size(110, 13)
        Me.LblAvg1.TabIndex = 24
        Me.LblAvg1.Text = "A"
        Me.LblAvg1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAvg3
        '
        Me.LblAvg3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg3.AutoSize = True
        Me.LblAvg3.Location = New System.Drawing.Point(417, 14)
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
        Me.TxtAvg3.Location = New System.Drawing.Point(531, 11)
        Me.TxtAvg3.Name = "TxtAvg3"
        Me.TxtAvg3.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg3.TabIndex = 27
        '
        'LblAvg2
        '
        Me.LblAvg2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAvg2.AutoSize = True
        Me.LblAvg2.Location = New System.Drawing.Point(217, 14)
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
        Me.TxtAvg2.Location = New System.Drawing.Point(330, 11)
        Me.TxtAvg2.Name = "TxtAvg2"
        Me.TxtAvg2.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg2.TabIndex = 25
        '
        'TxtAvg1
        '
        Me.TxtAvg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtAvg1.Location = New System.Drawing.Point(126, 11)
        Me.TxtAvg1.Name = "TxtAvg1"
        Me.TxtAvg1.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg1.TabIndex = 23
        '
        'Timer1
        '
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(313, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Memory Limit:"
        Me.ToolTip1.SetToolTip(Me.Label2, "The maximum amount of memory in MB that is allowed to the virtual machine.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(56, 135)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Processor Limit:"
        Me.ToolTip1.SetToolTip(Me.Label1, "The maximum processing power in MHz allowed to the virtual machine. ")
        '
        'LblHostProcessorspeed
        '
        Me.LblHostProcessorspeed.AutoSize = True
        Me.LblHostProcessorspeed.Location = New System.Drawing.Point(21, 114)
        Me.LblHostProcessorspeed.Name = "LblHostProcessorspeed"
        Me.LblHostProcessorspeed.Size = New System.Drawing.Size(116, 13)
        Me.LblHostProcessorspeed.TabIndex = 41
        Me.LblHostProcessorspeed.Text = "Host Processor Speed:"
        Me.ToolTip1.SetToolTip(Me.LblHostProcessorspeed, "Host Processor Speed in MHz.")
        '
        'LblCPUShare
        '
        Me.LblCPUShare.AutoSize = True
        Me.LblCPUShare.Location = New System.Drawing.Point(71, 94)
        Me.LblCPUShare.Name = "LblCPUShare"
        Me.LblCPUShare.Size = New System.Drawing.Size(66, 13)
        Me.LblCPUShare.TabIndex = 40
        Me.LblCPUShare.Text = "CPU shares:"
        Me.ToolTip1.SetToolTip(Me.LblCPUShare, "The number of CPU shares associated with this virtual machine.")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(277, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 13)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Memory Reservation:"
        Me.ToolTip1.SetToolTip(Me.Label3, "The minimum amount of memory in MB that is guaranteed to the virtual machine.")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(301, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "Memory Shares:"
        Me.ToolTip1.SetToolTip(Me.Label4, "The amount of memory shares allocated to the virtual machine.")
        '
        'LblCPUShareAmt
        '
        Me.LblCPUShareAmt.AutoSize = True
        Me.LblCPUShareAmt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblCPUShareAmt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblCPUShareAmt.Location = New System.Drawing.Point(143, 94)
        Me.LblCPUShareAmt.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblCPUShareAmt.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblCPUShareAmt.Name = "LblCPUShareAmt"
        Me.LblCPUShareAmt.Size = New System.Drawing.Size(125, 15)
        Me.LblCPUShareAmt.TabIndex = 46
        Me.LblCPUShareAmt.Text = "CPUShareAmt"
        '
        'LblProcSpeedAmt
        '
        Me.LblProcSpeedAmt.AutoSize = True
        Me.LblProcSpeedAmt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblProcSpeedAmt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblProcSpeedAmt.Location = New System.Drawing.Point(143, 114)
        Me.LblProcSpeedAmt.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblProcSpeedAmt.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblProcSpeedAmt.Name = "LblProcSpeedAmt"
        Me.LblProcSpeedAmt.Size = New System.Drawing.Size(125, 15)
        Me.LblProcSpeedAmt.TabIndex = 47
        Me.LblProcSpeedAmt.Text = "ProcSpeedAmt"
        '
        'LblProcLimitamt
        '
        Me.LblProcLimitamt.AutoEllipsis = True
        Me.LblProcLimitamt.AutoSize = True
        Me.LblProcLimitamt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblProcLimitamt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblProcLimitamt.Location = New System.Drawing.Point(143, 135)
        Me.LblProcLimitamt.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblProcLimitamt.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblProcLimitamt.Name = "LblProcLimitamt"
        Me.LblProcLimitamt.Size = New System.Drawing.Size(125, 15)
        Me.LblProcLimitamt.TabIndex = 48
        Me.LblProcLimitamt.Text = "ProcLimit"
        '
        'LblMemshareamt
        '
        Me.LblMemshareamt.AutoSize = True
        Me.LblMemshareamt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMemshareamt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblMemshareamt.Location = New System.Drawing.Point(390, 94)
        Me.LblMemshareamt.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblMemshareamt.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblMemshareamt.Name = "LblMemshareamt"
        Me.LblMemshareamt.Size = New System.Drawing.Size(125, 15)
        Me.LblMemshareamt.TabIndex = 49
        Me.LblMemshareamt.Text = "MemShareAmt"
        '
        'LblMemResvAmt
        '
        Me.LblMemResvAmt.AutoSize = True
        Me.LblMemResvAmt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMemResvAmt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblMemResvAmt.Location = New System.Drawing.Point(390, 114)
        Me.LblMemResvAmt.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblMemResvAmt.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblMemResvAmt.Name = "LblMemResvAmt"
        Me.LblMemResvAmt.Size = New System.Drawing.Size(125, 15)
        Me.LblMemResvAmt.TabIndex = 50
        Me.LblMemResvAmt.Text = "MemReservationAmt"
        '
        'LblMemLimitAmt
        '
        Me.LblMemLimitAmt.AutoSize = True
        Me.LblMemLimitAmt.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMemLimitAmt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblMemLimitAmt.Location = New System.Drawing.Point(390, 135)
        Me.LblMemLimitAmt.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblMemLimitAmt.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblMemLimitAmt.Name = "LblMemLimitAmt"
        Me.LblMemLimitAmt.Size = New System.Drawing.Size(125, 15)
        Me.LblMemLimitAmt.TabIndex = 51
        Me.LblMemLimitAmt.Text = "MemLimitAmt"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(45, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Memory Mapped :"
        Me.ToolTip1.SetToolTip(Me.Label5, "Mapped memory size of this virtual machine. This is the current total " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "amount of guest memory that is backed " & _
        "by physical memory. Note this" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "memory may be shared by other machines on the same host.")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(42, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "Memory Swapped:"
        Me.ToolTip1.SetToolTip(Me.Label6, "The amount of memory associated with this virtual machine that has been swapped b" & _
        "y ESX.")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(309, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "Memory Used:"
        Me.ToolTip1.SetToolTip(Me.Label7, "The estimated amount of physical memory currently consumed for " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "this virtual machine's physical mem" & _
        "ory.")
        '
        'LblMemMapped
        '
        Me.LblMemMapped.AutoEllipsis = True
        Me.LblMemMapped.AutoSize = True
        Me.LblMemMapped.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMemMapped.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblMemMapped.Location = New System.Drawing.Point(143, 156)
        Me.LblMemMapped.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblMemMapped.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblMemMapped.Name = "LblMemMapped"
        Me.LblMemMapped.Size = New System.Drawing.Size(125, 15)
        Me.LblMemMapped.TabIndex = 52
        Me.LblMemMapped.Text = "MemMapped"
        '
        'LblMemSwapped
        '
        Me.LblMemSwapped.AutoEllipsis = True
        Me.LblMemSwapped.AutoSize = True
        Me.LblMemSwapped.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMemSwapped.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblMemSwapped.Location = New System.Drawing.Point(143, 177)
        Me.LblMemSwapped.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblMemSwapped.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblMemSwapped.Name = "LblMemSwapped"
        Me.LblMemSwapped.Size = New System.Drawing.Size(125, 15)
        Me.LblMemSwapped.TabIndex = 53
        Me.LblMemSwapped.Text = "MemSwapped"
        '
        'LblMemUsed
        '
        Me.LblMemUsed.AutoEllipsis = True
        Me.LblMemUsed.AutoSize = True
        Me.LblMemUsed.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMemUsed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblMemUsed.Location = New System.Drawing.Point(390, 156)
        Me.LblMemUsed.MaximumSize = New System.Drawing.Size(125, 0)
        Me.LblMemUsed.MinimumSize = New System.Drawing.Size(125, 0)
        Me.LblMemUsed.Name = "LblMemUsed"
        Me.LblMemUsed.Size = New System.Drawing.Size(125, 15)
        Me.LblMemUsed.TabIndex = 54
        Me.LblMemUsed.Text = "MemUsed"
        '
        'WELVATO_VMWare_Performance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 629)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LblMemUsed)
        Me.Controls.Add(Me.LblMemSwapped)
        Me.Controls.Add(Me.LblMemMapped)
        Me.Controls.Add(Me.LblMemLimitAmt)
        Me.Controls.Add(Me.LblMemResvAmt)
        Me.Controls.Add(Me.LblMemshareamt)
        Me.Controls.Add(Me.LblProcLimitamt)
        Me.Controls.Add(Me.LblProcSpeedAmt)
        Me.Controls.Add(Me.LblCPUShareAmt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblHostProcessorspeed)
        Me.Controls.Add(Me.LblCPUShare)
        Me.Controls.Add(Me.GrpAvg)
        Me.Controls.Add(Me.GrpCurrent)
        Me.Controls.Add(Me.ChartMemUse)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.GrpTime)
        Me.Controls.Add(Me.GrpScale)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATO_VMWare_Performance"
        Me.Text = "VMware Analysis"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GrpScale.ResumeLayout(False)
        Me.GrpScale.PerformLayout()
        Me.GrpTime.ResumeLayout(False)
        Me.GrpTime.PerformLayout()
        CType(Me.ChartMemUse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpCurrent.ResumeLayout(False)
        Me.GrpCurrent.PerformLayout()
        Me.GrpAvg.ResumeLayout(False)
        Me.GrpAvg.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrpScale As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo100000000 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo10000000 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo1000000 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo100000 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo10000 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo1000 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo500 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo250 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo100 As System.Windows.Forms.RadioButton
    Friend WithEvents GrpTime As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo5Min As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo2Min As System.Windows.Forms.RadioButton
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents ChartMemUse As C1.Win.C1Chart.C1Chart
    Friend WithEvents GrpCurrent As System.Windows.Forms.GroupBox
    Private WithEvents LblVal1 As System.Windows.Forms.Label
    Friend WithEvents LblVal3 As System.Windows.Forms.Label
    Friend WithEvents TxtVal3 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal2 As System.Windows.Forms.Label
    Friend WithEvents TxtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents GrpAvg As System.Windows.Forms.GroupBox
    Private WithEvents LblAvg1 As System.Windows.Forms.Label
    Friend WithEvents LblAvg3 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg3 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg2 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtAvg1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblHostProcessorspeed As System.Windows.Forms.Label
    Friend WithEvents LblCPUShare As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblCPUShareAmt As System.Windows.Forms.Label
    Friend WithEvents LblProcSpeedAmt As System.Windows.Forms.Label
    Friend WithEvents LblProcLimitamt As System.Windows.Forms.Label
    Friend WithEvents LblMemshareamt As System.Windows.Forms.Label
    Friend WithEvents LblMemResvAmt As System.Windows.Forms.Label
    Friend WithEvents LblMemLimitAmt As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LblMemMapped As System.Windows.Forms.Label
    Friend WithEvents LblMemSwapped As System.Windows.Forms.Label
    Friend WithEvents LblMemUsed As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
