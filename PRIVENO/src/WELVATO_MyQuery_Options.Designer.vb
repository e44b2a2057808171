<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_MyQuery_Options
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_MyQuery_Options))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Txt_SQL_Library = New System.Windows.Forms.TextBox()
        Me.TxtFont = New System.Windows.Forms.TextBox()
        Me.TxtFontSize = New System.Windows.Forms.TextBox()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.CmdGetFiles = New System.Windows.Forms.Button()
        Me.CmdGetFont = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "SQL Library "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(51, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Font"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(468, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Size"
        Me.Label3.Visible = False
        '
        'Txt_SQL_Library
        '
        Me.Txt_SQL_Library.AllowDrop = True
        Me.Txt_SQL_Library.CausesValidation = False
        Me.Txt_SQL_Library.Location = New System.Drawing.Point(79, 42)
        Me.Txt_SQL_Library.Name = "Txt_SQL_Library"
        Me.Txt_SQL_Library.Size = New System.Drawing.Size(452, 20)
        Me.Txt_SQL_Library.TabIndex = 3
        '
        'TxtFont
        '
        Me.TxtFont.Location = New System.Drawing.Point(79, 70)
        Me.TxtFont.Name = "TxtFont"
        Me.TxtFont.Size = New System.Drawing.Size(375, 20)
        Me.TxtFont.TabIndex = 4
        Me.TxtFont.Visible = False
        '
        'TxtFontSize
        '
        Me.TxtFontSize.Location = New System.Drawing.Point(501, 70)
        Me.TxtFontSize.Name = "TxtFontSize"
        Me.TxtFontSize.Size = New System.Drawing.Size(30, 20)
        Me.TxtFontSize.TabIndex = 5
        Me.TxtFontSize.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CmdGetFiles
        '
        Me.CmdGetFiles.Location = New System.Drawing.Point(549, 40)
        Me.CmdGetFiles.Name = "CmdGetFiles"
        Me.CmdGetFiles.Size = New System.Drawing.Size(34, 23)
        Me.CmdGetFiles.TabIndex = 6
        Me.CmdGetFiles.Text = "..."
        Me.CmdGetFiles.UseVisualStyleBackColor = True
        '
        'CmdGetFont
        '
        Me.CmdGetFont.Location = New System.Drawing.Point(549, 68)
        Me.CmdGetFont.Name = "CmdGetFont"
        Me.CmdGetFont.Size = New System.Drawing.Size(34, 23)
        Me.CmdGetFont.TabIndex = 7
        Me.CmdGetFont.Text = "..."
        Me.CmdGetFont.UseVisualStyleBackColor = True
        Me.CmdGetFont.Visible = False
        '
        'CmdSave
        '
        Me.CmdSave.Location = New System.Drawing.Point(12, 12)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(109, 23)
        Me.CmdSave.TabIndex = 9
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Location = New System.Drawing.Point(14, 99)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(11, 13)
        Me.LblMessage.TabIndex = 10
        Me.LblMessage.Text = "*"
        '
        'WELVATO_MyQuery_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 121)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdGetFont)
        Me.Controls.Add(Me.CmdGetFiles)
        Me.Controls.Add(Me.TxtFontSize)
        Me.Controls.Add(Me.TxtFont)
        Me.Controls.Add(Me.Txt_SQL_Library)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATO_MyQuery_Options"
        Me.Text = "Query Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Txt_SQL_Library As System.Windows.Forms.TextBox
    Friend WithEvents TxtFont As System.Windows.Forms.TextBox
    Friend WithEvents TxtFontSize As System.Windows.Forms.TextBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CmdGetFiles As System.Windows.Forms.Button
    Friend WithEvents CmdGetFont As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LblMessage As System.Windows.Forms.Label
End Class
