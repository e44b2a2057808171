Partial Public Class DiabdiskMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blanks and hides every value and average row, so LoadCounters or a drive button shows again
    ''' only the rows it fills.
    ''' </summary>
    Private Sub ClearTxtAndLabels()
        For Each ctl As Control In GrpCurrent.Controls
            ctl.Text = ""
            ctl.Visible = False
        Next
        For Each ctl As Control In GrpAvg.Controls
            ctl.Text = ""
            ctl.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' A drive button switches to the per-drive view: the six measures of ConfigDriveCounters for
    ''' the drive named on the button, in rows 1 to 6 and chart series 0 to 5.
    ''' </summary>
    Private Sub CmdDrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDrive1.Click, CmdDrive2.Click, CmdDrive3.Click, CmdDrive4.Click, CmdDrive5.Click, CmdDrive6.Click, CmdDrive7.Click, CmdDrive8.Click, CmdDrive9.Click, CmdDrive10.Click, CmdDrive11.Click, CmdDrive12.Click
        Timer1.Enabled = False
        Counter1 = 0
        Counter2 = 1
        ClearTxtAndLabels()
        ClearLegend()
        ClearInstance()

        DiskInstance = CType(sender, Button).Text
        StrPerfCounter = DiskInstance
        newCounters()
        ConfigDriveCounters()
        For i As Integer = 0 To 11
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).PointData.Clear()
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).PointData.Length = IntTime + 1
            If i < 6 Then
                GrpCurrent.Controls("LblVal" & i + 1).Visible = True
                GrpCurrent.Controls("TxtVal" & i + 1).Visible = True
                GrpAvg.Controls("LblAvg" & i + 1).Visible = True
                GrpAvg.Controls("TxtAvg" & i + 1).Visible = True
                ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).Label = GrpCurrent.Controls("LblVal" & i + 1).Text
                ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).LegendEntry = True
            End If
        Next

        Timer1.Interval = 1000
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' The scale buttons set the top of the Y axis. CheckedChanged also runs for the button being
    ''' cleared, before the newly checked one, so the new scale is the one left in place.
    ''' </summary>
    Private Sub Rdo100_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100.CheckedChanged
        ChartDiskUse.ChartArea.AxisY.Max = 100
        MaxAxisY = 100
    End Sub

    Private Sub Rdo250_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo250.CheckedChanged
        ChartDiskUse.ChartArea.AxisY.Max = 250
        MaxAxisY = 250
    End Sub

    Private Sub Rdo500_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo500.CheckedChanged
        ChartDiskUse.ChartArea.AxisY.Max = 500
        MaxAxisY = 500
    End Sub

    Private Sub Rdo1000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo1000.CheckedChanged
        ChartDiskUse.ChartArea.AxisY.Max = 1000
        MaxAxisY = 1000
    End Sub

    Private Sub Rdo10000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo10000.CheckedChanged
        ChartDiskUse.ChartArea.AxisY.Max = 10000
        MaxAxisY = 10000
    End Sub

    Private Sub Rdo20000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo20000.CheckedChanged
        ChartDiskUse.ChartArea.AxisY.Max = 20000
        MaxAxisY = 20000
    End Sub

    ''' <summary>
    ''' IntTime 299 goes with 300 points and an X maximum of 300: five minutes of one-second samples.
    ''' </summary>
    Private Sub Rdo5Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo5Min.CheckedChanged
        IntTime = 299
        Counter1 = 0
        Counter2 = 1
        ChartDiskUse.ChartArea.AxisX.Max = 300
        For i As Integer = 0 To 11
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).PointData.Clear()
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).PointData.Length = 300
        Next
    End Sub

    Private Sub Rdo2Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2Min.CheckedChanged
        IntTime = 119
        Counter1 = 0
        Counter2 = 1
        ChartDiskUse.ChartArea.AxisX.Max = 120
        For i As Integer = 0 To 11
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).PointData.Clear()
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(i).PointData.Length = 120
        Next
    End Sub

    Private Sub DiabdiskMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False
        DisposeCounters({PerfCnt0, PerfCnt1, PerfCnt2, PerfCnt3, PerfCnt4, PerfCnt5, PerfCnt6, PerfCnt7, PerfCnt8, PerfCnt9, PerfCnt10, PerfCnt11, PerfCnt12})
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim strPath As String
        Try
            strPath = Environment.CurrentDirectory
            System.Diagnostics.Process.Start(strPath + "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Sampling pauses while the modal 3D view is open and resumes when it closes.
    ''' </summary>
    Private Sub ViewIn3DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewIn3DToolStripMenuItem.Click
        Dim frmDiskMonitor3D As New WELVATODiskMonitor3D
        Timer1.Enabled = False
        frmDiskMonitor3D.ShowDialog()
        frmDiskMonitor3D.Close()
        frmDiskMonitor3D.Dispose()
        Timer1.Enabled = True
    End Sub

End Class
