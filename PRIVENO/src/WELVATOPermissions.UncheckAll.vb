' Reloads the permissions grid with an exception list for the chosen server or database, and
' releases the form's data objects when the form closes. The click handler reads the shared
' CurRecordName to choose between role-membership rows and object-permission rows. It builds an
' OLE DB connection from the server and database combo boxes and runs one T-SQL batch. That batch
' stages system procedure output in # temp tables, filters it through the ##WELVATO_ exclusion
' tables and returns each row with Exclude set to 0. The result replaces the shared DA and DS,
' which the grid, the currency manager and the command builder then share, and the closing handler
' disposes those shared objects along with the connections.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports PRIVENO.ModLocal
Imports C1.Win.C1TrueDBGrid
Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Both branches follow the same steps: lock the edit and add buttons, replace CNExcep, build a
    ''' connection string, build the batch, fill DS through a new DA, then bind GrdPerm. Because
    ''' every row is inserted with Exclude 0, the reloaded grid starts with nothing checked. A
    ''' CurRecordName other than the two handled values leaves the grid and the connection as they
    ''' were.
    ''' </summary>
    Private Sub CmdUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUncheckAll.Click
        If CurRecordName = "CmdServerExceptions" Then
            Dim ExcepCmd As New OleDbCommand
            ' Doubling single quotes keeps a name inside one T-SQL string literal, so a server
            ' named O'Hare becomes 'O''Hare' in the batch. The connection strings below use the
            ' raw combo text, not these escaped copies.
            Dim SrvText As String = CboServers.Text.Replace("'", "''")
            Dim DbText As String = CboDatabases.Text.Replace("'", "''")
            ' Only cell edits are allowed while an exception list is shown. Rows can be neither
            ' added nor deleted, and the record edit and add buttons stay off until other code
            ' turns them back on.
            CmdeditRecord.Enabled = False
            CmdAddNewRecord.Enabled = False
            GridMenu.Enabled = True
            GrdPerm.AllowUpdate = True
            GrdPerm.AllowDelete = False
            GrdPerm.AllowAddNew = False
            ' DataAdapter.Fill leaves an already open connection open, so the previous click's
            ' CNExcep is still connected here. Disposing it closes that session before a fresh
            ' connection object is made.
            If CNExcep IsNot Nothing Then CNExcep.Dispose()
            CNExcep = New OleDbConnection
            GrdPerm.Caption = "Server Exceptions"

            ' With both names set, the batch covers server roles and database users. With only a
            ' server, it covers server roles from master. Any other combination, including a
            ' database with no server, shows the error and leaves.
            If CboServers.Text <> "" And CboDatabases.Text <> "" Then
                ' A non-empty result from GetAlternateConnection switches to a SQL login, using
                ' the user and password parsed from that same string. An empty result falls
                ' through to Windows authentication (SSPI). AlternateConnection, AltUser and
                ' AltPwd are shared fields that this call overwrites.
                AlternateConnection = GetAlternateConnection(CboServers.Text)
                If AlternateConnection <> "" Then
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)

                    ' An "np:" marker anywhere in the alternate string selects dbnmpntw, the
                    ' named-pipes network library. Without it the provider picks its default
                    ' network library.
                    If AlternateConnection.Contains("np:") Then
                        ' OLE DB Services = -2 enables every provider service except resource
                        ' pooling, so this Open gets its own session rather than a pooled one.
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                    Else
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                    End If
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Integrated Security=SSPI;Data Source=" & CboServers.Text
                End If


                Try
                    CNExcep.Open()
                    Dim GetRoles As String
                    Dim RolesCommand As String
                    ' From SQL Server 2005 on, sp_helpuser returns an extra default-schema column,
                    ' so the temp table needs seven columns there and six before. INSERT ... EXEC
                    ' fails when the column counts differ. Any other CurrentSQLVer below 2019 takes
                    ' the six-column layout.
                    If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) >= 2019 Then
                        GetRoles = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),   LoginName nvarchar(250), defdbname nvarchar(250), defSchemaName nvarchar(250), userid int, sid nvarchar(500)) "
                        ' RolesCommand is appended straight after "exec sp_helpsrvrolemember", so
                        ' it must carry its own INSERT ... EXEC text, as the six-column branch
                        ' does.
                        RolesCommand = sp_helpuser_2005
                    Else
                        GetRoles = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),   LoginName nvarchar(250), defdbname nvarchar(250), userid int, sid nvarchar(500)) "
                        RolesCommand = " insert into #tempuserroleaccess  exec sp_helpuser "
                    End If
                    ' The # tables belong to this connection's session. They are dropped at the
                    ' end of the batch so that a rerun on the same session can create them again.
                    ' Server role members are stored with DBase set to the server name, and
                    ' database users with DBase set to the database name, which is how the joins
                    ' and the final WHERE tell them apart. A row is hidden when any exclusion join
                    ' finds a match (the "is null" tests). The ignore join only sets Ignore to YES
                    ' and never removes a row. For a server-role row, an ignore record matches
                    ' only if its DatabaseName holds the server name. The ##WELVATO_ global temp
                    ' tables must exist on this server when the batch runs.
                    ExcepCmd.CommandText = " create table #DBUserRoleAccess(Exclude bit,DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), LoginName nvarchar(100)) " &
                                           GetRoles & " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " &
                                            " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & RolesCommand &
                                            " insert into #DBUserRoleAccess" &
                                                      vbTab & vbTab & vbTab & "  (Exclude,DBase,UserName,GroupName,LoginName) " &
                                                       " select 0,'" & SrvText & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " &
                                             " insert into #DBUserRoleAccess  " &
                                              " (Exclude,DBase,UserName,GroupName, LoginName) " &
                                               " select 0,'" & DbText & "',UserName, GroupName, LoginName from #tempuserroleaccess " &
                                                        " Select DRA.Exclude,cast(DRA.DBase as varchar(50)) ""Database"",cast(DRA.UserName as varchar(100)) ""User"",cast(DRA.GroupName as varchar(100)) ""Role""," &
                                                          "    cast(LoginName as varchar(100)) ""Login"", case SIR.IgnoreFlag when '1' then 'YES' else '' END as ""Ignore""    " &
                                                            " from #DBUserRoleAccess as DRA  " &
                                                            " left Join ##WELVATO_Servers as S on S.ServerName = '" & SrvText & "' " &
                                                            " left join ##WELVATO_Databases as DB on DB.ServerName = S.ServerName and DB.DatabaseName = '" & DbText & "' " &
                                                                " left join ##WELVATO_ServerRoleExclusions as SRE on DRA.GroupName = SRE.Roles  " &
                                                                " and SRE.ServerName = S.ServerName " &
                                                                " left join ##WELVATO_DatabaseRoleExclusions as DRE on DRA.GroupName = DRE.DatabaseRole  " &
                                                                " and DB.DatabaseName = DRE.DatabaseName  " &
                                                                " left join ##WELVATO_ServerUserExclusions as SUE on DRA.UserName = SUE.UserName  " &
                                                                " and SUE.ServerName = S.ServerName " &
                                                                " left join ##WELVATO_DatabaseUserExclusions as DUE on DRA.UserName = DUE.UserName  " &
                                                                " and DUE.ServerName = S.ServerName  " &
                                                                " and DUE.DatabaseName = DB.DatabaseName" &
                                             " Left join ##WELVATO_Server_RecordExclusions as SRECEX on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role" &
                                             " left join ##WELVATO_Server_Ignore_Records as SIR on SIR.ServerName = '" & SrvText & "' and  DRA.DBase = SIR.DatabaseName and DRA.UserName = SIR.UserName and DRA.GroupName = SIR.GroupName " &
                                                    " where DRA.DBase in ('" & SrvText & "','" & DbText & "')  " &
                                                          " and SRE.Roles is null " &
                                                          " and DRE.DatabaseRole is null " &
                                                          " and SUE.UserName is null " &
                                                          " and DUE.UserName is null  " &
                                                          " and SRECEX.UserName is null  " &
                                                            " order by DRA.GroupName, DRA.UserName " &
                                             " drop table #DBUserRoleAccess " &
                                              " drop table #tempuserroleaccess " &
                                                " drop table #TempSrvRoleAccess  "

                Catch ex As Exception
                    ' The message names only the connection, but this Catch also receives failures
                    ' raised anywhere else in the Try.
                    MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                End Try
            ElseIf CboServers.Text <> "" And CboDatabases.Text = "" Then
                ' Server-only case: the catalog is master and only server role members are listed.
                ' The batch has no #tempuserroleaccess and no database-level joins.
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
                    ' Each staged row gets DBase set to the server name, so an ignore record
                    ' matches only when its DatabaseName holds the server name. The output columns
                    ' (Exclude, Database, User, Role, Login, Ignore) match the two-name case,
                    ' which keeps the column widths set below valid for both. If the server is not
                    ' listed in ##WELVATO_Servers, S.ServerName is null, no exclusion join can
                    ' match and every role member is shown.
                    ExcepCmd.CommandText = " create table #DBUserRoleAccess(Exclude bit,DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), LoginName nvarchar(100)) " &
                                            " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " &
                                             " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " &
                                             " insert into #DBUserRoleAccess" &
                                                       vbTab & vbTab & vbTab & "  (Exclude,DBase,UserName,GroupName,LoginName) " &
                                                        " select 0,'" & SrvText & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " &
                                                         " Select DRA.Exclude,cast(DRA.DBase as varchar(50)) ""Database"",cast(DRA.UserName as varchar(100)) ""User"",cast(DRA.GroupName as varchar(100)) ""Role""," &
                                                           "    cast(LoginName as varchar(100)) ""Login"", case SIR.IgnoreFlag when '1' then 'YES' else '' END ""Ignore""  " &
                                                          " from #DBUserRoleAccess as DRA  " &
                                                           " left Join ##WELVATO_Servers as S on S.ServerName = '" & SrvText & "' " &
                                                               " left join ##WELVATO_ServerRoleExclusions as SRE on DRA.GroupName = SRE.Roles  " &
                                                               " and SRE.ServerName = S.ServerName" &
                                                               " Left join ##WELVATO_Server_RecordExclusions as SRECEX on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role " &
                                                               " left join ##WELVATO_ServerUserExclusions as SUE on DRA.UserName = SUE.UserName  " &
                                                               " and SUE.ServerName = S.ServerName" &
                                                               " left join ##WELVATO_Server_Ignore_Records as SIR on SIR.ServerName = '" & SrvText & "'" &
                                                               " and DRA.DBase = SIR.DatabaseName and DRA.UserName = SIR.UserName and DRA.GroupName = SIR.GroupName " &
                                                         " where DRA.DBase = '" & SrvText & "' " &
                                                               " and SRE.Roles is null " &
                                                               " and SRECEX.UserName is null  " &
                                                               " and SUE.UserName is null " &
                                                         " order by DRA.GroupName, DRA.UserName " &
                                            " drop table #DBUserRoleAccess " &
                                             " drop table #TempSrvRoleAccess  "

                Catch ex As Exception
                    MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                End Try
            Else
                ' Reached when the server box is empty, whether or not a database is chosen.
                MsgBox("You must have a server and database selected", MsgBoxStyle.OkOnly, "Error")
                Exit Sub
            End If
            ' Both server sub-branches meet here. The command runs on whatever CNExcep the branch
            ' above opened.
            ExcepCmd.Connection = CNExcep
            ' The timeout is in seconds, so the batch may run for up to three minutes before Fill
            ' raises an error.
            ExcepCmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(ExcepCmd)
            DS = New DataSet
            Try
                ' Fill runs the whole batch in one round trip, and the rows of its single SELECT
                ' become the "TableData" table. On failure DA and DS have already been replaced,
                ' but the grid still shows the previous table because its DataSource is not
                ' touched.
                DA.Fill(DS, "TableData")
            Catch ex As Exception
                MsgBox("There was a problem selecting data for Server Exceptions Procedure = CmdUncheckAll  Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            ' The builder attaches to DA and derives update commands from the adapter's select
            ' text when DA.Update is later called on this data.
            cmdbuilderSettings = New OleDbCommandBuilder(DA)

            ' The currency manager is taken for the same DataTable instance that the next line
            ' binds, so position tracking through MyCurrencyManager follows this result.
            MyCurrencyManager = CType(Me.BindingContext.Item(DS.Tables.Item("TableData")), CurrencyManager)
            GrdPerm.DataSource = DS.Tables.Item("TableData")
            ' Index 1 is the Database column and index 3 is the Role column (0 is Exclude, 2 User,
            ' 4 Login, 5 Ignore).
            GrdPerm.Splits(0).DisplayColumns(1).Width = 180
            GrdPerm.Splits(0).DisplayColumns(3).Width = 180
        End If
        ' This is a separate If rather than an ElseIf. The block above never changes
        ' CurRecordName, so at most one of the two blocks runs per click.
        If CurRecordName = "CmdDatabaseExceptions" Then
            Dim ObjCmd As New OleDbCommand
            Dim SrvText As String = CboServers.Text.Replace("'", "''")
            Dim DbText As String = CboDatabases.Text.Replace("'", "''")
            ' Same grid setup as the server list: cells are editable, rows cannot be added or
            ' deleted, and the record buttons are off.
            CmdeditRecord.Enabled = False
            CmdAddNewRecord.Enabled = False
            GridMenu.Enabled = True
            GrdPerm.AllowUpdate = True
            GrdPerm.AllowDelete = False
            GrdPerm.AllowAddNew = False
            ' Disposes the connection that the previous fill left open before a new one replaces
            ' it.
            If CNExcep IsNot Nothing Then CNExcep.Dispose()
            CNExcep = New OleDbConnection
            GrdPerm.Caption = "Database Exceptions"

            ' Object permissions are read per database, so unlike the server list there is no
            ' server-only mode here.
            If CboDatabases.Text <> "" And CboServers.Text <> "" Then

                ' Same alternate-login choice as the server list: SQL login when a stored string
                ' exists, named pipes when it holds "np:", and Windows authentication otherwise.
                AlternateConnection = GetAlternateConnection(CboServers.Text)
                If AlternateConnection <> "" Then
                    AltUser = GetUserFromString(AlternateConnection)
                    AltPwd = GetPWDFromString(AlternateConnection)

                    If AlternateConnection.Contains("np:") Then
                        ' Initial Catalog matters here, because it is the database whose
                        ' permissions the batch reports.
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;network library=dbnmpntw;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                    Else
                        CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Data Source=" & CboServers.Text & ";User ID = " & AltUser & ";Password = " & AltPwd
                    End If
                Else
                    CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & CboDatabases.Text & ";Integrated Security=SSPI;Data Source=" & CboServers.Text
                End If
                Try
                    ' Unlike the server list, a failed Open here leaves at once, so the batch and
                    ' the fill are skipped and the grid keeps its previous data.
                    CNExcep.Open()
                Catch ex As Exception
                    MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                    Exit Sub
                End Try
            Else
                MsgBox("You must have a server and database selected", MsgBoxStyle.OkOnly, "Error")
                Exit Sub
            End If

            ' With no arguments, sp_helprotect reports permissions in the connection's current
            ' database, which Initial Catalog sets above. The role query uses left joins, but here
            ' the joins to ##WELVATO_Servers and ##WELVATO_Databases are inner joins. Nothing is
            ' returned unless this server and database are listed there. An exclusion by database
            ' user, by object and action, by action, or by server user hides the row; the ignore
            ' join only marks it. There is no ORDER BY, so rows come back in whatever order the
            ' server returns them.
            ObjCmd.CommandText = "create table #ObjectPermissions(Exclude bit,DBase nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100))" &
                                 " create table #TempObjPermissions(Owner nvarchar(50),Object nvarchar(250),Grantee nvarchar(100), Grantor nvarchar(100),ProtectType nvarchar(50),Action nvarchar(50),TableCol nvarchar(100)) " &
                                 " insert into #TempObjPermissions  exec sp_helprotect " &
                     " insert into #ObjectPermissions" &
                     "  (Exclude,DBase,Object,Grantee,Grantor,ProtectType,Action, TableCol) " &
                     " select 0,'" & DbText & "',Object,Grantee,Grantor,ProtectType,Action,TableCol from #TempObjPermissions " &
                     " select A.Exclude,cast(A.DBase as varchar(50)) as ""Database"", cast(A.Grantee as varchar(100)) as ""User"", cast(A.Object as varchar(100)) as ""Object""," &
                     " cast(A.ProtectType as varchar(100)) as ""Protect Type"", cast(A.Action as varchar(100)) as ""Action"", cast(A.TableCol as varchar(30)) ""Table Column""," &
                     " cast(A.Grantor as varchar(100)) ""Grantor"", case DIR.IgnoreFlag when '1' then 'YES' else '' END ""Ignore""   " &
                     " from #ObjectPermissions A  " &
                     " Join ##WELVATO_Servers as S on S.ServerName = '" & SrvText & "' " &
                     " join ##WELVATO_Databases as DB on DB.DatabaseName = A.DBase" &
                           " and DB.ServerName = S.ServerName and DB.DatabaseName = '" & DbText & "' " &
                     " left Join ##WELVATO_DatabaseUserExclusions as DUE on A.Grantee = DUE.UserName " &
                           " and S.ServerName = DUE.ServerName " &
                           " and DB.DatabaseName = DUE.DatabaseName   " &
                     " Left Join ##WELVATO_ObjectExclusions as OE on A.Grantee = OE.Grantee and" &
                           "   A.Object = OE.Object and" &
                           "   A.Action = OE.Action and" &
                           "   DB.DatabaseName = OE.DatabaseName and" &
                           "  S.ServerName = OE.ServerName " &
                     " Left Join ##WELVATO_DatabaseActionExclusions as DAE on A.Action = DAE.Action " &
                           " and S.ServerName = DAE.ServerName " &
                           " and DB.DatabaseName = DAE.DatabaseName" & vbTab & " " &
                     " Left Join ##WELVATO_ServerUserExclusions as SUE on A.Grantee = SUE.UserName " &
                           " and S.ServerName = SUE.ServerName" &
                     " left join ##WELVATO_Database_Ignore_Records as DIR on DIR.ServerName = '" & SrvText & "' and A.DBase = DIR.DatabaseName and A.Grantee = DIR.Grantee and A.Object = DIR.Object and A.Action = DIR.Action " &
                     " where DUE.UserName Is null " &
                           " and OE.Grantee is null " &
                           " and DAE.Action is null " &
                           " and SUE.UserName is null " &
                                                    " drop table #TempObjPermissions " &
                                                    " drop table #ObjectPermissions "


            ' Runs on the connection just opened against the chosen database.
            ObjCmd.Connection = CNExcep
            ObjCmd.CommandTimeout = 180
            ' A new adapter and DataSet replace the shared ones before the fill. On failure they
            ' stay replaced while the grid keeps the old table.
            DA = New OleDbDataAdapter(ObjCmd)
            DS = New DataSet
            Try
                ' Rows come back with these columns in this order: Exclude, Database, User,
                ' Object, Protect Type, Action, Table Column, Grantor, Ignore. Values longer than
                ' their cast lengths are cut, so a 40-character column name shows only its first
                ' 30 characters under Table Column.
                DA.Fill(DS, "TableData")
            Catch ex As Exception
                MsgBox("There was a problem selecting data for Database Exceptions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            ' Same builder setup as the server list, derived from the object-permission batch.
            cmdbuilderSettings = New OleDbCommandBuilder(DA)

            MyCurrencyManager = CType(Me.BindingContext.Item(DS.Tables.Item("TableData")), CurrencyManager)
            ' The grid is bound only after a successful fill, so a failed load leaves it on the
            ' previous table.
            GrdPerm.DataSource = DS.Tables.Item("TableData")

            ' Indexes 1, 2 and 6 are the Database, User and Table Column columns of the
            ' object-permission result.
            GrdPerm.Splits(0).DisplayColumns(1).Width = 180
            GrdPerm.Splits(0).DisplayColumns(2).Width = 180
            GrdPerm.Splits(0).DisplayColumns(6).Width = 180

        End If

    End Sub

    ''' <summary>
    ''' All cleanup runs inside one Try, so the first Dispose or Close that throws skips everything
    ''' after it. e.Cancel is never set, so the form closes even after the error message.
    ''' </summary>
    Private Sub WELVATOPermissions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Each command field is checked for Nothing because it is set only if the matching
            ' ##WELVATO_ table was read while the form was open.
            If cmdRead_WELVATO_Servers IsNot Nothing Then cmdRead_WELVATO_Servers.Dispose()
            If cmdRead_WELVATO_Databases IsNot Nothing Then cmdRead_WELVATO_Databases.Dispose()
            If cmdRead_WELVATO_ServerRoleExclusions IsNot Nothing Then cmdRead_WELVATO_ServerRoleExclusions.Dispose()
            If cmdRead_WELVATO_Server_RecordExclusions IsNot Nothing Then cmdRead_WELVATO_Server_RecordExclusions.Dispose()
            If cmdRead_WELVATO_DatabaseRoleExclusions IsNot Nothing Then cmdRead_WELVATO_DatabaseRoleExclusions.Dispose()
            If cmdRead_WELVATO_ServerUserExclusions IsNot Nothing Then cmdRead_WELVATO_ServerUserExclusions.Dispose()
            If cmdRead_WELVATO_databaseUserExclusions IsNot Nothing Then cmdRead_WELVATO_databaseUserExclusions.Dispose()
            If cmdRead_WELVATO_Server_Ignore_Records IsNot Nothing Then cmdRead_WELVATO_Server_Ignore_Records.Dispose()
            If cmdRead_WELVATO_ObjectExclusions IsNot Nothing Then cmdRead_WELVATO_ObjectExclusions.Dispose()
            If cmdRead_WELVATO_DatabaseActionExclusions IsNot Nothing Then cmdRead_WELVATO_DatabaseActionExclusions.Dispose()
            If cmdRead_WELVATO_Database_Ignore_Records IsNot Nothing Then cmdRead_WELVATO_Database_Ignore_Records.Dispose()

            ' The command builder is disposed before the adapter it was attached to, followed by
            ' the DataSet.
            If cmdbuilderSettings IsNot Nothing Then cmdbuilderSettings.Dispose()
            If DS IsNot Nothing Then DS.Dispose()
            If DA IsNot Nothing Then DA.Dispose()
            ' Each connection is closed before it is disposed, so an open session is ended
            ' explicitly either way.
            If SQLPermCN IsNot Nothing Then
                SQLPermCN.Close()
                SQLPermCN.Dispose()
            End If
            If SQLDestCN IsNot Nothing Then
                SQLDestCN.Close()
                SQLDestCN.Dispose()
            End If
            If CNPerm IsNot Nothing Then
                CNPerm.Close()
                CNPerm.Dispose()
            End If
            ' CNExcep is usually still open here, because the last exceptions fill left it
            ' connected.
            If CNExcep IsNot Nothing Then
                CNExcep.Close()
                CNExcep.Dispose()
            End If
            If cmdBldTable IsNot Nothing Then cmdBldTable.Dispose()

            ' The grid is disposed without a Nothing check. If it throws, the Catch below only
            ' reports the error.
            GrdPerm.Dispose()
        Catch ex As Exception
            ' The message is the only trace of a cleanup failure; the exception is not passed on.
            MsgBox("Problem closing the form Permissions ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try

    End Sub

End Class
