<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoTrcit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoTrcit))
        Me.TxtTraceit = New System.Windows.Forms.TextBox()
        Me.GrdWelvatoTrace = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdGetTrace = New System.Windows.Forms.Button()
        Me.CmdPause = New System.Windows.Forms.Button()
        Me.CmdStopTrace = New System.Windows.Forms.Button()
        Me.CmdDetails = New System.Windows.Forms.Button()
        Me.CmdStartTrace = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelProgress = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblTrcEnd = New System.Windows.Forms.Label()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        CType(Me.GrdWelvatoTrace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtTraceit
        '
        Me.TxtTraceit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTraceit.Location = New System.Drawing.Point(12, 237)
        Me.TxtTraceit.Multiline = True
        Me.TxtTraceit.Name = "TxtTraceit"
        Me.TxtTraceit.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtTraceit.Size = New System.Drawing.Size(673, 145)
        Me.TxtTraceit.TabIndex = 0
        '
        'GrdWelvatoTrace
        '
        Me.GrdWelvatoTrace.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.GrdWelvatoTrace.AllowHorizontalSplit = True
        Me.GrdWelvatoTrace.AllowUpdate = False
        Me.GrdWelvatoTrace.AllowUpdateOnBlur = False
        Me.GrdWelvatoTrace.AllowVerticalSplit = True
        Me.GrdWelvatoTrace.AlternatingRows = True
        Me.GrdWelvatoTrace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdWelvatoTrace.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdWelvatoTrace.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GrdWelvatoTrace.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdWelvatoTrace.Images.Add(CType(resources.GetObject("GrdWelvatoTrace.Images"), System.Drawing.Image))
        Me.GrdWelvatoTrace.Location = New System.Drawing.Point(12, 54)
        Me.GrdWelvatoTrace.Name = "GrdWelvatoTrace"
        Me.GrdWelvatoTrace.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdWelvatoTrace.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdWelvatoTrace.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdWelvatoTrace.PrintInfo.PageSettings = CType(resources.GetObject("GrdWelvatoTrace.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdWelvatoTrace.Size = New System.Drawing.Size(673, 177)
        Me.GrdWelvatoTrace.TabIndex = 9
        Me.GrdWelvatoTrace.PropBag = resources.GetString("GrdWelvatoTrace.PropBag")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem, Me.ExportToFileToolStripMenuItem, Me.CopyToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(151, 70)
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'ExportToFileToolStripMenuItem
        '
        Me.ExportToFileToolStripMenuItem.Name = "ExportToFileToolStripMenuItem"
        Me.ExportToFileToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ExportToFileToolStripMenuItem.Text = "Export to File"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'CmdGetTrace
        '
        Me.CmdGetTrace.Location = New System.Drawing.Point(292, 25)
        Me.CmdGetTrace.Name = "CmdGetTrace"
        Me.CmdGetTrace.Size = New System.Drawing.Size(91, 23)
        Me.CmdGetTrace.TabIndex = 10
        Me.CmdGetTrace.Text = "Refresh Grid"
        Me.ToolTip1.SetToolTip(Me.CmdGetTrace, "This is used for updating the grid with new data from the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "current running trace. This is handy if " & _
                "you have paused " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the trace, and need to see new records in the grid. ")
        Me.CmdGetTrace.UseVisualStyleBackColor = True
        '
        'CmdPause
        '
        Me.CmdPause.Location = New System.Drawing.Point(12, 25)
        Me.CmdPause.Name = "CmdPause"
        Me.CmdPause.Size = New System.Drawing.Size(87, 23)
        Me.CmdPause.TabIndex = 11
        Me.CmdPause.Text = "Pause"
        Me.ToolTip1.SetToolTip(Me.CmdPause, "Pause the screen but the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "trace will continue to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "run.")
        Me.CmdPause.UseVisualStyleBackColor = True
        '
        'CmdStopTrace
        '
        Me.CmdStopTrace.Location = New System.Drawing.Point(200, 25)
        Me.CmdStopTrace.Name = "CmdStopTrace"
        Me.CmdStopTrace.Size = New System.Drawing.Size(86, 23)
        Me.CmdStopTrace.TabIndex = 12
        Me.CmdStopTrace.Text = "Stop Trace"
        Me.ToolTip1.SetToolTip(Me.CmdStopTrace, "This will stop the trace and remove the stored trace file " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from C:\welvatoTrace.trc" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.CmdStopTrace.UseVisualStyleBackColor = True
        '
        'CmdDetails
        '
        Me.CmdDetails.Location = New System.Drawing.Point(610, 27)
        Me.CmdDetails.Name = "CmdDetails"
        Me.CmdDetails.Size = New System.Drawing.Size(75, 23)
        Me.CmdDetails.TabIndex = 13
        Me.CmdDetails.Text = "Details"
        Me.ToolTip1.SetToolTip(Me.CmdDetails, ("This will add more detailed events to the current trace. Only " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "newer records will be " & _
                "updated. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)))
        Me.CmdDetails.UseVisualStyleBackColor = True
        '
        'CmdStartTrace
        '
        Me.CmdStartTrace.Location = New System.Drawing.Point(105, 25)
        Me.CmdStartTrace.Name = "CmdStartTrace"
        Me.CmdStartTrace.Size = New System.Drawing.Size(89, 23)
        Me.CmdStartTrace.TabIndex = 14
        Me.CmdStartTrace.Text = "StartTrace"
        Me.ToolTip1.SetToolTip(Me.CmdStartTrace, "Start a new trace.")
        Me.CmdStartTrace.UseVisualStyleBackColor = True
        '
        'LabelProgress
        '
        Me.LabelProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelProgress.AutoSize = True
        Me.LabelProgress.Location = New System.Drawing.Point(12, 385)
        Me.LabelProgress.Name = "LabelProgress"
        Me.LabelProgress.Size = New System.Drawing.Size(19, 13)
        Me.LabelProgress.TabIndex = 15
        Me.LabelProgress.Text = "***"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(697, 24)
        Me.MenuStrip1.TabIndex = 16
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'LblTrcEnd
        '
        Me.LblTrcEnd.AutoSize = True
        Me.LblTrcEnd.Location = New System.Drawing.Point(389, 30)
        Me.LblTrcEnd.Name = "LblTrcEnd"
        Me.LblTrcEnd.Size = New System.Drawing.Size(60, 13)
        Me.LblTrcEnd.TabIndex = 17
        Me.LblTrcEnd.Text = "Trace End:"
        '
        'EventLog1
        '
        Me.EventLog1.SynchronizingObject = Me
        '
        'WelvatoTrcit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(697, 421)
        Me.Controls.Add(Me.LblTrcEnd)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.LabelProgress)
        Me.Controls.Add(Me.CmdStartTrace)
        Me.Controls.Add(Me.CmdStopTrace)
        Me.Controls.Add(Me.CmdDetails)
        Me.Controls.Add(Me.CmdPause)
        Me.Controls.Add(Me.CmdGetTrace)
        Me.Controls.Add(Me.GrdWelvatoTrace)
        Me.Controls.Add(Me.TxtTraceit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WelvatoTrcit"
        Me.Text = "WELVATO Trace"
        CType(Me.GrdWelvatoTrace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtTraceit As System.Windows.Forms.TextBox
    Friend WithEvents GrdWelvatoTrace As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdGetTrace As System.Windows.Forms.Button
    Friend WithEvents CmdPause As System.Windows.Forms.Button
    Friend WithEvents CmdStopTrace As System.Windows.Forms.Button
    Friend WithEvents CmdDetails As System.Windows.Forms.Button
    Friend WithEvents CmdStartTrace As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LabelProgress As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblTrcEnd As System.Windows.Forms.Label
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
End Class
