' Builds a live bar chart of Windows performance counters for processors, logical-disk queue
' lengths, memory, paging and one network interface, read from the machine named by CurrentDB. At
' load, the Add methods each append one chart point to both series, one axis label and one visible
' value label per item. The Load methods then create PerformanceCounter objects in the same item
' order, so slot n of PerfCnt, point n of both series, LabelQualifier(n) and the label named Lbl
' plus n all describe the same item. A 50 millisecond timer keeps a five-sample moving average per
' slot, turns memory and network readings into percentages and caps values at 100. It plots that
' average on series 0, and on series 1 and the label it plots a value that moves one unit per tick
' toward the average. When a skin other than Default is active, the load handler also recolors the
' form's controls, and the View menu pauses sampling while a modal 3D form is open.
Imports Microsoft.Win32
Imports System.Drawing
Imports System.ServiceProcess

Partial Public Class WELVATOQkDiagnostics2
    Private TestDB As String
    Private TestCPUcnt As Int16
    Private TestDriveList As String
    ''' <summary>
    ''' Running form size. Each item added grows the height by FrmHeight_Increment and reapplies the
    ''' size. For example, two CPUs, drives C and D, memory, paging and a NIC make seven items, so
    ''' the height goes from 150 to 150 + 7 × 25 = 325 while the width stays 700.
    ''' </summary>
    Private FrmHeight As Integer
    Private FrmWidth As Integer
    ''' <summary>
    ''' Chart control and plot-area sizes, grown in step with the form so each new bar row gets 25
    ''' more pixels. With the same seven items the chart height goes from 96 to 271 and the plot
    ''' area from 12 to 187, while the widths stay 600 and 580.
    ''' </summary>
    Private Chart1Height As Integer
    Private Chart1Width As Integer
    Private ChartAreaHeight As Integer
    Private ChartAreaWidth As Integer
    Private strNewLabelName As String
    Private LabelName As String
    Private strNewLabelText As String
    ''' <summary>
    ''' Y position for the next value label. SetTopLabelHeight seeds it, and each item after the
    ''' first CPU advances it by LblYSpacing, so the labels stack downward at x 620 beside the bars.
    ''' </summary>
    Private intNewLabelY As Int16
    Private intNewLabelX As Int16
    Private dblMaxChartAxesX As Double
    Private strLabelAllign As String
    ''' <summary>
    ''' Count of chart points and value labels created so far. It is the x value, the label index
    ''' and the LabelQualifier index of the next item, and the timer relies on it reaching the same
    ''' total as InstanceCount so counter n lands on point n.
    ''' </summary>
    Private intPointCnt As Int16
    ''' <summary>
    ''' Number of PerfCnt slots filled. Only LoadCPUCounters resets it to zero, and every Load
    ''' method increments it once per counter created. The timer processes slots 0 through
    ''' InstanceCount - 1, stopping at slot 29.
    ''' </summary>
    Private InstanceCount As Int16
    Private RealAvg As Long
    ''' <summary>
    ''' True until the first timer tick has checked the counter total, so the too-many-counters
    ''' warning appears at most once per opening of the form.
    ''' </summary>
    Private firstTime As Boolean
    Private DiskInstance As String
    Private Disk1Instance As String
    Private Disk2Instance As String
    Private Disk3Instance As String
    Private Disk4Instance As String
    Private Disk5Instance As String
    Private Disk6Instance As String
    ''' <summary>
    ''' Suffix appended to each value label, indexed like the chart points: a percent sign for CPU,
    ''' memory and network rows, and empty for disk queue length and pages per second. Its 33 slots
    ''' (0 to 32) limit how many items the Add methods can register before the index throws.
    ''' </summary>
    Private LabelQualifier(32) As String
    ''' <summary>
    ''' Set when CurrentCPUCnt was zero at load. One processor row is then shown, and its counter
    ''' reads the _Total instance instead of a numbered processor.
    ''' </summary>
    Private cputotalactive As Boolean
    Private Server As String
    ''' <summary>
    ''' Counters in load order: CPUs first, then one per drive letter, then memory, paging and, if a
    ''' name is set, the network interface. Slots 0 to 32 exist, but the timer reads only 0 to 29.
    ''' </summary>
    Private PerfCnt(32) As System.Diagnostics.PerformanceCounter 'Up to 32 counters
    Private PerfCnt0 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt1 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt2 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt3 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt4 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt5 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt6 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt7 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt8 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt9 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt10 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt11 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt12 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt13 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt14 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt15 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt16 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt17 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt18 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt19 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt20 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt21 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt22 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt23 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt24 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt25 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt26 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt27 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt28 As New System.Diagnostics.PerformanceCounter
    Private PerfCnt29 As New System.Diagnostics.PerformanceCounter
    Private Instance0 As String
    Private Instance1 As String
    Private Instance2 As String
    Private Instance3 As String
    Private Instance4 As String
    Private Instance5 As String
    Private Instance6 As String
    Private Instance7 As String
    Private Instance8 As String
    Private Instance9 As String
    Private Instance10 As String
    Private Instance11 As String
    Private Instance12 As String
    Private Instance13 As String
    Private Instance14 As String
    Private Instance15 As String
    Private Instance16 As String
    Private Instance17 As String
    Private Instance18 As String
    Private Instance19 As String
    Private Instance20 As String
    Private Instance21 As String
    Private Instance22 As String
    Private Instance23 As String
    Private Instance24 As String
    Private Instance25 As String
    Private Instance26 As String
    Private Instance27 As String
    Private Instance28 As String
    Private Instance29 As String
    ''' <summary>
    ''' Per-slot sample history for the moving average. Each tick moves elements 0 to 3 into 1 to 4
    ''' and writes the newest reading into element 0, so elements 5 and 6 are never written by the
    ''' timer and stay zero.
    ''' </summary>
    Private AV0(6) As Long
    Private AV1(6) As Long
    Private AV2(6) As Long
    Private AV3(6) As Long
    Private AV4(6) As Long
    Private AV5(6) As Long
    Private AV6(6) As Long
    Private AV7(6) As Long
    Private AV8(6) As Long
    Private AV9(6) As Long
    Private AV10(6) As Long
    Private AV11(6) As Long
    Private AV12(6) As Long
    Private AV13(6) As Long
    Private AV14(6) As Long
    Private AV15(6) As Long
    Private AV16(6) As Long
    Private AV17(6) As Long
    Private AV18(6) As Long
    Private AV19(6) As Long
    Private AV20(6) As Long
    Private AV21(6) As Long
    Private AV22(6) As Long
    Private AV23(6) As Long
    Private AV24(6) As Long
    Private AV25(6) As Long
    Private AV26(6) As Long
    Private AV27(6) As Long
    Private AV28(6) As Long
    Private AV29(6) As Long
    Private AVG0(12) As Long
    Private AVG1(12) As Long
    Private AVG2(12) As Long
    Private AVG3(12) As Long
    Private AVG4(12) As Long
    Private AVG5(12) As Long
    Private AVG6(12) As Long
    Private AVG7(12) As Long
    Private AVG8(12) As Long
    Private AVG9(12) As Long
    Private AVG10(12) As Long
    Private AVG11(12) As Long
    Private AVG12(12) As Long
    Private AVG13(12) As Long
    Private AVG14(12) As Long
    Private AVG15(12) As Long
    Private AVG16(12) As Long
    Private AVG17(12) As Long
    Private AVG18(12) As Long
    Private AVG19(12) As Long
    Private AVG20(12) As Long
    Private AVG21(12) As Long
    Private AVG22(12) As Long
    Private AVG23(12) As Long
    Private AVG25(12) As Long
    Private AVG26(12) As Long
    Private AVG27(12) As Long
    Private AVG28(12) As Long
    Private AVG29(12) As Long
    Private TotAvg1 As Long
    Private MaxAxisY As Integer
    ''' <summary>
    ''' Scratch value reused by every slot in the timer. It holds the five-sample average, which may
    ''' then be turned into a percentage and capped at 100. Because it is a Long, the Double result
    ''' is rounded to a whole number whenever it is assigned.
    ''' </summary>
    Private AvgValue As Long
    ''' <summary>
    ''' Displayed value per slot. Each tick moves it one unit toward that slot's AvgValue, which
    ''' gives the slower second series and the label text. Fields start at zero, so a new form ramps
    ''' up from 0.
    ''' </summary>
    Private AvgValue0 As Long
    Private AvgValue1 As Long
    Private AvgValue2 As Long
    Private AvgValue3 As Long
    Private AvgValue4 As Long
    Private AvgValue5 As Long
    Private AvgValue6 As Long
    Private AvgValue7 As Long
    Private AvgValue8 As Long
    Private AvgValue9 As Long
    Private AvgValue10 As Long
    Private AvgValue11 As Long
    Private AvgValue12 As Long
    Private AvgValue13 As Long
    Private AvgValue14 As Long
    Private AvgValue15 As Long
    Private AvgValue16 As Long
    Private AvgValue17 As Long
    Private AvgValue18 As Long
    Private AvgValue19 As Long
    Private AvgValue20 As Long
    Private AvgValue21 As Long
    Private AvgValue22 As Long
    Private AvgValue23 As Long
    Private AvgValue24 As Long
    Private AvgValue25 As Long
    Private AvgValue26 As Long
    Private AvgValue27 As Long
    Private AvgValue28 As Long
    Private AvgValue29 As Long
    Private AvgCounter As Long
    Private Counter1 As Int16
    Private Counter2 As Int16
    Private IntTime As Int16
    Private strDrives As String
    Private StrPerfCounter As String
    ''' <summary>
    ''' Vertical gap between value labels, chosen in SetTopLabelHeight as 19, 20, 21 or 22 pixels
    ''' depending on how many rows are expected.
    ''' </summary>
    Private LblYSpacing As Int16
    Private LblXSpacing As Int16
    ''' <summary>
    ''' Per-item growth for the chart, the form and the plot area. All three are set to 25 in the
    ''' load handler so the three sizes grow together.
    ''' </summary>
    Private Chart1Height_Increment As Int16
    Private FrmHeight_Increment As Int16
    Private ChartAreaHeight_Increment As Int16

    ''' <summary>
    ''' Sizes the form and chart for the configured items, creates their points, labels and
    ''' counters, starts the sampling timer, and applies skin colors. The Add calls must come before
    ''' the Load calls, and both groups must list items in the same order, because the timer writes
    ''' the reading of PerfCnt slot n to chart point n and label Lbl plus n.
    ''' </summary>
    Private Sub FrmGraphDiagnostics2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Reset before the Add methods, which use it as the x value and label index of each new
        ' item, so the first CPU row lands at x 0.
        intPointCnt = 0
        ' The wait cursor stays up while the chart rows and counter objects are built, and is
        ' restored before the timer starts.
        Cursor.Current = Cursors.WaitCursor
        firstTime = True
        ' Starting sizes for an empty chart. Each Add step then grows the three heights by 25 and
        ' reapplies them.
        FrmHeight = 150
        FrmWidth = 700
        Chart1Height = 96
        Chart1Width = 600
        ChartAreaHeight = 12
        ChartAreaWidth = 580

        LblXSpacing = 320
        ' Equal increments keep the chart, its plot area and the form in proportion as rows are
        ' added. Changing one without the others would clip the bars or leave empty space.
        Chart1Height_Increment = 25
        FrmHeight_Increment = 25
        ChartAreaHeight_Increment = 25

        ' A CPU count of zero means one combined processor row. The count is forced to 1 so
        ' AddCPUs and LoadCPUCounters each create exactly one item, and the flag makes that
        ' counter read _Total.
        If CurrentCPUCnt = 0 Then
            CurrentCPUCnt = 1
            cputotalactive = True
        End If

        dblMaxChartAxesX = 0

        ' Must run first: it seeds intNewLabelY and LblYSpacing, which every Add method uses to
        ' place its label.
        SetTopLabelHeight()
        ' Items are added in the order CPUs, disks, memory, paging, NIC. The Load calls below
        ' repeat that order so counter slots line up with chart points.
        AddCPUs()
        AddDisks()
        AddMemoryUsed()
        AddPagingUsed()
        AddNICUsed()

        ' LoadCPUCounters resets InstanceCount to zero, so it has to stay first among the Load
        ' calls or the earlier counters would be overwritten.
        LoadCPUCounters()
        LoadDiskCounters()
        LoadMemoryCounter()
        LoadPagingCounter()
        LoadNICCounter()

        Cursor.Current = Cursors.Default
        ' At 50 milliseconds per tick, the five-sample window spans about a quarter second.
        ' Because the displayed value moves at most one unit per tick, a jump from 0 to 100 takes
        ' 100 ticks, roughly five seconds.
        Timer1.Interval = 50
        Timer1.Enabled = True

        ' Colors change only when strSkin differs from Default; otherwise the designer colors stay
        ' as they are.
        If strSkin <> "Default" Then

            ' The stored palette setting is cast to the chart's ColorGeneration enumeration, then
            ' applied to Chart1 when the loop below reaches a C1Chart control.
            Dim pcolorgen As C1.Win.C1Chart.ColorGeneration
            ' Declared outside the loops so that, after a group box's children have been walked,
            ' it still refers to the last child visited.
            Dim ctl3 As Control = Nothing
            pcolorgen = CType(PcolorGeneration, C1.Win.C1Chart.ColorGeneration)


            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin


            ' Walks the form's direct children and descends further only into tab controls. The
            ' type tests compare exact types, so a control of a derived type matches no branch and
            ' keeps its colors.
            For Each ctl As Control In Me.Controls
                Dim ctlType As Type = ctl.[GetType]
                If ctlType Is GetType(TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(System.Windows.Forms.Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(DateTimePicker) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' Tab controls are searched two levels deep: into each TabPage, and from there
                ' into any GroupBox. The group box's own children are recolored, but their
                ' children are not searched.
                If ctlType Is GetType(TabControl) Then
                    For Each tabspage As Control In ctl.Controls

                        Dim tabcontlType As Type = tabspage.[GetType]
                        If tabcontlType Is GetType(TabPage) Then
                            For Each ctl2 As Control In tabspage.Controls
                                Dim tabctlType As Type = ctl2.[GetType]
                                If tabctlType Is GetType(TextBox) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(Button) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(ListBox) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(ComboBox) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(RadioButton) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(CheckBox) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(System.Windows.Forms.Label) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(RichTextBox) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(BindingNavigator) Then
                                    ctl2.BackColor = BGSkin
                                    ctl2.ForeColor = FGSkin
                                End If
                                If tabctlType Is GetType(GroupBox) Then
                                    ' This For Each reuses the outer ctl3 variable, so when the
                                    ' loop ends ctl3 is left pointing at the group box's last
                                    ' child.
                                    For Each ctl3 In ctl2.Controls
                                        Dim gbctlType As Type = ctl3.[GetType]
                                        If gbctlType Is GetType(TextBox) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(Button) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(ListBox) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(ComboBox) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(RadioButton) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(CheckBox) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(System.Windows.Forms.Label) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(DateTimePicker) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                        If gbctlType Is GetType(GroupBox) Then
                                            ctl3.BackColor = BGSkin
                                            ctl3.ForeColor = FGSkin
                                        End If
                                    Next
                                    'tabspage don't work? don't know why
                                    If ctl3 IsNot Nothing Then
                                        ' After the loop, ctl3 still holds the last child
                                        ' processed, so that one control ends up with the odd-row
                                        ' colors instead of the BGSkin colors just applied. If the
                                        ' group box has no children, ctl3 keeps whatever it held
                                        ' before.
                                        ctl3.BackColor = OddRowBGSkin
                                        ctl3.ForeColor = OddRowFGSkin
                                    End If
                                    ' The group box itself takes the odd-row color pair.
                                    ctl2.BackColor = OddRowBGSkin
                                    ctl2.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' Each tab page gets the odd-row colors after its children have been
                            ' processed.
                            tabspage.BackColor = OddRowBGSkin
                            tabspage.ForeColor = OddRowFGSkin
                        End If

                    Next
                End If
                ' The grid is colored like the ordinary input controls.
                If ctlType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' Finding any C1Chart styles Chart1 specifically: its palette comes from the skin
                ' setting, and its plot area is shaded from OddRowBGSkin to EvenRowBGSkin with the
                ' even-row text color.
                If ctlType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                    Chart1.ColorGeneration = pcolorgen
                    Chart1.ChartArea.PlotArea.BackColor = OddRowBGSkin
                    Chart1.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                    Chart1.ChartArea.PlotArea.ForeColor = EvenRowFGSkin
                End If
                ' 3D charts take the odd-row colors rather than the base skin colors.
                If ctlType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin

                End If
            Next
        End If

        ' Brings the form to the front once building and coloring are finished.
        Me.Activate()

    End Sub
    ''' <summary>
    ''' Chooses where the first value label goes and how far apart labels sit, based on how many CPU
    ''' and drive rows are expected. Larger counts push the start lower and widen the gap in steps.
    ''' </summary>
    Private Sub SetTopLabelHeight()
        ' CharX = 7.7 CharY = 13
        Dim intlblheight As Integer
        ' Two pixels per CPU row and per drive letter, plus four. For example, 4 CPUs and drives
        ' CDE give (4 + 3 + 2) × 2 = 18, so the first label sits at 56 with a spacing of 19.
        intlblheight = (CurrentCPUCnt + Len(currentDrives) + 2) * 2
        intNewLabelY = 38 + intlblheight
        LblYSpacing = 19
        ' The thresholds add to each other. With 8 CPUs and 4 drives, (8 + 4 + 2) × 2 = 28: the
        ' start is 38 + 28 = 66, then 70 after the first step, then 73 after the second, and the
        ' spacing ends at 21.
        If intlblheight > 20 Then
            LblYSpacing = 20
            intNewLabelY = intNewLabelY + 4
        End If

        If intlblheight > 25 Then
            LblYSpacing = 21
            intNewLabelY = intNewLabelY + 3

        End If

        ' Above 30 the spacing becomes 22 with no further offset, and the test above 35 keeps the
        ' same value. For example, 16 CPUs and 2 drives give 40, a start of 38 + 40 + 4 + 3 = 85,
        ' and a spacing of 22.
        If intlblheight > 30 Then
            LblYSpacing = 22
        End If
        If intlblheight > 35 Then
            LblYSpacing = 22
        End If

    End Sub
    ''' <summary>
    ''' Adds one chart row per processor. Each pass grows the form and chart, appends a point at x =
    ''' intPointCnt to both series, names the axis label CPU0, CPU1 and so on, and places label Lbl
    ''' plus the index at x 620. Any exception shows a message and ends the loop, so rows for the
    ''' remaining CPUs are not added.
    ''' </summary>
    Private Sub AddCPUs()
        Dim i As Int16
        Dim PointX1 As C1.Win.C1Chart.ValueLabel
        ' When the load handler forced the count from 0 to 1, this runs once and the single row is
        ' labelled CPU0, even though its counter reads _Total.
        For i = 0 To CurrentCPUCnt - 1

            Try
                PointX1 = Me.Chart1.ChartArea.AxisX.ValueLabels.AddNewLabel
                FrmHeight = FrmHeight + FrmHeight_Increment
                Chart1Height = Chart1Height + Chart1Height_Increment
                ChartAreaHeight = ChartAreaHeight + ChartAreaHeight_Increment
                dblMaxChartAxesX = dblMaxChartAxesX + 1
                ' The size is reapplied on every pass so the chart has room for the new row before
                ' its point is added.
                Chart1.Size = New Size(Chart1Width, Chart1Height)
                Chart1.ChartArea.Size = New Size(ChartAreaWidth, ChartAreaHeight)
                ' Both series get a point at the same x so the timer can later overwrite index n
                ' in each. The y value of 5 is what shows until the first tick replaces it.
                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
                ' The axis label uses the same numeric value as the points, which puts its text
                ' beside this row.
                PointX1.NumericValue = intPointCnt
                PointX1.Text = "CPU" & i.ToString
                Me.Size = New Size(FrmWidth, FrmHeight)
                ' Refers to a label that is expected to already exist on the form. ActivateLabel
                ' only shows and positions it and does not apply the text argument, so the timer
                ' supplies the first real text.
                LabelName = "Lbl" & CStr(intPointCnt)
                strNewLabelText = "0"
                ' The first CPU label sits at the seeded y. Each later CPU moves down by
                ' LblYSpacing, whereas the disk, memory, paging and NIC steps advance before
                ' placing their labels.
                If i > 0 Then
                    intNewLabelY = intNewLabelY + LblYSpacing
                End If
                intNewLabelX = 620
                strLabelAllign = "L"
                ActivateLabel(LabelName, strNewLabelText, intNewLabelY, intNewLabelX, strLabelAllign)
                ' CPU readings are already percentages, so the label shows a percent suffix.
                LabelQualifier(intPointCnt) = "%"
                intPointCnt = intPointCnt + 1

            Catch ex As Exception
                ' The message names the CPU step, and Exit For stops adding further processors
                ' after the first failure.
                MsgBox("Unable to add new chart items for CPU in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
                Exit For
            End Try

        Next i

    End Sub
    ''' <summary>
    ''' Adds one queue-length row per character of currentDrives, treating each character as a drive
    ''' letter. For currentDrives "CD", the axis shows C: Queue Length and D: Queue Length at the x
    ''' positions right after the CPU rows.
    ''' </summary>
    Private Sub AddDisks()
        Dim i As Int16
        Dim PointX1 As C1.Win.C1Chart.ValueLabel
        ' An empty currentDrives makes this loop run zero times, so no disk rows are added.
        For i = 0 To Len(currentDrives) - 1

            Try
                PointX1 = Me.Chart1.ChartArea.AxisX.ValueLabels.AddNewLabel
                FrmHeight = FrmHeight + FrmHeight_Increment
                Chart1Height = Chart1Height + Chart1Height_Increment
                ChartAreaHeight = ChartAreaHeight + ChartAreaHeight_Increment
                dblMaxChartAxesX = dblMaxChartAxesX + 1
                Me.Size = New Size(FrmWidth, FrmHeight)
                Chart1.Size = New Size(Chart1Width, Chart1Height)
                Chart1.ChartArea.Size = New Size(ChartAreaWidth, ChartAreaHeight)
                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
                PointX1.NumericValue = intPointCnt
                ' Mid counts from 1, hence i + 1 with this 0-based loop. For "CDE" and i = 2 it
                ' yields E.
                PointX1.Text = Mid(currentDrives, i + 1, 1) & ": Queue Length"
                LabelName = "Lbl" & CStr(intPointCnt)
                strNewLabelText = "0"
                ' Each disk row moves the label y down before placing its label, so the first disk
                ' label sits one spacing below the last CPU label.
                intNewLabelY = intNewLabelY + LblYSpacing
                intNewLabelX = 620
                strLabelAllign = "L"
                ActivateLabel(LabelName, strNewLabelText, intNewLabelY, intNewLabelX, strLabelAllign)
                ' Queue length is a count rather than a percentage, so no suffix is added.
                LabelQualifier(intPointCnt) = ""
                intPointCnt = intPointCnt + 1
            Catch ex As Exception
                ' A failure ends the disk loop, and later drive letters get no rows.
                MsgBox("Unable to add new chart items for Disk in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
                Exit For
            End Try

        Next i
    End Sub
    ''' <summary>
    ''' Adds the single memory row. The timer turns the Available Bytes reading into percent used,
    ''' so this row shows a percentage.
    ''' </summary>
    Private Sub AddMemoryUsed()
        Dim PointX1 As C1.Win.C1Chart.ValueLabel
        ' This call sits before the Try, so an exception from AddNewLabel is not caught here and
        ' travels up to the load handler.
        PointX1 = Me.Chart1.ChartArea.AxisX.ValueLabels.AddNewLabel
        Try

            FrmHeight = FrmHeight + FrmHeight_Increment
            Chart1Height = Chart1Height + Chart1Height_Increment
            ChartAreaHeight = ChartAreaHeight + ChartAreaHeight_Increment
            Me.Size = New Size(FrmWidth, FrmHeight)
            Chart1.Size = New Size(Chart1Width, Chart1Height)
            Chart1.ChartArea.Size = New Size(ChartAreaWidth, ChartAreaHeight)
            Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
            Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.

            PointX1.NumericValue = intPointCnt
            ' The percent sign here matches the conversion the timer applies: 100 minus available
            ' bytes as a share of CurrentTotMem.
            PointX1.Text = "Memory% Used"
            LabelName = "Lbl" & CStr(intPointCnt)
            strNewLabelText = "0"
            intNewLabelY = intNewLabelY + LblYSpacing
            intNewLabelX = 620
            strLabelAllign = "L"
            ActivateLabel(LabelName, strNewLabelText, intNewLabelY, intNewLabelX, strLabelAllign)
            ' The percent suffix goes with the converted memory value shown on the label.
            LabelQualifier(intPointCnt) = "%"
            intPointCnt = intPointCnt + 1
        Catch ex As Exception
            MsgBox("Unable to add new chart items for Memory in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Adds the paging row, which displays the Memory Pages/sec counter as a plain number. The
    ''' timer still caps it at 100.
    ''' </summary>
    Private Sub AddPagingUsed()
        ' This is the graph for Disk Pages Input Per Second
        Dim PointX1 As C1.Win.C1Chart.ValueLabel
        ' As in AddMemoryUsed, this label is created before the Try, so its failure is not handled
        ' here.
        PointX1 = Me.Chart1.ChartArea.AxisX.ValueLabels.AddNewLabel
        Try
            FrmHeight = FrmHeight + FrmHeight_Increment
            Chart1Height = Chart1Height + Chart1Height_Increment
            ChartAreaHeight = ChartAreaHeight + ChartAreaHeight_Increment
            dblMaxChartAxesX = dblMaxChartAxesX + 1
            Me.Size = New Size(FrmWidth, FrmHeight)
            Chart1.Size = New Size(Chart1Width, Chart1Height)
            Chart1.ChartArea.Size = New Size(ChartAreaWidth, ChartAreaHeight)
            Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
            Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
            PointX1.NumericValue = intPointCnt
            ' The axis text matches the counter name that LoadPagingCounter uses for this slot.
            PointX1.Text = "Pages/sec"
            LabelName = "Lbl" & CStr(intPointCnt)
            strNewLabelText = "0"
            intNewLabelY = intNewLabelY + LblYSpacing
            intNewLabelX = 620
            strLabelAllign = "L"
            ActivateLabel(LabelName, strNewLabelText, intNewLabelY, intNewLabelX, strLabelAllign)
            LabelQualifier(intPointCnt) = ""
            intPointCnt = intPointCnt + 1
        Catch ex As Exception
            MsgBox("Unable to add new chart items for Paging in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Adds a network row only when CurrentNICName is set. LoadNICCounter applies the same test,
    ''' which keeps rows and counters paired.
    ''' </summary>
    Private Sub AddNICUsed()
        ' An empty name adds no row and leaves the form and chart sizes unchanged.
        If CurrentNICName = "" Then
            Exit Sub
        End If
        Dim PointX1 As C1.Win.C1Chart.ValueLabel
        Try
            ' Unlike the memory and paging steps, the label is created inside the Try, so a
            ' failure here is reported with the network-card message.
            PointX1 = Me.Chart1.ChartArea.AxisX.ValueLabels.AddNewLabel
            FrmHeight = FrmHeight + FrmHeight_Increment
            Chart1Height = Chart1Height + Chart1Height_Increment
            ChartAreaHeight = ChartAreaHeight + ChartAreaHeight_Increment
            dblMaxChartAxesX = dblMaxChartAxesX + 1
            Me.Size = New Size(FrmWidth, FrmHeight)
            Chart1.Size = New Size(Chart1Width, Chart1Height)
            Chart1.ChartArea.Size = New Size(ChartAreaWidth, ChartAreaHeight)
            Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
            Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Add(New PointF(intPointCnt, 5)) 'Make an empty point and the value for x will be incremented so that the next time this sub is run there will be a place available to put a value.
            PointX1.NumericValue = intPointCnt
            ' Shown as a percentage because the timer divides the bytes-per-second average by
            ' CurrentNICBandwidth and multiplies by 100.
            PointX1.Text = "% Bandwidth"
            LabelName = "Lbl" & CStr(intPointCnt)
            strNewLabelText = "0"
            intNewLabelY = intNewLabelY + LblYSpacing
            intNewLabelX = 620
            strLabelAllign = "L"
            ActivateLabel(LabelName, strNewLabelText, intNewLabelY, intNewLabelX, strLabelAllign)
            LabelQualifier(intPointCnt) = "%"
            intPointCnt = intPointCnt + 1
        Catch ex As Exception
            MsgBox("Unable to add new chart items for Network Card in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new label of fixed size 120 by 15 with the given name, text and location, and adds
    ''' it to the form. Any alignment value other than L aligns the text to the right.
    ''' </summary>
    Private Sub AddNewLabel(ByVal strLabel As String, ByVal strText As String, ByVal intY As Int16, ByVal intX As Int16, ByVal strAllign As String)
        Dim newLabel As New System.Windows.Forms.Label

        Try
            newLabel.AutoSize = False
            ' Eight-point Microsoft Sans Serif, the same font ActivateLabel applies, so created
            ' labels and activated labels look alike.
            newLabel.Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            newLabel.Size = New Size(120, 15)
            ' Compares exactly against L, so an empty or lowercase value falls through to right
            ' alignment.
            If strAllign = "L" Then
                newLabel.TextAlign = ContentAlignment.MiddleLeft
            Else
                newLabel.TextAlign = ContentAlignment.MiddleRight
            End If
            newLabel.Name = strLabel
            newLabel.Text = strText
            newLabel.Location = New Point(intX, intY)
            Me.Controls.Add(newLabel)
        Catch ex As Exception
            MsgBox("Unable to add new Label Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Searches the form's direct children for labels whose Name equals strControlName, then makes
    ''' each match visible and auto-sized in the standard font at (intX, intY). The text and
    ''' alignment arguments are not applied. If no label has that name, nothing changes and no error
    ''' is raised.
    ''' </summary>
    Private Sub ActivateLabel(ByVal strControlName As String, ByVal strText As String, ByVal intY As Int16, ByVal intX As Int16, ByVal strAllign As String)
        Try
            For Each ctl As Control In Me.Controls
                If ctl.GetType() Is GetType(System.Windows.Forms.Label) Then
                    If ctl.Name = strControlName Then
                        ctl.Visible = True
                        ' Auto-size lets the label widen as the timer writes longer values, such
                        ' as 100%.
                        ctl.AutoSize = True
                        ctl.Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        ctl.Location = New Point(intX, intY)
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Unable to Activate Label in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Starts the counter list. It replaces histories AV1 to AV29 with zeroed arrays, resets
    ''' InstanceCount, and creates one % Processor Time counter per CPU row on the machine named by
    ''' CurrentDB.
    ''' </summary>
    Private Sub LoadCPUCounters()
        Dim i As Int16

        'Reload arrays so values drop to 0
        Try
            ' Setting each array to Nothing and then allocating a new seven-element one gives
            ' every slot a zeroed history.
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
            AV13 = Nothing
            AV14 = Nothing
            AV15 = Nothing
            AV16 = Nothing
            AV17 = Nothing
            AV18 = Nothing
            AV19 = Nothing
            AV20 = Nothing
            AV21 = Nothing
            AV22 = Nothing
            AV23 = Nothing
            AV24 = Nothing
            AV25 = Nothing
            AV26 = Nothing
            AV27 = Nothing
            AV28 = Nothing
            AV28 = Nothing
            AV29 = Nothing

            ' Because each average divides by 5 from the first tick, a fresh history under-reads
            ' at first: a steady 50 shows 10, 20, 30, 40 and then 50 over the first five ticks.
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
            AV13 = New Long(6) {}
            AV14 = New Long(6) {}
            AV15 = New Long(6) {}
            AV16 = New Long(6) {}
            AV17 = New Long(6) {}
            AV18 = New Long(6) {}
            AV19 = New Long(6) {}
            AV20 = New Long(6) {}
            AV21 = New Long(6) {}
            AV22 = New Long(6) {}
            AV23 = New Long(6) {}
            AV24 = New Long(6) {}
            AV25 = New Long(6) {}
            AV26 = New Long(6) {}
            AV27 = New Long(6) {}
            AV28 = New Long(6) {}
            AV29 = New Long(6) {}

            ' This is the only place the count is reset, which is why this method must be the
            ' first Load call.
            InstanceCount = 0
            For i = 0 To CurrentCPUCnt - 1
                ' Counters are only created and configured here. The first NextValue happens on
                ' the first timer tick.
                PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter
                PerfCnt(InstanceCount).MachineName = CurrentDB
                PerfCnt(InstanceCount).CategoryName = "Processor"
                PerfCnt(InstanceCount).CounterName = "% Processor Time"
                ' The final instance name is _Total when cputotalactive is set; otherwise it is
                ' the processor number as text, 0 for CPU0, 1 for CPU1 and so on.
                PerfCnt(InstanceCount).InstanceName = CStr(i) 'fair amount of hard coding.
                If cputotalactive = True Then
                    PerfCnt(InstanceCount).InstanceName = "_Total"
                Else
                    PerfCnt(InstanceCount).InstanceName = CStr(i)  'I have to get the CPU count from the api call (CurrentDB).
                End If
                InstanceCount = InstanceCount + 1
            Next i
        Catch ex As Exception
            MsgBox("Unable to Load CPU Counters in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Appends one LogicalDisk Current Disk Queue Length counter per drive letter, in the same
    ''' order AddDisks used, with instance names such as C: and D:.
    ''' </summary>
    Private Sub LoadDiskCounters()
        Dim i As Int16
        Try
            ' A 1-based loop over the same characters AddDisks reads with its 0-based i + 1, so
            ' both give the same letter for the same row.
            For i = 1 To Len(currentDrives)
                DiskInstance = Mid(currentDrives, i, 1) & ":" 'This is ok but it has to be set from the api call.
                PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter
                PerfCnt(InstanceCount).MachineName = CurrentDB
                PerfCnt(InstanceCount).CategoryName = "LogicalDisk"
                PerfCnt(InstanceCount).CounterName = "Current Disk Queue Length"
                ' Each instance name is a single letter followed by a colon, matching what the
                ' axis label shows before Queue Length.
                PerfCnt(InstanceCount).InstanceName = DiskInstance
                InstanceCount = InstanceCount + 1
            Next i
        Catch ex As Exception
            MsgBox("Unable to Load Disk counters in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Adds the network counter last, and only when CurrentNICName is set, matching AddNICUsed. It
    ''' reads Bytes Total/sec for that interface, which the timer turns into a share of
    ''' CurrentNICBandwidth.
    ''' </summary>
    Private Sub LoadNICCounter()

        Try
            ' When the name is empty, InstanceCount is left unchanged, so the total still equals
            ' the number of chart rows.
            If CurrentNICName <> "" Then
                PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter
                PerfCnt(InstanceCount).MachineName = CurrentDB
                PerfCnt(InstanceCount).CategoryName = "Network Interface"
                PerfCnt(InstanceCount).CounterName = "Bytes Total/sec"
                PerfCnt(InstanceCount).InstanceName = CurrentNICName
                InstanceCount = InstanceCount + 1
            End If
        Catch ex As Exception
            MsgBox("Unable to Load NIC Counter in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Adds the Memory Available Bytes counter. No instance name is set because the Memory category
    ''' has a single instance. The timer turns this reading into percent used with CurrentTotMem.
    ''' </summary>
    Private Sub LoadMemoryCounter()
        Try
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Memory"
            ' The timer matches on this exact counter name to decide whether to apply the
            ' percent-used conversion, so renaming it here would change the display.
            PerfCnt(InstanceCount).CounterName = "Available Bytes"
            InstanceCount = InstanceCount + 1

        Catch ex As Exception
            MsgBox("Unable to Load memory counter in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Adds the Memory Pages/sec counter, plotted as a raw number capped at 100 by the timer.
    ''' </summary>
    Private Sub LoadPagingCounter()
        Try
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Memory"
            ' No conversion in the timer matches this name, so the value passes through apart from
            ' averaging, rounding and the cap.
            PerfCnt(InstanceCount).CounterName = "Pages/sec"
            InstanceCount = InstanceCount + 1
        Catch ex As Exception
            MsgBox("Unable to Load Paging Counter in Hardware Diagnostics ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Runs every 50 milliseconds and samples every loaded slot up to 29. The thirty blocks differ
    ''' only in the slot number n, and each runs when InstanceCount exceeds n. In each block, the
    ''' history is shifted, a new reading is added and averaged over five, and memory and network
    ''' readings are converted to percentages. The value is then capped at 100, the displayed value
    ''' is moved one unit toward it, and point n of both series and label n are updated. Any
    ''' exception stops the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Slot 0 runs whenever at least one counter exists. It is the _Total CPU counter when
            ' cputotalactive is set, otherwise CPU0.
            If InstanceCount > 0 Then
                If firstTime Then
                    ' More than 30 counters means slots 30 and up are created but never drawn. The
                    ' check happens on the first tick only.
                    If InstanceCount > 30 Then
                        MsgBox("You have to many counters, 30 is the maximum number that can be displayed," & vbCrLf & "some may be omitted. Try using 0 for the number of CPU's this will" & vbCrLf & "get you a total of all CPU counter.", MsgBoxStyle.OkOnly, "Caution")
                    End If
                    firstTime = False
                End If
                ' Shifts the history one place. The reading from five ticks ago, held in element
                ' 4, is dropped.
                AV0(4) = AV0(3)
                AV0(3) = AV0(2)
                AV0(2) = AV0(1)
                AV0(1) = AV0(0)
                ' NextValue returns a Single, which is rounded to a whole number when stored in
                ' the Long array. For example, a CPU reading of 37.6 is stored as 38.
                AV0(0) = PerfCnt(0).NextValue
                ' A plain mean of the last five stored readings. For example, 10, 20, 30, 40 and
                ' 50 give 30, and a following reading of 0 gives (20 + 30 + 40 + 50 + 0) / 5 = 28.
                AvgValue = (AV0(4) + AV0(3) + AV0(2) + AV0(1) + AV0(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(0).CounterName = "Available Bytes" Then
                    ' Converts available bytes to percent used. With CurrentTotMem = 8,000,000,000
                    ' and an average of 2,000,000,000 available, the result is 100 − 25 = 75.
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                ' The division runs only for a positive average, so an idle link stays 0. For
                ' example, an average of 1,250,000 with CurrentNICBandwidth of 12,500,000 gives
                ' 10.
                If PerfCnt(0).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                ' The cap also applies to disk queue and paging values, so a queue averaging 140
                ' displays as 100.
                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                ' Moves the displayed value one unit per tick toward the target. For example, with
                ' a target of 40 and a displayed 37, it shows 38, 39 and then 40 over three ticks.
                If AvgValue > AvgValue0 Then
                    AvgValue0 = AvgValue0 + 1
                ElseIf AvgValue < AvgValue0 Then
                    AvgValue0 = AvgValue0 - 1
                Else
                    AvgValue0 = AvgValue
                End If
                ' Series 0 gets the capped average as it is; series 1 gets the slower stepping
                ' value. Both use x equal to the slot index.
                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData(0) = New PointF(0, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData(0) = New PointF(0, AvgValue0)

                ' The label text joins the stepping value and its suffix, for example 38%.
                Lbl0.Text = AvgValue0 & LabelQualifier(0)
            End If

            ' Slot 1 is CPU1 when two or more numbered CPUs are shown, or the first drive's queue
            ' when a single or _Total CPU row is shown. It reads PerfCnt(1) and writes point 1 of
            ' both series.
            If InstanceCount > 1 Then
                AV1(4) = AV1(3)
                AV1(3) = AV1(2)
                AV1(2) = AV1(1)
                AV1(1) = AV1(0)
                AV1(0) = PerfCnt(1).NextValue ' instancerowsback The instance also goes back in time and giveds a return value.
                AvgValue = (AV1(4) + AV1(3) + AV1(2) + AV1(1) + AV1(0)) / 5  'Alway divide by the number of variables to get the average.

                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(1).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(1).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                ' The equality branch assigns a value that is already equal, so the displayed
                ' value changes only in the two stepping branches.
                If AvgValue > AvgValue1 Then
                    AvgValue1 = AvgValue1 + 1
                ElseIf AvgValue < AvgValue1 Then
                    AvgValue1 = AvgValue1 - 1
                Else
                    AvgValue1 = AvgValue
                End If
                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(1) = New PointF(1, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(1) = New PointF(1, AvgValue1)
                Lbl1.Text = AvgValue1 & LabelQualifier(1)
            End If

            ' Slot 2. For example, with one CPU row and drives C and D, this is the D: queue. A
            ' steady queue of 3 stores averages of 1, 1, 2, 2 and 3 over the first five ticks,
            ' since 3/5 = 0.6 rounds to 1 and 6/5 = 1.2 rounds to 1.
            If InstanceCount > 2 Then
                AV2(4) = AV2(3)
                AV2(3) = AV2(2)
                AV2(2) = AV2(1)
                AV2(1) = AV2(0)
                AV2(0) = PerfCnt(2).NextValue
                AvgValue = (AV2(4) + AV2(3) + AV2(2) + AV2(1) + AV2(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(2).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(2).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                ' Following the same example, the displayed D: value goes 1, 1, 2, 2, 3, trailing
                ' the average by at most one unit.
                If AvgValue > AvgValue2 Then
                    AvgValue2 = AvgValue2 + 1
                ElseIf AvgValue < AvgValue2 Then
                    AvgValue2 = AvgValue2 - 1
                Else
                    AvgValue2 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(2) = New PointF(2, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(2) = New PointF(2, AvgValue2)
                Lbl2.Text = AvgValue2 & LabelQualifier(2)

            End If

            ' Slot 3. In the layout of one CPU row with drives C and D, this slot is memory, so
            ' the Available Bytes branch below converts its average to percent used.
            If InstanceCount > 3 Then
                AV3(4) = AV3(3)
                AV3(3) = AV3(2)
                AV3(2) = AV3(1)
                AV3(1) = AV3(0)
                AV3(0) = PerfCnt(3).NextValue
                AvgValue = (AV3(4) + AV3(3) + AV3(2) + AV3(1) + AV3(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(3).CounterName = "Available Bytes" Then
                    ' Math.Round to one decimal happens before the result is stored in the Long.
                    ' For example, 72.46 becomes 72.5 and is then stored as 72, because the
                    ' conversion rounds halves to the even number.
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(3).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue3 Then
                    AvgValue3 = AvgValue3 + 1
                ElseIf AvgValue < AvgValue3 Then
                    AvgValue3 = AvgValue3 - 1
                Else
                    AvgValue3 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(3) = New PointF(3, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(3) = New PointF(3, AvgValue3)
                Lbl3.Text = AvgValue3 & LabelQualifier(3)
            End If

            ' Slot 4. In the same layout this is Pages/sec, which gets no conversion. A burst
            ' averaging 250 shows as 100 on both the bar and the label.
            If InstanceCount > 4 Then
                AV4(4) = AV4(3)
                AV4(3) = AV4(2)
                AV4(2) = AV4(1)
                AV4(1) = AV4(0)
                AV4(0) = PerfCnt(4).NextValue
                AvgValue = (AV4(4) + AV4(3) + AV4(2) + AV4(1) + AV4(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(4).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(4).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue4 Then
                    AvgValue4 = AvgValue4 + 1
                ElseIf AvgValue < AvgValue4 Then
                    AvgValue4 = AvgValue4 - 1
                Else
                    AvgValue4 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(4) = New PointF(4, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(4) = New PointF(4, AvgValue4)
                Lbl4.Text = AvgValue4 & LabelQualifier(4)

            End If

            ' Slot 5. In that layout this is the network interface. With no traffic the average
            ' stays 0, the division is skipped, and the row reads 0%.
            If InstanceCount > 5 Then
                AV5(4) = AV5(3)
                AV5(3) = AV5(2)
                AV5(2) = AV5(1)
                AV5(1) = AV5(0)
                AV5(0) = PerfCnt(5).NextValue
                AvgValue = (AV5(4) + AV5(3) + AV5(2) + AV5(1) + AV5(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(5).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(5).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue5 Then
                    AvgValue5 = AvgValue5 + 1
                ElseIf AvgValue < AvgValue5 Then
                    AvgValue5 = AvgValue5 - 1
                Else
                    AvgValue5 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(5) = New PointF(5, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(5) = New PointF(5, AvgValue5)
                Lbl5.Text = AvgValue5 & LabelQualifier(5)

            End If
            ' Slot 6. With four numbered CPUs and drives C and D, slots 0 to 3 are CPUs, 4 and 5
            ' are drives, and slot 6 is memory.
            If InstanceCount > 6 Then
                AV6(4) = AV6(3)
                AV6(3) = AV6(2)
                AV6(2) = AV6(1)
                AV6(1) = AV6(0)
                AV6(0) = PerfCnt(6).NextValue
                AvgValue = (AV6(4) + AV6(3) + AV6(2) + AV6(1) + AV6(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(6).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(6).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue6 Then
                    AvgValue6 = AvgValue6 + 1
                ElseIf AvgValue < AvgValue6 Then
                    AvgValue6 = AvgValue6 - 1
                Else
                    AvgValue6 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(6) = New PointF(6, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(6) = New PointF(6, AvgValue6)
                Lbl6.Text = AvgValue6 & LabelQualifier(6)

            End If

            ' Slot 7. In the four-CPU layout above this is Pages/sec, and slot 8 then holds the
            ' network counter when a name is set.
            If InstanceCount > 7 Then
                AV7(4) = AV7(3)
                AV7(3) = AV7(2)
                AV7(2) = AV7(1)
                AV7(1) = AV7(0)
                AV7(0) = PerfCnt(7).NextValue
                AvgValue = (AV7(4) + AV7(3) + AV7(2) + AV7(1) + AV7(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(7).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(7).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue7 Then
                    AvgValue7 = AvgValue7 + 1
                ElseIf AvgValue < AvgValue7 Then
                    AvgValue7 = AvgValue7 - 1
                Else
                    AvgValue7 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(7) = New PointF(7, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(7) = New PointF(7, AvgValue7)
                Lbl7.Text = AvgValue7 & LabelQualifier(7)

            End If

            ' Slot 8. Falling values step down by one per tick as well. With a target of 20 and a
            ' displayed 25, the label reads 24, 23, 22, 21 and then 20.
            If InstanceCount > 8 Then
                AV8(4) = AV8(3)
                AV8(3) = AV8(2)
                AV8(2) = AV8(1)
                AV8(1) = AV8(0)
                AV8(0) = PerfCnt(8).NextValue
                AvgValue = (AV8(4) + AV8(3) + AV8(2) + AV8(1) + AV8(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(8).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(8).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue8 Then
                    AvgValue8 = AvgValue8 + 1
                ElseIf AvgValue < AvgValue8 Then
                    AvgValue8 = AvgValue8 - 1
                Else
                    AvgValue8 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(8) = New PointF(8, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(8) = New PointF(8, AvgValue8)
                Lbl8.Text = AvgValue8 & LabelQualifier(8)

            End If

            ' Slot 9. A target of 100 reached from 0 takes 100 ticks of one unit each, about five
            ' seconds at the 50 millisecond interval, even though the series 0 bar jumps at once.
            If InstanceCount > 9 Then
                AV9(4) = AV9(3)
                AV9(3) = AV9(2)
                AV9(2) = AV9(1)
                AV9(1) = AV9(0)
                AV9(0) = PerfCnt(9).NextValue
                AvgValue = (AV9(4) + AV9(3) + AV9(2) + AV9(1) + AV9(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(9).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(9).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue9 Then
                    AvgValue9 = AvgValue9 + 1
                ElseIf AvgValue < AvgValue9 Then
                    AvgValue9 = AvgValue9 - 1
                Else
                    AvgValue9 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(9) = New PointF(9, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(9) = New PointF(9, AvgValue9)
                Lbl9.Text = AvgValue9 & LabelQualifier(9)

            End If

            ' Slot 10. If this slot's counter names a category or instance that does not exist,
            ' NextValue throws. The catch then stops Timer1, and no slot is updated again until
            ' the timer is re-enabled.
            If InstanceCount > 10 Then
                AV10(4) = AV10(3)
                AV10(3) = AV10(2)
                AV10(2) = AV10(1)
                AV10(1) = AV10(0)
                AV10(0) = PerfCnt(10).NextValue
                AvgValue = (AV10(4) + AV10(3) + AV10(2) + AV10(1) + AV10(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(10).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(10).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue10 Then
                    AvgValue10 = AvgValue10 + 1
                ElseIf AvgValue < AvgValue10 Then
                    AvgValue10 = AvgValue10 - 1
                Else
                    AvgValue10 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(10) = New PointF(10, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(10) = New PointF(10, AvgValue10)
                Lbl10.Text = AvgValue10 & LabelQualifier(10)

            End If

            ' Slot 11. Writing PointData.Item(11) needs at least twelve points in each series. The
            ' Add methods create them only when they ran once per loaded item.
            If InstanceCount > 11 Then
                AV11(4) = AV11(3)
                AV11(3) = AV11(2)
                AV11(2) = AV11(1)
                AV11(1) = AV11(0)
                AV11(0) = PerfCnt(11).NextValue
                AvgValue = (AV11(4) + AV11(3) + AV11(2) + AV11(1) + AV11(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(11).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(11).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue11 Then
                    AvgValue11 = AvgValue11 + 1
                ElseIf AvgValue < AvgValue11 Then
                    AvgValue11 = AvgValue11 - 1
                Else
                    AvgValue11 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(11) = New PointF(11, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(11) = New PointF(11, AvgValue11)
                Lbl11.Text = AvgValue11 & LabelQualifier(11)

            End If

            ' Slot 12. With twelve numbered CPUs, slots 0 to 11 are processors and slot 12 is the
            ' first drive letter's queue.
            If InstanceCount > 12 Then
                AV12(4) = AV12(3)
                AV12(3) = AV12(2)
                AV12(2) = AV12(1)
                AV12(1) = AV12(0)
                AV12(0) = PerfCnt(12).NextValue
                AvgValue = (AV12(4) + AV12(3) + AV12(2) + AV12(1) + AV12(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(12).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(12).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue12 Then
                    AvgValue12 = AvgValue12 + 1
                ElseIf AvgValue < AvgValue12 Then
                    AvgValue12 = AvgValue12 - 1
                Else
                    AvgValue12 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(12) = New PointF(12, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(12) = New PointF(12, AvgValue12)
                Lbl12.Text = AvgValue12 & LabelQualifier(12)

            End If

            ' Slot 13. The history holds rounded whole numbers, so CPU readings of 12.4 five times
            ' in a row store 12 each time and average exactly 12.
            If InstanceCount > 13 Then
                AV13(4) = AV13(3)
                AV13(3) = AV13(2)
                AV13(2) = AV13(1)
                AV13(1) = AV13(0)
                AV13(0) = PerfCnt(13).NextValue
                AvgValue = (AV13(4) + AV13(3) + AV13(2) + AV13(1) + AV13(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(13).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(13).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue13 Then
                    AvgValue13 = AvgValue13 + 1
                ElseIf AvgValue < AvgValue13 Then
                    AvgValue13 = AvgValue13 - 1
                Else
                    AvgValue13 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(13) = New PointF(13, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(13) = New PointF(13, AvgValue13)
                Lbl13.Text = AvgValue13 & LabelQualifier(13)

            End If

            ' Slot 14. If this is memory with CurrentTotMem = 4,294,967,296 and an average of
            ' 1,073,741,824 available, the row shows 100 − 25 = 75%.
            If InstanceCount > 14 Then
                AV14(4) = AV14(3)
                AV14(3) = AV14(2)
                AV14(2) = AV14(1)
                AV14(1) = AV14(0)
                AV14(0) = PerfCnt(14).NextValue
                AvgValue = (AV14(4) + AV14(3) + AV14(2) + AV14(1) + AV14(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(14).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(14).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue14 Then
                    AvgValue14 = AvgValue14 + 1
                ElseIf AvgValue < AvgValue14 Then
                    AvgValue14 = AvgValue14 - 1
                Else
                    AvgValue14 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(14) = New PointF(14, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(14) = New PointF(14, AvgValue14)
                Lbl14.Text = AvgValue14 & LabelQualifier(14)

            End If

            ' Slot 15. If this is the network row and the average is 30,000,000 against a
            ' CurrentNICBandwidth of 12,500,000, the ratio gives 240, which the cap below cuts to
            ' 100.
            If InstanceCount > 15 Then
                AV15(4) = AV15(3)
                AV15(3) = AV15(2)
                AV15(2) = AV15(1)
                AV15(1) = AV15(0)
                AV15(0) = PerfCnt(15).NextValue
                AvgValue = (AV15(4) + AV15(3) + AV15(2) + AV15(1) + AV15(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(15).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(15).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue15 Then
                    AvgValue15 = AvgValue15 + 1
                ElseIf AvgValue < AvgValue15 Then
                    AvgValue15 = AvgValue15 - 1
                Else
                    AvgValue15 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(15) = New PointF(15, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(15) = New PointF(15, AvgValue15)
                Lbl15.Text = AvgValue15 & LabelQualifier(15)

            End If

            ' Slot 16. CPU counters on a numbered instance report a share of that processor from 0
            ' to 100, so the cap rarely applies to CPU rows.
            If InstanceCount > 16 Then
                AV16(4) = AV16(3)
                AV16(3) = AV16(2)
                AV16(2) = AV16(1)
                AV16(1) = AV16(0)
                AV16(0) = PerfCnt(16).NextValue
                AvgValue = (AV16(4) + AV16(3) + AV16(2) + AV16(1) + AV16(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(16).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(16).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue16 Then
                    AvgValue16 = AvgValue16 + 1
                ElseIf AvgValue < AvgValue16 Then
                    AvgValue16 = AvgValue16 - 1
                Else
                    AvgValue16 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(16) = New PointF(16, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(16) = New PointF(16, AvgValue16)
                Lbl16.Text = AvgValue16 & LabelQualifier(16)

            End If

            ' Slot 17. The label text is built from a Long joined to a string, for example 7 for a
            ' queue length, or 63% when the suffix is a percent sign.
            If InstanceCount > 17 Then
                AV17(4) = AV17(3)
                AV17(3) = AV17(2)
                AV17(2) = AV17(1)
                AV17(1) = AV17(0)
                AV17(0) = PerfCnt(17).NextValue
                AvgValue = (AV17(4) + AV17(3) + AV17(2) + AV17(1) + AV17(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(17).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(17).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue17 Then
                    AvgValue17 = AvgValue17 + 1
                ElseIf AvgValue < AvgValue17 Then
                    AvgValue17 = AvgValue17 - 1
                Else
                    AvgValue17 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(17) = New PointF(17, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(17) = New PointF(17, AvgValue17)
                Lbl17.Text = AvgValue17 & LabelQualifier(17)

            End If
            ' Slot 18. Points are written with the slot number as their x, which matches the
            ' numeric value given to the axis label by the Add step that created row 18.
            If InstanceCount > 18 Then
                AV18(4) = AV18(3)
                AV18(3) = AV18(2)
                AV18(2) = AV18(1)
                AV18(1) = AV18(0)
                AV18(0) = PerfCnt(18).NextValue
                AvgValue = (AV18(4) + AV18(3) + AV18(2) + AV18(1) + AV18(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(18).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(18).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue18 Then
                    AvgValue18 = AvgValue18 + 1
                ElseIf AvgValue < AvgValue18 Then
                    AvgValue18 = AvgValue18 - 1
                Else
                    AvgValue18 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(18) = New PointF(18, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(18) = New PointF(18, AvgValue18)
                Lbl18.Text = AvgValue18 & LabelQualifier(18)

            End If

            ' Slot 19. With a steady input, the average settles after five ticks, and the
            ' displayed value then needs as many more ticks as the gap is wide.
            If InstanceCount > 19 Then
                AV19(4) = AV19(3)
                AV19(3) = AV19(2)
                AV19(2) = AV19(1)
                AV19(1) = AV19(0)
                AV19(0) = PerfCnt(19).NextValue
                AvgValue = (AV19(4) + AV19(3) + AV19(2) + AV19(1) + AV19(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(19).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(19).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue19 Then
                    AvgValue19 = AvgValue19 + 1
                ElseIf AvgValue < AvgValue19 Then
                    AvgValue19 = AvgValue19 - 1
                Else
                    AvgValue19 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(19) = New PointF(19, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(19) = New PointF(19, AvgValue19)
                Lbl19.Text = AvgValue19 & LabelQualifier(19)

            End If

            ' Slot 20. With sixteen CPUs and drives C, D, E and F, slots 16 to 19 are drives and
            ' slot 20 is memory.
            If InstanceCount > 20 Then
                AV20(4) = AV20(3)
                AV20(3) = AV20(2)
                AV20(2) = AV20(1)
                AV20(1) = AV20(0)
                AV20(0) = PerfCnt(20).NextValue
                AvgValue = (AV20(4) + AV20(3) + AV20(2) + AV20(1) + AV20(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(20).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(20).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue20 Then
                    AvgValue20 = AvgValue20 + 1
                ElseIf AvgValue < AvgValue20 Then
                    AvgValue20 = AvgValue20 - 1
                Else
                    AvgValue20 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(20) = New PointF(20, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(20) = New PointF(20, AvgValue20)
                Lbl20.Text = AvgValue20 & LabelQualifier(20)

            End If

            ' Slot 21. In that sixteen-CPU layout this is Pages/sec, and the network counter, if
            ' any, follows in slot 22.
            If InstanceCount > 21 Then
                AV21(4) = AV21(3)
                AV21(3) = AV21(2)
                AV21(2) = AV21(1)
                AV21(1) = AV21(0)
                AV21(0) = PerfCnt(21).NextValue
                AvgValue = (AV21(4) + AV21(3) + AV21(2) + AV21(1) + AV21(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(21).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(21).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue21 Then
                    AvgValue21 = AvgValue21 + 1
                ElseIf AvgValue < AvgValue21 Then
                    AvgValue21 = AvgValue21 - 1
                Else
                    AvgValue21 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(21) = New PointF(21, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(21) = New PointF(21, AvgValue21)
                Lbl21.Text = AvgValue21 & LabelQualifier(21)

            End If
            ' Slot 22. A Bytes Total/sec average below one hundredth of CurrentNICBandwidth rounds
            ' to 0 after the percentage and Long conversion, so light traffic can read 0%.
            If InstanceCount > 22 Then
                AV22(4) = AV22(3)
                AV22(3) = AV22(2)
                AV22(2) = AV22(1)
                AV22(1) = AV22(0)
                AV22(0) = PerfCnt(22).NextValue
                AvgValue = (AV22(4) + AV22(3) + AV22(2) + AV22(1) + AV22(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(22).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(22).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue22 Then
                    AvgValue22 = AvgValue22 + 1
                ElseIf AvgValue < AvgValue22 Then
                    AvgValue22 = AvgValue22 - 1
                Else
                    AvgValue22 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(22) = New PointF(22, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(22) = New PointF(22, AvgValue22)
                Lbl22.Text = AvgValue22 & LabelQualifier(22)

            End If

            ' Slot 23. A reading that dips once to 0 among readings of 80 lowers the average by 16
            ' for five ticks, and the displayed value moves down only one unit per tick, so short
            ' dips barely show on series 1.
            If InstanceCount > 23 Then
                AV23(4) = AV23(3)
                AV23(3) = AV23(2)
                AV23(2) = AV23(1)
                AV23(1) = AV23(0)
                AV23(0) = PerfCnt(23).NextValue
                AvgValue = (AV23(4) + AV23(3) + AV23(2) + AV23(1) + AV23(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(23).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(23).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue23 Then
                    AvgValue23 = AvgValue23 + 1
                ElseIf AvgValue < AvgValue23 Then
                    AvgValue23 = AvgValue23 - 1
                Else
                    AvgValue23 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(23) = New PointF(23, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(23) = New PointF(23, AvgValue23)
                Lbl23.Text = AvgValue23 & LabelQualifier(23)

            End If

            ' Slot 24. The label named Lbl24 has to exist on the form for this line to run. The
            ' blocks refer to each label by name directly rather than looking it up as
            ' ActivateLabel does.
            If InstanceCount > 24 Then
                AV24(4) = AV24(3)
                AV24(3) = AV24(2)
                AV24(2) = AV24(1)
                AV24(1) = AV24(0)
                AV24(0) = PerfCnt(24).NextValue
                AvgValue = (AV24(4) + AV24(3) + AV24(2) + AV24(1) + AV24(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(24).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(24).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue24 Then
                    AvgValue24 = AvgValue24 + 1
                ElseIf AvgValue < AvgValue24 Then
                    AvgValue24 = AvgValue24 - 1
                Else
                    AvgValue24 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(24) = New PointF(24, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(24) = New PointF(24, AvgValue24)
                Lbl24.Text = AvgValue24 & LabelQualifier(24)

            End If

            ' Slot 25. Reached only when at least 26 counters are loaded, for example 22 numbered
            ' CPUs with one drive, memory, paging and a NIC.
            If InstanceCount > 25 Then
                AV25(4) = AV25(3)
                AV25(3) = AV25(2)
                AV25(2) = AV25(1)
                AV25(1) = AV25(0)
                AV25(0) = PerfCnt(25).NextValue
                AvgValue = (AV25(4) + AV25(3) + AV25(2) + AV25(1) + AV25(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(25).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(25).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue25 Then
                    AvgValue25 = AvgValue25 + 1
                ElseIf AvgValue < AvgValue25 Then
                    AvgValue25 = AvgValue25 - 1
                Else
                    AvgValue25 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(25) = New PointF(25, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(25) = New PointF(25, AvgValue25)
                Lbl25.Text = AvgValue25 & LabelQualifier(25)

            End If

            ' Slot 26. Each slot keeps its own history and displayed value, so rows never share
            ' averaging state, even though AvgValue itself is reused as scratch.
            If InstanceCount > 26 Then
                AV26(4) = AV26(3)
                AV26(3) = AV26(2)
                AV26(2) = AV26(1)
                AV26(1) = AV26(0)
                AV26(0) = PerfCnt(26).NextValue
                AvgValue = (AV26(4) + AV26(3) + AV26(2) + AV26(1) + AV26(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(26).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(26).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue26 Then
                    AvgValue26 = AvgValue26 + 1
                ElseIf AvgValue < AvgValue26 Then
                    AvgValue26 = AvgValue26 - 1
                Else
                    AvgValue26 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(26) = New PointF(26, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(26) = New PointF(26, AvgValue26)
                Lbl26.Text = AvgValue26 & LabelQualifier(26)

            End If
            ' Slot 27. The capped target is what the displayed value steps toward, so the series 1
            ' bar also never goes above 100.
            If InstanceCount > 27 Then
                AV27(4) = AV27(3)
                AV27(3) = AV27(2)
                AV27(2) = AV27(1)
                AV27(1) = AV27(0)
                AV27(0) = PerfCnt(27).NextValue
                AvgValue = (AV27(4) + AV27(3) + AV27(2) + AV27(1) + AV27(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(27).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(27).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue27 Then
                    AvgValue27 = AvgValue27 + 1
                ElseIf AvgValue < AvgValue27 Then
                    AvgValue27 = AvgValue27 - 1
                Else
                    AvgValue27 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(27) = New PointF(27, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(27) = New PointF(27, AvgValue27)
                Lbl27.Text = AvgValue27 & LabelQualifier(27)

            End If

            ' Slot 28. The history is shifted before the new reading is taken, so a NextValue
            ' exception leaves the array shifted but without a new element 0.
            If InstanceCount > 28 Then
                AV28(4) = AV28(3)
                AV28(3) = AV28(2)
                AV28(2) = AV28(1)
                AV28(1) = AV28(0)
                AV28(0) = PerfCnt(28).NextValue
                AvgValue = (AV28(4) + AV28(3) + AV28(2) + AV28(1) + AV28(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(28).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(28).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue28 Then
                    AvgValue28 = AvgValue28 + 1
                ElseIf AvgValue < AvgValue28 Then
                    AvgValue28 = AvgValue28 - 1
                Else
                    AvgValue28 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(28) = New PointF(28, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(28) = New PointF(28, AvgValue28)
                Lbl28.Text = AvgValue28 & LabelQualifier(28)

            End If
            ' Slot 29, the last slot drawn. Counters in slots 30 to 32 are created but no block
            ' reads them, which is what the first-tick warning reports.
            If InstanceCount > 29 Then
                AV29(4) = AV29(3)
                AV29(3) = AV29(2)
                AV29(2) = AV29(1)
                AV29(1) = AV29(0)
                AV29(0) = PerfCnt(29).NextValue
                AvgValue = (AV29(4) + AV29(3) + AV29(2) + AV29(1) + AV29(0)) / 5
                'Cannot have a negative value so display totmem - available bytes to get Memory Used %
                If PerfCnt(29).CounterName = "Available Bytes" Then
                    AvgValue = Math.Round(100 - AvgValue / CurrentTotMem * 100, 1)
                End If

                If PerfCnt(29).CounterName = "Bytes Total/sec" And AvgValue > 0 Then
                    AvgValue = Math.Round(AvgValue / CurrentNICBandwidth * 100, 1)
                End If

                If AvgValue > 100 Then
                    AvgValue = 100
                End If

                If AvgValue > AvgValue29 Then
                    AvgValue29 = AvgValue29 + 1
                ElseIf AvgValue < AvgValue29 Then
                    AvgValue29 = AvgValue29 - 1
                Else
                    AvgValue29 = AvgValue
                End If

                Chart1.ChartGroups(0).ChartData.SeriesList(0).PointData.Item(29) = New PointF(29, AvgValue)
                Chart1.ChartGroups(0).ChartData.SeriesList(1).PointData.Item(29) = New PointF(29, AvgValue29)
                Lbl29.Text = AvgValue29 & LabelQualifier(29)

            End If
        Catch ex As Exception
            ' An error stops sampling until something turns the timer back on. The View menu
            ' handler does that when its dialog closes, so sampling resumes then.
            Timer1.Enabled = False
            MsgBox("Counters did not initialize correctly. Try again. Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "Warning")
        End Try
    End Sub
    ''' <summary>
    ''' Opens WELVATOHelp.pdf from the process's current working directory with whatever application
    ''' the system associates with the file. A missing file or a missing handler surfaces as the
    ''' message below.
    ''' </summary>
    Private Sub WELVATOHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELVATOHelpToolStripMenuItem.Click
        Try

            ' The path is built from the current working directory, which may differ from the
            ' folder holding the executable.
            Process.Start(System.Environment.CurrentDirectory & "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the 3D diagnostics form modally with sampling paused, then restarts the timer.
    ''' Histories and displayed values keep their old contents, so the first averages after resuming
    ''' still include readings from before the pause.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.Click
        Dim w As New WelvatoQkDiagnostics3D
        ' Disabling first stops ticks from sampling counters while the modal dialog runs its own
        ' message loop.
        Timer1.Enabled = False
        w.ShowDialog()
        w.Close()
        w.Dispose()
        ' Re-enabling here also restarts sampling that an earlier tick error had stopped.
        Timer1.Enabled = True
    End Sub
End Class
