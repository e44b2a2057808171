' Copies eleven result sets (a server list, a database list and nine exclusion and ignore lists)
' from prepared reader commands into global temporary tables in tempdb on the server held in
' T3_CurrentServer. T3_LoadPermissionTempTables opens the shared connection SQLDestCN. For each
' table it then repeats three steps in a fixed order: CREATE TABLE on SQLDestCN, ExecuteReader on
' the matching cmdRead_WELVATO_ command, and SqlBulkCopy from that reader into the new table.
' Every table name carries the GlobalUnique prefix, and SQLDestCN is left open on return, so code
' that reads these tables must run while that session is still open. Each failure is written to
' EventLog3; failures in the connection step and in each create or copy step also mark the
' instance Failed through T3_UpdateWELVATOServerStatus before the method stops.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Threading
Imports System.Security.Cryptography
Imports Microsoft.Win32


Partial Public Class CalroZo
    Inherits System.ServiceProcess.ServiceBase


       ''' <summary>
       ''' Loads the tables in a strict sequence: a step runs only if all earlier ones succeeded,
       ''' because each inner failure branch exits the sub at once. A failure part way through
       ''' leaves the tables already created and filled in tempdb, and the later ones are never
       ''' created. The method takes no arguments. Before it is called, T3_CurrentServer,
       ''' T3_CurrentDBInstance, T3_CurrentTimeOut, the alternate-login fields and GlobalUnique must
       ''' be set, and every cmdRead_WELVATO_ command must be able to execute.
       ''' </summary>
       Private Sub T3_LoadPermissionTempTables()
        Dim readerServers As SqlDataReader
        Dim readerDatabases As SqlDataReader
        Dim readerServerRoleExclusions As SqlDataReader
        Dim readerDatabaseRoleExclusions As SqlDataReader
        Dim readerServerUserExclusions As SqlDataReader
        Dim readerServerRecordExclusions As SqlDataReader
        Dim readerDatabaseUserExclusions As SqlDataReader
        Dim readerServerIgnoreRecords As SqlDataReader
        Dim readerObjectExclusions As SqlDataReader
        Dim readerDatabaseActionExclusions As SqlDataReader
        Dim readerDatabaseIgnoreRecords As SqlDataReader

        Try
            Try
                ' When T3_AlternateConnection holds any text, the connection uses SQL Server
                ' authentication with T3_AltUser and T3_AltPwd; otherwise it uses Windows
                ' integrated security under the account the service process runs as.
                If T3_AlternateConnection <> "" Then
                    ' Initial Catalog is tempdb because the tables built below are ## global
                    ' temporary tables, which SQL Server keeps there. Connect Timeout is in
                    ' seconds and is taken directly from T3_CurrentTimeOut.
                    SQLDestCN.ConnectionString = "Data Source= " & T3_CurrentServer & ";" & "Initial Catalog=tempdb;Integrated Security=False;Connect Timeout=" & T3_CurrentTimeOut & ";User ID = " & T3_AltUser & ";Password = " & T3_AltPwd
                Else
                    SQLDestCN.ConnectionString = "Data Source= " & T3_CurrentServer & ";" & "Initial Catalog=tempdb;Integrated Security=True;Connect Timeout=" & T3_CurrentTimeOut
                End If
                ' SQLDestCN is a shared field rather than a local and is not closed in this
                ' method. SQL Server drops the ## tables created on it once this session ends and
                ' no other session is still using them.
                SQLDestCN.Open()
            Catch ex As Exception
                ' The connection failure is logged with the Error type, and the instance is marked
                ' Failed. Nothing has been created yet, so nothing is left behind in tempdb.
                EventLog3.WriteEntry("Problem opening a connection to " & T3_CurrentServer & " Error: " & ex.Message, EventLogEntryType.Error)
                ' Every inner failure branch in this method makes this same call, with the same
                ' status text, the numbers 99 and 10, the same message and "N".
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            Try
                ' The ## prefix makes a global temporary table that other sessions on the same
                ' server can see by name. If a table with the resulting GlobalUnique-prefixed name
                ' already exists, the CREATE throws and the run stops here as Failed.
                cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_Servers (ServerName varchar(50));", SQLDestCN)
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                ' This WriteEntry overload takes no entry type, so a failed CREATE is logged as
                ' Information. The connection failure and the first two bulk-copy failures are
                ' logged as Error. The message includes the failing statement text and the server
                ' name.
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            ' This ExecuteReader, like each one below, sits outside any inner Try. An exception
            ' from it reaches only the outer handler at the end, which logs it but does not mark
            ' the instance Failed.
            readerServers = cmdRead_WELVATO_Servers.ExecuteReader()

            ' The copier is built on SQLDestCN, so the rows land in this session's tempdb table.
            ' No ColumnMappings are set, so columns map by ordinal position, and each reader must
            ' return its columns in the CREATE TABLE order. The Using block disposes the copier
            ' even when the catch below exits the sub.
            Using bulkInsert1 As New SqlBulkCopy(SQLDestCN)
                bulkInsert1.DestinationTableName = "##" & GlobalUnique & "_WELVATO_Servers"
                Try
                    ' WriteToServer streams every remaining row of the reader into the table. An
                    ' empty result set leaves the table created but empty, and that is not treated
                    ' as a failure.
                    bulkInsert1.WriteToServer(readerServers)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message, EventLogEntryType.Error)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            ' Closing the reader before the next cmdRead_WELVATO_ command runs matters if those
            ' commands share one connection, because without MARS a connection allows only one
            ' open reader at a time.
            readerServers.Close()

            ' Unlike the other tables, this one puts DatabaseName before ServerName. Because
            ' mapping is by ordinal, a source query returning server first would swap the values:
            ' a row (SRV01, Sales) would be stored as database SRV01 on server Sales.
            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_Databases (DatabaseName varchar(50), ServerName varchar(50));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerDatabases = cmdRead_WELVATO_Databases.ExecuteReader()

            Using bulkInsert2 As New SqlBulkCopy(SQLDestCN)
                bulkInsert2.DestinationTableName = "##" & GlobalUnique & "_WELVATO_Databases"
                Try
                    bulkInsert2.WriteToServer(readerDatabases)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message, EventLogEntryType.Error)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerDatabases.Close()

            ' Server role exclusions are keyed by server only, and the role names may be up to 100
            ' characters.
            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_ServerRoleExclusions (ServerName varchar(50), Roles varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerServerRoleExclusions = cmdRead_WELVATO_ServerRoleExclusions.ExecuteReader()

            Using bulkInsert3 As New SqlBulkCopy(SQLDestCN)
                bulkInsert3.DestinationTableName = "##" & GlobalUnique & "_WELVATO_ServerRoleExclusions"
                Try
                    bulkInsert3.WriteToServer(readerServerRoleExclusions)
                Catch ex As Exception
                    ' From this copy onward, bulk-copy failures are logged without an entry type
                    ' and append the server name to the message, which the first two copies do
                    ' not.
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerServerRoleExclusions.Close()

            ' Database role exclusions carry both ServerName and DatabaseName, so the source query
            ' must return three columns in the order server, database, role.
            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_DatabaseRoleExclusions (ServerName varchar(50), DatabaseName varchar(50), DatabaseRole varchar(50));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerDatabaseRoleExclusions = cmdRead_WELVATO_DatabaseRoleExclusions.ExecuteReader()

            Using bulkInsert4 As New SqlBulkCopy(SQLDestCN)
                bulkInsert4.DestinationTableName = "##" & GlobalUnique & "_WELVATO_DatabaseRoleExclusions"
                Try
                    bulkInsert4.WriteToServer(readerDatabaseRoleExclusions)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerDatabaseRoleExclusions.Close()

            ' Each row is a (ServerName, UserName) pair. UserName is 100 characters wide, against
            ' 50 for ServerName.
            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_ServerUserExclusions (ServerName varchar(50), UserName varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerServerUserExclusions = cmdRead_WELVATO_ServerUserExclusions.ExecuteReader()

            Using bulkInsert5 As New SqlBulkCopy(SQLDestCN)
                bulkInsert5.DestinationTableName = "##" & GlobalUnique & "_WELVATO_ServerUserExclusions"
                Try
                    bulkInsert5.WriteToServer(readerServerUserExclusions)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerServerUserExclusions.Close()

            ' The columns follow the server user exclusion table with DatabaseName inserted
            ' second, so the source query must return server, database, user.
            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_DatabaseUserExclusions (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerDatabaseUserExclusions = cmdRead_WELVATO_databaseUserExclusions.ExecuteReader()

            Using bulkInsert6 As New SqlBulkCopy(SQLDestCN)
                bulkInsert6.DestinationTableName = "##" & GlobalUnique & "_WELVATO_DatabaseUserExclusions"
                Try
                    bulkInsert6.WriteToServer(readerDatabaseUserExclusions)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerDatabaseUserExclusions.Close()

            ' Server ignore records add GroupName and a one-character IgnoreFlag. Because the flag
            ' is char(1), the source must supply a value no longer than one character.
            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_Server_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100), GroupName varchar(100), IgnoreFlag char(1));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerServerIgnoreRecords = cmdRead_WELVATO_Server_Ignore_Records.ExecuteReader()

            Using bulkInsert7 As New SqlBulkCopy(SQLDestCN)
                bulkInsert7.DestinationTableName = "##" & GlobalUnique & "_WELVATO_Server_Ignore_Records"
                Try
                    bulkInsert7.WriteToServer(readerServerIgnoreRecords)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerServerIgnoreRecords.Close()

             ' The object exclusion table has five columns in the order ServerName, DatabaseName,
             ' Grantee, Object, Action, and the reader from cmdRead_WELVATO_ObjectExclusions must
             ' return them in that order.
             cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_ObjectExclusions (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerObjectExclusions = cmdRead_WELVATO_ObjectExclusions.ExecuteReader()

            Using bulkInsert8 As New SqlBulkCopy(SQLDestCN)
                bulkInsert8.DestinationTableName = "##" & GlobalUnique & "_WELVATO_ObjectExclusions"
                Try
                    bulkInsert8.WriteToServer(readerObjectExclusions)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerObjectExclusions.Close()

             ' Action here is 50 characters wide, half the width of the Action column in the
             ' object exclusion and database ignore tables.
             cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_DatabaseActionExclusions (ServerName varchar(50), DatabaseName varchar(50), Action varchar(50));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try


            readerDatabaseActionExclusions = cmdRead_WELVATO_DatabaseActionExclusions.ExecuteReader()

            Using bulkInsert9 As New SqlBulkCopy(SQLDestCN)
                bulkInsert9.DestinationTableName = "##" & GlobalUnique & "_WELVATO_DatabaseActionExclusions"
                Try
                    bulkInsert9.WriteToServer(readerDatabaseActionExclusions)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerDatabaseActionExclusions.Close()

         ' The first five columns match the object exclusion table, in the same order and widths,
         ' with IgnoreFlag char(1) added at the end.
         cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_Database_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100), IgnoreFlag char(1));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerDatabaseIgnoreRecords = cmdRead_WELVATO_Database_Ignore_Records.ExecuteReader()

            Using bulkInsert10 As New SqlBulkCopy(SQLDestCN)
                bulkInsert10.DestinationTableName = "##" & GlobalUnique & "_WELVATO_Database_Ignore_Records"
                Try
                    bulkInsert10.WriteToServer(readerDatabaseIgnoreRecords)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            readerDatabaseIgnoreRecords.Close()


            ' This table is loaded last even though its reader is declared earlier. Because every
            ' step exits on failure, it exists only when all ten tables before it were created and
            ' filled.
            cmdBldTable = New SqlCommand("Create Table ##" & GlobalUnique & "_WELVATO_Server_RecordExclusions (ServerName varchar(50), UserName varchar(100), Role varchar(100));", SQLDestCN)
            Try
                cmdBldTable.ExecuteNonQuery()
            Catch ex As Exception
                EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & vbCrLf & ex.Message.ToString & vbCrLf & "Command Executed: " & cmdBldTable.CommandText & "SERVER: " & T3_CurrentServer)
                T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                Exit Sub
            End Try

            readerServerRecordExclusions = cmdRead_WELVATO_Server_RecordExclusions.ExecuteReader()

            Using bulkInsert11 As New SqlBulkCopy(SQLDestCN)
                bulkInsert11.DestinationTableName = "##" & GlobalUnique & "_WELVATO_Server_RecordExclusions"
                Try
                    bulkInsert11.WriteToServer(readerServerRecordExclusions)
                Catch ex As Exception
                    EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString & "SERVER: " & T3_CurrentServer)
                    T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 99, 10, "Issues monitoring this server please check eventlog", "N")
                    Exit Sub
                End Try
            End Using

            ' Once this reader is closed, all eleven tables exist and are filled, and SQLDestCN
            ' remains open holding them for whatever runs next.
            readerServerRecordExclusions.Close()

        Catch ex As Exception
            ' This handler catches whatever the inner handlers do not, such as a failing
            ' ExecuteReader or Close. It logs without an entry type or server name and does not
            ' call T3_UpdateWELVATOServerStatus, so the instance status is left as it was even
            ' though the load stopped.
            EventLog3.WriteEntry("Load Permission Temp Tables Failed Error: " & ex.Message.ToString)
        End Try
    End Sub
End Class
