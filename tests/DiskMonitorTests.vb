Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1Chart
Imports PRIVENO

''' <summary>
''' The disk monitor, on this machine ('.'): Mono reads its LogicalDisk counters there (as 0) and
''' refuses a remote machine name.
''' </summary>
Public Class DiskMonitorTests

    Private Shared Function OpenMonitor() As DiabdiskMonitor
        PermissionsTests.ModLocal("strSkin") = "Default"
        PermissionsTests.ModLocal("CurrentDB") = "."
        PermissionsTests.ModLocal("currentDrives") = "CD"
        PermissionsTests.ModLocal("CurrentDiskCnt") = 2S
        Dim m As New DiabdiskMonitor
        m.Show()
        Return m
    End Function

    <Fact>
    Public Sub ADriveButtonShowsThatDrivesMeasures()
        Using m = OpenMonitor()
            Dim drive As Button = GetField(m, "CmdDrive2")
            Assert.Equal("D:", drive.Text)
            drive.PerformClick()
            CallPrivate(m, "Timer1_Tick", m, EventArgs.Empty)
            Dim chart As C1Chart = GetField(m, "ChartDiskUse")
            Assert.Equal("D: For .", chart.Header.Text)
            Assert.Equal("Wts/Sec", chart.ChartGroups(0).ChartData.SeriesList(5).Label)
            Assert.True(chart.ChartGroups(0).ChartData.SeriesList(5).LegendEntry)
            Assert.Equal(New PointF(1, 0), chart.ChartGroups(0).ChartData.SeriesList(5).PointData(1))
            Assert.Equal("0", CType(GetField(m, "TxtVal6"), TextBox).Text)
            Assert.True(CType(GetField(m, "TxtVal6"), TextBox).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AScaleButtonSetsTheChartsYMaximum()
        Using m = OpenMonitor()
            CType(GetField(m, "Rdo10000"), RadioButton).Checked = True
            Assert.Equal(10000.0, CType(GetField(m, "ChartDiskUse"), C1Chart).ChartArea.AxisY.Max)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheMonitorStopsItsTimer()
        Dim m = OpenMonitor()
        Dim t As Timer = GetField(m, "Timer1")
        Dim runningWhenClosed As Boolean = t.Enabled
        AddHandler m.FormClosed, Sub() runningWhenClosed = t.Enabled
        m.Close()
        Assert.False(runningWhenClosed)
    End Sub

    <Fact>
    Public Sub ViewIn3DOpensTheDiskMonitor3D()
        Using m = OpenMonitor()
            Dim header As String = Nothing
            Dim errs = PermissionsTests.WhenShown(Of WELVATODiskMonitor3D)(Sub(d) header = CType(GetField(d, "ChartDiag"), C1.Win.C1Chart3D.C1Chart3D).Header.Text)
            CType(GetField(m, "ViewIn3DToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Assert.Empty(errs)
            Assert.Equal("Hardware Diagnostics for .", header)
            Assert.True(CType(GetField(m, "Timer1"), Timer).Enabled)
        End Using
    End Sub
End Class
