Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms

Public Class PerfHistConfigTests
    ''' <summary>The settings window with PerfCN and DS as its Load makes them before the loaders.</summary>
    Private Function Cnfg(ByVal server As String) As PRIVENO.WELVATO_Perf_Hist_Cnfg
        Dim f As New PRIVENO.WELVATO_Perf_Hist_Cnfg
        SetField(f, "PerfCN", WelvatoConnection(server))
        SetField(f, "DS", New DataSet)
        Return f
    End Function

    ''' <summary>Under Add New Records: this machine (".") and its Processor \ % Processor Time \ _Total.</summary>
    Private Sub PickThisMachinesProcessorTotal(ByVal f As PRIVENO.WELVATO_Perf_Hist_Cnfg)
        Dim server As ComboBox = GetField(f, "CboACServers")
        server.Items.Add(".")
        server.SelectedIndex = 0
        CType(GetField(f, "CboACObjects"), ComboBox).SelectedItem = "Processor"
        CType(GetField(f, "CboACCounters"), ComboBox).SelectedItem = "% Processor Time"
        CType(GetField(f, "CboACInstances"), ComboBox).SelectedItem = "_Total"
    End Sub

    <Fact>
    Public Sub EachLoaderFillsItsListOrGridFromWelvato()
        Dim f = Cnfg(StandIn())
        Dim servers As ComboBox = GetField(f, "CboACServers")
        servers.Items.Add("left over")
        CallPrivate(f, "LoadDropDowns")
        Assert.Equal(0, servers.Items.Count)
        For Each p As String() In {New String() {"Load_Servers", "GrdServers", "Servers"},
                                   New String() {"Load_SQLServers", "GrdSQLServer", "SQLServers"},
                                   New String() {"Load_Server_Counters", "GrdServerCounter2", "ServerCounter2"}}
            CallPrivate(f, p(0))
            Dim source As BindingSource = GetField(f, "BindingSource_" & p(2))
            Assert.Same(source, GetField(f, p(1)).DataSource)
            Assert.Same(source, CType(GetField(f, "BindingNavigator_" & p(2)), BindingNavigator).BindingSource)
        Next
    End Sub

    <Fact>
    Public Sub EachLoaderLetsTheConnectionErrorThroughAsLoadsReadsDo()
        Dim f = Cnfg("127.0.0.1," & ClosedPort())
        For Each loader As String In {"LoadDropDowns", "Load_Servers", "Load_SQLServers", "Load_Server_Counters"}
            Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() CallPrivate(f, loader))
            Assert.IsType(Of SqlException)(ex.InnerException)
        Next
    End Sub

    <Fact>
    Public Sub SavedSettingsAreWhatTheCollectorsStartReads()
        Dim f = Cnfg(StandIn())
        CType(GetField(f, "PerfCN"), SqlConnection).Open()
        CType(GetField(f, "CboTimerInterval"), ComboBox).Text = "5"
        CType(GetField(f, "ChkServiceEnabled"), CheckBox).Checked = True
        CType(GetField(f, "ChkQueryCollection"), CheckBox).Checked = True
        CType(GetField(f, "TxtQueryRetention"), TextBox).Text = "7"
        CType(GetField(f, "TextPerformanceHistoryRetention"), TextBox).Text = "30"
        CallPrivate(f, "CmdSetupSave_Click", Nothing, EventArgs.Empty)
        WriteIni(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELVATO.INI"), StandIn(), 25)
        Dim svc As New WELVATO_Service_PerfHist.WELVATO_PerfHist
        CallPrivate(svc, "OnStart", New Object() {New String() {}})
        Assert.Equal(5S, GetField(svc, "PerfTimer"))
        Dim running As Boolean = GetField(svc, "T1_Timer").Enabled And GetField(svc, "T2_Timer").Enabled
        GetField(svc, "T1_Timer").Enabled = False : GetField(svc, "T2_Timer").Enabled = False
        Assert.True(running)
    End Sub

    <Fact>
    Public Sub SavingCountersSendsTheRowBuiltFromTheAddNewDropDownsAndTheSavedRowCanBeDeleted()
        Dim f = Cnfg(StandIn())
        CallPrivate(f, "Load_Server_Counters")
        Dim t As DataTable = CType(GetField(f, "DS"), DataSet).Tables("ServerCounters")
        Dim before As List(Of Object) = t.Rows.Cast(Of DataRow).Select(Function(r) r("Server_Counter_ID")).ToList()
        PickThisMachinesProcessorTotal(f)
        CType(GetField(f, "BindingNavigatorAddNewItem2"), ToolStripButton).PerformClick()
        CType(GetField(f, "SaveServerCounters"), ToolStripButton).PerformClick()
        Assert.Equal(DataRowState.Unchanged, t.Rows(0).RowState)
        Dim sent As SqlParameterCollection = CType(GetField(f, "insertcmd"), SqlCommand).Parameters
        Assert.Equal({".", "Processor", "% Processor Time", "_Total"}, sent.Cast(Of SqlParameter).Select(Function(p) CStr(p.Value)))
        CType(GetField(f, "BindingSource_ServerCounter2"), BindingSource).Position = t.Rows.IndexOf(t.Rows.Cast(Of DataRow).First(Function(r) Not before.Contains(r("Server_Counter_ID"))))
        Assert.Empty(WithDialogs("MessageBoxForm", Sub()
                                                       CType(GetField(f, "BindingNavigatorDeleteItem2"), ToolStripButton).PerformClick()
                                                       CType(GetField(f, "SaveServerCounters"), ToolStripButton).PerformClick()
                                                   End Sub))
        Using cn = WelvatoConnection()
            cn.Open()
            Assert.Equal(before.Count, CInt(New SqlCommand("select count(*) from WELVATO_Perfmon_Server_Counters", cn).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub TheServersTabSavesANewServerAndThenItsChange()
        Dim f = Cnfg(StandIn())
        CallPrivate(f, "Load_Servers")
        CType(GetField(f, "BindingNavigatorAddNewItem"), ToolStripButton).PerformClick()
        Dim row As DataRowView = CType(GetField(f, "BindingSource_Servers"), BindingSource).Current
        row("WinServer") = "SAVEDSRV" : row("WinServerEnabled") = True
        Dim save As ToolStripButton = GetField(f, "SaveToolStripButton_Servers")
        Dim boxes = WithDialogs("MessageBoxForm", AddressOf save.PerformClick)
        row("WinServerEnabled") = False
        boxes.AddRange(WithDialogs("MessageBoxForm", AddressOf save.PerformClick))
        Dim again = Cnfg(StandIn())
        CallPrivate(again, "Load_Servers")
        ' Deleted again through the navigator, as the other tests find no servers.
        Dim listed As Boolean = CType(GetField(f, "CboACServers"), ComboBox).Items.Contains("SAVEDSRV")
        CType(GetField(f, "BindingNavigatorDeleteItem"), ToolStripButton).PerformClick()
        boxes.AddRange(WithDialogs("MessageBoxForm", AddressOf save.PerformClick))
        Assert.Empty(boxes)
        Assert.True(listed)
        Assert.Equal({False}, CType(GetField(again, "DS"), DataSet).Tables("Servers").Select("WinServer = 'SAVEDSRV'").Select(Function(r) r("WinServerEnabled")))
        Assert.Equal(0, CType(GetField(f, "CboACServers"), ComboBox).Items.Count)
    End Sub

    <Fact>
    Public Sub TheServersTabReportsARowTheServerRefusesAndSavesItOnceFilled()
        Dim f = Cnfg(StandIn())
        CallPrivate(f, "Load_Servers")
        CType(GetField(f, "BindingNavigatorAddNewItem"), ToolStripButton).PerformClick()
        Dim save As ToolStripButton = GetField(f, "SaveToolStripButton_Servers")
        Dim refused = WithDialogs("MessageBoxForm", AddressOf save.PerformClick)
        Dim row As DataRowView = CType(GetField(f, "BindingSource_Servers"), BindingSource).Current
        row("WinServer") = "REFUSEDSRV" : row("WinServerEnabled") = True
        Dim saved = WithDialogs("MessageBoxForm", AddressOf save.PerformClick)
        CType(GetField(f, "BindingNavigatorDeleteItem"), ToolStripButton).PerformClick() ' the other tests find no servers
        WithDialogs("MessageBoxForm", AddressOf save.PerformClick)
        Assert.Contains(refused, Function(b) MessageText(b).Contains("NOT NULL constraint failed"))
        Assert.Empty(saved)
    End Sub

    <Fact>
    Public Sub SettingsWindowOpensOnTheStandInAndShowsTheCollectorRunning()
        SetGlobals("strWELVATOServer", StandIn())
        WriteIni(AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI", StandIn(), ClosedPort())
        Dim lock As String = MonoService("WELVATOServicePerfHist.exe", "WELVATO History Collector")
        ThreadErrors.Clear()
        Dim f As New PRIVENO.WELVATO_Perf_Hist_Cnfg
        WithDialogs("MessageBoxForm", AddressOf f.Show)
        StopService(lock)
        Assert.Empty(ThreadErrors)
        Assert.Equal("Service is Running", GetField(f, "LblServiceStatus").Text)
        Assert.Equal(Environment.UserName, GetField(f, "TxtServiceAccount").Text)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SettingsWindowWithTheWelvatoServerDownGivesUpWithinSeconds()
        SetGlobals("strWELVATOServer", "127.0.0.1," & ClosedPort())
        ThreadErrors.Clear()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Using f As New PRIVENO.WELVATO_Perf_Hist_Cnfg
            WithDialogs("MessageBoxForm", AddressOf f.Show)
        End Using
        Assert.InRange(watch.Elapsed.TotalSeconds, 0, 60)
        Assert.IsType(Of SqlException)(ThreadErrors.Single())
    End Sub

    <Fact>
    Public Sub BeforeTheCollectorHasEverRunTheWindowShowsItStoppedAndStartServiceRunsIt()
        SetGlobals("strWELVATOServer", StandIn())
        Dim lock As String = Path.Combine(Path.GetTempPath(), "WELVATO_History_Collector.lock")
        File.Delete(lock)
        ThreadErrors.Clear()
        Dim f As New PRIVENO.WELVATO_Perf_Hist_Cnfg
        WithDialogs("MessageBoxForm", AddressOf f.Show)
        Assert.Empty(ThreadErrors)
        Assert.Equal("Service is Stopped", GetField(f, "LblServiceStatus").Text)
        Dim programLog As String = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")
        Try
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", ServiceLog) ' the service started inherits it
            Assert.Empty(WithDialogs("MessageBoxForm", Sub() CType(GetField(f, "CmdStartService"), Button).PerformClick()))
            Assert.Equal("Service is Running", GetField(f, "LblServiceStatus").Text)
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", programLog)
            StopService(lock)
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AScaleChoiceSetsTheYAxisOfItsOwnChart()
        SetGlobals("strWELVATOServer", StandIn())
        Dim f As New PRIVENO.WELVATO_Perf_Hist_Cnfg
        WithDialogs("MessageBoxForm", AddressOf f.Show)
        Dim history As C1.Win.C1Chart.Axis = CType(GetField(f, "C1Chart1"), C1.Win.C1Chart.C1Chart).ChartArea.AxisY
        CType(GetField(f, "Rdo10000"), RadioButton).Checked = True
        Assert.False(history.AutoMax)
        Assert.Equal(10000.0, history.Max)
        Assert.True(CType(GetField(f, "C1ChartQry"), C1.Win.C1Chart.C1Chart).ChartArea.AxisY.AutoMax)
        CType(GetField(f, "RdoMax"), RadioButton).Checked = True
        Assert.True(history.AutoMax)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub QueryHistoryListsAndChartsTheCollectedQueriesAndShowsThePickedOne()
        SetGlobals("strWELVATOServer", StandIn())
        Dim cn As SqlConnection = WelvatoConnection()
        cn.Open()
        ' Rows as the collector's T2 inserts them (WELVATO_PerfHist.Timers.vb): one query collected twice, another once.
        Dim ins As New SqlCommand("insert into WELVATO_Perfmon_Query_Impact_History (impact,last_logical_read, last_logical_write,last_worker_time,last_elapsed_time,sql_text,insertDate,Database_Name,server_name,last_execute_date)  values (@impact,@last_logical_read,@last_logical_write,@last_worker_time,@last_elapsed_time,@sql_text,@insertDate,@Database_Name,@server_name,@last_execute_date)", cn)
        Dim names() As String = {"@impact", "@last_logical_read", "@last_logical_write", "@last_worker_time", "@last_elapsed_time", "@sql_text", "@insertDate", "@Database_Name", "@server_name", "@last_execute_date"}
        For Each v As Object() In {New Object() {300, 300, 0, 600, 700, "select a" & vbLf & "from t", Now.AddMinutes(-20), "master", "SQLQH", Now.AddMinutes(-21)},
                                   New Object() {500, 900, 0, 600, 800, "select a" & vbLf & "from t", Now.AddMinutes(-10), "master", "SQLQH", Now.AddMinutes(-11)},
                                   New Object() {700, 100, 1000, 1000, 1200, "update t set a = 1", Now.AddMinutes(-10), "DYNAMIC", "SQLQH", Now.AddMinutes(-12)}}
            ins.Parameters.Clear()
            For i As Integer = 0 To 9 : ins.Parameters.AddWithValue(names(i), v(i)) : Next
            ins.ExecuteNonQuery()
        Next
        Dim f As New PRIVENO.WELVATO_Perf_Hist_Cnfg
        WithDialogs("MessageBoxForm", AddressOf f.Show)
        CType(GetField(f, "Tab_Control"), TabControl).SelectedTab = GetField(f, "TabJobHist")
        GetField(f, "CboQryServers").Text = "SQLQH"
        For Each p As String In {"DTM_QryStartDate", "DTM_QryStartTime"} : CType(GetField(f, p), DateTimePicker).Value = Now.AddHours(-1) : Next
        For Each p As String In {"DTM_QryEndDate", "DTM_QryEndTime"} : CType(GetField(f, p), DateTimePicker).Value = Now.AddHours(1) : Next
        Assert.Empty(WithDialogs("MessageBoxForm", Sub() CType(GetField(f, "CmdQryRefresh"), Button).PerformClick()))
        Dim s As Object = CType(GetField(f, "C1ChartQry"), C1.Win.C1Chart.C1Chart).ChartGroups(0).ChartData.SeriesList
        Assert.Equal({300.0, 500.0}, {s(0).Y(0), s(0).Y(1)})
        Assert.Equal({700.0}, {s(1).Y(0)})
        Assert.Equal({"Query 1  master", "Query 2  DYNAMIC", ""}, CType(GetField(f, "QryHistRichTextBox"), RichTextBox).Lines)
        Dim listed As RichTextBox = GetField(f, "QryHistRichTextBox2")
        Assert.StartsWith("Query 2  ", listed.Lines(2))
        Assert.EndsWith("Impact 700  Reads 100  Writes 1000  Worker 1000  Elapsed 1200  update t set a = 1", listed.Lines(2))
        listed.SelectionStart = listed.GetFirstCharIndexFromLine(1)
        CType(GetField(f, "ShowQueryToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Dim shown = Application.OpenForms.OfType(Of PRIVENO.WELVATOMsgBox2).Last()
        Assert.Equal("select a" & vbLf & "from t", CType(GetField(shown, "RichTextBox1"), RichTextBox).Text)
        shown.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ClearPerformanceDataEmptiesTheHistoryAfterYesAndKeepsItAfterNo()
        Dim f = Cnfg(StandIn())
        Dim cn As SqlConnection = GetField(f, "PerfCN")
        cn.Open()
        Call New SqlCommand("insert into WELVATO_Perfmon_Data_History values (0, getdate(), 1)", cn).ExecuteNonQuery()
        Dim count As New SqlCommand("select count(*) from WELVATO_Perfmon_Data_History", cn)
        Dim before As Integer = count.ExecuteScalar()
        WithDialogs("MessageBoxForm", Sub() CallPrivate(f, "CmdClearPerformanceData_Click", Nothing, EventArgs.Empty), Sub(box) box.DialogResult = DialogResult.No)
        Dim afterNo As Integer = count.ExecuteScalar()
        WithDialogs("MessageBoxForm", Sub() CallPrivate(f, "CmdClearPerformanceData_Click", Nothing, EventArgs.Empty), Sub(box) box.DialogResult = DialogResult.Yes)
        Assert.Equal(before, afterNo)
        Assert.Equal(0, count.ExecuteScalar())
    End Sub

    <Fact>
    Public Sub RefreshGridShowsAServerAddedInTheDatabaseSinceTheWindowOpened()
        Dim f = Cnfg(StandIn())
        CallPrivate(f, "Load_Servers")
        Dim cn As SqlConnection = WelvatoConnection()
        cn.Open()
        Call New SqlCommand("insert into WELVATO_Perfmon_Servers values ('REFRESHSRV', 1)", cn).ExecuteNonQuery()
        CallPrivate(f, "CmdRefresh_Servers_Click", Nothing, EventArgs.Empty)
        Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = GetField(f, "GrdServers")
        Call New SqlCommand("delete from WELVATO_Perfmon_Servers where WinServer = 'REFRESHSRV'", cn).ExecuteNonQuery() ' the other tests find no servers
        Assert.Contains("REFRESHSRV", Enumerable.Range(0, grid.RowCount).Select(Function(r) grid.Columns("WinServer").CellText(r)))
    End Sub

    <Fact>
    Public Sub TestCounterShowsTheValueOfTheCounterPickedOnThisMachine()
        Dim f = Cnfg(StandIn())
        PickThisMachinesProcessorTotal(f)
        Dim boxes = WithDialogs("MessageBoxForm", Sub() CallPrivate(f, "CmdTestCounter2_Click", Nothing, EventArgs.Empty))
        Assert.Matches("^Processor \\ % Processor Time \\ _Total = \d", MessageText(boxes.Single()))
    End Sub
End Class
