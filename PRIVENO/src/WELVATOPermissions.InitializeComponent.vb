Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the form's controls. The server and database boxes with the exception reports are in
    ''' GrpReports, the filter list and table commands in GrpModify, and the navigator sits over the
    ''' grid; GridMenu is the grid's right-click menu.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllServerAccessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllServerAccessOrderByUserActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllServerUpdateAccessOrderByDatabaseActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllServerUpdateAccessOrderByUserActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllServerRoleAccessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccessByDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdministratorsGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpWithSecurityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrpReports = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboServers = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboDatabases = New System.Windows.Forms.ComboBox()
        Me.CmdServerExceptions = New System.Windows.Forms.Button()
        Me.CmdDatabaseExceptions = New System.Windows.Forms.Button()
        Me.CmdExcludeChecked = New System.Windows.Forms.Button()
        Me.CmdCheckAll = New System.Windows.Forms.Button()
        Me.CmdUncheckAll = New System.Windows.Forms.Button()
        Me.GrpModify = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboFilters = New System.Windows.Forms.ComboBox()
        Me.CmdAddServer = New System.Windows.Forms.Button()
        Me.CmdAddDatabases = New System.Windows.Forms.Button()
        Me.CmdAddNewRecord = New System.Windows.Forms.Button()
        Me.CmdeditRecord = New System.Windows.Forms.Button()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingNavigator1 = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GridMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExcludeUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcludeActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcludeRecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcludeRoleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IgnoreExceptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrdPerm = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.GrdPerm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllServerAccessToolStripMenuItem, Me.AllServerAccessOrderByUserActionToolStripMenuItem, Me.AllServerUpdateAccessOrderByDatabaseActionToolStripMenuItem, Me.AllServerUpdateAccessOrderByUserActionToolStripMenuItem, Me.AllServerRoleAccessToolStripMenuItem, Me.AccessByDatabaseToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Text = "Reports"
        Me.AllServerAccessToolStripMenuItem.Text = "All Server Access"
        Me.AllServerAccessOrderByUserActionToolStripMenuItem.Text = "All Server Access Order by User/Action"
        Me.AllServerUpdateAccessOrderByDatabaseActionToolStripMenuItem.Text = "All Server Update Access Order by Database/Action"
        Me.AllServerUpdateAccessOrderByUserActionToolStripMenuItem.Text = "All Server Update Access Order by User/Action"
        Me.AllServerRoleAccessToolStripMenuItem.Text = "All Server Role Access"
        Me.AccessByDatabaseToolStripMenuItem.Text = "Access by Database"
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdministratorsGuideToolStripMenuItem, Me.HelpWithSecurityToolStripMenuItem})
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.AdministratorsGuideToolStripMenuItem.Text = "Administrators Guide"
        Me.HelpWithSecurityToolStripMenuItem.Text = "Help with Security"
        '
        'GrpReports
        '
        Me.GrpReports.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.CboServers, Me.Label2, Me.CboDatabases, Me.CmdServerExceptions, Me.CmdDatabaseExceptions, Me.CmdExcludeChecked, Me.CmdCheckAll, Me.CmdUncheckAll})
        Me.GrpReports.Location = New System.Drawing.Point(12, 30)
        Me.GrpReports.Name = "GrpReports"
        Me.GrpReports.Size = New System.Drawing.Size(600, 85)
        Me.GrpReports.Text = "Reports"
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Server"
        Me.CboServers.Location = New System.Drawing.Point(65, 19)
        Me.CboServers.Name = "CboServers"
        Me.CboServers.Size = New System.Drawing.Size(200, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(6, 52)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Database"
        Me.CboDatabases.Location = New System.Drawing.Point(65, 49)
        Me.CboDatabases.Name = "CboDatabases"
        Me.CboDatabases.Size = New System.Drawing.Size(200, 21)
        Me.CmdServerExceptions.Name = "CmdServerExceptions"
        Me.CmdServerExceptions.Location = New System.Drawing.Point(275, 17)
        Me.CmdServerExceptions.Size = New System.Drawing.Size(140, 25)
        Me.CmdServerExceptions.Text = "Server Exceptions"
        Me.CmdDatabaseExceptions.Name = "CmdDatabaseExceptions"
        Me.CmdDatabaseExceptions.Location = New System.Drawing.Point(275, 47)
        Me.CmdDatabaseExceptions.Size = New System.Drawing.Size(140, 25)
        Me.CmdDatabaseExceptions.Text = "Database Exceptions"
        Me.CmdExcludeChecked.Name = "CmdExcludeChecked"
        Me.CmdExcludeChecked.Location = New System.Drawing.Point(425, 17)
        Me.CmdExcludeChecked.Size = New System.Drawing.Size(165, 25)
        Me.CmdExcludeChecked.Text = "Exclude Checked"
        Me.CmdCheckAll.Name = "CmdCheckAll"
        Me.CmdCheckAll.Location = New System.Drawing.Point(425, 47)
        Me.CmdCheckAll.Size = New System.Drawing.Size(80, 25)
        Me.CmdCheckAll.Text = "Check All"
        Me.CmdUncheckAll.Name = "CmdUncheckAll"
        Me.CmdUncheckAll.Location = New System.Drawing.Point(510, 47)
        Me.CmdUncheckAll.Size = New System.Drawing.Size(80, 25)
        Me.CmdUncheckAll.Text = "Uncheck All"
        '
        'GrpModify
        '
        Me.GrpModify.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label4, Me.CboFilters, Me.CmdAddServer, Me.CmdAddDatabases, Me.CmdAddNewRecord, Me.CmdeditRecord})
        Me.GrpModify.Location = New System.Drawing.Point(620, 30)
        Me.GrpModify.Name = "GrpModify"
        Me.GrpModify.Size = New System.Drawing.Size(368, 85)
        Me.GrpModify.Text = "Modify"
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(6, 22)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Filters"
        Me.CboFilters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboFilters.Items.AddRange(New Object() {"Server Role Exclusions", "Server Login Exclusions", "Server Record Exclusions", "DB Role Exclusions", "DB User Exclusions", "DB Action Exclusions", "DB Record Exclusions", "Ignored Server Errors", "Ignored DB Errors"})
        Me.CboFilters.Location = New System.Drawing.Point(55, 19)
        Me.CboFilters.Name = "CboFilters"
        Me.CboFilters.Size = New System.Drawing.Size(305, 21)
        Me.CmdAddServer.Name = "CmdAddServer"
        Me.CmdAddServer.Location = New System.Drawing.Point(6, 47)
        Me.CmdAddServer.Size = New System.Drawing.Size(86, 25)
        Me.CmdAddServer.Text = "Servers"
        Me.CmdAddDatabases.Name = "CmdAddDatabases"
        Me.CmdAddDatabases.Location = New System.Drawing.Point(95, 47)
        Me.CmdAddDatabases.Size = New System.Drawing.Size(86, 25)
        Me.CmdAddDatabases.Text = "Databases"
        Me.CmdAddNewRecord.Name = "CmdAddNewRecord"
        Me.CmdAddNewRecord.Location = New System.Drawing.Point(184, 47)
        Me.CmdAddNewRecord.Size = New System.Drawing.Size(86, 25)
        Me.CmdAddNewRecord.Text = "New Record"
        Me.CmdeditRecord.Name = "CmdeditRecord"
        Me.CmdeditRecord.Location = New System.Drawing.Point(273, 47)
        Me.CmdeditRecord.Size = New System.Drawing.Size(86, 25)
        Me.CmdeditRecord.Text = "Edit Record"
        '
        'BindingNavigator1
        '
        Me.BindingNavigator1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.SaveToolStripButton})
        Me.BindingNavigator1.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BindingNavigator1.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BindingNavigator1.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigator1.CountItem = Me.BindingNavigatorCountItem
        Me.BindingNavigator1.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BindingNavigator1.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BindingNavigator1.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.BindingNavigator1.DeleteItem = Me.BindingNavigatorDeleteItem
        Me.BindingNavigator1.BindingSource = Me.BindingSource1
        Me.BindingNavigator1.Dock = System.Windows.Forms.DockStyle.None
        Me.BindingNavigator1.Location = New System.Drawing.Point(12, 121)
        Me.BindingNavigator1.Name = "BindingNavigator1"
        Me.BindingNavigatorMoveFirstItem.Text = "<<"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Text = ">>"
        Me.BindingNavigatorAddNewItem.Text = "+"
        Me.BindingNavigatorDeleteItem.Text = "X"
        Me.SaveToolStripButton.Text = "Save"
        '
        'GridMenu
        '
        Me.GridMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcludeUserToolStripMenuItem, Me.ExcludeActionToolStripMenuItem, Me.ExcludeRecordToolStripMenuItem, Me.ExcludeRoleToolStripMenuItem, Me.IgnoreExceptionToolStripMenuItem, Me.ExportToExcelToolStripMenuItem, Me.ExportToFileToolStripMenuItem, Me.CopyToolStripMenuItem})
        Me.GridMenu.Name = "GridMenu"
        Me.ExcludeUserToolStripMenuItem.Text = "Exclude User"
        Me.ExcludeActionToolStripMenuItem.Text = "Exclude Action"
        Me.ExcludeRecordToolStripMenuItem.Text = "Exclude Record"
        Me.ExcludeRoleToolStripMenuItem.Text = "Exclude Role"
        Me.IgnoreExceptionToolStripMenuItem.Text = "Ignore Exception"
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        Me.ExportToFileToolStripMenuItem.Text = "Export to File"
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'GrdPerm
        '
        Me.GrdPerm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdPerm.ContextMenuStrip = Me.GridMenu
        Me.GrdPerm.Location = New System.Drawing.Point(12, 150)
        Me.GrdPerm.Name = "GrdPerm"
        Me.GrdPerm.Size = New System.Drawing.Size(976, 470)
        '
        'LblMsg
        '
        Me.LblMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMsg.Location = New System.Drawing.Point(12, 626)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(976, 55)
        '
        'WELVATOPermissions
        '
        Me.ClientSize = New System.Drawing.Size(1000, 690)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.GrdPerm)
        Me.Controls.Add(Me.BindingNavigator1)
        Me.Controls.Add(Me.GrpModify)
        Me.Controls.Add(Me.GrpReports)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATOPermissions"
        Me.Text = "WELVATO Security"
        CType(Me.GrdPerm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
