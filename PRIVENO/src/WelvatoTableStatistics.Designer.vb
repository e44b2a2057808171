<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoTableStatistics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
    Friend WithEvents GrdTblStats As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CboDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboScanLevel As System.Windows.Forms.ComboBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lblmessage As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoTableStatistics))
        Me.GrdTblStats = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnLoad = New System.Windows.Forms.Button()
        Me.CboDatabase = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboScanLevel = New System.Windows.Forms.ComboBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lblmessage = New System.Windows.Forms.Label()
        CType(Me.GrdTblStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrdTblStats
        '
        Me.GrdTblStats.AllowUpdate = False
        Me.GrdTblStats.AllowUpdateOnBlur = False
        Me.GrdTblStats.AllowVerticalSplit = True
        Me.GrdTblStats.AlternatingRows = True
        Me.GrdTblStats.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdTblStats.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdTblStats.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GrdTblStats.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdTblStats.Images.Add(CType(resources.GetObject("GrdTblStats.Images"), System.Drawing.Image))
        Me.GrdTblStats.Location = New System.Drawing.Point(8, 88)
        Me.GrdTblStats.Name = "GrdTblStats"
        Me.GrdTblStats.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdTblStats.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdTblStats.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdTblStats.PrintInfo.PageSettings = CType(resources.GetObject("GrdTblStats.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdTblStats.Size = New System.Drawing.Size(616, 262)
        Me.GrdTblStats.TabIndex = 0
        Me.GrdTblStats.Text = "C1TrueDBGrid1"
        Me.GrdTblStats.PropBag = resources.GetString("GrdTblStats.PropBag")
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
        'BtnLoad
        '
        Me.BtnLoad.Location = New System.Drawing.Point(8, 30)
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(96, 32)
        Me.BtnLoad.TabIndex = 3
        Me.BtnLoad.Text = "Load"
        '
        'CboDatabase
        '
        Me.CboDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboDatabase.Location = New System.Drawing.Point(211, 30)
        Me.CboDatabase.Name = "CboDatabase"
        Me.CboDatabase.Size = New System.Drawing.Size(136, 21)
        Me.CboDatabase.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(147, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Database"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(353, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Scan Level"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CboScanLevel
        '
        Me.CboScanLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboScanLevel.Items.AddRange(New Object() {"LIMITED", "SAMPLED", "DETAILED"})
        Me.CboScanLevel.Location = New System.Drawing.Point(430, 30)
        Me.CboScanLevel.Name = "CboScanLevel"
        Me.CboScanLevel.Size = New System.Drawing.Size(136, 21)
        Me.CboScanLevel.TabIndex = 8
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(640, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'Lblmessage
        '
        Me.Lblmessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lblmessage.AutoSize = True
        Me.Lblmessage.Location = New System.Drawing.Point(5, 363)
        Me.Lblmessage.Name = "Lblmessage"
        Me.Lblmessage.Size = New System.Drawing.Size(19, 13)
        Me.Lblmessage.TabIndex = 12
        Me.Lblmessage.Text = "***"
        '
        'WelvatoTableStatistics
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 385)
        Me.Controls.Add(Me.Lblmessage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CboDatabase)
        Me.Controls.Add(Me.CboScanLevel)
        Me.Controls.Add(Me.BtnLoad)
        Me.Controls.Add(Me.GrdTblStats)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WelvatoTableStatistics"
        Me.Text = "Database Table Statistics"
        CType(Me.GrdTblStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
