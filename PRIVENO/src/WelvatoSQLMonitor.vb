' Samples nine Windows performance counters for a SQL Server instance once a second and shows each
' one three ways: as a current value, as a longer-running average and as a line on a rolling
' chart. Load calls LoadCounters, which binds every counter to the machine in CurrentDB and to
' category and counter names chosen by CurrentSQLVer, then prepares the chart series and captions.
' Only when that succeeds does Load start Timer1 and apply the skin colours. Each tick pushes a
' new reading into a five-sample history and averages it. Every fifth result goes into a
' twelve-slot history, and the reading is drawn at chart slot Counter1. The radio buttons change
' the Y-axis ceiling or the window length, CmdStop pauses and resumes the timer, and closing the
' form disposes the counters and chart.
Imports C1.Win.C1Chart
Public Class WelvatoSQLMonitor
    Private Server As String
    ''' <summary>
    ''' Nine counters, one per displayed metric. PerfCntN feeds TxtValN, TxtAvgN and chart series
    ''' N-1. Their machine, category, counter and instance names are set only in LoadCounters, and
    ''' Timer1_Tick reads them through NextValue.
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
    ''' <summary>
    ''' Instance names for PerfCnt1 to PerfCnt9, filled per SQL version in LoadCounters. An empty
    ''' string addresses a single-instance category, "_Total" the aggregate row, and "SqlServr" the
    ''' server process in the Process category.
    ''' </summary>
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
    ''' Raw-sample histories, one per counter, with the newest reading at index 0. The tick shifts
    ''' and averages only indices 0 to 4, so each array holds the last five one-second readings, and
    ''' the remaining slots stay zero.
    ''' </summary>
    Dim AV1(6) As Int64
    Dim AV2(6) As Int64
    Dim AV3(6) As Int64
    Dim AV4(6) As Int64
    Dim AV5(6) As Int64
    Dim AV6(6) As Int64
    Dim AV7(6) As Int64
    Dim AV8(6) As Int64
    Dim AV9(6) As Int64
    ''' <summary>
    ''' Histories of the five-sample averages, newest at index 0, captured on every fifth tick.
    ''' Indices 0 to 11 are used, so with a one-second timer they span the last sixty seconds.
    ''' </summary>
    Dim AVG1(12) As Int64
    Dim AVG2(12) As Int64
    Dim AVG3(12) As Int64
    Dim AVG4(12) As Int64
    Dim AVG5(12) As Int64
    Dim AVG6(12) As Int64
    Dim AVG7(12) As Int64
    Dim AVG8(12) As Int64
    Dim AVG9(12) As Int64
    Dim TotAvg1 As Int64
    ''' <summary>
    ''' Y-axis ceiling last picked by a range radio button. Load starts it at 100, the same value
    ''' Rdo100 sets.
    ''' </summary>
    Dim MaxAxisY As Int32
    ''' <summary>
    ''' Scratch result for whichever counter block the tick is running. All nine blocks reuse it, so
    ''' it only holds meaning within a single block.
    ''' </summary>
    Dim AvgValue As Int64
    ''' <summary>
    ''' Latest twelve-slot averages shown in TxtAvg1 to TxtAvg9. They change only on ticks where
    ''' AvgCounter has wrapped to zero.
    ''' </summary>
    Dim AvgValue1 As Int64
    Dim AvgValue2 As Int64
    Dim AvgValue3 As Int64
    Dim AvgValue4 As Int64
    Dim AvgValue5 As Int64
    Dim AvgValue6 As Int64
    Dim AvgValue7 As Int64
    Dim AvgValue8 As Int64
    Dim AvgValue9 As Int64
    ''' <summary>
    ''' Tick counter that cycles 1, 2, 3, 4, 0. The long averages are captured when it reads 0,
    ''' which is every fifth tick.
    ''' </summary>
    Dim AvgCounter As Int16
    ''' <summary>
    ''' Counter1 is the chart slot written this tick, and Counter2 is the slot just ahead of it.
    ''' Both wrap to 0 past IntTime, so Counter2 stays one step ahead, for example 119 while
    ''' Counter1 is 118, then 0 while Counter1 is 119.
    ''' </summary>
    Dim Counter1 As Int16
    Dim Counter2 As Int16
    ''' <summary>
    ''' Highest chart slot index. It is 119 for the two-minute window (120 slots) and 299 for the
    ''' five-minute window (300 slots), matching PointData.Length and AxisX.Max.
    ''' </summary>
    Dim IntTime As Int16
    Dim strDrives As String
    Dim StrPerfCounter As String
    ''' <summary>
    ''' Pattern with group separators and a final 0 digit. 1234567 shows as 1,234,567 (separators
    ''' follow the current culture), and zero shows as 0 rather than as empty text.
    ''' </summary>
    Dim StrNumFmt As String = "###,###,###,##0"
    ''' <summary>
    ''' Answer from the failure message box in the tick, compared with vbCancel.
    ''' </summary>
    Dim msgReturn As MsgBoxResult
    ''' <summary>
    ''' Per-counter switches tested at the top of each tick block. Load sets them all True. A block
    ''' clears its own flag when the user picks OK after a read failure, which stops sampling that
    ''' counter for the life of the form.
    ''' </summary>
    Dim DoCounter1 As Boolean
    Dim DoCounter2 As Boolean
    Dim DoCounter3 As Boolean
    Dim DoCounter4 As Boolean
    Dim DoCounter5 As Boolean
    Dim DoCounter6 As Boolean
    Dim DoCounter7 As Boolean
    Dim DoCounter8 As Boolean
    Dim DoCounter9 As Boolean
    Dim DoCounter10 As Boolean
    ''' <summary>
    ''' Set at the end of LoadCounters once the counters are bound to a known server version.
    ''' </summary>
    Dim CountersLoaded As Boolean

    ''' <summary>
    ''' Disposes the nine performance counters and the chart control when the form closes.
    ''' </summary>
    Private Sub WelvatoSQLMonitor_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        PerfCnt1.Dispose()
        PerfCnt2.Dispose()
        PerfCnt3.Dispose()
        PerfCnt4.Dispose()
        PerfCnt5.Dispose()
        PerfCnt6.Dispose()
        PerfCnt7.Dispose()
        PerfCnt8.Dispose()
        PerfCnt9.Dispose()
        ChartSQLUse.Dispose()
    End Sub

    ''' <summary>
    ''' Binds the counters first and stops there if LoadCounters did not finish, so neither the
    ''' timer nor the skin runs against unbound counters. Otherwise it resets the chart position and
    ''' averaging state, enables every counter block and starts the one-second timer. Then, unless
    ''' strSkin is "Default", it recolours the controls.
    ''' </summary>
    Private Sub frmSQLMonitor_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.Load
        Dim ChartColorSet As C1.Win.C1Chart3D.ColorSetEnum
        Dim ChartColorGeneration As C1.Win.C1Chart.ColorGeneration
        Dim thistab3 As Control

        LoadCounters()
        ' CountersLoaded stays False when LoadCounters met an unrecognised version and closed the
        ' form. Returning here keeps the timer from ever starting.
        If Not CountersLoaded Then Exit Sub
        MaxAxisY = 100
        ' Counter1 = 0 and Counter2 = 1 put the write slot and the look-ahead slot side by side,
        ' and the first tick advances them to 1 and 2. IntTime 119 matches the 120-point series
        ' length that LoadCounters sets.
        Counter1 = 0
        Counter2 = 1
        IntTime = 119
        AvgCounter = 0
        DoCounter1 = True
        DoCounter2 = True
        DoCounter3 = True
        DoCounter4 = True
        DoCounter5 = True
        DoCounter6 = True
        DoCounter7 = True
        DoCounter8 = True
        DoCounter9 = True
        DoCounter10 = True
        ' A 1000 ms interval makes each chart slot and each raw sample one second. So 120 slots
        ' cover two minutes, and twelve captures taken five ticks apart cover one minute.
        Timer1.Interval = 1000
        Timer1.Enabled = True

        ' Skinning runs only for a non-default skin. Types are matched exactly with GetType, so a
        ' subclass of TextBox or Button keeps its own colours. Only these are reached: top-level
        ' controls, children of tab pages, and controls one group box deep inside a tab page.
        If strSkin <> "Default" Then
            ChartColorSet = Pcolorset
            ChartColorGeneration = PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            For Each thisControl As Control In Me.Controls
                Dim t As Type = thisControl.GetType
                If t = GetType(TextBox) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(Button) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(ListBox) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(CheckedListBox) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(ComboBox) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(RadioButton) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(GroupBox) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(CheckBox) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(Panel) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(RichTextBox) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(MenuStrip) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(Label) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(ToolStrip) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                If t = GetType(DateTimePicker) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                ' Tab controls are walked into their pages. Each page child of a listed type gets
                ' the base colours. Group boxes have their children recoloured and then take the
                ' odd-row colours themselves. Each page finally takes the odd-row colours.
                If t = GetType(TabControl) Then
                    For Each thistab As Control In thisControl.Controls
                        Dim t1 As Type = thistab.GetType
                        If t1 = GetType(TabPage) Then
                            For Each gbox As Control In thistab.Controls
                                Dim t2 As Type = gbox.GetType
                                If t2 = GetType(TextBox) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(Button) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(ListBox) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(ComboBox) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(RadioButton) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(CheckBox) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(Label) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(RichTextBox) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(BindingNavigator) Then
                                    gbox.BackColor = BGSkin
                                    gbox.ForeColor = FGSkin
                                End If
                                If t2 = GetType(GroupBox) Then
                                    ' thistab3 is declared at method scope, so this loop assigns
                                    ' that existing variable rather than declaring a new one.
                                    For Each thistab3 In gbox.Controls
                                        Dim t3 As Type = thistab3.GetType
                                        If t3 = GetType(TextBox) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(Button) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(ListBox) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(ComboBox) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(RadioButton) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(CheckBox) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(Label) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(DateTimePicker) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                        If t3 = GetType(GroupBox) Then
                                            thistab3.BackColor = BGSkin
                                            thistab3.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' The group box takes the odd-row pair after its children, so
                                    ' the box matches its tab page while its contents use the base
                                    ' pair.
                                    gbox.BackColor = OddRowBGSkin
                                    gbox.ForeColor = OddRowFGSkin
                                End If
                            Next
                            thistab.BackColor = OddRowBGSkin
                            thistab.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                If t = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                End If
                ' Any C1Chart found on the form leads to restyling of ChartSQLUse specifically. It
                ' gets the colour generation taken from PcolorGeneration, a plot-area BackColor
                ' from the odd-row skin and BackColor2 from the even-row skin.
                If t = GetType(C1.Win.C1Chart.C1Chart) Then
                    thisControl.BackColor = BGSkin
                    thisControl.ForeColor = FGSkin
                    ChartSQLUse.ColorGeneration = ChartColorGeneration
                    ChartSQLUse.ChartArea.PlotArea.BackColor = OddRowBGSkin
                    ChartSQLUse.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                    ChartSQLUse.ChartArea.PlotArea.ForeColor = EvenRowFGSkin
                End If
                ' 3D charts get the odd-row pair instead of the base colours.
                If t = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    thisControl.BackColor = OddRowBGSkin
                    thisControl.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs once a second while Timer1 is enabled. It advances the chart slots and the five-tick
    ''' cycle. Then, for each enabled counter, it shifts the raw history, reads a new value and
    ''' shows the five-sample average in TxtValN. Every fifth tick it also captures that average
    ''' into the long history, and it draws the value at slot Counter1. The nine blocks differ only
    ''' in their counter, arrays, text boxes and series index.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As EventArgs) Handles Timer1.Tick

        Counter1 = Counter1 + 1
        Counter2 = Counter2 + 1
        AvgCounter = AvgCounter + 1

        ' Wrapping at IntTime keeps both indices inside the PointData length. With IntTime 119,
        ' Counter1 runs 1 to 119 and then 0, and Counter2 reaches 0 one tick earlier.
        If Counter1 > IntTime Then
            Counter1 = 0
        End If

        If Counter2 > IntTime Then
            Counter2 = 0
        End If

        ' AvgCounter runs 1, 2, 3, 4 and resets to 0 on the fifth tick, which is the tick that
        ' captures the long average.
        If AvgCounter >= 5 Then
            AvgCounter = 0
        End If

        ' Access Methods Full Scans
        If DoCounter1 = True Then
            ' Shift from the oldest slot toward the newest so each value moves one place before it
            ' is overwritten. Copying in the other order would fill the whole history with a
            ' single value.
            AV1(4) = AV1(3)
            AV1(3) = AV1(2)
            AV1(2) = AV1(1)
            AV1(1) = AV1(0)
            Try
                ' NextValue returns a Single that is rounded into the Int64 slot, so a hit ratio
                ' of 99.6 stores 100. For rate counters the first read after binding is commonly
                ' 0, since a rate needs two readings.
                AV1(0) = PerfCnt1.NextValue
            Catch exp As Exception
                ' The timer is stopped before the modal box so that no further ticks run behind it
                ' while it waits for an answer.
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt1.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                ' MessageBox.Show returns a DialogResult, compared with vbCancel by numeric value;
                ' both cancel values are 2. Cancel leaves the whole tick with the timer still off,
                ' so later counters are skipped and sampling stays stopped until CmdStop enables
                ' the timer again. OK disables only this counter, and the rest of this block still
                ' runs this tick with the newest reading repeated in slots 0 and 1.
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter1 = False
                End If
            End Try
            ' The Int64 sum divided with / yields a Double that is rounded back into Int64. For
            ' example, readings 10, 20, 30, 40 and 45 give 145 / 5 = 29. During the first four
            ' ticks the unfilled slots count as zero, so a steady reading of 50 shows as 10, 20,
            ' 30, 40 and then 50.
            AvgValue = (AV1(4) + AV1(3) + AV1(2) + AV1(1) + AV1(0)) / 5
            ' Every fifth tick the current short average joins the twelve-slot history, again
            ' shifted oldest first, and the mean goes to TxtAvg1. The same zero ramp applies, so
            ' it takes twelve captures, about a minute, before the mean covers only real values.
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
                ' Twelve stored averages summing to 1,206 give 100.5, which the conversion to
                ' Int64 rounds to the even value 100.
                AvgValue1 = (AVG1(11) + AVG1(10) + AVG1(9) + AVG1(8) + AVG1(7) + AVG1(6) + AVG1(5) + AVG1(4) + AVG1(3) + AVG1(2) + AVG1(1) + AVG1(0)) / 12
                TxtAvg1.Text = Format(AvgValue1, StrNumFmt)
            End If
            TxtVal1.Text = Format(AvgValue, StrNumFmt)
            ' The series index is the counter number minus one. X is the slot index, so the trace
            ' is written left to right and, after the wrap, overwrites the oldest points in place.
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ' The slot just ahead of the write position is set to y = -1000, below the ranges the
            ' axis buttons offer. The old point there therefore drops out of view, and a gap marks
            ' where the sweep currently is.
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter2) = New PointF(Counter2, -1000)
            ' Buffer Manager Buffer Cache Hit Ratio
        End If
        ' Same steps as the first block, for PerfCnt2, TxtVal2, TxtAvg2 and series 1. Both version
        ' branches bind PerfCnt2 to the Buffer Manager's buffer cache hit ratio.
        If DoCounter2 = True Then
            AV2(4) = AV2(3)
            AV2(3) = AV2(2)
            AV2(2) = AV2(1)
            AV2(1) = AV2(0)
            Try
                AV2(0) = PerfCnt2.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt2.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter2 = False
                End If
            End Try
            AvgValue = (AV2(4) + AV2(3) + AV2(2) + AV2(1) + AV2(0)) / 5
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
            TxtVal2.Text = Format(AvgValue, StrNumFmt)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter2) = New PointF(Counter2, -1000)
            'General Statistics Users Connections 
        End If
        ' Same steps for PerfCnt3 and series 2. In both branches this is General Statistics User
        ' Connections, a count rather than a rate, so its first read is already meaningful.
        If DoCounter3 = True Then
            AV3(4) = AV3(3)
            AV3(3) = AV3(2)
            AV3(2) = AV3(1)
            AV3(1) = AV3(0)
            Try
                AV3(0) = PerfCnt3.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt3.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter3 = False
                End If
            End Try
            AvgValue = (AV3(4) + AV3(3) + AV3(2) + AV3(1) + AV3(0)) / 5
            If AvgCounter = 0 Then
                AVG3(11) = AVG3(10)
                AVG3(10) = AVG3(9)
                AVG3(9) = AVG3(8)
                AVG3(8) = AVG3(7)
                AVG3(7) = AVG3(6)
                AVG3(6) = AVG3(5)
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
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter2) = New PointF(Counter2, -1000)
            ' Locks Lock Timeouts/sec
        End If
        ' Same steps for PerfCnt4 and series 3, bound to the _Total instance of Locks Lock
        ' Timeouts/sec. Its failure prompt is worded differently, but OK and Cancel act as in the
        ' other blocks.
        If DoCounter4 = True Then
            AV4(4) = AV4(3)
            AV4(3) = AV4(2)
            AV4(2) = AV4(1)
            AV4(1) = AV4(0)
            Try
                AV4(0) = PerfCnt4.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt4.CounterName & vbCrLf & " Error: " & exp.Message.ToString & "Hit OK to Ignore and continue or Cancel", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter4 = False
                End If
            End Try
            AvgValue = (AV4(4) + AV4(3) + AV4(2) + AV4(1) + AV4(0)) / 5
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
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter2) = New PointF(Counter2, -1000)
            ' Memory Manager ' Target Server Memory (KB)
        End If
        ' Same steps for PerfCnt5 and series 4. The 2000 branch binds it to Memory Manager target
        ' memory in KB, and the newer branch to SQL Statistics batch requests per second. Int64
        ' slots hold large KB totals without overflow.
        If DoCounter5 = True Then
            AV5(4) = AV5(3)
            AV5(3) = AV5(2)
            AV5(2) = AV5(1)
            AV5(1) = AV5(0)
            Try
                AV5(0) = PerfCnt5.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt5.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter5 = False
                End If
            End Try
            AvgValue = (AV5(4) + AV5(3) + AV5(2) + AV5(1) + AV5(0)) / 5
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
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter2) = New PointF(Counter2, -1000)
            'Memory Manager	Total Server Memory (KB)
        End If
        ' Same steps for PerfCnt6 and series 5. This is Total Server Memory (KB) for 2000, or the
        ' _Total instance of Databases Transactions/sec for later versions.
        If DoCounter6 = True Then
            AV6(4) = AV6(3)
            AV6(3) = AV6(2)
            AV6(2) = AV6(1)
            AV6(1) = AV6(0)
            Try
                AV6(0) = PerfCnt6.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt6.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter6 = False
                End If
            End Try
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
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter2) = New PointF(Counter2, -1000)
            ' SQL Statistics SQL Re-Complilations/sec
        End If
        ' Same steps for PerfCnt7 and series 6. This is SQL Re-Compilations/sec for 2000, or SQL
        ' Compilations/sec for later versions.
        If DoCounter7 = True Then
            AV7(4) = AV7(3)
            AV7(3) = AV7(2)
            AV7(2) = AV7(1)
            AV7(1) = AV7(0)
            Try
                AV7(0) = PerfCnt7.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt7.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter7 = False
                End If
            End Try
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
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter2) = New PointF(Counter2, -1000)
            ' Locks Average wait Time
        End If
        ' Same steps for PerfCnt8 and series 7, the _Total instance of Locks Average Wait Time
        ' (ms) in both branches.
        If DoCounter8 = True Then
            AV8(4) = AV8(3)
            AV8(3) = AV8(2)
            AV8(2) = AV8(1)
            AV8(1) = AV8(0)
            Try
                AV8(0) = PerfCnt8.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt8.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter8 = False
                End If
            End Try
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
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter2) = New PointF(Counter2, -1000)
            ' Process > Thread Count
        End If
        ' Same steps for PerfCnt9 and series 8, the thread count of the SqlServr process on the
        ' machine in CurrentDB.
        If DoCounter9 = True Then
            AV9(4) = AV9(3)
            AV9(3) = AV9(2)
            AV9(2) = AV9(1)
            AV9(1) = AV9(0)
            Try
                AV9(0) = PerfCnt9.NextValue
            Catch exp As Exception
                Timer1.Enabled = False
                msgReturn = (MessageBox.Show("ERROR: Performance Monitor failed. " & vbCrLf & "For " & PerfCnt9.CounterName & vbCrLf & " Error: " & exp.Message.ToString & vbCrLf & " Hit OK to ignore or Cancel to end test", "PerfMon Failed", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1))
                If msgReturn = vbCancel Then
                    Exit Sub
                Else
                    DoCounter9 = False
                End If
            End Try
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
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter1) = New PointF(Counter1, AvgValue)
            ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter2) = New PointF(Counter2, -1000)
        End If
        ' Restarts the timer after a failure answered with OK. A Cancel never gets here because it
        ' already left the tick.
        If Timer1.Enabled = False Then
            Timer1.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Chooses the counter set from CurrentSQLVer, points every counter at the machine named in
    ''' CurrentDB and sets matching tooltips. It then prepares the chart series and resets the value
    ''' boxes. An unrecognised version closes the form and returns before CountersLoaded is set,
    ''' which Load checks.
    ''' </summary>
    Private Sub LoadCounters()
        Dim CounterType As String
        ' The arrays are replaced with new zero-filled ones, since ReDim without Preserve does not
        ' keep contents, so the short averages restart from zero.
        AV1 = Nothing
        AV2 = Nothing
        AV3 = Nothing
        AV4 = Nothing
        AV5 = Nothing
        AV6 = Nothing
        AV7 = Nothing
        AV8 = Nothing
        ReDim AV1(6)
        ReDim AV2(6)
        ReDim AV3(6)
        ReDim AV4(6)
        ReDim AV5(6)
        ReDim AV6(6)
        ReDim AV7(6)
        ReDim AV8(6)

        ' A default instance publishes its counters under the SQLServer prefix, and a named one
        ' under MSSQL$ plus the instance name; an instance named A gives categories such as
        ' MSSQL$A:Locks. The text "NA" selects the default form.
        If CurrentInstance = "NA" Then
            CounterType = "SQLServer"
        Else
            CounterType = "MSSQL$" & CurrentInstance
        End If
        'Shared ;; SQL Server ; SQL Server ; Databases ;; SQL Server ; SQL Server ; transactions/sec ; tempdb
        'Shared ;; SQL Server ; SQL Server ; Buffer Manager ;; SQL Server ; SQL Server ; Buffer cache hit ratio ; 
        'Shared ;; SQL Server ; SQL Server ; Access Methods ;; SQL Server ; SQL Server ; Full Scans/sec ; 
        'Shared ;; SQL Server ; SQL Server ; General Statistics ;; SQL Server ; SQL Server ; User Connections ; 
        'Shared ;; SQL Server ; SQL Server ; Locks ;; SQL Server ; SQL Server ; Lock Timeouts/sec ; _Total
        'Shared ;; SQL Server ; SQL Server ; Memory Manager ;; SQL Server ; SQL Server ; Target Server Memory (KB) ; 
        'Shared ;; SQL Server ; SQL Server ; Memory Manager ;; SQL Server ; SQL Server ; Total Server Memory (KB) ; 
        'Shared ;; SQL Server ; SQL Server ; SQL Statistics ;; SQL Server ; SQL Server ; SQL Re-Compilations/sec ; 
        'Shared ;; SQL Server ; SQL Server ; Locks ;; SQL Server ; SQL Server ; Average Wait Time (ms) ; _Total

        If CurrentSQLVer = "2000" Then
            ' For SQL Server 2000, the fifth to seventh counters track target memory, total memory
            ' and re-compilations. The newer branch swaps these for batch requests, transactions
            ' and compilations and sets Instance6 to "_Total".
            Instance1 = ""
            Instance2 = ""
            Instance3 = ""
            Instance4 = "_Total"
            Instance5 = ""
            Instance6 = ""
            Instance7 = ""
            Instance8 = "_Total"
            INstance9 = "SqlServr"
            'Access Methods:Full Scans/sec
            PerfCnt1.MachineName = CurrentDB
            ' Setting these properties does not contact the machine. A wrong category, counter or
            ' instance name only surfaces as an exception from NextValue inside Timer1_Tick.
            PerfCnt1.CategoryName = CounterType & ":Access Methods"
            PerfCnt1.CounterName = "Full Scans/sec"
            PerfCnt1.InstanceName = Instance1
            ToolTip1.SetToolTip(TxtVal1, "Number of unrestricted full scans. These can either " & vbCrLf & _
                                        "be base table or full index scans ")
            'Buffer Manager:Buffer cache hit ratio
            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = CounterType & ":Buffer Manager"
            PerfCnt2.CounterName = "Buffer cache hit ratio"
            PerfCnt2.InstanceName = Instance2
            ToolTip1.SetToolTip(TxtVal2, "Percentage of pages that were found in the buffer pool" & vbCrLf & _
                                        "without having to incur a read from disk.")

            'General Statistics :User Connections'
            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = CounterType & ":General Statistics"
            PerfCnt3.CounterName = "User Connections"
            PerfCnt3.InstanceName = Instance3
            ToolTip1.SetToolTip(TxtVal3, "Number of user connected to the system")
            ' Locks:Lock Timeouts/sec
            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = CounterType & ":Locks"
            PerfCnt4.CounterName = "Lock Timeouts/sec"
            PerfCnt4.InstanceName = Instance4
            ToolTip1.SetToolTip(TxtVal4, "Number of lock requests that timed out." & vbCrLf & _
                                        "This includes requests for NOWAIT locks.")
            ' Memory Manger:'Target Server Memory (KB)''
            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = CounterType & ":Memory Manager"
            PerfCnt5.CounterName = "Target Server Memory(KB)"
            PerfCnt5.InstanceName = Instance5
            ToolTip1.SetToolTip(TxtVal5, "Total amount of dynamic memory the server is willing to consume")
            'Memory Manger:Total Server Memory (KB)
            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = CounterType & ":Memory Manager"
            PerfCnt6.CounterName = "Total Server Memory (KB)"
            PerfCnt6.InstanceName = Instance6
            ToolTip1.SetToolTip(TxtVal6, "Total amount of dynamic memory the server is currently consuming")
            'SQL Statistics:SQL Re-Compilations/sec'
            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = CounterType & ":SQL Statistics"
            PerfCnt7.CounterName = "SQL Re-Compilations/sec"
            PerfCnt7.InstanceName = Instance7
            ToolTip1.SetToolTip(TxtVal7, "Number of SQL re-compiles.")
            'Locks:Average Wait Time (ms)'
            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = CounterType & ":Locks"
            PerfCnt8.CounterName = "Average Wait Time (ms)"
            PerfCnt8.InstanceName = Instance8
            ToolTip1.SetToolTip(TxtVal8, "The average amount of wait time (milliseconds) " & vbCrLf & _
                                         "for each lock request that resulted in a wait.")
            'Process Thread Count'
            PerfCnt9.MachineName = CurrentDB
            ' Thread Count comes from the Windows Process category rather than a SQL category, so
            ' CounterType is not prefixed. The SqlServr instance picks the server process on
            ' CurrentDB.
            PerfCnt9.CategoryName = "Process"
            PerfCnt9.CounterName = "Thread Count"
            PerfCnt9.InstanceName = INstance9
            ToolTip1.SetToolTip(TxtVal9, "The number of threads currently active in this process. " & vbCrLf & _
                                         "An instruction is the basic unit of execution in a processor, " & vbCrLf & _
                                         "and a thread is the object that executes instructions. Every " & vbCrLf & _
                                         "running process has at least one thread.")
        ElseIf CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
            Instance1 = ""
            Instance2 = ""
            Instance3 = ""
            Instance4 = "_Total"
            Instance5 = ""
            Instance6 = "_Total"
            Instance7 = ""
            Instance8 = "_Total"
            INstance9 = "SqlServr"
            'Access Methods:Full Scans/sec
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = CounterType & ":Access Methods"
            PerfCnt1.CounterName = "Full Scans/sec"
            PerfCnt1.InstanceName = Instance1
            ToolTip1.SetToolTip(TxtVal1, "Number of unrestricted full scans. These can either " & vbCrLf & _
                                        "be base table or full index scans ")
            'Buffer Manager:Buffer cache hit ratio
            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = CounterType & ":Buffer Manager"
            PerfCnt2.CounterName = "Buffer cache hit ratio"
            PerfCnt2.InstanceName = Instance2
            ToolTip1.SetToolTip(TxtVal2, "Percentage of pages that were found in the buffer pool" & vbCrLf & _
                                        "without having to incur a read from disk.")

            'General Statistics :User Connections'
            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = CounterType & ":General Statistics"
            PerfCnt3.CounterName = "User Connections"
            PerfCnt3.InstanceName = Instance3
            ToolTip1.SetToolTip(TxtVal3, "Number of user connected to the system")
            ' Locks:Lock Timeouts/sec
            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = CounterType & ":Locks"
            PerfCnt4.CounterName = "Lock Timeouts/sec"
            PerfCnt4.InstanceName = Instance4
            ToolTip1.SetToolTip(TxtVal4, "Number of lock requests that timed out." & vbCrLf & _
                                        "This includes requests for NOWAIT locks.")
            ' SQL Statistics:Batch Request/sec
            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = CounterType & ":SQL Statistics"
            PerfCnt5.CounterName = "Batch requests/sec"
            PerfCnt5.InstanceName = Instance5
            ToolTip1.SetToolTip(TxtVal5, "Number of SQL batch requests received by server.")
            'Databases:transactions/sec
            PerfCnt6.MachineName = CurrentDB
            ' The _Total instance of the Databases category sums transactions across all
            ' databases.
            PerfCnt6.CategoryName = CounterType & ":Databases"
            PerfCnt6.CounterName = "Transactions/sec"
            PerfCnt6.InstanceName = Instance6
            ToolTip1.SetToolTip(TxtVal6, "Number of transactions started for all databases.")
            'SQL Statistics:SQL Compilations/sec'
            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = CounterType & ":SQL Statistics"
            PerfCnt7.CounterName = "SQL Compilations/sec"
            PerfCnt7.InstanceName = Instance7
            ToolTip1.SetToolTip(TxtVal7, "Number of SQL compiles.")
            'Locks:Average Wait Time (ms)'
            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = CounterType & ":Locks"
            PerfCnt8.CounterName = "Average Wait Time (ms)"
            PerfCnt8.InstanceName = Instance8
            ToolTip1.SetToolTip(TxtVal8, "The average amount of wait time (milliseconds) " & vbCrLf & _
                                         "for each lock request that resulted in a wait.")
            'Process Thread Count'
            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "Process"
            PerfCnt9.CounterName = "Thread Count"
            PerfCnt9.InstanceName = INstance9
            ToolTip1.SetToolTip(TxtVal9, "The number of threads currently active in this process. " & vbCrLf & _
                                         "An instruction is the basic unit of execution in a processor, " & vbCrLf & _
                                         "and a thread is the object that executes instructions. Every " & vbCrLf & _
                                         "running process has at least one thread.")
        Else
            ' Closing here still lets Load run on to its CountersLoaded check, which then returns
            ' because the flag was never set.
            MsgBox("Unable to determine the SQL Version please check the INI File. ", MsgBoxStyle.OkOnly, "Error")
            Me.Close()
            Exit Sub
        End If

        ' Clear followed by Length = 120 leaves each series with slots 0 to 119. This matches
        ' IntTime 119, so Counter1 and Counter2 never index past the end.
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()


        ' Series labels, and the value and average captions below, come from the bound counter
        ' names, so they follow whichever version branch ran.
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).Label = PerfCnt1.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).Label = PerfCnt2.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).Label = PerfCnt3.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).Label = PerfCnt4.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).Label = PerfCnt5.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).Label = PerfCnt6.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).Label = PerfCnt7.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).Label = PerfCnt8.CounterName
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).Label = PerfCnt9.CounterName
        ' Default Time of 2 min
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120

        '*************************txtval1*************************************
        LblVal1.Text = PerfCnt1.CounterName
        ' The integer 0 converts to the text "0". The tick later overwrites these boxes with
        ' formatted values.
        TxtVal1.Text = 0
        LblAvg1.Text = PerfCnt1.CounterName
        TxtAvg1.Text = 0
        ' LegendEntry lists the series in the chart legend under its label.
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = True
        '*************************Txtval2*************************************
        LblVal2.Text = PerfCnt2.CounterName
        TxtVal2.Text = 0
        LblAvg2.Text = PerfCnt2.CounterName
        TxtAvg2.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = True
        '*************************Txtval3*************************************
        LblVal3.Text = PerfCnt3.CounterName
        TxtVal3.Text = 0
        LblAvg3.Text = PerfCnt3.CounterName
        TxtAvg3.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = True
        '*************************Txtval4*************************************
        LblVal4.Text = PerfCnt4.CounterName
        TxtVal4.Text = 0
        LblAvg4.Text = PerfCnt4.CounterName
        TxtAvg4.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = True
        '*************************Txtval5*************************************
        LblVal5.Text = PerfCnt5.CounterName
        TxtVal5.Text = 0
        LblAvg5.Text = PerfCnt5.CounterName
        TxtAvg5.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = True
        '*************************Txtval6*************************************
        LblVal6.Text = PerfCnt6.CounterName
        TxtVal6.Text = 0
        LblAvg6.Text = PerfCnt6.CounterName
        TxtAvg6.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = True
        '*************************Txtval7*************************************
        LblVal7.Text = PerfCnt7.CounterName
        TxtVal7.Text = 0
        LblAvg7.Text = PerfCnt7.CounterName
        TxtAvg7.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = True
        '*************************Txtval8*************************************
        LblVal8.Text = PerfCnt8.CounterName
        TxtVal8.Text = 0
        LblAvg8.Text = PerfCnt8.CounterName
        TxtAvg8.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = True
        '*************************Txtval9*************************************
        LblVal9.Text = PerfCnt9.CounterName
        TxtVal9.Text = 0
        LblAvg9.Text = PerfCnt9.CounterName
        TxtAvg9.Text = 0
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = True
        ' Set only after every series and caption is ready. Load does not start the timer without
        ' it.
        CountersLoaded = True

    End Sub

    ''' <summary>
    ''' Each range button sets the chart's Y-axis maximum and keeps MaxAxisY equal to it. The sample
    ''' histories and text boxes are not affected.
    ''' </summary>
    Private Sub Rdo100_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100.CheckedChanged
        ChartSQLUse.ChartArea.AxisY.Max = 100
        MaxAxisY = 100

    End Sub

    Private Sub Rdo250_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo250.CheckedChanged
        ChartSQLUse.ChartArea.AxisY.Max = 250
        MaxAxisY = 250
    End Sub

    Private Sub Rdo500_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo500.CheckedChanged
        ChartSQLUse.ChartArea.AxisY.Max = 500
        MaxAxisY = 500
    End Sub
    Private Sub Rdo1000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo1000.CheckedChanged
        ChartSQLUse.ChartArea.AxisY.Max = 1000
        MaxAxisY = 1000
    End Sub
    Private Sub Rdo10000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo10000.CheckedChanged
        ChartSQLUse.ChartArea.AxisY.Max = 10000
        MaxAxisY = 10000
    End Sub
    Private Sub Rdo100000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100000.CheckedChanged
        ChartSQLUse.ChartArea.AxisY.Max = 100000
        MaxAxisY = 100000
    End Sub

    ''' <summary>
    ''' Switches to a five-minute window: IntTime 299, 300 slots per series and AxisX.Max 300, one
    ''' slot per one-second tick. Resetting Counter1 and Counter2 to 0 and 1 on cleared series
    ''' restarts the trace at the left edge. The raw and long-average histories are left untouched.
    ''' </summary>
    Private Sub Rdo5Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo5Min.CheckedChanged
        ' Chart an interval of 5 min
        IntTime = 299
        Counter1 = 0
        Counter2 = 1
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()
        ' Length must be at least IntTime + 1, because the tick writes PointData(Counter2) up to
        ' index 299.
        ChartSQLUse.ChartArea.AxisX.Max = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 300
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 300
    End Sub

    ''' <summary>
    ''' Mirrors the five-minute handler for the default window: IntTime 119, 120 slots and AxisX.Max
    ''' 120, the same sizes LoadCounters sets.
    ''' </summary>
    Private Sub Rdo2Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2Min.CheckedChanged
        ' Chart a interval of 2 minutes
        IntTime = 119
        Counter1 = 0
        Counter2 = 1
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()
        ChartSQLUse.ChartArea.AxisX.Max = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartSQLUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120
    End Sub

    ''' <summary>
    ''' The button caption doubles as the state flag, with "Stop" meaning sampling is running.
    ''' Stopping only disables the timer, so the histories and chart keep their values and resume
    ''' from the same slot on Start.
    ''' </summary>
    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles CmdStop.Click
        If CmdStop.Text = "Stop" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Stop"
        End If
    End Sub

    ''' <summary>
    ''' Process.Start opens the PDF with whatever program the shell associates with .pdf. A missing
    ''' file or a missing association ends in the catch below.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            ' The PDF is looked for in the current working directory, which can differ from the
            ' folder holding the program.
            'http://stackoverflow.com/questions/27483528/vb-net-open-word-document-using-process-start
            System.Diagnostics.Process.Start(Environment.CurrentDirectory() & "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Sampling is paused while the modal 3D view is open and restored to its earlier state when it closes.
    ''' </summary>
    Private Sub View3DToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles View3DToolStripMenuItem.Click
        Dim ViewChart3D As New DIABSQLMonitor3D

        Dim WasSampling As Boolean = Timer1.Enabled
        Timer1.Enabled = False
        ViewChart3D.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so the form is closed and disposed
        ' explicitly before sampling resumes.
        ViewChart3D.Close()
        ViewChart3D.Dispose()
        Timer1.Enabled = WasSampling


    End Sub


End Class
