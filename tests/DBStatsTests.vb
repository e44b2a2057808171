Imports System.Linq
Imports System.Windows.Forms
Imports PRIVENO

Public Class DBStatsTests
    ''' <summary>Closes each message box the forms raise where their hosts are missing, keeping its text.</summary>
    Private Shared Function BoxCloser(ByVal notes As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType.Name = "MessageBoxForm" Then notes.Add(f.Text & ": " & GetField(f, "msgbox_text")) : f.Close() : Exit For
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub AServerButtonOpensTheStatsWindowOfItsServer()
        Dim main As New WelvatoMain
        g_strINIFilePath = WriteIni(Path.GetTempFileName(), "127.0.0.1," & ClosedPort(), 25, "SQLA", "SQLB\INST")
        CallPrivate(main, "GetINISettings")
        Dim title As String = Nothing, extras As Boolean = True
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.OfType(Of WelvatoDBStats)().FirstOrDefault()
                               If f Is Nothing Then Return
                               title = f.Text
                               extras = GetField(f, "CmdCube").Visible Or GetField(f, "CmdTableStats").Visible Or GetField(f, "CmdReplication").Visible
                               f.Close()
                           End Sub
        t.Start()
        CallPrivate(main, "NewButton_Click", main.Controls("CMDSV1"), EventArgs.Empty)
        t.Stop()
        GetField(main, "Timer1").Enabled = False
        main.Dispose()
        Assert.Equal("SQLB\INST", title)
        Assert.Equal("INST", CurrentInstance)
        Assert.False(extras)
    End Sub

    <Fact>
    Public Sub EachToolButtonOpensItsForm()
        CurrentDBInstance = "127.0.0.1," & ClosedPort() : CurrentDB = "127.0.0.1" : CurrentInstance = "NA" : CurrentConnection = "" : CurrentTimeOut = "2"
        strWELVATOServer = CurrentDBInstance : CurrentNICName = "" : CurrentCPUCnt = 1 : CurrentTotMem = 1024 : CurrentSQLVer = "9" : currentDrives = "C" : CurrentDiskCnt = 1
        CurrentCheckCube = "Y" : CurrentCheckTableStats = "Y" : CurrentArticles = "Orders,Sales,PUB,100"
        Dim names() As String = {"WelvatoCPUMonitor", "WelvatoMemMonitor", "WelvatoSQLMonitor", "DiabdiskMonitor", "WelvatoCubeMonitor", "WELVATOQkDiagnostics2", "WELVATOTop10Dash", "WELVATOReplication", "WelvatoTableStatistics", "WelvatoJobFailMain",
                                 "WELVATO_MyQuery_Editor", "DIABSQLCodeCheck", "WELVATOSearch", "WELVATOBaseline", "WELVATO_Perf_Hist_Cnfg", "WELVATO_VMWare_Performance", "PerfHist_Service_Test", "WELVATOMsgBox", "ExecutionPlan", "WelvatoTrcit"}
        Dim notes As New List(Of String), missing As New List(Of String)
        Dim t As Timer = BoxCloser(notes)
        Dim stats As New WelvatoDBStats
        stats.Show()
        For i As Integer = 0 To names.Length - 1
            Try
                GetField(stats, "FlowTools").Controls(i).PerformClick()
            Catch ex As Exception
                notes.Add(names(i) & " threw " & ex.GetBaseException().Message)
            End Try
            If Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType.Name = names(i)) Then missing.Add(names(i))
        Next
        t.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Try : f.Dispose() : Catch : End Try
        Next
        Assert.True(missing.Count = 0, "Not opened: " & String.Join(", ", missing) & vbLf & String.Join(vbLf, notes))
    End Sub

    <Fact>
    Public Sub AQueryOnAServerThatIsDownShowsTheConnectionFailure()
        CurrentDBInstance = "127.0.0.1," & ClosedPort() : CurrentConnection = "" : CurrentTimeOut = "2"
        BldspWho2qry()
        Dim stats As New WelvatoDBStats
        stats.Show()
        GetField(stats, "CmdWho").PerformClick()
        Assert.Equal(CurrentDBInstance & ": Connection Failed", GetField(stats, "LblStatus").Text)
        stats.Dispose()
    End Sub
End Class
