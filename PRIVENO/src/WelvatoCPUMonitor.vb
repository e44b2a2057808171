' Samples Windows performance counters on the machine named by CurrentDB, either per-processor or
' the combined processor time plus the processor queue length, and draws them as a sweeping chart
' with text readouts. Load sets the processor count, shows a SQL Server signal-wait percentage,
' configures the counters through LoadCounters and starts a one-second timer. Each Timer1_Tick
' reads every configured counter and smooths it over five samples. Every fifth smoothed value goes
' into a twelve-slot history, and the newest point is written at a cursor slot that wraps around
' the chart. The Instance strings decide which processor counters are read, and the Stop button's
' caption records whether sampling should be running.
Imports System.Data.SqlClient
Imports System
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Chart
Imports Microsoft.Win32
Imports System.Configuration.Assemblies
Imports System.Diagnostics
Imports System.Runtime.InteropServices

Public Class WelvatoCPUMonitor

    Dim Server As String

    ''' <summary>
    ''' One counter per chart series: PerfCnt0 to PerfCnt7 feed series 0 to 7 and PerfCnt8 feeds
    ''' series 8, the queue length. They are created empty and only get a machine, category, counter
    ''' and instance in LoadCounters.
    ''' </summary>
    Private PerfCnt0 As New PerformanceCounter
    Private PerfCnt1 As New PerformanceCounter
    Private PerfCnt2 As New PerformanceCounter
    Private PerfCnt3 As New PerformanceCounter
    Private PerfCnt4 As New PerformanceCounter
    Private PerfCnt5 As New PerformanceCounter
    Private PerfCnt6 As New PerformanceCounter
    Private PerfCnt7 As New PerformanceCounter
    Private PerfCnt8 As New PerformanceCounter

    ''' <summary>
    ''' Instance names filled by LoadCounters. Timer1_Tick reads a processor counter only when its
    ''' matching string is non-empty, so these strings switch each processor series on or off.
    ''' Instance8 is only a label, because the queue counter is read unconditionally.
    ''' </summary>
    Private Instance0 As String
    Private Instance1 As String
    Private Instance2 As String
    Private Instance3 As String
    Private Instance4 As String
    Private Instance5 As String
    Private Instance6 As String
    Private Instance7 As String
    Private Instance8 As String

    ''' <summary>
    ''' Five-sample smoothing windows, one per counter, with index 0 the newest. The arrays have
    ''' seven slots but only 0 to 4 are shifted or summed. AV8 holds the queue-length samples.
    ''' </summary>
    Dim AV0(6) As Long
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
    ''' History of smoothed values, pushed once every five ticks. Slots 0 to 11 are used, so a full
    ''' history spans twelve pushes, or sixty one-second ticks.
    ''' </summary>
    Dim AVG0(12) As Long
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

    Dim MaxAxisY As Integer

    ''' <summary>
    ''' AvgValue is scratch shared by every block in Timer1_Tick. Each block overwrites it with its
    ''' own five-sample average before displaying and plotting it, and the queue block finally
    ''' stores the raw queue reading in it. AvgValue0 to AvgValue7 keep the latest twelve-slot
    ''' average per processor.
    ''' </summary>
    Private AvgValue As Long
    Private AvgValue0 As Long
    Private AvgValue1 As Long
    Private AvgValue2 As Long
    Private AvgValue3 As Long
    Private AvgValue4 As Long
    Private AvgValue5 As Long
    Private AvgValue6 As Long
    Private AvgValue7 As Long
    Private AvgValue8 As Long

    ''' <summary>
    ''' Cycles 0 to 4; the twelve-slot history is pushed only on ticks where it wraps back to 0.
    ''' </summary>
    Private AvgCounter As Int16

    ''' <summary>
    ''' Counter1 is the chart slot for the newest point and Counter2 the slot just after it. Both
    ''' wrap past IntTime, so Counter2 stays one ahead of Counter1 modulo IntTime + 1.
    ''' </summary>
    Private Counter1 As Int16
    Private Counter2 As Int16
    ''' <summary>
    ''' Highest slot index: 119 for 120 slots, 299 for 300 slots. It must stay one less than the
    ''' PointData length set alongside it, so that both cursors index slots that exist.
    ''' </summary>
    Private IntTime As Int16

    Dim strDrives As String
    Dim StrPerfCounter As String
    ''' <summary>
    ''' 0 selects the single _Total counter; any other value tells LoadCounters how many
    ''' per-processor counters to configure.
    ''' </summary>
    Private CPUCount As Int16

    ''' <summary>
    ''' The timer is stopped before the counters and chart are disposed, so no later tick reads a
    ''' disposed counter or writes into a disposed chart.
    ''' </summary>
    Private Sub WelvatoCPUMonitor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Timer1.Enabled = False
        Timer1.Stop()
        Timer1.Dispose()
        PerfCnt0.Dispose()
        PerfCnt1.Dispose()
        PerfCnt2.Dispose()
        PerfCnt3.Dispose()
        PerfCnt4.Dispose()
        PerfCnt5.Dispose()
        PerfCnt6.Dispose()
        PerfCnt7.Dispose()
        PerfCnt8.Dispose()
        ChartCPU.Dispose()

    End Sub

    Private Sub frmCPU2Monitor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' CPUCount must be set before LoadCounters runs, because LoadCounters reads it. ChkAllCPU
        ' later replaces it with 0 or with CurrentCPUCnt again.
        CPUCount = CurrentCPUCnt
        ' The signal-wait figure is read once here; nothing in the timer refreshes it.
        SignalWaits()


        '*************************************************************** 
        '                  Setup the Group Values 
        '*************************************************************** 


        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = False
        ' Series 0 above and series 1 to 8 here all start without a legend entry; LoadCounters
        ' turns on only the entries for the counters it configures.
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = False


        '*************************************************************** 
        '             Load the Selected Performance Counters 
        '*************************************************************** 
        LoadCounters()

        ' Checking Rdo2Min raises its handler only if it was not already checked. So the window
        ' size and both cursors are also set explicitly below, giving the same two-minute state
        ' either way, and AvgCounter starts its five-tick cycle from 0.
        Rdo2Min.Checked = True
        MaxAxisY = 100

        Counter1 = 0
        Counter2 = 1
        IntTime = 119
        AvgCounter = 0

        ' Is GetType compares exact types, so only controls whose type is exactly one of those
        ' listed take the skin colours. Subclasses don't match, and the loop walks only
        ' Me.Controls, so controls nested inside panels or group boxes keep their own colours.
        If strSkin <> "Default" Then

            Dim cset As C1.Win.C1Chart3D.ColorSetEnum
            Dim cgen As C1.Win.C1Chart.ColorGeneration
            cset = Pcolorset
            cgen = PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            For Each ctrl As Control In Me.Controls
                Dim ctrlType As Type = ctrl.[GetType]()
                If ctrlType Is GetType(TextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If ctrlType Is GetType(Button) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(ListBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(ComboBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(RadioButton) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(GroupBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(CheckBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(Panel) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(RichTextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(MenuStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(Label) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(ToolStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ctrlType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' The chart also takes the skin's colour generation, plus two plot-area background
                ' colours and a plot-area text colour.
                If ctrlType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin

                    ChartCPU.ColorGeneration = cgen


                    ChartCPU.ChartArea.PlotArea.BackColor = OddRowBGSkin
                    ChartCPU.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                    ChartCPU.ChartArea.PlotArea.ForeColor = EvenRowFGSkin
                End If
            Next

        End If


        ' One tick per second, so the 120-slot and 300-slot windows cover two and five minutes of
        ' readings.
        Timer1.Interval = 1000
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Each processor block follows the same order: shift its AV window, read the counter, average
    ''' five slots, push the history every fifth tick, then display and plot. Example: readings 10,
    ''' 20, 30, 40, 50 give 150 / 5 = 30, which is shown in the TxtVal box and plotted. Right after
    ''' LoadCounters the window is zero-filled, so a first reading of 40 shows as 40 / 5 = 8 until
    ''' five samples have arrived.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Counter1 = Counter1 + 1
        Counter2 = Counter2 + 1
        AvgCounter = AvgCounter + 1

        ' With IntTime 119, the tick that brings Counter1 to 119 wraps Counter2 from 120 to 0. On
        ' the next tick Counter1 wraps to 0 and Counter2 moves to 1.
        If Counter1 > IntTime Then
            Counter1 = 0
        End If
        If Counter2 > IntTime Then
            Counter2 = 0
        End If

        ' AvgCounter starts at 0 and is incremented first, so the first push happens on the fifth
        ' tick and then on every fifth tick after.
        If AvgCounter >= 5 Then
            AvgCounter = 0
        End If

        If Instance0 <> "" Then
            ' Shifting runs from the oldest slot down, so each value moves up before the one below
            ' it is overwritten. Reversing the order would copy the newest value into every slot.
            AV0(4) = AV0(3)
            AV0(3) = AV0(2)
            AV0(2) = AV0(1)
            AV0(1) = AV0(0)

            ' NextValue returns a Single, and storing it in the Long array rounds it to a whole
            ' percentage. A rate counter like % Processor Time yields 0 on the first read after it
            ' is configured, so the first sample in each window is 0.
            AV0(0) = PerfCnt0.NextValue()
            ' CLng rounds the Double quotient to the nearest whole number. A sum of whole numbers
            ' divided by 5 never ends in .5, so no tie arises here.
            AvgValue = CLng((AV0(4) + AV0(3) + AV0(2) + AV0(1) + AV0(0)) / 5)
            If AvgCounter = 0 Then
                AVG0(11) = AVG0(10)
                AVG0(10) = AVG0(9)
                AVG0(9) = AVG0(8)
                AVG0(8) = AVG0(7)
                AVG0(7) = AVG0(6)
                AVG0(6) = AVG0(5)
                AVG0(5) = AVG0(4)
                AVG0(4) = AVG0(3)
                AVG0(3) = AVG0(2)
                AVG0(2) = AVG0(1)
                AVG0(1) = AVG0(0)

                AVG0(0) = AvgValue

                ' All twelve slots start at zero, so a first push of 30 gives 30 / 12 = 2.5, which
                ' CLng rounds to the even 2. The figure becomes a true sixty-second average only
                ' after twelve pushes.
                AvgValue0 = CLng((AVG0(11) + AVG0(10) + AVG0(9) + AVG0(8) + AVG0(7) + AVG0(6) + AVG0(5) + AVG0(4) + AVG0(3) + AVG0(2) + AVG0(1) + AVG0(0)) / 12)
                ' The text boxes are numbered from 1: AvgValue0 goes to TxtAvg1, and so on up to
                ' AvgValue7 in TxtAvg8.
                TxtAvg1.Text = AvgValue0
            End If
            TxtVal1.Text = AvgValue
            ' Writes the newest smoothed value at the cursor and -1000 into the slot just ahead.
            ' No processor percentage can be -1000, so it overwrites the oldest point and marks
            ' where the sweep currently ends.
            ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If

        If Instance1 <> "" Then
            AV1(4) = AV1(3)
            AV1(3) = AV1(2)
            AV1(2) = AV1(1)
            AV1(1) = AV1(0)
            AV1(0) = PerfCnt1.NextValue()
            AvgValue = CLng((AV1(4) + AV1(3) + AV1(2) + AV1(1) + AV1(0)) / 5)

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

                AvgValue1 = CLng((AVG1(11) + AVG1(10) + AVG1(9) + AVG1(8) + AVG1(7) + AVG1(6) + AVG1(5) + AVG1(4) + AVG1(3) + AVG1(2) + AVG1(1) + AVG1(0)) / 12)
                TxtAvg2.Text = AvgValue1
            End If
            ' This must stay inside the block that just computed AvgValue, because the next block
            ' overwrites that shared field.
            TxtVal2.Text = AvgValue

            ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If

        ' Series 2 to 7 repeat the same pattern with their own windows, counters and text boxes. A
        ' block runs only when LoadCounters filled its Instance string.
        If Instance2 <> "" Then
            AV2(4) = AV2(3)
            AV2(3) = AV2(2)
            AV2(2) = AV2(1)
            AV2(1) = AV2(0)

            AV2(0) = PerfCnt2.NextValue()
            AvgValue = CLng((AV2(4) + AV2(3) + AV2(2) + AV2(1) + AV2(0)) / 5)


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

                AvgValue2 = CLng((AVG2(11) + AVG2(10) + AVG2(9) + AVG2(8) + AVG2(7) + AVG2(6) + AVG2(5) + AVG2(4) + AVG2(3) + AVG2(2) + AVG2(1) + AVG2(0)) / 12)
                TxtAvg3.Text = AvgValue2
            End If
            TxtVal3.Text = AvgValue

            ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If

        If Instance3 <> "" Then
            AV3(4) = AV3(3)
            AV3(3) = AV3(2)
            AV3(2) = AV3(1)
            AV3(1) = AV3(0)

            AV3(0) = PerfCnt3.NextValue()
            AvgValue = CLng((AV3(4) + AV3(3) + AV3(2) + AV3(1) + AV3(0)) / 5)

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

                AvgValue3 = CLng((AVG3(11) + AVG3(10) + AVG3(9) + AVG3(8) + AVG3(7) + AVG3(6) + AVG3(5) + AVG3(4) + AVG3(3) + AVG3(2) + AVG3(1) + AVG3(0)) / 12)
                TxtAvg4.Text = AvgValue3
            End If
            TxtVal4.Text = AvgValue

            ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If

        If Instance4 <> "" Then
            AV4(4) = AV4(3)
            AV4(3) = AV4(2)
            AV4(2) = AV4(1)
            AV4(1) = AV4(0)

            AV4(0) = PerfCnt4.NextValue()
            AvgValue = CLng((AV4(4) + AV4(3) + AV4(2) + AV4(1) + AV4(0)) / 5)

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

                AvgValue4 = CLng((AVG4(11) + AVG4(10) + AVG4(9) + AVG4(8) + AVG4(7) + AVG4(6) + AVG4(5) + AVG4(4) + AVG4(3) + AVG4(2) + AVG4(1) + AVG4(0)) / 12)
                TxtAvg5.Text = AvgValue4
            End If
            TxtVal5.Text = AvgValue
            ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If

        If Instance5 <> "" Then
            AV5(4) = AV5(3)
            AV5(3) = AV5(2)
            AV5(2) = AV5(1)
            AV5(1) = AV5(0)

            AV5(0) = PerfCnt5.NextValue()
            AvgValue = CLng((AV5(4) + AV5(3) + AV5(2) + AV5(1) + AV5(0)) / 5)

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

                AvgValue5 = CLng((AVG5(11) + AVG5(10) + AVG5(9) + AVG5(8) + AVG5(7) + AVG5(6) + AVG5(5) + AVG5(4) + AVG5(3) + AVG5(2) + AVG5(1) + AVG5(0)) / 12)
                TxtAvg6.Text = AvgValue5
            End If
            TxtVal6.Text = AvgValue
            ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If

        If Instance6 <> "" Then
            AV6(4) = AV6(3)
            AV6(3) = AV6(2)
            AV6(2) = AV6(1)
            AV6(1) = AV6(0)

            AV6(0) = PerfCnt6.NextValue()
            AvgValue = CLng((AV6(4) + AV6(3) + AV6(2) + AV6(1) + AV6(0)) / 5)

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

                AvgValue6 = CLng((AVG6(11) + AVG6(10) + AVG6(9) + AVG6(8) + AVG6(7) + AVG6(6) + AVG6(5) + AVG6(4) + AVG6(3) + AVG6(2) + AVG6(1) + AVG6(0)) / 12)
                TxtAvg7.Text = AvgValue6

            End If
            TxtVal7.Text = AvgValue
            ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If

        If Instance7 <> "" Then
            AV7(4) = AV7(3)
            AV7(3) = AV7(2)
            AV7(2) = AV7(1)
            AV7(1) = AV7(0)

            AV7(0) = PerfCnt7.NextValue()
            AvgValue = CLng((AV7(4) + AV7(3) + AV7(2) + AV7(1) + AV7(0)) / 5)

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

                AvgValue7 = CLng((AVG7(11) + AVG7(10) + AVG7(9) + AVG7(8) + AVG7(7) + AVG7(6) + AVG7(5) + AVG7(4) + AVG7(3) + AVG7(2) + AVG7(1) + AVG7(0)) / 12)
                TxtAvg8.Text = AvgValue7
            End If
            TxtVal8.Text = AvgValue

            ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
            ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter2) = New PointF(CSng(Counter2), -1000)
        End If


        '*************************************************************
        '     Update the Performance Values in the Chart
        '*************************************************************

        AvgValue = PerfCnt8.NextValue()
        ' The queue series is plotted from the raw reading, unlike the smoothed processor series;
        ' only the text box below shows the five-sample average.
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter1) = New PointF(CSng(Counter1), AvgValue)
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter2) = New PointF(CSng(Counter2), -1000)

        AV8(4) = AV8(3)
        AV8(3) = AV8(2)
        AV8(2) = AV8(1)
        AV8(1) = AV8(0)

        AV8(0) = AvgValue
        ' No CLng here, so the fraction survives: samples 1, 0, 2, 0, 0 show as 0.6. This block
        ' runs on every tick because the queue counter is configured unconditionally.
        TxtCPUQueue.Text = ((AV8(4) + AV8(3) + AV8(2) + AV8(1) + AV8(0)) / 5)
    End Sub


    ''' <summary>
    ''' Rebuilds counter settings, readouts and chart series from CPUCount; it is called at load and
    ''' from ChkAllCPU. It only ever makes readouts and legend entries visible, so callers must hide
    ''' them first when fewer counters should show. It always sizes the series to 120 slots and
    ''' leaves IntTime alone.
    ''' </summary>
    Private Sub LoadCounters()

        ' Clearing every instance first means any processor not re-enabled below is skipped by
        ' Timer1_Tick.
        Instance0 = ""
        Instance1 = ""
        Instance2 = ""
        Instance3 = ""
        Instance4 = ""
        Instance5 = ""
        Instance6 = ""
        Instance7 = ""
        Instance8 = ""

        ChartCPU.Header.Text = "CPU Analysis For " & CurrentDB


        ' The windows are replaced with fresh zeroed arrays, so five-sample smoothing restarts
        ' from zero. The AVG histories and AvgValue fields are not touched, so the minute averages
        ' still blend in earlier values.
        AV0 = Nothing
        AV1 = Nothing
        AV2 = Nothing
        AV3 = Nothing
        AV4 = Nothing
        AV5 = Nothing
        AV6 = Nothing
        AV7 = Nothing
        AV8 = Nothing

        AV0 = New Long(6) {}
        AV1 = New Long(6) {}
        AV2 = New Long(6) {}
        AV3 = New Long(6) {}
        AV4 = New Long(6) {}
        AV5 = New Long(6) {}
        AV6 = New Long(6) {}
        AV7 = New Long(6) {}
        AV8 = New Long(6) {}


        ' _Total is the processor category's combined instance, so series 0 shows overall
        ' processor time and no other processor series is configured.
        If CPUCount = 0 Then
            Instance0 = "_Total"
            ChartCPU.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = True


            PerfCnt0.MachineName = CurrentDB
            PerfCnt0.CategoryName = "Processor"
            PerfCnt0.CounterName = "% Processor Time"
            PerfCnt0.InstanceName = Instance0


            LblAvg1.Visible = True
            LblVal1.Visible = True
            TxtAvg1.Visible = True
            TxtVal1.Visible = True

        End If

        If CPUCount > 0 Then
            ' Assigning the Integer 0 to a String field stores "0", the instance name of the first
            ' processor. The tests below use the same conversion for instances 1 to 7.
            Instance0 = 0
            ChartCPU.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = True

            PerfCnt0.MachineName = CurrentDB
            PerfCnt0.CategoryName = "Processor"
            PerfCnt0.CounterName = "% Processor Time"
            PerfCnt0.InstanceName = Instance0

            LblAvg1.Visible = True
            LblVal1.Visible = True
            TxtAvg1.Visible = True
            TxtVal1.Visible = True

        End If


        ' Processors are added in groups of one, two and four, at counts above 1, 3 and 7. A count
        ' of 3 therefore shows CPU 0 and 1, and 6 shows CPU 0 to 3.
        If CPUCount > 1 Then

            Instance1 = 1
            ChartCPU.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = True


            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "Processor"
            PerfCnt1.CounterName = "% Processor Time"
            PerfCnt1.InstanceName = Instance1

            LblAvg2.Visible = True
            LblVal2.Visible = True
            TxtAvg2.Visible = True
            TxtVal2.Visible = True
        End If

        If CPUCount > 3 Then
            Instance2 = 2
            Instance3 = 3
            ChartCPU.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = True
            ChartCPU.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = True

            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "Processor"
            PerfCnt2.CounterName = "% Processor Time"
            PerfCnt2.InstanceName = Instance2

            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "Processor"
            PerfCnt3.CounterName = "% Processor Time"
            PerfCnt3.InstanceName = Instance3

            LblAvg3.Visible = True
            LblVal3.Visible = True
            TxtAvg3.Visible = True
            TxtVal3.Visible = True

            LblAvg4.Visible = True
            LblVal4.Visible = True
            TxtAvg4.Visible = True
            TxtVal4.Visible = True
        End If
        ' Eight is the most this form samples, since there are only eight processor series; any
        ' count above 7 shows CPU 0 to 7.
        If CPUCount > 7 Then
            Instance4 = 4
            Instance5 = 5
            Instance6 = 6
            Instance7 = 7

            ChartCPU.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = True
            ChartCPU.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = True
            ChartCPU.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = True
            ChartCPU.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = True


            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = "Processor"
            PerfCnt4.CounterName = "% Processor Time"
            PerfCnt4.InstanceName = Instance4

            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "Processor"
            PerfCnt5.CounterName = "% Processor Time"
            PerfCnt5.InstanceName = Instance5

            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "Processor"
            PerfCnt6.CounterName = "% Processor Time"
            PerfCnt6.InstanceName = Instance6

            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "Processor"
            PerfCnt7.CounterName = "% Processor Time"
            PerfCnt7.InstanceName = Instance7

            LblAvg5.Visible = True
            LblVal5.Visible = True
            TxtAvg5.Visible = True
            TxtVal5.Visible = True

            LblAvg6.Visible = True
            LblVal6.Visible = True
            TxtAvg6.Visible = True
            TxtVal6.Visible = True


            LblAvg7.Visible = True
            LblVal7.Visible = True
            TxtAvg7.Visible = True
            TxtVal7.Visible = True

            LblAvg8.Visible = True
            LblVal8.Visible = True
            TxtAvg8.Visible = True
            TxtVal8.Visible = True

        End If


        Instance8 = "CPU Queue"

        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = True
        PerfCnt8.MachineName = CurrentDB
        PerfCnt8.CategoryName = "System"
        PerfCnt8.CounterName = "Processor Queue Length"
        ' The System category has a single instance, so the instance name is left empty.
        PerfCnt8.InstanceName = ""


        '* Clear the points 
        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ' Emptying and then resizing to 120 gives every series slots 0 to 119, so Timer1_Tick can
        ' assign by index. The size is 120 whatever window is selected, which is why ChkAllCPU
        ' reapplies the five-minute setting afterwards.
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()

        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()

        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()

        'Label the Series 
        If CPUCount = 0 Then
            ' Series 0 is named for whichever counter PerfCnt0 now reads.
            ChartCPU.ChartGroups(0).ChartData.SeriesList(0).Label = "CPU Total"
        Else
            ChartCPU.ChartGroups(0).ChartData.SeriesList(0).Label = "CPU 0"
        End If
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).Label = "CPU 1"
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).Label = "CPU 2"
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).Label = "CPU 3"

        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).Label = "CPU 4"
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).Label = "CPU 5"
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).Label = "CPU 6"
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).Label = "CPU 7"
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).Label = "CPU Queue"

        'Add Some Points if the Point Values Aren't Set 
        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120

        ' Labels and zero readings are reset for all eight positions, including those left hidden.
        If CPUCount = 0 Then
            LblVal1.Text = "Tot. CPU"
            TxtVal1.Text = 0
            LblAvg1.Text = "Tot. CPU"
            TxtAvg1.Text = 0
        Else
            LblVal1.Text = "CPU 0"
            TxtVal1.Text = 0
            LblAvg1.Text = "CPU 0"
            TxtAvg1.Text = 0
        End If

        LblVal2.Text = "CPU 1"
        TxtVal2.Text = 0
        LblAvg2.Text = "CPU 1"
        TxtAvg2.Text = 0

        LblVal3.Text = "CPU 2"
        TxtVal3.Text = 0
        LblAvg3.Text = "CPU 2"
        TxtAvg3.Text = 0

        LblVal4.Text = "CPU 3"
        TxtVal4.Text = 0
        LblAvg4.Text = "CPU 3"
        TxtAvg4.Text = 0

        LblVal5.Text = "CPU 4"
        TxtVal5.Text = 0
        LblAvg5.Text = "CPU 4"
        TxtAvg5.Text = 0


        LblVal6.Text = "CPU 5"
        TxtVal6.Text = 0
        LblAvg6.Text = "CPU 5"
        TxtAvg6.Text = 0

        LblVal7.Text = "CPU 6"
        TxtVal7.Text = 0
        LblAvg7.Text = "CPU 6"
        TxtAvg7.Text = 0

        LblVal8.Text = "CPU 7"
        TxtVal8.Text = 0
        LblAvg8.Text = "CPU 7"
        TxtAvg8.Text = 0
    End Sub

    ''' <summary>
    ''' Only the Y-axis maximum changes; points already stored stay in the series.
    ''' </summary>
    Private Sub Rdo50_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo50.CheckedChanged
        ChartCPU.ChartArea.AxisY.Max = 50

        MaxAxisY = 50

    End Sub
    Private Sub Rdo100_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100.CheckedChanged
        ChartCPU.ChartArea.AxisY.Max = 100

        MaxAxisY = 100
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when a button gains its check and when it loses it, so both window
    ''' handlers can run during one switch. Whichever runs last sets IntTime and the slot count.
    ''' Clearing the points and resetting both cursors together with IntTime keeps them inside the
    ''' 300 slots.
    ''' </summary>
    Private Sub Rdo5Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo5Min.CheckedChanged

        IntTime = 299
        Counter1 = 0
        Counter2 = 1
        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()

        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()

        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()

        ' The X-axis maximum matches the slot count, so the sweep spans the full plot width.
        ChartCPU.ChartArea.AxisX.Max = 300
        'Add Some Points if the Point Values Aren't Set
        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 300
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 300
    End Sub

    ''' <summary>
    ''' Two-minute counterpart of the five-minute handler: IntTime 119 with 120 slots and an X-axis
    ''' maximum of 120.
    ''' </summary>
    Private Sub Rdo2Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2Min.CheckedChanged
        IntTime = 119
        Counter1 = 0
        Counter2 = 1

        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()

        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()

        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()


        'Add Some Points if the Point Values Aren't Set

        ChartCPU.ChartArea.AxisX.Max = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120
    End Sub

    ''' <summary>
    ''' The caption is the only record of the run state. View3dToolStripMenuItem_Click and
    ''' ChkAllCPU_CheckedChanged restart the timer only when it reads "Stop", so changing the text
    ''' here means changing it there too.
    ''' </summary>
    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        If CmdStop.Text = "Stop" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Stop"
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim strPath As String
        Try

            ' The path comes from the process working directory at click time. Process.Start opens
            ' the file with the program associated with .pdf, and any failure, including a missing
            ' file, ends in the message box.
            strPath = Environment.CurrentDirectory
            System.Diagnostics.Process.Start(strPath + "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Shows what share of all recorded SQL Server wait time is signal wait, meaning time a ready
    ''' task spent waiting for a processor. Example: 250 ms of signal wait out of 1000 ms total
    ''' gives 25.00, displayed as 25.00 %.
    ''' </summary>
    Private Sub SignalWaits()

        Dim SQL As String
        ' DBConnect runs before the version test, so it is called even when the query is skipped.
        DBConnect()


        ' sys.dm_os_wait_stats does not exist on SQL Server 2000, so that version gets NA without
        ' a query.
        If CurrentSQLVer = 2000 Then
            TxtSignalWaits.Text = "NA"
            Exit Sub
        End If


        Try
            Dim cmd As New SqlCommand ' Instantiate SQL Objects
            ' The leading USE switches the CN session to master, and that setting stays in effect
            ' for later commands on the same connection. A zero total wait time makes the division
            ' raise an error, which ends in the Catch below.
            SQL = "use master; SELECT CAST(100.0 * SUM(signal_wait_time_ms) / SUM (wait_time_ms) AS NUMERIC(20,2))  AS [%signal (cpu) waits]  FROM sys.dm_os_wait_stats; "
            cmd.Connection = CN
            cmd.CommandText = SQL
            ' ExecuteScalar returns the first column of the first row, here the single rounded
            ' percentage.
            TxtSignalWaits.Text = cmd.ExecuteScalar()
            TxtSignalWaits.Text = TxtSignalWaits.Text & " %"

        Catch ex As Exception
            MsgBox("Could not select the Signal Waits ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub

    Private Sub View3dToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles View3dToolStripMenuItem.Click
        Dim frmCPUMonitor3d As New DIABCPUMonitor3d
        ' Sampling pauses while the modal 3D form is open and resumes when it closes, if it was running.
        Timer1.Enabled = False

        ' A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
        ' disposed explicitly here.
        frmCPUMonitor3d.ShowDialog()
        frmCPUMonitor3d.Close()
        frmCPUMonitor3d.Dispose()
        Timer1.Enabled = (CmdStop.Text = "Stop")

    End Sub

    ''' <summary>
    ''' The timer is stopped while the counters and chart are rebuilt, so no tick runs against a
    ''' half-configured set.
    ''' </summary>
    Private Sub ChkAllCPU_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAllCPU.CheckedChanged
        Timer1.Enabled = False

        Counter1 = 0
        Counter2 = 1

        ' Checked selects the single _Total counter; unchecked returns to one counter per
        ' processor.
        If ChkAllCPU.Checked = True Then
            CPUCount = 0
        Else
            CPUCount = CurrentCPUCnt
        End If

        ' Every readout and legend entry is hidden first, because LoadCounters only turns entries
        ' on. Without this, switching to _Total would leave the CPU 1 to 7 readouts showing.
        LblAvg1.Visible = False
        LblVal1.Visible = False
        TxtAvg1.Visible = False
        TxtVal1.Visible = False

        LblAvg2.Visible = False
        LblVal2.Visible = False
        TxtAvg2.Visible = False
        TxtVal2.Visible = False

        LblAvg3.Visible = False
        LblVal3.Visible = False
        TxtAvg3.Visible = False
        TxtVal3.Visible = False

        LblAvg4.Visible = False
        LblVal4.Visible = False
        TxtAvg4.Visible = False
        TxtVal4.Visible = False


        LblAvg5.Visible = False
        LblVal5.Visible = False
        TxtAvg5.Visible = False
        TxtVal5.Visible = False


        LblAvg6.Visible = False
        LblVal6.Visible = False
        TxtAvg6.Visible = False
        TxtVal6.Visible = False


        LblAvg7.Visible = False
        LblVal7.Visible = False
        TxtAvg7.Visible = False
        TxtVal7.Visible = False

        LblAvg8.Visible = False
        LblVal8.Visible = False
        TxtAvg8.Visible = False
        TxtVal8.Visible = False


        ChartCPU.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = False

        ChartCPU.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = False
        ChartCPU.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = False

        LoadCounters()
        ' LoadCounters always resizes the series to 120 slots without changing IntTime. With the
        ' five-minute window selected, rerunning its handler restores 300 slots, IntTime 299 and
        ' the matching axis.
        If Rdo5Min.Checked Then Rdo5Min_CheckedChanged(Rdo5Min, EventArgs.Empty)

        Timer1.Enabled = (CmdStop.Text = "Stop")


    End Sub
End Class
