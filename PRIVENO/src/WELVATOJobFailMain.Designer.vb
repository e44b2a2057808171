<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoJobFailMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoJobFailMain))
        Me.GrdHistory = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeDuplicatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetFilterForThisJobToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CboServer = New System.Windows.Forms.ComboBox()
        Me.CboDatabase = New System.Windows.Forms.ComboBox()
        Me.ChKResolved = New System.Windows.Forms.CheckBox()
        Me.ChkUnResolved = New System.Windows.Forms.CheckBox()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.Menu1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToExcelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuConfigureServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdministratorsGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpWithJobFailuresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JobFiltersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrpDates = New System.Windows.Forms.GroupBox()
        Me.ToDate = New System.Windows.Forms.DateTimePicker()
        Me.FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblServer = New System.Windows.Forms.Label()
        Me.LbldataBase = New System.Windows.Forms.Label()
        Me.CmdLoad = New System.Windows.Forms.Button()
        Me.CmdRunAudit = New System.Windows.Forms.Button()
        Me.CmdRefreshList = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdUpdate = New System.Windows.Forms.Button()
        Me.CmdMassMergeAllDuplicates = New System.Windows.Forms.Button()
        Me.CmdMassResolve = New System.Windows.Forms.Button()
        Me.TxtMessage = New System.Windows.Forms.TextBox()
        Me.Lblmsg = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ManageServersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuConfigureEmail = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GrdHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Menu1.SuspendLayout()
        Me.GrpDates.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrdHistory
        '
        Me.GrdHistory.AllowDrag = True
        Me.GrdHistory.AllowDrop = True
        Me.GrdHistory.AllowHorizontalSplit = True
        Me.GrdHistory.AllowVerticalSplit = True
        Me.GrdHistory.AlternatingRows = True
        Me.GrdHistory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdHistory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdHistory.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GrdHistory.Images.Add(CType(resources.GetObject("GrdHistory.Images"), System.Drawing.Image))
        Me.GrdHistory.Location = New System.Drawing.Point(112, 107)
        Me.GrdHistory.Name = "GrdHistory"
        Me.GrdHistory.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdHistory.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdHistory.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdHistory.PrintInfo.PageSettings = CType(resources.GetObject("GrdHistory.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdHistory.Size = New System.Drawing.Size(630, 278)
        Me.GrdHistory.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.GrdHistory.TabIndex = 0
        Me.GrdHistory.Text = "C1TrueDBGrid1"
        Me.GrdHistory.PropBag = resources.GetString("GrdHistory.PropBag")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem, Me.ExportToFileToolStripMenuItem, Me.CopyToolStripMenuItem, Me.MergeDuplicatesToolStripMenuItem, Me.SetFilterForThisJobToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 114)
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'ExportToFileToolStripMenuItem
        '
        Me.ExportToFileToolStripMenuItem.Name = "ExportToFileToolStripMenuItem"
        Me.ExportToFileToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExportToFileToolStripMenuItem.Text = "Export to File"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'MergeDuplicatesToolStripMenuItem
        '
        Me.MergeDuplicatesToolStripMenuItem.Name = "MergeDuplicatesToolStripMenuItem"
        Me.MergeDuplicatesToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.MergeDuplicatesToolStripMenuItem.Text = "Merge Duplicates"
        '
        'SetFilterForThisJobToolStripMenuItem
        '
        Me.SetFilterForThisJobToolStripMenuItem.Name = "SetFilterForThisJobToolStripMenuItem"
        Me.SetFilterForThisJobToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SetFilterForThisJobToolStripMenuItem.Text = "Set Filter for this Job"
        '
        'CboServer
        '
        Me.CboServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboServer.FormattingEnabled = True
        Me.CboServer.Location = New System.Drawing.Point(67, 34)
        Me.CboServer.Name = "CboServer"
        Me.CboServer.Size = New System.Drawing.Size(164, 21)
        Me.CboServer.TabIndex = 1
        '
        'CboDatabase
        '
        Me.CboDatabase.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboDatabase.FormattingEnabled = True
        Me.CboDatabase.Location = New System.Drawing.Point(67, 63)
        Me.CboDatabase.Name = "CboDatabase"
        Me.CboDatabase.Size = New System.Drawing.Size(164, 21)
        Me.CboDatabase.TabIndex = 2
        '
        'ChKResolved
        '
        Me.ChKResolved.AutoSize = True
        Me.ChKResolved.Location = New System.Drawing.Point(248, 38)
        Me.ChKResolved.Name = "ChKResolved"
        Me.ChKResolved.Size = New System.Drawing.Size(71, 17)
        Me.ChKResolved.TabIndex = 5
        Me.ChKResolved.Text = "Resolved"
        Me.ChKResolved.UseVisualStyleBackColor = True
        '
        'ChkUnResolved
        '
        Me.ChkUnResolved.AutoSize = True
        Me.ChkUnResolved.Checked = True
        Me.ChkUnResolved.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUnResolved.Location = New System.Drawing.Point(325, 38)
        Me.ChkUnResolved.Name = "ChkUnResolved"
        Me.ChkUnResolved.Size = New System.Drawing.Size(118, 17)
        Me.ChkUnResolved.TabIndex = 6
        Me.ChkUnResolved.Text = "Pending Resolution"
        Me.ChkUnResolved.UseVisualStyleBackColor = True
        '
        'CmdEdit
        '
        Me.CmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.Location = New System.Drawing.Point(12, 155)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(91, 41)
        Me.CmdEdit.TabIndex = 7
        Me.CmdEdit.Text = "Edit Current Record"
        Me.ToolTip1.SetToolTip(Me.CmdEdit, "Open a new window to edit the selected record.")
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'Menu1
        '
        Me.Menu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.MnuSetup, Me.HelpToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.Menu1.Location = New System.Drawing.Point(0, 0)
        Me.Menu1.Name = "Menu1"
        Me.Menu1.Size = New System.Drawing.Size(765, 24)
        Me.Menu1.TabIndex = 8
        Me.Menu1.Text = "MenuStrip1"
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
        'MnuSetup
        '
        Me.MnuSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuConfigureServer})
        Me.MnuSetup.Name = "MnuSetup"
        Me.MnuSetup.Size = New System.Drawing.Size(49, 20)
        Me.MnuSetup.Text = "Setup"
        Me.MnuSetup.Visible = False
        '
        'MnuConfigureServer
        '
        Me.MnuConfigureServer.Name = "MnuConfigureServer"
        Me.MnuConfigureServer.Size = New System.Drawing.Size(162, 22)
        Me.MnuConfigureServer.Text = "Configure Server"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdministratorsGuideToolStripMenuItem, Me.HelpWithJobFailuresToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AdministratorsGuideToolStripMenuItem
        '
        Me.AdministratorsGuideToolStripMenuItem.Name = "AdministratorsGuideToolStripMenuItem"
        Me.AdministratorsGuideToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.AdministratorsGuideToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.AdministratorsGuideToolStripMenuItem.Text = "Administrators Guide"
        '
        'HelpWithJobFailuresToolStripMenuItem
        '
        Me.HelpWithJobFailuresToolStripMenuItem.Name = "HelpWithJobFailuresToolStripMenuItem"
        Me.HelpWithJobFailuresToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.HelpWithJobFailuresToolStripMenuItem.Text = "Help with Job Failures"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JobFiltersToolStripMenuItem, Me.ManageServersToolStripMenuItem, Me.MnuConfigureEmail})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'JobFiltersToolStripMenuItem
        '
        Me.JobFiltersToolStripMenuItem.Name = "JobFiltersToolStripMenuItem"
        Me.JobFiltersToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.JobFiltersToolStripMenuItem.Text = "Job Filters"
        '
        'GrpDates
        '
        Me.GrpDates.Controls.Add(Me.ToDate)
        Me.GrpDates.Controls.Add(Me.FromDate)
        Me.GrpDates.Controls.Add(Me.Label1)
        Me.GrpDates.Location = New System.Drawing.Point(449, 27)
        Me.GrpDates.Name = "GrpDates"
        Me.GrpDates.Size = New System.Drawing.Size(262, 41)
        Me.GrpDates.TabIndex = 9
        Me.GrpDates.TabStop = False
        Me.GrpDates.Text = "Search Date"
        '
        'ToDate
        '
        Me.ToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ToDate.Location = New System.Drawing.Point(149, 17)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.Size = New System.Drawing.Size(98, 20)
        Me.ToDate.TabIndex = 13
        '
        'FromDate
        '
        Me.FromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FromDate.Location = New System.Drawing.Point(17, 17)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.Size = New System.Drawing.Size(98, 20)
        Me.FromDate.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(121, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "TO"
        '
        'LblServer
        '
        Me.LblServer.AutoSize = True
        Me.LblServer.Location = New System.Drawing.Point(24, 37)
        Me.LblServer.Name = "LblServer"
        Me.LblServer.Size = New System.Drawing.Size(38, 13)
        Me.LblServer.TabIndex = 11
        Me.LblServer.Text = "Server"
        '
        'LbldataBase
        '
        Me.LbldataBase.AutoSize = True
        Me.LbldataBase.Location = New System.Drawing.Point(10, 66)
        Me.LbldataBase.Name = "LbldataBase"
        Me.LbldataBase.Size = New System.Drawing.Size(53, 13)
        Me.LbldataBase.TabIndex = 12
        Me.LbldataBase.Text = "Datebase"
        '
        'CmdLoad
        '
        Me.CmdLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLoad.Location = New System.Drawing.Point(13, 107)
        Me.CmdLoad.Name = "CmdLoad"
        Me.CmdLoad.Size = New System.Drawing.Size(90, 42)
        Me.CmdLoad.TabIndex = 13
        Me.CmdLoad.Text = "Load Grid"
        Me.ToolTip1.SetToolTip(Me.CmdLoad, "Refresh the grid")
        Me.CmdLoad.UseVisualStyleBackColor = True
        '
        'CmdRunAudit
        '
        Me.CmdRunAudit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdRunAudit.Location = New System.Drawing.Point(12, 249)
        Me.CmdRunAudit.Name = "CmdRunAudit"
        Me.CmdRunAudit.Size = New System.Drawing.Size(91, 41)
        Me.CmdRunAudit.TabIndex = 15
        Me.CmdRunAudit.Text = "Run Audit Now"
        Me.ToolTip1.SetToolTip(Me.CmdRunAudit, "Scan all servers for new failures, and add to lists.")
        Me.CmdRunAudit.UseVisualStyleBackColor = True
        '
        'CmdRefreshList
        '
        Me.CmdRefreshList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdRefreshList.Location = New System.Drawing.Point(237, 61)
        Me.CmdRefreshList.Name = "CmdRefreshList"
        Me.CmdRefreshList.Size = New System.Drawing.Size(73, 25)
        Me.CmdRefreshList.TabIndex = 16
        Me.CmdRefreshList.Text = "Refresh List "
        Me.ToolTip1.SetToolTip(Me.CmdRefreshList, "Refresh the combo box after new audit run.")
        Me.CmdRefreshList.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        '
        'CmdUpdate
        '
        Me.CmdUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdUpdate.Location = New System.Drawing.Point(12, 202)
        Me.CmdUpdate.Name = "CmdUpdate"
        Me.CmdUpdate.Size = New System.Drawing.Size(91, 41)
        Me.CmdUpdate.TabIndex = 18
        Me.CmdUpdate.Text = "Save Changes"
        Me.ToolTip1.SetToolTip(Me.CmdUpdate, "Save changes after edits. Yellow means changes are pending." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.CmdUpdate.UseVisualStyleBackColor = True
        '
        'CmdMassMergeAllDuplicates
        '
        Me.CmdMassMergeAllDuplicates.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMassMergeAllDuplicates.Location = New System.Drawing.Point(12, 343)
        Me.CmdMassMergeAllDuplicates.Name = "CmdMassMergeAllDuplicates"
        Me.CmdMassMergeAllDuplicates.Size = New System.Drawing.Size(91, 41)
        Me.CmdMassMergeAllDuplicates.TabIndex = 19
        Me.CmdMassMergeAllDuplicates.Text = "Mass Merge"
        Me.ToolTip1.SetToolTip(Me.CmdMassMergeAllDuplicates, "All Records with identical names and match the server and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "database will be merge" & _
        "d into one record. Failure counts will " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "summed up into the remaining records.")
        Me.CmdMassMergeAllDuplicates.UseVisualStyleBackColor = True
        '
        'CmdMassResolve
        '
        Me.CmdMassResolve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMassResolve.Location = New System.Drawing.Point(12, 296)
        Me.CmdMassResolve.Name = "CmdMassResolve"
        Me.CmdMassResolve.Size = New System.Drawing.Size(91, 41)
        Me.CmdMassResolve.TabIndex = 20
        Me.CmdMassResolve.Text = "Mass Resolve"
        Me.ToolTip1.SetToolTip(Me.CmdMassResolve, "All un-resolved records in the grid will be resolved" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "by a single resolution. ")
        Me.CmdMassResolve.UseVisualStyleBackColor = True
        '
        'TxtMessage
        '
        Me.TxtMessage.Location = New System.Drawing.Point(406, 70)
        Me.TxtMessage.Name = "TxtMessage"
        Me.TxtMessage.Size = New System.Drawing.Size(305, 20)
        Me.TxtMessage.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.TxtMessage, "Enter searchable text, this will be included in the query " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "as a like clause. Uses" & _
        " this in searching for past resolutions. ")
        '
        'Lblmsg
        '
        Me.Lblmsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lblmsg.AutoSize = True
        Me.Lblmsg.Location = New System.Drawing.Point(12, 399)
        Me.Lblmsg.Name = "Lblmsg"
        Me.Lblmsg.Size = New System.Drawing.Size(16, 13)
        Me.Lblmsg.TabIndex = 21
        Me.Lblmsg.Text = "..."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(347, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Message "
        '
        'ManageServersToolStripMenuItem
        '
        Me.ManageServersToolStripMenuItem.Name = "ManageServersToolStripMenuItem"
        Me.ManageServersToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ManageServersToolStripMenuItem.Text = "Manage Servers"
        '
        'MnuConfigureEmail
        '
        Me.MnuConfigureEmail.Name = "MnuConfigureEmail"
        Me.MnuConfigureEmail.Size = New System.Drawing.Size(157, 22)
        Me.MnuConfigureEmail.Text = "Manage Email"
        '
        'WelvatoJobFailMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(765, 421)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtMessage)
        Me.Controls.Add(Me.CmdMassResolve)
        Me.Controls.Add(Me.Lblmsg)
        Me.Controls.Add(Me.CmdMassMergeAllDuplicates)
        Me.Controls.Add(Me.CmdUpdate)
        Me.Controls.Add(Me.CmdRefreshList)
        Me.Controls.Add(Me.CmdRunAudit)
        Me.Controls.Add(Me.CmdLoad)
        Me.Controls.Add(Me.LbldataBase)
        Me.Controls.Add(Me.LblServer)
        Me.Controls.Add(Me.GrpDates)
        Me.Controls.Add(Me.CmdEdit)
        Me.Controls.Add(Me.ChkUnResolved)
        Me.Controls.Add(Me.ChKResolved)
        Me.Controls.Add(Me.CboDatabase)
        Me.Controls.Add(Me.CboServer)
        Me.Controls.Add(Me.GrdHistory)
        Me.Controls.Add(Me.Menu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menu1
        Me.Name = "WelvatoJobFailMain"
        Me.Text = "WELVATO Failed Jobs Notifications"
        CType(Me.GrdHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Menu1.ResumeLayout(False)
        Me.Menu1.PerformLayout()
        Me.GrpDates.ResumeLayout(False)
        Me.GrpDates.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrdHistory As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CboServer As System.Windows.Forms.ComboBox
    Friend WithEvents CboDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents ChKResolved As System.Windows.Forms.CheckBox
    Friend WithEvents ChkUnResolved As System.Windows.Forms.CheckBox
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents Menu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnuSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrpDates As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblServer As System.Windows.Forms.Label
    Friend WithEvents LbldataBase As System.Windows.Forms.Label
    Friend WithEvents ToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents FromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmdLoad As System.Windows.Forms.Button
    Friend WithEvents MnuConfigureServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdRunAudit As System.Windows.Forms.Button
    Friend WithEvents CmdRefreshList As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CmdUpdate As System.Windows.Forms.Button
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MergeDuplicatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdMassMergeAllDuplicates As System.Windows.Forms.Button
    Friend WithEvents CmdMassResolve As System.Windows.Forms.Button
    Friend WithEvents Lblmsg As System.Windows.Forms.Label
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdministratorsGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpWithJobFailuresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JobFiltersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetFilterForThisJobToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageServersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuConfigureEmail As System.Windows.Forms.ToolStripMenuItem

End Class
