Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports C1.Win.C1Chart

Partial Public Class WELVATO_Perf_Hist_Cnfg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the server drop-downs from the tables the collector service reads: the Windows servers
    ''' for the history chart, the new counter rows and a SQL Server's host, and the SQL Servers for
    ''' the query history. Like the reads in Load, it runs on PerfCN and catches nothing; Fill opens
    ''' PerfCN itself if it is closed.
    ''' </summary>
    Private Sub LoadDropDowns()
        Dim DA As New SqlDataAdapter("select WinServer from WELVATO_Perfmon_Servers order by WinServer", PerfCN)
        Dim DT As New DataTable
        Dim DT2 As New DataTable

        DA.Fill(DT)
        CboServer.Items.Clear()
        CboACServers.Items.Clear()
        TxtSQLServer_WinServer.Items.Clear()
        For Each Row As DataRow In DT.Rows
            CboServer.Items.Add(Row("WinServer"))
            CboACServers.Items.Add(Row("WinServer"))
            TxtSQLServer_WinServer.Items.Add(Row("WinServer"))
        Next

        DA.SelectCommand.CommandText = "select SQLServer from WELVATO_Perfmon_SQL_Servers order by SQLServer"
        DA.Fill(DT2)
        CboQryServers.Items.Clear()
        For Each Row As DataRow In DT2.Rows
            CboQryServers.Items.Add(Row("SQLServer"))
        Next
    End Sub

    ''' <summary>
    ''' The grids and their navigators share one BindingSource each, so Add and Delete on the
    ''' navigator change the grid's rows; Save sends them. A table the server returns no columns
    ''' for is not made by Fill, and the grid is then left empty.
    ''' </summary>
    Private Sub Load_Servers()
        DA_Servers = New SqlDataAdapter("select WinServer, WinServerEnabled from WELVATO_Perfmon_Servers order by WinServer", PerfCN)
        DA_Servers.Fill(DS, "Servers")
        BindingSource_Servers.DataSource = DS.Tables("Servers")
        BindingNavigator_Servers.BindingSource = BindingSource_Servers
        GrdServers.DataSource = BindingSource_Servers
        TxtServer.DataBindings.Add("Text", BindingSource_Servers, "WinServer", True, DataSourceUpdateMode.OnPropertyChanged)
        ChkWinServerEnabled.DataBindings.Add("Checked", BindingSource_Servers, "WinServerEnabled", True, DataSourceUpdateMode.OnPropertyChanged)
    End Sub

    Private Sub Load_SQLServers()
        DA_SQLServers = New SqlDataAdapter("select SQLServer, WinServer, SQLServerEnabled from WELVATO_Perfmon_SQL_Servers order by SQLServer", PerfCN)
        DA_SQLServers.Fill(DS, "SQLServers")
        BindingSource_SQLServers.DataSource = DS.Tables("SQLServers")
        BindingNavigator_SQLServers.BindingSource = BindingSource_SQLServers
        GrdSQLServer.DataSource = BindingSource_SQLServers
        TxtSQLServer.DataBindings.Add("Text", BindingSource_SQLServers, "SQLServer", True, DataSourceUpdateMode.OnPropertyChanged)
        TxtSQLServer_WinServer.DataBindings.Add("Text", BindingSource_SQLServers, "WinServer", True, DataSourceUpdateMode.OnPropertyChanged)
        ChkSQLServerEnabled.DataBindings.Add("Checked", BindingSource_SQLServers, "SQLServerEnabled", True, DataSourceUpdateMode.OnPropertyChanged)
    End Sub

    Private Sub Load_Server_Counters()
        DA_Server_Counters = New SqlDataAdapter("select Server_Counter_ID, WinServer, Category, Counter, Instance from WELVATO_Perfmon_Server_Counters order by WinServer, Category, Counter, Instance", PerfCN)
        DA_Server_Counters.Fill(DS, "ServerCounters")
        BindingSource_ServerCounter2.DataSource = DS.Tables("ServerCounters")
        BindingNavigator_ServerCounter2.BindingSource = BindingSource_ServerCounter2
        GrdServerCounter2.DataSource = BindingSource_ServerCounter2
    End Sub

    ''' <summary>
    ''' Writes the Setup tab into the single row of WELVATO_Perfmon_Configuration, which the
    ''' service reads on each tick.
    ''' </summary>
    Private Sub CmdSetupSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSetupSave.Click
        Dim Result As Long
        Dim PerfCMD As New SqlCommand("update WELVATO_Perfmon_Configuration set Timer_Interval = @Timer_Interval, Service_enabled = @Service_enabled, Query_Data_Collection_enabled = @Query_Data_Collection_enabled, Query_Data_retention = @Query_Data_retention, Performance_History_retention = @Performance_History_retention", PerfCN)
        Try
            PerfCMD.Parameters.AddWithValue("@Timer_Interval", CInt(CboTimerInterval.Text))
            PerfCMD.Parameters.AddWithValue("@Service_enabled", ChkServiceEnabled.Checked)
            PerfCMD.Parameters.AddWithValue("@Query_Data_Collection_enabled", ChkQueryCollection.Checked)
            PerfCMD.Parameters.AddWithValue("@Query_Data_retention", CInt(TxtQueryRetention.Text))
            PerfCMD.Parameters.AddWithValue("@Performance_History_retention", CInt(TextPerformanceHistoryRetention.Text))
            PerfCMD.ExecuteNonQuery()
            ' Win32_Service.Change takes the logon account 7th and its password 8th; Nothing leaves the rest.
            If ServiceAccountChanged = True And TxtServiceAccount.Text <> "" Then
                ServiceAccountChanged = False
                Result = New System.Management.ManagementObject("Win32_Service.Name='WELVATO History Collector'").InvokeMethod("Change", New Object() {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, TxtServiceAccount.Text, TxtPassword.Text})
                If Result <> 0 Then MsgBox("This account for WELVATO History Collector is either invalid or lacks the permissions to run the service. ERROR: " & CStr(Result), MsgBoxStyle.OkOnly, "ERROR")
            End If
        Catch ex As Exception
            MsgBox("Problem saving the settings Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' An edit of the account or its password is sent by Save Changes.
    ''' </summary>
    Private Sub TxtServiceAccount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtServiceAccount.TextChanged, TxtPassword.TextChanged
        ServiceAccountChanged = True
    End Sub

    ''' <summary>
    ''' Deletes every collected counter reading after a Yes.
    ''' </summary>
    Private Sub CmdClearPerformanceData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClearPerformanceData.Click
        If MsgBox("Delete all of the collected performance history?", MsgBoxStyle.YesNo, "Clear Performance Data") <> MsgBoxResult.Yes Then Exit Sub
        Try
            Call New SqlCommand("delete from WELVATO_Perfmon_Data_History", PerfCN).ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Problem clearing the performance history Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every collected query impact row after a Yes.
    ''' </summary>
    Private Sub CmdClearQryData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClearQryData.Click
        If MsgBox("Delete all of the collected query history?", MsgBoxStyle.YesNo, "Clear Query Data") <> MsgBoxResult.Yes Then Exit Sub
        Try
            Call New SqlCommand("delete from WELVATO_Perfmon_Query_Impact_History", PerfCN).ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Problem clearing the query history Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Starts or stops the local collector service that Load found, and shows its new state.
    ''' </summary>
    Private Sub CmdStartService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStartService.Click
        Try
            If controller.Status = ServiceControllerStatus.Running Then
                controller.Stop()
                controller.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                LblServiceStatus.Text = "Service is Stopped"
                CmdStartService.Text = "Start Service"
            Else
                controller.Start()
                controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                LblServiceStatus.Text = "Service is Running"
                CmdStartService.Text = "Stop Service"
            End If
        Catch ex As Exception
            MsgBox("Problem starting or stopping the WELVATO History Collector Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' The servers and SQL Servers are saved through command builders, which take the key from
    ''' the table (WinServer, SQLServer). The drop-downs are refilled so a new server can be picked.
    ''' </summary>
    Private Sub SaveToolStripButton_Servers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton_Servers.Click
        Try
            BindingSource_Servers.EndEdit()
            cmdBuilder = New SqlCommandBuilder(DA_Servers)
            DA_Servers.Update(DS, "Servers")
            LoadDropDowns()
        Catch ex As Exception
            MsgBox("Problem saving the servers Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub SQLServerSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SQLServerSave.Click
        Try
            BindingSource_SQLServers.EndEdit()
            cmdbuilderSettings = New SqlCommandBuilder(DA_SQLServers)
            DA_SQLServers.Update(DS, "SQLServers")
            LoadDropDowns()
        Catch ex As Exception
            MsgBox("Problem saving the SQL Servers Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the performance objects of the server picked under Add New Records.
    ''' </summary>
    Private Sub CboACServers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboACServers.SelectedIndexChanged
        CboACObjects.Items.Clear()
        Try
            For Each Cat As PerformanceCounterCategory In PerformanceCounterCategory.GetCategories(CboACServers.Text)
                CboACObjects.Items.Add(Cat.CategoryName)
            Next
        Catch ex As Exception
            MsgBox("Problem reading the performance objects of " & CboACServers.Text & " Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the counters and instances of the object picked. A multi-instance object gives its
    ''' counters only for an instance, so the first one is asked.
    ''' </summary>
    Private Sub CboACObjects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboACObjects.SelectedIndexChanged
        Dim Cat As PerformanceCounterCategory
        Dim Instances() As String
        CboACCounters.Items.Clear()
        CboACInstances.Items.Clear()
        Try
            Cat = New PerformanceCounterCategory(CboACObjects.Text, CboACServers.Text)
            Instances = Cat.GetInstanceNames()
            CboACInstances.Items.AddRange(Instances)
            For Each Ctr As PerformanceCounter In If(Instances.Length = 0, Cat.GetCounters(), Cat.GetCounters(Instances(0)))
                CboACCounters.Items.Add(Ctr.CounterName)
            Next
        Catch ex As Exception
            MsgBox("Problem reading the counters of " & CboACObjects.Text & " Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a counter row from the Add New Records drop-downs; Save sends it.
    ''' </summary>
    Private Sub BindingNavigatorAddNewItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorAddNewItem2.Click
        Try
            DS.Tables("ServerCounters").Rows.Add(Nothing, CboACServers.Text, CboACObjects.Text, CboACCounters.Text, CboACInstances.Text)
        Catch ex As Exception
            MsgBox("Problem adding the counter Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the rows added and deletes the rows removed, by Server_Counter_ID, then reads the
    ''' counters again, so an added row holds the ID the database gave it. The service picks the
    ''' new counters up on its next tick.
    ''' </summary>
    Private Sub SaveServerCounters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveServerCounters.Click
        insertcmd = New SqlCommand("insert into WELVATO_Perfmon_Server_Counters (WinServer, Category, Counter, Instance) values (@WinServer, @Category, @Counter, @Instance)", PerfCN)
        insertcmd.Parameters.Add("@WinServer", SqlDbType.VarChar, 250, "WinServer")
        insertcmd.Parameters.Add("@Category", SqlDbType.VarChar, 250, "Category")
        insertcmd.Parameters.Add("@Counter", SqlDbType.VarChar, 250, "Counter")
        insertcmd.Parameters.Add("@Instance", SqlDbType.VarChar, 250, "Instance")
        CmdServerCounters = New SqlCommand("delete from WELVATO_Perfmon_Server_Counters where Server_Counter_ID = @Server_Counter_ID", PerfCN)
        CmdServerCounters.Parameters.Add("@Server_Counter_ID", SqlDbType.Int, 4, "Server_Counter_ID")
        DA_Server_Counters.InsertCommand = insertcmd
        DA_Server_Counters.DeleteCommand = CmdServerCounters
        Try
            BindingSource_ServerCounter2.EndEdit()
            DA_Server_Counters.Update(DS, "ServerCounters")
            CmdRefreshServCnt2_Click(sender, e)
        Catch ex As Exception
            MsgBox("Problem saving the counters Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the picked server's counters in the four counter drop-downs of the history chart,
    ''' each on its own view so each keeps its own choice. None is chosen at first.
    ''' </summary>
    Private Sub CboServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboServer.SelectedIndexChanged
        Try
            DA2 = New SqlDataAdapter("select Server_Counter_ID, Category + ' \ ' + Counter + ' \ ' + isnull(Instance, '') as Counter_Name from WELVATO_Perfmon_Server_Counters where WinServer = @WinServer order by 2", PerfCN)
            DA2.SelectCommand.Parameters.AddWithValue("@WinServer", CboServer.Text)
            DS2 = New DataSet
            DA2.Fill(DS2, "Counters")
            For Each Cbo As ComboBox In New ComboBox() {CboCounter, CboCounter2, CboCounter3, CboCounter4}
                Cbo.DataSource = Nothing
                Cbo.DisplayMember = "Counter_Name"
                Cbo.ValueMember = "Server_Counter_ID"
                Cbo.DataSource = New DataView(DS2.Tables("Counters"))
                Cbo.SelectedIndex = -1
            Next
        Catch ex As Exception
            MsgBox("Problem loading the counters of " & CboServer.Text & " Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Draws the history of each chosen counter between the start and end date and time, one
    ''' series per counter drop-down; X is the reading's date as an OLE date.
    ''' </summary>
    Private Sub CmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRefresh.Click
        Dim Cbos() As ComboBox = {CboCounter, CboCounter2, CboCounter3, CboCounter4}
        Dim HistCMD As New SqlCommand("select Read_Date, Result from WELVATO_Perfmon_Data_History where Server_Counter_ID = @Server_Counter_ID and Read_Date between @StartDate and @EndDate order by Read_Date", PerfCN)
        Dim DT As DataTable
        Try
            For i As Integer = 0 To 3
                DT = New DataTable
                If Cbos(i).SelectedValue IsNot Nothing Then
                    HistCMD.Parameters.Clear()
                    HistCMD.Parameters.AddWithValue("@Server_Counter_ID", Cbos(i).SelectedValue)
                    HistCMD.Parameters.AddWithValue("@StartDate", DTMStart.Value.Date + DTMStartTime.Value.TimeOfDay)
                    HistCMD.Parameters.AddWithValue("@EndDate", DTMEnd.Value.Date + DTMEndTime.Value.TimeOfDay)
                    DT.Load(HistCMD.ExecuteReader())
                End If
                With C1Chart1.ChartGroups(0).ChartData.SeriesList(i)
                    .Label = Cbos(i).Text
                    .X.Length = DT.Rows.Count
                    .Y.Length = DT.Rows.Count
                    For r As Integer = 0 To DT.Rows.Count - 1
                        .X(r) = CDate(DT.Rows(r)("Read_Date")).ToOADate()
                        .Y(r) = CDbl(DT.Rows(r)("Result"))
                    Next
                End With
            Next
        Catch ex As Exception
            MsgBox("Problem loading the performance history Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Scale, on both charts: each figure fixes the chart's Y axis maximum, as the baseline charts'
    ''' scale does, and Auto returns it to the highest value drawn. CheckedChanged comes for the
    ''' button cleared too, so only the one checked acts; MaxAxisY holds its text without commas.
    ''' </summary>
    Private Sub RdoScale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100.CheckedChanged, Rdo500.CheckedChanged, Rdo1000.CheckedChanged, Rdo10000.CheckedChanged, Rdo100000.CheckedChanged, Rdo1000000.CheckedChanged, Rdo10000000.CheckedChanged, RdoMax.CheckedChanged, RdoQry100.CheckedChanged, RdoQry500.CheckedChanged, RdoQry1000.CheckedChanged, RdoQry10000.CheckedChanged, RdoQry100000.CheckedChanged, RdoQry1000000.CheckedChanged, RdoQry10000000.CheckedChanged, RdoQry100000000.CheckedChanged, RdoQryAuto.CheckedChanged
        Dim Chart As C1Chart = If(GrpScale.Contains(sender), C1Chart1, C1ChartQry)
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        MaxAxisY = CType(sender, RadioButton).Text.Replace(",", "")
        If sender Is RdoMax Or sender Is RdoQryAuto Then
            Chart.ChartArea.AxisY.AutoMax = True
        Else
            Chart.ChartArea.AxisY.Max = CDbl(MaxAxisY)
        End If
    End Sub

    ''' <summary>
    ''' Line and Symbols set how the four history series are drawn: Normal joins the readings with
    ''' straight lines, Smooth with a curve through them, Magnetic with a curve they pull toward
    ''' them; Symbols marks each reading. They hold over Refresh, which sets only the data.
    ''' </summary>
    Private Sub RdoLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoLineNormal.CheckedChanged, RdoLineSmooth.CheckedChanged, RdoLineMagnetic.CheckedChanged, ChkSymbols.CheckedChanged
        For i As Integer = 0 To 3
            With C1Chart1.ChartGroups(0).ChartData.SeriesList(i)
                .FitType = If(RdoLineSmooth.Checked, FitTypeEnum.Spline, If(RdoLineMagnetic.Checked, FitTypeEnum.Beziers, FitTypeEnum.Line))
                .SymbolStyle.Shape = If(ChkSymbols.Checked, SymbolShapeEnum.Box, SymbolShapeEnum.None)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Reads the query history the collector wrote for the SQL Server picked, between the start and
    ''' end date and time, and draws one series per query (its text and database): its impact at
    ''' each collection, X the collection's date as an OLE date. QryHistRichTextBox names the series,
    ''' QryHistRichTextBox2 gives each row's figures and query on one line. QueryText keeps each
    ''' series' text and database, QueryText2 each line's whole text and series for Show Query.
    ''' </summary>
    Private Sub CmdQryRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQryRefresh.Click
        Dim QryCMD As New SqlCommand("select sql_text, Database_Name, InsertDate, impact, last_logical_read, last_logical_write, last_worker_time, last_elapsed_time from WELVATO_Perfmon_Query_Impact_History where Server_name = @Server_name and InsertDate between @StartDate and @EndDate order by sql_text, Database_Name, InsertDate", PerfCN)
        Dim DT As New DataTable
        Dim Series As ChartDataSeries = Nothing
        Dim q As Integer = -1
        Try
            QryCMD.Parameters.AddWithValue("@Server_name", CboQryServers.Text)
            QryCMD.Parameters.AddWithValue("@StartDate", DTM_QryStartDate.Value.Date + DTM_QryStartTime.Value.TimeOfDay)
            QryCMD.Parameters.AddWithValue("@EndDate", DTM_QryEndDate.Value.Date + DTM_QryEndTime.Value.TimeOfDay)
            DT.Load(QryCMD.ExecuteReader())
            ReDim QueryText(1, DT.Rows.Count)
            ReDim QueryText2(1, DT.Rows.Count)
            C1ChartQry.ChartGroups(0).ChartData.SeriesList.Clear()
            QryHistRichTextBox.Clear()
            QryHistRichTextBox2.Clear()
            For r As Integer = 0 To DT.Rows.Count - 1
                With DT.Rows(r)
                    If q < 0 OrElse .Item("sql_text") <> QueryText(0, q) OrElse .Item("Database_Name") <> QueryText(1, q) Then
                        q = q + 1
                        QueryText(0, q) = .Item("sql_text")
                        QueryText(1, q) = .Item("Database_Name")
                        Series = C1ChartQry.ChartGroups(0).ChartData.SeriesList.AddNewSeries()
                        Series.Label = "Query " & q + 1
                        QryHistRichTextBox.AppendText(Series.Label & "  " & QueryText(1, q) & vbLf)
                    End If
                    Series.X.Length = Series.X.Length + 1
                    Series.Y.Length = Series.X.Length
                    Series.X(Series.X.Length - 1) = CDate(.Item("InsertDate")).ToOADate()
                    Series.Y(Series.Y.Length - 1) = CDbl(.Item("impact"))
                    QueryText2(0, r) = .Item("sql_text")
                    QueryText2(1, r) = Series.Label & "  " & QueryText(1, q)
                    QryHistRichTextBox2.AppendText(Series.Label & "  " & .Item("InsertDate") & "  Impact " & .Item("impact") & "  Reads " & .Item("last_logical_read") & "  Writes " & .Item("last_logical_write") & "  Worker " & .Item("last_worker_time") & "  Elapsed " & .Item("last_elapsed_time") & "  " & .Item("sql_text").Replace(vbCr, " ").Replace(vbLf, " ") & vbLf)
                End With
            Next
            blnC1ChartQry_Loaded = True
        Catch ex As Exception
            MsgBox("Problem loading the query history Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the whole text of the query on the line of QryHistRichTextBox2 that holds the caret,
    ''' in the window that shows a query's text elsewhere, once Refresh has listed the queries.
    ''' </summary>
    Private Sub ShowQueryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowQueryToolStripMenuItem.Click
        Dim Line As Integer = QryHistRichTextBox2.GetLineFromCharIndex(QryHistRichTextBox2.SelectionStart)
        If Not blnC1ChartQry_Loaded Then Exit Sub
        SQLMessage = QueryText2(0, Line)
        Dim WelvatoTSQL As New WELVATOMsgBox2
        WelvatoTSQL.Text = QueryText2(1, Line)
        WelvatoTSQL.Show()
    End Sub

    ''' <summary>
    ''' Each Refresh Grid reads its tab's table again; edits not saved are dropped.
    ''' </summary>
    Private Sub CmdRefresh_Servers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRefresh_Servers.Click
        Try
            DS.Tables("Servers").Clear()
            DA_Servers.Fill(DS, "Servers")
        Catch ex As Exception
            MsgBox("Problem loading the servers Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub CmdRefreshSQLServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRefreshSQLServer.Click
        Try
            DS.Tables("SQLServers").Clear()
            DA_SQLServers.Fill(DS, "SQLServers")
        Catch ex As Exception
            MsgBox("Problem loading the SQL Servers Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub CmdRefreshServCnt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRefreshServCnt2.Click
        Try
            DS.Tables("ServerCounters").Clear()
            DA_Server_Counters.Fill(DS, "ServerCounters")
        Catch ex As Exception
            MsgBox("Problem loading the counters Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the description of the counter picked under Add New Records.
    ''' </summary>
    Private Sub CboACCounters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboACCounters.SelectedIndexChanged
        Try
            TxtDesc.Text = New PerformanceCounter(CboACObjects.Text, CboACCounters.Text, CboACInstances.Text, CboACServers.Text).CounterHelp
        Catch ex As Exception
            MsgBox("Problem reading the description of " & CboACCounters.Text & " Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the counter picked under Add New Records now and shows its value. A rate counter
    ''' gives 0 on its first sample, so the value shown is a second sample a second later.
    ''' </summary>
    Private Sub CmdTestCounter2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTestCounter2.Click
        Dim PC As PerformanceCounter
        Try
            PC = New PerformanceCounter(CboACObjects.Text, CboACCounters.Text, CboACInstances.Text, CboACServers.Text)
            PC.NextValue()
            Threading.Thread.Sleep(1000)
            MsgBox(CboACObjects.Text & " \ " & CboACCounters.Text & " \ " & CboACInstances.Text & " = " & PC.NextValue(), MsgBoxStyle.OkOnly, "Test Counter")
        Catch ex As Exception
            MsgBox("Problem reading the counter " & CboACCounters.Text & " Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid of the open tab; the chart and setup tabs have none.
    ''' </summary>
    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        Try
            For Each Grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid In Tab_Control.SelectedTab.Controls.OfType(Of C1.Win.C1TrueDBGrid.C1TrueDBGrid)()
                Grd.ExportTo()
            Next
        Catch ex As Exception
            MsgBox("Unable to export to file ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the guide from the program's folder (BaseDirectory ends with a separator): the
    ''' Administrators Guide, else this window's own.
    ''' </summary>
    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click, AdministratorsGuideToolStripMenuItem.Click, HelpWithPerformanceHistoryToolStripMenuItem.Click
        Dim HelpFile As String = If(sender Is AdministratorsGuideToolStripMenuItem, "WELVATOHelp.pdf", "WELVATO Performance History.pdf")
        Try
            System.Diagnostics.Process.Start(AppDomain.CurrentDomain.BaseDirectory & HelpFile)
        Catch ex As Exception
            MsgBox("Unable to locate or open " & HelpFile & " ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
        End Try
    End Sub

End Class
