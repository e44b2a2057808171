Partial Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIABSQLCodeCheck))
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.CmdQAAll = New System.Windows.Forms.Button()
        Me.TxtServer = New System.Windows.Forms.TextBox()
        Me.CmdConnect = New System.Windows.Forms.Button()
        Me.CboDatabase = New System.Windows.Forms.ComboBox()
        Me.TxtLineNumber = New System.Windows.Forms.TextBox()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.DG_TableNames = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.DG_Indexes = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.DG_Columns = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.DG_Variables = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.DG_Relations = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ChkboxRules = New System.Windows.Forms.CheckBox()
        Me.ChkBoxPermissions = New System.Windows.Forms.CheckBox()
        Me.ChkboxRelations = New System.Windows.Forms.CheckBox()
        Me.ChkBoxScans = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkBoxUpdates = New System.Windows.Forms.CheckBox()
        Me.CmdClearErrors = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DG_TableNames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG_Indexes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG_Columns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG_Variables, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG_Relations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 114)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(671, 301)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        Me.RichTextBox1.WordWrap = False
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox2.Location = New System.Drawing.Point(8, 421)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(673, 160)
        Me.RichTextBox2.TabIndex = 1
        Me.RichTextBox2.Text = ""
        '
        'CmdQAAll
        '
        Me.CmdQAAll.Location = New System.Drawing.Point(560, 27)
        Me.CmdQAAll.Name = "CmdQAAll"
        Me.CmdQAAll.Size = New System.Drawing.Size(119, 23)
        Me.CmdQAAll.TabIndex = 2
        Me.CmdQAAll.Text = "Check Code"
        Me.ToolTip1.SetToolTip(Me.CmdQAAll, "Execute Code Checker: Note large queries (> 250 lines) may take a long time. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is due to the parsing that has to be c" & _
                "ompleted internally to make the code " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "readable for syntax checking.  ")
        Me.CmdQAAll.UseVisualStyleBackColor = True
        '
        'TxtServer
        '
        Me.TxtServer.Location = New System.Drawing.Point(55, 27)
        Me.TxtServer.Name = "TxtServer"
        Me.TxtServer.Size = New System.Drawing.Size(132, 20)
        Me.TxtServer.TabIndex = 3
        '
        'CmdConnect
        '
        Me.CmdConnect.Location = New System.Drawing.Point(55, 53)
        Me.CmdConnect.Name = "CmdConnect"
        Me.CmdConnect.Size = New System.Drawing.Size(132, 23)
        Me.CmdConnect.TabIndex = 4
        Me.CmdConnect.Text = "Connect"
        Me.ToolTip1.SetToolTip(Me.CmdConnect, "Create a connection to a server and database.")
        Me.CmdConnect.UseVisualStyleBackColor = True
        '
        'CboDatabase
        '
        Me.CboDatabase.Enabled = False
        Me.CboDatabase.FormattingEnabled = True
        Me.CboDatabase.Location = New System.Drawing.Point(256, 27)
        Me.CboDatabase.Name = "CboDatabase"
        Me.CboDatabase.Size = New System.Drawing.Size(132, 21)
        Me.CboDatabase.TabIndex = 5
        '
        'TxtLineNumber
        '
        Me.TxtLineNumber.Location = New System.Drawing.Point(560, 87)
        Me.TxtLineNumber.Name = "TxtLineNumber"
        Me.TxtLineNumber.Size = New System.Drawing.Size(119, 20)
        Me.TxtLineNumber.TabIndex = 6
        '
        'LblStatus
        '
        Me.LblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblStatus.AutoSize = True
        Me.LblStatus.Location = New System.Drawing.Point(243, 593)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(544, 13)
        Me.LblStatus.TabIndex = 7
        Me.LblStatus.Text = "CAUTION: All feedback should be treated as a possible issue but not a problem unt" & _
            "il further analysis is completed. "
        '
        'DG_TableNames
        '
        Me.DG_TableNames.AllowUpdate = False
        Me.DG_TableNames.AlternatingRows = True
        Me.DG_TableNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_TableNames.BackColor = System.Drawing.SystemColors.Control
        Me.DG_TableNames.Caption = "Table Names"
        Me.DG_TableNames.GroupByCaption = "Drag a column header here to group by that column"
        Me.DG_TableNames.Images.Add(CType(resources.GetObject("DG_TableNames.Images"), System.Drawing.Image))
        Me.DG_TableNames.Location = New System.Drawing.Point(687, 5)
        Me.DG_TableNames.Name = "DG_TableNames"
        Me.DG_TableNames.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DG_TableNames.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DG_TableNames.PreviewInfo.ZoomFactor = 75.0R
        Me.DG_TableNames.PrintInfo.PageSettings = CType(resources.GetObject("DG_TableNames.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DG_TableNames.Size = New System.Drawing.Size(459, 110)
        Me.DG_TableNames.TabIndex = 8
        Me.DG_TableNames.Text = "C1TrueDBGrid1"
        Me.DG_TableNames.PropBag = resources.GetString("DG_TableNames.PropBag")
        '
        'DG_Indexes
        '
        Me.DG_Indexes.AllowUpdate = False
        Me.DG_Indexes.AlternatingRows = True
        Me.DG_Indexes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_Indexes.Caption = "Available Indexes Found"
        Me.DG_Indexes.GroupByCaption = "Drag a column header here to group by that column"
        Me.DG_Indexes.Images.Add(CType(resources.GetObject("DG_Indexes.Images"), System.Drawing.Image))
        Me.DG_Indexes.Location = New System.Drawing.Point(687, 121)
        Me.DG_Indexes.Name = "DG_Indexes"
        Me.DG_Indexes.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DG_Indexes.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DG_Indexes.PreviewInfo.ZoomFactor = 75.0R
        Me.DG_Indexes.PrintInfo.PageSettings = CType(resources.GetObject("DG_Indexes.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DG_Indexes.Size = New System.Drawing.Size(459, 110)
        Me.DG_Indexes.TabIndex = 9
        Me.DG_Indexes.Text = "C1TrueDBGrid1"
        Me.DG_Indexes.PropBag = resources.GetString("DG_Indexes.PropBag")
        '
        'DG_Columns
        '
        Me.DG_Columns.AllowUpdate = False
        Me.DG_Columns.AlternatingRows = True
        Me.DG_Columns.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_Columns.Caption = "Columns"
        Me.DG_Columns.GroupByCaption = "Drag a column header here to group by that column"
        Me.DG_Columns.Images.Add(CType(resources.GetObject("DG_Columns.Images"), System.Drawing.Image))
        Me.DG_Columns.Location = New System.Drawing.Point(687, 237)
        Me.DG_Columns.Name = "DG_Columns"
        Me.DG_Columns.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DG_Columns.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DG_Columns.PreviewInfo.ZoomFactor = 75.0R
        Me.DG_Columns.PrintInfo.PageSettings = CType(resources.GetObject("DG_Columns.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DG_Columns.Size = New System.Drawing.Size(459, 110)
        Me.DG_Columns.TabIndex = 10
        Me.DG_Columns.Text = "C1TrueDBGrid1"
        Me.DG_Columns.PropBag = resources.GetString("DG_Columns.PropBag")
        '
        'DG_Variables
        '
        Me.DG_Variables.AllowUpdate = False
        Me.DG_Variables.AlternatingRows = True
        Me.DG_Variables.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_Variables.Caption = "Variables"
        Me.DG_Variables.GroupByCaption = "Drag a column header here to group by that column"
        Me.DG_Variables.Images.Add(CType(resources.GetObject("DG_Variables.Images"), System.Drawing.Image))
        Me.DG_Variables.Location = New System.Drawing.Point(687, 353)
        Me.DG_Variables.Name = "DG_Variables"
        Me.DG_Variables.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DG_Variables.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DG_Variables.PreviewInfo.ZoomFactor = 75.0R
        Me.DG_Variables.PrintInfo.PageSettings = CType(resources.GetObject("DG_Variables.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DG_Variables.Size = New System.Drawing.Size(459, 110)
        Me.DG_Variables.TabIndex = 11
        Me.DG_Variables.Text = "C1TrueDBGrid1"
        Me.DG_Variables.PropBag = resources.GetString("DG_Variables.PropBag")
        '
        'DG_Relations
        '
        Me.DG_Relations.AllowUpdate = False
        Me.DG_Relations.AlternatingRows = True
        Me.DG_Relations.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_Relations.Caption = "Relations"
        Me.DG_Relations.GroupByCaption = "Drag a column header here to group by that column"
        Me.DG_Relations.Images.Add(CType(resources.GetObject("DG_Relations.Images"), System.Drawing.Image))
        Me.DG_Relations.Location = New System.Drawing.Point(687, 469)
        Me.DG_Relations.Name = "DG_Relations"
        Me.DG_Relations.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DG_Relations.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DG_Relations.PreviewInfo.ZoomFactor = 75.0R
        Me.DG_Relations.PrintInfo.PageSettings = CType(resources.GetObject("DG_Relations.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DG_Relations.Size = New System.Drawing.Size(459, 110)
        Me.DG_Relations.TabIndex = 12
        Me.DG_Relations.Text = "C1TrueDBGrid1"
        Me.DG_Relations.PropBag = resources.GetString("DG_Relations.PropBag")
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 587)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(229, 23)
        Me.ProgressBar1.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Server"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(197, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Database"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(487, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Line Number"
        '
        'ChkboxRules
        '
        Me.ChkboxRules.AutoSize = True
        Me.ChkboxRules.Checked = True
        Me.ChkboxRules.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkboxRules.Location = New System.Drawing.Point(417, 57)
        Me.ChkboxRules.Name = "ChkboxRules"
        Me.ChkboxRules.Size = New System.Drawing.Size(87, 17)
        Me.ChkboxRules.TabIndex = 17
        Me.ChkboxRules.Text = "Check Rules"
        Me.ToolTip1.SetToolTip(Me.ChkboxRules, "Check Rules: Does a syntax check and looks for some of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the most common mistakes developers make. ")
        Me.ChkboxRules.UseVisualStyleBackColor = True
        '
        'ChkBoxPermissions
        '
        Me.ChkBoxPermissions.AutoSize = True
        Me.ChkBoxPermissions.Checked = True
        Me.ChkBoxPermissions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBoxPermissions.Location = New System.Drawing.Point(200, 80)
        Me.ChkBoxPermissions.Name = "ChkBoxPermissions"
        Me.ChkBoxPermissions.Size = New System.Drawing.Size(115, 17)
        Me.ChkBoxPermissions.TabIndex = 18
        Me.ChkBoxPermissions.Text = "Check Permissions"
        Me.ToolTip1.SetToolTip(Me.ChkBoxPermissions, "Check Permissions: Will scan the code for lines that may " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "alter permission on the server or database. ")
        Me.ChkBoxPermissions.UseVisualStyleBackColor = True
        '
        'ChkboxRelations
        '
        Me.ChkboxRelations.AutoSize = True
        Me.ChkboxRelations.Checked = True
        Me.ChkboxRelations.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkboxRelations.Location = New System.Drawing.Point(200, 57)
        Me.ChkboxRelations.Name = "ChkboxRelations"
        Me.ChkboxRelations.Size = New System.Drawing.Size(104, 17)
        Me.ChkboxRelations.TabIndex = 19
        Me.ChkboxRelations.Text = "Check Relations"
        Me.ToolTip1.SetToolTip(Me.ChkboxRelations, "Check Relations: Will atempt to extract all the relational " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "comparisons from the code, and determine if the " & _
                Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "datatypes match, and that indexes are available. ")
        Me.ChkboxRelations.UseVisualStyleBackColor = True
        '
        'ChkBoxScans
        '
        Me.ChkBoxScans.AutoSize = True
        Me.ChkBoxScans.Checked = True
        Me.ChkBoxScans.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBoxScans.Location = New System.Drawing.Point(321, 57)
        Me.ChkBoxScans.Name = "ChkBoxScans"
        Me.ChkBoxScans.Size = New System.Drawing.Size(90, 17)
        Me.ChkBoxScans.TabIndex = 20
        Me.ChkBoxScans.Text = "Check Scans"
        Me.ToolTip1.SetToolTip(Me.ChkBoxScans, resources.GetString("ChkBoxScans.ToolTip"))
        Me.ChkBoxScans.UseVisualStyleBackColor = True
        '
        'ChkBoxUpdates
        '
        Me.ChkBoxUpdates.AutoSize = True
        Me.ChkBoxUpdates.Location = New System.Drawing.Point(321, 80)
        Me.ChkBoxUpdates.Name = "ChkBoxUpdates"
        Me.ChkBoxUpdates.Size = New System.Drawing.Size(100, 17)
        Me.ChkBoxUpdates.TabIndex = 21
        Me.ChkBoxUpdates.Text = "Check Updates"
        Me.ToolTip1.SetToolTip(Me.ChkBoxUpdates, "Check Updates: Check the code for instructions that may alter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "data. Use this check when deploying to databases tha" & _
                "t should " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "not be updated like replication servers.")
        Me.ChkBoxUpdates.UseVisualStyleBackColor = True
        '
        'CmdClearErrors
        '
        Me.CmdClearErrors.Location = New System.Drawing.Point(55, 80)
        Me.CmdClearErrors.Name = "CmdClearErrors"
        Me.CmdClearErrors.Size = New System.Drawing.Size(132, 23)
        Me.CmdClearErrors.TabIndex = 22
        Me.CmdClearErrors.Text = "Clear Errors"
        Me.ToolTip1.SetToolTip(Me.CmdClearErrors, "Clear all high-lighted code and clear the error listing.")
        Me.CmdClearErrors.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MaximumSize = New System.Drawing.Size(100, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(100, 24)
        Me.MenuStrip1.Stretch = False
        Me.MenuStrip1.TabIndex = 23
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'DIABSQLCodeCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1153, 622)
        Me.Controls.Add(Me.CmdClearErrors)
        Me.Controls.Add(Me.ChkBoxUpdates)
        Me.Controls.Add(Me.ChkBoxScans)
        Me.Controls.Add(Me.ChkboxRelations)
        Me.Controls.Add(Me.ChkBoxPermissions)
        Me.Controls.Add(Me.ChkboxRules)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.DG_Relations)
        Me.Controls.Add(Me.DG_Variables)
        Me.Controls.Add(Me.DG_Columns)
        Me.Controls.Add(Me.DG_Indexes)
        Me.Controls.Add(Me.DG_TableNames)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.TxtLineNumber)
        Me.Controls.Add(Me.CboDatabase)
        Me.Controls.Add(Me.CmdConnect)
        Me.Controls.Add(Me.TxtServer)
        Me.Controls.Add(Me.CmdQAAll)
        Me.Controls.Add(Me.RichTextBox2)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "DIABSQLCodeCheck"
        Me.Text = "WELVATO SQL Code Checker"
        CType(Me.DG_TableNames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG_Indexes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG_Columns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG_Variables, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG_Relations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents CmdQAAll As System.Windows.Forms.Button
    Friend WithEvents TxtServer As System.Windows.Forms.TextBox
End Class
