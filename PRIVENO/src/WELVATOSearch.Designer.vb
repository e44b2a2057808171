<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOSearch))
        Me.GrdSearch = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdSearch = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboDatabases = New System.Windows.Forms.ComboBox()
        Me.ChkUserObjects = New System.Windows.Forms.CheckBox()
        Me.ChkSystemObjects = New System.Windows.Forms.CheckBox()
        Me.ChkTriggers = New System.Windows.Forms.CheckBox()
        Me.ChkViews = New System.Windows.Forms.CheckBox()
        Me.ChkPlanGuides = New System.Windows.Forms.CheckBox()
        Me.ChkProcedures = New System.Windows.Forms.CheckBox()
        Me.ChkFunctions = New System.Windows.Forms.CheckBox()
        Me.ChkConstraints = New System.Windows.Forms.CheckBox()
        Me.ChkTables = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToExcelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GrdSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrdSearch
        '
        Me.GrdSearch.AllowDrag = True
        Me.GrdSearch.AllowHorizontalSplit = True
        Me.GrdSearch.AllowVerticalSplit = True
        Me.GrdSearch.AlternatingRows = True
        Me.GrdSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdSearch.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GrdSearch.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdSearch.Images.Add(CType(resources.GetObject("GrdSearch.Images"), System.Drawing.Image))
        Me.GrdSearch.Location = New System.Drawing.Point(133, 55)
        Me.GrdSearch.Name = "GrdSearch"
        Me.GrdSearch.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdSearch.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdSearch.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdSearch.PrintInfo.PageSettings = CType(resources.GetObject("GrdSearch.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdSearch.Size = New System.Drawing.Size(608, 199)
        Me.GrdSearch.TabIndex = 9
        Me.GrdSearch.PropBag = resources.GetString("GrdSearch.PropBag")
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
        'CmdSearch
        '
        Me.CmdSearch.Location = New System.Drawing.Point(674, 25)
        Me.CmdSearch.Name = "CmdSearch"
        Me.CmdSearch.Size = New System.Drawing.Size(75, 23)
        Me.CmdSearch.TabIndex = 24
        Me.CmdSearch.Text = "Search"
        Me.CmdSearch.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(201, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Search String"
        '
        'TxtSearch
        '
        Me.TxtSearch.Location = New System.Drawing.Point(278, 26)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(389, 20)
        Me.TxtSearch.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Database"
        '
        'CboDatabases
        '
        Me.CboDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboDatabases.FormattingEnabled = True
        Me.CboDatabases.Location = New System.Drawing.Point(62, 25)
        Me.CboDatabases.Name = "CboDatabases"
        Me.CboDatabases.Size = New System.Drawing.Size(121, 21)
        Me.CboDatabases.TabIndex = 20
        '
        'ChkUserObjects
        '
        Me.ChkUserObjects.AutoSize = True
        Me.ChkUserObjects.Checked = True
        Me.ChkUserObjects.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUserObjects.Location = New System.Drawing.Point(12, 238)
        Me.ChkUserObjects.Name = "ChkUserObjects"
        Me.ChkUserObjects.Size = New System.Drawing.Size(84, 17)
        Me.ChkUserObjects.TabIndex = 37
        Me.ChkUserObjects.Text = "UserObjects"
        Me.ChkUserObjects.UseVisualStyleBackColor = True
        '
        'ChkSystemObjects
        '
        Me.ChkSystemObjects.AutoSize = True
        Me.ChkSystemObjects.Location = New System.Drawing.Point(12, 214)
        Me.ChkSystemObjects.Name = "ChkSystemObjects"
        Me.ChkSystemObjects.Size = New System.Drawing.Size(99, 17)
        Me.ChkSystemObjects.TabIndex = 36
        Me.ChkSystemObjects.Text = "System Objects"
        Me.ChkSystemObjects.UseVisualStyleBackColor = True
        '
        'ChkTriggers
        '
        Me.ChkTriggers.AutoSize = True
        Me.ChkTriggers.Checked = True
        Me.ChkTriggers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTriggers.Location = New System.Drawing.Point(12, 145)
        Me.ChkTriggers.Name = "ChkTriggers"
        Me.ChkTriggers.Size = New System.Drawing.Size(64, 17)
        Me.ChkTriggers.TabIndex = 35
        Me.ChkTriggers.Text = "Triggers"
        Me.ChkTriggers.UseVisualStyleBackColor = True
        '
        'ChkViews
        '
        Me.ChkViews.AutoSize = True
        Me.ChkViews.Checked = True
        Me.ChkViews.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkViews.Location = New System.Drawing.Point(12, 76)
        Me.ChkViews.Name = "ChkViews"
        Me.ChkViews.Size = New System.Drawing.Size(54, 17)
        Me.ChkViews.TabIndex = 34
        Me.ChkViews.Text = "Views"
        Me.ChkViews.UseVisualStyleBackColor = True
        '
        'ChkPlanGuides
        '
        Me.ChkPlanGuides.AutoSize = True
        Me.ChkPlanGuides.Checked = True
        Me.ChkPlanGuides.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPlanGuides.Location = New System.Drawing.Point(12, 191)
        Me.ChkPlanGuides.Name = "ChkPlanGuides"
        Me.ChkPlanGuides.Size = New System.Drawing.Size(83, 17)
        Me.ChkPlanGuides.TabIndex = 33
        Me.ChkPlanGuides.Text = "Plan Guides"
        Me.ChkPlanGuides.UseVisualStyleBackColor = True
        '
        'ChkProcedures
        '
        Me.ChkProcedures.AutoSize = True
        Me.ChkProcedures.Checked = True
        Me.ChkProcedures.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkProcedures.Location = New System.Drawing.Point(12, 99)
        Me.ChkProcedures.Name = "ChkProcedures"
        Me.ChkProcedures.Size = New System.Drawing.Size(80, 17)
        Me.ChkProcedures.TabIndex = 32
        Me.ChkProcedures.Text = "Procedures"
        Me.ChkProcedures.UseVisualStyleBackColor = True
        '
        'ChkFunctions
        '
        Me.ChkFunctions.AutoSize = True
        Me.ChkFunctions.Checked = True
        Me.ChkFunctions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkFunctions.Location = New System.Drawing.Point(12, 122)
        Me.ChkFunctions.Name = "ChkFunctions"
        Me.ChkFunctions.Size = New System.Drawing.Size(72, 17)
        Me.ChkFunctions.TabIndex = 31
        Me.ChkFunctions.Text = "Functions"
        Me.ChkFunctions.UseVisualStyleBackColor = True
        '
        'ChkConstraints
        '
        Me.ChkConstraints.AutoSize = True
        Me.ChkConstraints.Checked = True
        Me.ChkConstraints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkConstraints.Location = New System.Drawing.Point(12, 168)
        Me.ChkConstraints.Name = "ChkConstraints"
        Me.ChkConstraints.Size = New System.Drawing.Size(78, 17)
        Me.ChkConstraints.TabIndex = 30
        Me.ChkConstraints.Text = "Constraints"
        Me.ChkConstraints.UseVisualStyleBackColor = True
        '
        'ChkTables
        '
        Me.ChkTables.AutoSize = True
        Me.ChkTables.Checked = True
        Me.ChkTables.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTables.Location = New System.Drawing.Point(12, 55)
        Me.ChkTables.Name = "ChkTables"
        Me.ChkTables.Size = New System.Drawing.Size(58, 17)
        Me.ChkTables.TabIndex = 29
        Me.ChkTables.Text = "Tables"
        Me.ChkTables.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(753, 24)
        Me.MenuStrip1.TabIndex = 38
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem1, Me.ExportToFileToolStripMenuItem1, Me.CopyToolStripMenuItem1})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExportToExcelToolStripMenuItem1
        '
        Me.ExportToExcelToolStripMenuItem1.Name = "ExportToExcelToolStripMenuItem1"
        Me.ExportToExcelToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.ExportToExcelToolStripMenuItem1.Text = "Export to Excel"
        '
        'ExportToFileToolStripMenuItem1
        '
        Me.ExportToFileToolStripMenuItem1.Name = "ExportToFileToolStripMenuItem1"
        Me.ExportToFileToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.ExportToFileToolStripMenuItem1.Text = "Export to File"
        '
        'CopyToolStripMenuItem1
        '
        Me.CopyToolStripMenuItem1.Name = "CopyToolStripMenuItem1"
        Me.CopyToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.CopyToolStripMenuItem1.Text = "Copy"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'WELVATOSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(753, 266)
        Me.Controls.Add(Me.ChkUserObjects)
        Me.Controls.Add(Me.ChkSystemObjects)
        Me.Controls.Add(Me.ChkTriggers)
        Me.Controls.Add(Me.ChkViews)
        Me.Controls.Add(Me.ChkPlanGuides)
        Me.Controls.Add(Me.ChkProcedures)
        Me.Controls.Add(Me.ChkFunctions)
        Me.Controls.Add(Me.ChkConstraints)
        Me.Controls.Add(Me.ChkTables)
        Me.Controls.Add(Me.CmdSearch)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtSearch)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CboDatabases)
        Me.Controls.Add(Me.GrdSearch)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATOSearch"
        Me.Text = "WELVATO Search"
        CType(Me.GrdSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrdSearch As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdSearch As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboDatabases As System.Windows.Forms.ComboBox
    Friend WithEvents ChkUserObjects As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSystemObjects As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTriggers As System.Windows.Forms.CheckBox
    Friend WithEvents ChkViews As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPlanGuides As System.Windows.Forms.CheckBox
    Friend WithEvents ChkProcedures As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFunctions As System.Windows.Forms.CheckBox
    Friend WithEvents ChkConstraints As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTables As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
