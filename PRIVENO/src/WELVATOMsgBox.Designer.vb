<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOMsgBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOMsgBox))
        Me.CmdClose = New System.Windows.Forms.Button
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.CmdFormatSQL = New System.Windows.Forms.Button
        Me.GrdQryPlan = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.CmdShowPlan = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.GrdQryPlan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdClose
        '
        Me.CmdClose.Location = New System.Drawing.Point(480, 24)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(103, 23)
        Me.CmdClose.TabIndex = 1
        Me.CmdClose.Text = "Close"
        Me.CmdClose.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(12, 53)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(571, 194)
        Me.RichTextBox1.TabIndex = 2
        Me.RichTextBox1.Text = ""
        '
        'CmdFormatSQL
        '
        Me.CmdFormatSQL.Location = New System.Drawing.Point(12, 24)
        Me.CmdFormatSQL.Name = "CmdFormatSQL"
        Me.CmdFormatSQL.Size = New System.Drawing.Size(103, 23)
        Me.CmdFormatSQL.TabIndex = 3
        Me.CmdFormatSQL.Text = "Format SQL"
        Me.CmdFormatSQL.UseVisualStyleBackColor = True
        '
        'GrdQryPlan
        '
        Me.GrdQryPlan.AllowHorizontalSplit = True
        Me.GrdQryPlan.AllowUpdate = False
        Me.GrdQryPlan.AllowUpdateOnBlur = False
        Me.GrdQryPlan.AllowVerticalSplit = True
        Me.GrdQryPlan.AlternatingRows = True
        Me.GrdQryPlan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdQryPlan.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdQryPlan.Images.Add(CType(resources.GetObject("GrdQryPlan.Images"), System.Drawing.Image))
        Me.GrdQryPlan.Location = New System.Drawing.Point(12, 253)
        Me.GrdQryPlan.Name = "GrdQryPlan"
        Me.GrdQryPlan.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdQryPlan.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdQryPlan.PreviewInfo.ZoomFactor = 75
        Me.GrdQryPlan.PrintInfo.PageSettings = CType(resources.GetObject("GrdQryPlan.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdQryPlan.Size = New System.Drawing.Size(571, 183)
        Me.GrdQryPlan.TabIndex = 9
        Me.GrdQryPlan.PropBag = resources.GetString("GrdQryPlan.PropBag")
        '
        'CmdShowPlan
        '
        Me.CmdShowPlan.Location = New System.Drawing.Point(121, 24)
        Me.CmdShowPlan.Name = "CmdShowPlan"
        Me.CmdShowPlan.Size = New System.Drawing.Size(103, 23)
        Me.CmdShowPlan.TabIndex = 10
        Me.CmdShowPlan.Text = "Show Query Plan"
        Me.CmdShowPlan.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(595, 24)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'WELVATOMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(595, 461)
        Me.Controls.Add(Me.CmdShowPlan)
        Me.Controls.Add(Me.GrdQryPlan)
        Me.Controls.Add(Me.CmdFormatSQL)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATOMsgBox"
        Me.Text = "WELVATO Query Analysis"
        CType(Me.GrdQryPlan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents CmdFormatSQL As System.Windows.Forms.Button
    Friend WithEvents GrdQryPlan As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdShowPlan As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
