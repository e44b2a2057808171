' Shows index physical statistics for a chosen database on the current SQL Server instance in a
' grid. On load the form opens one shared connection to master, fills the database list from
' sysdatabases, and applies the skin colors. That connection stays open until the form closes. The
' load button warns about slow scan modes, then queries sys.dm_db_index_physical_stats over the
' same connection and binds the result to the grid. Menu handlers copy the selected cells as
' tab-delimited text, export through the grid or through a caret-delimited temp file opened in
' Excel, or open the help PDF.
Imports System.Data
Imports System.Data.SqlClient
Public Class WelvatoTableStatistics

    ''' <summary>
    ''' Shared by LoadDropDowns and GetStats, each of which replaces it (and DS) with a new
    ''' instance, so the closing handler disposes only the instance assigned last.
    ''' </summary>
    Dim DA As SqlDataAdapter
    Dim DS As DataSet
    ''' <summary>
    ''' Assigned only in LoadDropDowns, over the table of database names.
    ''' </summary>
    Dim DV As DataView
    Dim cmd As New SqlCommand
    Dim strsql As String
    ''' <summary>
    ''' Filled by LoadDropDowns from GetAlternateConnection. A non-empty value switches the
    ''' connection from integrated security to the user and password taken from it.
    ''' </summary>
    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String
    ''' <summary>
    ''' LoadDropDowns runs before any skin check, so the connection and the database list exist even
    ''' when the Default skin skips all recoloring.
    ''' </summary>
    Private Sub FrmTableStatistics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDropDowns()
        Dim subCtl As Control = Nothing

        ' Any skin other than Default recolors the form. The checks compare exact runtime types
        ' rather than using TypeOf, so a control derived from, for example, TextBox is not matched
        ' and keeps its colors.
        If strSkin <> "Default" Then

            Dim ChartColorSet As C1.Win.C1Chart3D.ColorSetEnum = CType(Pcolorset, C1.Win.C1Chart3D.ColorSetEnum)
            Dim ChartColorGeneration As C1.Win.C1Chart.ColorGeneration = CType(PcolorGeneration, C1.Win.C1Chart.ColorGeneration)
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            ' Walks only the form's direct children. Deeper levels are reached explicitly, through
            ' tab pages and group boxes on them, one level each.
            For Each ctl As Control In Controls
                Dim ctlType = ctl.GetType
                If ctlType = GetType(TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(CheckedListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If ctlType = GetType(Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(System.Windows.Forms.ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If ctlType = GetType(DateTimePicker) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' Inside a TabControl, the children of each TabPage get the base skin. The page
                ' itself and any GroupBox on it get the odd-row colors instead.
                If ctlType = GetType(TabControl) Then
                    For Each tp As Control In ctl.Controls
                        Dim tpType = tp.GetType
                        If tpType = GetType(TabPage) Then
                            For Each cntrl As Control In tp.Controls
                                Dim cntrlType = cntrl.GetType
                                If cntrlType = GetType(TextBox) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If
                                If cntrlType = GetType(Button) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If
                                If cntrlType = GetType(ListBox) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If
                                If cntrlType = GetType(ComboBox) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If
                                If cntrlType = GetType(RadioButton) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If
                                If cntrlType = GetType(CheckBox) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If

                                If cntrlType = GetType(Label) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If
                                If cntrlType = GetType(RichTextBox) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If
                                If cntrlType = GetType(BindingNavigator) Then
                                    cntrl.BackColor = BGSkin
                                    cntrl.ForeColor = FGSkin
                                End If

                                If cntrlType = GetType(GroupBox) Then
                                    For Each subCtl In cntrl.Controls
                                        Dim subCtlType = subCtl.GetType
                                        If subCtlType = GetType(TextBox) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If
                                        If subCtlType = GetType(Button) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If
                                        If subCtlType = GetType(ListBox) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If
                                        If subCtlType = GetType(ComboBox) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If
                                        If subCtlType = GetType(RadioButton) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If
                                        If subCtlType = GetType(CheckBox) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If

                                        If subCtlType = GetType(Label) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If

                                        If subCtlType = GetType(DateTimePicker) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If

                                        If subCtlType = GetType(GroupBox) Then
                                            subCtl.BackColor = BGSkin
                                            subCtl.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' Set after the loop over its children, so the group box ends
                                    ' with the odd-row colors while its contents keep the base
                                    ' colors.
                                    cntrl.BackColor = OddRowBGSkin
                                    cntrl.ForeColor = OddRowFGSkin
                                End If
                            Next
                            tp.BackColor = OddRowBGSkin
                            tp.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If

                ' Row striping is applied to GrdTblStats by name rather than through ctl. Odd and
                ' even rows take separate skin colors.
                If ctlType = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                    GrdTblStats.OddRowStyle.BackColor = OddRowBGSkin
                    GrdTblStats.OddRowStyle.ForeColor = OddRowFGSkin
                    GrdTblStats.EvenRowStyle.BackColor = EvenRowBGSkin
                    GrdTblStats.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If
                If ctlType = GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' The 3D chart takes the odd-row colors, not the base ones used for the 2D chart.
                If ctlType = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the connection string, opens the shared connection CNA against master and adds each
    ''' database name to CboDatabase.
    ''' </summary>
    Private Sub LoadDropDowns()
        Dim i As Integer
        Dim CurrDB As String
        CurrDB = CurrentDB
        CurrDB = CurrentInstance
        CurrDB = CurrentDBInstance
        AlternateConnection = GetAlternateConnection(CurrentDBInstance)
        ' There are three cases: an alternate string with np: uses named pipes with its
        ' credentials, any other alternate string uses its credentials as is, and no alternate
        ' string uses the Windows identity of the process.
        If AlternateConnection <> "" Then
            AltUser = GetUserFromString(AlternateConnection)
            AltPwd = GetPWDFromString(AlternateConnection)
            If AlternateConnection.Contains("np:") Then
                ' Connect Timeout=0 makes the open wait without a time limit. The same holds in
                ' the other two branches.
                strConnection = "Data Source=np:" + CurrentDBInstance + ";Initial Catalog=master;" + _
                                                                          "Integrated Security=False;Connect Timeout=0;User ID = " + AltUser + ";" + _
                                                                          "Pwd = " + AltPwd
            Else
                strConnection = "Data Source=" + CurrentDBInstance + ";Initial Catalog=master;" + _
                                "Integrated Security=False;Connect Timeout=0;User ID = " + AltUser + ";" + _
                                "Pwd = " + AltPwd
            End If
        Else
            strConnection = "Data Source=" + CurrentDBInstance + ";Initial Catalog=master;" + _
                        "Integrated Security=True;Connect Timeout=0"
        End If

        CNA = New SqlConnection()
        CNA.ConnectionString = strConnection
        ' Opened here and left open. GetStats reuses this connection and the Closed handler closes
        ' it.
        CNA.Open()

        strsql = "use master; select name from sysdatabases;"
        DA = New SqlDataAdapter(strsql, CNA)
        DS = New DataSet
        DA.Fill(DS, "Databases")
        DV = New DataView(DS.Tables("Databases"))
        ' Items are appended in the order the query returns them, one entry per row of
        ' sysdatabases.
        For i = 0 To DV.Count - 1
            CboDatabase.Items.Add(DV(i).Item("name"))
        Next i
    End Sub

    Private Sub GetStats()
        Dim cmd As New SqlCommand
        Cursor.Current = Cursors.WaitCursor
        Dim cmptlevel As String
        ' The compatibility level is looked up first, in master, with the database name passed as
        ' a parameter.
        strsql = "use [master]; select compatibility_level from sys.databases where name = @DbName;"

        cmd.Connection = CNA
        cmd.CommandText = strsql
        cmd.Parameters.AddWithValue("@DbName", CboDatabase.Text)
        cmptlevel = cmd.ExecuteScalar
        ' Levels 70 and 80 stop the run with a message. Any other value proceeds to the statistics
        ' query.
        If cmptlevel = "80" Or cmptlevel = "70" Then
            MsgBox("Execution can not be completed. This Database compatibility level is set for SQL 2000 or less.", MsgBoxStyle.OkOnly, "Sorry")
        Else


            ' USE cannot take a parameter, so the name is bracket-quoted with each ] doubled: a
            ' database named a]b becomes [a]]b]. After the USE, DB_ID(), sysindexes and
            ' sys.objects all refer to that database. The three NULLs request every object, index
            ' and partition. A heap has no index name, so isnull shows HEAP. In modes other than
            ' LIMITED the function can return a row per index level, which is why Index_Level is
            ' listed.
            strsql = " use [" + CboDatabase.Text.Replace("]", "]]") + "]; " + _
                     "SELECT  object_name(IPS.object_Id) ""Table"", " + _
                     "isnull(IDX.name,'HEAP') ""Index"", Partition_number ""Partition"", " + _
                     "   Index_Type_Desc ""Index Type"", " + _
                     "Index_Depth ""Index depth""," + _
                     "  Index_Level, " + _
                     "  cast(avg_fragmentation_In_Percent as numeric(18,12))""AVG Fragmentation"", " + _
                     "Fragment_Count ""Fragment Count""," + _
                     "   cast(AVG_Fragment_Size_IN_Pages as numeric(18,12)) ""Fragment Size in Pages"", " + _
                     " Page_Count ""Page Count""," + _
                     "  cast(AVG_Page_Space_Used_IN_Percent as numeric(18,12)) ""AVG Page Space"", " + _
                     "Record_Count ""Record Count""," + _
                     "   MIN_record_size_in_bytes ""Min Record Size"", " + _
                     "MAX_record_size_in_bytes ""Max Record Size"", " + _
                     "AVG_record_size_in_bytes ""AVG Record Size in bytes"",  " + _
                     " schema_name(Ob.schema_id) ""Schema""" + _
                     "  FROM sys.dm_db_index_physical_stats(cast(DB_ID() as nvarchar(10)), NULL, NULL, NULL,@ScanLevel) IPS, " + _
                     " sysindexes IDX, " + _
                     " sys.objects Ob " + _
                     " where IDX.ID = IPS.object_ID " + _
                     " and IDX.indid = IPS.index_ID " + _
                     " and Ob.object_id = IPS.object_ID "

            DA = New SqlDataAdapter(strsql, CNA)
            ' A command timeout of 0 lets long SAMPLED or DETAILED scans run without being
            ' cancelled.
            DA.SelectCommand.CommandTimeout = 0
            ' The combo text is passed straight through as the scan mode. BtnLoad_Click only warns
            ' about values other than LIMITED and does not reject them.
            DA.SelectCommand.Parameters.AddWithValue("@ScanLevel", CboScanLevel.Text)
            DS = New DataSet
            ' On failure the grid keeps its previous data source, the wait cursor is cleared and
            ' the method returns.
            Try
                DA.Fill(DS, "TblStats")
            Catch ex As Exception
                MessageBox.Show("ERROR: Procedure WELVATO_Get_Table_Statistics Failed" & vbCrLf & ex.Message.ToString, "Query Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Cursor.Current = Cursors.Default
                Exit Sub
            End Try
            ' Column indexes follow the SELECT order: 0 Table, 1 Index, 3 Index Type, 6 AVG
            ' Fragmentation, 8 Fragment Size in Pages and 14 AVG Record Size in bytes are widened
            ' to 180. Reordering the query columns shifts which columns these widths hit.
            GrdTblStats.DataSource = DS.Tables("TblStats")
            GrdTblStats.Splits(0).DisplayColumns(0).Width = 180
            GrdTblStats.Splits(0).DisplayColumns(1).Width = 180
            GrdTblStats.Splits(0).DisplayColumns(3).Width = 180
            GrdTblStats.Splits(0).DisplayColumns(6).Width = 180
            GrdTblStats.Splits(0).DisplayColumns(8).Width = 180
            GrdTblStats.Splits(0).DisplayColumns(14).Width = 180
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub BtnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLoad.Click
        ' The comparison is case-sensitive, so any text other than exactly LIMITED prompts,
        ' including lowercase limited. Cancel returns without querying.
        If CboScanLevel.Text <> "LIMITED" Then
            Dim Ans As MsgBoxResult
            Ans = MsgBox("Selecting SAMPLED or DETAILED can take a considerable amount of time, especially" & vbCrLf & _
                         " on large databases. Consider using LIMITED instead. Hit Cancel to change your" & vbCrLf & _
                         " selection or OK to continue.", MsgBoxStyle.OkCancel, "NOTE")
            If Ans = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If


        GetStats()
    End Sub

    ''' <summary>
    ''' Closes the shared connection opened in LoadDropDowns. This runs after FormClosing has
    ''' already disposed the data objects and the grid.
    ''' </summary>
    Private Sub FrmTableStatistics_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        CNA.Close()
    End Sub

    ''' <summary>
    ''' The PDF is looked up in the process's current working directory, which is not necessarily
    ''' the executable's folder. Process.Start opens it with the registered viewer, and any failure
    ''' is only reported.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            Dim WELVATOPath As String = Environment.CurrentDirectory
            Process.Start(WELVATOPath & "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, vbOKOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the whole grid to a caret-delimited temp file in the current directory, then has
    ''' Excel parse that file.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        Dim objXLS As Microsoft.Office.Interop.Excel.Application
        Dim strPath As String = Environment.CurrentDirectory
        Try
            ' Any earlier temp file is removed first so the export starts fresh.
            If FileIO.FileSystem.FileExists(strPath & "\WELVATO_Temp.txt") Then
                FileIO.FileSystem.DeleteFile(strPath & "\WELVATO_Temp.txt")
            End If

            ' AllRows exports every row regardless of the selection, and ^ is the field delimiter
            ' that Excel is told to expect below.
            GrdTblStats.ExportToDelimitedFile(strPath & "\WELVATO_Temp.txt", C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows,
                                              "^", "", "", True)

            ' Excel is created late-bound from its ProgId and assigned to the Interop
            ' Application variable.
            objXLS = CreateObject("Excel.Application")
            ' In Workbooks.Open the fourth argument, Format 6, tells Excel to split fields on the
            ' custom Delimiter given as the ninth argument. That delimiter is the same ^ used for
            ' the export.
            objXLS.Workbooks.Open(strPath & "\WELVATO_Temp.txt",,,6,,,,,"^")
            ' Excel is made visible and left running for the user; it is not quit here.
            objXLS.Visible = True

        Catch ex As Exception
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, vbOKOnly, "ERROR")
        End Try
    End Sub

    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        ' Export is handled entirely by the grid's own ExportTo.
        GrdTblStats.ExportTo()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        CopyData()
    End Sub

    ''' <summary>
    ''' Builds text from the intersection of the selected rows and the selected columns. Every cell
    ''' is followed by a tab and every row by CRLF, so 2 rows by 3 columns give two lines of three
    ''' tab-terminated values. If rows are selected but no columns, only empty lines are copied.
    ''' </summary>
    Private Sub CopyData()
        If GrdTblStats.SelectedRows.Count <= 0 Then
            MessageBox.Show("Please select a range of cells")
        Else
            Dim Str As String = ""
            For Each i As Integer In GrdTblStats.SelectedRows
                For Each Col As C1.Win.C1TrueDBGrid.C1DataColumn In GrdTblStats.SelectedCols
                    ' CellText takes the row index from SelectedRows, so the value is read as the
                    ' grid currently displays it.
                    Str &= Col.CellText(i) & Chr(9)
                Next
                Str &= vbCrLf
            Next
            ' Passing False means the text is not kept on the clipboard after the application
            ' exits.
            Clipboard.SetDataObject(Str, False)
            ' The message reports columns first, then rows, for example 3 x 2 for the case above.
            Lblmessage.Text = "Range of " & GrdTblStats.SelectedCols.Count & " x " & GrdTblStats.SelectedRows.Count & " cells have been copied to the clipboard in TAB delimited format"
        End If
    End Sub

    ''' <summary>
    ''' Disposes the view, data set and adapter last assigned, then the grid. The Closed handler
    ''' runs afterwards and closes the connection.
    ''' </summary>
    Private Sub WelvatoTableStatistics_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DV.Dispose()
        DS.Dispose()
        DA.Dispose()
        cmd.Dispose()
        GrdTblStats.Dispose()
    End Sub



End Class
