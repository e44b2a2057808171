' Menu handlers on the permissions form that query SQL Server for server role members, database
' users with their roles, and object grants, then show the result read-only in GrdPerm through
' BindingSource1 and BindingNavigator1. Each query handler builds an OLE DB connection from the
' selected server and database, using the alternate credentials when some exist and Windows
' authentication otherwise. It runs one T-SQL batch through a fresh DA and DS, then rebinds the
' grid. CNExcep, DA, DS, cmdbuilderSettings, AllowUpdates and LastAction are shared form state, so
' Save works on whichever query filled DS last. The file also handles navigator button state and
' opening the help PDFs.
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.Sql
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Environment
Imports System.Management
Imports System.Deployment.Application

Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one server-wide listing that combines server role membership, database role
    ''' membership and Insert/Update/Delete object grants, connecting to master on the selected
    ''' server.
    ''' </summary>
    Private Sub AllServerUpdateAccessOrderByUserActionToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AllServerUpdateAccessOrderByUserActionToolStripMenuItem.Click
        Dim CmdMySQL As New OleDbCommand
        Dim SPHelpUserSQL As String
        ' The result is a combined report rather than a table, so editing, adding and deleting are
        ' switched off in the grid.
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True
        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        ' CNExcep is shared by every handler, so the previous connection is closed before a new
        ' one replaces it.
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New System.Data.OleDb.OleDbConnection
        CurRecordName = "CmdAllServerAccess"
        GrdPerm.Caption = "All Server Access"


        ' Nothing is queried without a server; an empty box only shows the message at the end.
        If CboServers.Text <> "" Then

            ' An empty string means no stored credentials exist for this server, and the
            ' connection falls back to Windows integrated security.
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                ' The "np:" marker selects the named pipes network library (dbnmpntw); without it
                ' the provider's default network library is used.
                If AlternateConnection.Contains("np:") Then
                    ' OLE DB Services = -2 keeps every OLE DB service except session pooling, so
                    ' closing CNExcep does not leave a pooled session behind.
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                                               "network library=dbnmpntw;Initial Catalog=master;Data Source=" & CboServers.Text & _
                                               ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                        "Initial Catalog=master;Data Source=" & CboServers.Text & _
                        ";User ID = " & AltUser & ";Password = " & AltPwd
                End If

            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                    "Initial Catalog=master;Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If
            Try
                CNExcep.Open()
                ' Only these exact version strings and releases after 2017 get the 2005-style
                ' user script. Any other value, including an empty one, falls back to the 2000
                ' script.
                If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
                    ' The chosen script is spliced into the quoted @sql string below, so it has to
                    ' be text that stays valid inside a T-SQL string literal.
                    SPHelpUserSQL = sp_helpuser_2005_2
                Else
                    SPHelpUserSQL = sp_helpuser_2000
                End If
                ' The final SELECT unions three row kinds into six columns: server role rows
                ' labelled 'Server', database role rows from ##dbroleaccess, and grant rows from
                ' ##objtemppermissions. 'NA' fills the columns a row kind does not have, so every
                ' part of the union has the same width. The casts truncate, so a 20-character
                ' database name shows only its first 15 characters in grant rows. UNION also drops
                ' duplicate rows.
                CmdMySQL.CommandText = "declare @cmd1 as varchar(3000),@count int, @counter int, " & _
                "@sql varchar(8000), @sqlex varchar(8000), @dbname sysname " & _
                "declare @dbs table (id int identity(1,1), dbname sysname) " & _
                "create table #dbuserroleaccess(dbase nvarchar(50),username nvarchar(100), groupname nvarchar(100), " & _
                        "loginname nvarchar(100)) " & _
                   "create table #objectpermissions(dbase nvarchar(50),object nvarchar(250),grantee nvarchar(100), " & _
                                                    "grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                "create table #tempsrvroleaccess(serverrole nvarchar(100),membername nvarchar(100), membersid nvarchar(250)) " & _
                  "insert into #tempsrvroleaccess exec sp_helpsrvrolemember " & _
                "set @sql = 'use [@ddb] " & _
                    "create table #tempobjpermissions(owner nvarchar(50),object nvarchar(250),grantee nvarchar(100), " & _
                                                     "grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                     SPHelpUserSQL & _
                    "insert into #tempobjpermissions exec sp_helprotect " & _
                    "insert into #dbuserroleaccess  (dbase,username,groupname, loginname) " & _
                        "select db_name(),username, groupname, loginname from #tempuserroleaccess " & _
                    "insert into #objectpermissions (dbase,object,grantee,grantor,protecttype,action, tablecol) " & _
                        "select db_name(),object,grantee,grantor,protecttype,action,tablecol from #tempobjpermissions " & _
                     "delete from #objectpermissions where grantee COLLATE DATABASE_DEFAULT in (select name COLLATE DATABASE_DEFAULT from sysusers where status = 32) " & _
                    "drop table #tempuserroleaccess drop table #tempobjpermissions' " & _
                "exec (@sqlex)   set @counter = @counter + 1 End " & _
               "Select cast(dbase as varchar(20)) [DBase],cast(username as varchar(35)) [UserName]," & _
                "cast(groupname as varchar(20)) [GroupName],  cast(loginname as varchar(35)) [LoginName] " & _
                " into ##dbroleaccess " & _
                " from #dbuserroleaccess order by dbase,username " & _
                " select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object], " & _
                " cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn], " & _
                " cast(A.grantor as varchar(30)) [Grantor] into ##objtemppermissions from #objectpermissions A " & _
                " Where action in ('Insert','Update','Delete') union " & _
                " " & vbTab & vbTab & " select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object], " & _
                " cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn], " & _
                " cast(A.grantor as varchar(30)) [Grantor] from #objectpermissions A Where action in ('Insert','Update','Delete') And A.grantee in ('guest','public')" & _
                " select 'Server' [Server/Data Base], membername [User], serverrole [Role/Action],'NA' [Object],'NA' [Type Permission], 'NA' [Table Column] from #tempsrvroleaccess union" & _
                vbTab & vbTab & " select DBase [Server/Data Base], LoginName [User] , GroupName [Role/Action], 'NA' [Object],'NA' [Type Permission], 'NA' [Table Column] " & _
                " from ##dbroleaccess " & _
                " union" & _
                vbTab & vbTab & " select [Database] [Server/Data Base], Grantee [User], Action [Role/Action], Object, ProtectType [Type Permission], TableColumn [Table Column] " & _
                " from ##objtemppermissions " & _
                " order by 'User', 'Role/Action'" & _
           " drop table #dbuserroleaccess drop table #objectpermissions drop table ##objtemppermissions" & _
           " drop table #tempsrvroleaccess drop table ##dbroleaccess "

                CmdMySQL.Connection = CNExcep
                ' The timeout is 180 seconds rather than the OLE DB default of 30.
                CmdMySQL.CommandTimeout = 180
                DA = New OleDbDataAdapter(CmdMySQL)

                DS = New DataSet
                Try
                    ' Fill sends the whole batch and stores the final result set as "TableData",
                    ' the name that the binding below and Save both use.
                    DA.Fill(DS, "TableData")
                Catch excep As Exception
                    MsgBox("There was a problem selecting data for Server Exceptions Procedure = AllServerUpdateAccessOrderByUserActionToolStripMenuItem Error = " & excep.Message.ToString, , "ERROR")
                End Try


                ' This is set before the grid is bound, so the navigator's RefreshItems handler
                ' sees False and disables Add, Delete and Save for this read-only report.
                AllowUpdates = False

                ' The command builder derives insert, update and delete commands from DA's select
                ' command for the DA.Update call in SaveToolStripButton_Click.
                cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)

                BindingSource1.DataSource = DS
                BindingSource1.DataMember = "TableData"
                ' False tells bound controls to reread the values only, because the list's schema
                ' is treated as unchanged.
                BindingSource1.ResetBindings(False)
                GrdPerm.DataSource = BindingSource1
                ' Pointing the navigator at the same BindingSource keeps its position and count in
                ' step with the grid.
                BindingNavigator1.BindingSource = BindingSource1
                BindingNavigator1.Update()
                BindingNavigator1.Enabled = True
            Catch excep As Exception
                MsgBox("Unable to open a connection for All Access Error = " & excep.Message.ToString, , "ERROR")
            End Try
        Else
            MsgBox("You must have a server selected", , "Error")
        End If

    End Sub

    ''' <summary>
    ''' Lists server role members, and database users with their roles when a database is also
    ''' chosen, into four columns: DBase, UserName, Role and LoginName.
    ''' </summary>
    Private Sub AllServerRoleAccessToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AllServerRoleAccessToolStripMenuItem.Click
        Dim CmdMySQL As New OleDbCommand
        Dim TempUserTable As String
        Dim SPHelpUserSQL As String
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True
        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New System.Data.OleDb.OleDbConnection
        CurRecordName = "CmdAllServerAccess"
        GrdPerm.Caption = "All Server Access"


        ' There are three cases: server and database gives both server and database rows, server
        ' only gives server role rows, and no server shows an error and leaves.
        If CboServers.Text <> "" And CboDatabases.Text <> "" Then

            ' Same credential lookup as the other handlers, but here Initial Catalog is the chosen
            ' database, so sp_helpuser reports that database's users.
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                                               "network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & _
                                               ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                        "Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & _
                        ";User ID = " & AltUser & ";Password = " & AltPwd
                End If

            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                    "Initial Catalog=" & CboDatabases.Text & ";Integrated Security=SSPI" & _
                    ";Data Source=" & CboServers.Text
            End If
            Try

                CNExcep.Open()
                ' INSERT ... EXEC fails unless the temp table's columns match the procedure's
                ' result set, so the 2005-and-later shape carries the extra defSchemaName column
                ' and the older shape does not.
                If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
                    TempUserTable = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),   LoginName nvarchar(250), " & _
                    "defdbname nvarchar(250), defSchemaName nvarchar(250), userid int, sid nvarchar(500)) "
                    SPHelpUserSQL = sp_helpuser_2005
                Else
                    TempUserTable = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),   LoginName nvarchar(250), " & _
                       "defdbname nvarchar(250), userid int, sid nvarchar(500)) "
                    ' In the pre-2005 shape, sp_helpuser's output goes straight into the
                    ' six-column table.
                    SPHelpUserSQL = " insert into #tempuserroleaccess  exec sp_helpuser "
                End If
                ' Server role rows are tagged with the server name and user rows with the database
                ' name, so the WHERE on DBase keeps both. Quotes are doubled before the names are
                ' embedded as literals, so a database named DB'1 becomes 'DB''1'. The left joins
                ' to ##WELVATO_Servers and ##WELVATO_Databases remove no rows.
                CmdMySQL.CommandText = " create table #DBUserRoleAccess(DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), " & _
                    "LoginName nvarchar(100)) " & TempUserTable & _
                    " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " & _
                    " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & SPHelpUserSQL & _
                    " insert into #DBUserRoleAccess" & vbTab & vbTab & vbTab & "  " & _
                "(DBase,UserName,GroupName,LoginName)" & _
                    "  select '" & Replace(CboServers.Text, "'", "''") & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess" & _
                    "  insert into #DBUserRoleAccess   (DBase,UserName,GroupName, LoginName) " & _
                    " select '" & Replace(CboDatabases.Text, "'", "''") & "',UserName, GroupName, LoginName from #tempuserroleaccess" & _
                    "  Select cast(DBase as varchar(50)) ""DBase"",cast(DRA.UserName as varchar(100)) ""UserName"",cast(GroupName as varchar(100)) ""Role"",  " & _
                    "  cast(LoginName as varchar(100)) ""LoginName""  " & _
                    "  from #DBUserRoleAccess as DRA   left Join ##WELVATO_Servers as S on S.ServerName = '" & _
                    Replace(CboServers.Text, "'", "''") & "'" & _
                    "  left join ##WELVATO_Databases as DB on DB.ServerName = S.ServerName and DB.DatabaseName = '" & Replace(CboDatabases.Text, "'", "''") & "' " & _
                    " where DRA.DBase in ('" & Replace(CboServers.Text, "'", "''") & "','" & Replace(CboDatabases.Text, "'", "''") & "')  " & _
                    " order by UserName " & _
                    " drop table #DBUserRoleAccess " & _
                    " drop table #tempuserroleaccess " & _
                    " drop table #TempSrvRoleAccess " & _
                    " "

            Catch excep As Exception
                ' A failed Open is reported here without leaving the handler. The shared fill
                ' below still runs and reports any further error through its own catch, which
                ' exits.
                MsgBox("Unable to open a connection for Exceptions Error = " & excep.Message.ToString, , "ERROR")
            End Try
        ElseIf CboServers.Text <> "" And CboDatabases.Text = "" Then

            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                                               "network library=dbnmpntw;Initial Catalog=master;Data Source=" & CboServers.Text & _
                                               ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                        "Initial Catalog=master;Data Source=" & CboServers.Text & _
                        ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                    "Initial Catalog=master;Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If
            Try

                CNExcep.Open()

                ' This is the same batch without the sp_helpuser step, so every row has DBase
                ' equal to the server name.
                CmdMySQL.CommandText = " create table #DBUserRoleAccess(DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), " & _
                    "LoginName nvarchar(100)) " & _
                    " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " & _
                    " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & _
                    " insert into #DBUserRoleAccess" & vbTab & vbTab & vbTab & "  " & _
                "(DBase,UserName,GroupName,LoginName)" & _
                    "  select '" & Replace(CboServers.Text, "'", "''") & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess" & _
                    "  Select cast(DBase as varchar(50)) ""DBase"",cast(DRA.UserName as varchar(100)) ""UserName"",cast(GroupName as varchar(100)) ""Role"",  " & _
                    "  cast(LoginName as varchar(100)) ""LoginName""  " & _
                    "  from #DBUserRoleAccess as DRA   left Join ##WELVATO_Servers as S on S.ServerName = '" & _
                    Replace(CboServers.Text, "'", "''") & "'" & _
                     "  where DRA.DBase = '" & Replace(CboServers.Text, "'", "''") & "' " & _
                    " order by UserName " & _
                    " drop table #DBUserRoleAccess " & _
                    " drop table #TempSrvRoleAccess " & _
                    " "

            Catch excep As Exception
                MsgBox("Unable to open a connection for Exceptions Error = " & excep.Message.ToString, , "ERROR")
            End Try
        Else
            ' A database without a server also lands here, because both branches above require a
            ' server.
            MsgBox("You must have a server and database selected", , "Error")
            Exit Sub
        End If
        ' From here on, the code is shared by both branches: one adapter and dataset per run,
        ' replacing whatever the previous query left in DA and DS.
        CmdMySQL.Connection = CNExcep
        CmdMySQL.CommandTimeout = 180
        DA = New OleDbDataAdapter(CmdMySQL)

        DS = New DataSet
        Try
            DA.Fill(DS, "TableData")
        Catch excep As Exception
            MsgBox("There was a problem selecting data for Server Exceptions Procedure = AllServerRoleAccessToolStripMenuItem " & _
                   " Error = " & excep.Message.ToString, , "ERROR")
            ' Leaving here keeps the previous grid binding instead of binding an empty dataset.
            Exit Sub
        End Try


        ' This is set before binding so that RefreshItems disables the navigator's Add, Delete and
        ' Save buttons.
        AllowUpdates = False

        cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)

        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' Indexes follow the SELECT order DBase, UserName, Role, LoginName, so 1 and 3 widen
        ' UserName and LoginName.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
        GrdPerm.Splits(0).DisplayColumns(3).Width = 180

    End Sub

    ''' <summary>
    ''' Lists object grants in the chosen database from sp_helprotect, tagged with that database's
    ''' name.
    ''' </summary>
    Private Sub AccessByDatabaseToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AccessByDatabaseToolStripMenuItem.Click
        Dim CmdMySQL As New OleDbCommand
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True
        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New System.Data.OleDb.OleDbConnection
        CurRecordName = "CmdAllDBAccess"
        GrdPerm.Caption = "All Database Access"

        ' Both a server and a database are required, because Initial Catalog decides which
        ' database sp_helprotect reports on.
        If CboDatabases.Text <> "" And CboServers.Text <> "" Then

            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                                               "network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & _
                                               ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                        "Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & _
                        ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                     "Initial Catalog=" & CboDatabases.Text & ";Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If

            Try
                ' Unlike the role handler, a failed Open leaves at once, so no query runs on an
                ' unopened connection.
                CNExcep.Open()

            Catch excep As Exception
                MsgBox("Unable to open a connection for Exceptions Error = " & excep.Message.ToString, , "ERROR")
                Exit Sub
            End Try
        Else
            MsgBox("You must have a server and database selected", , "Error")
            Exit Sub
        End If
        ' These are inner joins, so the grid comes back empty unless the chosen server and
        ' database are both present in ##WELVATO_Servers and ##WELVATO_Databases.
        CmdMySQL.CommandText = "create table #ObjectPermissions(DBase nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), " & _
    "Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " & _
    "create table #TempObjPermissions(Owner nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), " & _
    "Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100))  " & _
    "insert into #TempObjPermissions  exec sp_helprotect  insert into #ObjectPermissions  (DBase,Object,Grantee,Grantor,ProtectType,Action, TableCol) " & _
    " select '" & Replace(CboDatabases.Text, "'", "''") & "',Object,Grantee,Grantor,ProtectType,Action,TableCol from #TempObjPermissions  " & _
    "select cast(A.DBase as varchar(50)) as ""Database"", cast(A.Grantee as varchar(100)) as ""User"", " & _
    "cast(A.Object as varchar(100)) as ""Object"", cast(A.ProtectType as varchar(100)) as ""Protect Type"", " & _
    "cast(A.Action as varchar(100)) as ""Action"", cast(A.TableCol as varchar(30)) ""TableColumn"", " & _
    "cast(A.Grantor as varchar(100)) ""Grantor""    from #ObjectPermissions A   " & _
    "Join ##WELVATO_Servers as S on S.ServerName = '" & _
    Replace(CboServers.Text, "'", "''") & "'  join ##WELVATO_Databases as DB on DB.DatabaseName = A.DBase and DB.ServerName = S.ServerName and DB.DatabaseName = '" & Replace(CboDatabases.Text, "'", "''") & "' " & _
    " drop table #TempObjPermissions  drop table #ObjectPermissions "
        ' The command is bound to CNExcep only after the connection has opened.
        CmdMySQL.Connection = CNExcep
        CmdMySQL.CommandTimeout = 180
        DA = New OleDbDataAdapter(CmdMySQL)

        DS = New DataSet
        Try
            ' A failed fill leaves the previous grid contents in place.
            DA.Fill(DS, "TableData")
        Catch excep As Exception
            MsgBox("There was a problem selecting data for Database Exceptions Error = " & excep.Message.ToString, , "ERROR")
            Exit Sub
        End Try


        ' This is set before binding so that RefreshItems turns the edit buttons off.
        AllowUpdates = False

        cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)

        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' Columns follow the SELECT order Database, User, Object, Protect Type, Action,
        ' TableColumn, Grantor, so 1, 2 and 6 widen User, Object and Grantor.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
        GrdPerm.Splits(0).DisplayColumns(2).Width = 180
        GrdPerm.Splits(0).DisplayColumns(6).Width = 180

    End Sub

    ''' <summary>
    ''' Pushes grid changes back through DA.Update using the commands generated by
    ''' cmdbuilderSettings, then reloads the grid and dropdowns.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripButton.Click
        ' With an add pending, the add button is clicked once more and the grid moves to its last
        ' row before the update runs.
        If LastAction = "AddNew" Then
            BindingNavigatorAddNewItem.PerformClick()
            GrdPerm.MoveLast()
        End If
        ' This is cleared after PerformClick, because that click runs
        ' BindingNavigatorAddNewItem_Click, which sets LastAction back to "AddNew".
        LastAction = ""
        Try
            ' Updates only the "TableData" table that the last query filled; a failure is reported
            ' but does not stop the reload below.
            DA.Update(DS, "TableData")
            LblMsg.Text = "Updates were successful."
        Catch excep As Exception
            MsgBox("There was a problem Saving the data " & vbCrLf & _
                   "Check that all your infromation is valid and that " & vbCrLf & _
                   "if referencing a server or database that they exist, Error = " & excep.Message.ToString, , "ERROR")
            LblMsg.Text = "Updates failed."
        End Try
        ' The reload and the color reset run whether the update succeeded or failed.
        ReloadGrid()
        SaveToolStripButton.BackColor = SystemColors.Control
        LoadDropDowns()
    End Sub

    ''' <summary>
    ''' AllowUpdates alone decides whether Delete, Add and Save are usable each time the navigator
    ''' refreshes its items.
    ''' </summary>
    Private Sub BindingNavigator1_RefreshItems(sender As Object, e As System.EventArgs) Handles BindingNavigator1.RefreshItems
        If AllowUpdates = True Then
            BindingNavigatorDeleteItem.Enabled = True
            BindingNavigatorAddNewItem.Enabled = True
            SaveToolStripButton.Enabled = True
        Else
            BindingNavigatorDeleteItem.Enabled = False
            BindingNavigatorAddNewItem.Enabled = False
            SaveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Yellow marks the Save button as having unsaved work, and LastAction tells Save an add is
    ''' pending.
    ''' </summary>
    Private Sub BindingNavigatorAddNewItem_Click(sender As System.Object, e As System.EventArgs) Handles BindingNavigatorAddNewItem.Click
        SaveToolStripButton.BackColor = Color.Yellow
        LastAction = "AddNew"
    End Sub

    ''' <summary>
    ''' A delete only marks Save yellow and leaves LastAction alone, so Save does no extra add step
    ''' for it.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(sender As System.Object, e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        SaveToolStripButton.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Opens the help PDF with its associated viewer, trying the working directory first and the
    ''' application's base directory second.
    ''' </summary>
    Private Sub AdministratorsGuideToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AdministratorsGuideToolStripMenuItem.Click
        Dim curdir As String
        Try
            curdir = CurrentDirectory
            ' CurrentDirectory comes from the imported System.Environment and has no trailing
            ' separator, hence the added backslash.
            Process.Start(curdir & "\WELVATOHelp.pdf")
        Catch ex1 As Exception
            Try
                curdir = AppDomain.CurrentDomain.BaseDirectory
                ' BaseDirectory already ends with a separator, so the file name is appended
                ' directly.
                Process.Start(curdir & "WELVATOHelp.pdf")
            Catch ex2 As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & ex2.Message, , "Non Critical ERROR")
            End Try
        End Try
    End Sub


    ''' <summary>
    ''' Opens the security PDF with the same two-directory fallback as the administrator's guide
    ''' handler.
    ''' </summary>
    Private Sub HelpWithSecurityToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HelpWithSecurityToolStripMenuItem.Click
        Dim curdir As String
        Try
            curdir = CurrentDirectory
            Process.Start(curdir & "\WELVATO Security.pdf")
        Catch ex1 As Exception
            Try
                curdir = AppDomain.CurrentDomain.BaseDirectory
                Process.Start(curdir & "WELVATO Security.pdf")
            Catch ex2 As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & ex2.Message, , "Non Critical ERROR")
            End Try
        End Try
    End Sub
End Class
