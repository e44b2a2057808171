' Loads one of several exclusion and ignore tables into a shared editable grid, and fills the
' server and database lists. Every loader sets the button and grid state and stores its table name
' in CurRecordName. It then queries the table, filtered by CboServers when that box has text,
' fills a new DataSet through the shared adapter DA, derives insert, update and delete commands
' from that query, and binds the result through BindingSource1 to GrdPerm. ReloadGrid uses
' CurRecordName to rerun whichever loader built the current grid. Choosing a server reloads the
' database list, reads the server version, then rebuilds and loads the permission work tables.
Imports System.Data.OleDb
Imports System.DirectoryServices
Imports C1.Win.C1TrueDBGrid
Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only delegates to the loader, so the same load can also be rerun from ReloadGrid without a
    ''' click.
    ''' </summary>
    Private Sub CmdSvrExclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Management of Servers: inclusion, exclusions, users and roles
        MngServerUserExclusions()
    End Sub
    ''' <summary>
    ''' Loads WELVATO_ServerUserExclusions into the editable grid, filtered by the chosen server.
    ''' </summary>
    Private Sub MngServerUserExclusions()
        Dim Cmd As New OleDbCommand
        ' Put the form in edit mode for this table: the edit and add buttons are on, the grid menu
        ' is off, and the grid accepts edits and deletes but no rows typed straight into it.
        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        ' AllowUpdates is a form field shared with the other grid views, and every loader in this
        ' file sets it to True.
        AllowUpdates = True
        ' ReloadGrid compares CurRecordName against fixed strings, so this value must match its
        ' branch exactly or a reload of this view does nothing.
        CurRecordName = "WELVATO_ServerUserExclusions"
        GrdPerm.Caption = "Server User Exclusions"

        ' With an empty server box every row is loaded. Otherwise the single ? placeholder is
        ' filled by position, because OLE DB matches parameters by order and not by name, so the
        ' name given to AddWithValue is only a label.
        If CboServers.Text <> "" Then
            Cmd.CommandText = "select serverName ""Server"",UserName ""User"", ServerUserExclusionsID ""Record ID"" from WELVATO_ServerUserExclusions where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select serverName ""Server"",UserName ""User"", ServerUserExclusionsID ""Record ID"" from WELVATO_ServerUserExclusions"
        End If
        Try
            ' The connection is the shared CNPerm. Fill opens it for the call if it is closed and
            ' closes it again afterwards.
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            ' A fresh adapter and DataSet replace the shared DA and DS on every load, so rows
            ' edited in the previous grid but not yet sent are no longer reachable through them.
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            ' The table is always named TableData, which is the member the binding below expects
            ' for every loader.
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_ServerUserExclusions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            ' Leaving here skips the rebinding below, so the grid keeps its previous data source
            ' even though the caption and CurRecordName were already changed above.
            Exit Sub
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        ' The command builder derives the insert, delete and update statements from the select. It
        ' needs a key or unique column among the selected ones, such as the record ID, to build
        ' the update and delete statements.
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        ' Binding the grid and the navigator to the same BindingSource1 keeps both on one current
        ' row. ResetBindings(False) makes bound controls reread the data without treating it as a
        ' schema change.
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' DisplayColumns is zero based, so index 1 is the second selected column, User, which is
        ' widened to 180.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
    End Sub
    ''' <summary>
    ''' Uses the same delegation pattern, and ReloadGrid calls MngSvrRecExclusions directly for this
    ''' table.
    ''' </summary>
    Private Sub CmdSvrRecExclusions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngSvrRecExclusions()
    End Sub

    ''' <summary>
    ''' Loads WELVATO_Server_RecordExclusions into the editable grid, filtered by the chosen server.
    ''' </summary>
    Private Sub MngSvrRecExclusions()
        Dim Cmd As New OleDbCommand
        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        CurRecordName = "WELVATO_Server_RecordExclusions"
        GrdPerm.Caption = "Server Record Exclusions"
        If CboServers.Text <> "" Then
            ' Role is selected without an alias, so its grid header is the column name itself. The
            ' other columns get display headers through the quoted aliases.
            Cmd.CommandText = "select serverName ""Server"",UserName ""User"", Role, ServerRecordExclusionsID ""Record ID"" from WELVATO_Server_RecordExclusions where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select serverName ""Server"",UserName ""User"", Role, ServerRecordExclusionsID ""Record ID"" from WELVATO_Server_RecordExclusions "
        End If
        Try
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_Server_RecordExclusions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' Index 1 is again the User column. Role, at index 2, keeps the default width.
        GrdPerm.Splits(0).DisplayColumns(1).Width = 180
    End Sub
    ''' <summary>
    ''' Delegates so that ReloadGrid can rerun the same load.
    ''' </summary>
    Private Sub CmdDBRoleExclusions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Management of Databases: inclusion, exclusions, roles and users
        MngDatabaseRoleExclusions()
    End Sub

    ''' <summary>
    ''' Loads WELVATO_DatabaseRoleExclusions into the editable grid. Unlike the other loaders, no
    ''' column width is set here.
    ''' </summary>
    Private Sub MngDatabaseRoleExclusions()
        Dim Cmd As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        CurRecordName = "WELVATO_DatabaseRoleExclusions"
        GrdPerm.Caption = "Database Role Exclusions"
        ' Both queries return the same four columns and differ only in the where clause. The
        ' unfiltered one writes its record ID alias with AS, which yields the same header.
        If CboServers.Text <> "" Then
            Cmd.CommandText = "select serverName ""Server"",        DatabaseName ""Database"",   DatabaseRole ""Role"", WELVATO_DatabaseRoleExclusionsID ""Record ID"" from WELVATO_DatabaseRoleExclusions where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select serverName ""Server"",        DatabaseName ""Database"",   DatabaseRole ""Role"", WELVATO_DatabaseRoleExclusionsID as ""Record ID""  from WELVATO_DatabaseRoleExclusions;"
        End If
        Try
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_DatabaseRoleInclusions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
    End Sub

    Private Sub CmdDBUserExclusions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mngDatabaseUserExclusions()
    End Sub
    ''' <summary>
    ''' Loads WELVATO_DatabaseUserExclusions into the editable grid, filtered by the chosen server.
    ''' </summary>
    Private Sub mngDatabaseUserExclusions()
        Dim Cmd As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        GrdPerm.Caption = "Database User Exclusions"
        ' Here the caption is set before CurRecordName. The order has no effect, since neither
        ' statement reads the other value.
        CurRecordName = "WELVATO_DatabaseUserExclusions"

        If CboServers.Text <> "" Then
            Cmd.CommandText = "select ServerName ""Server"",        DatabaseName ""Database"",  UserName ""User"", DatabaseUserExclusionsID ""Record ID""  from WELVATO_DatabaseUserExclusions where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select ServerName ""Server"",        DatabaseName ""Database"",  UserName ""User"", DatabaseUserExclusionsID ""Record ID""  from WELVATO_DatabaseUserExclusions; "
        End If
        Try
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("Ther was a problem selecting data for table: WELVATO_DatabaseUserExclusions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' Index 2 is User, the third column after Server and Database.
        GrdPerm.Splits(0).DisplayColumns(2).Width = 180
    End Sub

    Private Sub CmdDBActionExclusions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngDatabaseActionExclusions()
    End Sub

    ''' <summary>
    ''' Loads WELVATO_DatabaseActionExclusions into the editable grid. No column width is set here.
    ''' </summary>
    Private Sub MngDatabaseActionExclusions()
        Dim Cmd As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        GrdPerm.Caption = "Database Action Exclusions"
        CurRecordName = "WELVATO_DatabaseActionExclusions"
        ' Action is not aliased, so its header comes from the column name.
        If CboServers.Text <> "" Then
            Cmd.CommandText = "select serverName ""Server"",        DatabaseName ""Database"",  Action , DatabaseActionExclusionsID ""Record ID""  from WELVATO_DatabaseActionExclusions where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select serverName ""Server"" ,        DatabaseName ""Database"",  Action, DatabaseActionExclusionsID ""Record ID""  from WELVATO_DatabaseActionExclusions;"
        End If
        Try
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("Ther was a problem selecting data for table: WELVATO_DatabaseActionExclusions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
    End Sub

    Private Sub CmdObjectExclusions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngObjectExclusions()
    End Sub
    ''' <summary>
    ''' Loads WELVATO_ObjectExclusions into the editable grid, filtered by the chosen server.
    ''' </summary>
    Private Sub MngObjectExclusions()
        'Management of Objects
        Dim Cmd As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        GrdPerm.Caption = "Database Object Exclusions"
        CurRecordName = "WELVATO_ObjectExclusions"
        If CboServers.Text <> "" Then
            ' This table yields six columns, and Grantee, Object and Action appear under their own
            ' names.
            Cmd.CommandText = "select serverName ""Server"" ,        DatabaseName ""Database"",   Grantee, Object, Action, WELVATO_ObjectExclusionsID ""Record ID""  from WELVATO_ObjectExclusions where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select serverName ""Server"" ,        DatabaseName ""Database"" ,   Grantee, Object, Action, WELVATO_ObjectExclusionsID ""Record ID""  from WELVATO_ObjectExclusions; "
        End If
        Try
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("Ther was a problem selecting data for table: WELVATO_ObjectExclusions Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' Indexes 2 and 3 are Grantee and Object, and both are widened to 180.
        GrdPerm.Splits(0).DisplayColumns(2).Width = 180
        GrdPerm.Splits(0).DisplayColumns(3).Width = 180
    End Sub

    Private Sub CmdIgnoreServerError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngIgnoreServerErrors()
    End Sub

    ''' <summary>
    ''' Loads WELVATO_Server_Ignore_Records, including the IgnoreFlag column, into the editable grid.
    ''' </summary>
    Private Sub MngIgnoreServerErrors()
        'Management of Ignore Server Errors
        Dim Cmd As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        CurRecordName = "WELVATO_Server_Ignore_Records"
        GrdPerm.Caption = "Server Ignore Records"

        If CboServers.Text <> "" Then
            ' IgnoreFlag is shown under the header Ignore and is editable like the other columns,
            ' since the grid allows updates.
            Cmd.CommandText = "select ServerName ""Server"", DatabaseName ""Database"", UserName ""User"", GroupName ""Group"", IgnoreFlag ""Ignore"", WELVATO_server_Ignore_Records_ID ""Record ID""  from WELVATO_Server_Ignore_Records where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select ServerName ""Server"", DatabaseName ""Database"", UserName ""User"", GroupName ""Group"", IgnoreFlag ""Ignore"", WELVATO_server_Ignore_Records_ID ""Record ID""  from WELVATO_Server_Ignore_Records;"
        End If
        Try
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_Server_Ignore_Records Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' Index 2 is the User column, while Group and Ignore keep the default width.
        GrdPerm.Splits(0).DisplayColumns(2).Width = 180
    End Sub

    Private Sub CmdIgnoreDBError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MngIgnoreDBErrors()
    End Sub
    ''' <summary>
    ''' Loads WELVATO_Database_Ignore_Records, including the IgnoreFlag column, into the editable grid.
    ''' </summary>
    Private Sub MngIgnoreDBErrors()
        'Management of Ignore DB Errors
        Dim Cmd As New OleDbCommand

        CmdeditRecord.Enabled = True
        CmdAddNewRecord.Enabled = True
        GridMenu.Enabled = False
        GrdPerm.AllowUpdate = True
        GrdPerm.AllowDelete = True
        GrdPerm.AllowAddNew = False
        AllowUpdates = True
        CurRecordName = "WELVATO_Database_Ignore_Records"
        GrdPerm.Caption = "Database Ignore Records"
        If CboServers.Text <> "" Then
            ' Grantee, Object and Action come straight after Database, so the Ignore flag lands at
            ' index 5 and the record ID at index 6.
            Cmd.CommandText = "select ServerName ""Server"", DatabaseName ""Database"", Grantee,Object,Action, IgnoreFlag ""Ignore"", WELVATO_Database_Ignore_Records_ID ""Record ID""  from WELVATO_Database_Ignore_Records where servername = ?;"
            Cmd.Parameters.AddWithValue("servername", CboServers.Text)
        Else
            Cmd.CommandText = "select ServerName ""Server"", DatabaseName ""Database"", Grantee,Object,Action, IgnoreFlag ""Ignore"", WELVATO_Database_Ignore_Records_ID ""Record ID""  from WELVATO_Database_Ignore_Records;"
        End If
        Try
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "TableData")
        Catch ex As Exception
            MsgBox("There was a problem selecting data for table: WELVATO_Database_Ignore_Records Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        'Update Grid Here.

        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        DA.InsertCommand = cmdbuilderSettings.GetInsertCommand()
        DA.DeleteCommand = cmdbuilderSettings.GetDeleteCommand()
        DA.UpdateCommand = cmdbuilderSettings.GetUpdateCommand()
        BindingSource1.DataSource = DS
        BindingSource1.DataMember = "TableData"
        BindingSource1.ResetBindings(False)
        GrdPerm.DataSource = BindingSource1
        BindingNavigator1.BindingSource = BindingSource1
        BindingNavigator1.Update()
        BindingNavigator1.Enabled = True
        ' Index 6 is Record ID, the last of the seven selected columns, and it is set to 150.
        GrdPerm.Splits(0).DisplayColumns(6).Width = 150
    End Sub
    ''' <summary>
    ''' Reruns the loader that last set CurRecordName, which requeries its table with the current
    ''' server filter and rebinds the grid. Names not listed, including an empty CurRecordName,
    ''' leave the grid unchanged. Any new loader needs a matching branch here to be reloadable.
    ''' </summary>
    Private Sub ReloadGrid()
        If CurRecordName = "WELVATO_Servers" Then
            ' The first three table names are handled by MngServers, MngDBs and
            ' MngServerRoleExclusions, which set CurRecordName the same way.
            MngServers()
        ElseIf CurRecordName = "WELVATO_Databases" Then
            MngDBs()
        ElseIf CurRecordName = "WELVATO_ServerRoleExclusions" Then
            MngServerRoleExclusions()
        ElseIf CurRecordName = "WELVATO_ServerUserExclusions" Then
            MngServerUserExclusions()
        ElseIf CurRecordName = "WELVATO_DatabaseRoleExclusions" Then
            MngDatabaseRoleExclusions()
        ElseIf CurRecordName = "WELVATO_DatabaseUserExclusions" Then
            mngDatabaseUserExclusions()
        ElseIf CurRecordName = "WELVATO_ObjectExclusions" Then
            MngObjectExclusions()
        ElseIf CurRecordName = "WELVATO_DatabaseActionExclusions" Then
            MngDatabaseActionExclusions()
        ElseIf CurRecordName = "WELVATO_Server_Ignore_Records" Then
            MngIgnoreServerErrors()
        ElseIf CurRecordName = "WELVATO_Database_Ignore_Records" Then
            MngIgnoreDBErrors()
        ElseIf CurRecordName = "WELVATO_Server_RecordExclusions" Then
            MngSvrRecExclusions()
        End If
    End Sub

    ''' <summary>
    ''' Fills the server list from WELVATO_Servers.
    ''' </summary>
    Private Sub LoadDropDowns()
        Dim Cmd As New OleDbCommand
        Dim ServerDA As OleDbDataAdapter
        ' This local DS shadows the shared DS field, and the adapter is local too, so filling the
        ' server list leaves the grid's DataSet and adapter untouched.
        Dim DS As DataSet
        Dim DV As DataView
        Dim Cnt As Integer
        Try

            Cmd.CommandText = "select ServerName from WELVATO_Servers;"
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            ServerDA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            ServerDA.Fill(DS, "Servers")
            DV = New DataView(DS.Tables("Servers"))
            ' Clearing first lets this method run again without duplicating entries.
            CboServers.Items.Clear()
            ' The loop runs zero times on an empty table. Otherwise each row's ServerName is added
            ' in the order the query returns.
            For Cnt = 0 To DV.Count - 1
                CboServers.Items.Add(DV(Cnt).Item("ServerName"))
            Next
            ' An empty WELVATO_Servers table means there is nothing to filter on yet, so the user is
            ' told where to start.
            If DV.Count = 0 Then
                LblMsg.Text = "Select Manage Servers to get started, this will open the server grid for insert/update. "
            End If
        Catch ex As Exception
            ' On failure the list stays as far as it got, possibly empty, and only a message is
            ' shown.
            MsgBox("Unable to load Server list box. Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Runs whenever the selected server changes, including changes made from code.
    ''' </summary>
    Private Sub CboServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboServers.SelectedIndexChanged
        Dim Cmd As New OleDbCommand
        Dim cnt As Integer
        Try
            ' Unlike LoadDropDowns, this uses the shared DA and DS fields, so after a server
            ' change they hold the database list rather than the data the grid was loaded from.
            Cmd.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = ?;"
            Cmd.Parameters.AddWithValue("ServerName", CboServers.Text)
            Cmd.Connection = CNPerm
            Cmd.CommandTimeout = 180
            DA = New OleDbDataAdapter(Cmd)
            DS = New DataSet
            DA.Fill(DS, "Databases")
            Dim DV As New DataView(DS.Tables("Databases"))
            CboDatabases.Items.Clear()
            ' Clearing the text as well as the items keeps a database of the previously chosen
            ' server from staying on screen.
            CboDatabases.Text = ""
            For cnt = 0 To DV.Count - 1
                CboDatabases.Items.Add(DV(cnt).Item("DatabaseName"))

            Next
            ' The same command object is reused for a second, scalar query.
            Cmd.CommandText = "Select ServerVersion from WELVATO_Servers where ServerName = ?;"
            ' Parameters are cleared before adding again, because leftover ones would be sent by
            ' position alongside the single placeholder of the new statement.
            Cmd.Parameters.Clear()
            Cmd.Parameters.AddWithValue("ServerName", CboServers.Text)
            ' ExecuteScalar, unlike Fill, does not open the connection itself, so CNPerm must
            ' already be open here. It returns the first column of the first row, which is the
            ' chosen server's version, kept in CurrentSQLVer.
            CurrentSQLVer = CStr(Cmd.ExecuteScalar)
        Catch ex As Exception
            ' After the message, execution still continues to the work-table build below, even if
            ' the lists were not loaded.
            MsgBox("Unable to load Database list box. Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
        'A server must be selected in order to define and populate database roles
        BuildPermissionReaderTables()

        'Now we need to do the reading operations and insert the permissions into temp work tables.

        'Loading the reader tables.
        LoadPermissionTempTables()
    End Sub

End Class
