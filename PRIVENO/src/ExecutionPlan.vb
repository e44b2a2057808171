' Shows the SQL Server estimated execution plan for a query as a tree of operators labelled with
' cost percentages, then applies the chosen skin colors to the form. On load, the form opens a
' connection to the server and database named in ExecPlanServer and ExecPlanDB, turns SHOWPLAN_ALL
' on for that session, and fills a table with the plan rows returned for ExecPlanText. A first
' pass over those rows lowers each parent's total cost by its children's costs. A second pass
' turns every row into a TreeView node keyed by its node id and colors it by its share of the
' statement cost. Double-clicking a node passes its label and tooltip through shared variables to
' a TxtMsg window, and the button disposes the tree and closes the form.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Public Class ExecutionPlan
    'Plan Cache
    Dim DSDatabase As DataSet
    Dim CNDatabase As SqlConnection
    Dim DADatabase As SqlDataAdapter

    Private Sub ExecutionPlan_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Get execution plan
        Dim CMDDatabase As New SqlCommand
        Try
            ' Integrated Security makes the connection run as the current Windows account; the
            ' server and database names come from shared variables that must be set before this
            ' form loads.
            CNDatabase = New SqlConnection("DATA SOURCE=" & ExecPlanServer & ";" & "Integrated Security=True;" & "INITIAL CATALOG=" & ExecPlanDB & ";")
            DADatabase = New SqlDataAdapter(ExecPlanText, CNDatabase)
            DSDatabase = New DataSet

            ' The connection is opened here so the SET command and the adapter's Fill run in one
            ' session. SHOWPLAN_ALL is a session setting, and Fill reuses an already open
            ' connection rather than opening its own, so without this the query would return its
            ' data instead of plan rows.
            CNDatabase.Open()

            CMDDatabase.CommandText = "Set SHOWPLAN_ALL ON"
            CMDDatabase.Connection = CNDatabase
            CMDDatabase.ExecuteNonQuery()

            ' With SHOWPLAN_ALL on, the query is compiled but not run, and each returned row
            ' describes one statement or plan operator; the column positions read below (0 text, 2
            ' node id, 3 parent id, 12 total subtree cost, 17 executions) follow that result
            ' layout.
            DADatabase.Fill(DSDatabase, "dtPlan")

            CNDatabase.Close()
        Catch MyException As Exception
            ' Any connection or query failure closes the connection if it was created, shows the
            ' message and returns before the tree or the skin is touched.
            If CNDatabase IsNot Nothing Then CNDatabase.Close()
            MsgBox("ERROR: " & MyException.Message,, "ERROR")
            Exit Sub
        End Try

        'Don't reload the parent plan node if new rows found
        Dim blnSkipNode As Boolean

        TreeView1.Nodes.Clear()
        Dim CostIni As Integer
        Dim CostParentPct As Double
        Dim nodeDesc, nodename As String
        Dim NodeCheck() As TreeNode
        Dim ParentID As String
        Dim ParentStepTotal As Double
        Dim CostNode As Double

        Dim Operation As String
        Dim PhysicalOp As String
        Dim Statement As String
        Dim Estimated_Total_Cost As Double, Estimated_Avg_Row_Size As Integer
        Dim Argument, Estimated_IO_Cost, Estimated_Rows, Estimated_CPU_Cost As String
        Dim Estimated_Executions, LogicalOp As String
        Dim Parent_Cost, Stmt_Cost, Stmt_Cost_Pct As Double
        Dim Stmt_Rows, Stmt_Executions As String

        CostIni = 0
        Parent_Cost = 0
        Stmt_Cost_Pct = 0

        Dim RootStep As New TreeNode
        Dim nodeNew, nodeStmt As New TreeNode
        ' The second pass needs each parent row to come before its children in this table, because
        ' a child can only be attached to a node that already exists in the tree.
        Dim dtPlan As DataTable = DSDatabase.Tables.Item("dtPlan")

        RootStep.Name = "Root"
        RootStep.Text = "Start"
        Dim row As DataRow

        'Query Table New Rows to Adjust Parent Node Cost
        Dim dtNewRows() As DataRow

        ' First pass rewrites column 12 of parent rows in place, so the second pass shows costs
        ' net of children. Every statement row (parent 0) sets blnSkipNode, and the next row only
        ' clears it, so the first operator after each statement is never subtracted from anything;
        ' every later row subtracts its own total from its parent's.
        For Each row In dtPlan.Rows
            'get New Rows
            If row(3) > 0 Then
                If blnSkipNode = False Then
                    blnSkipNode = False
                    ParentID = row(3)
                    'Get Parent Node Total Cost
                    dtNewRows = dtPlan.Select("NodeId = " & ParentID)
                    CostNode = CDbl(row(12))
                    ParentStepTotal = CDbl(dtNewRows(0).Item(12))
                    ' Example: parent 0.8 and child 0.3 leave the parent at 0.5, while a child of
                    ' 0.9 would give -0.1, which is clamped to 0. Because a parent is visited
                    ' before its children, it has already been subtracted from its own parent
                    ' using its full cost, and each further child lowers the same parent again.
                    CostParentPct = ParentStepTotal - CostNode
                    If CostParentPct < 0 Then CostParentPct = 0
                    dtNewRows(0).Item(12) = CostParentPct
                Else
                    blnSkipNode = False
                End If
            Else
                blnSkipNode = True
            End If
        Next

        ' Second pass builds the tree; every field is reset at the start of each row so a DBNull
        ' column shows a default rather than the previous row's value.
        For Each row In dtPlan.Rows
            'load rows
            Statement = row(0).ToString
            ' CInt on column 1 and the later CDbl on the parent id assume those columns are
            ' non-null and numeric.
            CostIni = CInt(row(1))
            ' The node id text becomes the TreeNode key (Name), which later rows look up through
            ' their parent id.
            nodename = row(2).ToString
            ParentID = row(3).ToString
            PhysicalOp = "  "
            LogicalOp = "  "
            Estimated_Rows = "0"
            Estimated_IO_Cost = "0"
            Estimated_CPU_Cost = "0"
            Estimated_Avg_Row_Size = 0
            Estimated_Total_Cost = 0
            Estimated_Executions = "0"
            Operation = ""
            Argument = ""
            If IsDBNull(row(4)) = False Then PhysicalOp = row(4).ToString
            If IsDBNull(row(5)) = False Then LogicalOp = row(5).ToString
            If IsDBNull(row(6)) = False Then
                Argument = row(6).ToString
                ' Puts a line break and tab before each listed keyword so long seek and predicate
                ' arguments wrap in the tooltip; Replace is case-sensitive and matches anywhere in
                ' the text, not only whole words.
                Argument = Argument.Replace("WHERE", vbNewLine & vbTab & "WHERE")
                Argument = Argument.Replace("SEEK", vbNewLine & vbTab & "SEEK")
                Argument = Argument.Replace("AND", vbNewLine & vbTab & "AND")
                Argument = Argument.Replace("THEN", vbNewLine & vbTab & "THEN")
                Argument = Argument.Replace("OR ", vbNewLine & vbTab & "OR ")
                Argument = Argument.Replace("WHEN", vbNewLine & vbTab & "WHEN")
            End If
            If IsDBNull(row(8)) = False Then Estimated_Rows = row(8).ToString
            If IsDBNull(row(9)) = False Then Estimated_IO_Cost = row(9).ToString
            If IsDBNull(row(10)) = False Then Estimated_CPU_Cost = row(10).ToString
            If IsDBNull(row(11)) = False Then Estimated_Avg_Row_Size = CInt(row(11))
            If IsDBNull(row(12)) = False Then Estimated_Total_Cost = CDbl(row(12))
            If IsDBNull(row(15)) = False Then Operation = row(15).ToString
            If IsDBNull(row(17)) = False Then Estimated_Executions = row(17).ToString
            'end of New row
            If CDbl(ParentID) = 0 Then
                'load SQL statement
                Stmt_Cost = Estimated_Total_Cost
                ' Statement rows become top-level nodes, and their cost is kept in Parent_Cost as
                ' the 100% base for every operator row until the next statement row.
                nodeDesc = Operation & " Statement Total Cost:" & Stmt_Cost
                TreeView1.Nodes.Add(nodename, nodeDesc)
                ' Find with searchAllChildren True returns every node with this Name at any depth
                ' and (0) takes the first, so if a key appears twice in the tree, the earlier node
                ' is the one selected.
                NodeCheck = TreeView1.Nodes.Find(nodename, True)
                TreeView1.SelectedNode = NodeCheck(0)
                TreeView1.SelectedNode.ToolTipText = "Total Cost:----------------- " & Stmt_Cost & vbNewLine & _
                                                     "Estimated Rows:------- " & Estimated_Rows & vbNewLine & _
                                                     "Estimated IO:------------- " & Estimated_IO_Cost & vbNewLine & _
                                                     "Estimated CPU:--------- " & Estimated_CPU_Cost & vbNewLine & _
                                                     "Avg. Row Size:---------- " & Estimated_Avg_Row_Size & vbNewLine & _
                                                     "Estimated Executions: " & Estimated_Executions & vbNewLine & _
                                                     "Statement:  " & Statement
                Parent_Cost = Stmt_Cost
            Else
                Try
                    ' The parent's node must already exist; otherwise NodeCheck is empty,
                    ' NodeCheck(0) throws, and the Catch below warns and skips this row, so that
                    ' row's children then fail the same way.
                    NodeCheck = TreeView1.Nodes.Find(ParentID, True)
                    TreeView1.SelectedNode = NodeCheck(0)

                    'Calculate cost as a percentage of the statement cost
                    CostParentPct = Math.Round((Estimated_Total_Cost / Parent_Cost) * 100)
                    ' Nested Loops labels always show both operators; other operators show the
                    ' logical operator only when it differs, e.g. "Hash Match Inner Join Cost: 25%
                    ' " versus "Sort Cost: 10% ".
                    If PhysicalOp = "Nested Loops" Then
                        nodeDesc = PhysicalOp & " " & LogicalOp & " Cost%" & CostParentPct & "%"
                    Else
                        Dim startIndex As Integer = Statement.IndexOf("CT:(") + 4
                        Dim endIndex As Integer = Statement.IndexOf("]),")
                        If PhysicalOp <> LogicalOp Then
                            nodeDesc = PhysicalOp & " " & LogicalOp & " Cost: " & CostParentPct & "% "
                        Else : nodeDesc = PhysicalOp & " Cost: " & CostParentPct & "% "
                        End If
                    End If

                    ' The child is added under the selected parent node and then looked up again
                    ' by key, so the tooltip and color below apply to the new node.
                    TreeView1.SelectedNode.Nodes.Add(nodename, nodeDesc)
                    NodeCheck = TreeView1.Nodes.Find(nodename, True)
                    TreeView1.SelectedNode = NodeCheck(0)
                    TreeView1.SelectedNode.ToolTipText = "Total Cost:----------------- " & Estimated_Total_Cost & vbNewLine & _
                                                         "Cost%:------------------------- " & CostParentPct.ToString & "%" & vbNewLine & _
                                                         "Estimated Rows:------- " & Estimated_Rows & vbNewLine & _
                                                         "Estimated IO:------------ " & Estimated_IO_Cost & vbNewLine & _
                                                         "Estimated CPU:--------- " & Estimated_CPU_Cost & vbNewLine & _
                                                         "Avg. Row Size:--------- " & Estimated_Avg_Row_Size & vbNewLine & _
                                                         "Estimated Executions: " & Estimated_Executions & vbNewLine & _
                                                         "Argument:  " & Argument
                    ' Thresholds are checked from the highest down: 55 gives Red, 45 OrangeRed, 35
                    ' DarkRed, and 30 or less keeps the default color.
                    If CostParentPct > 50 Then
                        TreeView1.SelectedNode.ForeColor = Color.Red
                    ElseIf CostParentPct > 40 Then
                        TreeView1.SelectedNode.ForeColor = Color.OrangeRed
                    ElseIf CostParentPct > 30 Then
                        TreeView1.SelectedNode.ForeColor = Color.DarkRed
                    End If

                Catch MyException As Exception
                    ' A failure on one row only warns; the loop goes on with the next row.
                    MsgBox("Error adding node ParentID: " & ParentID & " ERROR:" & MyException.Message,, "Warning")
                End Try
            End If
        Next

        '********************************************************** Set Form Skin Colors********************************************************
        If strSkin <> "Default" Then
            Dim O As C1.Win.C1Chart.ColorGeneration

            If strSkin = "Chalkboard" Then
                O = ColorGeneration.Escher
            Else
                If strSkin = "GunMetal" Then
                    O = ColorGeneration.Escher
                Else
                    If strSkin = "Desert" Then
                        O = ColorGeneration.Rust
                    Else
                        If strSkin = "Ocean" Then
                            O = ColorGeneration.Atomic
                        End If
                    End If
                End If
            End If

            ' Skinning runs only when the shared strSkin is not "Default", and uses the shared
            ' base and odd-row color pairs.
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            ' Only direct children of the form are checked, and Is GetType matches the exact type,
            ' so subclasses of the listed controls keep their colors; TreeView is not among the
            ' listed types, so the plan tree is left unchanged.
            For Each ctl As Control In Me.Controls
                Dim ctlType As Type = ctl.GetType()

                'Main Form Control Colors                
                If ctlType Is GetType(TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(CheckedListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(DateTimePicker) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                'Tabpage Control Colors
                If ctlType Is GetType(TabControl) Then
                    ' Inside a TabControl, each TabPage gets the odd-row colors and its listed
                    ' child types get the base colors; nesting stops at controls inside a GroupBox
                    ' on a page.
                    For Each ctlsub As Control In ctl.Controls
                        Dim ctlsubType As Type = ctlsub.GetType()
                        If ctlsubType Is GetType(TabPage) Then
                            For Each ctlsub2 As Control In ctlsub.Controls
                                Dim ctlsub2Type As Type = ctlsub2.GetType()
                                If ctlsub2Type Is GetType(TextBox) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(Button) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(ListBox) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(ComboBox) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(RadioButton) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(CheckBox) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(Label) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(RichTextBox) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(BindingNavigator) Then
                                    ctlsub2.BackColor = BGSkin
                                    ctlsub2.ForeColor = FGSkin
                                End If
                                If ctlsub2Type Is GetType(GroupBox) Then
                                    Dim ctlsub3 As Control
                                    For Each ctlsub3 In ctlsub2.Controls
                                        Dim ctlsub3Type As Type = ctlsub3.GetType()
                                        If ctlsub3Type Is GetType(TextBox) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(Button) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(ListBox) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(ComboBox) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(RadioButton) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(CheckBox) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(Label) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(DateTimePicker) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                        If ctlsub3Type Is GetType(GroupBox) Then
                                            ctlsub3.BackColor = BGSkin
                                            ctlsub3.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' Set after the loop over its children, so the group box
                                    ' itself ends with odd-row colors while its listed children
                                    ' have base colors.
                                    ctlsub2.BackColor = OddRowBGSkin
                                    ctlsub2.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ctlsub.BackColor = OddRowBGSkin
                            ctlsub.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                'Subcontrol Colors
                If ctlType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ' The 3D chart gets the odd-row pair, unlike the grid and 2D chart above,
                    ' which get the base colors.
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin
                End If
                '******************************************************************************************************************************
            Next
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        TreeView1.Dispose()
        Close()
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' Joins the node label and tooltip into the shared ExecPlanNodeData, then lengthens the
        ' dash leaders by fixed amounts: "Rows:-" becomes "Rows:--------", adding seven dashes,
        ' and "Executions:" gains eight. Each Replace changes every occurrence, including any in
        ' the statement or argument text.
        ExecPlanNodeData = e.Node.Text & vbNewLine & e.Node.ToolTipText
        ExecPlanNodeData = ExecPlanNodeData.Replace("Total Cost:-", "Total Cost:----")
        ExecPlanNodeData = ExecPlanNodeData.Replace("Rows:-", "Rows:--------")
        ExecPlanNodeData = ExecPlanNodeData.Replace("IO:-", "IO:------")
        ExecPlanNodeData = ExecPlanNodeData.Replace("CPU:-", "CPU:-------")
        ExecPlanNodeData = ExecPlanNodeData.Replace("Size:-", "Size:--------")
        ExecPlanNodeData = ExecPlanNodeData.Replace("Executions:", "Executions:--------")

        ' The name and data travel through shared variables, so both are set before TxtMsg is
        ' created; Show is modeless, so the plan form stays usable while it is open.
        ExecPlanNodeName = e.Node.Text
        Dim showExecPlan As New TxtMsg
        showExecPlan.Show()
    End Sub
End Class
