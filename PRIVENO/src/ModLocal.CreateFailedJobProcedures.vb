' Installs the server-side part of failed-job tracking into the database behind CN_WELVATO: five
' stored procedures and one SQL Server Agent job, all sent as T-SQL text through OleDbCommand.
' Each procedure installer keeps one body, tries it with a CREATE header, and runs it again with
' an ALTER header only when the error text says the object already exists. Other failures appear
' in a message box and are not thrown. The Agent job runs the collector procedure once per server
' type and then an archive step, so the collector must be installed before the job first runs.
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports System.Data.SqlClient

Partial Module ModLocal

#Region "Create Procedure WELVATO Failed Jobs"

    ''' <summary>
    ''' Installs or updates the collector that copies recent failed job steps from each configured
    ''' linked server's msdb into WELVATO_FailedJobs.
    ''' </summary>
    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Process_Failed_Jobs()
        ' One command object serves both attempts; only its CommandText changes between CREATE and
        ' ALTER.
        Dim Cmd As New OleDbCommand
        ' Both headers end in spaces, so appending the body gives text such as
        ' "...Process_Failed_Jobs]   @ServerType varchar(25) = null".
        Dim QueryCreate As String = "Create procedure [dbo].[WELVATO_Failed_Jobs_Process_Failed_Jobs]   "
        Dim QueryAlter As String = "Alter procedure [dbo].[WELVATO_Failed_Jobs_Process_Failed_Jobs]   "
        ' For each server the body picks a cutoff, @MaxRunDate. If WELVATO_FailedJobsHistory has a
        ' row for that server with a non-null instance_id, the cutoff is the latest
        ' WELVATO_DateTimeFromInt(run_date, run_time) among that server's rows. Otherwise it is
        ' getdate() - 7, so a new server is read back seven days. Only steps with run_status = 0
        ' and a converted time strictly after the cutoff are copied, so the Status written is
        ' always 'Failed'. The cutoff goes to sp_executesql as a DateTime parameter; the server
        ' name is pasted into bracketed four-part names.
        Dim Query As String
        ' Servers come from WELVATO_FailedJobsClientConfig where Enabled = 1. A null @ServerType
        ' turns both sides of the comparison into an empty string, so it matches every enabled
        ' server. A value matches only servers of that ServerType.
        Query = "  @ServerType varchar(25) = null   
