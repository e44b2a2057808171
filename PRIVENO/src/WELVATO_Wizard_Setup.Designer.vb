<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_Wizard_Setup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_Wizard_Setup))
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.CmdBack = New System.Windows.Forms.Button()
        Me.GrdServers = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.CmdBldDatabase = New System.Windows.Forms.Button()
        Me.TxtWELVATOServer = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdScanForServers = New System.Windows.Forms.Button()
        Me.CmdBuildIniFile = New System.Windows.Forms.Button()
        Me.CmdFullScanForServers = New System.Windows.Forms.Button()
        Me.ChkAllComputers = New System.Windows.Forms.CheckBox()
        Me.CmdCreateServiceAccount = New System.Windows.Forms.Button()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.TxtNewServer = New System.Windows.Forms.TextBox()
        Me.CmdAddServer = New System.Windows.Forms.Button()
        Me.LblNewServer = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickSetupHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WELVATOAdministratorsGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.LblSrvPwd = New System.Windows.Forms.Label()
        Me.LblSrvAct = New System.Windows.Forms.Label()
        Me.TxtScanHistPwd = New System.Windows.Forms.TextBox()
        Me.TxtScanHistAcct = New System.Windows.Forms.TextBox()
        CType(Me.GrdServers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdNext
        '
        Me.CmdNext.Location = New System.Drawing.Point(180, 492)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(161, 23)
        Me.CmdNext.TabIndex = 0
        Me.CmdNext.Text = "Next Sceen-->"
        Me.CmdNext.UseVisualStyleBackColor = True
        '
        'CmdBack
        '
        Me.CmdBack.Location = New System.Drawing.Point(13, 492)
        Me.CmdBack.Name = "CmdBack"
        Me.CmdBack.Size = New System.Drawing.Size(161, 23)
        Me.CmdBack.TabIndex = 1
        Me.CmdBack.Text = "<-- Back"
        Me.CmdBack.UseVisualStyleBackColor = True
        '
        'GrdServers
        '
        Me.GrdServers.AllowAddNew = True
        Me.GrdServers.AllowDelete = True
        Me.GrdServers.AllowDrag = True
        Me.GrdServers.AllowDrop = True
        Me.GrdServers.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdServers.Images.Add(CType(resources.GetObject("GrdServers.Images"), System.Drawing.Image))
        Me.GrdServers.Location = New System.Drawing.Point(22, 67)
        Me.GrdServers.Name = "GrdServers"
        Me.GrdServers.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdServers.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdServers.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdServers.PrintInfo.PageSettings = CType(resources.GetObject("GrdServers.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdServers.Size = New System.Drawing.Size(319, 414)
        Me.GrdServers.TabIndex = 3
        Me.GrdServers.Text = "C1TrueDBGrid1"
        Me.GrdServers.PropBag = resources.GetString("GrdServers.PropBag")
        '
        'CmdBldDatabase
        '
        Me.CmdBldDatabase.Location = New System.Drawing.Point(360, 36)
        Me.CmdBldDatabase.Name = "CmdBldDatabase"
        Me.CmdBldDatabase.Size = New System.Drawing.Size(149, 23)
        Me.CmdBldDatabase.TabIndex = 4
        Me.CmdBldDatabase.Text = "Create WELVATO Database"
        Me.CmdBldDatabase.UseVisualStyleBackColor = True
        '
        'TxtWELVATOServer
        '
        Me.TxtWELVATOServer.Location = New System.Drawing.Point(94, 37)
        Me.TxtWELVATOServer.Name = "TxtWELVATOServer"
        Me.TxtWELVATOServer.Size = New System.Drawing.Size(247, 20)
        Me.TxtWELVATOServer.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "WELVATO Database"
        '
        'CmdScanForServers
        '
        Me.CmdScanForServers.Location = New System.Drawing.Point(360, 65)
        Me.CmdScanForServers.Name = "CmdScanForServers"
        Me.CmdScanForServers.Size = New System.Drawing.Size(149, 23)
        Me.CmdScanForServers.TabIndex = 7
        Me.CmdScanForServers.Text = "Quick Scan for Servers"
        Me.ToolTip1.SetToolTip(Me.CmdScanForServers, "Do a quick scan for servers that" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "identify themselves on the network." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.CmdScanForServers.UseVisualStyleBackColor = True
        '
        'CmdBuildIniFile
        '
        Me.CmdBuildIniFile.Location = New System.Drawing.Point(360, 203)
        Me.CmdBuildIniFile.Name = "CmdBuildIniFile"
        Me.CmdBuildIniFile.Size = New System.Drawing.Size(149, 23)
        Me.CmdBuildIniFile.TabIndex = 9
        Me.CmdBuildIniFile.Text = "Write Setup File"
        Me.ToolTip1.SetToolTip(Me.CmdBuildIniFile, "This will create the WELVATO.INI this is the configuration" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "file WELVATO reads on every startup.  " & _
        "")
        Me.CmdBuildIniFile.UseVisualStyleBackColor = True
        '
        'CmdFullScanForServers
        '
        Me.CmdFullScanForServers.Location = New System.Drawing.Point(360, 93)
        Me.CmdFullScanForServers.Name = "CmdFullScanForServers"
        Me.CmdFullScanForServers.Size = New System.Drawing.Size(149, 23)
        Me.CmdFullScanForServers.TabIndex = 15
        Me.CmdFullScanForServers.Text = "Best Scan for Servers"
        Me.ToolTip1.SetToolTip(Me.CmdFullScanForServers, "Scan all servers looking for instances of SQL Server." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This may take a while. ")
        Me.CmdFullScanForServers.UseVisualStyleBackColor = True
        '
        'ChkAllComputers
        '
        Me.ChkAllComputers.AutoSize = True
        Me.ChkAllComputers.Location = New System.Drawing.Point(542, 96)
        Me.ChkAllComputers.Name = "ChkAllComputers"
        Me.ChkAllComputers.Size = New System.Drawing.Size(109, 17)
        Me.ChkAllComputers.TabIndex = 16
        Me.ChkAllComputers.Text = "Include Desktops"
        Me.ToolTip1.SetToolTip(Me.ChkAllComputers, "Check here if you wish to check desktops. This only applies when " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "searching with the ""Best Scan "" opti" & _
        "on.  Note this will increase the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "search time substantially. ")
        Me.ChkAllComputers.UseVisualStyleBackColor = True
        '
        'CmdCreateServiceAccount
        '
        Me.CmdCreateServiceAccount.Location = New System.Drawing.Point(360, 122)
        Me.CmdCreateServiceAccount.Name = "CmdCreateServiceAccount"
        Me.CmdCreateServiceAccount.Size = New System.Drawing.Size(149, 23)
        Me.CmdCreateServiceAccount.TabIndex = 18
        Me.CmdCreateServiceAccount.Text = "Create Service Account"
        Me.ToolTip1.SetToolTip(Me.CmdCreateServiceAccount, "This will create the WELVATO.INI this is the configuration" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "file WELVATO reads on every startup.  " & _
        "")
        Me.CmdCreateServiceAccount.UseVisualStyleBackColor = True
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.Location = New System.Drawing.Point(365, 229)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(63, 15)
        Me.LblMessage.TabIndex = 8
        Me.LblMessage.Text = "AAAAAAAA" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TxtNewServer
        '
        Me.TxtNewServer.Location = New System.Drawing.Point(457, 427)
        Me.TxtNewServer.Name = "TxtNewServer"
        Me.TxtNewServer.Size = New System.Drawing.Size(228, 20)
        Me.TxtNewServer.TabIndex = 10
        '
        'CmdAddServer
        '
        Me.CmdAddServer.Location = New System.Drawing.Point(457, 453)
        Me.CmdAddServer.Name = "CmdAddServer"
        Me.CmdAddServer.Size = New System.Drawing.Size(107, 23)
        Me.CmdAddServer.TabIndex = 11
        Me.CmdAddServer.Text = "Add Server"
        Me.CmdAddServer.UseVisualStyleBackColor = True
        '
        'LblNewServer
        '
        Me.LblNewServer.AutoSize = True
        Me.LblNewServer.Location = New System.Drawing.Point(357, 430)
        Me.LblNewServer.Name = "LblNewServer"
        Me.LblNewServer.Size = New System.Drawing.Size(94, 13)
        Me.LblNewServer.TabIndex = 12
        Me.LblNewServer.Text = "New Server Name"
        '
        'CmdExit
        '
        Me.CmdExit.Location = New System.Drawing.Point(659, 492)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(86, 23)
        Me.CmdExit.TabIndex = 13
        Me.CmdExit.Text = "EXIT"
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(773, 24)
        Me.MenuStrip1.TabIndex = 14
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickSetupHelpToolStripMenuItem, Me.WELVATOAdministratorsGuideToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'QuickSetupHelpToolStripMenuItem
        '
        Me.QuickSetupHelpToolStripMenuItem.Name = "QuickSetupHelpToolStripMenuItem"
        Me.QuickSetupHelpToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.QuickSetupHelpToolStripMenuItem.Text = "Quick Setup Help"
        '
        'WELVATOAdministratorsGuideToolStripMenuItem
        '
        Me.WELVATOAdministratorsGuideToolStripMenuItem.Name = "WELVATOAdministratorsGuideToolStripMenuItem"
        Me.WELVATOAdministratorsGuideToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.WELVATOAdministratorsGuideToolStripMenuItem.Text = "WELVATO Administrators Guide"
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(659, 36)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(86, 23)
        Me.CmdCancel.TabIndex = 17
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'LblSrvPwd
        '
        Me.LblSrvPwd.AutoSize = True
        Me.LblSrvPwd.Location = New System.Drawing.Point(398, 180)
        Me.LblSrvPwd.Name = "LblSrvPwd"
        Me.LblSrvPwd.Size = New System.Drawing.Size(53, 13)
        Me.LblSrvPwd.TabIndex = 22
        Me.LblSrvPwd.Text = "Password"
        '
        'LblSrvAct
        '
        Me.LblSrvAct.AutoSize = True
        Me.LblSrvAct.Location = New System.Drawing.Point(365, 154)
        Me.LblSrvAct.Name = "LblSrvAct"
        Me.LblSrvAct.Size = New System.Drawing.Size(86, 13)
        Me.LblSrvAct.TabIndex = 21
        Me.LblSrvAct.Text = "Service Account"
        '
        'TxtScanHistPwd
        '
        Me.TxtScanHistPwd.Location = New System.Drawing.Point(457, 177)
        Me.TxtScanHistPwd.Name = "TxtScanHistPwd"
        Me.TxtScanHistPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtScanHistPwd.Size = New System.Drawing.Size(298, 20)
        Me.TxtScanHistPwd.TabIndex = 20
        Me.TxtScanHistPwd.UseSystemPasswordChar = True
        '
        'TxtScanHistAcct
        '
        Me.TxtScanHistAcct.Location = New System.Drawing.Point(457, 151)
        Me.TxtScanHistAcct.Name = "TxtScanHistAcct"
        Me.TxtScanHistAcct.Size = New System.Drawing.Size(298, 20)
        Me.TxtScanHistAcct.TabIndex = 19
        '
        'WELVATO_Wizard_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(773, 527)
        Me.Controls.Add(Me.LblSrvPwd)
        Me.Controls.Add(Me.LblSrvAct)
        Me.Controls.Add(Me.TxtScanHistPwd)
        Me.Controls.Add(Me.TxtScanHistAcct)
        Me.Controls.Add(Me.CmdCreateServiceAccount)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.ChkAllComputers)
        Me.Controls.Add(Me.CmdFullScanForServers)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.LblNewServer)
        Me.Controls.Add(Me.CmdAddServer)
        Me.Controls.Add(Me.TxtNewServer)
        Me.Controls.Add(Me.CmdBuildIniFile)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.CmdScanForServers)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtWELVATOServer)
        Me.Controls.Add(Me.CmdBldDatabase)
        Me.Controls.Add(Me.GrdServers)
        Me.Controls.Add(Me.CmdBack)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATO_Wizard_Setup"
        Me.Text = "Quick Setup Wizard"
        CType(Me.GrdServers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdNext As System.Windows.Forms.Button
    Friend WithEvents CmdBack As System.Windows.Forms.Button
    Friend WithEvents GrdServers As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdBldDatabase As System.Windows.Forms.Button
    Friend WithEvents TxtWELVATOServer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CmdScanForServers As System.Windows.Forms.Button
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents CmdBuildIniFile As System.Windows.Forms.Button
    Friend WithEvents TxtNewServer As System.Windows.Forms.TextBox
    Friend WithEvents CmdAddServer As System.Windows.Forms.Button
    Friend WithEvents LblNewServer As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickSetupHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WELVATOAdministratorsGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdFullScanForServers As System.Windows.Forms.Button
    Friend WithEvents ChkAllComputers As System.Windows.Forms.CheckBox
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdCreateServiceAccount As System.Windows.Forms.Button
    Friend WithEvents LblSrvPwd As System.Windows.Forms.Label
    Friend WithEvents LblSrvAct As System.Windows.Forms.Label
    Friend WithEvents TxtScanHistPwd As System.Windows.Forms.TextBox
    Friend WithEvents TxtScanHistAcct As System.Windows.Forms.TextBox
End Class
