' Handles the edit and exclusion commands for the permissions grid. Editing copies the current
' row's captions and values into the form's shared fields, then opens an edit dialog and reloads
' the grid. Each exclusion handler picks a table from CurRecordName and inserts the selected row's
' values into it through CNPerm. It then re-reads that table's rows for the chosen server through
' SQLPermCN, recreates a matching global temporary table on SQLDestCN and bulk-copies the rows
' into it. Except where a handler exits early, each one ends by calling
' BuildPermissionReaderTables and then LoadPermissionTempTables, so the results are rebuilt
' against the updated exclusions.
Imports C1.Win.C1TrueDBGrid
Imports System.Math
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.DirectoryServices

Imports System.Net.Mail
Imports System.Management
Imports System.ServiceProcess

Partial Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

#Region " Exclusions Grid "

    ''' <summary>
    ''' Runs only when CurRecordName is non-empty. It copies the caption and value of each of the
    ''' first eight grid columns into Lbl1..Lbl8 and Col1..Col8. Each copy is guarded by the column
    ''' count, so a narrower grid is never indexed past its end. Fields beyond that count keep their
    ''' earlier contents: with 5 columns, Lbl6..Lbl8 and Col6..Col8 are left unchanged.
    ''' </summary>
    Private Sub EditRecord()
        ' The dialog is created before the selection check, so the Dispose at the end runs on both
        ' branches.
        Dim Mapping As New WELVATOPermEdit
        If CurRecordName <> "" Then
            Try
                If Me.GrdPerm.Columns.Count >= 1 Then
                    Lbl1 = GrdPerm.Columns(0).Caption
                    Col1 = GrdPerm.Columns(0).Value
                End If
                If Me.GrdPerm.Columns.Count >= 2 Then
                    Lbl2 = GrdPerm.Columns(1).Caption
                    Col2 = GrdPerm.Columns(1).Value
                End If
                If Me.GrdPerm.Columns.Count >= 3 Then
                    Lbl3 = GrdPerm.Columns(2).Caption
                    Col3 = GrdPerm.Columns(2).Value
                End If
                If Me.GrdPerm.Columns.Count >= 4 Then
                    Lbl4 = GrdPerm.Columns(3).Caption
                    Col4 = GrdPerm.Columns(3).Value
                End If
                If Me.GrdPerm.Columns.Count >= 5 Then
                    Lbl5 = GrdPerm.Columns(4).Caption
                    Col5 = GrdPerm.Columns(4).Value
                End If
                If Me.GrdPerm.Columns.Count >= 6 Then
                    Lbl6 = GrdPerm.Columns(5).Caption
                    Col6 = GrdPerm.Columns(5).Value
                End If
                If Me.GrdPerm.Columns.Count >= 7 Then
                    Lbl7 = GrdPerm.Columns(6).Caption
                    Col7 = GrdPerm.Columns(6).Value
                End If
                If Me.GrdPerm.Columns.Count >= 8 Then
                    Lbl8 = GrdPerm.Columns(7).Caption
                    Col8 = GrdPerm.Columns(7).Value
                End If

            Catch ex As Exception
                ' An error while copying is reported, but control still reaches ShowDialog, using
                ' whatever fields were set before the failure.
                MsgBox("Could not implement Command Edit " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            End Try
            ' ShowDialog is modal, so the grid reload below waits until the dialog closes.
            Mapping.ShowDialog()
        Else
            MsgBox("You must select a table first", MsgBoxStyle.OkOnly, "Information")
        End If
        ' The grid is reloaded on both branches, including when no table was selected.
        ReloadGrid()
        Mapping.Dispose()
    End Sub

    ''' <summary>
    ''' Both the button and a double-click on the grid go through the same EditRecord path.
    ''' </summary>
    Private Sub CmdeditRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdeditRecord.Click
        EditRecord()
    End Sub
    Private Sub GrdPerm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdPerm.DoubleClick
        EditRecord()
    End Sub
    ''' <summary>
    ''' Excludes the selected user. In the database view it stores server, database and user; in the
    ''' server view it stores server and user. Any other view only gets a message.
    ''' </summary>
    Private Sub ExcludeUserToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeUserToolStripMenuItem.Click
        Dim cmdInsert As OleDb.OleDbCommand
        If CurRecordName = "CmdDatabaseExceptions" Then
            ' OleDb binds "?" placeholders by position, so the parameters must be added in the
            ' same order as the column list. The "?" names passed to AddWithValue are not used for
            ' matching.
            cmdInsert = New OleDb.OleDbCommand("insert into WELVATO_DatabaseUserExclusions (ServerName, DatabaseName, UserName) values(?, ?, ?)", Me.CNPerm)
            cmdInsert.Parameters.AddWithValue("?", CboServers.Text)
            ' Convert.ToString turns Nothing or DBNull into an empty string, so an empty cell is
            ' inserted as "" rather than as null.
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Database").Value))
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("User").Value))
            Try
                ' Allows the insert up to 180 seconds before it times out.
                cmdInsert.CommandTimeout = 180
                cmdInsert.ExecuteNonQuery()

                ' A new command is built on each click, so the @ServerName parameter does not pile
                ' up across repeated exclusions.
                cmdRead_WELVATO_databaseUserExclusions = New SqlCommand
                ' Only rows for the server in CboServers are read, so the temporary table below
                ' holds that server's exclusions alone.
                cmdRead_WELVATO_databaseUserExclusions.CommandText = "SELECT ServerName, DatabaseName, UserName FROM WELVATO_DatabaseUserExclusions where ServerName = @ServerName"
                cmdRead_WELVATO_databaseUserExclusions.Connection = SQLPermCN
                cmdRead_WELVATO_databaseUserExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)

                ' The ## prefix makes a global temporary table on SQLDestCN, visible to other
                ' sessions while it exists. Dropping and recreating it empties the table first, so
                ' the copy replaces its contents instead of appending.
                cmdBldTable = New SqlCommand("Drop Table ##WELVATO_DatabaseUserExclusions; Create Table ##WELVATO_DatabaseUserExclusions (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()
                ' The reader runs on SQLPermCN while the bulk copy writes through SQLDestCN. Rows
                ' stream from one connection to the other without being buffered in a local table.
                Dim myReader As SqlDataReader = cmdRead_WELVATO_databaseUserExclusions.ExecuteReader()

                Using bulkInsert As New SqlBulkCopy(SQLDestCN)
                    bulkInsert.DestinationTableName = "##WELVATO_DatabaseUserExclusions"
                    ' No column mappings are set, so SqlBulkCopy matches columns by ordinal. The
                    ' SELECT list must stay in the same order as the CREATE TABLE columns.
                    bulkInsert.WriteToServer(myReader)
                End Using
                ' Closing the reader releases SQLPermCN for the next command that uses it.
                myReader.Close()
                LblMsg.Text = "Success user " & GrdPerm.Columns("User").Value & " has been Excluded"
            Catch ex As Exception
                ' Clears any earlier success text, so a failed insert does not leave a stale
                ' confirmation showing.
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        ElseIf CurRecordName = "CmdServerExceptions" Then
            cmdInsert = New OleDb.OleDbCommand("insert into WELVATO_ServerUserExclusions (ServerName, UserName) values(?, ?)", Me.CNPerm)
            cmdInsert.Parameters.AddWithValue("?", CboServers.Text)
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("User").Value))
            Try
                cmdInsert.CommandTimeout = 180
                cmdInsert.ExecuteNonQuery()

                cmdRead_WELVATO_ServerUserExclusions = New SqlCommand
                cmdRead_WELVATO_ServerUserExclusions.CommandText = "SELECT ServerName, UserName FROM WELVATO_ServerUserExclusions where ServerName = @ServerName"
                cmdRead_WELVATO_ServerUserExclusions.Connection = SQLPermCN
                cmdRead_WELVATO_ServerUserExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)

                cmdBldTable = New SqlCommand("Drop Table ##WELVATO_ServerUserExclusions; Create Table ##WELVATO_ServerUserExclusions (ServerName varchar(50), UserName varchar(100));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()
                Dim myReader As SqlDataReader = cmdRead_WELVATO_ServerUserExclusions.ExecuteReader()

                Using bulkInsert As New SqlBulkCopy(SQLDestCN)
                    bulkInsert.DestinationTableName = "##WELVATO_ServerUserExclusions"
                    bulkInsert.WriteToServer(myReader)
                End Using
                myReader.Close()
                LblMsg.Text = "Success Server user " & GrdPerm.Columns("User").Value & " has been Excluded"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        Else
            ' Record types other than the two exception views get this message, but control still
            ' falls through to the rebuild below.
            MsgBox("Action is not valid for this record type", MsgBoxStyle.OkOnly, "Error")
        End If
        ' The rebuild runs whether the insert succeeded, failed or was refused, because none of
        ' the branches above exit.
        BuildPermissionReaderTables()
        LoadPermissionTempTables()
    End Sub
    ''' <summary>
    ''' Excludes an action. This applies only in the database view.
    ''' </summary>
    Private Sub ExcludeActionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeActionToolStripMenuItem.Click
        Dim cmdInsert As OleDb.OleDbCommand
        If CurRecordName = "CmdDatabaseExceptions" Then
            cmdInsert = New OleDb.OleDbCommand("insert into WELVATO_DatabaseActionExclusions (ServerName, DatabaseName, Action) values(?, ?, ?)", Me.CNPerm)
            cmdInsert.Parameters.AddWithValue("?", CboServers.Text)
            ' The database and action are read by position (columns 1 and 5), not by name. This
            ' handler therefore depends on the grid's column order, while the success message
            ' reads the "Action" column by name.
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns(1).Value))
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns(5).Value))
            Try
                cmdInsert.CommandTimeout = 180
                cmdInsert.ExecuteNonQuery()

                cmdRead_WELVATO_DatabaseActionExclusions = New SqlCommand
                cmdRead_WELVATO_DatabaseActionExclusions.CommandText = "SELECT ServerName, DatabaseName, Action FROM WELVATO_DatabaseActionExclusions where ServerName = @ServerName"
                cmdRead_WELVATO_DatabaseActionExclusions.Connection = SQLPermCN
                cmdRead_WELVATO_DatabaseActionExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)

                ' The action column is created as varchar(50) and must stay in step with the
                ' SELECT above for the ordinal bulk copy.
                cmdBldTable = New SqlCommand("Drop Table ##WELVATO_DatabaseActionExclusions; Create Table ##WELVATO_DatabaseActionExclusions (ServerName varchar(50), DatabaseName varchar(50), Action varchar(50));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()
                Dim myReader As SqlDataReader = cmdRead_WELVATO_DatabaseActionExclusions.ExecuteReader()

                Using bulkInsert As New SqlBulkCopy(SQLDestCN)
                    bulkInsert.DestinationTableName = "##WELVATO_DatabaseActionExclusions"
                    bulkInsert.WriteToServer(myReader)
                End Using
                myReader.Close()
                LblMsg.Text = "Success Action " & GrdPerm.Columns("Action").Value & " has been Excluded"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        Else
            MsgBox("Action is not valid for this record type", MsgBoxStyle.OkOnly, "Error")
        End If
        BuildPermissionReaderTables()
        LoadPermissionTempTables()
    End Sub
    ''' <summary>
    ''' Excludes a single record. In the database view it stores the server, database, grantee,
    ''' object and action. In the server view it stores the server, user and role. Other views get
    ''' no message here, but the rebuild still runs.
    ''' </summary>
    Private Sub ExcludeRecordToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeRecordToolStripMenuItem.Click
        Dim cmdInsert As OleDb.OleDbCommand
        If CurRecordName = "CmdDatabaseExceptions" Then
            ' The grid's "User" column is written to the Grantee column, so the five parameters
            ' below must follow this column list in order.
            cmdInsert = New OleDb.OleDbCommand("insert into WELVATO_ObjectExclusions (ServerName, DatabaseName, Grantee,Object,Action) values(?, ?, ?, ?, ?)", Me.CNPerm)
            cmdInsert.Parameters.AddWithValue("?", CboServers.Text)
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Database").Value))
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("User").Value))
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Object").Value))
            cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Action").Value))
            Try
                cmdInsert.CommandTimeout = 180
                cmdInsert.ExecuteNonQuery()
                cmdRead_WELVATO_ObjectExclusions = New SqlCommand
                cmdRead_WELVATO_ObjectExclusions.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action FROM WELVATO_ObjectExclusions where ServerName = @ServerName"
                cmdRead_WELVATO_ObjectExclusions.Connection = SQLPermCN
                cmdRead_WELVATO_ObjectExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)

                ' The widths here (100 for Grantee, Object and Action) bound what the bulk copy
                ' can hold from the source rows.
                cmdBldTable = New SqlCommand("Drop Table ##WELVATO_ObjectExclusions; Create Table ##WELVATO_ObjectExclusions (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()
                Dim myReader As SqlDataReader = cmdRead_WELVATO_ObjectExclusions.ExecuteReader()

                Using bulkInsert As New SqlBulkCopy(SQLDestCN)
                    bulkInsert.DestinationTableName = "##WELVATO_ObjectExclusions"
                    bulkInsert.WriteToServer(myReader)
                End Using
                myReader.Close()
                LblMsg.Text = "Success record " & GrdPerm.Columns("Database").Value & ", " & GrdPerm.Columns("User").Value & ", " & GrdPerm.Columns("Object").Value & ", " & GrdPerm.Columns("Action").Value & " has been Added."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        Else
            ' This nested check has no Else, so an unrecognised record type falls silently to the
            ' rebuild.
            If CurRecordName = "CmdServerExceptions" Then
                ' Server-level records are keyed by user and role instead of database and object.
                cmdInsert = New OleDb.OleDbCommand("insert into WELVATO_Server_RecordExclusions (ServerName, UserName, Role) values(?, ?, ?)", Me.CNPerm)
                cmdInsert.Parameters.AddWithValue("?", CboServers.Text)
                cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("User").Value))
                cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Role").Value))
                Try
                    cmdInsert.CommandTimeout = 180
                    cmdInsert.ExecuteNonQuery()

                    cmdRead_WELVATO_Server_RecordExclusions = New SqlCommand
                    cmdRead_WELVATO_Server_RecordExclusions.CommandText = "SELECT ServerName, UserName, Role FROM WELVATO_Server_RecordExclusions where ServerName = @ServerName"
                    cmdRead_WELVATO_Server_RecordExclusions.Connection = SQLPermCN
                    cmdRead_WELVATO_Server_RecordExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)

                    cmdBldTable = New SqlCommand("Drop Table ##WELVATO_Server_RecordExclusions; Create Table ##WELVATO_Server_RecordExclusions (ServerName varchar(50), UserName varchar(100), Role varchar(100));", SQLDestCN)
                    cmdBldTable.CommandTimeout = 180
                    cmdBldTable.ExecuteNonQuery()
                    Dim myReader As SqlDataReader = cmdRead_WELVATO_Server_RecordExclusions.ExecuteReader()

                    Using bulkInsert As New SqlBulkCopy(SQLDestCN)
                        bulkInsert.DestinationTableName = "##WELVATO_Server_RecordExclusions"
                        bulkInsert.WriteToServer(myReader)
                    End Using
                    myReader.Close()
                    LblMsg.Text = "Success record " & GrdPerm.Columns("User").Value & ", " & GrdPerm.Columns("Role").Value & " has been Added."
                Catch ex As Exception
                    LblMsg.Text = ""
                    MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
                End Try
            End If
        End If
        BuildPermissionReaderTables()
        LoadPermissionTempTables()
    End Sub
    ''' <summary>
    ''' Excludes a role, and only in the server view. It decides whether the role is a database role
    ''' or a server role by comparing the row with the combo boxes.
    ''' </summary>
    Private Sub ExcludeRoleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeRoleToolStripMenuItem.Click
        Dim cmdInsert As OleDb.OleDbCommand
        If CurRecordName = "CmdServerExceptions" Then
            ' When the row's "Database" value equals the selected database, the role is treated as
            ' a database role. For example, "Sales" in both places takes this branch.
            If GrdPerm.Columns("Database").Value = CboDatabases.Text Then
                cmdInsert = New OleDb.OleDbCommand("insert into WELVATO_DatabaseRoleExclusions (ServerName, DatabaseName, DatabaseRole) values(?, ?, ?)", Me.CNPerm)
                cmdInsert.Parameters.AddWithValue("?", CboServers.Text)
                ' The database name comes from the row rather than from CboDatabases. The check
                ' above makes the two equal here.
                cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Database").Value))
                cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Role").Value))
                Try
                    cmdInsert.CommandTimeout = 180
                    cmdInsert.ExecuteNonQuery()
                    cmdRead_WELVATO_DatabaseRoleExclusions = New SqlCommand
                    cmdRead_WELVATO_DatabaseRoleExclusions.CommandText = "SELECT ServerName, DatabaseName, DatabaseRole FROM WELVATO_DatabaseRoleExclusions where ServerName = @ServerName"
                    cmdRead_WELVATO_DatabaseRoleExclusions.Connection = SQLPermCN
                    cmdRead_WELVATO_DatabaseRoleExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)

                    cmdBldTable = New SqlCommand("Drop Table ##WELVATO_DatabaseRoleExclusions; Create Table ##WELVATO_DatabaseRoleExclusions (ServerName varchar(50), DatabaseName varchar(50), DatabaseRole varchar(50));", SQLDestCN)
                    cmdBldTable.CommandTimeout = 180
                    cmdBldTable.ExecuteNonQuery()
                    ' The Using block closes the reader when the copy finishes or throws, before
                    ' the success message is set.
                    Using myReader As SqlDataReader = cmdRead_WELVATO_DatabaseRoleExclusions.ExecuteReader()

                    Using bulkInsert As New SqlBulkCopy(SQLDestCN)
                        bulkInsert.DestinationTableName = "##WELVATO_DatabaseRoleExclusions"
                        bulkInsert.WriteToServer(myReader)
                    End Using
                    End Using
                    LblMsg.Text = "Success Database role " & GrdPerm.Columns("Role").Value & " has been Excluded"
                Catch ex As Exception
                    LblMsg.Text = ""
                    MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
                    ' Unlike the other handlers, a failed insert here returns at once and skips
                    ' the rebuild.
                    Exit Sub
                End Try
            ElseIf GrdPerm.Columns(1).Value = CboServers.Text Then
                ' Server roles are stored in a Roles column, keyed only by server name.
                cmdInsert = New OleDb.OleDbCommand("insert into WELVATO_ServerRoleExclusions (ServerName, Roles) values(?, ?)", Me.CNPerm)
                cmdInsert.Parameters.AddWithValue("?", CboServers.Text)
                cmdInsert.Parameters.AddWithValue("?", Convert.ToString(GrdPerm.Columns("Role").Value))
                Try
                    cmdInsert.CommandTimeout = 180
                    cmdInsert.ExecuteNonQuery()

                    cmdRead_WELVATO_ServerRoleExclusions = New SqlCommand
                    cmdRead_WELVATO_ServerRoleExclusions.CommandText = "SELECT ServerName, Roles FROM WELVATO_ServerRoleExclusions where ServerName = @ServerName"
                    cmdRead_WELVATO_ServerRoleExclusions.Connection = SQLPermCN
                    cmdRead_WELVATO_ServerRoleExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)

                    ' The statement is built from two literals joined with a line continuation,
                    ' producing the same drop-then-create batch as in the other handlers.
                    cmdBldTable = New SqlCommand("Drop Table ##WELVATO_ServerRoleExclusions; " & _
                    " Create Table ##WELVATO_ServerRoleExclusions (ServerName varchar(50), Roles varchar(100));", SQLDestCN)
                    cmdBldTable.CommandTimeout = 180
                    cmdBldTable.ExecuteNonQuery()
                    Using myReader As SqlDataReader = cmdRead_WELVATO_ServerRoleExclusions.ExecuteReader()

                    Using bulkInsert As New SqlBulkCopy(SQLDestCN)
                        bulkInsert.DestinationTableName = "##WELVATO_ServerRoleExclusions"
                        bulkInsert.WriteToServer(myReader)
                    End Using
                    End Using
                    LblMsg.Text = "Success Server Role " & GrdPerm.Columns("Role").Value & " has been Excluded"
                Catch ex As Exception
                    LblMsg.Text = ""
                    MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
                    ' Like the database-role branch, an insert error here returns without
                    ' rebuilding the permission tables.
                    Exit Sub
                End Try
            Else
                ' This branch is reached when the row matches neither the selected database nor
                ' the selected server. Nothing is inserted, and the Exit Sub after it skips the
                ' rebuild.
                MsgBox("Unable to determine role type", MsgBoxStyle.OkOnly, "Error")
                Exit Sub
            End If
        Else
            ' For record types other than the server view, the message is shown but control
            ' continues to the rebuild.
            MsgBox("Action is not valid for this record type", MsgBoxStyle.OkOnly, "Error")
        End If
        ' Reached after a successful role exclusion or an invalid record type. Both error paths
        ' above return before this point.
        BuildPermissionReaderTables()
        LoadPermissionTempTables()
    End Sub

#End Region
End Class
