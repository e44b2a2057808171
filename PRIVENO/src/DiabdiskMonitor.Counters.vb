' Sets up and switches LogicalDisk performance counters for the disk monitor form and resets the
' chart and statistics state that goes with them. Each of the three counter buttons stops Timer1,
' resets the form, stores a counter name in StrPerfCounter, calls LoadCounters and then restarts
' Timer1 at one tick per second. LoadCounters binds PerfCnt0 to PerfCnt11 to one drive letter
' each, taken from ModLocal.currentDrives, and shows that drive's labels, text boxes and button.
' ConfigDriveCounters instead points six counters at the single drive in DiskInstance, with a
' different metric on each. The form-level fields StrPerfCounter, Instance0 to Instance11, the AV
' arrays and the chart series are shared by these methods and read elsewhere in the form.
Partial Class DiabdiskMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects StrPerfCounter and CurrentDiskCnt to be set, and the form to have just been cleared
    ''' by ClearTxtAndLabels, ClearLegend and ClearInstance. Counter slot n is configured only when
    ''' CurrentDiskCnt is greater than n, so only those controls and legend entries reappear. For
    ''' example, with CurrentDiskCnt = 3 and currentDrives = "CDE", slots 0, 1 and 2 get "C:", "D:"
    ''' and "E:", and slots 3 to 11 keep their hidden controls and blank Instance values.
    ''' </summary>
    Private Sub LoadCounters()

        '7-16-2009 Fix chart title
        ChartDiskUse.Header.Text = StrPerfCounter & " For " & ModLocal.CurrentDB

        ' Each AV array is dropped and then reallocated, so averages from the previous counter or
        ' drive set don't carry over into the new one.
        AV1 = Nothing
        AV2 = Nothing
        AV3 = Nothing
        AV4 = Nothing
        AV5 = Nothing
        AV6 = Nothing
        AV7 = Nothing
        AV8 = Nothing
        AV9 = Nothing
        AV10 = Nothing
        AV11 = Nothing
        AV12 = Nothing
        ' New Long(6) sets an upper bound of 6, so each array holds seven Long values at indexes 0
        ' to 6, and all of them start at zero.
        AV1 = New Long(6) {}
        AV2 = New Long(6) {}
        AV3 = New Long(6) {}
        AV4 = New Long(6) {}
        AV5 = New Long(6) {}
        AV6 = New Long(6) {}
        AV7 = New Long(6) {}
        AV8 = New Long(6) {}
        AV9 = New Long(6) {}
        AV10 = New Long(6) {}
        AV11 = New Long(6) {}
        AV12 = New Long(6) {}

        ' This test is >= 0 while the later ones are > n, so the first slot is configured even
        ' when CurrentDiskCnt is 0; slot n otherwise needs a count of at least n + 1.
        If (CurrentDiskCnt >= 0) Then
            Instance0 = 0
            ' ClearLegend has just turned all twelve legend entries off, so setting this one back
            ' on makes only the configured drives show in the legend.
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = True
            ' MachineName is taken from CurrentDB, so the counter reads LogicalDisk data from that
            ' machine rather than always from the local one.
            PerfCnt0.MachineName = CurrentDB
            PerfCnt0.CategoryName = "LogicalDisk"
            PerfCnt0.CounterName = StrPerfCounter
            ' Mid(..., 1, 1) takes the first character of currentDrives and appends a colon, which
            ' forms a LogicalDisk instance name such as "C:". Slot n uses character n + 1, so
            ' currentDrives is expected to hold one letter per drive.
            PerfCnt0.InstanceName = Mid(ModLocal.currentDrives, 1, 1) & ":"
            LblAvg1.Visible = True
            LblVal1.Visible = True
            TxtAvg1.Visible = True
            TxtVal1.Visible = True
            ' The value and average labels and the drive button all show the instance name, which
            ' keeps each row of the display tied to the same drive. The text boxes restart at "0"
            ' until the timer writes new readings.
            LblVal1.Text = PerfCnt0.InstanceName
            TxtVal1.Text = "0"
            LblAvg1.Text = PerfCnt0.InstanceName
            TxtAvg1.Text = "0"
            'D:dEc-8-2009
            CmdDrive1.Text = PerfCnt0.InstanceName
            CmdDrive1.Visible = True
            'D:Eec-8-2009
        End If


        ' Same steps as slot 0, using PerfCnt1, the second drive letter, chart series 1 and the
        ' row-2 controls; each later block moves one step on in the same way.
        If (CurrentDiskCnt > 1) Then
            Instance1 = 1
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = True
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "LogicalDisk"
            PerfCnt1.CounterName = StrPerfCounter
            PerfCnt1.InstanceName = Mid(ModLocal.currentDrives, 2, 1) & ":"
            LblAvg2.Visible = True
            LblVal2.Visible = True
            TxtAvg2.Visible = True
            TxtVal2.Visible = True
            LblVal2.Text = PerfCnt1.InstanceName
            TxtVal2.Text = "0"
            LblAvg2.Text = PerfCnt1.InstanceName
            TxtAvg2.Text = "0"
            'D:dEc-8-2009
            CmdDrive2.Text = PerfCnt1.InstanceName
            CmdDrive2.Visible = True
            'D:Eec-8-2009
        End If

        If (CurrentDiskCnt > 2) Then
            Instance2 = 2
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = True
            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "LogicalDisk"
            PerfCnt2.CounterName = StrPerfCounter
            PerfCnt2.InstanceName = Mid(ModLocal.currentDrives, 3, 1) & ":"
            LblAvg3.Visible = True
            LblVal3.Visible = True
            TxtAvg3.Visible = True
            TxtVal3.Visible = True
            LblVal3.Text = PerfCnt2.InstanceName
            TxtVal3.Text = "0"
            LblAvg3.Text = PerfCnt2.InstanceName
            TxtAvg3.Text = "0"
            'D:dEc-8-2009
            CmdDrive3.Text = PerfCnt2.InstanceName
            CmdDrive3.Visible = True
            'D:Eec-8-2009
        End If

        If (CurrentDiskCnt > 3) Then
            Instance3 = 3
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = True
            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "LogicalDisk"
            PerfCnt3.CounterName = StrPerfCounter
            PerfCnt3.InstanceName = Mid(ModLocal.currentDrives, 4, 1) & ":"
            LblAvg4.Visible = True
            LblVal4.Visible = True
            TxtAvg4.Visible = True
            TxtVal4.Visible = True
            LblVal4.Text = PerfCnt3.InstanceName
            TxtVal4.Text = "0"
            LblAvg4.Text = PerfCnt3.InstanceName
            TxtAvg4.Text = "0"
            'D:dEc-8-2009
            CmdDrive4.Text = PerfCnt3.InstanceName
            CmdDrive4.Visible = True
            'D:Eec-8-2009
        End If

        If (CurrentDiskCnt > 4) Then
            Instance4 = 4
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = True
            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "LogicalDisk"
            PerfCnt4.CounterName = StrPerfCounter
            PerfCnt4.InstanceName = Mid(ModLocal.currentDrives, 5, 1) & ":"
            LblAvg5.Visible = True
            LblVal5.Visible = True
            TxtAvg5.Visible = True
            TxtVal5.Visible = True
            LblVal5.Text = PerfCnt4.InstanceName
            TxtVal5.Text = "0"
            LblAvg5.Text = PerfCnt4.InstanceName
            TxtAvg5.Text = "0"
            'D:dEc-8-2009
            CmdDrive5.Text = PerfCnt4.InstanceName
            CmdDrive5.Visible = True
            'D:Eec-8-2009
        End If

        If (CurrentDiskCnt > 5) Then
            Instance5 = 5
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = True
            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "LogicalDisk"
            PerfCnt5.CounterName = StrPerfCounter
            PerfCnt5.InstanceName = Mid(ModLocal.currentDrives, 6, 1) & ":"
            LblAvg6.Visible = True
            LblVal6.Visible = True
            TxtAvg6.Visible = True
            TxtVal6.Visible = True
            LblVal6.Text = PerfCnt5.InstanceName
            TxtVal6.Text = "0"
            LblAvg6.Text = PerfCnt5.InstanceName
            TxtAvg6.Text = "0"
            'D:dEc-8-2009
            CmdDrive6.Text = PerfCnt5.InstanceName
            CmdDrive6.Visible = True
            'D:Eec-8-2009
        End If

        ' Slot 6 writes its readings to series 6 and to the row-7 controls, keeping the offset of
        ' one between slot number and control suffix.
        If (CurrentDiskCnt > 6) Then
            Instance6 = 6

            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = True
            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "LogicalDisk"
            PerfCnt6.CounterName = StrPerfCounter
            PerfCnt6.InstanceName = Mid(ModLocal.currentDrives, 7, 1) & ":"
            LblAvg7.Visible = True
            LblVal7.Visible = True
            TxtAvg7.Visible = True
            TxtVal7.Visible = True
            LblVal7.Text = PerfCnt6.InstanceName
            TxtVal7.Text = "0"
            LblAvg7.Text = PerfCnt6.InstanceName
            TxtAvg7.Text = "0"
            'D:dEc-8-2009
            CmdDrive7.Text = PerfCnt6.InstanceName
            CmdDrive7.Visible = True
            'D:Eec-8-2009
        End If

        If (CurrentDiskCnt > 7) Then
            Instance7 = 7
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = True
            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "LogicalDisk"
            PerfCnt7.CounterName = StrPerfCounter
            PerfCnt7.InstanceName = Mid(ModLocal.currentDrives, 8, 1) & ":"
            LblAvg8.Visible = True
            LblVal8.Visible = True
            TxtAvg8.Visible = True
            TxtVal8.Visible = True
            LblVal8.Text = PerfCnt7.InstanceName
            TxtVal8.Text = "0"
            LblAvg8.Text = PerfCnt7.InstanceName
            TxtAvg8.Text = "0"
            'D:dEc-8-2009
            CmdDrive8.Text = PerfCnt7.InstanceName
            CmdDrive8.Visible = True
            'D:Eec-8-2009
        End If

        If (CurrentDiskCnt > 8) Then
            Instance8 = 8
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = True
            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = "LogicalDisk"
            PerfCnt8.CounterName = StrPerfCounter
            PerfCnt8.InstanceName = Mid(ModLocal.currentDrives, 9, 1) & ":"
            LblAvg9.Visible = True
            LblVal9.Visible = True
            TxtAvg9.Visible = True
            TxtVal9.Visible = True
            LblVal9.Text = PerfCnt8.InstanceName
            TxtVal9.Text = "0"
            LblAvg9.Text = PerfCnt8.InstanceName
            TxtAvg9.Text = "0"
            'D:dEc-8-2009
            CmdDrive9.Text = PerfCnt8.InstanceName
            CmdDrive9.Visible = True
            'D:Eec-8-2009
        End If

        ' Slots 9 to 11 use the two-digit control names LblVal10 to LblVal12 and character
        ' positions 10 to 12 of currentDrives.
        If (CurrentDiskCnt > 9) Then
            Instance9 = 9
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(9).LegendEntry = True
            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "LogicalDisk"
            PerfCnt9.CounterName = StrPerfCounter
            PerfCnt9.InstanceName = Mid(ModLocal.currentDrives, 10, 1) & ":"
            LblAvg10.Visible = True
            LblVal10.Visible = True
            TxtAvg10.Visible = True
            TxtVal10.Visible = True
            LblVal10.Text = PerfCnt9.InstanceName
            TxtVal10.Text = "0"
            LblAvg10.Text = PerfCnt9.InstanceName
            TxtAvg10.Text = "0"
            'D:dEc-8-2009
            CmdDrive10.Text = PerfCnt9.InstanceName
            CmdDrive10.Visible = True
            'D:Eec-8-2009
        End If

        If (CurrentDiskCnt > 10) Then
            Instance10 = 10
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(10).LegendEntry = True
            PerfCnt10.MachineName = CurrentDB
            PerfCnt10.CategoryName = "LogicalDisk"
            PerfCnt10.CounterName = StrPerfCounter
            PerfCnt10.InstanceName = Mid(ModLocal.currentDrives, 11, 1) & ":"
            LblAvg11.Visible = True
            LblVal11.Visible = True
            TxtAvg11.Visible = True
            TxtVal11.Visible = True
            LblVal11.Text = PerfCnt10.InstanceName
            TxtVal11.Text = "0"
            LblAvg11.Text = PerfCnt10.InstanceName
            TxtAvg11.Text = "0"
            'D:dEc-8-2009
            CmdDrive11.Text = PerfCnt10.InstanceName
            CmdDrive11.Visible = True
            'D:Eec-8-2009
        End If

        ' The last slot, so at most twelve drives can be charted; any letters in currentDrives
        ' after the twelfth are not used.
        If (CurrentDiskCnt > 11) Then
            Instance11 = 11
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(11).LegendEntry = True
            PerfCnt11.MachineName = CurrentDB
            PerfCnt11.CategoryName = "LogicalDisk"
            PerfCnt11.CounterName = StrPerfCounter
            PerfCnt11.InstanceName = Mid(ModLocal.currentDrives, 12, 1) & ":"
            LblAvg12.Visible = True
            LblVal12.Visible = True
            TxtAvg12.Visible = True
            TxtVal12.Visible = True
            LblVal12.Text = PerfCnt11.InstanceName
            TxtVal12.Text = "0"
            LblAvg12.Text = PerfCnt11.InstanceName
            TxtAvg12.Text = "0"
            'D:dEc-8-2009
            CmdDrive12.Text = PerfCnt11.InstanceName
            CmdDrive12.Visible = True
            'D:Eec-8-2009
        End If

        ' All twelve series are cleared whether or not their slot was configured, so no points
        ' from the previous counter stay on the chart.
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(9).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(10).PointData.Clear()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(11).PointData.Clear()

        ' Labels are set for all twelve series from whatever InstanceName each counter holds. Only
        ' the series re-enabled above appear in the legend.
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(0).Label = PerfCnt0.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(1).Label = PerfCnt1.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(2).Label = PerfCnt2.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(3).Label = PerfCnt3.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(4).Label = PerfCnt4.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(5).Label = PerfCnt5.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(6).Label = PerfCnt6.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(7).Label = PerfCnt7.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(8).Label = PerfCnt8.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(9).Label = PerfCnt9.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(10).Label = PerfCnt10.InstanceName
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(11).Label = PerfCnt11.InstanceName

        ' Each series is sized to 120 points. The 5 Min check that follows can then replace this
        ' length.
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(9).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(10).PointData.Length = 120
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(11).PointData.Length = 120
        ' With 5 Min chosen, each series gets its 300 points back.
        If Rdo5Min.Checked Then Rdo5Min_CheckedChanged(Rdo5Min, EventArgs.Empty)

    End Sub


    ''' <summary>
    ''' Switches the display to the "% Disk Time" counter. The steps are in this order because the
    ''' timer has to be off before the counters and arrays it reads are rebuilt, and it is only
    ''' re-enabled after LoadCounters has finished.
    ''' </summary>
    Private Sub CmdDiskTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDiskTime.Click

        ' Stopping Timer1 first keeps a tick from running while the counter names, instances and
        ' chart series are half changed.
        Timer1.Enabled = False
        ' Counter1 and Counter2 go back to their starting values (0 and 1) so the timer starts
        ' counting again for the new counter.
        Counter1 = 0
        Counter2 = 1
        ' The clear routines hide and blank the previous selection's controls, legend entries and
        ' instance indexes, which LoadCounters then fills back in only for the drives it
        ' configures.
        ClearTxtAndLabels()
        ClearLegend()

        ClearInstance()

        ' StrPerfCounter must be set before LoadCounters, which copies it into each counter's
        ' CounterName and into the chart header.
        StrPerfCounter = "% Disk Time"
        Dim PerfCnt0 As System.Diagnostics.PerformanceCounter
        PerfCnt0 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt1 As System.Diagnostics.PerformanceCounter
        PerfCnt1 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt2 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt3 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt4 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt5 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt6 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt7 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt8 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt9 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt10 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt11 As System.Diagnostics.PerformanceCounter

        PerfCnt2 = New System.Diagnostics.PerformanceCounter
        PerfCnt3 = New System.Diagnostics.PerformanceCounter
        PerfCnt4 = New System.Diagnostics.PerformanceCounter
        PerfCnt5 = New System.Diagnostics.PerformanceCounter
        PerfCnt6 = New System.Diagnostics.PerformanceCounter
        PerfCnt7 = New System.Diagnostics.PerformanceCounter
        PerfCnt8 = New System.Diagnostics.PerformanceCounter
        PerfCnt9 = New System.Diagnostics.PerformanceCounter
        PerfCnt10 = New System.Diagnostics.PerformanceCounter
        PerfCnt11 = New System.Diagnostics.PerformanceCounter

        ' LoadCounters configures the form's PerfCnt fields and resets the AV arrays and chart
        ' series for the new counter.
        LoadCounters()

        ' 1000 milliseconds gives one timer tick, and so one reading per drive, each second.
        Timer1.Interval = 1000
        Timer1.Enabled = True

    End Sub


    ''' <summary>
    ''' Same sequence as the % Disk Time button, but the counter is "Current Disk Queue Length", the
    ''' number of requests waiting on each drive at the moment of sampling.
    ''' </summary>
    Private Sub CmdQueueLen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQueueLen.Click

        Timer1.Enabled = False
        Counter1 = 0
        Counter2 = 1
        ClearTxtAndLabels()
        ClearLegend()
        ClearInstance()

        ' The name has to match the LogicalDisk counter name exactly, because LoadCounters passes
        ' it straight to CounterName.
        StrPerfCounter = "Current Disk Queue Length"
        Dim PerfCnt0 As System.Diagnostics.PerformanceCounter
        PerfCnt0 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt1 As System.Diagnostics.PerformanceCounter
        PerfCnt1 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt2 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt3 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt4 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt5 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt6 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt7 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt8 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt9 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt10 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt11 As System.Diagnostics.PerformanceCounter

        PerfCnt2 = New System.Diagnostics.PerformanceCounter
        PerfCnt3 = New System.Diagnostics.PerformanceCounter
        PerfCnt4 = New System.Diagnostics.PerformanceCounter
        PerfCnt5 = New System.Diagnostics.PerformanceCounter
        PerfCnt6 = New System.Diagnostics.PerformanceCounter
        PerfCnt7 = New System.Diagnostics.PerformanceCounter
        PerfCnt8 = New System.Diagnostics.PerformanceCounter
        PerfCnt9 = New System.Diagnostics.PerformanceCounter
        PerfCnt10 = New System.Diagnostics.PerformanceCounter
        PerfCnt11 = New System.Diagnostics.PerformanceCounter

        LoadCounters()

        Timer1.Interval = 1000
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Same sequence again for "Disk Transfers/sec", the rate of read and write operations on each
    ''' drive.
    ''' </summary>
    Private Sub CmdDiskTfrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDiskTfrs.Click

        Timer1.Enabled = False
        Counter1 = 0
        Counter2 = 1
        ClearTxtAndLabels()
        ClearLegend()
        ClearInstance()

        ' As with the other buttons, this string is also shown in the chart header as "<counter>
        ' For <CurrentDB>".
        StrPerfCounter = "Disk Transfers/sec"
        Dim PerfCnt0 As System.Diagnostics.PerformanceCounter
        PerfCnt0 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt1 As System.Diagnostics.PerformanceCounter
        PerfCnt1 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt2 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt3 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt4 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt5 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt6 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt7 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt8 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt9 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt10 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt11 As System.Diagnostics.PerformanceCounter

        PerfCnt2 = New System.Diagnostics.PerformanceCounter
        PerfCnt3 = New System.Diagnostics.PerformanceCounter
        PerfCnt4 = New System.Diagnostics.PerformanceCounter
        PerfCnt5 = New System.Diagnostics.PerformanceCounter
        PerfCnt6 = New System.Diagnostics.PerformanceCounter
        PerfCnt7 = New System.Diagnostics.PerformanceCounter
        PerfCnt8 = New System.Diagnostics.PerformanceCounter
        PerfCnt9 = New System.Diagnostics.PerformanceCounter
        PerfCnt10 = New System.Diagnostics.PerformanceCounter
        PerfCnt11 = New System.Diagnostics.PerformanceCounter

        LoadCounters()

        Timer1.Interval = 1000
        Timer1.Enabled = True

    End Sub




    ''' <summary>
    ''' Hides the legend entry of all twelve series. LoadCounters turns entries back on one by one
    ''' for the drives it configures, so after a switch the legend lists only the active drives.
    ''' </summary>
    Private Sub ClearLegend()
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(9).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(10).LegendEntry = False
        ChartDiskUse.ChartGroups(0).ChartData.SeriesList(11).LegendEntry = False
    End Sub

    ''' <summary>
    ''' Blanks all twelve instance indexes. LoadCounters then gives slot n the number n only if that
    ''' drive is configured, so a blank value marks a slot that has no drive.
    ''' </summary>
    Private Sub ClearInstance()
        Instance0 = ""
        Instance1 = ""
        Instance2 = ""
        Instance3 = ""
        Instance4 = ""
        Instance5 = ""
        Instance6 = ""
        Instance7 = ""
        Instance8 = ""
        Instance9 = ""
        Instance10 = ""
        Instance11 = ""
    End Sub


    ''' <summary>
    ''' Resets the chart header and the AV statistics arrays for a new run. Unlike LoadCounters, it
    ''' also reallocates AV0, so all thirteen arrays AV0 to AV12 start again from zero.
    ''' </summary>
    Private Sub newCounters()

        Dim PerfCnt0 As System.Diagnostics.PerformanceCounter
        PerfCnt0 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt1 As System.Diagnostics.PerformanceCounter
        PerfCnt1 = New System.Diagnostics.PerformanceCounter
        Dim PerfCnt2 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt3 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt4 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt5 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt6 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt7 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt8 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt9 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt10 As System.Diagnostics.PerformanceCounter
        Dim PerfCnt11 As System.Diagnostics.PerformanceCounter

        PerfCnt2 = New System.Diagnostics.PerformanceCounter
        PerfCnt3 = New System.Diagnostics.PerformanceCounter
        PerfCnt4 = New System.Diagnostics.PerformanceCounter
        PerfCnt5 = New System.Diagnostics.PerformanceCounter
        PerfCnt6 = New System.Diagnostics.PerformanceCounter
        PerfCnt7 = New System.Diagnostics.PerformanceCounter
        PerfCnt8 = New System.Diagnostics.PerformanceCounter
        PerfCnt9 = New System.Diagnostics.PerformanceCounter
        PerfCnt10 = New System.Diagnostics.PerformanceCounter
        PerfCnt11 = New System.Diagnostics.PerformanceCounter

        ' The header is rebuilt from StrPerfCounter and ModLocal.CurrentDB, so StrPerfCounter
        ' needs its new value before this method is called.
        ChartDiskUse.Header.Text = StrPerfCounter & " For " & ModLocal.CurrentDB
        'D:dEc-26-2009
        AV0 = Nothing
        ' Dropping each reference before reallocating it leaves the old arrays for the garbage
        ' collector.
        AV1 = Nothing
        AV2 = Nothing
        AV3 = Nothing
        AV4 = Nothing
        AV5 = Nothing
        AV6 = Nothing
        AV7 = Nothing
        AV8 = Nothing
        AV9 = Nothing
        AV10 = Nothing
        AV11 = Nothing
        AV12 = Nothing


        'ATPO ARRAY STATISTICS
        AV0 = New Long(6) {}
        ' Each array again gets seven Long slots (indexes 0 to 6), all zero.
        AV1 = New Long(6) {}
        AV2 = New Long(6) {}
        AV3 = New Long(6) {}
        AV4 = New Long(6) {}
        AV5 = New Long(6) {}
        AV6 = New Long(6) {}
        AV7 = New Long(6) {}
        AV8 = New Long(6) {}
        AV9 = New Long(6) {}
        AV10 = New Long(6) {}
        AV11 = New Long(6) {}
        AV12 = New Long(6) {}
        'D:Eec-26-2009

    End Sub

    ''' <summary>
    ''' Binds six counters to the one drive in DiskInstance on the CurrentDB machine, with a
    ''' different LogicalDisk metric on each, so rows 1 to 6 of the form compare metrics for a
    ''' single drive instead of one metric across drives. DiskInstance has to be set before this
    ''' call.
    ''' </summary>
    Private Sub ConfigDriveCounters()

        ' PerfCnt0 through PerfCnt5 get, in order, % Disk Time, queue length, transfers, split
        ' I/O, reads and writes. The label text written below follows the same order.
        PerfCnt0.MachineName = CurrentDB
        PerfCnt0.CategoryName = "LogicalDisk"
        PerfCnt0.CounterName = "% Disk Time"
        ' Every counter here shares the same instance, so changing DiskInstance and calling this
        ' method again moves all six counters to another drive.
        PerfCnt0.InstanceName = DiskInstance

        PerfCnt1.MachineName = CurrentDB
        PerfCnt1.CategoryName = "LogicalDisk"
        PerfCnt1.CounterName = "Current Disk Queue Length"
        PerfCnt1.InstanceName = DiskInstance

        PerfCnt2.MachineName = CurrentDB
        PerfCnt2.CategoryName = "LogicalDisk"
        PerfCnt2.CounterName = "Disk Transfers/sec"
        PerfCnt2.InstanceName = DiskInstance

        PerfCnt3.MachineName = CurrentDB
        PerfCnt3.CategoryName = "LogicalDisk"
        PerfCnt3.CounterName = "Split IO/Sec"
        PerfCnt3.InstanceName = DiskInstance

        PerfCnt4.MachineName = CurrentDB
        PerfCnt4.CategoryName = "LogicalDisk"
        PerfCnt4.CounterName = "Disk Reads/sec"
        PerfCnt4.InstanceName = DiskInstance

        PerfCnt5.MachineName = CurrentDB
        PerfCnt5.CategoryName = "LogicalDisk"
        PerfCnt5.CounterName = "Disk Writes/Sec"
        PerfCnt5.InstanceName = DiskInstance

        'TRUE VALUES
        LblVal1.Text = "%DskTime"
        ' The value and average rows 1 to 6 are relabeled with short metric names and reset to "0"
        ' until the timer writes new readings.
        TxtVal1.Text = "0"
        LblVal2.Text = "Que Len"
        TxtVal2.Text = "0"
        LblVal3.Text = "Trns/Sec"
        TxtVal3.Text = "0"
        LblVal4.Text = "SpIO/Sec"
        TxtVal4.Text = "0"
        LblVal5.Text = "Rds/Sec"
        TxtVal5.Text = "0"
        LblVal6.Text = "Wts/Sec"
        TxtVal6.Text = "0"

        'AVG VALUES
        LblAvg1.Text = "%DskTime"
        ' The average row labels match the value row labels one for one, so row n shows the
        ' current reading and its average for the same metric.
        TxtAvg1.Text = "0"
        LblAvg2.Text = "Que Len"
        TxtAvg2.Text = "0"
        LblAvg3.Text = "Trns/Sec"
        TxtAvg3.Text = "0"
        LblAvg4.Text = "SpIO/Sec"
        TxtAvg4.Text = "0"
        LblAvg5.Text = "Rds/Sec"
        TxtAvg5.Text = "0"
        LblAvg6.Text = "Wts/Sec"
        TxtAvg6.Text = "0"
        'D:Eec-8-2009

        'These numbers must match the counter index in the statistical arrays
        Instance0 = 0 ' this is the same as Stats(n)= 1st counter & performance object instance
        Instance1 = 1 ' this is the same as Stats(n)= 2nd counter & performance object instance
        Instance2 = 2
        Instance3 = 3
        Instance4 = 4
        Instance5 = 5
        ' Slots 6 to 11 are left blank because this layout uses only six counters, and a blank
        ' index marks a slot that has no counter behind it.
        Instance6 = ""
        Instance7 = ""
        Instance8 = "" 'D:dEc-11-2009
        Instance9 = ""
        Instance10 = ""
        Instance11 = ""
        'D:Eec-11-2009

    End Sub


End Class
