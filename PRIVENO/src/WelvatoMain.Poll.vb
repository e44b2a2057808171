' Polls each configured SQL Server in strArray once per pass, paints a coloured status label for
' it through cmdfocus, and sends throttled alert e-mails. Every pass runs the light checks:
' connection, blocking, disk space, memory, paging, split IO, drive access time, fragmentation,
' CPU and disk queue. The heavier checks (agent state, database file size, replication,
' permissions, failed jobs, full and log backups) run only when CycleCount has reached
' ModLocal.BaseCycleCount. Heavy results are written back to the server's strArray record as
' "TRUE"/"FALSE" strings and reloaded at the start of every pass, so a light pass keeps showing
' the last heavy result. For each server, the checks run in a fixed order and stop once one of
' them sets DBError, and the CN connection is closed before the next server is visited.
Imports System.Management
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class WelvatoMain
    Inherits Form
#Region " Process Monitor "
    ''' <summary>
    ''' Runs one pass over all servers. It takes no parameters and returns nothing. It works through
    ''' form fields shared with the rest of the class, such as CycleCount, LoopCnt, CN, the error
    ''' flags, mailbody and mailSubject, and its result is visible only through those fields, the
    ''' labels and strArray.
    ''' </summary>
    Private Sub GetDBStatus()

        ' One command object serves every query in the pass. Each check sets CommandText and
        ' Connection again before ExecuteScalar, so no query depends on what the previous one left
        ' behind.
        Dim cmd As New SqlCommand
        Dim col As Short
        ' Slots indexed by col; the disk-space check stores its drive letter here at index col.
        Dim CurDir(20) As String
        Dim cmdstring As String
        ' Shared by the full-backup and log-backup checks; each one assigns it from its own query
        ' before reading it.
        Dim BackupCount As Integer

        ' Stays True from here until the loop over all servers has finished.
        blninprocess = True

        ' A full cycle is a pass in which CycleCount has reached BaseCycleCount. The same
        ' comparison gates every heavy check inside the loop, and the counter is reset only after
        ' the loop, so every server in this pass sees the same kind of cycle.
        If CycleCount >= ModLocal.BaseCycleCount Then


            ' Timer1 stays off for the whole full cycle. It is switched back on, with its interval
            ' reset to Baseinterval, only at the end of the method.
            Timer1.Enabled = False
            ' Failed jobs are gathered once per full cycle, before any server is checked, and only
            ' when strWELVATOServer is longer than one character.
            If Not IsDBNull(ModLocal.strWELVATOServer) And Len(ModLocal.strWELVATOServer) > 1 Then
                ChkFailedJobs()
            End If

        End If

        ' LoopCnt is a form field, not a local, so it holds the index of the current server while
        ' the helpers below are called.
        For Me.LoopCnt = 0 To Me.SvrCnt - 1
            ' Lets the form process pending messages between servers so the UI keeps repainting
            ' during a long pass.
            Application.DoEvents()
            ' Only servers whose CheckDB is exactly "Y" are checked. Any other value skips
            ' straight to the colour reset at the end of the iteration.
            If strArray(Me.LoopCnt).CheckDB = "Y" Then
                ' A Connection string longer than two characters is treated as an alternate
                ' connection, and the user and password are taken from it. Otherwise all three
                ' fields are blanked so values from the previous server in the loop are not
                ' carried over.
                If strArray(Me.LoopCnt).Connection.Length > 2 Then
                    AlternateConnection = strArray(Me.LoopCnt).Connection
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)
                Else
                    AlternateConnection = ""
                    AltUser = ""
                    AltPwd = ""
                End If
                Dim cc As Color
                cc = Color.Red
                ' Paints the server's name red while it is being worked on; the colour is set back
                ' after all checks at the end of the iteration.
                cmdFocusForWorking(strArray(Me.LoopCnt).ServerAlias, cc, strArray(Me.LoopCnt).ServerName)
                ' Every flag starts false for each server. DiskSpaceError and DBError are not
                ' restored below, so only this pass decides them.
                DiskSpaceError = False

                DBError = False
                DBBkError = False
                ReplError = False
                PermError = False
                JobError = False
                CNError = False
                splitIOError = False
                DriveAccessTimeError = False
                FragmentError = False
                AgentError = False
                DBFileError = False
                RamFullError = False
                PagingPerSecondError = False
                CPUError = False
                DiskQueError = False
                ' The remaining flags are restored from the server's record. Heavy checks run only
                ' on full cycles, so on a light pass these stored "TRUE" values are what keep a
                ' warning visible. Any value other than exactly "TRUE" leaves the flag false.
                If strArray(Me.LoopCnt).BkupError = "TRUE" Then DBBkError = True
                If strArray(Me.LoopCnt).ReplError = "TRUE" Then ReplError = True
                If strArray(Me.LoopCnt).PermError = "TRUE" Then PermError = True
                If strArray(Me.LoopCnt).JobError = "TRUE" Then JobError = True
                If strArray(Me.LoopCnt).CNError = "TRUE" Then CNError = True
                If strArray(Me.LoopCnt).AgentError = "TRUE" Then AgentError = True
                If strArray(Me.LoopCnt).DBFileError = "TRUE" Then DBFileError = True
                If strArray(Me.LoopCnt).PagingPerSecondError = "TRUE" Then PagingPerSecondError = True
                If strArray(Me.LoopCnt).RamFullError = "TRUE" Then RamFullError = True
                If strArray(Me.LoopCnt).CPUError = "TRUE" Then CPUError = True
                If strArray(Me.LoopCnt).SplitIOError = "TRUE" Then splitIOError = True
                If strArray(Me.LoopCnt).FragmentError = "TRUE" Then FragmentError = True
                If strArray(Me.LoopCnt).DriveAccessTimeError = "TRUE" Then DriveAccessTimeError = True
                If strArray(Me.LoopCnt).DiskQueError = "TRUE" Then DiskQueError = True

                Try
                    ' CurrentDBInstance, CurrentConnection and CurrentTimeOut are all assigned
                    ' before ModLocal.DBConnect is called. CurrentDB is reused later in the alert
                    ' texts.
                    CurrentDBInstance = strArray(Me.LoopCnt).ServerName
                    CurrentConnection = strArray(Me.LoopCnt).Connection
                    Dim p As Integer
                    ' CurrentDB is the host part of a named instance. For "SRV01\INST1", InStr
                    ' gives 6, so Left takes 5 characters and yields "SRV01"; a name without a
                    ' backslash is used whole.
                    p = InStr(CurrentDBInstance, "\")
                    If p <> 0 Then
                        CurrentDB = Microsoft.VisualBasic.Left(CurrentDBInstance, p - 1)
                    Else
                        CurrentDB = CurrentDBInstance
                    End If
                    CurrentTimeOut = strArray(Me.LoopCnt).ConnectTimeout
                    ' The outcome is read from ModLocal.ConnectionStatus, and only the value
                    ' "Failed" counts as a connection failure here. Other values that are not "OK"
                    ' are shown near the end of the checks, if nothing else has fired.
                    ModLocal.DBConnect()
                    If ModLocal.ConnectionStatus = "Failed" Then
                        DBError = True
                        Dim c1, c2 As Color
                        c1 = Color.Red
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Error", strArray(Me.LoopCnt).ServerName)
                        ' Alerts are throttled per server through emailTime: with emailTime at
                        ' 10:00 and IntEmailDelay at 30, no mail goes out until after 10:30. The
                        ' same emailTime is shared by every alert type in this method, so any mail
                        ' for this server holds back all other alert types for the delay.
                        If strChkServerDown = "Y" Then
                            If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                mailbody = "Server: " & CurrentDB & " is offline "
                                mailSubject = "Server: " & CurrentDB & " is offline"
                                SendEmail("DBError")
                                ' emailTime is updated only when a mail is actually sent, so the
                                ' delay counts from the last mail, not from the last failure.
                                strArray(Me.LoopCnt).emailTime = Now
                            End If
                        End If


                    End If

                Catch ex As Exception
                    ' An exception from the connect attempt is handled the same way as a "Failed"
                    ' status, with the exception message appended to the mail body.
                    Dim c1, c2 As Color
                    DBError = True
                    c1 = Color.Red
                    c2 = Color.Black
                    cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Error", strArray(Me.LoopCnt).ServerName)
                    If strChkServerDown = "Y" Then
                        If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                            mailbody = "Server: " & CurrentDB & " is offline Error: " & ex.Message
                            mailSubject = "Server: " & CurrentDB & " is offline"
                            SendEmail("DBError")
                            strArray(Me.LoopCnt).emailTime = Now
                        End If
                    End If

                End Try
                ' Every check from here down runs only while DBError is still false, so the first
                ' check that sets it stops all later checks for this server.
                If Not DBError Then
                    '**** Check if blocking has occurrred for over 15 seconds
                    cmd.CommandText = "Select count(*) from master.dbo.sysprocesses where blocked <> 0 and waittime > 15000"

                    ' The command is pointed at CN, the connection field used by every query in
                    ' the loop.
                    cmd.Connection = CN
                    Dim Blocking As Short

                    Try

                        ' The scalar count is converted to Short on assignment.
                        Blocking = cmd.ExecuteScalar

                    Catch sql_ex As Exception
                        Dim c1, c2 As Color
                        DBError = True
                        c1 = Color.Red
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Error", strArray(Me.LoopCnt).ServerName)
                        ' Zeroing Blocking keeps the yellow blocking label from showing. The
                        ' ElseIf chain below still runs, though, and a restored flag can replace
                        ' the Connection Error text.
                        Blocking = 0

                    End Try

                    ' Only blocking sets DBError in this chain. Otherwise at most one label is
                    ' shown: the first restored flag in this order, without setting DBError. The
                    ' checks below therefore still run and may repaint the label.
                    If Blocking > 0 Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Transactions are being blocked", strArray(Me.LoopCnt).ServerName)
                        DBError = True
                    ElseIf AgentError Then
                        Dim c1, c2 As Color
                        c1 = Color.Orange
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "SQL Server Agent is not Running", strArray(Me.LoopCnt).ServerName)
                    ElseIf DBBkError Then
                        Dim c1, c2 As Color
                        c1 = Color.Orange
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Backups are missing", strArray(Me.LoopCnt).ServerName)
                    ElseIf ReplError Then
                        Dim c1, c2 As Color
                        c1 = Color.Gold
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Replication is out of sync", strArray(Me.LoopCnt).ServerName)
                    ElseIf DBFileError Then
                        Dim c1, c2 As Color
                        c1 = Color.Gold
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Database files are close to max size", strArray(Me.LoopCnt).ServerName)
                    ElseIf JobError Then
                        Dim c1, c2 As Color
                        c1 = Color.Gold
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Scheduled Job Failures", strArray(Me.LoopCnt).ServerName)
                    ElseIf PermError Then
                        Dim c1, c2 As Color
                        c1 = Color.Blue
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Permission Errors", strArray(Me.LoopCnt).ServerName)
                    ElseIf RamFullError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Available Memory is low", strArray(Me.LoopCnt).ServerName)
                    ElseIf PagingPerSecondError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Excessive Paging", strArray(Me.LoopCnt).ServerName)
                    ElseIf CPUError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "CPU Pressure is High", strArray(Me.LoopCnt).ServerName)
                    ElseIf DiskQueError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Disk Queue Length is High", strArray(Me.LoopCnt).ServerName)
                    ElseIf FragmentError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Fragmentation is High", strArray(Me.LoopCnt).ServerName)
                    ElseIf splitIOError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Split IO is High", strArray(Me.LoopCnt).ServerName)
                    ElseIf DriveAccessTimeError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Drive Access times are high", strArray(Me.LoopCnt).ServerName)
                    ElseIf CNError Then
                        Dim c1, c2 As Color
                        c1 = Color.Yellow
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Errors", strArray(Me.LoopCnt).ServerName)
                    End If

                End If
                ' Only the first character of CheckFiles is read, as a drive letter: a CheckFiles
                ' of "DE" checks "D:" alone.
                col = 1
                If Not DBError And strArray(Me.LoopCnt).CheckFileSize = "Y" Then
                    CurDir(col) = Mid(strArray(Me.LoopCnt).CheckFiles, col, 1)
                    Try

                        ' The result is read from DiskSpaceError after the call; that flag was
                        ' reset to False at the start of this server's checks.
                        ChkDiskSpace2(CurDir(col) & ":", CurrentDB)
                        If DiskSpaceError Then
                            Dim c1, c2 As Color
                            c1 = Color.Orange
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Drive Full condition. " & vbCrLf & "Check your disk size", strArray(Me.LoopCnt).ServerName)
                            DBError = True
                            If strChkDriveSpace = "Y" Then
                                If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                    mailbody = "Server: " & CurrentDB & " has a drive space issue "
                                    mailSubject = "Server: " & CurrentDB & " has a drive space issue"
                                    SendEmail("DiskSpaceError")
                                    strArray(Me.LoopCnt).emailTime = Now
                                End If
                            End If

                        End If

                    Catch ex As Exception
                        ' Any exception from the disk-space call is reported as a connection error
                        ' and stops the later checks.
                        Dim c1, c2 As Color
                        c1 = Color.Red
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Error", strArray(Me.LoopCnt).ServerName)
                        DBError = True
                    End Try

                End If

                If Not DBError And CycleCount >= ModLocal.BaseCycleCount And strArray(Me.LoopCnt).CheckAgentRunnning = "Y" Then

                    ' xp_servicecontrol returns the service state as text. The comparison below
                    ' needs the exact string "Running.", so any other returned state counts as not
                    ' running.
                    cmdstring = "exec master.dbo.xp_servicecontrol 'querystate','sqlserveragent'"
                    cmd.CommandText = cmdstring
                    cmd.Connection = CN
                    Try
                        AgentRunning = cmd.ExecuteScalar
                        If AgentRunning <> "Running." Then
                            Dim c1, c2 As Color
                            c1 = Color.Orange
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "SQL Server Agent is not Running", strArray(Me.LoopCnt).ServerName)
                            DBError = True
                            AgentError = True
                            ' The result is stored in the record so that light passes, which skip
                            ' this query, still show the agent warning through the restored flag.
                            strArray(Me.LoopCnt).AgentError = "TRUE"
                            If strChkAgentDown = "Y" Then
                                If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                    mailbody = "Server: " & CurrentDB & " Agent is not running "
                                    mailSubject = "Server: " & CurrentDB & " Agent is not runnning "
                                    SendEmail("AgentError")
                                    strArray(Me.LoopCnt).emailTime = Now
                                End If
                            End If


                        Else
                            AgentError = False
                            strArray(Me.LoopCnt).AgentError = "FALSE"
                        End If

                    Catch ex As Exception
                        Dim c1, c2 As Color
                        c1 = Color.Red
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Error", strArray(Me.LoopCnt).ServerName)
                        DBError = True
                    End Try

                End If
                'Check database file size
                If Not DBError And CycleCount >= ModLocal.BaseCycleCount And strArray(Me.LoopCnt).DBChkFileSize = "Y" Then
                    Dim co1, co2 As Color

                    ' Any ServerVer other than "2000" uses sys.master_files; "2000" uses
                    ' sysaltfiles joined to sysdatabases. Both queries skip files whose max size
                    ' is not positive and group the rest by database and file group. Each group's
                    ' value is the average of size*100/max size, using bigint integer division,
                    ' and the query counts the groups above FileFullPercent. Example: one file of
                    ' 900 pages with a max of 1000 gives 90, which is counted when FileFullPercent
                    ' is 85.
                    If strArray(Me.LoopCnt).ServerVer <> "2000" Then
                        cmdstring = "select count(*) " & _
                                   "from (" & _
                                   "select DB_Name(database_id) [Database], data_space_id [Group ID], avg(((cast(size as bigint) * 100) / max_size)) [%Full] " & _
                                   "from sys.master_files where max_size > 0 " & _
                                   "group by [database_id],[data_space_id] " & _
                                   "having avg(((cast(size as bigint) * 100) / max_size)) > " & strArray(Me.LoopCnt).FileFullPercent & ") as A "

                    Else
                        cmdstring = "select count(*) " & _
                                  "from (" & _
                                  "select db.name as [Database], sf.groupid as [Group], avg(((cast(sf.size as bigint) * 100) / sf.maxsize)) [%Full] " & _
                             " from sysaltfiles sf, sysdatabases db " & _
                             "where sf.dbid = db.dbid " & _
                             "and maxsize > 0 " & _
                             "group by db.name,sf.groupid " & _
                             "having avg(((cast(size as bigint) * 100) / maxsize)) > " & strArray(Me.LoopCnt).FileFullPercent & ") as A "
                    End If
                    cmd.CommandText = cmdstring
                    cmd.Connection = CN
                    Try
                        ' Any group over the threshold flags the server; the count itself is not
                        ' shown to the user.
                        DBFileFullcnt = cmd.ExecuteScalar
                        If DBFileFullcnt > 0 Then
                            co1 = Color.Gold
                            co2 = Color.Black

                            cmdfocus(co1, co2, strArray(Me.LoopCnt).ServerAlias, "Database File full condition. ", strArray(Me.LoopCnt).ServerName)

                            DBError = True
                            DBFileError = True
                            strArray(Me.LoopCnt).DBFileError = "TRUE"
                            If strChkFileSize = "Y" Then
                                If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                    mailbody = "Server: " & Me.strArray(Me.LoopCnt).ServerName & " A database file has has a near full condition. "
                                    mailSubject = "Server: " & Me.strArray(Me.LoopCnt).ServerName & " A database file has a near full condition. "
                                    SendEmail("DBFileError")
                                    strArray(Me.LoopCnt).emailTime = Now
                                End If
                            End If

                        Else
                            DBFileError = False
                            strArray(Me.LoopCnt).DBFileError = "FALSE"
                        End If

                    Catch sqlex As SqlException
                        ' Both catch branches log the message and set DBFileError and DBError, but
                        ' neither writes the record, so the stored DBFileError keeps its previous
                        ' value for later light passes.
                        SendErrorLog("SQL Exception while trying to query the database " & vbCrLf & " for database file sizes, ERROR = " & vbCrLf & sqlex.Message)
                        co1 = Color.Gold
                        co2 = Color.Black
                        cmdfocus(co1, co2, strArray(Me.LoopCnt).ServerAlias, "Unknown Error See Error Log", strArray(Me.LoopCnt).ServerName)
                        DBFileError = True
                        DBError = True
                    Catch ex As Exception
                        SendErrorLog("Error while trying to query the database " & vbCrLf & " for database file sizes, ERROR = " & vbCrLf & ex.Message)
                        co1 = Color.Gold
                        co2 = Color.Black
                        cmdfocus(co1, co2, strArray(Me.LoopCnt).ServerAlias, "Unknown Error See Error Log", strArray(Me.LoopCnt).ServerName)
                        DBFileError = True
                        DBError = True
                    End Try
                End If

                Application.DoEvents()
                'Check replication
                If Not DBError And CycleCount >= ModLocal.BaseCycleCount And strArray(Me.LoopCnt).DBChkReplication = "Y" And Not strArray(Me.LoopCnt).ReplArticles = "" Then
                    ' A False result from CheckReplicationArticles is treated as out of sync. An
                    ' empty ReplArticles skips the check entirely and leaves the stored ReplError
                    ' unchanged.
                    If CheckReplicationArticles(strArray(Me.LoopCnt).ReplArticles) = False Then
                        Dim c1, c2 As Color
                        c1 = Color.Gold
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Replication is out of sync", strArray(Me.LoopCnt).ServerName)
                        DBError = True
                        ReplError = True
                        strArray(Me.LoopCnt).ReplError = "TRUE"
                        If strChkReplication = "Y" Then
                            If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                mailbody = "Server: " & CurrentDB & " has a replication error "

                                mailSubject = "Server: " & CurrentDB & " replication is out of sync "
                                SendEmail("ReplError")
                                strArray(Me.LoopCnt).emailTime = Now
                            End If
                        End If

                    Else
                        ReplError = False
                        strArray(Me.LoopCnt).ReplError = "FALSE"
                    End If

                End If
                Application.DoEvents()
                'Check permissions
                If Not DBError And CycleCount >= ModLocal.BaseCycleCount And Not IsDBNull(ModLocal.strWELVATOServer) Then
                    If strArray(Me.LoopCnt).checkpermissions = "Y" Then
                        ' CurrentSQLVer is set from the server's version before
                        ' CheckPermissionDataBases is called. Permission failures are shown and
                        ' stored, but no mail is sent for them.
                        CurrentSQLVer = strArray(Me.LoopCnt).ServerVer
                        If CheckPermissionDataBases() = False Then
                            Dim c1, c2 As Color
                            c1 = Color.Blue
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Permission Errors", strArray(Me.LoopCnt).ServerName)
                            DBError = True
                            PermError = True
                            strArray(Me.LoopCnt).PermError = "TRUE"
                        Else
                            PermError = False
                            strArray(Me.LoopCnt).PermError = "FALSE"
                        End If
                    End If

                End If
                Application.DoEvents()
                'Check Failed Jobs
                If Not DBError And CycleCount >= ModLocal.BaseCycleCount And Len(ModLocal.strWELVATOServer) > 1 Then
                    ' This check uses the same strWELVATOServer length test as the ChkFailedJobs
                    ' call at the start of the method. It therefore runs only on a full cycle in
                    ' which ChkFailedJobs has already run. A False result is treated as a job
                    ' failure.
                    If CheckDBForFailedJobs() = False Then
                        Dim c1, c2 As Color
                        c1 = Color.Gold
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Scheduled Job Failures", strArray(Me.LoopCnt).ServerName)
                        DBError = True
                        JobError = True
                        strArray(Me.LoopCnt).JobError = "TRUE"
                        If strChkJobFailed = "Y" Then
                            If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                mailbody = "Server: " & strArray(Me.LoopCnt).ServerName & " has a failed job alert "

                                mailSubject = "Server: " & strArray(Me.LoopCnt).ServerName & " has a failed job alert "
                                SendEmail("JobError")
                                strArray(Me.LoopCnt).emailTime = Now
                            End If
                        End If
                    Else
                        JobError = False
                        strArray(Me.LoopCnt).JobError = "FALSE"
                    End If
                End If

                ' FullBackups is spliced into the SQL after "in", so it must hold a parenthesised
                ' list of quoted database names; FullBackupAge is a number of hours.
                If Not DBError And CycleCount >= ModLocal.BaseCycleCount And strArray(Me.LoopCnt).DBChkBackups = "Y" And Not strArray(Me.LoopCnt).FullBackups = "" Then
                    ' Counts the listed databases whose newest full ('D') backup finished within
                    ' FullBackupAge hours. A database with no full backup at all returns no row
                    ' and so lowers the count.
                    cmdstring = "select count(*)  from ( SELECT database_name,  CONVERT( SmallDateTime , MAX(backup_finish_date)) as Last_Backup, " & _
                    " DATEDIFF(d, MAX(backup_finish_date),Getdate()) as Days_Since_Last " & _
                    " FROM msdb.dbo.backupset " & _
                    " WHERE type = 'D' " & _
                    " and database_name in " & strArray(Me.LoopCnt).FullBackups & _
                    "GROUP BY database_name having DATEDIFF(hh, MAX(backup_finish_date),Getdate()) <= " & strArray(Me.LoopCnt).FullBackupAge & ")as A "

                    cmd.CommandText = cmdstring
                    cmd.Connection = CN
                    Try
                        BackupCount = cmd.ExecuteScalar
                        Dim ExpectedCount As Long

                        ExpectedCount = 0
                        ' ExpectedCount is the number of names in the list: 1 when the text is
                        ' longer than two characters, plus one per comma. For "('A','B','C')" that
                        ' is 1 + 2 = 3, so a BackupCount of 2 flags missing backups.
                        If strArray(Me.LoopCnt).FullBackups.Length > 2 Then
                            ExpectedCount = 1
                        End If
                        ExpectedCount = ExpectedCount + CharCount(strArray(Me.LoopCnt).FullBackups, ",", False)

                        If BackupCount < ExpectedCount Then
                            Dim c1, c2 As Color
                            c1 = Color.Orange
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Backups are missing", strArray(Me.LoopCnt).ServerName)
                            DBError = True
                            DBBkError = True
                            strArray(Me.LoopCnt).BkupError = "TRUE"
                            If strChkBackups = "Y" Then
                                If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                    mailbody = "Server: " & strArray(Me.LoopCnt).ServerName & " has a failed backup alert "

                                    mailSubject = "Server: " & strArray(Me.LoopCnt).ServerName & " has a failed backup alert "
                                    SendEmail("DBBkError")
                                    strArray(Me.LoopCnt).emailTime = Now
                                End If

                            End If

                        Else
                            DBBkError = False
                            strArray(Me.LoopCnt).BkupError = "FALSE"
                        End If
                    Catch sqlex As SqlException
                        SendErrorLog("SQL Exception while trying to query the database " & vbCrLf & " for database Backups, ERROR = " & vbCrLf & sqlex.Message)
                        Dim c1, c2 As Color
                        c1 = Color.Orange
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Unknown Error See Error Log", strArray(Me.LoopCnt).ServerName)
                        DBBkError = True
                        DBError = True
                    Catch ex As Exception
                        ' An exception that is not a SqlException is shown as a connection error,
                        ' and DBBkError and the record are left as they were.
                        Dim c1, c2 As Color
                        c1 = Color.Red
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Error", strArray(Me.LoopCnt).ServerName)
                        DBError = True
                    End Try

                End If
                ' Log backups are checked only when the full-backup check did not set DBError.
                ' This query counts databases whose latest log ('L') backup is more than
                ' TranBackupAge hours old; any count above 0 flags them. A database with no log
                ' backup at all is not returned, so it is not flagged here. No e-mail is sent from
                ' this check.
                If Not DBError And CycleCount >= ModLocal.BaseCycleCount And strArray(Me.LoopCnt).DBChkBackups = "Y" And Not strArray(Me.LoopCnt).TranBackups = "" Then

                    ' TranBackups is spliced after "in" the same way as FullBackups. TranBackupAge
                    ' is in hours, matching the DATEDIFF(hh) comparison.
                    cmdstring = " select count(*)   from (  SELECT database_name,   CONVERT( SmallDateTime , MAX(backup_finish_date)) as Last_Backup,   DATEDIFF(hh, MAX(backup_finish_date),Getdate()) as Days_Since_Last   FROM msdb.dbo.backupset   WHERE type = 'L'  and database_name in " & strArray(Me.LoopCnt).TranBackups & " GROUP BY database_name  having DATEDIFF(hh, MAX(backup_finish_date),Getdate()) > " & strArray(Me.LoopCnt).TranBackupAge & ")as A "

                    cmd.CommandText = cmdstring
                    cmd.Connection = CN

                    Try
                        BackupCount = cmd.ExecuteScalar
                        If BackupCount > 0 Then
                            Dim c1, c2 As Color
                            c1 = Color.Orange
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Backups are missing", strArray(Me.LoopCnt).ServerName)
                            DBError = True
                            ' Log and full backup results share DBBkError and BkupError, so both
                            ' show the same label text.
                            DBBkError = True
                            strArray(Me.LoopCnt).BkupError = "TRUE"
                        Else
                            ' Clearing here can overwrite a "TRUE" stored in an earlier full
                            ' cycle. On this cycle the full check, if it ran, has already passed,
                            ' since a failure there would have stopped this check.
                            DBBkError = False
                            strArray(Me.LoopCnt).BkupError = "FALSE"
                        End If
                    Catch sqlex As SqlException
                        SendErrorLog("SQL Exception while trying to query the database " & vbCrLf & " for database Transactional Backups, ERROR = " & vbCrLf & sqlex.Message)
                        Dim c1, c2 As Color
                        c1 = Color.Orange
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Unknown Error See Error Log", strArray(Me.LoopCnt).ServerName)
                        DBBkError = True
                        DBError = True
                    Catch ex As Exception
                        Dim c1, c2 As Color
                        c1 = Color.Red
                        c2 = Color.Black
                        cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Connection Error", strArray(Me.LoopCnt).ServerName)
                        DBError = True
                    End Try
                End If
                'Check Ram
                If Not DBError Then
                    If strArray(Me.LoopCnt).CheckRam = "Y" Then

                        ' CurrentTotMem is set before CheckRam is called, and CLng requires
                        ' MemTotal to hold a number.
                        CurrentTotMem = CLng(strArray(Me.LoopCnt).MemTotal)
                        ' CheckRam is compared with RamFullPercent as a percentage in use. It is
                        ' called again for the label and mail text, so those show the value from a
                        ' separate call. This check, like every performance check below, does not
                        ' write its result to the record.
                        If CheckRam() > strArray(Me.LoopCnt).RamFullPercent Then
                            Dim c1, c2 As Color
                            c1 = Color.Yellow
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Available Memory is low with " & CheckRam() & "% being utilized", strArray(Me.LoopCnt).ServerName)
                            If strChkLowMemory = "Y" Then
                                If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                    mailbody = "Server: " & strArray(Me.LoopCnt).ServerName & " Available Memory is low with " & CheckRam() & "% being utilized."
                                    mailSubject = "Server: " & strArray(Me.LoopCnt).ServerName & " Memory is low "
                                    SendEmail("MemoryError")
                                    strArray(Me.LoopCnt).emailTime = Now
                                End If
                            End If
                            RamFullError = True
                            DBError = True
                        Else
                            RamFullError = False
                        End If
                    End If
                End If
                'Checkpaging
                If Not DBError Then
                    If strArray(Me.LoopCnt).CheckPaging = "Y" Then

                        ' Follows the same pattern as memory: CheckPaging is compared with
                        ' PagingPerSecond, and mail is throttled by emailTime when strChkPaging is
                        ' "Y".
                        If CheckPaging() > strArray(Me.LoopCnt).PagingPerSecond Then
                            Dim c1, c2 As Color
                            c1 = Color.Yellow
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Excessive Paging is High at " & CheckPaging() & " Pages Per Second.", strArray(Me.LoopCnt).ServerName)

                            If strChkPaging = "Y" Then
                                If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                    mailbody = "Server: " & strArray(Me.LoopCnt).ServerName & " Excessive Paging is high at " & CheckPaging() & " Pages Per Second."
                                    mailSubject = "Server: " & strArray(Me.LoopCnt).ServerName & " Excessive Paging "
                                    SendEmail("PagingError")
                                    strArray(Me.LoopCnt).emailTime = Now
                                End If
                            End If
                            PagingPerSecondError = True
                            DBError = True
                        Else
                            PagingPerSecondError = False
                        End If
                    End If

                End If

                'Check CheckPageSplits

                If Not DBError Then


                    If strArray(Me.LoopCnt).CheckPageSplits = "Y" Then
                        ' Split IO and drive access time only set the label and flags; no mail is
                        ' sent for either.
                        If CheckSplitIO() > strArray(Me.LoopCnt).PageSplitMax Then
                            Dim c1, c2 As Color
                            c1 = Color.Yellow
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Split IO is High ", strArray(Me.LoopCnt).ServerName)
                            splitIOError = True
                            DBError = True
                        Else
                            splitIOError = False
                        End If
                    End If

                End If
                'Check CheckDriveAccesstime
                If Not DBError Then

                    If strArray(Me.LoopCnt).CheckDriveAccesstime = "Y" Then
                        If CheckDriveAccessTime() > strArray(Me.LoopCnt).DriveAccessTimeMax Then
                            Dim c1, c2 As Color
                            c1 = Color.Yellow
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Drive Access times are high ", strArray(Me.LoopCnt).ServerName)
                            DriveAccessTimeError = True
                            DBError = True
                        Else
                            DriveAccessTimeError = False
                        End If

                    End If

                End If
                'Check fragmentation
                If Not DBError Then
                    If strArray(Me.LoopCnt).CheckFragmentation = "Y" Then
                        ' FragmentationReturned is the percentage of split IOs among disk
                        ' transfers, computed from SplitIOReturned and DiskTransfersReturned as
                        ' they stand when this runs. For example, 30 split IOs over 600 transfers
                        ' gives 5 percent. A zero in either value skips the division and clears
                        ' the flag.
                        If SplitIOReturned > 0 And DiskTransfersReturned > 0 Then
                            FragmentationReturned = (SplitIOReturned / DiskTransfersReturned) * 100
                            If FragmentationReturned > strArray(Me.LoopCnt).FragmentationPercent Then
                                Dim c1, c2 As Color
                                c1 = Color.Yellow
                                c2 = Color.Black
                                cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Fragmentation in High ", strArray(Me.LoopCnt).ServerName)
                                FragmentError = True
                                DBError = True
                            Else
                                FragmentError = False
                            End If
                        Else
                            FragmentError = False
                        End If
                    End If
                End If

                'CheckCPU
                If Not DBError Then
                    If strArray(Me.LoopCnt).CheckCPU = "Y" Then
                        ' ChkCPUQueue is compared with CPUQueue, and its value is shown with a
                        ' percent sign; mail follows the same emailTime throttle.
                        If ChkCPUQueue() > strArray(Me.LoopCnt).CPUQueue Then
                            Dim c1, c2 As Color
                            c1 = Color.Yellow
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "CPU Pressure is High at " & ChkCPUQueue() & "%", strArray(Me.LoopCnt).ServerName)
                            If strChkCPU = "Y" Then
                                If Now > strArray(Me.LoopCnt).emailTime.AddMinutes(IntEmailDelay) Then
                                    mailbody = "Server: " & strArray(Me.LoopCnt).ServerName & " CPU Pressure is high at " & ChkCPUQueue() & "%."
                                    mailSubject = "Server: " & strArray(Me.LoopCnt).ServerName & " CPU Pressure "
                                    SendEmail("CPUError")
                                    strArray(Me.LoopCnt).emailTime = Now
                                End If
                            End If
                            CPUError = True
                            DBError = True
                        Else
                            CPUError = False
                        End If
                    End If
                End If
                'Check Disk Queue
                If Not DBError Then
                    If strArray(Me.LoopCnt).CheckDiskQueue = "Y" Then
                        ' A disk queue above DiskQueue raises a label only; no mail is sent.
                        If CheckDiskQueue() > strArray(Me.LoopCnt).DiskQueue Then
                            Dim c1, c2 As Color
                            c1 = Color.Yellow
                            c2 = Color.Black
                            cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "Disk Queue is High with " & CheckDiskQueue() & " transactions in the queue", strArray(Me.LoopCnt).ServerName)
                            DiskQueError = True
                            DBError = True
                        Else
                            DiskQueError = False
                        End If
                    End If
                End If

                ' Reached only when no check set DBError. If none of the listed flags is set,
                ' restored ones included, a ConnectionStatus other than "OK" is shown as yellow
                ' text and CNError is set, which stops the reset below. splitIOError,
                ' FragmentError, DriveAccessTimeError and CNError are not part of this test.
                If Not DBError Then
                    If CPUError = False Then
                        If DiskQueError = False Then
                            If PagingPerSecondError = False Then
                                If DBBkError = False Then
                                    If RamFullError = False Then
                                        If DiskSpaceError = False Then
                                            If ReplError = False Then
                                                If PermError = False Then
                                                    If JobError = False Then
                                                        If AgentError = False Then
                                                            If DBFileError = False Then
                                                                If ModLocal.ConnectionStatus <> "OK" Then
                                                                    Dim c1, c2 As Color
                                                                    c1 = Color.Yellow
                                                                    c2 = Color.Black
                                                                    cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, ModLocal.ConnectionStatus, strArray(Me.LoopCnt).ServerName)
                                                                    CNError = True
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' The server's connection is closed here, after its last query and before the next
                ' server's DBConnect.
                CN.Close()
                ' The label is cleared to the default control colour with no text only when
                ' DBError and every listed flag are false, so a restored "TRUE" keeps the warning
                ' from the ElseIf chain in place. Restored splitIOError, FragmentError and
                ' DriveAccessTimeError are not in this list and do not block the reset.
                If Not DBError Then
                    If Not CPUError Then
                        If Not DiskQueError Then
                            If Not PagingPerSecondError Then
                                If Not RamFullError Then
                                    If Not DBBkError Then
                                        If Not DiskSpaceError Then
                                            If Not ReplError Then
                                                If Not PermError Then
                                                    If Not JobError Then
                                                        If Not CNError Then
                                                            If Not AgentError Then
                                                                If Not DBFileError Then

                                                                    Dim c1, c2 As Color
                                                                    c1 = SystemColors.Control
                                                                    c2 = Color.Black
                                                                    cmdfocus(c1, c2, strArray(Me.LoopCnt).ServerAlias, "", strArray(Me.LoopCnt).ServerName)

                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End If
            ' Sets the name colour back after the checks: dim grey for servers marked "N", and
            ' black for every other value, including servers that were just checked.
            If strArray(Me.LoopCnt).CheckDB = "N" Then
                Dim c1 As Color
                c1 = Color.DimGray
                cmdFocusForWorking(strArray(Me.LoopCnt).ServerAlias, c1, strArray(Me.LoopCnt).ServerName)
            Else
                Dim c1 As Color
                c1 = Color.Black
                cmdFocusForWorking(strArray(Me.LoopCnt).ServerAlias, c1, strArray(Me.LoopCnt).ServerName)
            End If

        Next

        ' Cleared only after every server in strArray up to SvrCnt has been visited.
        blninprocess = False

        ' Only a full cycle resets CycleCount and restarts the timer. A lighter pass leaves the
        ' timer as it was. Each pass is counted, so the full cycle comes every BaseCycleCount passes.
        If CycleCount >= ModLocal.BaseCycleCount Then
            ' Worked example with BaseCycleCount 3 and CycleCount starting at 0: the passes at 0,
            ' 1 and 2 are light. The pass at 3 is full, resets the counter to 0, and the increment
            ' below leaves it at 1, so later full cycles fall on every third pass.
            CycleCount = 0
            Timer1.Interval = ModLocal.Baseinterval
            Timer1.Enabled = True
        End If
        ' The increment runs on every pass, after any reset, so a full cycle leaves the counter at
        ' 1 rather than 0.
        CycleCount += 1

    End Sub
#End Region


End Class
