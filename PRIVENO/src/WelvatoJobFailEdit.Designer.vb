<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoJobFailEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoJobFailEdit))
        Me.CmdSave = New System.Windows.Forms.Button
        Me.CmdExit = New System.Windows.Forms.Button
        Me.TxtResolution = New System.Windows.Forms.TextBox
        Me.ChkResolved = New System.Windows.Forms.CheckBox
        Me.LblResolution = New System.Windows.Forms.Label
        Me.TxtError = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblStatus = New System.Windows.Forms.Label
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
        'TxtResolution
        '
        Me.TxtResolution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtResolution.Location = New System.Drawing.Point(69, 201)
        Me.TxtResolution.Multiline = True
        Me.TxtResolution.Name = "TxtResolution"
        Me.TxtResolution.Size = New System.Drawing.Size(480, 93)
        Me.TxtResolution.TabIndex = 2
        '
        'ChkResolved
        '
        Me.ChkResolved.AutoSize = True
        Me.ChkResolved.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkResolved.Location = New System.Drawing.Point(12, 81)
        Me.ChkResolved.Name = "ChkResolved"
        Me.ChkResolved.Size = New System.Drawing.Size(71, 17)
        Me.ChkResolved.TabIndex = 3
        Me.ChkResolved.Text = "Resolved"
        Me.ChkResolved.UseVisualStyleBackColor = True
        '
        'LblResolution
        '
        Me.LblResolution.AutoSize = True
        Me.LblResolution.Location = New System.Drawing.Point(6, 201)
        Me.LblResolution.Name = "LblResolution"
        Me.LblResolution.Size = New System.Drawing.Size(57, 13)
        Me.LblResolution.TabIndex = 4
        Me.LblResolution.Text = "Resolution"
        '
        'TxtError
        '
        Me.TxtError.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtError.Location = New System.Drawing.Point(69, 104)
        Me.TxtError.Multiline = True
        Me.TxtError.Name = "TxtError"
        Me.TxtError.Size = New System.Drawing.Size(480, 83)
        Me.TxtError.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Error"
        '
        'LblStatus
        '
        Me.LblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblStatus.AutoSize = True
        Me.LblStatus.Location = New System.Drawing.Point(6, 317)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(19, 13)
        Me.LblStatus.TabIndex = 7
        Me.LblStatus.Text = "***"
        '
        'WelvatoJobFailEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(561, 339)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtError)
        Me.Controls.Add(Me.LblResolution)
        Me.Controls.Add(Me.ChkResolved)
        Me.Controls.Add(Me.TxtResolution)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WelvatoJobFailEdit"
        Me.Text = "Failure Resolution"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents TxtResolution As System.Windows.Forms.TextBox
    Friend WithEvents ChkResolved As System.Windows.Forms.CheckBox
    Friend WithEvents LblResolution As System.Windows.Forms.Label
    Friend WithEvents TxtError As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblStatus As System.Windows.Forms.Label
End Class
