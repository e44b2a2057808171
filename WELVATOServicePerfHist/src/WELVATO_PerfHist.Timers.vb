' Runs a Windows service with two timer-driven jobs that read their settings from WELVATO.INI and
' the WELVATO database. OnStart parses the INI file, opens the shared connections and commands,
' checks the configuration flags and starts T1_Timer, plus T2_Timer when query collection is
' enabled. Every minute T1_Timer_Elapsed reads the enabled counter list over T1_ReaderCN and
' passes each row to T1_GetCounterResults, which samples the performance counter and inserts the
' value over T1_WELVATOServiceCN. Every ten minutes T2_Timer_Elapsed gathers the heaviest recent
' statements from each enabled SQL Server into a buffer, then writes them to the WELVATO history
' table. Restart reopens whichever T1 connection has dropped, and OnStop disposes only the objects
' that the enabled jobs created.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Threading
Imports System.Timers
Imports System.IO
Imports System.Configuration
Imports System.Configuration.Install
Imports System.Runtime.InteropServices

Partial Public Class WELVATO_PerfHist
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Reads WELVATO.INI, opens two connections to the WELVATO database, then starts each job only if its
    ''' configuration flag is set. Any failure that reaches the outer handler is logged, the timers
    ''' are turned off and the service stops.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Add code here to start your service. This method should set things
        ' in motion so your service can do its work.
        Try
            ' The source must be set before the first WriteEntry, because entries are filed under
            ' this name.
            EventLog1.Source = "WELVATO History Collector"


            EventLog1.WriteEntry("service has started", EventLogEntryType.Information)

            ' The query-history job logs through EventLog2 under the same source, so both jobs'
            ' entries appear together.
            EventLog2.Source = "WELVATO History Collector"

            ' The INI file is looked up in the folder the service executable runs from, not in the
            ' process working directory.
            g_strINIFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELVATO.INI")
            EventLog1.WriteEntry("Source INI =" & g_strINIFilePath)
            ' This flag is set only when a T2 tick starts. OnStop checks it before disposing T2
            ' objects, which do not exist until a tick has run.
            T2_QueryDataRead = False

            Dim line As String
            Using sr As New StreamReader(g_strINIFilePath)
                Do

                    line = sr.ReadLine()
                    ' The key is 15 characters, so the value starts at character 16. The same
                    ' server feeds both jobs.
                    If Left(line, 15) = "WELVATO Server=" Then
                        T1_WELVATOServer = Mid(line, 16)
                        T2_WELVATOServer = Mid(line, 16)
                    End If
                    ' A section header such as "[DB01]" starts a new server entry, but headers
                    ' whose first seven characters after the bracket are "Servers" are skipped.
                    ' For "[DB01]", Len is 6, so Mid(line, 2, 4) gives "DB01".
                    If Left(line, 1) = "[" And Mid(line, 2, 7) <> "Servers" Then
                        intarraycnt = intarraycnt + 1
                        ' The counter is increased before it is used, so the first section lands
                        ' in slot 1 and slot 0 stays empty unless a Connection line comes before
                        ' any section. T2_Timer_Elapsed skips empty names.
                        ReDim Preserve T2_strArray(intarraycnt)
                        T2_strArray(intarraycnt).ServerName = Mid(line, 2, Len(line) - 2)
                    End If
                    If Left(line, 10) = "Connection" Then
                        ' The value starts at character 12, after the 10-character key and "=".
                        ' For "Connection=Data Source=DB01;...", this stores "Data
                        ' Source=DB01;...". It is attached to the most recent section.
                        T2_strArray(intarraycnt).Connection = Mid(line, 12)
                    End If

                Loop Until line Is Nothing
                sr.Close()
            End Using
            EventLog1.WriteEntry("WELVATO Server =" & T1_WELVATOServer, EventLogEntryType.Information)

            'open database connection to the WELVATO database
            T1_WELVATOServiceCN = New SqlConnection
            Try
                ' Connect Timeout is in seconds, so 1500 lets a slow server take up to 25 minutes
                ' to accept the connection.
                T1_WELVATOServiceCN.ConnectionString = "Data Source=" & T1_WELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 1500"
                T1_WELVATOServiceCN.Open()

            Catch ex As Exception
                ' There is exactly one retry, after 300000 ms (five minutes). If the second Open
                ' also throws, the outer handler logs it, turns off the timers and stops the
                ' service.
                EventLog1.WriteEntry("WELVATO database connection T1_WELVATOServiceCN did not open will pause for 5 Minutes and try again ERROR:" & ex.Message, EventLogEntryType.Error)
                System.Threading.Thread.Sleep(300000)
                T1_WELVATOServiceCN.Open()

            End Try
            EventLog1.WriteEntry("WELVATO Connection T1_WELVATOServiceCN Openend", EventLogEntryType.Information)


            ' This second connection carries the open data reader over the counter list, while
            ' each reading is inserted over T1_WELVATOServiceCN.
            T1_ReaderCN = New SqlConnection
            Try
                T1_ReaderCN.ConnectionString = "Data Source=" & T1_WELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 1500"

                T1_ReaderCN.Open()
            Catch ex As Exception

                ' Without this connection, the counter list cannot be read while inserts run, so a
                ' failure here is logged and a service stop is requested.
                EventLog1.WriteEntry("WELVATO database connection T1_ReaderCN did not open. Service will stop ERROR:" & ex.Message, EventLogEntryType.Error)
                Me.Stop()

            End Try
            EventLog1.WriteEntry("WELVATO connection T1_ReaderCN Openend", EventLogEntryType.Information)

            'open T1_WELVATOServiceCN command to be used by the entire class 

            T1_ServiceSQLCmd = New SqlCommand
            T1_ReaderSQLCmd = New SqlCommand
            T2_QueryCollectSQLCmd = New SqlCommand

            ' Each command is tied to its own connection. ADO.NET allows one open data reader per
            ' connection, and the T1 job keeps a reader open on T1_ReaderCN while it inserts over
            ' T1_WELVATOServiceCN.
            T1_ServiceSQLCmd.Connection = T1_WELVATOServiceCN
            T1_ReaderSQLCmd.Connection = T1_ReaderCN

            'determine if the service is enabled for data collection
            T1_ServiceSQLCmd.CommandText = "Select Service_enabled from WELVATO_Perfmon_Configuration "
            ' ExecuteScalar returns the first column of the first row, so only the first
            ' configuration row counts.
            T1_blnServiceEnabled = CBool(T1_ServiceSQLCmd.ExecuteScalar())
            EventLog1.WriteEntry("Service Enabled =" & CStr(T1_blnServiceEnabled))

            'start the service if
            If T1_blnServiceEnabled = True Then
                ' if the service is enabled then get the Timer intervals

                T1_ServiceSQLCmd.CommandText = "select Timer_interval from WELVATO_Perfmon_Configuration "
                ' Timer_interval is a count of one-minute ticks, not milliseconds. A value of 5
                ' makes counters be read on every fifth tick, about every five minutes. A value
                ' above 32767 fails CShort and ends startup through the outer handler.
                PerfTimer = CShort(T1_ServiceSQLCmd.ExecuteScalar())
                ' The timer fires on a thread-pool thread every 60000 ms, whatever Timer_interval
                ' is. How often counters are sampled is controlled by PerfTimer inside the
                ' handler.
                T1_Timer = New System.Timers.Timer()

                T1_Timer.Interval = 60000
                T1_Timer.Enabled = True

                ' assign the handler method
                AddHandler T1_Timer.Elapsed, AddressOf T1_Timer_Elapsed

                EventLog1.WriteEntry("T1_Timer Interval set to: " & T1_Timer.Interval.ToString)

                ' Turn on the timer.
                If T1_Timer.Enabled Then
                    EventLog1.WriteEntry("T1_Timer is enabled", EventLogEntryType.Information)

                Else
                    EventLog1.WriteEntry("T1_Timer is stopped", EventLogEntryType.Error)

                End If


                'Start Starts query collection process
                T2_QueryCollectSQLCmd.CommandText = "select Query_Data_Collection_Enabled from WELVATO_Perfmon_Configuration"
                ' The flag is read over the main connection. The command is replaced by a new one
                ' bound to each SQL Server's connection on every T2 tick.
                T2_QueryCollectSQLCmd.Connection = T1_WELVATOServiceCN

                T2_blnCollectQueryData = CBool(T2_QueryCollectSQLCmd.ExecuteScalar())

                EventLog1.WriteEntry("Query Collection Enabled = " & CStr(T2_blnCollectQueryData))

                If T2_blnCollectQueryData = True Then
                    ' The ten-minute interval matches the query's last_execution_time window of
                    ' ten minutes, so each tick covers the statements run since the previous tick.
                    T2_Timer = New System.Timers.Timer()

                    '10min= 600000
                    T2_Timer.Interval = 600000
                    T2_Timer.Enabled = True
                    AddHandler T2_Timer.Elapsed, AddressOf T2_Timer_Elapsed
                    EventLog1.WriteEntry("T2_Timer Interval set to: " & T2_Timer.Interval.ToString, EventLogEntryType.Information)

                    ' Turn on the timer.
                    If T2_Timer.Enabled Then
                        EventLog1.WriteEntry("T2_Timer is enabled", EventLogEntryType.Information)

                    Else
                        EventLog1.WriteEntry("T2_Timer is stopped", EventLogEntryType.Error)

                    End If
                End If
            Else
                EventLog1.WriteEntry("Service is disabled so collection will not commence", EventLogEntryType.Information)
            End If


        Catch ex As Exception


            EventLog1.WriteEntry("Startup Failure Error: " & ex.Message, EventLogEntryType.Error)
            ' Either timer may still be Nothing if startup failed before it was created, so each
            ' is checked first.
            If T1_Timer IsNot Nothing Then T1_Timer.Enabled = False
            If T2_Timer IsNot Nothing Then T2_Timer.Enabled = False
            Me.Stop()
        End Try

    End Sub

    ''' <summary>
    ''' Called from the T1 tick when a connection error is detected. It rebuilds only the
    ''' connections whose state is not Open, and gives each one a fresh command, because a command
    ''' keeps the connection it was bound to.
    ''' </summary>
    Private Sub Restart()
        EventLog1.WriteEntry("Attempting to Re-start then WELVATO Service due to lost connection")
        Try
            ' Close runs before the field is replaced, so a broken connection is released and not
            ' just dropped.
            If Me.T1_WELVATOServiceCN.State <> Data.ConnectionState.Open Then
                Me.T1_WELVATOServiceCN.Close()
                'open database connection to the WELVATO database
                T1_WELVATOServiceCN = New SqlConnection
                ' Here the connect timeout is 15 seconds rather than 1500, so a failed reconnect
                ' returns within the same tick.
                T1_WELVATOServiceCN.ConnectionString = "Data Source=" & T1_WELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 15"
                T1_WELVATOServiceCN.Open()

                EventLog1.WriteEntry("Connection T1_WELVATOServiceCN re-opened", EventLogEntryType.Warning)
                T1_ServiceSQLCmd = New SqlCommand
                T1_ServiceSQLCmd.Connection = T1_WELVATOServiceCN
            End If
            If Me.T1_ReaderCN.State <> Data.ConnectionState.Open Then
                Me.T1_ReaderCN.Close()
                'open database connection to the WELVATO database
                T1_ReaderCN = New SqlConnection
                T1_ReaderCN.ConnectionString = "Data Source=" & T1_WELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 15"
                T1_ReaderCN.Open()

                EventLog1.WriteEntry("connection T1_ReaderCN re-opened", EventLogEntryType.Warning)
                T1_ReaderSQLCmd = New SqlCommand
                T1_ReaderSQLCmd.Connection = T1_ReaderCN
            End If

        Catch ex As Exception
            ' When the reconnect fails, the error is logged with both connection states. The next
            ' tick will fail again and call Restart again.
            EventLog1.WriteEntry("WELVATO Service Restart failed Please manually restart the WELVATO Collection Service ERROR: " & ex.Message & "WelvatoServerCN.state = " & Me.T1_WELVATOServiceCN.State.ToString & "  T1_ReaderCN.state = " & Me.T1_ReaderCN.State.ToString, EventLogEntryType.Error)

        End Try
    End Sub


    '------------------------------------------------- T1_Timer.Elapsed-------------------------------------curr--------------------------------
    Dim T1_TickLock As New Object
    ''' <summary>
    ''' Elapsed runs on thread-pool threads, so a slow pass could overlap the next tick. The lock
    ''' keeps ticks to one pass at a time.
    ''' </summary>
    Private Sub T1_Timer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        ' TryEnter does not wait. A tick that arrives while a pass is running returns at once and
        ' does not count toward PerfCounter.
        If Not Monitor.TryEnter(T1_TickLock) Then
            Exit Sub
        End If
        Try
            ' PerfTimer is the number of one-minute ticks between counter reads.
            PerfCounter += 1
            ' Exit Sub inside the Try still runs Finally, so the lock is released. With PerfTimer
            ' at 1 or less, every tick reads the counters.
            If PerfCounter < PerfTimer Then Exit Sub
            PerfCounter = 0

            ' One timestamp is taken per pass, so every row inserted in the pass gets the same
            ' Read_Date.
            T1_CurrentTime = Now()

            ' Only a Closed connection is rebuilt here. Other failures reach the outer handler,
            ' where the exception message decides whether Restart runs.
            If T1_ReaderCN.State = ConnectionState.Closed Then

                T1_ReaderCN = New SqlConnection

                Try
                    T1_ReaderCN.ConnectionString = "Data Source=" & T1_WELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 1500"
                    T1_ReaderCN.Open()
                    T1_ReaderSQLCmd.Connection = T1_ReaderCN

                Catch ex As Exception
                    EventLog1.WriteEntry("WELVATO database connection T1_ReaderCN did not open. Service will stop ERROR:" & ex.Message, EventLogEntryType.Error)
                    Me.Stop()

                End Try
            End If

            'determine if the service is enabled for data collection
            T1_ServiceSQLCmd.CommandText = "select Service_enabled from WELVATO_Perfmon_Configuration "
            ' The flag is checked again on every pass, so collection can be paused in the database
            ' without restarting the service. The timer keeps ticking meanwhile.
            T1_blnServiceEnabled = CBool(T1_ServiceSQLCmd.ExecuteScalar())

            If T1_blnServiceEnabled = True Then

                'make database call
                T1_ReaderSQLCmd.CommandText = " select sc.Server_Counter_ID ,sc.WinServer, sc.Category, sc.Counter, sc.Instance  from WELVATO_Perfmon_Server_Counters sc, WELVATO_Perfmon_Servers s " & _
                             " where sc.winserver = s.winserver and s.winserverenabled = 'TRUE' " & _
                             " order by sc.WinServer, Category, Counter, Instance; "

                Dim dr As SqlDataReader
                ' The reader stays open on T1_ReaderCN for the whole loop. That is why each insert
                ' goes over the other connection.
                dr = T1_ReaderSQLCmd.ExecuteReader()



                ' Rows come out ordered by server, category, counter and instance, and only
                ' servers whose winserverenabled is 'TRUE' are included.
                Do While dr.Read()

                    Try
                        T1_Server_Counter_ID = CInt(dr(0))
                        T1_Server = dr(1).ToString
                        T1_Category = dr(2).ToString
                        T1_Counter = dr(3).ToString
                        T1_Instance = dr(4).ToString
                        ' T1_GetCounterResults catches its own errors. This handler mainly sees
                        ' failures when a column is converted, such as a null Server_Counter_ID.
                        T1_GetCounterResults(T1_Server_Counter_ID, T1_Server, T1_Category, T1_Counter, T1_Instance, T1_CurrentTime)

                    Catch ex As Exception
                        EventLog1.WriteEntry("Error in the T1_Timer Data Reader routine for the WELVATO Service Server = " & T1_Server & " Category= " & T1_Category & " Counter= " & T1_Counter & " Instance = " & T1_Instance & ", ERROR: " & ex.Message, EventLogEntryType.Error)

                        ' The reader is closed before leaving, so the next pass can open a new one
                        ' on the same connection. The counters left in this pass are skipped until
                        ' the next pass.
                        dr.Close()
                        Exit Sub
                    End Try
                Loop

                dr.Close()

            End If

        Catch ex As Exception
            ' Failures are sorted by their message text. Pool exhaustion and transport-level
            ' errors lead to a reconnect, and any other failure is only logged.
            If ex.Message.Contains("available Connection") Then
                Restart()

                Exit Sub

            ElseIf ex.Message.Contains("transport-level error") Then
                Restart()

                Exit Sub

            Else
                EventLog1.WriteEntry("Error in the T1_Timer start routine for the WELVATO Service, ERROR: " & ex.Message & "WelvatoServerCN.state = " & Me.T1_WELVATOServiceCN.State.ToString & "T1_ReaderCN.state = " & Me.T1_ReaderCN.State.ToString, EventLogEntryType.Error)

            End If
        Finally
            ' Releasing the lock here covers every exit path, including the early Exit Sub
            ' statements above.
            Monitor.Exit(T1_TickLock)
        End Try

    End Sub

    '------------------------------------------------- T1_Timer.Elapsed-------------------------------------end--------------------------------

    '-------------------------------------------------- gets the data -------------------------------------begin---------------------------------
    Private Sub T1_GetCounterResults(Counter_ID As Integer, Servers As String, Objects As String, Counters As String, instances As String, T1_CurrentTime As String)
        ' Samples one performance counter on a remote machine and inserts one history row. All
        ' errors are caught and logged here, so one bad counter never stops the caller's loop.
        Dim PerfMonitor As PerformanceCounter = Nothing
        Dim PerfMonitorValue As Int64
        Dim InsertSQLCmd As New SqlCommand
        Dim InsertSQLStr As String


        Try

            PerfMonitor = New PerformanceCounter
            PerfMonitor.MachineName = Servers
            PerfMonitor.CategoryName = Objects
            PerfMonitor.CounterName = Counters
            PerfMonitor.InstanceName = instances

            ' NextValue returns a float, and CLng rounds it to the nearest whole number before it
            ' is stored.
            PerfMonitorValue = CLng(PerfMonitor.NextValue())

            ' Rate-based counters often return 0 on the first NextValue call, because they need
            ' two samples. A 0 gets a second read after 50 ms, then a third read. A counter that
            ' really is 0 is still stored as 0.
            If PerfMonitorValue = 0 Then
                Thread.Sleep(50)
                PerfMonitorValue = CLng(PerfMonitor.NextValue())
                If PerfMonitorValue = 0 Then
                    PerfMonitorValue = CLng(PerfMonitor.NextValue())
                End If
            End If

            'insert data into the database
            InsertSQLStr = "Insert into WELVATO_Perfmon_Data_History (Server_Counter_ID,Read_Date,Result) " & _
                " values(" & CStr(Counter_ID) & ",@Read_Date," & CStr(PerfMonitorValue) & ")"
            ' The insert uses the main connection, because T1_ReaderCN is busy with the caller's
            ' open reader.
            InsertSQLCmd.Connection = T1_WELVATOServiceCN

            InsertSQLCmd.CommandText = InsertSQLStr
            ' The shared pass timestamp is sent as a parameter, while the ID and the value are
            ' built into the SQL text as numbers.
            InsertSQLCmd.Parameters.AddWithValue("@Read_Date", T1_CurrentTime)
            InsertSQLCmd.ExecuteNonQuery()

        Catch ex As Exception

            EventLog1.WriteEntry("Error in the WELVATO Service GetCounterResults Function: Server: " & Servers & "  ERROR:" & ex.Message, EventLogEntryType.Error)
            PerfMonitorValue = 0

        Finally
            ' PerfMonitor stays Nothing if the constructor threw, so it is checked before Dispose.
            ' The command is always created, so it is disposed without a check.
            If PerfMonitor IsNot Nothing Then
                PerfMonitor.Dispose()
            End If
            InsertSQLCmd.Dispose()
        End Try

    End Sub
    '-------------------------------------------------- gets the data -------------------------------------end---------------------------------


    '-------------------------------------------------- Collection Query Data -------------------------------------------------- begin-------------------------------------

    Private Sub T2_Timer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)

        ' Runs the query-history pass in two phases. It first reads up to ten statements from each
        ' enabled SQL Server into objList, then inserts the buffered rows over T2_ReaderCN once
        ' the server-list reader is closed.
        Dim connection As String
        Dim QueryArrayCnt As Int16
        Dim sqlText As String
        connection = Nothing
        ' The buffer has rows 0 to 500 and columns 0 to 11. The query fills columns 0 to 9, and
        ' QueryArrayCnt keeps growing across all servers in the pass.
        Dim objList As Object(,) = New Object(500, 11) {}
        ' Set at the start of every tick, so OnStop knows that T2_ReaderCN and the other T2
        ' objects exist.
        T2_QueryDataRead = True
        EventLog2.WriteEntry("Retrieving Query History", EventLogEntryType.Information)

        Try
            T2_CurrentTime = Now()
            ' A new connection is made on each tick and closed at the end, so nothing from the T2
            ' job stays open between ticks.
            T2_ReaderCN = New SqlConnection

            'read the Perfmon Configuration table to get the SQL Servers that we are collecting query data from
            T2_ReaderCN.ConnectionString = "Data Source=" & T2_WELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 1500"
            T2_ReaderCN.Open()
            T2_ReaderSQLCmd = New SqlCommand
            T2_ReaderSQLCmd.Connection = T2_ReaderCN
            T2_ReaderSQLCmd.CommandText = " select SQLServer  from WELVATO_Perfmon_SQL_Servers where SQLServerEnabled = 'TRUE' order by SQLServer "

            Dim dr As SqlDataReader
            dr = T2_ReaderSQLCmd.ExecuteReader()
            QueryArrayCnt = 0
            Dim strval As String
            Dim sqlServer As String
            Do While dr.Read()
                Try
                    sqlServer = CStr(dr(0))
                    connection = Nothing
                    T2_QueryCN = New SqlConnection
                    ' The server name is matched against the INI sections without regard to case.
                    ' Empty slots, such as slot 0, are skipped.
                    For i As Integer = 0 To T2_strArray.GetUpperBound(0)
                        strval = T2_strArray(i).ServerName
                        If strval = "" Then

                        ElseIf strval.ToUpper = sqlServer.ToUpper Then
                            connection = T2_strArray(i).Connection
                            Exit For
                        End If
                    Next i


                    ' An unset connection is Nothing, which equals "" in VB string comparison.
                    ' With no INI match, the job connects to the server's master database with
                    ' Windows authentication.
                    If connection = "" Then
                        T2_QueryCN.ConnectionString = "Data Source=" & dr(0) & ";Initial Catalog=master;Integrated Security = SSPI;Connect Timeout = 1500"
                    Else
                        T2_QueryCN.ConnectionString = connection
                    End If
                    ' A new command is created for each server, so its parameter list starts empty
                    ' and @server_name is added only once.
                    T2_QueryCN.Open()
                    T2_QueryCollectSQLCmd = New SqlCommand
                    T2_QueryCollectSQLCmd.Connection = T2_QueryCN


                    'Query to get Query History
                    T2_QueryCollectSQLCmd.CommandText = "select top 10  (qs.last_logical_reads + qs.last_logical_writes + qs.last_worker_time)/ 3 AS Impact, " & _
                                                         " qs.Last_logical_reads, qs.last_logical_writes, qs.last_worker_time, qs.last_elapsed_time, " & _
                                                         "(SELECT SUBSTRING(text, statement_start_offset/2 + 1, " & _
                                                         " (CASE WHEN statement_end_offset = -1  " & _
                                                         " THEN LEN(CONVERT(nvarchar(MAX),text)) * 2  " & _
                                                         " ELSE statement_end_offset  " & _
                                                         " END - statement_start_offset)/2 + 1) " & _
                                                         " ) AS query_text, " & _
                                                         "  getdate(), CASE WHEN st.dbid = 32767 THEN 'resourceDb' " & _
                                                         " WHEN st.dbid IS NULL THEN 'DYNAMIC' " & _
                                                         " ELSE db_name(st.dbid) " & _
                                                         " END as database_name, @server_name, " & _
                                                         " last_execution_time" & _
                                                         " FROM sys.dm_exec_query_stats qs CROSS APPLY sys.dm_exec_sql_text(qs.sql_handle) st where(last_execution_time > DateAdd(mi, -10, getdate())) ORDER BY (last_logical_reads + last_logical_writes + last_worker_time)/ 3 DESC;  "
                    ' Each row carries the server name as listed in WELVATO_Perfmon_SQL_Servers.
                    T2_QueryCollectSQLCmd.Parameters.AddWithValue("@server_name", dr(0).ToString)

                    Dim dr1 As SqlDataReader = Nothing
                    Try
                        ' This reader opens on the per-server connection, not on T2_ReaderCN,
                        ' which is still carrying the server-list reader.
                        dr1 = T2_QueryCollectSQLCmd.ExecuteReader()
                        Do While dr1.Read()
                            'create empty array store data and then insert it 

                            objList(QueryArrayCnt, 0) = dr1(0)
                            objList(QueryArrayCnt, 1) = dr1(1)
                            objList(QueryArrayCnt, 2) = dr1(2)
                            objList(QueryArrayCnt, 3) = dr1(3)
                            objList(QueryArrayCnt, 4) = dr1(4)
                            objList(QueryArrayCnt, 5) = dr1(5)
                            objList(QueryArrayCnt, 6) = dr1(6)
                            objList(QueryArrayCnt, 7) = dr1(7)
                            objList(QueryArrayCnt, 8) = dr1(8)
                            objList(QueryArrayCnt, 9) = dr1(9)
                            ' Rows from every server share one counter, so the tenth row from the
                            ' second server goes to slot 19.
                            QueryArrayCnt = QueryArrayCnt + 1

                        Loop
                        dr1.Close()

                        T2_QueryCN.Close()

                    Catch ex As Exception
                        EventLog2.WriteEntry("Unable to insert data from server " & dr(0).ToString & "Error: " & ex.Message, EventLogEntryType.Error)
                    Finally
                        If dr1 IsNot Nothing Then
                            dr1.Close()
                        End If
                        T2_QueryCN.Close()
                    End Try

                Catch ex As Exception
                    ' Failures for one server are logged here and the loop moves on to the next
                    ' server.
                    EventLog2.WriteEntry("Unable to collect data from server " & dr(0).ToString & "Error: " & ex.Message, EventLogEntryType.Error)
                End Try
            Loop
            ' The server-list reader must be closed before T2_ReaderCN can run the inserts below.
            dr.Close()

            T2_ReaderSQLCmd = New SqlCommand
            T2_ReaderSQLCmd.Connection = T2_ReaderCN

            ' Rows are inserted in the order they were gathered. The loop ends at the first slot
            ' whose query text is unset or empty, which marks the end of the filled rows.
            For j As Int16 = 0 To objList.GetUpperBound(0)
                If objList(j, 5) = "" Then
                    Exit For
                End If
                sqlText = CStr(objList(j, 5))
                Dim sqlTextLength As Integer = sqlText.Length()
                ' The text is cut to 7999 characters to fit the varchar(8000) column. A
                ' 12000-character statement keeps its first 7999 characters.
                If sqlTextLength > 7999 Then
                    sqlTextLength = 7999
                End If
                sqlText = sqlText.Substring(0, sqlTextLength)

                ' varchar(8000)
                T2_ReaderSQLCmd.Parameters.Clear()
                ' The same command is reused for every row, so its parameters are cleared first.
                ' Adding the same names again without clearing would fail. Column 6, the source
                ' server's getdate, is not stored, and insertDate uses the pass time instead.
                T2_ReaderSQLCmd.CommandText = "insert into WELVATO_Perfmon_Query_Impact_History (impact,last_logical_read, " & _
                                               "last_logical_write,last_worker_time,last_elapsed_time,sql_text,insertDate," & _
                                               "Database_Name,server_name,last_execute_date) " & _
                                               " values (@impact,@last_logical_read,@last_logical_write," & _
                                               "@last_worker_time,@last_elapsed_time,@sql_text,@insertDate,@Database_Name,@server_name,@last_execute_date)"
                T2_ReaderSQLCmd.Parameters.AddWithValue("@impact", objList(j, 0))
                T2_ReaderSQLCmd.Parameters.AddWithValue("@last_logical_read", objList(j, 1))
                T2_ReaderSQLCmd.Parameters.AddWithValue("@last_logical_write", objList(j, 2))
                T2_ReaderSQLCmd.Parameters.AddWithValue("@last_worker_time", objList(j, 3))
                T2_ReaderSQLCmd.Parameters.AddWithValue("@last_elapsed_time", objList(j, 4))
                T2_ReaderSQLCmd.Parameters.AddWithValue("@sql_text", sqlText)
                T2_ReaderSQLCmd.Parameters.AddWithValue("@insertDate", T2_CurrentTime)
                T2_ReaderSQLCmd.Parameters.AddWithValue("@Database_Name", objList(j, 7))
                T2_ReaderSQLCmd.Parameters.AddWithValue("@server_name", objList(j, 8))
                T2_ReaderSQLCmd.Parameters.AddWithValue("@last_execute_date", objList(j, 9))

                ' One failed insert jumps to the outer handler, so the rows after it are not
                ' written in this pass.
                T2_ReaderSQLCmd.ExecuteNonQuery()

            Next

            T2_ReaderCN.Close()

        Catch ex As Exception
            EventLog2.WriteEntry("Error in the T2_GetHistData Routine for the WELVATO Service ERROR: " & ex.Message, EventLogEntryType.Error)
        Finally
            ' Closing in Finally means an error in either phase still releases the connection
            ' before the next tick.
            If T2_ReaderCN IsNot Nothing Then T2_ReaderCN.Close()
        End Try

    End Sub
    '-------------------------------------------------- Collection Query Data -------------------------------------------------- end-------------------------------------
    Protected Overrides Sub OnStop()
        ' Tears down the shared objects on service stop. T1 objects exist only when the service
        ' was enabled at start, and T2 objects exist only after a T2 tick has run.
        Try
            ' Add code here to perform any tear-down necessary to stop your service.
            EventLog1.WriteEntry("service is stopping", EventLogEntryType.Information)
            If T1_blnServiceEnabled = True Then
                T1_Timer.Enabled = False
                T1_Timer.Dispose()
                T1_ServiceSQLCmd.Dispose()
                T1_ReaderSQLCmd.Dispose()

                ' Both flags must be true, because T2_ReaderCN and T2_QueryCN are first assigned
                ' inside a T2 tick.
                If T2_blnCollectQueryData = True And T2_QueryDataRead = True Then
                    T2_ReaderCN.Dispose()
                    T2_ReaderSQLCmd.Dispose()
                    T2_QueryCN.Dispose()
                    T2_QueryCollectSQLCmd.Dispose()

                End If
            End If
            EventLog1.WriteEntry("service has stopped", EventLogEntryType.Information)
            ' The log is disposed last, after the final "stopped" entry is written.
            EventLog1.Dispose()
        Catch ex As Exception

            EventLog1.WriteEntry("Error stopping WELVATO service ERROR: " & ex.Message, EventLogEntryType.Error)


        End Try
    End Sub


End Class
