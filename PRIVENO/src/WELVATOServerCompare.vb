' Compares SQL Server instances side by side. The form reads server names and their version text
' from the INI file into a two-column array and shows them as a checked list. For the report
' picked in the combo box, it connects to each checked server in turn, runs a query chosen by that
' server's version, and appends every server's rows to one shared DataTable bound to the grid.
' GetConnection and UpdateGrid share the current server through AllSvr and AllSvrVersion, and
' GetConnection blanks AllSvr to tell UpdateGrid that no connection was opened. Results can then
' be copied as tab-separated text, exported through the grid, or opened in Excel through a
' caret-delimited temporary file.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports C1.Win.C1TrueDBGrid
''' <summary>
''' Per-server state lives in module-level fields that each pass of UpdateGrid overwrites, so
''' servers are processed strictly one after another and never in parallel.
''' </summary>
Public Class WELVATOServerCompare
    ''' <summary>
    ''' Connection for the server being queried. GetConnection replaces it with a new instance for
    ''' each server, and UpdateGrid closes it once that server's report has run or been refused.
    ''' </summary>
    Dim SQLConn As SqlConnection
    ''' <summary>
    ''' Name of the server handled in the current UpdateGrid iteration. GetConnection sets it to an
    ''' empty string when both connection attempts fail, and UpdateGrid then skips the query for
    ''' that server.
    ''' </summary>
    Dim AllSvr As String
    ''' <summary>
    ''' Version text from the server's ServerVer entry, for example 2008. It selects which query
    ''' variant runs and is Nothing when the INI gave no version for that server.
    ''' </summary>
    Dim AllSvrVersion As String
    ''' <summary>
    ''' Server table filled from the INI file: 101 rows (indexes 0 to 100), with the section name in
    ''' column 0 and the version in column 1. The first empty or Nothing name marks the end of the
    ''' used rows, and both LoadListbox and UpdateGrid stop there.
    ''' </summary>
    Dim strArray(100, 1) As String
    ''' <summary>
    ''' Index of the last row written by Load_INI_into_Array. It starts at -1 so the first section
    ''' lands in row 0, and it can end at 101 when the file has more sections than rows.
    ''' </summary>
    Dim intArrayCnt As Int16
    Dim strArrayCurrentKey As Int16
    Dim blnUpdatePending As Boolean
    Dim strDeletedServer As String
    ''' <summary>
    ''' Query text for the chosen report. The literal NOGO is a marker meaning this server's version
    ''' has no matching query.
    ''' </summary>
    Dim strsql As String
    ''' <summary>
    ''' Rebuilt for every server with that server's connection and query text.
    ''' </summary>
    Dim DA As SqlDataAdapter
    ''' <summary>
    ''' Holds the ReportData table that gathers rows from all checked servers; a new DataSet is
    ''' created at the start of every UpdateGrid.
    ''' </summary>
    Dim DS As DataSet
    Dim cmd As New SqlCommand
    Dim CurrentProc As String
    ''' <summary>
    ''' Set inside UpdateGrid when the current array row's name matches a checked list entry.
    ''' </summary>
    Dim CheckedItem As Boolean
    ''' <summary>
    ''' When not empty, GetConnection takes the user and password from this text and uses SQL
    ''' authentication instead of Windows authentication. If the text contains np:, a named-pipes
    ''' data source is used.
    ''' </summary>
    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String


    ''' <summary>
    ''' The server array must be filled before the list box, because LoadListbox reads that array.
    ''' Skin colors are applied afterwards, only when a non-default skin is set.
    ''' </summary>
    Private Sub WELVATOServerCompare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_INI_into_Array()
        LoadListbox()

        ' Controls are matched by exact type, so a subclass of a listed type is left with its own
        ' colors. For most top-level types only the control itself is recolored and its children
        ' are not visited; tab controls and the C1 grid have their own branches below.
        If strSkin <> "Default" Then
            ' Windows Forms
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            For Each _control As Control In Me.Controls
                Select Case _control.[GetType]()
                    Case GetType(TextBox)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(Button)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(ListBox)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(CheckedListBox)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(ComboBox)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(RadioButton)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(GroupBox)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(CheckBox)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(Panel)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(RichTextBox)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(MenuStrip)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(Label)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(ToolStrip)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    Case GetType(DateTimePicker)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    ' Tab controls are handled two levels deep. Each tab page's direct children
                    ' are recolored, and group boxes on a page also have their direct children
                    ' recolored. The page and those group boxes themselves take the odd-row colors
                    ' rather than the base ones.
                    Case GetType(TabControl)
                        'Select all the Tab Controls
                        For Each Tab As Control In _control.Controls
                            'Select those controls of type TabPage
                            If Tab.[GetType]() Is GetType(TabPage) Then
                                'Loop through all the controls in the tab
                                For Each _ctlTab As Control In Tab.Controls
                                    Select Case _ctlTab.[GetType]()
                                        Case GetType(TextBox)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(Button)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(ListBox)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(ComboBox)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(RadioButton)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(CheckBox)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(Label)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(RichTextBox)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select
                                        Case GetType(BindingNavigator)
                                            _ctlTab.BackColor = BGSkin
                                            _ctlTab.ForeColor = FGSkin
                                            Exit Select

                                        Case GetType(GroupBox)
                                            Dim _ctlgrp As Control
                                            For Each _ctlgrp In _ctlTab.Controls
                                                Select Case _ctlgrp.[GetType]()
                                                    Case GetType(TextBox)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(Button)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(ListBox)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(ComboBox)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(RadioButton)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(CheckBox)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(Label)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(DateTimePicker)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                    Case GetType(GroupBox)
                                                        _ctlgrp.BackColor = BGSkin
                                                        _ctlgrp.ForeColor = FGSkin
                                                        Exit Select
                                                End Select
                                            Next
                                            ' The group box itself gets the odd-row pair, while
                                            ' the children handled in the loop above got the base
                                            ' pair.
                                            _ctlTab.BackColor = OddRowBGSkin
                                            _ctlTab.ForeColor = OddRowFGSkin
                                            Exit Select
                                    End Select
                                Next
                                Tab.BackColor = OddRowBGSkin
                                Tab.ForeColor = OddRowFGSkin
                            End If
                        Next
                        Exit Select
                    ' The grid's background takes the base colors, and its alternating row styles
                    ' get the odd and even pairs. Those row styles are set on GrdReports by name,
                    ' whichever grid instance the loop matched.
                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        GrdReports.OddRowStyle.BackColor = OddRowBGSkin
                        GrdReports.OddRowStyle.ForeColor = OddRowFGSkin
                        GrdReports.EvenRowStyle.BackColor = EvenRowBGSkin
                        GrdReports.EvenRowStyle.ForeColor = EvenRowFGSkin
                        Exit Select
                    Case GetType(C1.Win.C1Chart.C1Chart)
                        _control.BackColor = BGSkin
                        _control.ForeColor = FGSkin
                        Exit Select
                    ' The 3D chart takes the odd-row pair instead of the base pair used for the 2D
                    ' chart.
                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        _control.BackColor = OddRowBGSkin
                        _control.ForeColor = OddRowFGSkin
                        Exit Select
                End Select
            Next
        End If

    End Sub
    ''' <summary>
    ''' Adds each server name from the array as an already-checked item, so every server read from
    ''' the INI starts selected after the form loads.
    ''' </summary>
    Private Sub LoadListbox()
        For i = 0 To strArray.GetUpperBound(0)
            ' In Visual Basic an unset (Nothing) string compares equal to an empty string, so the
            ' first unused array row after the last section ends the loop.
            If strArray(i, 0) = "" Then
                Exit For
            Else
                CheckedListBox1.Items.Add(strArray(i, 0), True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Scans the INI file line by line, turns each section header into a server row, and attaches
    ''' the following ServerVer value to that row. For example, a header [SQL01] followed by
    ''' ServerVer=2008 gives the row (SQL01, 2008).
    ''' </summary>
    Private Sub Load_INI_into_Array()
        Dim ini As String
        Using objReader As New System.IO.StreamReader(g_strINIFilePath)
            ' A value of -1 means no section has been seen yet, so a ServerVer line before the
            ' first server section is dropped by the range check below.
            intArrayCnt = -1
            Do
                ' ReadLine returns Nothing at end of file. The checks below then treat it as an
                ' empty string, nothing is stored, and the Loop Until test ends the loop.
                ini = objReader.ReadLine
                ' Any header whose name starts with Servers is not treated as a server and does
                ' not advance the counter. A ServerVer line under such a header therefore lands on
                ' the previously read server.
                If Strings.Left(ini, 1) = "[" And Mid(ini, 2, 7) <> "Servers" Then
                    ' The counter stops one past the last row: at 100 it becomes 101, and from
                    ' then on neither this increment nor the store below runs. Sections after the
                    ' 101st are dropped instead of overflowing the array.
                    If intArrayCnt <= UBound(strArray, 1) Then intArrayCnt = intArrayCnt + 1
                    ' Mid(ini, 2, Len(ini) - 2) drops the first and last characters. [SQL01] has
                    ' length 7, so 5 characters from position 2 give SQL01.
                    If intArrayCnt <= UBound(strArray, 1) Then strArray(intArrayCnt, 0) = Mid(ini, 2, Len(ini) - 2)
                ElseIf Strings.Left(ini, 9) = "ServerVer" AndAlso intArrayCnt >= 0 AndAlso intArrayCnt <= UBound(strArray, 1) Then
                    ' Mid from position 11 skips the ten characters of ServerVer=, so
                    ' ServerVer=2012 stores 2012. A later ServerVer line in the same section
                    ' overwrites the earlier one.
                    strArray(intArrayCnt, 1) = Mid(ini, 11)
                End If
            Loop Until ini Is Nothing
            objReader.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Reruns the current report for the currently checked servers without changing the report
    ''' choice.
    ''' </summary>
    Private Sub CmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRefresh.Click
        UpdateGrid()
    End Sub
    ''' <summary>
    ''' Runs the selected report against every checked server in array order and binds the combined
    ''' result to the grid. Each server gets its own connection, query and Fill into the same
    ''' ReportData table, so rows from all servers end up in one table. Failures for one server are
    ''' written to TxtError, and the loop moves on to the next server.
    ''' </summary>
    Private Sub UpdateGrid()
        Dim i As Integer
        Dim chkobj As Object
        Cursor.Current = Cursors.WaitCursor
        ' Errors from the previous run are cleared; every server failure below appends its own
        ' block to this box.
        TxtError.Text = ""
        ' A fresh DataSet keeps the grid from mixing rows of two runs or two report types.
        DS = New DataSet()
        For i = 0 To strArray.GetUpperBound(0)
            ' These fields are overwritten each iteration, so GetConnection reads the server for
            ' this row.
            AllSvr = strArray(i, 0)
            AllSvrVersion = strArray(i, 1)
            ' Reset for every row so a match found for the previous server does not carry over.
            CheckedItem = False
            ' Matching is by text, so an array row is linked to its list entry only by name. Two
            ' sections with the same name would both run when that name is checked.
            For Each chkobj In CheckedListBox1.CheckedItems
                If chkobj.ToString = AllSvr Then
                    CheckedItem = True
                    Exit For
                End If
            Next
            ' The first unused row ends the pass. This test comes after the checked-item search
            ' but before any connection is attempted.
            If AllSvr = "" Then Exit For
            If CheckedItem = True Then
                ' After this call AllSvr is empty if no connection could be opened, and the next
                ' test then skips the query.
                GetConnection()

                ' This second name check catches the case where GetConnection cleared AllSvr after
                ' a failed connection.
                If AllSvr <> "" Then
                    'BEGIN Full backup comparison
                    If CboReport.Text = "Full Backups" Then
                        LblDescription.Text = "Show the last two full backups within the last 7 days for all servers"
                        ' Works on msdb backup history. Subquery b finds, per database, the newest
                        ' full backup (type D) started in the last 7 days. The outer query joins
                        ' every earlier full backup of that database and keeps the latest of those
                        ' as the previous one, so the previous backup may be older than 7 days,
                        ' and a database with no earlier full backup drops out. datepart(dw)
                        ' numbers follow the session DATEFIRST setting; with the default of 7, 1
                        ' is Sunday.
                        strsql = " use msdb;  select @Server as Server, c.database_name as [Database],   " + _
                        "convert(varchar(25),c.last_backup_date,0) as [Last Backup Date],   " + _
                        "convert(varchar(25),c.prev_backup_date,0) as [Prev Backup Date],   " + _
                        "datediff(hh,c.prev_backup_date, c.last_backup_date) as [Hours Difference],   " + _
                        "datediff(dd,c.prev_backup_date, c.last_backup_date) as [Days Difference],  " + _
                        "case datepart(dw, last_backup_date) " + _
                        " when 1 then 'Sun'   " + _
                        " when 2 then 'Mon'   " + _
                        " when 3 then 'Tues'  " + _
                        " when 4 then 'Wed'   " + _
                        " when 5 then 'Thur'   " + _
                        " when 6 then 'Fri'    " + _
                        " when 7 then 'Sat'   " + _
                        " else 'NA'   " + _
                        " end  as 'Last Backup Day'  " + _
                        " from  (select a.database_name as database_name,   " + _
                        "max(a.backup_start_date) as [prev_backup_date],   " + _
                        "max(b.backup_start_date) as [last_backup_date]   " + _
                        "from backupset as a, " + _
                        " (select database_name, max(backup_start_date) backup_start_date  " + _
                        " from backupset " + _
                        " where(backup_start_date > getdate() - 7) " + _
                        " and type = 'D' " + _
                        " group by database_name) as b " + _
                        " where(a.database_name = b.database_name) " + _
                        " and a.backup_start_date < b.backup_start_date " + _
                        " and type = 'D' " + _
                        " group by a.database_name) as c   "
                        ' End of Full Backup comparison
                        'Begin Diffrential backup comparison
                    ElseIf CboReport.Text = "Differential Backups" Then
                        LblDescription.Text = "Show the last two Differential backups within the last 7 days for all servers"
                        ' Same query as the full-backup report, but with type I (differential).
                        ' Both difference columns count date-part boundaries crossed, not elapsed
                        ' time: a previous backup at 23:00 and a last one at 01:00 the next day
                        ' give 2 hours and 1 day.
                        strsql = " use msdb;  select @Server as Server, c.database_name as [Database],   " + _
                        "convert(varchar(25),c.last_backup_date,0) as [Last Backup Date],   " + _
                        "convert(varchar(25),c.prev_backup_date,0) as [Prev Backup Date],   " + _
                        "datediff(hh,c.prev_backup_date, c.last_backup_date) as [Hours Difference],   " + _
                        "datediff(dd,c.prev_backup_date, c.last_backup_date) as [Days Difference],  " + _
                        "case datepart(dw, last_backup_date) " + _
                        " when 1 then 'Sun'   " + _
                        " when 2 then 'Mon'   " + _
                        " when 3 then 'Tues'  " + _
                        " when 4 then 'Wed'   " + _
                        " when 5 then 'Thur'   " + _
                        " when 6 then 'Fri'    " + _
                        " when 7 then 'Sat'   " + _
                        " else 'NA'   " + _
                        " end  as 'Last Backup Day'  " + _
                        " from  (select a.database_name as database_name,   " + _
                        "max(a.backup_start_date) as [prev_backup_date],   " + _
                        "max(b.backup_start_date) as [last_backup_date]   " + _
                        "from backupset as a, " + _
                        " (select database_name, max(backup_start_date) backup_start_date  " + _
                        " from backupset " + _
                        " where(backup_start_date > getdate() - 7) " + _
                        " and type = 'I' " + _
                        " group by database_name) as b " + _
                        " where(a.database_name = b.database_name) " + _
                        " and a.backup_start_date < b.backup_start_date " + _
                        " and type = 'I' " + _
                        " group by a.database_name) as c   "
                        'End Diffrential backup comparison
                        'Begin Log backup comparison
                    ElseIf CboReport.Text = "Transaction Backups" Then
                        LblDescription.Text = "Show the last two transaction backups within the last 7 days for all servers"
                        ' Same query again with type L (log backups). Two log backups within the
                        ' same clock hour cross no hour boundary, so their Hours Difference reads
                        ' 0.
                        strsql = " use msdb;  select @Server as Server, c.database_name as [Database],   " + _
                        "convert(varchar(25),c.last_backup_date,0) as [Last Backup Date],   " + _
                        "convert(varchar(25),c.prev_backup_date,0) as [Prev Backup Date],   " + _
                        "datediff(hh,c.prev_backup_date, c.last_backup_date) as [Hours Difference],   " + _
                        "datediff(dd,c.prev_backup_date, c.last_backup_date) as [Days Difference],  " + _
                        "case datepart(dw, last_backup_date) " + _
                        " when 1 then 'Sun'   " + _
                        " when 2 then 'Mon'   " + _
                        " when 3 then 'Tues'  " + _
                        " when 4 then 'Wed'   " + _
                        " when 5 then 'Thur'   " + _
                        " when 6 then 'Fri'    " + _
                        " when 7 then 'Sat'   " + _
                        " else 'NA'   " + _
                        " end  as 'Last Backup Day'  " + _
                        " from  (select a.database_name as database_name,   " + _
                        "max(a.backup_start_date) as [prev_backup_date],   " + _
                        "max(b.backup_start_date) as [last_backup_date]   " + _
                        "from backupset as a, " + _
                        " (select database_name, max(backup_start_date) backup_start_date  " + _
                        " from backupset " + _
                        " where(backup_start_date > getdate() - 7) " + _
                        " and type = 'L' " + _
                        " group by database_name) as b " + _
                        " where(a.database_name = b.database_name) " + _
                        " and a.backup_start_date < b.backup_start_date " + _
                        " and type = 'L' " + _
                        " group by a.database_name) as c   "
                        'End Log backup comparison
                        'Begin Jobs executing comparison
                    ElseIf CboReport.Text = "Jobs Executing" Then
                        LblDescription.Text = "Show all currently executing scheduled jobs "
                        ' Only the versions listed here get a query. Any other version text,
                        ' including a missing one, falls through to NOGO and is reported instead
                        ' of being run.
                        If AllSvrVersion = "2005" Or AllSvrVersion = "2008" Or AllSvrVersion = "2012" Or AllSvrVersion = "2014" Or AllSvrVersion = "2016" Or AllSvrVersion = "2017" Then
                            ' Copies the agent's job list into a temporary table, joins it to the
                            ' job names, keeps jobs in states 1, 2, 3 or 7 and maps each state to
                            ' a label. Run times arrive as integers and are padded to six digits,
                            ' then split into hours, minutes and seconds: 93000 becomes 093000 and
                            ' then 09:30:00. A date of 0 is shown as 0. The server column here
                            ' comes from the job view, not from @Server.
                            strsql = "use msdb; create table #xp_jobs (" + _
                            "  job_id uniqueidentifier," + _
                            "  last_run_date int," + _
                            "  last_run_time int," + _
                            "  next_run_date int," + _
                            "  next_run_time int," + _
                            "  next_run_schedule_id int," + _
                            "  requested_to_run int," + _
                            "  request_source int," + _
                            "  request_source_id varchar(100)," + _
                            "  running int," + _
                            "  current_step int," + _
                            "  current_retry_attempt int," + _
                            "  state int" + _
                            " )       " + _
                            " insert into #xp_jobs " + _
                            " exec master.dbo.xp_sqlagent_enum_jobs 1,garbage" + _
                            " select sjv.originating_server, sjv.name," + _
                            " case xp.next_run_date" + _
                            " when 0 then '0' " + _
                            " else cast(cast(xp.next_run_date as varchar) + ' ' + " + _
                            " left(right('000000' + cast(xp.next_run_time as varchar),6),2) + ':' + " + _
                            " substring(right('000000' + cast(xp.next_run_time as varchar),6),3,2) + ':' + " + _
                            " right(right('000000' + cast(xp.next_run_time as varchar),6),2)as varchar(50)) " + _
                            " end as [Next Run Date]," + _
                            " case xp.last_run_date" + _
                            " when 0 then '0'" + _
                            " else         " + _
                            " cast(cast(xp.last_run_date as varchar) + ' ' + " + _
                            " left(right('000000' + cast(xp.last_run_time as varchar),6),2) + ':' + " + _
                            " substring(right('000000' + cast(xp.last_run_time as varchar),6),3,2) + ':' + " + _
                            " right(right('000000' + cast(xp.last_run_time as varchar),6),2)as varchar(50)) " + _
                            " end as [Last Run Date]," + _
                            " current_step as [step], " + _
                            " case state" + _
                            " when 1 then 'Executing'" + _
                            " when 2 then 'Thread Wait'" + _
                            " when 3 then 'Between Retries'" + _
                            " when 7 then 'Completing Actions'" + _
                            " else 'Unknown Status'" + _
                            " end as [Run Status] " + _
                            " from #xp_jobs as xp, sysjobs_view as sjv" + _
                            " where(xp.job_id = sjv.job_id) and state in (1,2,3,7)" + _
                            " drop table #xp_jobs "
                        Else
                            ' NOGO is checked after all report branches and turns into a message
                            ' instead of a query.
                            strsql = "NOGO"
                        End If
                        'End Jobs executing comparison
                        'Begin Buffer Manager comparison
                    ElseIf CboReport.Text = "Buffer Manager" Then
                        LblDescription.Text = "Show SQL statistics impacting memory buffers "
                        If AllSvrVersion = "2005" Or AllSvrVersion = "2008" Or AllSvrVersion = "2012" Or AllSvrVersion = "2014" Or AllSvrVersion = "2016" Or AllSvrVersion = "2017" Then
                            ' Returns one row per server from the performance counter view. The
                            ' hit ratio is the raw counter divided by its base counter, times 100,
                            ' so a counter of 990 over a base of 1000 gives 99.0. The LIKE
                            ' patterns match the Buffer Manager object name whatever
                            ' instance-specific prefix it carries. Each scalar subquery must find
                            ' at most one row, or the statement fails and the error goes to
                            ' TxtError.
                            strsql = " use master; select @Server as Server," + _
                                     "@Version as Version," + _
                                     " (SELECT (a.cntr_value * 1.0 / b.cntr_value) * 100.0 as BufferCacheHitRatio " + _
                                     " FROM sys.dm_os_performance_counters  a " + _
                                     " JOIN  (SELECT cntr_value,OBJECT_NAME  " + _
                                     " FROM sys.dm_os_performance_counters " + _
                                     " WHERE counter_name = 'Buffer cache hit ratio base' " + _
                                     " AND OBJECT_NAME like N'%Buffer Manager%') b ON " + _
                                     " a.OBJECT_NAME = b.OBJECT_NAME " + _
                                     " WHERE a.counter_name = 'Buffer cache hit ratio' " + _
                                     " AND a.OBJECT_NAME like '%Buffer Manager%') as [Buffer Cache Hit Ratio], " + _
                                     " (select cntr_value from sys.dm_os_performance_counters where counter_name = N'Page life expectancy'  " + _
                                     " and OBJECT_NAME like N'%Buffer Manager%') as [Page Life expectancy in seconds], " + _
                                     " (select cntr_value from sys.dm_os_performance_counters where counter_name = N'Database pages'  " + _
                                     " and OBJECT_NAME like N'%Buffer Manager%') as [Database Pages], " + _
                                     " (select cntr_value from sys.dm_os_performance_counters where counter_name = N'Page lookups/sec'  " + _
                                     " and OBJECT_NAME like N'%Buffer Manager%') as [Page Lookups/sec] "
                        Else
                            strsql = "NOGO"
                        End If
                        'End Buffer Manager comparison
                        'Begin Server Info comparison
                    ElseIf CboReport.Text = "Server Information" Then
                        LblDescription.Text = "Compare general server hardware information "
                        ' Three variants are used. The 2005 variant returns fixed placeholders for
                        ' collation and service accounts. The 2008 variant reads memory in bytes,
                        ' and the 2012-and-later variant reads it in kilobytes and has no Virtual
                        ' CPU count column. Because all servers fill one table, a server whose
                        ' query lacks a column shows it empty.
                        If AllSvrVersion = "2005" Then
                            ' Uptime uses integer division down to whole hours before dividing by
                            ' 24.0: 90,000,000 ms gives 90,000 s, 1,500 min, 25 h and then 1.04
                            ' days. Physical CPU count is cpu_count over hyperthread_ratio, so 16
                            ' logical CPUs with a ratio of 8 give 2. Priority class 32 shows as
                            ' Normal, 128 as High, and any other value as its number.
                            strsql = " use master; select @Server as Server," + _
                                     "@Version as Version, " + _
                                     " 'Unknown' AS [Server Collation], " + _
                                     " cpu_count AS [Virtual CPU count],  " + _
                                     " cpu_count/hyperthread_ratio AS [Physical CPU count], " + _
                                     " max_workers_count as [Max Worker Count],  " + _
                                     " scheduler_count as [Scheduler Count],  " + _
                                     " scheduler_total_count as [Scheduler Total Count], " + _
                                     " CAST([ms_ticks]/1000/60/60/24.0 AS DECIMAL(15,2)) AS days_since_restart, " + _
                                     " DATEADD(s,((-1)*([ms_ticks]/1000)),GETDATE()) AS time_of_last_restart, " + _
                                     " [physical_memory_in_bytes]/1024/1024 AS [Physical memory mb],  " + _
                                     " [virtual_memory_in_bytes]/1024/1024 AS [Virtual memory mb], " + _
                                     " 'NA' [Service Account], " + _
                                     " 'NA' [Agent Account], " + _
                                     " case cast(os_priority_class as varchar(20))  " + _
                                     " when '32' then 'Normal' " + _
                                     " when '128' then 'High' " + _
                                     " else cast(os_priority_class as varchar(10))   " + _
                                     " end  as [Process priority] " + _
                                     " from sys.dm_os_sys_info "
                        ElseIf AllSvrVersion = "2008" Then
                            ' The two joins pick service rows by name prefix. The first keeps a
                            ' row starting with SQL Server but not SQL Server A, which excludes
                            ' the agent row, and the second keeps the agent row. A missing match
                            ' on either join removes the whole result row, and extra matches
                            ' repeat it.
                            strsql = " use master; select @Server as Server, @@version as Version," + _
                                     " SERVERPROPERTY('collation') AS [Server Collation], " + _
                                     " cpu_count AS [Virtual CPU count],  " + _
                                     " cpu_count/hyperthread_ratio AS [Physical CPU count], " + _
                                     " max_workers_count as [Max Worker Count],  " + _
                                     " scheduler_count as [Scheduler Count],  " + _
                                     " scheduler_total_count as [Scheduler Total Count], " + _
                                     " CAST([ms_ticks]/1000/60/60/24.0 AS DECIMAL(15,2)) AS days_since_restart, " + _
                                     " DATEADD(s,((-1)*([ms_ticks]/1000)),GETDATE()) AS time_of_last_restart, " + _
                                     " [physical_memory_in_bytes]/1024/1024 AS [Physical memory mb],  " + _
                                     " [virtual_memory_in_bytes]/1024/1024 AS [Virtual memory mb], " + _
                                     " SS.service_account [Service Account], " + _
                                     " SS2.service_account [Agent Account], " + _
                                     " case cast(os_priority_class as varchar(20))  " + _
                                     " when '32' then 'Normal' " + _
                                     " when '128' then 'High' " + _
                                     " else cast(os_priority_class as varchar(10))   " + _
                                     " end  as [Process priority] " + _
                                     " from sys.dm_os_sys_info " + _
                                     " join sys.dm_server_services as SS on left(SS.servicename, 10) = 'SQL Server' and left(SS.servicename, 12)<> 'SQL Server A' " + _
                                     " join sys.dm_server_services as SS2 on left(SS2.servicename, 16) = 'SQL Server Agent' "
                        ElseIf AllSvrVersion = "2012" Or AllSvrVersion = "2014" Or AllSvrVersion = "2016" Or AllSvrVersion = "2017" Then
                            ' Same as the 2008 variant, except memory comes from the _kb columns
                            ' divided once by 1024 and the Virtual CPU count column is left out.
                            strsql = " use master; select @Server as Server, @@version as Version," + _
                                     " SERVERPROPERTY('collation') AS [Server Collation], " + _
                                     " cpu_count/hyperthread_ratio AS [Physical CPU count], " + _
                                     " max_workers_count as [Max Worker Count],  " + _
                                     " scheduler_count as [Scheduler Count],  " + _
                                     " scheduler_total_count as [Scheduler Total Count], " + _
                                     " CAST([ms_ticks]/1000/60/60/24.0 AS DECIMAL(15,2)) AS days_since_restart, " + _
                                     " DATEADD(s,((-1)*([ms_ticks]/1000)),GETDATE()) AS time_of_last_restart, " + _
                                     " [physical_memory_kb]/1024 AS [Physical memory mb],  " + _
                                     " [virtual_memory_kb]/1024 AS [Virtual memory mb], " + _
                                     " SS.service_account [Service Account], " + _
                                     " SS2.service_account [Agent Account], " + _
                                     " case cast(os_priority_class as varchar(20))  " + _
                                     " when '32' then 'Normal' " + _
                                     " when '128' then 'High' " + _
                                     " else cast(os_priority_class as varchar(10))   " + _
                                     " end  as [Process priority] " + _
                                     " from sys.dm_os_sys_info " + _
                                     " join sys.dm_server_services as SS on left(SS.servicename, 10) = 'SQL Server' and left(SS.servicename, 12)<> 'SQL Server A' " + _
                                     " join sys.dm_server_services as SS2 on left(SS2.servicename, 16) = 'SQL Server Agent' "
                        Else
                            strsql = "NOGO"
                        End If
                        'End Server Info comparison
                        'Begin File Stall Times comparison
                    ElseIf CboReport.Text = "File Stall Times" Then
                        LblDescription.Text = "Show database file stall times in milliseconds (ms) and read/write counts sorted by AVG IO stall time in ms "
                        If AllSvrVersion = "2005" Or AllSvrVersion = "2008" Or AllSvrVersion = "2012" Or AllSvrVersion = "2014" Or AllSvrVersion = "2016" Or AllSvrVersion = "2017" Then
                            ' Returns one row per database file with I/O stall totals and
                            ' averages. Adding 1.0 to each divisor avoids division by zero and
                            ' forces decimal arithmetic: 800 ms of stall over 90 reads and 9
                            ' writes gives 800 / 100 = 8.0, and a file with no I/O gives 0.0. The
                            ' ORDER BY sorts only within each server, since servers' rows are
                            ' appended to the table one after another.
                            strsql = " use master; select @Server as Server," + _
                                     "@Version as Version," + _
                                     " DB_NAME(vfs.database_id) AS [Database]," + _
                                     " mf.physical_name [Path], " + _
                                     " CAST((io_stall_read_ms + io_stall_write_ms)/(1.0 + num_of_reads + num_of_writes) AS NUMERIC(10,1))   " + _
                                     " AS [AVG IO Stall ms], " + _
                                     " io_stall_read_ms as [Tot. stall time reading ms], num_of_reads as [Number of reads],  " + _
                                     " CAST(io_stall_read_ms/(1.0 + num_of_reads) AS NUMERIC(10,1)) AS [AVG. stall time reading ms]," + _
                                     " io_stall_write_ms as [Tot. stall time writing ms],  " + _
                                     " num_of_writes as [Number of writes], " + _
                                     " CAST(io_stall_write_ms/(1.0+num_of_writes) AS NUMERIC(10,1)) AS [AVG. stall time writing ms],   " + _
                                     " io_stall_read_ms + io_stall_write_ms AS [Tot. IO stalls ms]," + _
                                     " num_of_reads + num_of_writes AS [Total IO]  " + _
                                     " FROM sys.dm_io_virtual_file_stats(null,null) AS vfs   " + _
                                     " INNER JOIN sys.master_files AS mf " + _
                                     " ON vfs.database_id = mf.database_id " + _
                                     " AND vfs.[file_id] = mf.[file_id] " + _
                                     " ORDER BY [AVG IO Stall ms] DESC; "
                        Else
                            strsql = "NOGO"
                        End If
                        'End File Stall Times comparison
                        'Begin Top Waits comparison
                    ElseIf CboReport.Text = "Top Waits" Then
                        LblDescription.Text = "List the waits encountered by threads that executed. "
                        If AllSvrVersion = "2005" Or AllSvrVersion = "2008" Or AllSvrVersion = "2012" Or AllSvrVersion = "2014" Or AllSvrVersion = "2016" Or AllSvrVersion = "2017" Then
                            ' Ranks waits by total time after removing the listed wait types, then
                            ' keeps the top ones that make up the first 99 percent. The self join
                            ' sums pct over each row and all rows ranked above it, and HAVING
                            ' keeps a row while the share before it is under 99. With shares 60,
                            ' 30, 8, 1.5 and 0.5, the fourth row has 99.5 - 1.5 = 98 before it and
                            ' stays, while the fifth has 100 - 0.5 = 99.5 and is dropped.
                            strsql = " use master; WITH Waits AS " + _
                                     " (SELECT wait_type, wait_time_ms / 1000. AS wait_time_s, " + _
                                     " 100. * wait_time_ms / SUM(wait_time_ms) OVER() AS pct, " + _
                                     " ROW_NUMBER() OVER(ORDER BY wait_time_ms DESC) AS rn " + _
                                     " FROM sys.dm_os_wait_stats " + _
                                     " WHERE wait_type NOT IN ('CLR_SEMAPHORE','LAZYWRITER_SLEEP','RESOURCE_QUEUE','SLEEP_TASK' " + _
                                     " ,'SLEEP_SYSTEMTASK','SQLTRACE_BUFFER_FLUSH','WAITFOR', 'LOGMGR_QUEUE','CHECKPOINT_QUEUE' " + _
                                     " ,'REQUEST_FOR_DEADLOCK_SEARCH','XE_TIMER_EVENT','BROKER_TO_FLUSH','BROKER_TASK_STOP','CLR_MANUAL_EVENT' " + _
                                     " ,'CLR_AUTO_EVENT','DISPATCHER_QUEUE_SEMAPHORE', 'FT_IFTS_SCHEDULER_IDLE_WAIT' " + _
                                     " ,'XE_DISPATCHER_WAIT', 'XE_DISPATCHER_JOIN')) " + _
                                     " SELECT  " + _
                                     " @Server as Server," + _
                                     "@Version as Version," + _
                                     " W1.wait_type as [Wait Type],  " + _
                                     " CAST(W1.wait_time_s AS DECIMAL(12, 2)) AS [Wait time in seconds], " + _
                                     " CAST(W1.pct AS DECIMAL(12, 2)) AS [Percentage] " + _
                                     " FROM Waits AS W1 " + _
                                     " INNER JOIN Waits AS W2 " + _
                                     " ON W2.rn <= W1.rn " + _
                                     " GROUP BY W1.rn, W1.wait_type, W1.wait_time_s, W1.pct " + _
                                     " HAVING SUM(W2.pct) - W1.pct < 99 "
                        Else
                            strsql = "NOGO"
                        End If
                        'End Top Waits comparison
                        'Begin Database Info comparison
                    ElseIf CboReport.Text = "Database Information" Then
                        LblDescription.Text = "Compare database configuration information. "
                        If AllSvrVersion = "2005" Or AllSvrVersion = "2008" Or AllSvrVersion = "2012" Or AllSvrVersion = "2014" Or AllSvrVersion = "2016" Or AllSvrVersion = "2017" Then
                            ' Returns one row per database, joined three times to the performance
                            ' counters by instance name to get data size, log size and log used.
                            ' The ls.cntr_value > 0 filter keeps the Log Used % division from
                            ' dividing by zero. The ratio is rounded to two decimals before the
                            ' multiplication by 100, so 257 KB used of 1000 KB gives 0.26 and then
                            ' 26.00. Databases with no matching counter instance are dropped by
                            ' the inner joins.
                            strsql = " use master; select @Server as Server," + _
                                     "@Version as Version," + _
                                     " db.[name] AS [Database Name]," + _
                                     " db.recovery_model_desc AS [Recovery Model]," + _
                                     " ds.cntr_value as [Data File Size KB],  " + _
                                     " db.log_reuse_wait_desc AS [Log Reuse Wait Description],  " + _
                                     " ls.cntr_value AS [Log Size (KB)]," + _
                                     " lu.cntr_value AS [Log Used (KB)],   " + _
                                     " CAST(CAST(lu.cntr_value AS FLOAT) / CAST(ls.cntr_value AS FLOAT)AS DECIMAL(18,2)) * 100 AS [Log Used %],    " + _
                                     " db.[compatibility_level] AS [DB Compatibility Level],  " + _
                                     " db.page_verify_option_desc AS [Page Verify Option],  " + _
                                     " db.is_auto_update_stats_on as [Is auto update stats on], " + _
                                     " db.is_auto_update_stats_async_on as [Is auto update stats async on],  " + _
                                     " db.is_parameterization_forced as [is porced parameterizations on]," + _
                                     " db.is_supplemental_logging_enabled as [Is supplemental logging on],    " + _
                                     " db.snapshot_isolation_state_desc as [Snapshot isolation state]," + _
                                     " db.is_read_committed_snapshot_on as [Is read committed snapshot on], " + _
                                     " db.is_auto_shrink_on as [Is auto shrink on], db.is_ansi_nulls_on as [Is ansi nulls on]," + _
                                     " db.is_db_chaining_on as [Is DB chaning on], " + _
                                     " db.is_published as [Is Published], db.is_subscribed as [Is Subscribed]   " + _
                                     " FROM sys.databases AS db   " + _
                                     " INNER JOIN sys.dm_os_performance_counters AS lu  " + _
                                     " ON db.name = lu.instance_name   " + _
                                     " INNER JOIN sys.dm_os_performance_counters AS ls  " + _
                                     " ON db.name = ls.instance_name   " + _
                                     " INNER JOIN sys.dm_os_performance_counters as ds  " + _
                                     " on db.name = ds.instance_name " + _
                                     " WHERE lu.counter_name Like N'Log File(s) Used Size (KB)%'    " + _
                                     " AND ls.counter_name LIKE N'Log File(s) Size (KB)%'   " + _
                                     " AND ls.cntr_value > 0  " + _
                                     " and ds.counter_name LIKE N'Data File(s) Size (KB)%' "
                        Else
                            strsql = "NOGO"
                        End If
                        'End Database Info comparison
                    Else
                        ' Reached on the first checked server when no known report is selected.
                        ' The connection is closed and the method returns before any other server
                        ' is tried, so the grid stays bound to the previous result.
                        MsgBox("Please select an item from the Reports list box", vbOKOnly, "Message")
                        SQLConn.Close()
                        Exit Sub
                    End If

                    ' Both parameters are added to every query, whether or not its text uses them.
                    ' @Server fills the Server column, which shows which server each row came
                    ' from.
                    If strsql <> "NOGO" Then
                        DA = New SqlDataAdapter(strsql, SQLConn)
                        DA.SelectCommand.Parameters.AddWithValue("@Server", AllSvr)
                        ' A Nothing value would leave the parameter without a value, which
                        ' SqlClient rejects, so a missing version is sent as an empty string.
                        DA.SelectCommand.Parameters.AddWithValue("@Version", If(AllSvrVersion, ""))
                        ' Two minutes for the query itself, separate from the short connect
                        ' timeout set in GetConnection.
                        DA.SelectCommand.CommandTimeout = 120
                        Try
                            ' Fill creates ReportData on the first successful server and appends
                            ' to it afterwards, adding any columns a later query brings that the
                            ' table lacks.
                            DA.Fill(DS, "ReportData")
                        Catch ex As SqlException
                            ' Only SqlException is caught, so the loop continues past query errors
                            ' such as a missing view or a permission error; other exception types
                            ' leave the method.
                            TxtError.Text = TxtError.Text + "Server: " + AllSvr + "  Version: " + AllSvrVersion + vbCrLf + ex.Message.ToString + vbCrLf + vbCrLf
                        End Try
                        ' Closed per server so that each iteration works on the fresh connection
                        ' GetConnection opens.
                        SQLConn.Close()
                    Else
                        ' Shown whenever the server's version text had no matching query variant
                        ' for the chosen report.
                        TxtError.Text = TxtError.Text + "Server: " + AllSvr + "  Version: " + AllSvrVersion + vbCrLf + " Sorry this script cannot run under SQL 2000 " + vbCrLf + vbCrLf
                        SQLConn.Close()
                    End If


                End If
            End If

        Next
        ' If no checked server returned data, the table does not exist and the grid is bound to
        ' Nothing, which empties it.
        GrdReports.DataSource = DS.Tables("ReportData")
        Cursor.Current = Cursors.Default


    End Sub
    ''' <summary>
    ''' Changing the report immediately reruns every checked server, so each selection costs a full
    ''' round of connections and queries.
    ''' </summary>
    Private Sub CboReport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboReport.SelectedIndexChanged
        UpdateGrid()

    End Sub
    ''' <summary>
    ''' Opens SQLConn against master for the server in AllSvr. The first attempt uses SQL
    ''' authentication from AlternateConnection when that is set, otherwise Windows authentication,
    ''' with a 5-second connect timeout. Any failure triggers a second attempt over named pipes with
    ''' Windows authentication and a 10-second timeout. If that also fails, the error is appended to
    ''' TxtError and AllSvr is cleared.
    ''' </summary>
    Public Sub GetConnection()
        Try
            If AlternateConnection <> "" Then
                AltUser = GetUserFromString(AlternateConnection)
                AltPwd = GetPWDFromString(AlternateConnection)
                ' np: forces a named-pipes connection to the same server name while keeping the
                ' alternate credentials.
                If AlternateConnection.Contains("np:") Then
                    strConnection = "Data Source=np:" + AllSvr + ";Initial Catalog=master;Integrated Security=False;Connect Timeout=5;User ID = " + AltUser + ";Pwd = " + AltPwd
                Else
                    strConnection = "Data Source=" + AllSvr + ";Initial Catalog=master;Integrated Security=False;Connect Timeout=5;User ID = " + AltUser + ";Pwd = " + AltPwd
                End If
            Else
                strConnection = "Data Source=" + AllSvr + ";Initial Catalog=master;Integrated Security=true;Connect Timeout=5"
            End If
            SQLConn = New SqlConnection()
            SQLConn.ConnectionString = strConnection
            SQLConn.Open()
        Catch ex As Exception
            ' The fallback always uses Windows authentication, even when alternate credentials
            ' were used for the first attempt.
            Try
                strConnection = "Data Source=np:" + AllSvr + ";Initial Catalog=master;Integrated Security=true;Connect Timeout=10"
                SQLConn = New SqlConnection()
                SQLConn.ConnectionString = strConnection
                SQLConn.Open()
            Catch ex2 As Exception
                TxtError.Text = TxtError.Text + "Server: " + AllSvr + "  Version: " + AllSvrVersion + vbCrLf + ex2.Message.ToString + vbCrLf + vbCrLf
                ' Clearing AllSvr is the only failure signal to UpdateGrid. UpdateGrid reassigns
                ' it from the array on the next iteration, so later servers are unaffected.
                AllSvr = ""
                Exit Sub
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Exports all grid rows to a caret-delimited text file and opens it in a new, visible Excel
    ''' instance. Any failure along the way, including Excel not being registered, ends in a message
    ''' box.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        ' Both the temporary export file and the help file are located relative to the process's
        ' current directory, which can differ from the program's folder.
        Dim str As String = Environment.CurrentDirectory
        Try
            ' Deleted first so the export starts from a new file. If the file is still open
            ' elsewhere, the delete throws and the export stops with the error message.
            If (FileIO.FileSystem.FileExists(str & "\WELVATO_Temp.txt")) Then
                FileIO.FileSystem.DeleteFile(str & "\WELVATO_Temp.txt")
            End If
            ' With the caret as delimiter, commas and tabs inside cell text do not split columns;
            ' the same character is passed to Excel below.
            GrdReports.ExportToDelimitedFile(str & "\WELVATO_Temp.txt", RowSelectorEnum.AllRows, "^", "", "", True)
            ' Excel is created late-bound from its ProgId. If the registered class is not Excel,
            ' the cast fails and the Catch reports it.
            Dim appXL As Microsoft.Office.Interop.Excel.Application
            appXL = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
            ' The arguments are positional: 6 is the Format value for a custom delimiter, and the
            ' ninth argument supplies that delimiter as ^, matching the export above.
            appXL.Workbooks.Open(str & "\WELVATO_Temp.txt", , , 6, , , , , "^")
            ' The instance is shown and left to the user; nothing here closes the workbook or
            ' Excel.
            appXL.Visible = True
        Catch ex As Exception
            MsgBox("There was a problem exporting to excel, ERROR: " + ex.Message, vbOKOnly, "ERROR")
        End Try
    End Sub

    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        ' The parameterless overload lets the grid carry out the export on its own, with no file
        ' name or format given here.
        GrdReports.ExportTo()
    End Sub

    ''' <summary>
    ''' Copies the selected rows and columns as tab-separated text, one line per row, with a tab
    ''' after every cell including the last. For two selected columns and three selected rows, the
    ''' message reads Range of 2 x 3.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' Only the row selection is tested. With rows but no columns selected, the clipboard gets
        ' just one line break per row.
        If GrdReports.SelectedRows.Count > 0 Then
            Dim stbl As String
            ' SelectedRows holds row indexes, and CellText uses them to read each column's display
            ' text for that row.
            For Each row As Integer In GrdReports.SelectedRows
                For Each col As C1DataColumn In GrdReports.SelectedCols
                    ' stbl starts as Nothing; Visual Basic treats Nothing as an empty string in
                    ' concatenation, so the first append works.
                    stbl += col.CellText(row) & vbTab
                Next
                stbl += vbCrLf
            Next
            ' False means the copied text is not kept on the clipboard after the application
            ' exits.
            Clipboard.SetDataObject(stbl, False)
            MessageBox.Show("Range of " & GrdReports.SelectedCols.Count & " x " & GrdReports.SelectedRows.Count & " cells have been copied to the clipboard in TAB delimited format")
        Else
            MessageBox.Show("Please select a range of cells")
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            ' Opens the PDF with whatever viewer the shell associates with the file type; a
            ' missing file or viewer lands in the Catch.
            System.Diagnostics.Process.Start(Environment.CurrentDirectory & "\WELVATOHelp.pdf")
        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " + ex.Message, vbOKOnly, "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' With every server unchecked, the next report run queries nothing and leaves the grid empty.
    ''' </summary>
    Private Sub CmdClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClearAll.Click
        Dim i As Integer

        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next i
    End Sub

    ''' <summary>
    ''' Checking every server restores the selection the list had right after the form loaded.
    ''' </summary>
    Private Sub CmdCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCheckAll.Click
        Dim i As Integer

        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, True)
        Next i
    End Sub
End Class
