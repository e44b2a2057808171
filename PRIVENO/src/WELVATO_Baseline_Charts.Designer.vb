<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_Baseline_Charts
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_Baseline_Charts))
        Me.ChartCurve = New C1.Win.C1Chart.C1Chart
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.DTM_QryEndTime = New System.Windows.Forms.DateTimePicker
        Me.DTM_QryStartTime = New System.Windows.Forms.DateTimePicker
        Me.DTM_QryEndDate = New System.Windows.Forms.DateTimePicker
        Me.DTM_QryStartDate = New System.Windows.Forms.DateTimePicker
        Me.CboTestType = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CboServers = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ChkShowValues = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RdoQry100000000 = New System.Windows.Forms.RadioButton
        Me.RdoQry10000000 = New System.Windows.Forms.RadioButton
        Me.RdoQryAuto = New System.Windows.Forms.RadioButton
        Me.RdoQry1000000 = New System.Windows.Forms.RadioButton
        Me.RdoQry100000 = New System.Windows.Forms.RadioButton
        Me.RdoQry10000 = New System.Windows.Forms.RadioButton
        Me.RdoQry1000 = New System.Windows.Forms.RadioButton
        Me.RdoQry500 = New System.Windows.Forms.RadioButton
        Me.RdoQry100 = New System.Windows.Forms.RadioButton
        Me.ChkTotTime = New System.Windows.Forms.CheckBox
        Me.ChkWaitTimeReading = New System.Windows.Forms.CheckBox
        Me.ChkWaitTimeWriting = New System.Windows.Forms.CheckBox
        Me.ChkSignalWaits = New System.Windows.Forms.CheckBox
        Me.ChkCPUUsed = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkConnections = New System.Windows.Forms.CheckBox
        Me.ChkReadsPerSec = New System.Windows.Forms.CheckBox
        Me.ChkWritesPerSec = New System.Windows.Forms.CheckBox
        CType(Me.ChartCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartCurve
        '
        Me.ChartCurve.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChartCurve.AutoScroll = True
        Me.ChartCurve.Location = New System.Drawing.Point(12, 114)
        Me.ChartCurve.Name = "ChartCurve"
        Me.ChartCurve.PropBag = resources.GetString("ChartCurve.PropBag")
        Me.ChartCurve.Size = New System.Drawing.Size(896, 370)
        Me.ChartCurve.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Refresh"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(370, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "End Date"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(109, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Start Date"
        '
        'DTM_QryEndTime
        '
        Me.DTM_QryEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTM_QryEndTime.Location = New System.Drawing.Point(533, 15)
        Me.DTM_QryEndTime.Name = "DTM_QryEndTime"
        Me.DTM_QryEndTime.ShowUpDown = True
        Me.DTM_QryEndTime.Size = New System.Drawing.Size(89, 20)
        Me.DTM_QryEndTime.TabIndex = 38
        '
        'DTM_QryStartTime
        '
        Me.DTM_QryStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTM_QryStartTime.Location = New System.Drawing.Point(275, 15)
        Me.DTM_QryStartTime.Name = "DTM_QryStartTime"
        Me.DTM_QryStartTime.ShowUpDown = True
        Me.DTM_QryStartTime.Size = New System.Drawing.Size(89, 20)
        Me.DTM_QryStartTime.TabIndex = 37
        Me.DTM_QryStartTime.Value = New Date(2012, 5, 20, 0, 1, 0, 0)
        '
        'DTM_QryEndDate
        '
        Me.DTM_QryEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTM_QryEndDate.Location = New System.Drawing.Point(428, 15)
        Me.DTM_QryEndDate.Name = "DTM_QryEndDate"
        Me.DTM_QryEndDate.Size = New System.Drawing.Size(99, 20)
        Me.DTM_QryEndDate.TabIndex = 36
        '
        'DTM_QryStartDate
        '
        Me.DTM_QryStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTM_QryStartDate.Location = New System.Drawing.Point(170, 15)
        Me.DTM_QryStartDate.Name = "DTM_QryStartDate"
        Me.DTM_QryStartDate.Size = New System.Drawing.Size(99, 20)
        Me.DTM_QryStartDate.TabIndex = 35
        '
        'CboTestType
        '
        Me.CboTestType.FormattingEnabled = True
        Me.CboTestType.Items.AddRange(New Object() {"Good", "Better", "Best"})
        Me.CboTestType.Location = New System.Drawing.Point(71, 46)
        Me.CboTestType.Name = "CboTestType"
        Me.CboTestType.Size = New System.Drawing.Size(121, 21)
        Me.CboTestType.TabIndex = 41
        Me.CboTestType.Text = "Better"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Test Type"
        '
        'CboServers
        '
        Me.CboServers.FormattingEnabled = True
        Me.CboServers.Location = New System.Drawing.Point(277, 46)
        Me.CboServers.Name = "CboServers"
        Me.CboServers.Size = New System.Drawing.Size(121, 21)
        Me.CboServers.TabIndex = 42
        Me.CboServers.Text = "ALL"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(233, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Server"
        '
        'ChkShowValues
        '
        Me.ChkShowValues.AutoSize = True
        Me.ChkShowValues.Checked = True
        Me.ChkShowValues.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkShowValues.Location = New System.Drawing.Point(431, 48)
        Me.ChkShowValues.Name = "ChkShowValues"
        Me.ChkShowValues.Size = New System.Drawing.Size(88, 17)
        Me.ChkShowValues.TabIndex = 44
        Me.ChkShowValues.Text = "Show Values"
        Me.ChkShowValues.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.RdoQry100000000)
        Me.GroupBox3.Controls.Add(Me.RdoQry10000000)
        Me.GroupBox3.Controls.Add(Me.RdoQryAuto)
        Me.GroupBox3.Controls.Add(Me.RdoQry1000000)
        Me.GroupBox3.Controls.Add(Me.RdoQry100000)
        Me.GroupBox3.Controls.Add(Me.RdoQry10000)
        Me.GroupBox3.Controls.Add(Me.RdoQry1000)
        Me.GroupBox3.Controls.Add(Me.RdoQry500)
        Me.GroupBox3.Controls.Add(Me.RdoQry100)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(13, 71)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(574, 38)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Scale"
        '
        'RdoQry100000000
        '
        Me.RdoQry100000000.AutoSize = True
        Me.RdoQry100000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry100000000.Location = New System.Drawing.Point(438, 15)
        Me.RdoQry100000000.Name = "RdoQry100000000"
        Me.RdoQry100000000.Size = New System.Drawing.Size(85, 17)
        Me.RdoQry100000000.TabIndex = 8
        Me.RdoQry100000000.Text = "100,000,000"
        Me.RdoQry100000000.UseVisualStyleBackColor = True
        '
        'RdoQry10000000
        '
        Me.RdoQry10000000.AutoSize = True
        Me.RdoQry10000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry10000000.Location = New System.Drawing.Point(359, 15)
        Me.RdoQry10000000.Name = "RdoQry10000000"
        Me.RdoQry10000000.Size = New System.Drawing.Size(79, 17)
        Me.RdoQry10000000.TabIndex = 7
        Me.RdoQry10000000.Text = "10,000,000"
        Me.RdoQry10000000.UseVisualStyleBackColor = True
        '
        'RdoQryAuto
        '
        Me.RdoQryAuto.AutoSize = True
        Me.RdoQryAuto.Checked = True
        Me.RdoQryAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQryAuto.Location = New System.Drawing.Point(523, 15)
        Me.RdoQryAuto.Name = "RdoQryAuto"
        Me.RdoQryAuto.Size = New System.Drawing.Size(47, 17)
        Me.RdoQryAuto.TabIndex = 6
        Me.RdoQryAuto.TabStop = True
        Me.RdoQryAuto.Text = "Auto"
        Me.RdoQryAuto.UseVisualStyleBackColor = True
        '
        'RdoQry1000000
        '
        Me.RdoQry1000000.AutoSize = True
        Me.RdoQry1000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry1000000.Location = New System.Drawing.Point(287, 15)
        Me.RdoQry1000000.Name = "RdoQry1000000"
        Me.RdoQry1000000.Size = New System.Drawing.Size(73, 17)
        Me.RdoQry1000000.TabIndex = 5
        Me.RdoQry1000000.Text = "1,000,000"
        Me.RdoQry1000000.UseVisualStyleBackColor = True
        '
        'RdoQry100000
        '
        Me.RdoQry100000.AutoSize = True
        Me.RdoQry100000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry100000.Location = New System.Drawing.Point(220, 15)
        Me.RdoQry100000.Name = "RdoQry100000"
        Me.RdoQry100000.Size = New System.Drawing.Size(64, 17)
        Me.RdoQry100000.TabIndex = 4
        Me.RdoQry100000.Text = "100,000"
        Me.RdoQry100000.UseVisualStyleBackColor = True
        '
        'RdoQry10000
        '
        Me.RdoQry10000.AutoSize = True
        Me.RdoQry10000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry10000.Location = New System.Drawing.Point(159, 15)
        Me.RdoQry10000.Name = "RdoQry10000"
        Me.RdoQry10000.Size = New System.Drawing.Size(58, 17)
        Me.RdoQry10000.TabIndex = 3
        Me.RdoQry10000.Text = "10,000"
        Me.RdoQry10000.UseVisualStyleBackColor = True
        '
        'RdoQry1000
        '
        Me.RdoQry1000.AutoSize = True
        Me.RdoQry1000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry1000.Location = New System.Drawing.Point(104, 15)
        Me.RdoQry1000.Name = "RdoQry1000"
        Me.RdoQry1000.Size = New System.Drawing.Size(52, 17)
        Me.RdoQry1000.TabIndex = 2
        Me.RdoQry1000.Text = "1,000"
        Me.RdoQry1000.UseVisualStyleBackColor = True
        '
        'RdoQry500
        '
        Me.RdoQry500.AutoSize = True
        Me.RdoQry500.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry500.Location = New System.Drawing.Point(55, 15)
        Me.RdoQry500.Name = "RdoQry500"
        Me.RdoQry500.Size = New System.Drawing.Size(43, 17)
        Me.RdoQry500.TabIndex = 1
        Me.RdoQry500.Text = "500"
        Me.RdoQry500.UseVisualStyleBackColor = True
        '
        'RdoQry100
        '
        Me.RdoQry100.AutoSize = True
        Me.RdoQry100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry100.Location = New System.Drawing.Point(6, 15)
        Me.RdoQry100.Name = "RdoQry100"
        Me.RdoQry100.Size = New System.Drawing.Size(43, 17)
        Me.RdoQry100.TabIndex = 0
        Me.RdoQry100.Text = "100"
        Me.RdoQry100.UseVisualStyleBackColor = True
        '
        'ChkTotTime
        '
        Me.ChkTotTime.AutoSize = True
        Me.ChkTotTime.Checked = True
        Me.ChkTotTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTotTime.Location = New System.Drawing.Point(643, 20)
        Me.ChkTotTime.Name = "ChkTotTime"
        Me.ChkTotTime.Size = New System.Drawing.Size(76, 17)
        Me.ChkTotTime.TabIndex = 46
        Me.ChkTotTime.Text = "Total Time"
        Me.ChkTotTime.UseVisualStyleBackColor = True
        '
        'ChkWaitTimeReading
        '
        Me.ChkWaitTimeReading.AutoSize = True
        Me.ChkWaitTimeReading.Location = New System.Drawing.Point(643, 43)
        Me.ChkWaitTimeReading.Name = "ChkWaitTimeReading"
        Me.ChkWaitTimeReading.Size = New System.Drawing.Size(117, 17)
        Me.ChkWaitTimeReading.TabIndex = 47
        Me.ChkWaitTimeReading.Text = "Wait Time Reading"
        Me.ChkWaitTimeReading.UseVisualStyleBackColor = True
        '
        'ChkWaitTimeWriting
        '
        Me.ChkWaitTimeWriting.AutoSize = True
        Me.ChkWaitTimeWriting.Location = New System.Drawing.Point(643, 66)
        Me.ChkWaitTimeWriting.Name = "ChkWaitTimeWriting"
        Me.ChkWaitTimeWriting.Size = New System.Drawing.Size(110, 17)
        Me.ChkWaitTimeWriting.TabIndex = 48
        Me.ChkWaitTimeWriting.Text = "Wait Time Writing"
        Me.ChkWaitTimeWriting.UseVisualStyleBackColor = True
        '
        'ChkSignalWaits
        '
        Me.ChkSignalWaits.AutoSize = True
        Me.ChkSignalWaits.Location = New System.Drawing.Point(643, 89)
        Me.ChkSignalWaits.Name = "ChkSignalWaits"
        Me.ChkSignalWaits.Size = New System.Drawing.Size(125, 17)
        Me.ChkSignalWaits.TabIndex = 49
        Me.ChkSignalWaits.Text = "Percent Signal Waits"
        Me.ToolTip1.SetToolTip(Me.ChkSignalWaits, "Percentage of waits that were spent waiting on " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CPU Resources")
        Me.ChkSignalWaits.UseVisualStyleBackColor = True
        '
        'ChkCPUUsed
        '
        Me.ChkCPUUsed.AutoSize = True
        Me.ChkCPUUsed.Location = New System.Drawing.Point(774, 20)
        Me.ChkCPUUsed.Name = "ChkCPUUsed"
        Me.ChkCPUUsed.Size = New System.Drawing.Size(149, 17)
        Me.ChkCPUUsed.TabIndex = 50
        Me.ChkCPUUsed.Text = "CPU % Utilized last 30 min"
        Me.ChkCPUUsed.UseVisualStyleBackColor = True
        '
        'ChkConnections
        '
        Me.ChkConnections.AutoSize = True
        Me.ChkConnections.Location = New System.Drawing.Point(774, 43)
        Me.ChkConnections.Name = "ChkConnections"
        Me.ChkConnections.Size = New System.Drawing.Size(85, 17)
        Me.ChkConnections.TabIndex = 51
        Me.ChkConnections.Text = "Connections"
        Me.ToolTip1.SetToolTip(Me.ChkConnections, "User connections during this test cycle.")
        Me.ChkConnections.UseVisualStyleBackColor = True
        '
        'ChkReadsPerSec
        '
        Me.ChkReadsPerSec.AutoSize = True
        Me.ChkReadsPerSec.Location = New System.Drawing.Point(774, 66)
        Me.ChkReadsPerSec.Name = "ChkReadsPerSec"
        Me.ChkReadsPerSec.Size = New System.Drawing.Size(116, 17)
        Me.ChkReadsPerSec.TabIndex = 52
        Me.ChkReadsPerSec.Text = "Reads Per Second"
        Me.ToolTip1.SetToolTip(Me.ChkReadsPerSec, "Reads Per Second calculated from a " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "24 hour period." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ChkReadsPerSec.UseVisualStyleBackColor = True
        '
        'ChkWritesPerSec
        '
        Me.ChkWritesPerSec.AutoSize = True
        Me.ChkWritesPerSec.Location = New System.Drawing.Point(774, 89)
        Me.ChkWritesPerSec.Name = "ChkWritesPerSec"
        Me.ChkWritesPerSec.Size = New System.Drawing.Size(115, 17)
        Me.ChkWritesPerSec.TabIndex = 53
        Me.ChkWritesPerSec.Text = "Writes Per Second"
        Me.ToolTip1.SetToolTip(Me.ChkWritesPerSec, "Writes Per Second calculated from a " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "24 hour period." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ChkWritesPerSec.UseVisualStyleBackColor = True
        '
        'WELVATO_Baseline_Charts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(939, 508)
        Me.Controls.Add(Me.ChkWritesPerSec)
        Me.Controls.Add(Me.ChkReadsPerSec)
        Me.Controls.Add(Me.ChkConnections)
        Me.Controls.Add(Me.ChkCPUUsed)
        Me.Controls.Add(Me.ChkSignalWaits)
        Me.Controls.Add(Me.ChkWaitTimeWriting)
        Me.Controls.Add(Me.ChkWaitTimeReading)
        Me.Controls.Add(Me.ChkTotTime)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ChkShowValues)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CboServers)
        Me.Controls.Add(Me.CboTestType)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.DTM_QryEndTime)
        Me.Controls.Add(Me.DTM_QryStartTime)
        Me.Controls.Add(Me.DTM_QryEndDate)
        Me.Controls.Add(Me.DTM_QryStartDate)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ChartCurve)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATO_Baseline_Charts"
        Me.Text = "WELVATO Benchmark Performance"
        CType(Me.ChartCurve, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChartCurve As C1.Win.C1Chart.C1Chart
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DTM_QryEndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTM_QryStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTM_QryEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTM_QryStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CboTestType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboServers As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ChkShowValues As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RdoQry100000000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry10000000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQryAuto As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry1000000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry100000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry10000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry1000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry500 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry100 As System.Windows.Forms.RadioButton
    Friend WithEvents ChkTotTime As System.Windows.Forms.CheckBox
    Friend WithEvents ChkWaitTimeReading As System.Windows.Forms.CheckBox
    Friend WithEvents ChkWaitTimeWriting As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSignalWaits As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCPUUsed As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChkConnections As System.Windows.Forms.CheckBox
    Friend WithEvents ChkReadsPerSec As System.Windows.Forms.CheckBox
    Friend WithEvents ChkWritesPerSec As System.Windows.Forms.CheckBox
End Class
