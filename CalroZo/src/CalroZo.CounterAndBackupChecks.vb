' Runs per-server health checks for the service: it reads remote Windows performance counters and
' queries the monitored SQL Server for CPU pressure, paging, memory, split I/O, backup age and
' failed jobs. Each T2_ routine clears T2_msg_back, calls a helper that samples a value into a
' shared ...Returned field, then compares it against the threshold in strArray(LoopCnt_Saved) and
' sets a string flag to "OK" or "Failed". CurrentServer, LoopCnt_Saved and, for the SQL checks, an
' open T2RemoteCN must be set before any check runs. Errors are written to EventLog1 and are
' reported through the same flag and message fields rather than thrown.
Imports System.ServiceProcess
Imports System.Data.SqlClient
Partial Public Class CalroZo
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Samples LogicalDisk Split IO/Sec and then Disk Transfers/sec for the _Total instance on
    ''' CurrentServer. It stores them in SplitIOReturned and DiskTransfersReturned and returns the
    ''' split value.
    ''' </summary>
    Private Function CheckPageSplits() As Int64
        ' Both shared results are zeroed first, so a failed or partial run never leaves values
        ' from an earlier server.
        SplitIOReturned = 0
        DiskTransfersReturned = 0
        Try 'Check Page Splits
            Dim Physical_Splits As New PerformanceCounter
            Physical_Splits.MachineName = CurrentServer

            'Split IO/sec
            Physical_Splits.CategoryName = "LogicalDisk"
            Physical_Splits.CounterName = "Split IO/Sec"
            Physical_Splits.InstanceName = "_Total"
            Dim rtn As Int64
            ' A newly created rate counter needs two samples, so its first NextValue is normally
            ' 0. The code retries once and then waits a second for a third sample. The Single
            ' result is rounded when stored in the Int64.
            rtn = Physical_Splits.NextValue
            If rtn = 0 Then
                rtn = Physical_Splits.NextValue
                If rtn = 0 Then
                    System.Threading.Thread.Sleep(1000)
                    rtn = Physical_Splits.NextValue()
                End If
            End If
            SplitIOReturned = rtn
            ' The return value is set only here. Either failure path exits with the default of 0.
            CheckPageSplits = rtn
        Catch ex As Exception
            EventLog1.WriteEntry("Unable to Load Split IO/Sec Counter Server = " & CurrentServer & " ERROR:" & ex.Message, EventLogEntryType.Error)
            splitIOError = "Failed"
            T2_msg_back = "Error Encountered trying to load the Split I/O Counter see Event Log. "
            SplitIOReturned = 0
            DiskTransfersReturned = 0
            Exit Function
        End Try
        Try   'Check Disk Transfers
            Dim Disk_Transfers As New PerformanceCounter
            Disk_Transfers.MachineName = CurrentServer

            'Disk Transfers/sec
            Disk_Transfers.CategoryName = "LogicalDisk"
            Disk_Transfers.CounterName = "Disk Transfers/sec"
            Disk_Transfers.InstanceName = "_Total"
            Dim rtnDT As Int64
            rtnDT = Disk_Transfers.NextValue()
            If rtnDT = 0 Then
                rtnDT = Disk_Transfers.NextValue()
                If rtnDT = 0 Then
                    System.Threading.Thread.Sleep(1000)
                    rtnDT = Disk_Transfers.NextValue()
                End If
            End If
            DiskTransfersReturned = rtnDT
        Catch ex As Exception
            EventLog1.WriteEntry("Unable to Load Disk Transfers/sec Counter Server = " & CurrentServer & " ERROR:" & ex.Message, EventLogEntryType.Error)
            splitIOError = "Failed"
            T2_msg_back = "Error Encountered trying to load the Disk Transfers/sec Counter see Event Log. "
            ' A failure on the second counter also discards the split value already read, so
            ' callers see both values at 0 together.
            SplitIOReturned = 0
            DiskTransfersReturned = 0
            Exit Function
        End Try
    End Function 'CheckPageSplits

    ''' <summary>
    ''' Compares the CPU figure against the configured CPUQueue threshold. For example, a value of
    ''' 30 against a threshold of 25 fails and reports "30%".
    ''' </summary>
    Private Sub T2_CheckCPU()
        Dim currentCPUValue As Int16
        T2_msg_back = ""
        currentCPUValue = ChkCPUQueue()
        If currentCPUValue > strArray(LoopCnt_Saved).CPUQueue Then
            CPUError = "Failed"
            T2_msg_back = "CPU Pressure is High at " & CPUReturned & "%"
        Else
            ' "Failed" is sticky here: a passing reading does not clear a failure set earlier,
            ' including one set by ChkCPUQueue's own error handling.
            If CPUError = "Failed" Then
            Else
                CPUError = "OK"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns a CPU pressure figure whose meaning depends on the server version. On 2000 servers
    ''' it is the Processor Queue Length counter. On any other version it is the percentage of wait
    ''' time spent waiting for a CPU signal. The figure is also copied to CPUReturned.
    ''' </summary>
    Private Function ChkCPUQueue() As Int16
        Dim queueLength As Int16
        Try
            Dim processorCounter As PerformanceCounter
            Dim myCMD As New SqlCommand
            Dim SQL As String
            If strArray(LoopCnt_Saved).ServerVer <> "2000" Then 'Code below uses Sys.dm_os_wait_stats and will not work with Sql 2000 as the DMV is not available there
                'Earlier code uses Processor length values which are going to be inflated in a Sql instance where the Lazy Writer and other background process are not running.
                SQL = "Select cast(100.0 * sum(signal_wait_time_ms) / sum (wait_time_ms) as integer) as [CPUPressure] " & _
                " From sys.dm_os_wait_stats "
                myCMD.Connection = T2RemoteCN
                myCMD.CommandText = SQL
                ' The SQL multiplies by 100.0 before dividing, so the result is a whole
                ' percentage. For example, 1200 ms of signal wait out of 8000 ms of total wait
                ' gives 15.
                queueLength = CShort(myCMD.ExecuteScalar)
            Else
                ' The counter path uses the same zero-retry sampling as the other counters. A
                ' reading above the Int16 range throws and is handled by the general catch.
                processorCounter = New PerformanceCounter
                'MachineName
                processorCounter.MachineName = CurrentServer
                'Processor Queue Length
                processorCounter.CategoryName = "System"
                processorCounter.CounterName = "Processor Queue Length"
                processorCounter.InstanceName = ""
                'Get the value
                queueLength = processorCounter.NextValue()
                If queueLength = 0 Then
                    queueLength = processorCounter.NextValue
                    If queueLength = 0 Then
                        System.Threading.Thread.Sleep(1000)
                        queueLength = processorCounter.NextValue()
                    End If
                End If
            End If
            CPUReturned = queueLength
        Catch ex As SqlException
            EventLog1.WriteEntry("SQL Exception Unable to Check CPU Performance Server = " & CurrentServer & " ERROR:" & ex.Message, EventLogEntryType.Error)
            ' Returning 0 keeps the caller's threshold test from tripping. The failure is still
            ' visible, because CPUError and T2_msg_back were already set here.
            queueLength = 0
            CPUReturned = 0
            CPUError = "Failed"
            T2_msg_back = "Error encountered while checking CPU see Event Log."
        Catch ex As Exception
            EventLog1.WriteEntry("Unable to Check CPU Performance Category: System, Counter: Processor Queue Length Server =" & CurrentServer & " ERROR:" & ex.Message, EventLogEntryType.Error)
            queueLength = 0
            CPUReturned = 0
            CPUError = "Failed"
            T2_msg_back = "Error encountered while checking CPU see Event Log."
        End Try

        Return queueLength
    End Function

    ''' <summary>
    ''' Fails when Pages/sec exceeds the configured PagingPerSecond. Like the CPU check, it never
    ''' turns an existing "Failed" back into "OK".
    ''' </summary>
    Private Sub T2_CheckPaging()
        Dim currentPagingValue As Int16
        T2_msg_back = ""
        currentPagingValue = CheckPaging()
        If currentPagingValue > strArray(LoopCnt_Saved).PagingPerSecond Then
            T2_msg_back = " Excessive Paging is high at " & PagingReturned & " Pages Per Second."
            PagingPerSecondError = "Failed"
        Else
            If PagingPerSecondError = "Failed" Then
            Else
                PagingPerSecondError = "OK"
            End If
        End If
    End Sub 'T2_CheckPaging
    ''' <summary>
    ''' Samples Memory Pages/sec (a counter with no instance) on CurrentServer, retrying past the
    ''' initial zero sample. The full Int64 value goes to PagingReturned.
    ''' </summary>
    Private Function CheckPaging() As Int16
        Dim pagingValue As Int64
        Try
            Dim pagingCounter As New PerformanceCounter
            pagingCounter.MachineName = CurrentServer
            'Pages/sec
            pagingCounter.CategoryName = "Memory"
            pagingCounter.CounterName = "Pages/sec"
            pagingValue = pagingCounter.NextValue
            If pagingValue = 0 Then
                pagingValue = pagingCounter.NextValue
                If pagingValue = 0 Then
                    System.Threading.Thread.Sleep(1000)
                    pagingValue = pagingCounter.NextValue()
                End If
            End If
            ' CShort throws above 32767. In that case the catch reports an oversized reading as a
            ' counter load failure and returns 0.
            CheckPaging = CShort(pagingValue)
            PagingReturned = pagingValue
        Catch ex As Exception
            EventLog1.WriteEntry("Unable to Load Paging Counter Server = " & CurrentServer & " Category: Memory, Counter: Pages/sec ERROR:" & ex.Message, EventLogEntryType.Error)
            PagingPerSecondError = "Failed"
            T2_msg_back = "Error Encountered trying to load the paging Counter see Event Log. "
            CheckPaging = 0
            Exit Function
        End Try
    End Function 'CheckPaging

    ''' <summary>
    ''' Fails when the used-memory percentage from CheckRam exceeds RamFullPercent.
    ''' </summary>
    Private Sub T2_CheckRam()
        Dim currentRamValue As Int16
        T2_msg_back = ""
        ' CheckRam reads currentTotmem, so the configured MemTotal must be assigned before the
        ' call.
        currentTotmem = strArray(LoopCnt_Saved).MemTotal
        currentRamValue = CheckRam()
        If currentRamValue > strArray(LoopCnt_Saved).RamFullPercent Then
            ' Unlike the other checks, the message is written only on the transition to "Failed".
            ' A repeat failure leaves T2_msg_back empty.
            If RamFullError = "Failed" Then
            Else
                RamFullError = "Failed"
                T2_msg_back = "Available Memory is low with " & RamReturned & "% being utilized"
            End If
        Else
            If RamFullError = "Failed" Then
            Else
                RamFullError = "OK"
            End If
        End If
    End Sub 'T2_CheckRam

    ''' <summary>
    ''' Turns Available Bytes into a percent-used figure using the configured total, which must be
    ''' in bytes too.
    ''' </summary>
    Private Function CheckRam() As Int16
        Dim ramValue As Int64
        Try
            Dim ramCounter As New PerformanceCounter
            Dim TotMem As Int64
            ramCounter.MachineName = CurrentServer
            'Available Bytes
            ramCounter.CategoryName = "Memory"
            ramCounter.CounterName = "Available Bytes"
            ramValue = ramCounter.NextValue
            TotMem = currentTotmem
            ' For example, 2,147,483,648 bytes available out of 8,589,934,592 gives 100 - 25 = 75.
            ' A total of 0 yields an infinite or NaN result, whose conversion to Int64 throws and
            ' lands in the catch.
            ramValue = Math.Round(100 - ((ramValue) / (currentTotmem)) * 100, 1)
            CheckRam = CShort(ramValue)
            RamReturned = ramValue
        Catch ex As Exception
            EventLog1.WriteEntry("Unable to Load Ram counter Server = " & CurrentServer & " Category: Memory, Counter: Available Bytes ERROR:" & ex.Message, EventLogEntryType.Error)
            RamFullError = "Failed"
            T2_msg_back = "Unable to Load Ram counter see event log for details"
            CheckRam = 0
            Exit Function
        End Try
    End Function 'CheckRam

    ''' <summary>
    ''' Counts the listed databases whose newest log backup ('L') is more than TranBackupAge hours
    ''' old.
    ''' </summary>
    Private Sub T2_CheckTransactionBackups()
        Dim cmd As New SqlCommand
        Dim rtn As Integer
        Dim RecordFailed As Long
        Dim sqlArray(20) As String
        T2_msg_back = ""
        ' TranBackups is pasted in as SQL text, so it must already be a parenthesised, quoted name
        ' list. A listed database with no log backup rows at all forms no group and is not
        ' counted. DATEDIFF(hh) counts hour boundaries crossed: with an age of 4, a last backup 6
        ' hours back is counted.
        Dim SQL As String = " select count(*) " & _
  "  from ( " & _
  " SELECT database_name, " & _
  "  CONVERT( SmallDateTime , MAX(backup_finish_date)) as Last_Backup, " & _
   "  DATEDIFF(hh, MAX(backup_finish_date),Getdate()) as Days_Since_Last " & _
  "  FROM msdb.dbo.backupset " & _
  "  WHERE type = 'L' " & _
  " and database_name in " & strArray(LoopCnt_Saved).TranBackups & _
  " GROUP BY database_name  " & _
  "having DATEDIFF(hh, MAX(backup_finish_date),Getdate()) > " & strArray(LoopCnt_Saved).TranBackupAge & _
  ")as A "
        cmd.CommandText = SQL
        cmd.Connection = T2RemoteCN
        Try
            rtn = cmd.ExecuteScalar
            RecordFailed = 0
            ' Any stale database fails the check. A count of 0 resets TranBkupError to "OK",
            ' unlike the sticky counter checks.
            If rtn > 0 Then
                TranBkupError = "Failed"
                T2_msg_back = "Transaction Backups are missing."
            Else
                TranBkupError = "OK"
            End If
        Catch ex As SqlClient.SqlException
            EventLog1.WriteEntry("SQL Exception while trying to query the server " & CurrentDBInstance & vbCrLf & _
                                  " for Transaction Backups, ERROR = " & vbCrLf & ex.Message, EventLogEntryType.Error)
            TranBkupError = "Failed"
            T2_msg_back = "Error encountered checking Transaction Backups check Event Log."
            Exit Sub
        Catch ex As Exception
            EventLog1.WriteEntry("Error while trying to query the server " & CurrentDBInstance & vbCrLf & _
                                  " for Transaction Backups, ERROR = " & vbCrLf & ex.Message, EventLogEntryType.Error)
            TranBkupError = "Failed"
            T2_msg_back = "Error encountered checking Transaction Backups check Event Log."
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Builds the list of databases whose full backups are old or missing, setting BkupError and
    ''' naming them in T2_msg_back.
    ''' </summary>
    Private Sub T2_CheckBackups()
        Dim cmd As New SqlCommand
        Dim sqlArray(20) As String
        T2_msg_back = ""
        BkupError = "OK"
        ' An empty FullBackups setting skips the check and leaves BkupError "OK".
        If strArray(LoopCnt_Saved).FullBackups = "" Then
            Exit Sub
        End If
        cmd.Connection = T2RemoteCN
        'Check that the database full backup exists
        Dim myReader As SqlDataReader = Nothing
        Try
            ' The batch has two parts joined by UNION, which removes duplicate names. The first
            ' part returns listed databases whose newest full backup ('D') is older than
            ' FullBackupAge hours, even though the column is named in days. The second part covers
            ' every database that is not offline (state 6) and not read-only, listed or not, that
            ' has no backup history at all. That part skips tempdb and any database containing a
            ' dbo.MSreplication_objects table.
            Dim SQL As String = "select name into #sysdatabases from sys.databases where state <> 6 and is_read_only = 0; select database_name " & _
                        "from ( " & _
                      "SELECT database_name, " & _
                      " CONVERT( SmallDateTime , MAX(backup_finish_date)) as Last_Backup, " & _
                       " DATEDIFF(d, MAX(backup_finish_date),Getdate()) as Days_Since_Last " & _
                      " FROM msdb.dbo.backupset " & _
                      " WHERE type = 'D' " & _
                      " and database_name in " & strArray(LoopCnt_Saved).FullBackups & _
                      " GROUP BY database_name" & _
                     " having DATEDIFF(hh, MAX(backup_finish_date),Getdate()) > " & strArray(LoopCnt_Saved).FullBackupAge & " )as A union " & _
                        "select distinct D.name  from #sysdatabases as D " & _
                        "where OBJECT_ID(name+'.dbo.MSreplication_objects') IS NULL and " & _
                        "not exists (select distinct database_name from msdb.dbo.backupset " & _
                        "where D.name = database_name) and name <> 'tempdb'; drop table #sysdatabases "
            cmd.CommandText = SQL
            T2_MissingBackups = ""
            'Create a SQLDataReader object to summon the data from the database.
            myReader = cmd.ExecuteReader
            If myReader.HasRows Then
                Do While myReader.Read
                    ' Names are concatenated with a trailing ", " after each one, including the
                    ' last.
                    T2_MissingBackups = T2_MissingBackups & myReader.GetString(0) & ", "
                Loop
                BkupError = "Failed"
                T2_msg_back = "Full Backups are old or missing: " & T2_MissingBackups
                myReader.Close()
            Else
                myReader.Close()
            End If
        Catch ex As SqlException
            EventLog1.WriteEntry("SQL Exception while trying to query the database " & vbCrLf & _
                                  " for Full Backups, server: " & CurrentServer & "ERROR = " & vbCrLf & ex.Message, EventLogEntryType.Error)
            BkupError = "Failed"
            T2_msg_back = "Error Encountered checking Full Backups see event log"
        Catch ex As Exception
            EventLog1.WriteEntry("Error while trying to query the database for backups " & vbCrLf & _
                                  " for Full Backups, server: " & CurrentServer & "ERROR = " & vbCrLf & ex.Message, EventLogEntryType.Error)
            BkupError = "Failed"
            T2_msg_back = "Error Encountered checking Full Backups see event log"
        Finally
            ' This covers paths where an exception skipped the Close above. Closing an already
            ' closed SqlDataReader has no effect.
            If myReader IsNot Nothing Then myReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Looks up unresolved failed-job rows recorded for CurrentServer within the last seven days,
    ''' in the WELVATO database on strWELVATOServer.
    ''' </summary>
    Private Sub T2_CheckDBForFailedJobs()
        Dim cmd As New SqlCommand
        Dim myDate As Date
        Dim rtn As Integer
        T2_msg_back = ""
        myDate = DateAdd(DateInterval.Day, -7, Now)
        ' The cutoff is formatted as a yyyyMMdd integer. Such numbers sort in date order, so the
        ' >= comparison against run_date works numerically.
        Dim AcceptableDateInt As Integer = CInt(myDate.ToString("yyyyMMdd"))
        ' T2DIABCN is reused while open. When it is closed, a default connection is tried first
        ' and then the np: named-pipes prefix.
        If T2DIABCN.State = ConnectionState.Closed Then
            Try 'Try CDIABCN with ServerName
                T2DIABCN = New SqlConnection
                T2DIABCN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
                T2DIABCN.Open()
            Catch ex As Exception
                Try 'Try CDIABCN with servername Np
                    T2DIABCN = New SqlConnection
                    T2DIABCN.ConnectionString = "Data Source=np:" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
                    T2DIABCN.Open()
                Catch exNP As Exception
                    ' If both attempts fail, only the log entry is written. The query below then
                    ' fails and is reported through the catch.
                    EventLog1.WriteEntry("Unable to connect to WELVATO server " & strWELVATOServer & " using NP. ERROR: " & exNP.Message, EventLogEntryType.Error)
                End Try
            End Try
        End If
        Try
            cmd.Connection = T2DIABCN
            cmd.CommandText = "select count(*) from WELVATO_FailedJobsHistory where ServerName = @ServerName and resolved = 0 and run_date >= " & AcceptableDateInt
            ' A Nothing server name is sent as an empty string, so the parameter always has a
            ' value.
            cmd.Parameters.AddWithValue("@ServerName", If(CurrentServer, ""))
            rtn = cmd.ExecuteScalar
            ' This check only ever sets JobError to "Failed". It never resets the flag to "OK"
            ' when no failed jobs are found.
            If rtn > 0 Then
                JobError = "Failed"
                T2_msg_back = "Jobs have Failed."
            End If
        Catch ex As Exception
            EventLog1.WriteEntry("unable to retrieve Failed jobs from server " & CurrentServer & " Routine = T2_CheckDBForFailedJobs, Error: " & ex.Message, EventLogEntryType.Error)
            JobError = "Failed"
            T2_msg_back = "Issues with server while checking for failed jobs check event logs"
        End Try

    End Sub 'T2_CheckDBForFailedJobs

End Class
