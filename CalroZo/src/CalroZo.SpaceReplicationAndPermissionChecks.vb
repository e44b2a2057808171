' Runs health checks for a SQL Server monitoring service and emails alerts. The T2 checks cover
' blocked processes, data-file fill, fixed-disk fill and the SQL Agent state, all on the open
' T2RemoteCN or over WMI; the T3 checks compare replicated row counts and look for permission
' grants not covered by exclusions. Each check first clears its T2_msg_back or T3_msg_back, then
' writes a status field ("OK" or "Failed") and a message, so the caller must read them after each
' call and before the next one. Thresholds come from the strArray entry at LoopCnt_Saved. Errors
' are written to EventLog1 or EventLog3 rather than thrown.
#Region " Imports "
Imports System.ServiceProcess
Imports System.Data.sql
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports System.Configuration.Install


#End Region


Partial Public Class CalroZo
    Inherits System.ServiceProcess.ServiceBase

#Region " Variable declarations "

#Region "T3 Variables"

#Region "Set Job Variables"

#End Region

#Region "Permissions Variables"
#End Region

#End Region

#Region "T2 Varibales"
#Region "Set Job Variables"
#End Region

#End Region
#Region "Event Log"
#End Region

#End Region



#Region "Public Subs"

    ''' <summary>
    ''' Sends the prepared T3 subject and body from T3_strFrom to T3_strRecipients through
    ''' T3_strEmailServer. Every failure is written to EventLog3 and swallowed, so callers never see
    ''' an exception from this method.
    ''' </summary>
    Public Sub T3_SendEmail(ByVal TypeError As String)
        Dim SmtpClient As SmtpClient = Nothing
        Try
            Using mail As New MailMessage(T3_strFrom, T3_strRecipients, T3_mailSubject, T3_mailbody)
                SmtpClient = New SmtpClient(T3_strEmailServer)
                ' With both user and port blank, the client keeps its default port and uses the
                ' service account's credentials. Otherwise each setting is applied on its own: for
                ' example, a blank user with port "587" sends on port 587 using default
                ' credentials.
                If T3_strEmailUser = "" And T3_strEmailPort = "" Then
                    SmtpClient.UseDefaultCredentials = True
                    SmtpClient.Send(mail)
                Else
                    If T3_strEmailPort <> "" Then
                        ' A port that is not a whole number throws here, before anything is sent,
                        ' and is logged by one of the handlers below.
                        SmtpClient.Port = CInt(T3_strEmailPort)
                    End If
                    If T3_strEmailUser <> "" Then
                        SmtpClient.Credentials = New System.Net.NetworkCredential(T3_strEmailUser, T3_strEmailPassword)
                    Else
                        SmtpClient.UseDefaultCredentials = True
                    End If
                    SmtpClient.Send(mail)
                End If
            End Using
        Catch fe As FormatException
            ' A malformed sender or recipient address in the MailMessage constructor shows up here
            ' as a FormatException.
            EventLog3.WriteEntry("Formatting Exception with email " & fe.Message, EventLogEntryType.Error)
        Catch smte As SmtpException
            EventLog3.WriteEntry("SMTP Exception with email. You should disable sending email " & _
            Chr(13) & Chr(10) & "until the problem is resolved. verify that the name of your smtp  " & _
             Chr(13) & Chr(10) & "server is correct" & smte.Message, EventLogEntryType.Error)
        Catch ex As Exception
            EventLog3.WriteEntry("There was a problem sending Email " & ex.Message, EventLogEntryType.Error)
        Finally
            ' The client is disposed here rather than by the Using block, so it is released even
            ' when the send throws.
            If SmtpClient IsNot Nothing Then SmtpClient.Dispose()
        End Try
    End Sub

#Region "T2 Subs"
    ''' <summary>
    ''' Counts the sessions that are blocked and have waited more than 15000 ms (15 seconds). Any
    ''' such session sets BlockingError to "Failed"; a count of zero sets it to "OK". T2RemoteCN
    ''' must already be open.
    ''' </summary>
    Private Sub T2_CheckRecordblocks()
        Dim RecordsBlocked As Integer
        Dim cmdCountBlocks As New SqlCommand
        T2_msg_back = ""
        cmdCountBlocks.CommandText = "Select count(*) from master.dbo.sysprocesses where blocked <> 0 and waittime > 15000"
        cmdCountBlocks.Connection = T2RemoteCN
        Try
            ' ExecuteScalar returns an Object, which is implicitly converted to Integer; count(*)
            ' always returns one non-null value.
            RecordsBlocked = cmdCountBlocks.ExecuteScalar
            If RecordsBlocked > 0 Then
                BlockingError = "Failed"
                T2_msg_back = "Transactions are being blocked."
            Else
                BlockingError = "OK"
            End If
        Catch ex As Exception
            ' A query failure is reported as "Failed" as well, so the caller cannot tell it apart
            ' from real blocking without reading the event log.
            BlockingError = "Failed"
            T2_msg_back = "Issues checking Blocking Status check event log"
            EventLog1.WriteEntry("Unable to check Blocking Status for server: " & CurrentDBInstance & "Error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Reports every database filegroup whose files average above
    ''' strArray(LoopCnt_Saved).FileFullPercent of their maximum size. Only files with a fixed cap
    ''' (max size above zero) are counted. Example: size 900 and max size 1000 gives 900*100/1000 =
    ''' 90, which is reported when the threshold is 85. Integer division truncates, so 899 gives 89.
    ''' </summary>
    Private Sub T2_CheckDBFileSize()
        Dim cmdFileSpace As New SqlCommand
        Dim FileRdr As SqlDataReader = Nothing
        Dim str_ConnServ As String
        T2_msg_back = ""
        ' Servers marked "2000" lack sys.master_files, so the older sysaltfiles and sysdatabases
        ' views are queried instead. Both queries return name, group id and percent in that column
        ' order.
        If strArray(LoopCnt_Saved).ServerVer <> "2000" Then
            ' The size is cast to bigint before multiplying by 100 so that large page counts
            ' cannot overflow int arithmetic.
            cmdFileSpace.CommandText = "select DB_Name(database_id) [Database], data_space_id [Group ID], avg(((cast(size as bigint) * 100) / max_size)) [%Full]" & _
                            " from sys.master_files where max_size > 0" & _
                            " group by [database_id],[data_space_id]" & _
                            " having avg(((cast(size as bigint) * 100) / max_size)) > " & strArray(LoopCnt_Saved).FileFullPercent
        Else
            cmdFileSpace.CommandText = "select db.name as [Database], sf.groupid as [Group], avg(((cast(sf.size as bigint) * 100) / sf.maxsize)) [%Full]" & _
                            " from sysaltfiles sf, sysdatabases db " & _
                            " where(sf.dbid = db.dbid) " & _
                            " and maxsize > 0 " & _
                            " group by db.name,sf.groupid " & _
                            " having avg(((cast(size as bigint) * 100) / maxsize)) > " & strArray(LoopCnt_Saved).FileFullPercent
        End If

        cmdFileSpace.Connection = T2RemoteCN
        Try
            ' Collects entries such as "Sales ID:1, " for every filegroup over the threshold.
            T2_BigFiles = ""
            FileRdr = cmdFileSpace.ExecuteReader
            If FileRdr.HasRows = True Then
                While FileRdr.Read
                    ' The group id is read as an Object and passed through CStr, so it works
                    ' whichever integer type each query's id column returns.
                    T2_BigFiles = T2_BigFiles + FileRdr.GetString(0) & " ID:" & CStr(FileRdr.GetValue(1)) & ", "
                End While
                DBFileError = "Failed"
                T2_msg_back = "Database file group has a near full condition check: " & T2_BigFiles
                FileRdr.Close()
            Else
                DBFileError = "OK"
                FileRdr.Close()
            End If
        Catch ex As SqlClient.SqlException
            EventLog1.WriteEntry("SQL Exception while trying to query the database " & _
            Chr(13) & Chr(10) & " for database file sizes, ERROR = " & _
            Chr(13) & Chr(10) & ex.Message, EventLogEntryType.Error)
            DBFileError = "Failed"
            T2_msg_back = "Error encountered while trying to check database file sizes, see event log."
        Catch ex As Exception
            EventLog1.WriteEntry("Error while trying to query the database " & _
            Chr(13) & Chr(10) & " for database file sizes, ERROR = " & _
            Chr(13) & Chr(10) & ex.Message, EventLogEntryType.Error)
            DBFileError = "Failed"
            T2_msg_back = "Error encountered while trying to check database file sizes, see event log."
        Finally
            ' This second Close covers exceptions thrown before the Close calls above. Closing a
            ' reader that is already closed has no effect.
            If FileRdr IsNot Nothing Then FileRdr.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Uses late-bound WMI on CurrentServer to read local fixed disks (DriveType 3). Only drives
    ''' whose letter appears in strArray(LoopCnt_Saved).CheckFiles are compared with
    ''' DriveFullPercent, and every drive over the limit is listed in DiskThatFailed.
    ''' </summary>
    Private Sub T2_CheckDriveSize()
        Dim objWMIServiceL As Object
        Dim objItem As Object
        Dim objWMIServiceR As Object
        Dim ItemDisk As Object
        Dim colItems As Object
        Dim colDiskSpace As Object
        Dim intRoundPercent As Long
        Dim intDiskFreeSpace As Long
        Dim intDiskSize As Long
        Dim strDiskLetter As String
        DiskThatFailed = ""
        T2_msg_back = ""

        Try

            ' The impersonate level makes the remote WMI query run under the service's own
            ' identity.
            objWMIServiceR = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & CurrentServer & "\root\cimv2")

            colDiskSpace = objWMIServiceR.ExecQuery("Select * from Win32_LogicalDisk Where DriveType = " & 3 & "")
            For Each ItemDisk In colDiskSpace
                strDiskLetter = ItemDisk.deviceID
                ' A DeviceID such as "C:" is reduced to "C" for the CheckFiles membership test.
                strDiskLetter = strDiskLetter.Substring(0, 1)
                If strArray(LoopCnt_Saved).CheckFiles.Contains(strDiskLetter) = True Then
                    intDiskFreeSpace = ItemDisk.FreeSpace
                    intDiskSize = ItemDisk.Size
                    ' The "/" operator is floating-point division, and the result is rounded when
                    ' stored in a Long. Example: 33.4 GB free of 100 GB gives 100 - 33.4 = 66.6,
                    ' stored as 67; that fails when DriveFullPercent is 60.
                    intRoundPercent = (100 - ((intDiskFreeSpace / intDiskSize) * 100))
                    If intRoundPercent > strArray(LoopCnt_Saved).DriveFullPercent Then
                        DiskSpaceError = "Failed"
                        ' Appends to a space-separated list such as "C: E: ", so one message names
                        ' all the full drives.
                        DiskThatFailed = DiskThatFailed + ItemDisk.DeviceID + " "
                    End If
                End If
            Next
            If DiskSpaceError = "Failed" Then
                T2_msg_back = "Disk drive space is low. Disk=" & DiskThatFailed
            End If
        Catch ex As Exception
            EventLog1.WriteEntry("WELVATO had a problem collecting Disk space for server " & CurrentServer & "Error: " & ex.Message, EventLogEntryType.Error)
            DiskSpaceError = "Failed"
            T2_msg_back = "Issues were encounted trying to collect disk space please check the event log."
        End Try
    End Sub

    ''' <summary>
    ''' Asks xp_servicecontrol for the SQL Server Agent state and treats any text other than exactly
    ''' "Running." as a failure. This includes states such as "Stopped." and also differences in
    ''' case or punctuation.
    ''' </summary>
    Private Sub T2_CheckAgentRunning()
        Dim AgentStatus As String
        Dim cmdCheckAgent As New SqlCommand
        cmdCheckAgent.CommandText = "exec master.dbo.xp_servicecontrol 'querystate','sqlserveragent'"
        cmdCheckAgent.Connection = T2RemoteCN
        T2_msg_back = ""
        Try
            AgentStatus = cmdCheckAgent.ExecuteScalar
            If AgentStatus <> "Running." Then
                AgentError = "Failed"
                T2_msg_back = "Job scheduling Agent is not running."
            End If
        Catch ex As Exception
            EventLog1.WriteEntry("WELVATO had a problem checking that the Agent was running " & CurrentServer & "Error: " & ex.Message, EventLogEntryType.Error)
            AgentError = "Failed"
            T2_msg_back = "WELVATO had a problem checking that the Agent was running check the event log for errors"
        End Try
    End Sub

#End Region

#Region "T3Subs"

    'Replication status
    Private Sub T3_CheckReplicationArticles(ByVal Articles As String)
        ' Articles holds records of the form "article,database,server,variance", separated by "|".
        ' For each record, the same count(*) is run on the publisher (T3RemoteCN) and on the named
        ' subscriber database, and the difference is compared with the record's variance. The
        ' first out-of-sync or failing record ends the method, so later records are not checked.
        Dim Source_ArticleCnt As Integer
        Dim CN_SQL_WELVATODatabase As SqlConnection = Nothing
        Dim cmdRepl_DBTables As SqlCommand
        Dim Dest_ArticleCnt As Integer
        Dim ArticleVariance As Integer
        Dim intPosition As Integer
        Dim articleName As String
        Dim intLength As Integer
        Dim strCharacter As String
        Dim strServerName As String
        Dim strDatabaseName As String
        Dim strSrcDBase As String
        Dim intNameID As Integer
        Dim strTableName As String
        Dim strFldList As String
        Dim strJoin As String
        Dim strJoinCriteria As String
        Dim strWhere As String
        Dim strPK As String
        Dim strFields As String
        Dim strAllowedVariance As String
        Dim mySQLstring As String
        Dim accessCN As OleDb.OleDbConnection
        T3_msg_back = ""
        ' Appending "|" gives the last record the same end marker as the others, so the variance
        ' parser below always finds a terminator. Example: "Orders,Sales,SUB1,10|" gives article
        ' "Orders" (positions 1-6), database "Sales" (8-12), server "SUB1" (14-17) and variance
        ' "10" (19-20).
        Dim strArticles As String = Articles & "|"

        intPosition = 1 ' Set postion to 1 (first character)
        intNameID = 1 ' The first article starts at the first character
        Do
            strCharacter = Mid$(strArticles, intPosition, 1) ' Get character at current position
            If strCharacter = "," Then
                ' We found a comma, so get the full article name from the PREVIOUS postition to this one
                ' The length = current position - previous position (we already found the next position)
                intLength = intPosition - intNameID
                articleName = Mid$(strArticles, intNameID, intLength)
                ' We are done with this article, so set the current position + 1 as the new article start position
                intNameID = intPosition + 1
                ' Each nested loop scans forward to the next delimiter and takes the text between
                ' intNameID and that delimiter as the next field. If a "|" appears before the
                ' expected comma, the Loop Until tests end every level and that record is skipped.
                Do
                    ' Get character at next position
                    intPosition = intPosition + 1
                    strCharacter = Mid$(strArticles, intPosition, 1)
                    If strCharacter = "," Then

                        intLength = intPosition - intNameID
                        strDatabaseName = Mid$(strArticles, intNameID, intLength)
                        intNameID = intPosition + 1
                        Do
                            'We should be on the source server location which is blank from the T2 insert.
                            intPosition = intPosition + 1
                            strCharacter = Mid$(strArticles, intPosition, 1)
                            If strCharacter = "," Then
                                intLength = intPosition - intNameID
                                strServerName = Mid$(strArticles, intNameID, intLength)
                                intNameID = intPosition + 1
                                Do
                                    ' Get character at next position
                                    intPosition = intPosition + 1
                                    strCharacter = Mid$(strArticles, intPosition, 1)
                                    If strCharacter = "|" Then

                                        Try
                                            ' We found our END marker, so get the allowed variance from the PREVIOUS postition to this one
                                            ' The length = current position - previous position (we already found the next position)
                                            intLength = intPosition - intNameID
                                            strAllowedVariance = Mid$(strArticles, intNameID, intLength)
                                            intNameID = intPosition + 1
                                            ' When T3_AlternateConnection is set, the subscriber
                                            ' is opened with the T3_AltUser SQL login; otherwise
                                            ' the service's Windows identity is used.
                                            CN_SQL_WELVATODatabase = New SqlConnection
                                            If T3_AlternateConnection <> "" Then
                                                CN_SQL_WELVATODatabase.ConnectionString = "Data Source=" & strServerName & ";Initial Catalog=" & strDatabaseName & _
                                                                                      ";Integrated Security=False;Connect Timeout=30;User ID = " & T3_AltUser & _
                                                                                     ";Pwd = " & T3_AltPwd
                                            Else
                                                CN_SQL_WELVATODatabase.ConnectionString = "Data Source=" & strServerName & ";Initial Catalog=" & strDatabaseName & _
                                                                                       ";Integrated Security=True;Connect Timeout=30"
                                            End If

                                            Try
                                                CN_SQL_WELVATODatabase.Open()
                                            Catch ex As Exception 'Generic Error
                                                EventLog3.WriteEntry("Failed to open Subscription server: " & strServerName & _
                                                ", Database: " & strDatabaseName & ", Publisher Server: " & T3_CurrentServer & ", Error = " & ex.Message, EventLogEntryType.Error)
                                                ' A subscriber that cannot be opened is logged and
                                                ' ends the method without changing ReplError or
                                                ' T3_msg_back. The outer Finally still runs on this
                                                ' exit.
                                                Exit Sub
                                            End Try
                                            ' The "use" statement switches the current database of
                                            ' whichever session runs it. On T3RemoteCN that switch
                                            ' stays in effect for later commands on the same
                                            ' connection.
                                            mySQLstring = " use " & strDatabaseName & "; select count(*) from " & articleName & ";"
                                            cmdRepl_DBTables = New SqlCommand
                                            cmdRepl_DBTables.Connection = T3RemoteCN
                                            cmdRepl_DBTables.CommandText = mySQLstring
                                            ' This allows each count up to 120 seconds instead of
                                            ' the SqlCommand default of 30.
                                            cmdRepl_DBTables.CommandTimeout = (120)

                                            Source_ArticleCnt = cmdRepl_DBTables.ExecuteScalar
                                            cmdRepl_DBTables = New SqlCommand
                                            cmdRepl_DBTables.Connection = CN_SQL_WELVATODatabase
                                            cmdRepl_DBTables.CommandText = mySQLstring
                                            cmdRepl_DBTables.CommandTimeout = (120)
                                            Dest_ArticleCnt = cmdRepl_DBTables.ExecuteScalar
                                            ' The subscriber connection is closed after each
                                            ' record and a new one is created for the next record,
                                            ' because server and database can differ from record
                                            ' to record.
                                            CN_SQL_WELVATODatabase.Close()

                                            ArticleVariance = Math.Abs(Source_ArticleCnt - Dest_ArticleCnt)
                                            ' The allowed variance is converted to a number here.
                                            ' Equality counts as a failure: 1000 rows against 990
                                            ' with an allowed variance of 10 fails. A non-numeric
                                            ' value raises an exception, which the handlers below
                                            ' catch.
                                            If ArticleVariance >= strAllowedVariance Then 'compare to the variance allowed 
                                                ReplError = "Failed"
                                                T3_msg_back = "Replication is out of Sync. "
                                                ' Stops at the first article out of sync, so the
                                                ' message describes only that failure.
                                                Exit Sub

                                            End If
                                        Catch ex As SqlException
                                            EventLog3.WriteEntry("SQL Exception for replication failed for Subscription server: " & strServerName & _
                                            ", Database: " & strDatabaseName & ", Publisher Server: " & T3_CurrentServer & ", Error = " & ex.Message, EventLogEntryType.Error)
                                            ReplError = "Failed"
                                            T3_msg_back = "SQL Exception while checking replication please check the eventlog"
                                            Exit Sub
                                        Catch ex As Exception
                                            EventLog3.WriteEntry("Article validation for replication failed for Subscription server: " & strServerName & _
                                            ", Database: " & strDatabaseName & ", Publisher Server: " & T3_CurrentServer & ", Error = " & ex.Message, EventLogEntryType.Error)
                                            ReplError = "Failed"
                                            T3_msg_back = "Exception occured while checking replication please check the eventlog"
                                            Exit Sub
                                        Finally
                                            If CN_SQL_WELVATODatabase IsNot Nothing Then CN_SQL_WELVATODatabase.Close()
                                        End Try


                                        ' Exit Do leaves only the innermost loop. The enclosing
                                        ' Loop Until tests see the same "|" and exit in turn, and
                                        ' the outer scan resumes one character past the marker, at
                                        ' the next record's first character.
                                        Exit Do
                                    End If
                                Loop Until strCharacter = "|"
                            End If
                        Loop Until strCharacter = "|"
                    End If
                Loop Until strCharacter = "|"
            End If
            ' The scan ends once the position reaches the appended final "|", so that marker is
            ' never examined as the start of a new record.
            intPosition = intPosition + 1 ' Move on to the next character
        Loop While intPosition < strArticles.Length

    End Sub

    '____________________________________________________________________
    'This is the exclusions and permissions monitoring
    '____________________________________________________________________

    Private Sub T3_CheckPermissionDataBases()
        ' For each database listed for T3_CurrentServer in WELVATO_Databases, runs the
        ' server-level check and then the database-level check, reading the result from
        ' intCountPermErrs after each call. The first non-zero count sets PermError to "Failed"
        ' and stops the scan. The setup calls above must run first because they open SQLPermCN,
        ' which the Finally block closes.
        Dim CN_WELVATO_Database As OleDb.OleDbConnection = Nothing
        Dim cmd_GetDatabase As OleDb.OleDbCommand
        Dim rs_GetDatabase As OleDb.OleDbDataReader = Nothing
        ' SQLPermCN is opened in T3_BuildPermissionReaderTables and is closed only once the loop
        ' below ends or fails, together with SQLDestCN.
        T3_BuildPermissionReaderTables()
        T3_LoadPermissionTempTables()
        T3_msg_back = ""
        Try
            CN_WELVATO_Database = New OleDb.OleDbConnection
            cmd_GetDatabase = New OleDb.OleDbCommand

            CN_WELVATO_Database.ConnectionString = "Provider=SQLOLEDB;OLE DB Services = -2;Initial Catalog=WELVATO;Integrated Security=" & _
                                                            "SSPI;Data Source=" & T3_strWELVATOServer
            ' Single quotes are doubled so that a server name containing an apostrophe stays
            ' inside the SQL literal. The same escaping is used in the methods below.
            cmd_GetDatabase.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = '" & Replace(T3_CurrentServer, "'", "''") & "'"
            CN_WELVATO_Database.Open()
            cmd_GetDatabase.Connection = CN_WELVATO_Database
            rs_GetDatabase = cmd_GetDatabase.ExecuteReader
            While rs_GetDatabase.Read

                T3_CheckServerExceptions(rs_GetDatabase.Item(0).ToString)
                ' A server-level finding ends the scan before the database check runs for that
                ' database.
                If intCountPermErrs <> 0 Then
                    PermError = "Failed"
                    T3_msg_back = "Server Security has been altered."
                    Exit While
                End If
                'If Server level goes up do not check database level it will not make any sense.
                T3_CheckDatabaseExceptions(rs_GetDatabase.Item(0).ToString)
                If intCountPermErrs <> 0 Then

                    PermError = "Failed"
                    T3_msg_back = "Database Security has been altered."
                    Exit While
                End If
            End While

        Catch ex As Exception
            EventLog3.WriteEntry("Sub CheckPermissionDatabases has encounterd a problem on server " & T3_CurrentDBInstance & " ERROR:" & ex.Message, EventLogEntryType.Error)
            PermError = "Failed"
            T3_msg_back = "Issues monitoring Permission on this server please check eventlog"

        Finally
            If rs_GetDatabase IsNot Nothing Then rs_GetDatabase.Close()
            If CN_WELVATO_Database IsNot Nothing Then CN_WELVATO_Database.Close()
            ' SQLPermCN must be closed here because T3_BuildPermissionReaderTables sets its
            ' ConnectionString, which a SqlConnection only allows while it is closed. Closing a
            ' connection that is already closed has no effect.
            SQLPermCN.Close()
            SQLDestCN.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Counts the object grants of CNExcep's current database that are matched by no exclusion or
    ''' ignore row. DatabaseName is stamped onto each grant as DBase so that it can be joined
    ''' against the per-database exclusion tables. The count is left in intCountPermErrs for the
    ''' caller.
    ''' </summary>
    Private Sub T3_CheckDatabaseExceptions(ByVal DatabaseName As String)
        Dim CN_DIABobjExcept As OleDb.OleDbConnection
        Dim CMD_DIABobjExcept As OleDb.OleDbCommand
        Dim RS_DIABobjExcept As OleDb.OleDbDataReader

        CMD_DIABobjExcept = New OleDb.OleDbCommand
        Try
            Dim strServer As String = Replace(T3_CurrentServer, "'", "''")
            Dim strDatabase As String = Replace(DatabaseName, "'", "''")
            ' #TempObjPermissions has the seven columns returned by sp_helprotect, so INSERT ...
            ' EXEC can capture that output. The rows are then copied into #ObjectPermissions with
            ' the database name added.
            CMD_DIABobjExcept.CommandText = "create table #ObjectPermissions(DBase nvarchar(50),Object nvarchar(250)," & _
                "Grantee nvarchar(100), Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100))" & _
                " create table #TempObjPermissions(Owner nvarchar(50),Object nvarchar(250)," & _
                "Grantee nvarchar(100), Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " & _
                " insert into #TempObjPermissions " & _
                " exec sp_helprotect " & _
                " insert into #ObjectPermissions " & _
                " (DBase,Object,Grantee,Grantor,ProtectType,Action, TableCol) " & _
                " select '" & strDatabase & "',Object,Grantee,Grantor,ProtectType,Action,TableCol from #TempObjPermissions " & _
                " select count(*) " & _
                " from #ObjectPermissions A  " & _
                " Join ##" & GlobalUnique & "_WELVATO_Servers as S on S.ServerName = '" & strServer & "' " & _
                " join ##" & GlobalUnique & "_WELVATO_Databases as DB on DB.DatabaseName = A.DBase and DB.ServerName = S.ServerName and DB.DatabaseName = '" & strDatabase & "' " & _
                " left Join ##" & GlobalUnique & "_WELVATO_DatabaseUserExclusions as DUE on A.Grantee = DUE.UserName " & _
                " and S.ServerName = DUE.ServerName " & _
                " and DB.DatabaseName = DUE.DatabaseName  " & _
                "  Left Join ##" & GlobalUnique & "_WELVATO_ObjectExclusions as OE on A.Grantee = OE.Grantee and  " & _
                " A.Object = OE.Object and  " & _
                " A.Action = OE.Action and  " & _
                " DB.DatabaseName = OE.DatabaseName and " & _
                " S.ServerName = OE.ServerName " & _
                " Left Join ##" & GlobalUnique & "_WELVATO_DatabaseActionExclusions as DAE on A.Action = DAE.Action " & _
                " and S.ServerName = DAE.ServerName " & _
                " and DB.DatabaseName = DAE.DatabaseName" & vbTab & " " & _
                " Left Join ##" & GlobalUnique & "_WELVATO_ServerUserExclusions as SUE on A.Grantee = SUE.UserName " & _
                " and S.ServerName = SUE.ServerName" & _
                " left join ##" & GlobalUnique & "_WELVATO_Database_Ignore_Records as DIR on DIR.ServerName = '" & strServer & "' and A.DBase = DIR.DatabaseName " & _
                "and A.Grantee = DIR.Grantee and A.Object = DIR.Object and A.Action = DIR.Action " & _
                " where DUE.UserName Is null " & _
                " and OE.Grantee is null " & _
                " and DAE.Action is null " & _
                " and SUE.UserName is null " & _
                " and DIR.Grantee is null " & _
                " drop table #TempObjPermissions " & _
                " drop table #ObjectPermissions "
            CMD_DIABobjExcept.Connection = CNExcep
            intCountPermErrs = CMD_DIABobjExcept.ExecuteScalar
        Catch ex As Exception
            ' A missing table or object, such as an absent GlobalUnique table, surfaces as
            ' "Invalid object" and is treated as zero findings. Any other error is logged and
            ' marks the server status as failed.
            If ex.Message.Contains("Invalid object") Then
                intCountPermErrs = 0
            Else
                EventLog3.WriteEntry("Unable to open a connection for Exceptions Error = " & ex.Message, EventLogEntryType.Error)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens SQLPermCN to the WELVATO catalog on T3_strWELVATOServer, with a 10-second connect
    ''' timeout. It then prepares reader commands for each exclusion and ignore table, each filtered
    ''' to T3_CurrentServer. None of the commands are run here; they stay in fields that are bound
    ''' to the open SQLPermCN.
    ''' </summary>
    Private Sub T3_BuildPermissionReaderTables()

        Try
            Dim strServer As String = Replace(T3_CurrentServer, "'", "''")
            ' Setting ConnectionString on an open SqlConnection throws, so SQLPermCN must be
            ' closed on entry. T3_CheckPermissionDataBases guarantees this by closing it in its
            ' Finally block.
            SQLPermCN.ConnectionString = "Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10;Data Source=" & T3_strWELVATOServer
            SQLPermCN.Open()

            cmdRead_WELVATO_Servers = New SqlClient.SqlCommand
            cmdRead_WELVATO_Servers.CommandText = "SELECT ServerName FROM WELVATO_Servers where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Servers.Connection = SQLPermCN

            cmdRead_WELVATO_Databases = New SqlClient.SqlCommand
            cmdRead_WELVATO_Databases.CommandText = "SELECT DatabaseName, ServerName FROM WELVATO_Databases where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Databases.Connection = SQLPermCN

            cmdRead_WELVATO_ServerRoleExclusions = New SqlClient.SqlCommand
            cmdRead_WELVATO_ServerRoleExclusions.CommandText = "SELECT ServerName, Roles FROM WELVATO_ServerRoleExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_ServerRoleExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_DatabaseRoleExclusions = New SqlClient.SqlCommand
            cmdRead_WELVATO_DatabaseRoleExclusions.CommandText = "SELECT ServerName, DatabaseName, DatabaseRole FROM WELVATO_DatabaseRoleExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_DatabaseRoleExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_ServerUserExclusions = New SqlClient.SqlCommand
            cmdRead_WELVATO_ServerUserExclusions.CommandText = "SELECT ServerName, UserName FROM WELVATO_ServerUserExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_ServerUserExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_Server_RecordExclusions = New SqlClient.SqlCommand
            cmdRead_WELVATO_Server_RecordExclusions.CommandText = "SELECT ServerName, UserName, Role FROM WELVATO_Server_RecordExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Server_RecordExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_databaseUserExclusions = New SqlClient.SqlCommand
            cmdRead_WELVATO_databaseUserExclusions.CommandText = "SELECT ServerName, DatabaseName, UserName FROM WELVATO_DatabaseUserExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_databaseUserExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_Server_Ignore_Records = New SqlClient.SqlCommand
            cmdRead_WELVATO_Server_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, UserName, GroupName, IgnoreFlag FROM WELVATO_Server_Ignore_Records where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Server_Ignore_Records.Connection = SQLPermCN

            cmdRead_WELVATO_ObjectExclusions = New SqlClient.SqlCommand
            cmdRead_WELVATO_ObjectExclusions.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action FROM WELVATO_ObjectExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_ObjectExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_DatabaseActionExclusions = New SqlClient.SqlCommand
            cmdRead_WELVATO_DatabaseActionExclusions.CommandText = "SELECT ServerName, DatabaseName, Action FROM WELVATO_DatabaseActionExclusions where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_DatabaseActionExclusions.Connection = SQLPermCN

            cmdRead_WELVATO_Database_Ignore_Records = New SqlClient.SqlCommand
            cmdRead_WELVATO_Database_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action, IgnoreFlag FROM WELVATO_Database_Ignore_Records where ServerName = '" & strServer & "' "
            cmdRead_WELVATO_Database_Ignore_Records.Connection = SQLPermCN

        Catch ex As Exception
            EventLog3.WriteEntry("There was a problem with the sub BuildPermissionReaderTables Error:" & ex.Message, EventLogEntryType.Error)
            ' The failure is recorded in the server status and not rethrown, so
            ' T3_CheckPermissionDataBases goes on to its next steps even after this error.
            T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")

        End Try

    End Sub

#End Region


#End Region


End Class
