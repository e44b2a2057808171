Partial Public Class WELVATO_MyQuery_Editor

    ''' <summary>TreeView1 to TreeView20: Trees(n - 1) is the object tree of query tab n.</summary>
    Private Trees() As TreeView

    ''' <summary>
    ''' Creates the editor's controls. Query tab n of TabControl2 (named Tab n) holds its editor
    ''' RTextbox n and its object tree TreeView n as direct children, so Controls(name) finds them;
    ''' its result grid DGMyQuery n sits on TabPage1 of TabControl1, with the messages box Result1
    ''' on TabPage2. TreeView2 to TreeView20 wait for the tabs that
    ''' ToolStripBtnAddTab adds. Children are set up before their parents, so the tab events that
    ''' fire while the pages are added already find them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExecuteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QueryPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyQueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SQLCodeAnalyzerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyQueryHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommandHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AdministratorsGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyQueryHelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolCmdExec = New System.Windows.Forms.ToolStripButton()
        Me.ToolCmdParse = New System.Windows.Forms.ToolStripButton()
        Me.ToolPlanGuide = New System.Windows.Forms.ToolStripButton()
        Me.ToolOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolCmdSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolCommentOut = New System.Windows.Forms.ToolStripButton()
        Me.ToolRemovecomment = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripUndo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripZoomIN = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripBtnAddTab = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripBtnDropTab = New System.Windows.Forms.ToolStripButton()
        Me.MnuTable = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectTop1000ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowIndexesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuProcedure = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ModifyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ModifyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectTop100ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboServer = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CboDatabase = New System.Windows.Forms.ComboBox()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboCol1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboCol2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CboCol3 = New System.Windows.Forms.ComboBox()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.cmdTreeLeftAll = New System.Windows.Forms.Button()
        Me.CmdTreeLeft20 = New System.Windows.Forms.Button()
        Me.CmdTreeRight20 = New System.Windows.Forms.Button()
        Me.CmdTreeRightall = New System.Windows.Forms.Button()
        Me.CmdAutoSizeColumn = New System.Windows.Forms.Button()
        Me.CmdSetColWidth100 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.Tab1 = New System.Windows.Forms.TabPage()
        Me.RTextBox1 = New ScintillaNET.Scintilla()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.TreeView3 = New System.Windows.Forms.TreeView()
        Me.TreeView4 = New System.Windows.Forms.TreeView()
        Me.TreeView5 = New System.Windows.Forms.TreeView()
        Me.TreeView6 = New System.Windows.Forms.TreeView()
        Me.TreeView7 = New System.Windows.Forms.TreeView()
        Me.TreeView8 = New System.Windows.Forms.TreeView()
        Me.TreeView9 = New System.Windows.Forms.TreeView()
        Me.TreeView10 = New System.Windows.Forms.TreeView()
        Me.TreeView11 = New System.Windows.Forms.TreeView()
        Me.TreeView12 = New System.Windows.Forms.TreeView()
        Me.TreeView13 = New System.Windows.Forms.TreeView()
        Me.TreeView14 = New System.Windows.Forms.TreeView()
        Me.TreeView15 = New System.Windows.Forms.TreeView()
        Me.TreeView16 = New System.Windows.Forms.TreeView()
        Me.TreeView17 = New System.Windows.Forms.TreeView()
        Me.TreeView18 = New System.Windows.Forms.TreeView()
        Me.TreeView19 = New System.Windows.Forms.TreeView()
        Me.TreeView20 = New System.Windows.Forms.TreeView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.DGMyQuery1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Result1 = New System.Windows.Forms.RichTextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DGMyQuery1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Menus
        '
        Me.FileToolStripMenuItem.Text = "&File"
        Me.OpenToolStripMenuItem.Text = "&Open..."
        Me.SaveToolStripMenuItem.Text = "&Save..."
        Me.ExportToolStripMenuItem.Text = "&Export"
        Me.ExcelToolStripMenuItem.Text = "Excel"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcelToolStripMenuItem})
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.toolStripSeparator, Me.ExportToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.EditToolStripMenuItem.Text = "&Edit"
        Me.UndoToolStripMenuItem.Text = "&Undo"
        Me.RedoToolStripMenuItem.Text = "&Redo"
        Me.CutToolStripMenuItem.Text = "Cu&t"
        Me.CopyToolStripMenuItem.Text = "&Copy"
        Me.PasteToolStripMenuItem.Text = "&Paste"
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        Me.FindToolStripMenuItem.Text = "&Find"
        Me.ZoomInToolStripMenuItem.Text = "Zoom &In"
        Me.ZoomOutToolStripMenuItem.Text = "Zoom &Out"
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.toolStripSeparator3, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.toolStripSeparator4, Me.SelectAllToolStripMenuItem, Me.FindToolStripMenuItem, Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem})
        Me.QueryToolStripMenuItem.Text = "&Query"
        Me.ExecuteToolStripMenuItem.Text = "&Execute"
        Me.ExecuteToolStripMenuItem.ShortcutKeyDisplayString = "F5"
        Me.ParseToolStripMenuItem.Text = "&Parse"
        Me.QueryPlanToolStripMenuItem.Text = "Query P&lan"
        Me.QueryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExecuteToolStripMenuItem, Me.ParseToolStripMenuItem, Me.QueryPlanToolStripMenuItem})
        Me.MyQueryToolStripMenuItem.Text = "&MyQuery"
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        Me.OptionsToolStripMenuItem.Text = "&Options"
        Me.SQLCodeAnalyzerToolStripMenuItem.Text = "SQL &Code Analyzer"
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.SQLCodeAnalyzerToolStripMenuItem})
        Me.HelpToolStripMenuItem1.Text = "&Help"
        Me.MyQueryHelpToolStripMenuItem.Text = "MyQuery Help"
        Me.CommandHelpToolStripMenuItem.Text = "Command Help"
        Me.AdministratorsGuideToolStripMenuItem.Text = "Administrators Guide"
        Me.MyQueryHelpToolStripMenuItem1.Text = "MyQuery Help"
        Me.HelpToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MyQueryHelpToolStripMenuItem, Me.CommandHelpToolStripMenuItem, Me.toolStripSeparator5, Me.AdministratorsGuideToolStripMenuItem})
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.QueryToolStripMenuItem, Me.MyQueryToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem1})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.SelectAllToolStripMenuItem1.Text = "Select All Rows"
        Me.SelectTop1000ToolStripMenuItem.Text = "Select Top 1000 Rows"
        Me.ShowIndexesToolStripMenuItem.Text = "Show Indexes"
        Me.ExportToFileToolStripMenuItem.Text = "Export to File"
        Me.MnuTable.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem1, Me.SelectTop1000ToolStripMenuItem, Me.ShowIndexesToolStripMenuItem, Me.ExportToFileToolStripMenuItem})
        Me.ModifyToolStripMenuItem.Text = "Modify"
        Me.MenuProcedure.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModifyToolStripMenuItem})
        Me.ModifyToolStripMenuItem1.Text = "Modify"
        Me.SelectAllToolStripMenuItem2.Text = "Select All Rows"
        Me.SelectTop100ToolStripMenuItem.Text = "Select Top 100 Rows"
        Me.MnuView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModifyToolStripMenuItem1, Me.SelectAllToolStripMenuItem2, Me.SelectTop100ToolStripMenuItem})
        '
        'ToolStrip1
        '
        Me.ToolCmdExec.Text = "Execute"
        Me.ToolCmdParse.Text = "Parse"
        Me.ToolPlanGuide.Text = "Plan"
        Me.ToolOpen.Text = "Open"
        Me.ToolCmdSave.Text = "Save"
        Me.ToolCommentOut.Text = "Comment"
        Me.ToolRemovecomment.Text = "Uncomment"
        Me.ToolStripUndo.Text = "Undo"
        Me.ToolStripRedo.Text = "Redo"
        Me.ToolStripSearch.Text = "Find"
        Me.ToolStripZoomIN.Text = "Zoom In"
        Me.ToolStripZoomOut.Text = "Zoom Out"
        Me.ToolStripBtnAddTab.Text = "New Tab"
        Me.ToolStripBtnDropTab.Text = "Close Tab"
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolCmdExec, Me.ToolCmdParse, Me.ToolPlanGuide, Me.ToolOpen, Me.ToolCmdSave, Me.ToolCommentOut, Me.ToolRemovecomment, Me.ToolStripUndo, Me.ToolStripRedo, Me.ToolStripSearch, Me.ToolStripZoomIN, Me.ToolStripZoomOut, Me.ToolStripBtnAddTab, Me.ToolStripBtnDropTab})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Server, database and saved-query boxes
        '
        Me.Label4.Text = "Server"
        Me.Label4.SetBounds(6, 9, 45, 13)
        Me.CboServer.SetBounds(56, 6, 170, 21)
        Me.Label5.Text = "Database"
        Me.Label5.SetBounds(236, 9, 55, 13)
        Me.CboDatabase.SetBounds(296, 6, 170, 21)
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Location = New System.Drawing.Point(480, 9)
        Me.LblMessage.Text = "*"
        Me.Label1.Text = "Menu"
        Me.Label1.SetBounds(6, 36, 45, 13)
        Me.CboCol1.SetBounds(56, 33, 130, 21)
        Me.Label2.Text = "Sub Menu"
        Me.Label2.SetBounds(192, 36, 60, 13)
        Me.CboCol2.SetBounds(256, 33, 130, 21)
        Me.Label3.Text = "Query"
        Me.Label3.SetBounds(392, 36, 40, 13)
        Me.CboCol3.SetBounds(436, 33, 130, 21)
        Me.CmdSave.Text = "Save Query"
        Me.CmdSave.SetBounds(572, 32, 85, 23)
        Me.CmdDelete.Text = "Delete Query"
        Me.CmdDelete.SetBounds(661, 32, 85, 23)
        Me.cmdTreeLeftAll.Text = "<<"
        Me.cmdTreeLeftAll.SetBounds(760, 32, 30, 23)
        Me.CmdTreeLeft20.Text = "<"
        Me.CmdTreeLeft20.SetBounds(790, 32, 30, 23)
        Me.CmdTreeRight20.Text = ">"
        Me.CmdTreeRight20.SetBounds(820, 32, 30, 23)
        Me.CmdTreeRightall.Text = ">>"
        Me.CmdTreeRightall.SetBounds(850, 32, 30, 23)
        Me.CmdAutoSizeColumn.Text = "Fit Columns"
        Me.CmdAutoSizeColumn.SetBounds(890, 32, 80, 23)
        Me.CmdSetColWidth100.Text = "Width 100"
        Me.CmdSetColWidth100.SetBounds(974, 32, 70, 23)
        '
        'TabControl1: the results of each tab (TabPage1) and the messages (TabPage2)
        '
        Me.DGMyQuery1.Name = "DGMyQuery1"
        Me.DGMyQuery1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGMyQuery1.AllowUpdate = False
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Results"
        Me.TabPage1.Controls.Add(Me.DGMyQuery1)
        Me.Result1.Name = "Result1"
        Me.Result1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Messages"
        Me.TabPage2.Controls.Add(Me.Result1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        '
        'TabControl2: the query tabs, each with its object tree on the left
        '
        Me.Trees = New TreeView() {Me.TreeView1, Me.TreeView2, Me.TreeView3, Me.TreeView4, Me.TreeView5, Me.TreeView6, Me.TreeView7, Me.TreeView8, Me.TreeView9, Me.TreeView10, _
                                                     Me.TreeView11, Me.TreeView12, Me.TreeView13, Me.TreeView14, Me.TreeView15, Me.TreeView16, Me.TreeView17, Me.TreeView18, Me.TreeView19, Me.TreeView20}
        For Each Tree As TreeView In Me.Trees
            Tree.Dock = System.Windows.Forms.DockStyle.Left
            Tree.Width = 220
        Next
        Me.TreeView1.Name = "TreeView1"
        Me.RTextBox1.Name = "RTextBox1"
        Me.RTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTextBox1.AcceptsTab = True
        Me.RTextBox1.WordWrap = False
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Text = "Query 1"
        Me.Tab1.Controls.Add(Me.RTextBox1)
        Me.Tab1.Controls.Add(Me.TreeView1)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Controls.Add(Me.Tab1)
        '
        'SplitContainer1: query tabs above the results; SplitContainer2: the boxes above both
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Size = New System.Drawing.Size(1050, 570)
        Me.SplitContainer1.SplitterDistance = 330
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Size = New System.Drawing.Size(1050, 640)
        Me.SplitContainer2.SplitterDistance = 62
        Me.SplitContainer2.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label4, Me.CboServer, Me.Label5, Me.CboDatabase, Me.LblMessage, Me.Label1, Me.CboCol1, Me.Label2, Me.CboCol2, Me.Label3, Me.CboCol3, _
                                                     Me.CmdSave, Me.CmdDelete, Me.cmdTreeLeftAll, Me.CmdTreeLeft20, Me.CmdTreeRight20, Me.CmdTreeRightall, Me.CmdAutoSizeColumn, Me.CmdSetColWidth100})
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'Dialogs
        '
        Me.OpenFileDialog1.Filter = "SQL files (*.sql)|*.sql|All files (*.*)|*.*"
        Me.SaveFileDialog1.Filter = "SQL files (*.sql)|*.sql|All files (*.*)|*.*"
        Me.SaveFileDialog1.DefaultExt = "sql"
        '
        'WELVATO_MyQuery_Editor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1050, 690)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATO_MyQuery_Editor"
        Me.Text = "WELVATO MyQuery"
        CType(Me.DGMyQuery1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
