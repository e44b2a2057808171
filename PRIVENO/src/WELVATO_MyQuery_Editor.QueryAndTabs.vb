Imports System.IO
Imports System.Data.SqlClient

Partial Public Class WELVATO_MyQuery_Editor

    ''' <summary>
    ''' Runs the current tab's text, or only its selected part, on the server and database chosen
    ''' above, and shows the first result set in the tab's grid. An error is shown in a message box,
    ''' as the form's other queries do, and leaves the grid as it was.
    ''' </summary>
    Private Sub ExecuteQuery() Handles ToolCmdExec.Click, ExecuteToolStripMenuItem.Click
        Dim Results As New DataTable

        Try
            Dim da As New SqlDataAdapter(QueryText(), "DATA SOURCE=" & CboServer.Text & ";INITIAL CATALOG=" & CboDatabase.Text & ";Integrated Security=True;Connect Timeout=10")
            da.Fill(Results)
        Catch ex As Exception
            MsgBox("Problem running the query on server: " & CboServer.Text _
            & " Database: " & CboDatabase.Text & " " & vbCrLf & "Error: " & ex.Message, , "ERROR")
            Exit Sub
        End Try
        ShowResults(Results, "Query executed: ")
    End Sub

    ''' <summary>Shows Rows in the current tab's grid, on the Results tab, and Message with their count.</summary>
    Private Sub ShowResults(ByVal Rows As DataTable, ByVal Message As String)
        CType(TabPage1.Controls("DGMyQuery" & CurrentTabIndex), C1.Win.C1TrueDBGrid.C1TrueDBGrid).DataSource = Rows
        TabControl1.SelectedTab = TabPage1
        LblMessage.Text = Message & Rows.Rows.Count & " rows."
    End Sub

    ''' <summary>
    ''' Fills the database list for the chosen server; choosing a database then builds the tree.
    ''' </summary>
    Private Sub CboServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboServer.SelectedIndexChanged
        Dim Databases As New DataTable

        Try
            Dim da As New SqlDataAdapter("select name from sys.databases order by name", "DATA SOURCE=" & CboServer.Text & ";INITIAL CATALOG=master;Integrated Security=True;Connect Timeout=10")
            da.Fill(Databases)
        Catch ex As Exception
            MsgBox("There was an error in WELVATO_myQuery_Editor populating the CboDatabase list box Error: " & ex.Message, , "ERROR")
            Exit Sub
        End Try
        CboDatabase.Items.Clear()
        For Each Row As DataRow In Databases.Rows
            CboDatabase.Items.Add(Row("name"))
        Next
    End Sub

    ''' <summary>
    ''' Adds query tab n with its own editor, its tree TreeView n and its result grid, and selects
    ''' it. There are twenty trees, so twenty tabs can be opened.
    ''' </summary>
    Private Sub ToolStripBtnAddTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtnAddTab.Click
        If MaxTab = 20 Then Exit Sub
        MaxTab = MaxTab + 1
        TabCountTot = TabCountTot + 1

        Dim NewTab As New TabPage("Query " & MaxTab)
        Dim Editor As New ScintillaNET.Scintilla
        Dim Grid As New C1.Win.C1TrueDBGrid.C1TrueDBGrid

        Editor.Name = "RTextbox" & MaxTab
        Editor.Dock = DockStyle.Fill
        Editor.AcceptsTab = True
        Editor.WordWrap = False
        AddHandler Editor.KeyUp, AddressOf RTextBox1_KeyUp
        NewTab.Name = "Tab" & MaxTab
        NewTab.Controls.Add(Editor)
        NewTab.Controls.Add(Trees(MaxTab - 1))
        Grid.Name = "DGMyQuery" & MaxTab
        Grid.Dock = DockStyle.Fill
        Grid.AllowUpdate = False
        TabPage1.Controls.Add(Grid)
        TabControl2.TabPages.Add(NewTab)
        TabControl2.SelectedTab = NewTab
    End Sub

    ''' <summary>
    ''' Closes the current query tab with its grid; the last tab stays open.
    ''' </summary>
    Private Sub ToolStripBtnDropTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtnDropTab.Click
        If TabCountTot = 1 Then Exit Sub
        TabCountTot = TabCountTot - 1
        TabPage1.Controls("DGMyQuery" & CurrentTabIndex).Dispose()
        TabControl2.SelectedTab.Dispose()
    End Sub

    ''' <summary>
    ''' Makes the selected tab current: its editor is the one the edit commands and Execute use,
    ''' its tree is the one a database choice builds, and its grid comes to the front.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        CurrentTabIndex = CShort(Mid(TabControl2.SelectedTab.Name, 4))
        NewTabIndex = CurrentTabIndex
        TempRTextBox = CType(TabControl2.SelectedTab.Controls("RTextbox" & CurrentTabIndex), ScintillaNET.Scintilla)
        TabPage1.Controls("DGMyQuery" & CurrentTabIndex).BringToFront()
    End Sub

    ''' <summary>
    ''' The file dialogs start in the SQL Library folder set in WELVATO_MyQuery_Options.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, ToolOpen.Click
        OpenFileDialog1.InitialDirectory = DefaultLibrary
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OpenQueryFile(OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click, ToolCmdSave.Click
        SaveFileDialog1.InitialDirectory = DefaultLibrary
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SaveQueryFile(SaveFileDialog1.FileName)
        End If
    End Sub

    Private Sub OpenQueryFile(ByVal FileName As String)
        Try
            TempRTextBox.Text = File.ReadAllText(FileName)
        Catch ex As Exception
            MsgBox("Unable to open the file " & FileName & " Error: " & ex.Message, , "ERROR")
            Exit Sub
        End Try
        LblMessage.Text = "File: " & FileName & " Loaded."
    End Sub

    Private Sub SaveQueryFile(ByVal FileName As String)
        Try
            File.WriteAllText(FileName, TempRTextBox.Text)
        Catch ex As Exception
            MsgBox("Unable to save the file " & FileName & " Error: " & ex.Message, , "ERROR")
            Exit Sub
        End Try
        LblMessage.Text = "File: " & FileName & " Saved."
    End Sub

    ''' <summary>
    ''' A saved query is named by the last of CboCol1 to CboCol3 filled in; the name before it is its
    ''' parent ("0" for a top-level name) and its column is its Row, as NewMenuItem_Click reads them.
    ''' </summary>
    Private Function QueryName(ByRef StrParent As String, ByRef Row As Short) As String
        QueryName = CboCol1.Text
        StrParent = "0"
        Row = 1
        If CboCol2.Text <> "" Then StrParent = QueryName : QueryName = CboCol2.Text : Row = Row + 1
        If CboCol3.Text <> "" Then StrParent = QueryName : QueryName = CboCol3.Text : Row = Row + 1
    End Function

    ''' <summary>
    ''' Saves the current tab's text in WELVATO_MyQuery: an existing name gets the new text, a new
    ''' one is added to the table and to the MyQuery menu.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim Cmd As New SqlClient.SqlCommand
        Dim StrParent As String = ""
        Dim Row As Short
        Dim StrName As String = QueryName(StrParent, Row)

        Try
            Cmd.Connection = WELVATO_CN
            Cmd.CommandText = "update WELVATO_MyQuery set SQLCode = @sqlcode where Name = @name"
            Cmd.Parameters.AddWithValue("@name", StrName)
            Cmd.Parameters.AddWithValue("@sqlcode", TempRTextBox.Text)
            If Cmd.ExecuteNonQuery() = 0 Then
                Cmd.CommandText = "insert into WELVATO_MyQuery (Name, Parent, Row, SQLCode) values (@name, @parent, @row, @sqlcode)"
                Cmd.Parameters.AddWithValue("@parent", StrParent)
                Cmd.Parameters.AddWithValue("@row", Row)
                Cmd.ExecuteNonQuery()
                Godown(StrParent, Row, StrName)
                LoadMenuColListBoxes()
            End If
        Catch ex As Exception
            MsgBox("Unable to save query in WELVATO_MyQuery Error: " & ex.Message, , "ERROR")
            Exit Sub
        End Try
        LblMessage.Text = "Query: " & StrName & " Saved."
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        Dim Cmd As New SqlClient.SqlCommand
        Dim StrName As String = QueryName("", 0)
        Dim x As Integer

        Try
            Cmd.Connection = WELVATO_CN
            Cmd.CommandText = "delete from WELVATO_MyQuery where Name = @name"
            Cmd.Parameters.AddWithValue("@name", StrName)
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Unable to delete query in WELVATO_MyQuery Error: " & ex.Message, , "ERROR")
            Exit Sub
        End Try
        For x = 0 To MenuItemsCnt - 1
            If MenuItems(x).Name = StrName Then MenuItems(x).Dispose()
        Next
        LoadMenuColListBoxes()
        LblMessage.Text = "Query: " & StrName & " Deleted."
    End Sub

    ''' <summary>
    ''' Opens the code checker on this tab's server, database and text (DIABSQLCodeCheck_Load reads
    ''' them from MyQueryServer, MyQueryDatabase and MyQueryScript).
    ''' </summary>
    Private Sub SQLCodeAnalyzerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SQLCodeAnalyzerToolStripMenuItem.Click
        Dim CodeCheck As New DIABSQLCodeCheck
        MyQueryServer = CboServer.Text
        MyQueryDatabase = CboDatabase.Text
        MyQueryScript = TempRTextBox.Text
        CodeCheck.ShowDialog()
        CodeCheck.Dispose()
    End Sub

    ''' <summary>The current tab's text, or only its selected part, as Execute, Parse and Plan take it.</summary>
    Private Function QueryText() As String
        QueryText = TempRTextBox.Text
        If TempRTextBox.Selection.Length > 0 Then
            QueryText = Mid(QueryText, TempRTextBox.Selection.Start + 1, TempRTextBox.Selection.Length)
        End If
    End Function

    ''' <summary>
    ''' Sends SetOption, then the tab's text (QueryText), on one connection to the server and database
    ''' chosen above, and gives the text's first result set; after SET PARSEONLY ON or SET SHOWPLAN_ALL
    ''' ON the text is not run. An error is shown in a message box, as ExecuteQuery does, and gives
    ''' Nothing.
    ''' </summary>
    Private Function RunWithOption(ByVal SetOption As String) As DataTable
        RunWithOption = New DataTable
        Try
            Using CN As New SqlConnection("DATA SOURCE=" & CboServer.Text & ";INITIAL CATALOG=" & CboDatabase.Text & ";Integrated Security=True;Connect Timeout=10")
                CN.Open()
                Dim Cmd As New SqlCommand(SetOption, CN)
                Cmd.ExecuteNonQuery()
                Dim da As New SqlDataAdapter(QueryText(), CN)
                da.Fill(RunWithOption)
            End Using
        Catch ex As Exception
            MsgBox("Problem running the query on server: " & CboServer.Text _
            & " Database: " & CboDatabase.Text & " " & vbCrLf & "Error: " & ex.Message, , "ERROR")
            Return Nothing
        End Try
    End Function

    Private Sub ParseQuery() Handles ToolCmdParse.Click, ParseToolStripMenuItem.Click
        If RunWithOption("set parseonly on") IsNot Nothing Then LblMessage.Text = "Query parsed: no errors."
    End Sub

    ''' <summary>
    ''' The text's plan (SET SHOWPLAN_ALL ON, as WELVATOMsgBox's Show Plan gets it) in the tab's grid.
    ''' </summary>
    Private Sub PlanQuery() Handles ToolPlanGuide.Click, QueryPlanToolStripMenuItem.Click
        Dim Plan As DataTable = RunWithOption("set showplan_all on")

        If Plan Is Nothing Then Exit Sub
        ShowResults(Plan, "Query plan: ")
    End Sub

    ''' <summary>
    ''' A right-click on a table, view or procedure node (as the tree builder tags them) shows that
    ''' kind's menu; nodeselected keeps the node's name, "[schema].name", for the menu's items.
    ''' </summary>
    Private Sub TreeView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick, TreeView2.NodeMouseClick, TreeView3.NodeMouseClick, TreeView4.NodeMouseClick, TreeView5.NodeMouseClick, TreeView6.NodeMouseClick, TreeView7.NodeMouseClick, TreeView8.NodeMouseClick, TreeView9.NodeMouseClick, TreeView10.NodeMouseClick, TreeView11.NodeMouseClick, TreeView12.NodeMouseClick, TreeView13.NodeMouseClick, TreeView14.NodeMouseClick, TreeView15.NodeMouseClick, TreeView16.NodeMouseClick, TreeView17.NodeMouseClick, TreeView18.NodeMouseClick, TreeView19.NodeMouseClick, TreeView20.NodeMouseClick
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        nodeselected = e.Node.Text
        Select Case e.Node.Tag
            Case "table"
                MnuTable.Show(sender, e.Location)
            Case "view"
                MnuView.Show(sender, e.Location)
            Case "procedure"
                MenuProcedure.Show(sender, e.Location)
        End Select
    End Sub

    Private Sub SelectAllToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem1.Click, SelectAllToolStripMenuItem2.Click
        TempRTextBox.Text = "select * from " & nodeselected
        ExecuteQuery()
    End Sub

    Private Sub SelectTop1000ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectTop1000ToolStripMenuItem.Click
        TempRTextBox.Text = "select top 1000 * from " & nodeselected
        ExecuteQuery()
    End Sub

    Private Sub SelectTop100ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectTop100ToolStripMenuItem.Click
        TempRTextBox.Text = "select top 100 * from " & nodeselected
        ExecuteQuery()
    End Sub

    ''' <summary>
    ''' Fills a table from strSQL, with @objname the node the object menu was opened on, on the server
    ''' and database chosen above. An error is shown in a message box and gives Nothing.
    ''' </summary>
    Private Function ObjectTable(ByVal strSQL As String) As DataTable
        ObjectTable = New DataTable
        Try
            Dim da As New SqlDataAdapter(strSQL, "DATA SOURCE=" & CboServer.Text & ";INITIAL CATALOG=" & CboDatabase.Text & ";Integrated Security=True;Connect Timeout=10")
            da.SelectCommand.Parameters.AddWithValue("@objname", nodeselected)
            da.Fill(ObjectTable)
        Catch ex As Exception
            MsgBox("Problem reading " & nodeselected & " on server: " & CboServer.Text _
            & " Database: " & CboDatabase.Text & " " & vbCrLf & "Error: " & ex.Message, , "ERROR")
            Return Nothing
        End Try
    End Function

    Private Sub ShowIndexesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowIndexesToolStripMenuItem.Click
        Dim Indexes As DataTable = ObjectTable("exec sp_helpindex @objname")

        If Indexes Is Nothing Then Exit Sub
        ShowResults(Indexes, "Indexes of " & nodeselected & ": ")
    End Sub

    ''' <summary>
    ''' Writes the table's rows, through the tab's grid, tab separated under a line of column names
    ''' to the file picked in SaveFileDialog1.
    ''' </summary>
    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        Dim Rows As DataTable = ObjectTable("select * from " & nodeselected)
        Dim DGMyQuery As C1.Win.C1TrueDBGrid.C1TrueDBGrid = TabPage1.Controls("DGMyQuery" & CurrentTabIndex)

        If Rows Is Nothing Then Exit Sub
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                DGMyQuery.DataSource = Rows
                DGMyQuery.ExportToDelimitedFile(SaveFileDialog1.FileName, C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows, vbTab, "", "", True)
            Catch ex As Exception
                MsgBox("Unable to export to file ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try
            LblMessage.Text = "File: " & SaveFileDialog1.FileName & " Saved."
        End If
    End Sub

    ''' <summary>
    ''' Puts the view's or procedure's definition (sp_helptext: a row for each line) into the editor
    ''' of a new tab.
    ''' </summary>
    Private Sub ModifyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModifyToolStripMenuItem.Click, ModifyToolStripMenuItem1.Click
        Dim Definition As DataTable = ObjectTable("exec sp_helptext @objname")
        Dim strText As String = ""

        If Definition Is Nothing Then Exit Sub
        For Each Row As DataRow In Definition.Rows
            strText = strText & Row(0)
        Next
        ToolStripBtnAddTab.PerformClick()
        TempRTextBox.Text = strText
    End Sub

End Class
