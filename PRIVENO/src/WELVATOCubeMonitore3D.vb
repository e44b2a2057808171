' Charts live readings from the msmdsrv process and the MSAS performance counter categories on the
' machine named by CurrentDB. On load, LoadCounters fills the PerfCnt array with one
' PerformanceCounter per chart row. The form's colors are then skinned and a one-second timer is
' started. Each tick shifts every row's history one position along the chart, writes the newest
' reading at position 1, and rebuilds the row labels from the raw values. The radio buttons resize
' the history window, the Pause/Start button toggles the timer, and closing the form disposes the
' chart, the timer and the counters.
Imports System.Management
Imports System.Threading
Public Class WELVATOCubeMonitore3D
    Dim Server As String
    ''' <summary>
    ''' Index of the last counter slot filled in PerfCnt. It starts at -1, so the first increment in
    ''' LoadCounters lands on 0, and Tick loops from 0 to this value.
    ''' </summary>
    Dim InstanceCount As Int16
    ''' <summary>
    ''' Slots 0 to 32 hold the counters, and each slot index is also that counter's row in the chart
    ''' grid. LoadCounters fills nine of them.
    ''' </summary>
    Dim PerfCnt(32) As PerformanceCounter
    ''' <summary>
    ''' Raw reading from the last NextValue call, kept unclamped so the row label can show the true
    ''' value even when the plotted value is capped.
    ''' </summary>
    Dim perfValue As Long
    Dim DiskInstance As String
    ''' <summary>
    ''' Highest position index the shift loop in Tick writes to. It is always set to one less than
    ''' the grid's column count, so the loop stays inside the grid.
    ''' </summary>
    Dim IntTime As Int16
    Dim ChartLoop As Int16
    ''' <summary>
    ''' Value actually plotted, which is perfValue limited to the cboMaxChart maximum.
    ''' </summary>
    Dim chartValue As Integer
    Dim PerfInstance As String

    ''' <summary>
    ''' Load must run LoadCounters before the timer starts, because the rows and counters it creates
    ''' are what Tick reads.
    ''' </summary>
    Private Sub WELVATOCubeMonitore3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resetting to -1 makes the first counter added by LoadCounters take slot and row 0.
        InstanceCount = -1

        LoadCounters()
        ' If a counter failure in LoadCounters called Me.Close, the FormClosing handler has
        ' already disposed ChartDiag, so setup stops here instead of touching a disposed chart or
        ' starting the timer.
        If ChartDiag.IsDisposed Then Exit Sub
        'sets the value of time the chart will keep
        IntTime = 119

        ChartDiag.Header.Text = "Hardware Diagnostics for " & CurrentDB
        'load the form and start collecting values
        Dim myColorGeneration As C1.Win.C1Chart.ColorGeneration
        Dim myColorset As C1.Win.C1Chart3D.ColorSetEnum
        Dim frm As System.Windows.Forms.Control

        ' With the "Default" skin nothing is recolored, and the controls keep their designer
        ' colors.
        If strSkin <> "Default" Then
            myColorset = Pcolorset
            myColorGeneration = PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Only direct children of the form are visited here. Deeper levels are reached only
            ' through the TabControl branch below.
            For Each frm In Me.Controls
                Dim ctl As Control
                Dim T As Type = frm.GetType
                ' Types are compared exactly with Is GetType, so a control derived from one of
                ' these classes does not match and keeps its own colors.
                If T Is GetType(TextBox) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(Button) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(ListBox) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(ComboBox) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(RadioButton) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(GroupBox) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(CheckBox) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(Panel) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(RichTextBox) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(MenuStrip) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(Label) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(ToolStrip) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(DateTimePicker) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                ' A TabControl is walked three levels deep: its TabPages, the controls on each
                ' page, and the controls inside any GroupBox on a page. The containers themselves
                ' get the odd-row colors, so they stand out from their contents.
                If T Is GetType(TabControl) Then
                    For Each ctl In frm.Controls
                        Dim U As Type = ctl.GetType
                        If U Is GetType(TabPage) Then

                            Dim tabctl As Control
                            For Each tabctl In ctl.Controls
                                Dim J As Type = tabctl.GetType
                                If J Is GetType(TextBox) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(Button) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(ListBox) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(ComboBox) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(RadioButton) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(CheckBox) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(Label) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(RichTextBox) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(BindingNavigator) Then
                                    tabctl.BackColor = BGSkin
                                    tabctl.ForeColor = FGSkin
                                End If
                                If J Is GetType(GroupBox) Then
                                    Dim subtabctl As Control
                                    For Each subtabctl In tabctl.Controls
                                        Dim G As Type = subtabctl.GetType
                                        If G Is GetType(TextBox) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(Button) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(ListBox) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(ComboBox) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(RadioButton) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(CheckBox) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(Label) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(DateTimePicker) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                        If G Is GetType(GroupBox) Then
                                            subtabctl.BackColor = BGSkin
                                            subtabctl.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' The GroupBox is recolored after its children, taking the
                                    ' odd-row colors rather than the BGSkin/FGSkin given to its
                                    ' contents.
                                    tabctl.BackColor = OddRowBGSkin
                                    tabctl.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ctl.BackColor = OddRowBGSkin
                            ctl.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                If T Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                If T Is GetType(C1.Win.C1Chart.C1Chart) Then
                    frm.BackColor = BGSkin
                    frm.ForeColor = FGSkin
                End If
                ' The 3D chart takes the odd-row colors for its frame and the even-row colors for
                ' the plot area, and its contour color set comes from the skin's Pcolorset.
                If T Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    frm.BackColor = OddRowBGSkin
                    frm.ForeColor = OddRowFGSkin
                    ChartDiag.ChartGroups.ContourStyles.ColorSet = myColorset
                    ChartDiag.ChartArea.Style.BackColor = EvenRowBGSkin
                    ChartDiag.ChartArea.Style.ForeColor = EvenRowFGSkin
                End If
            Next
        End If
        ' The timer starts last, once every counter row exists, so the first tick has a full set
        ' of counters to read.
        Timer1.Interval = 1000
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once a second while the timer is enabled. The history is shifted before the new reading
    ''' is written, so position 1 always holds the latest sample.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Any failure in this method lands in the single Catch below, including an unreadable
        ' counter or a non-numeric maximum in cboMaxChart.
        Try


            'create a loop to clear and reload the chart
            For ChartLoop = IntTime To 1 Step -1
                'clears the values and moves them over one place
                For InstanceLoop As Int16 = 0 To InstanceCount
                    ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop, InstanceLoop) = ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop - 1, InstanceLoop)
                Next

            Next
            'clear the rowlables so they can be reloaded
            ChartDiag.ChartGroups.RowLabels.Clear()
            'this loop finds the correct value for the new reading
            For InstanceLoop As Int16 = 0 To InstanceCount
                ' NextValue returns a Single, which is converted to a Long here. Rate counters
                ' such as Rows sent/sec return 0 on their first NextValue call, so the first tick
                ' shows 0 for them.
                perfValue = PerfCnt(InstanceLoop).NextValue()
                chartValue = perfValue
                'caps the value at the maximum chart amount
                If chartValue > CDbl(cboMaxChart.Text) Then
                    chartValue = cboMaxChart.Text
                End If
                ' place the value into the chart grid
                ChartDiag.ChartGroups(0).ChartData.SetGrid(1, InstanceLoop) = chartValue

                'Add the chart names and Values here
                If PerfCnt(InstanceLoop).CounterName = "% Processor Time" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "% MSAS Processor Time:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Memory Usage KB" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "MSAS Memory Usage KB:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Query Pool Job Queue Length" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "Qyery Pool Queue Length:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Rows sent/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "Rows sent/sec:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Rows written/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "Rows written/sec:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Thread Count" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "MSAS Thead Count:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Latch waits/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "MSAS Latch waits/sec:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Page Faults/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "MSAS Page Faults/sec:")
                ElseIf PerfCnt(InstanceLoop).CounterName = "Lock Requests/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & "MSAS Lock Requests/sec:")
                Else
                    ' Any other counter is labeled with its value followed by its category,
                    ' counter name and instance name.
                    ChartDiag.ChartGroups.RowLabels.Add(InstanceLoop, perfValue & " " & _
                    PerfCnt(InstanceLoop).CategoryName & " " & _
                    (PerfCnt(InstanceLoop).CounterName & " " & _
                    PerfCnt(InstanceLoop).InstanceName))

                End If

            Next
        Catch ex As Exception
            ' The timer is stopped while the message box is open, so further ticks cannot stack
            ' more prompts behind it.
            Timer1.Enabled = False
            Dim response = MsgBox("There was a problem collecting the data Error: " & ex.Message, MsgBoxStyle.RetryCancel, "Warning")
            ' Cancel closes the form, and FormClosing then disposes everything. Retry simply
            ' resumes ticking, and the next tick tries every counter again.
            If response = vbCancel Then
                Me.Close()
            Else
                Timer1.Enabled = True
                Exit Sub
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Adds nine counters in a fixed order, each in its own Try. Each block increments
    ''' InstanceCount, points a new counter at the CurrentDB machine, picks its category, then grows
    ''' the grid by one row and adds a placeholder label that Tick later replaces. A failing block
    ''' disables the timer and closes the form, but the blocks after it still run.
    ''' </summary>
    Private Sub LoadCounters()
        'initialize the performance counters
        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Process"
            PerfCnt(InstanceCount).CounterName = "% Processor Time"
            PerfCnt(InstanceCount).InstanceName = "msmdsrv"
            ' RowCount is kept at InstanceCount + 1, so the grid has exactly one row for each
            ' counter slot filled so far.
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "% MSAS Processor Timer")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the % Processor Time counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try

        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            ' MSAS category names include the server version, so the category is chosen from
            ' CurrentSQLVer. Only "2005", "2008", "2012" and "2014" are matched.
            If CurrentSQLVer = "2005" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2005:Memory"
            ElseIf CurrentSQLVer = "2008" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2008:Memory"
            ElseIf CurrentSQLVer = "2012" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2012:Memory"
            ElseIf CurrentSQLVer = "2014" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2014:Memory"
            Else
                MsgBox("WELVATO was unable to determine the SQL Server version or the version is not 2005,2008, 2012 or 2014", MsgBoxStyle.OkOnly, "Warning")
                Me.Close()
                ' Returning here skips every remaining counter, leaving InstanceCount at 1 and the
                ' grid at two rows.
                Exit Sub
            End If
            PerfCnt(InstanceCount).CounterName = "Memory Usage KB"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "MSAS Memory Usage KB")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Memory Usage KB counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try

        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            If CurrentSQLVer = "2005" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2005:Threads"
            ElseIf CurrentSQLVer = "2008" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2008:Threads"
            ElseIf CurrentSQLVer = "2012" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2012:Threads"
            ElseIf CurrentSQLVer = "2014" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2014:Threads"
            Else
                MsgBox("WELVATO was unable to determine the SQL Server version or the version is not 2005,2008,2012 or 2014", MsgBoxStyle.OkOnly, "Warning")
                Me.Close()
            End If
            ' This counter reads the Threads category, and its label calls it the query pool queue
            ' length.
            PerfCnt(InstanceCount).CounterName = "Query Pool Job Queue Length"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Query Pool Queue Length")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Query Pool Queue Length counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try

        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            If CurrentSQLVer = "2005" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2005:Storage Engine Query"
            ElseIf CurrentSQLVer = "2008" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2008:Storage Engine Query"
            ElseIf CurrentSQLVer = "2012" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2012:Storage Engine Query"
            ElseIf CurrentSQLVer = "2014" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2014:Storage Engine Query"
            Else
                MsgBox("WELVATO was unable to determine the SQL Server version or the version is not 2005,2008,2012 or 2014", MsgBoxStyle.OkOnly, "Warning")
                Me.Close()
            End If
            PerfCnt(InstanceCount).CounterName = "Rows sent/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Rows Sent/sec")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Rows sent/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try
        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            If CurrentSQLVer = "2005" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2005:Processing"
            ElseIf CurrentSQLVer = "2008" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2008:Processing"
            ElseIf CurrentSQLVer = "2012" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2012:Processing"
            ElseIf CurrentSQLVer = "2014" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2014:Processing"
            Else
                MsgBox("WELVATO was unable to determine the SQL Server version or the version is not 2005,2008,2012 or 2014", MsgBoxStyle.OkOnly, "Warning")
                Me.Close()
            End If
            ' Rows written/sec is taken from the Processing category, while Rows sent/sec above
            ' comes from Storage Engine Query.
            PerfCnt(InstanceCount).CounterName = "Rows written/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Rows written/sec")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Rows written/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try
        ' Thread Count and Page Faults/sec further down are read from the msmdsrv instance of the
        ' Process category, like the first counter, so they do not depend on CurrentSQLVer.
        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Process"
            PerfCnt(InstanceCount).CounterName = "Thread Count"
            PerfCnt(InstanceCount).InstanceName = "msmdsrv"
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Thread Count")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Thread Count counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try
        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            If CurrentSQLVer = "2005" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2005:Locks"
            ElseIf CurrentSQLVer = "2008" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2008:Locks"
            ElseIf CurrentSQLVer = "2012" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2012:Locks"
            ElseIf CurrentSQLVer = "2014" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2014:Locks"
            Else
                MsgBox("WELVATO was unable to determine the SQL Server version or the version is not 2005,2008,2012 or 2014", MsgBoxStyle.OkOnly, "Warning")
                Me.Close()
            End If
            PerfCnt(InstanceCount).CounterName = "Latch waits/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Latch waits/sec")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Latch waits/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try
        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Process"
            PerfCnt(InstanceCount).CounterName = "Page Faults/sec"
            PerfCnt(InstanceCount).InstanceName = "msmdsrv"
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "MSAS Page Faults/sec")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Page Faults/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try
        ' This block uses the same Locks category as the Latch waits/sec counter, reading a
        ' different counter name from it.
        Try
            InstanceCount += 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            If CurrentSQLVer = "2005" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2005:Locks"
            ElseIf CurrentSQLVer = "2008" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2008:Locks"
            ElseIf CurrentSQLVer = "2012" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2012:Locks"
            ElseIf CurrentSQLVer = "2014" Then
                PerfCnt(InstanceCount).CategoryName = "MSAS 2014:Locks"
            Else
                MsgBox("WELVATO was unable to determine the SQL Server version or the version is not 2005,2008,2012 or 2014", MsgBoxStyle.OkOnly, "Warning")
                Me.Close()
            End If
            PerfCnt(InstanceCount).CounterName = "Lock Requests/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "MSAS Lock Requests/sec")

        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Lock Requests/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The button's caption doubles as the paused state: "Pause" means the timer is running. Any
    ''' other caption starts the timer and sets the caption back to "Pause".
    ''' </summary>
    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        If CmdStop.Text = "Pause" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Pause"
        End If
    End Sub

    ''' <summary>
    ''' Each radio handler sets the column count and IntTime together, keeping IntTime one below the
    ''' column count so the shift loop in Tick never writes past the grid. At one sample a second,
    ''' 120, 240 and 360 positions span about two, four and six minutes.
    ''' </summary>
    Private Sub Rdo2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 120
        IntTime = 119
    End Sub

    Private Sub Rdo4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo4.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 240
        IntTime = 239
    End Sub

    Private Sub Rdo6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo6.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 360
        IntTime = 359
    End Sub

    ''' <summary>
    ''' The chart, the timer and the counters are released here. The disposed chart is also what
    ''' Load checks for after LoadCounters to detect an early close.
    ''' </summary>
    Private Sub WELVATOCubeMonitore3D_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ChartDiag.Dispose()
        ' Disposing the timer stops its ticks, so Tick cannot run against the disposed chart or
        ' counters.
        Timer1.Dispose()
        DisposeCounters(PerfCnt)
    End Sub
End Class
