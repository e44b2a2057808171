' Shows live SQL Server and process performance counters from the machine named in
' ModLocal.CurrentDB as a scrolling 3D chart, with one chart row per counter and one column per
' one-second sample. Load calls LoadCounters first. LoadCounters fills PerfCnt from slot 0 upward
' and grows the chart's row count to match, so InstanceCount is both the last filled slot and the
' last chart row. Timer1 then ticks every second; each tick shifts the history one column right,
' writes fresh readings and rebuilds the row labels. The radio buttons resize the history and keep
' IntTime at the column count minus one, the pause button toggles the timer, and closing the form
' disposes the chart, the timer and the counters.
Imports System.Data.SqlClient

Public Class DIABSQLMonitor3D
    Dim Server As String
    ''' <summary>
    ''' Index of the last filled PerfCnt slot and of the last chart row. Load resets it to -1 before
    ''' LoadCounters so the first counter lands in slot 0, and with all 13 counters loaded it ends
    ''' at 12. Tick loops from 0 to this value, so at -1 it reads nothing.
    ''' </summary>
    Dim InstanceCount As Short
    ''' <summary>
    ''' Counters indexed the same as the chart rows; the bound of 32 gives 33 slots, of which
    ''' LoadCounters fills 13 (slots 0 to 12).
    ''' </summary>
    Dim PerfCnt(32) As System.Diagnostics.PerformanceCounter
    ''' <summary>
    ''' Latest reading of the counter being handled in Tick. The Single from NextValue is converted
    ''' into this Long, and this uncapped value is what the row label shows.
    ''' </summary>
    Dim perfValue As Long
    Dim DiskInstance As String
    ''' <summary>
    ''' Last column index of the history grid, always set one below SetGrid.ColumnCount (119 for 120
    ''' columns) so the shift in Tick stays inside the grid.
    ''' </summary>
    Dim IntTime As Short
    ''' <summary>
    ''' Column cursor for the history shift in Tick, counting down from IntTime to 1.
    ''' </summary>
    Dim ChartLoop As Short
    ''' <summary>
    ''' Value actually plotted: perfValue clipped to the number chosen in cboMaxChart.
    ''' </summary>
    Dim chartValue As Integer
    ''' <summary>
    ''' Counter category prefix for the chosen SQL Server instance, built by LoadCounters and joined
    ''' to a category such as ":Locks".
    ''' </summary>
    Dim PerfInstance As String

    ''' <summary>
    ''' Builds the counters before anything else, then sets the history length and starts the
    ''' one-second timer. Skin colours are applied only after that, and only when a non-default skin
    ''' is selected.
    ''' </summary>
    Private Sub DIABSQLMonitor3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctl As Control
        Dim ctlType As Type
        Dim ColorSet As C1.Win.C1Chart3D.ColorSetEnum
        Dim ColorSet1 As C1.Win.C1Chart.ColorGeneration
        Dim ctrl As Control
        Dim subCtl As Control
        Dim subType As Type
        Dim grbCtl As Control
        Dim grbType As Type

        '
        'This form does not do dynamic server but the variable name is reused from other forms
        'for use on this form so please change the name to something more appropriate here.
        ' 
        InstanceCount = -1
        Call LoadCounters()
        ' On any counter setup failure LoadCounters calls Me.Close, and the FormClosing handler
        ' disposes ChartDiag. A disposed chart here therefore means the form is closing, and the
        ' rest of setup is skipped so no disposed control is touched.
        If ChartDiag.IsDisposed Then Exit Sub
        ' Matches the default 120-column history (indexes 0 to 119); with the 1000 ms interval
        ' below, that is 120 seconds of samples.
        IntTime = 119
        ChartDiag.Header.Text = "Hardware Diagnostics for " + ModLocal.CurrentDB
        ' Each tick takes one sample per counter, so this interval is also the time step between
        ' chart columns.
        Timer1.Interval = 1000
        Timer1.Enabled = True
        ' When the skin is "Default", the designer colours stay as they are.
        If ModLocal.strSkin <> "Default" Then

            ' ColorSet is applied further down to the 3D chart's contour styles.
            ColorSet = ModLocal.Pcolorset
            ColorSet1 = ModLocal.PcolorGeneration

            Me.BackColor = ModLocal.BGSkin
            Me.ForeColor = ModLocal.FGSkin

            ' Only the form's direct children are walked here. Matching uses exact type equality,
            ' so a control derived from one of these classes is left unpainted.
            For Each ctl In Me.Controls

                ctlType = ctl.GetType()
                If ctlType Is GetType(TextBox) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(Button) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(ListBox) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(CheckedListBox) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(ComboBox) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(RadioButton) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(GroupBox) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(CheckBox) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(Panel) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(RichTextBox) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(MenuStrip) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(Label) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(ToolStrip) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(DateTimePicker) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                ' Tab controls are descended three levels: tab pages, their direct children, and
                ' the children of group boxes on those pages. Anything nested deeper keeps its
                ' designer colours.
                If ctlType Is GetType(TabControl) Then
                    For Each ctrl In ctl.Controls
                        subType = ctrl.GetType()
                        If subType Is GetType(TabPage) Then
                            For Each subCtl In ctrl.Controls
                                subType = subCtl.GetType()
                                If subType Is GetType(TextBox) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(Button) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(ListBox) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(ComboBox) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(RadioButton) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(CheckBox) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(Label) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(RichTextBox) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                If subType Is GetType(BindingNavigator) Then
                                    subCtl.BackColor = ModLocal.BGSkin
                                    subCtl.ForeColor = ModLocal.FGSkin
                                End If
                                ' Children of a group box on a tab page get the base skin first,
                                ' and then the box itself takes the odd-row colours so it stands
                                ' apart from the page.
                                If subType Is GetType(GroupBox) Then
                                    For Each grbCtl In subCtl.Controls
                                        grbType = grbCtl.GetType()
                                        If grbType Is GetType(TextBox) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(Button) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(ListBox) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(ComboBox) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(RadioButton) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(CheckBox) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(Label) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(DateTimePicker) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                        If grbType Is GetType(GroupBox) Then
                                            grbCtl.BackColor = ModLocal.BGSkin
                                            grbCtl.ForeColor = ModLocal.FGSkin
                                        End If
                                    Next  'grbCtl
                                    ' Overwrites any base colour so the group box shows the
                                    ' odd-row skin.
                                    subCtl.BackColor = ModLocal.OddRowBGSkin
                                    subCtl.ForeColor = ModLocal.OddRowFGSkin
                                End If
                            Next  'subCtl
                            ' Each tab page is coloured with the odd-row skin after all of its
                            ' children are done.
                            ctrl.BackColor = ModLocal.OddRowBGSkin
                            ctrl.ForeColor = ModLocal.OddRowFGSkin
                        End If
                    Next 'ctrl
                End If
                If ctlType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                If ctlType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = ModLocal.BGSkin
                    ctl.ForeColor = ModLocal.FGSkin
                End If
                ' Any C1Chart3D on the form gets odd-row colours. The contour colour set and the
                ' even-row plot area colours are always applied to ChartDiag itself, whichever 3D
                ' chart matched.
                If ctlType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctl.BackColor = ModLocal.OddRowBGSkin
                    ctl.ForeColor = ModLocal.OddRowFGSkin
                    ChartDiag.ChartGroups.ContourStyles.ColorSet = ColorSet
                    ChartDiag.ChartArea.Style.BackColor = ModLocal.EvenRowBGSkin
                    ChartDiag.ChartArea.Style.ForeColor = ModLocal.EvenRowFGSkin
                End If
            Next

        End If

    End Sub


    ''' <summary>
    ''' Fires every second while Timer1 is enabled. It moves each counter's history one column
    ''' right, reads every counter into column 1 and rebuilds the row labels with the live values.
    ''' Any error stops the timer and offers Retry or Cancel, including an unreadable counter or a
    ''' non-numeric entry in cboMaxChart.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim j As Short
        Dim MsgAns As MsgBoxResult
        Try
            ' The shift runs from the highest column downward so each column is copied before it
            ' is overwritten. With IntTime 119, column 119 takes 118, then 118 takes 117, down to
            ' column 1 taking column 0; the value that was in column 119 is dropped.
            ChartLoop = IntTime
            Do While ChartLoop >= 1
                ' Rows 0 to InstanceCount match PerfCnt slots one to one, because LoadCounters set
                ' RowCount to InstanceCount + 1.
                For j = 0 To InstanceCount
                    ' SetGrid is indexed (column, row) here: the first index is the time column
                    ' and the second is the counter row.
                    ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop, j) = ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop - 1, j)
                Next j
                ChartLoop = ChartLoop - 1
            Loop
            ' Labels are cleared and re-added on every tick so they carry the current readings.
            ChartDiag.ChartGroups.RowLabels.Clear()
            For j = 0 To InstanceCount
                ' Rate counters need two samples, so the first read of those gives 0. The Single
                ' result is converted to Long here, rounding any fraction.
                perfValue = PerfCnt(j).NextValue()
                'Should work since we are converting form a Long
                chartValue = perfValue
                ' cboMaxChart.Text is compared as a number and caps the plotted height. For
                ' example, a reading of 250 with "100" selected is plotted as 100, while the label
                ' still shows 250. Text that is not a number throws, and the Catch below handles
                ' it.
                If chartValue > cboMaxChart.Text Then chartValue = cboMaxChart.Text
                ' New readings always go to column 1. Column 0 is only read as the source of the
                ' shift, so it keeps whatever value it already held.
                ChartDiag.ChartGroups(0).ChartData.SetGrid(1, j) = chartValue
                ' Known counter names get short labels. The strings must match the CounterName
                ' values set in LoadCounters exactly, including case, or the generic label in the
                ' Else branch is used.
                If PerfCnt(j).CounterName = "User Connections" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " User Connections:")
                ElseIf PerfCnt(j).CounterName = "Thread Count" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Thread Count:")
                ElseIf PerfCnt(j).CounterName = "Full Scans/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Full Scns/sec:")
                ElseIf PerfCnt(j).CounterName = "Index Searches/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Index Searches/sec:")
                ElseIf PerfCnt(j).CounterName = "Range Scans/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Range Scans/sec:")
                ElseIf PerfCnt(j).CounterName = "Page Splits/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Page Splits/sec:")
                ElseIf PerfCnt(j).CounterName = "Lock Timeouts/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Lock Timeouts/sec")
                ElseIf PerfCnt(j).CounterName = "Average Wait Time (ms)" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Avg Wait Time (ms)")
                ElseIf PerfCnt(j).CounterName = "Lock Requests/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Lock Requests/sec")
                ElseIf PerfCnt(j).CounterName = "Batch requests/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Batch requests/sec")
                ElseIf PerfCnt(j).CounterName = "Auto-Param Attempts/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Auto-Param Attempts/sec")
                ElseIf PerfCnt(j).CounterName = "SQL Compilations/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " SQL Compilations/sec")
                ElseIf PerfCnt(j).CounterName = "Transactions/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " Transactions/sec")
                Else
                    ' The fallback label lists category, counter and instance, so a counter with
                    ' no matching branch can still be identified.
                    ChartDiag.ChartGroups.RowLabels.Add(j, perfValue & " " & PerfCnt(j).CategoryName & " " & PerfCnt(j).CounterName & " " & PerfCnt(j).InstanceName)
                End If
            Next j
        Catch ex As Exception
            ' The timer is stopped first so no tick runs again while the modal message box is
            ' pumping messages.
            Timer1.Enabled = False
            MsgAns = MsgBox("There was a problem collecting the data Error: " & ex.Message, MsgBoxStyle.RetryCancel, "Warning")
            ' Cancel closes the form, which disposes the chart, the timer and the counters. Retry
            ' restarts the timer, so the next tick tries every counter again.
            If MsgAns = MsgBoxResult.Cancel Then
                Me.Close()
            Else
                Timer1.Enabled = True
                Exit Sub
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates the 13 counters in a fixed order, each in its own Try so the message names the
    ''' counter that failed. Each block bumps InstanceCount, fills that slot, grows the chart to
    ''' InstanceCount + 1 rows and adds a label, keeping slot and row numbers aligned. The first
    ''' failure stops the timer, closes the form and skips the remaining blocks, leaving
    ''' InstanceCount on the failed slot.
    ''' </summary>
    Private Sub LoadCounters()
        'This form does not do dynamic server but the variable name is reused from other forms
        'for use on this form so please change the name to something more appropriate here.
        ' 
        If ModLocal.CurrentInstance = "NA" Then
            PerfInstance = "SQLServer"
        Else
            PerfInstance = "MSSQL$" + ModLocal.CurrentInstance
        End If

        Try
            ' Incremented before use, so with InstanceCount at -1 from Load this first counter
            ' takes slot 0.
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            ' Every counter reads from the machine named by CurrentDB, the same name shown in the
            ' chart header.
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":General Statistics"
            PerfCnt(InstanceCount).CounterName = "User Connections"
            ' An empty instance name is used for categories that have a single instance, such as
            ' General Statistics.
            PerfCnt(InstanceCount).InstanceName = ""
            ' The row count is raised one step per counter, so the grid always has exactly one row
            ' for each counter created so far.
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ' Placeholder label; Tick clears it and replaces it on its first run.
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "User Connections")
        Catch ex As Exception
            ' The timer is stopped so no tick reads the partly built counter array. Close then
            ' raises FormClosing, which disposes ChartDiag, and Load checks for that.
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the User Connections counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            ' Exit Sub keeps the later blocks from adding counters to a form that is closing.
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = "Process"
            PerfCnt(InstanceCount).CounterName = "Thread Count"
            ' Thread Count comes from the Process category for the server process instance, so it
            ' does not use the SQL Server category prefix.
            PerfCnt(InstanceCount).InstanceName = "SqlServr"
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Thread Count")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Thread Count counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Access Methods"
            PerfCnt(InstanceCount).CounterName = "Full Scans/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Full Scans/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Full Scans/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Access Methods"
            PerfCnt(InstanceCount).CounterName = "Index Searches/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Index Searches/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Page Index Searches/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Access Methods"
            PerfCnt(InstanceCount).CounterName = "Range Scans/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Range Scans/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Page Range Scans counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Access Methods"
            PerfCnt(InstanceCount).CounterName = "Page Splits/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Page Splits/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Page Splits/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Locks"
            PerfCnt(InstanceCount).CounterName = "Lock Timeouts/sec"
            ' Lock counters are read for the "_Total" instance, which sums all lock types.
            PerfCnt(InstanceCount).InstanceName = "_Total"
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Lock Timeouts/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Lock Timeouts/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Locks"
            PerfCnt(InstanceCount).CounterName = "Average Wait Time (ms)"
            PerfCnt(InstanceCount).InstanceName = "_Total"
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ' This label differs from the counter name. Tick matches on CounterName, so it still
            ' uses the "Average Wait Time (ms)" branch.
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Locks: Avg Wait Time (ms)")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Avg Wait Time (ms) counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Locks"
            PerfCnt(InstanceCount).CounterName = "Lock Requests/sec"
            PerfCnt(InstanceCount).InstanceName = "_Total"
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Lock Requests/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Lock Requests/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":SQL Statistics"
            ' Spelled with a lower-case "requests"; Tick's label branch compares against this same
            ' spelling.
            PerfCnt(InstanceCount).CounterName = "Batch requests/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Batch requests/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Batch requests/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":SQL Statistics"
            PerfCnt(InstanceCount).CounterName = "Auto-Param Attempts/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Auto-Param Attempts/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Auto-Param Attempts/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":SQL Statistics"
            PerfCnt(InstanceCount).CounterName = "SQL Compilations/sec"
            PerfCnt(InstanceCount).InstanceName = ""
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "SQL Compilations/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the SQL Compilations/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()
            Exit Sub
        End Try
        Try
            InstanceCount = InstanceCount + 1
            PerfCnt(InstanceCount) = New System.Diagnostics.PerformanceCounter()
            PerfCnt(InstanceCount).MachineName = ModLocal.CurrentDB
            PerfCnt(InstanceCount).CategoryName = PerfInstance & ":Databases"
            PerfCnt(InstanceCount).CounterName = "Transactions/sec"
            ' Transactions are summed across all databases through the "_Total" instance.
            PerfCnt(InstanceCount).InstanceName = "_Total"
            ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = InstanceCount + 1
            ChartDiag.ChartGroups.RowLabels.Add(InstanceCount, "Transactions/sec")
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("There was a problem Initializing the Transactions/sec counter ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            ' This is the last block, so nothing follows that needs an Exit Sub.
            Me.Close()
        End Try
    End Sub
   
    ''' <summary>
    ''' The button text is the only pause state. "Pause" means the timer is running, so clicking
    ''' stops it and relabels the button "Start"; any other text starts the timer and restores
    ''' "Pause".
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
    ''' Runs on any change to Rdo2's Checked value, because it never looks at Checked. Column count
    ''' and IntTime are set together so IntTime stays at ColumnCount - 1: here 120 columns, or 120
    ''' seconds at one tick a second.
    ''' </summary>
    Private Sub Rdo2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 120
        IntTime = 119
    End Sub

    ''' <summary>
    ''' The same pairing for 240 columns: IntTime 239, which is 240 seconds of one-second samples.
    ''' </summary>
    Private Sub Rdo4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo4.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 240
        IntTime = 239
    End Sub

    ''' <summary>
    ''' 360 columns with IntTime 359, or 360 seconds of history. Tick reads IntTime fresh, so the
    ''' next tick uses the new length.
    ''' </summary>
    Private Sub Rdo6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo6.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 360
        IntTime = 359
    End Sub

    ''' <summary>
    ''' Disposing Timer1 ends the ticks. The disposed ChartDiag is what Load checks when
    ''' LoadCounters closes the form early. The whole PerfCnt array is handed to DisposeCounters.
    ''' </summary>
    Private Sub DIABSQLMonitor3D_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ChartDiag.Dispose()
        Timer1.Dispose()
        DisposeCounters(PerfCnt)
    End Sub
End Class
