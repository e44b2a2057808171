' Builds the query editor at load time. It opens a SQL Server connection to the WELVATO database,
' retrying over named pipes if the first attempt fails, fills a server combo from an INI file and
' fills three category combos. It then turns the rows of WELVATO_MyQuery into a nested MyQuery
' menu. Load_INI_into_Array fills the shared strArray that LoadServerListBox reads, while Godown
' and GoRight share MenuItems and MenuItemsCnt, so each new item can later be found by name as a
' parent. Clicking a generated item runs NewMenuItem_Click, which loads that query's SQL into the
' current tab's editor and sets the column combos from its ancestors.
Imports System.IO
Imports System.Text.RegularExpressions
Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Math
Imports System.Collections.Generic

Partial Public Class WELVATO_MyQuery_Editor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reassigned to each menu item that Godown and GoRight create, so after loading it refers to
    ''' the last item built; every item also gets its own Click handler through AddHandler.
    ''' </summary>
    Private WithEvents NewMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub WELVATO_MyQuery_Editor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If CStr(e.KeyChar) = "F5" Then
            ExecuteQuery()
        End If
    End Sub

    ''' <summary>
    ''' F5 runs the current tab's query; keys typed inside child controls reach this form-level
    ''' handler only when the form's KeyPreview is True.
    ''' </summary>
    Private Sub WELVATO_MyQuery_Editor_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F5 Then
            ExecuteQuery()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: tab counters, then the connection, then the INI and combos, then the menu
    ''' rows, then the editor lookup and skin colors.
    ''' </summary>
    Private Sub WELVATO_MyQuery_Editor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CMD As New SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        Dim strCriteria As String

        MaxTab = 1
        CurrentTabIndex = 1
        TabCountTot = 1
        blnNewTab = False

        ' With no server configured the form closes before anything is built; Exit Sub is needed
        ' because Close does not stop the rest of this handler.
        If strWELVATOServer = "" Then
            MsgBox("To use this feature you need a WELVATO Database installed. Go to the WELVATO configuration screen to install this.", , "Warning")
            Me.Close()
            Exit Sub
        End If

        ' The first attempt uses the default protocol with Windows authentication and a 10-second
        ' timeout.
        Try
            WELVATO_CN = New SqlConnection
            WELVATO_CN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10"
            WELVATO_CN.Open()
        Catch ex As Exception
            ' The retry prefixes the server with "np:" to force named pipes; if that also fails,
            ' only a message is shown and loading goes on, so each later query reports its own
            ' error.
            Try
                WELVATO_CN = New SqlConnection
                WELVATO_CN.ConnectionString = "Data Source=np:" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10"
                WELVATO_CN.Open()
            Catch exc As Exception
                MsgBox("Unable to open a connection to the WELVATO Database in WELVATO_MyQuery_editor_Load, Error: " & exc.Message, , "ERROR")
            End Try
        End Try

        ' The INI must be read into strArray before LoadServerListBox reads it.
        ' LoadMenuColListBoxes needs the WELVATO_CN connection opened above.
        Load_INI_into_Array()
        LoadServerListBox()
        LoadMenuColListBoxes()

        ' ExecuteScalar returns the first column of the first row, or Nothing when no
        ' configuration row matches.
        Try
            CMD.Connection = WELVATO_CN
            CMD.CommandText = "select SettingValue from WELVATO_Configuration where [Group] = 'myquery' and Setting = 'SQL Library'; "
            DefaultLibrary = CMD.ExecuteScalar()
        Catch ex As Exception
            MsgBox("Unable to load Default Settings for WELVATO_MyQuery_Editor Error: " & ex.Message, , "ERROR")
        End Try
        ' strCriteria holds the previous row's Parent; starting at "0" sends the first top-level
        ' row through Godown.
        strCriteria = "0"
        MenuItemsCnt = 0

        Try
            CMD.Connection = WELVATO_CN
            ' Rows come sorted by Row, then Parent. For rows (0,Sales), (0,HR), (Sales,Monthly),
            ' (Sales,Weekly): the first two match "0" and go to Godown as top-level items,
            ' Monthly's parent differs from "0" so GoRight nests it under Sales, and Weekly then
            ' matches "Sales" and Godown finds Sales by name.
            CMD.CommandText = "use WELVATO  select Parent, Row, Name from WELVATO_MyQuery  order by row, Parent "
            DR = CMD.ExecuteReader
            Do While DR.Read()
                If DR.Item(0) = strCriteria Then ' Are we going down or to the next Column for menu tree
                    Godown(DR.Item(0), DR.Item(1), DR.Item(2))
                Else
                    GoRight(DR.Item(0), DR.Item(1), DR.Item(2))
                End If
                strCriteria = DR.Item(0)
            Loop
            ' The reader must be closed before the connection runs another command, because a
            ' SqlConnection allows only one open reader without MARS.
            DR.Close()
        Catch ex As Exception
            MsgBox("Problems reading the table WELVATO_MyQuery in WELVATO_MyQuery_editor_Load Error: " & ex.Message, , "Failed")
        End Try
        ' Controls looks the editor up by name in the selected tab, so TempRTextBox is Nothing if
        ' no control named "RTextbox1" exists there.
        TempRTextBox = CType(TabControl2.SelectedTab.Controls("RTextbox" & CurrentTabIndex), ScintillaNET.Scintilla)
        RTextSelectClean = False
        RTextFullClean = False
        ' Any skin name other than "Default" applies the shared skin colors below.
        If strSkin <> "Default" Then 'Background & Foreground Colors
            Dim cs As C1.Win.C1Chart3D.ColorSetEnum
            Dim c As Control
            Dim cGen As C1.Win.C1Chart.ColorGeneration
            cs = Pcolorset
            cGen = PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' The result grid alternates row colors using the separate odd and even row skin
            ' colors.
            DGMyQuery1.BackColor = BGSkin
            DGMyQuery1.ForeColor = FGSkin
            DGMyQuery1.OddRowStyle.BackColor = OddRowBGSkin
            DGMyQuery1.OddRowStyle.ForeColor = OddRowFGSkin
            DGMyQuery1.EvenRowStyle.BackColor = EvenRowBGSkin
            DGMyQuery1.EvenRowStyle.ForeColor = EvenRowFGSkin
            Result1.BackColor = BGSkin
            Result1.ForeColor = FGSkin
            ' The tree views are colored one by one because the loop below visits only controls
            ' placed directly on the form; Me.Controls does not include nested children.
            TreeView1.BackColor = BGSkin
            TreeView1.ForeColor = FGSkin
            TreeView2.BackColor = BGSkin
            TreeView2.ForeColor = FGSkin
            TreeView3.BackColor = BGSkin
            TreeView3.ForeColor = FGSkin
            TreeView4.BackColor = BGSkin
            TreeView4.ForeColor = FGSkin
            TreeView5.BackColor = BGSkin
            TreeView5.ForeColor = FGSkin
            TreeView6.BackColor = BGSkin
            TreeView6.ForeColor = FGSkin
            TreeView7.BackColor = BGSkin
            TreeView7.ForeColor = FGSkin
            TreeView8.BackColor = BGSkin
            TreeView8.ForeColor = FGSkin
            TreeView9.BackColor = BGSkin
            TreeView9.ForeColor = FGSkin
            TreeView10.BackColor = BGSkin
            TreeView10.ForeColor = FGSkin
            TreeView11.BackColor = BGSkin
            TreeView11.ForeColor = FGSkin
            TreeView12.BackColor = BGSkin
            TreeView12.ForeColor = FGSkin
            TreeView13.BackColor = BGSkin
            TreeView13.ForeColor = FGSkin
            TreeView14.BackColor = BGSkin
            TreeView14.ForeColor = FGSkin
            TreeView15.BackColor = BGSkin
            TreeView15.ForeColor = FGSkin
            TreeView16.BackColor = BGSkin
            TreeView16.ForeColor = FGSkin
            TreeView17.BackColor = BGSkin
            TreeView17.ForeColor = FGSkin
            TreeView18.BackColor = BGSkin
            TreeView18.ForeColor = FGSkin
            TreeView19.BackColor = BGSkin
            TreeView19.ForeColor = FGSkin
            TreeView20.ForeColor = FGSkin
            TreeView20.BackColor = BGSkin
            ' Select Case compares exact runtime types, so a control whose class derives from one
            ' of these types matches no case and keeps its colors.
            For Each c In Me.Controls
                Select Case c.GetType()
                    Case GetType(System.Windows.Forms.TextBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.Button)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.ListBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.ComboBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.RadioButton)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.GroupBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.CheckBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.Panel)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.RichTextBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.MenuStrip)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.Label)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(System.Windows.Forms.ToolStrip)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                        DGMyQuery1.OddRowStyle.BackColor = OddRowBGSkin
                        DGMyQuery1.OddRowStyle.ForeColor = OddRowFGSkin
                        DGMyQuery1.EvenRowStyle.BackColor = EvenRowBGSkin
                        DGMyQuery1.EvenRowStyle.ForeColor = EvenRowFGSkin
                    Case GetType(C1.Win.C1Chart.C1Chart)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    ' 3D charts take the odd-row colors instead of the main background and
                    ' foreground colors.
                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        c.BackColor = OddRowBGSkin
                        c.ForeColor = OddRowFGSkin
                    Case GetType(System.Windows.Forms.TreeView)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Disposing closes the connection, and clearing the field means the next Load builds a new
    ''' one.
    ''' </summary>
    Private Sub WELVATO_MyQuery_Editor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If WELVATO_CN IsNot Nothing Then
            WELVATO_CN.Dispose()
            WELVATO_CN = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Fills three combos from one DataSet by depth in WELVATO_MyQuery. For A (parent '0'), B
    ''' (parent A) and C (parent B): CboCol1 gets A, CboCol2 gets B, and CboCol3 gets C plus every
    ''' deeper level.
    ''' </summary>
    Sub LoadMenuColListBoxes()
        Dim x As Integer
        Dim strSQL As String
        Dim Da As SqlDataAdapter
        Dim DaColumn2 As SqlDataAdapter
        Dim DaColumn3 As SqlDataAdapter
        Dim DS As DataSet
        Dim DV As DataView

        Try
            strSQL = "select Name from [WELVATO_MyQuery] where Parent = '0'"
            Da = New SqlDataAdapter(strSQL, WELVATO_CN)
            DS = New DataSet
            Da.Fill(DS, "Col1Names")
        Catch ex As Exception
            MsgBox("There was an error in WELVATO_myQuery_Editor populating the CboCol1 list box Error: " & ex.Message, , "ERROR")
        End Try
        ' Each combo is cleared before it is refilled, so calling this again after edits does not
        ' duplicate names.
        DV = New DataView(DS.Tables("Col1Names"))
        CboCol1.Items.Clear()
        For x = 0 To DV.Count - 1
            CboCol1.Items.Add(DV.Item(x).Item("Name"))
        Next

        Try
            strSQL = "select Name from [WELVATO_MyQuery] where Parent in (select name from WELVATO_MyQuery where Parent = '0')"
            DaColumn2 = New SqlDataAdapter(strSQL, WELVATO_CN)
            DaColumn2.Fill(DS, "Col2Names")
        Catch ex As Exception
            MsgBox("There was an error in WELVATO_myQuery_Editor populating the CboCol2 list box Error: " & ex.Message, , "ERROR")
        End Try
        DV = New DataView(DS.Tables("Col2Names"))
        CboCol2.Items.Clear()
        For x = 0 To DV.Count - 1
            CboCol2.Items.Add(DV.Item(x).Item("Name"))
        Next

        Try
            ' Third-level names are defined by exclusion: anything that is neither top-level nor a
            ' direct child of a top-level item.
            strSQL = "select Name from [WELVATO_MyQuery] Where Parent <> '0' and  Parent not in (select name from WELVATO_MyQuery where Parent = '0')"
            DaColumn3 = New SqlDataAdapter(strSQL, WELVATO_CN)
            DaColumn3.Fill(DS, "Col3Names")
        Catch ex As Exception
            MsgBox("There was an error in WELVATO_myQuery_Editor populating the CboCol3 list box Error: " & ex.Message, , "ERROR")
        End Try
        DV = New DataView(DS.Tables("Col3Names"))
        CboCol3.Items.Clear()
        For x = 0 To DV.Count - 1
            CboCol3.Items.Add(DV.Item(x).Item("Name"))
        Next
    End Sub

    ''' <summary>
    ''' Copies column 0 of strArray into CboServer up to the first empty slot; items are appended
    ''' without clearing the list first.
    ''' </summary>
    Private Sub LoadServerListBox()
        Dim intFirst As Integer

        For intFirst = 0 To strArray.GetUpperBound(0)
            If strArray(intFirst, 0) = "" Then Exit For
            CboServer.Items.Add(strArray(intFirst, 0))
        Next

    End Sub

    ''' <summary>
    ''' Each bracketed section header becomes a new row of strArray, except headers whose name
    ''' starts with "Servers". A following line starting with "ServerVer" stores its text from the
    ''' 11th character into column 1 of that row. For example, "[PROD01]" sets strArray(0,0) to
    ''' "PROD01", and "ServerVer=abc" then sets strArray(0,1) to "abc".
    ''' </summary>
    Private Sub Load_INI_into_Array()
        Dim inFile As String

        Using CurFile As StreamReader = New StreamReader(g_strINIFilePath)
            ' Starting at -1 puts the first header in row 0; a "ServerVer" line before any header
            ' is skipped by the intArrayCnt >= 0 check.
            intArrayCnt = -1
            ' At end of file ReadLine returns Nothing; Strings.Left of Nothing is "", so that last
            ' pass matches neither branch before the loop ends.
            Do
                inFile = CurFile.ReadLine()
                If (Strings.Left(inFile, 1) = "[") And (Not Mid(inFile, 2, 7) = "Servers") Then
                    ' Once the counter passes UBound, further headers and their ServerVer lines
                    ' are dropped.
                    If intArrayCnt <= UBound(strArray, 1) Then intArrayCnt = intArrayCnt + 1
                    ' Mid from position 2 for Len - 2 characters strips both brackets, assuming
                    ' the closing bracket ends the line.
                    If intArrayCnt <= UBound(strArray, 1) Then strArray(intArrayCnt, 0) = Mid(inFile, 2, Len(inFile) - 2)
                ElseIf Strings.Left(inFile, 9) = "ServerVer" AndAlso intArrayCnt >= 0 AndAlso intArrayCnt <= UBound(strArray, 1) Then
                    strArray(intArrayCnt, 1) = Mid(inFile, 11)
                End If
            Loop Until inFile Is Nothing
            CurFile.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Nests the new item under the item named Parent when one exists, otherwise adds it at the top
    ''' level of the MyQuery menu. Either way it is recorded at MenuItems(MenuItemsCnt) so later
    ''' rows can find it as a parent.
    ''' </summary>
    Private Sub Godown(ByVal Parent As String, ByVal Col As Short, ByVal Name As String)
        Dim x As Integer
        Dim blnParentFound As Boolean

        Try
            blnParentFound = False
            ' Menu items are looked up by Name and the first match wins, so duplicate names in
            ' WELVATO_MyQuery all attach to the earliest item with that name.
            For x = 0 To MenuItemsCnt - 1
                If MenuItems(x).Name = Parent Then
                    blnParentFound = True
                    PrevMenuItem = MenuItems(x)
                    Exit For
                End If
            Next x
            NewMenuItem = New ToolStripMenuItem
            NewMenuItem.Name = Name
            ' Every generated item gets the same 152x22 size.
            NewMenuItem.Size = New System.Drawing.Size(152, 22)
            NewMenuItem.Text = Name
            AddHandler NewMenuItem.Click, AddressOf NewMenuItem_Click
            If blnParentFound = True Then
                PrevMenuItem.DropDown.Items.Add(NewMenuItem)
            Else
                MyQueryToolStripMenuItem.DropDown.Items.Add(NewMenuItem)
            End If
            MenuItems(MenuItemsCnt) = NewMenuItem
            MenuItemsCnt = MenuItemsCnt + 1
        Catch ex As Exception
            MsgBox("Problems in the GoDown subroutine in WELVATO_MyQuery_editor_Load Error: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Godown there is no top-level fallback: the item goes under PrevMenuItem, which keeps
    ''' whatever the last successful lookup set if Parent is not found. A failure is caught and
    ''' shown as a message.
    ''' </summary>
    Private Sub GoRight(ByVal Parent As String, ByVal Col As Short, ByVal Name As String)
        Dim x As Integer

        Try
            For x = 0 To MenuItemsCnt - 1
                If MenuItems(x).Name = Parent Then
                    PrevMenuItem = MenuItems(x)
                    Exit For
                End If
            Next x
            NewMenuItem = New ToolStripMenuItem
            PrevMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {NewMenuItem})
            NewMenuItem.Name = Name
            NewMenuItem.Size = New System.Drawing.Size(152, 22)
            NewMenuItem.Text = Name
            AddHandler NewMenuItem.Click, AddressOf NewMenuItem_Click
            ' Recording the item makes it findable as a parent by later rows, the same way Godown
            ' does.
            MenuItems(MenuItemsCnt) = NewMenuItem
            MenuItemsCnt = MenuItemsCnt + 1
        Catch ex As Exception
            MsgBox("Problems in the GoDown subroutine in WELVATO_MyQuery_editor_Load Error: " & ex.Message, , "ERROR")
        End Try
    End Sub

#Region "Main Page"

    ''' <summary>
    ''' sender is the clicked menu item, and its name is the key into WELVATO_MyQuery. Storing it in
    ''' Connections(CurrentTabIndex, 2) ties the loaded query to the current tab.
    ''' </summary>
    Public Sub NewMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewMenuItem.Click
        Dim StrParent As String
        Dim StrParent2 As String

        CurrentMenuName = sender.name
        Connections(CurrentTabIndex, 2) = CurrentMenuName
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Cmd.Connection = WELVATO_CN
            ' The name is passed as a parameter, so quotes in a menu name do not break the SQL.
            Cmd.CommandText = "select sqlcode from WELVATO_MyQuery where name = @name"
            Cmd.Parameters.AddWithValue("@name", If(CStr(sender.name), ""))
            ' The SQL is written into the current tab's editor, found by the name "RTextbox" plus
            ' the tab number, after a leading line feed.
            Me.TabControl2.SelectedTab.Controls("RTextbox" & CurrentTabIndex).Text = vbLf + Cmd.ExecuteScalar
        Catch ex As Exception
            MsgBox("Unable to load query in WELVATO_MyQuery Error: " & ex.Message, , "ERROR")
        End Try

        ' Walks up at most two parent levels to place the item in the combos. For Monthly under
        ' Sales under root: StrParent is "Sales" and StrParent2 is "0", so CboCol1 shows Sales and
        ' CboCol2 shows Monthly. Items deeper than three levels show only their two nearest
        ' ancestors.
        Try
            ' The parameters are cleared before @name is added again, so each query sends a single
            ' @name.
            Cmd.Parameters.Clear()
            Cmd.CommandText = "select parent from WELVATO_MyQuery where name = @name"
            Cmd.Parameters.AddWithValue("@name", If(CStr(sender.name), ""))
            StrParent = Cmd.ExecuteScalar
            If StrParent = "0" Then
                CboCol1.Text = sender.name
            Else
                Cmd.Parameters.Clear()
                Cmd.CommandText = "select parent from WELVATO_MyQuery where name = @name"
                Cmd.Parameters.AddWithValue("@name", If(StrParent, ""))
                StrParent2 = Cmd.ExecuteScalar
                If StrParent2 = "0" Then
                    CboCol1.Text = StrParent
                    CboCol2.Text = sender.name
                Else
                    CboCol1.Text = StrParent2
                    CboCol2.Text = StrParent
                    CboCol3.Text = sender.name
                End If
            End If
        Catch ex As Exception
            MsgBox("Unable to load Menu Item keys in WELVATO_MyQuery Error: " & ex.Message, , "ERROR")
        End Try

        ' The status message is set even when either load above failed and showed an error.
        LblMessage.Text = "Query: " & sender.name & " Loaded."
    End Sub

#End Region


End Class
