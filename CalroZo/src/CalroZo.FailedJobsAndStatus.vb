' Copies failed SQL Server Agent job steps from each monitored instance's msdb into the WELVATO
' database, skipping jobs that per-instance filter rows say to ignore. It also keeps per-server
' status messages in WELVATO_Server_Messages and sends throttled alert mail. T3_ChkFailedJobs
' reads the newest failure already stored for a server and connects to its msdb, trying TCP first
' and then named pipes. It bulk-copies that server's filter rows into a global temp table on the
' instance, runs one batch that works out which jobs to ignore and returns newer failures, and
' inserts each returned row. On error it calls T3_UpdateWELVATOServerStatus. The T2_ and T3_
' status routines follow the same table rules but use separate connection, array and mail fields,
' and T2_ fills the subject and body fields that SendEmail reads.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Data.OleDb
Imports System.Configuration.Install
Imports System.Net.Mail


Partial Public Class CalroZo
    Inherits System.ServiceProcess.ServiceBase

#Region "Check database service for Failed SQL Agent Jobs"

    ''' <summary>
    ''' For each configured server with ServerName set and DBChkFailedJobs = "Y", copies new failed
    ''' agent job steps from its msdb into WELVATO_FailedJobsHistory, leaving out jobs that
    ''' WELVATO_Job_Filters says to ignore. A failure on one server is logged and the loop moves on to
    ''' the next server.
    ''' </summary>
    Private Sub T3_ChkFailedJobs()
        Dim adh As OleDbDataAdapter
        Dim dv As DataView
        Dim ds As DataSet
        Dim SQL As String
        Dim l As Int32
        Dim rowIdx As Int32
        Dim TempMsg As String
        Dim TempJname As String
        Dim DateToCheck As DateTime
        ' Reused for every server's msdb connection; its connection string is rewritten on each
        ' pass, which ADO.NET only allows while it is closed.
        Dim tmpWelvatoConnect As New OleDbConnection()
        Dim WelvatoConnect As New OleDbConnection()
        ' SqlClient session on the monitored instance's tempdb that creates and fills the ##
        ' filter table the history batch joins against.
        Dim TmpConnect As New SqlConnection()
        Dim LastDateCmd As New OleDbCommand
        Dim MsgInsertCmd As New OleDbCommand
        Dim SQLFilterCN As New SqlConnection
        Dim ConTimeOut As Int32

        Dim SQLDestCN2 As New SqlConnection()
        Dim SrcFilterTbl As SqlDataReader
        Dim ServerName As String


        Try
            ' Held open for the whole run to carry both the last-date lookup and every insert; if
            ' it cannot open, no server is checked.
            WelvatoConnect.ConnectionString = "Provider=SQLOLEDB;OLE DB Services = -2;Initial Catalog=WELVATO;Integrated Security=SSPI;Data Source=" & T3_strWELVATOServer
            WelvatoConnect.Open()
        Catch ex As Exception
            EventLog3.WriteEntry("There is an error connecting to the WELVATO database T3_ChkFailedJobs, ERROR: " & ex.Message, EventLogEntryType.Error)
            Exit Sub
        End Try

        Try
            Dim upper As Int32

            upper = T3_strArray.GetUpperBound(0)
            For l = 0 To upper  'loop until all are checked
                ServerName = "NA"
                If T3_strArray(l).ServerName <> "" And T3_strArray(l).DBChkFailedJobs = "Y" Then
                    Try
                        ' Cleared on each pass so a pass-through login found for one server is not
                        ' carried over to the next.
                        T3_AlternateConnection = ""
                        ' Provider default, used when this server has no configured timeout.
                        ConTimeOut = 15
                        ServerName = T3_strArray(l).ServerName

                        LastDateCmd.Connection = WelvatoConnect
                        ' Returns the newest run_date/run_time already stored for this server as a
                        ' datetime. With no stored rows, isnull gives a fixed number of days
                        ' before the server's current time. Only failures strictly later than this
                        ' value are fetched below, so the newest stored row is not copied again.
                        LastDateCmd.CommandText = " Select isnull(max([dbo].WELVATO_DateTimeFromInt(run_date, run_time)),getdate() - 607)  " & _
                         " from WELVATO_FailedJobsHistory " & _
                         " where ServerName = ?; "
                        ' OleDb binds the ? placeholder by position, not by the name given here;
                        ' clearing first keeps the reused command to one parameter.
                        LastDateCmd.Parameters.Clear()
                        LastDateCmd.Parameters.AddWithValue("@ServerName", ServerName)
                        DateToCheck = LastDateCmd.ExecuteScalar
                        If Len(DateToCheck) < 2 Then
                            DateToCheck = Now.AddDays(-7)
                        End If

                        Dim ckj As Int32
                        ' Finds the first entry with the same ServerName, which need not be entry
                        ' l. If that entry has CheckDB "Y", its pass-through connection and
                        ' timeout are taken. Otherwise the server is skipped through
                        ' ContinueWorking before any connection is opened.
                        For ckj = 0 To T3_strArray.GetUpperBound(0)
                            If (T3_strArray(ckj).ServerName = ServerName) Then
                                If (T3_strArray(ckj).CheckDB = "Y") Then
                                    If (T3_strArray(ckj).Connection.Length > 2) Then
                                        'use the pass through connect in the WELVATO table
                                        T3_AlternateConnection = T3_strArray(ckj).Connection
                                        ' The user and password are parsed out of the stored
                                        ' connection string and placed into the msdb connection
                                        ' string below.
                                        T3_AltUser = GetUserFromString(T3_AlternateConnection)
                                        T3_AltPwd = GetPWDFromString(T3_AlternateConnection)
                                    End If
                                    'normal connection proceed

                                    If T3_strArray(ckj).ConnectTimeout.Length > 0 Then
                                        ' ConnectTimeout is text converted implicitly to Int32; a
                                        ' non-numeric value raises an exception that the
                                        ' per-server handler turns into a Failed status.
                                        ConTimeOut = T3_strArray(ckj).ConnectTimeout
                                    End If
                                    Exit For
                                Else
                                    GoTo ContinueWorking
                                End If

                            End If
                        Next
                        If T3_AlternateConnection <> "" Then
                            ' Either a SQL login taken from the pass-through entry, with Persist
                            ' Security Info off, or Windows integrated security. Both open msdb
                            ' because the batch names sysjobs, sysjobhistory and sysjobsteps
                            ' without a database prefix.
                            tmpWelvatoConnect.ConnectionString = "Provider=SQLOLEDB;OLE DB Services = -2;Initial Catalog=msdb;Connect Timeout=" & ConTimeOut & ";Persist Security Info = False;Data Source=" & ServerName & ";User ID = " & T3_AltUser & ";Password = " & T3_AltPwd
                        Else
                            tmpWelvatoConnect.ConnectionString = "Provider=SQLOLEDB;OLE DB Services = -2;Initial Catalog=msdb;Connect Timeout=" & ConTimeOut & ";Integrated Security=SSPI;Data Source=" & ServerName
                        End If
                        ' Always uses the service account's Windows login, whatever pass-through
                        ' login the msdb connection uses.
                        TmpConnect.ConnectionString = "Data Source= " & ServerName & ";Initial Catalog=tempdb;Integrated Security=True"
                        Try
                            ' The first attempt uses the provider's default network library. On
                            ' failure the same settings are retried with the named pipes library
                            ' dbnmpntw. The server is logged with both errors and skipped only if
                            ' both attempts fail.
                            tmpWelvatoConnect.Open()
                        Catch ex As Exception
                            Try
                                If T3_AlternateConnection <> "" Then
                                    tmpWelvatoConnect.ConnectionString = "Provider=SQLOLEDB;Network Library=dbnmpntw;OLE DB Services = -2;Initial Catalog=msdb;Connect Timeout=" & ConTimeOut & ";Persist Security Info = False;Data Source=" & ServerName & ";User ID = " & T3_AltUser & ";Password = " & T3_AltPwd
                                Else
                                    tmpWelvatoConnect.ConnectionString = "Provider=SQLOLEDB;Network Library=dbnmpntw;OLE DB Services = -2;Initial Catalog=msdb;Connect Timeout=" & ConTimeOut & ";Integrated Security=SSPI;Data Source=" & ServerName
                                End If
                                tmpWelvatoConnect.Open()
                            Catch ex2 As Exception
                                EventLog3.WriteEntry("There was a problem extracting failed history records while accessing server: " & _
                                ServerName & " error TCP: " & ex.Message & " ERROR NP: " & ex2.Message, EventLogEntryType.Error)
                                GoTo NextServer
                            End Try
                        End Try
                        Try
                            ' Must be open before the ## table is created, since that table is
                            ' created on this session.
                            TmpConnect.Open()
                        Catch ex As Exception
                            EventLog3.WriteEntry("There was a problem opening connection SQLDestCN2 to extract failed history records while accessing server: " & _
                                                        ServerName & " error TCP: " & ex.Message, EventLogEntryType.Error)
                            GoTo NextServer
                        End Try

                        Try
                            ' A new connection for each server; it is closed after the bulk copy,
                            ' or at NextServer on an error path.
                            SQLFilterCN = New SqlConnection
                            SQLFilterCN.ConnectionString = "Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10;Data Source=" & T3_strWELVATOServer
                            SQLFilterCN.Open()
                            ' Rebuilt on each pass, so its one @instance_name parameter always
                            ' holds the current ServerName.
                            cmdRead_WELVATO_Job_Filters = New SqlCommand
                            cmdRead_WELVATO_Job_Filters.CommandText = "SELECT instance_name, job_name, ignore_until_date, " & _
                                    " ignore_always, ignore_if_recent_success, recent_success_difference " & _
                                    " FROM WELVATO_Job_Filters where instance_name = @instance_name "
                            cmdRead_WELVATO_Job_Filters.Parameters.AddWithValue("@instance_name", ServerName)
                            cmdRead_WELVATO_Job_Filters.Connection = SQLFilterCN
                        Catch ex As Exception
                            EventLog3.WriteEntry("There was a problem opening connection SQLFilterCN for Server: " & _
                                                                    " " & T3_strWELVATOServer & " error TCP: " & ex.Message, EventLogEntryType.Error)
                            GoTo NextServer
                        End Try
                        Try
                            ' The filter table is a ## table on the monitored instance, so the
                            ' history query running there on tmpWelvatoConnect can join against it.
                            ' If a table by this name already exists on that instance, the Create
                            ' fails and the server is skipped.
                            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_welvato_job_filters (instancename varchar(100) not null, job_name varchar(250) not null,  ignore_until_date datetime null, always_ignore bit, ignore_if_recent_success bit, recent_success_difference int);", TmpConnect)
                            cmdBldTable.ExecuteNonQuery()
                        Catch exfilter As Exception
                            EventLog3.WriteEntry("Load Job Filters Temp Table Failed Error: " & vbCrLf & _
                                                             exfilter.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                            GoTo NextServer
                        End Try


                        ' Streams this instance's filter rows from WELVATO straight into the bulk
                        ' copy without buffering them.
                        SrcFilterTbl = cmdRead_WELVATO_Job_Filters.ExecuteReader()
                        ' No ColumnMappings are set, so the columns are matched by position. The
                        ' SELECT order in cmdRead_WELVATO_Job_Filters must stay the same as the
                        ' column order in the Create Table above.
                        Using BCP As New SqlBulkCopy(TmpConnect)
                            BCP.DestinationTableName = "##" & GlobalUnique & "_welvato_job_filters"
                            Try
                                ' If this fails, GoTo leaving the Using block still disposes BCP,
                                ' and NextServer closes the connections that are still open.
                                BCP.WriteToServer(SrcFilterTbl)
                            Catch exbcp As Exception
                                EventLog3.WriteEntry("Load Job Filters Temp Tables Failed Error: " & exbcp.Message, EventLogEntryType.Error)
                                GoTo NextServer
                            End Try
                        End Using

                        SrcFilterTbl.Close()
                        SQLFilterCN.Close()


                        'vs logic for new cleanse code and message code added.
                        SQL = " DECLARE @welvato_max_run_times_success TABLE ( " & vbTab & "job_name VARCHAR(250) NOT NULL," & vbTab & "max_date_success datetime NOT NULL" & vbTab & "); " & _
                        "DECLARE @welvato_max_run_times_failed TABLE ( " & vbTab & "job_name VARCHAR(250) NOT NULL, " & vbTab & "max_date_failed datetime NOT NULL " & vbTab & "); " & _
                        "DECLARE @welvato_jobs_to_ignore TABLE (                         job_name varchar(250) NOT NULL " & vbTab & "); " & _
                        "insert into @welvato_max_run_times_success (job_name, max_date_success) " & _
                        "select sj.name, " & _
                        "max(cast(cast(sjh.run_date as varchar) + ' ' +  " & _
                        "left(right('000000' + cast(sjh.run_time as varchar),6),2) + ':' +  " & _
                        "substring(right('000000' + cast(sjh.run_time as varchar),6),3,2) + ':' +  " & _
                        "Right(right('000000' + cast(sjh.run_time as varchar),6),2)as datetime)) as 'max date success'" & _
                        " from sysjobs as sj        join sysjobhistory as sjh ON sj.job_id = sjh.job_id" & _
                        " left join sysjobsteps as sjs ON sjs.job_id = sjh.job_id and sjs.step_id = sjh.step_id                         where(sjh.run_status = 1)" & _
                        " group by sj.name  " & _
                        "insert into @welvato_max_run_times_failed (job_name, max_date_failed) " & _
                        "select sj.name, " & _
                        "max(cast(cast(sjh.run_date as varchar) + ' ' +  " & _
                        "left(right('000000' + cast(sjh.run_time as varchar),6),2) + ':' +  " & _
                        "substring(right('000000' + cast(sjh.run_time as varchar),6),3,2) + ':' +  " & _
                        "Right(right('000000' + cast(sjh.run_time as varchar),6),2)as datetime)) as 'max date failed'" & _
                        " from sysjobs as sj        join sysjobhistory as sjh ON sj.job_id = sjh.job_id" & _
                        "     left join sysjobsteps as sjs ON sjs.job_id = sjh.job_id and sjs.step_id = sjh.step_id                           where(sjh.run_status = 0)" & _
                        " group by sj.name  " & _
                        "insert into @welvato_jobs_to_ignore (job_name)" & _
                        " select distinct jf.job_name  from ##" & GlobalUnique & "_welvato_job_filters jf" & _
                        " left join @welvato_max_run_times_success as ds" & _
                        " on ds.job_name = jf.job_name join" & _
                        " @welvato_max_run_times_failed as df" & _
                        " on df.job_name = jf.job_name" & _
                        " where (                         jf.always_ignore = 1 " & _
                        vbTab & vbTab & "or jf.ignore_until_date > GetDate() " & _
                        vbTab & vbTab & "or (jf.ignore_if_recent_success = 1 and dateadd(hh,jf.recent_success_difference,ds.max_date_success) > df.max_date_failed) " & _
                        " ); " & _
                        "select        '" & ServerName.Replace("'", "''") & _
                        "', sj.name as [Job_Name],       Case sj.enabled  when 0 then 'Disabled'      when 1 then 'Enabled'      end as [Enabled], " & _
                        "      Case sjh.run_status  when 0 then 'Failed'      when 1 then 'Succeeded'     when 2 then 'Retry'      when 3 then 'Canceled'      when 4 then 'In progress'      end as [Status], " & _
                        "      run_date,       run_time,       run_duration,      convert( varchar(8000), message) as [message], " & _
                        "      instance_id, sjs.database_name, sjh.step_id" & _
                        "  FROM sysjobs as sj       JOIN sysjobhistory as sjh ON sj.job_id = sjh.job_id" & _
                        "    LEFT JOIN sysjobsteps as sjs ON sjs.job_id = sjh.job_id and sjs.step_id = sjh.step_id" & _
                        "       where Cast(Cast(run_date as varchar) + ' ' +  " & _
                        "left(right('000000' + cast(run_time as varchar),6),2) + ':' +  " & _
                        "substring(right('000000' + cast(run_time as varchar),6),3,2) + ':' +  " & _
                        "Right(right('000000' + cast(run_time as varchar),6),2)as datetime) > '" & DateToCheck.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' " & _
                        " and sjh.run_status = 0 " & _
                        "   and sj.name not in (select job_name from @welvato_jobs_to_ignore)" & _
                        " order by run_date desc, run_time desc, sjh.step_id   "

                        ' Fill runs the whole batch, and only its final SELECT returns rows:
                        ' failed steps (run_status 0) newer than DateToCheck, newest first.
                        ' DateToCheck is written in invariant ISO 8601 form with a T, which SQL
                        ' Server reads the same under any language or date-format setting. The
                        ' server name is inlined as a literal with its single quotes doubled.
                        adh = New OleDbDataAdapter(SQL, tmpWelvatoConnect)
                        ds = New DataSet()
                        adh.Fill(ds, "HistoryRecords")
                        ' TmpConnect is closed only after Fill, because the batch reads the ##
                        ' filter table created on that session.
                        TmpConnect.Close()
                        dv = New DataView(ds.Tables("HistoryRecords"))
                        MsgInsertCmd.Connection = WelvatoConnect
                        ' Each returned row becomes one insert; with zero rows nothing is inserted
                        ' and the pass still counts as completed.
                        For rowIdx = 0 To dv.Count - 1
                            ' Each comma is doubled before storing, so a message "a,b" is stored
                            ' as "a,,b"; the job name gets the same treatment.
                            TempMsg = dv(rowIdx).Item("message").ToString().Replace(",", ",,")
                            TempJname = dv(rowIdx).Item("Job_Name").ToString().Replace(",", ",,")

                            ' The placeholders are positional, so the AddWithValue calls below
                            ' must stay in the order of this column list.
                            MsgInsertCmd.CommandText = " insert into WELVATO_FailedJobsHistory  " & _
                            " ( [ServerName], [Job_Name], [Enabled], [Status],  " & _
                            " [run_date], [run_time], [run_duration], [message],  " & _
                            " [instance_id], [database_name], [step_id] )  " & _
                            "values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                            MsgInsertCmd.Parameters.Clear()
                            MsgInsertCmd.Parameters.AddWithValue("@ServerName", ServerName)
                            MsgInsertCmd.Parameters.AddWithValue("@Job_Name", TempJname)
                            MsgInsertCmd.Parameters.AddWithValue("@Enabled", dv(rowIdx).Item("enabled").ToString())
                            MsgInsertCmd.Parameters.AddWithValue("@Status", dv(rowIdx).Item("status").ToString())
                            MsgInsertCmd.Parameters.AddWithValue("@run_date", dv(rowIdx).Item("run_date"))
                            MsgInsertCmd.Parameters.AddWithValue("@run_time", dv(rowIdx).Item("run_time"))
                            MsgInsertCmd.Parameters.AddWithValue("@run_duration", dv(rowIdx).Item("run_duration"))
                            MsgInsertCmd.Parameters.AddWithValue("@message", TempMsg)
                            MsgInsertCmd.Parameters.AddWithValue("@instance_id", dv(rowIdx).Item("instance_id"))
                            MsgInsertCmd.Parameters.AddWithValue("@database_name", dv(rowIdx).Item("database_name").ToString())
                            MsgInsertCmd.Parameters.AddWithValue("@step_id", dv(rowIdx).Item("step_id"))
                            MsgInsertCmd.ExecuteNonQuery()
                        Next
                    Catch ex As Exception
                        ' Any error during this server's pass records message 1 at rank 9 in
                        ' WELVATO_Server_Messages with mail off, logs the error, and sets CNError
                        ' on entry l before moving to the next server.
                        T3_UpdateWELVATOServerStatus("Failed", ServerName, ServerName, 1, 9, "Issues monitoring this server please check eventlog at " & Now.ToString, "N")
                        EventLog3.WriteEntry("There was a problem extracting failed history records while accessing server: " & ServerName & _
                        " error: " & ex.Message, EventLogEntryType.Error)
                        T3_strArray(l).CNError = "Failed"

                        GoTo NextServer
                    End Try
                End If
' Reached when the entry is not eligible, when its matching entry has CheckDB other than "Y", or
' after a successful pass. In each case the other two connections are already closed or were never
' opened, so only tmpWelvatoConnect is closed here.
ContinueWorking:
                tmpWelvatoConnect.Close()
                Continue For
' Error path: closes whichever per-server connections are still open, so the next pass can set new
' connection strings on them.
NextServer:
                If tmpWelvatoConnect.State = ConnectionState.Open Then tmpWelvatoConnect.Close()
                If TmpConnect.State = ConnectionState.Open Then TmpConnect.Close()
                If SQLFilterCN.State = ConnectionState.Open Then SQLFilterCN.Close()

            Next
            ' Closed both at the normal end and in the outer handler.
            WelvatoConnect.Close()
        Catch ex As Exception
            EventLog3.WriteEntry("There was a problem extracting failed history records error: " & ex.Message, EventLogEntryType.Error)
            WelvatoConnect.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps at most one row per ServerInstance and Message_ID in WELVATO_Server_Messages. Status
    ''' "Failed" inserts that row or, if it already exists, replaces only its message; any other
    ''' status deletes it. With sendmail "Y", a Failed status also mails at most once per
    ''' IntEmailDelay minutes for strArray(LoopCnt_Saved). Errors are logged to EventLog1 and not
    ''' rethrown.
    ''' </summary>
    Private Sub T2_UpdateWELVATOServerStatus(ByVal Status As String, ByVal ServerInstance As String, ByVal ServerName As String, ByVal Message_ID As Int16, ByVal Rank As Int16, ByVal insertDate As DateTime, ByVal Message As String, ByVal sendmail As String)
        'Most SQLMonitor Issues are Rank 1 for Critical otherwise, NON SQLMonitor issues are rank 8 for warning or 9 for Error)
        If (Message.Length > 998) Then 'to protect against super long messages but the data is cut off
            ' Keeps the first 998 characters, so a 1200-character message is stored as its first
            ' 998.
            Message = Message.Remove(998)
        End If
        Dim msgcmd As New SqlCommand

        Try
            If Status = "Failed" Then
                msgcmd.CommandText = "if not exists (select * from WELVATO_Server_Messages  " & _
                        " where serverInstance = @ServerInstance and message_ID = @Message_ID) " & _
                        " BEGIN " & _
                        " insert into WELVATO_Server_Messages " & _
                        " (ServerInstance, servername, message_ID, rank, message) " & _
                        " values (@ServerInstance, @ServerName, @Message_ID, @Rank, @Message)" & _
                        " End ELSE " & _
                        "BEGIN " & _
                        "update WELVATO_Server_Messages set message = @Message " & _
                        " where serverInstance = @ServerInstance and message_ID = @Message_ID End "
                ' Only the Failed command needs @ServerName, @Rank and @Message. @ServerInstance
                ' and @Message_ID, used by both commands, are added after the branch. SqlClient
                ' binds by name, so the order of addition does not matter, and a Nothing
                ' ServerName is sent as an empty string.
                msgcmd.Parameters.AddWithValue("@ServerName", If(ServerName, ""))
                msgcmd.Parameters.AddWithValue("@Rank", Rank)
                msgcmd.Parameters.AddWithValue("@Message", Message)

                If sendmail = "Y" Then
                    ' For example, with IntEmailDelay 30 and emailTime 10:00, a call at 10:20
                    ' sends nothing, while one at 10:31 sends and moves emailTime to 10:31. The
                    ' mail goes out before the table write below runs.
                    If Now > strArray(LoopCnt_Saved).emailTime.AddMinutes(IntEmailDelay) Then
                        ' SendEmail builds the message from mailbody and mailSubject, so both must
                        ' be set before the call.
                        mailbody = "Server: " & ServerName & "  Error: " & Message
                        mailSubject = "WELVATO Alert for server: " & ServerName
                        SendEmail("DBError")
                        strArray(LoopCnt_Saved).emailTime = Now

                    End If
                End If
            Else
                msgcmd.CommandText = "if exists (select * from WELVATO_Server_Messages  " & _
                      " where serverInstance = @ServerInstance and message_ID = @Message_ID) " & _
                      " BEGIN " & _
                      " delete from WELVATO_Server_Messages " & _
                      " where serverInstance = @ServerInstance and message_ID = @Message_ID END; "
            End If
            msgcmd.Parameters.AddWithValue("@ServerInstance", If(ServerInstance, ""))
            msgcmd.Parameters.AddWithValue("@Message_ID", Message_ID)
            ' T2DIABCN stays open across calls and is replaced with a new connection only when it
            ' reports Closed.
            If T2DIABCN.State = ConnectionState.Closed Then
                T2DIABCN = New SqlConnection()
                T2DIABCN.ConnectionString = "Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10;Data Source=" & strWELVATOServer
                T2DIABCN.Open()
            End If
            msgcmd.Connection = T2DIABCN
            msgcmd.ExecuteNonQuery()
        Catch ex As Exception
            EventLog1.WriteEntry("Error Updateing WELVATO_Server_Messages for Server Instance= " & ServerInstance & " Status = " & Status & " ERROR: " & ex.Message, EventLogEntryType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same rules as T2_UpdateWELVATOServerStatus, but it uses only the T3_ fields and T3DIABCN, so
    ''' the two share no connection or mail state.
    ''' </summary>
    Private Sub T3_UpdateWELVATOServerStatus(ByVal Status As String, ByVal ServerInstance As String, ByVal ServerName As String, ByVal Message_ID As Int16, ByVal Rank As Int16, ByVal Message As String, ByVal sendmail As String)
        'Most SQLMonitor Issues are Rank 1 for Critical otherwise, NON SQLMonitor issues are rank 8 for warning or 9 for Error)
        Dim msgcmd As New SqlCommand
        If (Message.Length > 998) Then 'to protect against super long messages but the data is cut off
            Message = Message.Remove(998)
        End If
        Try
            If Status = "Failed" Then
                ' Unlike the T2 version, an existing row gets every column rewritten here, rank
                ' and servername included, not just its message.
                msgcmd.CommandText = "if not exists (select * from WELVATO_Server_Messages  " & _
                           " where ServerInstance = @ServerInstance and message_ID = @Message_ID) " & _
                           " BEGIN " & _
                           " insert into WELVATO_Server_Messages " & _
                           " (ServerInstance, servername, message_ID, rank, message) " & _
                           " values (@ServerInstance, @ServerName, @Message_ID, @Rank, @Message)" & _
                            " End  " & _
                           "ELSE  BEGIN  " & _
                           "UPDATE WELVATO_Server_Messages  " & _
                           "SET ServerInstance = @ServerInstance, " & _
                           "servername = @ServerName, " & _
                           "message_ID = @Message_ID, " & _
                           "rank = @Rank, " & _
                           "message = @Message  " & _
                            " where ServerInstance = @ServerInstance and message_ID = @Message_ID END; "
                msgcmd.Parameters.AddWithValue("@ServerName", If(ServerName, ""))
                msgcmd.Parameters.AddWithValue("@Rank", Rank)
                msgcmd.Parameters.AddWithValue("@Message", Message)

                If sendmail = "Y" Then
                    ' Same throttle as in T2, but keyed on T3_strArray(T3_LoopCnt_Saved) and
                    ' T3_IntEmailDelay; T3_ChkFailedJobs passes "N", so its errors never trigger
                    ' mail from here.
                    If Now > T3_strArray(T3_LoopCnt_Saved).emailTime.AddMinutes(T3_IntEmailDelay) Then
                        T3_mailbody = "Server: " & ServerName & "  Error: " & Message
                        T3_mailSubject = "WELVATO Alert for server: " & ServerName
                        T3_SendEmail("DBError")
                        T3_strArray(T3_LoopCnt_Saved).emailTime = Now

                    End If
                End If
            Else
                msgcmd.CommandText = "if exists (select * from WELVATO_Server_Messages  " & _
                      " where serverInstance = @ServerInstance and message_ID = @Message_ID)  BEGIN  " & _
                      " delete from WELVATO_Server_Messages  where ServerInstance = @ServerInstance and message_ID = @Message_ID END; "
            End If
            msgcmd.Parameters.AddWithValue("@ServerInstance", If(ServerInstance, ""))
            msgcmd.Parameters.AddWithValue("@Message_ID", Message_ID)
            ' Like T2DIABCN, T3DIABCN is kept open across calls and rebuilt against
            ' T3_strWELVATOServer only when it is Closed.
            If T3DIABCN.State = ConnectionState.Closed Then
                T3DIABCN = New SqlConnection()
                T3DIABCN.ConnectionString = "Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10;Data Source=" & T3_strWELVATOServer
                T3DIABCN.Open()
            End If
            msgcmd.Connection = T3DIABCN
            msgcmd.ExecuteNonQuery()
        Catch ex As Exception
            EventLog3.WriteEntry("Error Updateing WELVATO_Server_Messages for ServerInstance = " & ServerInstance & " Status = " & Status & " ERROR: " & ex.Message, EventLogEntryType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Sends one message built from strFrom, strRecipients, mailSubject and mailbody through
    ''' strEmailServer. Every failure is logged to EventLog1 and not rethrown, so the caller carries
    ''' on.
    ''' </summary>
    Sub SendEmail(ByVal TypeError As String)
        ' Send an email if enabled by the service.
        Try
            Using msg As New MailMessage(strFrom, strRecipients, mailSubject, mailbody)
                Using mClient As New SmtpClient(strEmailServer)
                ' With neither a user nor a port configured, the mail goes out with default
                ' credentials. Exit Sub still disposes msg and mClient because it leaves the Using blocks.
                If strEmailUser = "" And strEmailPort = "" Then
                    mClient.UseDefaultCredentials = True
                    mClient.Send(msg)
                    Exit Sub
                End If
                ' strEmailPort is text converted implicitly to the Integer Port; a non-numeric
                ' value ends in the general handler.
                If strEmailPort <> "" Then
                    mClient.Port = strEmailPort
                End If
                ' With a user, explicit credentials are sent on the default or configured port;
                ' with only a port set, default credentials are used.
                If strEmailUser <> "" Then
                    mClient.Credentials = New System.Net.NetworkCredential(strEmailUser, strEmailPassword)
                Else
                    mClient.UseDefaultCredentials = True
                End If

                mClient.Send(msg)
                End Using
            End Using
        Catch exfe As System.FormatException
            ' MailMessage raises FormatException for a malformed address in strFrom or
            ' strRecipients, so that case is logged separately from SMTP send failures.
            EventLog1.WriteEntry("Formatting Exception with email " & exfe.Message, EventLogEntryType.Error)
        Catch exse As SmtpException
            EventLog1.WriteEntry("SMTP Exception with email. You should disable sending email " & vbCrLf & _
             "until the problem is resolved. verify that the name of your smtp  " & vbCrLf & _
              "server is correct" & exse.Message, EventLogEntryType.Error)
        Catch ex As Exception
            EventLog1.WriteEntry("There was a problem sending Email " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub
#End Region

End Class
