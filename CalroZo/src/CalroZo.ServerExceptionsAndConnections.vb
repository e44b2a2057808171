' Connects a Windows service to monitored SQL Server instances and checks their role memberships
' against exclusion lists. T2_DBConnect and T3_DBConnect each open a master connection with
' Windows authentication over TCP, falling back to named pipes. Each keeps its own pipe-delimited
' problem-server string, so an instance that fails both ways gets one more round, with five extra
' seconds of timeout, before it is marked Failed. T3_CheckServerExceptions runs one batch that
' lists server-role and database-role members, drops any row matched by the
' ##<GlobalUnique>_WELVATO_ exclusion tables and stores the remaining count in intCountPermErrs.
' Load_Variables must run before it, because it builds the user-listing script that batch embeds,
' and the remaining functions cut the user name or password value out of a connection string.
Imports System.Security.Principal
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Imports Microsoft.Win32
Imports System
Imports System.Net.Mail
Imports System.Diagnostics
Imports System.ServiceProcess
Imports System.Threading
Imports System.Data.Sql
Imports System.Data.Odbc

Partial Public Class CalroZo
    Inherits ServiceBase

    ''' <summary>
    ''' Counts role memberships on the current server and in DatabaseName that no exclusion covers,
    ''' leaving the total in intCountPermErrs. It reads T3_CurrentServer, AlternateConnection,
    ''' T3_AltUser, T3_AltPwd and GlobalUnique, and keeps its connection in the shared field
    ''' CNExcep.
    ''' </summary>
    Private Sub T3_CheckServerExceptions(ByVal DatabaseName As String)
        Dim SqlCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim UserFromString As String
        Dim PasswordFromString As String

        ' Any connection left from the previous call is closed here, since the method does not
        ' close CNExcep when it returns.
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New OleDb.OleDbConnection
        Dim tempUserRoleAccess As String
        Dim GetRolesTempuserData As String

        ' A non-empty AlternateConnection switches to a SQL login taken from T3_AltUser and
        ' T3_AltPwd; otherwise the connection uses Windows authentication through SSPI, that is,
        ' the account the service runs under.
        If AlternateConnection <> "" Then
            UserFromString = T3_AltUser
            PasswordFromString = T3_AltPwd

            CNExcep.ConnectionString = "Provider=SQLOLEDB;OLE DB Services = -2;Initial Catalog=" + DatabaseName + _
                                          ";Persist Security Info = False;Data Source=" + T3_CurrentServer + _
                                              ";User ID = " + UserFromString + ";Password = " + PasswordFromString
        Else
            CNExcep.ConnectionString = "Provider=SQLOLEDB;OLE DB Services = -2;Initial Catalog=" + DatabaseName + _
                                      ";Integrated Security=SSPI;Data Source=" + T3_CurrentServer
        End If

        ' Single quotes are doubled because both names are pasted inside quoted literals in the
        ' batch; a database named Bob's becomes 'Bob''s' and stays one literal.
        Dim SafeServerName As String = Replace(T3_CurrentServer, "'", "''")
        Dim SafeDatabaseName As String = Replace(DatabaseName, "'", "''")

        Try
            CNExcep.Open()

            ' This temp table receives the rows of the script held in sp_helpuser_2005, whose
            ' EXECUTE inserts seven values by position, so its seven columns must stay in this
            ' order.
            tempUserRoleAccess = " create Table #tempuserroleaccess(UserName nvarchar(100), " + _
                                                                    "GroupName nvarchar(250),   " + _
                                                                    "LoginName nvarchar(250), " + _
                                                                    "defdbname nvarchar(250), " + _
                                                                    "defSchemaName nvarchar(250), " + _
                                                                    "userid int, sid nvarchar(500)) "

            ' Load_Variables fills sp_helpuser_2005, so it must run before this method for the
            ' batch to list database users.
            GetRolesTempuserData = sp_helpuser_2005

            ' The batch runs in one session, so its temp tables are visible to every step. It
            ' creates #DBUserRoleAccess, #tempuserroleaccess and #TempSrvRoleAccess and fills the
            ' last from sp_helpsrvrolemember. It then runs the user script and copies server-role
            ' rows into #DBUserRoleAccess with DBase set to the server name, and database rows
            ' with DBase set to the database name. It returns one count and drops the three tables
            ' at the end.
            SqlCmd.CommandText = " create table #DBUserRoleAccess(DBase nvarchar(50),UserName nvarchar(100), " + _
                                                            "GroupName nvarchar(100), " + _
                                                            "LoginName nvarchar(100)) " + _
                                                            tempUserRoleAccess + _
                                                            " create table #TempSrvRoleAccess(ServerRole nvarchar(100)," + _
                                                            "MemberName nvarchar(100), " + _
                                                            "MemberSID nvarchar(250)) " + _
                                                            " insert into #TempSrvRoleAccess " + _
                                                            " exec sp_helpsrvrolemember " + _
                                                            GetRolesTempuserData + _
                                                            " insert into #DBUserRoleAccess" + _
                                                            vbTab + vbTab + vbTab + _
                                                            "  (DBase,UserName,GroupName,LoginName)  select '" + SafeServerName + "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " + _
                                                            " insert into #DBUserRoleAccess  " + _
                                                            " (DBase,UserName,GroupName, LoginName)  " + _
                                                            "select '" + SafeDatabaseName + "',UserName, GroupName, LoginName from #tempuserroleaccess " + _
                                                            " Select count(*)  from #DBUserRoleAccess as DRA  " + _
                                                            " left Join ##" + GlobalUnique + "_WELVATO_Servers as S " + _
                                                            "on S.ServerName = '" + SafeServerName + "' " + _
                                                            " left join ##" + GlobalUnique + "_WELVATO_Databases as DB " + _
                                                            "on DB.ServerName = S.ServerName and DB.DatabaseName = '" + SafeDatabaseName + "' " + _
                                                            " left join ##" + GlobalUnique + "_WELVATO_ServerRoleExclusions as SRE" + _
                                                            " on DRA.GroupName = SRE.Roles  " + _
                                                            " and SRE.ServerName = S.ServerName " + _
                                                            " left join ##" + GlobalUnique + "_WELVATO_DatabaseRoleExclusions as DRE " + _
                                                            "on DRA.GroupName = DRE.DatabaseRole  " + _
                                                            " and DB.DatabaseName = DRE.DatabaseName  " + _
                                                            " left join ##" + GlobalUnique + "_WELVATO_ServerUserExclusions as SUE" + _
                                                            " on DRA.UserName = SUE.UserName  " + _
                                                            " and SUE.ServerName = S.ServerName" + _
                                                            " Left join ##" + GlobalUnique + "_WELVATO_Server_RecordExclusions as SRECEX" + _
                                                            " on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role " + _
                                                            " left join ##" + GlobalUnique + "_WELVATO_DatabaseUserExclusions as DUE " + _
                                                            "on DRA.UserName = DUE.UserName  " + _
                                                            " and DUE.ServerName = S.ServerName  " + _
                                                            " and DUE.DatabaseName = DB.DatabaseName" + _
                                                            " left join ##" + GlobalUnique + "_WELVATO_Server_Ignore_Records as SIR" + _
                                                            " on S.ServerName = SIR.ServerName and DRA.DBase = SIR.DatabaseName and DRA.UserName = SIR.UserName and DRA.GroupName = SIR.GroupName " + _
                                                            " where DRA.DBase in ('" + SafeServerName + "','" + SafeDatabaseName + "')  " + _
                                                            " and SRE.Roles is null " + _
                                                            " and DRE.DatabaseRole is null " + _
                                                            " and SUE.UserName is null " + _
                                                            " and DUE.UserName is null  " + _
                                                            " and SIR.UserName is null " + _
                                                            " and SRECEX.UserName is null " + _
                                                            " drop table #DBUserRoleAccess " + _
                                                            " drop table #tempuserroleaccess " + _
                                                            " drop table #TempSrvRoleAccess  "

            ' In the counting select every exclusion table is left-joined, and a row survives only
            ' when each join found nothing, because the where clause requires each key column to
            ' be null. For example, a member of sysadmin is dropped when ServerRoleExclusions
            ' holds Roles = sysadmin for a ServerName that also appears in the Servers table. With
            ' no Servers row, S.ServerName is null, DB finds no row either, and no exclusion can
            ' match.
            SqlCmd.Connection = CNExcep
            ' ExecuteScalar returns the single count produced by the final select of the batch.
            intCountPermErrs = SqlCmd.ExecuteScalar

        Catch ex As Exception
            ' The ##<GlobalUnique>_WELVATO_* tables are looked up on the monitored server itself.
            ' If any is absent, the count is taken as 0 and the server status is not marked
            ' Failed.
            If ex.Message.Contains("Invalid object") = True Then
                intCountPermErrs = 0
                Exit Sub
            End If
            ' Any other failure, such as a refused open or a login error, is logged to EventLog3
            ' and the server is marked Failed; intCountPermErrs then keeps whatever value it held
            ' before.
            EventLog3.WriteEntry("Unable to open a connection for permission Exceptions. Server = " + T3_CurrentServer + " Error = " + ex.Message, EventLogEntryType.Error)
            T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value after the first "User" key in a connection string: it finds the next "=",
    ''' takes the text up to the following ";" and trims it. For "Data Source=x;User ID=bob;Pwd=z",
    ''' "User" is at 14 and "=" at 21, so the value starts at 22; the ";" at 25 gives a length of 3,
    ''' returning "bob".
    ''' </summary>
    Public Function GetUserFromString(ByVal connectString As String) As String
        Dim UserStart As Integer
        Dim UserEnd As Integer
        GetUserFromString = ""
        Try
            ' The search is case-sensitive and takes the first "User" anywhere in the string,
            ' whatever key it sits in. If none is found, IndexOf returns -1, the next IndexOf call
            ' with a start of -1 throws, and the catch returns an empty string.
            UserStart = connectString.IndexOf("User")
            UserStart = (connectString.IndexOf("=", UserStart)) + 1
            UserEnd = (connectString.IndexOf(";", UserStart)) - UserStart
            ' When no ";" follows, IndexOf returns -1 and the length is negative, so the value
            ' runs to the end of the string. An empty value such as "User ID=;" gives a length of
            ' 0, so the result is empty.
            If UserEnd < 0 Then
                UserStart = connectString.IndexOf("User")
                UserStart = (connectString.IndexOf("=", UserStart)) + 1
                UserEnd = connectString.Length - UserStart
            End If

            GetUserFromString = connectString.Substring(UserStart, UserEnd)
            GetUserFromString = GetUserFromString.Trim()
        Catch ex As Exception
            EventLog1.WriteEntry("Function GetUserFromString failed with the following error: " + ex.Message, EventLogEntryType.Error)
            GetUserFromString = ""
        End Try

    End Function

    ''' <summary>
    ''' Parses the user name exactly as GetUserFromString does; only the event log written on
    ''' failure differs.
    ''' </summary>
    Public Function T3_GetUserFromString(ByVal connectString As String) As String

        Dim UserStart As Integer
        Dim UserEnd As Integer
        T3_GetUserFromString = ""
        Try

            UserStart = connectString.IndexOf("User")
            UserStart = (connectString.IndexOf("=", UserStart)) + 1
            UserEnd = (connectString.IndexOf(";", UserStart)) - UserStart
            If UserEnd < 0 Then
                UserStart = connectString.IndexOf("User")
                UserStart = (connectString.IndexOf("=", UserStart)) + 1
                UserEnd = connectString.Length - UserStart
            End If
            T3_GetUserFromString = connectString.Substring(UserStart, UserEnd)
            T3_GetUserFromString = T3_GetUserFromString.Trim()

        Catch ex As Exception
            EventLog3.WriteEntry("Function T3_GetUserFromString failed with the following error: " + ex.Message, EventLogEntryType.Error)
            T3_GetUserFromString = ""
        End Try

    End Function

    ''' <summary>
    ''' Opens T2RemoteCN and reports the outcome in CNError as OK or Failed, with ConnectionStatus
    ''' noting the protocol used. When CurrentConnection is empty it builds a Windows-authenticated
    ''' connection to master on CurrentDBInstance; otherwise it opens CurrentConnection as given.
    ''' </summary>
    Private Sub T2_DBConnect()
        If CurrentTimeOut = "" Then
            CurrentTimeOut = 8   ' making an 8 second default
        End If

        If CurrentConnection = "" Then
            Try
                ' Try TCP
                If IsInProblemList(T2_ProblemServers, CurrentDBInstance) = True Then
                    CurrentTimeOut = CurrentTimeOut + 5
                End If

                strConnection = "Data Source=" & CurrentDBInstance & ";Initial Catalog=master;Integrated Security=True;Connect Timeout=" & CurrentTimeOut
                T2RemoteCN = New SqlConnection
                T2RemoteCN.ConnectionString = strConnection
                T2RemoteCN.Open()
                CNError = "OK"
                ConnectionStatus = "OK"

                ' A successful connection takes the instance off the problem list, so a later
                ' double failure starts a fresh second chance.
                If IsInProblemList(T2_ProblemServers, CurrentDBInstance) = True Then
                    T2_ProblemServers = RemoveFromProblemList(T2_ProblemServers, CurrentDBInstance)
                End If
            Catch ex As Exception
                ' ConnectionStatus keeps this text even when named pipes then succeeds, recording
                ' that the fallback was needed.
                ConnectionStatus = "TCP/IP Failure using Named Pipes"
                Try
                    ' Try Named Pipes
                    strConnection = "Data Source=np:" & CurrentDBInstance & ";Initial Catalog=master;Integrated Security=True;Connect Timeout=" & CurrentTimeOut
                    T2RemoteCN = New SqlConnection
                    T2RemoteCN.ConnectionString = strConnection
                    T2RemoteCN.Open()
                    CNError = "OK"
                    If IsInProblemList(T2_ProblemServers, CurrentDBInstance) = True Then
                        T2_ProblemServers = RemoveFromProblemList(T2_ProblemServers, CurrentDBInstance)
                    End If
                Catch ex2 As Exception
                    ' When both protocols fail and T2_SecondChance is "N", the connection is
                    ' marked Failed at once. Otherwise the first failure only adds the instance to
                    ' the problem list, and a second failure while it is still listed marks
                    ' Failed.
                    If T2_SecondChance = "N" Then
                        CNError = "Failed"
                    Else
                        If IsInProblemList(T2_ProblemServers, CurrentDBInstance) = True Then
                            CNError = "Failed"
                        Else
                            ' CNError is not set on this path, so it keeps the value from the
                            ' previous call and the caller does not see Failed for this round.
                            ' Appending with a leading "|" builds the list as "|A|B", the form
                            ' IsInProblemList matches against.
                            T2_ProblemServers = T2_ProblemServers & "|" & CurrentDBInstance

                        End If
                    End If

                End Try
            End Try
        Else
            Try

                ' An explicit connection string is tried once with its own settings: there is no
                ' named-pipes fallback, no timeout change and no problem-list bookkeeping.
                strConnection = CurrentConnection
                T2RemoteCN = New SqlConnection
                T2RemoteCN.ConnectionString = strConnection
                T2RemoteCN.Open()
                CNError = "OK"

            Catch ex As Exception
                CNError = "Failed"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses the same connection logic as T2_DBConnect, but with the T3_ fields and T3RemoteCN, so
    ''' each method keeps its own problem list, timeout and status.
    ''' </summary>
    Private Sub T3_DBConnect()

        If T3_CurrentTimeOut = "" Then
            T3_CurrentTimeOut = 8   ' making an 8 second default
        End If
        If T3_CurrentConnection = "" Then
            Try
                ' Try TCP
                T3RemoteCN = New SqlConnection
                If IsInProblemList(T3_ProblemServers, T3_CurrentDBInstance) = True Then
                    T3_CurrentTimeOut = T3_CurrentTimeOut + 5
                End If
                T3RemoteCN.ConnectionString = "Data Source=" & T3_CurrentDBInstance & ";Initial Catalog=master;Integrated Security=True;Connect Timeout=" & T3_CurrentTimeOut
                T3RemoteCN.Open()
                T3_CNError = "OK"

                T3_ConnectionStatus = "OK"
                If IsInProblemList(T3_ProblemServers, T3_CurrentDBInstance) = True Then
                    T3_ProblemServers = RemoveFromProblemList(T3_ProblemServers, T3_CurrentDBInstance)
                End If
            Catch ex As Exception
                T3_ConnectionStatus = "TCP/IP Failure using Named Pipes"
                ' Try Named Pipes
                Try
                    T3RemoteCN = New SqlConnection
                    T3RemoteCN.ConnectionString = "Data Source=np:" & T3_CurrentDBInstance & ";Initial Catalog=master;Integrated Security=True;Connect Timeout=" & T3_CurrentTimeOut
                    T3RemoteCN.Open()
                    T3_CNError = "OK"
                    If IsInProblemList(T3_ProblemServers, T3_CurrentDBInstance) = True Then
                        T3_ProblemServers = RemoveFromProblemList(T3_ProblemServers, T3_CurrentDBInstance)
                    End If
                Catch ex2 As Exception
                    If T3_SecondChance = "N" Then
                        T3_CNError = "Failed"
                    Else
                        If IsInProblemList(T3_ProblemServers, T3_CurrentDBInstance) = True Then
                            T3_CNError = "Failed"

                        Else
                            T3_ProblemServers = T3_ProblemServers & "|" & T3_CurrentDBInstance
                        End If
                    End If
                End Try
            End Try
        Else
            Try
                T3RemoteCN = New SqlConnection
                T3RemoteCN.ConnectionString = T3_CurrentConnection
                T3RemoteCN.Open()
                T3_CNError = "OK"
            Catch ex As Exception
                T3_CNError = "Failed"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Matches whole entries only, because appending "|" closes the last entry. With the list
    ''' "|srvA|srvB", the check for srvB searches "|srvA|srvB|" for "|srvB|" and succeeds, while a
    ''' check for srv does not match srvA.
    ''' </summary>
    Private Function IsInProblemList(ByVal ProblemList As String, ByVal Instance As String) As Boolean
        Return (ProblemList & "|").Contains("|" & Instance & "|")
    End Function

    ''' <summary>
    ''' Adds the same trailing "|" so the last entry can be found, then cuts that added character
    ''' off. Removing srvA from "|srvA|srvB" turns "|srvA|srvB|" into "|srvB|" and returns "|srvB";
    ''' an instance that is not listed leaves the list unchanged.
    ''' </summary>
    Private Function RemoveFromProblemList(ByVal ProblemList As String, ByVal Instance As String) As String
        Dim Result As String = (ProblemList & "|").Replace("|" & Instance & "|", "|")
        Return Result.Substring(0, Result.Length - 1)
    End Function

    ''' <summary>
    ''' Returns the trimmed value after the first "Pwd" key, using the same "=" and ";" search as
    ''' GetUserFromString; for "User ID=bob;Pwd=z" it returns "z".
    ''' </summary>
    Public Function GetPWDFromString(ByVal connectString As String) As String
        Dim PWDStart As Integer
        Dim PWDEnd As Integer
        GetPWDFromString = ""
        Try
            ' The key is matched case-sensitively, so a string that spells it "Password" or "PWD"
            ' finds no match. IndexOf then returns -1, the next call throws, and the catch logs to
            ' EventLog1 and returns an empty string.
            PWDStart = connectString.IndexOf("Pwd")
            PWDStart = (connectString.IndexOf("=", PWDStart)) + 1
            PWDEnd = (connectString.IndexOf(";", PWDStart)) - PWDStart
            If PWDEnd < 0 Then
                PWDStart = connectString.IndexOf("Pwd")
                PWDStart = (connectString.IndexOf("=", PWDStart)) + 1
                PWDEnd = connectString.Length - PWDStart
            End If

            GetPWDFromString = connectString.Substring(PWDStart, PWDEnd)
            GetPWDFromString = GetPWDFromString.Trim()
        Catch ex As Exception
            EventLog1.WriteEntry("Function GetPWDFromString failed with the following error: " + ex.Message, EventLogEntryType.Error)
            GetPWDFromString = ""
        End Try
    End Function

    ''' <summary>
    ''' Parses the password exactly as GetPWDFromString does, but logs failures to EventLog3
    ''' instead.
    ''' </summary>
    Public Function T3_GetPWDFromString(ByVal connectString As String) As String
        Dim PWDStart As Integer
        Dim PWDEnd As Integer
        T3_GetPWDFromString = ""
        Try

            PWDStart = connectString.IndexOf("Pwd")
            PWDStart = (connectString.IndexOf("=", PWDStart)) + 1
            PWDEnd = (connectString.IndexOf(";", PWDStart)) - PWDStart
            If PWDEnd < 0 Then
                PWDStart = connectString.IndexOf("Pwd")
                PWDStart = (connectString.IndexOf("=", PWDStart)) + 1
                PWDEnd = connectString.Length - PWDStart
            End If

            T3_GetPWDFromString = connectString.Substring(PWDStart, PWDEnd)
            T3_GetPWDFromString = T3_GetPWDFromString.Trim()
        Catch ex As Exception
            EventLog3.WriteEntry("Function T3_GetPWDFromString failed with the following error: " + ex.Message, EventLogEntryType.Error)
            T3_GetPWDFromString = ""
        End Try
    End Function
    ''' <summary>
    ''' Stores in sp_helpuser_2005 a T-SQL script over sys.database_principals,
    ''' sys.database_role_members and sys.server_principals, which T3_CheckServerExceptions embeds
    ''' in its batch. The script inserts into #tempuserroleaccess, so it only works inside a session
    ''' where that table already exists.
    ''' </summary>
    Private Sub Load_Variables()
        ' @name_in_db is always NULL here, so only the first branch runs: it lists every non-role
        ' database principal once per role it belongs to, or as 'public' when it has none, then
        ' jumps to LABEL_25NAME1TYPEKNOWN. The named-user, alias, role and raiserror branches are
        ' never reached. At the label each width is the largest datalength in bytes, so substring
        ' never shortens a value. The dynamic EXECUTE can read #tb1_uga because the table was
        ' created in the calling scope.
        sp_helpuser_2005 = _
          "declare  @name_in_db   as    sysname  " + _
                    "     set @name_in_db = NULL  " + _
                    "set nocount on   " + _
                    "set ansi_warnings off   " + _
  "declare   @RetCode               int   " + _
  ",@_rowcount             int   " + _
  "declare   @charMaxLen_UsName     varchar(11)   " + _
  ",@charMaxLen_RlName     varchar(11)   " + _
  ",@charMaxLen_LoName     varchar(11)   " + _
  ",@charMaxLen_DbName     varchar(11)   " + _
  ",@charMaxLen_ScName     varchar(11)   " + _
  "declare   @Name1Type             char(2)   " + _
                    "CREATE TABLE #tb1_uga   (   " + _
                    "zUserName        sysname        collate database_default Null   " + _
                    ",zRoleName        sysname        collate database_default Null   " + _
                    ",zLoginName       sysname        collate database_default Null   " + _
                    ",zDefDBName       sysname        collate database_default Null   " + _
                    ",zDefScName   sysname        collate database_default Null   " + _
                    ",zUID             int  Null   " + _
                    ",zSID             varbinary(85)  Null   " + _
                    ")   " + _
  "select   @RetCode               = 0   " + _
          ",@Name1Type             = Null   " + _
                    "IF (@name_in_db IS Null)   " + _
                    "begin   " + _
                        "select @Name1Type = '-'   " + _
                            "INSERT into  #tb1_uga   (   " + _
                            "zUserName   " + _
                            ",zRoleName   " + _
                            ",zLoginName   " + _
                            ",zDefDBName   " + _
                            ",zDefScName   " + _
                            ",zUID   " + _
                            ",zSID   " + _
                            ")   select   u.name   " + _
                            ",case when (r.principal_id is null) then 'public'   " + _
                            "else r.name   End ,l.name   " + _
                            ",l.default_database_name   " + _
                            ",u.default_schema_name   " + _
                            ",u.principal_id   " + _
                            ",u.sid   from sys.database_principals u   " + _
                            "left join (sys.database_role_members m " + _
                            "join sys.database_principals r " + _
                            "on m.role_principal_id = r.principal_id) " + _
                            "on m.member_principal_id = u.principal_id   " + _
                            "left join sys.server_principals l " + _
                            "on u.sid = l.sid   where u.type <> 'R'   " + _
                                       "GOTO LABEL_25NAME1TYPEKNOWN   " + _
                      "End " + _
                "INSERT   into   #tb1_uga   (   " + _
                "zUserName   " + _
                ",zRoleName   " + _
                ",zLoginName   " + _
                ",zDefDBName   " + _
                ",zDefScName   " + _
                ",zUID   " + _
                ",zSID   )   " + _
                "select   u.name   " + _
                ",case when (r.principal_id is null) then 'public'   " + _
                "else r.name   End ,l.name   " + _
                ",l.default_database_name   " + _
                ",u.default_schema_name   " + _
                ",u.principal_id   " + _
                ",u.sid   from sys.database_principals u   " + _
                "left join (sys.database_role_members m " + _
                "join sys.database_principals r " + _
                "on m.role_principal_id = r.principal_id) " + _
                "on u.principal_id = m.member_principal_id   " + _
                "left join sys.server_principals l " + _
                "on u.sid = l.sid   " + _
                "where u.name = @name_in_db and u.type <> 'R'   " + _
  "select @_rowcount = @@rowcount  " + _
"IF (@_rowcount > 0)   " + _
             "begin   " + _
             "select @Name1Type = 'US'   " + _
                        "GOTO LABEL_25NAME1TYPEKNOWN   " + _
             "End " + _
             "INSERT   into   #tb1_uga   (   " + _
             "zUserName   " + _
             ",zRoleName   " + _
             ",zLoginName   " + _
             ",zDefDBName   " + _
             ",zDefScName   " + _
             ",zUID   " + _
             ",zSID   " + _
                       ")    " + _
                       "select   usu.name   " + _
             ",case when (usg.principal_id is null) then 'public'   " + _
             "else usg.name   End ,lo.name   " + _
             ",lo.default_database_name   " + _
             ",usu.default_schema_name   " + _
             ",usu.principal_id   " + _
             ",usu.sid   " + _
             "from sys.database_principal_aliases al   " + _
             "join sys.database_principals usu " + _
             "on usu.principal_id = al.alias_principal_id   " + _
             "left join (sys.database_role_members mem " + _
             "join sys.database_principals usg " + _
             "on usg.principal_id = mem.role_principal_id) " + _
             "on mem.member_principal_id = usu.principal_id   " + _
             "left join sys.server_principals lo " + _
             "on lo.sid = usu.sid   " + _
             "where (usu.type = 'S' or usu.type = 'U') and   al.sid = suser_sid(@name_in_db)   " + _
             "select @_rowcount = @@rowcount   " + _
             "IF (@_rowcount > 0)   " + _
             "begin   " + _
             "select @Name1Type = 'AL'   " + _
              "GOTO LABEL_25NAME1TYPEKNOWN   " + _
              "End " + _
              "if exists (select * from sys.database_principals where  name = @name_in_db and type = 'R')   " + _
              "begin   select @Name1Type = 'RL'   select " + _
              "Role_name = substring(r.name, 1, 25), Role_id = r.principal_id,   " + _
              "Users_in_role = substring(u.name, 1, 25), Userid = u.principal_id   " + _
              "from sys.database_principals u, sys.database_principals r, sys.database_role_members m   " + _
              "where r.name = @name_in_db   and r.principal_id = m.role_principal_id   " + _
              "and u.principal_id = m.member_principal_id   order by 1, 2   GOTO LABEL_75FINAL   " + _
              "End raiserror(15198,-1,-1 ,@name_in_db)    " + _
              "select @RetCode = @RetCode | 1   GOTO LABEL_75FINAL   " + _
              "LABEL_25NAME1TYPEKNOWN:   " + _
              "select   @charMaxLen_UsName  = convert( varchar,   " + _
              "isnull( max( datalength( zUserName)),8))            " + _
              ",@charMaxLen_RlName  = convert( varchar,   " + _
              "isnull( max( datalength( zRoleName)),9))            " + _
              ",@charMaxLen_LoName  = convert( varchar,   " + _
              "isnull( max( datalength( zLoginName)),9))            " + _
              ",@charMaxLen_DbName  = convert( varchar,   " + _
              "isnull( max( datalength( zDefDBName)),9))            " + _
              ",@charMaxLen_ScName  = convert( varchar,   " + _
              "isnull( max( datalength( zDefScName)),9))   " + _
              "from   #tb1_uga   EXECUTE(   " + _
              "'   " + _
              "Insert into #tempuserroleaccess select   ''UserName''  =   " + _
              "substring(zUserName ,1,' + @charMaxLen_UsName + ')               " + _
              ",''RoleName'' =   " + _
              "substring(zRoleName,1,' + @charMaxLen_RlName + ')               " + _
              ",''LoginName'' =   " + _
              "substring(zLoginName,1,' + @charMaxLen_LoName + ')               " + _
              ",''DefDBName'' =   " + _
              "substring(zDefDBName,1,' + @charMaxLen_DbName + ')               " + _
              ",''DefSchemaName'' =   " + _
              "substring(zDefScName,1,' + @charMaxLen_ScName + ')               " + _
              ",''UserID''    = convert(char(10),zUID)               " + _
              ",''SID''   = zSID   " + _
              "from   #tb1_uga   " + _
              "order by   1   '   )   " + _
              "LABEL_75FINAL:   IF (object_id('tempdb..#tb1_uga') IS not Null)   " + _
              "DROP TABLE #tb1_uga   "

    End Sub
End Class
