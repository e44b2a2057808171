' Builds the current tab's database object tree when a database is chosen, and handles the
' editor's menus and toolbar buttons. The database handler reads SQL Server catalog views into one
' DataSet and links table and view rows to their column rows by object_id. It then picks one of
' twenty TreeViews by NewTabIndex and adds five root nodes to it. The edit, find, zoom and comment
' items pass ScintillaNET commands to TempRTextBox, and the grid items find the result grid by a
' name built from CurrentTabIndex. Excel export writes a caret-delimited temp file for Excel to
' open, and the tree-width buttons index Trees with CurrentTabIndex minus one.
Imports System.Data.SqlClient


Partial Public Class WELVATO_MyQuery_Editor


    ''' <summary>
    ''' The reload runs only when neither blnNewTab nor blnTabSwitch is set. While either flag is
    ''' on, a change to the database box leaves every tree as it is. On any failure it shows a
    ''' message box and exits, so a tree that was already cleared stays partly built.
    ''' </summary>
    Private Sub CboDatabase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDatabase.SelectedIndexChanged

        '*****************Self Database Explorer in left panel*********************************

        If blnNewTab = False And blnTabSwitch = False Then

            ' The connection string is built from the server and database boxes and uses the
            ' Windows login (Integrated Security). It gives up after 10 seconds, so an unreachable
            ' server lands in the first Catch instead of hanging the form.
            Dim conn As New SqlConnection("DATA SOURCE=" & CboServer.Text & ";INITIAL CATALOG=" & CboDatabase.Text & ";Integrated Security=True;Connect Timeout=10")

            ' Each of these object queries returns schema name, object name and object_id for one
            ' sys.all_objects type code: U user tables, S system tables, V views. Ordering by
            ' schema_id then name gives the tree its order.
            Dim da As New SqlDataAdapter("select schema_name(schema_id), name, object_id from sys.all_objects where type in ('U') order by schema_id, type, name", conn)

            Dim dap As New SqlDataAdapter("select schema_name(schema_id), name, object_id from sys.all_objects where type in ('S') order by schema_id, type, name", conn)

            Dim darp As New SqlDataAdapter("select schema_name(schema_id), name, object_id from sys.all_objects where type in ('V') order by schema_id, type, name", conn)

            ' The column queries join every column to its object and to sys.types on user_type_id,
            ' so alias types show their own name. max_length is in bytes, so an nvarchar(50)
            ' column shows 100 and a max type shows -1.
            Dim darf As New SqlDataAdapter( _
                "select sc.name, t.name, sc.max_length, sc.object_id, sc.column_id " & _
                "from sys.all_objects o, sys.all_columns sc, sys.types t " & _
                "where sc.object_id = o.object_id " & _
                "and sc.user_type_id = t.user_type_id " & _
                "and o.type in ('U') " & _
                "order by sc.object_id,sc.column_id", conn)


            Dim darpf As New SqlDataAdapter( _
               "select sc.name, t.name, sc.max_length, sc.object_id, sc.column_id " & _
               "from sys.all_objects o, sys.all_columns sc, sys.types t " & _
               "where sc.object_id = o.object_id " & _
               "and sc.user_type_id = t.user_type_id " & _
               "and o.type in ('S') " & _
               "order by sc.object_id,sc.column_id", conn)

            Dim darrf As New SqlDataAdapter( _
             "select sc.name, t.name, sc.max_length, sc.object_id, sc.column_id " & _
             "from sys.all_objects o, sys.all_columns sc, sys.types t " & _
             "where sc.object_id = o.object_id " & _
             "and sc.user_type_id = t.user_type_id " & _
             "and o.type in ('V') " & _
             "order by sc.object_id,sc.column_id", conn)

            ' Type P selects stored procedures. Procedures and functions get no column query,
            ' because their nodes have no children.
            Dim dapp As New SqlDataAdapter("select schema_name(schema_id), name, object_id from sys.all_objects where type in ('P') order by schema_id, type, name", conn)

            ' FN, FS, FT, IF and TF are scalar, CLR scalar, CLR table-valued, inline table-valued
            ' and multi-statement table-valued functions.
            Dim dafp As New SqlDataAdapter("select schema_name(schema_id), name, object_id from sys.all_objects where type in ('FN','FS','FT','IF','TF') order by schema_id, type, name", conn)

            Dim ds As DataSet

            ' The connection is opened once before the eight Fill calls. A DataAdapter leaves an
            ' already open connection open, so all eight reuse it instead of each opening and
            ' closing its own.
            Try
                ds = New DataSet
                conn.Open()
                ' The DataSet table names set here are the keys used by the relations and the tree
                ' loops below. Renaming one means changing it in all three places.
                da.Fill(ds, "dtTables")
                darf.Fill(ds, "dtColumns")
                dap.Fill(ds, "Systables")
                darpf.Fill(ds, "SysColumns")
                darp.Fill(ds, "Views")
                darrf.Fill(ds, "ViewColumns")
                dapp.Fill(ds, "Procedures")
                dafp.Fill(ds, "Functions")
                conn.Close()
            Catch ex As Exception
                conn.Close()
                MsgBox("Problem filling dataadapters for server: " & CboServer.Text _
                & " Database: " & CboDatabase.Text & " " & vbCrLf & "Error: " & ex.Message, , "ERROR")
                Exit Sub
            End Try

            'relations
            Try
                ' Each relation links a parent object row to its column rows by object_id.
                ' GetChildRows later looks them up by these relation names. By default Add also
                ' puts a unique constraint on the parent's object_id and a foreign key on the
                ' child's, and a violation throws into this Catch.
                ds.Relations.Add("TableToColumn", ds.Tables("dtTables").Columns("object_id"), ds.Tables("dtColumns").Columns("object_id"))
                ds.Relations.Add("SysTableToColumn", ds.Tables("sysTables").Columns("object_id"), ds.Tables("sysColumns").Columns("object_id"))
                ds.Relations.Add("ViewToColumn", ds.Tables("Views").Columns("object_id"), ds.Tables("ViewColumns").Columns("object_id"))
            Catch ex As Exception
                MsgBox("Problem adding relations for server: " & CboServer.Text _
                & " Database: " & CboDatabase.Text & " " & vbCrLf & "Error: " & ex.Message, , "ERROR")
                Exit Sub
            End Try

            'noderelations
            Try
                ' A NewTabIndex of 0 is treated as the first tab. Any value above 20 matches no
                ' branch, so no tree is cleared or receives the root nodes, although the nodes are
                ' still built.
                If NewTabIndex = 0 Then
                    NewTabIndex = 1
                End If
                If NewTabIndex = 1 Then
                    ' Clearing first makes choosing another database replace the old object list
                    ' instead of appending a second copy.
                    TreeView1.Nodes.Clear()
                ElseIf NewTabIndex = 2 Then
                    TreeView2.Nodes.Clear()
                ElseIf NewTabIndex = 3 Then
                    TreeView3.Nodes.Clear()
                ElseIf NewTabIndex = 4 Then
                    TreeView4.Nodes.Clear()
                ElseIf NewTabIndex = 5 Then
                    TreeView5.Nodes.Clear()
                ElseIf NewTabIndex = 6 Then
                    TreeView6.Nodes.Clear()
                ElseIf NewTabIndex = 7 Then
                    TreeView7.Nodes.Clear()
                ElseIf NewTabIndex = 8 Then
                    TreeView8.Nodes.Clear()
                ElseIf NewTabIndex = 9 Then
                    TreeView9.Nodes.Clear()
                ElseIf NewTabIndex = 10 Then
                    TreeView10.Nodes.Clear()
                ElseIf NewTabIndex = 11 Then
                    TreeView11.Nodes.Clear()
                ElseIf NewTabIndex = 12 Then
                    TreeView12.Nodes.Clear()
                ElseIf NewTabIndex = 13 Then
                    TreeView13.Nodes.Clear()
                ElseIf NewTabIndex = 14 Then
                    TreeView14.Nodes.Clear()
                ElseIf NewTabIndex = 15 Then
                    TreeView15.Nodes.Clear()
                ElseIf NewTabIndex = 16 Then
                    TreeView16.Nodes.Clear()
                ElseIf NewTabIndex = 17 Then
                    TreeView17.Nodes.Clear()
                ElseIf NewTabIndex = 18 Then
                    TreeView18.Nodes.Clear()
                ElseIf NewTabIndex = 19 Then
                    TreeView19.Nodes.Clear()
                ElseIf NewTabIndex = 20 Then
                    TreeView20.Nodes.Clear()
                End If

                'welvato datatable = SELF TREE
                Dim stm As New TreeNode("Tables (user)")

                If NewTabIndex = 1 Then
                    TreeView1.Nodes.Add(stm)
                ElseIf NewTabIndex = 2 Then
                    TreeView2.Nodes.Add(stm)
                ElseIf NewTabIndex = 3 Then
                    TreeView3.Nodes.Add(stm)
                ElseIf NewTabIndex = 4 Then
                    TreeView4.Nodes.Add(stm)
                ElseIf NewTabIndex = 5 Then
                    TreeView5.Nodes.Add(stm)
                ElseIf NewTabIndex = 6 Then
                    TreeView6.Nodes.Add(stm)
                ElseIf NewTabIndex = 7 Then
                    TreeView7.Nodes.Add(stm)
                ElseIf NewTabIndex = 8 Then
                    TreeView8.Nodes.Add(stm)
                ElseIf NewTabIndex = 9 Then
                    TreeView9.Nodes.Add(stm)
                ElseIf NewTabIndex = 10 Then
                    TreeView10.Nodes.Add(stm)
                ElseIf NewTabIndex = 11 Then
                    TreeView11.Nodes.Add(stm)
                ElseIf NewTabIndex = 12 Then
                    TreeView12.Nodes.Add(stm)
                ElseIf NewTabIndex = 13 Then
                    TreeView13.Nodes.Add(stm)
                ElseIf NewTabIndex = 14 Then
                    TreeView14.Nodes.Add(stm)
                ElseIf NewTabIndex = 15 Then
                    TreeView15.Nodes.Add(stm)
                ElseIf NewTabIndex = 16 Then
                    TreeView16.Nodes.Add(stm)
                ElseIf NewTabIndex = 17 Then
                    TreeView17.Nodes.Add(stm)
                ElseIf NewTabIndex = 18 Then
                    TreeView18.Nodes.Add(stm)
                ElseIf NewTabIndex = 19 Then
                    TreeView19.Nodes.Add(stm)
                ElseIf NewTabIndex = 20 Then
                    TreeView20.Nodes.Add(stm)
                End If

                Dim sbd As DataTable = ds.Tables("dtTables")

                For Each sr As DataRow In sbd.Rows
                    ' Table nodes read "[schema].name", for example "[dbo].Orders". The Tag values
                    ' "table", "view", "procedure" and "column" are the only thing that marks a
                    ' node's kind.
                    Dim stn As TreeNode = stm.Nodes.Add("[" & sr(0) & "]." & sr(1))
                    stn.Tag = "table"
                    Dim scn As New TreeNode
                    For Each sce As DataRow In sr.GetChildRows("TableToColumn")
                        ' Column text is "name type (max_length)". For example, an int column Id
                        ' shows "Id int (4)" and an nvarchar(50) column Name shows "Name nvarchar
                        ' (100)".
                        scn = stn.Nodes.Add(sce(0) & " " & sce(1) & " (" & sce(2) & ")")
                        scn.ForeColor = Color.DarkBlue
                        scn.Tag = "column"
                    Next
                Next

                '******************************************************************
                ' system Treeview
                '******************************************************************
                Dim sys As New TreeNode("Tables (System)")

                If NewTabIndex = 1 Then
                    TreeView1.Nodes.Add(sys)
                ElseIf NewTabIndex = 2 Then
                    TreeView2.Nodes.Add(sys)
                ElseIf NewTabIndex = 3 Then
                    TreeView3.Nodes.Add(sys)
                ElseIf NewTabIndex = 4 Then
                    TreeView4.Nodes.Add(sys)
                ElseIf NewTabIndex = 5 Then
                    TreeView5.Nodes.Add(sys)
                ElseIf NewTabIndex = 6 Then
                    TreeView6.Nodes.Add(sys)
                ElseIf NewTabIndex = 7 Then
                    TreeView7.Nodes.Add(sys)
                ElseIf NewTabIndex = 8 Then
                    TreeView8.Nodes.Add(sys)
                ElseIf NewTabIndex = 9 Then
                    TreeView9.Nodes.Add(sys)
                ElseIf NewTabIndex = 10 Then
                    TreeView10.Nodes.Add(sys)
                ElseIf NewTabIndex = 11 Then
                    TreeView11.Nodes.Add(sys)
                ElseIf NewTabIndex = 12 Then
                    TreeView12.Nodes.Add(sys)
                ElseIf NewTabIndex = 13 Then
                    TreeView13.Nodes.Add(sys)
                ElseIf NewTabIndex = 14 Then
                    TreeView14.Nodes.Add(sys)
                ElseIf NewTabIndex = 15 Then
                    TreeView15.Nodes.Add(sys)
                ElseIf NewTabIndex = 16 Then
                    TreeView16.Nodes.Add(sys)
                ElseIf NewTabIndex = 17 Then
                    TreeView17.Nodes.Add(sys)
                ElseIf NewTabIndex = 18 Then
                    TreeView18.Nodes.Add(sys)
                ElseIf NewTabIndex = 19 Then
                    TreeView19.Nodes.Add(sys)
                ElseIf NewTabIndex = 20 Then
                    TreeView20.Nodes.Add(sys)
                End If

                ' The system table and column nodes use the same layout and tags as user tables,
                ' so anything reading tags cannot tell them apart.
                Dim sbs As DataTable = ds.Tables("SysTables")

                For Each sys2 As DataRow In sbs.Rows
                    Dim stn As TreeNode = sys.Nodes.Add("[" & sys2(0) & "]." & sys2(1))
                    stn.Tag = "table"
                    Dim scn As New TreeNode
                    For Each sce As DataRow In sys2.GetChildRows("SysTableToColumn")
                        scn = stn.Nodes.Add(sce(0) & " " & sce(1) & " (" & sce(2) & ")")
                        scn.ForeColor = Color.DarkBlue
                        scn.Tag = "column"
                    Next
                Next

                '******************************************************************
                ' views Treeview
                '******************************************************************
                Dim stv As New TreeNode("Views")

                If NewTabIndex = 1 Then
                    TreeView1.Nodes.Add(stv)
                ElseIf NewTabIndex = 2 Then
                    TreeView2.Nodes.Add(stv)
                ElseIf NewTabIndex = 3 Then
                    TreeView3.Nodes.Add(stv)
                ElseIf NewTabIndex = 4 Then
                    TreeView4.Nodes.Add(stv)
                ElseIf NewTabIndex = 5 Then
                    TreeView5.Nodes.Add(stv)
                ElseIf NewTabIndex = 6 Then
                    TreeView6.Nodes.Add(stv)
                ElseIf NewTabIndex = 7 Then
                    TreeView7.Nodes.Add(stv)
                ElseIf NewTabIndex = 8 Then
                    TreeView8.Nodes.Add(stv)
                ElseIf NewTabIndex = 9 Then
                    TreeView9.Nodes.Add(stv)
                ElseIf NewTabIndex = 10 Then
                    TreeView10.Nodes.Add(stv)
                ElseIf NewTabIndex = 11 Then
                    TreeView11.Nodes.Add(stv)
                ElseIf NewTabIndex = 12 Then
                    TreeView12.Nodes.Add(stv)
                ElseIf NewTabIndex = 13 Then
                    TreeView13.Nodes.Add(stv)
                ElseIf NewTabIndex = 14 Then
                    TreeView14.Nodes.Add(stv)
                ElseIf NewTabIndex = 15 Then
                    TreeView15.Nodes.Add(stv)
                ElseIf NewTabIndex = 16 Then
                    TreeView16.Nodes.Add(stv)
                ElseIf NewTabIndex = 17 Then
                    TreeView17.Nodes.Add(stv)
                ElseIf NewTabIndex = 18 Then
                    TreeView18.Nodes.Add(stv)
                ElseIf NewTabIndex = 19 Then
                    TreeView19.Nodes.Add(stv)
                ElseIf NewTabIndex = 20 Then
                    TreeView20.Nodes.Add(stv)
                End If

                Dim svw As DataTable = ds.Tables("Views")

                For Each sv As DataRow In svw.Rows
                    Dim stn As TreeNode = stv.Nodes.Add("[" & sv(0) & "]." & sv(1))
                    stn.Tag = "view"
                    Dim scn As New TreeNode
                    ' View columns come through the ViewToColumn relation, built from the type V
                    ' column query.
                    For Each sce As DataRow In sv.GetChildRows("ViewToColumn")
                        scn = stn.Nodes.Add(sce(0) & " " & sce(1) & " (" & sce(2) & ")")
                        scn.ForeColor = Color.DarkBlue
                        scn.Tag = "column"
                    Next
                Next


                '******************************************************************
                ' procedures Treeview
                '******************************************************************
                Dim stp As New TreeNode("Procedures")

                If NewTabIndex = 1 Then
                    TreeView1.Nodes.Add(stp)
                ElseIf NewTabIndex = 2 Then
                    TreeView2.Nodes.Add(stp)
                ElseIf NewTabIndex = 3 Then
                    TreeView3.Nodes.Add(stp)
                ElseIf NewTabIndex = 4 Then
                    TreeView4.Nodes.Add(stp)
                ElseIf NewTabIndex = 5 Then
                    TreeView5.Nodes.Add(stp)
                ElseIf NewTabIndex = 6 Then
                    TreeView6.Nodes.Add(stp)
                ElseIf NewTabIndex = 7 Then
                    TreeView7.Nodes.Add(stp)
                ElseIf NewTabIndex = 8 Then
                    TreeView8.Nodes.Add(stp)
                ElseIf NewTabIndex = 9 Then
                    TreeView9.Nodes.Add(stp)
                ElseIf NewTabIndex = 10 Then
                    TreeView10.Nodes.Add(stp)
                ElseIf NewTabIndex = 11 Then
                    TreeView11.Nodes.Add(stp)
                ElseIf NewTabIndex = 12 Then
                    TreeView12.Nodes.Add(stp)
                ElseIf NewTabIndex = 13 Then
                    TreeView13.Nodes.Add(stp)
                ElseIf NewTabIndex = 14 Then
                    TreeView14.Nodes.Add(stp)
                ElseIf NewTabIndex = 15 Then
                    TreeView15.Nodes.Add(stp)
                ElseIf NewTabIndex = 16 Then
                    TreeView16.Nodes.Add(stp)
                ElseIf NewTabIndex = 17 Then
                    TreeView17.Nodes.Add(stp)
                ElseIf NewTabIndex = 18 Then
                    TreeView18.Nodes.Add(stp)
                ElseIf NewTabIndex = 19 Then
                    TreeView19.Nodes.Add(stp)
                ElseIf NewTabIndex = 20 Then
                    TreeView20.Nodes.Add(stp)
                End If

                'no relationship or child nodes for procedures or functions.

                Dim spr As DataTable = ds.Tables("Procedures")

                ' Procedure nodes are leaves: each gets a "[schema].name" label and the
                ' "procedure" tag.
                For Each spr2 As DataRow In spr.Rows
                    Dim stn As TreeNode = stp.Nodes.Add("[" & spr2(0) & "]." & spr2(1))
                    stn.Tag = "procedure"
                Next

                '******************************************************************
                ' functions Treeview
                '******************************************************************

                Dim stf As New TreeNode("Functions")

                If NewTabIndex = 1 Then
                    TreeView1.Nodes.Add(stf)
                ElseIf NewTabIndex = 2 Then
                    TreeView2.Nodes.Add(stf)
                ElseIf NewTabIndex = 3 Then
                    TreeView3.Nodes.Add(stf)
                ElseIf NewTabIndex = 4 Then
                    TreeView4.Nodes.Add(stf)
                ElseIf NewTabIndex = 5 Then
                    TreeView5.Nodes.Add(stf)
                ElseIf NewTabIndex = 6 Then
                    TreeView6.Nodes.Add(stf)
                ElseIf NewTabIndex = 7 Then
                    TreeView7.Nodes.Add(stf)
                ElseIf NewTabIndex = 8 Then
                    TreeView8.Nodes.Add(stf)
                ElseIf NewTabIndex = 9 Then
                    TreeView9.Nodes.Add(stf)
                ElseIf NewTabIndex = 10 Then
                    TreeView10.Nodes.Add(stf)
                ElseIf NewTabIndex = 11 Then
                    TreeView11.Nodes.Add(stf)
                ElseIf NewTabIndex = 12 Then
                    TreeView12.Nodes.Add(stf)
                ElseIf NewTabIndex = 13 Then
                    TreeView13.Nodes.Add(stf)
                ElseIf NewTabIndex = 14 Then
                    TreeView14.Nodes.Add(stf)
                ElseIf NewTabIndex = 15 Then
                    TreeView15.Nodes.Add(stf)
                ElseIf NewTabIndex = 16 Then
                    TreeView16.Nodes.Add(stf)
                ElseIf NewTabIndex = 17 Then
                    TreeView17.Nodes.Add(stf)
                ElseIf NewTabIndex = 18 Then
                    TreeView18.Nodes.Add(stf)
                ElseIf NewTabIndex = 19 Then
                    TreeView19.Nodes.Add(stf)
                ElseIf NewTabIndex = 20 Then
                    TreeView20.Nodes.Add(stf)
                End If

                'no relationship or child nodes for procedures or functions.

                Dim sfr As DataTable = ds.Tables("Functions")

                ' Function nodes also get the "procedure" tag, so any code that switches on Tag
                ' treats functions and procedures the same way.
                For Each sfr2 As DataRow In sfr.Rows
                    Dim stn As TreeNode = stf.Nodes.Add("[" & sfr2(0) & "]." & sfr2(1))
                    stn.Tag = "procedure"
                Next


            Catch ex As Exception
                MsgBox("Problem building Tree for server: " & CboServer.Text _
                & " Database: " & CboDatabase.Text & " " & vbCrLf & "Error: " & ex.Message, , "ERROR")
                Exit Sub
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Exports the current tab's result grid to Excel through a temp file, so Excel must be
    ''' installed for the interop call to succeed.
    ''' </summary>
    Private Sub ExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripMenuItem.Click
        Dim DGMyQuery As New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        ' The grid is found by name in TabPage1, for example "DGMyQuery3" when CurrentTabIndex is
        ' 3. A missing name makes the lookup return Nothing, and the export then throws into the
        ' Catch.
        DGMyQuery = TabControl1.TabPages("TabPage1").Controls("DGMyQuery" & CInt(CurrentTabIndex))


        Dim currentdir As String = System.Environment.CurrentDirectory

        Try
            'save definitions file
            If FileIO.FileSystem.FileExists(currentdir & "\WELVATO_Temp.txt") Then FileIO.FileSystem.DeleteFile(currentdir & "\WELVATO_Temp.txt")

            ' All rows are written with "^" as the field separator. The Open call below must use
            ' the same character, or every row lands in one column.
            DGMyQuery.ExportToDelimitedFile(currentdir & "\WELVATO_Temp.txt", C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows, "^")

            Dim xlsapp As New Microsoft.Office.Interop.Excel.Application
            ' A Format argument of 6 tells Excel to split fields on the custom Delimiter argument,
            ' which here is "^". The other arguments are left at Excel's defaults.
            xlsapp.Workbooks.Open(currentdir & "\WELVATO_Temp.txt", , , 6, , , , , "^")
            ' Excel is made visible and handed to the user. Nothing here closes it or releases the
            ' interop object.
            xlsapp.Visible = True
        Catch ex As Exception
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' The options form is shown modally. It is disposed explicitly afterwards because a form
    ''' closed from ShowDialog is hidden, not disposed.
    ''' </summary>
    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        Dim WELVATOOpt As New WELVATO_MyQuery_Options
        WELVATOOpt.ShowDialog()
        WELVATOOpt.Dispose()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the editor's text to black without moving the caret.
    ''' </summary>
    Private Sub RTextClean()

        'Second Sub code section which handels Syntax HiLighting
        'This simply Clears the object of any formatting

        Dim count As Integer = 0
        Dim start As Integer
        Dim cursorposition As Integer

        start = 0
        ' The caret position is saved first because SelectAll moves the selection. It is restored
        ' afterwards with a zero length, so no text is left highlighted.
        cursorposition = TempRTextBox.Selection.Start

        'Clear all text to black
        TempRTextBox.Selection.SelectAll()
        TempRTextBox.Selection.ForeColor = Color.Black
        TempRTextBox.ForeColor = Color.Black
        TempRTextBox.Selection.Start = cursorposition
        TempRTextBox.Selection.Length = 0
        TempRTextBox.ForeColor = Color.Black

    End Sub
    ''' <summary>
    ''' The menu item and the toolbar button share this handler, so both undo in TempRTextBox. The
    ''' same pattern applies to Redo, Find and the zoom handlers below.
    ''' </summary>
    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click, ToolStripUndo.Click
        TempRTextBox.UndoRedo.Undo()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click, ToolStripRedo.Click
        TempRTextBox.UndoRedo.Redo()
    End Sub
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        ' Each edit item runs the matching ScintillaNET bindable command on TempRTextBox, so
        ' clipboard and selection behaviour come from the editor control.
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.Cut)
    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.Copy)
    End Sub
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.Paste)
    End Sub
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.SelectAll)
    End Sub

    ''' <summary>
    ''' F5 runs the query when the key is released. Only RTextBox1's KeyUp is wired here, so F5 in
    ''' the other editors is not handled by this method.
    ''' </summary>
    Private Sub RTextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RTextBox1.KeyUp

        If e.KeyCode = Keys.F5 Then
            ExecuteQuery()
        End If
    End Sub
    Private Sub FindToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindToolStripMenuItem.Click, ToolStripSearch.Click
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.ShowFind)
    End Sub
    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click, ToolStripZoomIN.Click
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.ZoomIn)
    End Sub
    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click, ToolStripZoomOut.Click
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.ZoomOut)
    End Sub
    Private Sub ToolCommentOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCommentOut.Click
        ' LineComment and LineUncomment act on the lines of the current selection, using the
        ' comment marker from the editor's language settings.
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.LineComment)
    End Sub
    Private Sub ToolRemovecomment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolRemovecomment.Click
        TempRTextBox.Commands.Execute(ScintillaNET.BindableCommand.LineUncomment)
    End Sub

    ''' <summary>
    ''' The tree buttons move the split between the current tab's tree and its editor: the tree's
    ''' width, by 20 or all the way.
    ''' </summary>
    Private Sub cmdTreeLeftAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTreeLeftAll.Click
        ' Trees is zero-based while CurrentTabIndex starts at 1, hence the minus one. A width of 0
        ' collapses the tree fully.
        Trees(CurrentTabIndex - 1).Width = 0
    End Sub
    Private Sub CmdTreeLeft20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeLeft20.Click
        ' Each click narrows the tree by 20 pixels. Nothing here limits how small the width can
        ' get.
        Trees(CurrentTabIndex - 1).Width = Trees(CurrentTabIndex - 1).Width - 20
    End Sub
    Private Sub CmdTreeRight20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeRight20.Click
        Trees(CurrentTabIndex - 1).Width = Trees(CurrentTabIndex - 1).Width + 20
    End Sub
    Private Sub CmdTreeRightall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeRightall.Click
        ' Widening the tree to the selected tab's client width gives the whole tab to the tree.
        Trees(CurrentTabIndex - 1).Width = TabControl2.SelectedTab.ClientSize.Width
    End Sub

    Private Sub CmdAutoSizeColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAutoSizeColumn.Click
        ' The grid is found by name, the same way as in the Excel export.
        Dim DGMyQuery As C1.Win.C1TrueDBGrid.C1TrueDBGrid = TabPage1.Controls("DGMyQuery" & CurrentTabIndex)
        ' Only the first split's display columns are sized. The loop count comes from the grid's
        ' column collection.
        For x As Integer = 0 To DGMyQuery.Columns.Count - 1
            DGMyQuery.Splits(0).DisplayColumns(x).AutoSize()
        Next
    End Sub
    Private Sub CmdSetColWidth100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSetColWidth100.Click
        Dim DGMyQuery As C1.Win.C1TrueDBGrid.C1TrueDBGrid = TabPage1.Controls("DGMyQuery" & CurrentTabIndex)
        For x As Integer = 0 To DGMyQuery.Columns.Count - 1
            ' Sets every display column of the first split to a fixed 100 pixels, undoing any
            ' earlier AutoSize.
            DGMyQuery.Splits(0).DisplayColumns(x).Width = 100
        Next
    End Sub

    ''' <summary>
    ''' The three help items open the help PDF, as the other windows' help items do.
    ''' </summary>
    Private Sub AdministratorsGuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdministratorsGuideToolStripMenuItem.Click, MyQueryHelpToolStripMenuItem.Click, CommandHelpToolStripMenuItem.Click
        Dim ProgramFiles As String
        Try
            ' The first attempt looks for the PDF in the process's current directory. If
            ' Process.Start throws, the Catch tries the application's base directory instead.
            ProgramFiles = System.Environment.CurrentDirectory
            System.Diagnostics.Process.Start(ProgramFiles & "\WELVATOHelp.pdf")
        Catch ex As Exception
            Try
                ProgramFiles = System.AppDomain.CurrentDomain.BaseDirectory
                ' BaseDirectory already ends with a path separator, which is why no backslash is
                ' inserted here.
                System.Diagnostics.Process.Start(ProgramFiles & "WELVATOHelp.pdf")
            Catch exp As Exception
                ' The message is shown only when both locations fail, and it reports the second
                ' error.
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & exp.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try
        End Try
    End Sub

End Class
