' Builds four SQL Server diagnostic batches as plain text, one per Sub, and stores each in a
' string variable (strHogs, strBlockingSpids, strSpLock2, strSpWho2) without running it. Every
' batch reads master-database system tables such as sysprocesses, syslockinfo, sysdatabases and
' spt_values. Each one declares its own variables and #temp tables, so its text only works when
' sent whole as a single batch. The Subs share no state and can be called in any order. Calling
' one again replaces its string rather than adding to it, because each string starts with a plain
' assignment.
Imports System.Management
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.Win32
Imports C1.Util.Win

Partial Module ModLocal

    ''' <summary>
    ''' Samples sysprocesses twice, three seconds apart, and turns the differences into per-session
    ''' CPU share, wait and I/O figures. It then captures the last statement text of the ten busiest
    ''' sessions and returns one row per session that used CPU in that window. The text is built in
    ''' four appends that must stay in this order, because later parts use variables and temp tables
    ''' that earlier parts create. The DateDiff print reports the measured window in milliseconds as
    ''' a message, not as a result set.
    ''' </summary>
    Public Sub BldResourceHogQry()

        ' First snapshot: declares the batch variables and copies every sysprocesses row with uid
        ' >= 0 into #SnapShot, tagged SnapNum 1 and stamped with GetDate(). nullif turns an empty
        ' nt_username into NULL, so isnull falls back to loginame and the column always holds some
        ' login. SET NOCOUNT ON stops row-count messages for the setup statements from being mixed
        ' in ahead of the result the caller reads.
        strHogs = " Declare  @datEnd     datetime, " & _
                        " @datStart     datetime, " & _
                        " @iSpidMax     integer, " & _
                        " @sCmdMax     varchar(128), " & _
                        " @sSql          varchar(2000), " & _
                        " @divisor     numeric(10,4) " & _
                        " Set NoCount On " & _
                        " Select 1 As SnapNum, spid, kpid, blocked, " & _
                        "  waittime, dbid, uid, cpu,  " & _
                        " physical_io, memusage, login_time, last_batch, " & _
                        " ecid, status, hostname, program_name,  " & _
                        " cmd, net_address, isnull(nullif(nt_username,''),loginame) ""loginame"", GetDate() As SnapTime " & _
                        " Into #SnapShot " & _
                        " From master..sysprocesses " & _
                        " Where(uid >= 0)"

        ' Second snapshot, taken after a fixed three-second WaitFor and inserted into the same
        ' #SnapShot as SnapNum 2 so both samples can be compared by spid. Its column list must
        ' match the first Select in order, because Insert Into ... Select matches columns by
        ' position. Changing the delay changes the window over which all the deltas below are
        ' measured.
        strHogs = strHogs + _
            "          WaitFor Delay '00:00:03' " & _
            " Insert Into #SnapShot " & _
            " Select 2 As SnapNum, spid, kpid, blocked,  " & _
            " waittime, dbid, uid, cpu,  " & _
            " physical_io, memusage, login_time, last_batch, " & _
            " ecid, status, hostname, program_name,  " & _
            " cmd, net_address, isnull(nullif(nt_username,''),loginame) ""loginame"", GetDate() As SnapTime " & _
            " From master..sysprocesses " & _
            " Where uid >= 0 "

        ' Each spid's delta is snapshot 2 minus snapshot 1, summed over all its ecid rows, and
        ' Having keeps only spids whose CPU grew. Example: cpu 1200 then 1500 gives Cpu 300;
        ' waittime 100 then 400 gives WaitPercent 300 * 0.1 = 30. CpuPercent is then overwritten
        ' with each spid's share of total Cpu: deltas of 300 and 100 give 75 and 25. If no spid
        ' qualifies, @divisor is NULL and the update changes nothing. The cursor runs DBCC
        ' INPUTBUFFER through Insert ... Exec for the ten highest shares and empties
        ' #DbccOutputTemp after each one, so text is not copied under the next spid.
        strHogs = strHogs + _
            " Select @datStart = Min( SnapTime ) From #SnapShot Where SnapNum = 1 " & _
            " Select @datEnd = Max( SnapTime ) From #SnapShot Where SnapNum = 2 " & _
            " print DateDiff( ms, @datStart, @datEnd ) " & _
            " Select spid, " & _
            "  Sum( Case SnapNum When 2 Then waittime Else -waittime End ) * 0.1 As WaitPercent, " & _
            "  Sum( Case SnapNum When 2 Then cpu Else -cpu End ) * 0.1 As CpuPercent, " & _
            "  sum( case SnapNum when 2 then cpu else -cpu END) As Cpu, " & _
            " Sum( Case SnapNum When 2 Then physical_io Else -physical_io End ) As DeltaIo " & _
            " Into #PerfDelta " & _
            " From #SnapShot " & _
            " Group By spid " & _
            " Having Sum( Case SnapNum When 2 Then cpu Else -cpu End ) > 0 " & _
            " select @divisor = sum(Cpu) from #PerfDelta " & _
            "    update #PerfDelta " & _
            "  set CpuPercent = (Cpu / @divisor) * 100 " & _
            " Create Table #DbccOutput ( spid integer, EventInfo varchar(4000) ) " & _
            " Create Table #DbccOutputTemp ( EventType varchar(4000), Parameters integer, EventInfo varchar(4000)) " & _
            " Declare MyCursor Cursor For " & _
            " Select Top 10 spid From #PerfDelta Order By CpuPercent Desc " & _
            " Open MyCursor " & _
            " Fetch Next From MyCursor Into @iSpidMax " & _
            " While @@Fetch_Status = 0 " & _
            " Begin " & _
            " Set @sSql = 'DBCC inputbuffer(' + Convert( varchar(11), @iSpidMax ) + ')' " & _
            " Insert Into #DbccOutputTemp Exec ( @sSql ) " & _
            " Insert Into #DbccOutput ( spid, EventInfo ) " & _
            " Select @iSpidMax As spid, EventInfo From #DbccOutputTemp " & _
            " Delete #DbccOutputTemp " & _
            " Fetch Next From MyCursor Into @iSpidMax " & _
            " End " & _
            " Close MyCursor " & _
            " Deallocate MyCursor " & _
            " Set NoCount Off "

        ' Final result: joins the deltas to each spid's ecid 0 row from the second snapshot, so
        ' parallel worker rows do not repeat the session. It left-joins the captured command text,
        ' which is NULL for spids outside the top ten. The database name comes from a correlated
        ' lookup on dbid. Login Time and Last Batch put the style 111 date (yyyy/mm/dd) next to
        ' the first five characters of style 108, which are hours and minutes. Dropping every temp
        ' table at the end lets the batch run again on the same connection, where Select Into and
        ' Create Table would otherwise fail on the existing tables.
        strHogs = strHogs + _
                    " Select PD.CpuPercent, " & _
                    " PD.spid, Convert( varchar(25), SS.loginame ) ""User"",  " & _
                    " DO.EventInfo As Command, SS.program_name, " & _
                    " SS.hostname,  " & _
                    " ( Select name From master..sysdatabases Where dbid = SS.dbid ) ""Database"", " & _
                    " SS.status, " & _
                    " convert(varchar(12),SS.login_time,111) + ' ' + convert(varchar(5),SS.login_time,108) as ""Login Time"",  " & _
                    " convert(varchar(12),SS.last_batch,111) + ' ' + convert(varchar(5),SS.last_batch,108) as ""Last Batch"",  " & _
                    " PD.DeltaIo, SS.cmd, SS.net_address " & _
                    " From #PerfDelta As PD Join #SnapShot As SS " & _
                    " On PD.spid = SS.spid " & _
                    " Left Join #DbccOutput As DO " & _
                    " On PD.spid = DO.spid " & _
                    " Where SS.ecid = 0 " & _
                    " And SS.SnapNum = 2 " & _
                    " Order By CpuPercent Desc   " & _
                    " Drop Table #DbccOutput " & _
                    " Drop Table #DbccOutputTemp " & _
                    " lblEnd: " & _
                    " Drop Table #SnapShot" & _
                    " Drop Table #PerfDelta"

    End Sub

    ''' <summary>
    ''' Lists the sessions involved in blocking: those waiting on another session and those that
    ''' others wait on, one row per role. A session in the middle of a chain therefore appears
    ''' twice, once with each Status. Every output column is trimmed text with a display label.
    ''' </summary>
    Public Sub BldBlockingSpidQry()

        ' #blockers_temp takes each sysprocesses row whose spid appears in some other row's
        ' blocked column, and #blocked_temp takes each row with a nonzero blocked value. spid <>
        ' blocked drops sessions recorded as blocking themselves. Union merges both halves and
        ' removes duplicate rows. Sorting by blocked_by puts chain heads first, because a head
        ' blocker's own blocked value is 0. Example: spid 55 waits on 52 and 52 waits on nothing,
        ' which gives 52 'Blocking others' with Blocked By 0, followed by 55 'Blocked by 52'.
        strBlockingSpids = " Create table #blockers_temp ( spid smallint,  " & _
            " blocked_by smallint,  " & _
            " wait_type binary(2), " & _
            " wait_time int,  " & _
            " last_wait_type nchar(32), " & _
            " workstation nchar(128), " & _
            " nt_username nchar(128), " & _
            " login_name nchar(128), " & _
            " application nchar(128), " & _
            " current_command nchar(16), " & _
            " last_batch DateTime " & _
            " )  " & _
            " Create table #blocked_temp ( spid smallint,  " & _
            " blocked_by smallint,  " & _
            " wait_type binary(2), " & _
            " wait_time int,  " & _
            " last_wait_type nchar(32), " & _
            " workstation nchar(128), " & _
            " nt_username nchar(128), " & _
            " login_name nchar(128), " & _
            " application nchar(128), " & _
            " current_command nchar(128), " & _
            " last_batch DateTime " & _
            " ) " & _
            " insert #blockers_temp  " & _
            " Select distinct spid, blocked, waittype, waittime, lastwaittype,  " & _
            " hostname, nt_username, loginame, program_name, cmd, last_batch   " & _
            " from master.dbo.sysprocesses  " & _
            " where spid in (Select blocked from master.dbo.sysprocesses where blocked <> 0) " & _
            " and spid <> blocked " & _
            " insert #blocked_temp  " & _
            " Select distinct spid, blocked, waittype, waittime, lastwaittype,  " & _
            " hostname, nt_username, loginame, program_name, cmd, last_batch   " & _
            " from master.dbo.sysprocesses  " & _
            " where blocked <> 0  " & _
            " and spid <> blocked " & _
            " select ltrim(rtrim(spid)) 'Spid', 'Blocked by ' + cast(blocked_by as varchar(10)) 'Status',  " & _
            " blocked_by 'Blocked By',    " & _
            " ltrim(rtrim(nt_username))'User',  " & _
            " LTrim(RTrim(workstation)) 'WorkStation', " & _
            " ltrim(rtrim(login_name))'Login', " & _
            " ltrim(rtrim(application))'Application', " & _
            " ltrim(rtrim(current_command))'Current Command', " & _
            " ltrim(rtrim(last_batch))'Last Batch', " & _
            " ltrim(rtrim(wait_time))'Wait Time' " & _
            " from #blocked_temp  " & _
            " union " & _
            " select distinct ltrim(rtrim(spid)) 'Spid', 'Blocking others' 'Status',  " & _
            " blocked_by 'Blocked By', " & _
            " ltrim(rtrim(nt_username))'User',  " & _
            " ltrim(rtrim(workstation))'WorkStation', " & _
            " ltrim(rtrim(login_name))'Login', " & _
            " ltrim(rtrim(application))'Application', " & _
            " ltrim(rtrim(current_command))'Current Command', " & _
            " ltrim(rtrim(last_batch))'Last Batch', " & _
            " ltrim(rtrim(wait_time))'Wait Time' " & _
            " from #blockers_temp " & _
            " where spid in (select blocked_by from #blocked_temp)  " & _
            " order by blocked_by " & _
            " drop table #blockers_temp " & _
            " drop table #blocked_temp "

    End Sub

    ''' <summary>
    ''' Produces one row per held or requested lock, with object and index names filled in
    ''' afterwards. The cursor skips Database and Database File rows, which carry no object. For
    ''' every other row it runs two dynamic batches after a USE of that lock's database, because
    ''' sysobjects and sysindexes are per-database. The first batch fills ObjName and ObjOwner, and
    ''' the second fills IndName. Each update touches every #locktable row with the same objId and
    ''' dbid, so rows for an object seen before are simply written again. #locktable stays visible
    ''' inside EXECUTE because it was created in the outer scope.
    ''' </summary>
    Public Sub BldSpLock2Qry()

        ' @spid1 and @spid2 start as NULL, which sends control to the else branch, where the locks
        ' of every session are collected and sorted by spid. The if branch differs only in
        ' limiting req_spid to those two values. Each lock joins spt_values three times: type 'LR'
        ' names the resource, 'LS' the request status, and 'L' the mode, matched on req_mode + 1.
        ' Resource names are cut to four characters and modes to eight before the CASE turns them
        ' into words, and unmatched codes pass through as cut. Owner, object and index names start
        ' empty for the cursor to fill.
        strSpLock2 = " declare @objId int, " & _
                    " @indid int, " & _
                    " @dbid int, " & _
                    " @string Nvarchar(255), " & _
                    " @spid1 int, " & _
                    " @spid2 int " & _
                    " set @spid1 = NULL " & _
                    " set @spid2 = NULL " & _
                    " CREATE TABLE #locktable " & _
                    " ( " & _
                    " spid smallint " & _
                    " ,loginname nvarchar(20) " & _
                    " ,hostname  nvarchar(30) " & _
                    " ,dbid      int " & _
                    " ,dbname    nvarchar(20) " & _
                    " ,ObjOwner  nvarchar(128) " & _
                    " ,objId     int " & _
                    " ,ObjName   nvarchar(128) " & _
                    " ,indid     int " & _
                    " ,IndName   nvarchar(128) " & _
                    " ,Type      nvarchar(40) " & _
                    " ,Resource  nvarchar(16) " & _
                    " ,Mode      nvarchar(40) " & _
                    " ,Status    nvarchar(5) " & _
                    " ) " & _
                    " if @spid1 is not NULL " & _
                    " begin " & _
                    " INSERT #locktable " & _
                    " ( " & _
                    " spid " & _
                    " ,loginname " & _
                    " ,hostname " & _
                    " ,dbid " & _
                    " ,dbname " & _
                    " ,ObjOwner " & _
                    " ,objId " & _
                    " ,ObjName " & _
                    " ,indid " & _
                    " ,IndName " & _
                    " ,Type " & _
                    " ,Resource " & _
                    " ,Mode " & _
                    " ,Status " & _
                    " ) " & _
                    " Select Convert(smallint, l.req_spid) " & _
                    " ,coalesce(substring (s.loginame, 1, 20),'') " & _
                    " ,coalesce(substring (s.hostname, 1, 30),'') " & _
                    " ,l.rsc_dbid " & _
                    " ,substring (db_name(l.rsc_dbid), 1, 20) " & _
                    " ,'' " & _
                    " ,l.rsc_objid " & _
                    " ,'' " & _
                    " ,l.rsc_indid " & _
                    " ,'' " & _
                    " ,case substring (v.name, 1, 4)" & _
                    " when 'RID' then 'Row'" & _
                    " when 'KEY' then 'Key'" & _
                    " when 'PAG' then 'Page'" & _
                    " when 'EXT' then 'Extent'" & _
                    " when 'TAB' then 'Table'" & _
                    " when 'DB' then 'Database'" & _
                    " when 'FIL' then 'Database File'" & _
                    " when 'APP' then 'Application Resource'" & _
                    " when 'MD' then 'MetaData'" & _
                    " when 'HBT' then 'Heap/Btree'" & _
                    " when 'AU' then 'Allocation unit'" & _
                    " else substring (v.name, 1, 4) END " & _
                    " ,substring (l.rsc_text, 1, 16) " & _
                    " ,case substring (u.name, 1, 8)" & _
                    " when 'Sch-S' then 'Schema stability'" & _
                    " when 'Sch-M' then 'Schema modification'" & _
                    " when 'S' then 'Shared'" & _
                    " when 'U' then 'Update'" & _
                    " when 'X' then 'Exclusive'" & _
                    " when 'IS' then 'Intent Shared'" & _
                    " when 'IU' then 'Intent Update'" & _
                    " when 'IX' then 'Intent Exclusive'" & _
                    " when 'SIU' then 'Shared Intent Update'" & _
                    " when 'SIX' then 'Shared Intent Exclusive'" & _
                    " when 'UIX' then 'Update Intent Exclusive'" & _
                    " when 'BU' then 'Bulk Update'" & _
                    " else substring (u.name, 1, 8) END " & _
                    " ,substring (x.name, 1, 5) " & _
                    " from master.dbo.syslockinfo l, " & _
                    " master.dbo.spt_values v, " & _
                    " master.dbo.spt_values x, " & _
                    " master.dbo.spt_values u, " & _
                    " master.dbo.sysprocesses s " & _
                    " where l.rsc_type = v.number " & _
                    " and   v.type = 'LR' " & _
                    " and   l.req_status = x.number " & _
                    " and   x.type = 'LS' " & _
                    " and   l.req_mode + 1 = u.number " & _
                    " and   u.type = 'L' " & _
                    " and   req_spid in (@spid1, @spid2) " & _
                    " and   req_spid = s.spid " & _
                    " End " & _
                    " else " & _
                    " begin " & _
                    " INSERT #locktable " & _
                    " ( " & _
                    " spid " & _
                    " ,loginname " & _
                    " ,hostname " & _
                    " ,dbid " & _
                    " ,dbname " & _
                    " ,ObjOwner " & _
                    " ,objId " & _
                    " ,ObjName " & _
                    " ,indid " & _
                    " ,IndName " & _
                    " ,Type " & _
                    " ,Resource " & _
                    " ,Mode " & _
                    " ,Status " & _
                    " ) " & _
                    " select convert (smallint, l.req_spid) " & _
                    " ,coalesce(substring (s.loginame, 1, 20),'') " & _
                    " ,coalesce(substring (s.hostname, 1, 30),'') " & _
                    " ,l.rsc_dbid " & _
                    " ,substring (db_name(l.rsc_dbid), 1, 20) " & _
                    " ,'' " & _
                    " ,l.rsc_objid " & _
                    " ,'' " & _
                    " ,l.rsc_indid " & _
                    " ,'' " & _
                    " ,case substring (v.name, 1, 4)" & _
                    " when 'RID' then 'Row'" & _
                    " when 'KEY' then 'Key'" & _
                    " when 'PAG' then 'Page'" & _
                    " when 'EXT' then 'Extent'" & _
                    " when 'TAB' then 'Table'" & _
                    " when 'DB' then 'Database'" & _
                    " when 'FIL' then 'Database File'" & _
                    " when 'APP' then 'Application Resource'" & _
                    " when 'MD' then 'MetaData'" & _
                    " when 'HBT' then 'Heap/Btree'" & _
                    " when 'AU' then 'Allocation unit'" & _
                    " else substring (v.name, 1, 4) END " & _
                    " ,substring (l.rsc_text, 1, 16) " & _
                    " ,case substring (u.name, 1, 8)" & _
                    " when 'Sch-S' then 'Schema stability'" & _
                    " when 'Sch-M' then 'Schema modification'" & _
                    " when 'S' then 'Shared'" & _
                    " when 'U' then 'Update'" & _
                    " when 'X' then 'Exclusive'" & _
                    " when 'IS' then 'Intent Shared'" & _
                    " when 'IU' then 'Intent Update'" & _
                    " when 'IX' then 'Intent Exclusive'" & _
                    " when 'SIU' then 'Shared Intent Update'" & _
                    " when 'SIX' then 'Shared Intent Exclusive'" & _
                    " when 'UIX' then 'Update Intent Exclusive'" & _
                    " when 'BU' then 'Bulk Update'" & _
                    " else substring (u.name, 1, 8) END " & _
                    " ,substring (x.name, 1, 5) " & _
                    " from master.dbo.syslockinfo l, " & _
                    " master.dbo.spt_values v, " & _
                    " master.dbo.spt_values x, " & _
                    " master.dbo.spt_values u, " & _
                    " master.dbo.sysprocesses s " & _
                    " where l.rsc_type = v.number " & _
                    " and   v.type = 'LR' " & _
                    " and   l.req_status = x.number " & _
                    " and   x.type = 'LS' " & _
                    " and   l.req_mode + 1 = u.number " & _
                    " and   u.type = 'L' " & _
                    " and   req_spid = s.spid " & _
                    " order by spid " & _
                    " End " & _
                    " DECLARE lock_cursor CURSOR " & _
                    " FOR SELECT dbid, objId, indid FROM #locktable " & _
                    " WHERE Type <>'Database' and Type <> 'Database File' " & _
                    " OPEN lock_cursor " & _
                    " FETCH NEXT FROM lock_cursor INTO @dbid, @objId, @indid " & _
                    " WHILE @@FETCH_STATUS = 0 " & _
                    " BEGIN " & _
                    "    SELECT @string =  'USE ' + quotename(db_name(@dbid)) + char(13) " & _
                    " + 'update #locktable set ObjName = name, ObjOwner = USER_NAME(uid)' " & _
                    " + ' from sysobjects where id = ' + convert(varchar(32),@objId) " & _
                    " + ' and objId = ' + convert(varchar(32),@objId) " & _
                    " + ' and dbid = ' + convert(varchar(32),@dbid) " & _
                    "    EXECUTE (@string) " & _
                    "    SELECT @string =  'USE ' + quotename(db_name(@dbid)) + char(13) " & _
                    " + 'update #locktable set IndName = i.name from sysindexes i ' " & _
                    " + ' where i.id = ' + convert(varchar(32),@objId) " & _
                    " + ' and i.indid = ' + convert(varchar(32),@indid) " & _
                    " + ' and objId = ' + convert(varchar(32),@objId) " & _
                    " + ' and dbid = ' + convert(varchar(32),@dbid) " & _
                    " + ' and #locktable.indid = ' + convert(varchar(32),@indid) " & _
                    "    EXECUTE (@string) " & _
                    "    FETCH NEXT FROM lock_cursor INTO @dbid, @objId, @indid " & _
                    " End " & _
                    " CLOSE lock_cursor " & _
                    " DEALLOCATE lock_cursor " & _
                    " SELECT * FROM #locktable "

    End Sub

    ''' <summary>
    ''' Lists sessions with status, login, host, blocker, database, command, CPU, disk I/O, last
    ''' batch and program, cutting each text column to the longest value present. The datalength
    ''' maxima are turned into strings and spliced into a dynamic SELECT, with defaults such as 5
    ''' for Login when no rows match. Example: if the longest login is 'sa', sysname is Unicode, so
    ''' its datalength is 4 and Login becomes substring(loginname,1,4). Quotes inside the EXECUTE
    ''' text are doubled. A blocked value of 0 shows as '  .'. LastBatch joins mm/dd taken from
    ''' style 111 with hh:mi:ss taken from style 113.
    ''' </summary>
    Public Sub BldspWho2qry()

        ' @loginame is set to NULL, so the first IF jumps straight to LABEL_17PARM1EDITED with the
        ' full sid range and spids 0 through 32767. The checks after it handle other values. A
        ' known login narrows the sid range to that login's sid, and 'active' causes idle sleeping
        ' sessions to be deleted. An all-digit string narrows both spid bounds to that number.
        ' Anything else raises an error and jumps to LABEL_86RETURN. That label drops
        ' #tb1_sysprocesses only if object_id finds it, because the error path arrives before the
        ' table exists.
        strSpWho2 = " declare @loginame sysname, " & _
                    "  @retcode         int " & _
                    " declare " & _
                    " @sidlow         varbinary(85) " & _
                    " ,@sidhigh        varbinary(85) " & _
                    " ,@sid1           varbinary(85) " & _
                    " ,@spidlow         int " & _
                    " ,@spidhigh        int " & _
                    " declare " & _
                    " @charMaxLenLoginName      varchar(6) " & _
                    " ,@charMaxLenDBName         varchar(6) " & _
                    " ,@charMaxLenCPUTime        varchar(10) " & _
                    " ,@charMaxLenDiskIO         varchar(10) " & _
                    " ,@charMaxLenHostName       varchar(10) " & _
                    " ,@charMaxLenProgramName    varchar(10) " & _
                    " ,@charMaxLenLastBatch      varchar(10) " & _
                    " ,@charMaxLenCommand        varchar(10) " & _
                    " declare " & _
                    " @charsidlow              varchar(85) " & _
                    " ,@charsidhigh             varchar(85) " & _
                    " ,@charspidlow              varchar(11) " & _
                    " ,@charspidhigh             varchar(11) " & _
                    " select  @retcode         = 0 " & _
                    " set @loginame = NULL " & _
                    " select @sidlow = convert(varbinary(85), (replicate(char(0), 85))) " & _
                    " select @sidhigh = convert(varbinary(85), (replicate(char(1), 85))) " & _
                    " select  @spidlow         = 0 " & _
                            " ,@spidhigh        = 32767 " & _
                    " IF (@loginame IS     NULL) " & _
                        " GOTO LABEL_17PARM1EDITED " & _
                    " select @sid1 = null " & _
                    " if exists(select * from master.dbo.syslogins where loginname = @loginame) " & _
                        " select @sid1 = sid from master.dbo.syslogins where loginname = @loginame " & _
                    " IF (@sid1 IS NOT NULL) " & _
                    " begin " & _
                        " select @sidlow  = suser_sid(@loginame) " & _
                              " ,@sidhigh = suser_sid(@loginame) " & _
                        " GOTO LABEL_17PARM1EDITED " & _
                    " End " & _
                    " IF (lower(@loginame) IN ('active')) " & _
                    " begin " & _
                        " select @loginame = lower(@loginame) " & _
                        " GOTO LABEL_17PARM1EDITED " & _
                    " End " & _
                    " IF (patindex ('%[^0-9]%' , isnull(@loginame,'z')) = 0) " & _
                    " begin " & _
                        " select  @spidlow   = convert(int, @loginame) " & _
                                " ,@spidhigh  = convert(int, @loginame) " & _
                        " GOTO LABEL_17PARM1EDITED " & _
                    " End " & _
                        " RaisError(15007,-1,-1,@loginame) " & _
                    " select @retcode = 1 " & _
                    " GOTO LABEL_86RETURN " & _
                    " LABEL_17PARM1EDITED: " & _
                    " SELECT " & _
                      " spid " & _
                    " ,status " & _
                    " ,sid " & _
                    " ,hostname " & _
                    " ,program_name " & _
                    " ,cmd " & _
                    " ,cpu " & _
                    " ,physical_io " & _
                    " ,blocked " & _
                    " ,dbid " & _
                    " ,convert(sysname, rtrim(loginame)) " & _
                        " as loginname " & _
                    " ,spid as 'spid_sort' " & _
                    " ,  substring( convert(varchar,last_batch,111) ,6 " & _
                      " ,5 ) + ' ' " & _
                      " + substring( convert(varchar,last_batch,113) ,13 ,8 ) " & _
                        " as 'last_batch_char' " & _
                    " INTO    #tb1_sysprocesses " & _
                    " from master.dbo.sysprocesses   (nolock) " & _
                    " IF (@loginame IN ('active')) " & _
                        " DELETE #tb1_sysprocesses " & _
                        " where   lower(status)  = 'sleeping' " & _
                          " and     upper(cmd)    IN ( " & _
                    " 'AWAITING COMMAND' " & _
                    " ,'MIRROR HANDLER' " & _
                    " ,'LAZY WRITER' " & _
                    " ,'CHECKPOINT SLEEP' " & _
                    " ,'RA MANAGER' " & _
                    " ) " & _
                          " and     blocked       = 0 " & _
                    " Select " & _
                      " @charsidlow     = convert(varchar(85),@sidlow) " & _
                    " ,@charsidhigh    = convert(varchar(85),@sidhigh) " & _
                    " ,@charspidlow     = convert(varchar,@spidlow) " & _
                    " ,@charspidhigh    = convert(varchar,@spidhigh) " & _
                    " SELECT  @charMaxLenLoginName = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength(loginname)) ,5) " & _
              " ) " & _
                    " ,@charMaxLenDBName    = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength( rtrim(convert(varchar(128),db_name(dbid))))) ,6) " & _
              " ) " & _
                    " ,@charMaxLenCPUTime   = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength( rtrim(convert(varchar(128),cpu)))) ,7) " & _
              " ) " & _
                    " ,@charMaxLenDiskIO    = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength( rtrim(convert(varchar(128),physical_io)))) ,6) " & _
              " ) " & _
                    " ,@charMaxLenCommand  = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength( rtrim(convert(varchar(128),cmd)))) ,7) " & _
              " ) " & _
                    " ,@charMaxLenHostName  = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength( rtrim(convert(varchar(128),hostname)))) ,8) " & _
              " ) " & _
                    " ,@charMaxLenProgramName = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength( rtrim(convert(varchar(128),program_name)))) ,11) " & _
              " ) " & _
                    " ,@charMaxLenLastBatch = " & _
        " convert( varchar " & _
                " ,isnull( max( datalength( rtrim(convert(varchar(128),last_batch_char)))) ,9) " & _
              " ) " & _
                    " from  #tb1_sysprocesses " & _
                    " where  spid >= @spidlow " & _
                      " and    spid <= @spidhigh " & _
                    " EXECUTE( " & _
        " ' " & _
              " SET nocount off " & _
              " SELECT " & _
                " SPID          = convert(integer,spid) " & _
              " ,Status        = " & _
                  " Case lower(status) " & _
                    " When ''sleeping'' Then lower(status) " & _
                    " Else                   upper(status) " & _
                  " End              ,Login         = substring(loginname,1,' + @charMaxLenLoginName + ') " & _
              " ,HostName      = " & _
                  " Case hostname " & _
                    " When Null  Then ''  .'' " & _
                    " When '' '' Then ''  .'' " & _
                    " Else    substring(hostname,1,' + @charMaxLenHostName + ') " & _
                  " End " & _
                " ,BlkBy         = " & _
                  " CASE              " & _
                    " isnull(convert(char(5),blocked),''0'') " & _
                    " When ''0'' Then ''  .'' " & _
                    " Else           " & _
                    " isnull(convert(char(5),blocked),''0'') " & _
                  " End " & _
                " ,DBName        = substring(case when dbid = 0 then null when dbid <> 0 then db_name(dbid) end,1,' + @charMaxLenDBName + ') " & _
                " ,Command       = substring(cmd,1,' + @charMaxLenCommand + ') " & _
                " ,CPUTime       = convert(integer,cpu) /*substring(convert(varchar,cpu),1,' + @charMaxLenCPUTime + ') */ " & _
                " ,DiskIO        = convert(integer,physical_io) /*substring(convert(varchar,physical_io),1,' + @charMaxLenDiskIO + ') */ " & _
                " ,LastBatch     = substring(last_batch_char,1,' + @charMaxLenLastBatch + ') " & _
                " ,ProgramName   = substring(program_name,1,' + @charMaxLenProgramName + ') " & _
                " ,SPID          = convert(char(5),spid) " & _
            " from  #tb1_sysprocesses " & _
            " where  spid >= ' + @charspidlow  + ' " & _
            " and    spid <= ' + @charspidhigh + ' " & _
                " SET nocount on " & _
        " ' " & _
          " ) LABEL_86RETURN: " & _
            " if (object_id('tempdb..#tb1_sysprocesses') is not null) " & _
            " drop table #tb1_sysprocesses "

    End Sub

End Module
