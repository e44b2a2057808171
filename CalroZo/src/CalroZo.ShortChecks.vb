' Runs a health pass over the monitored SQL Server instances and writes each check's status to the
' status store. GetDBStatus walks the per-server entries in strArray. For each one it fills the
' shared Current* fields and LoopCnt_Saved, connects, and then runs each enabled check only while
' the connection result is OK. Check wrappers such as T2_CheckDiskQueue take no arguments. They
' read their limits through LoopCnt_Saved and leave their outcome in a shared field such as
' DiskQueError, with their text in T2_msg_back. Each check's result must therefore be read before
' the next check overwrites these shared fields. The counter readers query Windows performance
' counters on the machine part of the instance name.
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft


Partial Public Class CalroZo
    Inherits System.ServiceProcess.ServiceBase


    ''' <summary>
    ''' Runs every check for each of the first SvrCnt servers, so SvrCnt must not exceed the length
    ''' of strArray. Each result is compared with the status saved in strArray and written to the
    ''' status store. The last argument of T2_UpdateWELVATOServerStatus carries the check's email
    ''' flag; recoveries always pass "N".
    ''' </summary>
    Private Sub GetDBStatus()
        Dim slashPos As Integer
        Dim cmd As New SqlCommand
        Dim msgArray(20) As String

        For LoopCnt As Integer = 0 To SvrCnt - 1
            ' LoopCnt_Saved mirrors the loop index so that the argument-less T2_Check helpers can
            ' reach this server's limits and its saved email time.
            LoopCnt_Saved = LoopCnt
            ' A blank saved status becomes OK. As a result, the first pass for a server can record
            ' a failure but never a recovery, because the comparisons below only test for the
            ' exact strings OK and Failed.
            If strArray(LoopCnt).BkupError = "" Then strArray(LoopCnt).BkupError = "OK"
            If strArray(LoopCnt).TranBkupError = "" Then strArray(LoopCnt).TranBkupError = "OK"
            If strArray(LoopCnt).JobError = "" Then strArray(LoopCnt).JobError = "OK"
            If strArray(LoopCnt).CNError = "" Then strArray(LoopCnt).CNError = "OK"
            If strArray(LoopCnt).AgentError = "" Then strArray(LoopCnt).AgentError = "OK"
            If strArray(LoopCnt).DBFileError = "" Then strArray(LoopCnt).DBFileError = "OK"

            If strArray(LoopCnt).DiskSpaceError = "" Then strArray(LoopCnt).DiskSpaceError = "OK"
            If strArray(LoopCnt).PagingPerSecondError = "" Then strArray(LoopCnt).PagingPerSecondError = "OK"
            If strArray(LoopCnt).RamFullError = "" Then strArray(LoopCnt).RamFullError = "OK"
            If strArray(LoopCnt).CPUError = "" Then strArray(LoopCnt).CPUError = "OK"
            If strArray(LoopCnt).DiskQueError = "" Then strArray(LoopCnt).DiskQueError = "OK"
            If strArray(LoopCnt).SplitIOError = "" Then strArray(LoopCnt).SplitIOError = "OK"

            If strArray(LoopCnt).DriveAccessTimeError = "" Then strArray(LoopCnt).DriveAccessTimeError = "OK"
            If strArray(LoopCnt).FragmentError = "" Then strArray(LoopCnt).FragmentError = "OK"
            If strArray(LoopCnt).BlockingError = "" Then strArray(LoopCnt).BlockingError = "OK"

            'Set DB Login and check DB connection
            If strArray(LoopCnt).CheckDB = "Y" Then
                'Connect to DB get databases and loop through DB checks
                If strArray(LoopCnt).Connection.Length > 2 Then
                    ' A connection string longer than two characters is used as an alternate
                    ' login, with its user and password pulled out into AltUser and AltPwd.
                    ' Otherwise all three are cleared so a previous server's alternate login is
                    ' not carried into this one.
                    AlternateConnection = strArray(LoopCnt).Connection
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)
                Else
                    AlternateConnection = ""
                    AltUser = ""
                    AltPwd = ""
                End If
                Try
                    CurrentDBInstance = strArray(LoopCnt).ServerName
                    CurrentConnection = strArray(LoopCnt).Connection
                    T2_SecondChance = strArray(LoopCnt).SecondChance
                    ' InStr is 1-based and returns 0 when there is no backslash. For a named
                    ' instance such as HOST\SQL01, slashPos is 5 and CurrentServer becomes HOST,
                    ' which is the machine name the performance counters below are read from.
                    slashPos = InStr(CurrentDBInstance, "\")
                    If slashPos <> 0 Then
                        CurrentServer = Left(CurrentDBInstance, slashPos - 1)
                    Else
                        CurrentServer = CurrentDBInstance
                    End If
                    ' The timeout, like the other Current* values set here, reaches T2_DBConnect
                    ' through shared fields rather than arguments.
                    CurrentTimeOut = strArray(LoopCnt).ConnectTimeout
                    ' The connect outcome is read afterwards from CNError, and every check below
                    ' is gated on that value.
                    T2_DBConnect()

                    If CNError = "Failed" AndAlso EmailServerDown = "Y" Then
                        ' Alerts are throttled per server. With emailTime at 10:00 and
                        ' IntEmailDelay at 30, the next down alert goes out only after 10:30, and
                        ' sending resets emailTime to now. This runs on every failing pass,
                        ' whether or not the saved status changed.
                        If Now > strArray(LoopCnt_Saved).emailTime.AddMinutes(IntEmailDelay) Then
                            mailbody = "Server: " & CurrentServer & "  Error: SQL Server Instance is off-line as of " & Now.ToString
                            mailSubject = "WELVATO Alert for server: " & CurrentServer
                            SendEmail("DBError")
                            strArray(LoopCnt_Saved).emailTime = Now
                        End If
                    End If

                    'Email Status for Server down
                    If CNError = "Failed" And strArray(LoopCnt).CNError = "OK" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 1, 9, currentdate, "SQL Server Instance is off-line as of " & Now.ToString, EmailServerDown)
                    ElseIf CNError = "OK" And strArray(LoopCnt).CNError = "Failed" Then
                        ' Only changes are written: a failure when the saved status was OK, a
                        ' recovery when it was Failed. A pass that matches the saved status writes
                        ' nothing.
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 1, 9, currentdate, "SQL Server Instance is OK", "N")
                    End If
                    ' The connect result is saved here, before the problem-list override, so the
                    ' saved status follows the real connection outcome. When T2_DBConnect throws,
                    ' this line is skipped and the saved status keeps its previous value.
                    strArray(LoopCnt).CNError = CNError

                Catch ex As Exception
                    ' Marking the connection Failed makes every later check for this server be
                    ' skipped on this pass.
                    CNError = "Failed"
                    EventLog1.WriteEntry("Problem executing T2_DBConnect ERROR:" & ex.Message, EventLogEntryType.Error)
                End Try

                ' An instance in the problem list is treated as failed. This comes after the
                ' connection status is saved, so only the later checks are skipped.
                If IsInProblemList(T2_ProblemServers, CurrentDBInstance) Then
                    CNError = "Failed"
                End If

                'If OK Check Blocking
                If CNError = "OK" Then
                    ' Blocking, like the connection, is written only on a change of state. Most
                    ' checks below instead write a failure on every pass it lasts.
                    T2_CheckRecordblocks()

                    'Email blocking status
                    If BlockingError = "Failed" And strArray(LoopCnt).BlockingError = "OK" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 2, 7, currentdate, T2_msg_back & " " & Now.ToString, "N")
                    ElseIf BlockingError = "OK" And strArray(LoopCnt).BlockingError = "Failed" Then
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 2, 7, currentdate, "No Blocking", "N")
                    End If
                    ' The saved value is replaced with this pass's result so that the next pass
                    ' compares against it.
                    strArray(LoopCnt).BlockingError = BlockingError

                End If

                'If OK Check Disk Space
                If CNError = "OK" And strArray(LoopCnt).CheckDiskSize = "Y" Then
                    ' The reset is needed because the shown T2_Check helpers keep a Failed value
                    ' when their reading is within limits, so as to preserve a failure set by
                    ' their own error handling. Without this reset, one failure would stick on
                    ' every later pass.
                    DiskSpaceError = "OK"
                    T2_CheckDriveSize()

                    ' A failure is written on every failing pass, not only on the change from OK,
                    ' with EmailDriveSpace as its email flag. The recovery is written once.
                    If DiskSpaceError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 3, 5, currentdate, T2_msg_back & " " & Now.ToString, EmailDriveSpace)
                    ElseIf DiskSpaceError = "OK" And strArray(LoopCnt).DiskSpaceError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 3, 5, currentdate, "Disk are OK", "N")
                    End If
                    strArray(LoopCnt).DiskSpaceError = DiskSpaceError

                End If


                'If OK Check Agent
                If CNError = "OK" And strArray(LoopCnt).CheckAgentRunnning = "Y" Then
                    ' The agent check follows the same reset, run, record and save pattern, with
                    ' EmailAgentDown as the email flag for failures.
                    AgentError = "OK"
                    T2_CheckAgentRunning()

                    If AgentError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 4, 8, currentdate, T2_msg_back & " " & Now.ToString, EmailAgentDown)
                    ElseIf AgentError = "OK" And strArray(LoopCnt).AgentError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 4, 8, currentdate, "Agent is running", "N")
                    End If
                    strArray(LoopCnt).AgentError = AgentError
                End If


                'Check Failed Jobs
                If CNError = "OK" And strArray(LoopCnt).DBChkFailedJobs = "Y" Then
                    JobError = "OK"
                    T2_CheckDBForFailedJobs()

                    ' The job failure text is T2_msg_back alone, whereas the other checks append
                    ' the current time to it.
                    If JobError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 7, 3, currentdate, T2_msg_back, EmailJobFailed)
                    ElseIf JobError = "OK" And strArray(LoopCnt).JobError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 7, 3, currentdate, "Jobs are OK", "N")
                    End If
                    strArray(LoopCnt).JobError = JobError
                End If


                'Check the Status of the Backups
                If CNError = "OK" And strArray(LoopCnt).DBChkBackups = "Y" And Not strArray(LoopCnt).FullBackups = "" Then
                    ' Full backups are checked only when backups are enabled and a FullBackups
                    ' value is set. A blank value skips the check and leaves the saved BkupError
                    ' as it was.
                    BkupError = "OK"
                    T2_CheckBackups()

                    If BkupError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 8, 5, currentdate, T2_msg_back & " " & Now.ToString, EmailBackups)
                    ElseIf BkupError = "OK" And strArray(LoopCnt).BkupError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 8, 5, currentdate, "Full Backups are OK", "N")
                    End If
                    strArray(LoopCnt).BkupError = BkupError
                End If


                'Check the Status of the transaction log backups
                If CNError = "OK" And strArray(LoopCnt).DBChkBackups = "Y" And Not strArray(LoopCnt).TranBackups = "" Then
                    ' Transaction log backups need their own TranBackups value, but they share the
                    ' DBChkBackups switch and the EmailBackups flag with full backups.
                    TranBkupError = "OK"
                    T2_CheckTransactionBackups()

                    If TranBkupError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 9, 4, currentdate, T2_msg_back & " " & Now.ToString, EmailBackups)
                    ElseIf TranBkupError = "OK" And strArray(LoopCnt).TranBkupError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 9, 4, currentdate, "Transaction Backups are OK", "N")
                    End If
                    strArray(LoopCnt).TranBkupError = TranBkupError
                End If

                'Check the Amount of memory available
                If CNError = "OK" And strArray(LoopCnt).CheckRam = "Y" Then
                    ' Memory, paging and CPU each have their own switch and email flag but the
                    ' same shape: a failure is written every failing pass and a recovery once.
                    RamFullError = "OK"
                    T2_CheckRam()

                    If RamFullError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 10, 2, currentdate, T2_msg_back & " " & Now.ToString, EmailLowMemory)
                    ElseIf RamFullError = "OK" And strArray(LoopCnt).RamFullError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 10, 2, currentdate, "Memory is OK", "N")
                    End If
                    strArray(LoopCnt).RamFullError = RamFullError
                End If


                'Check PagingPerSecond
                If CNError = "OK" And strArray(LoopCnt).CheckPaging = "Y" Then
                    PagingPerSecondError = "OK"
                    T2_CheckPaging()

                    If PagingPerSecondError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 11, 2, currentdate, T2_msg_back & " " & Now.ToString, EmailPaging)
                    ElseIf PagingPerSecondError = "OK" And strArray(LoopCnt).PagingPerSecondError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 11, 2, currentdate, "Paging is OK", "N")
                    End If
                    strArray(LoopCnt).PagingPerSecondError = PagingPerSecondError
                End If


                'Check CPU Utilization
                If CNError = "OK" And strArray(LoopCnt).CheckCPU = "Y" Then
                    CPUError = "OK"
                    T2_CheckCPU()

                    If CPUError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 12, 2, currentdate, T2_msg_back & " " & Now.ToString, EmailCPU)
                    ElseIf CPUError = "OK" And strArray(LoopCnt).CPUError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 12, 2, currentdate, "CPU is OK", "N")
                    End If
                    strArray(LoopCnt).CPUError = CPUError
                End If


                'Check Disk Queue
                If CNError = "OK" And strArray(LoopCnt).CheckDiskQueue = "Y" Then
                    ' The disk queue failure passes N as its email flag, as do the drive access
                    ' time, split IO, fragmentation and connection type checks.
                    DiskQueError = "OK"
                    T2_CheckDiskQueue()

                    If DiskQueError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 13, 3, currentdate, T2_msg_back & " " & Now.ToString, "N")
                    ElseIf DiskQueError = "OK" And strArray(LoopCnt).DiskQueError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 13, 3, currentdate, "Disk Queue is OK", "N")
                    End If
                    strArray(LoopCnt).DiskQueError = DiskQueError
                End If

                'Check Database File Size

                If CNError = "OK" And strArray(LoopCnt).DBChkFileSize = "Y" Then
                    ' The file size check records under EmailFileSize and keeps its own saved
                    ' status in DBFileError.
                    DBFileError = "OK"
                    T2_CheckDBFileSize()

                    If DBFileError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 14, 7, currentdate, T2_msg_back & " " & Now.ToString, EmailFileSize)
                    ElseIf DBFileError = "OK" And strArray(LoopCnt).DBFileError = "Failed" Then
                        'Update DB Scanner database with server status

                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 14, 7, currentdate, "database file sizes are normal", "N")
                    End If
                    strArray(LoopCnt).DBFileError = DBFileError
                End If

                'Check Disk Response times and Page Splits
                'Check Drive Access Time

                If CNError = "OK" And strArray(LoopCnt).CheckDriveAccesstime = "Y" Then
                    ' The reading is compared in milliseconds with DriveAccessTimeMax inside
                    ' T2_CheckDriveAccesstime.
                    DriveAccessTimeError = "OK"
                    T2_CheckDriveAccesstime()

                    If DriveAccessTimeError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 15, 2, currentdate, T2_msg_back & " " & Now.ToString, "N")
                    ElseIf DriveAccessTimeError = "OK" And strArray(LoopCnt).DriveAccessTimeError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 15, 2, currentdate, "Drive Access Time is normal", "N")
                    End If
                    strArray(LoopCnt).DriveAccessTimeError = DriveAccessTimeError
                End If


                'Check Split IO and Fragmentation
                If CNError = "OK" And (strArray(LoopCnt).CheckPageSplits = "Y" Or strArray(LoopCnt).CheckFragmentation = "Y") Then
                    ' Split IO is measured when either switch is on, because the fragmentation
                    ' step below reads SplitIOReturned and DiskTransfersReturned as they stand
                    ' after this call.
                    splitIOError = "OK"
                    T2_CheckPagesplits()

                    ' The split IO status is recorded only when page splits are enabled. When only
                    ' fragmentation is enabled, the call above just refreshes the counts.
                    If strArray(LoopCnt).CheckPageSplits = "Y" Then
                        If splitIOError = "Failed" Then
                            'Update DB Scanner database with server status
                            T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 16, 2, currentdate, T2_msg_back & " " & Now.ToString, "N")
                        ElseIf splitIOError = "OK" And strArray(LoopCnt).SplitIOError = "Failed" Then
                            'Update DB Scanner database with server status
                            T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 16, 2, currentdate, "Split IO is normal", "N")
                        End If
                        strArray(LoopCnt).SplitIOError = splitIOError
                    End If
                End If

                If CNError = "OK" And strArray(LoopCnt).CheckFragmentation = "Y" Then
                    ' Both counts must be positive, which also rules out a division by zero.
                    ' Otherwise fragmentation counts as OK, and FragmentationReturned keeps its
                    ' previous value because it is only read in the Failed branch.
                    If SplitIOReturned > 0 And DiskTransfersReturned > 0 Then
                        ' Example: SplitIOReturned 30 and DiskTransfersReturned 200 give 15. That
                        ' fails against a FragmentationPercent of "10" and passes against "20".
                        FragmentationReturned = ((SplitIOReturned / DiskTransfersReturned) * 100)
                        ' FragmentationPercent is held as text and converted with CInt here. A
                        ' value exactly equal to the limit passes.
                        If FragmentationReturned > CInt(strArray(LoopCnt).FragmentationPercent) Then
                            FragmentError = "Failed"
                        Else
                            FragmentError = "OK"
                        End If
                    Else
                        FragmentError = "OK"
                    End If

                    If FragmentError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 17, 2, currentdate, "Fragmentation threshold breached at: " & CStr(FragmentationReturned) & "% at" & Now.ToString, "N")
                    ElseIf FragmentError = "OK" And strArray(LoopCnt).FragmentError = "Failed" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 17, 2, currentdate, "Fragmentation is normal", "N")
                    End If
                    strArray(LoopCnt).FragmentError = FragmentError
                End If

                'Check database is using TCP/IP as the connection type
                If CNError = "OK" Then
                    ' A connection status other than OK, after a successful connect, is folded
                    ' into CNError, so it is recorded as a connection type failure.
                    If Not ConnectionStatus = "OK" Then
                        CNError = "Failed"
                    End If
                    ' The saved CNError was overwritten with this pass's connect result above.
                    ' This therefore compares against that result, so a non-OK ConnectionStatus is
                    ' recorded on every pass it lasts. Its recovery is recorded once, against the
                    ' connection type's own saved status.
                    If CNError = "Failed" And strArray(LoopCnt).CNError = "OK" Then
                        'Update DB Scanner database with server status
                        T2_UpdateWELVATOServerStatus("Failed", CurrentDBInstance, CurrentServer, 18, 1, currentdate, "Unable to connect TCP/IP defaulting to Named Pipes at " & Now.ToString, "N")
                    ElseIf CNError = "OK" And strArray(LoopCnt).ConnectionTypeError = "Failed" Then
                        T2_UpdateWELVATOServerStatus("OK", CurrentDBInstance, CurrentServer, 18, 1, currentdate, "TCP/IP is OK", "N")
                    End If
                    ' Only ConnectionTypeError takes this combined outcome; the saved CNError is
                    ' not touched here. It is not defaulted at the top of the loop either, so
                    ' while it is blank no recovery is written.
                    strArray(LoopCnt).ConnectionTypeError = CNError
                End If

            End If 'all server checks

        Next

    End Sub

    ''' <summary>
    ''' Compares the disk queue reading with this server's DiskQueue limit and leaves the outcome in
    ''' DiskQueError and the text in T2_msg_back.
    ''' </summary>
    Private Sub T2_CheckDiskQueue()
        ' Clearing first means that a failure from the counter's error handler carries only that
        ' handler's text.
        T2_msg_back = ""

        ' A reading equal to the limit passes. When the counter read throws, CheckDiskQueue
        ' returns 0 and has already set DiskQueError to Failed, which the next branch keeps.
        If CheckDiskQueue() > strArray(LoopCnt_Saved).DiskQueue Then
            T2_msg_back = "Disk Queue is High with " & CStr(diskqueueReturned) & " transactions in the queue"
            DiskQueError = "Failed"
        ElseIf DiskQueError = "Failed" Then
            Exit Sub
        Else
            DiskQueError = "OK"
        End If
    End Sub

    ''' <summary>
    ''' Reads the LogicalDisk Current Disk Queue Length counter for the _Total instance on
    ''' CurrentServer. It returns the value and also stores it in diskqueueReturned for the failure
    ''' message.
    ''' </summary>
    Private Function CheckDiskQueue() As Int16
        Dim diskqueueLength As Int16
        Try
            Using pc As New PerformanceCounter()
            pc.MachineName = CurrentServer
            pc.CategoryName = "LogicalDisk"
            pc.CounterName = "Current Disk Queue Length"
            pc.InstanceName = "_Total"
            ' NextValue returns a Single, and assigning it to an Int16 rounds it, so 2.6 becomes
            ' 3. A value beyond the Int16 range throws into the handler below.
            diskqueueLength = pc.NextValue()

            ' A zero is read again at once and, if still zero, once more after a one-second pause.
            ' Only three zeros in a row return 0.
            If diskqueueLength = 0 Then
                diskqueueLength = pc.NextValue()
                If diskqueueLength = 0 Then
                    System.Threading.Thread.Sleep(1000)
                    diskqueueLength = pc.NextValue()
                End If
            End If
            diskqueueReturned = diskqueueLength
            End Using

        Catch ex As Exception
            EventLog1.WriteEntry("Unable to Check Disk Queue counter in Category: LogicalDisk, Counter: Current Disk Queue Length, Instance: _Total, Server = " & CurrentServer & " ERROR:" & ex.Message, EventLogEntryType.Error)
            ' On any error the check is marked Failed, with text pointing to the event log. The
            ' returned 0 stays under any non-negative limit, so the failure comes from this flag
            ' rather than from the comparison.
            DiskQueError = "Failed"
            T2_msg_back = "Error Encountered checking disk Queue see event log. "
            diskqueueLength = 0
            diskqueueReturned = 0
        End Try
        Return diskqueueLength

    End Function

    ''' <summary>
    ''' Compares the drive access time in milliseconds with DriveAccessTimeMax and follows the same
    ''' rule as the disk queue: equal passes, and an existing Failed is kept when within the limit.
    ''' </summary>
    Private Sub T2_CheckDriveAccesstime()
        T2_msg_back = ""
        If CheckDriveAccessTime() > strArray(LoopCnt_Saved).DriveAccessTimeMax Then
            DriveAccessTimeError = "Failed"
            T2_msg_back = "Drive Access time is slow. Check your disk, Total Time = " & CStr(DriveAccessTimeReturned) & "ms"
        ElseIf DriveAccessTimeError = "Failed" Then
            Exit Sub
        Else
            DriveAccessTimeError = "OK"
        End If

    End Sub

    ''' <summary>
    ''' Reads LogicalDisk Avg. Disk sec/Transfer for the _Total instance on CurrentServer and
    ''' returns it in whole milliseconds.
    ''' </summary>
    Private Function CheckDriveAccessTime() As Int64
        Dim AccessTimeMs As Int64
        AccessTimeMs = 0
        Try
            Dim pc As PerformanceCounter
            pc = New PerformanceCounter()
            pc.MachineName = CurrentServer
            pc.CategoryName = "LogicalDisk"
            pc.CounterName = "Avg. Disk sec/Transfer"
            pc.InstanceName = "_Total"
            ' The counter is in seconds. Multiplying by 1000 and storing in an Int64 rounds to
            ' whole milliseconds, so 0.0126 s becomes 13 ms.
            AccessTimeMs = pc.NextValue() * 1000

            ' This is a computed counter, and its first NextValue gives 0. It is therefore read
            ' again, and a third time after a one-second wait, so it has two samples to average
            ' between.
            If AccessTimeMs = 0 Then
                AccessTimeMs = pc.NextValue() * 1000
                If AccessTimeMs = 0 Then
                    System.Threading.Thread.Sleep(1000)
                    AccessTimeMs = pc.NextValue() * 1000
                End If
            End If

            ' The result is assigned only here. After an error the function returns 0, and
            ' DriveAccessTimeReturned keeps its previous value.
            CheckDriveAccessTime = AccessTimeMs
            DriveAccessTimeReturned = AccessTimeMs

        Catch ex As Exception
            EventLog1.WriteEntry("Unable to Load Drive Access time Counter Server = " & CurrentServer & " ERROR:" & ex.Message, EventLogEntryType.Error)
            ' Setting Failed here lets T2_CheckDriveAccesstime keep the failure even though the
            ' returned 0 is under the limit.
            DriveAccessTimeError = "Failed"
            T2_msg_back = "Error Encountered trying to load the Drive Access time Counter see Event Log. "
        End Try

    End Function

    ''' <summary>
    ''' Compares the CheckPageSplits result with PageSplitMax through LoopCnt_Saved. A value equal
    ''' to the limit passes, and a Failed already in splitIOError is kept, which is why GetDBStatus
    ''' resets it to OK before calling.
    ''' </summary>
    Private Sub T2_CheckPagesplits()
        T2_msg_back = ""
        If CheckPageSplits() > strArray(LoopCnt_Saved).PageSplitMax Then
            splitIOError = "Failed"
            T2_msg_back = "Split I/O is high this could indicate fragmentation, Split IO/Sec = " & CStr(SplitIOReturned)
        ElseIf splitIOError = "Failed" Then
            Exit Sub
        Else
            splitIOError = "OK"
        End If
    End Sub

End Class
