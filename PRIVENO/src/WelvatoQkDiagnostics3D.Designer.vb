<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoQkDiagnostics3D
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoQkDiagnostics3D))
        Me.ChartDiag = New C1.Win.C1Chart3D.C1Chart3D()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.cboMaxChart = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Rdo6 = New System.Windows.Forms.RadioButton()
        Me.Rdo4 = New System.Windows.Forms.RadioButton()
        Me.Rdo2 = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.ChartDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartDiag
        '
        Me.ChartDiag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ChartDiag.Location = New System.Drawing.Point(12, 42)
        Me.ChartDiag.Name = "ChartDiag"
        Me.ChartDiag.PropBag = resources.GetString("ChartDiag.PropBag")
        Me.ChartDiag.Size = New System.Drawing.Size(569, 470)
        Me.ChartDiag.TabIndex = 0
        '
        'Timer1
        '
        '
        'CmdStop
        '
        Me.CmdStop.Location = New System.Drawing.Point(13, 13)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(75, 23)
        Me.CmdStop.TabIndex = 1
        Me.CmdStop.Text = "Pause"
        Me.ToolTip1.SetToolTip(Me.CmdStop, "Pause and re-start the timer")
        Me.CmdStop.UseVisualStyleBackColor = True
        '
        'cboMaxChart
        '
        Me.cboMaxChart.FormattingEnabled = True
        Me.cboMaxChart.Items.AddRange(New Object() {"100", "250", "500", "1000", "5000", "10000", "50000", "100000", "1000000", "Auto"})
        Me.cboMaxChart.Location = New System.Drawing.Point(199, 15)
        Me.cboMaxChart.Name = "cboMaxChart"
        Me.cboMaxChart.Size = New System.Drawing.Size(93, 21)
        Me.cboMaxChart.TabIndex = 2
        Me.cboMaxChart.Text = "100"
        Me.ToolTip1.SetToolTip(Me.cboMaxChart, "This set the max amout the chart can auto grow" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to adjust for increasingly larger return" & _
                " values. Label " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "amounts are not affected by this." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(99, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Max Chart Amount"
        Me.ToolTip1.SetToolTip(Me.Label1, "This set the max amout the chart can auto grow" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to adjust for increasingly larger return" & _
                " values. Label " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "amounts are not affected by this.")
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 533)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(179, 39)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Rotate: Use Mouse." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rotate on axis: Use Mouse + X or Y." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Scale: Use" & _
            " Mouse + CTRL. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rdo6)
        Me.GroupBox1.Controls.Add(Me.Rdo4)
        Me.GroupBox1.Controls.Add(Me.Rdo2)
        Me.GroupBox1.Location = New System.Drawing.Point(298, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(179, 40)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "Set the chart historical time is seconds that can be displayed. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note the 5 and 10 min values can be affecte" & _
                "d by your computer " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "speed and actual time may be longer. ")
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
        Me.ToolTip1.SetToolTip(Me.Rdo6, "Set the chart historical time is seconds that can be displayed. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note the 4 and 6 min values can be affecte" & _
                "d by your computer " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "speed and actual time may be longer. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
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
        Me.ToolTip1.SetToolTip(Me.Rdo4, "Set the chart historical time is seconds that can be displayed. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note the 4 and 6 min values can be affecte" & _
                "d by your computer " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "speed and actual time may be longer. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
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
        Me.ToolTip1.SetToolTip(Me.Rdo2, "Set the chart historical time is seconds that can be displayed. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note the 4 and 6 min values can be affecte" & _
                "d by your computer " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "speed and actual time may be longer. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.Rdo2.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(209, 533)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 39)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Move: Use the mouse + shift." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Zoom: Use Mouse + Alt." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Reset" & _
            ": Type ""R"". "
        '
        'WelvatoQkDiagnostics3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(603, 581)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboMaxChart)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.ChartDiag)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WelvatoQkDiagnostics3D"
        Me.Text = "Welvato Quick Diagnostics 3D"
        CType(Me.ChartDiag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChartDiag As C1.Win.C1Chart3D.C1Chart3D
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents cboMaxChart As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo6 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo4 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo2 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
