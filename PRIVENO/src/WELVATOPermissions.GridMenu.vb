' Context-menu actions for the permissions grid GrdPerm: mark the current row as ignored, export
' the grid to Excel or a file, and copy selected cells to the clipboard. The ignore action inserts
' through the OleDb connection CNPerm, then rebuilds a global temp table on SQLDestCN. It fills
' that table by bulk-copying the ignore rows read over SQLPermCN, then calls
' BuildPermissionReaderTables and LoadPermissionTempTables to refresh the screen. CurRecordName
' picks which ignore table is used, and CboServers.Text supplies the server for both the insert
' and the reload filter.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CurRecordName decides the target table and which grid columns are read. Database exceptions
    ''' take columns 1, 2, 3 and 5, skipping 4. Server exceptions take columns 1 to 3. IgnoreFlag is
    ''' always written as 1 inside the SQL text rather than as a parameter.
    ''' </summary>
    Private Sub IgnoreExceptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IgnoreExceptionToolStripMenuItem.Click
        Dim cmdIgnoreRecord As OleDbCommand

        If CurRecordName = "CmdDatabaseExceptions" Then

            'adds record to WELVATO_Database_Ignore_Records 
            cmdIgnoreRecord = New OleDbCommand("insert into WELVATO_Database_Ignore_Records (ServerName, DatabaseName,Grantee,Object,Action,IgnoreFlag) " & _
                                                "values(?,?,?,?,?,1)", CNPerm)
            ' OleDb binds "?" placeholders by position, so the parameter names are ignored and the
            ' order of these AddWithValue calls must match the column list.
            cmdIgnoreRecord.Parameters.AddWithValue("@ServerName", CboServers.Text)
            ' Convert.ToString turns a DBNull cell into an empty string, so a blank cell is
            ' inserted as "" instead of raising.
            cmdIgnoreRecord.Parameters.AddWithValue("@DatabaseName", Convert.ToString(GrdPerm.Columns.Item(1).Value))
            cmdIgnoreRecord.Parameters.AddWithValue("@Grantee", Convert.ToString(GrdPerm.Columns.Item(2).Value))
            cmdIgnoreRecord.Parameters.AddWithValue("@Object", Convert.ToString(GrdPerm.Columns.Item(3).Value))
            cmdIgnoreRecord.Parameters.AddWithValue("@Action", Convert.ToString(GrdPerm.Columns.Item(5).Value))
            Try
                cmdIgnoreRecord.CommandTimeout = 180
                ' The temp-table rebuild below runs only after this insert succeeds; if it throws,
                ' control goes straight to the Catch and the ## table is left untouched.
                cmdIgnoreRecord.ExecuteNonQuery()

                'if success then re-write temp table
                cmdRead_WELVATO_Database_Ignore_Records = New SqlCommand
                cmdRead_WELVATO_Database_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action, IgnoreFlag FROM WELVATO_Database_Ignore_Records " & _
                                                "where ServerName = @ServerName "
                cmdRead_WELVATO_Database_Ignore_Records.Parameters.AddWithValue("@ServerName", CboServers.Text)
                cmdRead_WELVATO_Database_Ignore_Records.Connection = SQLPermCN      'create connection to server
                ' Drop and Create run in one batch, so the ## table must already exist on
                ' SQLDestCN. If it does not, this raises after the insert above has already been
                ' written.
                cmdBldTable = New SqlCommand("Drop Table ##WELVATO_Database_Ignore_Records; Create Table ##WELVATO_Database_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), Grantee varchar(100), Object varchar(100), Action varchar(100), IgnoreFlag char(1));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()

                ' The reader runs on SQLPermCN while the bulk copy writes on SQLDestCN, so the
                ' open reader never shares a connection with the bulk insert.
                Dim CmdDatabaseReader As SqlDataReader = cmdRead_WELVATO_Database_Ignore_Records.ExecuteReader()
                Using SQLbulkCopy As New SqlBulkCopy(SQLDestCN)
                    SQLbulkCopy.DestinationTableName = "##WELVATO_Database_Ignore_Records"
                    ' With no column mappings, SqlBulkCopy matches columns by ordinal, so the
                    ' SELECT column order must stay aligned with the CREATE TABLE order above.
                    SQLbulkCopy.WriteToServer(CmdDatabaseReader)
                End Using
                CmdDatabaseReader.Close()


                ' The message shows columns 1, 2 and 4, which is not the same set as the inserted
                ' object column 3.
                LblMsg.Text = "Success Database ignore record for " & GrdPerm.Columns.Item(1).Value & "/" & GrdPerm.Columns.Item(2).Value & "/" & GrdPerm.Columns.Item(4).Value & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try


        ElseIf CurRecordName = "CmdServerExceptions" Then
            cmdIgnoreRecord = New OleDbCommand("insert into WELVATO_Server_Ignore_Records (ServerName, DatabaseName, UserName, GroupName,IgnoreFlag) " & _
                                                "values(?,?,?,?,1)", CNPerm)
            cmdIgnoreRecord.Parameters.AddWithValue("@ServerName", CboServers.Text)
            cmdIgnoreRecord.Parameters.AddWithValue("@DatabaseName", Convert.ToString(GrdPerm.Columns.Item(1).Value))
            cmdIgnoreRecord.Parameters.AddWithValue("@UserName", Convert.ToString(GrdPerm.Columns.Item(2).Value))
            cmdIgnoreRecord.Parameters.AddWithValue("@GroupName", Convert.ToString(GrdPerm.Columns.Item(3).Value))
            Try
                cmdIgnoreRecord.CommandTimeout = 180 'set timeout to 3 minutes
                cmdIgnoreRecord.ExecuteNonQuery()

                'if success then re-write temp table
                cmdRead_WELVATO_Server_Ignore_Records = New SqlCommand
                cmdRead_WELVATO_Server_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, UserName, GroupName, IgnoreFlag FROM WELVATO_Server_Ignore_Records " & _
                                                "where ServerName = @ServerName "
                cmdRead_WELVATO_Server_Ignore_Records.Parameters.AddWithValue("@ServerName", CboServers.Text)
                cmdRead_WELVATO_Server_Ignore_Records.Connection = SQLPermCN      'create connection to server
                cmdBldTable = New SqlCommand("Drop Table ##WELVATO_Server_Ignore_Records; Create Table ##WELVATO_Server_Ignore_Records (ServerName varchar(50), DatabaseName varchar(50), UserName varchar(100), GroupName varchar(100), IgnoreFlag char(1));", SQLDestCN)
                cmdBldTable.CommandTimeout = 180
                cmdBldTable.ExecuteNonQuery()

                Dim CmdServerReader As SqlDataReader = cmdRead_WELVATO_Server_Ignore_Records.ExecuteReader()
                Using SQLbulkCopy As New SqlBulkCopy(SQLDestCN)
                    SQLbulkCopy.DestinationTableName = "##WELVATO_Server_Ignore_Records"
                    SQLbulkCopy.WriteToServer(CmdServerReader)
                End Using
                CmdServerReader.Close()

                LblMsg.Text = "Success Server ignore record for " & GrdPerm.Columns.Item(1).Value & "/" & GrdPerm.Columns.Item(2).Value & "/" & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        Else
            ' An unsupported record type is only reported; execution still falls through to the
            ' refresh calls below.
            MsgBox("Action is not valid for this record type", MsgBoxStyle.OkOnly, "Error")
        End If
        'update the screen with current data 
        BuildPermissionReaderTables()
        ' Both refresh calls run after every branch, including a failed insert or an invalid
        ' record type.
        LoadPermissionTempTables()
    End Sub

    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        Dim MyPath As String
        Dim appXL As Microsoft.Office.Interop.Excel.Application

        ' The temp file is placed in the process's current working directory, which can differ
        ' from the executable's folder.
        MyPath = System.Environment.CurrentDirectory
        Try
            If FileIO.FileSystem.FileExists(MyPath + "\WELVATO_Temp.txt") Then
                FileIO.FileSystem.DeleteFile(MyPath + "\WELVATO_Temp.txt")
            End If
            ' All rows are exported with "^" as the field separator.
            GrdPerm.ExportToDelimitedFile(MyPath + "\WELVATO_Temp.txt", C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows, "^", "", "", True)
            'start Excel and get Application object
            appXL = New Microsoft.Office.Interop.Excel.Application
            ' Format 6 tells Excel to use a custom delimiter, given by the ninth argument; it must
            ' stay "^" to match the export above.
            appXL.Workbooks.Open(MyPath + "\WELVATO_Temp.txt", , , 6, , , , , "^")
            'show the Excel
            appXL.Visible = True
        Catch ex As Exception
            ' The Excel instance is left open and visible for the user, and no cleanup happens
            ' here.
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        GrdPerm.ExportTo()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        CopyData()
    End Sub

    ''' <summary>
    ''' Builds tab-delimited text from the grid selection, one CRLF-terminated line per selected
    ''' row, with cells in SelectedCols order. For example, 2 rows by 3 columns gives
    ''' "a&lt;TAB&gt;b&lt;TAB&gt;c&lt;TAB&gt;&lt;CR&gt;&lt;LF&gt;" twice, and each line ends with a
    ''' trailing tab.
    ''' </summary>
    Private Sub CopyData()

        Dim IntRows As Integer
        Dim column As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim cmr As String

        ' Only selected rows are checked. If rows are selected but no columns are, each row
        ' contributes just a CRLF.
        If GrdPerm.SelectedRows.Count > 0 Then
            'code using a For Each loop so that we dont need to access by row or column index
            For Each IntRows In GrdPerm.SelectedRows
                For Each column In GrdPerm.SelectedCols
                    ' cmr starts as Nothing, which VB string concatenation treats as an empty
                    ' string.
                    cmr = cmr & column.CellText(IntRows) & Chr(9)

                Next
                cmr = cmr & Chr(13) & Chr(10)
            Next
            ' Passing False means the clipboard data is not kept after the application exits.
            Clipboard.SetDataObject(cmr, False)
            MessageBox.Show("Range of " & GrdPerm.SelectedCols.Count & " x " & GrdPerm.SelectedRows.Count & " cells have been copied to the clipboard in TAB delimited format")
        Else
            MessageBox.Show("Please select a range of cells")
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click

    End Sub


End Class
