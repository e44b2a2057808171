' Each timer tick reads up to twelve performance counters, smooths each reading over its last five
' samples, and on every fifth tick pushes that smoothed value into a twelve-entry history whose
' mean is shown as a longer-term average. Only slots whose Instance string is non-empty are read;
' the others are skipped, so their arrays, text boxes and chart series keep their earlier
' contents. Counter1, Counter2, AvgCounter, AvgValue and the AV/AVG arrays are fields that persist
' between ticks. Option Strict Off lets the Single averages be assigned straight to the Text
' properties.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.ServiceProcess

Partial Public Class DiabdiskMonitor
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' The three counters advance once per tick, before any slot is handled, so every active slot
	''' writes its chart points at the same x positions on that tick.
	''' </summary>
	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Counter1 = Counter1 + 1
        Counter2 = Counter2 + 1
        AvgCounter = AvgCounter + 1
        ' Counter1 and Counter2 run from 0 to IntTime and then wrap to 0, giving IntTime + 1
        ' positions; with IntTime = 60, the tick that makes one of them 61 resets it to 0. Every
        ' series' PointData must therefore have at least IntTime + 1 entries.
        If Counter1 > IntTime Then Counter1 = 0
        If Counter2 > IntTime Then Counter2 = 0
        ' AvgCounter cycles 1, 2, 3, 4, 0, so it is 0 on exactly one tick in five; that tick is
        ' when every slot's long history advances.
        If AvgCounter >= 5 Then AvgCounter = 0

        ' An empty instance string marks slot 0 as unused; PerfCnt0 is only read when this string
        ' is non-empty.
        If Instance0 <> ("") Then

            ' The copies run from the oldest entry down (3 to 4 first, 0 to 1 last), so each
            ' sample moves one place and the oldest is dropped; copying in the other order would
            ' spread AV0(0) through the whole array. For counters that need two readings,
            ' PerformanceCounter.NextValue returns 0 on its first call.
            AV0(4) = AV0(3) : AV0(3) = AV0(2) : AV0(2) = AV0(1) : AV0(1) = AV0(0) : AV0(0) = PerfCnt0.NextValue()
            ' Plain mean of the five most recent samples; for samples 10, 20, 30, 40, 50 it gives
            ' 150 / 5 = 30. Until five samples have been read, the entries not yet written still
            ' hold their initial values, which are mixed into the mean.
            AvgValue = (AV0(4) + AV0(3) + AV0(2) + AV0(1) + AV0(0)) / 5
            If AvgCounter = 0 Then
                ' The same oldest-first shift over twelve entries, storing the five-sample mean;
                ' since this runs once every five ticks, the history covers the last 60 ticks.
                AVG0(11) = AVG0(10) : AVG0(10) = AVG0(9) : AVG0(9) = AVG0(8) : AVG0(8) = AVG0(7) : AVG0(7) = AVG0(6) : AVG0(6) = AVG0(5) : AVG0(5) = AVG0(4) : AVG0(4) = AVG0(3) : AVG0(3) = AVG0(2) : AVG0(2) = AVG0(1) : AVG0(1) = AVG0(0) : AVG0(0) = AvgValue
                ' Mean of the twelve stored five-sample means; if every entry is 30 the result is
                ' 360 / 12 = 30. As with the short window, entries not yet filled count toward the
                ' sum.
                AvgValue0 = (AVG0(11) + AVG0(10) + AVG0(9) + AVG0(8) + AVG0(7) + AVG0(6) + AVG0(5) + AVG0(4) + AVG0(3) + AVG0(2) + AVG0(1) + AVG0(0)) / 12
                TxtAvg1.Text = AvgValue0
            End If
            ' The five-sample mean is shown on every tick, while TxtAvg1 only changes on every
            ' fifth tick.
            TxtVal1.Text = AvgValue
            ' Series 0 gets the smoothed value at x = Counter1, replacing whatever point was
            ' stored at that index on the previous pass of the wrapping counter.
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ' This runs after the line above, so whenever Counter2 equals Counter1 the -1000 point
            ' overwrites the value just written.
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 1 repeats the same pipeline with its own arrays and AvgValue1, writing to series 1,
        ' TxtVal2 and TxtAvg2. AvgValue is shared scratch, overwritten by each active slot, so
        ' after the handler it holds the last active slot's value.
        If Instance1 <> ("") Then

            AV1(4) = AV1(3) : AV1(3) = AV1(2) : AV1(2) = AV1(1) : AV1(1) = AV1(0) : AV1(0) = PerfCnt1.NextValue()
            AvgValue = (AV1(4) + AV1(3) + AV1(2) + AV1(1) + AV1(0)) / 5
            If AvgCounter = 0 Then
                AVG1(11) = AVG1(10) : AVG1(10) = AVG1(9) : AVG1(9) = AVG1(8) : AVG1(8) = AVG1(7) : AVG1(7) = AVG1(6) : AVG1(6) = AVG1(5) : AVG1(5) = AVG1(4) : AVG1(4) = AVG1(3) : AVG1(3) = AVG1(2) : AVG1(2) = AVG1(1) : AVG1(1) = AVG1(0) : AVG1(0) = AvgValue
                AvgValue1 = (AVG1(11) + AVG1(10) + AVG1(9) + AVG1(8) + AVG1(7) + AVG1(6) + AVG1(5) + AVG1(4) + AVG1(3) + AVG1(2) + AVG1(1) + AVG1(0)) / 12
                TxtAvg2.Text = AvgValue1
            End If
            TxtVal2.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 2 uses AV2, AVG2, AvgValue2, series 2, TxtVal3 and TxtAvg3. Text box numbers are
        ' one higher than the slot and series index throughout.
        If Instance2 <> ("") Then

            AV2(4) = AV2(3) : AV2(3) = AV2(2) : AV2(2) = AV2(1) : AV2(1) = AV2(0) : AV2(0) = PerfCnt2.NextValue()
            AvgValue = (AV2(4) + AV2(3) + AV2(2) + AV2(1) + AV2(0)) / 5
            If AvgCounter = 0 Then
                AVG2(11) = AVG2(10) : AVG2(10) = AVG2(9) : AVG2(9) = AVG2(8) : AVG2(8) = AVG2(7) : AVG2(7) = AVG2(6) : AVG2(6) = AVG2(5) : AVG2(5) = AVG2(4) : AVG2(4) = AVG2(3) : AVG2(3) = AVG2(2) : AVG2(2) = AVG2(1) : AVG2(1) = AVG2(0) : AVG2(0) = AvgValue
                AvgValue2 = (AVG2(11) + AVG2(10) + AVG2(9) + AVG2(8) + AVG2(7) + AVG2(6) + AVG2(5) + AVG2(4) + AVG2(3) + AVG2(2) + AVG2(1) + AVG2(0)) / 12
                TxtAvg3.Text = AvgValue2
            End If
            TxtVal3.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 3 uses AV3 and AVG3, writing to series 3 and to TxtVal4 and TxtAvg4.
        If Instance3 <> ("") Then

            AV3(4) = AV3(3) : AV3(3) = AV3(2) : AV3(2) = AV3(1) : AV3(1) = AV3(0) : AV3(0) = PerfCnt3.NextValue()
            AvgValue = (AV3(4) + AV3(3) + AV3(2) + AV3(1) + AV3(0)) / 5
            If AvgCounter = 0 Then
                AVG3(11) = AVG3(10) : AVG3(10) = AVG3(9) : AVG3(9) = AVG3(8) : AVG3(8) = AVG3(7) : AVG3(7) = AVG3(6) : AVG3(6) = AVG3(5) : AVG3(5) = AVG3(4) : AVG3(4) = AVG3(3) : AVG3(3) = AVG3(2) : AVG3(2) = AVG3(1) : AVG3(1) = AVG3(0) : AVG3(0) = AvgValue
                AvgValue3 = (AVG3(11) + AVG3(10) + AVG3(9) + AVG3(8) + AVG3(7) + AVG3(6) + AVG3(5) + AVG3(4) + AVG3(3) + AVG3(2) + AVG3(1) + AVG3(0)) / 12
                TxtAvg4.Text = AvgValue3
            End If
            TxtVal4.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 4 uses AV4 and AVG4, writing to series 4 and to TxtVal5 and TxtAvg5.
        If Instance4 <> ("") Then

            AV4(4) = AV4(3) : AV4(3) = AV4(2) : AV4(2) = AV4(1) : AV4(1) = AV4(0) : AV4(0) = PerfCnt4.NextValue()
            AvgValue = (AV4(4) + AV4(3) + AV4(2) + AV4(1) + AV4(0)) / 5
            If AvgCounter = 0 Then
                AVG4(11) = AVG4(10) : AVG4(10) = AVG4(9) : AVG4(9) = AVG4(8) : AVG4(8) = AVG4(7) : AVG4(7) = AVG4(6) : AVG4(6) = AVG4(5) : AVG4(5) = AVG4(4) : AVG4(4) = AVG4(3) : AVG4(3) = AVG4(2) : AVG4(2) = AVG4(1) : AVG4(1) = AVG4(0) : AVG4(0) = AvgValue
                AvgValue4 = (AVG4(11) + AVG4(10) + AVG4(9) + AVG4(8) + AVG4(7) + AVG4(6) + AVG4(5) + AVG4(4) + AVG4(3) + AVG4(2) + AVG4(1) + AVG4(0)) / 12
                TxtAvg5.Text = AvgValue4
            End If
            TxtVal5.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 5 uses AV5 and AVG5, writing to series 5 and to TxtVal6 and TxtAvg6.
        If Instance5 <> ("") Then

            AV5(4) = AV5(3) : AV5(3) = AV5(2) : AV5(2) = AV5(1) : AV5(1) = AV5(0) : AV5(0) = PerfCnt5.NextValue()
            AvgValue = (AV5(4) + AV5(3) + AV5(2) + AV5(1) + AV5(0)) / 5
            If AvgCounter = 0 Then
                AVG5(11) = AVG5(10) : AVG5(10) = AVG5(9) : AVG5(9) = AVG5(8) : AVG5(8) = AVG5(7) : AVG5(7) = AVG5(6) : AVG5(6) = AVG5(5) : AVG5(5) = AVG5(4) : AVG5(4) = AVG5(3) : AVG5(3) = AVG5(2) : AVG5(2) = AVG5(1) : AVG5(1) = AVG5(0) : AVG5(0) = AvgValue
                AvgValue5 = (AVG5(11) + AVG5(10) + AVG5(9) + AVG5(8) + AVG5(7) + AVG5(6) + AVG5(5) + AVG5(4) + AVG5(3) + AVG5(2) + AVG5(1) + AVG5(0)) / 12
                TxtAvg6.Text = AvgValue5
            End If
            TxtVal6.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 6 uses AV6 and AVG6, writing to series 6 and to TxtVal7 and TxtAvg7.
        If Instance6 <> ("") Then

            AV6(4) = AV6(3) : AV6(3) = AV6(2) : AV6(2) = AV6(1) : AV6(1) = AV6(0) : AV6(0) = PerfCnt6.NextValue()
            AvgValue = (AV6(4) + AV6(3) + AV6(2) + AV6(1) + AV6(0)) / 5
            If AvgCounter = 0 Then
                AVG6(11) = AVG6(10) : AVG6(10) = AVG6(9) : AVG6(9) = AVG6(8) : AVG6(8) = AVG6(7) : AVG6(7) = AVG6(6) : AVG6(6) = AVG6(5) : AVG6(5) = AVG6(4) : AVG6(4) = AVG6(3) : AVG6(3) = AVG6(2) : AVG6(2) = AVG6(1) : AVG6(1) = AVG6(0) : AVG6(0) = AvgValue
                AvgValue6 = (AVG6(11) + AVG6(10) + AVG6(9) + AVG6(8) + AVG6(7) + AVG6(6) + AVG6(5) + AVG6(4) + AVG6(3) + AVG6(2) + AVG6(1) + AVG6(0)) / 12
                TxtAvg7.Text = AvgValue6
            End If
            TxtVal7.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 7 uses AV7 and AVG7, writing to series 7 and to TxtVal8 and TxtAvg8.
        If Instance7 <> ("") Then

            AV7(4) = AV7(3) : AV7(3) = AV7(2) : AV7(2) = AV7(1) : AV7(1) = AV7(0) : AV7(0) = PerfCnt7.NextValue()
            AvgValue = (AV7(4) + AV7(3) + AV7(2) + AV7(1) + AV7(0)) / 5
            If AvgCounter = 0 Then
                AVG7(11) = AVG7(10) : AVG7(10) = AVG7(9) : AVG7(9) = AVG7(8) : AVG7(8) = AVG7(7) : AVG7(7) = AVG7(6) : AVG7(6) = AVG7(5) : AVG7(5) = AVG7(4) : AVG7(4) = AVG7(3) : AVG7(3) = AVG7(2) : AVG7(2) = AVG7(1) : AVG7(1) = AVG7(0) : AVG7(0) = AvgValue
                AvgValue7 = (AVG7(11) + AVG7(10) + AVG7(9) + AVG7(8) + AVG7(7) + AVG7(6) + AVG7(5) + AVG7(4) + AVG7(3) + AVG7(2) + AVG7(1) + AVG7(0)) / 12
                TxtAvg8.Text = AvgValue7
            End If
            TxtVal8.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 8 uses AV8 and AVG8, writing to series 8 and to TxtVal9 and TxtAvg9.
        If Instance8 <> ("") Then

            AV8(4) = AV8(3) : AV8(3) = AV8(2) : AV8(2) = AV8(1) : AV8(1) = AV8(0) : AV8(0) = PerfCnt8.NextValue()
            AvgValue = (AV8(4) + AV8(3) + AV8(2) + AV8(1) + AV8(0)) / 5
            If AvgCounter = 0 Then
                AVG8(11) = AVG8(10) : AVG8(10) = AVG8(9) : AVG8(9) = AVG8(8) : AVG8(8) = AVG8(7) : AVG8(7) = AVG8(6) : AVG8(6) = AVG8(5) : AVG8(5) = AVG8(4) : AVG8(4) = AVG8(3) : AVG8(3) = AVG8(2) : AVG8(2) = AVG8(1) : AVG8(1) = AVG8(0) : AVG8(0) = AvgValue
                AvgValue8 = (AVG8(11) + AVG8(10) + AVG8(9) + AVG8(8) + AVG8(7) + AVG8(6) + AVG8(5) + AVG8(4) + AVG8(3) + AVG8(2) + AVG8(1) + AVG8(0)) / 12
                TxtAvg9.Text = AvgValue8
            End If
            TxtVal9.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 9 uses AV9 and AVG9, writing to series 9 and to TxtVal10 and TxtAvg10.
        If Instance9 <> ("") Then

            AV9(4) = AV9(3) : AV9(3) = AV9(2) : AV9(2) = AV9(1) : AV9(1) = AV9(0) : AV9(0) = PerfCnt9.NextValue()
            AvgValue = (AV9(4) + AV9(3) + AV9(2) + AV9(1) + AV9(0)) / 5
            If AvgCounter = 0 Then
                AVG9(11) = AVG9(10) : AVG9(10) = AVG9(9) : AVG9(9) = AVG9(8) : AVG9(8) = AVG9(7) : AVG9(7) = AVG9(6) : AVG9(6) = AVG9(5) : AVG9(5) = AVG9(4) : AVG9(4) = AVG9(3) : AVG9(3) = AVG9(2) : AVG9(2) = AVG9(1) : AVG9(1) = AVG9(0) : AVG9(0) = AvgValue
                AvgValue9 = (AVG9(11) + AVG9(10) + AVG9(9) + AVG9(8) + AVG9(7) + AVG9(6) + AVG9(5) + AVG9(4) + AVG9(3) + AVG9(2) + AVG9(1) + AVG9(0)) / 12
                TxtAvg10.Text = AvgValue9
            End If
            TxtVal10.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(9).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(9).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 10 uses AV10 and AVG10, writing to series 10 and to TxtVal11 and TxtAvg11. Note
        ' that AVG10(10) and AVG10(11) here are history entries, not other slots.
        If Instance10 <> ("") Then

            AV10(4) = AV10(3) : AV10(3) = AV10(2) : AV10(2) = AV10(1) : AV10(1) = AV10(0) : AV10(0) = PerfCnt10.NextValue()
            AvgValue = (AV10(4) + AV10(3) + AV10(2) + AV10(1) + AV10(0)) / 5
            If AvgCounter = 0 Then
                AVG10(11) = AVG10(10) : AVG10(10) = AVG10(9) : AVG10(9) = AVG10(8) : AVG10(8) = AVG10(7) : AVG10(7) = AVG10(6) : AVG10(6) = AVG10(5) : AVG10(5) = AVG10(4) : AVG10(4) = AVG10(3) : AVG10(3) = AVG10(2) : AVG10(2) = AVG10(1) : AVG10(1) = AVG10(0) : AVG10(0) = AvgValue
                AvgValue10 = (AVG10(11) + AVG10(10) + AVG10(9) + AVG10(8) + AVG10(7) + AVG10(6) + AVG10(5) + AVG10(4) + AVG10(3) + AVG10(2) + AVG10(1) + AVG10(0)) / 12
                TxtAvg11.Text = AvgValue10
            End If
            TxtVal11.Text = AvgValue
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(10).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(10).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
        ' Slot 11 is the last slot, using AV11, AVG11, series 11, TxtVal12 and TxtAvg12, so the
        ' chart must hold at least twelve series for this handler to run whenever Instance11 is
        ' set.
        If Instance11 <> ("") Then

            AV11(4) = AV11(3) : AV11(3) = AV11(2) : AV11(2) = AV11(1) : AV11(1) = AV11(0) : AV11(0) = PerfCnt11.NextValue()
            AvgValue = (AV11(4) + AV11(3) + AV11(2) + AV11(1) + AV11(0)) / 5
            If AvgCounter = 0 Then
                AVG11(11) = AVG11(10) : AVG11(10) = AVG11(9) : AVG11(9) = AVG11(8) : AVG11(8) = AVG11(7) : AVG11(7) = AVG11(6) : AVG11(6) = AVG11(5) : AVG11(5) = AVG11(4) : AVG11(4) = AVG11(3) : AVG11(3) = AVG11(2) : AVG11(2) = AVG11(1) : AVG11(1) = AVG11(0) : AVG11(0) = AvgValue
                AvgValue11 = (AVG11(11) + AVG11(10) + AVG11(9) + AVG11(8) + AVG11(7) + AVG11(6) + AVG11(5) + AVG11(4) + AVG11(3) + AVG11(2) + AVG11(1) + AVG11(0)) / 12
                TxtAvg12.Text = AvgValue11
            End If
            TxtVal12.Text = AvgValue
            ' As in every slot, the smoothed point is written first and the -1000 point at
            ' Counter2 second, so the later write wins when the two indices coincide.
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(11).PointData(Counter1) = New System.Drawing.PointF(Counter1, AvgValue)
            ChartDiskUse.ChartGroups(0).ChartData.SeriesList(11).PointData(Counter2) = New System.Drawing.PointF(Counter2, -1000)

        End If
    End Sub

End Class
