<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOReplication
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOReplication))
        Me.CmdScanForError = New System.Windows.Forms.Button()
        Me.CboServers = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CboPublications = New System.Windows.Forms.ComboBox()
        Me.CboDatabases = New System.Windows.Forms.ComboBox()
        Me.CmdValidate = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdministratorsGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpWithReplicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrdReplication = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowCountCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.GrdReplication, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdScanForError
        '
        Me.CmdScanForError.Location = New System.Drawing.Point(155, 56)
        Me.CmdScanForError.Name = "CmdScanForError"
        Me.CmdScanForError.Size = New System.Drawing.Size(136, 23)
        Me.CmdScanForError.TabIndex = 22
        Me.CmdScanForError.Text = "Scan Server for Errors"
        Me.ToolTip1.SetToolTip(Me.CmdScanForError, "Do a quick listing of just the articles selected for verification" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from the config" & _
        "uration menu. This is for all publications on " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "this server.")
        Me.CmdScanForError.UseVisualStyleBackColor = True
        '
        'CboServers
        '
        Me.CboServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboServers.FormattingEnabled = True
        Me.CboServers.Location = New System.Drawing.Point(512, 29)
        Me.CboServers.Name = "CboServers"
        Me.CboServers.Size = New System.Drawing.Size(136, 21)
        Me.CboServers.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(440, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Dest. Server"
        '
        'CboPublications
        '
        Me.CboPublications.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboPublications.FormattingEnabled = True
        Me.CboPublications.Location = New System.Drawing.Point(286, 29)
        Me.CboPublications.Name = "CboPublications"
        Me.CboPublications.Size = New System.Drawing.Size(136, 21)
        Me.CboPublications.TabIndex = 17
        '
        'CboDatabases
        '
        Me.CboDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboDatabases.FormattingEnabled = True
        Me.CboDatabases.Location = New System.Drawing.Point(69, 29)
        Me.CboDatabases.Name = "CboDatabases"
        Me.CboDatabases.Size = New System.Drawing.Size(136, 21)
        Me.CboDatabases.TabIndex = 16
        '
        'CmdValidate
        '
        Me.CmdValidate.Location = New System.Drawing.Point(13, 56)
        Me.CmdValidate.Name = "CmdValidate"
        Me.CmdValidate.Size = New System.Drawing.Size(136, 23)
        Me.CmdValidate.TabIndex = 15
        Me.CmdValidate.Text = "Show All Articles"
        Me.ToolTip1.SetToolTip(Me.CmdValidate, "Show all replicated articles and their associated record counts" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from both the publishe" & _
        "r and subscriber for the designated " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "publication.")
        Me.CmdValidate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(221, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Publication"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Database"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(656, 24)
        Me.MenuStrip1.TabIndex = 23
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdministratorsGuideToolStripMenuItem, Me.HelpWithReplicationToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeyDisplayString = "F1"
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
        'HelpWithReplicationToolStripMenuItem
        '
        Me.HelpWithReplicationToolStripMenuItem.Name = "HelpWithReplicationToolStripMenuItem"
        Me.HelpWithReplicationToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.HelpWithReplicationToolStripMenuItem.Text = "Help with Replication"
        '
        'GrdReplication
        '
        Me.GrdReplication.AllowHorizontalSplit = True
        Me.GrdReplication.AllowUpdateOnBlur = False
        Me.GrdReplication.AllowVerticalSplit = True
        Me.GrdReplication.AlternatingRows = True
        Me.GrdReplication.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdReplication.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdReplication.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GrdReplication.Images.Add(CType(resources.GetObject("GrdReplication.Images"), System.Drawing.Image))
        Me.GrdReplication.Location = New System.Drawing.Point(15, 85)
        Me.GrdReplication.Name = "GrdReplication"
        Me.GrdReplication.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdReplication.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdReplication.PreviewInfo.ZoomFactor = 75
        Me.GrdReplication.PrintInfo.PageSettings = CType(resources.GetObject("GrdReplication.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdReplication.Size = New System.Drawing.Size(627, 243)
        Me.GrdReplication.TabIndex = 24
        Me.GrdReplication.PropBag = resources.GetString("GrdReplication.PropBag")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem, Me.ExportToFileToolStripMenuItem, Me.CopyToolStripMenuItem, Me.RowCountCheckToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(170, 92)
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export To Excel"
        '
        'ExportToFileToolStripMenuItem
        '
        Me.ExportToFileToolStripMenuItem.Name = "ExportToFileToolStripMenuItem"
        Me.ExportToFileToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ExportToFileToolStripMenuItem.Text = "Export To File"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'RowCountCheckToolStripMenuItem
        '
        Me.RowCountCheckToolStripMenuItem.Name = "RowCountCheckToolStripMenuItem"
        Me.RowCountCheckToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.RowCountCheckToolStripMenuItem.Text = "Row Count Check"
        '
        'WELVATOReplication
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 340)
        Me.Controls.Add(Me.GrdReplication)
        Me.Controls.Add(Me.CmdScanForError)
        Me.Controls.Add(Me.CboServers)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CboPublications)
        Me.Controls.Add(Me.CboDatabases)
        Me.Controls.Add(Me.CmdValidate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATOReplication"
        Me.Text = "Replication Managment"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.GrdReplication, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdScanForError As System.Windows.Forms.Button
    Friend WithEvents CboServers As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CboPublications As System.Windows.Forms.ComboBox
    Friend WithEvents CboDatabases As System.Windows.Forms.ComboBox
    Friend WithEvents CmdValidate As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrdReplication As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdministratorsGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpWithReplicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RowCountCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
