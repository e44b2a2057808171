' Shows live per-processor CPU usage of the machine named by CurrentDB on a 3D chart. Load calls
' LoadCPUs to create one "% Processor Time" counter per CPU and size the chart, applies skin
' colours, then starts a one-second timer. Each tick moves every CPU's history one time slot along
' and writes the newest sample into slot 1, capped at the value chosen in cboMaxChart. The radio
' buttons set the history width, and IntTime must stay one less than the column count. Closing the
' form disposes the chart, timer and counters.
Imports System.Management
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D

Public Class DIABCPUMonitor3d
    Dim Server As String
    ''' <summary>
    ''' Highest counter index in use. The value -1 means no counters exist, and every loop runs 0 To
    ''' InstanceCount.
    ''' </summary>
    Dim InstanceCount As Int16
    ''' <summary>
    ''' Holds indexes 0 through 32, one counter per CPU.
    ''' </summary>
    Dim PerfCnt(32) As PerformanceCounter
    Dim perfValue As Long
    Dim DiskInstance As String
    ''' <summary>
    ''' Last history slot that the shift loop starts from. It is kept at ColumnCount - 1.
    ''' </summary>
    Dim IntTime As Int16
    Dim ChartLoop As Int16
    Dim chartValue As Integer

    Private Sub DIABCPUMonitor3d_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim ctl As Control

        ' Reset before LoadCPUs counts up, so it ends at the CPU count minus 1.
        InstanceCount = -1 'init

        LoadCPUs()
        ' A failure in LoadCPUs closes the form, and FormClosing disposes ChartDiag, so Load stops
        ' here instead of touching the disposed chart.
        If ChartDiag.IsDisposed Then Exit Sub

        ' Same width the Rdo2 choice sets: slots 0 to 119.
        IntTime = 119

        Me.ChartDiag.Header.Text = "Hardware Diagnostics for " & CurrentDB

        ' Only the listed control types are recoloured. The 3D chart takes the odd-row colours and
        ' its plot area the even-row colours.
        If strSkin <> "Default" Then
            Dim colorSet As C1.Win.C1Chart3D.ColorSetEnum = Pcolorset
            Dim colorplotter As C1.Win.C1Chart.ColorGeneration = PcolorGeneration

            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            For Each ctl In Me.Controls

                Dim t As Type = ctl.GetType()
                If t Is GetType(TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(Windows.Forms.GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If t Is GetType(C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If t Is GetType(C1Chart3D) Then
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin

                    Me.ChartDiag.ChartGroups.ContourStyles.ColorSet = colorSet
                    Me.ChartDiag.ChartArea.Style.BackColor = EvenRowBGSkin
                    Me.ChartDiag.ChartArea.Style.ForeColor = EvenRowFGSkin
                End If
            Next ctl
        End If '/strSkin <> "Default" 

        ' Sampling starts only after the counters and the chart are ready.
        Timer1.Interval = 1000
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try '# of items in array depends on cpu count    '(x, y) = (row, column)
            ' Copies slot n-1 into slot n from the last slot down to slot 1. With IntTime 119 the
            ' value in slot 119 is dropped and every other value moves up by one.
            ChartLoop = IntTime

            While ChartLoop >= 1
                For x As Int16 = 0 To InstanceCount
                    Me.ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop, x) = Me.ChartDiag.ChartGroups(0).ChartData.SetGrid(ChartLoop - 1, x)
                Next
                ChartLoop = ChartLoop + -1
            End While

            ' Labels are rebuilt each tick so they show the current percentage.
            Me.ChartDiag.ChartGroups.RowLabels.Clear()

            For X As Int16 = 0 To InstanceCount
                ' Assigning to Long rounds the counter's Single reading to a whole percent.
                perfValue = PerfCnt(X).NextValue()
                chartValue = perfValue 'Set the chart value for graphing
                ' For example, with cboMaxChart at 50 and a reading of 73, the chart plots 50
                ' while the label still shows 73%.
                If chartValue > CDbl(cboMaxChart.Text) Then
                    chartValue = cboMaxChart.Text
                End If

                ChartDiag.ChartGroups(0).ChartData.SetGrid(1, X) = chartValue
                ChartDiag.ChartGroups.RowLabels.Add(X, perfValue & "% CPU-" & X)
            Next

        Catch ex As Exception
            ' The timer is stopped while the message box is open so ticks cannot stack dialogs.
            ' Retry restarts it and Cancel closes the form.
            Timer1.Enabled = False
            Dim yMsg As MsgBoxResult
            yMsg = MsgBox("There was a problem collecting the data Error: " & ex.Message, MsgBoxStyle.RetryCancel, "Warning")
            If yMsg = MsgBoxResult.Cancel Then
                Me.Close()
            Else
                Timer1.Enabled = True
            End If
        End Try

    End Sub

    Private Sub LoadCPUs()

        Try

            ' Instance names are the CPU indexes converted to text: "0", "1" and so on.
            For x As Int16 = 0 To CurrentCPUCnt - 1
                InstanceCount = InstanceCount + 1
                PerfCnt(x) = New PerformanceCounter()
                PerfCnt(x).MachineName = CurrentDB
                PerfCnt(x).CategoryName = "Processor"
                PerfCnt(x).CounterName = "% Processor Time"
                PerfCnt(x).InstanceName = x
                ' The chart grows one row per counter. With 4 CPUs it ends with 4 rows and
                ' InstanceCount at 3.
                ChartDiag.ChartGroups(0).ChartData.SetGrid.RowCount = x + 1 'adjust the row count on graph 
                ChartDiag.ChartGroups.RowLabels.Add(x, "CPU-" & x)
            Next

        Catch ex As Exception
            MsgBox("There was a problem Initializing the CPU counters ERROR: " & ex.Message, , "ERROR")
            ' Closing runs FormClosing, which disposes ChartDiag. Load checks for this right after
            ' LoadCPUs returns.
            Me.Close()
        End Try

    End Sub

    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        ' The button text doubles as the paused or running state.
        If CmdStop.Text = "Pause" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Pause"
        End If
    End Sub

    Private Sub Rdo2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo2.CheckedChanged
        ' Each width choice keeps IntTime at ColumnCount - 1 so the shift stays inside the grid.
        ' At one tick per second, 120, 240 and 360 slots cover 2, 4 and 6 minutes.
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 120
        IntTime = 119
    End Sub

    Private Sub Rdo4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo4.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 240
        IntTime = 239
    End Sub

    Private Sub Rdo6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo6.CheckedChanged
        ChartDiag.ChartGroups(0).ChartData.SetGrid.ColumnCount = 360
        IntTime = 359
    End Sub

    Private Sub DIABCPUMonitor3d_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Disposing the timer here stops any further ticks from reading the disposed chart or
        ' counters.
        ChartDiag.Dispose()
        Timer1.Dispose()
        DisposeCounters(PerfCnt)
    End Sub

End Class
