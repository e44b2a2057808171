' Windows Forms screen that checks a SQL script against a server and database. On load it restores
' the server, database and script from shared values and recolours its controls to the current
' skin. Closing the form clears those shared values. The QA button drives the work: it reopens the
' shared connection, reallocates the shared arrays, counters and DataTables, runs CleanCode, then
' runs each check whose checkbox is ticked, and finally LoadTextBox2. UpdateProgress moves the bar
' and status label between steps.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server

Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    Private Sub DIABSQLCodeCheck_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Clearing these shared values makes the next Load skip its restore branch, so a reopened
        ' form starts with only CurrentDBInstance in the server box and no database or script.
        MyQueryServer = ""
        MyQueryDatabase = ""
        MyQueryScript = ""

    End Sub

    Private Sub DIABSQLCodeCheck_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        ' Process.Start opens the PDF with whatever program the shell associates with it. It
        ' throws if the file is missing, which sends control to the fallback search below.
        Try
            Dim strPath As String = Environment.CurrentDirectory
            System.Diagnostics.Process.Start(strPath & "\" & "WELVATO SQL Code Checker.pdf")

        Catch ex1 As Exception

            Try
                Dim strPath As String
                ' The second attempt looks in the application's base directory instead of the
                ' working directory, which can differ when the program is started from a shortcut
                ' or another folder. No separator is added before the file name here.
                strPath = AppDomain.CurrentDomain.BaseDirectory
                System.Diagnostics.Process.Start(strPath & "WELVATO SQL Code Checker.pdf")

            Catch ex2 As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " + ex2.Message, vbOKOnly, "Non Critical ERROR")

            End Try

        End Try

    End Sub

    Private Sub DIABSQLCodeCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '=== Set Initial Values
        TxtServer.Text = CurrentDBInstance

        ' The restore only happens when the stored server name is longer than one character. A
        ' one-character value such as "." is treated as unset, so the box keeps CurrentDBInstance.
        If MyQueryServer.Length > 1 Then
            TxtServer.Text = MyQueryServer
            CboDatabase.Text = MyQueryDatabase
            RichTextBox1.Text = MyQueryScript
        End If

        '=== Change Color to Skin if required
        If strSkin <> "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Only the form's direct children are visited here. The type test uses exact identity,
            ' so a control whose class derives from a listed type (for example a subclass of
            ' TextBox) is not recoloured.
            For Each ctm As Control In Me.Controls
                Dim ctmType As Type = ctm.GetType()
                If ctmType Is GetType(TextBox) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(Button) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(ListBox) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(CheckedListBox) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(ComboBox) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(RadioButton) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(GroupBox) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(CheckBox) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(Panel) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(RichTextBox) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(MenuStrip) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(Label) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(ToolStrip) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                If ctmType Is GetType(DateTimePicker) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                ' Tab controls are walked three levels deep: each TabPage, the controls on it, and
                ' the direct children of any GroupBox on the page. Controls nested further down
                ' keep their designer colours.
                If ctmType Is GetType(TabControl) Then
                    For Each tbpage As Control In ctm.Controls
                        Dim tpType As Type = tbpage.GetType
                        If tpType Is GetType(TabPage) Then
                            For Each cts As Control In tbpage.Controls
                                Dim ctstype As Type = cts.GetType()
                                If ctstype Is GetType(TextBox) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(Button) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(ListBox) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(ComboBox) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(RadioButton) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(CheckBox) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(Label) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(RichTextBox) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                If ctstype Is GetType(BindingNavigator) Then
                                    cts.BackColor = BGSkin
                                    cts.ForeColor = FGSkin
                                End If
                                ' Inside a GroupBox on a tab page, a child GroupBox gets the main
                                ' skin colours, but its own children are not visited.
                                If ctstype Is GetType(GroupBox) Then
                                    Dim ctl As Control
                                    For Each ctl In cts.Controls
                                        Dim ctltype As Type = ctl.GetType()
                                        If ctltype Is GetType(TextBox) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(Button) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(ListBox) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(ComboBox) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(RadioButton) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(CheckBox) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(Label) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(DateTimePicker) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                        If ctltype Is GetType(GroupBox) Then
                                            ctl.BackColor = BGSkin
                                            ctl.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' The group box itself is set to the odd-row colours after its
                                    ' children. Group boxes on tab pages are therefore tinted
                                    ' differently from top-level group boxes, which get BGSkin.
                                    cts.BackColor = OddRowBGSkin
                                    cts.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' Each tab page also takes the odd-row colours, so the page background
                            ' matches its group boxes rather than the form.
                            tbpage.BackColor = OddRowBGSkin
                            tbpage.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                ' When any C1TrueDBGrid is met, the row styles of all five named grids are set at
                ' once. With five grids on the form this block runs five times and writes the same
                ' values each time.
                If ctmType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin

                    DG_Columns.OddRowStyle.BackColor = OddRowBGSkin
                    DG_Columns.OddRowStyle.ForeColor = OddRowFGSkin
                    DG_Columns.EvenRowStyle.BackColor = EvenRowBGSkin
                    DG_Columns.EvenRowStyle.ForeColor = EvenRowFGSkin

                    DG_Indexes.OddRowStyle.BackColor = OddRowBGSkin
                    DG_Indexes.OddRowStyle.ForeColor = OddRowFGSkin
                    DG_Indexes.EvenRowStyle.BackColor = EvenRowBGSkin
                    DG_Indexes.EvenRowStyle.ForeColor = EvenRowFGSkin

                    DG_Relations.OddRowStyle.BackColor = OddRowBGSkin
                    DG_Relations.OddRowStyle.ForeColor = OddRowFGSkin
                    DG_Relations.EvenRowStyle.BackColor = EvenRowBGSkin
                    DG_Relations.EvenRowStyle.ForeColor = EvenRowFGSkin

                    DG_TableNames.OddRowStyle.BackColor = OddRowBGSkin
                    DG_TableNames.OddRowStyle.ForeColor = OddRowFGSkin
                    DG_TableNames.EvenRowStyle.BackColor = EvenRowBGSkin
                    DG_TableNames.EvenRowStyle.ForeColor = EvenRowFGSkin

                    DG_Variables.OddRowStyle.BackColor = OddRowBGSkin
                    DG_Variables.OddRowStyle.ForeColor = OddRowFGSkin
                    DG_Variables.EvenRowStyle.BackColor = EvenRowBGSkin
                    DG_Variables.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If
                If ctmType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctm.BackColor = BGSkin
                    ctm.ForeColor = FGSkin
                End If
                ' The 3D chart uses the odd-row pair, whereas the 2D chart uses the main skin
                ' pair.
                If ctmType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctm.BackColor = OddRowBGSkin
                    ctm.ForeColor = OddRowFGSkin
                End If
            Next
        End If

    End Sub

    Private Sub CmdQAAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQAAll.Click

        Dim SaveFontStyle As Font = RichTextBox1.SelectionFont

        ' cn.Close() added 6/15/2009 to reset connection so as to avoid a problem with a timeout error
        Try
            ' If reopening fails, the sub exits before any shared state is reset, so the previous
            ' run's arrays, tables and output stay as they were.
            cn.Close()
            cn.Open()

        Catch ex As Exception
            MsgBox("There was a problem renewing the connecting to the server. Please try again." & Chr(10) & "ERROR: " & ex.Message, vbOKOnly, "ERROR")
            Exit Sub

        End Try

        ' The output box and progress bar are cleared before the new run so results from separate
        ' runs are never mixed.
        ProgressBar1.Value = 0
        RichTextBox2.Clear()

        ' ReDim without Preserve throws away earlier contents. VB bounds are inclusive, so (250,
        ' 2) allocates 251 rows of 3 slots, indices 0 to 250 and 0 to 2.
        ReDim Table_Names_Array(250, 2)
        ReDim Variable_Array(500, 2)
        VariableCnt = 0

        ' Each DataTable is rebuilt on every click rather than cleared, so rows from an earlier
        ' run cannot survive. Line Number columns are Int32 so they can sort numerically.
        dtv = New DataTable
        dtv.Columns.Add("Variable Name", Type.GetType("System.String"))
        dtv.Columns.Add("Variable Type", Type.GetType("System.String"))
        dtv.Columns.Add("Line Number", Type.GetType("System.Int32"))

        dt = New DataTable
        dt.Columns.Add("TableName", Type.GetType("System.String"))
        dt.Columns.Add("Alias", Type.GetType("System.String"))
        dt.Columns.Add("Line Number", Type.GetType("System.Int32"))

        ReDim Joined_Columns_Array(250, 2)

        dtr = New DataTable
        dtr.Columns.Add("Left Variable", Type.GetType("System.String"))
        dtr.Columns.Add("Right Variable", Type.GetType("System.String"))
        dtr.Columns.Add("Line Number", Type.GetType("System.Int32"))

        RelationCount = 0

        dtx = New DataTable
        dtx.Columns.Add("Table Name", Type.GetType("System.String"))
        dtx.Columns.Add("Index Name", Type.GetType("System.String"))
        dtx.Columns.Add("Column Name", Type.GetType("System.String"))

        ReDim Indexed_Columns_Array(500, 3)
        IdxRecCount = 0
        ' The listing string and its count are reset together to the same starting value, so the
        ' index-collection state begins identically on every run.
        UsedIndexListing = "ZZZ"

        dtc = New DataTable
        dtc.Columns.Add("Table Name", Type.GetType("System.String"))
        dtc.Columns.Add("Column Name", Type.GetType("System.String"))
        dtc.Columns.Add("Data Type", Type.GetType("System.String"))

        ' Columns_Array is far larger than the other arrays (5001 rows of 4 slots), because it
        ' holds one row per column across the tables involved.
        ReDim Columns_Array(5000, 3)
        ColRecCount = 0
        UsedTableListing = "ZZZ"

        ReDim TableScan_Array(100, 3)
        ScanCount = 0

        dtTextBox = New DataTable
        dtTextBox.Columns.Add("Line Number", Type.GetType("System.Int32"))
        dtTextBox.Columns.Add("Error Text", Type.GetType("System.String"))

        ' CleanCode always runs first. If it sets NoProcessFlag, the run stops here, leaving the
        ' bar at 10 and the status reading "Cleaning the Code" with no later step performed.
        UpdateProgress(10, "Cleaning the Code")
        CleanCode()
        If NoProcessFlag = True Then
            Exit Sub
        End If

        ' Temp-table columns are gathered whatever checkboxes are ticked, before any of the
        ' optional checks run.
        GetTempTableColumns()

        ' Splitting and relation comparison form one unit. When the box is ticked, progress jumps
        ' from 15 straight to 80, because SplitProcedures reports no steps through this method.
        If ChkboxRelations.Checked = True Then
            LblStatus.Text = "Splitting Procedures."
            UpdateProgress(15, "Splitting Procedures")
            SplitProcedures()

            UpdateProgress(80, "Comparing Relations")
            CompareRelations()
        End If

        ' The optional checks run in a fixed order: scans, rules, permissions, updates. Each runs
        ' only if its box is ticked, and the bar advances only for the steps that actually run.
        If ChkBoxScans.Checked = True Then
            UpdateProgress(84, "Searching for Table Scans")
            ScanCount = 0
            ScanForTableScans()
        End If

        If ChkboxRules.Checked = True Then
            UpdateProgress(88, "Checking Rules")
            ChkRules()
        End If

        If ChkBoxPermissions.Checked = True Then
            UpdateProgress(90, "Checking Permissions")
            ChkPermissions()
        End If

        If ChkBoxUpdates.Checked = True Then
            UpdateProgress(93, "Checking For Updates")
            ChkForUpdates()
        End If

        ' The display load runs on every completed pass, even with no checks ticked, so the
        ' results box reflects whatever the cleaning step and any selected checks produced.
        UpdateProgress(96, "Loading TextData for Display")
        LoadTextBox2()

        UpdateProgress(100, "Done")

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' The bar value must lie within the bar's Minimum and Maximum or the assignment throws. The
    ''' values passed in this form run from 10 to 100.
    ''' </summary>
    Private Sub UpdateProgress(ByVal barvalue As Integer, ByVal Label As String)

        ProgressBar1.Value = barvalue
        LblStatus.Text = Label
        ' The whole check runs on the UI thread. DoEvents lets the new bar value and label repaint
        ' mid-run, but it also processes queued input such as a second click on the QA button.
        Application.DoEvents()

    End Sub

End Class
