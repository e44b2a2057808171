<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoJobFailEmailEdit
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
        Me.LblServer = New System.Windows.Forms.Label()
        Me.TxtServer = New System.Windows.Forms.TextBox()
        Me.LblDatabase = New System.Windows.Forms.Label()
        Me.TxtDatabase = New System.Windows.Forms.TextBox()
        Me.LblEmail = New System.Windows.Forms.Label()
        Me.TxtEmail = New System.Windows.Forms.TextBox()
        Me.ChkEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkPosConfirmation = New System.Windows.Forms.CheckBox()
        Me.LblStatus = New System.Windows.Forms.Label()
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
        'LblServer
        '
        Me.LblServer.AutoSize = True
        Me.LblServer.Location = New System.Drawing.Point(12, 67)
        Me.LblServer.Name = "LblServer"
        Me.LblServer.Size = New System.Drawing.Size(38, 13)
        Me.LblServer.TabIndex = 2
        Me.LblServer.Text = "Server"
        '
        'TxtServer
        '
        Me.TxtServer.Location = New System.Drawing.Point(80, 64)
        Me.TxtServer.Name = "TxtServer"
        Me.TxtServer.Size = New System.Drawing.Size(250, 20)
        Me.TxtServer.TabIndex = 3
        '
        'LblDatabase
        '
        Me.LblDatabase.AutoSize = True
        Me.LblDatabase.Location = New System.Drawing.Point(12, 93)
        Me.LblDatabase.Name = "LblDatabase"
        Me.LblDatabase.Size = New System.Drawing.Size(53, 13)
        Me.LblDatabase.TabIndex = 4
        Me.LblDatabase.Text = "Database"
        '
        'TxtDatabase
        '
        Me.TxtDatabase.Location = New System.Drawing.Point(80, 90)
        Me.TxtDatabase.MaxLength = 50
        Me.TxtDatabase.Name = "TxtDatabase"
        Me.TxtDatabase.Size = New System.Drawing.Size(250, 20)
        Me.TxtDatabase.TabIndex = 5
        '
        'LblEmail
        '
        Me.LblEmail.AutoSize = True
        Me.LblEmail.Location = New System.Drawing.Point(12, 119)
        Me.LblEmail.Name = "LblEmail"
        Me.LblEmail.Size = New System.Drawing.Size(32, 13)
        Me.LblEmail.TabIndex = 6
        Me.LblEmail.Text = "Email"
        '
        'TxtEmail
        '
        Me.TxtEmail.Location = New System.Drawing.Point(80, 116)
        Me.TxtEmail.MaxLength = 128
        Me.TxtEmail.Name = "TxtEmail"
        Me.TxtEmail.Size = New System.Drawing.Size(250, 20)
        Me.TxtEmail.TabIndex = 7
        '
        'ChkEnabled
        '
        Me.ChkEnabled.AutoSize = True
        Me.ChkEnabled.Location = New System.Drawing.Point(80, 142)
        Me.ChkEnabled.Name = "ChkEnabled"
        Me.ChkEnabled.Size = New System.Drawing.Size(65, 17)
        Me.ChkEnabled.TabIndex = 8
        Me.ChkEnabled.Text = "Enabled"
        Me.ChkEnabled.UseVisualStyleBackColor = True
        '
        'ChkPosConfirmation
        '
        Me.ChkPosConfirmation.AutoSize = True
        Me.ChkPosConfirmation.Location = New System.Drawing.Point(80, 165)
        Me.ChkPosConfirmation.Name = "ChkPosConfirmation"
        Me.ChkPosConfirmation.Size = New System.Drawing.Size(132, 17)
        Me.ChkPosConfirmation.TabIndex = 9
        Me.ChkPosConfirmation.Text = "Positive Confirmation"
        Me.ChkPosConfirmation.UseVisualStyleBackColor = True
        '
        'LblStatus
        '
        Me.LblStatus.AutoSize = True
        Me.LblStatus.Location = New System.Drawing.Point(12, 195)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(19, 13)
        Me.LblStatus.TabIndex = 10
        Me.LblStatus.Text = "***"
        '
        'WelvatoJobFailEmailEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 220)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.ChkPosConfirmation)
        Me.Controls.Add(Me.ChkEnabled)
        Me.Controls.Add(Me.TxtEmail)
        Me.Controls.Add(Me.LblEmail)
        Me.Controls.Add(Me.TxtDatabase)
        Me.Controls.Add(Me.LblDatabase)
        Me.Controls.Add(Me.TxtServer)
        Me.Controls.Add(Me.LblServer)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Name = "WelvatoJobFailEmailEdit"
        Me.Text = "Failed Job Email"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents LblServer As System.Windows.Forms.Label
    Friend WithEvents TxtServer As System.Windows.Forms.TextBox
    Friend WithEvents LblDatabase As System.Windows.Forms.Label
    Friend WithEvents TxtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents LblEmail As System.Windows.Forms.Label
    Friend WithEvents TxtEmail As System.Windows.Forms.TextBox
    Friend WithEvents ChkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPosConfirmation As System.Windows.Forms.CheckBox
    Friend WithEvents LblStatus As System.Windows.Forms.Label
End Class
