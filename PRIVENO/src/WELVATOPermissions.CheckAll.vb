' Fills the permissions grid with server-level or database-level security rows that no exclusion
' list covers, and CurRecordName picks which kind. Each branch releases the previous CNExcep
' connection and opens a new OLE DB connection to the chosen server. That connection uses
' alternate SQL credentials, optionally over named pipes, or else Windows integrated security. It
' then runs one T-SQL batch that loads system procedure output into local temp tables, sets
' Exclude to 1 on each row, filters the rows against the ##WELVATO exclusion tables and marks
' ignored rows with YES. On success, the form-level DA, DS, command builder, currency manager and
' grid source are all replaced by ones built on the new TableData table.
Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the branch whose name matches CurRecordName runs, so any other value leaves the grid
    ''' and the connection untouched. Each branch ends in one of two ways: the grid is bound to a
    ''' fresh TableData table, or a message box appears and no rebinding happens.
    ''' </summary>
    Private Sub CmdCheckAll_Click(sender As Object, e As EventArgs) Handles CmdCheckAll.Click

        ' Server exceptions: this gathers server-role membership and, when a database is chosen,
        ' database user and role membership too, then hides anything an exclusion matches.
        If CurRecordName = "CmdServerExceptions" Then

            Dim CMD As New OleDb.OleDbCommand
            Dim sp_helpuser_Create As String
            Dim sp_helpuser_Insert As String
            ' Single quotes are doubled so the names can sit inside T-SQL string literals in the
            ' batch, so a database named O'Brien becomes 'O''Brien'. The connection strings below
            ' use the raw combo text instead.
            Dim QuotedServer As String = CboServers.Text.Replace("'", "''")
            Dim QuotedDatabase As String = CboDatabases.Text.Replace("'", "''")
            ' Rows can be edited in place through the grid, but adding and deleting are turned
            ' off, and so are the form's own edit and add buttons while exceptions are shown.
            CmdeditRecord.Enabled = False
            CmdAddNewRecord.Enabled = False
            GridMenu.Enabled = True
            GrdPerm.AllowUpdate = True
            GrdPerm.AllowDelete = False
            GrdPerm.AllowAddNew = False
            ' A connection from an earlier click is released before a new one replaces it, because
            ' CNExcep is a form-level field that each run reuses.
            If CNExcep IsNot Nothing Then CNExcep.Dispose()
            CNExcep = New OleDb.OleDbConnection
            GrdPerm.Caption = "Server Exceptions"

            ' When both a server and a database are chosen, the batch reports server-role members
            ' and database users together. The ElseIf below handles a server alone against master,
            ' and any other selection is rejected.
            If CboServers.Text <> "" And CboDatabases.Text <> "" Then
                ' A non-empty result from GetAlternateConnection means SQL credentials are taken
                ' from it instead of Windows authentication. An "np:" marker in that result adds
                ' the dbnmpntw named-pipes network library.
                AlternateConnection = GetAlternateConnection(CboServers.Text)
                If AlternateConnection <> "" Then
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)
                    If AlternateConnection.Contains("np:") Then
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd

                    Else
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                    End If
                Else
                    ' With no alternate entry for this server, the connection uses Integrated
                    ' Security=SSPI with the current Windows account.
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Integrated Security=SSPI;Data Source=" & CboServers.Text
                End If
                ' ##WELVATO_Servers is left-joined, so a server missing from it gives a null
                ' S.ServerName. Every exclusion join keyed on that value then finds nothing, and
                ' all rows come through unfiltered. The ignore join keys on DRA.DBase, so
                ' server-role rows match only ignore records whose DatabaseName holds the server
                ' name.
                Try
                    CNExcep.Open()

                    ' From 2005 on, sp_helpuser returns an extra default-schema column, so the
                    ' temp table needs seven columns instead of six or INSERT ... EXEC fails. Any
                    ' earlier CurrentSQLVer value gets the older six-column layout and plain
                    ' sp_helpuser.
                    If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
                        ' Val turns text such as "2019" into 2019, which passes the final test, so
                        ' versions after 2017 also get this seven-column table paired with
                        ' sp_helpuser_2005. A value of "2000" fails every test and takes the Else.
                        sp_helpuser_Create = " create Table #tempuserroleaccess(UserName nvarchar(100), " _
                                        & "GroupName nvarchar(250), " _
                                        & "  LoginName nvarchar(250), defdbname nvarchar(250), defSchemaName nvarchar(250), userid int, sid nvarchar(500)) "
                        sp_helpuser_Insert = sp_helpuser_2005
                    Else
                        sp_helpuser_Create = " create Table #tempuserroleaccess(UserName nvarchar(100), " _
                                       & "GroupName nvarchar(250), " _
                                       & "  LoginName nvarchar(250), defdbname nvarchar(250), userid int, sid nvarchar(500)) "
                        ' With no argument, sp_helpuser lists the users of the connected database,
                        ' so the Initial Catalog set above decides which database is reported.
                        sp_helpuser_Insert = " insert into #tempuserroleaccess  exec sp_helpuser "
                    End If

                    ' DBase holds the server name for server-role rows and the database name for
                    ' database-user rows, which is how the final WHERE tells the two sets apart.
                    ' Each exclusion table is left-joined, and a row survives only when every
                    ' exclusion key comes back null. The ##WELVATO tables are global temp tables, so
                    ' they must exist on the target server when this batch runs.
                    CMD.CommandText = " create table #DBUserRoleAccess(Exclude bit,DBase nvarchar(50),UserName nvarchar(100), " _
                    & "GroupName nvarchar(100), LoginName nvarchar(100)) " & sp_helpuser_Create _
                    & " create table #TempSrvRoleAccess(ServerRole nvarchar(100)," _
                    & "MemberName nvarchar(100), MemberSID nvarchar(250)) " _
                    & " insert into #TempSrvRoleAccess " _
                    & " exec sp_helpsrvrolemember " & sp_helpuser_Insert & " insert into #DBUserRoleAccess" _
                    & "			  (Exclude,DBase,UserName,GroupName,LoginName) " _
                    & " select 1,'" & QuotedServer & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " _
                    & " insert into #DBUserRoleAccess  " _
                    & " (Exclude,DBase,UserName,GroupName, LoginName) " _
                    & " select 1,'" & QuotedDatabase & "',UserName, GroupName, LoginName from #tempuserroleaccess " _
                    & " Select DRA.Exclude,cast(DRA.DBase as varchar(50)) ""Database"",cast(DRA.UserName as varchar(100)) ""User"",cast(DRA.GroupName as varchar(100)) ""Role"", " _
                    & "   cast(LoginName as varchar(100)) ""Login"", case SIR.IgnoreFlag when '1' then 'YES' else '' END as ""Ignore"" " _
                    & "    from #DBUserRoleAccess as DRA  " _
                    & " left Join ##WELVATO_Servers as S on S.ServerName = '" & QuotedServer & "' " _
                    & " left join ##WELVATO_Databases as DB on DB.ServerName = S.ServerName and DB.DatabaseName = '" & QuotedDatabase & "' " _
                    & " left join ##WELVATO_ServerRoleExclusions as SRE on DRA.GroupName = SRE.Roles  " _
                    & " and SRE.ServerName = S.ServerName " _
                    & " left join ##WELVATO_DatabaseRoleExclusions as DRE on DRA.GroupName = DRE.DatabaseRole  " _
                    & " and DB.DatabaseName = DRE.DatabaseName  " _
                    & " left join ##WELVATO_ServerUserExclusions as SUE on DRA.UserName = SUE.UserName  " _
                    & " and SUE.ServerName = S.ServerName " _
                    & " left join ##WELVATO_DatabaseUserExclusions as DUE on DRA.UserName = DUE.UserName  " _
                    & " and DUE.ServerName = S.ServerName  " _
                    & " and DUE.DatabaseName = DB.DatabaseName" _
                    & " Left join ##WELVATO_Server_RecordExclusions as SRECEX" _
                    & " on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role" _
                    & " left join ##WELVATO_Server_Ignore_Records as SIR" _
                    & " on SIR.ServerName = '" & QuotedServer & "' and " _
                    & " DRA.DBase = SIR.DatabaseName and DRA.UserName = SIR.UserName and DRA.GroupName = SIR.GroupName " _
                    & " where DRA.DBase in ('" & QuotedServer & "','" & QuotedDatabase & "') " _
                    & "  and SRE.Roles is null " _
                    & " and DRE.DatabaseRole is null " _
                    & " and SUE.UserName is null " _
                    & " and DUE.UserName is null " _
                    & "  and SRECEX.UserName is null  " _
                    & " order by DRA.GroupName, DRA.UserName " _
                    & " drop table #DBUserRoleAccess " _
                    & " drop table #tempuserroleaccess " _
                    & " drop table #TempSrvRoleAccess  "

                Catch ex As Exception
                    ' Shows the failure and leaves before CMD is given a connection, so the grid's
                    ' data source stays as it was.
                    MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                    Exit Sub
                End Try
            ElseIf CboServers.Text <> "" And CboDatabases.Text = "" Then
                ' Server only: the connection targets master and the batch gathers only
                ' sp_helpsrvrolemember output, so database users and database-level exclusions
                ' play no part.
                AlternateConnection = GetAlternateConnection(CboServers.Text)
                If AlternateConnection <> "" Then
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)
                    If AlternateConnection.Contains("np:") Then
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=master;Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd

                    Else
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                    End If

                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source=" & CboServers.Text
                End If
                Try
                    CNExcep.Open()
                    ' Same shape as the two-part batch, trimmed to server roles. A row is kept
                    ' when no server role, server user or server record exclusion matches it. The
                    ' WHERE keeps rows tagged with the server name, which here covers every row
                    ' inserted.
                    CMD.CommandText = " create table #DBUserRoleAccess(Exclude bit,DBase nvarchar(50),UserName nvarchar(100), " _
                    & "GroupName nvarchar(100), LoginName nvarchar(100)) " _
                    & " create table #TempSrvRoleAccess(ServerRole nvarchar(100)," _
                    & "MemberName nvarchar(100), MemberSID nvarchar(250)) " _
                    & " insert into #TempSrvRoleAccess " _
                    & " exec sp_helpsrvrolemember " _
                    & " insert into #DBUserRoleAccess" _
                    & "			  (Exclude,DBase,UserName,GroupName,LoginName) " _
                    & " select 1,'" & QuotedServer & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " _
                    & " Select DRA.Exclude,cast(DRA.DBase as varchar(50)) ""Database"",cast(DRA.UserName as varchar(100)) ""User"",cast(DRA.GroupName as varchar(100)) ""Role"", " _
                    & "   cast(LoginName as varchar(100)) ""Login"", case SIR.IgnoreFlag when '1' then 'YES' else '' END ""Ignore"" " _
                    & "  from #DBUserRoleAccess as DRA  " _
                    & " left Join ##WELVATO_Servers as S on S.ServerName = '" & QuotedServer & "' " _
                    & " left join ##WELVATO_ServerRoleExclusions as SRE on DRA.GroupName = SRE.Roles  " _
                    & " and SRE.ServerName = S.ServerName" _
                    & " Left join ##WELVATO_Server_RecordExclusions as SRECEX" _
                    & " on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role " _
                    & " left join ##WELVATO_ServerUserExclusions as SUE on DRA.UserName = SUE.UserName  " _
                    & " and SUE.ServerName = S.ServerName" _
                    & " left join ##WELVATO_Server_Ignore_Records as SIR" _
                    & " on SIR.ServerName = '" & QuotedServer & "' and" _
                    & " DRA.DBase = SIR.DatabaseName and DRA.UserName = SIR.UserName and DRA.GroupName = SIR.GroupName " _
                    & " where DRA.DBase = '" & QuotedServer & "'" _
                    & "  and SRE.Roles is null  and SRECEX.UserName is null  " _
                    & " and SUE.UserName is null  order by DRA.GroupName, DRA.UserName " _
                    & " drop table #DBUserRoleAccess " _
                    & " drop table #TempSrvRoleAccess  "
                Catch ex As Exception
                    MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                End Try
            Else
                ' Reached when no server is picked; a database chosen without a server also ends
                ' up here.
                MsgBox("You must have a server and database selected", MsgBoxStyle.OkOnly, "Error")
                Exit Sub
            End If

            ' Both server paths share this fill. CMD runs on the connection opened above, with a
            ' 180-second timeout for the batch of system procedure calls.
            CMD.Connection = CNExcep
            CMD.CommandTimeout = 180
            ' DA and DS are form-level and replaced on each run, so any earlier adapter and data
            ' set are dropped in favour of these.
            DA = New OleDb.OleDbDataAdapter(CMD)
            DS = New DataSet
            Try
                ' Fill leaves an already open connection open. Only the batch's final SELECT
                ' returns rows, so TableData holds the filtered list with the columns Exclude,
                ' Database, User, Role, Login and Ignore.
                DA.Fill(DS, "TableData")

            Catch ex As Exception
                MsgBox("There was a problem selecting data for Server Exceptions Procedure = CmdCheckAll_Click  Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            ' The builder attaches to DA and can derive insert, update and delete commands from
            ' CMD's SELECT when DA.Update is called.
            cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
            ' The currency manager is taken from the same table object the grid binds to, so it
            ' and the grid follow one row position.
            MyCurrencyManager = Me.BindingContext.Item(DS.Tables("TableData"))
            GrdPerm.DataSource = DS.Tables("TableData")
            ' Indexes count from Exclude at 0, so 1 and 3 widen the Database and Role columns.
            GrdPerm.Splits(0).DisplayColumns(1).Width = 180
            GrdPerm.Splits(0).DisplayColumns(3).Width = 180
        End If

        ' Database exceptions: this lists object-level permissions from sp_helprotect in the
        ' selected database, filtered by user, object and action exclusions.
        If CurRecordName = "CmdDatabaseExceptions" Then

            Dim CMD As New OleDb.OleDbCommand
            Dim QuotedServer As String = CboServers.Text.Replace("'", "''")
            Dim QuotedDatabase As String = CboDatabases.Text.Replace("'", "''")
            CmdeditRecord.Enabled = False
            CmdAddNewRecord.Enabled = False
            GridMenu.Enabled = True
            GrdPerm.AllowUpdate = True
            GrdPerm.AllowDelete = False
            GrdPerm.AllowAddNew = False
            If CNExcep IsNot Nothing Then CNExcep.Dispose()
            CNExcep = New OleDb.OleDbConnection
            GrdPerm.Caption = "Database Exceptions"

            ' Both names are required here; unlike the server branch, there is no server-only
            ' fallback.
            If CboDatabases.Text <> "" And CboServers.Text <> "" Then
                AlternateConnection = GetAlternateConnection(CboServers.Text)
                If AlternateConnection <> "" Then
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)
                    If AlternateConnection.Contains("np:") Then
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd

                    Else
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                    End If
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Integrated Security=SSPI;Data Source=" & CboServers.Text
                End If
                ' Open is the only step in this Try, and a failure leaves the sub before the batch
                ' is built.
                Try
                    CNExcep.Open()
                Catch ex As Exception
                    MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                    Exit Sub
                End Try
            Else
                MsgBox("You must have a server and database selected", MsgBoxStyle.OkOnly, "Error")
                Exit Sub
            End If

            ' sp_helprotect returns seven columns, which match #TempObjPermissions; Owner is then
            ' dropped and the database name is stored as DBase. Because ##WELVATO_Servers and
            ' ##WELVATO_Databases are inner-joined, no rows come back unless both the server and
            ' this database are registered there. Ignore reads YES when
            ' ##WELVATO_Database_Ignore_Records holds the same server, database, grantee, object
            ' and action with IgnoreFlag '1'. The batch has no ORDER BY, so row order is whatever
            ' the server returns.
            CMD.CommandText = "create table #ObjectPermissions(Exclude bit,DBase nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), Grantor nvarchar(100)," _
                   & "ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100))" _
                   & " create table #TempObjPermissions(Owner nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), Grantor nvarchar(100)," _
                   & "ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " _
                   & " insert into #TempObjPermissions " _
                   & " exec sp_helprotect " _
                   & " insert into #ObjectPermissions " _
                   & " (Exclude,DBase,Object,Grantee,Grantor,ProtectType,Action, TableCol) " _
                   & " select 1,'" & QuotedDatabase & "',Object,Grantee,Grantor,ProtectType,Action,TableCol from #TempObjPermissions " _
                    & " select A.Exclude,cast(A.DBase as varchar(50)) as ""Database"", cast(A.Grantee as varchar(100)) as ""User"", cast(A.Object as varchar(100)) as ""Object""," _
                   & " cast(A.ProtectType as varchar(100)) as ""Protect Type"", cast(A.Action as varchar(100)) as ""Action"", cast(A.TableCol as varchar(30)) ""Table Column"", cast(A.Grantor as varchar(100)) ""Grantor"", case DIR.IgnoreFlag when '1' then 'YES' else '' END ""Ignore""   " _
                   & " from #ObjectPermissions A   Join ##WELVATO_Servers as S on S.ServerName = '" & QuotedServer & "' " _
                   & " join ##WELVATO_Databases as DB on DB.DatabaseName = A.DBase and DB.ServerName = S.ServerName" _
                   & " and DB.DatabaseName = '" & QuotedDatabase & "' " _
                   & " left Join ##WELVATO_DatabaseUserExclusions as DUE on A.Grantee = DUE.UserName " _
                   & " and S.ServerName = DUE.ServerName " _
                   & " and DB.DatabaseName = DUE.DatabaseName   " _
                   & " Left Join ##WELVATO_ObjectExclusions as OE on A.Grantee = OE.Grantee and  " _
                   & " A.Object = OE.Object and  " _
                   & " A.Action = OE.Action and  " _
                   & " DB.DatabaseName = OE.DatabaseName and " _
                   & " S.ServerName = OE.ServerName " _
                   & " Left Join ##WELVATO_DatabaseActionExclusions as DAE on A.Action = DAE.Action " _
                   & " and S.ServerName = DAE.ServerName " _
                   & " and DB.DatabaseName = DAE.DatabaseName	 " _
                   & " Left Join ##WELVATO_ServerUserExclusions as SUE on A.Grantee = SUE.UserName " _
                   & " and S.ServerName = SUE.ServerName" _
                   & " left join ##WELVATO_Database_Ignore_Records as DIR" _
                   & " on DIR.ServerName = '" & QuotedServer & "' and" _
                   & " A.DBase = DIR.DatabaseName and A.Grantee = DIR.Grantee and A.Object = DIR.Object" _
                   & " and A.Action = DIR.Action " _
                   & " where DUE.UserName Is null " _
                   & " and OE.Grantee is null " _
                   & " and DAE.Action is null " _
                   & " and SUE.UserName is null " _
                   & " drop table #TempObjPermissions " _
                   & " drop table #ObjectPermissions "

            ' Same adapter, data set and timeout setup as the server branch, replacing the
            ' form-level DA and DS again.
            CMD.Connection = CNExcep
            CMD.CommandTimeout = 180
            DA = New OleDb.OleDbDataAdapter(CMD)
            DS = New DataSet
            Try
                ' TableData here holds Exclude, Database, User, Object, Protect Type, Action,
                ' Table Column, Grantor and Ignore, in that order.
                DA.Fill(DS, "TableData")
            Catch ex As Exception
                MsgBox("There was a problem selecting data for Database Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            ' As in the server branch, the builder and currency manager are rebuilt around the new
            ' adapter and table, so they never point at the previous run's data.
            cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
            MyCurrencyManager = Me.BindingContext.Item(DS.Tables("TableData"))
            GrdPerm.DataSource = DS.Tables("TableData")
            ' With Exclude at index 0, these three widen the Database, User and Table Column
            ' columns.
            GrdPerm.Splits(0).DisplayColumns(1).Width = 180
            GrdPerm.Splits(0).DisplayColumns(2).Width = 180
            GrdPerm.Splits(0).DisplayColumns(6).Width = 180
        End If

    End Sub
End Class
