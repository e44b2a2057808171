<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoSQLMonitor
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoSQLMonitor))
        Me.ChartSQLUse = New C1.Win.C1Chart.C1Chart()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LblVal1 = New System.Windows.Forms.Label()
        Me.LblVal4 = New System.Windows.Forms.Label()
        Me.Rdo100 = New System.Windows.Forms.RadioButton()
        Me.Rdo250 = New System.Windows.Forms.RadioButton()
        Me.Rdo500 = New System.Windows.Forms.RadioButton()
        Me.Rdo1000 = New System.Windows.Forms.RadioButton()
        Me.GrpScale = New System.Windows.Forms.GroupBox()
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.View3DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.ChartSQLUse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpScale.SuspendLayout()
        Me.GrpAvg.SuspendLayout()
        Me.GrpCurrent.SuspendLayout()
        Me.GrpTime.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartSQLUse
        '
        Me.ChartSQLUse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChartSQLUse.Location = New System.Drawing.Point(18, 80)
        Me.ChartSQLUse.Name = "ChartSQLUse"
        Me.ChartSQLUse.PropBag = resources.GetString("ChartSQLUse.PropBag")
        Me.ChartSQLUse.Size = New System.Drawing.Size(743, 323)
        Me.ChartSQLUse.TabIndex = 0
        '
        'LblVal1
        '
        Me.LblVal1.AutoSize = True
        Me.LblVal1.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVal1.Location = New System.Drawing.Point(6, 16)
        Me.LblVal1.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal1.Name = "LblVal1"
        Me.LblVal1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVal1.Size = New System.Drawing.Size(110, 15)
        Me.LblVal1.TabIndex = 12
        Me.LblVal1.Text = "A"
        Me.LblVal1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblVal4
        '
        Me.LblVal4.AutoSize = True
        Me.LblVal4.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal4.Location = New System.Drawing.Point(212, 16)
        Me.LblVal4.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal4.Name = "LblVal4"
        Me.LblVal4.Size = New System.Drawing.Size(110, 15)
        Me.LblVal4.TabIndex = 18
        Me.LblVal4.Text = "A"
        Me.LblVal4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.GrpScale.Controls.Add(Me.Rdo100000)
        Me.GrpScale.Controls.Add(Me.Rdo10000)
        Me.GrpScale.Controls.Add(Me.Rdo1000)
        Me.GrpScale.Controls.Add(Me.Rdo500)
        Me.GrpScale.Controls.Add(Me.Rdo250)
        Me.GrpScale.Controls.Add(Me.Rdo100)
        Me.GrpScale.Location = New System.Drawing.Point(12, 23)
        Me.GrpScale.Name = "GrpScale"
        Me.GrpScale.Size = New System.Drawing.Size(336, 40)
        Me.GrpScale.TabIndex = 27
        Me.GrpScale.TabStop = False
        Me.GrpScale.Text = "Scale"
        '
        'Rdo100000
        '
        Me.Rdo100000.AutoSize = True
        Me.Rdo100000.Location = New System.Drawing.Point(269, 19)
        Me.Rdo100000.Name = "Rdo100000"
        Me.Rdo100000.Size = New System.Drawing.Size(64, 17)
        Me.Rdo100000.TabIndex = 28
        Me.Rdo100000.Text = "100,000"
        Me.Rdo100000.UseVisualStyleBackColor = True
        '
        'Rdo10000
        '
        Me.Rdo10000.AutoSize = True
        Me.Rdo10000.Location = New System.Drawing.Point(208, 19)
        Me.Rdo10000.Name = "Rdo10000"
        Me.Rdo10000.Size = New System.Drawing.Size(58, 17)
        Me.Rdo10000.TabIndex = 27
        Me.Rdo10000.Text = "10,000"
        Me.Rdo10000.UseVisualStyleBackColor = True
        '
        'GrpAvg
        '
        Me.GrpAvg.Anchor = System.Windows.Forms.AnchorStyles.Bottom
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
        Me.GrpAvg.Location = New System.Drawing.Point(22, 492)
        Me.GrpAvg.Name = "GrpAvg"
        Me.GrpAvg.Size = New System.Drawing.Size(629, 84)
        Me.GrpAvg.TabIndex = 28
        Me.GrpAvg.TabStop = False
        Me.GrpAvg.Text = "Average"
        '
        'LblAvg9
        '
        Me.LblAvg9.AutoSize = True
        Me.LblAvg9.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg9.Location = New System.Drawing.Point(418, 58)
        Me.LblAvg9.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblAvg9.Name = "LblAvg9"
        Me.LblAvg9.Size = New System.Drawing.Size(115, 15)
        Me.LblAvg9.TabIndex = 40
        Me.LblAvg9.Text = "A"
        Me.LblAvg9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg9
        '
        Me.TxtAvg9.Location = New System.Drawing.Point(536, 55)
        Me.TxtAvg9.Name = "TxtAvg9"
        Me.TxtAvg9.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg9.TabIndex = 39
        '
        'LblAvg8
        '
        Me.LblAvg8.AutoSize = True
        Me.LblAvg8.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg8.Location = New System.Drawing.Point(418, 37)
        Me.LblAvg8.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblAvg8.Name = "LblAvg8"
        Me.LblAvg8.Size = New System.Drawing.Size(115, 15)
        Me.LblAvg8.TabIndex = 38
        Me.LblAvg8.Text = "A"
        Me.LblAvg8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg8
        '
        Me.TxtAvg8.Location = New System.Drawing.Point(536, 34)
        Me.TxtAvg8.Name = "TxtAvg8"
        Me.TxtAvg8.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg8.TabIndex = 37
        '
        'LblAvg7
        '
        Me.LblAvg7.AutoSize = True
        Me.LblAvg7.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg7.Location = New System.Drawing.Point(418, 18)
        Me.LblAvg7.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblAvg7.Name = "LblAvg7"
        Me.LblAvg7.Size = New System.Drawing.Size(115, 15)
        Me.LblAvg7.TabIndex = 36
        Me.LblAvg7.Text = "A"
        Me.LblAvg7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg7
        '
        Me.TxtAvg7.Location = New System.Drawing.Point(536, 13)
        Me.TxtAvg7.Name = "TxtAvg7"
        Me.TxtAvg7.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg7.TabIndex = 35
        '
        'LblAvg6
        '
        Me.LblAvg6.AutoSize = True
        Me.LblAvg6.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg6.Location = New System.Drawing.Point(209, 58)
        Me.LblAvg6.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblAvg6.Name = "LblAvg6"
        Me.LblAvg6.Size = New System.Drawing.Size(115, 15)
        Me.LblAvg6.TabIndex = 34
        Me.LblAvg6.Text = "A"
        Me.LblAvg6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg6
        '
        Me.TxtAvg6.Location = New System.Drawing.Point(326, 55)
        Me.TxtAvg6.Name = "TxtAvg6"
        Me.TxtAvg6.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg6.TabIndex = 33
        '
        'LblAvg5
        '
        Me.LblAvg5.AutoSize = True
        Me.LblAvg5.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg5.Location = New System.Drawing.Point(209, 37)
        Me.LblAvg5.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblAvg5.Name = "LblAvg5"
        Me.LblAvg5.Size = New System.Drawing.Size(115, 15)
        Me.LblAvg5.TabIndex = 32
        Me.LblAvg5.Text = "A"
        Me.LblAvg5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAvg4
        '
        Me.LblAvg4.AutoSize = True
        Me.LblAvg4.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg4.Location = New System.Drawing.Point(214, 17)
        Me.LblAvg4.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg4.Name = "LblAvg4"
        Me.LblAvg4.Size = New System.Drawing.Size(110, 15)
        Me.LblAvg4.TabIndex = 30
        Me.LblAvg4.Text = "A"
        Me.LblAvg4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg5
        '
        Me.TxtAvg5.Location = New System.Drawing.Point(326, 34)
        Me.TxtAvg5.Name = "TxtAvg5"
        Me.TxtAvg5.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg5.TabIndex = 31
        '
        'LblAvg1
        '
        Me.LblAvg1.AutoSize = True
        Me.LblAvg1.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAvg1.Location = New System.Drawing.Point(8, 16)
        Me.LblAvg1.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg1.Name = "LblAvg1"
        Me.LblAvg1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAvg1.Size = New System.Drawing.Size(110, 15)
        Me.LblAvg1.TabIndex = 24
        Me.LblAvg1.Text = "A"
        Me.LblAvg1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg4
        '
        Me.TxtAvg4.Location = New System.Drawing.Point(326, 13)
        Me.TxtAvg4.Name = "TxtAvg4"
        Me.TxtAvg4.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg4.TabIndex = 29
        '
        'LblAvg3
        '
        Me.LblAvg3.AutoSize = True
        Me.LblAvg3.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg3.Location = New System.Drawing.Point(7, 58)
        Me.LblAvg3.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg3.Name = "LblAvg3"
        Me.LblAvg3.Size = New System.Drawing.Size(110, 15)
        Me.LblAvg3.TabIndex = 28
        Me.LblAvg3.Text = "A"
        Me.LblAvg3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg3
        '
        Me.TxtAvg3.Location = New System.Drawing.Point(120, 55)
        Me.TxtAvg3.Name = "TxtAvg3"
        Me.TxtAvg3.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg3.TabIndex = 27
        '
        'LblAvg2
        '
        Me.LblAvg2.AutoSize = True
        Me.LblAvg2.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvg2.Location = New System.Drawing.Point(7, 37)
        Me.LblAvg2.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblAvg2.Name = "LblAvg2"
        Me.LblAvg2.Size = New System.Drawing.Size(110, 15)
        Me.LblAvg2.TabIndex = 26
        Me.LblAvg2.Text = "A"
        Me.LblAvg2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAvg2
        '
        Me.TxtAvg2.Location = New System.Drawing.Point(120, 34)
        Me.TxtAvg2.Name = "TxtAvg2"
        Me.TxtAvg2.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg2.TabIndex = 25
        '
        'TxtAvg1
        '
        Me.TxtAvg1.Location = New System.Drawing.Point(120, 13)
        Me.TxtAvg1.Name = "TxtAvg1"
        Me.TxtAvg1.Size = New System.Drawing.Size(84, 20)
        Me.TxtAvg1.TabIndex = 23
        '
        'TxtVal1
        '
        Me.TxtVal1.Location = New System.Drawing.Point(120, 13)
        Me.TxtVal1.Name = "TxtVal1"
        Me.TxtVal1.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal1.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.TxtVal1, resources.GetString("TxtVal1.ToolTip"))
        '
        'TxtVal2
        '
        Me.TxtVal2.Location = New System.Drawing.Point(120, 34)
        Me.TxtVal2.Name = "TxtVal2"
        Me.TxtVal2.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal2.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.TxtVal2, "Indicates now often SQL Server goes to the buffer not the hard disk, to get data. " & vbCrLf & "This should be > 95%. Consider adding more Ram if Less.")
        '
        'LblVal2
        '
        Me.LblVal2.AutoSize = True
        Me.LblVal2.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal2.Location = New System.Drawing.Point(6, 37)
        Me.LblVal2.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal2.Name = "LblVal2"
        Me.LblVal2.Size = New System.Drawing.Size(110, 15)
        Me.LblVal2.TabIndex = 14
        Me.LblVal2.Text = "A"
        Me.LblVal2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal3
        '
        Me.TxtVal3.Location = New System.Drawing.Point(120, 55)
        Me.TxtVal3.Name = "TxtVal3"
        Me.TxtVal3.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal3.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.TxtVal3, "Number of connection currently connected to SQL Server")
        '
        'LblVal3
        '
        Me.LblVal3.AutoSize = True
        Me.LblVal3.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal3.Location = New System.Drawing.Point(6, 58)
        Me.LblVal3.MinimumSize = New System.Drawing.Size(110, 0)
        Me.LblVal3.Name = "LblVal3"
        Me.LblVal3.Size = New System.Drawing.Size(110, 15)
        Me.LblVal3.TabIndex = 16
        Me.LblVal3.Text = "A"
        Me.LblVal3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal4
        '
        Me.TxtVal4.Location = New System.Drawing.Point(326, 13)
        Me.TxtVal4.Name = "TxtVal4"
        Me.TxtVal4.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal4.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TxtVal4, "This counter shows the number of locks per second that timed out. " & vbCrLf & "If you see anything above 0 for this counter, your users will " & vbCrLf & "experience problems as their queries are not completing.")
        '
        'TxtVal5
        '
        Me.TxtVal5.Location = New System.Drawing.Point(326, 35)
        Me.TxtVal5.Name = "TxtVal5"
        Me.TxtVal5.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal5.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.TxtVal5, "Number of SQL Batch request received by server. Like transactions " & vbCrLf & "you need to set a baseline and monitor over time. ")
        '
        'LblVal5
        '
        Me.LblVal5.AutoSize = True
        Me.LblVal5.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal5.Location = New System.Drawing.Point(207, 38)
        Me.LblVal5.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblVal5.Name = "LblVal5"
        Me.LblVal5.Size = New System.Drawing.Size(115, 15)
        Me.LblVal5.TabIndex = 20
        Me.LblVal5.Text = "A"
        Me.LblVal5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal6
        '
        Me.TxtVal6.Location = New System.Drawing.Point(326, 56)
        Me.TxtVal6.Name = "TxtVal6"
        Me.TxtVal6.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal6.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.TxtVal6, "Shows the number of transactions per second occuring on SQL Server. ")
        '
        'LblVal6
        '
        Me.LblVal6.AutoSize = True
        Me.LblVal6.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal6.Location = New System.Drawing.Point(207, 59)
        Me.LblVal6.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblVal6.Name = "LblVal6"
        Me.LblVal6.Size = New System.Drawing.Size(115, 15)
        Me.LblVal6.TabIndex = 22
        Me.LblVal6.Text = "A"
        Me.LblVal6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrpCurrent
        '
        Me.GrpCurrent.Anchor = System.Windows.Forms.AnchorStyles.Bottom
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
        Me.GrpCurrent.Location = New System.Drawing.Point(23, 409)
        Me.GrpCurrent.Name = "GrpCurrent"
        Me.GrpCurrent.Size = New System.Drawing.Size(628, 80)
        Me.GrpCurrent.TabIndex = 29
        Me.GrpCurrent.TabStop = False
        Me.GrpCurrent.Text = "Current Reading"
        '
        'LblVal9
        '
        Me.LblVal9.AutoSize = True
        Me.LblVal9.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal9.Location = New System.Drawing.Point(417, 58)
        Me.LblVal9.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblVal9.Name = "LblVal9"
        Me.LblVal9.Size = New System.Drawing.Size(115, 15)
        Me.LblVal9.TabIndex = 28
        Me.LblVal9.Text = "A"
        Me.LblVal9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal9
        '
        Me.TxtVal9.Location = New System.Drawing.Point(536, 55)
        Me.TxtVal9.Name = "TxtVal9"
        Me.TxtVal9.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal9.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.TxtVal9, "The number of threads currently active in this process. " & vbCrLf & "An instruction is the basic unit of instruction in a processor, " & vbCrLf & "and a thread is the object that executes instructions. ")
        '
        'LblVal8
        '
        Me.LblVal8.AutoSize = True
        Me.LblVal8.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal8.Location = New System.Drawing.Point(417, 37)
        Me.LblVal8.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblVal8.Name = "LblVal8"
        Me.LblVal8.Size = New System.Drawing.Size(115, 15)
        Me.LblVal8.TabIndex = 26
        Me.LblVal8.Text = "A"
        Me.LblVal8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal8
        '
        Me.TxtVal8.Location = New System.Drawing.Point(536, 34)
        Me.TxtVal8.Name = "TxtVal8"
        Me.TxtVal8.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal8.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.TxtVal8, "This is the time in milliseconds to acquire a " & vbCrLf & "lock. The lower the better.")
        '
        'LblVal7
        '
        Me.LblVal7.AutoSize = True
        Me.LblVal7.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVal7.Location = New System.Drawing.Point(417, 16)
        Me.LblVal7.MinimumSize = New System.Drawing.Size(115, 0)
        Me.LblVal7.Name = "LblVal7"
        Me.LblVal7.Size = New System.Drawing.Size(115, 15)
        Me.LblVal7.TabIndex = 24
        Me.LblVal7.Text = "A"
        Me.LblVal7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVal7
        '
        Me.TxtVal7.Location = New System.Drawing.Point(536, 13)
        Me.TxtVal7.Name = "TxtVal7"
        Me.TxtVal7.Size = New System.Drawing.Size(84, 20)
        Me.TxtVal7.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TxtVal7, resources.GetString("TxtVal7.ToolTip"))
        '
        'GrpTime
        '
        Me.GrpTime.Controls.Add(Me.Rdo5Min)
        Me.GrpTime.Controls.Add(Me.Rdo2Min)
        Me.GrpTime.Location = New System.Drawing.Point(359, 23)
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
        Me.CmdStop.Location = New System.Drawing.Point(612, 28)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(101, 35)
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
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.DToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(772, 24)
        Me.MenuStrip1.TabIndex = 32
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
        Me.DToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.View3DToolStripMenuItem})
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(33, 20)
        Me.DToolStripMenuItem.Text = "3D"
        '
        'View3DToolStripMenuItem
        '
        Me.View3DToolStripMenuItem.Name = "View3DToolStripMenuItem"
        Me.View3DToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.View3DToolStripMenuItem.Text = "View 3D"
        '
        'WelvatoSQLMonitor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(772, 590)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.GrpTime)
        Me.Controls.Add(Me.GrpCurrent)
        Me.Controls.Add(Me.GrpAvg)
        Me.Controls.Add(Me.GrpScale)
        Me.Controls.Add(Me.ChartSQLUse)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WelvatoSQLMonitor"
        Me.Text = "SQL Analysis"
        CType(Me.ChartSQLUse, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents LblVal8 As System.Windows.Forms.Label
    Friend WithEvents TxtVal8 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal7 As System.Windows.Forms.Label
    Friend WithEvents TxtVal7 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg8 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg8 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg7 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg7 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal9 As System.Windows.Forms.Label
    Friend WithEvents TxtVal9 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg9 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg9 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents View3DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartSQLUse As C1.Win.C1Chart.C1Chart
End Class