as   
set NoCount on   
declare    
@result int,   
@ErrorMsg varchar(500),   
@ErrorCode int, 
@execStr NVarChar(4000),   
@instance_id int, 
@line varchar(250),     
@MaxRunDate datetime 
declare ServerCursor insensitive cursor 
for   
Select ServerName 
from WELVATO_FailedJobsClientConfig   
where Enabled = 1   
and IsNull(@ServerType, '') = Case When @ServerType Is Null Then '' Else ServerType End   
order by ServerName   
set @ErrorCode = @@Error 
if @ErrorCode <> 0 goto ErrorServerCursor    
declare   
@ServerName sysname,   
@BracketedServerName sysname   
open ServerCursor 
set @ErrorCode = @@Error   
if @ErrorCode <> 0 goto ErrorServerCursor   
while 0 = 0   
begin   
fetch next from ServerCursor into   
@ServerName   
set @ErrorCode = @@Error 
if @ErrorCode <> 0 goto ErrorServerCursor   
if (@@Fetch_Status = 0)   
begin   
begin   
if exists (select instance_id  from  WELVATO_FailedJobsHistory where ServerName = @ServerName and instance_id is not null)     
set @MaxRunDate =	  
(   
Select max([dbo].WELVATO_DateTimeFromInt(run_date, run_time)) 
from WELVATO_FailedJobsHistory    
where ServerName = @serverName 
)     
else    
set @MaxRunDate = getdate() - 7   
set @line = '                      and afj.[Job_Name] collate SQL_Latin1_General_CP1_CI_AS = sj.name ' 
set @execStr = 'if not exists ( select * ' +    
'                  FROM [' + @ServerName + '].msdb.dbo.sysjobs as sj ' +    
'                    JOIN [' + @ServerName + '].msdb.dbo.sysjobhistory as sjh ON sj.job_id = sjh.job_id ' +    
'                    join WELVATO_FailedJobs afj on afj.run_date = sjh.run_date ' +    
'                      and afj.run_time = sjh.run_time ' +    
@line +    
'               ) ' +    
'  insert into WELVATO_FailedJobs ' +    
'    select  ' +    
'         ''' + @ServerName + ''', ' +    
'         sj.name as [Job_Name], ' +    
'         case sj.enabled ' +    
'           when 0 then ''Disabled'' ' +    
'           when 1 then ''Enabled'' ' +    
'         end as [Enabled], ' +    
'         case sjh.run_status  ' +    
'           when 0 then ''Failed'' ' +    
'           when 1 then ''Succeeded'' ' +    
'           when 2 then ''Retry'' ' +    
'           when 3 then ''Canceled'' ' +    
'           when 4 then ''In progress'' ' +    
'         end as [Status], ' +    
'         run_date, ' +    
'         run_time, ' +    
'         run_duration, ' +    
'         convert( varchar(8000), message) as [message], ' +    
'         instance_id, sjs.database_name, sjh.step_id  ' +     
'       FROM [' + @ServerName + '].msdb.dbo.sysjobs as sj ' +    
'         JOIN [' + @ServerName + '].msdb.dbo.sysjobhistory as sjh ON sj.job_id = sjh.job_id ' + 
'         JOIN [' + @ServerName + '].msdb.dbo.sysjobsteps as sjs ON sjs.job_id = sjh.job_id and sjs.step_id = sjh.step_id ' +    
'       where [dbo].WELVATO_DateTimeFromInt(run_date, run_time) > @MaxRunDate  ' +     
'         and sjh.run_status = 0 ' +    
'       order by run_date desc, run_time desc, sjh.step_id'   
exec @Result = sp_executesql @execStr, N'@MaxRunDate DateTime', @MaxRunDate     
set @ErrorCode = @@Error 
if @ErrorCode <> 0 or @Result <> 0  goto ErrorExec  
End 
End 
else   
break   
End 
goto SuccessServerCursor   
ErrorServerCursor:   
deallocate ServerCursor   
goto ErrorProc   
ErrorExec:  
deallocate ServerCursor 
set @ErrorMsg = 'Error occurred while pulling Failed Job Data from server (' + @ServerName + ')'  		   
goto ErrorProc 
 SuccessServerCursor: 
deallocate ServerCursor   
    SuccessProc:   
return 0  /* success */   
ErrorProc:   
if @ErrorMsg is not null and @ErrorMsg <> ''   
RAISERROR ( @ErrorMsg, 16, 1)   
return @ErrorCode /* failure */   "
        ' In the dynamic text, the whole insert for a server is skipped when any of its
        ' sysjobs/sysjobhistory rows already matches a WELVATO_FailedJobs row on run_date,
        ' run_time and job name. The name comparison uses SQL_Latin1_General_CP1_CI_AS. The insert
        ' has no column list, so WELVATO_FailedJobs must accept eleven values in this order:
        ' server, job name, enabled text, status, run_date, run_time, run_duration, message,
        ' instance_id, database_name, step_id.
        QueryAlter += Query
        ' If sp_executesql raises an error or returns nonzero for one server, the cursor is
        ' deallocated, a severity 16 error naming that server is raised and the procedure stops.
        ' Servers later in ServerName order are then not read in that run.
        QueryCreate += Query
        ' The procedure is created under dbo in whichever database this connection is currently
        ' using.
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = QueryCreate
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' An existing object is recognised only by this phrase in the error message; any other
            ' message text goes to the Else branch without an ALTER attempt.
            If ex.Message.Contains("already an object") Then
                ' ALTER replaces the existing body with the same shared text.
                Cmd.CommandText = QueryAlter
                Try
                    Cmd.ExecuteNonQuery()
                Catch e As Exception
                    ' The error is only shown and the sub returns normally, so callers cannot tell
                    ' that the earlier definition was left in place.
                    MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Process_Failed_Jobs" & vbNewLine & e.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                ' Errors other than an existing object, such as a syntax error in the body or a
                ' connection problem, are shown without retrying.
                MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Process_Failed_Jobs" & vbNewLine & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Installs a procedure that folds duplicate unresolved history rows for one server, database
    ''' and job into a kept row chosen by ID. It first sums FailureCount over that key's unresolved
    ''' rows plus the kept row. Then, inside one transaction, it deletes the other unresolved rows
    ''' and writes the sum onto the kept row. Example: a resolved kept row with count 2 and
    ''' unresolved rows with counts 3 and 1 give 6; both unresolved rows are deleted and the kept
    ''' row reads 6. An unresolved kept row is counted once.
    ''' </summary>
    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Merge_Duplicates()
        Dim Cmd As New OleDbCommand
        Dim QueryCreate As String = "Create procedure [dbo].[WELVATO_Failed_Jobs_Merge_Duplicates]   "
        Dim QueryAlter As String = "Alter procedure [dbo].[WELVATO_Failed_Jobs_Merge_Duplicates]   "
        ' The sum is read before BEGIN Transaction. If no row matches the key, SUM gives NULL and
        ' the update writes NULL onto the kept row. A failed delete or update raises a severity 16
        ' error, rolls back and returns @@Error.
        Dim Query As String
        Query = "@ServerName as varchar(255), 
@Database_Name as varchar(255), 
@Job_Name as varchar(150), 
@ID_WELVATO_FailedJobsHistory int 
as  
declare  
@Error as int, 
@FailureCount as int 
        Begin 
select @FailureCount = sum(FailureCount) 
from WELVATO_FailedJobsHistory 
where ServerName = @Servername 
and Database_Name = @Database_Name 
and Job_Name = @Job_Name 
and ((resolved = 0) or (ID_WELVATO_FailedJobsHistory = @ID_WELVATO_FailedJobsHistory)) 
BEGIN Transaction 
Delete from WELVATO_FailedJobsHistory 
where ServerName = @Servername 
and Database_Name = @Database_Name 
and Job_Name = @Job_Name 
and ID_WELVATO_FailedJobsHistory <> @ID_WELVATO_FailedJobsHistory 
and resolved = 0 
set @Error = @@Error 
if @Error <> 0  
BEGIN 
RAISERROR ('Delete failed for AudtiFailedJobsHistory Table in Procedure JobAudit_Merge_Duplicates',16,1) 
Rollback Transaction	 
Return @Error 
End 
Update WELVATO_FailedJobsHistory 
set FailureCount = @FailureCount 
where ID_WELVATO_FailedJobsHistory = @ID_WELVATO_FailedJobsHistory 
set @Error = @@Error 
If @Error <> 0  
BEGIN  
RAISERROR ('Update failed for AudtiFailedJobsHistory Table in Procedure JobAudit_Merge_Duplicates',16,1) 
Rollback Transaction	 
Return @Error 
End 
else 
BEGIN 
commit Transaction 
Return 0 
End 
END; "
        QueryAlter += Query
        QueryCreate += Query
        Cmd.Connection = CN_WELVATO
        ' Same CREATE-then-ALTER sequence as above; only the procedure name and body differ.
        Cmd.CommandText = QueryCreate
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = QueryAlter
                Try
                    Cmd.ExecuteNonQuery()
                Catch e As Exception
                    MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Merge_Duplicates" & vbNewLine & e.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Merge_Duplicates" & vbNewLine & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Mass_Merge_Duplicates()
        Dim Cmd As New OleDbCommand
        Dim QueryCreate As String = "CREATE procedure [dbo].[WELVATO_Failed_Jobs_Mass_Merge_Duplicates]   "
        Dim QueryAlter As String = "ALTER procedure [dbo].[WELVATO_Failed_Jobs_Mass_Merge_Duplicates]   "
        ' Inside the loop, @ServerName and @Database_Name are overwritten from the kept row, so
        ' each group uses its own server and database even under 'ALL'. Sum, delete and update run
        ' without a transaction or error checks, and the sum also requires the kept row to fall in
        ' the window. Example: in-window unresolved IDs 10, 14 and 17 with counts 1, 2 and 4 make
        ' 17 the kept row; 10 and 14 are deleted and 17 gets 7.
        Dim Query As String
        Query = "@ServerName as varchar(255),   @Database_Name as varchar(255),	@FromDate as varchar(10), @ToDate as varchar(10) as declare   @Job_Name as nvarchar(150),  @ID_WELVATO_FailedJobsHistory int , @Error as int,  @FailureCount as int , @NoCursor		as bit set @NoCursor = 'False' if @ServerName = 'ALL' and @database_Name = 'ALL' BEGIN declare cur_group_ID cursor for select C.job_name, C.ID_WELVATO_FailedJobsHistory from welvato_failedJobsHistory C, (select max(ID_WELVATO_FailedJobsHistory) as ID_WELVATO_FailedJobshistory, servername, database_name, job_name from welvato_failedjobshistory where resolved = 0 and run_date between @FromDate and @ToDate group by servername, database_name, job_name) A   where C.servername = A.servername and C.database_name = A.database_name and C.job_name = A.job_name and C.ID_WELVATO_FailedJobsHistory = A.ID_WELVATO_FailedJobsHistory End ELSE BEGIN IF  @ServerName <> 'ALL' and @database_Name = 'ALL' BEGIN declare cur_group_ID cursor for select C.job_name, C.ID_WELVATO_FailedJobsHistory from welvato_failedJobsHistory C, (select max(ID_WELVATO_FailedJobsHistory) as ID_WELVATO_FailedJobshistory, servername, database_name, job_name from welvato_failedjobshistory where resolved = 0 and run_date between @FromDate and @ToDate group by servername, database_name, job_name) A   where C.servername = A.servername and C.database_name = A.database_name and C.job_name = A.job_name and C.servername = @ServerName and C.ID_WELVATO_FailedJobsHistory = A.ID_WELVATO_FailedJobsHistory End ELSE BEGIN IF  @ServerName <> 'ALL' and @database_Name <> 'ALL' BEGIN declare cur_group_ID cursor for select C.job_name, C.ID_WELVATO_FailedJobsHistory from welvato_failedJobsHistory C, (select max(ID_WELVATO_FailedJobsHistory) as ID_WELVATO_FailedJobshistory, servername, database_name, job_name from welvato_failedjobshistory where resolved = 0 and run_date between @FromDate and @ToDate group by servername, database_name, job_name) A   where C.servername = A.servername and C.database_name = A.database_name and C.job_name = A.job_name and C.servername = @ServerName and C.database_name = @database_name and C.ID_WELVATO_FailedJobsHistory = A.ID_WELVATO_FailedJobsHistory End ELSE BEGIN set @NoCursor = 'True' End End End if @NoCursor = 'False' BEGIN open cur_group_id fetch next from cur_group_id into 	@Job_Name, @ID_WELVATO_FailedJobsHistory While @@fetch_status = 0  BEGIN select @ServerName = ServerName, @Database_name = Database_name from WELVATO_FailedJobsHistory where ID_WELVATO_FailedJobsHistory = @ID_WELVATO_FailedJobsHistory  select @FailureCount = sum(FailureCount)  from WELVATO_FailedJobsHistory  where ServerName = @Servername  and Database_name = @database_Name  and Job_Name = @Job_Name  and run_date between @FromDate and @ToDate and ((resolved = 0) or (ID_WELVATO_FailedJobsHistory = @ID_WELVATO_FailedJobsHistory))  Delete from WELVATO_FailedJobsHistory  where ServerName = @Servername and Database_name = @database_Name  and Job_Name = @Job_Name  and run_date between @FromDate and @ToDate and ID_WELVATO_FailedJobsHistory <> @ID_WELVATO_FailedJobsHistory  and resolved = 0  Update WELVATO_FailedJobsHistory  set FailureCount = @FailureCount  where ID_WELVATO_FailedJobsHistory = @ID_WELVATO_FailedJobsHistory  fetch next from cur_group_id into 	@Job_Name, @ID_WELVATO_FailedJobsHistory END 	CLOSE cur_group_id DEALLOCATE cur_group_id END	"
        QueryAlter += Query
        QueryCreate += Query
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = QueryCreate
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = QueryAlter
                Try
                    Cmd.ExecuteNonQuery()
                Catch e As Exception
                    MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Mass_Merge_Duplicates" & vbNewLine & e.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Mass_Merge_Duplicates" & vbNewLine & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Installs a procedure that marks unresolved history rows in a run_date window as resolved,
    ''' setting ResolvedBy, Resolution, and getdate() in ResolvedDate. The three IF conditions
    ''' exclude each other, so at most one runs. Server 'ALL' with a named database matches none of
    ''' them and updates nothing. Each branch filters on Resolved = 0, so rows already resolved keep
    ''' their earlier resolution.
    ''' </summary>
    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Mass_Resolve()
        Dim Cmd As New OleDbCommand
        Dim QueryCreate As String = "Create procedure [dbo].[WELVATO_Failed_Jobs_Mass_Resolve]    "
        Dim QueryAlter As String = "Alter procedure [dbo].[WELVATO_Failed_Jobs_Mass_Resolve]    "
        Dim Query As String
        Query = "@ServerName as varchar(255),   @Database_Name as varchar(255),	 @FromDate as varchar(10), @ToDate as varchar(10), @Resolution as varchar(512), @ResolvedBy as varchar(255) as BEGIN if @ServerName <> 'ALL' and @database_Name <> 'ALL'  BEGIN update WELVATO_FailedJobsHistory set ResolvedBy = @ResolvedBy, ResolvedDate = getdate(), Resolution = @Resolution, Resolved = 1 where ServerName = @ServerName and		Database_name = @Database_name and run_date between @FromDate and @ToDate and		Resolved = 0 End if @ServerName <> 'ALL' and @database_Name = 'ALL'  BEGIN update WELVATO_FailedJobsHistory set ResolvedBy = @ResolvedBy, ResolvedDate = getdate(), Resolution = @Resolution, Resolved = 1 where ServerName = @ServerName and run_date between @FromDate and @ToDate and		Resolved = 0 End if @ServerName = 'ALL' and @database_Name = 'ALL'  BEGIN update WELVATO_FailedJobsHistory set ResolvedBy = @ResolvedBy, ResolvedDate = getdate(), Resolution = @Resolution, Resolved = 1 where resolved = 0 and run_date between @FromDate and @ToDate End End "
        QueryAlter += Query
        QueryCreate += Query
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = QueryCreate
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = QueryAlter
                Try
                    Cmd.ExecuteNonQuery()
                Catch e As Exception
                    MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Mass_Resolve" & vbNewLine & e.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Mass_Resolve" & vbNewLine & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Installs a procedure that inserts one WELVATO_FailedJobsNotifications row from its five
    ''' parameters. It makes no duplicate check, so two calls with the same values store two rows.
    ''' </summary>
    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Add_New_Email()
        Dim Cmd As New OleDbCommand
        Dim QueryCreate As String = "Create PROCEDURE [dbo].[WELVATO_Failed_Jobs_Add_New_Email] "
        Dim QueryAlter As String = "Alter PROCEDURE [dbo].[WELVATO_Failed_Jobs_Add_New_Email] "
        Dim Query As String
        Query = "@Server as varchar(50), @Email as varchar(250), @Enabled as bit, @PositiveConfirmation as bit,  @Database_name as varchar(50) AS BEGIN SET NOCOUNT ON insert into WELVATO_FailedJobsNotifications (ServerName, Email, Enabled, PositiveConfirmation, Database_name) values (@Server, @Email, @Enabled, @PositiveConfirmation, @Database_Name) End "
        QueryAlter += Query
        QueryCreate += Query
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = QueryCreate
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = QueryAlter
                Try
                    Cmd.ExecuteNonQuery()
                Catch e As Exception
                    MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Add_New_Email" & vbNewLine & e.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Add_New_Email" & vbNewLine & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    Public Sub Create_Job_WELVATO_FailedJobs_Add_Scheduled_Job_To_MSDB()
        Dim Cmd As New OleDbCommand
        ' The script names msdb objects explicitly, and every step sets @database_name to WELVATO,
        ' so the procedures the steps call must exist in that database.
        Cmd.Connection = CN_WELVATO
        ' Steps 1 to 5 pass '2000', '2005', '2008', '2012' and '2014' as @ServerType, so each step
        ' reads only servers whose ServerType equals that text. on_success_action 3 moves to the
        ' next step and on_fail_action 2 quits with failure. A collector error in one step
        ' therefore skips the remaining types and archive step 6. Step 1 uses flags 4 and the
        ' others 6, which adds the append bit 2, so the shared output file starts over each run
        ' and later steps append to it.
        Cmd.CommandText = "
        BEGIN TRANSACTION 
