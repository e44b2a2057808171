' Samples nine Windows performance counters from the machine named by CurrentDB once a second and
' shows them as a sweeping line chart, with two columns of text boxes: a five-second average and a
' one-minute average. The Load handler calls LoadCounters first. That call binds each counter to a
' category chosen by CurrentSQLVer, labels the nine series and sizes them to 120 points. Only if
' it succeeds does Load start Timer1 and apply the skin colours. Each tick pushes a reading into
' each counter's five-slot window, plots the average at Counter1 and marks the slot at Counter2;
' every fifth tick the average also enters a twelve-slot window. The radio buttons change the
' Y-axis ceiling or the sweep length, CmdStop and the 3D view pause the timer, and closing the
' form disposes the timer, counters and chart.
Imports C1.Win.C1Chart3D

''' <summary>
''' All sample windows, averages and sweep positions are fields of the form, and only Load, the
''' timer's Tick and the control handlers touch them, all on the UI thread.
''' </summary>
Public Class WelvatoCubeMonitor
    Dim Server As String
    ''' <summary>
    ''' PerfCntN feeds series SeriesList(N-1), TxtValN and TxtAvgN. The counters are created empty
    ''' here and become usable only once LoadCounters sets their machine, category, counter and
    ''' instance.
    ''' </summary>
    Dim PerfCnt1 As New PerformanceCounter
    Dim PerfCnt2 As New PerformanceCounter
    Dim PerfCnt3 As New PerformanceCounter
    Dim PerfCnt4 As New PerformanceCounter
    Dim PerfCnt5 As New PerformanceCounter
    Dim PerfCnt6 As New PerformanceCounter
    Dim PerfCnt7 As New PerformanceCounter
    Dim PerfCnt8 As New PerformanceCounter
    Dim PerfCnt9 As New PerformanceCounter
    Dim Instance1 As String
    Dim Instance2 As String
    Dim Instance3 As String
    Dim Instance4 As String
    Dim Instance5 As String
    Dim Instance6 As String
    Dim Instance7 As String
    Dim Instance8 As String
    Dim INstance9 As String
    ''' <summary>
    ''' Five-reading windows with the newest reading at index 0. The tick handler uses only indices
    ''' 0 to 4, so the top two of the seven slots stay zero. Each stored reading is the Single from
    ''' NextValue rounded into a Long.
    ''' </summary>
    Dim AV1(6) As Long
    Dim AV2(6) As Long
    Dim AV3(6) As Long
    Dim AV4(6) As Long
    Dim AV5(6) As Long
    Dim AV6(6) As Long
    Dim AV7(6) As Long
    Dim AV8(6) As Long
    Dim AV9(6) As Long
    ''' <summary>
    ''' Twelve-entry windows of five-reading averages, newest at index 0, shifted only every fifth
    ''' tick. Indices 0 to 11 are used and index 12 stays zero.
    ''' </summary>
    Dim AVG1(12) As Long
    Dim AVG2(12) As Long
    Dim AVG3(12) As Long
    Dim AVG4(12) As Long
    Dim AVG5(12) As Long
    Dim AVG6(12) As Long
    Dim AVG7(12) As Long
    Dim AVG8(12) As Long
    Dim AVG9(12) As Long
    Dim TotAvg1 As Long
    ''' <summary>
    ''' Mirrors the Y-axis maximum chosen with the range radio buttons; the Load handler starts it
    ''' at 100.
    ''' </summary>
    Dim MaxAxisY As Integer
    ''' <summary>
    ''' Scratch value reused by all nine blocks of the tick handler. Each block sets it before
    ''' reading it, so it carries nothing from one block or tick to the next.
    ''' </summary>
    Dim AvgValue As Long
    ''' <summary>
    ''' AvgValue1 to AvgValue9 hold the latest one-minute figures. They change only on ticks where
    ''' AvgCounter is 0 and keep their value in between.
    ''' </summary>
    Dim AvgValue1 As Long
    Dim AvgValue2 As Long
    Dim AvgValue3 As Long
    Dim AvgValue4 As Long
    Dim AvgValue5 As Long
    Dim AvgValue6 As Long
    Dim AvgValue7 As Long
    Dim AvgValue8 As Long
    Dim AvgValue9 As Long
    ''' <summary>
    ''' Cycles 1, 2, 3, 4, 0 across ticks. The twelve-entry windows advance only on the tick where
    ''' it reads 0.
    ''' </summary>
    Dim AvgCounter As Int16
    ''' <summary>
    ''' Chart slot that receives the newest averaged point. It runs from 0 to IntTime and wraps, so
    ''' the trace sweeps over a fixed set of slots instead of scrolling.
    ''' </summary>
    Dim Counter1 As Int16
    ''' <summary>
    ''' Kept one slot ahead of Counter1, modulo IntTime+1, because every reset sets the two counters
    ''' one apart and both wrap at IntTime. The tick handler writes -1000 at this slot.
    ''' </summary>
    Dim Counter2 As Int16
    ''' <summary>
    ''' Highest slot index before the counters wrap. 119 gives 120 slots for the two-minute view and
    ''' 299 gives 300 for the five-minute view, matching the PointData lengths set alongside it.
    ''' </summary>
    Dim IntTime As Int16
    Dim strDrives As String
    Dim StrPerfCounter As String
    ''' <summary>
    ''' Format mask for every text box: digits grouped in thousands with at least one digit, so
    ''' 1234567 shows as 1,234,567 and 0 shows as 0.
    ''' </summary>
    Dim StrNumFmt As String = "###,###,###,##0"
    ''' <summary>
    ''' Set at the end of LoadCounters once the counters are bound to a known server version.
    ''' </summary>
    Dim CountersLoaded As Boolean

    ''' <summary>
    ''' Binds the counters first and stops if LoadCounters could not recognise the server version,
    ''' so the timer never ticks against unbound counters. Otherwise it resets the sweep state to
    ''' the two-minute view, starts sampling once a second and, unless the skin is Default,
    ''' recolours the controls.
    ''' </summary>
    Private Sub frmCubeMonitor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LoadCounters()
        ' On an unknown version the form is already closing; returning here leaves Timer1 disabled
        ' and skips the skin pass.
        If Not CountersLoaded Then Exit Sub
        MaxAxisY = 100
        Counter1 = 0
        ' Counter2 starts one ahead of Counter1. The tick handler increments both before using
        ' them, so the first sample lands in slot 1 and slot 2 gets the -1000 marker.
        Counter2 = 1
        ' 119 matches the 120-point series length set by LoadCounters. IntTime and the series
        ' length have to change together, as they do in the Rdo2Min and Rdo5Min handlers.
        IntTime = 119
        AvgCounter = 0
        ' At 1000 ms per tick each slot is one second, so five readings span five seconds and 120
        ' slots span two minutes.
        Timer1.Interval = 1000
        Timer1.Enabled = True

        ' The Default skin keeps the designer colours. Any other value runs the recolouring walk
        ' below with the shared BGSkin, FGSkin and row colours.
        If strSkin = "Default" Then

        Else
            '============================================================= setforeach textbox on the form set the backcolor
            Dim PcolorScheme As C1.Win.C1Chart3D.ColorSetEnum
            PcolorScheme = CType(Pcolorset, C1.Win.C1Chart3D.ColorSetEnum)
            Dim PColorGen As C1.Win.C1Chart.ColorGeneration
            ' The stored colour-generation setting is cast to the chart's enum and applied to
            ' ChartCubeUse in the C1Chart branch further down.
            PColorGen = CType(PcolorGeneration, C1.Win.C1Chart.ColorGeneration)
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            Dim C As Control
            Dim T As TabControl
            Dim GC As Control
            Dim TC As Control
            Dim CPNL As Control
            ' Only the form's direct children are visited here. Deeper controls are reached only
            ' through the TabControl branch below, so children of a top-level GroupBox or Panel
            ' keep their colours.
            For Each C In Me.Controls
                Dim [CType] As Type = C.GetType
                ' Is GetType compares the exact runtime type, so a control derived from TextBox or
                ' any other listed type does not match and keeps its colours.
                If [CType] Is GetType(TextBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(Button) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(ListBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(ComboBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(RadioButton) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(GroupBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(CheckBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(Panel) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If

                If [CType] Is GetType(RichTextBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(MenuStrip) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(Label) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(ToolStrip) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If [CType] Is GetType(DateTimePicker) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If

                ' Tab controls are walked down to their pages. The controls on each TabPage get
                ' the base colours, a GroupBox on a page also has its own children recoloured, and
                ' the page and group box themselves end with the odd-row colours.
                If [CType] Is GetType(TabControl) Then
                    For Each GC In C.Controls
                        Dim CTPE As Type = GC.GetType
                        If CTPE Is GetType(TabPage) Then
                            For Each TC In GC.Controls
                                Dim USCT As Type = TC.GetType
                                If USCT Is GetType(TextBox) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If
                                If USCT Is GetType(Button) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If
                                If USCT Is GetType(ListBox) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If
                                If USCT Is GetType(ComboBox) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If
                                If USCT Is GetType(RadioButton) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If
                                If USCT Is GetType(CheckBox) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If
                                If USCT Is GetType(Label) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If
                                If USCT Is GetType(RichTextBox) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If

                                If USCT Is GetType(BindingNavigator) Then
                                    TC.BackColor = BGSkin
                                    TC.ForeColor = FGSkin
                                End If

                                ' Controls inside the group box are recoloured first, then the box
                                ' itself takes the odd-row colours after the inner loop.
                                ' GroupBoxes nested deeper than this are given the base colours
                                ' but are not entered.
                                If USCT Is GetType(GroupBox) Then
                                    For Each CPNL In TC.Controls
                                        Dim PTyp As Type = CPNL.GetType
                                        If PTyp Is GetType(TextBox) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(Button) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(ListBox) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(ComboBox) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(RadioButton) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(CheckBox) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(Label) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(DateTimePicker) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                        If PTyp Is GetType(GroupBox) Then
                                            CPNL.BackColor = BGSkin
                                            CPNL.ForeColor = FGSkin
                                        End If
                                    Next
                                    TC.BackColor = OddRowBGSkin
                                    TC.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' Tab pages take the odd-row colours rather than BGSkin, so a page's
                            ' background differs from that of the controls placed on it.
                            GC.BackColor = OddRowBGSkin
                            GC.ForeColor = OddRowFGSkin
                        End If
                    Next

                End If

                If [CType] Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If

                ' Whichever C1Chart control matches, the chart settings are applied to
                ' ChartCubeUse by name. Its plot area gets OddRowBGSkin and EvenRowBGSkin as its
                ' two back colours.
                If [CType] Is GetType(C1.Win.C1Chart.C1Chart) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                    ChartCubeUse.ColorGeneration = PColorGen
                    ChartCubeUse.ChartArea.PlotArea.BackColor = OddRowBGSkin
                    ChartCubeUse.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                    ChartCubeUse.ChartArea.PlotArea.ForeColor = EvenRowFGSkin
                End If

                ' The 3D chart control takes the odd-row colours instead of the base ones.
                If [CType] Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    C.BackColor = OddRowBGSkin
                    C.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Handles all nine counters with one pattern: shift the five-reading window, read the counter,
    ''' average and scale, show the value, then plot at Counter1 and mark Counter2. Every fifth tick
    ''' it also updates the twelve-entry window and its text box. An exception from any NextValue
    ''' leaves the later counters unread for that tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The three counters advance before any use, so the slot indices and the averaging phase
        ' used below already belong to this tick.
        Counter1 = Counter1 + 1
        Counter2 = Counter2 + 1
        AvgCounter = AvgCounter + 1

        ' Example with IntTime 119: Counter1 goes 118, 119, then 120, which resets to 0. Counter2
        ' hits 120 one tick earlier, so while Counter1 is 119 the marker goes to slot 0.
        If Counter1 > IntTime Then
            Counter1 = 0
        End If
        If Counter2 > IntTime Then
            Counter2 = 0
        End If
        ' Starting from 0 in Load, AvgCounter reads 1, 2, 3, 4 and then 5, which becomes 0, so
        ' ticks 5, 10, 15 and so on update the one-minute figures.
        If AvgCounter >= 5 Then
            AvgCounter = 0
        End If

        '% Processor Time
        AV1(4) = AV1(3)
        ' The shift runs oldest-first so each value moves up one place before index 0 is
        ' overwritten. Running it newest-first would copy the same value into every slot.
        AV1(3) = AV1(2)
        AV1(2) = AV1(1)
        AV1(1) = AV1(0)
        ' NextValue returns a Single, which is rounded into the Long slot. Rate and percentage
        ' counters need two samples, so their first read after binding is 0. A process's processor
        ' time can exceed 100 on a multi-processor host.
        AV1(0) = PerfCnt1.NextValue

        ' The Double quotient is rounded into the Long AvgValue with banker's rounding. During
        ' warm-up, readings 40, 0, 0, 0, 0 give 40/5 = 8. Steady readings 37, 38, 38, 39, 40 give
        ' 192/5 = 38.4, shown as 38.
        AvgValue = (AV1(4) + AV1(3) + AV1(2) + AV1(1) + AV1(0)) / 5
        ' The current five-reading average enters the twelve-entry window only on this phase. The
        ' window therefore holds one snapshot per five seconds and covers about a minute.
        If AvgCounter = 0 Then
            AVG1(11) = AVG1(10)
            AVG1(10) = AVG1(9)
            AVG1(9) = AVG1(8)
            AVG1(8) = AVG1(7)
            AVG1(7) = AVG1(6)
            AVG1(6) = AVG1(5)
            AVG1(5) = AVG1(4)
            AVG1(4) = AVG1(3)
            AVG1(3) = AVG1(2)
            AVG1(2) = AVG1(1)
            AVG1(1) = AVG1(0)
            AVG1(0) = AvgValue
            ' Divides by 12 even during warm-up, so empty slots pull the figure down. After a
            ' first snapshot of 50 it is 50/12 = 4.17, stored as 4. It reaches the true level only
            ' after twelve snapshots, about a minute.
            AvgValue1 = (AVG1(11) + AVG1(10) + AVG1(9) + AVG1(8) + AVG1(7) + AVG1(6) + AVG1(5) + AVG1(4) + AVG1(3) + AVG1(2) + AVG1(1) + AVG1(0)) / 12
            ' TxtAvg1 changes only here, so between snapshots it keeps showing the last one-minute
            ' figure.
            TxtAvg1.Text = Format(AvgValue1, StrNumFmt)
        End If

        ' TxtVal1 shows the five-reading average rather than the raw reading, refreshed every
        ' tick.
        TxtVal1.Text = Format(AvgValue, StrNumFmt)

        ' PointData is indexed by slot, and X is set to the same slot number, so a point's
        ' position on the axis matches its index.
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ' The next slot still holds the previous sweep's point. It is replaced with -1000, far
        ' below the other plotted values, just ahead of the write position.
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter2) = (New PointF(Counter2, -1000))

        'Memory Usage KB
        AV2(4) = AV2(3)
        AV2(3) = AV2(2)
        AV2(2) = AV2(1)
        AV2(1) = AV2(0)
        AV2(0) = PerfCnt2.NextValue
        ' The memory counter differs by version: on 2000 it is Process Private Bytes, and
        ' elsewhere it is Memory Usage KB. Both branches turn the five-reading sum into decimal
        ' megabytes.
        If CurrentSQLVer = "2000" Then
            ' Example: five readings of 200,000,000 bytes sum to 1,000,000,000, and dividing by
            ' 5,000,000 gives 200.
            AvgValue = (AV2(4) + AV2(3) + AV2(2) + AV2(1) + AV2(0)) / 5000000
        Else
            ' Example: five readings of 300,000 KB sum to 1,500,000, and dividing by 5000 gives
            ' 300.
            AvgValue = (AV2(4) + AV2(3) + AV2(2) + AV2(1) + AV2(0)) / 5000
        End If

        If AvgCounter = 0 Then
            AVG2(11) = AVG2(10)
            AVG2(10) = AVG2(9)
            AVG2(9) = AVG2(8)
            AVG2(8) = AVG2(7)
            AVG2(7) = AVG2(6)
            AVG2(6) = AVG2(5)
            AVG2(5) = AVG2(4)
            AVG2(4) = AVG2(3)
            AVG2(3) = AVG2(2)
            AVG2(2) = AVG2(1)
            AVG2(1) = AVG2(0)
            AVG2(0) = AvgValue
            AvgValue2 = (AVG2(11) + AVG2(10) + AVG2(9) + AVG2(8) + AVG2(7) + AVG2(6) + AVG2(5) + AVG2(4) + AVG2(3) + AVG2(2) + AVG2(1) + AVG2(0)) / 12
            TxtAvg2.Text = Format(AvgValue2, StrNumFmt)
        End If

        ' The scaling above applies to the current value, the one-minute value and the chart point
        ' alike, so all three show the same unit for this series.
        TxtVal2.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter2) = (New PointF(Counter2, -1000))

        'Current Process Thread Que Length
        AV3(4) = AV3(3)
        AV3(3) = AV3(2)
        AV3(2) = AV3(1)
        AV3(1) = AV3(0)
        AV3(0) = PerfCnt3.NextValue
        ' The counter behind this series differs by version: a process thread queue length on 2000
        ' and the query pool job queue length later. The averaging is the same unscaled divide by
        ' 5.
        AvgValue = (AV3(4) + AV3(3) + AV3(2) + AV3(1) + AV3(0)) / 5

        If AvgCounter = 0 Then
            AVG3(11) = AVG3(10)
            AVG3(10) = AVG3(9)
            AVG3(9) = AVG3(8)
            AVG3(8) = AVG3(7)
            AVG3(7) = AVG3(6)
            AVG3(6) = AVG3(5)
            AVG3(5) = AVG3(4)
            AVG3(5) = AVG3(4)
            AVG3(4) = AVG3(3)
            AVG3(3) = AVG3(2)
            AVG3(2) = AVG3(1)
            AVG3(1) = AVG3(0)
            AVG3(0) = AvgValue
            AvgValue3 = (AVG3(11) + AVG3(10) + AVG3(9) + AVG3(8) + AVG3(7) + AVG3(6) + AVG3(5) + AVG3(4) + AVG3(3) + AVG3(2) + AVG3(1) + AVG3(0)) / 12
            TxtAvg3.Text = Format(AvgValue3, StrNumFmt)
        End If

        TxtVal3.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter2) = (New PointF(Counter2, -1000))

        'Rows Read/sec
        AV4(4) = AV4(3)
        AV4(3) = AV4(2)
        AV4(2) = AV4(1)
        AV4(1) = AV4(0)
        AV4(0) = PerfCnt4.NextValue
        ' Divided by 5000 rather than 5, so the value is in thousands of rows per second. Readings
        ' of 2500 each sum to 12,500 and give 2.5, which banker's rounding stores as 2.
        AvgValue = (AV4(4) + AV4(3) + AV4(2) + AV4(1) + AV4(0)) / 5000
        If AvgCounter = 0 Then
            AVG4(11) = AVG4(10)
            AVG4(10) = AVG4(9)
            AVG4(9) = AVG4(8)
            AVG4(8) = AVG4(7)
            AVG4(7) = AVG4(6)
            AVG4(6) = AVG4(5)
            AVG4(5) = AVG4(4)
            AVG4(4) = AVG4(3)
            AVG4(3) = AVG4(2)
            AVG4(2) = AVG4(1)
            AVG4(1) = AVG4(0)
            AVG4(0) = AvgValue
            AvgValue4 = (AVG4(11) + AVG4(10) + AVG4(9) + AVG4(8) + AVG4(7) + AVG4(6) + AVG4(5) + AVG4(4) + AVG4(3) + AVG4(2) + AVG4(1) + AVG4(0)) / 12
            TxtAvg4.Text = Format(AvgValue4, StrNumFmt)
        End If

        TxtVal4.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter2) = (New PointF(Counter2, -1000))

        'File Rows Written/sec
        AV5(4) = AV5(3)
        AV5(3) = AV5(2)
        AV5(2) = AV5(1)
        AV5(1) = AV5(0)
        AV5(0) = PerfCnt5.NextValue
        ' Scaled like the previous series to thousands per second. A steady 800 rows per second
        ' sums to 4000, gives 0.8 and shows as 1.
        AvgValue = (AV5(4) + AV5(3) + AV5(2) + AV5(1) + AV5(0)) / 5000
        If AvgCounter = 0 Then
            AVG5(11) = AVG5(10)
            AVG5(10) = AVG5(9)
            AVG5(9) = AVG5(8)
            AVG5(8) = AVG5(7)
            AVG5(7) = AVG5(6)
            AVG5(6) = AVG5(5)
            AVG5(5) = AVG5(4)
            AVG5(4) = AVG5(3)
            AVG5(3) = AVG5(2)
            AVG5(2) = AVG5(1)
            AVG5(1) = AVG5(0)
            AVG5(0) = AvgValue
            AvgValue5 = (AVG5(11) + AVG5(10) + AVG5(9) + AVG5(8) + AVG5(7) + AVG5(6) + AVG5(5) + AVG5(4) + AVG5(3) + AVG5(2) + AVG5(1) + AVG5(0)) / 12
            TxtAvg5.Text = Format(AvgValue5, StrNumFmt)
        End If

        TxtVal5.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter2) = (New PointF(Counter2, -1000))

        'Current Process Thread Active
        AV6(4) = AV6(3)
        AV6(3) = AV6(2)
        AV6(2) = AV6(1)
        AV6(1) = AV6(0)
        AV6(0) = PerfCnt6.NextValue
        ' On 2000 this is the count of active query threads. The later versions read the Thread
        ' Count of the msmdsrv process instead, as the series label set in LoadCounters shows.
        AvgValue = (AV6(4) + AV6(3) + AV6(2) + AV6(1) + AV6(0)) / 5
        If AvgCounter = 0 Then
            AVG6(11) = AVG6(10)
            AVG6(10) = AVG6(9)
            AVG6(9) = AVG6(8)
            AVG6(8) = AVG6(7)
            AVG6(7) = AVG6(6)
            AVG6(6) = AVG6(5)
            AVG6(5) = AVG6(4)
            AVG6(4) = AVG6(3)
            AVG6(3) = AVG6(2)
            AVG6(2) = AVG6(1)
            AVG6(1) = AVG6(0)
            AVG6(0) = AvgValue
            AvgValue6 = (AVG6(11) + AVG6(10) + AVG6(9) + AVG6(8) + AVG6(7) + AVG6(6) + AVG6(5) + AVG6(4) + AVG6(3) + AVG6(2) + AVG6(1) + AVG6(0)) / 12
            TxtAvg6.Text = Format(AvgValue6, StrNumFmt)
        End If

        TxtVal6.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter2) = (New PointF(Counter2, -1000))

        'Latch waits/sec
        AV7(4) = AV7(3)
        AV7(3) = AV7(2)
        AV7(2) = AV7(1)
        AV7(1) = AV7(0)
        AV7(0) = PerfCnt7.NextValue
        ' Latch waits, page faults and lock requests are averaged without scaling, so their values
        ' can run far above the other series. The range buttons set one Y-axis maximum shared by
        ' all series.
        AvgValue = (AV7(4) + AV7(3) + AV7(2) + AV7(1) + AV7(0)) / 5
        If AvgCounter = 0 Then
            AVG7(11) = AVG7(10)
            AVG7(10) = AVG7(9)
            AVG7(9) = AVG7(8)
            AVG7(8) = AVG7(7)
            AVG7(7) = AVG7(6)
            AVG7(6) = AVG7(5)
            AVG7(5) = AVG7(4)
            AVG7(4) = AVG7(3)
            AVG7(3) = AVG7(2)
            AVG7(2) = AVG7(1)
            AVG7(1) = AVG7(0)
            AVG7(0) = AvgValue
            AvgValue7 = (AVG7(11) + AVG7(10) + AVG7(9) + AVG7(8) + AVG7(7) + AVG7(6) + AVG7(5) + AVG7(4) + AVG7(3) + AVG7(2) + AVG7(1) + AVG7(0)) / 12
            TxtAvg7.Text = Format(AvgValue7, StrNumFmt)
        End If

        TxtVal7.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter2) = (New PointF(Counter2, -1000))

        'Page Faults/sec
        AV8(4) = AV8(3)
        AV8(3) = AV8(2)
        AV8(2) = AV8(1)
        AV8(1) = AV8(0)
        AV8(0) = PerfCnt8.NextValue
        ' Read from the msmdsrv instance of the Process category in every version branch, so this
        ' series means the same whichever branch LoadCounters took.
        AvgValue = (AV8(4) + AV8(3) + AV8(2) + AV8(1) + AV8(0)) / 5
        If AvgCounter = 0 Then
            AVG8(11) = AVG8(10)
            AVG8(10) = AVG8(9)
            AVG8(9) = AVG8(8)
            AVG8(8) = AVG8(7)
            AVG8(7) = AVG8(6)
            AVG8(6) = AVG8(5)
            AVG8(5) = AVG8(4)
            AVG8(4) = AVG8(3)
            AVG8(3) = AVG8(2)
            AVG8(2) = AVG8(1)
            AVG8(1) = AVG8(0)
            AVG8(0) = AvgValue
            AvgValue8 = (AVG8(11) + AVG8(10) + AVG8(9) + AVG8(8) + AVG8(7) + AVG8(6) + AVG8(5) + AVG8(4) + AVG8(3) + AVG8(2) + AVG8(1) + AVG8(0)) / 12
            TxtAvg8.Text = Format(AvgValue8, StrNumFmt)
        End If

        TxtVal8.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter2) = (New PointF(Counter2, -1000))

        'Lock requests/sec
        AV9(4) = AV9(3)
        AV9(3) = AV9(2)
        AV9(2) = AV9(1)
        AV9(1) = AV9(0)
        AV9(0) = PerfCnt9.NextValue
        ' Lock requests come from the same Locks category as the latch-wait series in each version
        ' branch, averaged without scaling.
        AvgValue = (AV9(4) + AV9(3) + AV9(2) + AV9(1) + AV9(0)) / 5
        If AvgCounter = 0 Then
            AVG9(11) = AVG9(10)
            AVG9(10) = AVG9(9)
            AVG9(9) = AVG9(8)
            AVG9(8) = AVG9(7)
            AVG9(7) = AVG9(6)
            AVG9(6) = AVG9(5)
            AVG9(5) = AVG9(4)
            AVG9(4) = AVG9(3)
            AVG9(3) = AVG9(2)
            AVG9(2) = AVG9(1)
            AVG9(1) = AVG9(0)
            AVG9(0) = AvgValue
            AvgValue9 = (AVG9(11) + AVG9(10) + AVG9(9) + AVG9(8) + AVG9(7) + AVG9(6) + AVG9(5) + AVG9(4) + AVG9(3) + AVG9(2) + AVG9(1) + AVG9(0)) / 12
            TxtAvg9.Text = Format(AvgValue9, StrNumFmt)
        End If

        TxtVal9.Text = Format(AvgValue, StrNumFmt)

        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter1) = (New PointF(Counter1, AvgValue))
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter2) = (New PointF(Counter2, -1000))

    End Sub

    ''' <summary>
    ''' Resets the sample windows, then picks counter definitions for the CurrentSQLVer value,
    ''' points every counter at the machine named by CurrentDB and names the nine series. Only after
    ''' a recognised version does it clear and size the series, copy the names into the label
    ''' controls and set CountersLoaded. The Load handler relies on that flag, so the assignment has
    ''' to stay last.
    ''' </summary>
    Private Sub LoadCounters()
        ' Erase followed by ReDim gives each window a new seven-slot array of zeros, so averaging
        ' starts again from zero.
        Erase AV1
        Erase AV2
        Erase AV3
        Erase AV4
        Erase AV5
        Erase AV6
        Erase AV7
        Erase AV8

        ReDim AV1(6)
        ReDim AV2(6)
        ReDim AV3(6)
        ReDim AV4(6)
        ReDim AV5(6)
        ReDim AV6(6)
        ReDim AV7(6)
        ReDim AV8(6)
        ' The version is matched as an exact string. Version 2000 uses Analysis Server categories,
        ' while 2005 to 2014 share one layout and differ only in the MSAS prefix of their category
        ' names.
        If CurrentSQLVer = "2000" Then
            ' The counters are read from the machine named by CurrentDB. Setting these properties
            ' does not check them; a wrong machine, category or counter name only surfaces when
            ' NextValue is first called in the tick handler.
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "Process"
            PerfCnt1.CounterName = "% Processor Time"
            ' Process-category counters select the process by the instance name msmdsrv. If
            ' several processes share that name, Windows gives the others numbered instance names,
            ' and only the one with the plain name is read.
            PerfCnt1.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).Label = "%Processor Time"

            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "Process"
            ' Private Bytes is measured in bytes, which is why the tick handler divides this
            ' series by 5,000,000 on version 2000 only.
            PerfCnt2.CounterName = "Private Bytes"
            PerfCnt2.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).Label = "Memory Usage MB"

            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "Analysis Server:Query"
            PerfCnt3.CounterName = "Current process Thread queue Length"
            ' An empty instance name is used for categories that have a single instance.
            PerfCnt3.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).Label = "Cur Proc Thread Que Len"

            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "Analysis Server:Query"
            PerfCnt4.CounterName = "Rows Read/sec"
            PerfCnt4.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).Label = "Rows Read/sec"

            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "Analysis Server:Proc"
            PerfCnt5.CounterName = "File rows written/sec"
            PerfCnt5.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).Label = "Rows written"

            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "Analysis Server:Query"
            PerfCnt6.CounterName = "Current Process Threads active"
            PerfCnt6.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).Label = "Cur Proc Threads Active"

            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "Analysis Server:Locks"
            PerfCnt7.CounterName = "Latch waits/sec"
            PerfCnt7.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).Label = "Latch Locks waits/sec"

            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = "Process"
            PerfCnt8.CounterName = "Page Faults/sec"
            PerfCnt8.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).Label = "Page Faults/sec"

            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "Analysis Server:Locks"
            PerfCnt9.CounterName = "Lock requests/sec"
            PerfCnt9.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).Label = "Lock requests/sec"

        ElseIf CurrentSQLVer = "2005" Then
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "Process"
            PerfCnt1.CounterName = "% Processor Time"
            PerfCnt1.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).Label = "%Processor Time"

            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "MSAS 2005:Memory"
            PerfCnt2.CounterName = "Memory Usage KB"
            PerfCnt2.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).Label = "Memory Usage MB"

            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "MSAS 2005:Threads"
            PerfCnt3.CounterName = "Query pool job queue length"
            PerfCnt3.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).Label = "Query Queue length"

            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "MSAS 2005:Storage Engine Query"
            PerfCnt4.CounterName = "Rows sent/sec"
            PerfCnt4.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).Label = "Rows Sent/sec"

            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "MSAS 2005:Processing"
            PerfCnt5.CounterName = "Rows written/sec"
            PerfCnt5.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).Label = "Rows written/sec"

            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "Process"
            PerfCnt6.CounterName = "Thread Count"
            PerfCnt6.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).Label = "Thread Count"

            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "MSAS 2005:Locks"
            PerfCnt7.CounterName = "Latch waits/sec"
            PerfCnt7.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).Label = "Latch waits/sec"

            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = "Process"
            PerfCnt8.CounterName = "Page Faults/sec"
            PerfCnt8.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).Label = "Page Faults/sec"

            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "MSAS 2005:Locks"
            PerfCnt9.CounterName = "Lock requests/sec"
            PerfCnt9.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).Label = "Lock Requests/sec"

        ElseIf CurrentSQLVer = "2008" Then
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "Process"
            PerfCnt1.CounterName = "% Processor Time"
            PerfCnt1.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).Label = "%Processor Time"

            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "MSAS 2008:Memory"
            PerfCnt2.CounterName = "Memory Usage KB"
            PerfCnt2.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).Label = "Memory Usage MB"

            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "MSAS 2008:Threads"
            PerfCnt3.CounterName = "Query pool job queue length"
            PerfCnt3.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).Label = "Query Queue length"

            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "MSAS 2008:Storage Engine Query"
            PerfCnt4.CounterName = "Rows sent/sec"
            PerfCnt4.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).Label = "Rows Sent/sec"

            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "MSAS 2008:Processing"
            PerfCnt5.CounterName = "Rows written/sec"
            PerfCnt5.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).Label = "Rows written/sec"

            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "Process"
            PerfCnt6.CounterName = "Thread Count"
            PerfCnt6.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).Label = "Thread Count"

            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "MSAS 2008:Locks"
            PerfCnt7.CounterName = "Latch waits/sec"
            PerfCnt7.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).Label = "Latch waits/sec"

            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = "Process"
            PerfCnt8.CounterName = "Page Faults/sec"
            PerfCnt8.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).Label = "Page Faults/sec"

            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "MSAS 2008:Locks"
            PerfCnt9.CounterName = "Lock requests/sec"
            PerfCnt9.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).Label = "Lock Requests/sec"

        ElseIf CurrentSQLVer = "2012" Then
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "Process"
            PerfCnt1.CounterName = "% Processor Time"
            PerfCnt1.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).Label = "%Processor Time"

            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "MSAS 2012:Memory"
            PerfCnt2.CounterName = "Memory Usage KB"
            PerfCnt2.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).Label = "Memory Usage MB"

            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "MSAS 2012:Threads"
            PerfCnt3.CounterName = "Query pool job queue length"
            PerfCnt3.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).Label = "Query Queue length"

            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "MSAS 2012:Storage Engine Query"
            PerfCnt4.CounterName = "Rows sent/sec"
            PerfCnt4.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).Label = "Rows Sent/sec"

            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "MSAS 2012:Processing"
            PerfCnt5.CounterName = "Rows written/sec"
            PerfCnt5.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).Label = "Rows written/sec"

            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "Process"
            PerfCnt6.CounterName = "Thread Count"
            PerfCnt6.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).Label = "Thread Count"

            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "MSAS 2012:Locks"
            PerfCnt7.CounterName = "Latch waits/sec"
            PerfCnt7.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).Label = "Latch waits/sec"

            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = "Process"
            PerfCnt8.CounterName = "Page Faults/sec"
            PerfCnt8.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).Label = "Page Faults/sec"

            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "MSAS 2012:Locks"
            PerfCnt9.CounterName = "Lock requests/sec"
            PerfCnt9.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).Label = "Lock Requests/sec"

        ElseIf CurrentSQLVer = "2014" Then
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "Process"
            PerfCnt1.CounterName = "% Processor Time"
            PerfCnt1.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).Label = "%Processor Time"

            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "MSAS 2014:Memory"
            PerfCnt2.CounterName = "Memory Usage KB"
            PerfCnt2.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).Label = "Memory Usage MB"

            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "MSAS 2014:Threads"
            PerfCnt3.CounterName = "Query pool job queue length"
            PerfCnt3.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).Label = "Query Queue length"

            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "MSAS 2014:Storage Engine Query"
            PerfCnt4.CounterName = "Rows sent/sec"
            PerfCnt4.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).Label = "Rows Sent/sec"

            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "MSAS 2014:Processing"
            PerfCnt5.CounterName = "Rows written/sec"
            PerfCnt5.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).Label = "Rows written/sec"

            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "Process"
            PerfCnt6.CounterName = "Thread Count"
            PerfCnt6.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).Label = "Thread Count"

            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "MSAS 2014:Locks"
            PerfCnt7.CounterName = "Latch waits/sec"
            PerfCnt7.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).Label = "Latch waits/sec"

            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = "Process"
            PerfCnt8.CounterName = "Page Faults/sec"
            PerfCnt8.InstanceName = "msmdsrv"
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).Label = "Page Faults/sec"

            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "MSAS 2014:Locks"
            PerfCnt9.CounterName = "Lock requests/sec"
            PerfCnt9.InstanceName = ""
            ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).Label = "Lock Requests/sec"

        Else
            ' Close does not leave this method, so it is left here and the Load handler stops
            ' before starting the timer.
            MsgBox("Cannot determine version of SQL Please check INI File Settings", MsgBoxStyle.OkOnly, "Error")
            Close()
            Exit Sub
        End If

        ' Clearing and then setting Length gives each series exactly 120 slots, indices 0 to 119.
        ' The tick handler addresses these slots through Counter1 and Counter2 with IntTime 119.
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120

        ' Both the current-value and the one-minute label take the series name, so the labels
        ' follow whichever version branch ran.
        LblVal1.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).Label
        ' The text boxes show 0 until the first tick; the Integer 0 is converted to the string
        ' "0".
        TxtVal1.Text = 0
        LblAvg1.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).Label
        TxtAvg1.Text = 0
        ' LegendEntry puts each series in the chart legend under the label set above.
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = True

        LblVal2.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).Label
        TxtVal2.Text = 0
        LblAvg2.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).Label
        TxtAvg2.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = True

        LblVal3.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).Label
        TxtVal3.Text = 0
        LblAvg3.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).Label
        TxtAvg3.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = True

        LblVal4.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).Label
        TxtVal4.Text = 0
        LblAvg4.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).Label
        TxtAvg4.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = True

        LblVal5.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).Label
        TxtVal5.Text = 0
        LblAvg5.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).Label
        TxtAvg5.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = True

        LblVal6.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).Label
        TxtVal6.Text = 0
        LblAvg6.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).Label
        TxtAvg6.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = True

        LblVal7.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).Label
        TxtVal7.Text = 0
        LblAvg7.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).Label
        TxtAvg7.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = True

        LblVal8.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).Label
        TxtVal8.Text = 0
        LblAvg8.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).Label
        TxtAvg8.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = True

        LblVal9.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).Label
        TxtVal9.Text = 0
        LblAvg9.Text = ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).Label
        TxtAvg9.Text = 0
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = True
        CountersLoaded = True

    End Sub

    ''' <summary>
    ''' Each range button sets the Y-axis maximum and stores it in MaxAxisY. The plotted data is
    ''' left untouched, so points above the new maximum fall outside the axis range.
    ''' </summary>
    Private Sub Rdo100_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo100.CheckedChanged
        ChartCubeUse.ChartArea.AxisY.Max = 100
        MaxAxisY = 100
    End Sub

    Private Sub Rdo250_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo250.CheckedChanged
        ChartCubeUse.ChartArea.AxisY.Max = 250
        MaxAxisY = 250
    End Sub

    Private Sub Rdo500_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo500.CheckedChanged
        ChartCubeUse.ChartArea.AxisY.Max = 500
        MaxAxisY = 500
    End Sub

    Private Sub Rdo1000_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo1000.CheckedChanged
        ChartCubeUse.ChartArea.AxisY.Max = 1000
        MaxAxisY = 1000
    End Sub

    Private Sub Rdo10000_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo10000.CheckedChanged
        ChartCubeUse.ChartArea.AxisY.Max = 10000
        MaxAxisY = 10000
    End Sub

    Private Sub Rdo100000_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo100000.CheckedChanged
        ChartCubeUse.ChartArea.AxisY.Max = 100000
        MaxAxisY = 100000
    End Sub

    ''' <summary>
    ''' Switches to a 300-point, five-minute sweep. IntTime 299 and length 300 go together because
    ''' Counter1 and Counter2 index up to IntTime. The counters restart at 0 and 1 and every series
    ''' is emptied for a fresh sweep. The five- and twelve-entry windows are not touched, so the
    ''' text boxes carry on without a break.
    ''' </summary>
    Private Sub Rdo5Min_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo5Min.CheckedChanged
        IntTime = 299
        Counter1 = 0
        Counter2 = 1
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()
        ' AxisX.Max 300 covers slots 0 to 299, which are also the X values the tick handler
        ' writes.
        ChartCubeUse.ChartArea.AxisX.Max = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 300
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 300
    End Sub

    ''' <summary>
    ''' Mirror of the five-minute handler for 120 points. IntTime 119, AxisX.Max 120 and length 120
    ''' are also the values Load and LoadCounters use.
    ''' </summary>
    Private Sub Rdo2Min_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo2Min.CheckedChanged
        IntTime = 119
        Counter1 = 0
        Counter2 = 1
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()
        ChartCubeUse.ChartArea.AxisX.Max = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartCubeUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120
    End Sub

    ''' <summary>
    ''' The button caption serves as the running state, with Stop meaning sampling is on. Pausing
    ''' only stops the timer, so the windows, averages and chart keep their contents and sampling
    ''' resumes at the next slot.
    ''' </summary>
    Private Sub CmdStop_Click(sender As Object, e As EventArgs) Handles CmdStop.Click
        If CmdStop.Text = "Stop" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Stop"
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            ' The path is built from the process's current working directory, which need not be
            ' the program's folder. Any exception from Process.Start, such as a missing file, is
            ' shown in the message box.
            Process.Start(Environment.CurrentDirectory & "\WELVATOHelp.pdf")

        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Disables the timer first so that no later Tick reaches the counters or the chart, then
    ''' disposes the timer, the nine counters and the chart while the form closes.
    ''' </summary>
    Private Sub WelvatoCubeMonitor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False
        Timer1.Dispose()
        PerfCnt1.Dispose()
        PerfCnt2.Dispose()
        PerfCnt3.Dispose()
        PerfCnt4.Dispose()
        PerfCnt5.Dispose()
        PerfCnt6.Dispose()
        PerfCnt7.Dispose()
        PerfCnt8.Dispose()
        PerfCnt9.Dispose()
        ChartCubeUse.Dispose()
    End Sub

    Private Sub View3DToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles View3DToolStripMenuItem.Click
        Dim WelvatoCubeMonitor3d As New WELVATOCubeMonitore3D
        ' Sampling is paused while the modal 3D dialog is open and restored to its earlier state
        ' when it returns.
        Dim WasSampling As Boolean = Timer1.Enabled
        Timer1.Enabled = False
        WelvatoCubeMonitor3d.ShowDialog()
        ' A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
        ' closed and disposed explicitly once ShowDialog returns.
        WelvatoCubeMonitor3d.Close()
        WelvatoCubeMonitor3d.Dispose()
        Timer1.Enabled = WasSampling
    End Sub

End Class
