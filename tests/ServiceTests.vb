<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestHost.HostSetup>

Public Class ServiceTests
    <Fact>
    Public Sub CalroZoReadsTheWelvatoServerAndTheServersOfTheIni()
        Dim svc As New CalroZo.CalroZo
        SetField(svc, "g_strINIFilePath", WriteIni(Path.GetTempFileName(), "127.0.0.1,14330", 25, "SQLA", "SQLB"))
        CallPrivate(svc, "GetINISettings")
        Assert.Equal("127.0.0.1,14330", GetField(svc, "strWELVATOServer"))
        Assert.Equal(2S, GetField(svc, "SvrCnt"))
        Dim servers As Array = GetField(svc, "strArray")
        Assert.Equal("SQLB", GetField(servers.GetValue(1), "ServerName"))
    End Sub

    <Fact>
    Public Sub CalroZoRecordsAServerThatAnswersOnNoPortDownAndMailsIt()
        Dim smtp As New SmtpListener()
        Dim down As String = "127.0.0.1," & ClosedPort()
        Dim svc As New CalroZo.CalroZo
        CType(GetField(svc, "EventLog1"), EventLog).Source = "WELVATO Database Scanner"
        SetField(svc, "g_strINIFilePath", WriteIni(Path.GetTempFileName(), "127.0.0.1," & ClosedPort(), smtp.Port, down))
        CallPrivate(svc, "GetINISettings")
        SetField(svc, "T2_ProblemServers", "")
        CallPrivate(svc, "GetDBStatus")
        Assert.Equal("Failed", GetField(CType(GetField(svc, "strArray"), Array).GetValue(0), "CNError"))
        Assert.True(smtp.Received.WaitOne(10000))
        Assert.Contains("WELVATO Alert for server: " & down, smtp.Message)
    End Sub

    <Fact>
    Public Sub WithSecondChanceAServerDownOnTwoPassesIsFailedThoughAServerWhoseNameStartsItsNameIsUp()
        Dim up As String = StandIn()
        Dim ini As String = WriteIni(Path.GetTempFileName(), "127.0.0.1," & ClosedPort(), ClosedPort(), up & "0", up)
        File.WriteAllText(ini, File.ReadAllText(ini).Replace("SecondChance=N", "SecondChance=Y"))
        Dim svc As New CalroZo.CalroZo
        CType(GetField(svc, "EventLog1"), EventLog).Source = "WELVATO Database Scanner"
        SetField(svc, "g_strINIFilePath", ini)
        CallPrivate(svc, "GetINISettings")
        SetField(svc, "T2_ProblemServers", "")
        CallPrivate(svc, "GetDBStatus")
        CallPrivate(svc, "GetDBStatus")
        Assert.Equal("Failed", GetField(CType(GetField(svc, "strArray"), Array).GetValue(0), "CNError"))
    End Sub

    <Fact>
    Public Sub AScanPassThatThrowsLeavesTheNextPassFreeToRun()
        Dim svc As New CalroZo.CalroZo
        CType(GetField(svc, "EventLog1"), EventLog).Source = "WELVATO Database Scanner"
        CType(GetField(svc, "EventLog3"), EventLog).Source = "WELVATO Database Scanner"
        ' Before OnStart the timers are not made, so setting their interval throws.
        CallPrivate(svc, "Timer1_Elapsed", Nothing, Nothing)
        CallPrivate(svc, "Timer3_Elapsed", Nothing, Nothing)
        Assert.False(GetField(svc, "blninprocess"))
        Assert.False(GetField(svc, "T3_blninprocess"))
    End Sub

    <Fact>
    Public Sub AServerThatCalroZoFindsDownIsTheMessageTheMainWindowInServiceModeShows()
        Dim down As String = "127.0.0.1," & ClosedPort()
        Dim ini As String = WriteIni(Path.GetTempFileName(), StandIn(), ClosedPort(), down)
        Dim svc As New CalroZo.CalroZo
        CType(GetField(svc, "EventLog1"), EventLog).Source = "WELVATO Database Scanner"
        SetField(svc, "g_strINIFilePath", ini)
        CallPrivate(svc, "GetINISettings")
        SetField(svc, "T2_ProblemServers", "")
        SetField(svc, "T2DIABCN", New Data.SqlClient.SqlConnection())
        CallPrivate(svc, "GetDBStatus")
        Using main As New PRIVENO.WelvatoMain
            SetGlobals("g_strINIFilePath", ini)
            CallPrivate(main, "GetINISettings")
            CallPrivate(main, "GetDBStatusFromService")
            GetField(main, "Timer1").Enabled = False
            Dim button As Windows.Forms.Control = main.Controls.Find("CMDSV0", False).Single()
            Assert.Equal(Drawing.Color.Red, button.BackColor)
            Assert.Contains("SQL Server Instance is off-line", CType(GetField(main, "ToolTip1"), Windows.Forms.ToolTip).GetToolTip(button))
        End Using
    End Sub

    <Fact>
    Public Sub PerfHistReadsTheWelvatoServerAndTheServersOfTheIniAtItsStart()
        Dim svc As New WELVATO_Service_PerfHist.WELVATO_PerfHist
        WriteIni(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELVATO.INI"), StandIn(), 25, "SQLA", "SQLB")
        CallPrivate(svc, "OnStart", New Object() {New String() {}})
        Assert.Equal(StandIn(), GetField(svc, "T1_WELVATOServer"))
        Dim servers As Array = GetField(svc, "T2_strArray")
        Assert.Equal("SQLA", GetField(servers.GetValue(1), "ServerName"))
        Assert.Equal("SQLB", GetField(servers.GetValue(2), "ServerName"))
        GetField(svc, "T1_Timer").Enabled = False : GetField(svc, "T2_Timer").Enabled = False ' the new database enables the collector
    End Sub

    ''' <summary>
    ''' The collector started on the stand-in with its Timer Interval set to interval and this
    ''' machine's Processor / % Processor Time / _Total enabled, its timers then stopped so that the
    ''' test ticks it; id is the counter's.
    ''' </summary>
    Private Function CollectorOfThisMachinesProcessor(ByVal cn As Data.SqlClient.SqlConnection, ByVal interval As Integer, ByRef id As Object) As WELVATO_Service_PerfHist.WELVATO_PerfHist
        Dim insert As New Data.SqlClient.SqlCommand("update WELVATO_Perfmon_Configuration set Timer_Interval = @interval; insert into WELVATO_Perfmon_Servers values ('.', 1); insert into WELVATO_Perfmon_Server_Counters (WinServer, Category, Counter, Instance) " &
            "values ('.', 'Processor', '% Processor Time', '_Total'); select max(Server_Counter_ID) from WELVATO_Perfmon_Server_Counters", cn)
        insert.Parameters.AddWithValue("@interval", interval)
        id = insert.ExecuteScalar()
        WriteIni(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELVATO.INI"), StandIn(), 25)
        Dim svc As New WELVATO_Service_PerfHist.WELVATO_PerfHist
        CallPrivate(svc, "OnStart", New Object() {New String() {}})
        GetField(svc, "T1_Timer").Enabled = False : GetField(svc, "T2_Timer").Enabled = False
        Return svc
    End Function

    <Fact>
    Public Sub OneCollectorPassStoresAReadingOfAnEnabledServerThatTheHistoryChartFindsForToday()
        Dim cn As Data.SqlClient.SqlConnection = WelvatoConnection()
        cn.Open()
        Dim id As Object = Nothing
        CallPrivate(CollectorOfThisMachinesProcessor(cn, 1, id), "T1_Timer_Elapsed", Nothing, Nothing)
        Dim f As New PRIVENO.WELVATO_Perf_Hist_Cnfg
        SetField(f, "PerfCN", cn)
        CallPrivate(f, "LoadDropDowns")
        GetField(f, "CboServer").SelectedItem = "."
        GetField(f, "CboCounter").SelectedValue = CInt(id)
        GetField(f, "DTMStart").Value = Today : GetField(f, "DTMStartTime").Value = Today
        GetField(f, "DTMEnd").Value = Today : GetField(f, "DTMEndTime").Value = Today.AddDays(1).AddSeconds(-1)
        CallPrivate(f, "CmdRefresh_Click", Nothing, EventArgs.Empty)
        Call New Data.SqlClient.SqlCommand("delete from WELVATO_Perfmon_Servers where WinServer = '.'", cn).ExecuteNonQuery() ' the settings window's tests find no servers
        Assert.Equal("Processor \ % Processor Time \ _Total", GetField(f, "CboCounter").Text)
        Assert.Equal(1, CType(GetField(f, "C1Chart1"), C1.Win.C1Chart.C1Chart).ChartGroups(0).ChartData.SeriesList(0).X.Length)
    End Sub

    <Fact>
    Public Sub WithTimerInterval2TheCollectorStoresReadingsOnEverySecondTick()
        Dim cn As Data.SqlClient.SqlConnection = WelvatoConnection()
        cn.Open()
        Dim id As Object = Nothing
        Dim svc = CollectorOfThisMachinesProcessor(cn, 2, id)
        Dim count As New Data.SqlClient.SqlCommand("select count(*) from WELVATO_Perfmon_Data_History where Server_Counter_ID = @id", cn)
        count.Parameters.AddWithValue("@id", id)
        Dim counts As New List(Of Integer)
        For tick As Integer = 1 To 4
            Threading.Thread.Sleep(1000) ' a reading's date is kept to the second
            CallPrivate(svc, "T1_Timer_Elapsed", Nothing, Nothing)
            counts.Add(count.ExecuteScalar())
        Next
        Call New Data.SqlClient.SqlCommand("delete from WELVATO_Perfmon_Servers where WinServer = '.'", cn).ExecuteNonQuery() ' the settings window's tests find no servers
        Assert.Equal({0, 1, 1, 2}, counts)
    End Sub
End Class