DECLARE @JobID BINARY(16)   
DECLARE @ReturnCode INT     
SELECT @ReturnCode = 0      
IF (SELECT COUNT(*) FROM msdb.dbo.syscategories WHERE name = N'[Uncategorized (Local)]') < 1  
EXECUTE msdb.dbo.sp_add_category @name = N'[Uncategorized (Local)]' 
SELECT @JobID = job_id      
FROM   msdb.dbo.sysjobs     
WHERE (name = N'WELVATO_Failed_Jobs')        
IF (@JobID IS NOT NULL)     
BEGIN   
IF (EXISTS (SELECT  *  
FROM    msdb.dbo.sysjobservers  
WHERE   (job_id = @JobID) AND (server_id <> 0)))  
BEGIN  
RAISERROR (N'Unable to import job ''Audit_Failed_Jobs'' since there is already a multi-server job with this name.', 16, 1)  
GOTO QuitWithRollback   
End 
ELSE  
EXECUTE msdb.dbo.sp_delete_job @job_name = N'WELVATO_Failed_Jobs'  
SELECT @JobID = NULL 
End 
BEGIN 
EXECUTE @ReturnCode = msdb.dbo.sp_add_job @job_id = @JobID OUTPUT , @job_name = N'WELVATO_Failed_Jobs', @owner_login_name = N'SA', @description = N'Scan all servers for failed Jobs', @category_name = N'[Uncategorized (Local)]', @enabled = 1, @notify_level_email = 0, @notify_level_page = 0, @notify_level_netsend = 0, @notify_level_eventlog = 2, @delete_level= 0 
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_add_jobstep @job_id = @JobID, @step_id = 1, @step_name = N'Get Job Failures 2000', @command = N'exec WELVATO_Failed_Jobs_Process_Failed_Jobs ''2000''', @database_name = N'WELVATO', @server = N'', @database_user_name = N'', @subsystem = N'TSQL', @cmdexec_success_code = 0, @flags = 4, @retry_attempts = 0, @retry_interval = 1, @output_file_name = N'C:\MSSQL\ErrorLogs\Audit_Failed_Jobs.txt', @on_success_step_id = 2, @on_success_action = 3, @on_fail_step_id = 0, @on_fail_action = 2 
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_add_jobstep @job_id = @JobID, @step_id = 2, @step_name = N'Get Job Failures 2005', @command = N'exec WELVATO_Failed_Jobs_Process_Failed_Jobs ''2005''', @database_name = N'WELVATO', @server = N'', @database_user_name = N'', @subsystem = N'TSQL', @cmdexec_success_code = 0, @flags = 6, @retry_attempts = 0, @retry_interval = 1, @output_file_name = N'C:\MSSQL\ErrorLogs\Audit_Failed_Jobs.txt', @on_success_step_id = 3, @on_success_action = 3, @on_fail_step_id = 0, @on_fail_action = 2 
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_add_jobstep @job_id = @JobID, @step_id = 3, @step_name = N'Get Job Failures 2008', @command = N'exec WELVATO_Failed_Jobs_Process_Failed_Jobs ''2008''', @database_name = N'WELVATO', @server = N'', @database_user_name = N'', @subsystem = N'TSQL', @cmdexec_success_code = 0, @flags = 6, @retry_attempts = 0, @retry_interval = 1, @output_file_name = N'C:\MSSQL\ErrorLogs\Audit_Failed_Jobs.txt', @on_success_step_id = 4, @on_success_action = 3, @on_fail_step_id = 0, @on_fail_action = 2 
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_add_jobstep @job_id = @JobID, @step_id = 4, @step_name = N'Get Job Failures 2012', @command = N'exec WELVATO_Failed_Jobs_Process_Failed_Jobs ''2012''', @database_name = N'WELVATO', @server = N'', @database_user_name = N'', @subsystem = N'TSQL', @cmdexec_success_code = 0, @flags = 6, @retry_attempts = 0, @retry_interval = 1, @output_file_name = N'C:\MSSQL\ErrorLogs\Audit_Failed_Jobs.txt', @on_success_step_id = 5, @on_success_action = 3, @on_fail_step_id = 0, @on_fail_action = 2 
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_add_jobstep @job_id = @JobID, @step_id = 5, @step_name = N'Get Job Failures 2014', @command = N'exec WELVATO_Failed_Jobs_Process_Failed_Jobs ''2014''', @database_name = N'WELVATO', @server = N'', @database_user_name = N'', @subsystem = N'TSQL', @cmdexec_success_code = 0, @flags = 6, @retry_attempts = 0, @retry_interval = 1, @output_file_name = N'C:\MSSQL\ErrorLogs\Audit_Failed_Jobs.txt', @on_success_step_id = 6, @on_success_action = 3, @on_fail_step_id = 0, @on_fail_action = 2 
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_add_jobstep @job_id = @JobID, @step_id = 6, @step_name = N'Push to Archive', @command = N'exec WELVATO_Failed_Jobs_ArchiveFailedJobs', @database_name = N'WELVATO', @server = N'', @database_user_name = N'', @subsystem = N'TSQL', @cmdexec_success_code = 0, @flags = 6, @retry_attempts = 0, @retry_interval = 1, @output_file_name = N'C:\MSSQL\ErrorLogs\Audit_Failed_Jobs.txt', @on_success_step_id = 0, @on_success_action = 1, @on_fail_step_id = 0, @on_fail_action = 2 
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_update_job @job_id = @JobID, @start_step_id = 1  
  IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
EXECUTE @ReturnCode = msdb.dbo.sp_add_jobserver @job_id = @JobID, @server_name = N'(local)'  
IF (@@ERROR <> 0 OR @ReturnCode <> 0) GOTO QuitWithRollback  
            End 
COMMIT TRANSACTION 
GoTo EndSave 
QuitWithRollback: 
IF (@@TRANCOUNT > 0) ROLLBACK TRANSACTION  
EndSave: "
        ' There is no ALTER fallback here because the script deletes and recreates an existing job
        ' itself, so running it again replaces the job.
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Exceptions from the batch are only shown, and the sub returns normally.
            MessageBox.Show("ERROR: Unable to Create Job WELVATO_Failed_Jobs" & vbNewLine & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

#End Region

End Module
