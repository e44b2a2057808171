' Loads SQL Server permission reports into the GrdPerm grid. Each report handler closes the
' previous CNExcep connection and builds a fresh OLE DB connection string for the server and
' database chosen in CboServers and CboDatabases. It then assigns a T-SQL batch that copies system
' procedure output into local temp tables, joins it to the ##WELVATO global tables, selects the
' report and drops the temp tables. The handlers then share one tail: attach the command to
' CNExcep, fill a new DS through a new DA, rebuild cmdbuilderSettings and bind the grid to the
' table named TableData. CurRecordName records which view is showing, and the grid add and delete
' handlers and the add-record dialog work against that same DS and grid.
Imports System.Data.OleDb

Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

#Region "Data Permissions"


    ''' <summary>
    ''' Lists access at server and database level. Server role members come from
    ''' sp_helpsrvrolemember, tagged with the server name. When a database is chosen, database users
    ''' and their roles come from sp_helpuser, tagged with the database name.
    ''' </summary>
    Private Sub CmdAllServerAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cmd As New OleDbCommand
        ' Each report view turns off the edit and add buttons and the grid's update, delete and
        ' add-new flags, while leaving the grid's context menu enabled.
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True
        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        ' The previous report's connection is closed before being replaced, so repeated clicks do
        ' not pile up open connections in CNExcep; on the first click it is Nothing and the close
        ' is skipped.
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New OleDbConnection
        CurRecordName = "CmdAllServerAccess"
        GrdPerm.Caption = "All Server Access"
        ' There are three cases. With both server and database chosen, server roles plus database
        ' users are reported; with a server only, the connection goes to master for server roles
        ' alone. Anything else, including a database with no server, shows a message and leaves
        ' without touching the grid.
        If CboServers.Text <> "" And CboDatabases.Text <> "" Then
            'See if this server has a Alt password
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            ' A non-empty result from GetAlternateConnection means the server has stored SQL
            ' credentials; AltUser and AltPwd are taken from it and sent as User ID and Password
            ' instead of Windows authentication.
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                ' An alternate entry containing np: adds network library=dbnmpntw, the named pipes
                ' library; otherwise the provider's default network library is used.
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & _
                        CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & _
                        CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                ' With no alternate entry the connection uses Integrated Security=SSPI, so it runs
                ' under the Windows account of the person using the form.
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Integrated Security=SSPI;Data Source=" & _
                        CboServers.Text
            End If
            Try
                CNExcep.Open()
                'SQL Server 2000 and SQL Server 2005 see always open a connection
                'on the database you are connected to (no 3 part naming in 2000)
                'If current database is a SQL server 2005; the database name is not required
                'sp_helpuser sql server 2005 does not return all users when no database is specified
                'sp_helpuser sql server 2000 does not return all users when master is specified
                Dim TempUserTable As String
                Dim HelpUserInsert As String
                ' The temp table must match sp_helpuser's result set column for column, because
                ' INSERT ... EXEC fails on a count mismatch. From 2005 the procedure adds a
                ' default schema column, so those versions get the seven-column table. Any version
                ' before 2005 takes the six-column 2000 layout.
                If Val(CurrentSQLVer) >= 2005 Then
                    ' Val reads the leading number of CurrentSQLVer: "2008" gives 2008 and takes
                    ' this seven-column table, while an empty or non-numeric value gives 0 and
                    ' falls to the six-column layout.
                    TempUserTable = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250), " & _
                    "  LoginName nvarchar(250), defdbname nvarchar(250), defSchemaName nvarchar(250), userid int, sid nvarchar(500)) "
                    HelpUserInsert = sp_helpuser_2005
                Else
                    TempUserTable = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250), " & _
                    "  LoginName nvarchar(250), defdbname nvarchar(250), userid int, sid nvarchar(500)) "
                    ' With no argument, sp_helpuser reports users of the connection's current
                    ' database, which is the Initial Catalog set from CboDatabases.
                    HelpUserInsert = " insert into #tempuserroleaccess  exec sp_helpuser "
                End If
                ' The report runs as one batch: server role rows and database user rows are
                ' stacked into #DBUserRoleAccess, the final SELECT returns the grid rows, and the
                ' drops remove the local temp tables. Single quotes in names are doubled, so
                ' O'Brien lands in the literal as 'O''Brien'. For server role rows MemberName
                ' fills both UserName and LoginName. The left joins to ##WELVATO_Servers and
                ' ##WELVATO_Databases add no output columns and never remove rows, but the batch
                ' fails if those global temp tables do not exist on the connected server.
                cmd.CommandText = " create table #DBUserRoleAccess(DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), LoginName nvarchar(100)) " & _
                    TempUserTable & _
                    " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " & _
                    " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & _
                    HelpUserInsert & _
                    " insert into #DBUserRoleAccess" & _
                    "			  (DBase,UserName,GroupName,LoginName) " & _
                    " select '" & CboServers.Text.Replace("'", "''") & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " & _
                    " insert into #DBUserRoleAccess   (DBase,UserName,GroupName, LoginName) " & _
                    " select '" & CboDatabases.Text.Replace("'", "''") & "',UserName, GroupName, LoginName from #tempuserroleaccess " & _
                    " Select cast(DBase as varchar(50)) ""DBase"",cast(DRA.UserName as varchar(100)) ""UserName"",cast(GroupName as varchar(100)) ""Role"", " & _
                    "   cast(LoginName as varchar(100)) ""LoginName"" " & _
                    "   from #DBUserRoleAccess as DRA  " & _
                    " left Join ##WELVATO_Servers as S on S.ServerName = '" & CboServers.Text.Replace("'", "''") & "' " & _
                    " left join ##WELVATO_Databases as DB on DB.ServerName = S.ServerName and DB.DatabaseName = '" & CboDatabases.Text.Replace("'", "''") & "' " & _
                    " where DRA.DBase in ('" & CboServers.Text.Replace("'", "''") & "','" & CboDatabases.Text.Replace("'", "''") & "')  " & _
                    " order by UserName " & _
                    " drop table #DBUserRoleAccess " & _
                    " drop table #tempuserroleaccess " & _
                    " drop table #TempSrvRoleAccess  "

            Catch ex As Exception
                MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        ElseIf CboServers.Text <> "" And CboDatabases.Text = "" Then
            'See if this server has a Alt password
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    ' With no database chosen, the connection opens on master.
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=master;Data Source=" & _
                        CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Data Source=" & _
                        CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source=" & _
                        CboServers.Text
            End If
            Try
                CNExcep.Open()

                ' This is the server-and-database batch without the sp_helpuser step, so every row
                ' carries the server name in DBase and a server role in Role.
                cmd.CommandText = " create table #DBUserRoleAccess(DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), LoginName nvarchar(100)) " & _
                    " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " & _
                    " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & _
                    " insert into #DBUserRoleAccess" & _
                    "			  (DBase,UserName,GroupName,LoginName) " & _
                    " select '" & CboServers.Text.Replace("'", "''") & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " & _
                    " Select cast(DBase as varchar(50)) ""DBase"",cast(DRA.UserName as varchar(100)) ""UserName"",cast(GroupName as varchar(100)) ""Role"", " & _
                    "   cast(LoginName as varchar(100)) ""LoginName"" " & _
                    "   from #DBUserRoleAccess as DRA  " & _
                    " left Join ##WELVATO_Servers as S on S.ServerName = '" & CboServers.Text.Replace("'", "''") & "' " & _
                    " where DRA.DBase = '" & CboServers.Text.Replace("'", "''") & "' " & _
                    " order by UserName " & _
                    " drop table #DBUserRoleAccess " & _
                    " drop table #TempSrvRoleAccess  "

            Catch ex As Exception
                MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        Else
            ' Reached whenever the server box is empty, whatever the database box holds.
            MsgBox("You must have a server and database selected", MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End If
        ' The command is attached only here because CNExcep was replaced earlier in this handler
        ' and its connection string depends on the branch taken.
        cmd.Connection = CNExcep
        ' CommandTimeout is in seconds, so 180 gives the whole batch of procedure calls, inserts
        ' and the final select three minutes.
        cmd.CommandTimeout = 180
        ' A new adapter and dataset replace the previous view's. If Fill fails, the handler exits
        ' with the grid still bound to the earlier data while DS already holds the new empty
        ' dataset.
        DA = New OleDb.OleDbDataAdapter(cmd)
        DS = New DataSet
        Try
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for Server Exceptions Procedure = CmdAllServerAccess_Click Error = " & _
                    ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        ' cmdbuilderSettings is rebuilt against the new adapter so any command it generates
        ' follows this report's query.
        cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
        ' This view binds the DataTable directly, with MyCurrencyManager tracking its position,
        ' rather than going through BindingSource1.
        MyCurrencyManager = CType(Me.BindingContext(DS.Tables("TableData")), CurrencyManager)
        GrdPerm.DataSource = DS.Tables("TableData")

        ' In the SELECT order DBase, UserName, Role, LoginName, display column 1 is UserName and 3
        ' is LoginName; these indexes must move if the column list changes.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
        GrdPerm.Splits(0).DisplayColumns(3).Width = 180

    End Sub
    ''' <summary>
    ''' Lists object permissions from sp_helprotect for the chosen database, less any rows matched
    ''' by the exclusion tables, and flags ignored records; the label set at the end presents it as
    ''' the view for building filters.
    ''' </summary>
    Private Sub CmdDatabaseExceptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDatabaseExceptions.Click
        Dim cmd As New OleDbCommand
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True
        ' Unlike the other two reports, updates are allowed here, so cells such as the Exclude
        ' column can be edited in the grid.
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New OleDbConnection
        CurRecordName = "CmdDatabaseExceptions"
        GrdPerm.Caption = "Database Exceptions"
        ' A server and a database are both required here. A failed open shows the error and stops
        ' before any command is built.
        If CboDatabases.Text <> "" And CboServers.Text <> "" Then
            'See if this server has a Alt password
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & _
                        ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & _
                        ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & _
                       ";Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If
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

        ' #TempObjPermissions mirrors the seven columns of sp_helprotect's result, as INSERT ...
        ' EXEC requires. Its rows are copied into #ObjectPermissions with Exclude set to 0 and
        ' DBase set to the chosen database, dropping Owner. The inner joins return nothing unless
        ' the server and database are listed in ##WELVATO_Servers and ##WELVATO_Databases. Each
        ' exclusion left join tested with IS NULL removes matching rows: a grantee listed in
        ' ##WELVATO_ServerUserExclusions for this server vanishes from every object. A
        ' ##WELVATO_Database_Ignore_Records match with IgnoreFlag '1' shows YES under Ignore but
        ' keeps the row.
        cmd.CommandText = "create table #ObjectPermissions(Exclude bit,DBase nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), " & _
                            "Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " & _
                            "create table #TempObjPermissions(Owner nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), " & _
                            "Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " & _
                            " insert into #TempObjPermissions  exec sp_helprotect " & _
                            " insert into #ObjectPermissions " & _
                            " (Exclude,DBase,Object,Grantee,Grantor,ProtectType,Action, TableCol) " & _
                            " select 0,'" & CboDatabases.Text.Replace("'", "''") & "',Object,Grantee,Grantor,ProtectType,Action,TableCol from #TempObjPermissions " & _
                            " select A.Exclude,cast(A.DBase as varchar(50)) as ""Database"", cast(A.Grantee as varchar(100)) as ""User"", cast(A.Object as varchar(100)) as ""Object"", " & _
                            "cast(A.ProtectType as varchar(100)) as ""Protect Type"", cast(A.Action as varchar(100)) as ""Action"", " & _
                            "cast(A.TableCol as varchar(30)) ""Table Column"", cast(A.Grantor as varchar(100)) ""Grantor"", " & _
                            "case DIR.IgnoreFlag when '1' then 'YES' else '' END ""Ignore"" " & _
                            "   from #ObjectPermissions A   " & _
                            "Join ##WELVATO_Servers as S on S.ServerName = '" & CboServers.Text.Replace("'", "''") & "'  " & _
                            "join ##WELVATO_Databases as DB on DB.DatabaseName = A.DBase and DB.ServerName = S.ServerName and DB.DatabaseName = '" & CboDatabases.Text.Replace("'", "''") & "'  " & _
                            "left Join ##WELVATO_DatabaseUserExclusions as DUE on A.Grantee = DUE.UserName " & _
                            " and S.ServerName = DUE.ServerName  " & _
                            "and DB.DatabaseName = DUE.DatabaseName   " & _
                            " Left Join ##WELVATO_ObjectExclusions as OE on A.Grantee = OE.Grantee and  " & _
                            " A.Object = OE.Object and  " & _
                            " A.Action = OE.Action and  " & _
                            " DB.DatabaseName = OE.DatabaseName and " & _
                            " S.ServerName = OE.ServerName " & _
                            " Left Join ##WELVATO_DatabaseActionExclusions as DAE on A.Action = DAE.Action " & _
                            " and S.ServerName = DAE.ServerName " & _
                            " and DB.DatabaseName = DAE.DatabaseName	 " & _
                             " Left Join ##WELVATO_ServerUserExclusions as SUE on A.Grantee = SUE.UserName " & _
                             " and S.ServerName = SUE.ServerName " & _
                             "left join ##WELVATO_Database_Ignore_Records as DIR on DIR.ServerName = '" & CboServers.Text.Replace("'", "''") & "' " & _
                             "and A.DBase = DIR.DatabaseName and A.Grantee = DIR.Grantee and A.Object = DIR.Object and A.Action = DIR.Action " & _
                             " where DUE.UserName Is null " & _
                             " and OE.Grantee is null " & _
                             " and DAE.Action is null " & _
                             " and SUE.UserName is null " & _
                             " drop table #TempObjPermissions " & _
                             " drop table #ObjectPermissions "

        cmd.Connection = CNExcep
        cmd.CommandTimeout = 180
        DA = New OleDb.OleDbDataAdapter(cmd)
        DS = New DataSet
        Try
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for Database Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        AllowUpdates = False ' Just incase a user wants only the above information and no where clause. This stops updates
        cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
        ' This view binds through BindingSource1 so BindingNavigator1 can move through the rows.
        ' ResetBindings(False) tells bound controls that the list itself was replaced, not just
        ' its values.
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' With columns Exclude, Database, User, Object, Protect Type, Action, Table Column,
        ' Grantor and Ignore, indexes 1, 2 and 6 widen Database, User and Table Column.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
        GrdPerm.Splits(0).DisplayColumns(2).Width = 180
        GrdPerm.Splits(0).DisplayColumns(6).Width = 180
        LblMsg.Text = "Use this report to create filters. Filters can be broad or very specific. Right click on a line inside" & vbCrLf & _
                    "the grid to get a list of options that can be applied to the current row."

    End Sub
    ''' <summary>
    ''' Lists every object permission from sp_helprotect for the chosen database, with no exclusion
    ''' filtering and no Exclude or Ignore columns, in a grid that cannot be edited.
    ''' </summary>
    Private Sub CmdAllDBAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cmd As New OleDbCommand
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True
        GrdPerm.AllowUpdate = False
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New OleDbConnection
        CurRecordName = "CmdAllDBAccess"
        GrdPerm.Caption = "All Database Access"
        If CboDatabases.Text <> "" And CboServers.Text <> "" Then
            'See if this server has a Alt password
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                If AlternateConnection.Contains("np:") Then
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & _
                        ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & _
                        ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                End If
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & _
                       ";Integrated Security=SSPI;Data Source=" & CboServers.Text
            End If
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

        ' This is the same capture as the exceptions report without Exclude and the exclusion
        ' joins. The inner joins still return rows only when the chosen server and database appear
        ' in ##WELVATO_Servers and ##WELVATO_Databases.
        cmd.CommandText = "create table #ObjectPermissions(DBase nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), " & _
                            "Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " & _
                            "create table #TempObjPermissions(Owner nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), " & _
                            "Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " & _
                            " insert into #TempObjPermissions  exec sp_helprotect " & _
                            " insert into #ObjectPermissions " & _
                            " (DBase,Object,Grantee,Grantor,ProtectType,Action, TableCol) " & _
                            " select '" & CboDatabases.Text.Replace("'", "''") & "',Object,Grantee,Grantor,ProtectType,Action,TableCol from #TempObjPermissions " & _
                            " select cast(A.DBase as varchar(50)) as ""Database"", cast(A.Grantee as varchar(100)) as ""User"", cast(A.Object as varchar(100)) as ""Object"", " & _
                            "cast(A.ProtectType as varchar(100)) as ""Protect Type"", cast(A.Action as varchar(100)) as ""Action"", " & _
                            "cast(A.TableCol as varchar(30)) ""TableColumn"", cast(A.Grantor as varchar(100)) ""Grantor"" " & _
                             "   from #ObjectPermissions A   " & _
                            "Join ##WELVATO_Servers as S on S.ServerName = '" & CboServers.Text.Replace("'", "''") & "'  " & _
                            "join ##WELVATO_Databases as DB on DB.DatabaseName = A.DBase and DB.ServerName = S.ServerName and DB.DatabaseName = '" & CboDatabases.Text.Replace("'", "''") & "' " & _
                             " drop table #TempObjPermissions " & _
                             " drop table #ObjectPermissions "

        cmd.Connection = CNExcep
        cmd.CommandTimeout = 180
        DA = New OleDb.OleDbDataAdapter(cmd)
        DS = New DataSet
        Try
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for Database Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
        MyCurrencyManager = CType(Me.BindingContext(DS.Tables("TableData")), CurrencyManager)
        GrdPerm.DataSource = DS.Tables("TableData")

        ' Columns here run Database, User, Object, Protect Type, Action, TableColumn and Grantor,
        ' so indexes 1, 2 and 6 widen User, Object and Grantor. The indexes match the exceptions
        ' report, but with Exclude absent they hit different columns.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
        GrdPerm.Splits(0).DisplayColumns(2).Width = 180
        GrdPerm.Splits(0).DisplayColumns(6).Width = 180
    End Sub
    ''' <summary>
    ''' After each row deletion the save button turns yellow, marking that the grid's data has
    ''' changed.
    ''' </summary>
    Private Sub GrdPerm_AfterDelete(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrdPerm.AfterDelete
        GrdPerm.Update()
        SaveToolStripButton.BackColor = Color.Yellow
    End Sub


    ''' <summary>
    ''' Appends a blank row, built from TableData's schema, to the end of the table, then returns
    ''' the grid to a remembered row.
    ''' </summary>
    Private Sub GrdPerm_OnAddNew(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrdPerm.OnAddNew
        Dim men As DataRow
        men = DS.Tables("TableData").NewRow
        ' The position is read before the add because Rebind redraws the grid from the table.
        CurrentRow = GrdPerm.Row
        DS.Tables("TableData").Rows.Add(men)
        GrdPerm.Rebind(True)
        ' Row 0 is moved to 1, so a grid sitting on the first row ends up on the second after the
        ' add.
        If CurrentRow = 0 Then
            CurrentRow = 1
        End If
        GrdPerm.Row = CurrentRow
        GrdPerm.Refresh()

    End Sub
    ''' <summary>
    ''' Passes the current grid's column captions to WELVATOPermAddRecVer2 through Lbl1 to Lbl8, then
    ''' opens it modally.
    ''' </summary>
    Private Sub CmdAddNewRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNewRecord.Click
        ' Lbl1 to Lbl8 are fields set before ShowDialog. With fewer than eight grid columns the
        ' higher ones keep whatever an earlier call left: a seven-column grid leaves Lbl8
        ' unchanged.
        Dim Newrec As New WELVATOPermAddRecVer2
        ' An empty CurRecordName means no table or report has been loaded yet, so there are no
        ' column captions to pass.
        If CurRecordName <> "" Then
            If GrdPerm.Columns.Count >= 1 Then
                Lbl1 = GrdPerm.Columns(0).Caption
            End If
            If GrdPerm.Columns.Count >= 2 Then
                Lbl2 = GrdPerm.Columns(1).Caption
            End If
            If GrdPerm.Columns.Count >= 3 Then
                Lbl3 = GrdPerm.Columns(2).Caption
            End If
            If GrdPerm.Columns.Count >= 4 Then
                Lbl4 = GrdPerm.Columns(3).Caption
            End If
            If GrdPerm.Columns.Count >= 5 Then
                Lbl5 = GrdPerm.Columns(4).Caption
            End If
            If GrdPerm.Columns.Count >= 6 Then
                Lbl6 = GrdPerm.Columns(5).Caption
            End If
            If GrdPerm.Columns.Count >= 7 Then
                Lbl7 = GrdPerm.Columns(6).Caption
            End If
            If GrdPerm.Columns.Count >= 8 Then
                Lbl8 = GrdPerm.Columns(7).Caption
            End If
            ' ShowDialog blocks, so the reloads below run only after the dialog is closed.
            Newrec.ShowDialog()
            ' The dropdowns are reloaded only after adding to WELVATO_Servers or WELVATO_Databases.
            If CurRecordName = "WELVATO_Servers" Or CurRecordName = "WELVATO_Databases" Then
                LoadDropDowns()
            End If
        Else
            MsgBox("You must select a table first", MsgBoxStyle.OkOnly, "Information")
        End If
        ' The grid is reloaded on both paths, including after the no-table message.
        ReloadGrid()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' both branches are done with it.
        Newrec.Dispose()
    End Sub


#End Region

End Class
