Imports System.Windows.Forms
Imports PRIVENO

''' <summary>
''' The server window (WelvatoDBStats): opened by a server button, its tools, and its four session
''' queries through DBConnect.
''' </summary>
Public Class DBStatsTests
    Private Shared ReadOnly ModLocal As Type = GetType(WelvatoMain).Assembly.GetType("PRIVENO.ModLocal")

    <Fact>
    Public Sub AServerButtonOpensTheStatsWindowOfItsServer()
        Dim main As New WelvatoMain
        SetGlobals("g_strINIFilePath", WriteIni(Path.GetTempFileName(), "127.0.0.1," & ClosedPort(), 25, "SQLA", "SQLB\INST"))
        CallPrivate(main, "GetINISettings")
        Dim title As String = Nothing, extras As Boolean = True
        WithDialogs("WelvatoDBStats", Sub() CallPrivate(main, "NewButton_Click", main.Controls("CMDSV1"), EventArgs.Empty),
                    Sub(f)
                        title = f.Text
                        extras = GetField(f, "CmdCube").Visible Or GetField(f, "CmdTableStats").Visible Or GetField(f, "CmdReplication").Visible
                    End Sub)
        GetField(main, "Timer1").Enabled = False
        main.Dispose()
        Assert.Equal("SQLB\INST", title)
        Assert.Equal("INST", ModLocal.GetField("CurrentInstance").GetValue(Nothing))
        Assert.False(extras)
    End Sub

    <Fact>
    Public Sub EachToolButtonOpensItsForm()
        Dim server As String = StandIn()
        SetGlobals("CurrentDBInstance", server, "CurrentDB", "127.0.0.1", "CurrentInstance", "NA", "CurrentConnection", "", "CurrentTimeOut", "5", "strWELVATOServer", server, "CurrentNICName", "",
                   "g_strINIFilePath", WriteIni(AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI", server, 25, server), "CurrentCPUCnt", 1, "CurrentTotMem", 1024, "CurrentSQLVer", "2008", "currentDrives", "C", "CurrentDiskCnt", 1,
                   "CurrentCheckCube", "Y", "CurrentCheckTableStats", "Y", "CurrentArticles", "Orders,Sales,PUB,100")
        ' In button order. WelvatoJobFailMain (Failed Jobs, 10th) is left out: its OleDb connection's finalizer ends the process under Mono.
        Dim names() As String = {"WelvatoCPUMonitor", "WelvatoMemMonitor", "WelvatoSQLMonitor", "DiabdiskMonitor", "WelvatoCubeMonitor", "WELVATOQkDiagnostics2", "WELVATOTop10Dash", "WELVATOReplication", "WelvatoTableStatistics", "",
                                 "WELVATO_MyQuery_Editor", "DIABSQLCodeCheck", "WELVATOSearch", "WELVATOBaseline", "WELVATO_Perf_Hist_Cnfg", "WELVATO_VMWare_Performance", "PerfHist_Service_Test", "WELVATOMsgBox", "ExecutionPlan", "WelvatoTrcit"}
        Dim missing As New List(Of String)
        Dim stats As New WelvatoDBStats
        stats.Show()
        Dim hog As New DataTable ' a resource hogs row picked: the plan, SQL text, code check and trace take it
        hog.Columns.Add("spid") : hog.Columns.Add("User") : hog.Columns.Add("Command") : hog.Columns.Add("Database")
        hog.Rows.Add("55", "sa", "select name from sysobjects", "master")
        GetField(stats, "GrdStats").DataSource = hog
        ' Message boxes of hosts missing here are answered; exceptions the forms leave go to ThreadErrors.
        WithDialogs("MessageBoxForm",
                    Sub()
                        For i As Integer = 0 To names.Length - 1
                            If names(i) = "" Then Continue For
                            GetField(stats, "FlowTools").Controls(i).PerformClick()
                            Dim opened As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType.Name = names(i))
                            If opened Is Nothing Then missing.Add(names(i)) : Continue For
                            ' Top 10 closes itself in Load where the counters fail and then starts its timer, whose error ends the program.
                            If i = 6 Then GetField(opened, "Timer1").Enabled = False
                            opened.Dispose()
                        Next
                    End Sub)
        stats.Dispose()
        Assert.Equal("master|sa|55", ModLocal.GetField("ExecPlanDB").GetValue(Nothing) & "|" & ModLocal.GetField("CurrentLogin").GetValue(Nothing) & "|" & ModLocal.GetField("CurrentSpid").GetValue(Nothing))
        Assert.Empty(missing)
    End Sub

    <Fact>
    Public Sub AQueryRunsOnTheServerAndShowsItsRows()
        SetGlobals("CurrentDBInstance", StandIn(), "CurrentConnection", "", "CurrentTimeOut", "5")
        ModLocal.GetMethod("BldBlockingSpidQry").Invoke(Nothing, Nothing)
        Using stats As New WelvatoDBStats
            stats.Show()
            GetField(stats, "CmdBlocking").PerformClick()
            Assert.Equal("Blocking: 0 rows", GetField(stats, "LblStatus").Text)
            Assert.IsType(Of DataTable)(GetField(stats, "GrdStats").DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub ShowPlanOfADeleteListsItsPlanAndDeletesNothing()
        Dim server As String = StandIn()
        SetGlobals("CurrentDBInstance", server, "CurrentDatabase", "WELVATO", "CurrentTimeOut", "5", "g_strINIFilePath", WriteIni(Path.GetTempFileName(), server, 25),
                   "SQLMessage", "delete from WELVATO_Configuration where Setting <> ''")
        Dim count As New Data.SqlClient.SqlCommand("select count(*) from WELVATO_Configuration", WelvatoConnection())
        count.Connection.Open()
        Dim before As Integer = count.ExecuteScalar()
        Using box As New WELVATOMsgBox
            box.Show()
            CallPrivate(box, "CmdShowPlan_Click", Nothing, EventArgs.Empty)
            Dim plan As Data.DataTable = GetField(box, "GrdQryPlan").DataSource
            Assert.Equal({"delete from WELVATO_Configuration where Setting <> ''", "  |--SCAN WELVATO_Configuration"}, plan.Rows.Cast(Of Data.DataRow).Select(Function(r) r("StmtText")))
        End Using
        Assert.Equal(before, count.ExecuteScalar())
    End Sub

    <Fact>
    Public Sub ShowPlanOnAServerThatIsDownShowsTheConnectionFailure()
        SetGlobals("CurrentDBInstance", "127.0.0.1," & ClosedPort(), "CurrentDatabase", "WELVATO", "CurrentTimeOut", "2", "g_strINIFilePath", WriteIni(Path.GetTempFileName(), StandIn(), 25))
        Using box As New WELVATOMsgBox
            box.Show()
            Dim boxes As List(Of Form) = WithDialogs("MessageBoxForm", Sub() CallPrivate(box, "CmdShowPlan_Click", Nothing, EventArgs.Empty))
            Assert.StartsWith("There was a problem connecting to 127.0.0.1,", MessageText(boxes.Single()))
        End Using
    End Sub

    <Fact>
    Public Sub TheTraceWindowConnectsToItsServerAndStartsItsTrace()
        Dim server As String = StandIn()
        SetGlobals("CurrentDBInstance", server, "CurrentTimeOut", "5", "CurrentTraceType", "All", "g_strINIFilePath", WriteIni(Path.GetTempFileName(), server, 25, server))
        Using trace As New WelvatoTrcit
            trace.Show()
            Assert.Equal(Data.ConnectionState.Open, CType(GetField(trace, "TRCN"), Data.SqlClient.SqlConnection).State)
            Assert.False(GetField(trace, "CmdStartTrace").Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData(GetType(WelvatoCubeMonitor), "2017")>
    <InlineData(GetType(WelvatoSQLMonitor), "2O17")>
    Public Sub AMonitorOfAVersionItHasNoCountersForClosesWithoutStartingItsTimer(ByVal monitor As Type, ByVal version As String)
        SetGlobals("CurrentDB", "127.0.0.1", "CurrentInstance", "NA", "CurrentSQLVer", version, "strSkin", "Default")
        Dim boxes As List(Of Form) = WithDialogs("MessageBoxForm",
                                                 Sub()
                                                     Using f As Form = Activator.CreateInstance(monitor)
                                                         f.Show()
                                                         Assert.False(GetField(f, "Timer1").Enabled)
                                                     End Using
                                                 End Sub)
        Assert.NotEmpty(boxes)
    End Sub

    <Fact>
    Public Sub AQueryOnAServerThatIsDownShowsTheConnectionFailure()
        Dim server As String = "127.0.0.1," & ClosedPort()
        SetGlobals("CurrentDBInstance", server, "CurrentConnection", "", "CurrentTimeOut", "2")
        Using stats As New WelvatoDBStats
            stats.Show()
            GetField(stats, "CmdWho").PerformClick()
            Assert.Equal(server & ": Connection Failed", GetField(stats, "LblStatus").Text)
        End Using
    End Sub
End Class
