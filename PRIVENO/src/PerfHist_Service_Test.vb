' Runs as a form that samples Windows performance counters and recent SQL Server query statistics
' on a one-minute timer, storing both in the WELVATO database. On load it reads WELVATO.INI for
' the database server and for optional per-server connection strings, opens two connections and
' reads the enabled flags and sample interval from WELVATO_Perfmon_Configuration. Each timer tick
' advances two tick counters: one triggers GetPerformanceData, which walks the enabled counter
' list and writes one reading per counter through GetCounterResults, and the other triggers
' GetHistData when query collection is enabled. Both routines stamp their rows with the shared
' Currenttime set at the start of the tick. Closing the form disposes the timer and commands.
Imports System.Management
Imports System.ServiceProcess
Imports System.Security.Principal
Imports System.Timers
Imports System
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO

Public Class PerfHist_Service_Test
    Dim WelvatoServiceCN As SqlConnection
    Dim ReaderCN As SqlConnection
    Dim ReaderCN2 As SqlConnection
    Dim QueryCN As SqlConnection
    Dim strWELVATOServer As String
    Dim g_strINIFilePath As String
    Dim ServiceSQLCmd As SqlCommand
    Dim QueryCollectSQLCmd As SqlCommand
    Dim queryCollectSQLCmd2 As SqlCommand
    Dim ReaderSQLCmd As SqlCommand
    Dim Reader2SQLCmd As SqlCommand
    Dim blnserviceenabled As Boolean
    Dim PerfResult As Long
    Dim TServer_Counter_ID As Integer
    Dim TServer As String
    Dim TCategory As String
    Dim TCounter As String
    Dim TInstance As String
    Dim Currenttime As String
    Dim Timer1 As Timers.Timer
    ''' <summary>
    ''' Number of one-minute ticks between performance samples, read from Timer_interval; HistTimer
    ''' plays the same role for query history.
    ''' </summary>
    Dim PerfTimer As Short
    Dim PerfCounter As Short
    Dim HistTimer As Short
    Dim HistCounter As Short
    Dim blnCollectQueryData As Boolean
    Dim intarraycnt As Integer
    Dim blngethistdata As Boolean
    ''' <summary>
    ''' Starts with slots 0 and 1; INI server sections are stored from index 1 upward, so slot 0
    ''' only receives a Connection line that appears before any server section.
    ''' </summary>
    Dim strArray(1) As Config
    Dim AlternateConnection As String
    Dim myserver As String
    ''' <summary>
    ''' Held for the length of a tick so that overlapping Elapsed events do not run the collectors
    ''' at the same time.
    ''' </summary>
    Dim TickLock As New Object

    ''' <summary>
    ''' One INI server section: the bracketed server name and the connection string that replaces
    ''' the default one for that server.
    ''' </summary>
    Private Structure Config
        Dim ServerName As String
        Dim Connection As String
    End Structure

    Private Sub PerfHist_Service_Test_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            EventLog1.Source = "WELVATO Service"

            EventLog1.WriteEntry("service has started")

            'Get path to INI file
            g_strINIFilePath = AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI"
            EventLog1.WriteEntry("Source INI =" & g_strINIFilePath)

            blngethistdata = False

            'Read INI file for WELVATO Server
            Using sr As StreamReader = New StreamReader(g_strINIFilePath)
                Dim line As String
                ' Read the lines from the file until the end 
                ' of the file is reached.
                Do
                    line = sr.ReadLine()


                    If Strings.Left(line, 15) = "WELVATO Server=" Then
                        ' "WELVATO Server=" is 15 characters long, so the value starts at position
                        ' 16.
                        strWELVATOServer = Mid(line, 16)
                    End If

                    ' A section header other than [Servers] starts a new entry named by the text
                    ' between the brackets, for example "[SQL01]" (7 characters) gives Mid(line,
                    ' 2, 5) = "SQL01".
                    If Strings.Left(line, 1) = "[" And Mid(line, 2, 7) <> "Servers" Then

                        intarraycnt = intarraycnt + 1
                        ReDim Preserve strArray(intarraycnt)
                        strArray(intarraycnt).ServerName = Mid(line, 2, Len(line) - 2)
                    End If
                    If Strings.Left(line, 10) = "Connection" Then

                        ' Skips the 11 characters of "Connection=", so "Connection=Data Source=X"
                        ' stores "Data Source=X" on the most recent section.
                        strArray(intarraycnt).Connection = Mid(line, 12)
                    End If

                Loop Until line Is Nothing
                sr.Close()
            End Using

            EventLog1.WriteEntry("WELVATO Server =" & strWELVATOServer)

            'Configure ADO connections
            WelvatoServiceCN = New SqlConnection

            WelvatoServiceCN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 10"


            WelvatoServiceCN.Open()
            EventLog1.WriteEntry("WELVATO Connection WelvatoServiceCN Openend")

            'Welvato Service Connection to read Data from WELVATO

            ReaderCN = New SqlConnection

            ReaderCN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 10"
            ReaderCN.Open()
            EventLog1.WriteEntry("WELVATO connection ReaderCN Openend")

            ' Create the SqlCommand objects and assign the connections.

            ServiceSQLCmd = New SqlCommand

            ReaderSQLCmd = New SqlCommand

            QueryCollectSQLCmd = New SqlCommand

            ServiceSQLCmd.Connection = WelvatoServiceCN

            ReaderSQLCmd.Connection = ReaderCN

            ServiceSQLCmd.CommandText = "Select Service_enabled from WELVATO_Perfmon_Configuration "

            ' ExecuteScalar returns the first column of the first row, so only the first
            ' configuration row counts.
            blnserviceenabled = ServiceSQLCmd.ExecuteScalar

            EventLog1.WriteEntry("Service Enabled =" & blnserviceenabled)

            'if service enabled set up the timer for processing

            If blnserviceenabled = True Then

                'Determine time interval for collecting performance Data
                ServiceSQLCmd.CommandText = "select Timer_interval from WELVATO_Perfmon_Configuration "
                ' Because the timer fires once a minute, a value of 5 means a performance sample
                ' every fifth tick.
                PerfTimer = ServiceSQLCmd.ExecuteScalar

                Timer1 = New Timers.Timer()

                ' Set the Interval to 1 minutes.
                Timer1.Interval = 60000

                Timer1.Enabled = True

                ' Hook up the Elapsed event for the timer.
                AddHandler Timer1.Elapsed, AddressOf Timer1_Elapsed
                EventLog1.WriteEntry("Timer Interval set to: " & Timer1.Interval.ToString)

                If Timer1.Enabled = True Then
                    EventLog1.WriteEntry("Timer is enabled")
                Else
                    EventLog1.WriteEntry("Timer is stopped")
                End If

                ' Get Configuration for whether to get query history.

                QueryCollectSQLCmd.CommandText = "select Query_Data_Collection_Enabled from WELVATO_Perfmon_Configuration"

                QueryCollectSQLCmd.Connection = WelvatoServiceCN

                blnCollectQueryData = QueryCollectSQLCmd.ExecuteScalar

                EventLog1.WriteEntry("Query Collection Enabled = " & blnCollectQueryData)

                ' When query collection is off, HistTimer stays 0, so HistCounter resets on every
                ' tick while GetHistData is skipped by the flag in Timer1_Elapsed.
                If blnCollectQueryData = True Then
                    'Determine time interval for collecting query impact Data
                    HistTimer = 1


                    EventLog1.WriteEntry("HistTimer set " & HistTimer.ToString & " minutes")
                End If

            Else
                EventLog1.WriteEntry("Service is disabled so collection will not commence")

            End If


        Catch ex As Exception
            ' Closing the form here runs the FormClosed cleanup, which only disposes the timer and
            ' commands when the service flag was read as enabled.
            EventLog1.WriteEntry("Startup Failure Error: " & ex.Message)
            'Dispose of timer connections
            If Timer1 IsNot Nothing Then
                Timer1.Enabled = False
            End If
            Me.Close()

        End Try


    End Sub
    ''' <summary>
    ''' Handles each one-minute tick and decides from the two counters which collectors run on this
    ''' tick.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)

        ' System.Timers raises Elapsed on pool threads, so a tick that arrives while the previous
        ' one still holds the lock is dropped instead of queued, and the counters do not advance
        ' for it.
        If Not Monitor.TryEnter(TickLock) Then
            Exit Sub
        End If

        Try
            PerfCounter += 1
            HistCounter += 1

            ' Now is converted to a string here, and this one value becomes the read date of every
            ' row written during the tick.
            Currenttime = Now()

            ' With PerfTimer = 3, ticks 1 and 2 only count, tick 3 samples and resets to 0; a
            ' PerfTimer of 0 or less samples on every tick.
            If PerfCounter >= PerfTimer Then
                GetPerformanceData()
                PerfCounter = 0

            End If


            If HistCounter >= HistTimer Then
                If blnCollectQueryData Then
                    GetHistData()
                End If
                HistCounter = 0

            End If

        Catch Ex As Exception
            EventLog1.WriteEntry("Problem executing Timer1_Elapsed Sub ERROR:" & Ex.Message)
        Finally
            Monitor.Exit(TickLock)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the enabled counter list and records one reading per counter, all stamped with the
    ''' current tick's time.
    ''' </summary>
    Private Sub GetPerformanceData()

        Try

            ' The flag is read again on every sample, so clearing Service_enabled in the database
            ' pauses collection while the timer keeps running.
            ServiceSQLCmd.CommandText = "select Service_enabled from WELVATO_Perfmon_Configuration "

            blnserviceenabled = ServiceSQLCmd.ExecuteScalar

            If blnserviceenabled = True Then


                ReaderSQLCmd.CommandText = " select sc.Server_Counter_ID ,sc.WinServer, sc.Category, sc.Counter, sc.Instance  from WELVATO_Perfmon_Server_Counters sc, WELVATO_Perfmon_Servers s  where sc.winserver = s.winserver and s.winserverenabled = 'TRUE'  order by sc.WinServer, Category, Counter, Instance; "


                ' This reader stays open on ReaderCN while GetCounterResults inserts through
                ' WelvatoServiceCN. That is why the two connections are kept apart, since a
                ' connection cannot run another command while it has an open reader.
                Dim myreader As SqlDataReader = ReaderSQLCmd.ExecuteReader

                While myreader.Read

                    TServer_Counter_ID = myreader(0)
                    TServer = myreader(1).ToString
                    TCategory = myreader(2).ToString
                    TCounter = myreader(3).ToString
                    TInstance = myreader(4).ToString
                    ' Failures for one counter are logged inside GetCounterResults and do not stop
                    ' the loop over the remaining counters.
                    GetCounterResults(TServer_Counter_ID, TServer, TCategory, TCounter, TInstance, Currenttime)


                End While

                'Finished collecting the data

                'Close database readers

                myreader.Close()

            End If

        Catch ex As Exception
            EventLog1.WriteEntry("Error in the Timer1 start routine for the WELVATO Service, ERROR: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Takes one counter reading from the named machine and inserts it with the tick's date into
    ''' WELVATO_Perfmon_Data_History.
    ''' </summary>
    Private Sub GetCounterResults(ByVal Counter_ID As Integer, ByVal Servers As String, ByVal Objects As String, ByVal Counters As String, ByVal instances As String, ByVal readDate As String)

        Dim PC As PerformanceCounter = Nothing
        Dim cmd2 As New SqlCommand

        Try

            ' A fresh counter is built for every reading and disposed in Finally, so no sampling
            ' state carries over between ticks.
            PC = New PerformanceCounter

            PC.MachineName = Servers

            PC.CategoryName = Objects

            PC.CounterName = Counters

            PC.InstanceName = instances

            ' NextValue returns a Single, which is rounded to a whole number when stored in the
            ' Long PerfResult, so 42.6 is stored as 43.
            PerfResult = PC.NextValue

            ' Calculated counters return 0 on their first NextValue because they need two samples;
            ' the retry after 50 ms returns a value measured over that short window, and one more
            ' immediate read is tried if it is still 0.
            If PerfResult = 0 Then

                Thread.Sleep(50)
                PerfResult = PC.NextValue

                If PerfResult = 0 Then
                    PerfResult = PC.NextValue
                End If

            End If

            Dim strsql As String = "Insert into WELVATO_Perfmon_Data_History" & " (Server_Counter_ID,Read_Date,Result) " & " values(@Server_Counter_ID,@Read_Date,@Result)"


            cmd2.Connection = WelvatoServiceCN
            cmd2.CommandText = strsql
            cmd2.Parameters.AddWithValue("@Server_Counter_ID", Counter_ID)
            cmd2.Parameters.AddWithValue("@Read_Date", readDate)
            cmd2.Parameters.AddWithValue("@Result", PerfResult)
            cmd2.ExecuteNonQuery()

        Catch ex As Exception

            EventLog1.WriteEntry("Error in the WELVATO Service GetCounterResults Function: ERROR:" & ex.Message)
            ' Reached when reading or inserting fails, so for that counter no row is added by this
            ' call.
            PerfResult = 0

        Finally
            If PC IsNot Nothing Then
                PC.Dispose()
            End If
            cmd2.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Collects the ten heaviest recently executed statements from each enabled SQL Server into one
    ''' array, then inserts every collected row into WELVATO_Perfmon_Query_Impact_History.
    ''' </summary>
    Private Sub GetHistData()

        Dim myreader1 As SqlDataReader = Nothing
        Dim myreader2 As SqlDataReader = Nothing
        Dim strSQLServer As String
        Dim strsql As String
        ' Holds 501 rows of 12 Object columns; qhi is shared across all servers, so rows from each
        ' server follow those of the previous one, and columns 0 to 9 take the ten query columns
        ' in order.
        Dim server_data(500, 11)
        Dim inti As Integer

        blngethistdata = True

        EventLog1.WriteEntry("Retrieving Query History")
        ' The timer is stopped for the whole collection and restarted at the end, so no further
        ' ticks arrive while remote servers are being queried.
        Timer1.Enabled = False

        Try

            ReaderCN2 = New SqlConnection

            ' A separate connection with a long timeout is opened for this run; it serves the
            ' server list and later the inserts, once the list reader is closed.
            ReaderCN2.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 1500"

            ReaderCN2.Open()

            Reader2SQLCmd = New SqlCommand

            Reader2SQLCmd.Connection = ReaderCN2

            Reader2SQLCmd.CommandText = " select SQLServer  from WELVATO_Perfmon_SQL_Servers where SQLServerEnabled = 'TRUE' order by SQLServer "

            myreader1 = Reader2SQLCmd.ExecuteReader
            Dim qhi As Short = 0
            While myreader1.Read

                strSQLServer = myreader1(0)

                QueryCN = New SqlConnection

                AlternateConnection = ""

                ' Case-insensitive linear search for an INI section matching the server; the first
                ' match wins, and slot 0 and other entries with an empty name are skipped.
                For inti = 0 To strArray.GetUpperBound(0)

                    myserver = strArray(inti).ServerName
                    If myserver <> "" Then
                        If myserver.ToUpper = strSQLServer.ToUpper Then


                            AlternateConnection = strArray(inti).Connection
                            Exit For


                        End If
                    End If


                Next

                ' Without a matching section the query runs against master on the listed server
                ' with Windows authentication; otherwise the INI connection string is used exactly
                ' as given.
                If AlternateConnection = "" Then

                    QueryCN.ConnectionString = "Data Source=" & myreader1(0) & ";Initial Catalog=master;Integrated Security = SSPI;Connect Timeout = 1500"

                Else
                    QueryCN.ConnectionString = AlternateConnection
                End If

                QueryCollectSQLCmd = New SqlCommand

                QueryCollectSQLCmd.Connection = QueryCN

                ' Picks the ten statements run in the last ten minutes with the highest average of
                ' their last reads, writes, worker time and elapsed time; statement offsets are in
                ' bytes of Unicode text, so halving them gives characters, for example start 100
                ' and end 300 give SUBSTRING(text, 51, 101), and an end of -1 means the rest of
                ' the batch.
                QueryCollectSQLCmd.CommandText = "select top 10 " & " (qs.last_logical_reads + qs.last_logical_writes + qs.last_worker_time + qs.last_elapsed_time)/ 4 AS Impact, " & " qs.Last_logical_reads, qs.last_logical_writes, qs.last_worker_time, qs.last_elapsed_time, (SELECT SUBSTRING(text, statement_start_offset/2 + 1, " & " (CASE WHEN statement_end_offset = -1  " & " THEN LEN(CONVERT(nvarchar(MAX),text)) * 2  " & " ELSE statement_end_offset  " & " END - statement_start_offset)/2 + 1) " & " ) AS query_text,  " & " getdate(), CASE WHEN st.dbid = 32767 THEN 'resourceDb' " & " WHEN st.dbid IS NULL THEN 'DYNAMIC' " & " ELSE db_name(st.dbid) " & " END as database_name, @server_name, " & " last_execution_time" & " FROM sys.dm_exec_query_stats qs" & " CROSS APPLY sys.dm_exec_sql_text(qs.sql_handle) st" & " where(last_execution_time > DateAdd(mi, -10, getdate()))" & " ORDER BY (last_logical_reads + last_logical_writes + last_worker_time + last_elapsed_time)/ 4 DESC;  "
                QueryCollectSQLCmd.Parameters.AddWithValue("@server_name", myreader1(0).ToString)

                ' A server that cannot be reached or queried is logged and skipped, and the loop
                ' goes on to the next server.
                Try

                    QueryCN.Open()

                    myreader2 = QueryCollectSQLCmd.ExecuteReader


                    While myreader2.Read

                        server_data(qhi, 0) = myreader2(0)
                        server_data(qhi, 1) = myreader2(1)
                        server_data(qhi, 2) = myreader2(2)
                        server_data(qhi, 3) = myreader2(3)
                        server_data(qhi, 4) = myreader2(4)
                        server_data(qhi, 5) = myreader2(5)
                        server_data(qhi, 6) = myreader2(6)
                        server_data(qhi, 7) = myreader2(7)
                        server_data(qhi, 8) = myreader2(8)
                        server_data(qhi, 9) = myreader2(9)

                        qhi += 1


                    End While

                    myreader2.Close()
                    QueryCN.Close()

                Catch ex As Exception
                    EventLog1.WriteEntry("Unable to collect data from server " & strSQLServer & "Error: " & ex.Message)

                Finally
                    If myreader2 IsNot Nothing Then
                        myreader2.Close()
                    End If
                    QueryCN.Close()
                End Try


            End While

            myreader1.Close()

            Reader2SQLCmd = New SqlCommand

            Reader2SQLCmd.Connection = ReaderCN2

            Dim strquery As String


            Dim qhj As Short = 0

            ' Rows are read until the first one whose query text column was never filled, which
            ' marks the end of the collected data.
            For qhj = 0 To server_data.GetUpperBound(0)

                If server_data(qhj, 5) = "" Then
                    Exit For
                Else


                    strquery = server_data(qhj, 5)
                End If
                ' The insert date is the tick's Currenttime, not the remote getdate() held in
                ' column 6, which is left unused.
                strsql = "insert into WELVATO_Perfmon_Query_Impact_History" & " (impact,last_logical_read, last_logical_write,last_worker_time,last_elapsed_time,sql_text,insertDate,Database_Name,server_name,last_execute_date) " & " values (@impact,@last_logical_read,@last_logical_write,@last_worker_time,@last_elapsed_time,@sql_text,@insertDate,@Database_Name,@server_name,@last_execute_date)"

                Reader2SQLCmd.CommandText = strsql
                ' The same command object is reused for every row, so the previous row's
                ' parameters must be removed before adding new ones.
                Reader2SQLCmd.Parameters.Clear()
                Reader2SQLCmd.Parameters.AddWithValue("@impact", server_data(qhj, 0))
                Reader2SQLCmd.Parameters.AddWithValue("@last_logical_read", server_data(qhj, 1))
                Reader2SQLCmd.Parameters.AddWithValue("@last_logical_write", server_data(qhj, 2))
                Reader2SQLCmd.Parameters.AddWithValue("@last_worker_time", server_data(qhj, 3))
                Reader2SQLCmd.Parameters.AddWithValue("@last_elapsed_time", server_data(qhj, 4))
                Reader2SQLCmd.Parameters.AddWithValue("@sql_text", strquery)
                Reader2SQLCmd.Parameters.AddWithValue("@insertDate", Currenttime)
                Reader2SQLCmd.Parameters.AddWithValue("@Database_Name", server_data(qhj, 7))
                Reader2SQLCmd.Parameters.AddWithValue("@server_name", server_data(qhj, 8))
                Reader2SQLCmd.Parameters.AddWithValue("@last_execute_date", server_data(qhj, 9))

                Reader2SQLCmd.ExecuteNonQuery()
            Next

            ReaderCN2.Close()

        Catch ex As Exception
            EventLog1.WriteEntry("Error in the GetHistData Routine for the WELVATO Service ERROR: " & ex.Message)

        Finally
            If myreader1 IsNot Nothing Then
                myreader1.Close()
            End If
            If ReaderCN2 IsNot Nothing Then
                ReaderCN2.Close()
            End If
        End Try

        ' Restarting the timer begins a full new minute, so the next tick comes one interval after
        ' this collection ends rather than on the original schedule.
        Timer1.Enabled = True


    End Sub


    Private Sub PerfHist_Service_Test_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

        Try

            EventLog1.WriteEntry("service is stopping")

            ' The timer and service commands only exist when the service was enabled at load, and
            ' the query history objects only once GetHistData has run, which these two checks
            ' follow.
            If blnserviceenabled = True Then

                Timer1.Enabled = False
                Timer1.Dispose()
                ServiceSQLCmd.Dispose()
                ReaderSQLCmd.Dispose()

                If blnCollectQueryData = True And blngethistdata = True Then
                    ReaderCN2.Dispose()
                    Reader2SQLCmd.Dispose()
                    QueryCN.Dispose()
                    QueryCollectSQLCmd.Dispose()
                End If
            End If

            EventLog1.WriteEntry("service has stopped")
            EventLog1.Dispose()

        Catch ex As Exception
            EventLog1.WriteEntry("Error stopping WELVATO service ERROR: " & ex.Message)
        End Try

    End Sub

End Class
