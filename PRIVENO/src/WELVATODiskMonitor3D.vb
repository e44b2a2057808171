' Samples disk performance counters on the machine named by CurrentDB once a second and plots them
' as a scrolling history in the 3D chart ChartDiag. On load, LoadDiskCounters builds two
' LogicalDisk counters for each drive letter in currentDrives and adds a chart row for each
' counter. InstanceCount ends as the highest filled index of PerfCnt, and Timer1_Tick walks from 0
' to that index. Each tick shifts every row one column along and writes the new reading into
' column 1, so IntTime must stay one less than the grid's column count; the radio-button handlers
' keep these in step. The Pause button toggles the timer, and closing the form disposes the chart,
' timer and counters.
Imports System.Windows.Forms

Public Class WELVATODiskMonitor3D
    ' This program will display the total disk time for each of the disk drives. If will not
    ' generate the array of mounted drives automagically, it has to be loaded.
    ' generate a chart.

#Region " Windows Form Designer generated code "

 
    Dim Server As String
    Dim InstanceCount As Int16
    ''' <summary>
    ''' Holds 33 counters, indices 0 to 32, filled two per drive, so at most 16 drive letters fit. A
    ''' 17th drive needs index 33, which raises an exception that LoadDiskCounters catches.
    ''' </summary>
    Dim PerfCnt(32) As System.Diagnostics.PerformanceCounter
    ''' <summary>
    ''' Whole-number copy of the NextValue reading; the Single result is rounded when stored here,
    ''' and this is the value the row labels show.
    ''' </summary>
    Dim perfValue As Long
    Dim DiskInstance As String   ' The name of the disk drive, letter follwed by a colon.
    ''' <summary>
    ''' Highest column index moved by the shift loop in Timer1_Tick. It is kept at the grid column
    ''' count minus one so that SetGrid(ChartLoop, y) never goes past the last column.
    ''' </summary>
    Dim IntTime As Int16     ' how long for the chart to show time.
    Dim ChartLoop As Int16
    Dim chartValue As Integer   ' Variable to chage system data to chart data.
    ''' <summary>
    ''' One-based character position in currentDrives, which Mid uses to pick the current drive
    ''' letter.
    ''' </summary>
    Dim DriveCount As Int16     'Variable to loop through the driveslist.

