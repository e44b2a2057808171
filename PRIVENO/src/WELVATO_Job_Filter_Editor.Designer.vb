<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_Job_Filter_Editor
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
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.LblInstance = New System.Windows.Forms.Label()
        Me.TxtInstance = New System.Windows.Forms.TextBox()
        Me.LblJob = New System.Windows.Forms.Label()
        Me.TxtJobName = New System.Windows.Forms.TextBox()
        Me.DtpIgnoreUntil = New System.Windows.Forms.DateTimePicker()
        Me.LblIgnoreUntil = New System.Windows.Forms.Label()
        Me.ChkIgnoreAlways = New System.Windows.Forms.CheckBox()
        Me.ChkIgnoreIfRecentSuccess = New System.Windows.Forms.CheckBox()
        Me.LblDifference = New System.Windows.Forms.Label()
        Me.NudDifference = New System.Windows.Forms.NumericUpDown()
        Me.LblMessage = New System.Windows.Forms.Label()
        CType(Me.NudDifference, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdSave
        '
        Me.CmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(12, 12)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(93, 34)
        Me.CmdSave.TabIndex = 0
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdExit
        '
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.Location = New System.Drawing.Point(111, 12)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(93, 34)
        Me.CmdExit.TabIndex = 1
        Me.CmdExit.Text = "Exit"
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'LblInstance
        '
        Me.LblInstance.AutoSize = True
        Me.LblInstance.Location = New System.Drawing.Point(12, 67)
        Me.LblInstance.Name = "LblInstance"
        Me.LblInstance.Size = New System.Drawing.Size(48, 13)
        Me.LblInstance.TabIndex = 2
        Me.LblInstance.Text = "Instance"
        '
        'TxtInstance
        '
        Me.TxtInstance.Location = New System.Drawing.Point(150, 64)
        Me.TxtInstance.MaxLength = 150
        Me.TxtInstance.Name = "TxtInstance"
        Me.TxtInstance.Size = New System.Drawing.Size(250, 20)
        Me.TxtInstance.TabIndex = 3
        '
        'LblJob
        '
        Me.LblJob.AutoSize = True
        Me.LblJob.Location = New System.Drawing.Point(12, 93)
        Me.LblJob.Name = "LblJob"
        Me.LblJob.Size = New System.Drawing.Size(24, 13)
        Me.LblJob.TabIndex = 4
        Me.LblJob.Text = "Job"
        '
        'TxtJobName
        '
        Me.TxtJobName.Location = New System.Drawing.Point(150, 90)
        Me.TxtJobName.MaxLength = 250
        Me.TxtJobName.Name = "TxtJobName"
        Me.TxtJobName.Size = New System.Drawing.Size(250, 20)
        Me.TxtJobName.TabIndex = 5
        '
        'LblIgnoreUntil
        '
        Me.LblIgnoreUntil.AutoSize = True
        Me.LblIgnoreUntil.Location = New System.Drawing.Point(12, 119)
        Me.LblIgnoreUntil.Name = "LblIgnoreUntil"
        Me.LblIgnoreUntil.Size = New System.Drawing.Size(92, 13)
        Me.LblIgnoreUntil.TabIndex = 6
        Me.LblIgnoreUntil.Text = "Ignore Until Date"
        '
        'DtpIgnoreUntil
        '
        Me.DtpIgnoreUntil.Checked = False
        Me.DtpIgnoreUntil.Location = New System.Drawing.Point(150, 116)
        Me.DtpIgnoreUntil.Name = "DtpIgnoreUntil"
        Me.DtpIgnoreUntil.ShowCheckBox = True
        Me.DtpIgnoreUntil.Size = New System.Drawing.Size(250, 20)
        Me.DtpIgnoreUntil.TabIndex = 7
        '
        'ChkIgnoreAlways
        '
        Me.ChkIgnoreAlways.AutoSize = True
        Me.ChkIgnoreAlways.Location = New System.Drawing.Point(150, 142)
        Me.ChkIgnoreAlways.Name = "ChkIgnoreAlways"
        Me.ChkIgnoreAlways.Size = New System.Drawing.Size(92, 17)
        Me.ChkIgnoreAlways.TabIndex = 8
        Me.ChkIgnoreAlways.Text = "Ignore Always"
        Me.ChkIgnoreAlways.UseVisualStyleBackColor = True
        '
        'ChkIgnoreIfRecentSuccess
        '
        Me.ChkIgnoreIfRecentSuccess.AutoSize = True
        Me.ChkIgnoreIfRecentSuccess.Location = New System.Drawing.Point(150, 165)
        Me.ChkIgnoreIfRecentSuccess.Name = "ChkIgnoreIfRecentSuccess"
        Me.ChkIgnoreIfRecentSuccess.Size = New System.Drawing.Size(146, 17)
        Me.ChkIgnoreIfRecentSuccess.TabIndex = 9
        Me.ChkIgnoreIfRecentSuccess.Text = "Ignore if Recent Success"
        Me.ChkIgnoreIfRecentSuccess.UseVisualStyleBackColor = True
        '
        'LblDifference
        '
        Me.LblDifference.AutoSize = True
        Me.LblDifference.Location = New System.Drawing.Point(12, 190)
        Me.LblDifference.Name = "LblDifference"
        Me.LblDifference.Size = New System.Drawing.Size(56, 13)
        Me.LblDifference.TabIndex = 10
        Me.LblDifference.Text = "Difference"
        '
        'NudDifference
        '
        Me.NudDifference.Location = New System.Drawing.Point(150, 188)
        Me.NudDifference.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NudDifference.Name = "NudDifference"
        Me.NudDifference.Size = New System.Drawing.Size(92, 20)
        Me.NudDifference.TabIndex = 11
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.Location = New System.Drawing.Point(12, 222)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(0, 13)
        Me.LblMessage.TabIndex = 12
        '
        'WELVATO_Job_Filter_Editor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 250)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.NudDifference)
        Me.Controls.Add(Me.LblDifference)
        Me.Controls.Add(Me.ChkIgnoreIfRecentSuccess)
        Me.Controls.Add(Me.ChkIgnoreAlways)
        Me.Controls.Add(Me.DtpIgnoreUntil)
        Me.Controls.Add(Me.LblIgnoreUntil)
        Me.Controls.Add(Me.TxtJobName)
        Me.Controls.Add(Me.LblJob)
        Me.Controls.Add(Me.TxtInstance)
        Me.Controls.Add(Me.LblInstance)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Name = "WELVATO_Job_Filter_Editor"
        Me.Text = "WELVATO Job Filter Editor"
        CType(Me.NudDifference, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents LblInstance As System.Windows.Forms.Label
    Friend WithEvents TxtInstance As System.Windows.Forms.TextBox
    Friend WithEvents LblJob As System.Windows.Forms.Label
    Friend WithEvents TxtJobName As System.Windows.Forms.TextBox
    Friend WithEvents LblIgnoreUntil As System.Windows.Forms.Label
    Friend WithEvents DtpIgnoreUntil As System.Windows.Forms.DateTimePicker
    Friend WithEvents ChkIgnoreAlways As System.Windows.Forms.CheckBox
    Friend WithEvents ChkIgnoreIfRecentSuccess As System.Windows.Forms.CheckBox
    Friend WithEvents LblDifference As System.Windows.Forms.Label
    Friend WithEvents NudDifference As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblMessage As System.Windows.Forms.Label
End Class
