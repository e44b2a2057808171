Imports System.Data
Imports System.Windows.Forms
Imports PRIVENO

Public Class QueryEditorTests
    ''' <summary>The editor as a server's window opens it: the stand-in is the WELVATO server and the INI's server.</summary>
    Private Function OpenEditor() As WELVATO_MyQuery_Editor
        SetGlobals("strWELVATOServer", StandIn())
        SetGlobals("strSkin", "Default")
        SetGlobals("g_strINIFilePath", WriteIni(Path.GetTempFileName(), StandIn(), 25, StandIn()))
        Dim editor As New WELVATO_MyQuery_Editor
        editor.Show()
        Return editor
    End Function

    <Fact>
    Public Sub ExecuteRunsTheTabTextOnTheChosenServerAndShowsItsRowsInTheTabGrid()
        Using editor As WELVATO_MyQuery_Editor = OpenEditor()
            GetField(editor, "CboServer").SelectedItem = StandIn()
            GetField(editor, "RTextBox1").Text = "select name from sys.databases"
            GetField(editor, "ToolCmdExec").PerformClick()
            Assert.IsType(Of DataTable)(GetField(editor, "DGMyQuery1").DataSource)
            Assert.Equal("Query executed: 0 rows.", GetField(editor, "LblMessage").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AQueryFileSavedAndOpenedAgainKeepsItsText()
        Dim file As String = Path.GetTempFileName()
        Using editor As WELVATO_MyQuery_Editor = OpenEditor()
            GetField(editor, "RTextBox1").Text = "select *" & vbLf & "from sys.objects -- all"
            CallPrivate(editor, "SaveQueryFile", file)
            GetField(editor, "RTextBox1").Text = ""
            CallPrivate(editor, "OpenQueryFile", file)
            Assert.Equal("select *" & vbLf & "from sys.objects -- all", GetField(editor, "RTextBox1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ANewTabGetsItsOwnEditorTreeAndGridAndClosingItGoesBackToTheFirst()
        Using editor As WELVATO_MyQuery_Editor = OpenEditor()
            GetField(editor, "ToolStripBtnAddTab").PerformClick()
            Dim tab As TabPage = GetField(editor, "TabControl2").SelectedTab
            Assert.Equal("Tab2", tab.Name)
            Assert.Same(tab.Controls("RTextbox2"), GetField(editor, "TempRTextBox"))
            Assert.Same(GetField(editor, "TreeView2"), tab.Controls(1))
            Assert.NotNull(GetField(editor, "TabPage1").Controls("DGMyQuery2"))
            GetField(editor, "ToolStripBtnDropTab").PerformClick()
            Assert.Equal(1, GetField(editor, "TabControl2").TabCount)
            Assert.Same(GetField(editor, "RTextBox1"), GetField(editor, "TempRTextBox"))
        End Using
    End Sub

    <Fact>
    Public Sub AQuerySavedInTheSqlLibraryIsListedAgainWhenTheEditorReopens()
        Using editor As WELVATO_MyQuery_Editor = OpenEditor()
            GetField(editor, "CboCol1").Text = "DBList"
            GetField(editor, "RTextBox1").Text = "select name from sys.databases"
            CallPrivate(editor, "CmdSave_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Query: DBList Saved.", GetField(editor, "LblMessage").Text)
        End Using
        Using editor As WELVATO_MyQuery_Editor = OpenEditor()
            Assert.Contains("DBList", CType(GetField(editor, "CboCol1"), ComboBox).Items.Cast(Of String)())
        End Using
    End Sub

    ''' <summary>The editor on the stand-in's WELVATO database, with the tab's text.</summary>
    Private Function OpenEditorOnWelvato(ByVal text As String) As WELVATO_MyQuery_Editor
        OpenEditorOnWelvato = OpenEditor()
        GetField(OpenEditorOnWelvato, "CboServer").SelectedItem = StandIn()
        GetField(OpenEditorOnWelvato, "CboDatabase").Text = "WELVATO"
        GetField(OpenEditorOnWelvato, "RTextBox1").Text = text
    End Function

    Private Function TipTwoRows() As Integer
        Using cn As Data.SqlClient.SqlConnection = WelvatoConnection()
            cn.Open()
            Return New Data.SqlClient.SqlCommand("select count(*) from WELVATO_Tips where WELVATO_Tips_ID = 2", cn).ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub ParseOfADeleteReportsItAndLeavesTheTableRowsAndParseOfBrokenSqlShowsTheSyntaxError()
        Using editor As WELVATO_MyQuery_Editor = OpenEditorOnWelvato("delete from WELVATO_Tips where WELVATO_Tips_ID = 2")
            GetField(editor, "ToolCmdParse").PerformClick()
            Assert.Equal("Query parsed: no errors.", GetField(editor, "LblMessage").Text)
            GetField(editor, "LblMessage").Text = ""
            GetField(editor, "RTextBox1").Text = "selec * frm WELVATO_Tips"
            Dim boxes = WithDialogs("MessageBoxForm", AddressOf GetField(editor, "ToolCmdParse").PerformClick)
            Assert.Contains("Incorrect syntax near", MessageText(Assert.Single(boxes)))
            Assert.Equal("", GetField(editor, "LblMessage").Text)
        End Using
        Assert.Equal(1, TipTwoRows())
    End Sub

    <Fact>
    Public Sub ExecuteOfATopSelectShowsThatManyRows()
        Using editor As WELVATO_MyQuery_Editor = OpenEditorOnWelvato("select top 2 * from WELVATO_Tips")
            GetField(editor, "ToolCmdExec").PerformClick()
            Assert.Equal(2, CType(GetField(editor, "DGMyQuery1").DataSource, DataTable).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PlanFillsTheGridWithThePlanRowsAndRunsNothing()
        Using editor As WELVATO_MyQuery_Editor = OpenEditorOnWelvato("delete from WELVATO_Tips where WELVATO_Tips_ID = 2")
            GetField(editor, "ToolPlanGuide").PerformClick()
            Dim plan As DataTable = GetField(editor, "DGMyQuery1").DataSource
            Assert.Equal("delete from WELVATO_Tips where WELVATO_Tips_ID = 2", plan.Rows(0)("StmtText"))
            Assert.Equal("Query plan: " & plan.Rows.Count & " rows.", GetField(editor, "LblMessage").Text)
        End Using
        Assert.Equal(1, TipTwoRows())
    End Sub

    <Fact>
    Public Sub ATableNodeRightClickedShowsTheTableMenuAndSelectAllRowsRunsItsSelect()
        Using editor As WELVATO_MyQuery_Editor = OpenEditorOnWelvato("")
            Dim tree As TreeView = GetField(editor, "TreeView1")
            Dim node As TreeNode = tree.Nodes.Add("Tables (user)").Nodes.Add("[dbo].WELVATO_Tips")
            node.Tag = "table"
            CallPrivate(tree, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 20, 20))
            Assert.True(GetField(editor, "MnuTable").Visible)
            GetField(editor, "SelectAllToolStripMenuItem1").PerformClick()
            Assert.Equal("select * from [dbo].WELVATO_Tips", GetField(editor, "RTextBox1").Text)
            Assert.NotEmpty(CType(GetField(editor, "DGMyQuery1").DataSource, DataTable).Rows)
        End Using
    End Sub

    <Fact>
    Public Sub CommentThenUncommentOfTwoSelectedLinesGivesTheTextBack()
        Using editor As WELVATO_MyQuery_Editor = OpenEditor()
            Dim text As RichTextBox = GetField(editor, "RTextBox1")
            text.Text = "select 1" & vbLf & "select 2" & vbLf & "select 3"
            text.Select(0, 17)
            GetField(editor, "ToolCommentOut").PerformClick()
            Assert.Equal("--select 1" & vbLf & "--select 2" & vbLf & "select 3", text.Text)
            GetField(editor, "ToolRemovecomment").PerformClick()
            Assert.Equal("select 1" & vbLf & "select 2" & vbLf & "select 3", text.Text)
        End Using
    End Sub
End Class
