<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOHostSystemInformation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOHostSystemInformation))
        Me.CmdGetMyKey = New System.Windows.Forms.Button()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.TxtUserKey = New System.Windows.Forms.TextBox()
        Me.TxtUserPassword = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdValidate = New System.Windows.Forms.Button()
        Me.CmdFreeTrial = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CmdGetMyKey
        '
        Me.CmdGetMyKey.Location = New System.Drawing.Point(12, 12)
        Me.CmdGetMyKey.Name = "CmdGetMyKey"
        Me.CmdGetMyKey.Size = New System.Drawing.Size(75, 23)
        Me.CmdGetMyKey.TabIndex = 0
        Me.CmdGetMyKey.Text = "Get My Key"
        Me.CmdGetMyKey.UseVisualStyleBackColor = True
        Me.CmdGetMyKey.Visible = False
        '
        'LblMsg
        '
        Me.LblMsg.Location = New System.Drawing.Point(12, 41)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(511, 214)
        Me.LblMsg.TabIndex = 1
        Me.LblMsg.Text = resources.GetString("LblMsg.Text")
        '
        'TxtUserKey
        '
        Me.TxtUserKey.Location = New System.Drawing.Point(3, 258)
        Me.TxtUserKey.Multiline = True
        Me.TxtUserKey.Name = "TxtUserKey"
        Me.TxtUserKey.Size = New System.Drawing.Size(608, 127)
        Me.TxtUserKey.TabIndex = 2
        '
        'TxtUserPassword
        '
        Me.TxtUserPassword.Location = New System.Drawing.Point(3, 472)
        Me.TxtUserPassword.Multiline = True
        Me.TxtUserPassword.Name = "TxtUserPassword"
        Me.TxtUserPassword.Size = New System.Drawing.Size(608, 129)
        Me.TxtUserPassword.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 395)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(508, 65)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'CmdValidate
        '
        Me.CmdValidate.Location = New System.Drawing.Point(536, 425)
        Me.CmdValidate.Name = "CmdValidate"
        Me.CmdValidate.Size = New System.Drawing.Size(75, 23)
        Me.CmdValidate.TabIndex = 5
        Me.CmdValidate.Text = "Validate"
        Me.CmdValidate.UseVisualStyleBackColor = True
        '
        'CmdFreeTrial
        '
        Me.CmdFreeTrial.Location = New System.Drawing.Point(536, 41)
        Me.CmdFreeTrial.Name = "CmdFreeTrial"
        Me.CmdFreeTrial.Size = New System.Drawing.Size(75, 23)
        Me.CmdFreeTrial.TabIndex = 6
        Me.CmdFreeTrial.Text = "Free Trial"
        Me.CmdFreeTrial.UseVisualStyleBackColor = True
        Me.CmdFreeTrial.Visible = False
        '
        'WELVATOHostSystemInformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 613)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.CmdFreeTrial)
        Me.Controls.Add(Me.CmdValidate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtUserPassword)
        Me.Controls.Add(Me.TxtUserKey)
        Me.Controls.Add(Me.CmdGetMyKey)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATOHostSystemInformation"
        Me.Text = "WELVATO Validation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdGetMyKey As System.Windows.Forms.Button
    Friend WithEvents LblMsg As System.Windows.Forms.Label
    Friend WithEvents TxtUserKey As System.Windows.Forms.TextBox
    Friend WithEvents TxtUserPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdValidate As System.Windows.Forms.Button
    Friend WithEvents CmdFreeTrial As System.Windows.Forms.Button
End Class
