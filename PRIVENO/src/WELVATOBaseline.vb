' Reads server section names from the INI file into the combo boxes, then drives a New Baseline
' run as a chain of T-SQL batches on one CN session. The chain is a model-size check, a rebuild of
' the scratch database diabbaseline with default options, timed loads there, a rebuild spread over
' the drives found in sys.master_files, and the same loads again. The timing and server statistic
' rows gathered along the way are read back into DS. Save copies DS into the header and detail
' tables and then recomputes totals and scores, so it needs a finished run first. Both refresh
' buttons load either header or detail rows into a grid whose seventh column is the run ID, and
' the click and delete handlers read that column. The two Excel exports share one temporary file.
Imports System.IO
Imports System.Threading
Imports C1.Win.C1TrueDBGrid
Imports System.Text.RegularExpressions

Imports System.Data.SqlClient

''' <summary>
''' This form runs a baseline against a chosen server, saves it with scores to the WELVATO database,
''' and shows two filtered result sets side by side. WELVATO_CN points at the WELVATO database for the
''' form's lifetime. CN is opened per run to the server under test. DA and DS hold the latest run
''' until it is saved.
''' </summary>
Public Class WELVATOBaseline
    Private WithEvents NewMenuItem As ToolStripMenuItem
    Dim PrevMenuItem As ToolStripMenuItem
    Dim WELVATO_CN As SqlConnection
    Dim MenuItems(200) As ToolStripMenuItem
    Dim MenuItemsCnt As Integer
    ''' <summary>
    ''' Row i of strArray holds an INI section name in column 0 and the text of that section's
    ''' ServerVer line in column 1. With an upper bound of 100 there are 101 rows, so any later
    ''' sections are dropped. An empty name in column 0 marks the end of the list for
    ''' LoadServerListBox.
    ''' </summary>
    Dim strArray(100, 1) As String
    ''' <summary>
    ''' Index of the last strArray row filled while reading the INI file. It starts at -1 so the
    ''' first section lands in row 0. It stops at 101, one past the last row, after which further
    ''' sections and ServerVer lines are ignored.
    ''' </summary>
    Dim intArrayCnt As Short
    Dim strArrayCurrentKey As Short
    Dim CurrentMenuName As String
    Dim MaxTab As Short
    Dim CurrentTabIndex As Short
    Dim NewTabIndex As Short
    Dim blnNewTab As Boolean
    Dim Connections(30, 3) As String
    Dim Treeviews(30) As String
    Dim TreeviewCurrent As TreeView
    Dim SearchBegPos As Integer
    Dim SearchEndPos As Integer
    Dim Keystrokes As Integer
    Dim RTextFullClean As Boolean
    Dim RTextSelectClean As Boolean
    Dim CommentBegin As Integer
    Dim LineCommentbegin As Integer
    Dim CommentEnd As Integer
    Dim LineCommentEnd As Integer
    Dim FoundAComment As Boolean
    Dim InALineComment As Boolean
    Dim DefaultLibrary As String
    Dim BlueChar(100) As String
    Dim PinkChar(100) As String
    Dim CursorMovingFlag As Boolean
    Dim AlphaEntered As Boolean
    Dim nodeselected As String
    Dim TabCountTot As Integer
    Dim blnTabSwitch As Boolean
    Dim reader As SqlDataReader
    Dim keyWordMatch = New Object
    Dim CN As SqlConnection
    Dim ExecPlanServer As String
    Dim ExecPlanDB As String
    Dim ExecPlanText As String
    Dim DA As SqlDataAdapter
    Dim DS As DataSet
    ''' <summary>
    ''' Built by BtnSave over DS's QueryResults table with no sort or filter, so the save loop walks
    ''' the result lines in the order the final select returned them.
    ''' </summary>
    Dim DV As DataView
    ''' <summary>
    ''' WELVATO_CN uses a 10-second connect timeout. If it fails only a message is shown, and later
    ''' saves, refreshes and deletes fail in their own handlers.
    ''' </summary>
    Private Sub WELVATOBaseline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cmd As New SqlCommand


        'Open The connection to the WELVATO Database
        If strWELVATOServer = "" Then
            MsgBox("To use this feature you need a WELVATO Database installed. Go to the WELVATO configuration screen to install this.", MsgBoxStyle.OkOnly, "Warning")
            Me.Close()
            Exit Sub
        End If
        Try
            WELVATO_CN = New SqlConnection
            ' Integrated Security means the Windows account running the program needs rights in
            ' the WELVATO database. This connection stays open for the form's life and is shared
            ' by the save, refresh, score, click and delete handlers, none of which open it
            ' themselves.
            WELVATO_CN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;" & "Integrated Security=True;Connect Timeout=10"
            WELVATO_CN.Open()
        Catch ex As Exception
            MsgBox("Unable to open a connection to the WELVATO Database in WELVATO_MyQuery_editor_Load, Error: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try


        ' Order matters: LoadServerListBox reads strArray, so the INI file must be parsed first.
        ' Load has no handler around these two calls, so an exception from reading the INI file
        ' leaves Load.
        Load_INI_into_Array()
        LoadServerListBox()

        'Setup the SKin for this form 
        If strSkin <> "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each childCtrl As Control In Me.Controls
                If childCtrl.GetType() = GetType(System.Windows.Forms.TextBox) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.Button) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.ListBox) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.ComboBox) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.RadioButton) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.GroupBox) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.CheckBox) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.Panel) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.RichTextBox) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.MenuStrip) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.Label) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(System.Windows.Forms.ToolStrip) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
                If childCtrl.GetType() = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    childCtrl.BackColor = BGSkin
                    childCtrl.ForeColor = FGSkin
                End If
            Next

            ' The grids' alternating rows are coloured through their own OddRowStyle and
            ' EvenRowStyle, apart from the BackColor and ForeColor set in the loop above, so both
            ' grids get the odd and even skin colours here.
            DG1.OddRowStyle.BackColor = OddRowBGSkin
            DG1.OddRowStyle.ForeColor = OddRowFGSkin

            DG1.EvenRowStyle.BackColor = EvenRowBGSkin
            DG1.EvenRowStyle.ForeColor = EvenRowFGSkin

            DG2.OddRowStyle.BackColor = OddRowBGSkin
            DG2.OddRowStyle.ForeColor = OddRowFGSkin

            DG2.EvenRowStyle.BackColor = EvenRowBGSkin
            DG2.EvenRowStyle.ForeColor = EvenRowFGSkin
        End If


    End Sub
    Private Sub WELVATOBaseline_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Dispose closes the central connection if Load created one. The check covers the path
        ' where Load closed the form with no server configured, leaving WELVATO_CN as Nothing. CN
        ' is not touched here because each New Baseline run that gets a connection closes it at
        ' TheExit.
        If WELVATO_CN IsNot Nothing Then
            WELVATO_CN.Dispose()
            WELVATO_CN = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reads the INI file at g_strINIFilePath line by line and records each section name together
    ''' with its ServerVer value. A header such as [PROD01] stores PROD01, since Mid drops the first
    ''' and last characters of the line. A header whose text after the bracket starts with Servers
    ''' does not start a new row.
    ''' </summary>
    Private Sub Load_INI_into_Array()

        'Open file path with StreamReader (instantiates a new StreamReader)
        Dim sLine As String

        Using SR As New StreamReader(g_strINIFilePath)

            intArrayCnt = -1
            Do
                sLine = SR.ReadLine()
                If Microsoft.VisualBasic.Left(sLine, 1) = "[" And Not (Mid(sLine, 2, 7) = "Servers") Then
                    ' There are two guards. The counter grows only while it is at most 100, so it
                    ' tops out at 101, and the store is skipped once the counter passes 100. With
                    ' 103 sections, rows 0 to 100 get the first 101 names and the last two are
                    ' ignored.
                    If intArrayCnt <= UBound(strArray, 1) Then intArrayCnt += 1
                    If intArrayCnt <= UBound(strArray, 1) Then strArray(intArrayCnt, 0) = Mid(sLine, 2, (Len(sLine) - 2))
                ElseIf Microsoft.VisualBasic.Left(sLine, 9) = "ServerVer" AndAlso intArrayCnt >= 0 AndAlso intArrayCnt <= UBound(strArray, 1) Then
                    strArray(intArrayCnt, 1) = Mid(sLine, 11)
                End If
                ' At end of file ReadLine returns Nothing. The VB Left function turns Nothing into
                ' an empty string, so neither branch matches on that last pass and the loop leaves
                ' here. Blank lines also match neither branch and are passed over.
                If sLine Is Nothing Then
                    Exit Do
                End If
            Loop
            SR.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Fills the three server combos from strArray. Only the two filter combos get the " ALL"
    ''' entry, and its leading space is part of the value the refresh handlers compare against.
    ''' CboServerNew lists real servers only, since a run needs one target.
    ''' </summary>
    Private Sub LoadServerListBox()

        CboServer1.Items.Add(" ALL")
        CboServer2.Items.Add(" ALL")
        For i = 0 To Me.strArray.GetUpperBound(0)

            ' The list ends at the first empty name. With no sections in the INI file, the filter
            ' combos hold only " ALL" and CboServerNew stays empty.
            If strArray(i, 0) = "" Then Exit For
            CboServerNew.Items.Add(strArray(i, 0))
            CboServer1.Items.Add(strArray(i, 0))
            CboServer2.Items.Add(strArray(i, 0))

        Next
        CboServerNew.Sorted = True
        CboServer1.Sorted = True
        CboServer2.Sorted = True
        ' The default filter window runs from seven days ago to one day ahead, so runs saved today
        ' fall inside it. At noon on the 10th, the pickers' values become noon on the 3rd and noon
        ' on the 11th.
        DTMStart1.Value = Now.AddDays(-7)
        DTMStart2.Value = Now.AddDays(-7)
        DTMEnd1.Value = Now.AddDays(1)
        DTMEnd2.Value = Now.AddDays(1)

    End Sub

    ''' <summary>
    ''' Runs one baseline. After the user confirms, it connects to the chosen server and checks
    ''' model's size. It then rebuilds diabbaseline with defaults and times the workload there,
    ''' rebuilds it across drives and times it again, and finally fills DS and DG1 from the
    ''' collected results. Each failure after the connection opens jumps to TheExit, so CN is
    ''' closed.
    ''' </summary>
    Private Sub BtnNewBaseline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNewBaseline.Click
        Dim CMD As SqlCommand
        Dim DBSize As Integer

        Dim Answer As MsgBoxResult
        Answer = MsgBox("You are about to load check your SQL Server. During this process" & vbCrLf & _
                        "a small database (20MB) named WELVATOBaseline will be created and deleted." & vbCrLf & _
                        "This is required in order to load and delete records and track" & vbCrLf & _
                        "the outcome. All updates occur inside of this database.  " & vbCrLf & _
                        "NOTE: if the model database is larger than 20MB it may show an ERROR", MsgBoxStyle.OkCancel, "Message")
        ' Cancel stops before any connection is made, so nothing on the server is touched.
        If Answer = MsgBoxResult.Cancel Then
            Exit Sub
        End If


        CMD = New SqlCommand
        Cursor.Current = Cursors.WaitCursor
        ' An empty server box skips the whole run. CN at that point is either Nothing or the
        ' closed connection from an earlier run, and TheExit handles both, since closing an
        ' already closed SqlConnection does nothing.
        If CboServerNew.Text = "" Then
            GoTo TheExit
        End If

        Try
            CN = New SqlConnection
            ' Pooling=False makes Close at TheExit end the server session itself rather than
            ' return it to a pool, and that also ends the session-bound ##welvato_time_results and
            ' # temp tables. The connection starts in master, where the size check and the first
            ' rebuild run.
            CN.ConnectionString = "Data Source=" & CboServerNew.Text & ";Initial Catalog=master;" & "Pooling=False;Integrated Security=True"
            CN.Open()

        Catch ex As Exception
            MsgBox("There was a problem in WELVATOBaseline connecting to the server. Please try again." & vbLf & _
                "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Cursor.Current = Cursors.Default
            Exit Sub
        End Try
        'Check the size of the model database
        Try
            ' size is counted in 8 KB pages, so size*8 is kilobytes. The multifile files are
            ' created at 20000 KB, so model must not be larger than that.
            CMD.CommandText = "use master select (size*8) as SizeKB from sys.master_files where db_name(database_id) = 'model' and name = 'modeldev'; "
            CMD.Connection = CN
            ' With Option Strict off, the scalar converts straight to Integer. If no modeldev row
            ' is found, ExecuteScalar returns Nothing, which converts to 0 and lets the run go on.
            ' A model of 2560 pages gives 20480 KB, which is above 20000 and stops the run.
            DBSize = CMD.ExecuteScalar
            If DBSize > 20000 Then
                MsgBox("The minimum size of the Model Database is greater than 20MB. Baseline cannot run until the size is adjusted to a size smaller than 20MB. ", MsgBoxStyle.OkOnly, "Warning")
                Cursor.Current = Cursors.Default
                GoTo TheExit
            End If

        Catch ex As Exception
            MsgBox("Unable to get the size of the Model Database." & vbLf & _
               "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Cursor.Current = Cursors.Default
            GoTo TheExit
        End Try
        Dim mystring As String

        Try

            ' The existence check clears a diabbaseline left by an earlier run. Setting it offline
            ' with rollback immediate ends other sessions in it. Bringing it online again before
            ' the drop lets the drop delete its files, which a drop of an offline database leaves
            ' on disk. The plain create then takes its size and options from model.
            mystring = "use master " & _
            " if exists(select * from master.dbo.sysdatabases " & _
            "		  where name = 'diabbaseline') " & _
            "           begin alter database [diabbaseline] set offline with rollback immediate;     " & _
            "	alter database [diabbaseline] set online;  " & _
            " 	drop database [diabbaseline]               end  create database [diabbaseline] " & _
            " "


            CMD.CommandText = mystring
            CMD.Connection = CN
            ' Thirty seconds covers the drop and create. The later batches raise the timeout on
            ' this same command object before they run.
            CMD.CommandTimeout = 30
            CMD.ExecuteNonQuery()

        Catch ex As Exception

            MsgBox("There was an error in WELVATO Baseline creating the WELVATO Baseline database " & vbCrLf & _
                   " You may have to manually delete the WELVATOBaseline Database from the server. " & _
                    "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")

            GoTo TheExit
        End Try
        LblStatus.Text = "WELVATOBaseline Database with default options built, commencing loading records."
        Me.Refresh()
        Try

            ' Everything timed below lands in the global temp table ##welvato_time_results created
            ' here. The next two batches also insert into it, and the final select reads it back.
            ' A global temp table lasts only while the session that created it is open, so every
            ' batch from here to the Fill must run on this same CN connection. Good runs 5000
            ' header and 10000 detail inserts, Better 10000 and 20000, and Best 50000 and 100000.
            ' Any other type text leaves both counts null, so the loops run zero times. The timing
            ' insert then builds a null testname, which fails against the not-null column and
            ' lands in the handler below.
            mystring = " use diabbaseline " & _
            " set nocount on " & _
            " declare @testtype as varchar(20)  " & _
            " declare @randomname3 as varchar(max)  " & _
            " declare @randomname4 as varchar(max) " & _
            " declare @randomname5 as varchar(max) " & _
            " declare @seed3 as int " & _
            " declare @seed4 as int " & _
            " declare @seed5 as int " & _
            " declare @header_loop_count as bigint " & _
            " declare @detail_loop_count as bigint " & _
            " declare @tempstorage_loop_count as bigint " & _
            " declare @loop_count as bigint " & _
            " declare @name as varchar(150) " & _
            " declare @hid as bigint " & _
            " declare @starttime as datetime " & _
            " declare @endtime as datetime " & _
            " declare @printtime as varchar(200) " & _
            " declare @count as bigint " & _
            " declare @itemcosts as numeric(12,2)   " & _
            " " & _
            " set @testtype = '" & Replace(ComboType.Text, "'", "''") & "' " & _
            " if object_id('tempdb..##welvato_time_results') is not null     " & _
            " 	drop table ##welvato_time_results;   " & _
            " create table [##welvato_time_results](  " & _
            " 	[testdate] [datetime] not null,  " & _
            " 	[testname] [varchar](150) not null,  " & _
            " 	[testtime] [time](7) null,  " & _
            " 	[testamount] [numeric] (18,4) null,  " & _
            " 	[testresults] [varchar](250) not null " & _
            " ) on [PRIMARY] " & _
            " create table [dbo].[headerrecord](  " & _
            " 	[hid] [bigint] identity(1,1) not null,  " & _
            " 	[name] [varchar](150) not null,  " & _
            " 	[value1] [numeric](12,2) null,  " & _
            " 	[insertdate] [datetime] null,  " & _
            " constraint [pk_headerrecord] primary key clustered  " & _
            " (                 " & _
            " 	[hid]asc " & _
            " )with (pad_index = off, statistics_norecompute = off, ignore_dup_key = off, allow_row_locks = on, allow_page_locks = on) on [PRIMARY] " & _
            " ) on [PRIMARY] " & _
            " create table [dbo].[detailrecord](  " & _
            " 	[did] [bigint] identity(1,1) not null,  " & _
            " 	[hid] [bigint] not null,  " & _
            " 	[itemname] [varchar](150) not null,  " & _
            " 	[itemcosts] [numeric](12,2) not null,  " & _
            " 	[insertdate] [varchar](150) not null,  " & _
            " constraint [pk_detailrecord] primary key clustered  " & _
            " (                 " & _
            " 	[did]asc " & _
            " )with (pad_index = off, statistics_norecompute = off, ignore_dup_key = off, allow_row_locks = on, allow_page_locks = on) on [PRIMARY] " & _
            " ) on [PRIMARY] " & _
            " create nonclustered index [nc_detailrecord_hid] on [dbo].[detailrecord]  " & _
            " ( " & _
            " 	[hid]asc " & _
            " )with (pad_index = off, statistics_norecompute = off, sort_in_tempdb = on, drop_existing = off, online = off, allow_row_locks = on, allow_page_locks = on) on [PRIMARY] " & _
            " if @testtype = 'Good'                   " & _
            " begin " & _
            "	set @header_loop_count = 5000 " & _
            "	set @detail_loop_count = 10000                 " & _
            " end " & _
            " if @testtype = 'Better'                       " & _
            " begin " & _
            "	set @header_loop_count = 10000 " & _
            "	set @detail_loop_count = 20000                     " & _
            " end " & _
            " if @testtype = 'Best'                         " & _
            " begin " & _
            "	set @header_loop_count = 50000 " & _
            "	set @detail_loop_count = 100000                         " & _
            " end " & _
            " set @loop_count = 0 " & _
            " set @starttime = getdate() " & _
            " while @loop_count < @header_loop_count                             " & _
            " begin " & _
            " set @seed3 = round(((36 - 1 -1) * rand() + 1), 0) * 3   " & _
            " set @seed4 = round(((27 - 1 -1) * rand() + 1), 0) * 4 " & _
            " set @seed5 = round(((21 - 1 -1) * rand() + 1), 0) * 5 " & _
            " set @randomname3 = 'oxdogcatcowbugcanhaybudbagbigboxeateggfanfinfurgaggetgingabhophothithagjabjigkitkegleglotletmanmapmetnunpotpan' " & _
            " set @randomname4 = 'hopactsaddsbuffbagsbeatbangbarfborecastcamecostdigsdiesdissdustdropeatsfallfansgrinhopsjabskicklimplostmashruns' " & _
            " set @randomname5 = 'oatsawfulapplegrapelimeskiwisokraspearsbeanssugarcanesclockfootsfruitgroolberrysauceonionfriesgourdsaladcider' " & _
            " select @name = substring(@randomname3,@seed3,3) + substring(@randomname4,@seed4,4) + substring(@randomname5,@seed5,5) " & _
            " insert into headerrecord " & _
            " (name, value1, insertdate) " & _
            " values (@name,0,getdate()) " & _
            " set @loop_count += 1                                 " & _
            " end " & _
            " set @endtime = getdate() " & _
            " select @printtime = convert(varchar(12),@endtime-@starttime, 114)  " & _
            " insert into ##welvato_time_results " & _
            " (testdate, testname, testtime, testresults) " & _
            " values(getdate(), cast(@header_loop_count as varchar(15)) + ' Header records inserted default' , @printtime, 'success') " & _
            " set @starttime = getdate() " & _
            " set @loop_count = 0 " & _
            " while @loop_count < @detail_loop_count " & _
            " begin " & _
            " select @hid = round(((100 - 1 -1) * rand() + 1), 0)  " & _
            " set @seed3 = round(((36 - 1 -1) * rand() + 1), 0) * 3   " & _
            " set @seed4 = round(((27 - 1 -1) * rand() + 1), 0) * 4 " & _
            " set @seed5 = round(((21 - 1 -1) * rand() + 1), 0) * 5 " & _
            " set @randomname3 = 'oxdogcatcowbugcanhaybudbagbigboxeateggfanfinfurgaggetgingabhophothithagjabjigkitkegleglotletmanmapmetnunpotpan' " & _
            " set @randomname4 = 'hopactsaddsbuffbagsbeatbangbarfborecastcamecostdigsdiesdissdustdropeatsfallfansgrinhopsjabskicklimplostmashruns' " & _
            " set @randomname5 = 'oatsawfulapplegrapelimeskiwisokraspearsbeanssugarcanesclockfootsfruitgroolberrysauceonionfriesgourdsaladcider' " & _
            " select @name = substring(@randomname3,@seed3,3) + substring(@randomname4,@seed4,4) + substring(@randomname5,@seed5,5) " & _
            " insert into detailrecord " & _
            " (hid, itemname, itemcosts, insertdate) " & _
            " values (@hid,@name,round(((100 - 1 -1) * rand() + 1), 2),getdate()) " & _
            " set @loop_count += 1                                                 " & _
            " end " & _
            " set @endtime = getdate() " & _
            " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
            " insert into ##welvato_time_results " & _
            " (testdate, testname, testtime, testresults) " & _
            " values(getdate(), cast(@detail_loop_count as varchar(15)) + ' Detail records inserted default' , @printtime, 'success') " & _
            " set @loop_count = 0 " & _
            " set @starttime = getdate()	 " & _
            " while @loop_count <  @header_loop_count  " & _
            " begin " & _
            " update headerrecord " & _
            " set value1 = (select sum(itemcosts) from detailrecord where hid = @loop_count) " & _
            " where hid = @loop_count " & _
            " set @loop_count += 1                                                         " & _
            " end " & _
            " set @endtime = getdate() " & _
            " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
            " insert into ##welvato_time_results " & _
            " (testdate, testname, testtime, testresults) " & _
            " values(getdate(), cast(@header_loop_count as varchar(15)) + ' Header records updated default' , @printtime, 'success') " & _
            " set @starttime = getdate() " & _
            " select @itemcosts = sum(itemcosts) from detailrecord  " & _
            " set @endtime = getdate() " & _
            " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
            " insert into ##welvato_time_results " & _
            " (testdate, testname, testtime, testresults) " & _
            " values(getdate(), cast(@itemcosts as varchar(15)) + ' Sum of all detail costs Math Check default' , @printtime, 'success') " & _
            " if object_id('tempdb..#welvato_temp_table') is not null     " & _
            " 	drop table #welvato_temp_table; " & _
            " set @starttime = getdate() " & _
            " select * into #welvato_temp_table " & _
            " from detailrecord  " & _
            " set @endtime = getdate() " & _
            " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
            " insert into ##welvato_time_results " & _
            " (testdate, testname, testtime, testresults) " & _
            " values(getdate(), cast(@detail_loop_count as varchar(15)) + ' Records inserted into temp storage default' , @printtime, 'success') " & _
            " set @starttime = getdate() " & _
            " select @count = count(*) from #welvato_temp_table where itemname <> ''   " & _
            " set @endtime = getdate() " & _
            " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
            " insert into ##welvato_time_results " & _
            " (testdate, testname, testtime, testresults) " & _
            " values(getdate(), cast(@count as varchar(15)) + ' Records read from temp storage default' , @printtime, 'success') " & _
            " set @starttime = getdate() " & _
            " delete from detailrecord  " & _
            " where itemname like '%cow%' " & _
            " set @endtime = getdate() " & _
            " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
            " insert into ##welvato_time_results " & _
            " (testdate, testname, testtime, testresults) " & _
            " values(getdate(), '           Detail delete on non-indexed column default', @printtime, 'success') "


            ' Each loop pass builds a name from three slices whose start positions come from
            ' rand(). For the first slice, round(34 × rand() + 1, 0) × 3 lies between 3 and 105,
            ' so rand() of 0.5 gives 18 × 3 = 54 and a three-letter slice from position 54. Detail
            ' rows get @hid from 1 to 99 and costs from 1.00 to 99.00. In the update loop, headers
            ' above 99 therefore get a null value1, since a sum over no rows is null.
            CMD.CommandText = mystring
            ' An hour allows for the Best sizes: 50000 header and 100000 detail inserts plus 50000
            ' updates, each a single-row statement run one after another.
            CMD.CommandTimeout = 3600
            ' Each step's time is the difference of two datetimes put through convert style 114,
            ' hh:mi:ss:mmm, so 83.5 seconds is stored as 00:01:23:500. Datetime only resolves to
            ' about 3 ms, so a very short step can show as zero.
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            ' On failure the scratch database is dropped with the same command, whose timeout is
            ' still an hour. If that cleanup fails too, a box with both errors is shown first, and
            ' the general error box follows in either case.
            Try
                CMD.CommandText = " use master alter database [diabbaseline] set offline with rollback immediate; " & _
             " 	alter database [diabbaseline] set online; " & _
             " 	drop database [diabbaseline] "
                CMD.ExecuteNonQuery()
            Catch ex2 As Exception
                MsgBox("There was an error in WELVATO Baseline running the default database jobs " & vbCrLf & _
                      " You may have to manually delete the WELVATOBaseline Database from the server. " & _
                       "ERROR: " & ex.Message & "  " & ex2.Message, MsgBoxStyle.OkOnly, "ERROR")

            End Try
            MsgBox("There was an error in WELVATO Baseline running the default database jobs. " & vbCrLf & _
                      "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")

            GoTo TheExit
        End Try
        LblStatus.Text = "WELVATOBaseline Database with default options complete, Building new Optimized Database."
        Me.Refresh()
        ' more of a SQL2012 Test here we want a multifile and multidrive optimized db, but does have to have more than 1 drive
        Try

            ' Drops the default database, then walks every file path in sys.master_files in path
            ' order, so files on one drive come together. It takes the folder of the first file on
            ' each new drive letter. The first drive found gets the primary data file, the second
            ' drive the second data file and the third the log, and a fourth drive ends the walk.
            ' An empty slot takes the last folder seen, so with files on C and D the log goes to
            ' the D folder, and with one drive all three files land there.
            mystring = "            use master " & _
             " alter database [diabbaseline] set offline with rollback immediate; " & _
             " alter database [diabbaseline] set online; " & _
             " drop database [diabbaseline] " & _
             " declare @driveletter as char(1) " & _
             " declare @filename as nvarchar(250) " & _
             " declare @filestring as nvarchar(250) " & _
             " declare @filenamedata1 as varchar(250) " & _
             " declare @filenamedata2 as varchar(250) " & _
             " declare @filenamelog1 as varchar(250) " & _
             " declare @sqlscript as varchar(max) " & _
             " declare @start as integer " & _
             " declare filename_cursor cursor  " & _
             " for select physical_name from sys.master_files " & _
             " order by physical_name " & _
             " set @driveletter = '' " & _
             " set @sqlscript = 'create database [diabbaseline]   " & _
             " on  PRIMARY  " & _
             "   (' " & _
             "                  " & _
             " open filename_cursor " & _
             " fetch next from filename_cursor " & _
             " into @filename " & _
             " while @@fetch_status = 0  " & _
             "     begin " & _
             " if @driveletter <> left(@filename,1) " & _
             "         begin " & _
             " 	set @driveletter = left(@filename,1)  " & _
             "         print 'drive being used: ' + @driveletter " & _
             " 	set @start = len(@filename) - charindex('\',reverse(@filename))  " & _
             " 	set @filestring = substring(@filename,1,@start) " & _
             "         end  " & _
             "     else " & _
             "         begin " & _
             "         goto getnext " & _
             "         end " & _
             " if @filenamedata1 is null " & _
             "              begin " & _
             " 	set @filenamedata1 = ' name = N''diabbaseline'', filename = N''' + @filestring + '\diabbaseline.mdf'' , size = 20000kb , maxsize = 50000kb, filegrowth = 512kb),' + char(13)+char(10) " & _
             "             end  " & _
             "         else  " & _
             "             begin " & _
             " 	if @filenamedata2 is null " & _
             "                  begin " & _
             " 		set @filenamedata2 = '(name = N''diabbaseline2'', filename = N''' + @filestring + '\diabbaseline2.mdf'' , size = 20000kb , maxsize = 50000kb, filegrowth = 512kb)' + char(13)+char(10) " & _
             "                 end  " & _
             "             else  " & _
             "                 begin " & _
             " 		if @filenamelog1 is null " & _
             "                     begin " & _
             " 			set @filenamelog1 = 'log on (name = N''diabbaseline_log'', filename = N''' + @filestring + '\diabbaseline.ldf'' , size = 20000kb , maxsize = 50000kb, filegrowth = 512kb)' + char(13)+char(10) " & _
             "                     end  " & _
             "                 else  " & _
             "                     begin  " & _
             "                     break  " & _
             "                     end  " & _
             "                     end " & _
             "                     end " & _
             " getnext: " & _
             " 	fetch next from filename_cursor " & _
             " 	into @filename " & _
             " 	end  " & _
             "                       " & _
             "                       close filename_cursor " & _
             "                       deallocate filename_cursor " & _
             " set @sqlscript += @filenamedata1  " & _
             " if @filenamedata2 is not null  " & _
             "                          begin  " & _
             " 	set @sqlscript += @filenamedata2 " & _
             "                         end  " & _
             "                     else  " & _
             "                         begin  " & _
             " 	set @sqlscript += '(name = N''diabbaseline2'', filename = N''' + @filestring + '\diabbaseline2.mdf'' , size = 20000kb , maxsize = 50000kb, filegrowth = 512kb)' + char(13)+char(10) " & _
             "                         end " & _
             " if @filenamelog1 is not null  " & _
             "                              begin  " & _
             " 	set @sqlscript += @filenamelog1 " & _
             "                             end  " & _
             "                         else  " & _
             "                             begin  " & _
             " 	set @sqlscript += 'log on (name = N''diabbaseline_log'', filename = N''' + @filestring + '\diabbaseline.ldf'' , size = 20000kb , maxsize = 50000kb, filegrowth = 512kb)' + char(13)+char(10) " & _
             "                             end " & _
             " exec (@sqlscript) "


            ' The folder is cut at the last backslash. For D:\Data\model.mdf the length is 17 and
            ' the last backslash is 10th from the end, so @start is 7 and the folder is D:\Data,
            ' with the backslash added back by the file names. Both data files sit in the PRIMARY
            ' filegroup, and each file starts at 20000 KB and grows in 512 KB steps up to 50000
            ' KB.
            CMD.CommandText = mystring
            ' Ten minutes covers the cursor walk and the create, which allocates three 20000 KB
            ' files up front.
            CMD.CommandTimeout = 600
            CMD.ExecuteNonQuery()
        Catch ex As Exception

            MsgBox("There was an error in WELVATO Baseline running the Multi Drive database jobs." & vbCrLf & _
                   " You may have to manually delete the WELVATOBaseline Database from the server. " & _
                    "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")

            GoTo TheExit
        End Try
        LblStatus.Text = "WELVATOBaseline Database with Multifile database built, commencing loading records."
        Me.Refresh()

        ' The batch first puts the new database in simple recovery, then recreates the header and
        ' detail tables, since the drop removed the earlier ones. It repeats the same loops with
        ' labels ending in multifile. Its statistics lines read server-wide views and counters, so
        ' they describe the whole instance, not just the scratch database.
        Try

            ' This batch runs on the same connection, so its inserts go into the
            ' ##welvato_time_results table from the default run. The final select therefore returns
            ' both the default and the multifile lines. Counter rows fill testamount and leave
            ' testtime null. The signal wait line is 100 × signal waits / all waits, for example
            ' 2000 of 10000 ms gives 20.00. Days up is forced to 1 on a server started today so
            ' the per-day sums never divide by zero. The per-read and per-write waits divide by
            ' 1.0 plus the count, for example 500 ms over 99 reads gives 5.00, and the divisor is
            ' never zero.
            mystring = "alter database [diabbaseline] set recovery simple " & _
             "        " & _
             " use diabbaseline  " & _
             " create table [dbo].[headerrecord](  " & _
             " 	[hid] [bigint] identity(1,1) not null,  " & _
             " 	[name] [varchar](150) not null,  " & _
             " 	[value1] [numeric](12,2) null,  " & _
             " 	[insertdate] [datetime] null,  " & _
             " constraint [pk_headerrecord] primary key clustered  " & _
             " (          " & _
             " 	[hid]asc  " & _
             " )with (pad_index = off, statistics_norecompute = off, ignore_dup_key = off, allow_row_locks = on, allow_page_locks = on) on [PRIMARY] " & _
             " ) on [PRIMARY]  " & _
             " create table [dbo].[detailrecord](  " & _
             " 	[did] [bigint] identity(1,1) not null,  " & _
             " 	[hid] [bigint] not null,  " & _
             " 	[itemname] [varchar](150) not null,  " & _
             " 	[itemcosts] [numeric](12,2) not null,  " & _
             " 	[insertdate] [varchar](150) not null,  " & _
             " constraint [pk_detailrecord] primary key clustered  " & _
             " (              " & _
             " 	[did]asc  " & _
             " )with (pad_index = off, statistics_norecompute = off, ignore_dup_key = off, allow_row_locks = on, allow_page_locks = on) on [PRIMARY] " & _
             " ) on [PRIMARY]  " & _
             " create nonclustered index [nc_detailrecord_hid] on [dbo].[detailrecord]  " & _
             " (              " & _
             " 	[hid]asc  " & _
             " )with (pad_index = off, statistics_norecompute = off, sort_in_tempdb = on, drop_existing = off, online = off, allow_row_locks = on, allow_page_locks = on) on [PRIMARY]  " & _
             " set nocount on " & _
             " declare @testtype as varchar(20)  " & _
             " declare @randomname3 as varchar(max)  " & _
             " declare @randomname4 as varchar(max) " & _
             " declare @randomname5 as varchar(max) " & _
             " declare @seed3 as int " & _
             " declare @seed4 as int " & _
             " declare @seed5 as int " & _
             " declare @header_loop_count as bigint " & _
             " declare @detail_loop_count as bigint " & _
             " declare @tempstorage_loop_count as bigint " & _
             " declare @loop_count as bigint " & _
             " declare @name as varchar(150) " & _
             " declare @hid as bigint " & _
             " declare @starttime as datetime " & _
             " declare @endtime as datetime " & _
             " declare @printtime as varchar(200) " & _
             " declare @count as bigint " & _
             " declare @itemcosts as numeric(12,2)   " & _
             " " & _
             " set @testtype = '" & Replace(ComboType.Text, "'", "''") & "' " & _
             " if @testtype = 'Good'                   " & _
             " begin " & _
             "	set @header_loop_count = 5000 " & _
             "	set @detail_loop_count = 10000                 " & _
             " end " & _
             " if @testtype = 'Better'                       " & _
             " begin " & _
             "	set @header_loop_count = 10000 " & _
             "	set @detail_loop_count = 20000                     " & _
             " end " & _
             " if @testtype = 'Best'                         " & _
             " begin " & _
             "	set @header_loop_count = 50000 " & _
             "	set @detail_loop_count = 100000                         " & _
             " end " & _
             " set @loop_count = 0 " & _
             " set @starttime = getdate() " & _
             " while @loop_count < @header_loop_count                  " & _
             " begin  " & _
             " set @seed3 = round(((36 - 1 -1) * rand() + 1), 0) * 3   " & _
             " set @seed4 = round(((27 - 1 -1) * rand() + 1), 0) * 4 " & _
             " set @seed5 = round(((21 - 1 -1) * rand() + 1), 0) * 5 " & _
             " set @randomname3 = 'oxdogcatcowbugcanhaybudbagbigboxeateggfanfinfurgaggetgingabhophothithagjabjigkitkegleglotletmanmapmetnunpotpan' " & _
             " set @randomname4 = 'hopactsaddsbuffbagsbeatbangbarfborecastcamecostdigsdiesdissdustdropeatsfallfansgrinhopsjabskicklimplostmashruns' " & _
             " set @randomname5 = 'oatsawfulapplegrapelimeskiwisokraspearsbeanssugarcanesclockfootsfruitgroolberrysauceonionfriesgourdsaladcider' " & _
             " select @name = substring(@randomname3,@seed3,3) + substring(@randomname4,@seed4,4) + substring(@randomname5,@seed5,5) " & _
             " insert into headerrecord " & _
             " (name, value1, insertdate) " & _
             " values (@name,0,getdate()) " & _
             " set @loop_count += 1                      " & _
             " end " & _
             " set @endtime = getdate() " & _
             " select @printtime = convert(varchar(12),@endtime-@starttime, 114)  " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testtime, testresults) " & _
             " values(getdate(), cast(@header_loop_count as varchar(15)) + ' Header records inserted multifile' , @printtime, 'success') " & _
             " set @loop_count = 0 " & _
             " set @starttime = getdate() " & _
             " while @loop_count < @detail_loop_count " & _
             " begin " & _
             " select @hid = round(((100 - 1 -1) * rand() + 1), 0)   " & _
             " set @seed3 = round(((36 - 1 -1) * rand() + 1), 0) * 3   " & _
             " set @seed4 = round(((27 - 1 -1) * rand() + 1), 0) * 4 " & _
             " set @seed5 = round(((21 - 1 -1) * rand() + 1), 0) * 5 " & _
             " set @randomname3 = 'oxdogcatcowbugcanhaybudbagbigboxeateggfanfinfurgaggetgingabhophothithagjabjigkitkegleglotletmanmapmetnunpotpan' " & _
             " set @randomname4 = 'hopactsaddsbuffbagsbeatbangbarfborecastcamecostdigsdiesdissdustdropeatsfallfansgrinhopsjabskicklimplostmashruns' " & _
             " set @randomname5 = 'oatsawfulapplegrapelimeskiwisokraspearsbeanssugarcanesclockfootsfruitgroolberrysauceonionfriesgourdsaladcider' " & _
             " select @name = substring(@randomname3,@seed3,3) + substring(@randomname4,@seed4,4) + substring(@randomname5,@seed5,5) " & _
             " insert into detailrecord " & _
             " (hid, itemname, itemcosts, insertdate) " & _
             " values (@hid,@name,round(((100 - 1 -1) * rand() + 1), 2),getdate()) " & _
             " set @loop_count += 1                                      " & _
             " end " & _
             " set @endtime = getdate() " & _
             " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testtime, testresults) " & _
             " values(getdate(), cast(@detail_loop_count as varchar(15)) + ' Detail records inserted multifile' , @printtime, 'success') " & _
             " set @loop_count = 0 " & _
             " set @starttime = getdate()	 " & _
             " while @loop_count <  @header_loop_count  " & _
             " begin " & _
             " update headerrecord " & _
             " set value1 = (select sum(itemcosts) from detailrecord where hid = @loop_count) " & _
             " where hid = @loop_count " & _
             " set @loop_count += 1                                              " & _
             " end " & _
             " set @endtime = getdate() " & _
             " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testtime, testresults) " & _
             " values(getdate(), cast(@header_loop_count as varchar(15)) + ' Header records updated multifile' , @printtime, 'success') " & _
             " set @starttime = getdate() " & _
             " select @itemcosts = sum(itemcosts) from detailrecord  " & _
             " set @endtime = getdate() " & _
             " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testtime, testresults) " & _
             " values(getdate(), cast(@itemcosts as varchar(15)) + ' Sum of all detail costs multifile math check' , @printtime, 'success') " & _
             " if object_id('tempdb..#welvato_temp_table_2') is not null     " & _
             " 	drop table #welvato_temp_table_2; " & _
             " set @starttime = getdate() " & _
             " select * into #welvato_temp_table_2 " & _
             " from detailrecord  " & _
             " set @endtime = getdate() " & _
             " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testtime, testresults) " & _
             " values(getdate(), cast(@detail_loop_count as varchar(15)) + ' Records inserted into temp storage multifile' , @printtime, 'success') " & _
             " set @starttime = getdate() " & _
             " select @count = count(*) from #welvato_temp_table_2 where itemname <> ''   " & _
             " set @endtime = getdate() " & _
             " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testtime, testresults) " & _
             " values(getdate(), cast(@count as varchar(15)) + ' Records read from temp storage multifile' , @printtime, 'success') " & _
             " set @starttime = getdate() " & _
             " delete from detailrecord  " & _
             " where itemname like '%cow%' " & _
             " set @endtime = getdate() " & _
             " select @printtime = convert(varchar(15),@endtime-@starttime, 114)  " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testtime, testresults) " & _
             " values(getdate(), '               Detail delete on non-indexed column multifile database' , @printtime, 'success') " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " values(getdate(), 'percent cpu time as signal waits', " & _
             "   (select cast(100.0 * sum(signal_wait_time_ms) / sum (wait_time_ms) as numeric(20,2))  " & _
             " as [%signal (cpu) waits] " & _
             " from sys.dm_os_wait_stats),'success'); " & _
             " declare @daysup numeric(15,2), " & _
             " @sumreadsperday as numeric(15,2), " & _
             " @avgwaitperread as numeric(15,2), " & _
             " @sumwritesperday as numeric(15,2), " & _
             " @avgwaitperwrite as numeric(15,2) " & _
             " select @daysup = datediff(day, sqlserver_start_time,getdate()) from sys.dm_os_sys_info " & _
             " if @daysup = 0 set @daysup = 1; " & _
             " select	@sumreadsperday=sum(num_of_reads) / @daysup , " & _
             " 		@avgwaitperread=sum(io_stall_read_ms) / sum(1.0 + num_of_reads) , " & _
             " 		@sumwritesperday=sum(num_of_writes) / @daysup , " & _
             " 		@avgwaitperwrite=sum(io_stall_write_ms) / sum(1.0 + num_of_writes)  " & _
             " from sys.dm_io_virtual_file_stats(null,null) as fs " & _
             " inner join sys.master_files as mf " & _
             " on fs.database_id = mf.database_id " & _
             " and fs.[file_id] = mf.[file_id] " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " values(getdate(), 'days up',@daysup, 'success') " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " values(getdate(), 'sum reads per day',@sumreadsperday, 'success') " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " values(getdate(), 'avg. wait per read in ms',@avgwaitperread, 'success') " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " values(getdate(), 'sum writes per day',@sumwritesperday, 'success') " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " values(getdate(), 'avg. wait per write in ms',@avgwaitperwrite, 'success') " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'Page life expectancy' " & _
             " and object_name = 'SQLServer:Buffer Manager' " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'Buffer cache hit ratio' " & _
             " and object_name = 'SQLServer:Buffer Manager' " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'Page lookups/sec' " & _
             " and object_name = 'SQLServer:Buffer Manager' " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'Page reads/sec' " & _
             " and object_name = 'SQLServer:Buffer Manager' " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'Page writes/sec' " & _
             " and object_name = 'SQLServer:Buffer Manager' " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'User Connections' " & _
             " and object_name = 'SQLServer:General Statistics' " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'Full Scans/sec' " & _
             " and object_name = 'SQLServer:Access Methods' " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults) " & _
             " select getdate(),counter_name,cntr_value,'success' " & _
             " from sys.dm_os_performance_counters where counter_name = 'Page Splits/sec' " & _
             " and object_name = 'SQLServer:Access Methods'" & _
             " DECLARE @ts_now bigint = (SELECT cpu_ticks/(cpu_ticks/ms_ticks)FROM sys.dm_os_sys_info) " & _
             " insert into ##welvato_time_results " & _
             " (testdate, testname, testamount, testresults)" & _
             " select getdate(),'CPU Utilization', sum([SQL Server Process CPU Utilization]) / 30 as AVGCPU,'success' " & _
             " from (SELECT TOP(30) SQLProcessUtilization AS [SQL Server Process CPU Utilization], " & _
             " SystemIdle AS [System Idle Process], " & _
             " 100 - SystemIdle - SQLProcessUtilization AS [Other Process CPU Utilization], " & _
             " DATEADD(ms, -1 * (@ts_now - [timestamp]), GETDATE()) AS [Event Time] " & _
             " FROM (SELECT record.value('(./Record/@id)[1]', 'int') AS record_id," & _
             " record.value('(./Record/SchedulerMonitorEvent/SystemHealth/SystemIdle)[1]', 'int') " & _
             " AS [SystemIdle], record.value('(./Record/SchedulerMonitorEvent/SystemHealth/ProcessUtilization)[1]', 'int') " & _
             " AS [SQLProcessUtilization], [timestamp] FROM ( " & _
             " SELECT [timestamp], CONVERT(xml, record) AS [record] " & _
             " FROM sys.dm_os_ring_buffers " & _
             " WHERE ring_buffer_type = N'RING_BUFFER_SCHEDULER_MONITOR' " & _
             " AND record LIKE '%<SystemHealth>%') AS x " & _
             " ) AS y ORDER BY record_id DESC) as CPURollUP " & _
             " select testdate, testname, testtime, testamount from ##welvato_time_results " & _
             " use master " & _
             " alter database [diabbaseline] set offline with rollback immediate; " & _
             " 	alter database [diabbaseline] set online; " & _
             " 	drop database [diabbaseline] "

            ' The CPU line sums the latest 30 scheduler-monitor records and always divides by 30
            ' with integer division, so 20 records summing 400 give 13. @ts_now only feeds the
            ' Event Time column, which the outer sum ignores. With nocount on, the select from
            ' ##welvato_time_results is the only result set, and the database is dropped right after
            ' it, so DS holds the only copy of the run.
            DA = New SqlDataAdapter(mystring, CN)
            ' DS is replaced before the fill, so once a run reaches this point DS no longer holds
            ' the previous run's results, whether or not the fill succeeds. The adapter uses the
            ' already open CN and leaves it open, and TheExit closes it.
            DS = New DataSet

            ' Fill executes the whole batch, loops and statistics included, so it gets the same
            ' hour as the default run.
            DA.SelectCommand.CommandTimeout = 3600

            Dim rowcount As Long
            rowcount = DA.Fill(DS, "QueryResults")
            ' DG1 now shows the raw run with four columns (testdate, testname, testtime and
            ' testamount), not the seven-column layout that the refresh handlers load.
            DG1.DataSource = DS.Tables("QueryResults")
        Catch ex As Exception
            ' The cleanup drop matches the one after the default run. Here, if the cleanup fails,
            ' its box shows only the cleanup error, and the general box that follows shows the
            ' original one.
            Try
                CMD.CommandText = " use master alter database [diabbaseline] set offline with rollback immediate; " & _
             " 	alter database [diabbaseline] set online; " & _
             " 	drop database [diabbaseline] "
                CMD.ExecuteNonQuery()
            Catch ex2 As Exception
                MsgBox("There was an error in WELVATO Baseline running the Multi Drive database jobs " & vbCrLf & _
                      " You may have to manually delete the WELVATOBaseline Database from the server. " & _
                       "ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "ERROR")

            End Try
            MsgBox("There was an error in WELVATO Baseline running the Multi Drive database jobs " & vbCrLf & _
                   "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")

            GoTo TheExit
        End Try
        LblStatus.Text = "Baseline discovery complete, don't forget to save your results."
        Me.Refresh()

' Each path that got past opening the connection ends here, including the success path, so the
' next run opens a new session with no leftover timing rows.
TheExit:
        If CN IsNot Nothing Then CN.Close()

    End Sub
    ''' <summary>
    ''' This saves the last New Baseline run held in DS to the central WELVATO database. It writes one
    ''' header, then one detail row per result line, then the header total and scores. Pressing it
    ''' twice saves the same run twice.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim CMD As SqlCommand
        Dim ItemValue As String
        Dim Counter As Integer
        Dim BaselineID As Integer
        CMD = New SqlCommand

        ' DS is Nothing only before the first run. After a run, DS holds the latest results
        ' whether or not they have already been saved.
        If DS Is Nothing Then Exit Sub
        DV = New DataView(DS.Tables("QueryResults")) 'creates the dataview that has the values we need
        Try
            'First save the headerrecord
            CMD.Connection = WELVATO_CN
            ' CreatedDate is the WELVATO server's time at save, and the refresh date filters compare
            ' against it.
            ' The detail rows are tied to the Baseline_ID generated by this header insert.
            CMD.CommandText = "insert into WELVATO_Baseline_Header (ServerInstance, CreatedDate, TestType) values (@ServerInstance,getdate(),@TestType); select cast(scope_identity() as int)"
            ' ServerInstance and TestType come from the combo boxes as they stand when Save is
            ' pressed, not from DS, so changing either box after a run changes what the saved
            ' header says. TestType also picks which scoring block runs below.
            CMD.Parameters.AddWithValue("@ServerInstance", CboServerNew.Text)
            CMD.Parameters.AddWithValue("@TestType", ComboType.Text)
            ' scope_identity returns the identity made by this batch's own insert, unaffected by
            ' inserts from other sessions. The cast to int turns its numeric result into the
            ' Integer BaselineID that each detail row carries.
            BaselineID = CMD.ExecuteScalar
            CMD.Parameters.Clear()
            'Now lets save the detail records for this 
            For Counter = 0 To DV.Count - 1
                ' An empty string here means the row's testamount was DBNull, since
                ' DBNull.ToString gives an empty string. The word null is only a marker inside
                ' this loop; the parameter below gets DBNull.Value, not that text.
                ItemValue = DV.Item(Counter)("TestAmount").ToString
                If ItemValue = "" Then
                    ItemValue = "null"
                End If
                CMD.CommandText = "Insert into WELVATO_Baseline_Detail (Baseline_ID,TestName,TestTime,TestAmount) values (@BaselineID,@TestName,@TestTime,@TestAmount)"
                CMD.Parameters.Clear()
                CMD.Parameters.AddWithValue("@BaselineID", BaselineID)
                CMD.Parameters.AddWithValue("@TestName", DV.Item(Counter)("TestName"))
                ' TestTime is sent as text. A time value arrives as a TimeSpan, so 83.5 seconds is
                ' sent as 00:01:23.5000000, and a null time is sent as an empty string.
                CMD.Parameters.AddWithValue("@TestTime", DV.Item(Counter)("TestTime").ToString)
                If ItemValue = "null" Then
                    CMD.Parameters.AddWithValue("@TestAmount", DBNull.Value)
                Else
                    CMD.Parameters.AddWithValue("@TestAmount", DV.Item(Counter)("TestAmount"))
                End If
                ' Each detail insert commits on its own, since no transaction is opened. A failure
                ' partway leaves the header and the rows before it stored, and the catch below
                ' reports the error.
                CMD.ExecuteNonQuery()
            Next
            CMD.Parameters.Clear()
            ' TotalTime is the sum, in milliseconds, of each detail's time measured from midnight,
            ' and counter lines add nothing to it. Lines of 00:00:04 and 00:00:06.500 give 10500.
            ' Only headers with no TotalTime yet are filled, so earlier saved runs keep their
            ' totals.
            CMD.CommandText = " update WELVATO_Baseline_Header set TotalTime = (select sum(datediff(millisecond,'0:00:00',b.testtime)) from WELVATO_Baseline_Detail b where WELVATO_Baseline_Header.Baseline_ID = b.baseline_id) where WELVATO_Baseline_Header.TotalTime is null"
            CMD.ExecuteNonQuery()
            'now go ahead and update the total score if this is the first run for this server
            If ComboType.Text = "Good" Then
                ' @avgscore is an average of per-server averages, so a server with many runs
                ' counts once. Servers averaging 8000 and 12000 ms give 10000. CurveScore is that
                ' figure minus this run's TotalTime and is positive when the run beat the field.
                ' WELVATOScore is 10 under 10000 ms and drops one point per 4000 ms beyond that:
                ' 15000 ms gives -5000, which scores 8. CASE takes the first matching WHEN and
                ' BETWEEN is inclusive, so an edge value such as -4000 gets the higher score, 9. A
                ' null TotalTime falls through to 1. Only rows whose CurveScore is still null are
                ' scored.
                CMD.CommandText = " declare @avgscore as int; " & _
                " select @avgscore = avg(hdr.TotalTime) " & _
                " from  " & _
                " (select ServerInstance as instance, avg(TotalTime) as TotalTime from WELVATO_Baseline_Header " & _
                " where TestType = 'Good' " & _
                " Group by ServerInstance) as hdr ; update WELVATO_Baseline_Header set CurveScore = @avgscore - TotalTime, " & _
                " WELVATOScore =  " & _
                " ( Case " & _
                " when (10000 - TotalTime > 0) " & _
                " then 10	 " & _
                " when (10000 - TotalTime between -4000 and 0) then 9 " & _
                " when (10000 - TotalTime between -8000 and -4000) then 8 " & _
                " when (10000 - TotalTime between -12000 and -8000) then 7 " & _
                " when (10000 - TotalTime between -16000 and -12000) then 6 " & _
                " when (10000 - TotalTime between -20000 and -16000) then 5 " & _
                " when (10000 - TotalTime between -24000 and -20000) then 4 " & _
                " when (10000 - TotalTime between -28000 and -24000) then 3 " & _
                " when (10000 - TotalTime between -32000 and -28000) then 2 " & _
                " when (10000 - TotalTime < -32000) then 1 " & _
                " else 1 " & _
                " end ) where CurveScore is null " & _
                " and TestType = 'Good';"

                CMD.ExecuteNonQuery()
            End If
            ' Better uses the same scheme with a 36000 ms base and 8000 ms bands. A 50000 ms run
            ' gives 36000 − 50000 = −14000, which is inside −16000 to −8000 and scores 8. Only
            ' unscored Better rows are updated, and the averages include the run just saved.
            If ComboType.Text = "Better" Then
                CMD.CommandText = " declare @avgscore as int; " & _
                " select @avgscore = avg(hdr.TotalTime) " & _
                " from  " & _
                " (select ServerInstance as instance, avg(TotalTime) as TotalTime from WELVATO_Baseline_Header " & _
                " where TestType = 'Better' " & _
                " Group by ServerInstance) as hdr ; update WELVATO_Baseline_Header set CurveScore = @avgscore - TotalTime, " & _
                " WELVATOScore =  " & _
                " ( Case " & _
                " when (36000 - TotalTime > 0) " & _
                " then 10	 " & _
                " when (36000 - TotalTime between -8000 and 0) then 9 " & _
                " when (36000 - TotalTime between -16000 and -8000) then 8 " & _
                " when (36000 - TotalTime between -24000 and -16000) then 7 " & _
                " when (36000 - TotalTime between -32000 and -24000) then 6 " & _
                " when (36000 - TotalTime between -40000 and -32000) then 5 " & _
                " when (36000 - TotalTime between -48000 and -40000) then 4 " & _
                " when (36000 - TotalTime between -56000 and -48000) then 3 " & _
                " when (36000 - TotalTime between -64000 and -56000) then 2 " & _
                " when (36000 - TotalTime < -64000) then 1 " & _
                " else 1 " & _
                " end ) where CurveScore is null " & _
                " and TestType = 'Better';"

                CMD.ExecuteNonQuery()

            End If
            ' For Best the base is 560000 ms and the bands are 16000 ms wide, apart from the
            ' score-2 band, which spans 26000 ms from −112000 to −138000. A 600000 ms run gives
            ' −40000 and scores 7, and 680000 gives −120000 and scores 2. A test type other than
            ' these three is saved with no scores.
            If ComboType.Text = "Best" Then
                CMD.CommandText = " declare @avgscore as int; " & _
                " select @avgscore = avg(hdr.TotalTime) " & _
                " from  " & _
                " (select ServerInstance as instance, avg(TotalTime) as TotalTime from WELVATO_Baseline_Header " & _
                " where TestType = 'Best' " & _
                " Group by ServerInstance) as hdr ; update WELVATO_Baseline_Header set CurveScore = @avgscore - TotalTime, " & _
                " WELVATOScore =  " & _
                " ( Case " & _
                " when (560000 - TotalTime > 0) " & _
                " then 10	 " & _
                " when (560000 - TotalTime between -16000 and 0) then 9 " & _
                " when (560000 - TotalTime between -32000 and -16000) then 8 " & _
                " when (560000 - TotalTime between -48000 and -32000) then 7 " & _
                " when (560000 - TotalTime between -64000 and -48000) then 6 " & _
                " when (560000 - TotalTime between -80000 and -64000) then 5 " & _
                " when (560000 - TotalTime between -96000 and -80000) then 4 " & _
                " when (560000 - TotalTime between -112000 and -96000) then 3 " & _
                " when (560000 - TotalTime between -138000 and -112000) then 2 " & _
                " when (560000 - TotalTime < -138000) then 1 " & _
                " else 1 " & _
                " end ) where CurveScore is null " & _
                " and TestType = 'Best';"
                CMD.ExecuteNonQuery()
            End If


            LblStatus.Text = "Baseline saved Successfully."
            Me.Refresh()

        Catch ex As Exception
            MsgBox("There was an error saving the results ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' Loads DG1 from the central database using the left-hand filters. Detail mode gives one row
    ''' per saved result line, and summary mode one row per run with its scores. Both end with the
    ''' run ID as the seventh column, index 6, which the click and delete handlers read.
    ''' </summary>
    Private Sub BtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRefresh.Click
        Dim strcommand As String
        Dim DTMStart As DateTime
        Dim DTMEnd As DateTime
        Dim DA1 As SqlDataAdapter
        Dim DS1 As DataSet
        Dim rowcount As Long
        ' CDate parses the pickers' displayed text under the current culture, so the filter uses
        ' only what that text shows. If the pickers show dates alone, the range runs from midnight
        ' to midnight, and between includes both ends.
        DTMStart = CDate(DTMStart1.Text)
        DTMEnd = CDate(DTMEnd1.Text)
        LblStatus.Text = ""
        'First lets see if we can draw the grid

        Try

            If RdoDetail.Checked Then
                strcommand = "Select BH.ServerInstance as [Instance],cast(BH.CreatedDate as varchar(30)) as [Created Date],BH.TestType as [Test Type], BD.TestName as [Test Description], BD.TestTime as [Test Time], BD.TestAmount as [Test Amount], BD.Baseline_Id as [ID] From WELVATO_Baseline_Header as BH Inner Join WELVATO_Baseline_Detail as BD on BD.Baseline_Id = BH.Baseline_ID " & _
                      " Where BH.CreatedDate between @DTMStart and @DTMEnd"
                ' Either " ALL" or an empty box means no server filter. Any other text must match
                ' ServerInstance exactly as it was saved from CboServerNew.
                If CboServer1.Text <> " ALL" And CboServer1.Text <> "" Then
                    strcommand = strcommand & " And BH.ServerInstance = @Server"
                End If
                ' An empty type box means every type. Other text is compared with TestType, which
                ' holds the test-type box text from when the run was saved.
                If CboType1.Text <> "" Then
                    strcommand = strcommand & " And BH.TestType = @TestType"
                End If
                strcommand = strcommand & " Order by BH.ServerInstance, BH.CreatedDate"

            Else
                ' Summary mode keeps CreatedDate as a datetime, while detail mode casts it to text
                ' of up to 30 characters. Both layouts still put the ID seventh.
                strcommand = "Select BH.ServerInstance [Instance] , BH.CreatedDate [Create Date],BH.TestType [Test Type],BH.TotalTime [Total Time], BH.CurveScore [Curve Score],BH.WELVATOScore [WELVATO Score],BH.Baseline_ID [ID] From WELVATO_Baseline_Header as BH " & _
                                 "Where BH.CreatedDate between @DTMStart and @DTMEnd"
                If CboServer1.Text <> " ALL" And CboServer1.Text <> "" Then
                    strcommand = strcommand & " And BH.ServerInstance = @Server"
                End If
                If CboType1.Text <> "" Then
                    strcommand = strcommand & " And BH.TestType = @TestType"
                End If
                strcommand = strcommand & " Order by BH.ServerInstance, BH.CreatedDate"
            End If
            DA1 = New SqlDataAdapter(strcommand, WELVATO_CN)
            ' All four parameters are added every time, even when the text has no @Server or
            ' @TestType clause, because SQL Server accepts parameters that the statement never
            ' uses.
            DA1.SelectCommand.Parameters.AddWithValue("@DTMStart", DTMStart)
            DA1.SelectCommand.Parameters.AddWithValue("@DTMEnd", DTMEnd)
            DA1.SelectCommand.Parameters.AddWithValue("@Server", CboServer1.Text)
            DA1.SelectCommand.Parameters.AddWithValue("@TestType", CboType1.Text)
            DS1 = New DataSet
            DA1.SelectCommand.CommandTimeout = 90
            rowcount = DA1.Fill(DS1, "DA1Results")

            DG1.DataSource = DS1.Tables("DA1Results")
            ' Zero rows still binds the empty table, which clears DG1, and the status text turns
            ' red with a hint to widen the dates.
            If rowcount = 0 Then
                LblStatus.ForeColor = Color.Red
                LblStatus.Text = "No Records were returned try using a wider date span"
            End If
        Catch ex As Exception
            MsgBox("There was an error updating the left grid. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors BtnRefresh for DG2 with the right-hand filter controls. The other difference is that
    ''' the status message is set before the table is bound rather than after.
    ''' </summary>
    Private Sub BtnRefresh2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRefresh2.Click
        Dim strcommand As String
        Dim DTMStart As DateTime
        Dim DTMEnd As DateTime
        Dim DA2 As SqlDataAdapter
        Dim DS2 As DataSet
        Dim rowcount As Long
        DTMStart = CDate(DTMStart2.Text)
        DTMEnd = CDate(DTMEnd2.Text)
        LblStatus.Text = ""
        'First lets see if we can draw the grid

        Try

            If RdoDetail2.Checked Then
                strcommand = "Select BH.ServerInstance as [Instance],cast(BH.CreatedDate as varchar(30)) as [Created Date],BH.TestType as [Test Type], BD.TestName as [Test Description], BD.TestTime as [Test Time], BD.TestAmount as [Test Amount], BD.Baseline_Id as [ID] From WELVATO_Baseline_Header as BH Inner Join WELVATO_Baseline_Detail as BD on BD.Baseline_Id = BH.Baseline_ID " & _
                      " Where BH.CreatedDate between @DTMStart and @DTMEnd"
                If CboServer2.Text <> " ALL" And CboServer2.Text <> "" Then
                    strcommand = strcommand & " And BH.ServerInstance = @Server"
                End If
                If CboType2.Text <> "" Then
                    strcommand = strcommand & " And BH.TestType = @TestType"
                End If
                strcommand = strcommand & " Order by BH.ServerInstance, BH.CreatedDate"

            Else
                strcommand = "Select BH.ServerInstance [Instance] , BH.CreatedDate [Create Date],BH.TestType [Test Type],BH.TotalTime [Total Time], BH.CurveScore [Curve Score],BH.WELVATOScore [WELVATO Score],BH.Baseline_ID [ID] From WELVATO_Baseline_Header as BH " & _
                                 "Where BH.CreatedDate between @DTMStart and @DTMEnd"
                If CboServer2.Text <> " ALL" And CboServer2.Text <> "" Then
                    strcommand = strcommand & " And BH.ServerInstance = @Server"
                End If
                If CboType2.Text <> "" Then
                    strcommand = strcommand & " And BH.TestType = @TestType"
                End If
                strcommand = strcommand & " Order by BH.ServerInstance, BH.CreatedDate"
            End If
            DA2 = New SqlDataAdapter(strcommand, WELVATO_CN)
            DA2.SelectCommand.Parameters.AddWithValue("@DTMStart", DTMStart)
            DA2.SelectCommand.Parameters.AddWithValue("@DTMEnd", DTMEnd)
            DA2.SelectCommand.Parameters.AddWithValue("@Server", CboServer2.Text)
            DA2.SelectCommand.Parameters.AddWithValue("@TestType", CboType2.Text)
            DS2 = New DataSet
            DA2.SelectCommand.CommandTimeout = 90
            rowcount = DA2.Fill(DS2, "DA2Results")
            If rowcount = 0 Then
                LblStatus.ForeColor = Color.Red
                LblStatus.Text = "No Records were returned try using a wider date span"
            End If
            DG2.DataSource = DS2.Tables("DA2Results")
        Catch ex As Exception
            MsgBox("There was an error updating the right grid. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub AdministratorsManaualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdministratorsManaualToolStripMenuItem.Click
        Dim currentdir As String
        Try
            ' The PDF is looked for in the current working directory, which need not be the
            ' program's own folder. Process.Start with a file path opens it in whatever program
            ' Windows has registered for PDF files.
            currentdir = System.Environment.CurrentDirectory
            System.Diagnostics.Process.Start(currentdir & "\WELVATOHelp.pdf")

        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        Dim myDirectory As String
        myDirectory = System.Environment.CurrentDirectory
        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        Try
            ' Both grids export to the same WELVATO_Temp.txt in the current directory. The old file
            ' is removed first, and if Excel still has it open the delete throws and the error box
            ' appears.
            If FileIO.FileSystem.FileExists(myDirectory & "\WELVATO_Temp.txt") Then
                FileIO.FileSystem.DeleteFile(myDirectory & "\WELVATO_Temp.txt")
            End If
            ' The grid's rows are written with ^ between fields, so commas and tabs inside values
            ' stay in one cell.
            DG1.ExportToDelimitedFile(myDirectory & "\WELVATO_Temp.txt", , "^")
            objExcel = New Microsoft.Office.Interop.Excel.Application
            ' Format 6 tells Excel to split the text on the custom delimiter given as the last
            ' argument, here ^, which matches the export. Making Excel visible hands the workbook
            ' to the user.
            objExcel.Workbooks.Open(myDirectory & "\WELVATO_Temp.txt", , , 6, , , , , "^")
            objExcel.Visible = True

        Catch ex As Exception
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        ' ExportTo leaves the choice of file and format to the grid itself. It writes DG1 as
        ' currently bound, whether that is a raw run or a refreshed view.
        DG1.ExportTo()
    End Sub

    ''' <summary>
    ''' Unlike Save, this recomputes TotalTime for every header, not only empty ones, then rescores
    ''' every Good, Better and Best row, overwriting earlier scores. Each CurveScore is measured
    ''' against the current average of per-server averages, so scores shift as runs are added or
    ''' deleted.
    ''' </summary>
    Private Sub BtnUpdtScores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdtScores.Click
        Dim CMD As New SqlCommand
        'update the scores for all servers
        Try
            CMD.Connection = WELVATO_CN
            ' A header with no detail rows gets a null TotalTime. The scoring below then gives it
            ' a null CurveScore, and its CASE falls through to the else branch, so it scores 1.
            CMD.CommandText = " update WELVATO_Baseline_Header set TotalTime = (select sum(datediff(millisecond,'0:00:00',b.testtime)) from WELVATO_Baseline_Detail b where WELVATO_Baseline_Header.Baseline_ID = b.baseline_id)"
            CMD.ExecuteNonQuery()
            CMD.CommandText = " declare @avgscore as int; " & _
                " select @avgscore = avg(hdr.TotalTime) " & _
                " from  " & _
                " (select ServerInstance as instance, avg(TotalTime) as TotalTime from WELVATO_Baseline_Header " & _
                " where TestType = 'Good' " & _
                " Group by ServerInstance) as hdr ; update WELVATO_Baseline_Header set CurveScore = @avgscore - TotalTime, " & _
                " WELVATOScore =  " & _
                " ( Case " & _
                " when (10000 - TotalTime > 0) " & _
                " then 10	 " & _
                " when (10000 - TotalTime between -4000 and 0) then 9 " & _
                " when (10000 - TotalTime between -8000 and -4000) then 8 " & _
                " when (10000 - TotalTime between -12000 and -8000) then 7 " & _
                " when (10000 - TotalTime between -16000 and -12000) then 6 " & _
                " when (10000 - TotalTime between -20000 and -16000) then 5 " & _
                " when (10000 - TotalTime between -24000 and -20000) then 4 " & _
                " when (10000 - TotalTime between -28000 and -24000) then 3 " & _
                " when (10000 - TotalTime between -32000 and -28000) then 2 " & _
                " when (10000 - TotalTime < -32000) then 1 " & _
                " else 1 " & _
                " end ) where TestType = 'Good' "

            CMD.ExecuteNonQuery()

            ' Each type's average is taken over that type's rows only, and each update is limited
            ' to that type, so a slow Best run never moves the Good or Better scores.
            CMD.CommandText = " declare @avgscore as int; " & _
                " select @avgscore = avg(hdr.TotalTime) " & _
                " from  " & _
                " (select ServerInstance as instance, avg(TotalTime) as TotalTime from WELVATO_Baseline_Header " & _
                " where TestType = 'Better' " & _
                " Group by ServerInstance) as hdr ; update WELVATO_Baseline_Header set CurveScore = @avgscore - TotalTime, " & _
                " WELVATOScore =  " & _
                " ( Case " & _
                " when (36000 - TotalTime > 0) " & _
                " then 10	 " & _
                " when (36000 - TotalTime between -8000 and 0) then 9 " & _
                " when (36000 - TotalTime between -16000 and -8000) then 8 " & _
                " when (36000 - TotalTime between -24000 and -16000) then 7 " & _
                " when (36000 - TotalTime between -32000 and -24000) then 6 " & _
                " when (36000 - TotalTime between -40000 and -32000) then 5 " & _
                " when (36000 - TotalTime between -48000 and -40000) then 4 " & _
                " when (36000 - TotalTime between -56000 and -48000) then 3 " & _
                " when (36000 - TotalTime between -64000 and -56000) then 2 " & _
                " when (36000 - TotalTime < -64000) then 1 " & _
                " else 1 " & _
                " end ) where TestType = 'Better' "

            CMD.ExecuteNonQuery()

            CMD.CommandText = " declare @avgscore as int; " & _
                " select @avgscore = avg(hdr.TotalTime) " & _
                " from  " & _
                " (select ServerInstance as instance, avg(TotalTime) as TotalTime from WELVATO_Baseline_Header " & _
                " where TestType = 'Best' " & _
                " Group by ServerInstance) as hdr ; update WELVATO_Baseline_Header set CurveScore = @avgscore - TotalTime, " & _
                " WELVATOScore =  " & _
                " ( Case " & _
                " when (560000 - TotalTime > 0) " & _
                " then 10	 " & _
                " when (560000 - TotalTime between -16000 and 0) then 9 " & _
                " when (560000 - TotalTime between -32000 and -16000) then 8 " & _
                " when (560000 - TotalTime between -48000 and -32000) then 7 " & _
                " when (560000 - TotalTime between -64000 and -48000) then 6 " & _
                " when (560000 - TotalTime between -80000 and -64000) then 5 " & _
                " when (560000 - TotalTime between -96000 and -80000) then 4 " & _
                " when (560000 - TotalTime between -112000 and -96000) then 3 " & _
                " when (560000 - TotalTime between -138000 and -112000) then 2 " & _
                " when (560000 - TotalTime < -138000) then 1 " & _
                " else 1 " & _
                " end ) where TestType = 'Best' "
            CMD.ExecuteNonQuery()

            LblStatus.Text = "Baseline saved Successfully."
            Me.Refresh()

        Catch ex As Exception
            MsgBox("There was an error updating the scores ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Columns(6).Value is the ID in the grid's current row, so the score boxes follow whichever
    ''' row the click made current. In detail mode, each line of one run carries the same ID and
    ''' shows the same scores. The ID goes in as a string parameter, and SQL Server converts it for
    ''' the comparison with Baseline_ID.
    ''' </summary>
    Private Sub DG1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseClick
        Dim BaselineID As String
        Dim CMD As New SqlCommand
        If IsNothing(DG1.Columns(6)) Then Exit Sub
        BaselineID = DG1.Columns(6).Value

        Try
            CMD.Connection = WELVATO_CN
            CMD.Parameters.AddWithValue("@BaselineID", BaselineID)
            'get the curve score
            CMD.CommandText = " select CurveScore from WELVATO_Baseline_Header where Baseline_ID = @BaselineID;"
            ' ExecuteScalar returns an object that is assigned to Text with Option Strict off, so
            ' a CurveScore of -2500 shows as -2500.
            TxtCurveScore.Text = CMD.ExecuteScalar()
            CMD.CommandText = " select WELVATOScore from WELVATO_Baseline_Header where Baseline_ID = @BaselineID;"
            TxtWELVATOScore.Text = CMD.ExecuteScalar()

        Catch ex As Exception
            MsgBox("There was an error updateing the score text box ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Same lookups as the DG1 click, filling the right-hand score boxes from the run current in
    ''' DG2.
    ''' </summary>
    Private Sub DG2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseClick
        Dim BaselineID As String
        Dim CMD As New SqlCommand
        If IsNothing(DG2.Columns(6)) Then Exit Sub
        BaselineID = DG2.Columns(6).Value

        Try
            CMD.Connection = WELVATO_CN
            CMD.Parameters.AddWithValue("@BaselineID", BaselineID)
            'get the curve score
            CMD.CommandText = " select CurveScore from WELVATO_Baseline_Header where Baseline_ID = @BaselineID;"
            TxtCurveScore2.Text = CMD.ExecuteScalar()
            CMD.CommandText = " select WELVATOScore from WELVATO_Baseline_Header where Baseline_ID = @BaselineID;"
            TxtWELVATOScore2.Text = CMD.ExecuteScalar()

        Catch ex As Exception
            MsgBox("There was an error updateing the score text box ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' Same as the DG1 Excel export but for DG2. It writes the same WELVATO_Temp.txt, so exporting
    ''' the right grid replaces the file the left grid wrote.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem1.Click
        Dim myDirectory As String
        myDirectory = System.Environment.CurrentDirectory
        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        Try
            If FileIO.FileSystem.FileExists(myDirectory & "\WELVATO_Temp.txt") Then
                FileIO.FileSystem.DeleteFile(myDirectory & "\WELVATO_Temp.txt")
            End If
            DG2.ExportToDelimitedFile(myDirectory & "\WELVATO_Temp.txt", , "^")
            objExcel = New Microsoft.Office.Interop.Excel.Application
            objExcel.Workbooks.Open(myDirectory & "\WELVATO_Temp.txt", , , 6, , , , , "^")
            objExcel.Visible = True

        Catch ex As Exception
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        DG2.ExportTo()
    End Sub
    ''' <summary>
    ''' Only the WELVATO_Baseline_Header row is deleted here. In detail mode the clicked line is one
    ''' detail row, but its ID names the whole run. The grid is not reloaded, so the row stays
    ''' visible until Refresh.
    ''' </summary>
    Private Sub DeleteSelectedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSelectedToolStripMenuItem.Click
        Dim Answer As MsgBoxResult
        Dim BaselineID As String
        Dim CMD As New SqlCommand
        Dim rowcount As Integer
        ' The column check runs before the prompt. The ID is read only after the user confirms,
        ' from whatever row is current at that moment.
        If IsNothing(DG1.Columns(6)) Then Exit Sub
        Answer = MsgBox("Delete the selected record and all it's dependent detail records correct.", MsgBoxStyle.OkCancel, "Confirm")
        If Answer = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        BaselineID = DG1.Columns(6).Value
        Try
            CMD.Connection = WELVATO_CN
            CMD.CommandText = " delete WELVATO_Baseline_Header where Baseline_ID = @BaselineID;"
            CMD.Parameters.AddWithValue("@BaselineID", BaselineID)
            rowcount = CMD.ExecuteNonQuery()
            ' A count of zero, as when the run was already deleted, leaves the status text as it
            ' was and shows no message.
            If rowcount > 0 Then
                LblStatus.Text = "Record deleted successfully"
            End If
        Catch ex As Exception
            MsgBox("There was an error deleting the record ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Same delete for the run current in DG2, with its own column check and confirmation.
    ''' </summary>
    Private Sub DeleteSelectedToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSelectedToolStripMenuItem1.Click
        Dim Answer As MsgBoxResult
        Dim BaselineID As String
        Dim CMD As New SqlCommand
        Dim rowcount As Integer
        If IsNothing(DG2.Columns(6)) Then Exit Sub
        Answer = MsgBox("Delete the selected record and all it's dependent detail records correct.", MsgBoxStyle.OkCancel, "Confirm")
        If Answer = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        BaselineID = DG2.Columns(6).Value
        Try
            CMD.Connection = WELVATO_CN
            CMD.CommandText = " delete WELVATO_Baseline_Header where Baseline_ID = @BaselineID;"
            CMD.Parameters.AddWithValue("@BaselineID", BaselineID)
            rowcount = CMD.ExecuteNonQuery()
            If rowcount > 0 Then
                LblStatus.Text = "Record deleted successfully"
            End If
        Catch ex As Exception
            MsgBox("There was an error deleting the record ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub BarGraphsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarGraphsToolStripMenuItem.Click
        ' A new charts window opens on each click, owned by this form, so it stays in front of
        ' this form and closes with it. Show is modeless, so both windows stay usable.
        Dim frmBaselineCharts As New WELVATO_Baseline_Charts()
        frmBaselineCharts.Show(Me)

    End Sub

    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        ' Close raises FormClosed, which disposes WELVATO_CN.
        Me.Close()
    End Sub

End Class
