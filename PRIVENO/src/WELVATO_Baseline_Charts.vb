' Shows a form that charts stored SQL Server baseline results over a chosen date range, with up to
' eight measures as series on one chart. On load it opens the database connection, reads section
' names from the INI file into strArray, fills the server list from that array, clears the chart
' and, unless the default skin is chosen, recolors the controls. Button1 runs a filtered query,
' then plots each returned row as one X position per checked measure, with optional value labels.
' The radio buttons only change the Y-axis maximum. WELVATO_CN and strArray are shared across
' these steps, so the connection and array must be filled before Button1 or the server list reads
' them.
Imports C1.Win.C1Chart
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Public Class WELVATO_Baseline_Charts

    ''' <summary>
    ''' Opened by DBConnect, used by every Button1 query, and disposed when the form closes.
    ''' </summary>
    Private WELVATO_CN As SqlConnection
    ''' <summary>
    ''' Row index of the last section header stored in strArray. It starts at -1, and
    ''' Load_INI_into_Array may leave it one past the last row.
    ''' </summary>
    Private intArrayCnt As Int16
    ''' <summary>
    ''' Rows 0 to 100 hold one INI section each: column 0 is the section name without brackets, and
    ''' column 1 is the text after its ServerVer key. Rows after the last section stay Nothing,
    ''' which LoadServerListBox treats as the end of the list.
    ''' </summary>
    Dim strArray(100, 1) As String

    ''' <summary>
    ''' Connection, server list and chart clearing run before the skin colors, so the combo box is
    ''' already filled when the colors are applied.
    ''' </summary>
    Private Sub WELVATO_Baseline_Charts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DBConnect()
        LoadCharts()

        Dim pcsf As C1.Win.C1Chart3D.ColorSetEnum
        Dim pcg As C1.Win.C1Chart.ColorGeneration
        Dim xctl As Control

        ' Any skin name other than "Default" applies the skin colors. With "Default", the designer
        ' colors stay as they are.
        If strSkin <> "Default" Then
            pcsf = Pcolorset
            pcg = PcolorGeneration

            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            ' Recoloring goes three levels deep: controls on the form, controls on tab pages, and
            ' controls inside group boxes on those tab pages. A group box placed directly on the
            ' form gets its own colors, but its children do not. Control types not listed keep
            ' their colors.
            For Each ctl As Control In Me.Controls
                Select Case ctl.GetType

                    Case GetType(System.Windows.Forms.TextBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.Button)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.ListBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.ComboBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.RadioButton)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.GroupBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.CheckBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.Panel)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.RichTextBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.MenuStrip)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.Label)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.ToolStrip)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.DateTimePicker)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(System.Windows.Forms.TabControl)
                        ' Each tab page's child controls are colored first, and then the page
                        ' itself, at the end of the inner loop.
                        For Each tl As Control In ctl.Controls
                            Select Case tl.GetType

                                Case GetType(System.Windows.Forms.TabPage)
                                    For Each tctl As Control In tl.Controls
                                        Select Case tctl.GetType
                                            Case GetType(System.Windows.Forms.TextBox)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.Button)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.ListBox)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.ComboBox)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.RadioButton)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.CheckBox)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.Label)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.RichTextBox)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.BindingNavigator)
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                            Case GetType(System.Windows.Forms.GroupBox)
                                                ' Children of a group box are colored first, and
                                                ' then the box itself.
                                                For Each xctl In tctl.Controls

                                                    Select Case xctl.GetType
                                                        Case GetType(System.Windows.Forms.TextBox)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.Button)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.ListBox)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.ComboBox)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.RadioButton)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.CheckBox)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.Label)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.DateTimePicker)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                        Case GetType(System.Windows.Forms.GroupBox)
                                                            xctl.BackColor = BGSkin
                                                            xctl.ForeColor = FGSkin
                                                    End Select
                                                Next
                                                tctl.BackColor = BGSkin
                                                tctl.ForeColor = FGSkin
                                        End Select

                                    Next
                                    tl.BackColor = BGSkin
                                    tl.ForeColor = FGSkin
                            End Select
                        Next


                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    Case GetType(C1.Win.C1Chart.C1Chart)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin

                    ' 3D charts use the odd-row colors rather than the main background and
                    ' foreground.
                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        ctl.BackColor = OddRowBGSkin
                        ctl.ForeColor = OddRowFGSkin


                End Select
            Next

            ' The plot area is given two background colors from the odd-row and even-row skins,
            ' and series colors come from the skin's color generation.
            ChartCurve.BackColor = BGSkin
            ChartCurve.ForeColor = FGSkin
            ChartCurve.ColorGeneration = pcg
            ChartCurve.ChartArea.PlotArea.BackColor = OddRowBGSkin
            ChartCurve.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
            ChartCurve.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

            ChartCurve.BackColor = BGSkin
            ChartCurve.ForeColor = FGSkin
            ChartCurve.ColorGeneration = pcg
            ChartCurve.ChartArea.PlotArea.BackColor = OddRowBGSkin
            ChartCurve.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
            ChartCurve.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

        End If
 
    End Sub

    ''' <summary>
    ''' Sets up the data the form needs: the database connection, then the INI sections, then the
    ''' server list. The INI read and the list fill still run after a failed open, so the server
    ''' list is filled even when queries cannot run.
    ''' </summary>
    Public Sub DBConnect()
        Dim WELVATO_Cmd As New SqlCommand

        ' An empty strWELVATOServer means no WELVATO database is configured.
        If strWELVATOServer = "" Then
            ' With no server configured the form is closed and nothing else in this method runs.
            MsgBox("To use this feature you need a WELVATO Database installed. Go to the WELVATO configuration screen to install this.", , "Warning")
            Me.Close()
            Exit Sub
        End If

        Try
            ' Windows integrated security is used against the WELVATO catalog. The connection
            ' attempt gives up after 10 seconds.
            WELVATO_CN = New SqlConnection
            WELVATO_CN.ConnectionString = "Data Source=" & strWELVATOServer & ";" & _
            "Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10"
            WELVATO_CN.Open()

        Catch ex As Exception
            ' A failure is only reported. WELVATO_CN then holds an unopened connection object, and
            ' later queries depend on it.
            MsgBox("Unable to open a connection to the WELVATO Database in WELVATO_MyQuery_editor_Load, Error: " & ex.Message, , "ERROR")
        End Try

        ' Load_INI_into_Array must run before LoadServerListBox, because the list is built from
        ' strArray.
        Load_INI_into_Array()

        LoadServerListBox()


    End Sub

    ''' <summary>
    ''' Empties the point data of series 0 to 7 in chart group 0. The chart must define at least
    ''' eight series there, or the indexing throws. It is called on load and at the start of every
    ''' Button1 click, so old points never mix with new ones.
    ''' </summary>
    Private Sub LoadCharts()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartCurve.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
    End Sub
    ''' <summary>
    ''' The Nothing check covers the case where no server was configured and no connection was ever
    ''' created. Setting the field to Nothing keeps the connection from being disposed a second
    ''' time.
    ''' </summary>
    Private Sub WELVATO_Baseline_Charts_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If WELVATO_CN IsNot Nothing Then
            WELVATO_CN.Dispose()
            WELVATO_CN = Nothing
        End If
    End Sub
    Private Sub ChartCurve_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartCurve.Load

    End Sub
    ''' <summary>
    ''' Builds the start and end timestamps, checks their order, queries the baseline header rows
    ''' with their detail measures, and plots each row at X positions 1 to the row count. Only
    ''' checked measures get point data and a readable label. X-axis labels show server and date,
    ''' and value labels are added when ChkShowValues is checked.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim S As String = Space(20)
        Dim D As String = Space(20)
        Dim Rowcount As Integer = 0

        Dim C As Integer

        Dim query As String
        Dim strHistorySql As String

        LoadCharts()

        ' The date part comes from the date pickers and the time of day from the separate time
        ' pickers. HH is a 24-hour clock, so one minute past midnight reads 00:01:00.
        S = Format(DTM_QryStartDate.Value, "yyyy-MM-dd")
        ' Both strings end up in yyyy-MM-dd HH:mm:ss form. For example, 2 March at 14:05:00
        ' becomes "…-03-02 14:05:00".
        D = Format(DTM_QryEndDate.Value, "yyyy-MM-dd")
        S = S + " " + Format(DTM_QryStartTime.Value, "HH:mm:ss")
        D = D + " " + Format(DTM_QryEndTime.Value, "HH:mm:ss")

        ' CDate parses the composed strings. Equal start and end values pass this check, so a
        ' range of a single instant is queried.
        If CDate(S) > CDate(D) Then

            MsgBox("StartDate is Greater Than EndDate", , "ERROR")

        Else
            ChartCurve.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
            ChartCurve.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
            ChartCurve.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
            ChartCurve.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
            ChartCurve.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
            ChartCurve.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
            ChartCurve.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
            ChartCurve.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()

            ' Labels and X-axis value labels are added on every run, so they are cleared here to
            ' keep them from piling up across clicks.
            ChartCurve.ChartLabels.LabelsCollection.Clear()
            ChartCurve.ChartArea.AxisX.ValueLabels.Clear()


            ' Choosing "ALL" drops the server filter. Any other text must equal a ServerInstance
            ' value exactly to match rows.
            If CboServers.Text = "ALL" Then
                ' Each subquery must match at most one detail row per Baseline_ID and TestName, or
                ' SQL Server fails the whole query. Every detail column is wrapped in isnull and
                ' comes back 0 when the row is absent. TotalTime is divided by 1000 to chart in
                ' seconds, as the series label says. Reads and writes divide the daily sum by 24,
                ' then by 60 and by 60 again, so a daily sum of 86,400,000 gives 1000. Convert
                ' style 1 gives createdDate as
                ' mm/dd/yy.
                strHistorySql = "Select convert(varchar(20),createdDate,1) as createdDate, ServerInstance as [Server instance], Baseline_ID, (TotalTime / 1000) as [TotalTime], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'avg. wait per read in ms' and BD.baseline_ID = BH.Baseline_ID),0) as [AvgWaitReading],  " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'avg. wait per write in ms' and BD.baseline_ID = BH.Baseline_ID),0) as [AvgWaitWriting], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'Percent cpu time as signal waits' and BD.baseline_ID = BH.Baseline_ID),0) as [SignalWaits], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'CPU Utilization' and BD.baseline_ID = BH.Baseline_ID),0) as [CPUUtilization], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'User Connections' and BD.baseline_ID = BH.Baseline_ID),0) as [UserConnections], " & _
                " isnull((select (((BD.TestAmount/24)/60)/60) from WELVATO_Baseline_Detail as BD where BD.TestName = 'sum reads per day' and BD.baseline_ID = BH.Baseline_ID),0) as [ReadsPerSecond], " & _
                " isnull((select (((BD.TestAmount/24)/60)/60) from WELVATO_Baseline_Detail as BD where BD.TestName = 'sum writes per day' and BD.baseline_ID = BH.Baseline_ID),0) as [WritesPerSecond] " & _
                " FROM [WELVATO].[dbo].[WELVATO_Baseline_Header] as BH " & _
                " WHERE createdDate BETWEEN @StartDate AND @EndDate " & _
                " AND TestType = @TestType" & _
                " ORDER BY Totaltime "

            Else
                ' Same columns and conversions as the ALL query, with a filter on ServerInstance
                ' added. BETWEEN includes both ends of the range. Rows are sorted by total time
                ' ascending, so X position 1 is the fastest run in the range, not the earliest.
                strHistorySql = "Select convert(varchar(20),createdDate,1) as createdDate, ServerInstance as [Server instance], Baseline_ID, (TotalTime / 1000) as [TotalTime], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'avg. wait per read in ms' and BD.baseline_ID = BH.Baseline_ID),0) as [AvgWaitReading],  " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'avg. wait per write in ms' and BD.baseline_ID = BH.Baseline_ID),0) as [AvgWaitWriting], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'Percent cpu time as signal waits' and BD.baseline_ID = BH.Baseline_ID),0) as [SignalWaits], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'CPU Utilization' and BD.baseline_ID = BH.Baseline_ID),0) as [CPUUtilization], " & _
                " isnull((select BD.TestAmount from WELVATO_Baseline_Detail as BD where BD.TestName = 'User Connections' and BD.baseline_ID = BH.Baseline_ID),0) as [UserConnections]," & _
                " isnull((select (((BD.TestAmount/24)/60)/60) from WELVATO_Baseline_Detail as BD where BD.TestName = 'sum reads per day' and BD.baseline_ID = BH.Baseline_ID),0) as [ReadsPerSecond]," & _
                " isnull((select (((BD.TestAmount/24)/60)/60) from WELVATO_Baseline_Detail as BD where BD.TestName = 'sum writes per day' and BD.baseline_ID = BH.Baseline_ID),0) as [WritesPerSecond] " & _
                " FROM [WELVATO].[dbo].[WELVATO_Baseline_Header] as BH " & _
                " WHERE createdDate BETWEEN @StartDate AND @EndDate " & _
                " AND TestType = @TestType" & _
                " AND ServerInstance = @ServerInstance" & _
                " ORDER BY Totaltime "

            End If


            Dim da As SqlDataAdapter
            ' Fill uses WELVATO_CN as it stands. An open connection stays open after the fill.
            da = New SqlDataAdapter(strHistorySql, WELVATO_CN)
            ' The dates are sent as strings, so SQL Server converts them to compare with
            ' createdDate.
            da.SelectCommand.Parameters.AddWithValue("@StartDate", S)
            da.SelectCommand.Parameters.AddWithValue("@EndDate", D)
            da.SelectCommand.Parameters.AddWithValue("@TestType", CboTestType.Text)
            ' The ALL query text has no @ServerInstance, so this value is sent but not used there.
            da.SelectCommand.Parameters.AddWithValue("@ServerInstance", CboServers.Text)
            Dim ds As DataSet = New DataSet()
            da.Fill(ds, "BaselineHistory")

            Dim dv As DataView
            dv = New DataView(ds.Tables("BaselineHistory"))

            'Determine the number of checked items and then size the point data accordingly
            If ChkTotTime.Checked Then
                ' Points are written at indexes 1 to dv.Count, so the length leaves slot 0 and one
                ' slot past the end outside that range. With 5 rows the length is 7 and points
                ' occupy 1 to 5. An unchecked series keeps the data cleared at the start of the
                ' click and gets a generic label.
                ChartCurve.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(0).Label = "Total Time in Seconds"
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(0).Label = "series 0"
            End If

            If ChkWaitTimeReading.Checked Then
                ChartCurve.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(1).Label = "Avg. Wait Time Reading in ms"
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(1).Label = "series 1"
            End If

            If ChkWaitTimeWriting.Checked Then
                ChartCurve.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(2).Label = "Avg. Wait Time Writing in ms"
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(2).Label = "series 2"
            End If

            If ChkSignalWaits.Checked Then
                ChartCurve.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(3).Label = "Signal Waits in Pct."
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(3).Label = "series 3"
            End If

            If ChkCPUUsed.Checked Then
                ChartCurve.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(4).Label = "CPU % Utilization"
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(4).Label = "series 4"
            End If

            If ChkConnections.Checked Then
                ChartCurve.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(5).Label = "User Connections"
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(5).Label = "series 5"
            End If

            If ChkReadsPerSec.Checked Then
                ChartCurve.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(6).Label = "Reads Per Second"
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(6).Label = "series 6"
            End If

            If ChkWritesPerSec.Checked Then
                ChartCurve.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = dv.Count + 2
                ChartCurve.ChartGroups(0).ChartData.SeriesList(7).Label = "Writes Per Second"
            Else
                ChartCurve.ChartGroups(0).ChartData.SeriesList(7).Label = "series 7"
            End If


            ' The axis runs from 0 to the row count plus 2, so with 5 rows it spans 0 to 7,
            ' leaving room on both sides of points 1 to 5. The scroll bar uses the same range.
            ChartCurve.ChartArea.AxisX.SetMinMax(0, dv.Count + 2)
            ChartCurve.ChartArea.AxisX.ScrollBar.Min = 0
            ChartCurve.ChartArea.AxisX.ScrollBar.Max = dv.Count + 2


            Dim iCnt As Int16
            ' C is both the chart point index and the X value, and dv(C - 1) maps it to the
            ' zero-based row. With no rows the loop never runs and the chart stays empty.
            For C = 1 To dv.Count
                iCnt = C
                If ChkTotTime.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(0).X(C) = C
                    ' The value is the query's TotalTime divided by 1000. A stored 2500 becomes 2,
                    ' or 2.5 if the column holds decimals.
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(0).Y(C) = dv(C - 1).Item("TotalTime")

                End If
                If ChkWaitTimeReading.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(1).X(C) = C
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(1).Y(C) = dv(C - 1).Item("AvgWaitReading")

                End If

                If ChkWaitTimeWriting.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(2).X(C) = C
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(2).Y(C) = dv(C - 1).Item("AvgWaitWriting")

                End If

                If ChkSignalWaits.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(3).X(C) = C
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(3).Y(C) = dv(C - 1).Item("SignalWaits")

                End If

                If ChkCPUUsed.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(4).X(C) = C
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(4).Y(C) = dv(C - 1).Item("CPUUtilization")

                End If

                If ChkConnections.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(5).X(C) = C
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(5).Y(C) = dv(C - 1).Item("UserConnections")

                End If

                If ChkReadsPerSec.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(6).X(C) = C
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(6).Y(C) = dv(C - 1).Item("ReadsPerSecond")

                End If

                If ChkWritesPerSec.Checked Then
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(7).X(C) = C
                    ChartCurve.ChartGroups(0).ChartData.SeriesList(7).Y(C) = dv(C - 1).Item("WritesPerSecond")

                End If

                ' Each X position is labeled with the server instance and the mm/dd/yy date on two
                ' lines. This is the only place that shows which run a point belongs to.
                ChartCurve.ChartArea.AxisX.ValueLabels.Add(C, dv(C - 1).Item("Server instance") + vbCrLf + dv(C - 1).Item("CreatedDate"))
                ' The rotation is the same for every label. It is set inside the loop, so it takes
                ' effect only when at least one row is returned.
                ChartCurve.ChartArea.AxisX.AnnotationRotation = 60


                ' Each label is tied to its point by data index (group 0, the checkbox's series,
                ' point C). It is drawn 20 units above the point and connected to it by a line.
                ' Labels are made only for checked series, since only those have a point at index
                ' C.
                If ChkShowValues.Checked Then

                    Dim l As C1.Win.C1Chart.Label
                    Dim lA As AttachMethodData

                    If ChkTotTime.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        ' The label text comes from the same row value as the point, so the label
                        ' matches the plotted Y.
                        l.Text = dv(C - 1).Item("TotalTime")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 0
                        lA.PointIndex = C
                    End If

                    If ChkWaitTimeReading.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        l.Text = dv(C - 1).Item("AvgWaitReading")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 1
                        lA.PointIndex = C
                    End If

                    If ChkWaitTimeWriting.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        l.Text = dv(C - 1).Item("AvgWaitWriting")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 2
                        lA.PointIndex = C
                    End If


                    If ChkSignalWaits.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        l.Text = dv(C - 1).Item("SignalWaits")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 3
                        lA.PointIndex = C
                    End If

                    If ChkCPUUsed.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        l.Text = dv(C - 1).Item("CPUUtilization")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 4
                        lA.PointIndex = C
                    End If

                    If ChkConnections.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        l.Text = dv(C - 1).Item("UserConnections")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 5
                        lA.PointIndex = C
                    End If

                    If ChkReadsPerSec.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        l.Text = dv(C - 1).Item("ReadsPerSecond")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 6
                        lA.PointIndex = C
                    End If

                    If ChkWritesPerSec.Checked Then
                        l = ChartCurve.ChartLabels.LabelsCollection.AddNewLabel
                        l.Text = dv(C - 1).Item("WritesPerSecond")
                        l.Compass = LabelCompassEnum.North
                        l.Offset = 20
                        l.Connected = True
                        l.Visible = True
                        l.Style.Autowrap = True

                        l.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex
                        lA = l.AttachMethodData
                        lA.GroupIndex = 0
                        lA.SeriesIndex = 7
                        lA.PointIndex = C
                    End If

                End If

            Next


        End If

    End Sub
    ''' <summary>
    ''' Rebuilds strArray from the INI file at g_strINIFilePath. Every line starting with "[" opens
    ''' a new row, except headers whose characters 2 to 8 spell "Servers", so "[Servers]" is
    ''' skipped. The StreamReader is created outside the Try, so a missing file throws before any
    ''' reading starts.
    ''' </summary>
    Private Sub Load_INI_into_Array()
        Dim FileReader As StreamReader
        FileReader = New StreamReader(g_strINIFilePath)
        Dim strTemp As String
        Try
            ' The counter starts at -1 so that the first header stored goes into row 0.
            intArrayCnt = -1
            Do
                ' ReadLine returns Nothing at the end of the file. Left of Nothing yields an empty
                ' string, so the last pass matches neither branch before the loop test ends it.
                strTemp = FileReader.ReadLine
                If Strings.Left(strTemp, 1) = "[" And Not Mid(strTemp, 2, 7) = "Servers" Then
                    ' Once the counter passes 100, it stops at 101 and further headers are
                    ' dropped. Any ServerVer lines after that point are skipped by the range test
                    ' below.
                    If intArrayCnt <= UBound(strArray, 1) Then intArrayCnt += 1
                    ' Strips the first and last characters, so "[PROD1]" stores "PROD1". Header
                    ' text followed by trailing characters after the bracket would lose only the
                    ' last of them.
                    If intArrayCnt <= UBound(strArray, 1) Then strArray(intArrayCnt, 0) = Mid(strTemp, 2, Len(strTemp) - 2)
                ElseIf Strings.Left(strTemp, 9) = "ServerVer" AndAlso intArrayCnt >= 0 AndAlso intArrayCnt <= UBound(strArray, 1) Then
                    ' Skips the nine letters of ServerVer and one separator character, so
                    ' "ServerVer=11" stores "11". A ServerVer line before any section header, or
                    ' after a section past the 101st, is ignored.
                    strArray(intArrayCnt, 1) = Mid(strTemp, 11)
                End If
            Loop Until strTemp Is Nothing

            FileReader.Close()
        Finally
            If FileReader IsNot Nothing Then
                CType(FileReader, IDisposable).Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds "ALL" and then the section names from strArray in row order, stopping at the first
    ''' empty name. In Visual Basic an unfilled Nothing entry compares equal to "", so the loop ends
    ''' at the first unused row. Duplicate section names are added twice.
    ''' </summary>
    Private Sub LoadServerListBox()

        CboServers.Items.Add("ALL")

        For intCnt As Integer = 0 To strArray.GetUpperBound(0)
            If strArray(intCnt, 0) = "" Then
                Exit For
            Else
                CboServers.Items.Add(strArray(intCnt, 0))
            End If
        Next


        ' Sorting is turned on after the items are added, so all items are sorted alphabetically,
        ' "ALL" included. "ALL" is therefore not guaranteed to be first in the list.
        CboServers.Sorted = True
    End Sub

    Private Sub RdoQry100_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry100.CheckedChanged
        ' CheckedChanged fires when a button is cleared as well as when it is checked. Each
        ' handler only sets the Y-axis maximum and leaves the minimum and the plotted data alone,
        ' so no new query runs.
        ChartCurve.ChartArea.AxisY.Max = 100
    End Sub

    Private Sub RdoQry500_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry500.CheckedChanged
        ChartCurve.ChartArea.AxisY.Max = 500
    End Sub


    Private Sub RdoQry1000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry1000.CheckedChanged
        ChartCurve.ChartArea.AxisY.Max = 1000
    End Sub

    Private Sub RdoQry10000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry10000.CheckedChanged
        ChartCurve.ChartArea.AxisY.Max = 10000
    End Sub

    Private Sub RdoQry100000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry100000.CheckedChanged
        ChartCurve.ChartArea.AxisY.Max = 100000
    End Sub

    Private Sub RdoQry1000000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry1000000.CheckedChanged
        ChartCurve.ChartArea.AxisY.Max = 1000000
    End Sub

    Private Sub RdoQry10000000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry10000000.CheckedChanged
        ChartCurve.ChartArea.AxisY.Max = 10000000
    End Sub

    Private Sub RdoQry100000000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQry100000000.CheckedChanged
        ChartCurve.ChartArea.AxisY.Max = 100000000
    End Sub

    Private Sub RdoQryAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoQryAuto.CheckedChanged
        ' The axis chooses its own maximum from the data instead of using one of the fixed limits
        ' above.
        ChartCurve.ChartArea.AxisY.AutoMax = True
    End Sub


End Class
