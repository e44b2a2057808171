Imports Microsoft.Win32
Imports System.ComponentModel ' Add a reference to System.ServiceProcess.
Imports System.ServiceProcess
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Security
Imports System.Security.AccessControl
Imports System.Management
Imports System.Data.Sql
Imports System.Object
Imports System.Array
Imports System.DirectoryServices
Imports System.Security.Principal

Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'connection to the exception database MS Access
    '**************
    '* SQL Permission table Global definitions
    '* Global copy of connection to destination SQL Server

    '*  Declare Command objects.

    '****************************************************************
    '*  Modulewide Variable Section
    '******* CONNECTION ALTERNATIVES *********

#End Region


    Private Function CheckPaging() As Int16

        ' Use the performance counter to check Paging 

        Try

            Dim ReturnedValue As Int64
            Dim PagingCounter As New PerformanceCounter

            PagingCounter.MachineName = CurrentDB
            PagingCounter.CategoryName = "Memory"
            PagingCounter.CounterName = "Pages/sec"
            ' A rate counter needs two samples, so the first NextValue on a new counter is
            ' commonly 0. The first sample is taken, then the figure is read one second later.
            PagingCounter.NextValue()
            System.Threading.Thread.Sleep(1000)
            ReturnedValue = CLng(PagingCounter.NextValue())


            ' CShort throws above 32767; the catch then logs and returns 0.
            Return CShort(ReturnedValue)

        Catch ex As Exception

            SendErrorLog("Unable to Load Paging Counter in WELVATOMain Server = " & CurrentDB & " ERROR:" & ex.Message)
            Return 0
        End Try


    End Function


    Private Function CheckSplitIO() As Int64

        '* Use the performance counter to check SplitIO
        CheckSplitIO = 0
        ' Reset first so that a failed read never leaves the previous server's figure to be
        ' logged.
        SplitIOReturned = 0
        DiskTransfersReturned = 0

        Try

            Dim ReturnedValue As Int64
            Dim SplitIO As New PerformanceCounter

            '* Check the SPLit IO Counter
            SplitIO.MachineName = CurrentDB
            SplitIO.CategoryName = "LogicalDisk"
            SplitIO.CounterName = "Split IO/Sec"
            SplitIO.InstanceName = "_Total"
            ReturnedValue = CLng(SplitIO.NextValue())
            '...Sometimes the first number comes back with nothing. Know of no reason just that it happens
            ' a couple times a week. I am therefore resampling 3 times if the value comes back nothing until I
            ' Get a figure.
            If ReturnedValue = 0 Then
                ' Reads at most three times. A genuine zero still comes back as 0.
                ReturnedValue = CLng(SplitIO.NextValue)
                If ReturnedValue = 0 Then
                    ReturnedValue = CLng(SplitIO.NextValue)
                End If
            End If
            ' The return value is the split IO figure only. Disk transfers reaches callers only
            ' through DiskTransfersReturned.
            CheckSplitIO = ReturnedValue

            '.... 1/4/2012
            SplitIOReturned = ReturnedValue


        Catch ex As Exception

            SendErrorLog("Unable to Load SplitIO Counter in WELVATOMain Server = " & CurrentDB & " ERROR:" & ex.Message)
            ' When split IO fails, disk transfers is never sampled and DiskTransfersReturned stays
            ' 0.
            Return 0

        End Try

        Try


            Dim ReturnedValue As Int64
            Dim DiskTransfers As New PerformanceCounter


            '* Check the Disk Transfers/sec Counter
            DiskTransfers.MachineName = CurrentDB
            DiskTransfers.CategoryName = "LogicalDisk"
            DiskTransfers.CounterName = "Disk Transfers/sec"
            DiskTransfers.InstanceName = "_Total"
            ReturnedValue = CLng(DiskTransfers.NextValue())
            '...Sometimes the first number comes back with nothing. Know of no reason just that it happens
            ' a couple times a week. I am therefore resampling 3 times if the value comes back nothing until I
            ' Get a figure.
            If ReturnedValue = 0 Then
                ReturnedValue = CLng(DiskTransfers.NextValue())
                If ReturnedValue = 0 Then
                    ReturnedValue = CLng(DiskTransfers.NextValue())
                End If
            End If

            '*** 1/4/2012 These counters need to be logged, therefore they are kept global at the module level.

            DiskTransfersReturned = ReturnedValue

        Catch ex As Exception

            SendErrorLog("Unable to Load Disk Transfers/sec Counter in WELVATOMain Server = " & CurrentDB & " ERROR:" & ex.Message)
            ' A disk-transfers failure still returns the split IO figure already read.
            Return CheckSplitIO

        End Try

    End Function

    Private Function CheckDriveAccessTime() As Int64

        '* Use the performance Counter to check the Drive Access ...Average Disk sec/Transfer
        CheckDriveAccessTime = 0

        Try

            Dim ReturnedValue As Int64
            Dim DriveAccessTime As New PerformanceCounter

            '* Check the Drive Access Time Counter
            DriveAccessTime.MachineName = CurrentDB
            DriveAccessTime.CategoryName = "PhysicalDisk"
            DriveAccessTime.CounterName = "Avg. Disk sec/Transfer"
            DriveAccessTime.InstanceName = "_Total"
            ' The counter gives seconds; DriveAccessTimeMax is in milliseconds.
            ReturnedValue = CLng(DriveAccessTime.NextValue() * 1000)
            '...Sometimes the first number comes back with nothing. Know of no reason just that it happens
            ' a couple times a week. I am therefore resampling 3 times if the value comes back nothing until I
            ' Get a figure.
            If ReturnedValue = 0 Then
                ReturnedValue = CLng(DriveAccessTime.NextValue * 1000)
                If ReturnedValue = 0 Then
                    ReturnedValue = CLng(DriveAccessTime.NextValue * 1000)
                End If
            End If
            CheckDriveAccessTime = ReturnedValue


            '* 1/4/2012
            DriveAccessTimeReturned = ReturnedValue

        Catch ex As Exception

            SendErrorLog("Unable to Load Drive Access Time Counter in WELVATOMain Server = " & CurrentDB & " ERROR:" & ex.Message)
            Return 0

        End Try


    End Function

    Private Function CheckRam() As Int16

        '* use the performance counter Available Bytes.
        Try


            Dim ReturnedValue As Int64
            Dim AvailableBytes As New PerformanceCounter

            '* Check the Available Bytes Counter
            AvailableBytes.MachineName = CurrentDB
            AvailableBytes.CategoryName = "Memory"
            AvailableBytes.CounterName = "Available Bytes"
            ReturnedValue = CLng(AvailableBytes.NextValue())
            ' Percent of memory in use. For example, 2 GB available of 8 GB total gives 100 - 25 =
            ' 75. A total of zero makes the conversion throw, so 0 is logged and returned.
            ReturnedValue = CLng(Math.Round((100 - ((ReturnedValue / CurrentTotMem) * 100)), 1))

            Return CShort(ReturnedValue)

        Catch ex As Exception

            SendErrorLog("Unable to Load Ram counter in WELVATOMain Server = " & CurrentDB & " ERROR:" & ex.Message)
            Return 0

        End Try
    End Function


    Private Function CheckDiskQueue() As Int16

        '* Use the performance counter to check disk queue length current
        Try


            Dim DiskQueueCounter As New PerformanceCounter

            '* Check the Disk Queue Counter
            DiskQueueCounter.MachineName = CurrentDB
            DiskQueueCounter.CategoryName = "LogicalDisk"
            DiskQueueCounter.CounterName = "Current Disk Queue Length"
            DiskQueueCounter.InstanceName = "_Total"
            ' An instantaneous queue length is read once, with no resampling.
            Return CShort(DiskQueueCounter.NextValue())

        Catch ex As Exception

            SendErrorLog("Unable to Check Disk Queue counter in WELVATOMain Server = " & CurrentDB & " ERROR:" & ex.Message)
            Return 0

        End Try
    End Function

    Private Function ChkCPUQueue() As Int16

        '* Use the performance monitor Counter to check the CPU Queue Counter.
        Try


            Dim ReturnValue As Int16
            Dim CPUQueueCounter As PerformanceCounter
            Dim CPUWaitCmd As New SqlCommand

            ' LoopCnt must index the strArray entry for the server being checked. The two branches
            ' return different units: a percentage on newer servers and a queue length on version
            ' 2000.
            If strArray(LoopCnt).ServerVer <> "2000" Then

                Debug.WriteLine("Server is not 2000, get the CPU Pressure from the CPU signal Wait time Query")
                Dim strCPUQuery As String
                ' Signal wait time as a percentage of all wait time, totalled since the statistics
                ' were last cleared. For example, 1,500 ms of 10,000 ms gives 15.
                strCPUQuery = "Select cast(100.0 * sum(signal_wait_time_ms) / sum (wait_time_ms) as integer) as [CPUPressure] " &
                              " From sys.dm_os_wait_stats "

                ' CN must already be open to the current server, since ExecuteScalar needs an open
                ' connection.
                CPUWaitCmd.Connection = CN
                CPUWaitCmd.CommandText = strCPUQuery
                Return CShort(CPUWaitCmd.ExecuteScalar)

            Else

                '* Check 2000 and lower CPU performance
                Debug.WriteLine("Server is 2000, get the CPU Pressure from the Processor Queue")

                CPUQueueCounter = New PerformanceCounter
                CPUQueueCounter.MachineName = CurrentDB
                CPUQueueCounter.CategoryName = "System"
                CPUQueueCounter.CounterName = "Processor Queue Length"
                ' The System category has a single instance, so no instance name is given.
                CPUQueueCounter.InstanceName = ""
                ReturnValue = CShort(CPUQueueCounter.NextValue())
                ' 1/4/2012 ..On a couple of servers in post upgrade testing I am notice that the first value is always returned as nothing. Nothing !
                '  meaning that both my Fy2012.WELVATO_Perfconfig and associated code are okay.
                If ReturnValue = 0 Then
                    ReturnValue = CShort(CPUQueueCounter.NextValue())
                    If ReturnValue = 0 Then
                        ReturnValue = CShort(CPUQueueCounter.NextValue())
                    End If
                End If

                Return ReturnValue

            End If

        Catch ex As Exception
            SendErrorLog("Unable to Check CPU Performance  in WELVATOMain Server = " & CurrentDB & " ERROR:" & ex.Message)
            Return 0

        End Try


    End Function

    ''' <summary>
    ''' Copies failed msdb job history from every enabled server in WELVATO_FailedJobsclientconfig into
    ''' WELVATO_FailedJobsHistory. Each row goes in only once, as long as each insert succeeds.
    ''' </summary>
    Private Sub ChkFailedJobs()
        '********************************************************************************************************
        '* 
        '*      General Function:   when called will...
        '*                      reach out and retrieve the failed scheduled 
        '*                      jobs on all the servers that we maintain failed scheduled jobs on
        '*                          
        '*
        '*      February 26,2011
        '*      This is the second iteration of retrieve failed jobs.
        '*      This is a stash and dump of failed jobs, no work will take place
        '*          in this function.
        '*
        ''******************************************************************************************************
        'Begin Action code for chkFailedJobs
        'retrieve the Failed job for every server in the FailedJobs Table
        Dim dtaClientFailedJobs As OleDbDataAdapter
        Dim CNFailJobServer As OleDb.OleDbConnection

        Dim dtaRetreiveHistory As OleDbDataAdapter
        Dim strServerName As String
        Dim i As Int16
        Dim j As Int16
        Dim k As Integer
        Dim dsr As DataSet
        Dim dsr1 As DataSet
        Dim dvw As DataView
        Dim dvw1 As DataView
        Dim dtFailedSince As DateTime
        Dim cmdLastUpdate As New OleDbCommand
        Dim cmdInsert As New OleDbCommand
        Dim CNMaint As OleDb.OleDbConnection
        Dim strGetClientFailedJobs As String
        Dim intConnectTimeout As Integer
        Dim strMessage As String
        Dim strJobName As String

        Try
            CNFailJobServer = New OleDb.OleDbConnection
            CNMaint = New OleDb.OleDbConnection

            '* Changed from the local WELVATO_FailedJobs Table to the WELVATO_FailedJobsClientConfig Table
            '* Connection to the Enterprise WELVATO Server
            CNMaint.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=WELVATO;Integrated Security=SSPI;Data Source=" & strWELVATOServer

            CNMaint.Open()

        Catch ex As Exception
            SendErrorLog("There is an error connecting to the WELVATO database, ERROR: " & ex.Message)
            Exit Sub
        End Try

        '*** 2/28/2011
        'Get all the failed job information
        strGetClientFailedJobs = "select ServerName from WELVATO_FailedJobsclientconfig where Enabled = 1 "
        dtaClientFailedJobs = New OleDbDataAdapter(strGetClientFailedJobs, CNMaint)
        dsr = New DataSet
        Try
            dtaClientFailedJobs.Fill(dsr, "ServerNameList")
            dvw = New DataView(dsr.Tables("ServerNameList"))

            For i = 0 To dvw.Count - 1
                Try

                    ' Cleared for each server, so an override from an earlier server never reaches
                    ' this server's connection string. AltUser and AltPwd are read only when this
                    ' is non-empty.
                    AlternateConnection = ""
                    ' Provider default, used when this server has no configured timeout.
                    intConnectTimeout = 15

                    strServerName = dvw(i)("serverName")

                    '* Find the most recent job, in our failed history, that is for
                    '  this  server, so that we know where we should get records from.

                    cmdLastUpdate.Connection = CNMaint
                    ' Finds the newest run already stored for this server. A server with no
                    ' history starts 607 days back, because T-SQL subtracts whole days from
                    ' getdate().
                    cmdLastUpdate.CommandText = " Select isnull(max([dbo].WELVATO_DateTimeFromInt(run_date, run_time)),getdate() - 607) " & _
                                                "  from WELVATO_FailedJobsHistory " & _
                                                " where ServerName = ?; "
                    cmdLastUpdate.Parameters.Clear()
                    cmdLastUpdate.Parameters.AddWithValue("@ServerName", strServerName)
                    dtFailedSince = cmdLastUpdate.ExecuteScalar
                    '**************
                    '* Fail Safe Method
                    If Len(dtFailedSince) < 2 Then
                        dtFailedSince = Now.AddDays(-7)
                    End If

                    '************** Get the CheckDB Flag for the server, get the 'override' connect string if one exists
                    For k = 0 To strArray.GetUpperBound(0)
                        If strArray(k).ServerName = strServerName Then
                            '*****************************************
                            If strArray(k).CheckDB = "Y" Then
                                ' Any stored Connection value longer than two characters counts as
                                ' an override. The user and password are pulled out of that value.
                                If strArray(k).Connection.Length > 2 Then
                                    AlternateConnection = strArray(k).Connection
                                    AltUser = ModLocal.GetUserFromString(AlternateConnection)
                                    AltPwd = ModLocal.GetPWDFromString(AlternateConnection)
                                End If
                                If strArray(k).ConnectTimeout.Length > 0 Then
                                    intConnectTimeout = CInt(strArray(k).ConnectTimeout)
                                End If
                                Exit For
                            Else
                                ' A server whose config entry has CheckDB other than Y is skipped
                                ' before any connection is opened, so nothing needs closing. A
                                ' server missing from strArray is still processed with integrated
                                ' security.
                                GoTo SkipCheck
                            End If
                            '**************************
                        End If
                    Next

                    If AlternateConnection <> "" Then
                        CNFailJobServer.ConnectionString = "Provider=SQLOLEDB.1;" & _
                                         "OLE DB Services = -2;" & _
                                         "Initial Catalog=msdb;" & _
                                         "Connect Timeout=" & intConnectTimeout & _
                                         ";Persist Security Info = False;" & _
                                         "Data Source=" & strServerName & ";" & _
                                         "User ID = " & AltUser & ";" & _
                                         "Password = " & AltPwd
                        Debug.WriteLine("In chkFailedJobs Alternate Connection String Encountered :" & strServerName)
                    Else
                        ' * Lets create a connection to the Servers one at a time.
                        CNFailJobServer.ConnectionString = "Provider=SQLOLEDB.1;" &
                        "OLE DB Services = -2;Initial Catalog=msdb;Connect Timeout=" & intConnectTimeout & ";Integrated Security=SSPI;Data Source=" & strServerName

                    End If

                    CNFailJobServer.Open()

                    'Get all the failed job information, including the step ID of the job.
                    strGetClientFailedJobs = " select " &
                        "'" & Replace(strServerName, "'", "''") & "'" &
                        ", sj.name as [Job_Name], " &
                        "   Case sj.enabled " &
                        " when 0 then 'Disabled' " &
                        " when 1 then 'Enabled' " &
                        "   end as [Enabled], " &
                        "   Case sjh.run_status " &
                        " when 0 then 'Failed' " &
                        " when 1 then 'Succeeded' " &
                        "  when 2 then 'Retry' " &
                        " when 3 then 'Canceled' " &
                        " when 4 then 'In progress' " &
                        "  end as [Status], " &
                        "   run_date, " &
                        "   run_time, " &
                        "   run_duration, " &
                        "  convert( varchar(8000), message) as [message], " &
                        "   instance_id, " &
                        "      sjs.database_name, " &
                        "      sjh.step_id  " &
                        " FROM sysjobs as sj " &
                        "  JOIN sysjobhistory as sjh ON sj.job_id = sjh.job_id " &
                        " LEFT JOIN sysjobsteps as sjs ON sjs.job_id = sjh.job_id and sjs.step_id = sjh.step_id " &
                        "  where Cast(Cast(run_date as varchar) + ' ' + " &
                        "  left(right('000000' + cast(run_time as varchar),6),2) + ':' + " &
                        "  substring(right('000000' + cast(run_time as varchar),6),3,2) + ':' + " &
                        "  Right(right('000000' + cast(run_time as varchar),6),2)as datetime) > " &
                        "'" & dtFailedSince.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'  and sjh.run_status = 0 " &
                        " order by run_date desc, run_time desc, sjh.step_id  "


                    ' The history query pads run_time to six digits before splitting it. For
                    ' example, 93005 becomes 093005 and then 09:30:05, so early-morning runs still
                    ' parse. dtFailedSince is embedded as ISO 8601 text, which the server reads the
                    ' same way under any date format.
                    dtaRetreiveHistory = New OleDbDataAdapter(strGetClientFailedJobs, CNFailJobServer)
                    dsr1 = New DataSet
                    dtaRetreiveHistory.Fill(dsr1, "HistoryRecords")
                    dvw1 = New DataView(dsr1.Tables("HistoryRecords"))


                    cmdInsert.Connection = CNMaint
                    ' Rows come newest first and each insert commits on its own, with no
                    ' transaction. The next pass starts after the newest stored run. If an insert
                    ' fails partway, the older rows of this batch that were not yet inserted fall
                    ' before that point.
                    For j = 0 To dvw1.Count - 1
                        '
                        strJobName = dvw1(j)("Job_Name").ToString
                        strJobName = strJobName.Replace(",", ",,")
                        '* Since some job names have apostrophe's in them, I need to find them 
                        '  and get rid of them, or they crash the insert. 12/18/09
                        strJobName = strJobName.Replace("'", "''")

                        strMessage = dvw1(j)("message").ToString
                        strMessage = strMessage.Replace(",", ",,")
                        '* Since some message have apostrophe's in them, I need to find them 
                        '  and get rid of them, or they crash the insert. 12/18/09
                        strMessage = strMessage.Replace("'", "''")

                        cmdInsert.CommandText = " insert into WELVATO_FailedJobsHistory  " &
                            " ( [ServerName], " &
                            " [Job_Name], " &
                            " [Enabled], " &
                            " [Status],  " &
                            " [run_date], " &
                            " [run_time], " &
                            " [run_duration], " &
                            " [message],  " &
                            " [instance_id], " &
                            " [database_name], " &
                            " [step_id] ) " &
                            " values ('" & Replace(strServerName, "'", "''") & "','" &
                                      strJobName & "','" &
                                      dvw1(j)("enabled") & "','" &
                                      dvw1(j)("status") & "'," &
                                      dvw1(j)("run_date") & "," &
                                      dvw1(j)("run_time") & "," &
                                      dvw1(j)("run_duration") & ",'" &
                                      strMessage & "'," &
                                      dvw1(j)("instance_id") & ",'" &
                                      Replace(dvw1(j)("database_name").ToString, "'", "''") & "'," &
                                      dvw1(j)("step_id") & ")"

                        cmdInsert.ExecuteNonQuery()

                    Next

                    ' CNFailJobServer is reused for every server. Its ConnectionString cannot be
                    ' changed while it is open, so both the success path and the catch close it
                    ' before the next server.
                    CNFailJobServer.Close()
                Catch ex As Exception
                    ' A failure on one server is logged and the loop moves on to the next
                    ' server.
                    SendErrorLog("There was a problem extracting failed history records server: " & strServerName & " error: " & ex.Message)
                    CNFailJobServer.Close()
                End Try

