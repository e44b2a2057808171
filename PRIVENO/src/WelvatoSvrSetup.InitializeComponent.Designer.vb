Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' No record has been read yet, as Load_INI_into_Array also starts the count at -1.
        intArrayCnt = -1
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Gives one control its text, place and width and puts it in its container.
    ''' </summary>
    Private Sub Put(ByVal ctl As Control, ByVal parent As Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer)
        ctl.Text = text
        ctl.Location = New System.Drawing.Point(x, y)
        ctl.Width = width
        parent.Controls.Add(ctl)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.controller = New System.ServiceProcess.ServiceController()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        ' Labels, text boxes, check boxes and buttons named only by number (Label37-62, TextBox1-22,
        ' CheckBox1-16, Button2-18, ComboBox1, C1TrueDBGrid1) are read by no code, so they are made
        ' but not placed.
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValidateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WELVATOHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FreeTrialDaysLeftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabWELVATOSetup = New System.Windows.Forms.TabPage()
        Me.TabManageServers = New System.Windows.Forms.TabPage()
        Me.CmdSetupSecurity = New System.Windows.Forms.Button()
        Me.CmdSetupJobMonitor = New System.Windows.Forms.Button()
        Me.GrpSQLH2 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TxtSQLH2Database = New System.Windows.Forms.TextBox()
        Me.TxtSQLH2Server = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CboFont = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CboDisplay = New System.Windows.Forms.ComboBox()
        Me.CmdCreateServer = New System.Windows.Forms.Button()
        Me.LblWELVATOServer = New System.Windows.Forms.Label()
        Me.TxtWelvatoServer = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CboInterval = New System.Windows.Forms.ComboBox()
        Me.TabEmail = New System.Windows.Forms.TabPage()
        Me.CmdRollBack = New System.Windows.Forms.Button()
        Me.CmdINIEdit = New System.Windows.Forms.Button()
        Me.CmdBuildConnection = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxtConnect = New System.Windows.Forms.TextBox()
        Me.CmdEZSetup = New System.Windows.Forms.Button()
        Me.DBChkReplication = New System.Windows.Forms.CheckBox()
        Me.DBChkBackups = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFilePctFull = New System.Windows.Forms.TextBox()
        Me.DBChkAgent = New System.Windows.Forms.CheckBox()
        Me.DBChkFileSize = New System.Windows.Forms.CheckBox()
        Me.DBChkSecurity = New System.Windows.Forms.CheckBox()
        Me.DBChkDiskSize = New System.Windows.Forms.CheckBox()
        Me.DBChkCube = New System.Windows.Forms.CheckBox()
        Me.DBChkServer = New System.Windows.Forms.CheckBox()
        Me.CmdSetBandwidth = New System.Windows.Forms.Button()
        Me.CmdShowMemory = New System.Windows.Forms.Button()
        Me.CmdShowCPUCnt = New System.Windows.Forms.Button()
        Me.CmdShowDisk = New System.Windows.Forms.Button()
        Me.CmdShowTranBkups = New System.Windows.Forms.Button()
        Me.CmdshowFullBkups = New System.Windows.Forms.Button()
        Me.CmdShowServers = New System.Windows.Forms.Button()
        Me.CmdSeeReplGrid = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TxtReplicationArticles = New System.Windows.Forms.TextBox()
        Me.ReplGrid = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtBandwidth = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtNetworkInterface = New System.Windows.Forms.TextBox()
        Me.CboSvrTyp = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TxtTranBkpChkTime = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtFulBkpChkTime = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxtTotMem = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtServerAlias = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtDriveFullPct = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtConnectionTimeout = New System.Windows.Forms.TextBox()
        Me.CmdLastRecord = New System.Windows.Forms.Button()
        Me.CmdNextRecord = New System.Windows.Forms.Button()
        Me.LblRecordNumber = New System.Windows.Forms.Label()
        Me.CmdPrevRecord = New System.Windows.Forms.Button()
        Me.CmdFirstRecord = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtCPUCnt = New System.Windows.Forms.TextBox()
        Me.TxtTranBkup = New System.Windows.Forms.TextBox()
        Me.TxtFullBkup = New System.Windows.Forms.TextBox()
        Me.TxtDskToChk = New System.Windows.Forms.TextBox()
        Me.CmdDltServer = New System.Windows.Forms.Button()
        Me.CmdSaveNewServer = New System.Windows.Forms.Button()
        Me.CmdAddNewServer = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmdTestEmail = New System.Windows.Forms.Button()
        Me.LblEmailResendDelay = New System.Windows.Forms.Label()
        Me.LblEmailFrom = New System.Windows.Forms.Label()
        Me.CboResendDelay = New System.Windows.Forms.ComboBox()
        Me.TxtFrom = New System.Windows.Forms.TextBox()
        Me.TxtEmailServer = New System.Windows.Forms.TextBox()
        Me.LblEmailTo = New System.Windows.Forms.Label()
        Me.LblEmailServer = New System.Windows.Forms.Label()
        Me.TxtRecipients = New System.Windows.Forms.TextBox()
        Me.ChkAgentDown = New System.Windows.Forms.CheckBox()
        Me.ChkFileSize = New System.Windows.Forms.CheckBox()
        Me.ChkServerDown = New System.Windows.Forms.CheckBox()
        Me.ChkReplication = New System.Windows.Forms.CheckBox()
        Me.ChkJobFailed = New System.Windows.Forms.CheckBox()
        Me.ChkBackups = New System.Windows.Forms.CheckBox()
        Me.ChkDriveSpace = New System.Windows.Forms.CheckBox()
        Me.SaveEmail = New System.Windows.Forms.Button()
        Me.CmdSaveSetup = New System.Windows.Forms.Button()
        Me.ConfigurationSetypHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBChkRam = New System.Windows.Forms.CheckBox()
        Me.DBChkPaging = New System.Windows.Forms.CheckBox()
        Me.TxtPagingPerSecond = New System.Windows.Forms.TextBox()
        Me.TxtRamPctFull = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.DBChkDiskQueue = New System.Windows.Forms.CheckBox()
        Me.DBChkCPU = New System.Windows.Forms.CheckBox()
        Me.TxtDiskQueue = New System.Windows.Forms.TextBox()
        Me.TxtCPUQueue = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CmdUpdtProcedures = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TxtEmailPassword = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TxtEmailPort = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TxtEmailUser = New System.Windows.Forms.TextBox()
        Me.ChkPaging = New System.Windows.Forms.CheckBox()
        Me.ChkHighCPU = New System.Windows.Forms.CheckBox()
        Me.ChkLowMemory = New System.Windows.Forms.CheckBox()
        Me.DBChkFailedJobs = New System.Windows.Forms.CheckBox()
        Me.LblTips = New System.Windows.Forms.Label()
        Me.CmdShowTips = New System.Windows.Forms.Button()
        Me.CmdBlockTips = New System.Windows.Forms.Button()
        Me.LblSetupMsg = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindSQLServersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RdoCollectAsApplication = New System.Windows.Forms.RadioButton()
        Me.RdoCollectAsService = New System.Windows.Forms.RadioButton()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TxtScanHistPwd = New System.Windows.Forms.TextBox()
        Me.TxtScanHistAcct = New System.Windows.Forms.TextBox()
        Me.CmdSaveScanHist = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CboScanShortInterval = New System.Windows.Forms.ComboBox()
        Me.CmdStartService = New System.Windows.Forms.Button()
        Me.LblServiceStatus = New System.Windows.Forms.Label()
        Me.CboScanLongInterval = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.SetupWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBChkDrvAccess = New System.Windows.Forms.CheckBox()
        Me.DBChkPageSplits = New System.Windows.Forms.CheckBox()
        Me.TxtSplitMax = New System.Windows.Forms.TextBox()
        Me.TxtDriveAccessTime = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.DBChkFragmentation = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.C1TrueDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.TxtFragmentation = New System.Windows.Forms.TextBox()
        Me.ChkAutoScroll = New System.Windows.Forms.CheckBox()
        Me.ChkAutoSize = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DBChkProblemServer = New System.Windows.Forms.CheckBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.CboSkins = New System.Windows.Forms.ComboBox()
        Me.ChkSortAlpha = New System.Windows.Forms.CheckBox()
        Me.ChkShowErrorsOnly = New System.Windows.Forms.CheckBox()
        Me.TxtServer = New System.Windows.Forms.ComboBox()
        CType(Me.ReplGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        Me.FindSQLServersToolStripMenuItem.Text = "Find SQL Servers"
        Me.SetupWizardToolStripMenuItem.Text = "Setup Wizard"
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindSQLServersToolStripMenuItem, Me.SetupWizardToolStripMenuItem})
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.WELVATOHelpToolStripMenuItem.Text = "WELVATO Help"
        Me.ConfigurationSetypHelpToolStripMenuItem.Text = "Configuration Setup Help"
        Me.FreeTrialDaysLeftToolStripMenuItem.Text = "Free Trial Days Left"
        ' ValidateToolStripMenuItem has no handler in the code, so it is not put on the menu.
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WELVATOHelpToolStripMenuItem, Me.ConfigurationSetypHelpToolStripMenuItem, Me.FreeTrialDaysLeftToolStripMenuItem})
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(8, 30)
        Me.TabControl1.Size = New System.Drawing.Size(904, 540)
        Me.TabManageServers.Text = "Manage Servers"
        Me.TabWELVATOSetup.Text = "WELVATO Setup"
        Me.TabEmail.Text = "Email"
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabManageServers, Me.TabWELVATOSetup, Me.TabEmail})
        '
        'TabManageServers: the server's settings on the left, its checks and thresholds on the right
        '
        Put(Me.Label1, Me.TabManageServers, "Server:", 10, 13, 130)
        Put(Me.TxtServer, Me.TabManageServers, "", 145, 10, 200)
        Put(Me.Label12, Me.TabManageServers, "Server Alias (button):", 10, 43, 130)
        Put(Me.TxtServerAlias, Me.TabManageServers, "", 145, 40, 80)
        Put(Me.Label20, Me.TabManageServers, "SQL Server Version:", 10, 73, 130)
        Put(Me.CboSvrTyp, Me.TabManageServers, "", 145, 70, 80)
        Me.CboSvrTyp.Items.AddRange(New Object() {"2000", "2005", "2008", "2012", "2014", "2016", "2017"})
        Put(Me.Label13, Me.TabManageServers, "Connection String:", 10, 103, 130)
        Put(Me.TxtConnect, Me.TabManageServers, "", 145, 100, 200)
        Put(Me.CmdBuildConnection, Me.TabManageServers, "Build...", 350, 99, 90)
        Put(Me.Label9, Me.TabManageServers, "Connect Timeout (sec):", 10, 133, 130)
        Put(Me.TxtConnectionTimeout, Me.TabManageServers, "", 145, 130, 60)
        Put(Me.Label7, Me.TabManageServers, "CPU Count:", 10, 163, 130)
        Put(Me.TxtCPUCnt, Me.TabManageServers, "", 145, 160, 60)
        Put(Me.CmdShowCPUCnt, Me.TabManageServers, "Get CPUs", 350, 159, 90)
        Put(Me.Label15, Me.TabManageServers, "Total Memory (MB):", 10, 193, 130)
        Put(Me.TxtTotMem, Me.TabManageServers, "", 145, 190, 80)
        Put(Me.CmdShowMemory, Me.TabManageServers, "Get Memory", 350, 189, 90)
        Put(Me.Label4, Me.TabManageServers, "Drives to Check:", 10, 223, 130)
        Put(Me.TxtDskToChk, Me.TabManageServers, "", 145, 220, 200)
        Put(Me.CmdShowDisk, Me.TabManageServers, "Get Drives", 350, 219, 90)
        Put(Me.Label5, Me.TabManageServers, "Full Backup DBs:", 10, 253, 130)
        Put(Me.TxtFullBkup, Me.TabManageServers, "", 145, 250, 200)
        Put(Me.CmdshowFullBkups, Me.TabManageServers, "Get Full", 350, 249, 90)
        Put(Me.Label18, Me.TabManageServers, "Full Backup Age (hrs):", 10, 283, 130)
        Put(Me.TxtFulBkpChkTime, Me.TabManageServers, "", 145, 280, 60)
        Put(Me.Label6, Me.TabManageServers, "Tran Backup DBs:", 10, 313, 130)
        Put(Me.TxtTranBkup, Me.TabManageServers, "", 145, 310, 200)
        Put(Me.CmdShowTranBkups, Me.TabManageServers, "Get Tran", 350, 309, 90)
        Put(Me.Label19, Me.TabManageServers, "Tran Backup Age (hrs):", 10, 343, 130)
        Put(Me.TxtTranBkpChkTime, Me.TabManageServers, "", 145, 340, 60)
        Put(Me.Label8, Me.TabManageServers, "Network Card Name:", 10, 373, 130)
        Put(Me.TxtNetworkInterface, Me.TabManageServers, "", 145, 370, 200)
        Put(Me.CmdShowServers, Me.TabManageServers, "List Cards", 350, 369, 90)
        Put(Me.Label21, Me.TabManageServers, "Bandwidth (Mbps):", 10, 403, 130)
        Put(Me.TxtBandwidth, Me.TabManageServers, "", 145, 400, 80)
        Put(Me.CmdSetBandwidth, Me.TabManageServers, "Set Bandwidth", 350, 399, 90)
        Put(Me.Label22, Me.TabManageServers, "Replication Articles:", 10, 433, 130)
        Put(Me.TxtReplicationArticles, Me.TabManageServers, "", 145, 430, 200)
        Put(Me.CmdSeeReplGrid, Me.TabManageServers, "Grid / Text", 350, 429, 90)
        ' The grid takes the place of the article text while CmdSeeReplGrid shows it.
        Put(Me.ReplGrid, Me.TabManageServers, "", 145, 430, 200)
        Me.ReplGrid.Height = 78
        Me.ReplGrid.Visible = False
        Put(Me.Label3, Me.TabManageServers, "Checks and thresholds:", 460, 13, 200)
        Dim y As Integer = 35
        For Each chk As Object() In New Object()() { _
                New Object() {Me.DBChkServer, "Check the server is up"}, _
                New Object() {Me.DBChkProblemServer, "Problem server (second chance)"}, _
                New Object() {Me.DBChkAgent, "Check SQL Agent is running"}, _
                New Object() {Me.DBChkFailedJobs, "Check failed jobs"}, _
                New Object() {Me.DBChkBackups, "Check backups"}, _
                New Object() {Me.DBChkReplication, "Check replication"}, _
                New Object() {Me.DBChkSecurity, "Check permissions (security audit)"}, _
                New Object() {Me.DBChkCube, "Check cubes"}, _
                New Object() {Me.DBChkDiskSize, "Check drive space", Me.Label11, "Drive % full:", Me.TxtDriveFullPct}, _
                New Object() {Me.DBChkFileSize, "Check database file size", Me.Label2, "File % full:", Me.TxtFilePctFull}, _
                New Object() {Me.DBChkRam, "Check memory", Me.Label14, "RAM % full:", Me.TxtRamPctFull}, _
                New Object() {Me.DBChkPaging, "Check paging", Me.Label23, "Pages per second:", Me.TxtPagingPerSecond}, _
                New Object() {Me.DBChkCPU, "Check CPU queue", Me.Label26, "CPU queue length:", Me.TxtCPUQueue}, _
                New Object() {Me.DBChkDiskQueue, "Check disk queue", Me.Label27, "Disk queue length:", Me.TxtDiskQueue}, _
                New Object() {Me.DBChkPageSplits, "Check page splits", Me.Label35, "Page splits max:", Me.TxtSplitMax}, _
                New Object() {Me.DBChkDrvAccess, "Check drive access time", Me.Label36, "Access time max (ms):", Me.TxtDriveAccessTime}, _
                New Object() {Me.DBChkFragmentation, "Check fragmentation", Me.Label63, "Fragmentation %:", Me.TxtFragmentation}}
            Put(chk(0), Me.TabManageServers, chk(1), 460, y, 230)
            If chk.Length > 2 Then
                Put(chk(2), Me.TabManageServers, chk(3), 695, y + 4, 130)
                Put(chk(4), Me.TabManageServers, "", 830, y + 1, 50)
            End If
            y += 24
        Next
        Put(Me.CmdFirstRecord, Me.TabManageServers, "<<", 460, 455, 40)
        Put(Me.CmdPrevRecord, Me.TabManageServers, "<", 503, 455, 40)
        Put(Me.LblRecordNumber, Me.TabManageServers, "", 546, 460, 40)
        Me.LblRecordNumber.TextAlign = ContentAlignment.TopCenter
        Put(Me.CmdNextRecord, Me.TabManageServers, ">", 589, 455, 40)
        Put(Me.CmdLastRecord, Me.TabManageServers, ">>", 632, 455, 40)
        Put(Me.CmdEZSetup, Me.TabManageServers, "EZ Setup", 770, 455, 110)
        Put(Me.CmdAddNewServer, Me.TabManageServers, "Add New Server", 460, 485, 130)
        Put(Me.CmdSaveNewServer, Me.TabManageServers, "Save Server", 600, 485, 130)
        Put(Me.CmdDltServer, Me.TabManageServers, "Delete Server", 770, 485, 110)
        '
        'TabWELVATOSetup: the WELVATO database and program settings, the scanner service on the right
        '
        Put(Me.LblWELVATOServer, Me.TabWELVATOSetup, "WELVATO Server:", 10, 13, 130)
        Put(Me.TxtWelvatoServer, Me.TabWELVATOSetup, "", 145, 10, 180)
        Put(Me.CmdCreateServer, Me.TabWELVATOSetup, "Create WELVATO Database", 330, 9, 160)
        Put(Me.CmdUpdtProcedures, Me.TabWELVATOSetup, "Update Procedures", 330, 39, 160)
        Put(Me.Label10, Me.TabWELVATOSetup, "Polling Interval (sec):", 10, 43, 130)
        Put(Me.CboInterval, Me.TabWELVATOSetup, "", 145, 40, 80)
        Me.CboInterval.Items.AddRange(New Object() {"15", "30", "60", "120", "300"})
        Put(Me.Label17, Me.TabWELVATOSetup, "Font Size:", 10, 73, 130)
        Put(Me.CboFont, Me.TabWELVATOSetup, "", 145, 70, 80)
        Me.CboFont.Items.AddRange(New Object() {"8", "9", "10", "11"})
        Put(Me.Label16, Me.TabWELVATOSetup, "Display:", 10, 103, 130)
        Put(Me.CboDisplay, Me.TabWELVATOSetup, "", 145, 100, 120)
        Me.CboDisplay.Items.AddRange(New Object() {"XPStyles", "Traditional"})
        Put(Me.Label64, Me.TabWELVATOSetup, "Skin:", 10, 133, 130)
        Put(Me.CboSkins, Me.TabWELVATOSetup, "", 145, 130, 150)
        Me.CboSkins.Items.AddRange(New Object() {"Default", "Chalkboard", "Desert", "Ocean", "GunMetal", "Stars And Stripes", "Hipster", "High Tech"})
        Put(Me.GrpSQLH2, Me.TabWELVATOSetup, "SQLH2", 10, 165, 480)
        Me.GrpSQLH2.Height = 85
        Put(Me.Label24, Me.GrpSQLH2, "SQLH2 Server:", 10, 25, 120)
        Put(Me.TxtSQLH2Server, Me.GrpSQLH2, "", 135, 22, 200)
        Put(Me.Label25, Me.GrpSQLH2, "SQLH2 Database:", 10, 55, 120)
        Put(Me.TxtSQLH2Database, Me.GrpSQLH2, "", 135, 52, 200)
        Put(Me.GroupBox3, Me.TabWELVATOSetup, "Tool Bar Options", 10, 260, 480)
        Me.GroupBox3.Height = 80
        Put(Me.ChkAutoScroll, Me.GroupBox3, "Auto scroll", 10, 20, 200)
        Put(Me.ChkAutoSize, Me.GroupBox3, "Auto size", 230, 20, 200)
        Put(Me.ChkSortAlpha, Me.GroupBox3, "Sort buttons by name", 10, 48, 200)
        Put(Me.ChkShowErrorsOnly, Me.GroupBox3, "Show errors only", 230, 48, 200)
        Put(Me.CmdSaveSetup, Me.TabWELVATOSetup, "Apply Setup Changes", 10, 355, 170)
        Put(Me.Button1, Me.TabWELVATOSetup, "Setup Wizard", 190, 355, 170)
        Put(Me.CmdSetupSecurity, Me.TabWELVATOSetup, "Setup Security Audit", 10, 390, 170)
        Put(Me.CmdSetupJobMonitor, Me.TabWELVATOSetup, "Setup Failed Job Monitor", 190, 390, 170)
        Put(Me.CmdShowTips, Me.TabWELVATOSetup, "Show Tips", 10, 425, 170)
        Put(Me.CmdBlockTips, Me.TabWELVATOSetup, "Block Tips", 190, 425, 170)
        Put(Me.GroupBox2, Me.TabWELVATOSetup, "WELVATO Database Scanner Service", 510, 10, 375)
        Me.GroupBox2.Height = 250
        Put(Me.RdoCollectAsService, Me.GroupBox2, "Collect as a service", 10, 22, 170)
        Put(Me.RdoCollectAsApplication, Me.GroupBox2, "Collect in WELVATO", 190, 22, 170)
        Put(Me.Label31, Me.GroupBox2, "Service Account:", 10, 58, 110)
        Put(Me.TxtScanHistAcct, Me.GroupBox2, "", 125, 55, 235)
        Put(Me.Label32, Me.GroupBox2, "Password:", 10, 88, 110)
        Put(Me.TxtScanHistPwd, Me.GroupBox2, "", 125, 85, 235)
        Me.TxtScanHistPwd.PasswordChar = "*"c
        Put(Me.Label33, Me.GroupBox2, "Short Interval (min):", 10, 118, 114)
        Put(Me.CboScanShortInterval, Me.GroupBox2, "", 125, 115, 70)
        Me.CboScanShortInterval.Items.AddRange(New Object() {"1", "2", "5", "10"})
        Put(Me.Label34, Me.GroupBox2, "Long Interval (min):", 10, 148, 114)
        Put(Me.CboScanLongInterval, Me.GroupBox2, "", 125, 145, 70)
        Me.CboScanLongInterval.Items.AddRange(New Object() {"10", "15", "30", "60"})
        Put(Me.CmdSaveScanHist, Me.GroupBox2, "Save Scanner Settings", 10, 182, 170)
        Put(Me.CmdStartService, Me.GroupBox2, "Start Service", 190, 182, 170)
        Put(Me.LblServiceStatus, Me.GroupBox2, "", 10, 218, 350)
        '
        'TabEmail
        '
        Put(Me.LblEmailServer, Me.TabEmail, "SMTP Server:", 10, 13, 130)
        Put(Me.TxtEmailServer, Me.TabEmail, "", 145, 10, 250)
        Put(Me.Label28, Me.TabEmail, "Port:", 10, 43, 130)
        Put(Me.TxtEmailPort, Me.TabEmail, "", 145, 40, 60)
        Put(Me.Label30, Me.TabEmail, "User:", 10, 73, 130)
        Put(Me.TxtEmailUser, Me.TabEmail, "", 145, 70, 250)
        Put(Me.Label29, Me.TabEmail, "Password:", 10, 103, 130)
        Put(Me.TxtEmailPassword, Me.TabEmail, "", 145, 100, 250)
        Me.TxtEmailPassword.PasswordChar = "*"c
        Put(Me.LblEmailFrom, Me.TabEmail, "From:", 10, 133, 130)
        Put(Me.TxtFrom, Me.TabEmail, "", 145, 130, 250)
        Put(Me.LblEmailTo, Me.TabEmail, "Recipients:", 10, 163, 130)
        Put(Me.TxtRecipients, Me.TabEmail, "", 145, 160, 250)
        Put(Me.LblEmailResendDelay, Me.TabEmail, "Resend Delay (min):", 10, 193, 130)
        Put(Me.CboResendDelay, Me.TabEmail, "", 145, 190, 80)
        Me.CboResendDelay.Items.AddRange(New Object() {"15", "30", "60", "120", "240"})
        Put(Me.CmdTestEmail, Me.TabEmail, "Send Test Email", 145, 230, 120)
        Put(Me.SaveEmail, Me.TabEmail, "Apply Email Settings", 270, 230, 140)
        Put(Me.GroupBox1, Me.TabEmail, "Send an email when", 430, 10, 300)
        Me.GroupBox1.Height = 290
        y = 22
        For Each chk As Object() In New Object()() { _
                New Object() {Me.ChkServerDown, "A server is down"}, _
                New Object() {Me.ChkAgentDown, "SQL Agent is down"}, _
                New Object() {Me.ChkJobFailed, "A job failed"}, _
                New Object() {Me.ChkDriveSpace, "Drive space is low"}, _
                New Object() {Me.ChkFileSize, "A database file is nearly full"}, _
                New Object() {Me.ChkLowMemory, "Memory is low"}, _
                New Object() {Me.ChkHighCPU, "The CPU queue is high"}, _
                New Object() {Me.ChkPaging, "Paging is high"}, _
                New Object() {Me.ChkBackups, "Backups are missing"}, _
                New Object() {Me.ChkReplication, "Replication is behind"}}
            Put(chk(0), Me.GroupBox1, chk(1), 10, y, 280)
            y += 26
        Next
        '
        'WelvatoSvrSetup
        '
        Put(Me.CmdSave, Me, "Save INI File", 8, 576, 120)
        Put(Me.CmdRollBack, Me, "Roll Back INI", 134, 576, 120)
        Put(Me.CmdINIEdit, Me, "Edit INI File", 260, 576, 120)
        Put(Me.LblSetupMsg, Me, "", 390, 581, 520)
        Put(Me.LblTips, Me, "", 8, 606, 900)
        Me.LblTips.Height = 34
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.ClientSize = New System.Drawing.Size(920, 644)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "WELVATO Server Setup"
        CType(Me.ReplGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
