Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

Public Class ChartTests
    <Fact>
    Public Sub QuickDiagnosticsGivesEachCpuAPointInBothSeriesAndAnAxisLabel()
        Dim cpus As Reflection.FieldInfo = GetType(PRIVENO.WELVATOQkDiagnostics2).Assembly.GetType("PRIVENO.ModLocal").GetField("CurrentCPUCnt")
        Dim saved As Object = cpus.GetValue(Nothing)
        cpus.SetValue(Nothing, 3S)
        Using f As New PRIVENO.WELVATOQkDiagnostics2
            CallPrivate(f, "SetTopLabelHeight")
            CallPrivate(f, "AddCPUs")
            Dim c As C1.Win.C1Chart.C1Chart = GetField(f, "Chart1")
            Assert.Equal(3, c.ChartGroups(0).ChartData.SeriesList(1).PointData.Length)
            Assert.Equal(New PointF(2, 5), c.ChartGroups(0).ChartData.SeriesList(0).PointData(2))
            Dim labels As Object = GetField(c.ChartArea.AxisX.ValueLabels, "Items")
            Assert.Equal("CPU2", labels(2).Text)
            Assert.Equal(2.0, labels(2).NumericValue)
        End Using
        cpus.SetValue(Nothing, saved)
    End Sub

    <Fact>
    Public Sub BaselineRefreshNamesTheCheckedOfItsEightSeriesAndSizesThemToTheRows()
        Using f As New PRIVENO.WELVATO_Baseline_Charts
            SetField(f, "WELVATO_CN", WelvatoConnection())
            CType(GetField(f, "DTM_QryStartDate"), DateTimePicker).Value = #1/1/2020#
            CType(GetField(f, "DTM_QryEndDate"), DateTimePicker).Value = #1/2/2020#
            CType(GetField(f, "ChkCPUUsed"), CheckBox).Checked = True
            CallPrivate(f, "Button1_Click", Nothing, EventArgs.Empty)
            Dim s As Object = CType(GetField(f, "ChartCurve"), C1.Win.C1Chart.C1Chart).ChartGroups(0).ChartData.SeriesList
            ' The stand-in answers with no rows: checked series hold just the two margin points.
            Assert.Equal("Total Time in Seconds", s(0).Label)
            Assert.Equal("CPU % Utilization", s(4).Label)
            Assert.Equal(2, s(4).PointData.Length)
            Assert.Equal("series 7", s(7).Label)
            Assert.Equal(0, s(7).PointData.Length)
        End Using
    End Sub

    <Fact>
    Public Sub ABaselineSavedThroughItsWindowIsReadBackByTheBaselineCharts()
        SetGlobals("strWELVATOServer", StandIn())
        Dim cn As SqlConnection = WelvatoConnection()
        cn.Open()
        Using w As New PRIVENO.WELVATOBaseline, f As New PRIVENO.WELVATO_Baseline_Charts
            ' The run's results as a real server's answer makes them (the stand-in runs no baseline).
            Dim t As New DataTable("QueryResults")
            t.Columns.Add("testdate", GetType(Date)) : t.Columns.Add("testname") : t.Columns.Add("testtime", GetType(TimeSpan)) : t.Columns.Add("testamount", GetType(Decimal))
            t.Rows.Add(Now, "Header records inserted default", New TimeSpan(0, 0, 0, 4, 250), DBNull.Value)
            t.Rows.Add(Now, "CPU Utilization", DBNull.Value, 12D)
            t.Rows.Add(Now, "sum reads per day", DBNull.Value, 86400000D)
            Dim ds As New DataSet : ds.Tables.Add(t)
            SetField(w, "DS", ds)
            SetField(w, "WELVATO_CN", cn)
            GetField(w, "CboServerNew").Text = "SQLA"
            GetField(w, "ComboType").Text = "Good"
            CallPrivate(w, "BtnSave_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Baseline saved Successfully.", GetField(w, "LblStatus").Text)
            SetField(f, "WELVATO_CN", cn)
            For Each p As String In {"DTM_QryStartDate", "DTM_QryStartTime", "DTM_QryEndDate"}
                CType(GetField(f, p), DateTimePicker).Value = Today
            Next
            CType(GetField(f, "DTM_QryEndTime"), DateTimePicker).Value = Today.AddDays(1).AddSeconds(-1)
            GetField(f, "CboServers").Text = "ALL"
            GetField(f, "CboTestType").Text = "Good"
            ' No wait-per-read row was saved: that series and its value label show 0.
            For Each box As String In {"ChkCPUUsed", "ChkReadsPerSec", "ChkWaitTimeReading", "ChkShowValues"}
                CType(GetField(f, box), CheckBox).Checked = True
            Next
            CallPrivate(f, "Button1_Click", Nothing, EventArgs.Empty)
            Dim c As C1.Win.C1Chart.C1Chart = GetField(f, "ChartCurve")
            Assert.Equal(New PointF(1, 0), c.ChartGroups(0).ChartData.SeriesList(1).PointData(1))
            Assert.Equal(New PointF(1, 1000), c.ChartGroups(0).ChartData.SeriesList(6).PointData(1))
            Assert.Equal(New PointF(1, 4), c.ChartGroups(0).ChartData.SeriesList(0).PointData(1))
            Assert.Equal(New PointF(1, 12), c.ChartGroups(0).ChartData.SeriesList(4).PointData(1))
            Assert.Equal("SQLA" & vbCrLf & Today.ToString("MM/dd/yy"), GetField(c.ChartArea.AxisX.ValueLabels, "Items")(0).Text)
        End Using
    End Sub
End Class