SkipCheck:

            Next
            CNMaint.Close()
        Catch ex As Exception
            ' Reached only when the server list itself cannot be read or the loop breaks outside
            ' the per-server Try. strServerName holds the last server attempted.
            SendErrorLog("There was a problem extracting failed history records server: " & strServerName & " error: " & ex.Message)
            CNMaint.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns False when the server has an unresolved failed job from the last seven days, and
    ''' True otherwise.
    ''' </summary>
    Private Function CheckDBForFailedJobs() As Boolean
        'This code tests to see if any new failed jobs are on the server, if jobs are found, 
        'change the object status so alerts will be generated.
        Dim CNCheck As OleDb.OleDbConnection
        Dim cmdCheck As New OleDbCommand
        Dim intCount As Integer
        Dim Week As DateTime

        Week = DateAdd(DateInterval.Day, -7, Now)
        Dim AcceptableDateInt = CInt(Week.ToString("yyyyMMdd"))

        Try
            CNCheck = New OleDb.OleDbConnection

            '* Connection to the Enterprise WELVATO Server, from the client 

            CNCheck.ConnectionString = "Provider=SQLOLEDB.1;" &
                                            "OLE DB Services = -2;" &
                                            "Initial Catalog=WELVATO;" &
                                            "Integrated Security=SSPI;" &
                                            "Data Source=" & strWELVATOServer
            CNCheck.Open()

            cmdCheck.Connection = CNCheck

            Cursor.Current = Cursors.WaitCursor

            ' run_date is stored as a yyyyMMdd integer, so integer order matches calendar order
            ' and the seven-day cut-off compares numerically. ServerName must match the name
            ' stored from WELVATO_FailedJobsclientconfig.
            cmdCheck.CommandText = "select count(*) from WELVATO_FailedJobsHistory " & _
                                            "where ServerName = '" & Replace(CurrentDBInstance, "'", "''") & "' " & _
                                            "and resolved = 0 and run_date >= " & AcceptableDateInt
            intCount = CInt(cmdCheck.ExecuteScalar)


        Catch execp As Exception
            Cursor.Current = Cursors.Default
            SendErrorLog("WELVATO was unable to retrieve Failed jobs from server " & _
                         CurrentDBInstance & " Error: " & execp.Message)
        End Try
        If CNCheck IsNot Nothing Then CNCheck.Close()
        ' If the query throws, intCount stays 0 and the server reports no failed jobs.
        If intCount > 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Builds the reader commands and then loads the ## tables before the loop. The database checks
    ''' join those ## tables, so they must exist first.
    ''' </summary>
    Private Function CheckPermissionDataBases() As Boolean

        ' Stays True when an exception is logged part way, because only a non-zero count sets
        ' False.
        CheckPermissionDataBases = True

        '************************************************************************************************************************************
        '*
        ' Function:         This function when called fires off both the database and the server level permission checks stemming from the 
        '                   common table of Config values.
        '
        '   The listings in the table sit in an *exclusions table listing whether;
        '           DBLevelPermissionCheck is Y for that server - instance
        '           ServerLevelPermissionCheck is Y for that server - instance.
        '***********************************************************************************************************************************
        Dim rst As OleDb.OleDbDataReader = Nothing
        'Only checks databases that belong to
        'the server that is being run in the connection string.

        '******************* Permissions Reader Section **************
        BuildPermissionReaderTables()

        '*******************************************
        '*  Now we have all the options declared 
        '*   and the temp tables loaded we are ready to read the first database and submit it!!!!!!!!!
        '*
        LoadPermissionTempTables()

        Dim CNSelDB As New System.Data.OleDb.OleDbConnection
        Dim cmdDatabase As New OleDb.OleDbCommand

        Try

            ' * Now lets read through all the databases in the database table.

            CNSelDB.ConnectionString = "Provider=SQLOLEDB.1;" &
                                         "OLE DB Services = -2;" &
                                         "Initial Catalog=WELVATO;" &
                                         "Integrated Security=SSPI;" &
                                         "Data Source=" & strWELVATOServer


            '  *  This statement makes sure that we only utilize the List of 
            '  databases assigned to an exact server, to check against the security.
            cmdDatabase.CommandText = "select DatabaseName from WELVATO_Databases " &
                                       "where ServerName = '" & Replace(CurrentDB, "'", "''") & "'"

            cmdDatabase.Connection = CNSelDB
            'Open the database table pump up the databases.
            CNSelDB.Open()
            ' Databases come from the WELVATO_Databases list for CurrentDB, not from the databases
            ' that exist on the server.
            rst = cmdDatabase.ExecuteReader

            '*****************************************
            ' * This process of traversing the databases available on the server
            '  in  the WELVATO_Server Databases table not the actual databases on the 
            '  server, that are extant.                           10/9/2009
            '*****************************************

            While rst.Read = True

                '* Check the User Exclusions Table for Permission exceptions.
                'Compare the database to the Exceptions of users that we aren't supposed to pay attention to.

                CheckServerExceptions(rst(0).ToString)

                ' intCountPermErrs is module-level and is set by each check. The loop stops at the
                ' first database with any unexcused permission and returns False.
                If intCountPermErrs <> 0 Then
                    CheckPermissionDataBases = False
                    Exit While
                End If

                '* Check the Database Level Exclusions with the Database Name from the Server User List.
                CheckDatabaseExceptions(rst(0).ToString)

                If intCountPermErrs <> 0 Then
                    CheckPermissionDataBases = False
                    Exit While
                End If

            End While

            ' The catch repeats these closes. BuildPermissionReaderTables
            ' sets SQLPermCN.ConnectionString, which requires SQLPermCN to be closed before the
            ' next run.
            rst.Close()
            CNSelDB.Close()
            SQLPermCN.Close()
            SQLDestCN.Close()


        Catch ex As Exception
            SendErrorLog("Sub CheckPermissionDatabases has encounterd a problem ERROR:" & ex.Message)
            If rst IsNot Nothing Then rst.Close()
            CNSelDB.Close()
            SQLPermCN.Close()
            SQLDestCN.Close()
        End Try

        '****************************************
    End Function
    ''' <summary>
    ''' Sets intCountPermErrs to the number of object permissions in DatabaseName that no exclusion
    ''' list covers.
    ''' </summary>
    Private Sub CheckDatabaseExceptions(ByVal DatabaseName As String)
        '****************************************************************
        '   Function    Gets called from check permissions and
        '               selects out all the exceptions for the databases
        '               on the server that is being processed.
        '               only database permission Errors are selected.
        '                   sub ends.
        ' October 2012 this check will not encounter any database that is not
        '              in the list of databases belonging to the server.
        '*************************************************************************************************************
        Dim cmdObjectExc As New OleDbCommand

        '* Addressing the glitch discovered whereby having duplicate actions on the same
        ' object produces multiple results. As tested in server sp deployment 18 Entries 8
        ' of which were unique. My taking the approach of A distinct set inserted to a temp
        ' table, attached to the distinct list from objectexclusions and dee what Pops.
        Try
            'If the action does not have an exclusion for the database

            cmdObjectExc.CommandText = "create table #ObjectPermissions(DBase nvarchar(50)," _
                   & "Object nvarchar(250)," _
                   & "Grantee nvarchar(100), " _
                   & "Grantor nvarchar(100)," _
                   & "ProtectType nvarchar(50)," _
                   & "Action nvarchar(50)," _
                   & "TableCol nvarchar(100)) " _
                   & "create table #TempObjPermissions(Owner nvarchar(50)," _
                   & "Object nvarchar(250)," _
                   & "Grantee nvarchar(100), " _
                   & "Grantor nvarchar(100)," _
                   & "ProtectType nvarchar(50)," _
                   & "Action nvarchar(50)," _
                   & "TableCol nvarchar(100)) " _
                   & " insert into #TempObjPermissions " _
                   & " exec sp_helprotect " _
                   & " insert into #ObjectPermissions " _
                   & " (DBase,Object,Grantee,Grantor,ProtectType,Action, TableCol) " _
                   & " select '" & Replace(DatabaseName, "'", "''") & "',Object,Grantee,Grantor,ProtectType,Action,TableCol " _
                   & " from #TempObjPermissions " _
                   & " select count(*) " _
                   & " from #ObjectPermissions A  " _
                   & " Join ##" & GlobalUnique & "_WELVATO_Servers as S " _
                   & "on S.ServerName = '" & Replace(CurrentDB, "'", "''") & "' " _
                   & " join ##" & GlobalUnique & "_WELVATO_Databases as DB " _
                   & "on DB.DatabaseName = A.DBase " _
                   & "and DB.ServerName = S.ServerName " _
                   & "and DB.DatabaseName = '" & Replace(DatabaseName, "'", "''") & "'  " _
                   & "left Join ##" & GlobalUnique & "_WELVATO_DatabaseUserExclusions as DUE " _
                   & "on A.Grantee = DUE.UserName  and S.ServerName = DUE.ServerName  and DB.DatabaseName = DUE.DatabaseName   " _
                   & " Left Join ##" & GlobalUnique & "_WELVATO_ObjectExclusions as OE  " _
                   & "on A.Grantee = OE.Grantee and A.Object = OE.Object and A.Action = OE.Action and " _
                   & "DB.DatabaseName = OE.DatabaseName and S.ServerName = OE.ServerName " _
                   & " Left Join ##" & GlobalUnique & "_WELVATO_DatabaseActionExclusions as DAE " _
                   & "on A.Action = DAE.Action " _
                   & " and S.ServerName = DAE.ServerName " _
                   & " and DB.DatabaseName = DAE.DatabaseName	 " _
                   & " Left Join ##" & GlobalUnique & "_WELVATO_ServerUserExclusions as SUE " _
                   & "on A.Grantee = SUE.UserName " _
                   & " and S.ServerName = SUE.ServerName" _
                   & " left join ##" & GlobalUnique & "_WELVATO_Database_Ignore_Records as DIR" _
                   & " on DIR.ServerName = '" & Replace(CurrentDB, "'", "''") & "' and A.DBase = DIR.DatabaseName and A.Grantee = DIR.Grantee and" _
                   & " A.Object = DIR.Object and A.Action = DIR.Action" _
                   & " where DUE.UserName Is null " _
                   & " and OE.Grantee is null " _
                   & " and DAE.Action is null " _
                   & " and SUE.UserName is null " _
                   & " and DIR.Grantee is null " _
                   & " drop table #TempObjPermissions " _
                   & " drop table #ObjectPermissions"

            cmdObjectExc.Connection = CNExcep
            ' The count is one per sp_helprotect row that no exclusion matches. Each left join is
            ' an anti-join: a row counts only when every joined exclusion column comes back null.
            ' Duplicate exclusion rows cannot raise the count, since any match removes the row.
            intCountPermErrs = CInt(cmdObjectExc.ExecuteScalar)

            Exit Sub


            '*********************************************************************
        Catch ex As Exception
            ' sp_helprotect fills these tables from CNExcep's current database, because the batch
            ' switches to no other database. DatabaseName only labels the rows and picks the
            ' matching exclusion rows. So the connection must already be in that database for the
            ' count to describe it.
            If ex.Message.Contains("Invalid object") Then
                ' Errors whose message contains Invalid object, such as a missing ## table, count
                ' as no findings.
                intCountPermErrs = 0
                Exit Sub
            End If
            ' The caller reaches here only with a count of 0, so any other error also leaves 0.
            ' MsgBox waits for a user before processing continues.
            MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' Only builds the commands and opens SQLPermCN; nothing is executed here. Each query is
    ''' limited to CurrentDB, with apostrophes doubled for the literal.
    ''' </summary>
    Private Sub BuildPermissionReaderTables()

        Try


            '*************************************************************************************************
            '* Build the SQL Permission Reader Tables
            '  Global objects originally constructed from the code in
            '  the calling subroutine immediately prior to calling this sub.

            Dim strServer As String = Replace(CurrentDB, "'", "''")

            ' SQLPermCN must already exist and be closed. The connection gives up after 10
            ' seconds.
            SQLPermCN.ConnectionString = "Initial Catalog=WELVATO;" &
                                      "Integrated Security=True;" &
                                      "Connect Timeout=10;" &
                                      "Data Source=" & strWELVATOServer
            SQLPermCN.Open()
            cmdRead_WELVATO_Servers = New SqlCommand
            cmdRead_WELVATO_Servers.CommandText = "SELECT ServerName FROM WELVATO_Servers where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Servers.Connection = SQLPermCN

            cmdRead_WELVATO_Databases = New SqlCommand
            cmdRead_WELVATO_Databases.CommandText = "SELECT DatabaseName, ServerName FROM WELVATO_Databases where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Databases.Connection = SQLPermCN

            cmdRead_WELVATO_ServerRoleExclusions = New SqlCommand
            cmdRead_WELVATO_ServerRoleExclusions.CommandText = "SELECT ServerName, Roles FROM WELVATO_ServerRoleExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_ServerRoleExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_DatabaseRoleExclusions = New SqlCommand
            cmdRead_WELVATO_DatabaseRoleExclusions.CommandText = "SELECT ServerName, DatabaseName, DatabaseRole FROM WELVATO_DatabaseRoleExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_DatabaseRoleExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_ServerUserExclusions = New SqlCommand
            cmdRead_WELVATO_ServerUserExclusions.CommandText = "SELECT ServerName, UserName FROM WELVATO_ServerUserExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_ServerUserExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_Server_RecordExclusions = New SqlCommand
            cmdRead_WELVATO_Server_RecordExclusions.CommandText = "SELECT ServerName, UserName, Role FROM WELVATO_Server_RecordExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Server_RecordExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_databaseUserExclusions = New SqlCommand
            cmdRead_WELVATO_databaseUserExclusions.CommandText = "SELECT ServerName, DatabaseName, UserName FROM WELVATO_DatabaseUserExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_databaseUserExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_Server_Ignore_Records = New SqlCommand
            cmdRead_WELVATO_Server_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, UserName, GroupName, IgnoreFlag FROM WELVATO_Server_Ignore_Records where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Server_Ignore_Records.Connection = SQLPermCN

            cmdRead_WELVATO_ObjectExclusions = New SqlCommand
            cmdRead_WELVATO_ObjectExclusions.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action FROM WELVATO_ObjectExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_ObjectExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_DatabaseActionExclusions = New SqlCommand
            cmdRead_WELVATO_DatabaseActionExclusions.CommandText = "SELECT ServerName, DatabaseName, Action FROM WELVATO_DatabaseActionExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_DatabaseActionExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_Database_Ignore_Records = New SqlCommand
            cmdRead_WELVATO_Database_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action, IgnoreFlag FROM WELVATO_Database_Ignore_Records where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Database_Ignore_Records.Connection = SQLPermCN

        Catch ex As Exception
            SendErrorLog("There was a problem with the sub BuildPermissionReaderTables Error:" & ex.Message)
        End Try

    End Sub

End Class
