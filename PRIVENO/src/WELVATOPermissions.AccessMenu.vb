' Three menu handlers each build an access report for the server chosen in CboServers and show it
' read-only in GrdPerm. Each one locks the grid and builds an OLE DB connection string to master
' from the alternate-connection lookup. It then opens the connection, picks a user-listing SQL
' fragment by CurrentSQLVer, runs one large T-SQL batch into table "TableData" of a new DataSet,
' closes the connection, and rebinds BindingSource1, GrdPerm and BindingNavigator1. They share the
' form fields CNExcep, DA, DS, cmdbuilderSettings, AltUser, AltPwd and AlternateConnection, so
' each run replaces what the previous report left in them. Their batches differ only in the final
' ordering and, for the third handler, a filter on Insert, Update and Delete actions.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports C1.Win.C1TrueDBGrid

Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the full report, with the final order-by naming Server/Data Base then Role/Action.
    ''' Nothing here reads sender or e, so the result is the same however the click is raised.
    ''' </summary>
    Private Sub AllServerAccessToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllServerAccessToolStripMenuItem.Click
        ' The command is local to each click, but the adapter built on it is stored in the shared
        ' DA field, so it stays reachable after the handler returns.
        Dim cmdE As New OleDbCommand
        ' Holds one of the two sp_helpuser fragments, which is spliced into the batch between the
        ' creation of #tempobjpermissions and the sp_helprotect insert.
        Dim temp As String

        ' Editing and adding are switched off before anything else because the result is a union
        ' of several sources. They stay off even if the query later fails.
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True

        ' All three grid write flags are cleared before the server check, so the grid is read-only
        ' even when no server is chosen and only the message box follows.
        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        ' A new connection object replaces the one in the shared CNExcep field on every click. Its
        ' connection string is set only when a server is selected.
        CNExcep = New OleDb.OleDbConnection
        ' CurRecordName and the caption get the same values in all three handlers, so neither
        ' field tells the three reports apart.
        CurRecordName = "CmdAllServerAccess"
        GrdPerm.Caption = "All Server Access"

        ' An empty server box skips the whole query and ends at the message in the Else branch.
        ' Text made only of spaces is not empty and goes on to the lookup.
        If CboServers.Text <> "" Then
            ' The lookup result decides the authentication. A non-empty string means a SQL login
            ' with user and password parsed out of it, and an empty string means Windows
            ' integrated security.
            AlternateConnection = GetAlternateConnection(CboServers.Text)

            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                ' When "np:" appears anywhere in the alternate string, network library=dbnmpntw is
                ' added, which makes the SQLOLEDB provider connect over named pipes. Otherwise the
                ' provider picks the protocol itself.
                If AlternateConnection.Contains("np:") Then
                    ' Every branch targets the master database and sets OLE DB Services to -2,
                    ' which keeps the provider's other services but turns off resource pooling, so
                    ' Close ends the physical session.
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=master;Data Source=" & CboServers.Text _
                        & ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Data Source=" & CboServers.Text _
                        & ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                ' With no alternate entry the current Windows identity is used, and AltUser and
                ' AltPwd keep whatever values an earlier run left in them.
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If
            ' The outer Try covers Open and everything after it. An exception at Open skips the
            ' fill and the binding, so the grid keeps the previous report's rows under the new
            ' caption.
            Try
                ' CurrentSQLVer is not refreshed from this connection in this handler, so the
                ' fragment choice depends on its value when the click arrives.
                CNExcep.Open()
                ' This is an exact string match, or any release after 2017. Any other value,
                ' including an empty string, falls through to the 2000 fragment. All three report
                ' handlers carry the same list.
                If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" _
                Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
                    ' The choice changes only the text spliced in through temp, and the rest of
                    ' the batch is identical for both fragments.
                    temp = sp_helpuser_2005_2
                Else
                    ' Chr(39) wraps the per-database text as a T-SQL string literal, so a single
                    ' quote inside either fragment must appear doubled or the batch will not
                    ' parse.
                    temp = sp_helpuser_2000
                End If
                ' The batch runs as one command. It creates the session temp tables, fills
                ' #tempsrvroleaccess from sp_helpsrvrolemember and defines the per-database text
                ' in @sql. It then copies rows into the global tables ##dbroleaccess and
                ' ##objtemppermissions and returns one six-column result set: Server/Data Base,
                ' User, Role/Action, Object, Type Permission and Table Column. Server-role and
                ' database-role rows carry 'NA' in the three object columns. The casts shorten
                ' text: for example, a 40-character object name keeps its first 30 characters.
                ' Because the final select uses UNION, rows that become identical after shortening
                ' collapse into one.
                cmdE.CommandText = "declare @cmd1 as varchar(3000),@count int, @counter int, @sql varchar(8000), @sqlex varchar(8000), @dbname sysname " & _
                       "declare @dbs table (id int identity(1,1), dbname sysname) " & _
                       "create table #dbuserroleaccess(dbase nvarchar(50),username nvarchar(100), groupname nvarchar(100), loginname nvarchar(100)) " & _
                       "create table #objectpermissions(dbase nvarchar(50),object nvarchar(250),grantee nvarchar(100), grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                       "create table #tempsrvroleaccess(serverrole nvarchar(100),membername nvarchar(100), membersid nvarchar(250)) " & _
                       "insert into #tempsrvroleaccess exec sp_helpsrvrolemember " & _
                       "set @sql = " & Chr(39) & "use [@ddb] " & _
                       "create table #tempobjpermissions(owner nvarchar(50),object nvarchar(250),grantee nvarchar(100), grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                       temp & _
                       "insert into #tempobjpermissions exec sp_helprotect " & _
                       "insert into #dbuserroleaccess  (dbase,username,groupname, loginname) select db_name(),username, groupname, loginname from #tempuserroleaccess " & _
                       "insert into #objectpermissions (dbase,object,grantee,grantor,protecttype,action, tablecol) select db_name(),object,grantee,grantor,protecttype,action,tablecol from #tempobjpermissions " & _
                       "delete from #objectpermissions where grantee COLLATE DATABASE_DEFAULT in (select name COLLATE DATABASE_DEFAULT from sysusers where status = 32) " & _
                       "drop table #tempuserroleaccess " & _
                       "drop table #tempobjpermissions" & Chr(39) & " exec (@sqlex)   set @counter = @counter + 1 End Select " & _
                       "cast(dbase as varchar(20)) [DBase],cast(username as varchar(35)) [UserName],cast(groupname as varchar(20)) [GroupName],  cast(loginname as varchar(35)) [LoginName]  " & _
                       "into ##dbroleaccess  from #dbuserroleaccess order by dbase,username  " & _
                       "select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object],  cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn],  cast(A.grantor as varchar(30)) [Grantor] into ##objtemppermissions from #objectpermissions A " & _
                       " union  " & vbTab & vbTab & " select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object],  cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn],  cast(A.grantor as varchar(30)) [Grantor] from #objectpermissions A where A.grantee in ('guest','public') " & _
                       "select 'Server' [Server/Data Base], membername [User], serverrole [Role/Action],'NA' [Object],'NA' [Type Permission], 'NA' [Table Column] from #tempsrvroleaccess union" & vbTab & vbTab & " select DBase [Server/Data Base], LoginName [User] , GroupName [Role/Action], 'NA' [Object],'NA' [Type Permission], 'NA' [Table Column]  from ##dbroleaccess  union" & vbTab & vbTab & " select [Database] [Server/Data Base], Grantee [User], Action [Role/Action], Object, ProtectType [Type Permission], TableColumn [Table Column]  from ##objtemppermissions  " & _
                       "order by 'Server/Data Base', 'Role/Action' drop table #dbuserroleaccess drop table #objectpermissions drop table ##objtemppermissions drop table #tempsrvroleaccess drop table ##dbroleaccess "
                ' The connection is already open when it is attached, so Fill uses it as it is and
                ' leaves it open, which is why the Finally below closes it.
                cmdE.Connection = CNExcep
                ' Raises the timeout from the 30-second default to 180 seconds, because one call
                ' gathers server roles, database roles and object permissions together.
                cmdE.CommandTimeout = 180
                'create adapter and dataset
                DA = New OleDb.OleDbDataAdapter(cmdE)
                ' A new DataSet on each run means the grid never mixes rows from two reports. The
                ' previous one is simply dropped from the shared DS field.
                DS = New DataSet
                Try 'then fill the dataset with the specified table
                    ' Fill names the table "TableData" and takes its column names from the six
                    ' aliases in the final select, which are the columns the grid then binds to.
                    DA.Fill(DS, "TableData")
                Catch ex As Exception
                    ' A failed fill is reported here and not rethrown, so the binding steps below
                    ' still run with whatever DS holds.
                    MsgBox("There was a problem selecting data for Server Exceptions Procedure = AllserverAccessToolStripMenuItme  Error = " & ex.Message.ToString, , "ERROR")
                Finally
                    ' Closing in Finally releases the session whether the fill succeeded or
                    ' failed. With pooling off, this also ends the session's # temp tables.
                    CNExcep.Close()
                End Try
                ' AllowUpdates is cleared for every report, matching the read-only grid flags set
                ' at the top.
                AllowUpdates = False
                ' The builder is tied to DA, which now wraps this report's command, and replacing
                ' cmdbuilderSettings on each run keeps the builder matched to the current adapter.
                cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
                ' Setting DataSource and then DataMember selects the "TableData" table, and
                ' ResetBindings(False) asks the bound controls to reread the items.
                BindingSource1.DataSource = DS
                BindingSource1.DataMember = "TableData"
                BindingSource1.ResetBindings(False)
                ' The grid and the navigator are pointed at the same BindingSource1, so the
                ' navigator's position and count follow the grid's rows.
                GrdPerm.DataSource = BindingSource1
                BindingNavigator1.BindingSource = BindingSource1
                BindingNavigator1.Update()

                ' The navigator is enabled only on this path, after binding. An early failure
                ' leaves its enabled state as it was.
                BindingNavigator1.Enabled = True
            Catch ex As Exception
                ' Errors from Open and from the binding steps land here, and the message names the
                ' report but not the step that failed.
                MsgBox("Unable to complete report for All Access Error = " & ex.Message.ToString, , "ERROR")
            End Try
        Else
            ' Reached only when the server box is empty. No connection is opened, but the grid
            ' flags, caption, CurRecordName and CNExcep above have already changed.
            MsgBox("You must have a server selected", , "Error")
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps and runs the same batch as the first handler, except that the closing
    ''' order-by names User before Role/Action and the error texts differ.
    ''' </summary>
    Private Sub AllServerAccessOrderByUserActionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllServerAccessOrderByUserActionToolStripMenuItem.Click
        Dim cmdE As New OleDbCommand
        Dim temp As String

        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True

        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        ' As in the first handler, CNExcep is replaced before the server check, whether or not a
        ' server is selected.
        CNExcep = New OleDb.OleDbConnection
        CurRecordName = "CmdAllServerAccess"
        GrdPerm.Caption = "All Server Access"

        ' An empty server box goes straight to the message at the end, and nothing is queried.
        If CboServers.Text <> "" Then
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            ' The same three connection-string forms are built here as in the first handler: a SQL
            ' login over named pipes, a SQL login over the provider's default protocol, or
            ' integrated security.
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=master;Data Source=" & CboServers.Text _
                        & ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Data Source=" & CboServers.Text _
                        & ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If
            ' Covers Open, the version choice, the fill and the binding as one unit.
            Try
                CNExcep.Open()
                ' With the same version list, a value such as "2008R2" is not an exact match, and
                ' Val reads only its leading digits to give 2008, which is not above 2017, so the
                ' 2000 fragment is used.
                If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" _
                Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
                    temp = sp_helpuser_2005_2
                Else
                    temp = sp_helpuser_2000
                End If
                ' Everything but the final order-by matches the first handler's batch, so an edit
                ' to a fragment or a column alias should be made in all three handlers to keep the
                ' reports consistent.
                cmdE.CommandText = "declare @cmd1 as varchar(3000),@count int, @counter int, @sql varchar(8000), @sqlex varchar(8000), @dbname sysname " & _
                       "declare @dbs table (id int identity(1,1), dbname sysname) " & _
                       "create table #dbuserroleaccess(dbase nvarchar(50),username nvarchar(100), groupname nvarchar(100), loginname nvarchar(100)) " & _
                       "create table #objectpermissions(dbase nvarchar(50),object nvarchar(250),grantee nvarchar(100), grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                       "create table #tempsrvroleaccess(serverrole nvarchar(100),membername nvarchar(100), membersid nvarchar(250)) " & _
                       "insert into #tempsrvroleaccess exec sp_helpsrvrolemember " & _
                       "set @sql = " & Chr(39) & "use [@ddb] " & _
                       "create table #tempobjpermissions(owner nvarchar(50),object nvarchar(250),grantee nvarchar(100), grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                       temp & _
                       "insert into #tempobjpermissions exec sp_helprotect " & _
                       "insert into #dbuserroleaccess  (dbase,username,groupname, loginname) select db_name(),username, groupname, loginname from #tempuserroleaccess " & _
                       "insert into #objectpermissions (dbase,object,grantee,grantor,protecttype,action, tablecol) select db_name(),object,grantee,grantor,protecttype,action,tablecol from #tempobjpermissions " & _
                       "delete from #objectpermissions where grantee COLLATE DATABASE_DEFAULT in (select name COLLATE DATABASE_DEFAULT from sysusers where status = 32) " & _
                       "drop table #tempuserroleaccess " & _
                       "drop table #tempobjpermissions" & Chr(39) & " exec (@sqlex)   set @counter = @counter + 1 End Select " & _
                       "cast(dbase as varchar(20)) [DBase],cast(username as varchar(35)) [UserName],cast(groupname as varchar(20)) [GroupName],  cast(loginname as varchar(35)) [LoginName]  " & _
                       "into ##dbroleaccess  from #dbuserroleaccess order by dbase,username  " & _
                       "select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object],  cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn],  cast(A.grantor as varchar(30)) [Grantor] into ##objtemppermissions from #objectpermissions A " & _
                       " union  " & vbTab & vbTab & " select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object],  cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn],  cast(A.grantor as varchar(30)) [Grantor] from #objectpermissions A where A.grantee in ('guest','public') " & _
                       "select 'Server' [Server/Data Base], membername [User], serverrole [Role/Action],'NA' [Object],'NA' [Type Permission], 'NA' [Table Column] from #tempsrvroleaccess union" & vbTab & vbTab & " select DBase [Server/Data Base], LoginName [User] , GroupName [Role/Action], 'NA' [Object],'NA' [Type Permission], 'NA' [Table Column]  from ##dbroleaccess  union" & vbTab & vbTab & " select [Database] [Server/Data Base], Grantee [User], Action [Role/Action], Object, ProtectType [Type Permission], TableColumn [Table Column]  from ##objtemppermissions  " & _
                       "order by 'User', 'Role/Action' drop table #dbuserroleaccess drop table #objectpermissions drop table ##objtemppermissions drop table #tempsrvroleaccess drop table ##dbroleaccess "
                cmdE.Connection = CNExcep
                ' Uses the same 180-second limit as the other two reports.
                cmdE.CommandTimeout = 180
                'create adapter and dataset
                DA = New OleDb.OleDbDataAdapter(cmdE)
                DS = New DataSet
                Try 'then fill the dataset with the specified table
                    ' The six result aliases become the column names of "TableData", the same as
                    ' in the first report.
                    DA.Fill(DS, "TableData")
                Catch ex As Exception
                    ' The fill error is shown and swallowed, so the binding below still runs.
                    MsgBox("There was a problem selecting data for Server Exceptions Procedure = AllServerAcccessOrderByUserActionToolStripMenuItem  Error = " & ex.Message.ToString, , "ERROR")
                Finally
                    ' The connection is closed here, because Fill leaves an already-open
                    ' connection open.
                    CNExcep.Close()
                End Try
                AllowUpdates = False
                ' The builder is rebuilt on the new adapter, even though AllowUpdates was just
                ' cleared.
                cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
                BindingSource1.DataSource = DS
                BindingSource1.DataMember = "TableData"
                ' The grid and the navigator are rebound to the fresh DataSet through
                ' BindingSource1.
                BindingSource1.ResetBindings(False)
                GrdPerm.DataSource = BindingSource1
                BindingNavigator1.BindingSource = BindingSource1
                BindingNavigator1.Update()

                BindingNavigator1.Enabled = True
            Catch ex As Exception
                ' The message says a connection could not be opened, even when a later binding
                ' step was what failed.
                MsgBox("Unable to open a connection for All Access Error = " & ex.Message.ToString, , "ERROR")
            End Try
        Else
            ' Reached only when the server box is empty.
            MsgBox("You must have a server selected", , "Error")
        End If
    End Sub

    ''' <summary>
    ''' Limits the object-permission rows to Insert, Update and Delete actions, while server roles
    ''' and database role memberships still come through unfiltered, ordered as in the first report.
    ''' </summary>
    Private Sub AllServerUpdateAccessOrderByDatabaseActionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllServerUpdateAccessOrderByDatabaseActionToolStripMenuItem.Click
        Dim cmdE As New OleDbCommand
        Dim temp As String

        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True

        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        CNExcep = New OleDb.OleDbConnection
        CurRecordName = "CmdAllServerAccess"
        ' The caption matches the unfiltered reports, so it does not show that only Insert, Update
        ' and Delete permissions are listed.
        GrdPerm.Caption = "All Server Access"

        If CboServers.Text <> "" Then
            ' The alternate-connection lookup and the three connection-string forms follow the
            ' first handler exactly.
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=master;Data Source=" & CboServers.Text _
                        & ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Data Source=" & CboServers.Text _
                        & ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If
            ' Covers Open, the version choice, the fill and the binding, as in the other handlers.
            Try
                CNExcep.Open()
                ' A value of "2022" matches no literal, but Val gives 2022, which is above 2017,
                ' so the 2005-and-later fragment is used.
                If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" _
                Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
                    temp = sp_helpuser_2005_2
                Else
                    temp = sp_helpuser_2000
                End If
                ' The Where clause on both halves of the ##objtemppermissions select keeps only
                ' rows whose action is Insert, Update or Delete, so a Select or Execute grant on a
                ' table is absent from this report. Whether a lowercase "update" also matches
                ' depends on the collation of tempdb. The server-role and database-role parts of
                ' the final union are not filtered.
                cmdE.CommandText = "declare @cmd1 as varchar(3000),@count int, @counter int, @sql varchar(8000), @sqlex varchar(8000), @dbname sysname " & _
                       "declare @dbs table (id int identity(1,1), dbname sysname) " & _
                       "create table #dbuserroleaccess(dbase nvarchar(50),username nvarchar(100), groupname nvarchar(100), loginname nvarchar(100)) " & _
                       "create table #objectpermissions(dbase nvarchar(50),object nvarchar(250),grantee nvarchar(100), grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                       "create table #tempsrvroleaccess(serverrole nvarchar(100),membername nvarchar(100), membersid nvarchar(250)) " & _
                       "insert into #tempsrvroleaccess exec sp_helpsrvrolemember " & _
                       "set @sql = " & Chr(39) & "use [@ddb] " & _
                       "create table #tempobjpermissions(owner nvarchar(50),object nvarchar(250),grantee nvarchar(100), grantor nvarchar(100),protecttype nvarchar(50),action nvarchar(50),tablecol nvarchar(100)) " & _
                       temp & _
                       "insert into #tempobjpermissions exec sp_helprotect " & _
                       "insert into #dbuserroleaccess  (dbase,username,groupname, loginname) select db_name(),username, groupname, loginname from #tempuserroleaccess " & _
                       "insert into #objectpermissions (dbase,object,grantee,grantor,protecttype,action, tablecol) select db_name(),object,grantee,grantor,protecttype,action,tablecol from #tempobjpermissions " & _
                       "delete from #objectpermissions where grantee COLLATE DATABASE_DEFAULT in (select name COLLATE DATABASE_DEFAULT from sysusers where status = 32) " & _
                       "drop table #tempuserroleaccess " & _
                       "drop table #tempobjpermissions" & Chr(39) & " exec (@sqlex)   set @counter = @counter + 1 End Select " & _
                       "cast(dbase as varchar(20)) [DBase],cast(username as varchar(35)) [UserName],cast(groupname as varchar(20)) [GroupName],  cast(loginname as varchar(35)) [LoginName]  " & _
                       "into ##dbroleaccess  from #dbuserroleaccess order by dbase,username  " & _
                       "select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object],  cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn],  cast(A.grantor as varchar(30)) [Grantor] into ##objtemppermissions from #objectpermissions A " & _
                       " Where action in ('Insert','Update','Delete') union  " & vbTab & vbTab & " select cast(A.dbase as varchar(15)) [Database], cast(A.grantee as varchar(30)) [Grantee], cast(A.object as varchar(30)) [Object],  cast(A.protecttype as varchar(30)) [ProtectType], cast(A.action as varchar(30)) [Action], cast(A.tablecol as varchar(30)) [TableColumn],  cast(A.grantor as varchar(30)) [Grantor] from #objectpermissions A Where action in ('Insert','Update','Delete') And A.grantee in ('guest','public') " & _
                       "select 'Server' [Server/Data Base], membername [User], serverrole [Role/Action],'NA' [Object],'NA' [Type Permission], 'NA' [Table Column] from #tempsrvroleaccess union" & vbTab & vbTab & " select DBase [Server/Data Base], LoginName [User] , GroupName [Role/Action], 'NA' [Object],'NA' [Type Permission], 'NA' [Table Column]  from ##dbroleaccess  union" & vbTab & vbTab & " select [Database] [Server/Data Base], Grantee [User], Action [Role/Action], Object, ProtectType [Type Permission], TableColumn [Table Column]  from ##objtemppermissions  " & _
                       "order by 'Server/Data Base', 'Role/Action' drop table #dbuserroleaccess drop table #objectpermissions drop table ##objtemppermissions drop table #tempsrvroleaccess drop table ##dbroleaccess "
                cmdE.Connection = CNExcep
                ' Uses the same 180-second limit as the other two reports.
                cmdE.CommandTimeout = 180
                'create adapter and dataset
                DA = New OleDb.OleDbDataAdapter(cmdE)
                DS = New DataSet
                Try 'then fill the dataset with the specified table
                    ' "TableData" gets the same six columns here, with fewer object-permission
                    ' rows.
                    DA.Fill(DS, "TableData")
                Catch ex As Exception
                    ' The message names this handler's procedure, and the code still goes on to
                    ' binding after it.
                    MsgBox("There was a problem selecting data for Server Exceptions Procedure = AllServerUpdateAccessOrderByDatabaseActionToolStripMenuItem  Error = " & ex.Message.ToString, , "ERROR")
                Finally
                    ' The connection is closed whether or not the fill succeeded.
                    CNExcep.Close()
                End Try
                AllowUpdates = False
                ' The builder is rebuilt on the new adapter, as in the other handlers.
                cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
                BindingSource1.DataSource = DS
                BindingSource1.DataMember = "TableData"
                ' The bound controls reread the items from the new "TableData" table.
                BindingSource1.ResetBindings(False)
                GrdPerm.DataSource = BindingSource1
                BindingNavigator1.BindingSource = BindingSource1
                BindingNavigator1.Update()

                ' The navigator is enabled only after a successful Open and binding.
                BindingNavigator1.Enabled = True
            Catch ex As Exception
                ' Catches failures from Open and from the binding steps, using the same wording as
                ' the second handler.
                MsgBox("Unable to open a connection for All Access Error = " & ex.Message.ToString, , "ERROR")
            End Try
        Else
            ' Reached only when the server box is empty, after the grid flags and caption have
            ' already been set.
            MsgBox("You must have a server selected", , "Error")
        End If
    End Sub

End Class
