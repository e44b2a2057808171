Partial Class WELVATO_Perf_Hist_Cnfg
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_Perf_Hist_Cnfg))
        Me.ChkServiceEnabled = New System.Windows.Forms.CheckBox()
        Me.CboTimerInterval = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tab_Control = New System.Windows.Forms.TabControl()
        Me.TabConfiguration = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TxtServiceAccount = New System.Windows.Forms.TextBox()
        Me.CmdStartService = New System.Windows.Forms.Button()
        Me.CmdSetupSave = New System.Windows.Forms.Button()
        Me.CmdClearPerformanceData = New System.Windows.Forms.Button()
        Me.CmdClearQryData = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextPerformanceHistoryRetention = New System.Windows.Forms.TextBox()
        Me.LblServiceStatus = New System.Windows.Forms.Label()
        Me.ChkQueryCollection = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtQueryRetention = New System.Windows.Forms.TextBox()
        Me.TabServers = New System.Windows.Forms.TabPage()
        Me.Lbl_Instructions = New System.Windows.Forms.Label()
        Me.ChkWinServerEnabled = New System.Windows.Forms.CheckBox()
        Me.GrdServers = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmdRefresh_Servers = New System.Windows.Forms.Button()
        Me.BindingNavigator_Servers = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripButton_Servers = New System.Windows.Forms.ToolStripButton()
        Me.TabSQLServers = New System.Windows.Forms.TabPage()
        Me.Lbl_sql_Instructions = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.BindingNavigator_SQLServers = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem1 = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SQLServerSave = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CmdRefreshSQLServer = New System.Windows.Forms.Button()
        Me.GrdSQLServer = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ChkSQLServerEnabled = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabServerCounters = New System.Windows.Forms.TabPage()
        Me.TxtDesc = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CboACInstances = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CmdTestCounter2 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboACCounters = New System.Windows.Forms.ComboBox()
        Me.CboACServers = New System.Windows.Forms.ComboBox()
        Me.CboACObjects = New System.Windows.Forms.ComboBox()
        Me.CmdRefreshServCnt2 = New System.Windows.Forms.Button()
        Me.GrdServerCounter2 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.BindingNavigator_ServerCounter2 = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem2 = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteItem2 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem2 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem2 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem2 = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem2 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem2 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorAddNewItem2 = New System.Windows.Forms.ToolStripButton()
        Me.SaveServerCounters = New System.Windows.Forms.ToolStripButton()
        Me.Tab_Performance_History = New System.Windows.Forms.TabPage()
        Me.ChkSymbols = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RdoLineMagnetic = New System.Windows.Forms.RadioButton()
        Me.RdoLineSmooth = New System.Windows.Forms.RadioButton()
        Me.RdoLineNormal = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CboCounter = New System.Windows.Forms.ComboBox()
        Me.CboCounter2 = New System.Windows.Forms.ComboBox()
        Me.CboCounter3 = New System.Windows.Forms.ComboBox()
        Me.CboCounter4 = New System.Windows.Forms.ComboBox()
        Me.GrpScale = New System.Windows.Forms.GroupBox()
        Me.Rdo10000000 = New System.Windows.Forms.RadioButton()
        Me.RdoMax = New System.Windows.Forms.RadioButton()
        Me.Rdo1000000 = New System.Windows.Forms.RadioButton()
        Me.Rdo100000 = New System.Windows.Forms.RadioButton()
        Me.Rdo10000 = New System.Windows.Forms.RadioButton()
        Me.Rdo1000 = New System.Windows.Forms.RadioButton()
        Me.Rdo500 = New System.Windows.Forms.RadioButton()
        Me.Rdo100 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmdRefresh = New System.Windows.Forms.Button()
        Me.CboServer = New System.Windows.Forms.ComboBox()
        Me.LblEndDate = New System.Windows.Forms.Label()
        Me.LblStart = New System.Windows.Forms.Label()
        Me.DTMEndTime = New System.Windows.Forms.DateTimePicker()
        Me.DTMStartTime = New System.Windows.Forms.DateTimePicker()
        Me.DTMEnd = New System.Windows.Forms.DateTimePicker()
        Me.DTMStart = New System.Windows.Forms.DateTimePicker()
        Me.C1Chart1 = New C1.Win.C1Chart.C1Chart()
        Me.TabJobHist = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.QryHistRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.QryHistRichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RdoQry100000000 = New System.Windows.Forms.RadioButton()
        Me.RdoQry10000000 = New System.Windows.Forms.RadioButton()
        Me.RdoQryAuto = New System.Windows.Forms.RadioButton()
        Me.RdoQry1000000 = New System.Windows.Forms.RadioButton()
        Me.RdoQry100000 = New System.Windows.Forms.RadioButton()
        Me.RdoQry10000 = New System.Windows.Forms.RadioButton()
        Me.RdoQry1000 = New System.Windows.Forms.RadioButton()
        Me.RdoQry500 = New System.Windows.Forms.RadioButton()
        Me.RdoQry100 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CmdQryRefresh = New System.Windows.Forms.Button()
        Me.CboQryServers = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DTM_QryEndTime = New System.Windows.Forms.DateTimePicker()
        Me.DTM_QryStartTime = New System.Windows.Forms.DateTimePicker()
        Me.DTM_QryEndDate = New System.Windows.Forms.DateTimePicker()
        Me.DTM_QryStartDate = New System.Windows.Forms.DateTimePicker()
        Me.C1ChartQry = New C1.Win.C1Chart.C1Chart()
        Me.BindingSource_Servers = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingSource_Counters = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingSource_ServerCounter2 = New System.Windows.Forms.BindingSource(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdministratorsGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpWithPerformanceHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BindingSource_SQLServers = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShowQueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TxtServer = New System.Windows.Forms.ComboBox()
        Me.TxtSQLServer = New System.Windows.Forms.ComboBox()
        Me.TxtSQLServer_WinServer = New System.Windows.Forms.ComboBox()
        Me.Tab_Control.SuspendLayout()
        Me.TabConfiguration.SuspendLayout()
        Me.TabServers.SuspendLayout()
        CType(Me.GrdServers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingNavigator_Servers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator_Servers.SuspendLayout()
        Me.TabSQLServers.SuspendLayout()
        CType(Me.BindingNavigator_SQLServers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator_SQLServers.SuspendLayout()
        CType(Me.GrdSQLServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabServerCounters.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.GrdServerCounter2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingNavigator_ServerCounter2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator_ServerCounter2.SuspendLayout()
        Me.Tab_Performance_History.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GrpScale.SuspendLayout()
        CType(Me.C1Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabJobHist.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.C1ChartQry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource_Servers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource_Counters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource_ServerCounter2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.BindingSource_SQLServers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChkServiceEnabled
        '
        Me.ChkServiceEnabled.AutoSize = True
        Me.ChkServiceEnabled.CheckAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ChkServiceEnabled.Location = New System.Drawing.Point(74, 203)
        Me.ChkServiceEnabled.Name = "ChkServiceEnabled"
        Me.ChkServiceEnabled.Size = New System.Drawing.Size(104, 17)
        Me.ChkServiceEnabled.TabIndex = 0
        Me.ChkServiceEnabled.Text = "Service Enabled"
        Me.ChkServiceEnabled.UseVisualStyleBackColor = True
        '
        'CboTimerInterval
        '
        Me.CboTimerInterval.FormattingEnabled = True
        Me.CboTimerInterval.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "10", "15", "20", "30"})
        Me.CboTimerInterval.Location = New System.Drawing.Point(164, 104)
        Me.CboTimerInterval.Name = "CboTimerInterval"
        Me.CboTimerInterval.Size = New System.Drawing.Size(83, 21)
        Me.CboTimerInterval.TabIndex = 1
        Me.CboTimerInterval.Text = "2"
        Me.ToolTip1.SetToolTip(Me.CboTimerInterval, "Enter the interval in minutes that WELVATO should collect data.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(87, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Timer Interval"
        '
        'Tab_Control
        '
        Me.Tab_Control.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tab_Control.Controls.Add(Me.TabConfiguration)
        Me.Tab_Control.Controls.Add(Me.TabServers)
        Me.Tab_Control.Controls.Add(Me.TabSQLServers)
        Me.Tab_Control.Controls.Add(Me.TabServerCounters)
        Me.Tab_Control.Controls.Add(Me.Tab_Performance_History)
        Me.Tab_Control.Controls.Add(Me.TabJobHist)
        Me.Tab_Control.Location = New System.Drawing.Point(10, 27)
        Me.Tab_Control.Name = "Tab_Control"
        Me.Tab_Control.SelectedIndex = 0
        Me.Tab_Control.Size = New System.Drawing.Size(808, 582)
        Me.Tab_Control.TabIndex = 3
        '
        'TabConfiguration
        '
        Me.TabConfiguration.Controls.Add(Me.Label21)
        Me.TabConfiguration.Controls.Add(Me.TxtPassword)
        Me.TabConfiguration.Controls.Add(Me.Label20)
        Me.TabConfiguration.Controls.Add(Me.TxtServiceAccount)
        Me.TabConfiguration.Controls.Add(Me.CmdStartService)
        Me.TabConfiguration.Controls.Add(Me.CmdSetupSave)
        Me.TabConfiguration.Controls.Add(Me.CmdClearPerformanceData)
        Me.TabConfiguration.Controls.Add(Me.CmdClearQryData)
        Me.TabConfiguration.Controls.Add(Me.Label11)
        Me.TabConfiguration.Controls.Add(Me.TextPerformanceHistoryRetention)
        Me.TabConfiguration.Controls.Add(Me.LblServiceStatus)
        Me.TabConfiguration.Controls.Add(Me.ChkQueryCollection)
        Me.TabConfiguration.Controls.Add(Me.Label7)
        Me.TabConfiguration.Controls.Add(Me.ChkServiceEnabled)
        Me.TabConfiguration.Controls.Add(Me.CboTimerInterval)
        Me.TabConfiguration.Controls.Add(Me.TxtQueryRetention)
        Me.TabConfiguration.Controls.Add(Me.Label1)
        Me.TabConfiguration.Location = New System.Drawing.Point(4, 22)
        Me.TabConfiguration.Name = "TabConfiguration"
        Me.TabConfiguration.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfiguration.Size = New System.Drawing.Size(800, 556)
        Me.TabConfiguration.TabIndex = 5
        Me.TabConfiguration.Text = "Setup"
        Me.TabConfiguration.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(105, 80)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(53, 13)
        Me.Label21.TabIndex = 18
        Me.Label21.Text = "Password"
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(164, 77)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(225, 20)
        Me.TxtPassword.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TxtPassword, "Enter the password for the service login.")
        Me.TxtPassword.UseSystemPasswordChar = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(72, 54)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(86, 13)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "Service Account"
        '
        'TxtServiceAccount
        '
        Me.TxtServiceAccount.Location = New System.Drawing.Point(164, 51)
        Me.TxtServiceAccount.Name = "TxtServiceAccount"
        Me.TxtServiceAccount.Size = New System.Drawing.Size(225, 20)
        Me.TxtServiceAccount.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.TxtServiceAccount, "enter the login to run the WELVATO History Collector service. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This lo" & _
                "gin should be an administrator account on the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "servers being acce" & _
                "ssed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'CmdStartService
        '
        Me.CmdStartService.Location = New System.Drawing.Point(105, 6)
        Me.CmdStartService.Name = "CmdStartService"
        Me.CmdStartService.Size = New System.Drawing.Size(89, 23)
        Me.CmdStartService.TabIndex = 14
        Me.CmdStartService.Text = "Start Service"
        Me.CmdStartService.UseVisualStyleBackColor = True
        '
        'CmdSetupSave
        '
        Me.CmdSetupSave.Location = New System.Drawing.Point(10, 6)
        Me.CmdSetupSave.Name = "CmdSetupSave"
        Me.CmdSetupSave.Size = New System.Drawing.Size(89, 23)
        Me.CmdSetupSave.TabIndex = 13
        Me.CmdSetupSave.Text = "Save Changes"
        Me.CmdSetupSave.UseVisualStyleBackColor = True
        '
        'CmdClearPerformanceData
        '
        Me.CmdClearPerformanceData.Location = New System.Drawing.Point(253, 157)
        Me.CmdClearPerformanceData.Name = "CmdClearPerformanceData"
        Me.CmdClearPerformanceData.Size = New System.Drawing.Size(136, 20)
        Me.CmdClearPerformanceData.TabIndex = 12
        Me.CmdClearPerformanceData.Text = "Clear Performance Data"
        Me.CmdClearPerformanceData.UseVisualStyleBackColor = True
        '
        'CmdClearQryData
        '
        Me.CmdClearQryData.Location = New System.Drawing.Point(253, 131)
        Me.CmdClearQryData.Name = "CmdClearQryData"
        Me.CmdClearQryData.Size = New System.Drawing.Size(136, 20)
        Me.CmdClearQryData.TabIndex = 11
        Me.CmdClearQryData.Text = "Clear Query Data"
        Me.CmdClearQryData.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 159)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(151, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Performance History Retention"
        '
        'TextPerformanceHistoryRetention
        '
        Me.TextPerformanceHistoryRetention.Location = New System.Drawing.Point(164, 157)
        Me.TextPerformanceHistoryRetention.Name = "TextPerformanceHistoryRetention"
        Me.TextPerformanceHistoryRetention.Size = New System.Drawing.Size(83, 20)
        Me.TextPerformanceHistoryRetention.TabIndex = 9
        Me.TextPerformanceHistoryRetention.Text = "30"
        Me.ToolTip1.SetToolTip(Me.TextPerformanceHistoryRetention, "Enter the number of days to maintain Performance data.")
        '
        'LblServiceStatus
        '
        Me.LblServiceStatus.AutoSize = True
        Me.LblServiceStatus.ForeColor = System.Drawing.Color.Blue
        Me.LblServiceStatus.Location = New System.Drawing.Point(210, 11)
        Me.LblServiceStatus.Name = "LblServiceStatus"
        Me.LblServiceStatus.Size = New System.Drawing.Size(76, 13)
        Me.LblServiceStatus.TabIndex = 4
        Me.LblServiceStatus.Text = "Service Status"
        '
        'ChkQueryCollection
        '
        Me.ChkQueryCollection.AutoSize = True
        Me.ChkQueryCollection.CheckAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ChkQueryCollection.Location = New System.Drawing.Point(33, 180)
        Me.ChkQueryCollection.Name = "ChkQueryCollection"
        Me.ChkQueryCollection.Size = New System.Drawing.Size(145, 17)
        Me.ChkQueryCollection.TabIndex = 6
        Me.ChkQueryCollection.Text = "Query Collection Enabled"
        Me.ChkQueryCollection.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(74, 134)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Query Retention"
        '
        'TxtQueryRetention
        '
        Me.TxtQueryRetention.Location = New System.Drawing.Point(164, 131)
        Me.TxtQueryRetention.Name = "TxtQueryRetention"
        Me.TxtQueryRetention.Size = New System.Drawing.Size(83, 20)
        Me.TxtQueryRetention.TabIndex = 7
        Me.TxtQueryRetention.Text = "7"
        Me.ToolTip1.SetToolTip(Me.TxtQueryRetention, "Enter the number of days to maintain Query execution statistics.")
        '
        'TabServers
        '
        Me.TabServers.Controls.Add(Me.TxtServer)
        Me.TabServers.Controls.Add(Me.Lbl_Instructions)
        Me.TabServers.Controls.Add(Me.ChkWinServerEnabled)
        Me.TabServers.Controls.Add(Me.GrdServers)
        Me.TabServers.Controls.Add(Me.Label6)
        Me.TabServers.Controls.Add(Me.CmdRefresh_Servers)
        Me.TabServers.Controls.Add(Me.BindingNavigator_Servers)
        Me.TabServers.Location = New System.Drawing.Point(4, 22)
        Me.TabServers.Name = "TabServers"
        Me.TabServers.Padding = New System.Windows.Forms.Padding(3)
        Me.TabServers.Size = New System.Drawing.Size(800, 556)
        Me.TabServers.TabIndex = 0
        Me.TabServers.Text = "Servers"
        Me.TabServers.UseVisualStyleBackColor = True
        '
        'Lbl_Instructions
        '
        Me.Lbl_Instructions.AutoSize = True
        Me.Lbl_Instructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Instructions.Location = New System.Drawing.Point(372, 39)
        Me.Lbl_Instructions.Name = "Lbl_Instructions"
        Me.Lbl_Instructions.Size = New System.Drawing.Size(290, 13)
        Me.Lbl_Instructions.TabIndex = 19
        Me.Lbl_Instructions.Text = "Select the Add (+) button to create a new server. "
        '
        'ChkWinServerEnabled
        '
        Me.ChkWinServerEnabled.AutoSize = True
        Me.ChkWinServerEnabled.Location = New System.Drawing.Point(155, 63)
        Me.ChkWinServerEnabled.Name = "ChkWinServerEnabled"
        Me.ChkWinServerEnabled.Size = New System.Drawing.Size(99, 17)
        Me.ChkWinServerEnabled.TabIndex = 18
        Me.ChkWinServerEnabled.Text = "Server Enabled"
        Me.ChkWinServerEnabled.UseVisualStyleBackColor = True
        '
        'GrdServers
        '
        Me.GrdServers.AlternatingRows = True
        Me.GrdServers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdServers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdServers.Images.Add(CType(resources.GetObject("GrdServers.Images"), System.Drawing.Image))
        Me.GrdServers.Location = New System.Drawing.Point(12, 104)
        Me.GrdServers.Name = "GrdServers"
        Me.GrdServers.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdServers.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdServers.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdServers.PrintInfo.PageSettings = CType(resources.GetObject("GrdServers.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdServers.RecordSelectorWidth = 16
        Me.GrdServers.Size = New System.Drawing.Size(766, 412)
        Me.GrdServers.TabIndex = 15
        Me.GrdServers.Text = "C1TrueDBGrid1"
        Me.GrdServers.PropBag = resources.GetString("GrdServers.PropBag")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(111, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Server"
        '
        'CmdRefresh_Servers
        '
        Me.CmdRefresh_Servers.Location = New System.Drawing.Point(12, 34)
        Me.CmdRefresh_Servers.Name = "CmdRefresh_Servers"
        Me.CmdRefresh_Servers.Size = New System.Drawing.Size(75, 23)
        Me.CmdRefresh_Servers.TabIndex = 9
        Me.CmdRefresh_Servers.Text = "Refresh Grid"
        Me.CmdRefresh_Servers.UseVisualStyleBackColor = True
        '
        'BindingNavigator_Servers
        '
        Me.BindingNavigator_Servers.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.BindingNavigator_Servers.CountItem = Me.BindingNavigatorCountItem
        Me.BindingNavigator_Servers.DeleteItem = Me.BindingNavigatorDeleteItem
        Me.BindingNavigator_Servers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.SaveToolStripButton_Servers})
        Me.BindingNavigator_Servers.Location = New System.Drawing.Point(3, 3)
        Me.BindingNavigator_Servers.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BindingNavigator_Servers.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BindingNavigator_Servers.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BindingNavigator_Servers.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BindingNavigator_Servers.Name = "BindingNavigator_Servers"
        Me.BindingNavigator_Servers.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigator_Servers.Size = New System.Drawing.Size(794, 25)
        Me.BindingNavigator_Servers.TabIndex = 1
        Me.BindingNavigator_Servers.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(35, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Image = CType(resources.GetObject("BindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Delete the high lighted row"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Move last"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'SaveToolStripButton_Servers
        '
        Me.SaveToolStripButton_Servers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton_Servers.Image = CType(resources.GetObject("SaveToolStripButton_Servers.Image"), System.Drawing.Image)
        Me.SaveToolStripButton_Servers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton_Servers.Name = "SaveToolStripButton_Servers"
        Me.SaveToolStripButton_Servers.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton_Servers.Text = "&Save"
        '
        'TabSQLServers
        '
        Me.TabSQLServers.Controls.Add(Me.TxtSQLServer_WinServer)
        Me.TabSQLServers.Controls.Add(Me.TxtSQLServer)
        Me.TabSQLServers.Controls.Add(Me.Lbl_sql_Instructions)
        Me.TabSQLServers.Controls.Add(Me.Label12)
        Me.TabSQLServers.Controls.Add(Me.BindingNavigator_SQLServers)
        Me.TabSQLServers.Controls.Add(Me.CmdRefreshSQLServer)
        Me.TabSQLServers.Controls.Add(Me.GrdSQLServer)
        Me.TabSQLServers.Controls.Add(Me.ChkSQLServerEnabled)
        Me.TabSQLServers.Controls.Add(Me.Label3)
        Me.TabSQLServers.Location = New System.Drawing.Point(4, 22)
        Me.TabSQLServers.Name = "TabSQLServers"
        Me.TabSQLServers.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSQLServers.Size = New System.Drawing.Size(800, 556)
        Me.TabSQLServers.TabIndex = 6
        Me.TabSQLServers.Text = "SQL Servers"
        Me.TabSQLServers.UseVisualStyleBackColor = True
        '
        'Lbl_sql_Instructions
        '
        Me.Lbl_sql_Instructions.AutoSize = True
        Me.Lbl_sql_Instructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_sql_Instructions.Location = New System.Drawing.Point(305, 60)
        Me.Lbl_sql_Instructions.Name = "Lbl_sql_Instructions"
        Me.Lbl_sql_Instructions.Size = New System.Drawing.Size(299, 13)
        Me.Lbl_sql_Instructions.TabIndex = 28
        Me.Lbl_sql_Instructions.Text = "select the Add button (+) to add a new SQL Server."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(370, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Server"
        '
        'BindingNavigator_SQLServers
        '
        Me.BindingNavigator_SQLServers.AddNewItem = Me.BindingNavigatorAddNewItem1
        Me.BindingNavigator_SQLServers.CountItem = Me.BindingNavigatorCountItem1
        Me.BindingNavigator_SQLServers.DeleteItem = Me.BindingNavigatorDeleteItem1
        Me.BindingNavigator_SQLServers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem1, Me.BindingNavigatorMovePreviousItem1, Me.BindingNavigatorSeparator3, Me.BindingNavigatorPositionItem1, Me.BindingNavigatorCountItem1, Me.BindingNavigatorSeparator4, Me.BindingNavigatorMoveNextItem1, Me.BindingNavigatorMoveLastItem1, Me.BindingNavigatorSeparator5, Me.BindingNavigatorAddNewItem1, Me.BindingNavigatorDeleteItem1, Me.SQLServerSave, Me.HelpToolStripButton})
        Me.BindingNavigator_SQLServers.Location = New System.Drawing.Point(3, 3)
        Me.BindingNavigator_SQLServers.MoveFirstItem = Me.BindingNavigatorMoveFirstItem1
        Me.BindingNavigator_SQLServers.MoveLastItem = Me.BindingNavigatorMoveLastItem1
        Me.BindingNavigator_SQLServers.MoveNextItem = Me.BindingNavigatorMoveNextItem1
        Me.BindingNavigator_SQLServers.MovePreviousItem = Me.BindingNavigatorMovePreviousItem1
        Me.BindingNavigator_SQLServers.Name = "BindingNavigator_SQLServers"
        Me.BindingNavigator_SQLServers.PositionItem = Me.BindingNavigatorPositionItem1
        Me.BindingNavigator_SQLServers.Size = New System.Drawing.Size(794, 25)
        Me.BindingNavigator_SQLServers.TabIndex = 25
        Me.BindingNavigator_SQLServers.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem1
        '
        Me.BindingNavigatorAddNewItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem1.Image = CType(resources.GetObject("BindingNavigatorAddNewItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem1.Name = "BindingNavigatorAddNewItem1"
        Me.BindingNavigatorAddNewItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem1.Text = "Add new"
        '
        'BindingNavigatorCountItem1
        '
        Me.BindingNavigatorCountItem1.Name = "BindingNavigatorCountItem1"
        Me.BindingNavigatorCountItem1.Size = New System.Drawing.Size(35, 22)
        Me.BindingNavigatorCountItem1.Text = "of {0}"
        Me.BindingNavigatorCountItem1.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteItem1
        '
        Me.BindingNavigatorDeleteItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem1.Image = CType(resources.GetObject("BindingNavigatorDeleteItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem1.Name = "BindingNavigatorDeleteItem1"
        Me.BindingNavigatorDeleteItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem1.Text = "Delete"
        '
        'BindingNavigatorMoveFirstItem1
        '
        Me.BindingNavigatorMoveFirstItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem1.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem1.Name = "BindingNavigatorMoveFirstItem1"
        Me.BindingNavigatorMoveFirstItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem1.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItem1
        '
        Me.BindingNavigatorMovePreviousItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem1.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem1.Name = "BindingNavigatorMovePreviousItem1"
        Me.BindingNavigatorMovePreviousItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem1.Text = "Move previous"
        '
        'BindingNavigatorSeparator3
        '
        Me.BindingNavigatorSeparator3.Name = "BindingNavigatorSeparator3"
        Me.BindingNavigatorSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem1
        '
        Me.BindingNavigatorPositionItem1.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem1.AutoSize = False
        Me.BindingNavigatorPositionItem1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.BindingNavigatorPositionItem1.Name = "BindingNavigatorPositionItem1"
        Me.BindingNavigatorPositionItem1.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem1.Text = "0"
        Me.BindingNavigatorPositionItem1.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator4
        '
        Me.BindingNavigatorSeparator4.Name = "BindingNavigatorSeparator4"
        Me.BindingNavigatorSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem1
        '
        Me.BindingNavigatorMoveNextItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem1.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem1.Name = "BindingNavigatorMoveNextItem1"
        Me.BindingNavigatorMoveNextItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem1.Text = "Move next"
        '
        'BindingNavigatorMoveLastItem1
        '
        Me.BindingNavigatorMoveLastItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem1.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem1.Name = "BindingNavigatorMoveLastItem1"
        Me.BindingNavigatorMoveLastItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem1.Text = "Move last"
        '
        'BindingNavigatorSeparator5
        '
        Me.BindingNavigatorSeparator5.Name = "BindingNavigatorSeparator5"
        Me.BindingNavigatorSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'SQLServerSave
        '
        Me.SQLServerSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SQLServerSave.Image = CType(resources.GetObject("SQLServerSave.Image"), System.Drawing.Image)
        Me.SQLServerSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SQLServerSave.Name = "SQLServerSave"
        Me.SQLServerSave.Size = New System.Drawing.Size(23, 22)
        Me.SQLServerSave.Text = "&Save"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'CmdRefreshSQLServer
        '
        Me.CmdRefreshSQLServer.Location = New System.Drawing.Point(6, 31)
        Me.CmdRefreshSQLServer.Name = "CmdRefreshSQLServer"
        Me.CmdRefreshSQLServer.Size = New System.Drawing.Size(75, 23)
        Me.CmdRefreshSQLServer.TabIndex = 24
        Me.CmdRefreshSQLServer.Text = "Refresh Grid"
        Me.CmdRefreshSQLServer.UseVisualStyleBackColor = True
        '
        'GrdSQLServer
        '
        Me.GrdSQLServer.AlternatingRows = True
        Me.GrdSQLServer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdSQLServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdSQLServer.Images.Add(CType(resources.GetObject("GrdSQLServer.Images"), System.Drawing.Image))
        Me.GrdSQLServer.Location = New System.Drawing.Point(6, 83)
        Me.GrdSQLServer.Name = "GrdSQLServer"
        Me.GrdSQLServer.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdSQLServer.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdSQLServer.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdSQLServer.PrintInfo.PageSettings = CType(resources.GetObject("GrdSQLServer.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdSQLServer.RecordSelectorWidth = 16
        Me.GrdSQLServer.Size = New System.Drawing.Size(584, 467)
        Me.GrdSQLServer.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.GrdSQLServer.TabIndex = 4
        Me.GrdSQLServer.Text = "C1TrueDBGrid1"
        Me.GrdSQLServer.PropBag = resources.GetString("GrdSQLServer.PropBag")
        '
        'ChkSQLServerEnabled
        '
        Me.ChkSQLServerEnabled.AutoSize = True
        Me.ChkSQLServerEnabled.Location = New System.Drawing.Point(178, 60)
        Me.ChkSQLServerEnabled.Name = "ChkSQLServerEnabled"
        Me.ChkSQLServerEnabled.Size = New System.Drawing.Size(120, 17)
        Me.ChkSQLServerEnabled.TabIndex = 3
        Me.ChkSQLServerEnabled.Text = "SQL Sever Enabled"
        Me.ChkSQLServerEnabled.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(110, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "SQL Server"
        '
        'TabServerCounters
        '
        Me.TabServerCounters.Controls.Add(Me.TxtDesc)
        Me.TabServerCounters.Controls.Add(Me.GroupBox4)
        Me.TabServerCounters.Controls.Add(Me.CmdRefreshServCnt2)
        Me.TabServerCounters.Controls.Add(Me.GrdServerCounter2)
        Me.TabServerCounters.Controls.Add(Me.BindingNavigator_ServerCounter2)
        Me.TabServerCounters.Location = New System.Drawing.Point(4, 22)
        Me.TabServerCounters.Name = "TabServerCounters"
        Me.TabServerCounters.Padding = New System.Windows.Forms.Padding(3)
        Me.TabServerCounters.Size = New System.Drawing.Size(800, 556)
        Me.TabServerCounters.TabIndex = 2
        Me.TabServerCounters.Text = "Performance Counters"
        Me.TabServerCounters.UseVisualStyleBackColor = True
        '
        'TxtDesc
        '
        Me.TxtDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDesc.Location = New System.Drawing.Point(3, 458)
        Me.TxtDesc.Multiline = True
        Me.TxtDesc.Name = "TxtDesc"
        Me.TxtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtDesc.Size = New System.Drawing.Size(791, 92)
        Me.TxtDesc.TabIndex = 27
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CboACInstances)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.CmdTestCounter2)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.CboACCounters)
        Me.GroupBox4.Controls.Add(Me.CboACServers)
        Me.GroupBox4.Controls.Add(Me.CboACObjects)
        Me.GroupBox4.Location = New System.Drawing.Point(92, 32)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(644, 107)
        Me.GroupBox4.TabIndex = 26
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Add New Records"
        '
        'CboACInstances
        '
        Me.CboACInstances.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboACInstances.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACInstances.FormattingEnabled = True
        Me.CboACInstances.Location = New System.Drawing.Point(68, 52)
        Me.CboACInstances.Name = "CboACInstances"
        Me.CboACInstances.Size = New System.Drawing.Size(543, 21)
        Me.CboACInstances.Sorted = True
        Me.CboACInstances.TabIndex = 19
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(613, 82)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(25, 13)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "<----"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(121, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Servers"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(617, 68)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 18)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "    |"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(14, 55)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(48, 13)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "Instance"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(613, 55)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(28, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "<---<"
        '
        'CmdTestCounter2
        '
        Me.CmdTestCounter2.Location = New System.Drawing.Point(17, 23)
        Me.CmdTestCounter2.Name = "CmdTestCounter2"
        Me.CmdTestCounter2.Size = New System.Drawing.Size(84, 23)
        Me.CmdTestCounter2.TabIndex = 11
        Me.CmdTestCounter2.Text = "Test Counter"
        Me.CmdTestCounter2.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(617, 37)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 18)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "    |"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Counter"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(618, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(19, 13)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "----"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(348, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "---> Objects"
        '
        'CboACCounters
        '
        Me.CboACCounters.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboACCounters.DropDownHeight = 300
        Me.CboACCounters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACCounters.FormattingEnabled = True
        Me.CboACCounters.IntegralHeight = False
        Me.CboACCounters.Location = New System.Drawing.Point(68, 79)
        Me.CboACCounters.Name = "CboACCounters"
        Me.CboACCounters.Size = New System.Drawing.Size(543, 21)
        Me.CboACCounters.Sorted = True
        Me.CboACCounters.TabIndex = 20
        '
        'CboACServers
        '
        Me.CboACServers.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboACServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACServers.DropDownWidth = 250
        Me.CboACServers.FormattingEnabled = True
        Me.CboACServers.Location = New System.Drawing.Point(171, 25)
        Me.CboACServers.Name = "CboACServers"
        Me.CboACServers.Size = New System.Drawing.Size(171, 21)
        Me.CboACServers.Sorted = True
        Me.CboACServers.TabIndex = 17
        '
        'CboACObjects
        '
        Me.CboACObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboACObjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACObjects.DropDownWidth = 250
        Me.CboACObjects.FormattingEnabled = True
        Me.CboACObjects.Location = New System.Drawing.Point(412, 25)
        Me.CboACObjects.Name = "CboACObjects"
        Me.CboACObjects.Size = New System.Drawing.Size(199, 21)
        Me.CboACObjects.Sorted = True
        Me.CboACObjects.TabIndex = 18
        '
        'CmdRefreshServCnt2
        '
        Me.CmdRefreshServCnt2.Location = New System.Drawing.Point(7, 32)
        Me.CmdRefreshServCnt2.Name = "CmdRefreshServCnt2"
        Me.CmdRefreshServCnt2.Size = New System.Drawing.Size(79, 23)
        Me.CmdRefreshServCnt2.TabIndex = 5
        Me.CmdRefreshServCnt2.Text = "Refresh Grid"
        Me.CmdRefreshServCnt2.UseVisualStyleBackColor = True
        '
        'GrdServerCounter2
        '
        Me.GrdServerCounter2.AllowDelete = True
        Me.GrdServerCounter2.AllowDrag = True
        Me.GrdServerCounter2.AllowDrop = True
        Me.GrdServerCounter2.AlternatingRows = True
        Me.GrdServerCounter2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdServerCounter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdServerCounter2.Images.Add(CType(resources.GetObject("GrdServerCounter2.Images"), System.Drawing.Image))
        Me.GrdServerCounter2.Location = New System.Drawing.Point(3, 145)
        Me.GrdServerCounter2.Name = "GrdServerCounter2"
        Me.GrdServerCounter2.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdServerCounter2.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdServerCounter2.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdServerCounter2.PrintInfo.PageSettings = CType(resources.GetObject("GrdServerCounter2.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdServerCounter2.RecordSelectorWidth = 16
        Me.GrdServerCounter2.Size = New System.Drawing.Size(792, 307)
        Me.GrdServerCounter2.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.GrdServerCounter2.TabIndex = 1
        Me.GrdServerCounter2.TabStop = False
        Me.GrdServerCounter2.Text = "C1TrueDBGrid1"
        Me.GrdServerCounter2.PropBag = resources.GetString("GrdServerCounter2.PropBag")
        '
        'BindingNavigator_ServerCounter2
        '
        Me.BindingNavigator_ServerCounter2.AddNewItem = Nothing
        Me.BindingNavigator_ServerCounter2.CountItem = Me.BindingNavigatorCountItem2
        Me.BindingNavigator_ServerCounter2.DeleteItem = Me.BindingNavigatorDeleteItem2
        Me.BindingNavigator_ServerCounter2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem2, Me.BindingNavigatorMovePreviousItem2, Me.BindingNavigatorSeparator6, Me.BindingNavigatorPositionItem2, Me.BindingNavigatorCountItem2, Me.BindingNavigatorSeparator7, Me.BindingNavigatorMoveNextItem2, Me.BindingNavigatorMoveLastItem2, Me.BindingNavigatorSeparator8, Me.BindingNavigatorAddNewItem2, Me.BindingNavigatorDeleteItem2, Me.SaveServerCounters})
        Me.BindingNavigator_ServerCounter2.Location = New System.Drawing.Point(3, 3)
        Me.BindingNavigator_ServerCounter2.MoveFirstItem = Me.BindingNavigatorMoveFirstItem2
        Me.BindingNavigator_ServerCounter2.MoveLastItem = Me.BindingNavigatorMoveLastItem2
        Me.BindingNavigator_ServerCounter2.MoveNextItem = Me.BindingNavigatorMoveNextItem2
        Me.BindingNavigator_ServerCounter2.MovePreviousItem = Me.BindingNavigatorMovePreviousItem2
        Me.BindingNavigator_ServerCounter2.Name = "BindingNavigator_ServerCounter2"
        Me.BindingNavigator_ServerCounter2.PositionItem = Me.BindingNavigatorPositionItem2
        Me.BindingNavigator_ServerCounter2.Size = New System.Drawing.Size(794, 25)
        Me.BindingNavigator_ServerCounter2.TabIndex = 0
        Me.BindingNavigator_ServerCounter2.Text = "BindingNavigator1"
        '
        'BindingNavigatorCountItem2
        '
        Me.BindingNavigatorCountItem2.Name = "BindingNavigatorCountItem2"
        Me.BindingNavigatorCountItem2.Size = New System.Drawing.Size(35, 22)
        Me.BindingNavigatorCountItem2.Text = "of {0}"
        Me.BindingNavigatorCountItem2.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteItem2
        '
        Me.BindingNavigatorDeleteItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem2.Image = CType(resources.GetObject("BindingNavigatorDeleteItem2.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem2.Name = "BindingNavigatorDeleteItem2"
        Me.BindingNavigatorDeleteItem2.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem2.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem2.Text = "Delete"
        '
        'BindingNavigatorMoveFirstItem2
        '
        Me.BindingNavigatorMoveFirstItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem2.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem2.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem2.Name = "BindingNavigatorMoveFirstItem2"
        Me.BindingNavigatorMoveFirstItem2.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem2.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem2.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItem2
        '
        Me.BindingNavigatorMovePreviousItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem2.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem2.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem2.Name = "BindingNavigatorMovePreviousItem2"
        Me.BindingNavigatorMovePreviousItem2.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem2.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem2.Text = "Move previous"
        '
        'BindingNavigatorSeparator6
        '
        Me.BindingNavigatorSeparator6.Name = "BindingNavigatorSeparator6"
        Me.BindingNavigatorSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem2
        '
        Me.BindingNavigatorPositionItem2.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem2.AutoSize = False
        Me.BindingNavigatorPositionItem2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.BindingNavigatorPositionItem2.Name = "BindingNavigatorPositionItem2"
        Me.BindingNavigatorPositionItem2.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem2.Text = "0"
        Me.BindingNavigatorPositionItem2.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator7
        '
        Me.BindingNavigatorSeparator7.Name = "BindingNavigatorSeparator7"
        Me.BindingNavigatorSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem2
        '
        Me.BindingNavigatorMoveNextItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem2.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem2.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem2.Name = "BindingNavigatorMoveNextItem2"
        Me.BindingNavigatorMoveNextItem2.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem2.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem2.Text = "Move next"
        '
        'BindingNavigatorMoveLastItem2
        '
        Me.BindingNavigatorMoveLastItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem2.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem2.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem2.Name = "BindingNavigatorMoveLastItem2"
        Me.BindingNavigatorMoveLastItem2.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem2.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem2.Text = "Move last"
        '
        'BindingNavigatorSeparator8
        '
        Me.BindingNavigatorSeparator8.Name = "BindingNavigatorSeparator8"
        Me.BindingNavigatorSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorAddNewItem2
        '
        Me.BindingNavigatorAddNewItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem2.Image = CType(resources.GetObject("BindingNavigatorAddNewItem2.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem2.Name = "BindingNavigatorAddNewItem2"
        Me.BindingNavigatorAddNewItem2.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem2.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem2.Text = "Add new"
        '
        'SaveServerCounters
        '
        Me.SaveServerCounters.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveServerCounters.Image = CType(resources.GetObject("SaveServerCounters.Image"), System.Drawing.Image)
        Me.SaveServerCounters.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveServerCounters.Name = "SaveServerCounters"
        Me.SaveServerCounters.Size = New System.Drawing.Size(23, 22)
        Me.SaveServerCounters.Text = "&Save"
        '
        'Tab_Performance_History
        '
        Me.Tab_Performance_History.Controls.Add(Me.ChkSymbols)
        Me.Tab_Performance_History.Controls.Add(Me.GroupBox2)
        Me.Tab_Performance_History.Controls.Add(Me.GroupBox1)
        Me.Tab_Performance_History.Controls.Add(Me.GrpScale)
        Me.Tab_Performance_History.Controls.Add(Me.Label5)
        Me.Tab_Performance_History.Controls.Add(Me.CmdRefresh)
        Me.Tab_Performance_History.Controls.Add(Me.CboServer)
        Me.Tab_Performance_History.Controls.Add(Me.LblEndDate)
        Me.Tab_Performance_History.Controls.Add(Me.LblStart)
        Me.Tab_Performance_History.Controls.Add(Me.DTMEndTime)
        Me.Tab_Performance_History.Controls.Add(Me.DTMStartTime)
        Me.Tab_Performance_History.Controls.Add(Me.DTMEnd)
        Me.Tab_Performance_History.Controls.Add(Me.DTMStart)
        Me.Tab_Performance_History.Controls.Add(Me.C1Chart1)
        Me.Tab_Performance_History.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Performance_History.Name = "Tab_Performance_History"
        Me.Tab_Performance_History.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_Performance_History.Size = New System.Drawing.Size(800, 556)
        Me.Tab_Performance_History.TabIndex = 3
        Me.Tab_Performance_History.Text = "Performance History"
        Me.Tab_Performance_History.UseVisualStyleBackColor = True
        '
        'ChkSymbols
        '
        Me.ChkSymbols.AutoSize = True
        Me.ChkSymbols.Location = New System.Drawing.Point(552, 95)
        Me.ChkSymbols.Name = "ChkSymbols"
        Me.ChkSymbols.Size = New System.Drawing.Size(65, 17)
        Me.ChkSymbols.TabIndex = 33
        Me.ChkSymbols.Text = "Symbols"
        Me.ChkSymbols.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RdoLineMagnetic)
        Me.GroupBox2.Controls.Add(Me.RdoLineSmooth)
        Me.GroupBox2.Controls.Add(Me.RdoLineNormal)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(545, 35)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(249, 38)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Line Type"
        '
        'RdoLineMagnetic
        '
        Me.RdoLineMagnetic.AutoSize = True
        Me.RdoLineMagnetic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoLineMagnetic.Location = New System.Drawing.Point(138, 15)
        Me.RdoLineMagnetic.Name = "RdoLineMagnetic"
        Me.RdoLineMagnetic.Size = New System.Drawing.Size(69, 17)
        Me.RdoLineMagnetic.TabIndex = 2
        Me.RdoLineMagnetic.Text = "Magnetic"
        Me.RdoLineMagnetic.UseVisualStyleBackColor = True
        '
        'RdoLineSmooth
        '
        Me.RdoLineSmooth.AutoSize = True
        Me.RdoLineSmooth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoLineSmooth.Location = New System.Drawing.Point(71, 15)
        Me.RdoLineSmooth.Name = "RdoLineSmooth"
        Me.RdoLineSmooth.Size = New System.Drawing.Size(61, 17)
        Me.RdoLineSmooth.TabIndex = 1
        Me.RdoLineSmooth.Text = "Smooth"
        Me.RdoLineSmooth.UseVisualStyleBackColor = True
        '
        'RdoLineNormal
        '
        Me.RdoLineNormal.AutoSize = True
        Me.RdoLineNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoLineNormal.Location = New System.Drawing.Point(7, 15)
        Me.RdoLineNormal.Name = "RdoLineNormal"
        Me.RdoLineNormal.Size = New System.Drawing.Size(58, 17)
        Me.RdoLineNormal.TabIndex = 0
        Me.RdoLineNormal.Text = "Normal"
        Me.RdoLineNormal.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CboCounter)
        Me.GroupBox1.Controls.Add(Me.CboCounter2)
        Me.GroupBox1.Controls.Add(Me.CboCounter3)
        Me.GroupBox1.Controls.Add(Me.CboCounter4)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 79)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(524, 43)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Counters"
        '
        'CboCounter
        '
        Me.CboCounter.DropDownWidth = 350
        Me.CboCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCounter.FormattingEnabled = True
        Me.CboCounter.Location = New System.Drawing.Point(6, 16)
        Me.CboCounter.Name = "CboCounter"
        Me.CboCounter.Size = New System.Drawing.Size(121, 21)
        Me.CboCounter.TabIndex = 12
        '
        'CboCounter2
        '
        Me.CboCounter2.DropDownWidth = 350
        Me.CboCounter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCounter2.FormattingEnabled = True
        Me.CboCounter2.Location = New System.Drawing.Point(133, 16)
        Me.CboCounter2.Name = "CboCounter2"
        Me.CboCounter2.Size = New System.Drawing.Size(121, 21)
        Me.CboCounter2.TabIndex = 9
        '
        'CboCounter3
        '
        Me.CboCounter3.DropDownWidth = 350
        Me.CboCounter3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCounter3.FormattingEnabled = True
        Me.CboCounter3.Location = New System.Drawing.Point(263, 16)
        Me.CboCounter3.Name = "CboCounter3"
        Me.CboCounter3.Size = New System.Drawing.Size(121, 21)
        Me.CboCounter3.TabIndex = 10
        '
        'CboCounter4
        '
        Me.CboCounter4.DropDownWidth = 350
        Me.CboCounter4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCounter4.FormattingEnabled = True
        Me.CboCounter4.Location = New System.Drawing.Point(390, 16)
        Me.CboCounter4.Name = "CboCounter4"
        Me.CboCounter4.Size = New System.Drawing.Size(121, 21)
        Me.CboCounter4.TabIndex = 11
        '
        'GrpScale
        '
        Me.GrpScale.BackColor = System.Drawing.Color.Transparent
        Me.GrpScale.Controls.Add(Me.Rdo10000000)
        Me.GrpScale.Controls.Add(Me.RdoMax)
        Me.GrpScale.Controls.Add(Me.Rdo1000000)
        Me.GrpScale.Controls.Add(Me.Rdo100000)
        Me.GrpScale.Controls.Add(Me.Rdo10000)
        Me.GrpScale.Controls.Add(Me.Rdo1000)
        Me.GrpScale.Controls.Add(Me.Rdo500)
        Me.GrpScale.Controls.Add(Me.Rdo100)
        Me.GrpScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpScale.Location = New System.Drawing.Point(6, 35)
        Me.GrpScale.Name = "GrpScale"
        Me.GrpScale.Size = New System.Drawing.Size(524, 38)
        Me.GrpScale.TabIndex = 30
        Me.GrpScale.TabStop = False
        Me.GrpScale.Text = "Scale"
        '
        'Rdo10000000
        '
        Me.Rdo10000000.AutoSize = True
        Me.Rdo10000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo10000000.Location = New System.Drawing.Point(348, 15)
        Me.Rdo10000000.Name = "Rdo10000000"
        Me.Rdo10000000.Size = New System.Drawing.Size(79, 17)
        Me.Rdo10000000.TabIndex = 7
        Me.Rdo10000000.Text = "10,000,000"
        Me.Rdo10000000.UseVisualStyleBackColor = True
        '
        'RdoMax
        '
        Me.RdoMax.AutoSize = True
        Me.RdoMax.Checked = True
        Me.RdoMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoMax.Location = New System.Drawing.Point(429, 15)
        Me.RdoMax.Name = "RdoMax"
        Me.RdoMax.Size = New System.Drawing.Size(47, 17)
        Me.RdoMax.TabIndex = 6
        Me.RdoMax.TabStop = True
        Me.RdoMax.Text = "Auto"
        Me.RdoMax.UseVisualStyleBackColor = True
        '
        'Rdo1000000
        '
        Me.Rdo1000000.AutoSize = True
        Me.Rdo1000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo1000000.Location = New System.Drawing.Point(275, 15)
        Me.Rdo1000000.Name = "Rdo1000000"
        Me.Rdo1000000.Size = New System.Drawing.Size(73, 17)
        Me.Rdo1000000.TabIndex = 5
        Me.Rdo1000000.Text = "1,000,000"
        Me.Rdo1000000.UseVisualStyleBackColor = True
        '
        'Rdo100000
        '
        Me.Rdo100000.AutoSize = True
        Me.Rdo100000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo100000.Location = New System.Drawing.Point(212, 15)
        Me.Rdo100000.Name = "Rdo100000"
        Me.Rdo100000.Size = New System.Drawing.Size(64, 17)
        Me.Rdo100000.TabIndex = 4
        Me.Rdo100000.Text = "100,000"
        Me.Rdo100000.UseVisualStyleBackColor = True
        '
        'Rdo10000
        '
        Me.Rdo10000.AutoSize = True
        Me.Rdo10000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo10000.Location = New System.Drawing.Point(155, 15)
        Me.Rdo10000.Name = "Rdo10000"
        Me.Rdo10000.Size = New System.Drawing.Size(58, 17)
        Me.Rdo10000.TabIndex = 3
        Me.Rdo10000.Text = "10,000"
        Me.Rdo10000.UseVisualStyleBackColor = True
        '
        'Rdo1000
        '
        Me.Rdo1000.AutoSize = True
        Me.Rdo1000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo1000.Location = New System.Drawing.Point(104, 15)
        Me.Rdo1000.Name = "Rdo1000"
        Me.Rdo1000.Size = New System.Drawing.Size(52, 17)
        Me.Rdo1000.TabIndex = 2
        Me.Rdo1000.Text = "1,000"
        Me.Rdo1000.UseVisualStyleBackColor = True
        '
        'Rdo500
        '
        Me.Rdo500.AutoSize = True
        Me.Rdo500.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo500.Location = New System.Drawing.Point(55, 15)
        Me.Rdo500.Name = "Rdo500"
        Me.Rdo500.Size = New System.Drawing.Size(43, 17)
        Me.Rdo500.TabIndex = 1
        Me.Rdo500.Text = "500"
        Me.Rdo500.UseVisualStyleBackColor = True
        '
        'Rdo100
        '
        Me.Rdo100.AutoSize = True
        Me.Rdo100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo100.Location = New System.Drawing.Point(6, 15)
        Me.Rdo100.Name = "Rdo100"
        Me.Rdo100.Size = New System.Drawing.Size(43, 17)
        Me.Rdo100.TabIndex = 0
        Me.Rdo100.Text = "100"
        Me.Rdo100.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(629, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Server"
        '
        'CmdRefresh
        '
        Me.CmdRefresh.Location = New System.Drawing.Point(6, 6)
        Me.CmdRefresh.Name = "CmdRefresh"
        Me.CmdRefresh.Size = New System.Drawing.Size(75, 23)
        Me.CmdRefresh.TabIndex = 28
        Me.CmdRefresh.Text = "Refresh"
        Me.CmdRefresh.UseVisualStyleBackColor = True
        '
        'CboServer
        '
        Me.CboServer.FormattingEnabled = True
        Me.CboServer.Location = New System.Drawing.Point(673, 8)
        Me.CboServer.Name = "CboServer"
        Me.CboServer.Size = New System.Drawing.Size(121, 21)
        Me.CboServer.TabIndex = 27
        '
        'LblEndDate
        '
        Me.LblEndDate.AutoSize = True
        Me.LblEndDate.Location = New System.Drawing.Point(358, 11)
        Me.LblEndDate.Name = "LblEndDate"
        Me.LblEndDate.Size = New System.Drawing.Size(52, 13)
        Me.LblEndDate.TabIndex = 26
        Me.LblEndDate.Text = "End Date"
        '
        'LblStart
        '
        Me.LblStart.AutoSize = True
        Me.LblStart.Location = New System.Drawing.Point(97, 11)
        Me.LblStart.Name = "LblStart"
        Me.LblStart.Size = New System.Drawing.Size(55, 13)
        Me.LblStart.TabIndex = 25
        Me.LblStart.Text = "Start Date"
        '
        'DTMEndTime
        '
        Me.DTMEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTMEndTime.Location = New System.Drawing.Point(521, 9)
        Me.DTMEndTime.Name = "DTMEndTime"
        Me.DTMEndTime.ShowUpDown = True
        Me.DTMEndTime.Size = New System.Drawing.Size(89, 20)
        Me.DTMEndTime.TabIndex = 24
        '
        'DTMStartTime
        '
        Me.DTMStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTMStartTime.Location = New System.Drawing.Point(263, 9)
        Me.DTMStartTime.Name = "DTMStartTime"
        Me.DTMStartTime.ShowUpDown = True
        Me.DTMStartTime.Size = New System.Drawing.Size(89, 20)
        Me.DTMStartTime.TabIndex = 23
        Me.DTMStartTime.Value = New Date(2012, 5, 20, 0, 1, 0, 0)
        '
        'DTMEnd
        '
        Me.DTMEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMEnd.Location = New System.Drawing.Point(416, 9)
        Me.DTMEnd.Name = "DTMEnd"
        Me.DTMEnd.Size = New System.Drawing.Size(99, 20)
        Me.DTMEnd.TabIndex = 22
        '
        'DTMStart
        '
        Me.DTMStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMStart.Location = New System.Drawing.Point(158, 9)
        Me.DTMStart.Name = "DTMStart"
        Me.DTMStart.Size = New System.Drawing.Size(99, 20)
        Me.DTMStart.TabIndex = 21
        '
        'C1Chart1
        '
        Me.C1Chart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1Chart1.AutoScroll = True
        Me.C1Chart1.BackColor = System.Drawing.Color.PaleGreen
        Me.C1Chart1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1Chart1.Location = New System.Drawing.Point(14, 128)
        Me.C1Chart1.Name = "C1Chart1"
        Me.C1Chart1.PropBag = resources.GetString("C1Chart1.PropBag")
        Me.C1Chart1.Size = New System.Drawing.Size(780, 411)
        Me.C1Chart1.TabIndex = 1
        '
        'TabJobHist
        '
        Me.TabJobHist.Controls.Add(Me.SplitContainer1)
        Me.TabJobHist.Controls.Add(Me.GroupBox3)
        Me.TabJobHist.Controls.Add(Me.Label10)
        Me.TabJobHist.Controls.Add(Me.CmdQryRefresh)
        Me.TabJobHist.Controls.Add(Me.CboQryServers)
        Me.TabJobHist.Controls.Add(Me.Label8)
        Me.TabJobHist.Controls.Add(Me.Label9)
        Me.TabJobHist.Controls.Add(Me.DTM_QryEndTime)
        Me.TabJobHist.Controls.Add(Me.DTM_QryStartTime)
        Me.TabJobHist.Controls.Add(Me.DTM_QryEndDate)
        Me.TabJobHist.Controls.Add(Me.DTM_QryStartDate)
        Me.TabJobHist.Controls.Add(Me.C1ChartQry)
        Me.TabJobHist.Location = New System.Drawing.Point(4, 22)
        Me.TabJobHist.Name = "TabJobHist"
        Me.TabJobHist.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJobHist.Size = New System.Drawing.Size(800, 556)
        Me.TabJobHist.TabIndex = 4
        Me.TabJobHist.Text = "Query History"
        Me.TabJobHist.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(8, 407)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.QryHistRichTextBox)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.QryHistRichTextBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(786, 143)
        Me.SplitContainer1.SplitterDistance = 198
        Me.SplitContainer1.TabIndex = 40
        '
        'QryHistRichTextBox
        '
        Me.QryHistRichTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QryHistRichTextBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.QryHistRichTextBox.ForeColor = System.Drawing.Color.MidnightBlue
        Me.QryHistRichTextBox.Location = New System.Drawing.Point(3, 3)
        Me.QryHistRichTextBox.Name = "QryHistRichTextBox"
        Me.QryHistRichTextBox.Size = New System.Drawing.Size(192, 137)
        Me.QryHistRichTextBox.TabIndex = 6
        Me.QryHistRichTextBox.Text = ""
        Me.QryHistRichTextBox.WordWrap = False
        '
        'QryHistRichTextBox2
        '
        Me.QryHistRichTextBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QryHistRichTextBox2.BackColor = System.Drawing.Color.LemonChiffon
        Me.QryHistRichTextBox2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.QryHistRichTextBox2.Location = New System.Drawing.Point(3, 3)
        Me.QryHistRichTextBox2.Name = "QryHistRichTextBox2"
        Me.QryHistRichTextBox2.Size = New System.Drawing.Size(578, 137)
        Me.QryHistRichTextBox2.TabIndex = 39
        Me.QryHistRichTextBox2.Text = ""
        Me.QryHistRichTextBox2.WordWrap = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowQueryToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(139, 26)
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.RdoQry100000000)
        Me.GroupBox3.Controls.Add(Me.RdoQry10000000)
        Me.GroupBox3.Controls.Add(Me.RdoQryAuto)
        Me.GroupBox3.Controls.Add(Me.RdoQry1000000)
        Me.GroupBox3.Controls.Add(Me.RdoQry100000)
        Me.GroupBox3.Controls.Add(Me.RdoQry10000)
        Me.GroupBox3.Controls.Add(Me.RdoQry1000)
        Me.GroupBox3.Controls.Add(Me.RdoQry500)
        Me.GroupBox3.Controls.Add(Me.RdoQry100)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(574, 38)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Scale"
        '
        'RdoQry100000000
        '
        Me.RdoQry100000000.AutoSize = True
        Me.RdoQry100000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry100000000.Location = New System.Drawing.Point(438, 15)
        Me.RdoQry100000000.Name = "RdoQry100000000"
        Me.RdoQry100000000.Size = New System.Drawing.Size(85, 17)
        Me.RdoQry100000000.TabIndex = 8
        Me.RdoQry100000000.Text = "100,000,000"
        Me.RdoQry100000000.UseVisualStyleBackColor = True
        '
        'RdoQry10000000
        '
        Me.RdoQry10000000.AutoSize = True
        Me.RdoQry10000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry10000000.Location = New System.Drawing.Point(359, 15)
        Me.RdoQry10000000.Name = "RdoQry10000000"
        Me.RdoQry10000000.Size = New System.Drawing.Size(79, 17)
        Me.RdoQry10000000.TabIndex = 7
        Me.RdoQry10000000.Text = "10,000,000"
        Me.RdoQry10000000.UseVisualStyleBackColor = True
        '
        'RdoQryAuto
        '
        Me.RdoQryAuto.AutoSize = True
        Me.RdoQryAuto.Checked = True
        Me.RdoQryAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQryAuto.Location = New System.Drawing.Point(523, 15)
        Me.RdoQryAuto.Name = "RdoQryAuto"
        Me.RdoQryAuto.Size = New System.Drawing.Size(47, 17)
        Me.RdoQryAuto.TabIndex = 6
        Me.RdoQryAuto.TabStop = True
        Me.RdoQryAuto.Text = "Auto"
        Me.RdoQryAuto.UseVisualStyleBackColor = True
        '
        'RdoQry1000000
        '
        Me.RdoQry1000000.AutoSize = True
        Me.RdoQry1000000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry1000000.Location = New System.Drawing.Point(287, 15)
        Me.RdoQry1000000.Name = "RdoQry1000000"
        Me.RdoQry1000000.Size = New System.Drawing.Size(73, 17)
        Me.RdoQry1000000.TabIndex = 5
        Me.RdoQry1000000.Text = "1,000,000"
        Me.RdoQry1000000.UseVisualStyleBackColor = True
        '
        'RdoQry100000
        '
        Me.RdoQry100000.AutoSize = True
        Me.RdoQry100000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry100000.Location = New System.Drawing.Point(220, 15)
        Me.RdoQry100000.Name = "RdoQry100000"
        Me.RdoQry100000.Size = New System.Drawing.Size(64, 17)
        Me.RdoQry100000.TabIndex = 4
        Me.RdoQry100000.Text = "100,000"
        Me.RdoQry100000.UseVisualStyleBackColor = True
        '
        'RdoQry10000
        '
        Me.RdoQry10000.AutoSize = True
        Me.RdoQry10000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry10000.Location = New System.Drawing.Point(159, 15)
        Me.RdoQry10000.Name = "RdoQry10000"
        Me.RdoQry10000.Size = New System.Drawing.Size(58, 17)
        Me.RdoQry10000.TabIndex = 3
        Me.RdoQry10000.Text = "10,000"
        Me.RdoQry10000.UseVisualStyleBackColor = True
        '
        'RdoQry1000
        '
        Me.RdoQry1000.AutoSize = True
        Me.RdoQry1000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry1000.Location = New System.Drawing.Point(104, 15)
        Me.RdoQry1000.Name = "RdoQry1000"
        Me.RdoQry1000.Size = New System.Drawing.Size(52, 17)
        Me.RdoQry1000.TabIndex = 2
        Me.RdoQry1000.Text = "1,000"
        Me.RdoQry1000.UseVisualStyleBackColor = True
        '
        'RdoQry500
        '
        Me.RdoQry500.AutoSize = True
        Me.RdoQry500.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry500.Location = New System.Drawing.Point(55, 15)
        Me.RdoQry500.Name = "RdoQry500"
        Me.RdoQry500.Size = New System.Drawing.Size(43, 17)
        Me.RdoQry500.TabIndex = 1
        Me.RdoQry500.Text = "500"
        Me.RdoQry500.UseVisualStyleBackColor = True
        '
        'RdoQry100
        '
        Me.RdoQry100.AutoSize = True
        Me.RdoQry100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoQry100.Location = New System.Drawing.Point(6, 15)
        Me.RdoQry100.Name = "RdoQry100"
        Me.RdoQry100.Size = New System.Drawing.Size(43, 17)
        Me.RdoQry100.TabIndex = 0
        Me.RdoQry100.Text = "100"
        Me.RdoQry100.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(629, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 13)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Server"
        '
        'CmdQryRefresh
        '
        Me.CmdQryRefresh.Location = New System.Drawing.Point(6, 3)
        Me.CmdQryRefresh.Name = "CmdQryRefresh"
        Me.CmdQryRefresh.Size = New System.Drawing.Size(75, 23)
        Me.CmdQryRefresh.TabIndex = 36
        Me.CmdQryRefresh.Text = "Refresh"
        Me.CmdQryRefresh.UseVisualStyleBackColor = True
        '
        'CboQryServers
        '
        Me.CboQryServers.FormattingEnabled = True
        Me.CboQryServers.Location = New System.Drawing.Point(673, 5)
        Me.CboQryServers.Name = "CboQryServers"
        Me.CboQryServers.Size = New System.Drawing.Size(121, 21)
        Me.CboQryServers.TabIndex = 35
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(358, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "End Date"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(97, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Start Date"
        '
        'DTM_QryEndTime
        '
        Me.DTM_QryEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTM_QryEndTime.Location = New System.Drawing.Point(521, 6)
        Me.DTM_QryEndTime.Name = "DTM_QryEndTime"
        Me.DTM_QryEndTime.ShowUpDown = True
        Me.DTM_QryEndTime.Size = New System.Drawing.Size(89, 20)
        Me.DTM_QryEndTime.TabIndex = 32
        '
        'DTM_QryStartTime
        '
        Me.DTM_QryStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTM_QryStartTime.Location = New System.Drawing.Point(263, 6)
        Me.DTM_QryStartTime.Name = "DTM_QryStartTime"
        Me.DTM_QryStartTime.ShowUpDown = True
        Me.DTM_QryStartTime.Size = New System.Drawing.Size(89, 20)
        Me.DTM_QryStartTime.TabIndex = 31
        Me.DTM_QryStartTime.Value = New Date(2012, 5, 20, 0, 1, 0, 0)
        '
        'DTM_QryEndDate
        '
        Me.DTM_QryEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTM_QryEndDate.Location = New System.Drawing.Point(416, 6)
        Me.DTM_QryEndDate.Name = "DTM_QryEndDate"
        Me.DTM_QryEndDate.Size = New System.Drawing.Size(99, 20)
        Me.DTM_QryEndDate.TabIndex = 30
        '
        'DTM_QryStartDate
        '
        Me.DTM_QryStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTM_QryStartDate.Location = New System.Drawing.Point(158, 6)
        Me.DTM_QryStartDate.Name = "DTM_QryStartDate"
        Me.DTM_QryStartDate.Size = New System.Drawing.Size(99, 20)
        Me.DTM_QryStartDate.TabIndex = 29
        '
        'C1ChartQry
        '
        Me.C1ChartQry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1ChartQry.BackColor = System.Drawing.Color.PaleGreen
        Me.C1ChartQry.Location = New System.Drawing.Point(6, 81)
        Me.C1ChartQry.Name = "C1ChartQry"
        Me.C1ChartQry.PropBag = resources.GetString("C1ChartQry.PropBag")
        Me.C1ChartQry.Size = New System.Drawing.Size(788, 320)
        Me.C1ChartQry.TabIndex = 0
        Me.C1ChartQry.ToolTip.Enabled = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(826, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdministratorsGuideToolStripMenuItem, Me.HelpWithPerformanceHistoryToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AdministratorsGuideToolStripMenuItem
        '
        Me.AdministratorsGuideToolStripMenuItem.Name = "AdministratorsGuideToolStripMenuItem"
        Me.AdministratorsGuideToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.AdministratorsGuideToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.AdministratorsGuideToolStripMenuItem.Text = "Administrators Guide"
        '
        'HelpWithPerformanceHistoryToolStripMenuItem
        '
        Me.HelpWithPerformanceHistoryToolStripMenuItem.Name = "HelpWithPerformanceHistoryToolStripMenuItem"
        Me.HelpWithPerformanceHistoryToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.HelpWithPerformanceHistoryToolStripMenuItem.Text = "Help with Performance History"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToFileToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExportToFileToolStripMenuItem
        '
        Me.ExportToFileToolStripMenuItem.Name = "ExportToFileToolStripMenuItem"
        Me.ExportToFileToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ExportToFileToolStripMenuItem.Text = "Export to File"
        '
        'ShowQueryToolStripMenuItem
        '
        Me.ShowQueryToolStripMenuItem.Name = "ShowQueryToolStripMenuItem"
        Me.ShowQueryToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.ShowQueryToolStripMenuItem.Text = "Show Query"
        '
        'TxtServer
        '
        Me.TxtServer.FormattingEnabled = True
        Me.TxtServer.Location = New System.Drawing.Point(155, 36)
        Me.TxtServer.Name = "TxtServer"
        Me.TxtServer.Size = New System.Drawing.Size(211, 21)
        Me.TxtServer.TabIndex = 20
        '
        'TxtSQLServer
        '
        Me.TxtSQLServer.FormattingEnabled = True
        Me.TxtSQLServer.Location = New System.Drawing.Point(177, 33)
        Me.TxtSQLServer.Name = "TxtSQLServer"
        Me.TxtSQLServer.Size = New System.Drawing.Size(174, 21)
        Me.TxtSQLServer.TabIndex = 29
        '
        'TxtSQLServer_WinServer
        '
        Me.TxtSQLServer_WinServer.FormattingEnabled = True
        Me.TxtSQLServer_WinServer.Location = New System.Drawing.Point(414, 33)
        Me.TxtSQLServer_WinServer.Name = "TxtSQLServer_WinServer"
        Me.TxtSQLServer_WinServer.Size = New System.Drawing.Size(176, 21)
        Me.TxtSQLServer_WinServer.TabIndex = 30
        '
        'WELVATO_Perf_Hist_Cnfg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 622)
        Me.Controls.Add(Me.Tab_Control)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATO_Perf_Hist_Cnfg"
        Me.Text = "Performance History"
        Me.Tab_Control.ResumeLayout(False)
        Me.TabConfiguration.ResumeLayout(False)
        Me.TabConfiguration.PerformLayout()
        Me.TabServers.ResumeLayout(False)
        Me.TabServers.PerformLayout()
        CType(Me.GrdServers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingNavigator_Servers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator_Servers.ResumeLayout(False)
        Me.BindingNavigator_Servers.PerformLayout()
        Me.TabSQLServers.ResumeLayout(False)
        Me.TabSQLServers.PerformLayout()
        CType(Me.BindingNavigator_SQLServers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator_SQLServers.ResumeLayout(False)
        Me.BindingNavigator_SQLServers.PerformLayout()
        CType(Me.GrdSQLServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabServerCounters.ResumeLayout(False)
        Me.TabServerCounters.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.GrdServerCounter2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingNavigator_ServerCounter2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator_ServerCounter2.ResumeLayout(False)
        Me.BindingNavigator_ServerCounter2.PerformLayout()
        Me.Tab_Performance_History.ResumeLayout(False)
        Me.Tab_Performance_History.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GrpScale.ResumeLayout(False)
        Me.GrpScale.PerformLayout()
        CType(Me.C1Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabJobHist.ResumeLayout(False)
        Me.TabJobHist.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.C1ChartQry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Servers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Counters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_ServerCounter2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.BindingSource_SQLServers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
