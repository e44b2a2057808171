' Lets the user view SQL Server role memberships on a chosen server or database, tick rows in a
' grid, and save the ticked rows as exclusions. CmdServerExceptions_Click opens CNExcep against
' the chosen server and runs one batch that gathers server role members and database users. The
' batch drops rows already covered by the exclusion tables and binds the result to GrdPerm as the
' DS table TableData. CmdExcludeChecked_Click then reads that same DS, inserts each ticked row
' through CNPerm, and refreshes the matching ## copy on SQLDestCN before calling the permission
' reload routines. Both handlers share CurRecordName, DS and the server combo text, so the grid
' must be loaded before exclusions are saved.
Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

#Region " CODE FOR ALL RECORDS PERMISSIONS "
#Region " Define Variables to be used for all Permissions Records. "

#Region " Variables for use with the grid "
#End Region

#Region " Data elements for retrieving permission data. "
#End Region

#End Region ' of Define Variables to be used for all Records. 

#Region " Code to retrieve exception data and write to table."
    ''' <summary>
    ''' Writes each ticked grid row as an exclusion, then rebuilds the global copy of that exclusion
    ''' table and reloads permissions. The guard on CurRecordName makes the button do nothing unless
    ''' the grid holds server or database exception rows, because the column names read below exist
    ''' only in those result sets.
    ''' </summary>
    Private Sub CmdExcludeChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExcludeChecked.Click
        'This will pass all of the checked values to the table.
        If CurRecordName <> "CmdDatabaseExceptions" And CurRecordName <> "CmdServerExceptions" Then Exit Sub
        ' The view wraps the DS from the last load, so it sees the checkbox edits the user made in
        ' the grid.
        Dim DV As New DataView(DS.Tables("TableData"))
        Dim i As Integer
        For i = 0 To DV.Count - 1
            ' Only rows with the Exclude box ticked are saved; the load query starts every row at
            ' 0, so nothing is inserted until the user ticks a box.
            If DV.Item(i).Item("Exclude") = True Then
                Dim CMD As OleDb.OleDbCommand
                If CurRecordName = "CmdDatabaseExceptions" Then
                    ' OleDb binds the ? markers by position, so the parameters below bind in the
                    ' order they are added, not by their @ names; reordering the AddWithValue
                    ' calls would put values in the wrong columns.
                    CMD = New OleDb.OleDbCommand("insert into WELVATO_ObjectExclusions (ServerName, DatabaseName, Grantee,Object,Action) values(?,?,?,?,?)", CNPerm)
                    ' The server comes from the combo, not the row, so every inserted row is
                    ' tagged with the currently selected server.
                    CMD.Parameters.AddWithValue("@ServerName", CboServers.Text)
                    CMD.Parameters.AddWithValue("@DatabaseName", DV.Item(i).Item("DataBase").ToString)
                    CMD.Parameters.AddWithValue("@Grantee", DV.Item(i).Item("User").ToString)
                    CMD.Parameters.AddWithValue("@Object", DV.Item(i).Item("Object").ToString)
                    CMD.Parameters.AddWithValue("@Action", DV.Item(i).Item("Action").ToString)
                    Try
                        CMD.CommandTimeout = 180
                        CMD.ExecuteNonQuery()
                        LblMsg.Text = "Success record " & DV.Item(i).Item("DataBase").ToString & ", " & DV.Item(i).Item("User").ToString & ", " & DV.Item(i).Item("Object").ToString & " has been Added."
                    Catch ex As Exception
                        LblMsg.Text = ""
                        MsgBox("Insert has failed. Error = " & ex.Message, , "ERROR")
                        ' Leaving on the first failure skips the remaining rows and the reload
                        ' below, while rows already inserted stay in the table.
                        Exit Sub
                    End Try
                ElseIf CurRecordName = "CmdServerExceptions" Then
                    ' Example: a ticked row whose User is a login and whose Role is one of its
                    ' server roles inserts one row holding the selected server, that login and
                    ' that role. These column names match the User and Role aliases produced by
                    ' CmdServerExceptions_Click.
                    CMD = New OleDb.OleDbCommand("insert into WELVATO_Server_RecordExclusions (ServerName, UserName, Role) values(?,?,?)", CNPerm)
                    CMD.Parameters.AddWithValue("@ServerName", CboServers.Text)
                    CMD.Parameters.AddWithValue("@UserName", DV.Item(i).Item("User").ToString)
                    CMD.Parameters.AddWithValue("@Role", DV.Item(i).Item("Role").ToString)
                    Try
                        CMD.CommandTimeout = 180
                        ' Unlike the database branch, a successful insert here leaves LblMsg
                        ' unchanged.
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        LblMsg.Text = ""
                        MsgBox("Insert has failed. Error = " & ex.Message, , "ERROR")
                        Exit Sub
                    End Try
                End If
            End If
        Next i


        ' After the inserts, the whole exclusion set for the selected server is reread from
        ' SQLPermCN, so the ## copy holds both the new rows and any saved earlier.
        If CurRecordName = "CmdDatabaseExceptions" Then
            Try
                cmdRead_WELVATO_ObjectExclusions = New System.Data.SqlClient.SqlCommand()
                cmdRead_WELVATO_ObjectExclusions.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action FROM WELVATO_ObjectExclusions where ServerName = @ServerName "
                cmdRead_WELVATO_ObjectExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
                cmdRead_WELVATO_ObjectExclusions.Connection = SQLPermCN
                ' The ## table is global, so other sessions on SQLDestCN can see it. It is dropped
                ' and recreated so it holds only this server's rows. Its column widths must fit
                ' the values read from WELVATO_ObjectExclusions, or WriteToServer fails.
                cmdBldTable = New System.Data.SqlClient.SqlCommand("Drop Table ##WELVATO_ObjectExclusions; Create Table ##WELVATO_ObjectExclusions (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()
                ' The reader on SQLPermCN streams straight into SqlBulkCopy on SQLDestCN with no
                ' column mappings, so columns match by position and the SELECT order must follow
                ' the CREATE TABLE order.
                Using myReader As SqlClient.SqlDataReader = cmdRead_WELVATO_ObjectExclusions.ExecuteReader
                Using bc As New SqlClient.SqlBulkCopy(SQLDestCN)
                    bc.DestinationTableName = "##WELVATO_ObjectExclusions"
                    bc.WriteToServer(myReader)
                End Using
                myReader.Close()
                End Using
                LblMsg.Text = "Success Database Exceptions have been loaded. "
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Database Exception Load has Failed. Error = " & ex.Message, , "ERROR")
                ' A failure after the drop and create leaves the ## table without this server's
                ' rows, and exiting here also skips the reload below.
                Exit Sub
            End Try
        ElseIf CurRecordName = "CmdServerExceptions" Then
            Try
                cmdRead_WELVATO_Server_RecordExclusions = New System.Data.SqlClient.SqlCommand()
                cmdRead_WELVATO_Server_RecordExclusions.CommandText = "SELECT ServerName, UserName, Role FROM WELVATO_Server_RecordExclusions where ServerName = @ServerName "
                cmdRead_WELVATO_Server_RecordExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
                cmdRead_WELVATO_Server_RecordExclusions.Connection = SQLPermCN
                ' Same pattern as the database branch: drop, recreate with widths that must hold
                ' the values read, then bulk copy by column position.
                cmdBldTable = New System.Data.SqlClient.SqlCommand("Drop Table ##WELVATO_Server_RecordExclusions; Create Table ##WELVATO_Server_RecordExclusions (ServerName varchar(50), UserName varchar(100), Role varchar(100));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()
                Using myReader As SqlClient.SqlDataReader = cmdRead_WELVATO_Server_RecordExclusions.ExecuteReader
                Using bc As New SqlClient.SqlBulkCopy(SQLDestCN)
                    bc.DestinationTableName = "##WELVATO_Server_RecordExclusions"
                    bc.WriteToServer(myReader)
                End Using
                myReader.Close()
                End Using
                LblMsg.Text = "Success Server Exceptions have been loaded"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Server Exception Load has failed. Error = " & ex.Message, , "ERROR")
                Exit Sub
            End Try
        End If


        ' Both reload calls run only when every insert and the bulk copy succeeded, because each
        ' failure path exits first.
        BuildPermissionReaderTables()
        LoadPermissionTempTables()
    End Sub
#End Region

#Region " Code for Server Exception Records"
    ''' <summary>
    ''' Loads server role members, plus database users when a database is chosen, into GrdPerm so
    ''' rows can be ticked for exclusion. The grid allows edits but not adds or deletes, so only the
    ''' Exclude checkbox is meant to change.
    ''' </summary>
    Private Sub CmdServerExceptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdServerExceptions.Click
        Dim cmd As New OleDb.OleDbCommand
        CmdeditRecord.Enabled = False
        CmdAddNewRecord.Enabled = False
        GridMenu.Enabled = True
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = False
        GrdPerm.AllowAddNew = False
        Dim TempUserTable As String
        Dim HelpUserInsert As String
        ' Any connection left from a previous load is closed before a new one replaces it.
        If CNExcep IsNot Nothing Then CNExcep.Close()
        CNExcep = New OleDb.OleDbConnection
        ' CurRecordName tells CmdExcludeChecked_Click which exclusion table to write to.
        CurRecordName = "CmdServerExceptions"
        GrdPerm.Caption = "Server Exceptions"
        ' Single quotes are doubled because these values are spliced into SQL string literals
        ' below; a name with one apostrophe appears with two in the query text.
        Dim SrvName As String = CboServers.Text.Replace("'", "''")
        Dim DBName As String = CboDatabases.Text.Replace("'", "''")

        ' With both a server and a database chosen, the connection opens in that database so
        ' sp_helpuser lists its users. With only a server, the next branch connects to master and
        ' lists server roles only.
        If CboServers.Text <> "" And CboDatabases.Text <> "" Then
            ' If you are executing against selected server and database, this will change up the query.
            ' Check if this server requires an alternate connection
            AlternateConnection = GetAlternateConnection(CboServers.Text)
            ' A non-empty alternate string replaces Windows authentication with the user and
            ' password parsed from it, and an "np:" marker in it also selects the named pipes
            ' network library.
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
            Try
                CNExcep.Open()
                ' Versions 2005 through 2017, and any value Val reads as above 2017 (for example
                ' "2019"), use the temp table with the extra defSchemaName column that newer
                ' sp_helpuser output carries. An empty or unrecognised string gives Val 0 and
                ' falls to the older layout. INSERT ... EXEC needs the column counts to match, or
                ' the batch fails.
                If CurrentSQLVer = "2005" Or CurrentSQLVer = "2008" Or CurrentSQLVer = "2012" Or CurrentSQLVer = "2014" Or CurrentSQLVer = "2016" Or CurrentSQLVer = "2017" Or Val(CurrentSQLVer) > 2017 Then
                    TempUserTable = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),  " & _
                    " LoginName nvarchar(250), defdbname nvarchar(250), defSchemaName nvarchar(250), userid int, sid nvarchar(500)) "
                    HelpUserInsert = sp_helpuser_2005
                Else
                    TempUserTable = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),  " & _
                    " LoginName nvarchar(250), defdbname nvarchar(250), userid int, sid nvarchar(500)) "
                    HelpUserInsert = " insert into #tempuserroleaccess  exec sp_helpuser "
                End If

                ' Server role members are stored with DBase set to the server name and database
                ' users with DBase set to the database name, so both sources share one table and
                ' are told apart by DBase. The final SELECT left joins each ## exclusion table and
                ' keeps only rows where every join found nothing, so any matching exclusion hides
                ' the row. Those ## tables must exist on the server this batch runs on, or it
                ' fails.
                cmd.CommandText = " create table #DBUserRoleAccess(Exclude bit,DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), LoginName nvarchar(100)) " & _
                TempUserTable & _
               " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " & _
               " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & _
                HelpUserInsert & _
               " insert into #DBUserRoleAccess" & _
               vbTab & vbTab & vbTab & "  (Exclude,DBase,UserName,GroupName,LoginName) " & _
                " select 0,'" & SrvName & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " & _
                " insert into #DBUserRoleAccess " & _
               "  (Exclude,DBase,UserName,GroupName, LoginName) " & _
                " select 0,'" & DBName & "',UserName, GroupName, LoginName from #tempuserroleaccess " & _
            " Select DRA.Exclude,cast(DRA.DBase as varchar(50)) ""Database"",cast(DRA.UserName as varchar(100)) ""User"",cast(DRA.GroupName as varchar(100)) ""Role"", " & _
            "   cast(LoginName as varchar(100)) ""Login"", case SIR.IgnoreFlag when '1' then 'YES' else '' END as ""Ignore"" " & _
            "    from #DBUserRoleAccess as DRA " & _
            "  left Join ##WELVATO_Servers as S on S.ServerName = '" & SrvName & "' " & _
            " left join ##WELVATO_Databases as DB on DB.ServerName = S.ServerName and DB.DatabaseName = '" & DBName & "' " & _
            " left join ##WELVATO_ServerRoleExclusions as SRE on DRA.GroupName = SRE.Roles  " & _
            " and SRE.ServerName = S.ServerName " & _
            " left join ##WELVATO_DatabaseRoleExclusions as DRE on DRA.GroupName = DRE.DatabaseRole  " & _
            " and DB.DatabaseName = DRE.DatabaseName  " & _
            " left join ##WELVATO_ServerUserExclusions as SUE on DRA.UserName = SUE.UserName  " & _
            " and SUE.ServerName = S.ServerName " & _
            " left join ##WELVATO_DatabaseUserExclusions as DUE on DRA.UserName = DUE.UserName  " & _
            " and DUE.ServerName = S.ServerName   and DUE.DatabaseName = DB.DatabaseName" & _
            " Left join ##WELVATO_Server_RecordExclusions as SRECEX on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role" & _
            " left join ##WELVATO_Server_Ignore_Records as SIR on SIR.ServerName = '" & SrvName & "' and  DRA.DBase = SIR.DatabaseName and DRA.UserName = SIR.UserName and DRA.GroupName = SIR.GroupName " & _
            " where DRA.DBase in ('" & SrvName & "','" & DBName & "') " & _
            "  and SRE.Roles is null" & _
            "  and DRE.DatabaseRole is null" & _
            "  and SUE.UserName is null" & _
            "  and DUE.UserName is null " & _
            "  and SRECEX.UserName is null  " & _
            " order by DRA.GroupName, DRA.UserName " & _
            " drop table #DBUserRoleAccess " & _
            " drop table #tempuserroleaccess " & _
            " drop table #TempSrvRoleAccess  "
            Catch ex As Exception
                ' The Try covers only Open; the command text does not run until DA.Fill below,
                ' which has its own handler.
                MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, , "ERROR")
                Exit Sub
            End Try

        ElseIf CboServers.Text <> "" And CboDatabases.Text = "" Then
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
                ' Server-only form of the batch: it skips sp_helpuser and the database-level
                ' joins, keeps rows whose DBase is the server name, and filters on server role,
                ' server user and record exclusions. Ignore shows YES when a matching ignore
                ' record has IgnoreFlag '1', and such rows still appear.
                cmd.CommandText = " create table #DBUserRoleAccess(Exclude bit,DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), LoginName nvarchar(100)) " & _
                " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " & _
                " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & _
               " insert into #DBUserRoleAccess" & _
               vbTab & vbTab & vbTab & "  (Exclude,DBase,UserName,GroupName,LoginName) " & _
                " select 0,'" & SrvName & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess " & _
            " Select DRA.Exclude,cast(DRA.DBase as varchar(50)) ""Database"",cast(DRA.UserName as varchar(100)) ""User"",cast(DRA.GroupName as varchar(100)) ""Role"", " & _
            "   cast(LoginName as varchar(100)) ""Login"", case SIR.IgnoreFlag when '1' then 'YES' else '' END ""Ignore"" " & _
            "  from #DBUserRoleAccess as DRA  " & _
            " left Join ##WELVATO_Servers as S on S.ServerName = '" & SrvName & "' " & _
            " left join ##WELVATO_ServerRoleExclusions as SRE on DRA.GroupName = SRE.Roles  " & _
            " and SRE.ServerName = S.ServerName" & _
             " Left join ##WELVATO_Server_RecordExclusions as SRECEX on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role " & _
            " left join ##WELVATO_ServerUserExclusions as SUE on DRA.UserName = SUE.UserName  " & _
            " and SUE.ServerName = S.ServerName" & _
            " left join ##WELVATO_Server_Ignore_Records as SIR on SIR.ServerName = '" & SrvName & "' and DRA.DBase = SIR.DatabaseName and DRA.UserName = SIR.UserName and DRA.GroupName = SIR.GroupName " & _
            " where DRA.DBase = '" & SrvName & "' " & _
            " and SRE.Roles is null " & _
            " and SRECEX.UserName is null  " & _
            " and SUE.UserName is null " & _
            " order by DRA.GroupName, DRA.UserName " & _
            " drop table #DBUserRoleAccess " & _
            " drop table #TempSrvRoleAccess  "
            Catch ex As Exception
                MsgBox("Unable to open a connection for Exceptions Error = " & ex.Message.ToString, , "ERROR")
                Exit Sub
            End Try
        Else
            ' A database chosen without a server also lands here, because both branches above need
            ' a server.
            MsgBox("You must have a server and database selected", , "Error")
            Exit Sub
        End If

        ' The command was created without a connection, so it is attached only after one of the
        ' branches has opened CNExcep.
        cmd.Connection = CNExcep
        cmd.CommandTimeout = 180
        DA = New OleDb.OleDbDataAdapter(cmd)
        ' A fresh DataSet replaces the previous one, so CmdExcludeChecked_Click always reads rows
        ' from the latest load.
        DS = New DataSet
        Try
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for Server Exceptions Subroutine = CmdServerExceptions_Click Error = " & ex.Message.ToString, , "ERROR")
            Exit Sub
        End Try

        AllowUpdates = False
        cmdbuilderSettings = New OleDb.OleDbCommandBuilder(DA)
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        ' Passing False tells bound controls to reread the values, since the data changed but the
        ' column layout did not.
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1


        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' In the SELECT order (Exclude, Database, User, Role, Login, Ignore), display column 1 is
        ' Database and 3 is Role, so these two lines widen those columns.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
        GrdPerm.Splits(0).DisplayColumns(3).Width = 180
        LblMsg.Text = "Use this report to create filters. Filters can be broad or very specific. Right click on a line inside" & vbCrLf & "the grid to get a list of options that can be applied to the current row."
    End Sub
#End Region
#End Region
End Class
