' Copies the permission configuration tables into SQL Server global temporary tables on a chosen
' destination server, and loads those configuration tables into the form's shared editable grid.
' LoadPermissionTempTables opens SQLDestCN. Then, for each of eleven tables, it drops and
' recreates a ## table in tempdb and bulk-copies rows into it from the matching cmdRead_ command.
' The three grid loaders each set the edit controls and CurRecordName, and fill a fresh DS through
' DA on CNPerm. Each then attaches OleDbCommandBuilder commands so DA can write edits back, and
' rebinds BindingSource1, GrdPerm and BindingNavigator1. They share these form-level fields, so
' whichever loader ran last decides what the grid shows and saves.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Management


Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SQLDestCN stays open on return. Global temporary tables last only while the creating
    ''' session, or another session using them, stays connected, so closing SQLDestCN lets SQL
    ''' Server drop them. Failures in the create and bulk-copy steps are each shown in a message box
    ''' and the method carries on, so one failed table does not stop the rest.
    ''' </summary>
    Private Sub LoadPermissionTempTables()

        Dim readerServers As SqlDataReader
        Dim readerDatabases As SqlDataReader
        Dim readerServerRoleExclusions As SqlDataReader
        Dim readerDatabaseRoleExclusions As SqlDataReader
        Dim readerServerUserExclusions As SqlDataReader
        Dim readerDatabaseUserExclusions As SqlDataReader
        Dim readerServerIgnore As SqlDataReader
        Dim readerObjectExclusions As SqlDataReader
        Dim readerDatabaseActionExclusions As SqlDataReader
        Dim readerDatabaseIgnore As SqlDataReader
        Dim readerServerRecordExclusions As SqlDataReader

        ' ConnectionString can only be set on a closed connection, so an open one is closed first.
        ' This ends the earlier session, which can also let its ## tables go away before they are
        ' rebuilt.
        If SQLDestCN.State = ConnectionState.Open Then SQLDestCN.Close()

        ' A non-empty result from GetAlternateConnection takes priority over both built strings
        ' below.
        AlternateConnection = GetAlternateConnection(CboServers.Text)

        Try
            ' Example: with no alternate string and CboServers.Text = "SRV1", the string is "Data
            ' Source= SRV1;Initial Catalog=tempdb;Integrated Security=True;Connect Timeout=10".
            ' With an empty combo, CurrentDB is used as the data source instead.
            If AlternateConnection <> "" Then
                SQLDestCN.ConnectionString = AlternateConnection
            ElseIf CboServers.Text = "" Then
                SQLDestCN.ConnectionString = "Data Source= " + CurrentDB + ";Initial Catalog=tempdb;Integrated Security=True;Connect Timeout=10"
            Else
                SQLDestCN.ConnectionString = "Data Source= " + Me.CboServers.Text + ";Initial Catalog=tempdb;Integrated Security=True;Connect Timeout=10"
            End If
            ' For the two built strings, Connect Timeout=10 caps the wait at ten seconds. An
            ' unreachable server lands in the Catch, and no table is built.
            SQLDestCN.Open()
        Catch exp As Exception
            MsgBox("WELVATO Security was unable to contact the Destination Server Error: " & exp.Message, , "Warning")
            Exit Sub
        End Try

        ' Only this first batch switches to tempdb. Every later command runs on the same open
        ' SQLDestCN session, so that database context carries over. The sysobjects check with type
        ' 'U' drops a leftover user table of the same name, so rerunning the method rebuilds the
        ' table empty instead of failing on Create.
        cmdBldTable = New SqlCommand("USE tempdb; " &
                                     "IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_Servers') AND type in (N'U')) DROP Table ##WELVATO_Servers; " &
                                     "Create Table ##WELVATO_Servers (ServerName varchar(50));", SQLDestCN)
        Try
            ' The 180-second timeout covers only the drop-and-create batch, not the bulk copy that
            ' follows.
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            ' If the create fails, the bulk copy below still runs and reports its own error
            ' against the missing table.
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        ' The reader streams its rows straight into WriteToServer, so no copy of the source table
        ' is held in memory here.
        readerServers = cmdRead_WELVATO_Servers.ExecuteReader
        ' The bulk copy uses the already open SQLDestCN, so it writes into the same session that
        ' owns the ## table. Disposing it at End Using leaves the connection open. WriteToServer
        ' keeps SqlBulkCopy's default 30-second BulkCopyTimeout. A source value longer than its
        ' varchar column makes it throw, which is reported below.
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_Servers"

            Try
                bulkCopy.WriteToServer(readerServers)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        ' The copy error is caught inside the Using, so the reader is closed here whether or not
        ' the copy worked.
        readerServers.Close()

        ' Same drop, create and copy pattern as the servers table. Each later table repeats it
        ' with its own column list and source command.
        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_Databases') AND type in (N'U')) DROP Table ##WELVATO_Databases; " &
                                     "Create Table ##WELVATO_Databases (DatabaseName varchar(50), ServerName varchar(50));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerDatabases = cmdRead_WELVATO_Databases.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_Databases"

            Try
                bulkCopy.WriteToServer(readerDatabases)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerDatabases.Close()

        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_ServerRoleExclusions') AND type in (N'U')) DROP Table ##WELVATO_ServerRoleExclusions; " &
                                     "Create Table ##WELVATO_ServerRoleExclusions (ServerName varchar(50), Roles varchar(100));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerServerRoleExclusions = cmdRead_WELVATO_ServerRoleExclusions.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_ServerRoleExclusions"

            Try
                bulkCopy.WriteToServer(readerServerRoleExclusions)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerServerRoleExclusions.Close()

        ' Three-part key for the table: server, database and role name.
        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_DatabaseRoleExclusions') AND type in (N'U')) DROP Table ##WELVATO_DatabaseRoleExclusions; " &
                                     "Create Table ##WELVATO_DatabaseRoleExclusions (ServerName varchar(50), DatabaseName varchar(50), DatabaseRole varchar(50));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerDatabaseRoleExclusions = cmdRead_WELVATO_DatabaseRoleExclusions.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_DatabaseRoleExclusions"

            Try
                bulkCopy.WriteToServer(readerDatabaseRoleExclusions)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerDatabaseRoleExclusions.Close()

        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_ServerUserExclusions') AND type in (N'U')) DROP Table ##WELVATO_ServerUserExclusions; " &
                                     "Create Table ##WELVATO_ServerUserExclusions (ServerName varchar(50), UserName varchar(100));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerServerUserExclusions = cmdRead_WELVATO_ServerUserExclusions.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_ServerUserExclusions"

            Try
                bulkCopy.WriteToServer(readerServerUserExclusions)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerServerUserExclusions.Close()


        ' UserName is varchar(100) here as in the server-level user table, while names of servers
        ' and databases stay at varchar(50).
        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_DatabaseUserExclusions') AND type in (N'U')) DROP Table ##WELVATO_DatabaseUserExclusions; " &
                                     "Create Table ##WELVATO_DatabaseUserExclusions (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerDatabaseUserExclusions = cmdRead_WELVATO_databaseUserExclusions.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_DatabaseUserExclusions"

            Try
                bulkCopy.WriteToServer(readerDatabaseUserExclusions)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerDatabaseUserExclusions.Close()

        ' The column order here must match cmdRead_WELVATO_Server_Ignore_Records, as with every table
        ' in this method.
        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_Server_Ignore_Records') AND type in (N'U')) DROP Table ##WELVATO_Server_Ignore_Records; " &
                                      "Create Table ##WELVATO_Server_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100), GroupName varchar(100), IgnoreFlag char(1));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        ' IgnoreFlag is char(1), so a longer source value makes WriteToServer throw for this
        ' table.
        readerServerIgnore = cmdRead_WELVATO_Server_Ignore_Records.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_Server_Ignore_Records"

            Try
                bulkCopy.WriteToServer(readerServerIgnore)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerServerIgnore.Close()

        ' Five columns, with Grantee, Object and Action each varchar(100). The database ignore
        ' table below uses the same five columns plus IgnoreFlag.
        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_ObjectExclusions') AND type in (N'U')) DROP Table ##WELVATO_ObjectExclusions; " &
                                     "Create Table ##WELVATO_ObjectExclusions (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerObjectExclusions = cmdRead_WELVATO_ObjectExclusions.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_ObjectExclusions"

            Try
                bulkCopy.WriteToServer(readerObjectExclusions)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerObjectExclusions.Close()

        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_DatabaseActionExclusions') AND type in (N'U')) DROP Table ##WELVATO_DatabaseActionExclusions; " &
                                     "Create Table ##WELVATO_DatabaseActionExclusions (ServerName varchar(50), DatabaseName varchar(50), Action varchar(50));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerDatabaseActionExclusions = cmdRead_WELVATO_DatabaseActionExclusions.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_DatabaseActionExclusions"

            Try
                bulkCopy.WriteToServer(readerDatabaseActionExclusions)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerDatabaseActionExclusions.Close()

        ' The same five columns as the object exclusions table, with IgnoreFlag added as a sixth
        ' char(1) column.
        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_Database_Ignore_Records') AND type in (N'U')) DROP Table ##WELVATO_Database_Ignore_Records; " &
                                     "Create Table ##WELVATO_Database_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100), IgnoreFlag char(1));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerDatabaseIgnore = cmdRead_WELVATO_Database_Ignore_Records.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_Database_Ignore_Records"

            Try
                bulkCopy.WriteToServer(readerDatabaseIgnore)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerDatabaseIgnore.Close()

        ' The last table built. After it, SQLDestCN is left open so every ## table built above
        ' stays available to the session.
        cmdBldTable = New SqlCommand("IF EXISTS (SELECT * FROM sysobjects Where id = OBJECT_ID(N'##WELVATO_Server_RecordExclusions') AND type in (N'U')) DROP Table ##WELVATO_Server_RecordExclusions; " &
                                     "Create Table ##WELVATO_Server_RecordExclusions (ServerName varchar(50), UserName varchar(100), Role varchar(100));", SQLDestCN)
        Try
            cmdBldTable.CommandTimeout = 180
            cmdBldTable.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
        End Try

        readerServerRecordExclusions = cmdRead_WELVATO_Server_RecordExclusions.ExecuteReader
        Using bulkCopy As SqlBulkCopy = New SqlBulkCopy(SQLDestCN)
            bulkCopy.DestinationTableName = "##WELVATO_Server_RecordExclusions"

            Try
                bulkCopy.WriteToServer(readerServerRecordExclusions)
            Catch exp As Exception
                MsgBox("Load Permission Temp Tables Failed Error: " & exp.Message.ToString, , "Error")
            End Try

        End Using
        readerServerRecordExclusions.Close()

    End Sub

    ''' <summary>
    ''' Only forwards to MngServers, so the same grid setup can also be reached without a click.
    ''' </summary>
    Private Sub CmdMngServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngServers()
    End Sub

    ''' <summary>
    ''' Loads WELVATO_Servers into the shared grid for editing. Adding rows directly in the grid is
    ''' off; new rows come from the navigator's "+" or the New Record command.
    ''' </summary>
    Private Sub MngServers()
        Dim CMD As New OleDbCommand
        Dim path As String

        ' Form-level state shared by every loader. CurRecordName records which table the grid now
        ' holds.
        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        GrdPerm.Caption = "Servers"
        AllowUpdates = True
        CurRecordName = "WELVATO_Servers"

        ' This select reads a single table, which OleDbCommandBuilder needs in order to generate
        ' the write-back commands below.
        CMD.CommandText = "select ServerName as ""Server"", ServerVersion as ""SQL Version"" from WELVATO_Servers;"

        Try
            CMD.Connection = CNPerm
            CMD.CommandTimeout = 180
            ' DA and DS are replaced on each load. Unsaved edits in the previous DataSet drop out
            ' of view once the grid is rebound below.
            DA = New OleDbDataAdapter(CMD)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch exp As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_Servers Error = " & exp.Message.ToString, , "ERROR")
            ' Ending here leaves the grid bound to whatever the previous loader set up.
            Exit Sub
        End Try

        ' With zero servers the method only offers the help file, then still binds the empty grid
        ' below.
        If DS.Tables.Item("TableData").Rows.Count = 0 Then
            Dim ans As MsgBoxResult
            ans = MsgBox("Looks like you have no defined servers. Would you like to see help " & vbNewLine & "on setting up security monitoring?", MsgBoxStyle.YesNo, "TIP")
            If ans = MsgBoxResult.Yes Then
                Try
                    ' Process.Start opens the PDF with its associated program. If the file is not
                    ' in the current directory, it throws and the application base folder is tried
                    ' next. That folder's path already ends in a separator, so no backslash is
                    ' added there.
                    path = System.Environment.CurrentDirectory
                    Process.Start(path + "\WELVATO Security.pdf")
                Catch exp As Exception
                    Try
                        path = AppDomain.CurrentDomain.BaseDirectory
                        Process.Start(path + "WELVATO Security.pdf")
                    Catch exp2 As Exception
                        MsgBox("Unable to locate or open WELVATO Security.pdf ERROR: " & exp2.Message, , "Non Critical ERROR")
                    End Try
                End Try
            End If
        End If

        ' The builder derives INSERT, DELETE and UPDATE statements from DA's select. A saved grid
        ' edit is written back to WELVATO_Servers through these commands. These calls sit outside
        ' the Try above.
        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand

        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        ' False tells bound controls that the column layout did not change and only the data needs
        ' rereading.
        BindingSource1.ResetBindings(False)

        GrdPerm.DataSource = BindingSource1
        ' Binding the navigator to the same BindingSource1 makes its "+" and save buttons act on
        ' this DataSet.
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True

        LblMsg.Text = "To add new records: select the ""New Record"" command, or click the ""+"" to add servers directly to the grid." & vbNewLine &
                      "Then select the save icon, which should be high-lighted yellow to complete your updates. "

    End Sub

    Private Sub CmdMngDBs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngDBs()
    End Sub

    ''' <summary>
    ''' Same load, bind and write-back pattern as MngServers, limited to the selected server when
    ''' one is chosen. It has no empty-table help prompt.
    ''' </summary>
    Private Sub MngDBs()
        Dim SQL As String
        Dim CMD As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        CurRecordName = "WELVATO_Databases"
        GrdPerm.Caption = "Databases"

        ' OleDb matches parameters by position, not by name, so "@servername" fills the single "?"
        ' and the name itself is ignored. Example: CboServers.Text = "SRV1" loads only rows whose
        ' servername is SRV1, while an empty combo loads every database row.
        If CboServers.Text <> "" Then
            SQL = "select serverName ""Server"", DatabaseName ""Database"" from WELVATO_Databases where servername = ?;"
            CMD.Parameters.AddWithValue("@servername", CboServers.Text)
        Else
            SQL = "select serverName ""Server"", DatabaseName ""Database"" from WELVATO_Databases"
        End If

        CMD.CommandText = SQL

        Try
            CMD.Connection = CNPerm
            CMD.CommandTimeout = 180
            DA = New OleDbDataAdapter(CMD)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch exp As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_Databases Error = " & exp.Message.ToString, , "ERROR")
            Exit Sub
        End Try

        ' Commands are built from the filtered select, so saving edits changes only the rows that
        ' were loaded.
        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand

        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)

        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True

        LblMsg.Text = "To add new databases: Select the ""New Record"" command or use the ""+"" icon in the grid navigator. After " & vbNewLine &
                      "entering your information don't forget the save your updates by select the ""Save"" icon in the grid navigator"
    End Sub

    Private Sub CmdServerRoles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngServerRoleExclusions()
    End Sub

    ''' <summary>
    ''' Loads server role exclusions with the same pattern as MngDBs. Its select also returns
    ''' ServerRoleExclusionsID, so each row carries its record ID into the grid.
    ''' </summary>
    Private Sub MngServerRoleExclusions()
        Dim SQL As String
        Dim CMD As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        CurRecordName = "WELVATO_ServerRoleExclusions"
        GrdPerm.Caption = "Server Role Exclusions"

        ' Same positional "?" filter as MngDBs. An empty combo shows exclusions for every server.
        If CboServers.Text <> "" Then
            SQL = "select serverName ""Server"", Roles ""Role"", ServerRoleExclusionsID ""Record ID""  from WELVATO_ServerRoleExclusions where servername = ?;"
            CMD.Parameters.AddWithValue("@servername", CboServers.Text)
        Else
            SQL = "select serverName ""Server"", Roles ""Role"", ServerRoleExclusionsID ""Record ID""  from WELVATO_ServerRoleExclusions;"
        End If

        CMD.CommandText = SQL

        Try
            CMD.Connection = CNPerm
            CMD.CommandTimeout = 180
            DA = New OleDbDataAdapter(CMD)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch exp As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_ServerRoleExclusions Error = " & exp.Message.ToString, , "ERROR")
            Exit Sub
        End Try

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand

        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)

        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True

        ' Display column 2 is the third selected column, "Record ID". This relies on the select's
        ' column order, so reordering the select changes which column gets the 150 width.
        GrdPerm.Splits(0).DisplayColumns(2).Width = 150

    End Sub

End Class
