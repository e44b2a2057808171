' Copies permission exclusion settings into SQL Server global temporary tables on the server named
' by CurrentDB, then counts the role and user memberships there that no exclusion removes.
' LoadPermissionTempTables opens SQLDestCN against tempdb and, for each settings set, creates a
' ##<GlobalUnique>_WELVATO_... table and bulk-copies the rows of the matching cmdRead_WELVATO_...
' reader into it. CheckServerExceptions then opens its own OLE DB connection to one database on
' that server, gathers server-role and database-user memberships, left-joins them against those
' global tables and stores the unexcluded count in intCountPermErrs. The tables must be loaded
' before CheckServerExceptions runs; if they are missing, it reports zero.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class WelvatoMain
    Inherits Form


#Region "Pre Load Temp Tables"

    ''' <summary>
    ''' Builds the global exclusion tables in one fixed order, each with a create step followed by a
    ''' bulk copy. The first failure is logged and ends the method, so any tables after that point
    ''' are never created.
    ''' </summary>
    Private Sub LoadPermissionTempTables()
        ' One reader per table. drDIRE is used twice, for database user exclusions and for
        ' database action exclusions, and it is closed between those two uses.
        Dim drSERVERS, drDATABASES, drSRE, drDRE, drSUE, drSIR, drDIR, drRE, drOE, drDIRE As SqlDataReader
        Try
            Try
                ' A non-empty AlternateConnection switches from Windows integrated security to the
                ' SQL login held in AltUser and AltPwd. CheckServerExceptions makes the same
                ' choice, so both connections reach CurrentDB under the same identity.
                If Me.AlternateConnection <> "" Then
                    ' The catalog is tempdb because that is where SQL Server keeps ## tables.
                    ' Those tables are visible to other sessions, including CheckServerExceptions'
                    ' OLE DB connection, for as long as this session keeps them alive.
                    SQLDestCN.ConnectionString = "Data Source= " & CurrentDB & ";Initial Catalog=tempdb;Integrated Security=False;Connect Timeout=" & _
                        CurrentTimeOut & ";User ID = " & Me.AltUser & ";Password = " & Me.AltPwd
                Else
                    SQLDestCN.ConnectionString = "Data Source= " & CurrentDB & ";Initial Catalog=tempdb;Integrated Security=True;Connect Timeout=" & _
                    CurrentTimeOut
                End If
                SQLDestCN.Open()

            Catch ex As Exception
                ' If the server can't be reached, no table is created. CheckServerExceptions then
                ' meets an "Invalid object" error and treats the count as zero.
                SendErrorLog("Problem opening a connection to " & CurrentDB & " Error: " & ex.Message)
                Exit Sub
            End Try

            Try

                ' Every table name carries the GlobalUnique prefix, so runs that use different
                ' values get separate tables. If a table with the same name already exists, the
                ' create fails and is logged, which ends the method.
                cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_Servers (ServerName varchar(50));", SQLDestCN)
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                ' The log includes the failing CREATE text and the server name, so the faulty
                ' definition can be seen directly.
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            ' SqlBulkCopy without column mappings matches source to destination by ordinal. The
            ' reader's columns must therefore come in the same order as the table just created,
            ' here a single ServerName.
            drSERVERS = cmdRead_WELVATO_Servers.ExecuteReader

            ' The Using block disposes the bulk copy object even when Exit Sub leaves from inside
            ' it. The reader is closed only after the whole copy has finished.
            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_Servers"
                Try
                    ' WriteToServer reads the reader to its end, so every row it returns lands in
                    ' the table. An empty reader leaves an empty table.
                    BulkSP.WriteToServer(drSERVERS)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString)
                    Exit Sub
                End Try
            End Using
            drSERVERS.Close()



            ' DatabaseName comes before ServerName, so the reader must supply the columns in that
            ' order. CheckServerExceptions matches this table on both ServerName and DatabaseName.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_Databases (DatabaseName varchar(50), ServerName varchar(50));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drDATABASES = cmdRead_WELVATO_Databases.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_Databases"
                Try
                    BulkSP.WriteToServer(drDATABASES)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString)
                    Exit Sub
                End Try
            End Using
            drDATABASES.Close()

            ' Roles holds server role names. CheckServerExceptions compares them with each
            ' membership's GroupName for the same server.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_ServerRoleExclusions (ServerName varchar(50), Roles varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drSRE = cmdRead_WELVATO_ServerRoleExclusions.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_ServerRoleExclusions"
                Try
                    BulkSP.WriteToServer(drSRE)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drSRE.Close()


            ' DatabaseRole is compared with GroupName. In CheckServerExceptions this join is tied
            ' to the database name.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_DatabaseRoleExclusions (ServerName varchar(50), DatabaseName varchar(50), DatabaseRole varchar(50));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drDRE = cmdRead_WELVATO_DatabaseRoleExclusions.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_DatabaseRoleExclusions"
                Try
                    BulkSP.WriteToServer(drDRE)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drDRE.Close()

            ' UserName rows remove every membership of that user on the named server, whatever the
            ' role.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_ServerUserExclusions (ServerName varchar(50), UserName varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drSUE = cmdRead_WELVATO_ServerUserExclusions.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_ServerUserExclusions"
                Try
                    BulkSP.WriteToServer(drSUE)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drSUE.Close()

            ' This removes a user's memberships, but only when server, database and user name all
            ' match.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_DatabaseUserExclusions (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drDIRE = cmdRead_WELVATO_databaseUserExclusions.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_DatabaseUserExclusions"
                Try
                    BulkSP.WriteToServer(drDIRE)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drDIRE.Close()

            ' CheckServerExceptions matches on server, DBase, user and group. It does not test
            ' IgnoreFlag, so any matching row removes the membership.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_Server_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100), GroupName varchar(100), IgnoreFlag char(1));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drSIR = cmdRead_WELVATO_Server_Ignore_Records.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_Server_Ignore_Records"
                Try
                    BulkSP.WriteToServer(drSIR)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drSIR.Close()

            ' Object-level exclusions, keyed by grantee, object and action within one server and
            ' database.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_ObjectExclusions (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drOE = cmdRead_WELVATO_ObjectExclusions.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_ObjectExclusions"
                Try
                    BulkSP.WriteToServer(drOE)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drOE.Close()


            ' Action exclusions per server and database, with Action limited to varchar(50).
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_DatabaseActionExclusions (ServerName varchar(50), DatabaseName varchar(50), Action varchar(50));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            ' This is the second use of drDIRE. The first reader held in it was closed after the
            ' database user exclusions copy.
            drDIRE = cmdRead_WELVATO_DatabaseActionExclusions.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_DatabaseActionExclusions"
                Try
                    BulkSP.WriteToServer(drDIRE)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drDIRE.Close()

            ' Like the object exclusions table, but with an extra IgnoreFlag column. The reader
            ' must supply all six columns in this order.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_Database_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100), IgnoreFlag char(1));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drDIR = cmdRead_WELVATO_Database_Ignore_Records.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_Database_Ignore_Records"
                Try
                    BulkSP.WriteToServer(drDIR)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drDIR.Close()

            ' A row here removes one exact combination of server, user and role. It is narrower
            ' than the server user exclusions, which drop a user from every role.
            cmdBldTable = New SqlCommand("Create Table ##" & Me.GlobalUnique & "_WELVATO_Server_RecordExclusions (ServerName varchar(50), UserName varchar(100), Role varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()

            Catch ex As Exception
                SendErrorLog("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & CurrentDB)
                Exit Sub
            End Try

            drRE = cmdRead_WELVATO_Server_RecordExclusions.ExecuteReader

            Using BulkSP As New SqlBulkCopy(SQLDestCN)
                BulkSP.DestinationTableName = "##" & Me.GlobalUnique & "_WELVATO_Server_RecordExclusions"
                Try
                    BulkSP.WriteToServer(drRE)
                Catch ex As Exception
                    SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & CurrentDB)
                    Exit Sub
                End Try
            End Using
            drRE.Close()

        Catch ex As Exception
            ' This catches failures that the inner handlers don't cover, such as an ExecuteReader
            ' call throwing. It logs the message without the command text.
            SendErrorLog("Load Permission Temp Tables Failed Error: " & ex.Message.ToString)
        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Counts the server-role members on CurrentDB and the users of DatabaseName that survive every
    ''' exclusion table, and stores the total in intCountPermErrs. It depends on tables loaded
    ''' earlier by LoadPermissionTempTables under the same GlobalUnique value.
    ''' </summary>
    Private Sub CheckServerExceptions(ByVal DatabaseName As String)
        Dim cmdExecPerm As New OleDbCommand
        Dim sExcepPerm As String
        Dim SecndTableCreate, SecndInsert As String

        Try
            ' Any connection left from an earlier call is closed and replaced. The new one opens
            ' with DatabaseName as its initial catalog, so sp_helpuser reports users of that
            ' database.
            If CNExcep IsNot Nothing Then CNExcep.Close()
            CNExcep = New OleDbConnection

            If AlternateConnection <> "" Then
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & DatabaseName & ";Persist Security Info = False;" _
                        & "Data Source=" & CurrentDB & ";User ID = " & AltUser & ";Password = " & AltPwd
            Else
                CNExcep.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & DatabaseName _
                 & ";Integrated Security=SSPI;Data Source=" & CurrentDB
            End If

            CNExcep.Open()

            ' The two versions of sp_helpuser return different column sets: releases after 2000
            ' add a default schema column. INSERT ... EXEC needs the temp table to match that
            ' result exactly, so the table layout and the insert are chosen together.
            If CurrentSQLVer <> "2000" Then
                SecndTableCreate = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),   LoginName nvarchar(250), defdbname nvarchar(250), defSchemaName nvarchar(250), userid int, sid nvarchar(500)) "
                ' The insert used for the newer versions comes from the sp_helpuser_2005 member.
                ' It has to fill #tempuserroleaccess with the seven-column layout created just
                ' above.
                SecndInsert = sp_helpuser_2005
            Else
                SecndTableCreate = " create Table #tempuserroleaccess(UserName nvarchar(100), GroupName nvarchar(250),   LoginName nvarchar(250), defdbname nvarchar(250), userid int, sid nvarchar(500)) "
                ' On SQL Server 2000 the plain procedure output already fits the six-column table.
                SecndInsert = " insert into #tempuserroleaccess  exec sp_helpuser "
            End If

            ' Single quotes are doubled because these names are spliced into T-SQL string
            ' literals. For example, a database named O'Neil becomes 'O''Neil' inside the batch.
            Dim sqlServerName As String = Replace(CurrentDB, "'", "''")
            Dim sqlDatabaseName As String = Replace(DatabaseName, "'", "''")

            ' One batch builds connection-scoped # tables and fills #DBUserRoleAccess from two
            ' sources. Server role members get DBase set to the server name, and database users
            ' get DBase set to the database name. It then counts rows for which every exclusion
            ' join found nothing. For example, a sysadmin member on a server whose
            ' ServerRoleExclusions contain (server, sysadmin) gets a non-null SRE.Roles and is not
            ' counted. If the server is missing from the Servers table, S.ServerName is null, no
            ' exclusion can match, and every membership is counted.
            sExcepPerm = " create table #DBUserRoleAccess(DBase nvarchar(50),UserName nvarchar(100), GroupName nvarchar(100), LoginName nvarchar(100)) " & _
                           SecndTableCreate & _
                           " create table #TempSrvRoleAccess(ServerRole nvarchar(100),MemberName nvarchar(100), MemberSID nvarchar(250)) " & _
                           " insert into #TempSrvRoleAccess  exec sp_helpsrvrolemember " & _
                           SecndInsert & _
                            " insert into #DBUserRoleAccess" & vbTab & vbTab & vbTab & _
                                        "  (DBase,UserName,GroupName,LoginName)" & _
                                        "  select '" & sqlServerName & "',MemberName,ServerRole,MemberName from #TempSrvRoleAccess" & _
                                        "  insert into #DBUserRoleAccess" & _
                                        "   (DBase,UserName,GroupName, LoginName)" & _
                                        "  select '" & sqlDatabaseName & "',UserName, GroupName, LoginName from #tempuserroleaccess" & _
                           "  Select count(*) " & _
                           " from #DBUserRoleAccess as DRA" & _
                                    "   left Join ##" & Me.GlobalUnique & "_WELVATO_Servers as S on S.ServerName = '" & sqlServerName & "' " & _
                                    " left join ##" & Me.GlobalUnique & "_WELVATO_Databases as DB on DB.ServerName = S.ServerName and DB.DatabaseName = '" & _
                                                    sqlDatabaseName & "' " & _
                                                        " left join ##" & Me.GlobalUnique & "_WELVATO_ServerRoleExclusions as SRE on DRA.GroupName = SRE.Roles " & _
                                                        "  and SRE.ServerName = S.ServerName " & _
                                                         " left join ##" & Me.GlobalUnique & "_WELVATO_DatabaseRoleExclusions as DRE on DRA.GroupName = DRE.DatabaseRole " & _
                                                         "  and DB.DatabaseName = DRE.DatabaseName  " & _
                                                            " left join ##" & Me.GlobalUnique & "_WELVATO_ServerUserExclusions as SUE on DRA.UserName = SUE.UserName " & _
                                                            "  and SUE.ServerName = S.ServerName" & _
                                           " Left join ##" & Me.GlobalUnique & "_WELVATO_Server_RecordExclusions as SRECEX on S.ServerName = SRECEX.ServerName and DRA.UserName = SRECEX.UserName and DRA.GroupName = SRECEX.Role " & _
                                           " left join ##" & Me.GlobalUnique & "_WELVATO_DatabaseUserExclusions as DUE on DRA.UserName = DUE.UserName " & _
                                           "  and DUE.ServerName = S.ServerName  " & _
                                           " and DUE.DatabaseName = DB.DatabaseName" & _
                                           " left join ##" & Me.GlobalUnique & "_WELVATO_Server_Ignore_Records as SIR " & _
                                                            "on S.ServerName = SIR.ServerName " & _
                                                            "and DRA.DBase = SIR.DatabaseName " & _
                                                            "and DRA.UserName = SIR.UserName " & _
                                                            "and DRA.GroupName = SIR.GroupName " & _
                           " where DRA.DBase in ('" & sqlServerName & "','" & sqlDatabaseName & "') " & _
                            "  and SRE.Roles is null " & _
                            " and DRE.DatabaseRole is null " & _
                            " and SUE.UserName is null " & _
                            " and DUE.UserName is null " & _
                            "  and SIR.UserName is null " & _
                            " and SRECEX.UserName is null " & _
                           " drop table #DBUserRoleAccess " & _
                           " drop table #tempuserroleaccess " & _
                            " drop table #TempSrvRoleAccess  "

            ' The whole batch runs as one command text on CNExcep. The # tables exist only for
            ' this connection and are dropped at the end of the batch.
            cmdExecPerm.CommandText = sExcepPerm
            cmdExecPerm.Connection = CNExcep

            ' ExecuteScalar takes the first column of the first row from the COUNT(*) result, and
            ' that value becomes intCountPermErrs.
            intCountPermErrs = cmdExecPerm.ExecuteScalar

        Catch ex As Exception
            ' SQL Server reports a missing table as "Invalid object name". That happens when the
            ' ## tables were never created, for example after LoadPermissionTempTables stopped
            ' early, and the count is then forced to zero. Any other error is logged, and
            ' intCountPermErrs keeps whatever value it had before.
            If ex.Message.Contains("Invalid object") Then
                intCountPermErrs = 0
            Else
                SendErrorLog("Unable to open a connection for permission Exceptions. Server = " & CurrentDB & " Error = " & ex.Message.ToString)
            End If


        End Try


    End Sub


End Class
