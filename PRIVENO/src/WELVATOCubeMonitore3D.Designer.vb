<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOCubeMonitore3D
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOCubeMonitore3D))
        Me.ChartDiag = New C1.Win.C1Chart3D.C1Chart3D()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Rdo6 = New System.Windows.Forms.RadioButton()
        Me.Rdo4 = New System.Windows.Forms.RadioButton()
        Me.Rdo2 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboMaxChart = New System.Windows.Forms.ComboBox()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ChartDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartDiag
        '
        Me.ChartDiag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ChartDiag.Location = New System.Drawing.Point(9, 48)
        Me.ChartDiag.Name = "ChartDiag"
        Me.ChartDiag.PropBag = resources.GetString("ChartDiag.PropBag")
        Me.ChartDiag.Size = New System.Drawing.Size(580, 484)
        Me.ChartDiag.TabIndex = 14
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rdo6)
        Me.GroupBox1.Controls.Add(Me.Rdo4)
        Me.GroupBox1.Controls.Add(Me.Rdo2)
        Me.GroupBox1.Location = New System.Drawing.Point(298, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 40)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time"
        '
        'Rdo6
        '
        Me.Rdo6.AutoSize = True
        Me.Rdo6.Location = New System.Drawing.Point(109, 13)
        Me.Rdo6.Name = "Rdo6"
        Me.Rdo6.Size = New System.Drawing.Size(51, 17)
        Me.Rdo6.TabIndex = 2
        Me.Rdo6.TabStop = True
        Me.Rdo6.Text = "6 Min"
        Me.Rdo6.UseVisualStyleBackColor = True
        '
        'Rdo4
        '
        Me.Rdo4.AutoSize = True
        Me.Rdo4.Location = New System.Drawing.Point(57, 13)
        Me.Rdo4.Name = "Rdo4"
        Me.Rdo4.Size = New System.Drawing.Size(51, 17)
        Me.Rdo4.TabIndex = 1
        Me.Rdo4.TabStop = True
        Me.Rdo4.Text = "4 Min"
        Me.Rdo4.UseVisualStyleBackColor = True
        '
        'Rdo2
        '
        Me.Rdo2.AutoSize = True
        Me.Rdo2.Location = New System.Drawing.Point(5, 13)
        Me.Rdo2.Name = "Rdo2"
        Me.Rdo2.Size = New System.Drawing.Size(51, 17)
        Me.Rdo2.TabIndex = 0
        Me.Rdo2.TabStop = True
        Me.Rdo2.Text = "2 Min"
        Me.Rdo2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(99, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Max Chart Amount"
        '
        'cboMaxChart
        '
        Me.cboMaxChart.FormattingEnabled = True
        Me.cboMaxChart.Items.AddRange(New Object() {"100", "250", "500", "1000", "5000", "10000", "50000", "100000", "1000000"})
        Me.cboMaxChart.Location = New System.Drawing.Point(199, 12)
        Me.cboMaxChart.Name = "cboMaxChart"
        Me.cboMaxChart.Size = New System.Drawing.Size(93, 21)
        Me.cboMaxChart.TabIndex = 16
        Me.cboMaxChart.Text = "100"
        '
        'CmdStop
        '
        Me.CmdStop.Location = New System.Drawing.Point(13, 10)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(75, 23)
        Me.CmdStop.TabIndex = 15
        Me.CmdStop.Text = "Pause"
        Me.CmdStop.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(211, 535)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 39)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Move: Use the mouse + shift." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Zoom: Use Mouse + Alt. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Reset:" & _
            " Type ""R"". " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 535)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(189, 39)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Rotate: Use Mouse to rotate the chart." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rotate on Axis: Use Mouse + X or Y." & _
            "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Scale: Use Mouse + CTRL." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Timer1
        '
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        '
        'WELVATOCubeMonitore3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 581)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboMaxChart)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.ChartDiag)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATOCubeMonitore3D"
        Me.Text = "WELVATO Cube Monitor 3D"
        CType(Me.ChartDiag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChartDiag As C1.Win.C1Chart3D.C1Chart3D
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo6 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo4 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMaxChart As System.Windows.Forms.ComboBox
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
