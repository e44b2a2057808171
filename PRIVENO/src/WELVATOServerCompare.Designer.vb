Imports C1.Win.C1TrueDBGrid
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOServerCompare
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOServerCompare))
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CboReport = New System.Windows.Forms.ComboBox
        Me.TxtError = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LblDescription = New System.Windows.Forms.Label
        Me.GrdReports = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CmdRefresh = New System.Windows.Forms.Button
        Me.CmdClearAll = New System.Windows.Forms.Button
        Me.CmdCheckAll = New System.Windows.Forms.Button
        CType(Me.GrdReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(12, 107)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(157, 349)
        Me.CheckedListBox1.Sorted = True
        Me.CheckedListBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(106, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Report"
        '
        'CboReport
        '
        Me.CboReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboReport.FormattingEnabled = True
        Me.CboReport.Items.AddRange(New Object() {"Buffer Manager", "Database Information", "Differential Backups", "File Stall Times", "Full Backups", "Jobs Executing", "Server Information", "Top Waits", "Transaction Backups"})
        Me.CboReport.Location = New System.Drawing.Point(151, 28)
        Me.CboReport.Name = "CboReport"
        Me.CboReport.Size = New System.Drawing.Size(206, 21)
        Me.CboReport.Sorted = True
        Me.CboReport.TabIndex = 2
        '
        'TxtError
        '
        Me.TxtError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtError.Location = New System.Drawing.Point(12, 462)
        Me.TxtError.Multiline = True
        Me.TxtError.Name = "TxtError"
        Me.TxtError.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtError.Size = New System.Drawing.Size(762, 83)
        Me.TxtError.TabIndex = 3
        Me.TxtError.Text = "ERRORS"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(64, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Inclusions"
        '
        'LblDescription
        '
        Me.LblDescription.AutoSize = True
        Me.LblDescription.Location = New System.Drawing.Point(373, 31)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(11, 13)
        Me.LblDescription.TabIndex = 5
        Me.LblDescription.Text = "*"
        '
        'GrdReports
        '
        Me.GrdReports.AllowDrag = True
        Me.GrdReports.AllowHorizontalSplit = True
        Me.GrdReports.AllowUpdate = False
        Me.GrdReports.AllowUpdateOnBlur = False
        Me.GrdReports.AllowVerticalSplit = True
        Me.GrdReports.AlternatingRows = True
        Me.GrdReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdReports.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GrdReports.FilterBar = True
        '
        '
        '
        Me.GrdReports.Images.Add(CType(resources.GetObject("GrdReports.Images"), System.Drawing.Image))
        Me.GrdReports.Location = New System.Drawing.Point(175, 77)
        Me.GrdReports.Name = "GrdReports"
        '
        '
        '
        Me.GrdReports.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdReports.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdReports.PreviewInfo.ZoomFactor = 75
        Me.GrdReports.PrintInfo.PageSettings = CType(resources.GetObject("GrdReports.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdReports.Size = New System.Drawing.Size(599, 379)
        Me.GrdReports.TabIndex = 6
        Me.GrdReports.Text = "C1TrueDBGrid1"
        '
        '
        '
        Me.GrdReports.PropBag = resources.GetString("GrdReports.PropBag")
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
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(786, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'CmdRefresh
        '
        Me.CmdRefresh.Location = New System.Drawing.Point(12, 26)
        Me.CmdRefresh.Name = "CmdRefresh"
        Me.CmdRefresh.Size = New System.Drawing.Size(75, 23)
        Me.CmdRefresh.TabIndex = 8
        Me.CmdRefresh.Text = "Refresh"
        Me.CmdRefresh.UseVisualStyleBackColor = True
        '
        'CmdClearAll
        '
        Me.CmdClearAll.Location = New System.Drawing.Point(12, 77)
        Me.CmdClearAll.Name = "CmdClearAll"
        Me.CmdClearAll.Size = New System.Drawing.Size(75, 23)
        Me.CmdClearAll.TabIndex = 9
        Me.CmdClearAll.Text = "Clear All"
        Me.CmdClearAll.UseVisualStyleBackColor = True
        '
        'CmdCheckAll
        '
        Me.CmdCheckAll.Location = New System.Drawing.Point(93, 78)
        Me.CmdCheckAll.Name = "CmdCheckAll"
        Me.CmdCheckAll.Size = New System.Drawing.Size(75, 23)
        Me.CmdCheckAll.TabIndex = 10
        Me.CmdCheckAll.Text = "Check All"
        Me.CmdCheckAll.UseVisualStyleBackColor = True
        '
        'WELVATOServerCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(786, 557)
        Me.Controls.Add(Me.CmdCheckAll)
        Me.Controls.Add(Me.CmdClearAll)
        Me.Controls.Add(Me.CmdRefresh)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GrdReports)
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.TxtError)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CboReport)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATOServerCompare"
        Me.Text = "Server Compare"
        CType(Me.GrdReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboReport As System.Windows.Forms.ComboBox
    Friend WithEvents TxtError As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents GrdReports As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdRefresh As System.Windows.Forms.Button
    Friend WithEvents CmdClearAll As System.Windows.Forms.Button
    Friend WithEvents CmdCheckAll As System.Windows.Forms.Button
End Class
