''' <summary>
''' A Windows form that samples Windows performance counters once a second on the machine named by
''' CurrentDB and plots their recent history on a 3D chart. On load, four helper routines fill the
''' shared PerfCnt array in a fixed order: CPU, paging, cache faults, then one disk counter per
''' drive letter. Each helper grows the chart grid by one row per counter. Timer1 then shifts each
''' row's history one column along, writes the newest reading into column 1 and rebuilds the row
''' labels. The radio buttons, the max combo and the pause button change the history length, the
''' value cap and the timer state while it runs, and when a non-default skin is active the load
''' routine also recolours the form's controls.
''' </summary>
Public Class WelvatoQkDiagnostics3D
    Dim Server As String
    Dim InstanceCount As Short
    ''' <summary>
    ''' PerfCnt(32) has 33 slots, indexes 0 to 32, and InstanceCount is the last index filled, so
    ''' the four fixed counters plus one per drive letter must fit in it.
    ''' </summary>
    Dim PerfCnt(32) As PerformanceCounter
    Dim perfValue As Long
    Dim DiskInstance As String
    Dim IntTime As Short
    Dim ChartLoop As Short
    Dim chartValue As Integer

    Private Sub Frm3dQuickDiagnostics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Starting at -1 makes the first increment in LoadCPUs land on index 0; each loader then
        ' takes the next index, so the call order below fixes which chart row each counter owns.
        InstanceCount = -1
        Call LoadCPUs()
        Call LoadPagingCounter()
        Call LoadMemoryCounters()
        Call LoadDiskCounters()
        ' If a loader hit an error it called Close, and FormClosing disposes ChartDiag, so this
        ' check stops the rest of setup from touching a disposed chart.
        If ChartDiag.IsDisposed Then Exit Sub

        ' IntTime is the highest grid column shifted on each tick; 119 matches the 120-column
        ' setting used by Rdo2's handler.
        IntTime = 119  'Change as needed
        ChartDiag.Header.Text = "Hardware Diagnostics for " & CurrentDB
        ' An interval of 1000 ms means one sample per second, so a 120-column history spans about
        ' two minutes.
        Timer1.Interval = 1000 ' A Hack for the timer being .25 secconds slow on the events 
        Timer1.Enabled = True
        Dim ChType As C1.Win.C1Chart3D.ColorSetEnum
        Dim labelcontrol As Windows.Forms.Control
        Dim CTypes As Type
        Dim ChildLabelControl As Windows.Forms.Control
        Dim ChildCTypes As Type
        Dim GChildLabelControl As Windows.Forms.Control
        Dim GChildCTypes As Type
        Dim GGChildLabelControl As Windows.Forms.Control = Nothing
        Dim GGChildCTypes As Type

        ' Recolouring only happens when a non-default skin is chosen; otherwise the designer
        ' colours stay and ChType is never set.
        If strSkin <> "Default" Then
            ChType = CType(Pcolorset, C1.Win.C1Chart3D.ColorSetEnum)
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each labelcontrol In Me.Controls
                CTypes = labelcontrol.GetType()
                ' Types are compared exactly with GetType, so a subclass of one of these controls
                ' does not match and keeps its own colours.
                If CTypes = GetType(TextBox) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'TextBox

                If CTypes = GetType(Button) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'button

                If CTypes = GetType(ListBox) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'list box

                If CTypes = GetType(ComboBox) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If ' combo box

                If CTypes = GetType(RadioButton) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'radio button

                If CTypes = GetType(GroupBox) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'group box

                If CTypes = GetType(CheckBox) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'checkbox

                If CTypes = GetType(Panel) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If ' panel

                If CTypes = GetType(RichTextBox) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'rich text boxes

                If CTypes = GetType(MenuStrip) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'MenuStrip 

                If CTypes = GetType(Label) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'Label

                If CTypes = GetType(ToolStrip) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'ToolStrip

                If CTypes = GetType(DateTimePicker) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'DateTimePicker

                ' For tab controls the loop goes two levels down: each TabPage's direct children
                ' are recoloured, and group boxes inside a page are walked one level further.
                If CTypes = GetType(TabControl) Then
                    For Each ChildLabelControl In labelcontrol.Controls
                        ChildCTypes = ChildLabelControl.GetType()
                        If ChildCTypes = GetType(TabPage) Then

                            For Each GChildLabelControl In ChildLabelControl.Controls
                                GChildCTypes = GChildLabelControl.GetType()
                                If GChildCTypes = GetType(TextBox) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(Button) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(ListBox) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(ComboBox) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(RadioButton) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(CheckBox) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(Label) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(RichTextBox) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                If GChildCTypes = GetType(BindingNavigator) Then
                                    GChildLabelControl.BackColor = BGSkin
                                    GChildLabelControl.ForeColor = FGSkin
                                End If
                                ' Controls inside a group box get the normal skin colours first;
                                ' after the loop the group box itself is given the odd-row colours
                                ' so it stands out from its contents.
                                If GChildCTypes = GetType(GroupBox) Then
                                    For Each GGChildLabelControl In GChildLabelControl.Controls

                                        GGChildCTypes = GGChildLabelControl.GetType()

                                        If GGChildCTypes = GetType(TextBox) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(Button) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(ListBox) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(ComboBox) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(RadioButton) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(CheckBox) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(Label) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(DateTimePicker) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If
                                        If GGChildCTypes = GetType(GroupBox) Then
                                            GGChildLabelControl.BackColor = BGSkin
                                            GGChildLabelControl.ForeColor = FGSkin
                                        End If

                                    Next

                                    GChildLabelControl.BackColor = OddRowBGSkin
                                    GChildLabelControl.ForeColor = OddRowFGSkin
                                End If

                            Next

                            ' Each tab page is set to the odd-row colours only after its children
                            ' are done, so pages contrast with the controls placed on them.
                            ChildLabelControl.BackColor = OddRowBGSkin
                            ChildLabelControl.ForeColor = OddRowFGSkin

                        End If

                    Next
                End If 'tabcontrol

                If CTypes = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'truedbgrid

                If CTypes = GetType(C1.Win.C1Chart.C1Chart) Then
                    labelcontrol.BackColor = BGSkin
                    labelcontrol.ForeColor = FGSkin
                End If 'c1Chart

                ' The 3D chart gets three colour layers: odd-row colours on the control, even-row
                ' colours on the chart area, and the contour colour set taken from Pcolorset.
                If CTypes = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    labelcontrol.BackColor = OddRowBGSkin
                    labelcontrol.ForeColor = OddRowFGSkin
                    ChartDiag.ChartGroups.ContourStyles.ColorSet = ChType
                    ChartDiag.ChartArea.Style.BackColor = EvenRowBGSkin
                    ChartDiag.ChartArea.Style.ForeColor = EvenRowFGSkin
                End If 'c1Chart3D
            Next
        End If 'Default
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            ' Columns are copied from the highest index down, so each value is read before it is
            ' overwritten. With IntTime 119, column 118 goes into 119 first and column 0 goes into
            ' 1 last. Copying upward would instead spread one value across the whole row.
            ChartLoop = IntTime
            Do Until ChartLoop < 1
                For X As Short = 0 To InstanceCount
                    ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.Item(ChartLoop, X) = ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.Item(ChartLoop - 1, X)
                Next X
                ChartLoop -= 1
            Loop

            ' Labels are cleared and rebuilt every tick because each one starts with the current
            ' reading.
            ChartDiag.ChartGroups.RowLabels.Clear()
            For X As Short = 0 To InstanceCount

                ' NextValue returns a float; CLng rounds it, so 73.6 is stored as 74, and that
                ' rounded figure is used for both the plot and the label.
                perfValue = CLng(PerfCnt(X).NextValue)
                chartValue = CInt(perfValue)
                ' When a number is chosen the plotted value is capped but the label is not: with
                ' "50" selected, a reading of 73 is drawn at 50 while its label still shows 73.
                If cboMaxChart.Text <> "Auto" Then
                    If chartValue > CDbl(cboMaxChart.Text) Then chartValue = CInt(cboMaxChart.Text)
                End If

                ' The newest sample always goes into column 1, which the shift above has just
                ' copied into column 2.
                ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.Item(1, X) = chartValue

                ' The counter name picks a short label format; any other counter falls back to
                ' category, counter and instance joined with spaces.
                If PerfCnt(X).CounterName = "% Processor Time" Then
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & "% Processor All CPU:")
                ElseIf PerfCnt(X).CounterName = "% Disk Time" Then
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & "% Disk Time " & PerfCnt(X).InstanceName)
                ElseIf PerfCnt(X).CounterName = "Pages/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & " Pages/sec:")
                ElseIf PerfCnt(X).CounterName = "% Usage" Then
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & "% Paging File Used:")
                ElseIf PerfCnt(X).CounterName = "Cache Faults/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & " Cache Faults/sec:")
                Else
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & " " & PerfCnt(X).CategoryName & " " & PerfCnt(X).CounterName & " " & PerfCnt(X).InstanceName)
                End If

            Next

        Catch ex As Exception
            ' The timer is stopped first so that no further ticks raise more error boxes while
            ' this modal message is open.
            Timer1.Enabled = False
            Dim msgPerf As MsgBoxResult
            msgPerf = MsgBox("There was a problem collecting the data Error: " & ex.Message, MsgBoxStyle.RetryCancel, "Warning")
            If msgPerf = Microsoft.VisualBasic.MsgBoxResult.Cancel Then
                Me.Close()
            Else
                ' Retry restarts sampling from the next tick; the failed tick's readings are not
                ' collected again.
                Timer1.Enabled = True
                Exit Sub
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Adds the total CPU counter at the next free index, normally 0, and grows the chart grid to
    ''' include its row.
    ''' </summary>
    Private Sub LoadCPUs()
        Try
            ' Load CPU Counters
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter

            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Processor"
            PerfCnt(InstanceCount).CounterName = "% Processor Time"
            PerfCnt(InstanceCount).InstanceName = "_Total"
            ' RowCount is always InstanceCount + 1, so the grid has exactly one row per counter
            ' created so far.
            ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.RowCount = InstanceCount + 1

            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Total CPU %")
        Catch ex As Exception
            MsgBox("There was a problem Initializing the CPU counters ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Close()
        End Try
    End Sub

    Private Sub LoadDiskCounters()
        Try
            ' Each character of currentDrives is treated as one drive letter: with "CD", instances
            ' "C:" and "D:" are created at indexes 4 and 5, and RowCount ends at 6.
            For x As Short = 1 To Len(currentDrives)
                InstanceCount = InstanceCount + 1
                DiskInstance = Mid(currentDrives, x, 1) & ":"
                PerfCnt(InstanceCount) = New PerformanceCounter
                PerfCnt(InstanceCount).MachineName = CurrentDB
                PerfCnt(InstanceCount).CategoryName = "LogicalDisk"
                PerfCnt(InstanceCount).CounterName = "% Disk Time"
                PerfCnt(InstanceCount).InstanceName = DiskInstance
                ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.RowCount = InstanceCount + 1

                ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "% Disk Time for " & Mid(currentDrives, x, 1))
            Next
        Catch ex As Exception
            MsgBox("There was a problem Initializing the Disk counters ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            ' Closing here leaves any counters already created in the array; the IsDisposed check
            ' in the load handler then stops the rest of setup.
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds two counters in sequence, memory pages per second and total paging-file usage, each
    ''' taking its own index and chart row.
    ''' </summary>
    Private Sub LoadPagingCounter()
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Memory"
            ' The Memory category counters are created without an InstanceName, unlike the
            ' processor, paging-file and disk counters, which name an instance.
            PerfCnt(InstanceCount).CounterName = "Pages/sec"
            ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Pages/sec")
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Paging File"
            PerfCnt(InstanceCount).CounterName = "% Usage"
            PerfCnt(InstanceCount).InstanceName = "_Total"
            ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Page File % Usage")
        Catch ex As Exception
            MsgBox("There was a problem Initializing the Paging counters ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the memory cache-faults counter as the last fixed row, before the per-drive disk rows.
    ''' </summary>
    Private Sub LoadMemoryCounters()
        Try
            ' Load Memory Counters
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New PerformanceCounter
            PerfCnt(InstanceCount).MachineName = CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Memory"
            PerfCnt(InstanceCount).CounterName = "Cache Faults/sec"
            ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Cache Faults/sec")
        Catch ex As Exception
            MsgBox("There was a problem Initializing the Cache Faults counters ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Close()
        End Try
    End Sub

    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        ' The button's own caption holds the state: "Pause" means sampling is running, and any
        ' other caption means it is stopped.
        If CmdStop.Text = "Pause" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Pause"
        End If
    End Sub

    Private Sub Frm3dQuickDiagnostics_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The chart and timer are disposed before the counters, and ChartDiag's disposal is also
        ' what the load handler's IsDisposed check detects.
        ChartDiag.Dispose()
        Timer1.Dispose()
        DisposeCounters(PerfCnt)
    End Sub

    Private Sub Rdo2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2.CheckedChanged
        ' Each history option sets ColumnCount to N and IntTime to N − 1, so the shift loop's top
        ' index stays inside the grid: 120 columns at one sample a second keep about two minutes.
        ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.ColumnCount = 120
        IntTime = 119
    End Sub

    Private Sub Rdo4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo4.CheckedChanged
        ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.ColumnCount = 240
        IntTime = 239
    End Sub

    Private Sub Rdo6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo6.CheckedChanged
        ChartDiag.ChartGroups.Item(0).ChartData.SetGrid.ColumnCount = 360
        IntTime = 359
    End Sub

    ''' <summary>
    ''' Only "Auto" changes the axis here; choosing a number leaves AutoMax as it was, and the limit
    ''' is applied instead by clamping values in Timer1_Tick.
    ''' </summary>
    Private Sub cboMaxChart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaxChart.SelectedIndexChanged
        If cboMaxChart.Text = "Auto" Then
            ChartDiag.ChartArea.AxisY.AutoMax = True
        End If
    End Sub
End Class
