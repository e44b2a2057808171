' Builds a SQL Server performance dashboard form. On load it runs seven DMV queries whose top-ten
' rows feed paired charts and grids, and it reads one-off Windows and SQL Server performance
' counters into labels. It also creates five counters that a one-second timer samples into the
' Chartdiag chart. Load fixes the order of work: connect, run the queries, resolve the counter
' category prefix, fill the labels, create the sampled counters into PerfCnt slots 0 to 4, and
' only then start the timer. Mouse-enter handlers enlarge one grid at a time, and PrevGrid records
' which grid to restore. Closing stops the timer before it disposes the controls, the connection
' and the counters.
Imports System.Data.SqlClient
Imports C1.Win.C1TrueDBGrid


''' <summary>
''' The form uses module-level state that it does not declare: CN for every query, CurrentDB as the
''' machine name for every performance counter, CurrentInstance, CurrentSQLVer, CurrentTotMem, the
''' skin colours and SQLMessage.
''' </summary>
Public Class WELVATOTop10Dash
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Each Top10 method replaces DA, DS and DV with new objects. Every grid stays bound to the
    ''' DataTable it was given, so a later method replacing DS does not clear grids that were filled
    ''' earlier.
    ''' </summary>
    Dim DA As SqlDataAdapter
    Dim DS As DataSet
    Dim DV As DataView
    ''' <summary>
    ''' Every method that runs a scalar query declares its own local cmd, which hides this field
    ''' inside that method.
    ''' </summary>
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' strsql holds the SQL text of whichever query method ran last. Each method assigns it before
    ''' passing it to a command or adapter, so no method relies on a value left over from another.
    ''' </summary>
    Dim strsql, CurrentProc, Server As String
    ''' <summary>
    ''' Index of the last PerfCnt slot filled. Load resets it to -1 so that the first loader's
    ''' increment writes slot 0.
    ''' </summary>
    Dim InstanceCount As Short
    ''' <summary>
    ''' Seven slots, 0 to 6. The loaders fill slots 0 to 4 in this order: 0 Batch Requests/sec, 1
    ''' Full Scans/sec, 2 Pages/sec, 3 % Disk Time, 4 % Processor Time. Slot j drives series j of
    ''' Chartdiag, so the loader order and the chart's series order must agree.
    ''' </summary>
    Dim PerfCnt(6) As PerformanceCounter
    ''' <summary>
    ''' The value shown for each PerfCnt slot. After the first tick, each tick moves it by at most
    ''' one unit toward the latest capped sample, which smooths the chart.
    ''' </summary>
    Dim PrevCnt(6) As Integer
    Dim perfValue As Integer
    Dim DiskInstance, PerfInstance As String
    Dim IntTime, ChartLoop As Short
    ''' <summary>
    ''' Name of the grid that is currently enlarged. The strings written by the MouseEnter handlers
    ''' must match the strings that ShrinkGrid compares, including "GridDiskIO" for GridQryDiskIO.
    ''' </summary>
    Dim PrevGrid As String
    ''' <summary>
    ''' True until the first timer tick has primed the counters. The tick code uses it to take a
    ''' direct reading once, instead of stepping toward the reading.
    ''' </summary>
    Dim FirstTimer As Boolean


    ''' <summary>
    ''' F1 handler. It opens the help PDF through the shell, so the PDF opens in whatever
    ''' application the system associates with that file type.
    ''' </summary>
    Private Sub WELVATOTop10Dash_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim WshShell As Object, strPath As String, strhelp As String
        Dim strhelpfile As String = "WELVATO Server Performance Dashboard.pdf"

        Try
            ' The first attempt looks in the process's current working directory, which can differ
            ' from the executable's folder when the program is started from a shortcut or another
            ' directory.
            strPath = Environment.CurrentDirectory
            WshShell = System.Diagnostics.Process.Start(strPath & "\" & strhelpfile)
        Catch ex As Exception
            Try
                ' AppDomain.BaseDirectory already ends with a path separator, so the file name is
                ' appended without adding a backslash.
                strhelp = AppDomain.CurrentDomain.BaseDirectory
                WshShell = System.Diagnostics.Process.Start(strhelp & strhelpfile)
            Catch ex2 As Exception
                ' This message box appears only when both locations fail. The failure is reported
                ' without closing the form.
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & ex2.Message, , "Non Critical ERROR")
            End Try
        End Try
    End Sub

    Private Sub WELVATOTop10Dash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctrl As Control
        Dim tpage As Control
        Dim gpbox1 As Control
        Dim gpbox2 As Control
        Dim tab As Control

        ' On SQL Server 2000, Close is called and none of the queries or counters below are set
        ' up, because the DMVs used here do not exist on that version.
        If CurrentSQLVer = 2000 Then
            MsgBox("SQL server version 2000 is not supported for this form", , "Sorry")
            Me.Close()
        Else


            ' DBConnect is called before any method that issues a command on CN.
            DBConnect()
            ' The seven query methods each fill one chart and one grid and have no dependency on
            ' each other. Top10CachedPlansByTotalTime sets the wait cursor, and Top10ByCPU resets
            ' it, so the wait cursor covers the first three queries.
            Top10CachedPlansByTotalTime()
            Top10DiskByIO()
            Top10ByCPU()
            Top10Stalls()
            Top10Waits()
            Top10MissingIndexes()
            Top10MemoryCache()
            ' Makes the first timer tick take a direct reading rather than ramping up from zero.
            FirstTimer = True
            ' SetInstance must run before TotSQLMemory, TgtSQLMemory, BufferCache, Connections and
            ' LoadSQLCounters, because all of them build category names from PerfInstance.
            SetInstance()
            SignalWaits()
            TotSQLMemory()
            TgtSQLMemory()
            AvailMemory()
            BufferCache()
            Connections()
            PctMemUsed()
            PageLifeExpectancy()
            PagingFilePctUsed()
            TaskIOCounts()
            ' Starting at -1 means LoadSQLCounters fills slots 0 and 1, LoadPagingCounter fills
            ' slot 2, LoadDiskCounters fills slot 3 and LoadCPUs fills slot 4.
            InstanceCount = -1

            ' The order of these four calls sets which counter lands in which PerfCnt slot, and so
            ' which Chartdiag series it drives.
            LoadSQLCounters()
            LoadPagingCounter()
            LoadDiskCounters()
            LoadCPUs()
            ' Each loader calls Me.Close when its counter cannot be set up. This check leaves Load
            ' before the timer is started once the form has been disposed.
            If Me.IsDisposed Then Exit Sub


            ' With a one-second interval and a step of one unit per tick, a gap of 40 between the
            ' displayed value and the real value takes 40 seconds to close.
            Timer1.Interval = 1000
            Timer1.Enabled = True

            ' Skinning runs only when strSkin is not "Default". With the default skin, every
            ' control keeps its designer colours.
            If strSkin <> "Default" Then
                Dim myenum2 As C1.Win.C1Chart3D.ColorSetEnum = Pcolorset
                Dim myenum As C1.Win.C1Chart.ColorGeneration = PcolorGeneration
                Dim sect As Control
                Me.BackColor = BGSkin
                Me.ForeColor = FGSkin
                ' Only top-level controls, the TabPages of a TabControl, their direct children,
                ' and the direct children of GroupBoxes on those pages are recoloured. Controls
                ' nested any deeper keep their designer colours.
                For Each ctrl In Me.Controls
                    sect = ctrl
                    Select Case sect.GetType
                        Case GetType(System.Windows.Forms.TextBox)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.Button)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.ListBox)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.CheckedListBox)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.ComboBox)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.RadioButton)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.GroupBox)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.CheckBox)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.Panel)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.RichTextBox)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.MenuStrip)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.Label)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.ToolStrip)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(System.Windows.Forms.DateTimePicker)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        ' A TabControl itself is not recoloured. Only its pages and their contents
                        ' are.
                        Case GetType(System.Windows.Forms.TabControl)
                            Dim tctrl As Control
                            For Each tctrl In ctrl.Controls 'Loop thru the different tabs
                                Select Case tctrl.GetType
                                    Case GetType(System.Windows.Forms.TabPage)
                                        Dim tabctrl As Control
                                        For Each tabctrl In tctrl.Controls
                                            Select Case tabctrl.GetType
                                                Case GetType(System.Windows.Forms.TextBox)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.Button)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.ListBox)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.ComboBox)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.RadioButton)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.CheckBox)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.Label)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.RichTextBox)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.BindingNavigator)
                                                    tabctrl.BackColor = BGSkin
                                                    tabctrl.ForeColor = FGSkin
                                                Case GetType(System.Windows.Forms.GroupBox)
                                                    ' The children of a GroupBox get the main skin
                                                    ' colours first. The GroupBox itself is then given
                                                    ' the odd-row colours, so it stands out from the tab
                                                    ' page.
                                                    For Each gpbox1 In tabctrl.Controls
                                                        Select Case gpbox1.GetType
                                                            Case GetType(System.Windows.Forms.TextBox)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.Button)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.ListBox)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.ComboBox)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.RadioButton)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.CheckBox)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.Label)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.DateTimePicker)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                            Case GetType(System.Windows.Forms.GroupBox)
                                                                gpbox1.BackColor = BGSkin
                                                                gpbox1.ForeColor = FGSkin
                                                        End Select
                                                    Next
                                                    'set the backcolor of the "groupbox" to different 
                                                    'shade than that of the "tab" color
                                                    ' set to opposite color on vs tab
                                                    tabctrl.BackColor = OddRowBGSkin
                                                    tabctrl.ForeColor = OddRowFGSkin
                                            End Select
                                        Next
                                        'set the backcolor of the "tabpages" to different 
                                        'shade than that of the "form" color
                                        tctrl.BackColor = OddRowBGSkin
                                        tctrl.ForeColor = OddRowFGSkin
                                End Select
                            Next
                        ' Charts and grids at the top level get the main skin colours here. Their
                        ' plot areas and row styles are set separately below.
                        Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        Case GetType(C1.Win.C1Chart.C1Chart)
                            ctrl.BackColor = BGSkin
                            ctrl.ForeColor = FGSkin
                        ' 3D charts take the odd-row colours rather than the main colours, unlike
                        ' the 2D charts above.
                        Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                            ctrl.BackColor = OddRowBGSkin
                            ctrl.ForeColor = OddRowFGSkin
                    End Select
                Next

                ' For each 2D chart, PcolorGeneration sets the series palette. The plot area
                ' shades from the odd-row colour (BackColor) to the even-row colour (BackColor2).
                ChartQryCPU.ColorGeneration = myenum
                ChartQryCPU.ChartArea.PlotArea.BackColor = OddRowBGSkin
                ChartQryCPU.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                ChartQryCPU.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

                ChartQryDiskIO.ColorGeneration = myenum
                ChartQryDiskIO.ChartArea.PlotArea.BackColor = OddRowBGSkin
                ChartQryDiskIO.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                ChartQryDiskIO.ChartArea.PlotArea.ForeColor = EvenRowFGSkin


                ChartQryTotTime.ColorGeneration = myenum
                ChartQryTotTime.ChartArea.PlotArea.BackColor = OddRowBGSkin
                ChartQryTotTime.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                ChartQryTotTime.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

                ChartMemoryCache.ColorGeneration = myenum
                ChartMemoryCache.ChartArea.PlotArea.BackColor = OddRowBGSkin
                ChartMemoryCache.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                ChartMemoryCache.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

                ChartMissingIndexes.ColorGeneration = myenum
                ChartMissingIndexes.ChartArea.PlotArea.BackColor = OddRowBGSkin
                ChartMissingIndexes.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                ChartMissingIndexes.ChartArea.PlotArea.ForeColor = EvenRowFGSkin


                ChartWaits.ColorGeneration = myenum
                ChartWaits.ChartArea.PlotArea.BackColor = OddRowBGSkin
                ChartWaits.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                ChartWaits.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

                ChartStalls.ColorGeneration = myenum
                ChartStalls.ChartArea.PlotArea.BackColor = OddRowBGSkin
                ChartStalls.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                ChartStalls.ChartArea.PlotArea.ForeColor = EvenRowFGSkin


                Chartdiag.ColorGeneration = myenum
                Chartdiag.ChartArea.PlotArea.BackColor = OddRowBGSkin
                Chartdiag.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                Chartdiag.ChartArea.PlotArea.ForeColor = EvenRowFGSkin


                ' The grids alternate odd-row and even-row skin colours. These styles apply to
                ' rows only and leave the grid's own BackColor as set in the loop above.
                GridQryCPU.OddRowStyle.BackColor = OddRowBGSkin
                GridQryCPU.OddRowStyle.ForeColor = OddRowFGSkin
                GridQryCPU.EvenRowStyle.BackColor = EvenRowBGSkin
                GridQryCPU.EvenRowStyle.ForeColor = EvenRowFGSkin


                GridQryTotTime.OddRowStyle.BackColor = OddRowBGSkin
                GridQryTotTime.OddRowStyle.ForeColor = OddRowFGSkin
                GridQryTotTime.EvenRowStyle.BackColor = EvenRowBGSkin
                GridQryTotTime.EvenRowStyle.ForeColor = EvenRowFGSkin

                GridQryDiskIO.OddRowStyle.BackColor = OddRowBGSkin
                GridQryDiskIO.OddRowStyle.ForeColor = OddRowFGSkin
                GridQryDiskIO.EvenRowStyle.BackColor = EvenRowBGSkin
                GridQryDiskIO.EvenRowStyle.ForeColor = EvenRowFGSkin

                GridMemoryCache.OddRowStyle.BackColor = OddRowBGSkin
                GridMemoryCache.OddRowStyle.ForeColor = OddRowFGSkin
                GridMemoryCache.EvenRowStyle.BackColor = EvenRowBGSkin
                GridMemoryCache.EvenRowStyle.ForeColor = EvenRowFGSkin

                GridMissingIndexes.OddRowStyle.BackColor = OddRowBGSkin
                GridMissingIndexes.OddRowStyle.ForeColor = OddRowFGSkin
                GridMissingIndexes.EvenRowStyle.BackColor = EvenRowBGSkin
                GridMissingIndexes.EvenRowStyle.ForeColor = EvenRowFGSkin

                GridWaits.OddRowStyle.BackColor = OddRowBGSkin
                GridWaits.OddRowStyle.ForeColor = OddRowFGSkin
                GridWaits.EvenRowStyle.BackColor = EvenRowBGSkin
                GridWaits.EvenRowStyle.ForeColor = EvenRowFGSkin

                GridStalls.OddRowStyle.BackColor = OddRowBGSkin
                GridStalls.OddRowStyle.ForeColor = OddRowFGSkin
                GridStalls.EvenRowStyle.BackColor = EvenRowBGSkin
                GridStalls.EvenRowStyle.ForeColor = EvenRowFGSkin


            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the counter category prefix. "NA" marks the default instance, which uses the
    ''' "SQLServer" prefix. A named instance uses "MSSQL$" plus its name. For example, an instance
    ''' named SALES yields categories such as "MSSQL$SALES:Memory Manager".
    ''' </summary>
    Private Sub SetInstance()
        If CurrentInstance = "NA" Then
            PerfInstance = "SQLServer"
        Else
            PerfInstance = "MSSQL$" & CurrentInstance

        End If

    End Sub

    ''' <summary>
    ''' Samples the five counters in PerfCnt slots 0 to 4 once per second and writes each value as
    ''' point 0 of the matching Chartdiag series.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim j, k As Short
        Try
            If FirstTimer = False Then
                For j = 0 To 4
                    ' CType from Single to Integer rounds to the nearest integer, with halves
                    ' going to the even number. For example, 99.6 becomes 100 and 42.5 becomes 42.
                    perfValue = CType(PerfCnt(j).NextValue, Integer)
                    ' Rate counters such as Batch Requests/sec can exceed 100. Such readings are
                    ' held at 100, so 350 requests per second is shown as 100.
                    If perfValue > 100 Then perfValue = 100
                    ' Ramp step. If the display shows 40 and the new sample is 90, it shows 41
                    ' after this tick and 42 after the next. When the sample equals the displayed
                    ' value, the display stays where it is.
                    If perfValue > PrevCnt(j) Then
                        PrevCnt(j) = PrevCnt(j) + 1
                    Else
                        If perfValue < PrevCnt(j) Then PrevCnt(j) = PrevCnt(j) - 1
                    End If
                    ' Series j receives slot j's value at point 0. Each series therefore carries a
                    ' single point that is overwritten on every tick.
                    Chartdiag.ChartGroups(0).ChartData.SeriesList(j).PointData(0) = New PointF(0, PrevCnt(j))

                Next
            Else
                For k = 0 To 4
                    ' Rate counters return 0 on their first NextValue because they need two
                    ' samples. The value is read twice so that the first tick already shows a real
                    ' figure.
                    perfValue = CType(PerfCnt(k).NextValue, Integer)
                    perfValue = CType(PerfCnt(k).NextValue, Integer)
                    If perfValue > 100 Then perfValue = 100
                    PrevCnt(k) = perfValue
                    Chartdiag.ChartGroups(0).ChartData.SeriesList(k).PointData(0) = New PointF(0, PrevCnt(k))
                Next
                ' From now on, ticks use the one-unit ramp above.
                FirstTimer = False
            End If
        Catch ex As Exception
            ' Disabling the timer first stops further ticks from raising the same error while the
            ' message box is shown. End then terminates the whole application, not just this form.
            Timer1.Enabled = False
            MsgBox("There was a problem collecting the performance data Error: " & ex.Message, , "Warning")
            End
        End Try

    End Sub

    ''' <summary>
    ''' Shows the average number of current tasks per scheduler. scheduler_id below 255 limits the
    ''' average to the schedulers that run user work. AVG over an integer column truncates, so
    ''' counts of 3 and 4 show as 3.
    ''' </summary>
    Private Sub TaskIOCounts()
        Try
            Dim cmd As New SqlCommand
            ' Shows an average count
            strsql = " SELECT AVG(current_tasks_count) " & _
                      " FROM sys.dm_os_schedulers" & _
                      " WITH (NOLOCK) " & _
                      " WHERE scheduler_id < 255; "
            cmd.Connection = CN
            cmd.CommandText = strsql
            ' ExecuteScalar returns the first column of the first row. It is converted to text
            ' implicitly when assigned to the label.
            LblTaskIOCnts.Text = cmd.ExecuteScalar
            ToolTip1.SetToolTip(LblTaskIOCnts, "Scheduler Counts shows an average count of task waiting to be processed by a CPU")
        Catch ex As Exception
            MsgBox("Could not select the current task counts ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Computes signal wait time as a share of all wait time. For example, 1,500 ms of signal wait
    ''' out of 10,000 ms total gives 15.00. When total wait time is zero, the division fails on the
    ''' server and the catch below reports it.
    ''' </summary>
    Private Sub SignalWaits()
        Try
            Dim cmd As New SqlCommand
            ' "use master" changes the database context of CN's session. Later commands on CN run
            ' in master until the context is changed again. Top10Waits and PageLifeExpectancy do
            ' the same.
            strsql = "use master; SELECT CAST(100.0 * SUM(signal_wait_time_ms) / SUM (wait_time_ms) AS NUMERIC(20,2)) " & _
                     " AS [%signal (cpu) waits]  FROM sys.dm_os_wait_stats; "
            cmd.Connection = CN
            cmd.CommandText = strsql
            LblSigWaits.Text = cmd.ExecuteScalar
            ' The percent sign is appended after the numeric result, so the label reads, for
            ' example, "15.00 %".
            LblSigWaits.Text = LblSigWaits.Text & " %"
            ToolTip1.SetToolTip(LblSigWaits, "Signal Waits is the percentage of time that task had to wait on the CPU when compared to other resources like disk access ")
        Catch ex As Exception
            MsgBox("Could not select the Signal Waits ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Reads Total Server Memory from the instance's Memory Manager category on CurrentDB and shows
    ''' it with thousands separators.
    ''' </summary>
    Private Sub TotSQLMemory()
        Dim TotSQLMemCtr As New PerformanceCounter
        Dim i As Integer
        Try
            TotSQLMemCtr.MachineName = CurrentDB
            TotSQLMemCtr.CategoryName = PerfInstance & ":Memory Manager"
            TotSQLMemCtr.CounterName = "Total Server Memory (KB)"
            TotSQLMemCtr.InstanceName = ""
            ' The counter is read three times and only the last value is kept. Format then turns
            ' 4194304 into "4,194,304 KB". A value too large for Integer makes CType throw, and
            ' the catch reports it.
            i = CType(TotSQLMemCtr.NextValue, Integer)
            i = CType(TotSQLMemCtr.NextValue, Integer)
            i = CType(TotSQLMemCtr.NextValue, Integer)
            LblSvrMemory.Text = Format(i, "###,###,###,##0 KB")
            ' The tooltip shows the counter's own help text, which is read from the counter
            ' category on the target machine.
            ToolTip1.SetToolTip(LblSvrMemory, TotSQLMemCtr.CounterHelp)
        Catch ex As Exception
            MsgBox("Could not select the Total SQL Memory CategoryName = " & PerfInstance & ":Memory Manager CounterName = Total Server Memory (KB) ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Same pattern as TotSQLMemory, for Target Server Memory: three reads, with the last one
    ''' formatted as a KB figure with thousands separators.
    ''' </summary>
    Private Sub TgtSQLMemory()
        Dim TgtSQLMemCtr As New PerformanceCounter
        Dim i As Integer
        Try
            TgtSQLMemCtr.MachineName = CurrentDB
            TgtSQLMemCtr.CategoryName = PerfInstance & ":Memory Manager"
            TgtSQLMemCtr.CounterName = "Target Server Memory (KB)"
            TgtSQLMemCtr.InstanceName = ""
            i = CType(TgtSQLMemCtr.NextValue, Integer)
            i = CType(TgtSQLMemCtr.NextValue, Integer)
            i = CType(TgtSQLMemCtr.NextValue, Integer)
            LblTargSvrMemory.Text = Format(i, "###,###,###,##0 KB")
            ToolTip1.SetToolTip(LblTargSvrMemory, TgtSQLMemCtr.CounterHelp)
        Catch ex As Exception
            MsgBox("Could not select the Target Server Memory (KB) MachineName = " & CurrentDB & "CategoryName = " & PerfInstance & ":Memory Manager CounterName = Target Server Memory (KB) ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Reads Windows Available MBytes once. The Single value is formatted directly, so 3071 shows
    ''' as "3,071 MB".
    ''' </summary>
    Private Sub AvailMemory()
        Dim AvailMemCtr As New PerformanceCounter

        Try
            AvailMemCtr.MachineName = CurrentDB
            AvailMemCtr.CategoryName = "Memory"
            AvailMemCtr.CounterName = "Available MBytes"
            AvailMemCtr.InstanceName = ""
            LblAvailMem.Text = Format(AvailMemCtr.NextValue, "###,###,###,##0 MB")
            ToolTip1.SetToolTip(LblAvailMem, AvailMemCtr.CounterHelp)
        Catch ex As Exception
            MsgBox("Could not select the Available Memory Counter MachineName = " & CurrentDB & " CategoryName = Memory and Counter Name = Available MBytes ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Reads the instance's buffer cache hit ratio three times and keeps the last value. The Single
    ''' value is shown as plain text with no format, so it can carry decimals, as in 99.87.
    ''' </summary>
    Private Sub BufferCache()
        Dim BufCacheHR As New PerformanceCounter
        Try
            BufCacheHR.MachineName = CurrentDB
            BufCacheHR.CategoryName = PerfInstance & ":" & "Buffer Manager"
            BufCacheHR.CounterName = "Buffer cache hit ratio"
            BufCacheHR.InstanceName = ""
            LblBufCache.Text = BufCacheHR.NextValue
            LblBufCache.Text = BufCacheHR.NextValue
            LblBufCache.Text = BufCacheHR.NextValue
            ToolTip1.SetToolTip(LblBufCache, BufCacheHR.CounterHelp)
        Catch ex As Exception
            MsgBox("Could not select the Buffer Cache MachineName = " & CurrentDB & " CategoryName = " & PerfInstance & ":Buffer Manager CounterName = Buffer cache hit ratio ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' User Connections is read once and shown as plain text. It is the number of connections at
    ''' the moment of the read.
    ''' </summary>
    Private Sub Connections()
        Dim ConnCtr As New PerformanceCounter
        Try
            ConnCtr.MachineName = CurrentDB
            ConnCtr.CategoryName = PerfInstance & ":General Statistics"
            ConnCtr.CounterName = "User Connections"
            ConnCtr.InstanceName = ""
            LblConnections.Text = ConnCtr.NextValue
            ToolTip1.SetToolTip(LblConnections, ConnCtr.CounterHelp)
        Catch ex As Exception
            MsgBox("Could not select the Connection counts MachineName = " & CurrentDB & " CategoryName = " & PerfInstance & ":General Statistics CounterName = User Connections ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Derives percent of physical memory in use from Windows Available Bytes and CurrentTotMem.
    ''' </summary>
    Private Sub PctMemUsed()
        Dim AvailMemCtr As New PerformanceCounter
        Dim TotMem, TotMemStr As String
        Dim AvailMemKB As Long
        Try
            TotMemStr = CurrentDB
            AvailMemCtr.MachineName = CurrentDB
            AvailMemCtr.CategoryName = "Memory"
            AvailMemCtr.CounterName = "Available Bytes"
            AvailMemCtr.InstanceName = ""
            ' AvailMemKB first holds the Available Bytes reading and is then reused for the
            ' computed percentage.
            AvailMemKB = CType(AvailMemCtr.NextValue, Long)
            ' Example: 2,000,000,000 available bytes and a CurrentTotMem of 8,000,000,000 give 100
            ' - 25 = 75. Math.Round keeps one decimal, and the conversion to Long then rounds to a
            ' whole number. If CurrentTotMem is 0, the division yields infinity, the conversion to
            ' Long throws, and the catch shows the error.
            AvailMemKB = CType((Math.Round((100 - ((AvailMemKB / CurrentTotMem) * 100)), 1)), Long)
            LblMemPctUsed.Text = AvailMemKB
            LblMemPctUsed.Text = LblMemPctUsed.Text & "%"
            ToolTip1.SetToolTip(LblMemPctUsed, AvailMemCtr.CounterHelp)
        Catch ex As Exception
            MsgBox("Could not select the Percentage of Memory used. MachineName = " & CurrentDB & ", CategoryName = Memory, CounterName = Available Bytes, ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Reads Page Life Expectancy, in seconds, from sys.dm_os_performance_counters for the
    ''' "SQLServer:Buffer Manager" object. When no row matches, ExecuteScalar returns Nothing and
    ''' the label shows only " Sec.".
    ''' </summary>
    Private Sub PageLifeExpectancy()
        Try
            Dim cmd As New SqlCommand
            strsql = "use master; SELECT cntr_value AS [Page Life Expectancy] " & _
                     "FROM sys.dm_os_performance_counters " & _
                     " WHERE OBJECT_NAME = N'SQLServer:Buffer Manager' " & _
                     " AND counter_name = N'Page life expectancy'; "
            cmd.Connection = CN
            cmd.CommandText = strsql
            LblPageLifeExpt.Text = cmd.ExecuteScalar
            LblPageLifeExpt.Text = LblPageLifeExpt.Text & " Sec."
            ToolTip1.SetToolTip(LblPageLifeExpt, "This is the time in seconds that you can expect a query plan to stay resident in memory.")
        Catch ex As Exception
            MsgBox("Could not select the Page Life Expectancy current task counts ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Reads the "% Usage" counter for the "_Total" instance of Paging File, which covers all
    ''' paging files together. A single read is shown as plain text followed by " %".
    ''' </summary>
    Private Sub PagingFilePctUsed()
        Dim PageFilePctCtr As New PerformanceCounter
        Try
            PageFilePctCtr.MachineName = CurrentDB
            PageFilePctCtr.CategoryName = "Paging File"
            PageFilePctCtr.CounterName = "% Usage"
            PageFilePctCtr.InstanceName = "_Total"
            LblPagePctUsed.Text = PageFilePctCtr.NextValue
            LblPagePctUsed.Text = LblPagePctUsed.Text & " %"
            ToolTip1.SetToolTip(LblPagePctUsed, PageFilePctCtr.CounterHelp)
        Catch ex As Exception
            MsgBox("Could not select the Paging File % used Machine Name = " & CurrentDB & ", CategoryName = Paging File, CounterName = % Usage ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Fills the next PerfCnt slot with total processor time across all CPUs. Called last from
    ''' Load, so it fills slot 4. The counter's properties are set only here, and it is first read
    ''' by the timer.
    ''' </summary>
    Private Sub LoadCPUs()
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Processor"
            PerfCnt(InstanceCount).CounterName = "% Processor Time"
            PerfCnt(InstanceCount).InstanceName = "_Total"
        Catch ex As Exception
            MsgBox("There was a problem Initializing the CPU counters MachineName = " & CurrentDB & ", CategoryName = Processor, CounterName = % Processor Time, InstanceName = _Total ERROR: " & ex.Message, , "ERROR")
            ' Closing here does not stop Load from running the remaining loaders. Load's
            ' IsDisposed check is what keeps the timer from starting.
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Fills the next PerfCnt slot, slot 3 in Load's order, with % Disk Time summed across all
    ''' logical disks through the "_Total" instance.
    ''' </summary>
    Private Sub LoadDiskCounters()
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "LogicalDisk"
            PerfCnt(InstanceCount).CounterName = "% Disk Time"
            PerfCnt(InstanceCount).InstanceName = "_Total"

        Catch ex As Exception
            MsgBox("There was a problem Initializing the Disk counters MachineName = " & CurrentDB & ", Categoryname = LogicalDisk, CounterName = % Disk Time, InstanceName = _Total ERROR: " & ex.Message, , "ERROR")
            Me.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Fills the next PerfCnt slot, slot 2 in Load's order, with Memory Pages/sec. The Memory
    ''' category has a single instance, so InstanceName stays empty.
    ''' </summary>
    Private Sub LoadPagingCounter()
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Memory"
            PerfCnt(InstanceCount).CounterName = "Pages/sec"
            PerfCnt(InstanceCount).InstanceName = ""
        Catch ex As Exception
            MsgBox("There was a problem Initializing the Paging counters MachineName = " & CurrentDB & ", Categoryname = Memory, CounterName = Pages/sec, ERROR: " & ex.Message, , "ERROR")
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Fills two consecutive PerfCnt slots, 0 and 1 in Load's order, with Batch Requests/sec and
    ''' Full Scans/sec from the instance's categories. If the first counter fails, the second is
    ''' never set.
    ''' </summary>
    Private Sub LoadSQLCounters()
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":SQL Statistics"
            PerfCnt(InstanceCount).CounterName = "Batch Requests/sec"
            PerfCnt(InstanceCount).InstanceName = ""

            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Access Methods"
            PerfCnt(InstanceCount).CounterName = "Full Scans/sec"
            PerfCnt(InstanceCount).InstanceName = ""
        Catch ex As Exception
            MsgBox("There was a problem Initializing the SQL counters MachineName = " & CurrentDB & ", ERROR: " & ex.Message, , "ERROR")
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Ranks the missing-index suggestions by a computed impact and fills ChartMissingIndexes and
    ''' GridMissingIndexes with the top ten.
    ''' </summary>
    Private Sub Top10MissingIndexes()
        Try

            ' Impact is avg_total_user_cost × avg_user_impact × (user_seeks + user_scans). For
            ' example, a cost of 2.5, an impact of 80 and 100 seeks plus scans give 20,000.
            ' row_number and the outer ORDER BY use the same key, so ID 1 is the highest impact.
            strsql = " select TOP 10 row_number() over (order by A.impact desc) as [ID], statement as [Table],  " & _
                   " A.impact as [Impact], A.equality_columns as [Equality Columns], A.inequality_columns as [Inequality Columns],  " & _
                   " A.[covering columns] as [Covering Columns], " & _
                   " A.user_seeks as [User Seeks], A.user_scans as [User Scans], A.last_user_seek as [Last Seek],  " & _
                   " A.avg_total_user_cost [Avg. User Cost],  " & _
                   " A.avg_user_impact as [Avg User Impact] " & _
                   " from  " & _
                   "(select statement,  " & _
                   " avg_total_user_cost * avg_user_impact * (user_seeks + user_scans) as impact,   " & _
                   " equality_columns, inequality_columns, included_columns as [covering columns],   unique_compiles,  " & _
                   " user_seeks, user_scans, last_user_seek, avg_total_user_cost,  " & _
                   " avg_user_impact " & _
                   " FROM sys.dm_db_missing_index_details AS mid   " & _
                   " INNER JOIN sys.dm_db_missing_index_groups AS mig  " & _
                   " ON mig.index_handle = mid.index_handle   " & _
                   " INNER JOIN sys.dm_db_missing_index_group_stats as mis  " & _
                   " on mis.group_handle = mig.index_group_handle) A " & _
                   " order by A.impact desc "
            ' The adapter opens and closes CN itself only when CN is not already open. Otherwise
            ' it uses the connection in its current state.
            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            Try
                ' Each query may run for 180 seconds before the client cancels it, instead of the
                ' default 30 seconds.
                DA.SelectCommand.CommandTimeout = 180
                DA.Fill(DS, "MissingIndexes")
            Catch ex As Exception
                ' After a failed Fill, the method does not stop here. It continues to the lines
                ' below, and any exception they raise is caught by the outer handler.
                MsgBox("There was a problem generating the Top 10 queries for Missing Indexes Error = " & ex.Message, , "ERROR")
            End Try


            DV = New DataView(DS.Tables("MissingIndexes"))
            ' Row i goes to series i. The chart therefore needs at least as many series as rows
            ' returned, which is up to ten. When no rows come back, the loop does not run and the
            ' chart keeps its designer values.
            For i As Integer = 0 To DV.Count - 1
                ' The value is converted to Single because PointF holds Single coordinates. X is
                ' fixed at 0, so each series is a single bar.
                ChartMissingIndexes.ChartGroups(0).ChartData.SeriesList(i).PointData(0) = New PointF(0, CType(DV(i)("Impact"), Single))
                ' Labels are added, not replaced. This method runs once, from Load, so each bar
                ' gets exactly one label.
                Dim thislabel As C1.Win.C1Chart.Label = ChartMissingIndexes.ChartLabels.LabelsCollection.AddNewLabel()
                ' The label text "ID:n" uses the same numbering as the grid's ID column, so a bar
                ' can be matched to its grid row.
                thislabel.Text = "ID:" & CStr(i + 1)
                thislabel.Compass = C1.Win.C1Chart.LabelCompassEnum.North
                thislabel.Offset = 20
                thislabel.Connected = True
                thislabel.Visible = True
                thislabel.Style.Autowrap = True
                ' DataIndex attachment places the label on a data point chosen by group, series
                ' and point index, so the label stays on its bar when the chart rescales.
                thislabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex

                Dim d0 As C1.Win.C1Chart.AttachMethodData
                d0 = thislabel.AttachMethodData
                d0.GroupIndex = 0
                d0.SeriesIndex = i
                d0.PointIndex = 0
            Next
            ' The grid binds to the same DataTable as the chart. Its columns follow the query's
            ' aliases.
            GridMissingIndexes.DataSource = DS.Tables("MissingIndexes")

        Catch ex As Exception
            MsgBox("Could not select the Top 10 Missing Indexes ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Ranks server wait types by total wait time, leaving out the wait types listed in the query,
    ''' and shows up to ten of them in ChartWaits and GridWaits.
    ''' </summary>
    Private Sub Top10Waits()
        Try

            ' pct is each wait type's share of the total. The self-join with W2.ID <= W1.ID builds
            ' a running sum. HAVING keeps a row while the sum before it is below 99. For example,
            ' shares of 60, 30, 8 and 2 have prior sums of 0, 60, 90 and 98, so all four rows are
            ' kept. A fifth row, with a prior sum of 100, is dropped.
            strsql = "use master; WITH Waits AS " & _
                     " (SELECT ROW_NUMBER() OVER(ORDER BY wait_time_ms DESC) AS [ID],  wait_type, wait_time_ms / 1000. AS wait_time_s, " & _
                     " 100. * wait_time_ms / SUM(wait_time_ms) OVER() AS pct  FROM sys.dm_os_wait_stats " & _
                     " WHERE wait_type NOT IN ('CLR_SEMAPHORE','LAZYWRITER_SLEEP','RESOURCE_QUEUE','SLEEP_TASK' " & _
                     " ,'SLEEP_SYSTEMTASK','SQLTRACE_BUFFER_FLUSH','WAITFOR', 'LOGMGR_QUEUE','CHECKPOINT_QUEUE' " & _
                     " ,'REQUEST_FOR_DEADLOCK_SEARCH','XE_TIMER_EVENT','BROKER_TO_FLUSH','BROKER_TASK_STOP','CLR_MANUAL_EVENT' " & _
                     " ,'CLR_AUTO_EVENT','DISPATCHER_QUEUE_SEMAPHORE', 'FT_IFTS_SCHEDULER_IDLE_WAIT' " & _
                     " ,'XE_DISPATCHER_WAIT', 'XE_DISPATCHER_JOIN')) " & _
                     " SELECT top 10 W1.ID,W1.wait_type,  " & _
                     " CAST(W1.wait_time_s AS DECIMAL(12, 2)) AS wait_time_seconds, " & _
                     " CAST(W1.pct AS DECIMAL(12, 2)) AS [% of Total Waits], " & _
                     " CAST(SUM(W2.pct) AS DECIMAL(12, 2)) AS [% Time Spent running] " & _
                     " FROM Waits AS W1 " & _
                     " INNER JOIN Waits AS W2 " & _
                     " ON W2.ID <= W1.ID " & _
                     " GROUP BY W1.ID, W1.wait_type, W1.wait_time_s, W1.pct " & _
                     " HAVING SUM(W2.pct) - W1.pct < 99 ORDER BY W1.ID; "
            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            Try
                DA.SelectCommand.CommandTimeout = 180
                DA.Fill(DS, "TopWaits")
            Catch ex As Exception
                MsgBox("There was a problem generating the Top 10 Wait queries Error = " & ex.Message, , "ERROR")
            End Try


            DV = New DataView(DS.Tables("TopWaits"))
            For i As Integer = 0 To DV.Count - 1
                ' The chart plots wait seconds. The grid also shows both percentage columns.
                ChartWaits.ChartGroups(0).ChartData.SeriesList(i).PointData(0) = New PointF(0, CType(DV(i)("wait_time_seconds"), Single))
                Dim thislabel As C1.Win.C1Chart.Label = ChartWaits.ChartLabels.LabelsCollection.AddNewLabel()
                thislabel.Text = "ID:" & CStr(i + 1)
                thislabel.Compass = C1.Win.C1Chart.LabelCompassEnum.North
                thislabel.Offset = 20
                thislabel.Connected = True
                thislabel.Visible = True
                thislabel.Style.Autowrap = True
                thislabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex

                Dim d0 As C1.Win.C1Chart.AttachMethodData
                d0 = thislabel.AttachMethodData
                d0.GroupIndex = 0
                d0.SeriesIndex = i
                d0.PointIndex = 0
            Next
            GridWaits.DataSource = DS.Tables("TopWaits")
            ' Column 4 is "% Time Spent running", the running sum. It is widened to 140 so the
            ' header fits.
            GridWaits.Splits(0).DisplayColumns(4).Width = 140
        Catch ex As Exception
            MsgBox("Could not select the Top 10 Waits Indexes ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Ranks database files by average I/O stall per operation and fills ChartStalls and GridStalls
    ''' with the top ten.
    ''' </summary>
    Private Sub Top10Stalls()
        Try
            ' Stalls are summed and divided by 1.0 plus reads plus writes. The 1.0 prevents
            ' division by zero and forces decimal arithmetic. For example, 5,000 ms over 99
            ' operations gives 5000/100 = 50.0. Passing null and null to dm_io_virtual_file_stats
            ' covers every database and file.
            strsql = " SELECT TOP 10 row_number() over (order by A.avg_io_stall_ms desc) as [ID], " & _
                       " A.[Database Name],A.physical_name as [File Name], A.avg_io_stall_ms as [AVG IO Stall in ms] " & _
                       " FROM " & _
                       " (select   " & _
                       " DB_NAME(fs.database_id) AS [Database Name], mf.physical_name,  " & _
                       " CAST((io_stall_read_ms + io_stall_write_ms)/(1.0 + num_of_reads + num_of_writes) AS NUMERIC(10,1))   " & _
                       " AS [avg_io_stall_ms]  " & _
                       " FROM sys.dm_io_virtual_file_stats(null,null) AS fs  " & _
                       " INNER JOIN sys.master_files AS mf  " & _
                       " ON fs.database_id = mf.database_id  " & _
                       " AND fs.[file_id] = mf.[file_id]) A  " & _
                       " ORDER BY avg_io_stall_ms DESC; " & _
                       " "
            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            Try
                DA.SelectCommand.CommandTimeout = 180
                DA.Fill(DS, "GridStalls")
            Catch ex As Exception
                MsgBox("There was a problem generating the Top 10 queries for Database Stalls Error = " & ex.Message, , "ERROR")
            End Try


            DV = New DataView(DS.Tables("GridStalls"))
            For i As Integer = 0 To DV.Count - 1
                ChartStalls.ChartGroups(0).ChartData.SeriesList(i).PointData(0) = New PointF(0, CType(DV(i)("AVG IO Stall in ms"), Single))
                Dim thislabel As C1.Win.C1Chart.Label = ChartStalls.ChartLabels.LabelsCollection.AddNewLabel()
                thislabel.Text = "ID:" & CStr(i + 1)
                thislabel.Compass = C1.Win.C1Chart.LabelCompassEnum.North
                thislabel.Offset = 20
                thislabel.Connected = True
                thislabel.Visible = True
                thislabel.Style.Autowrap = True
                thislabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex

                Dim d0 As C1.Win.C1Chart.AttachMethodData
                d0 = thislabel.AttachMethodData
                d0.GroupIndex = 0
                d0.SeriesIndex = i
                d0.PointIndex = 0
            Next
            GridStalls.DataSource = DS.Tables("GridStalls")

        Catch ex As Exception
            MsgBox("Could not select the Top 10 File I/O Stalls ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    ''' <summary>
    ''' Ranks cached statements by logical reads plus writes and fills ChartQryDiskIO and
    ''' GridQryDiskIO with the top ten.
    ''' </summary>
    Private Sub Top10DiskByIO()
        Try

            ' Statement offsets are byte positions in Unicode text, two bytes per character, so
            ' they are halved. An end offset of -1 means the statement runs to the end of the
            ' batch, taken as LEN × 2 bytes. Example: offsets 100 and 300 give a start of 51 and a
            ' length of 101 characters. Avg I/O divides integers and truncates. A null dbid gives
            ' a null name, shown as 'adhoc'.
            strsql = " SELECT TOP 10 row_number() over (order by [Total I/O] desc) as [ID], " & _
                         " [Database],  " & _
                         " [Total I/O],  " & _
                         " [Query Text], " & _
                         " total_logical_reads as [Tot. Reads],  " & _
                         " total_logical_writes as [Tot. Writes],  " & _
                         " last_execution_time as [Last Executed], " & _
                         " [Avg I/O],  " & _
                         " [Execution Count]  " & _
                         " from " & _
                         " (select isnull(db_name(dbid),'adhoc') as [Database],  " & _
                         " qs.total_logical_reads, " & _
                         " qs.total_logical_writes, " & _
                         " qs.total_logical_reads + qs.total_logical_writes as [Total I/O], " & _
                         " (qs.total_logical_reads + qs.total_logical_writes) / qs.execution_count as [Avg I/O], " & _
                         " qs.execution_count as [Execution Count],  " & _
                         " qs.last_execution_time, " & _
                         " SUBSTRING(qt.[text],qs.statement_start_offset/2 + 1,  " & _
                         " (CASE  " & _
                         " WHEN qs.statement_end_offset = -1  " & _
                         " THEN LEN(CONVERT(nvarchar(max), qt.[text])) * 2  " & _
                         " Else qs.statement_end_offset " & _
                         " END - qs.statement_start_offset)/2 + 1) AS [Query Text]    " & _
                         " FROM sys.dm_exec_query_stats AS qs " & _
                         " CROSS APPLY sys.dm_exec_sql_text(qs.sql_handle) AS qt) A " & _
                         " order by [Total I/O] desc "

            ' Column 3 of the resulting table is Query Text, which the DiskIO grid's double-click
            ' handler reads.
            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            Try
                DA.SelectCommand.CommandTimeout = 180
                DA.Fill(DS, "Top10DiskByIO")
            Catch ex As Exception
                MsgBox("There was a problem generating the Top 10 queries for Disk IO Error = " & ex.Message, , "ERROR")
            End Try


            DV = New DataView(DS.Tables("Top10DiskByIO"))
            For i As Integer = 0 To DV.Count - 1
                ' The chart plots Total I/O, the sum of logical reads and writes. Avg I/O appears
                ' only in the grid.
                ChartQryDiskIO.ChartGroups(0).ChartData.SeriesList(i).PointData(0) = New PointF(0, CType(DV(i)("Total I/O"), Single))
                Dim thislabel As C1.Win.C1Chart.Label = ChartQryDiskIO.ChartLabels.LabelsCollection.AddNewLabel()
                thislabel.Text = "ID:" & CStr(i + 1)
                thislabel.Compass = C1.Win.C1Chart.LabelCompassEnum.North
                thislabel.Offset = 20
                thislabel.Connected = True
                thislabel.Visible = True
                thislabel.Style.Autowrap = True
                thislabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex

                Dim d0 As C1.Win.C1Chart.AttachMethodData
                d0 = thislabel.AttachMethodData
                d0.GroupIndex = 0
                d0.SeriesIndex = i
                d0.PointIndex = 0
            Next
            GridQryDiskIO.DataSource = DS.Tables("Top10DiskByIO")

        Catch ex As Exception
            MsgBox("Could not select the Top 10 queries by Disk I/O ERROR:" & ex.Message, , "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Ranks cached statements by total elapsed time and fills ChartQryTotTime and GridQryTotTime
    ''' with the top ten.
    ''' </summary>
    Private Sub Top10CachedPlansByTotalTime()
        Try
            ' The wait cursor is shown while the first queries run. Top10ByCPU restores the
            ' default cursor, so this one is not reset on this method's success path.
            Cursor.Current = Cursors.WaitCursor
            ' total_elapsed_time is in microseconds. Dividing two integers by 1,000,000 truncates,
            ' so 2,750,000 µs shows as 2 seconds. Statements under one second show as 0.
            strsql = " SELECT TOP 10 row_number() over (order by qs.total_elapsed_time desc) as [ID], " & _
                         " isnull(db_name(dbid),'adhoc') as [Database],  " & _
                         " qs.total_elapsed_time/1000000 as [Tot. Time in Seconds],  " & _
                         " SUBSTRING(qt.[text],qs.statement_start_offset/2 + 1,  " & _
                         " (CASE  " & _
                         " WHEN qs.statement_end_offset = -1  " & _
                         " THEN LEN(CONVERT(nvarchar(max), qt.[text])) * 2  " & _
                         " Else qs.statement_end_offset " & _
                         " END - qs.statement_start_offset)/2 + 1) AS [Query Text],    " & _
                         " qs.execution_count as [Execution Count],  " & _
                         " qs.last_execution_time as [Last Executed] " & _
                         " FROM sys.dm_exec_query_stats AS qs " & _
                         " CROSS APPLY sys.dm_exec_sql_text(qs.sql_handle) AS qt " & _
                         " order by total_elapsed_time desc  "

            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            Try
                DA.SelectCommand.CommandTimeout = 180
                DA.Fill(DS, "Top10CachedPlansByTotalTime")
            Catch ex As Exception
                MsgBox("There was a problem generating the Top 10 queries for Total Time Error = " & ex.Message, , "ERROR")
            End Try


            ' The table name differs in case from the one given to Fill. DataTableCollection looks
            ' up names case-insensitively when only one table matches, so this finds the table
            ' filled above.
            DV = New DataView(DS.Tables("Top10CachedPlansbyTotalTime"))
            For i As Integer = 0 To DV.Count - 1
                ChartQryTotTime.ChartGroups(0).ChartData.SeriesList(i).PointData(0) = New PointF(0, CType(DV(i)("Tot. Time in Seconds"), Single))
                Dim thislabel As C1.Win.C1Chart.Label = ChartQryTotTime.ChartLabels.LabelsCollection.AddNewLabel()
                thislabel.Text = "ID:" & CStr(i + 1)
                thislabel.Compass = C1.Win.C1Chart.LabelCompassEnum.North
                thislabel.Offset = 20
                thislabel.Connected = True
                thislabel.Visible = True
                thislabel.Style.Autowrap = True
                thislabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex

                Dim d0 As C1.Win.C1Chart.AttachMethodData
                d0 = thislabel.AttachMethodData
                d0.GroupIndex = 0
                d0.SeriesIndex = i
                d0.PointIndex = 0
            Next
            GridQryTotTime.DataSource = DS.Tables("Top10CachedPlansByTotalTime")
            ' Column 2 is "Tot. Time in Seconds". It is widened to 140 so its header fits.
            GridQryTotTime.Splits(0).DisplayColumns(2).Width = 140
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("Could not select the Top 10 Cached Plans by Total Time ERROR:" & ex.Message, , "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Ranks cached statements by total CPU (worker) time and fills ChartQryCPU and GridQryCPU with
    ''' the top ten.
    ''' </summary>
    Private Sub Top10ByCPU()
        Try
            ' total_worker_time is in microseconds, and the division by 1,000,000 truncates to
            ' whole seconds, as in the total-time query.
            strsql = " SELECT TOP 10 row_number() over (order by qs.total_worker_time desc) as [ID], " & _
                         " isnull(db_name(dbid),'adhoc') as [Database],  " & _
                         " qs.total_worker_time/1000000 as [Tot. CPU Time in Seconds],  " & _
                         " SUBSTRING(qt.[text],qs.statement_start_offset/2 + 1,  " & _
                         " (CASE  " & _
                         " WHEN qs.statement_end_offset = -1  " & _
                         " THEN LEN(CONVERT(nvarchar(max), qt.[text])) * 2  " & _
                         " Else qs.statement_end_offset " & _
                         " END - qs.statement_start_offset)/2 + 1) AS [Query Text],    " & _
                         " qs.execution_count as [Execution Count],  " & _
                         " qs.last_execution_time as [Last Execution] " & _
                         " FROM sys.dm_exec_query_stats AS qs " & _
                         " CROSS APPLY sys.dm_exec_sql_text(qs.sql_handle) AS qt " & _
                         " order by total_worker_time desc "

            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            Try
                DA.SelectCommand.CommandTimeout = 180
                DA.Fill(DS, "Top10CachedPlansByCPU")
            Catch ex As Exception
                MsgBox("There was a problem generating the Top 10 queries for Total CPU Error = " & ex.Message, , "ERROR")
            End Try


            ' This lookup also differs in case from the name passed to Fill and resolves through
            ' the same case-insensitive match.
            DV = New DataView(DS.Tables("Top10CachedPlansbyCPU"))
            For i As Integer = 0 To DV.Count - 1
                ChartQryCPU.ChartGroups(0).ChartData.SeriesList(i).PointData(0) = New PointF(0, CType(DV(i)("Tot. CPU Time in Seconds"), Single))
                Dim thislabel As C1.Win.C1Chart.Label = ChartQryCPU.ChartLabels.LabelsCollection.AddNewLabel()
                thislabel.Text = "ID:" & CStr(i + 1)
                thislabel.Compass = C1.Win.C1Chart.LabelCompassEnum.North
                thislabel.Offset = 20
                thislabel.Connected = True
                thislabel.Visible = True
                thislabel.Style.Autowrap = True
                thislabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex

                Dim d0 As C1.Win.C1Chart.AttachMethodData
                d0 = thislabel.AttachMethodData
                d0.GroupIndex = 0
                d0.SeriesIndex = i
                d0.PointIndex = 0
            Next
            GridQryCPU.DataSource = DS.Tables("Top10CachedPlansByCPU")
            ' Column 2 is "Tot. CPU Time in Seconds".
            GridQryCPU.Splits(0).DisplayColumns(2).Width = 140
            ' Restores the cursor that Top10CachedPlansByTotalTime set.
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("Could not select the Top 10 Cached Plans by CPU ERROR:" & ex.Message, , "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Ranks the server's memory caches by size in KB and fills ChartMemoryCache and
    ''' GridMemoryCache with the top ten.
    ''' </summary>
    Private Sub Top10MemoryCache()
        Try
            ' For versions 2005 and 2008, cache size is single_pages_kb plus multi_pages_kb. Any
            ' other version takes the branch that reads the single pages_kb column. Name and type
            ' are cut to 20 characters by LEFT.
            If CurrentSQLVer = 2005 Or CurrentSQLVer = 2008 Then
                strsql = " SELECT  TOP 10 row_number() over (order by A.cache_kb desc) as [ID], " & _
                         " A.name as [Name], A.cache_kb as [Cache kb], A.type as [Type], A.entries_count as [Entries] " & _
                         " From " & _
                         " (select LEFT([name], 20) as [name], " & _
                         "  [single_pages_kb] + [multi_pages_kb] AS cache_kb, " & _
                         "  LEFT([type], 20) as [type], " & _
                         "  [entries_count] " & _
                         " FROM sys.dm_os_memory_cache_counters) A " & _
                         " ORDER BY A.cache_kb desc "
            Else
                ' Same ranking and output columns as the branch above. Only the size source
                ' differs.
                strsql = " SELECT  TOP 10 row_number() over (order by A.cache_kb desc) as [ID], " & _
                         " A.name as [Name], A.cache_kb as [Cache kb], A.type as [Type], A.entries_count as [Entries] " & _
                         " From " & _
                         " (select LEFT([name], 20) as [name], " & _
                         "  [pages_kb] AS cache_kb, " & _
                         "  LEFT([type], 20) as [type], " & _
                         "  [entries_count] " & _
                         " FROM sys.dm_os_memory_cache_counters) A " & _
                         " ORDER BY A.cache_kb desc "
            End If
            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            Try
                DA.SelectCommand.CommandTimeout = 180
                DA.Fill(DS, "MemoryCache")
            Catch ex As Exception
                MsgBox("There was a problem generating the Top 10 Memory Caches Error = " & ex.Message, , "ERROR")
            End Try
            DV = New DataView(DS.Tables("MemoryCache"))
            For i As Integer = 0 To DV.Count - 1
                ' The chart plots "Cache kb". Entries and Type appear only in the grid.
                ChartMemoryCache.ChartGroups(0).ChartData.SeriesList(i).PointData(0) = New PointF(0, CType(DV(i)("Cache kb"), Single))
                Dim thislabel As C1.Win.C1Chart.Label = ChartMemoryCache.ChartLabels.LabelsCollection.AddNewLabel()
                thislabel.Text = "ID:" & CStr(i + 1)
                thislabel.Compass = C1.Win.C1Chart.LabelCompassEnum.North
                thislabel.Offset = 20
                thislabel.Connected = True
                thislabel.Visible = True
                thislabel.Style.Autowrap = True
                thislabel.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex

                Dim d0 As C1.Win.C1Chart.AttachMethodData
                d0 = thislabel.AttachMethodData
                d0.GroupIndex = 0
                d0.SeriesIndex = i
                d0.PointIndex = 0
            Next
            GridMemoryCache.DataSource = DS.Tables("MemoryCache")
        Catch ex As Exception
            MsgBox("Could not select the Top 10 Memory Cache ERROR:" & ex.Message, , "ERROR")
        End Try

    End Sub
    Private Sub GridQryCPU_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridQryCPU.DoubleClick
        ' Query Text is at index 3 in all three query grids. The shared SQLMessage is filled from
        ' the current row before WELVATOMsgBox2 is created.
        SQLMessage = CStr(GridQryCPU.Columns(3).Value)
        ' Show is non-modal, so the dashboard stays usable, and each double-click opens one more
        ' window.
        Dim WelvatoTSQL As New WELVATOMsgBox2
        WelvatoTSQL.Show()

    End Sub

    ''' <summary>
    ''' Shows the Query Text of the current row of the total-time grid in a new WELVATOMsgBox2
    ''' window.
    ''' </summary>
    Private Sub GridQryTotTime_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridQryTotTime.DoubleClick
        SQLMessage = CStr(GridQryTotTime.Columns(3).Value)
        Dim WelvatoTSQL As New WELVATOMsgBox2
        WelvatoTSQL.Show()

    End Sub
    ''' <summary>
    ''' Shows the Query Text of the current row of the disk I/O grid in a new WELVATOMsgBox2 window.
    ''' </summary>
    Private Sub GridQryDiskIO_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridQryDiskIO.DoubleClick
        SQLMessage = CStr(GridQryDiskIO.Columns(3).Value)
        Dim WelvatoTSQL As New WELVATOMsgBox2
        WelvatoTSQL.Show()

    End Sub
    ''' <summary>
    ''' Puts the grid named in PrevGrid back to 240 by 100 at its resting position, leaving the
    ''' other grids alone. PrevGrid is not cleared afterwards, so calling this again simply
    ''' reapplies the same size.
    ''' </summary>
    Private Sub ShrinkGrid()
        If PrevGrid = "GridQryTotTime" Then
            GridQryTotTime.Size = New Size(240, 100)
            GridQryTotTime.Location = New Point(526, 189)
            Return
        End If
        ' GridQryDiskIO only has its size reset, because its MouseEnter handler grows it without
        ' moving it.
        If PrevGrid = "GridDiskIO" Then
            GridQryDiskIO.Size = New Size(240, 100)
            Return
        End If
        If PrevGrid = "GridMemoryCache" Then
            GridMemoryCache.Size = New Size(240, 100)
            GridMemoryCache.Location = New Point(34, 472)
            Return
        End If
        If PrevGrid = "GridMissingIndexes" Then
            GridMissingIndexes.Location = New Point(280, 472)
            GridMissingIndexes.Size = New Size(240, 100)
            Return
        End If
        If PrevGrid = "GridQryCPU" Then
            GridQryCPU.Size = New Size(240, 100)
            GridQryCPU.Location = New Point(772, 189)
            Return
        End If
        If PrevGrid = "GridStalls" Then
            GridStalls.Size = New Size(240, 100)
            GridStalls.Location = New Point(772, 472)
            Return
        End If
        If PrevGrid = "GridWaits" Then
            GridWaits.Size = New Size(240, 100)
            GridWaits.Location = New Point(526, 472)
            Return
        End If
    End Sub
    ''' <summary>
    ''' Shrinks the previously enlarged grid, then grows this one leftward. X moves from 526 to 226
    ''' while the width goes from 240 to 540, so the right edge stays at 766.
    ''' </summary>
    Private Sub GridQryTotTime_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridQryTotTime.MouseEnter
        ShrinkGrid()
        GridQryTotTime.Size = New Size(540, 200)
        GridQryTotTime.Location = New Point(226, 189)
        GridQryTotTime.BringToFront()
        PrevGrid = "GridQryTotTime"
    End Sub

    ''' <summary>
    ''' Grows this grid in place from its designer position, with no move. That is why ShrinkGrid
    ''' restores only its size.
    ''' </summary>
    Private Sub GridDiskIO_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridQryDiskIO.MouseEnter
        ShrinkGrid()
        GridQryDiskIO.Size = New Size(540, 200)
        GridQryDiskIO.BringToFront()
        PrevGrid = "GridDiskIO"

    End Sub

    ''' <summary>
    ''' X moves from 772 to 472 as the width grows by 300, so the right edge stays at 1012.
    ''' </summary>
    Private Sub GridQryCPU_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridQryCPU.MouseEnter
        ShrinkGrid()
        GridQryCPU.Size = New Size(540, 200)
        GridQryCPU.Location = New Point(472, 189)
        GridQryCPU.BringToFront()
        PrevGrid = "GridQryCPU"
    End Sub

    ''' <summary>
    ''' Y moves from 472 to 372 as the height grows from 100 to 200, so the bottom edge stays at
    ''' 572. X stays at 34, so the grid grows to the right.
    ''' </summary>
    Private Sub GridMemoryCache_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridMemoryCache.MouseEnter
        ShrinkGrid()
        GridMemoryCache.Location = New Point(34, 372)
        GridMemoryCache.Size = New Size(540, 200)
        GridMemoryCache.BringToFront()
        PrevGrid = "GridMemoryCache"
    End Sub
    ''' <summary>
    ''' Grows upward with the bottom edge fixed at 572, and to the right from X 280.
    ''' </summary>
    Private Sub GridMissingIndexes_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridMissingIndexes.MouseEnter
        ShrinkGrid()
        GridMissingIndexes.Location = New Point(280, 372)
        GridMissingIndexes.Size = New Size(540, 200)
        GridMissingIndexes.BringToFront()
        PrevGrid = "GridMissingIndexes"
    End Sub

    ''' <summary>
    ''' Grows both upward and leftward. The right edge stays at 766 and the bottom edge at 572.
    ''' </summary>
    Private Sub GridWaits_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridWaits.MouseEnter
        ShrinkGrid()
        GridWaits.Location = New Point(226, 372)
        GridWaits.Size = New Size(540, 200)
        GridWaits.BringToFront()
        PrevGrid = "GridWaits"
    End Sub

    ''' <summary>
    ''' Grows upward and leftward. The right edge stays at 1012 and the bottom edge at 572.
    ''' </summary>
    Private Sub GridStalls_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridStalls.MouseEnter
        ShrinkGrid()
        GridStalls.Location = New Point(472, 372)
        GridStalls.Size = New Size(540, 200)
        GridStalls.BringToFront()
        PrevGrid = "GridStalls"
    End Sub
    ''' <summary>
    ''' When the pointer moves onto the form's background, the enlarged grid returns to its resting
    ''' size.
    ''' </summary>
    Private Sub WELVATOTop10Dash_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ShrinkGrid()
    End Sub

    ''' <summary>
    ''' Tears down the form's resources in order: the timer, the grids and charts, the connection,
    ''' and then the counters.
    ''' </summary>
    Private Sub FrmDash1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The timer is disabled first so that no tick runs against counters or charts that are
        ' being disposed.
        Timer1.Enabled = False
        Timer1.Dispose()
        GridMissingIndexes.Dispose()
        GridStalls.Dispose()
        GridMemoryCache.Dispose()
        GridWaits.Dispose()
        GridQryCPU.Dispose()
        GridQryDiskIO.Dispose()
        GridQryTotTime.Dispose()
        ChartMissingIndexes.Dispose()
        ChartStalls.Dispose()
        ChartMemoryCache.Dispose()
        ChartWaits.Dispose()
        ChartQryCPU.Dispose()
        ChartQryDiskIO.Dispose()
        ChartQryTotTime.Dispose()
        ' CN is closed and disposed here. Any code that later queries through CN needs a new open
        ' connection.
        CN.Close()
        CN.Dispose()
        ' PerfCnt is passed whole to DisposeCounters, including slots 5 and 6, which the loaders
        ' never fill.
        DisposeCounters(PerfCnt)
        ' Disposing the form here means it cannot be shown again after closing.
        Me.Dispose()
    End Sub

End Class