#End Region
 
    Private Sub WELVATODiskMonitor3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must be -1 before LoadDiskCounters runs, because that method adds one per counter. With
        ' two drives it ends at 3, the last filled PerfCnt index. If currentDrives is empty it
        ' stays -1, and the tick loops do nothing.
        InstanceCount = -1   ' Set the thing to intialize

        LoadDiskCounters()
        ' LoadDiskCounters closes the form when it fails, so the rest of Load is skipped rather
        ' than starting the timer on a closed form.
        If Me.IsDisposed OrElse ChartDiag.IsDisposed Then Exit Sub

        ' Matches the 120-column view that Rdo2 selects.
        IntTime = 119

        ChartDiag.Header.Text = "Hardware Diagnostics for " & CurrentDB

        ' Disk Drive Counters Counters
        Timer1.Interval = 1000
        ' Ticks once a second, so the column count is also the number of seconds of history shown.
        Timer1.Enabled = True


        'Skin Form
        If strSkin <> "Default" Then
            Dim ContolType As Type
            Dim ChildControlType As Type
            Dim ChildCntlType As Type
            Dim GrandChildControlType As Type
            Dim Tgrandchild As Windows.Forms.Control

            Dim c1chartlcolor As C1.Win.C1Chart3D.ColorSetEnum = Pcolorset
            Dim c1chartgcolor As C1.Win.C1Chart.ColorGeneration = PcolorGeneration

            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            For Each ctrl As Control In Me.Controls
                ContolType = ctrl.GetType()

                If ContolType Is GetType(TextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(Button) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(ListBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(ComboBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(RadioButton) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(GroupBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(CheckBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(Panel) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(RichTextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If ContolType Is GetType(MenuStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If ContolType Is GetType(Label) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(ToolStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If ContolType Is GetType(DateTimePicker) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                ' The TabControl itself is not recolored. Its pages and their children are, and
                ' each page and group box gets the odd-row colors, set after its children are
                ' done.
                If ContolType Is GetType(TabControl) Then
                    For Each childctrl As Windows.Forms.Control In ctrl.Controls
                        ChildControlType = childctrl.GetType()

                        If ChildControlType Is GetType(TabPage) Then
                            For Each ChildCntl As Windows.Forms.Control In childctrl.Controls
                                ChildCntlType = ChildCntl.GetType()

                                If ChildCntlType Is GetType(TextBox) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(Button) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(ListBox) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(ComboBox) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(RadioButton) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(CheckBox) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(Label) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(RichTextBox) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                If ChildCntlType Is GetType(BindingNavigator) Then
                                    ChildCntl.BackColor = BGSkin
                                    ChildCntl.ForeColor = FGSkin
                                End If
                                'Dive into the group box and see what we find!

                                If ChildCntlType Is GetType(GroupBox) Then
                                    For Each Tgrandchild In ChildCntl.Controls
                                        GrandChildControlType = Tgrandchild.GetType()

                                        If GrandChildControlType Is GetType(TextBox) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If
                                        If GrandChildControlType Is GetType(Button) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If
                                        If GrandChildControlType Is GetType(ListBox) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If
                                        If GrandChildControlType Is GetType(ComboBox) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If
                                        If GrandChildControlType Is GetType(RadioButton) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If
                                        If GrandChildControlType Is GetType(CheckBox) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If
                                        If GrandChildControlType Is GetType(Label) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If

                                        If GrandChildControlType Is GetType(DateTimePicker) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If
                                        If GrandChildControlType Is GetType(GroupBox) Then
                                            Tgrandchild.BackColor = BGSkin
                                            Tgrandchild.ForeColor = FGSkin
                                        End If


                                    Next
                                    ' Set after the loop over the group box's children, so the box
                                    ' itself shows the odd-row colors while its children use the
                                    ' base skin.
                                    ChildCntl.BackColor = OddRowBGSkin
                                    ChildCntl.ForeColor = OddRowFGSkin
                                End If

                            Next
                            childctrl.BackColor = OddRowBGSkin
                            childctrl.ForeColor = OddRowFGSkin
                        End If
                    Next

                End If

                If ContolType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin

                End If
                If ContolType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin

                End If
                ' The 3D chart gets the odd-row colors, its plot area gets the even-row colors,
                ' and its contour colors come from Pcolorset through the local copy.
                If ContolType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctrl.BackColor = OddRowBGSkin
                    ctrl.ForeColor = OddRowFGSkin
                    ChartDiag.ChartGroups.ContourStyles.ColorSet = c1chartlcolor
                    ChartDiag.ChartArea.Style.BackColor = EvenRowBGSkin
                    ChartDiag.ChartArea.Style.ForeColor = EvenRowFGSkin

                End If

            Next
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim y As Int16
        Dim X As Int16

        Try

            ' Copies run from the highest column down, so each source column is read before it is
            ' overwritten. With IntTime 3, column 3 takes 2, then 2 takes 1, then 1 takes 0; the
            ' new reading then replaces column 1 below.
            ChartLoop = IntTime
            Do Until ChartLoop < 1
                For y = 0 To InstanceCount
                    ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop, y) = ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop - 1, y)
                Next
                ChartLoop = ChartLoop - 1
            Loop

            ' Labels are rebuilt on every tick so that each row's legend shows the latest reading.
            ChartDiag.ChartGroups.RowLabels.Clear()

            For X = 0 To InstanceCount
                ' These rate counters compute their value from the previous NextValue call. The
                ' first sample after load therefore reads 0, and later samples cover the last
                ' timer interval.
                perfValue = PerfCnt(X).NextValue
                chartValue = perfValue         'Variable of perfValue for the chart
                ' Readings above the cboMaxChart value are flattened to it on the chart. For
                ' example, a maximum of 100 turns a reading of 250 into 100, while the label still
                ' shows 250 through perfValue. Non-numeric text makes the conversion throw, which
                ' lands in the Catch below.
                If chartValue > CDbl(cboMaxChart.Text) Then chartValue = CInt(cboMaxChart.Text) ' Set a max amout on the chart

                ChartDiag.ChartGroups(0).ChartData.SetGrid(1, X) = chartValue
                If PerfCnt(X).CounterName = "Disk Transfers/sec" Then
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & " Disk Transfers/sec " & PerfCnt(X).InstanceName)
                ElseIf PerfCnt(X).CounterName = "% Disk Time" Then
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & " % Disk Time " & PerfCnt(X).InstanceName)
                Else
                    ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & " " & PerfCnt(X).CategoryName & " " & PerfCnt(X).CounterName & " " & PerfCnt(X).InstanceName) ' Counter Legend
                End If

            Next

        Catch ex As Exception
            ' The timer is stopped while the dialog is open so that further ticks don't stack up
            ' more dialogs. Retry starts it again, and Cancel closes the form.
            Me.Timer1.Enabled = False
            Dim msg2 As MsgBoxResult = MsgBox("There was a problem collecting the data Error: " & ex.Message, MsgBoxStyle.RetryCancel, "Warning")
            If msg2 = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            Else
                Me.Timer1.Enabled = True

                Return

            End If
        End Try

    End Sub

    Private Sub LoadDiskCounters()

        DriveCount = 0
        Try
            Dim Index As Int16
            Dim left As Int16

            ' Index advances by two per pass, once inside the body and once by Next, so this bound
            ' gives one pass per drive letter. With currentDrives "CD", left is 2. Pass one fills
            ' slots 0 and 1 for C:, pass two fills slots 2 and 3 for D:, and then Index becomes 4
            ' and the loop ends. An empty string gives -2 and no passes.
            left = Len(currentDrives) * 2 - 2
            For Index = 0 To left

                InstanceCount = InstanceCount + 1
                DriveCount = DriveCount + 1

                DiskInstance = Mid(currentDrives, DriveCount, 1) & ":"
                PerfCnt(Index) = New System.Diagnostics.PerformanceCounter
                PerfCnt(Index).MachineName = CurrentDB
                PerfCnt(Index).CategoryName = "LogicalDisk"
                PerfCnt(Index).CounterName = "Disk Transfers/sec"
                PerfCnt(Index).InstanceName = DiskInstance
                ' Grows the grid by one row per counter, so row Index exists before its label and
                ' data are written.
                ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = Index + 1
                ChartDiag.ChartGroups.RowLabels.Add(Index, "Transfers/sec " & DiskInstance)
                ' Moves to the odd slot for the same drive. DriveCount is not advanced, so the
                ' DiskInstance recomputed below names the same letter.
                Index = Index + 1

                DiskInstance = Mid(currentDrives, DriveCount, 1) & ":"
                InstanceCount = InstanceCount + 1
                PerfCnt(Index) = New System.Diagnostics.PerformanceCounter
                PerfCnt(Index).MachineName = CurrentDB
                PerfCnt(Index).CategoryName = "LogicalDisk"
                PerfCnt(Index).CounterName = "% Disk Time"
                PerfCnt(Index).InstanceName = DiskInstance
                ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = Index + 1

                ChartDiag.ChartGroups.RowLabels.Add(Index, "% Disk Time" & DiskInstance)
            Next

        Catch ex As Exception
            ' On any failure, including more drives than PerfCnt can hold, the form is closed;
            ' Load then checks IsDisposed and stops.
            MsgBox("There was a problem Initializing the Disk counters ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Me.Close()

            Exit Sub


        End Try


    End Sub

    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        ' The button caption is the only record of the paused state, so the texts "Pause" and
        ' "Start" must match exactly.
        If CmdStop.Text = "Pause" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Pause"
        End If
    End Sub

    Private Sub Rdo2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2.CheckedChanged
        ' CheckedChanged fires when a button is unchecked as well as when it is checked, so this
        ' handler also runs when the user leaves this view. IntTime is always ColumnCount minus
        ' one.
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 120
        IntTime = 119 ' staring at 0 - get the REAL time update count
    End Sub

    Private Sub Rdo4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo4.CheckedChanged
        ' Follows the same rule as Rdo2: IntTime is ColumnCount minus one, here giving 240 seconds
        ' of history.
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 240
        IntTime = 239 ' staring at 0 - get the REAL time update count
    End Sub

    Private Sub Rdo6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo6.CheckedChanged
        ' Follows the same rule: 360 columns give six minutes of one-second samples.
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 360
        IntTime = 359 ' staring at 0 - get the REAL time update count
    End Sub

    ''' <summary>
    ''' Releases the chart, the timer and all PerfCnt counters. This runs whether the user closes
    ''' the form or one of the error handlers calls Close.
    ''' </summary>
    Private Sub WELVATODiskMonitor3D_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.ChartDiag.Dispose()
        Me.Timer1.Dispose()
        DisposeCounters(PerfCnt)
    End Sub

    Private Sub Label2_Click(sender As System.Object, e As System.EventArgs) Handles Label2.Click

    End Sub
End Class
