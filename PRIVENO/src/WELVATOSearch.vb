' Searches SQL Server object definitions, object names and column names for a typed text and shows
' the matches in a grid. On load the form calls DBConnect, fills the database combo with ALL plus
' each database name from master, and recolours controls when strSkin is not "Default". The search
' button builds one SQL batch from three inputs: the chosen database, the object-type checkboxes
' and the system/user checkboxes. It runs that batch through the shared adapter and binds the
' resulting table to GrdSearch. The Excel, file-export and copy menu items all read back from that
' grid, so they only have rows to work with after a search has filled it.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.SystemIcons
Imports System.IO

Public Class WELVATOSearch

    ''' <summary>
    ''' DA, DS and DV are shared by LoadDropDowns and CmdSearch_Click, and each call replaces them,
    ''' so after a search they hold the search's adapter and results rather than the database list.
    ''' </summary>
    Dim DA As SqlDataAdapter
    Dim DS As DataSet
    Dim DV As DataView
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' strsql holds the batch about to be filled. In a search, exactly one of the three category
    ''' branches assigns it, because the case with both category boxes clear returns before any SQL
    ''' is built.
    ''' </summary>
    Dim strsql As String

   ''' <summary>
   ''' DBConnect runs before LoadDropDowns because the database list is read through CN. When
   ''' strSkin is "Default", controls keep their designer colours. Otherwise each control's exact
   ''' runtime type is compared with Is GetType, so subclasses of the listed types are not
   ''' recoloured.
   ''' </summary>
   Private Sub WELVATOSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        DBConnect()
        LoadDropDowns()
        If strSkin = "Default" Then
        Else
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each c As Control In Me.Controls
                ' The name is bracketed because CType is a Visual Basic keyword.
                Dim [ctype] As Type = c.GetType()
                If [ctype] Is GetType(TextBox) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(Button) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(ListBox) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(ComboBox) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(RadioButton) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(GroupBox) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(CheckBox) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(Panel) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(RichTextBox) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(MenuStrip) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(Label) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(ToolStrip) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                If [ctype] Is GetType(DateTimePicker) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                ' Only TabControls are walked deeper. Each tab page takes the odd-row colours and
                ' its direct children take the main skin. A GroupBox on a page has its children
                ' skinned while the box itself takes the odd-row pair. Children of a top-level
                ' GroupBox or Panel are not visited.
                If [ctype] Is GetType(TabControl) Then
                    For Each tp As Control In c.Controls
                        Dim ctype2 As Type = tp.GetType
                        If ctype2 Is GetType(TabPage) Then

                            ' Only controls sitting directly on a tab page are checked here, so a
                            ' Panel on a page and anything inside it keep their designer colours.
                            For Each c1 As Control In tp.Controls
                                Dim ctype3 As Type = c1.GetType()
                                If ctype3 Is GetType(TextBox) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(Button) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(ListBox) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(ComboBox) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(RadioButton) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(CheckBox) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(Label) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(RichTextBox) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(BindingNavigator) Then c1.BackColor = BGSkin : c1.ForeColor = FGSkin
                                If ctype3 Is GetType(GroupBox) Then
                                    Dim c2 As Control
                                    For Each c2 In c1.Controls
                                        Dim ctype4 As Type = c2.GetType()
                                        If ctype4 Is GetType(TextBox) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(Button) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(ListBox) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(ComboBox) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(RadioButton) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(CheckBox) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(Label) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(DateTimePicker) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin
                                        If ctype4 Is GetType(GroupBox) Then c2.BackColor = BGSkin : c2.ForeColor = FGSkin

                                    Next
                                    c1.BackColor = OddRowBGSkin
                                    c1.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' The page colour is set after its children are handled, and it uses
                            ' the odd-row pair rather than BGSkin.
                            tp.BackColor = OddRowBGSkin
                            tp.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                ' Row styles are set on GrdSearch itself rather than on c, so finding any
                ' C1TrueDBGrid at top level colours GrdSearch's odd and even rows.
                If [ctype] Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    c.BackColor = BGSkin : c.ForeColor = FGSkin
                    Me.GrdSearch.OddRowStyle.BackColor = OddRowBGSkin
                    Me.GrdSearch.OddRowStyle.ForeColor = OddRowFGSkin
                    Me.GrdSearch.EvenRowStyle.BackColor = EvenRowBGSkin
                    Me.GrdSearch.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If
                If [ctype] Is GetType(C1.Win.C1Chart.C1Chart) Then c.BackColor = BGSkin : c.ForeColor = FGSkin
                ' The 3D chart takes the odd-row pair, unlike the 2D chart, which takes the main
                ' pair.
                If [ctype] Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then c.BackColor = OddRowBGSkin : c.ForeColor = OddRowFGSkin
            Next
        End If
    End Sub

    ''' <summary>
    ''' Called once from Load. "ALL" is added first, and CmdSearch_Click compares the combo text
    ''' with that same string to choose the all-databases batch. If Fill throws, no item is added,
    ''' and only the message box reports the failure.
    ''' </summary>
    Private Sub LoadDropDowns()
        ' This sub should EXECUTE on form load

        ' Load the list of databases on the server, usera can select all or a particluar database

        Try

            ' The query switches to master so that sysdatabases resolves whichever database CN was
            ' opened on. The ORDER BY gives the combo its alphabetical order.
            strsql = "use master; select name from sysdatabases order by name;"
            DA = New SqlDataAdapter(strsql, CN) ' Open the connection
            DS = New DataSet ' create a DataStore in memory
            DA.Fill(DS, "Databases") ' Fill the DataStore with the Table
            ' DV wraps the table in the row order the query returned, so the loop below adds names
            ' in sorted order.
            DV = New DataView(DS.Tables("Databases"))
            CboDatabases.Items.Add("ALL")
            For c = 0 To DV.Count - 1
                ' Each name becomes the combo text that CmdSearch_Click later places inside USE
                ' [..].
                CboDatabases.Items.Add(DV(c)("name"))
            Next

        Catch ex As Exception
            MsgBox("Unable to load database list box. Error = " & ex.Message.ToString, vbOKOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' The search runs in four steps: validate the categories, build strsql for one database or for
    ''' all of them, fill DS table ObjectsFound with a 180-second timeout, then bind the table to
    ''' GrdSearch and close CN. SqlException goes to ErrorSQL and any other exception to a message
    ''' box. Both paths return before binding, so the grid keeps its previous rows.
    ''' </summary>
    Private Sub CmdSearch_Click(sender As System.Object, e As System.EventArgs) Handles CmdSearch.Click
        'This Executes when CmdSearch clicked
        'Opens the sql connection
        DBConnect()

        Cursor.Current = Cursors.WaitCursor
        ' check that they have selected at least one of system or user
        If ChkSystemObjects.Checked = False And ChkUserObjects.Checked = False Then
            MsgBox("You must select at least one Category system or user.", vbOKOnly, "Warning")
            Exit Sub
        End If

        ' ObjectTypes becomes a comma-separated list of quoted sysobjects type codes placed inside
        ' IN (...). SearchText is the escaped search text placed into the LIKE and PATINDEX
        ' patterns.
        Dim ObjectTypes As String
        Dim SearchText As String

        ' Create the sql to run
        If CboDatabases.Text <> "ALL" Then
            '  Single Database Not ALL

            ' Quote the search string for use inside a sql string literal
            SearchText = TxtSearch.Text.Replace("'", "''")

            ' Get a list of the object types to search.
            ObjectTypes = ""
            ' Each checked box appends its codes followed by a comma. For example, checking Views
            ' and Triggers gives "'V','TR','TA',".
            If ChkTables.Checked = True Then ObjectTypes = ObjectTypes & "'U','IT','S',"
            If ChkViews.Checked = True Then ObjectTypes = ObjectTypes & "'V',"
            If ChkProcedures.Checked = True Then ObjectTypes = ObjectTypes & "'P','PC','X',"
            If ChkFunctions.Checked = True Then ObjectTypes = ObjectTypes & "'TF','AF','FN','FS','FT','IF',"
            If ChkTriggers.Checked = True Then ObjectTypes = ObjectTypes & "'TR','TA',"
            If ChkConstraints.Checked = True Then ObjectTypes = ObjectTypes & "'D','UQ','F','C','PK',"
            If ChkPlanGuides.Checked = True Then ObjectTypes = ObjectTypes & "'PG',"

            ' With no type box checked, the string is empty (length 0), so the search stops before
            ' any SQL is built.
            If Len(ObjectTypes) < 2 Then
                MsgBox("You must select at least one Object type", vbOKOnly, "Warning")
                Exit Sub
            End If

            ' This drops the trailing comma, so "'V','TR','TA'," becomes "'V','TR','TA'", which is
            ' valid inside IN (...).
            ObjectTypes = Microsoft.VisualBasic.Left(ObjectTypes, Len(ObjectTypes) - 1)

            ' Based on user object checkbox valuea
            If ChkSystemObjects.Checked = True And ChkUserObjects.Checked = False Then
                ' Builds the system-object batch for one database. The name is bracketed with each
                ' ] doubled, so my]db becomes [my]]db]. The first select matches syscomments text
                ' or the object name and turns xtype into a readable label. The second select
                ' matches column names and reports the column as Reference. UNION merges the two
                ' and drops identical rows. Both halves keep only rows whose category equals 2.
                strsql = "use [" & CboDatabases.Text.Replace("]", "]]") & _
                "]; select  Case sysobjects.xtype " & _
                " when 'U' then 'User Table'" & _
                "      when 'IT' then 'Internal Table'" & _
                "      when 'S' then 'System Table' " & _
                " when 'V' then 'View' " & _
                " when 'P' then 'Stored Procedure' " & _
                " when 'PC' then 'Assembly Procedure' " & _
                " when 'X' then 'Extended Stored Procedure' " & _
                " when 'TF' then 'Table Function' " & _
                " when 'AF' then 'Aggregate Function' " & _
                " when 'FN' then 'Scalar Function' " & _
                " when 'FS' then 'Assembly scalar' " & _
                " when 'FT' then 'Assembly Table Val Function' " & _
                " when 'IF' then 'In-Lined table Function' " & _
                " when 'TR' then 'DML Trigger' " & _
                " when 'TA' then 'Assembley DML Trigger' " & _
                " when 'D' then 'Default Constraint' " & _
                " when 'UQ' then 'Unique Cconstraint' " & _
                " when 'F' then 'Foreign Key Constraint' " & _
                " when 'C' then 'Check Constraint' " & _
                " when 'PK' then 'Primary Key' " & _
                " else sysobjects.xtype " & _
                " end as [Type], " & _
                "      sysobjects.name ""Object"", " & _
                "  isnull(substring(syscomments.text,(PATINDEX('%" & SearchText & "%'" & _
                ",syscomments.text) - 60),120),'NA') ""Reference"" " & _
                " from sysobjects " & _
                " left outer join syscomments on syscomments.id = sysobjects.id  " & _
                " where (syscomments.text like '%" & SearchText & "%' or sysobjects.name like '%" & SearchText & "%') " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " and sysobjects.category = 2 " & _
                " union  select  Case sysobjects.xtype " & _
                " when 'U' then 'User Table'" & _
                "      when 'IT' then 'Internal Table'" & _
                "      when 'S' then 'System Table' " & _
                " when 'V' then 'View' " & _
                " when 'P' then 'Stored Procedure' " & _
                " when 'PC' then 'Assembly Procedure' " & _
                " when 'X' then 'Extended Stored Procedure' " & _
                " when 'TF' then 'Table Function' " & _
                " when 'AF' then 'Aggregate Function' " & _
                " when 'FN' then 'Scalar Function' " & _
                " when 'FS' then 'Assembly scalar' " & _
                " when 'FT' then 'Assembly Table Val Function' " & _
                " when 'IF' then 'In-Lined table Function' " & _
                " when 'TR' then 'DML Trigger' " & _
                " when 'TA' then 'Assembley DML Trigger' " & _
                " when 'D' then 'Default Constraint' " & _
                " when 'UQ' then 'Unique Cconstraint' " & _
                " when 'F' then 'Foreign Key Constraint' " & _
                " when 'C' then 'Check Constraint' " & _
                " when 'PK' then 'Primary Key' " & _
                " else sysobjects.xtype " & _
                " end as [Type], " & _
                "      sysobjects.name ""Object"", " & _
                "  syscolumns.name ""Reference"" " & _
                " from sysobjects " & _
                " join syscolumns on syscolumns.id = sysobjects.id " & _
                " Where syscolumns.name like '%" & SearchText & "%' " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " and sysobjects.category = 2 " & _
                " order by sysobjects.name ASC; "

            End If
            If ChkSystemObjects.Checked = False And ChkUserObjects.Checked = True Then
                ' Same two-part query, keeping rows whose category is not 2. Reference is a
                ' 120-character slice starting 60 characters before the first match, so a match at
                ' position 100 gives characters 40 to 159. When only the name matched, PATINDEX
                ' returns 0, the start becomes -60 and SUBSTRING returns the first 59 characters.
                ' With no syscomments row the value is NULL and shows as NA.
                strsql = "use [" & CboDatabases.Text.Replace("]", "]]") & _
                "]; select  Case sysobjects.xtype " & _
                " when 'U' then 'User Table'" & _
                "      when 'IT' then 'Internal Table'" & _
                "      when 'S' then 'System Table' " & _
                " when 'V' then 'View' " & _
                " when 'P' then 'Stored Procedure' " & _
                " when 'PC' then 'Assembly Procedure' " & _
                " when 'X' then 'Extended Stored Procedure' " & _
                " when 'TF' then 'Table Function' " & _
                " when 'AF' then 'Aggregate Function' " & _
                " when 'FN' then 'Scalar Function' " & _
                " when 'FS' then 'Assembly scalar' " & _
                " when 'FT' then 'Assembly Table Val Function' " & _
                " when 'IF' then 'In-Lined table Function' " & _
                " when 'TR' then 'DML Trigger' " & _
                " when 'TA' then 'Assembley DML Trigger' " & _
                " when 'D' then 'Default Constraint' " & _
                " when 'UQ' then 'Unique Cconstraint' " & _
                " when 'F' then 'Foreign Key Constraint' " & _
                " when 'C' then 'Check Constraint' " & _
                " when 'PK' then 'Primary Key' " & _
                " else sysobjects.xtype " & _
                " end as [Type], " & _
                 "      sysobjects.name ""Object"", " & _
                 "  isnull(substring(syscomments.text,(PATINDEX('%" & SearchText & "%'" & _
                 ",syscomments.text) - 60),120),'NA') ""Reference"" " & _
                " from sysobjects " & _
                " left outer join syscomments on syscomments.id = sysobjects.id  " & _
                " where (syscomments.text like '%" & SearchText & "%' or sysobjects.name like '%" & SearchText & "%') " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " and sysobjects.category <> 2 " & _
                " union  select  Case sysobjects.xtype " & _
                " when 'U' then 'User Table'" & _
                "      when 'IT' then 'Internal Table'" & _
                "      when 'S' then 'System Table' " & _
                " when 'V' then 'View' " & _
                " when 'P' then 'Stored Procedure' " & _
                " when 'PC' then 'Assembly Procedure' " & _
                " when 'X' then 'Extended Stored Procedure' " & _
                " when 'TF' then 'Table Function' " & _
                " when 'AF' then 'Aggregate Function' " & _
                " when 'FN' then 'Scalar Function' " & _
                " when 'FS' then 'Assembly scalar' " & _
                " when 'FT' then 'Assembly Table Val Function' " & _
                " when 'IF' then 'In-Lined table Function' " & _
                " when 'TR' then 'DML Trigger' " & _
                " when 'TA' then 'Assembley DML Trigger' " & _
                " when 'D' then 'Default Constraint' " & _
                " when 'UQ' then 'Unique Cconstraint' " & _
                " when 'F' then 'Foreign Key Constraint' " & _
                " when 'C' then 'Check Constraint' " & _
                " when 'PK' then 'Primary Key' " & _
                " else sysobjects.xtype " & _
                " end as [Type], " & _
                "      sysobjects.name ""Object"", " & _
                "  syscolumns.name ""Reference"" " & _
                " from sysobjects " & _
                " join syscolumns on syscolumns.id = sysobjects.id " & _
                " Where syscolumns.name like '%" & SearchText & "%' " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " and sysobjects.category <> 2 " & _
                " order by sysobjects.name ASC; "

            End If
            If ChkSystemObjects.Checked = True And ChkUserObjects.Checked = True Then
                ' With both categories checked, the category filter is left out, so every object
                ' of the chosen types in that database is searched.
                strsql = "use [" & CboDatabases.Text.Replace("]", "]]") & _
                "]; select  Case sysobjects.xtype " & _
                " when 'U' then 'User Table'" & _
                "      when 'IT' then 'Internal Table'" & _
                "      when 'S' then 'System Table' " & _
                " when 'V' then 'View' " & _
                " when 'P' then 'Stored Procedure' " & _
                " when 'PC' then 'Assembly Procedure' " & _
                " when 'X' then 'Extended Stored Procedure' " & _
                " when 'TF' then 'Table Function' " & _
                " when 'AF' then 'Aggregate Function' " & _
                " when 'FN' then 'Scalar Function' " & _
                " when 'FS' then 'Assembly scalar' " & _
                " when 'FT' then 'Assembly Table Val Function' " & _
                " when 'IF' then 'In-Lined table Function' " & _
                " when 'TR' then 'DML Trigger' " & _
                " when 'TA' then 'Assembley DML Trigger' " & _
                " when 'D' then 'Default Constraint' " & _
                " when 'UQ' then 'Unique Cconstraint' " & _
                " when 'F' then 'Foreign Key Constraint' " & _
                " when 'C' then 'Check Constraint' " & _
                " when 'PK' then 'Primary Key' " & _
                " else sysobjects.xtype " & _
                " end as [Type], " & _
                 "      sysobjects.name ""Object"", " & _
                 "  isnull(substring(syscomments.text,(PATINDEX('%" & SearchText & "%'" & _
                 ",syscomments.text) - 60),120),'NA') ""Reference"" " & _
                " from sysobjects " & _
                " left outer join syscomments on syscomments.id = sysobjects.id  " & _
                " where (syscomments.text like '%" & SearchText & "%' or sysobjects.name like '%" & SearchText & "%') " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " union  select   Case sysobjects.xtype " & _
                " when 'U' then 'User Table'" & _
                "      when 'IT' then 'Internal Table'" & _
                "      when 'S' then 'System Table' " & _
                " when 'V' then 'View' " & _
                " when 'P' then 'Stored Procedure' " & _
                " when 'PC' then 'Assembly Procedure' " & _
                " when 'X' then 'Extended Stored Procedure' " & _
                " when 'TF' then 'Table Function' " & _
                " when 'AF' then 'Aggregate Function' " & _
                " when 'FN' then 'Scalar Function' " & _
                " when 'FS' then 'Assembly scalar' " & _
                " when 'FT' then 'Assembly Table Val Function' " & _
                " when 'IF' then 'In-Lined table Function' " & _
                " when 'TR' then 'DML Trigger' " & _
                " when 'TA' then 'Assembley DML Trigger' " & _
                " when 'D' then 'Default Constraint' " & _
                " when 'UQ' then 'Unique Cconstraint' " & _
                " when 'F' then 'Foreign Key Constraint' " & _
                " when 'C' then 'Check Constraint' " & _
                " when 'PK' then 'Primary Key' " & _
                " else sysobjects.xtype " & _
                " end as [Type], " & _
                "      sysobjects.name ""Object"", " & _
                "  syscolumns.name ""Reference"" " & _
                " from sysobjects " & _
                " join syscolumns on syscolumns.id = sysobjects.id " & _
                " Where syscolumns.name like '%" & SearchText & "%' " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " order by sysobjects.name ASC; "

            End If

        Else
            ' The databases you are searching. Not one. Do ALL

            ' Quote the search string for use inside the doubly quoted sql string literal
            SearchText = TxtSearch.Text.Replace("'", "''''").Replace("?", "''+char(63)+''")

            ' Get a list of the object types to search.
            ObjectTypes = ""
            ' Codes are written with doubled quotes because the list sits inside the string
            ' literal given to sp_MSforeachdb. Once that literal is unquoted it reads 'U','IT','S'
            ' as in the single-database branch. SearchText was quoted twice for the same reason:
            ' O'Brien becomes O''''Brien, which is O''Brien inside the inner statement. Each ?
            ' became ''+char(63)+'' because sp_MSforeachdb replaces every ? with the database
            ' name, and the concatenation rebuilds the question mark only when the inner statement
            ' runs.
            If ChkTables.Checked = True Then ObjectTypes = ObjectTypes & "''U'',''IT'',''S'',"
            If ChkViews.Checked = True Then ObjectTypes = ObjectTypes & "''V'',"
            If ChkProcedures.Checked = True Then ObjectTypes = ObjectTypes & "''P'',''PC'',''X'',"
            If ChkFunctions.Checked = True Then ObjectTypes = ObjectTypes & "''TF'',''AF'',''FN'',''FS'',''FT'',''IF'',"
            If ChkTriggers.Checked = True Then ObjectTypes = ObjectTypes & "''TR'',''TA'',"
            If ChkConstraints.Checked = True Then ObjectTypes = ObjectTypes & "''D'',''UQ'',''F'',''C'',''PK'',"
            If ChkPlanGuides.Checked = True Then ObjectTypes = ObjectTypes & "''PG'',"

            ' As in the single-database branch, an empty type list stops the search here.
            If Len(ObjectTypes) < 2 Then
                MsgBox("You must select at least one Object type", vbOKOnly, "Warning")
                Exit Sub
            End If

            ' This removes the trailing comma, so ''V'', becomes ''V''.
            ObjectTypes = Microsoft.VisualBasic.Left(ObjectTypes, Len(ObjectTypes) - 1)

            ' Builds the all-databases batch. It creates temp table #AllObjects on the connection,
            ' then sp_MSforeachdb runs the quoted statement once per database with ? replaced by
            ' that database's name. Each run inserts its matches tagged with the name. One final
            ' select returns the collected rows under the headings Database, Xtype, Name and
            ' Reference, and the table is then dropped. Xtype holds the raw code here, not the
            ' label used for a single database. This branch keeps rows whose category is 2.
            If ChkSystemObjects.Checked = True And ChkUserObjects.Checked = False Then
                strsql = "Create table #AllObjects ([database] varchar(100), xtype varchar(10), name varchar(2000), comments varchar(2000)); " & _
                "exec sp_MSforeachdb 'USE[?]; insert into #AllObjects([database],xtype,name,comments)  " & _
                "select ''?'', " & _
                " sysobjects.xtype as [Type] , " & _
                "sysobjects.name ""Object"", " & _
                "  isnull(substring(syscomments.text,(PATINDEX(''%" & SearchText & "%''" & _
                ",syscomments.text) - 60),120),''NA'') ""Reference"" " & _
                " from sysobjects " & _
                " left outer join syscomments on syscomments.id = sysobjects.id  " & _
                " where (syscomments.text like ''%" & SearchText & "%'' or sysobjects.name like ''%" & SearchText & "%'') " & _
                " and  sysobjects.type in (" & objecttypes & ") " & _
                " and sysobjects.category = 2 " & _
                " union  select ''?'', sysobjects.xtype as [Type] , " & _
                "sysobjects.name ""Object"", " & _
                "  syscolumns.name ""Reference"" " & _
                " from sysobjects " & _
                " join syscolumns on syscolumns.id = sysobjects.id " & _
                " Where syscolumns.name like ''%" & SearchText & "%'' " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " and sysobjects.category = 2 " & _
                " order by sysobjects.name ASC;' " & _
                " select [database] as [Database], xtype as [Xtype] , [name] as [Name], comments as [Reference] from #AllObjects; " & _
                " drop Table #AllObjects;"
            End If
            ' Same batch, keeping rows whose category is not 2.
            If ChkSystemObjects.Checked = False And ChkUserObjects.Checked = True Then
                strsql = "Create table #AllObjects ([database] varchar(100), xtype varchar(10), name varchar(2000), comments varchar(2000)); " & _
                "exec sp_MSforeachdb 'USE[?]; insert into #AllObjects([database],xtype,name,comments)  " & _
                "select ''?'',  " & _
                " sysobjects.xtype as [Type] , " & _
                "sysobjects.name ""Object"", " & _
                "  isnull(substring(syscomments.text,(PATINDEX(''%" & SearchText & "%''" & _
                ",syscomments.text) - 60),120),''NA'') ""Reference"" " & _
                " from sysobjects " & _
                " left outer join syscomments on syscomments.id = sysobjects.id  " & _
                " where (syscomments.text like ''%" & SearchText & "%'' or sysobjects.name like ''%" & SearchText & "%'') " & _
                " and  sysobjects.type in (" & objecttypes & ") " & _
                " and sysobjects.category <> 2 " & _
                " union  select ''?'', sysobjects.xtype as [Type] , " & _
                "sysobjects.name ""Object"", " & _
                "  syscolumns.name ""Reference"" " & _
                " from sysobjects " & _
                " join syscolumns on syscolumns.id = sysobjects.id " & _
                " Where syscolumns.name like ''%" & SearchText & "%'' " & _
                " and  sysobjects.type in (" & objecttypes & ")  " & _
                " and sysobjects.category <> 2 " & _
                " order by sysobjects.name ASC;' " & _
                " select [database] as [Database], xtype as [Xtype] , [name] as [Name], comments as [Reference] from #AllObjects; " & _
                " drop Table #AllObjects;"
            End If
            ' Same batch with no category filter, covering system and user objects together.
            If ChkSystemObjects.Checked = True And ChkUserObjects.Checked = True Then
                strsql = "Create table #AllObjects ([database] varchar(100), xtype varchar(10), name varchar(2000), comments varchar(2000)); " & _
               "exec sp_MSforeachdb 'USE[?]; insert into #AllObjects([database],xtype,name,comments)  " & _
               "select ''?'', sysobjects.xtype as [Type] , " & _
               "sysobjects.name ""Object"", " & _
               "  isnull(substring(syscomments.text,(PATINDEX(''%" & SearchText & "%''" & _
               ",syscomments.text) - 60),120),''NA'') ""Reference"" " & _
               " from sysobjects " & _
               " left outer join syscomments on syscomments.id = sysobjects.id  " & _
               " where (syscomments.text like ''%" & SearchText & "%'' or sysobjects.name like ''%" & SearchText & "%'') " & _
               " and  sysobjects.type in (" & objecttypes & ") " & _
               " union  select ''?'', sysobjects.xtype as [Type] , " & _
               "sysobjects.name ""Object"", " & _
               "  syscolumns.name ""Reference"" " & _
               " from sysobjects " & _
               " join syscolumns on syscolumns.id = sysobjects.id " & _
               " Where syscolumns.name like ''%" & SearchText & "%'' " & _
               " and  sysobjects.type in (" & objecttypes & ")  " & _
               " order by sysobjects.name ASC;' " & _
               " select [database] as [Database], xtype as [Xtype] , [name] as [Name], comments as [Reference] from #AllObjects; " & _
               " drop Table #AllObjects;"
            End If

        End If

        ' The batch yields one result set: the union query for one database, or the final select
        ' from #AllObjects for all. Fill loads that set as DS.Tables("ObjectsFound").
        DA = New SqlDataAdapter(strsql, CN)
        DS = New DataSet

        ' This allows 180 seconds instead of the SqlCommand default of 30, because the
        ' all-databases batch runs its query once per database.
        DA.SelectCommand.CommandTimeout = 180


        Try
            DA.Fill(DS, "ObjectsFound")
        Catch ex As SqlClient.SqlException
            ' SQL Server errors are handed to ErrorSQL; the method then returns without touching
            ' the grid.
            ErrorSQL(ex)
            Exit Sub
        Catch ex As Exception
            MsgBox("Unable to execute the SQL, Error = " & ex.Message.ToString, vbOKOnly, "ERROR")
            Exit Sub
        End Try
        ' Binding replaces the grid's previous contents. The export and copy methods below work
        ' only from what is bound here.
        GrdSearch.DataSource = DS.Tables("ObjectsFound")
        Cursor.Current = Cursors.Default

        ' CN is closed after each successful search; the next click reopens it by calling
        ' DBConnect at its start.
        CN.Close()

    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            ' Opens WELVATOHelp.pdf from the process's current directory, which is not necessarily
            ' the executable's folder, using the program the shell associates with the file. If
            ' the file or a handler is missing, Process.Start throws and the message is shown.
            System.Diagnostics.Process.Start(Environment.CurrentDirectory & "\WELVATOHelp.pdf")

        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, vbOKOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the whole grid to WELVATO_Temp.txt in the working directory, delimited by ^, then opens
    ''' that file in a new visible Excel instance. Excel is left running and is closed by the user.
    ''' </summary>
    Private Sub ExportToExcel()

        'Creates a txt file, in caret delimited format.
        ' Opens the text file in excel.

        Dim CurDir As String = Environment.CurrentDirectory
        Dim AppExcel As Microsoft.Office.Interop.Excel.Application

        Try
            'Export to caret delimited file
            If FileIO.FileSystem.FileExists(CurDir & "\WELVATO_Temp.txt") Then
                ' Any earlier temp file is deleted first, so the export writes a fresh file.
                FileIO.FileSystem.DeleteFile(CurDir & "\WELVATO_Temp.txt")
            End If
            ' Writes every grid row, not just the selection, with ^ between fields.
            GrdSearch.ExportToDelimitedFile(CurDir & "\WELVATO_Temp.txt", C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows, "^", "", "", True)
            'Create a new Excel object
            AppExcel = New Microsoft.Office.Interop.Excel.Application
            ' The same ^ is passed as the delimiter to Workbooks.Open, so Excel splits columns at
            ' the character the export used.
            AppExcel.Workbooks.Open(CurDir & "\WELVATO_Temp.txt", , , 6, , , , , "^")

            'Show it
            AppExcel.Visible = True
        Catch ex As Exception
            ' A failure at any step, whether deleting, exporting, starting Excel or opening the
            ' file, lands here. Only a message is shown.
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, vbOKOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the grid's own export dialog, so the user chooses the target file and format.
    ''' </summary>
    Private Sub ExportToFile()
        ' Let the user export the grid through the grid's export dialog.

        GrdSearch.ExportTo()
    End Sub

    ''' <summary>
    ''' Builds text from the selected rows crossed with the selected columns. Each cell is followed
    ''' by a tab and each row by CRLF, so 2 rows by 3 columns give two lines of three tab-ended
    ''' cells. The guard looks only at SelectedRows, so a selection of whole columns with no rows
    ''' shows the prompt instead.
    ''' </summary>
    Private Sub CopyGrid()
        ' Copy the selected range of cells to the clipboard

        Dim selRow As Integer, selCol As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim strClip As String

        If GrdSearch.SelectedRows.Count > 0 Then
            With GrdSearch
                For Each selRow In GrdSearch.SelectedRows
                    For Each selCol In GrdSearch.SelectedCols
                        strClip += (selCol.CellText(selRow) & vbTab)
                    Next
                    strClip += vbCrLf
                Next
                ' Passing False to SetDataObject keeps the text on the clipboard only while the
                ' application is running.
                Clipboard.SetDataObject(strClip, False)
                ' The reported size is columns by rows; for example, 3 columns and 2 rows read
                ' "Range of 3 x 2 cells".
                MessageBox.Show("Range of " & GrdSearch.SelectedCols.Count & " x " & GrdSearch.SelectedRows.Count & _
                " cells have been copied to the clipboard in TAB delimited format")
            End With
        Else
            MessageBox.Show("Please select a range of cells")
        End If
    End Sub


    ''' <summary>
    ''' Both Excel menu items run the same export method.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click, ExportToExcelToolStripMenuItem1.Click
        ExportToExcel()
    End Sub

    ''' <summary>
    ''' Both file-export menu items open the same grid export dialog.
    ''' </summary>
    Private Sub ExportToFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click, ExportToFileToolStripMenuItem1.Click
        ExportToFile()
    End Sub

    ''' <summary>
    ''' Both copy menu items run the same clipboard copy of the current grid selection.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopyToolStripMenuItem.Click, CopyToolStripMenuItem1.Click
        CopyGrid()
    End Sub

End Class
