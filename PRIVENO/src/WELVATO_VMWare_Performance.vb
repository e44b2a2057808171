' Monitors a VMware guest's performance counters and plots three of them live. Load recolours the
' controls for the active skin, calls LoadCounters and then starts Timer1. LoadCounters points
' twelve PerformanceCounter objects at the machine named by CurrentDB, reads nine of them once
' into labels and prepares chart series 0 to 2. Each one-second tick samples the other three,
' keeps a five-sample and a twelve-entry running average for each, and writes the newest point
' into a rolling chart window. Counter1, Counter2 and IntTime are shared by the tick and the
' time-window radio handlers, and FormClosing disposes the counters and the chart.
Imports System.IO.Compression
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.Management
Imports System.ServiceProcess


Public Class WELVATO_VMWare_Performance
#Region "Local Vriables"

    Private Server As String
    ''' <summary>
    ''' PerfCnt1 to PerfCnt3 are sampled on every tick. PerfCnt4 to PerfCnt12 are read only once, in
    ''' LoadCounters, and their values go into labels.
    ''' </summary>
    Private PerfCnt1 As New PerformanceCounter()
    Private PerfCnt2 As New PerformanceCounter()
    Private PerfCnt3 As New PerformanceCounter()
    Private PerfCnt4 As New PerformanceCounter()
    Private PerfCnt5 As New PerformanceCounter()
    Private PerfCnt6 As New PerformanceCounter()
    Private PerfCnt7 As New PerformanceCounter()
    Private PerfCnt8 As New PerformanceCounter()
    Private PerfCnt9 As New PerformanceCounter()
    Private PerfCnt10 As New PerformanceCounter()
    Private PerfCnt11 As New PerformanceCounter()
    Private PerfCnt12 As New PerformanceCounter()
    ''' <summary>
    ''' Set True in FormClosing. Load tests it after LoadCounters so that the timer is not started
    ''' once closing has begun.
    ''' </summary>
    Private blnclosing As Boolean
    ''' <summary>
    ''' LoadCounters sets these: Instance1 and Instance2 to "_Total" and the rest to an empty
    ''' instance name. Only Instance1 to Instance6 are assigned to counters.
    ''' </summary>
    Private Instance1 As String
    Private Instance2 As String
    Private Instance3 As String
    Private Instance4 As String
    Private Instance5 As String
    Private Instance6 As String
    Private Instance7 As String
    Private Instance8 As String
    Private Instance9 As String
    ''' <summary>
    ''' Sample windows for the tick. Indexes 0 to 4 hold the last five raw samples, newest at 0.
    ''' LoadCounters reallocates them, which resets them to zero.
    ''' </summary>
    Private AV1(6) As Int64
    Private AV2(6) As Int64
    Private AV3(6) As Int64
    Private AV4(6) As Int64
    Private AV5(6) As Int64
    Private AV6(6) As Int64
    Private AV7(6) As Int64
    Private AV8(6) As Int64
    Private AV9(6) As Int64
    ''' <summary>
    ''' Histories of five-sample averages, newest at index 0. Indexes 0 to 11 are shifted and
    ''' summed, and a new entry is pushed every fifth tick.
    ''' </summary>
    Private AVG1(12) As Int64
    Private AVG2(12) As Int64
    Private AVG3(12) As Int64
    Private AVG4(12) As Int64
    Private AVG5(12) As Int64
    Private AVG6(12) As Int64
    Private AVG7(12) As Int64
    Private AVG8(12) As Int64
    Private AVG9(12) As Int64
    Private TotAvg1 As Long
    ''' <summary>
    ''' Mirrors the Y-axis maximum chosen by the scale radio buttons. Load sets it to 100.
    ''' </summary>
    Private MaxAxisY As Int32
    ''' <summary>
    ''' Scratch value reused within one tick for each of the three counters in turn. It holds that
    ''' counter's five-sample average while the value goes to its text box and chart series.
    ''' </summary>
    Private AvgValue As Int64
    ''' <summary>
    ''' AvgValue1 to AvgValue3 hold the twelve-entry average for counters 1 to 3. They change only
    ''' on the ticks where AvgCounter wraps to 0.
    ''' </summary>
    Private AvgValue1 As Int64
    Private AvgValue2 As Int64
    Private AvgValue3 As Int64
    Private AvgValue4 As Int64
    Private AvgValue5 As Int64
    Private AvgValue6 As Int64
    Private AvgValue7 As Int64
    Private AvgValue8 As Int64
    Private AvgValue9 As Int64
    ''' <summary>
    ''' Cycles 1, 2, 3, 4, 0 with one step per tick, so a new entry goes into the AVG histories
    ''' every fifth tick.
    ''' </summary>
    Private AvgCounter As Int16
    ''' <summary>
    ''' Counter1 is the chart slot for the newest point. Counter2 runs one slot ahead of it, modulo
    ''' IntTime + 1, and marks the gap.
    ''' </summary>
    Private Counter1 As Int16
    Private Counter2 As Int16
    ''' <summary>
    ''' Highest chart slot index: 119 gives 120 one-second slots for the two-minute view, and 299
    ''' gives 300 slots for the five-minute view.
    ''' </summary>
    Private IntTime As Int16
    Private strDrives As String
    Private StrPerfCounter As String
    ''' <summary>
    ''' Whole-number format with thousands separators. For example, 1234567 shows as "1,234,567" and
    ''' 0 shows as "0".
    ''' </summary>
    Private StrNumFmt As String = "###,###,###,##0"


#End Region

    ''' <summary>
    ''' Counters are configured first, then the skin colours are applied, and the timer starts only
    ''' if the form is not closing. Any failure in LoadCounters closes the form.
    ''' </summary>
    Private Sub WELVATO_VMWare_Performance_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim Pcolorset As C1.Win.C1Chart3D.ColorSetEnum
        Dim PcolorGeneration As C1.Win.C1Chart.ColorGeneration
        Dim tabCrtl3 As Control = Nothing
        blnclosing = False

        Call LoadCounters()

        ' Skin colours come from shared settings outside this form. With the "Default" skin the
        ' designer colours are kept.
        If strSkin <> "Default" Then
            Pcolorset = ModLocal.Pcolorset
            PcolorGeneration = ModLocal.PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Types are compared for equality, so a control matches only its exact class and
            ' subclasses are left alone. Only the form's direct children are walked, plus the
            ' extra levels under a TabControl handled below.
            For Each crtl As Control In Me.Controls
                Dim crtlType As Type = crtl.GetType
                If crtlType = GetType(TextBox) Then

                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(Button) Then

                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(ListBox) Then

                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(ComboBox) Then

                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(RadioButton) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(GroupBox) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(CheckBox) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(Panel) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(RichTextBox) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If

                If crtlType = GetType(MenuStrip) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(System.Windows.Forms.Label) Then

                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(ToolStrip) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                If crtlType = GetType(DateTimePicker) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                ' Walks TabControl, then TabPage, then the page's direct children. Inside a
                ' GroupBox on a page it goes one level deeper, and no further.
                If crtlType = GetType(TabControl) Then
                    For Each tabCrtl As Control In crtl.Controls
                        Dim crtlTypeTab As Type = tabCrtl.GetType
                        If crtlTypeTab = GetType(TabPage) Then
                            For Each tabCrtl2 As Control In tabCrtl.Controls
                                Dim crtlTypeTab2 As Type = tabCrtl2.GetType
                                If crtlTypeTab2 = GetType(TextBox) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                If crtlTypeTab2 = GetType(Button) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                If crtlTypeTab2 = GetType(ListBox) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                If crtlTypeTab2 = GetType(ComboBox) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                If crtlTypeTab2 = GetType(RadioButton) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                If crtlTypeTab2 = GetType(CheckBox) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If

                                If crtlTypeTab2 = GetType(Label) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                If crtlTypeTab2 = GetType(RichTextBox) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                If crtlTypeTab2 = GetType(BindingNavigator) Then
                                    tabCrtl2.BackColor = BGSkin
                                    tabCrtl2.ForeColor = FGSkin
                                End If
                                ' The children of the group box take the normal skin colours. The
                                ' box itself is then given the odd-row colours after its children.
                                If crtlTypeTab2 = GetType(GroupBox) Then
                                    For Each tabCrtl3 In tabCrtl2.Controls
                                        Dim crtlTypeTab3 As Type = tabCrtl3.GetType
                                        If crtlTypeTab3 = GetType(TextBox) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(Button) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(ListBox) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(ComboBox) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(RadioButton) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(CheckBox) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(Label) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(DateTimePicker) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                        If crtlTypeTab3 = GetType(GroupBox) Then
                                            tabCrtl3.BackColor = BGSkin
                                            tabCrtl3.ForeColor = FGSkin
                                        End If
                                    Next
                                    tabCrtl2.BackColor = OddRowBGSkin
                                    tabCrtl2.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' Each tab page gets the odd-row colours once its children have been
                            ' recoloured.
                            tabCrtl.BackColor = OddRowBGSkin
                            tabCrtl.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                If crtlType = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                End If
                ' The chart-specific settings always go to ChartMemUse, whichever C1Chart instance
                ' matched. The plot area gets a two-colour background from the odd-row and
                ' even-row skin colours.
                If crtlType = GetType(C1.Win.C1Chart.C1Chart) Then
                    crtl.BackColor = BGSkin
                    crtl.ForeColor = FGSkin
                    ChartMemUse.ColorGeneration = PcolorGeneration
                    ChartMemUse.ChartArea.PlotArea.BackColor = OddRowBGSkin
                    ChartMemUse.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                    ChartMemUse.ChartArea.PlotArea.ForeColor = EvenRowFGSkin
                End If
                If crtlType = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    crtl.BackColor = OddRowBGSkin
                    crtl.ForeColor = OddRowFGSkin
                End If
            Next
        End If
        ' If a failing counter in LoadCounters called Me.Close and FormClosing has run, blnclosing
        ' is True here and the timer is never enabled.
        If blnclosing = False Then
            MaxAxisY = 100
            Counter1 = 0
            Counter2 = 1
            ' 119 matches the 120 points that LoadCounters gives each series. Checking Rdo2Min can
            ' also run its CheckedChanged handler, which clears the series and resets Counter1 and
            ' Counter2 again.
            IntTime = 119
            Rdo2Min.Checked = True
            AvgCounter = 0

            ' One tick per second, so each chart slot is one second and five ticks make one AVG
            ' entry.
            Timer1.Interval = 1000
            Timer1.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' For each of counters 1 to 3 in turn, the tick shifts the sample window, reads a new sample,
    ''' averages the last five and every fifth tick updates the long average. It then writes the
    ''' point into the chart series with the same index. A failed read ends the tick before the
    ''' remaining counters.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Counter1 = Counter1 + 1
        Counter2 = Counter2 + 1
        AvgCounter = AvgCounter + 1

        ' With IntTime = 119, Counter1 runs 1, 2 … 119, then 0. Counter2 starts at 1 and runs 2 …
        ' 119, 0, 1, so it stays one slot ahead of Counter1 around the ring.
        If Counter1 > IntTime Then Counter1 = 0
        If Counter2 > IntTime Then Counter2 = 0
        ' Starting from 0, the fifth tick brings AvgCounter to 5, which resets it to 0. The
        ' history update below therefore runs on ticks 5, 10, 15 and so on.
        If AvgCounter >= 5 Then AvgCounter = 0

        'Processor % Utilization
        AV1(4) = AV1(3)
        AV1(3) = AV1(2)
        AV1(2) = AV1(1)
        AV1(1) = AV1(0)
        ' NextValue returns a Single, which is rounded to a whole number when stored in the Int64
        ' window, so fractional values are lost. LoadCounters takes one reading from PerfCnt1 to
        ' PerfCnt3 to check them, so the samples taken here follow that reading.
        If Not ReadSample(PerfCnt1, AV1(0)) Then Exit Sub
        ' The "/" result is a Double, rounded when it is stored in the Int64. For example, samples
        ' 10, 11, 11, 11, 11 give 54 / 5 = 10.8, which is stored as 11. Just after LoadCounters
        ' the window still holds zeros, so a first sample of 50 averages to 10.
        AvgValue = (AV1(4) + AV1(3) + AV1(2) + AV1(1) + AV1(0)) / 5
        ' Pushes the current five-second average into the history, dropping the oldest at index
        ' 11. The twelve entries therefore cover about the last minute.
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

            ' Until twelve entries have been pushed, the empty slots count as zero. For example,
            ' after three pushes of 60 the result is 180 / 12 = 15.
            AvgValue1 = (AVG1(11) + AVG1(10) + AVG1(9) + AVG1(8) + AVG1(7) + AVG1(6) + AVG1(5) + AVG1(4) + AVG1(3) + AVG1(2) + AVG1(1) + AVG1(0)) / 12
            TxtAvg1.Text = Format(AvgValue1, StrNumFmt)
        End If

        TxtVal1.Text = Format(AvgValue, StrNumFmt)

        ' The newest point goes into slot Counter1 with X equal to that slot index. Older points
        ' stay in place, so the trace wraps around the chart rather than scrolling.
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ' The slot just ahead of the newest point is overwritten with -1000, far below the
        ' readings. This leaves a moving gap between the newest and oldest data.
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter2) = New PointF(Counter2, -1000)
        
        AV2(4) = AV2(3)
        AV2(3) = AV2(2)
        AV2(2) = AV2(1)
        AV2(1) = AV2(0)
        ' If this read fails, the chart and text boxes keep counter 1's update but not those of
        ' counters 2 and 3, and Timer1 has already been stopped.
        If Not ReadSample(PerfCnt2, AV2(0)) Then Exit Sub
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
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter2) = New PointF(Counter2, -1000)

        AV3(4) = AV3(3)
        AV3(3) = AV3(2)
        AV3(2) = AV3(1)
        AV3(1) = AV3(0)
        ' Same steps for the third series, using PerfCnt3, AV3, AVG3, AvgValue3 and series 2.
        If Not ReadSample(PerfCnt3, AV3(0)) Then Exit Sub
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
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter2) = New PointF(Counter2, -1000)

    End Sub

    ''' <summary>
    ''' Reads one sample of a counter for Timer1_Tick. A failed read stops monitoring, says so and
    ''' returns False, so the tick ends there.
    ''' </summary>
    Private Function ReadSample(ByVal counter As PerformanceCounter, ByRef sample As Int64) As Boolean
        Try
            sample = counter.NextValue()
            Return True
        Catch ex As Exception
            ' A timer keeps firing while a modal message box runs the message loop. Disabling it
            ' first stops repeated failing ticks from stacking up more message boxes.
            Timer1.Enabled = False
            ' Setting the caption to "Start" lets CmdStop_Click resume sampling on the next click.
            CmdStop.Text = "Start"
            MsgBox("Unable to read " & counter.CounterName & ", monitoring stopped. " & "Error:" & ex.Message, , "ERROR")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets the sample windows, binds each counter to CurrentDB with a category, counter name and
    ''' instance, and prepares the chart series and labels. Steps run in order, and the first
    ''' counter that throws shows a message, closes the form and returns, so nothing after it is
    ''' configured.
    ''' </summary>
    Private Sub LoadCounters()
        ChartMemUse.Header.Text = "VMware Analysis For " & CurrentDB

        ' Setting the arrays to Nothing and reallocating them with ReDim gives fresh zeroed
        ' windows of seven elements, indexes 0 to 6.
        AV1 = Nothing
        AV2 = Nothing
        AV3 = Nothing
        AV4 = Nothing
        AV5 = Nothing
        AV6 = Nothing
        AV7 = Nothing
        AV8 = Nothing
        AV9 = Nothing

        ReDim AV1(6)
        ReDim AV2(6)
        ReDim AV3(6)
        ReDim AV4(6)
        ReDim AV5(6)
        ReDim AV6(6)
        ReDim AV7(6)
        ReDim AV8(6)
        ReDim AV9(6)

        ' The processor counters use the "_Total" instance. The memory counters use an empty
        ' instance name.
        Instance1 = "_Total"
        Instance2 = "_Total"
        Instance3 = ""
        Instance4 = ""
        Instance5 = ""
        Instance6 = ""
        Instance7 = ""
        Instance8 = ""
        Instance9 = ""

        Try
            ' Counters are read from the machine named by CurrentDB, the same name shown in the
            ' chart header. For PerfCnt1 to PerfCnt3 one value is read here to check the counter;
            ' later values are read in Timer1_Tick.
            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "VM Processor"
            PerfCnt1.CounterName = "% Processor Time"
            PerfCnt1.InstanceName = Instance1
            PerfCnt1.NextValue()
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Processor. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "VM Processor"
            PerfCnt2.CounterName = "Effective VM Speed in MHz"
            PerfCnt2.InstanceName = Instance2
            PerfCnt2.NextValue()
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Processor Effective VM Speed. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try
            PerfCnt3.MachineName = CurrentDB
                PerfCnt3.CategoryName = "VM Memory"
            PerfCnt3.CounterName = "Memory Active in MB"
            PerfCnt3.InstanceName = Instance3
            PerfCnt3.NextValue()
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Memory Active. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "VM Memory"
            PerfCnt4.CounterName = "Memory Mapped in MB"
            PerfCnt4.InstanceName = Instance4
            ' PerfCnt4 to PerfCnt12 are shown once here as the Single value's ToString. The timer
            ' never refreshes these labels.
            LblMemMapped.Text = PerfCnt4.NextValue.ToString
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Memory Mapped. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try
            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "VM Memory"
            PerfCnt5.CounterName = "Memory Swapped in MB"
            PerfCnt5.InstanceName = Instance5
            LblMemSwapped.Text = PerfCnt5.NextValue.ToString
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Memory Swapped. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try
            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "VM Memory"
            PerfCnt6.CounterName = "Memory Used in MB"
            PerfCnt6.InstanceName = Instance6
            LblMemUsed.Text = PerfCnt6.NextValue.ToString
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Memory Used. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try
            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "VM Processor"
            PerfCnt7.CounterName = "Shares"
            ' The instance name is written directly here rather than taken from an Instance field.
            PerfCnt7.InstanceName = "_Total"
            LblCPUShareAmt.Text = PerfCnt7.NextValue.ToString()
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Processor Shares. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try

            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = "VM Processor"
            PerfCnt8.CounterName = "Limit in MHz"
            PerfCnt8.InstanceName = "_Total"
            ' Converting the Single to Decimal before ToString prints a large whole value in full.
            ' For example, 10000000 appears as "10000000" rather than the Single's exponent form.
            LblProcLimitamt.Text = CDec(PerfCnt8.NextValue()).ToString
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Processor Limit in MHz. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = "VM Processor"
            PerfCnt9.CounterName = "Host processor speed in MHz"
            PerfCnt9.InstanceName = "_Total"
            LblProcSpeedAmt.Text = PerfCnt9.NextValue.ToString()
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Processor Host Process Speed. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try
            PerfCnt10.MachineName = CurrentDB
            PerfCnt10.CategoryName = "VM Memory"
            PerfCnt10.CounterName = "Memory Reservation in MB"
            ' Empty instance name, matching the other "VM Memory" counters.
            PerfCnt10.InstanceName = ""
            LblMemResvAmt.Text = PerfCnt10.NextValue.ToString()
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Memory Reservation. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try
            PerfCnt11.MachineName = CurrentDB
            PerfCnt11.CategoryName = "VM Memory"
            PerfCnt11.CounterName = "Memory Shares"
            PerfCnt11.InstanceName = ""
            LblMemshareamt.Text = PerfCnt11.NextValue.ToString()
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Memory Shares. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        Try
            PerfCnt12.MachineName = CurrentDB
            PerfCnt12.CategoryName = "VM Memory"
            PerfCnt12.CounterName = "Memory Limit in MB"
            PerfCnt12.InstanceName = ""
            LblMemLimitAmt.Text = CDec(PerfCnt12.NextValue()).ToString
        Catch ex As Exception
            MsgBox("This machine cannot create an instance of the VM Memory Limtit. " & vbNewLine & _
                   "Please insure this machine is a virtual and that VM performance counters " & vbNewLine & _
                   " have been installed, Form will close. " & _
                   "Error:" & ex.Message, , _
                   "ERROR")
            Me.Close()
            Exit Sub
        End Try

        ' Series 0 to 2 are cleared and relabelled with the names of PerfCnt1 to PerfCnt3, in the
        ' same order the tick writes them.
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).Label = PerfCnt1.CounterName
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).Label = PerfCnt2.CounterName
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).Label = PerfCnt3.CounterName

        ' 120 points per series matches IntTime = 119, so every Counter1 and Counter2 value from 0
        ' to 119 falls within the series.
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120

        LblVal1.Text = PerfCnt1.CounterName
        ' The assignments that follow set the text boxes from numeric values, which Visual Basic
        ' converts to the string "0". They stay at 0 until the first tick, or the fifth tick for
        ' the average boxes.
        TxtVal1.Text = 0
        LblAvg1.Text = PerfCnt1.CounterName
        TxtAvg1.Text = 0
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = True

        ' Series 1's text labels use a fixed short caption instead of the counter name.
        LblVal2.Text = "Eff. VM Speed in MHZ"
        TxtVal2.Text = 0
        LblAvg2.Text = "Eff. VM Speed in MHz"
        TxtAvg2.Text = 0
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = True

        LblVal3.Text = PerfCnt3.CounterName
        TxtVal3.Text = 0
        LblAvg3.Text = PerfCnt3.CounterName
        TxtAvg3.Text = 0
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = True

        ' Series 3 to 8 get no data from this form, so their legend entries are hidden.
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = False
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = False
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = False
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = False
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = False
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = False
    End Sub

    ''' <summary>
    ''' Each scale handler sets the Y-axis maximum and MaxAxisY to the value in its button's name.
    ''' Checked is not tested, so the handler also runs when the button is unchecked.
    ''' </summary>
    Private Sub Rdo100_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo100.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 100
        MaxAxisY = 100
    End Sub


    Private Sub Rdo250_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo250.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 250
        MaxAxisY = 250
    End Sub

    Private Sub Rdo500_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo500.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 500
        MaxAxisY = 500
    End Sub

    Private Sub Rdo1000_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo1000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 1000
        MaxAxisY = 1000
    End Sub

    Private Sub Rdo10000_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo10000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 10000
        MaxAxisY = 10000
    End Sub

    Private Sub Rdo100000_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo100000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 100000
        MaxAxisY = 100000
    End Sub

    Private Sub Rdo1000000_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo1000000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 1000000
        MaxAxisY = 1000000
    End Sub

    Private Sub Rdo10000000_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo10000000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 10000000
        MaxAxisY = 10000000
    End Sub

    Private Sub Rdo100000000_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo100000000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 100000000
        MaxAxisY = 100000000
    End Sub

    ''' <summary>
    ''' Switching to five minutes restarts the ring at slot 0 with the gap at slot 1, clears the
    ''' three series and gives each 300 points. IntTime = 299 then makes Counter1 run 1 … 299, then
    ''' 0.
    ''' </summary>
    Private Sub Rdo5Min_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo5Min.CheckedChanged
        IntTime = 299
        Counter1 = 0
        Counter2 = 1
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()

        ' The X-axis maximum is set to the point count, so the whole ring fits the axis.
        ChartMemUse.ChartArea.AxisX.Max = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 300


    End Sub

    ''' <summary>
    ''' Returns the ring to the two-minute size of 120 slots, restarting from slot 0 with the series
    ''' cleared. The sample windows and averages are kept.
    ''' </summary>
    Private Sub Rdo2Min_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rdo2Min.CheckedChanged
        IntTime = 119
        Counter1 = 0
        Counter2 = 1
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()

        ChartMemUse.ChartArea.AxisX.Max = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120

    End Sub

    ''' <summary>
    ''' Toggles the timer based on the button's current caption. Any caption other than "Stop",
    ''' including the "Start" set by ReadSample, restarts the timer.
    ''' </summary>
    Private Sub CmdStop_Click(sender As System.Object, e As System.EventArgs) Handles CmdStop.Click
        If CmdStop.Text = "Stop" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Stop"
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            ' The path is built from the process's current directory, which need not be the
            ' executable's folder. Process.Start opens the PDF with its associated program, and
            ' any failure lands in the message below.
            Process.Start(System.Environment.CurrentDirectory + "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf " & "ERROR: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the twelve counters and the chart, disposes the form, and then sets blnclosing,
    ''' which Load checks before starting the timer.
    ''' </summary>
    Private Sub WelvatoMemMonitor_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        PerfCnt1.Dispose()
        PerfCnt2.Dispose()
        PerfCnt3.Dispose()
        PerfCnt4.Dispose()
        PerfCnt5.Dispose()
        PerfCnt6.Dispose()
        PerfCnt7.Dispose()
        PerfCnt8.Dispose()
        PerfCnt9.Dispose()
        PerfCnt10.Dispose()
        PerfCnt11.Dispose()
        PerfCnt12.Dispose()
        ChartMemUse.Dispose()
        Me.Dispose()
        blnclosing = True
    End Sub
End Class
