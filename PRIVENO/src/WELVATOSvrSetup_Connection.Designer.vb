<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOSvrSetup_Connection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOSvrSetup_Connection))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Rdo_Pipes = New System.Windows.Forms.RadioButton
        Me.Rdo_TCP = New System.Windows.Forms.RadioButton
        Me.Txt_Server = New System.Windows.Forms.TextBox
        Me.Txt_User = New System.Windows.Forms.TextBox
        Me.Txt_Password = New System.Windows.Forms.TextBox
        Me.CmdSave = New System.Windows.Forms.Button
        Me.CmdTest = New System.Windows.Forms.Button
        Me.LblMessage = New System.Windows.Forms.Label
        Me.Txt_Timeout = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(76, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(61, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(54, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "User Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rdo_Pipes)
        Me.GroupBox1.Controls.Add(Me.Rdo_TCP)
        Me.GroupBox1.Location = New System.Drawing.Point(120, 153)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(133, 67)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connection Type"
        '
        'Rdo_Pipes
        '
        Me.Rdo_Pipes.AutoSize = True
        Me.Rdo_Pipes.Location = New System.Drawing.Point(13, 42)
        Me.Rdo_Pipes.Name = "Rdo_Pipes"
        Me.Rdo_Pipes.Size = New System.Drawing.Size(88, 17)
        Me.Rdo_Pipes.TabIndex = 1
        Me.Rdo_Pipes.TabStop = True
        Me.Rdo_Pipes.Text = "Named Pipes"
        Me.Rdo_Pipes.UseVisualStyleBackColor = True
        '
        'Rdo_TCP
        '
        Me.Rdo_TCP.AutoSize = True
        Me.Rdo_TCP.Location = New System.Drawing.Point(13, 19)
        Me.Rdo_TCP.Name = "Rdo_TCP"
        Me.Rdo_TCP.Size = New System.Drawing.Size(61, 17)
        Me.Rdo_TCP.TabIndex = 0
        Me.Rdo_TCP.TabStop = True
        Me.Rdo_TCP.Text = "TCP/IP"
        Me.Rdo_TCP.UseVisualStyleBackColor = True
        '
        'Txt_Server
        '
        Me.Txt_Server.Location = New System.Drawing.Point(120, 49)
        Me.Txt_Server.Name = "Txt_Server"
        Me.Txt_Server.Size = New System.Drawing.Size(198, 20)
        Me.Txt_Server.TabIndex = 4
        '
        'Txt_User
        '
        Me.Txt_User.Location = New System.Drawing.Point(120, 75)
        Me.Txt_User.Name = "Txt_User"
        Me.Txt_User.Size = New System.Drawing.Size(198, 20)
        Me.Txt_User.TabIndex = 5
        '
        'Txt_Password
        '
        Me.Txt_Password.Location = New System.Drawing.Point(120, 101)
        Me.Txt_Password.Name = "Txt_Password"
        Me.Txt_Password.Size = New System.Drawing.Size(198, 20)
        Me.Txt_Password.TabIndex = 6
        '
        'CmdSave
        '
        Me.CmdSave.Location = New System.Drawing.Point(13, 13)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(75, 23)
        Me.CmdSave.TabIndex = 9
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdTest
        '
        Me.CmdTest.Location = New System.Drawing.Point(94, 13)
        Me.CmdTest.Name = "CmdTest"
        Me.CmdTest.Size = New System.Drawing.Size(75, 23)
        Me.CmdTest.TabIndex = 10
        Me.CmdTest.Text = "Test"
        Me.CmdTest.UseVisualStyleBackColor = True
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Location = New System.Drawing.Point(12, 233)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(325, 52)
        Me.LblMessage.TabIndex = 9
        Me.LblMessage.Text = resources.GetString("LblMessage.Text")
        '
        'Txt_Timeout
        '
        Me.Txt_Timeout.Location = New System.Drawing.Point(120, 127)
        Me.Txt_Timeout.Name = "Txt_Timeout"
        Me.Txt_Timeout.Size = New System.Drawing.Size(198, 20)
        Me.Txt_Timeout.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(69, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Timeout"
        '
        'WELVATOSvrSetup_Connection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 330)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Txt_Timeout)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.CmdTest)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.Txt_Password)
        Me.Controls.Add(Me.Txt_User)
        Me.Controls.Add(Me.Txt_Server)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATOSvrSetup_Connection"
        Me.Text = "WELVATOSvrSetup_Connection"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo_Pipes As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_TCP As System.Windows.Forms.RadioButton
    Friend WithEvents Txt_Server As System.Windows.Forms.TextBox
    Friend WithEvents Txt_User As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdTest As System.Windows.Forms.Button
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents Txt_Timeout As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
