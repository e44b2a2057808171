' Runs a live server-side SQL trace from a form. On load it opens its own connection to master,
' deletes any leftover trace file, creates a rollover trace with sp_trace_create, adds events and
' at most one filter, starts the trace, and then polls the trace file every five seconds into a
' grid. All server work goes through the one connection TRCN, and each step usually puts a new
' command into the shared cmd field. The trace id, the file path without extension and the flags
' blnTraceAlive and blnFirstPass carry state between starting, polling, adding events and
' teardown. The connection must be built before StartTrace runs, and teardown calls
' sp_trace_setstatus with 0 and then 2 before deleting the file through OLE automation or
' xp_cmdshell.
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Public Class WelvatoTrcit
    Dim DA As SqlDataAdapter ' Variable declaration for the data adapter
    ''' <summary>
    ''' Created only on the first fetch, by the timer or by the Get button; every later fetch
    ''' appends to its TraceData table, which stays bound to the grid.
    ''' </summary>
    Dim DS As DataSet ' Variable declaration for the data set
    ''' <summary>
    ''' Shared by nearly every step and usually replaced with a new SqlCommand before use, so
    ''' parameters added for one stored procedure call do not stay on the next one.
    ''' </summary>
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' Used only by SetFilters, for the second filter that duration traces add after the first.
    ''' </summary>
    Dim cmd2 As New SqlCommand
    Dim strsql As String
    Dim CurrentProc As String
    ''' <summary>
    ''' Set once per StartTrace from the server's error log folder or from a fixed fallback; every
    ''' later lookup, read and delete on the trace file builds its name from this value.
    ''' </summary>
    Dim strTraceFilePath As String
    ''' <summary>
    ''' Server trace id from sp_trace_create, or 0 before one exists; it is written into the
    ''' sp_trace_setstatus texts and passed to each Setevents and SetFilters call, so those calls
    ''' must run after creation.
    ''' </summary>
    Dim intTraceID As Short
    Dim TRCN As System.Data.SqlClient.SqlConnection
    Dim BlnOn As Boolean
    Dim BlnOff As Boolean
    Dim DtStartTime As Date
    Dim DtEndTime As Date
    Dim FmtDtStartTime As String
    Dim FmtDtEndTime As String
    ''' <summary>
    ''' True until the first fetch creates DS and binds the grid; StartTrace sets it back to True,
    ''' so a new trace starts with an empty table.
    ''' </summary>
    Dim blnFirstPass As Boolean
    ''' <summary>
    ''' True from a successful sp_trace_create until teardown ends; KillTrace, CmdDetails and the
    ''' close handler only touch the server trace while it is True.
    ''' </summary>
    Dim blnTraceAlive As Boolean
    ''' <summary>
    ''' Set by the first double-click on the grid and cleared only in StartTrace; while it is set,
    ''' every row or column change copies that row's text into TxtTraceit.
    ''' </summary>
    Dim blnGrdWelvatoTrace_Click As Boolean
    ''' <summary>
    ''' Filled from GetAlternateConnection for the current instance; when it is not empty, the trace
    ''' connection uses SQL authentication with the user and password taken from it.
    ''' </summary>
    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String
    ''' <summary>
    ''' Builds TRCN against the master database of CurrentDBInstance and opens it. Nothing is caught
    ''' here, so a failed Open raises into the form's Load handler before StartTrace runs.
    ''' </summary>
    Sub Bld_TRACE_Connection()

        ' An empty timeout setting falls back to 10 seconds for the Connect Timeout part of the
        ' string.
        If CurrentTimeOut = "" Then
            CurrentTimeOut = 10
        End If
        ' ** Custom connection for Trace Console **
        AlternateConnection = GetAlternateConnection(CurrentDBInstance)
        If AlternateConnection <> "" Then
            AltUser = GetUserFromString(AlternateConnection)
            AltPwd = GetPWDFromString(AlternateConnection)
            ' An alternate string that contains np: makes the data source np: plus the instance
            ' name, which forces a named-pipes connection; otherwise the instance name is used as
            ' it stands.
            If AlternateConnection.Contains("np:") Then
                strConnection = "Data Source=np:" & CurrentDBInstance & ";Initial Catalog=master;Integrated Security=False;Connect Timeout=" & CurrentTimeOut & ";User ID = " & AltUser & ";Pwd = " & AltPwd
            Else
                strConnection = "Data Source=" & CurrentDBInstance & ";Initial Catalog=master;Integrated Security=False;Connect Timeout=" & CurrentTimeOut & ";User ID = " & AltUser & ";Pwd = " & AltPwd
            End If
        Else
            ' With no alternate connection the trace session uses Windows integrated
            ' authentication.
            strConnection = "Data Source=" & CurrentDBInstance & ";Initial Catalog=master;Integrated Security=True;Connect Timeout=" & CurrentTimeOut
        End If
        ' The connection stays open for the life of the form and is closed only in
        ' FrmTrace_FormClosed.
        TRCN = New SqlConnection
        TRCN.ConnectionString = strConnection
        ' This is the only Open in the class, so every later command on TRCN relies on the
        ' connection still being open.
        TRCN.Open()

    End Sub

    ''' <summary>
    ''' The connection is built before StartTrace because every trace step runs on TRCN. Skinning
    ''' runs only after the trace has started, and only when strSkin is not Default.
    ''' </summary>
    Private Sub FrmTrace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ** Call Build connection subprocedure **
        Bld_TRACE_Connection()
        ' ** Start Trace **
        StartTrace()
        ' The four Control and Type pairs serve the four levels visited below: the form, a tab
        ' page, a child of a tab page, and a child of a group box on a tab page.
        Dim ctl As Control
        Dim tctl As Control
        Dim cctl As Control
        Dim sgctl As Control
        Dim ctlType As Type
        Dim tctlType As Type
        Dim cctlType As Type
        Dim sgctlType As Type

        ' ** Declare for Chart Color Theme for Default
        Dim chartColorSet As C1.Win.C1Chart3D.ColorSetEnum
        Dim chartColorGeneration As C1.Win.C1Chart.ColorGeneration

        'Check for skin setting
        If strSkin <> "Default" Then

            'Set Chart Color Theme
            chartColorSet = Pcolorset        'chart color palette
            chartColorGeneration = PcolorGeneration        'chart color generation

            'Set form background to Skin color
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            ' Only direct children of the form are checked at this level, so controls inside a
            ' top-level Panel or GroupBox keep their own colors while the container itself is
            ' recolored.
            For Each ctl In Me.Controls 'Loop through all of the form's controls    
                'Get control's type 
                ctlType = ctl.GetType
                'Check for Textbox
                If ctlType Is GetType(TextBox) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for Button
                If ctlType Is GetType(Button) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for ListBox
                If ctlType Is GetType(ListBox) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for CheckedListBox
                If ctlType Is GetType(CheckedListBox) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for ComboBox
                If ctlType Is GetType(ComboBox) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for RadioButton
                If ctlType Is GetType(RadioButton) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for GroupBox
                If ctlType Is GetType(GroupBox) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for CheckBox
                If ctlType Is GetType(CheckBox) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If
                'Check for Panel
                If ctlType Is GetType(Panel) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If

                'Check for RichTextBox
                If ctlType Is GetType(RichTextBox) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If

                'Check for Menu
                If ctlType Is GetType(MenuStrip) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If

                'Check for Label
                If ctlType Is GetType(Label) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If

                'Check for ToolStrip
                If ctlType Is GetType(ToolStrip) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If

                'Check for DateTime
                If ctlType Is GetType(DateTimePicker) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If

                'Check for TabControl
                If ctlType Is GetType(TabControl) Then
                    ' Each TabPage of a TabControl is walked; the TabControl itself gets no colors
                    ' in this branch.
                    For Each tctl In ctl.Controls
                        tctlType = tctl.GetType
                        If tctlType Is GetType(TabPage) Then

                            ' Children of a tab page get the main skin colors by type, as at form
                            ' level, but for a shorter list of types.
                            For Each cctl In tctl.Controls
                                cctlType = cctl.GetType

                                'Check for Textbox
                                If cctlType Is GetType(TextBox) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If
                                'Check for Button
                                If cctlType Is GetType(Button) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If
                                'Check for ListBox
                                If cctlType Is GetType(ListBox) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If
                                'Check for ComboBox
                                If cctlType Is GetType(ComboBox) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If
                                'Check for RadioButton
                                If cctlType Is GetType(RadioButton) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If

                                'Check for CheckBox
                                If cctlType Is GetType(CheckBox) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If

                                'Check for Lable
                                If cctlType Is GetType(Label) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If

                                'Check for RichTextBox
                                If cctlType Is GetType(RichTextBox) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If

                                'Check for BindingNavigator
                                If cctlType Is GetType(BindingNavigator) Then
                                    'Set backcolor 
                                    cctl.BackColor = BGSkin
                                    'Set forecolor 
                                    cctl.ForeColor = FGSkin
                                End If

                                'Check for GroupBox   (Had to create a 3rd loop for Tabs with GroupBoxes)
                                If cctlType Is GetType(GroupBox) Then
                                    ' Third level: the children of a group box that sits on a tab
                                    ' page. Anything nested deeper is not visited.
                                    For Each sgctl In cctl.Controls
                                        sgctlType = sgctl.GetType

                                        'Check for Textbox
                                        If sgctlType Is GetType(TextBox) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for Button
                                        If sgctlType Is GetType(Button) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for ListBox
                                        If sgctlType Is GetType(ListBox) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for ComboBox
                                        If sgctlType Is GetType(ComboBox) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for RadioButton
                                        If sgctlType Is GetType(RadioButton) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for CheckBox
                                        If sgctlType Is GetType(CheckBox) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for Label
                                        If sgctlType Is GetType(Label) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for DateTime
                                        If sgctlType Is GetType(DateTimePicker) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                        'Check for GroupBox
                                        If sgctlType Is GetType(GroupBox) Then
                                            'Set backcolor 
                                            sgctl.BackColor = BGSkin
                                            'Set forecolor 
                                            sgctl.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' ** Set GroupBox GetType **
                                    ' Group boxes and tab pages get the odd-row colors, not the
                                    ' main skin colors.
                                    cctl.BackColor = OddRowBGSkin
                                    cctl.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' ** Set TabControl GetType **
                            tctl.BackColor = OddRowBGSkin
                            tctl.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If

                ' The grid gets the main skin on the control itself, and separate odd and even row
                ' styles set directly on GrdWelvatoTrace.
                If ctlType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin

                    '  Set Grid Colors 
                    GrdWelvatoTrace.OddRowStyle.BackColor = OddRowBGSkin
                    GrdWelvatoTrace.OddRowStyle.ForeColor = OddRowFGSkin
                    GrdWelvatoTrace.EvenRowStyle.BackColor = EvenRowBGSkin
                    GrdWelvatoTrace.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If

                If ctlType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    'Set backcolor 
                    ctl.BackColor = BGSkin
                    'Set forecolor 
                    ctl.ForeColor = FGSkin
                End If

                ' The 3D chart takes the odd-row colors rather than the main skin.
                If ctlType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    'Set backcolor  (Not sure about the distraction of the charts with background color :-( 
                    ctl.BackColor = OddRowBGSkin
                    'Set forecolor
                    ctl.ForeColor = OddRowFGSkin
                End If

            Next

        End If

    End Sub


    ''' <summary>
    ''' Creates and starts the trace in a fixed order: find the file path, delete any leftover file,
    ''' tear down a trace already writing to that file, create the new trace, add events, add at
    ''' most one filter, then start it. A failure in creation or start leaves the method without
    ''' starting the timer, and blnTraceAlive is set only once creation has succeeded.
    ''' </summary>
    Private Sub StartTrace()


        ' ** Set the trace directory path**
        Try
            ' ExecuteScalar returns the first column of the first row, here the folder string.
            cmd = New SqlCommand()
            cmd.Connection = TRCN
            ' SERVERPROPERTY('ErrorLogFileName') is the full path of the server's error log;
            ' removing the ERRORLOG name leaves its folder, so the trace file lands on the server,
            ' next to the error log, not on this machine.
            cmd.CommandText = "use master; select replace(cast(A.loc as nvarchar(250)),'ERRORLOG','')  from  (SELECT SERVERPROPERTY('ErrorLogFileName') as [loc]) as A "
            strTraceFilePath = cmd.ExecuteScalar
            ' An empty result uses the fixed path; an error in the query, or in turning its result
            ' into a string, reaches the Catch below, which uses the same path.
            If strTraceFilePath = "" Then
                strTraceFilePath = "C:\WELVATO_Trace"
            Else
                ' Example: an error log at "D:\MSSQL\Log\ERRORLOG" gives "D:\MSSQL\Log\", then
                ' "D:\MSSQL\Log\WELVATO_Trace". The path has no extension because sp_trace_create
                ' appends ".trc" itself. Every later file reference adds ".trc" by hand.
                strTraceFilePath = strTraceFilePath & "WELVATO_Trace"
            End If
        Catch
            ' The fixed fallback path refers to a drive on the server, since the server writes the
            ' trace file.
            strTraceFilePath = "C:\WELVATO_Trace"
        End Try


        ' ** Logic to check for remote server trace file and stop and delete **
        Try
            ' sp_trace_create will not overwrite an existing file, so any leftover base file is
            ' deleted first. xp_cmdshell is tried first, and if it raises, the same delete is
            ' tried through OLE automation. Single quotes in the path are doubled for the T-SQL
            ' literal, and the double quotes keep a path with spaces as one shell argument.
            cmd = New SqlCommand()
            cmd.Connection = TRCN
            cmd.CommandText = " exec master..xp_cmdshell 'del " & Chr(34) & Replace(strTraceFilePath, "'", "''") & ".trc" & Chr(34) & "'"
            cmd.ExecuteNonQuery()
        Catch xe As Exception
            ' If both deletes fail, the error is dropped and creation is attempted anyway; the
            ' message box after sp_trace_create names this as a likely cause.
            Try
                Dim strOAFileDelete As String = " declare  @FS int " & _
                " execute sp_OACreate 'Scripting.FileSystemObject', @FS OUT; " & _
                " execute sp_OAMethod @FS, 'DeleteFile', NULL, '" & Replace(strTraceFilePath, "'", "''") & ".trc'; " & _
                " execute sp_OADestroy @FS; "
                cmd = New SqlCommand()
                cmd.Connection = TRCN
                cmd.CommandText = strOAFileDelete
                cmd.ExecuteNonQuery()
            Catch e_xpdel As Exception
            End Try
        End Try


        ' The per-trace flags are reset before anything can fail, so a failed start leaves
        ' blnTraceAlive False and the next fetch builds a new DataSet and rebinds the grid.
        BlnOn = True
        BlnOff = False
        blnFirstPass = True
        blnTraceAlive = False
        blnGrdWelvatoTrace_Click = False


        ' Start stays disabled until KillTrace enables it again.
        CmdStartTrace.Enabled = False


        intTraceID = 0
        Dim cmdTraceID As SqlCommand
        cmdTraceID = New SqlCommand
        ' This matches the base and first rollover names of the trace file path set above. When
        ' no row comes back, ExecuteScalar gives Nothing, which converts to 0 here.
        cmdTraceID.CommandText = "select traceid from fn_trace_getinfo(0) where (value = '" & Replace(strTraceFilePath, "'", "''") & ".trc' or value = '" & Replace(strTraceFilePath, "'", "''") & "_1.trc')"
        cmdTraceID.Connection = TRCN
        ' The id is held as a Short, so trace ids must stay within 32767 for this conversion and
        ' for the one after sp_trace_create.
        intTraceID = cmdTraceID.ExecuteScalar

        ' A trace already writing to this file is torn down through KillTrace, which also deletes
        ' the files and resets the buttons. The buttons are then set here, after that reset, and a
        ' new trace is still created below.
        If intTraceID <> 0 And IsDBNull(intTraceID) = False Then
            blnTraceAlive = True
            KillTrace()
            CmdPause.Enabled = True
            CmdGetTrace.Enabled = True
            CmdDetails.Enabled = True
            CmdStopTrace.Enabled = True
            CmdStartTrace.Enabled = False
        End If


        Dim sqlParamTraceOUT As SqlParameter
        Dim sqlParamoptionsIN As SqlParameter
        Dim sqlParamtracefileIN As SqlParameter
        Dim sqlParammaxfilesizeIN As SqlParameter
        Dim sqlParamstoptimeIN As SqlParameter
        Dim sqlParamfilecountIN As SqlParameter
        ' @TraceID is the output; the other five parameters are inputs to sp_trace_create, bound
        ' by name.
        sqlParamTraceOUT = New SqlParameter("@TraceID", SqlDbType.Int)
        sqlParamoptionsIN = New SqlParameter("@options", SqlDbType.Int)
        sqlParamtracefileIN = New SqlParameter("@Tracefile", SqlDbType.NVarChar, 245)
        sqlParammaxfilesizeIN = New SqlParameter("@maxfilesize", SqlDbType.BigInt)
        sqlParamstoptimeIN = New SqlParameter("@stoptime", SqlDbType.DateTime)
        sqlParamfilecountIN = New SqlParameter("@filecount", SqlDbType.Int)
        sqlParamTraceOUT.Direction = ParameterDirection.Output
        sqlParamoptionsIN.Direction = ParameterDirection.Input
        sqlParamtracefileIN.Direction = ParameterDirection.Input
        sqlParammaxfilesizeIN.Direction = ParameterDirection.Input
        sqlParamstoptimeIN.Direction = ParameterDirection.Input
        sqlParamfilecountIN.Direction = ParameterDirection.Input
        ' Option 2 turns on file rollover. With 50 MB files and a file count of 2, the server
        ' keeps at most two files, WELVATO_Trace.trc and WELVATO_Trace_1.trc (about 100 MB), and drops
        ' the oldest file when a third would start.
        sqlParamoptionsIN.Value = 2     'Rollover when maxfilesize is reached
        sqlParamtracefileIN.Value = strTraceFilePath
        sqlParammaxfilesizeIN.Value = 50
        ' The server stops the trace by itself 30 minutes after creation, and the label shows that
        ' time; nothing in this class extends it.
        sqlParamstoptimeIN.Value = DateAdd(DateInterval.Minute, 30, Now)
        LblTrcEnd.Text = "Trace End:" & sqlParamstoptimeIN.Value
        sqlParamfilecountIN.Value = 2
        ' At this point cmd is still the fresh command from the file delete above, so it has no
        ' parameters yet; its type and text are replaced here.
        With cmd
            .Connection = TRCN
            .CommandType = CommandType.StoredProcedure
            .CommandText = "sp_trace_create"
            .Parameters.Add(sqlParamTraceOUT)
            .Parameters.Add(sqlParamoptionsIN)
            .Parameters.Add(sqlParamtracefileIN)
            .Parameters.Add(sqlParammaxfilesizeIN)
            .Parameters.Add(sqlParamstoptimeIN)
            .Parameters.Add(sqlParamfilecountIN)
            ' CommandTimeout is in seconds, so creation may wait up to 500 seconds.
            .CommandTimeout = 500
        End With
        LabelProgress.Text = "Creating Trace"

        ' A SqlException goes to ErrorSQL and any other error goes to a message box; both leave
        ' StartTrace with no trace created and the timer not started.
        Try
            cmd.ExecuteNonQuery()
        Catch sqlEx As SqlException
            ErrorSQL(sqlEx)
            Exit Sub
        Catch ex As Exception
            MsgBox("Their was a problem creating the trace, Common causes are: " & Chr(13) & Chr(10) & _
                   "The previous Trace file was not deleted check for a file " & Chr(13) & Chr(10) & _
                   "called " & strTraceFilePath & " or C:\WELVATO_Trace.trc on the machine the trace is running from " & Chr(13) & Chr(10) & _
                   "and delete; procedures xp_cmdshell or procedures XP_OACreate, " & Chr(13) & Chr(10) & _
                   "XP_OAMethod and XP_OADestroy may not be enabled, WELVATO will try " & Chr(13) & Chr(10) & _
                   "to utilize either to create a temporary trace file on the machine" & Chr(13) & Chr(10) & _
                   "being traced. Error:" & ex.ToString, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try


        ' From here on KillTrace and the close handler will tear the trace down, even if later
        ' event or filter calls fail.
        blnTraceAlive = True
        ' The output parameter holds the new id only after ExecuteNonQuery has returned.
        intTraceID = sqlParamTraceOUT.Value
        LabelProgress.Text = "Setting Events"


        ' ** Set Global Events **
        ' ** RPC:Completed **
        Setevents(10, 1)
        ' Each event below is turned on with the same list of twelve column ids, one
        ' sp_trace_setevent call per event and column pair; an event class records only the
        ' columns turned on for it.
        Setevents(10, 3)
        Setevents(10, 8)
        Setevents(10, 10)
        Setevents(10, 11)
        Setevents(10, 12)
        Setevents(10, 14)
        Setevents(10, 17)
        Setevents(10, 13)
        Setevents(10, 31)
        Setevents(10, 16)
        Setevents(10, 27)
        ' ** SQL:BatchCompleted **
        Setevents(12, 1)
        Setevents(12, 3)
        Setevents(12, 8)
        Setevents(12, 10)
        Setevents(12, 11)
        Setevents(12, 12)
        Setevents(12, 14)
        Setevents(12, 17)
        Setevents(12, 13)
        Setevents(12, 31)
        Setevents(12, 16)
        Setevents(12, 27)

        ' Any trace type other than the two Long Running ones, including a type that gets no
        ' filter below, records logins and logouts.
        If CurrentTraceType <> "Long Running 5" And CurrentTraceType <> "Long Running 15" Then ' Dont add the login and logout events if we are doing timing.
            ' ** Audit Login **
            Setevents(14, 1)
            Setevents(14, 3)
            Setevents(14, 8)
            Setevents(14, 10)
            Setevents(14, 11)
            Setevents(14, 12)
            Setevents(14, 13)
            Setevents(14, 14)
            Setevents(14, 16)
            Setevents(14, 17)
            Setevents(14, 27)
            Setevents(14, 31)
            ' ** Audit Logout **
            Setevents(15, 1)
            Setevents(15, 3)
            Setevents(15, 8)
            Setevents(15, 10)
            Setevents(15, 11)
            Setevents(15, 12)
            Setevents(15, 13)
            Setevents(15, 14)
            Setevents(15, 16)
            Setevents(15, 17)
            Setevents(15, 27)
            Setevents(15, 31)
        End If
        ' ** Attention **
        Setevents(16, 1)
        Setevents(16, 3)
        Setevents(16, 8)
        Setevents(16, 10)
        Setevents(16, 11)
        Setevents(16, 12)
        Setevents(16, 13)
        Setevents(16, 14)
        Setevents(16, 16)
        Setevents(16, 17)
        Setevents(16, 27)
        Setevents(16, 31)
        ' ** EventLog **
        Setevents(21, 1)
        Setevents(21, 3)
        Setevents(21, 8)
        Setevents(21, 10)
        Setevents(21, 11)
        Setevents(21, 12)
        Setevents(21, 13)
        Setevents(21, 14)
        Setevents(21, 16)
        Setevents(21, 17)
        Setevents(21, 27)
        Setevents(21, 31)
        ' ** ErrorLog **
        Setevents(22, 1)
        Setevents(22, 3)
        Setevents(22, 8)
        Setevents(22, 10)
        Setevents(22, 11)
        Setevents(22, 12)
        Setevents(22, 13)
        Setevents(22, 14)
        Setevents(22, 16)
        Setevents(22, 17)
        Setevents(22, 27)
        Setevents(22, 31)
        ' ** Deadlock **
        Setevents(25, 1)
        Setevents(25, 3)
        Setevents(25, 8)
        Setevents(25, 10)
        Setevents(25, 11)
        Setevents(25, 12)
        Setevents(25, 13)
        Setevents(25, 14)
        Setevents(25, 16)
        Setevents(25, 17)
        Setevents(25, 27)
        Setevents(25, 31)
        ' ** Exception **
        Setevents(33, 1)
        Setevents(33, 3)
        Setevents(33, 8)
        Setevents(33, 10)
        Setevents(33, 11)
        Setevents(33, 12)
        Setevents(33, 13)
        Setevents(33, 14)
        Setevents(33, 16)
        Setevents(33, 17)
        Setevents(33, 27)
        Setevents(33, 31)
        ' ** Execution Warnings **
        Setevents(67, 1)
        Setevents(67, 3)
        Setevents(67, 8)
        Setevents(67, 10)
        Setevents(67, 11)
        Setevents(67, 12)
        Setevents(67, 13)
        Setevents(67, 14)
        Setevents(67, 16)
        Setevents(67, 17)
        Setevents(67, 27)
        Setevents(67, 31)
        ' ** User Error Message **
        Setevents(162, 1)
        Setevents(162, 3)
        Setevents(162, 8)
        Setevents(162, 10)
        Setevents(162, 11)
        Setevents(162, 12)
        Setevents(162, 13)
        Setevents(162, 14)
        Setevents(162, 16)
        Setevents(162, 17)
        Setevents(162, 27)
        Setevents(162, 31)


        ' At most one filter is set, and a trace type not listed here runs unfiltered. For user
        ' and application traces the value is wrapped in %, so the pattern matches the name
        ' anywhere: a login sa becomes %sa%.
        If CurrentTraceType = "spid" Then
            SetFilters(12, 0, 0, CurrentSpid)

        ElseIf CurrentTraceType = "user" Then
            SetFilters(11, 0, 6, "%" & CurrentLogin & "%")

        ElseIf CurrentTraceType = "application" Then
            SetFilters(10, 0, 6, "%" & CurrentApplication & "%")

        ElseIf CurrentTraceType = "Long Running 5" Then
            ' Trace durations are in microseconds, so 5000000 is 5 seconds; comparison operator 4
            ' keeps events that last at least that long.
            SetFilters(13, 0, 4, "5000000")     '5 seconds

        ElseIf CurrentTraceType = "Long Running 15" Then
            SetFilters(13, 0, 4, "15000000")    '15 seconds
        End If


        ' The trace begins collecting only after its events and filter are in place, and the timer
        ' is started only after this call succeeds.
        LabelProgress.Text = "Starting Trace"
        cmd = New SqlCommand

        cmd.Connection = TRCN

        ' Status 1 starts the trace; the id goes into the text as a plain number.
        cmd.CommandText = " exec sp_trace_setstatus " & intTraceID & ",1"
        Try
            cmd.ExecuteNonQuery()
        Catch sqlEx As SqlException
            ErrorSQL(sqlEx)
            Exit Sub
        Catch ex As Exception
            MsgBox("Their was a problem starting the trace, Error:" & ex.ToString, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try

        LabelProgress.Text = "Trace is running trace ID = " & intTraceID.ToString


        ' The first fetch overwrites this with a lower bound five minutes back.
        DtStartTime = Now()

        ' The timer calls updatetrace every 5000 ms, that is every 5 seconds, until it is paused
        ' or the trace is stopped.
        Timer1.Interval = 5000
        Timer1.Enabled = True
        Me.Show()

    End Sub


    ''' <summary>
    ''' Each tick runs one fetch on the UI thread, over the same connection as every other step.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        updatetrace()
    End Sub


    ''' <summary>
    ''' Appends the trace rows written since the last fetch to DS's TraceData table. The upper bound
    ''' is the newest start time in the file, read first, so rows written during the fetch wait for
    ''' the next tick. The window excludes its start and includes its end, so a row on the bound is
    ''' read once. Example: a first tick at 10:00:00 reads rows after 09:55:00 up to a newest
    ''' 09:59:58.123, and the next tick starts after 09:59:58.123.
    ''' </summary>
    Private Sub updatetrace()
        If blnFirstPass Then
            DtStartTime = DateAdd(DateInterval.Minute, -5, Now)
            FmtDtStartTime = Format(DtStartTime, "MM/dd/yyyy HH:mm:ss:fff")
            ' A new DataSet drops the rows of any earlier trace shown on this form.
            DS = New DataSet
        End If
        ' With default as the file count, fn_trace_gettable reads the base file and then its
        ' rollover files.
        strsql = "select max(starttime) from ::fn_trace_gettable('" & Replace(strTraceFilePath, "'", "''") & ".trc', default)  "

        cmd = New SqlCommand
        cmd.Connection = TRCN
        cmd.CommandText = strsql

        DtEndTime = cmd.ExecuteScalar

        ' Both bounds go into the SQL as text, which the server converts to datetime to compare
        ' with starttime.
        FmtDtEndTime = Format(DtEndTime, "MM/dd/yyyy HH:mm:ss:fff")

        ' The CASE turns known event class numbers into names, and any other class shows as its
        ' number, which is why eventclass is cast to varchar first. Text is cut to 4000
        ' characters, and StartTime reaches the grid as style 109 text rather than a datetime.
        strsql = " select case A.eventclass when '10' then 'RPC:Completed'   when '12' then 'SQL:BatchCompleted'   when '14' then 'Audit Login'   " & _
                 "when '15' then 'Audit Logout'   when '16' then 'Attention'   when '21' then 'EventLog'   when '22' then 'ErrorLog'   " & _
                 "when '25' then 'DeadLock'   when '33' then 'Exception'   when '41' then 'SQL:StmtCompleted'   when '45' then 'SP:StmtCompleted'   " & _
                 "when '59' then 'Deadlock Chain'   when '67' then 'Execution warnings'   when '162' then 'User Error Message'  else A.eventclass end as EventClass,  " & _
                 "A.loginname as Login, A.applicationname as Application, A.textdata as Text, convert(varchar(40),A.starttime,109) as StartTime, " & _
                 "A.databaseid as [Database ID], A.hostname as Host, A.spid as SPID,   A.reads as Reads, A.writes as Writes, " & _
                 "A.error as Error, A.duration as Duration   from   " & _
                 "(select cast(eventclass as varchar(50)) as eventclass, loginname, applicationname,   cast(textdata as varchar(4000)) as textdata,   " & _
                 "starttime, databaseid,  hostname, spid, reads, writes, error, duration     from ::fn_trace_gettable('" & Replace(strTraceFilePath, "'", "''") & ".trc', default)   " & _
                 "where starttime > '" & FmtDtStartTime & "'  and starttime <= '" & FmtDtEndTime & "') A "

        ' ** Create dataadapter to fill the array with trace file **
        DA = New SqlDataAdapter(strsql, TRCN)

        ' ** Attempt to fill the array if error display MsgBox and message **
        Try
            ' ** Fill the array from the Dataadapter DA **
            DA.Fill(DS, "TraceData")
        Catch ex As Exception
            ' The error is shown and the method goes on; the grid keeps the rows it already has.
            MessageBox.Show("ERROR: TraceData Failed" & Chr(13) & Chr(10) & _
                            ex.Message.ToString, "Query Failed", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

        If blnFirstPass = True Then
            ' The table is bound once; later fills add rows to the same DataTable, and the grid
            ' shows them without rebinding.
            GrdWelvatoTrace.DataSource = DS.Tables("TraceData")
            blnFirstPass = False
        End If

        ' Rows.Count counts every row accumulated since binding, not only this tick's rows. While
        ' the table is empty the lower bound does not move, so the next tick reads again from the
        ' same start.
        If DS.Tables("TraceData").Rows.Count > 0 Then
            FmtDtStartTime = FmtDtEndTime

        End If

    End Sub


    ''' <summary>
    ''' Turns on one column for one event in the trace intTraceID, so the trace must already exist.
    ''' A SqlException goes to ErrorSQL and the method returns normally, so StartTrace and
    ''' CmdDetails go on with the next pair after any failure.
    ''' </summary>
    Private Sub Setevents(ByVal eventid As Short, ByVal colid As Short)
        ' The label shows which event is being set while the long lists of calls run.
        LabelProgress.Text = "Setting event:" & eventid.ToString
        cmd = New SqlCommand
        Dim sqlParamTraceIN As SqlParameter
        Dim sqlParamEVENTIN As SqlParameter
        Dim sqlParamColIDIN As SqlParameter
        Dim sqlParamONIN As SqlParameter
        sqlParamTraceIN = New SqlParameter("@TraceID", SqlDbType.Int)
        sqlParamEVENTIN = New SqlParameter("@eventid", SqlDbType.Int)
        sqlParamColIDIN = New SqlParameter("@columnid", SqlDbType.Int)
        sqlParamONIN = New SqlParameter("@on", SqlDbType.Bit)
        sqlParamTraceIN.Direction = ParameterDirection.Input
        sqlParamEVENTIN.Direction = ParameterDirection.Input
        sqlParamColIDIN.Direction = ParameterDirection.Input
        sqlParamONIN.Direction = ParameterDirection.Input
        sqlParamTraceIN.Value = intTraceID
        sqlParamEVENTIN.Value = eventid
        sqlParamColIDIN.Value = colid
        ' @on is always 1 here; no call in this class turns a column off.
        sqlParamONIN.Value = True

        With cmd
            .Connection = TRCN
            .CommandType = CommandType.StoredProcedure
            .CommandText = "sp_trace_setevent"
            .Parameters.Add(sqlParamTraceIN)
            .Parameters.Add(sqlParamEVENTIN)
            .Parameters.Add(sqlParamColIDIN)
            .Parameters.Add(sqlParamONIN)
            .CommandTimeout = 500
        End With
        Try
            cmd.ExecuteNonQuery()
        Catch sqlEx As SqlException
            ErrorSQL(sqlEx)
        Catch ex As Exception
            MsgBox("Their was a problem setting the trace events, Error:" & ex.ToString, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try

    End Sub

    Private Sub SetFilters(ByVal colid As Short, ByVal logical_operator As Short, ByVal comparison_operator As Short, ByVal comp_value As String)
        cmd = New SqlCommand
        cmd2 = New SqlCommand
        Dim sqlParamTraceIN As SqlParameter
        Dim sqlParam2TraceIN As SqlParameter
        Dim sqlParamColIDIN As SqlParameter
        Dim sqlParam2ColIDIN As SqlParameter
        Dim sqlParamLogOpIN As SqlParameter
        Dim sqlParam2LogOpIN As SqlParameter
        Dim sqlParamCompOpIN As SqlParameter
        Dim sqlParam2CompOpIN As SqlParameter
        Dim sqlParamValueInt As SqlParameter
        Dim sqlParam2ValueInt As SqlParameter
        Dim sqlParamValueStr As SqlParameter
        Dim sqlParam2ValueStr As SqlParameter
        Dim sqlParamValueBigInt As SqlParameter
        Dim sqlParam2ValueBigInt As SqlParameter


        sqlParamTraceIN = New SqlParameter("@TraceID", SqlDbType.Int)
        sqlParam2TraceIN = New SqlParameter("@TraceID", SqlDbType.Int)

        sqlParamColIDIN = New SqlParameter("@columnid", SqlDbType.Int)
        sqlParam2ColIDIN = New SqlParameter("@columnid", SqlDbType.Int)

        sqlParamLogOpIN = New SqlParameter("@logical_operator", SqlDbType.Int)
        sqlParam2LogOpIN = New SqlParameter("@logical_operator", SqlDbType.Int)

        sqlParamCompOpIN = New SqlParameter("@comparison_operator", SqlDbType.Int)
        sqlParam2CompOpIN = New SqlParameter("@comparison_operator", SqlDbType.Int)

        sqlParamValueInt = New SqlParameter("@value", SqlDbType.Int)
        sqlParam2ValueInt = New SqlParameter("@value", SqlDbType.Int)

        sqlParamValueStr = New SqlParameter("@value", SqlDbType.NVarChar, 256)
        sqlParam2ValueStr = New SqlParameter("@value", SqlDbType.NVarChar, 256)

        sqlParamValueBigInt = New SqlParameter("@value", SqlDbType.BigInt)
        sqlParam2ValueBigInt = New SqlParameter("@value", SqlDbType.BigInt)

        sqlParamTraceIN.Direction = ParameterDirection.Input
        sqlParamColIDIN.Direction = ParameterDirection.Input
        sqlParamLogOpIN.Direction = ParameterDirection.Input
        sqlParamCompOpIN.Direction = ParameterDirection.Input
        sqlParamValueInt.Direction = ParameterDirection.Input
        sqlParamValueStr.Direction = ParameterDirection.Input
        sqlParamValueBigInt.Direction = ParameterDirection.Input

        sqlParam2TraceIN.Direction = ParameterDirection.Input
        sqlParam2ColIDIN.Direction = ParameterDirection.Input
        sqlParam2LogOpIN.Direction = ParameterDirection.Input
        sqlParam2CompOpIN.Direction = ParameterDirection.Input
        sqlParam2ValueInt.Direction = ParameterDirection.Input
        sqlParam2ValueStr.Direction = ParameterDirection.Input
        sqlParam2ValueBigInt.Direction = ParameterDirection.Input

        sqlParamTraceIN.Value = intTraceID
        sqlParamColIDIN.Value = colid
        sqlParamLogOpIN.Value = logical_operator
        sqlParamCompOpIN.Value = comparison_operator

        sqlParam2TraceIN.Value = intTraceID
        sqlParam2ColIDIN.Value = colid
        sqlParam2LogOpIN.Value = logical_operator
        sqlParam2CompOpIN.Value = comparison_operator

        If CurrentTraceType = "spid" Then
            ' CInt raises on a spid that is not numeric, before any server call is made.
            sqlParamValueInt.Value = CInt(comp_value)
        ElseIf CurrentTraceType = "Long Running 5" Or CurrentTraceType = "Long Running 15" Then
            ' The duration values passed in, 5000000 and 15000000, fit in an Int32 before they are
            ' widened into the BigInt parameter.
            sqlParamValueBigInt.Value = CInt(comp_value)
        Else
            sqlParamValueStr.Value = comp_value
        End If


        ' Each command gets only the one @value parameter whose type was chosen above;
        ' sp_trace_setfilter takes its arguments by these names.
        If CurrentTraceType = "spid" Then
            With cmd
                .Connection = TRCN
                .CommandType = CommandType.StoredProcedure
                .CommandText = "sp_trace_setfilter"
                .Parameters.Add(sqlParamTraceIN)
                .Parameters.Add(sqlParamColIDIN)
                .Parameters.Add(sqlParamLogOpIN)
                .Parameters.Add(sqlParamCompOpIN)
                .Parameters.Add(sqlParamValueInt)
                .CommandTimeout = 500
            End With
        ElseIf CurrentTraceType = "Long Running 5" Or CurrentTraceType = "Long Running 15" Then
            With cmd
                .Connection = TRCN
                .CommandType = CommandType.StoredProcedure
                .CommandText = "sp_trace_setfilter"
                .Parameters.Add(sqlParamTraceIN)
                .Parameters.Add(sqlParamColIDIN)
                .Parameters.Add(sqlParamLogOpIN)
                .Parameters.Add(sqlParamCompOpIN)
                .Parameters.Add(sqlParamValueBigInt)
                .CommandTimeout = 500
            End With
            ' For duration traces, a second filter on the same column goes through cmd2 with
            ' comparison 1 and Value set to SQL NULL. It runs only after the first filter call
            ' succeeds.
            sqlParam2CompOpIN.Value = 1
            ' Comparison 1 with a NULL value is how a trace filter leaves out events whose column
            ' is NULL, here the events that carry no duration.
            sqlParam2ValueBigInt.Value = DBNull.Value
            With cmd2
                .Connection = TRCN
                .CommandType = CommandType.StoredProcedure
                .CommandText = "sp_trace_setfilter"
                .Parameters.Add(sqlParam2TraceIN)
                .Parameters.Add(sqlParam2ColIDIN)
                .Parameters.Add(sqlParam2LogOpIN)
                .Parameters.Add(sqlParam2CompOpIN)
                .Parameters.Add(sqlParam2ValueBigInt)
                .CommandTimeout = 500
            End With
        Else
            With cmd
                .Connection = TRCN
                .CommandType = CommandType.StoredProcedure
                .CommandText = "sp_trace_setfilter"
                .Parameters.Add(sqlParamTraceIN)
                .Parameters.Add(sqlParamColIDIN)
                .Parameters.Add(sqlParamLogOpIN)
                .Parameters.Add(sqlParamCompOpIN)
                .Parameters.Add(sqlParamValueStr)
                .CommandTimeout = 500
            End With
        End If

        ' A SqlException from this call is passed to ErrorSQL without leaving the method, so the
        ' second call below still runs for duration traces; only other errors exit here.
        Try
            cmd.ExecuteNonQuery()
        Catch sqlEx As SqlException
            ErrorSQL(sqlEx)
        Catch ex As Exception
            MsgBox("There was a problem defining the trace filters, ERROR:" & ex.ToString, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try
        ' The NULL filter is added only for the two duration trace types.
        If CurrentTraceType = "Long Running 5" Or CurrentTraceType = "Long Running 15" Then
            Try
                cmd2.ExecuteNonQuery()
            Catch sqlEx As SqlException
                ErrorSQL(sqlEx)
                Exit Sub
            Catch ex As Exception
                MsgBox("There was a problem defining the trace filters, ERROR:" & ex.ToString, MsgBoxStyle.OkOnly, "Error")
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Handles DoubleClick despite its name. Column 3 is the Text column in the order both fetch
    ''' queries select, so a double-click copies that row's statement text into TxtTraceit and turns
    ''' on copying on RowColChange.
    ''' </summary>
    Private Sub GrdWelvatoTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrdWelvatoTrace.DoubleClick
        If DS IsNot Nothing AndAlso DS.Tables("TraceData").Rows.Count > 0 Then
            ' A NULL text clears the box but still turns on the RowColChange copying.
            If IsDBNull(GrdWelvatoTrace.Columns(3).Value) = False Then
                TxtTraceit.Text = CStr(GrdWelvatoTrace.Columns(3).Value)
                ' ** Set boolean that activates query execution routine on RowColChange **
                blnGrdWelvatoTrace_Click = True
            Else
                TxtTraceit.Text = ""
                ' ** Set boolean that activates query execution routine on RowColChange **
                blnGrdWelvatoTrace_Click = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only after a first double-click does moving to another row or column copy that row's Text
    ''' into TxtTraceit; a NULL text clears the box.
    ''' </summary>
    Private Sub GrdWelvatoTrace_RowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles GrdWelvatoTrace.RowColChange
        If blnGrdWelvatoTrace_Click = True Then
            If IsDBNull(GrdWelvatoTrace.Columns(3).Value) = False Then
                TxtTraceit.Text = CStr(GrdWelvatoTrace.Columns(3).Value)
            Else
                TxtTraceit.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' StartTrace disables Start, and the other four buttons are enabled here whatever StartTrace's
    ''' outcome.
    ''' </summary>
    Private Sub CmdStartTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStartTrace.Click
        StartTrace()
        CmdPause.Enabled = True
        CmdGetTrace.Enabled = True
        CmdDetails.Enabled = True

        CmdStopTrace.Enabled = True

    End Sub

    ''' <summary>
    ''' The form stays open and TRCN stays connected, so Start can create a new trace afterwards.
    ''' </summary>
    Private Sub CmdStopTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStopTrace.Click
        KillTrace()
    End Sub


    ''' <summary>
    ''' Stops, closes and deletes the current trace, deletes its files on the server, and then
    ''' resets the buttons so only Start is enabled. Status 0 stops the trace and status 2 removes
    ''' its definition, and a trace has to be stopped before it can be closed. If either call fails,
    ''' a message asks for manual cleanup and the method exits with blnTraceAlive and the buttons
    ''' unchanged.
    ''' </summary>
    Private Sub KillTrace()

        Try
            If blnTraceAlive = True Then
                ' The timer is stopped first, so no fetch runs on TRCN while the trace is being
                ' closed and its file deleted; it stays off until the next StartTrace.
                Timer1.Enabled = False

                cmd = New SqlCommand
                cmd.Connection = TRCN

                cmd.CommandText = " exec sp_trace_setstatus " & intTraceID & ",0"
                cmd.ExecuteNonQuery()

                cmd = New SqlCommand
                cmd.Connection = TRCN
                cmd.CommandText = " exec sp_trace_setstatus " & intTraceID & ",2"
                cmd.ExecuteNonQuery()

            End If
        Catch ex As Exception
            MsgBox("There was a problem ending the trace. TraceID =" & intTraceID & " " & Chr(13) & Chr(10) & "You will need to manually stop the trace and delete the trace file at " & strTraceFilePath & Chr(13) & Chr(10) & "System Error: " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try

        Dim strOAFileDelete As String


        Dim CheckOADelete As Long
        ' Version without shellcmd  
        Try
            If blnTraceAlive = True Then
                ' The script returns the HRESULT of a failing sp_OA call, or @@ERROR, so 0 means
                ' the delete went through. The *.trc pattern covers the base file and rollover
                ' files such as WELVATO_Trace_1.trc.
                strOAFileDelete = "declare @FS int, @HR int, @ERR int execute @HR = sp_OACreate 'Scripting.FileSystemObject', @FS OUT; " & _
                      " set @ERR = @@ERROR if (@ERR <> 0 or @HR <> 0) goto error; " & _
                      " execute @HR = sp_OAMethod @FS, 'DeleteFile', NULL, '" & Replace(strTraceFilePath, "'", "''") & "*.trc'; " & _
                      " set @ERR = @@ERROR if (@ERR <> 0 or @HR <> 0) goto error; " & _
                      " execute @HR = sp_OADestroy @FS;" & _
                      " set @ERR = @@ERROR if (@ERR <> 0 or @HR <> 0) goto error;" & _
                      " ERROR: if @HR <> 0 " & _
                      " select @HR " & _
                      " Else select @ERR;   "
                cmd = New SqlCommand
                cmd.Connection = TRCN
                cmd.CommandText = strOAFileDelete
                ' The single value read back is the HRESULT or @@ERROR picked at the end of the
                ' script.
                CheckOADelete = cmd.ExecuteScalar

                ' On a nonzero result only the base .trc file is deleted through xp_cmdshell; if
                ' that succeeds, the method still ends with the deleted message below.
                If CheckOADelete <> 0 Then

                    ' ** Logic to check for remote server trace file and stop and delete **
                    Try
                        cmd = New SqlCommand()
                        cmd.Connection = TRCN
                        cmd.CommandText = " exec master..xp_cmdshell 'del " & Chr(34) & Replace(strTraceFilePath, "'", "''") & ".trc" & Chr(34) & "'"
                        cmd.ExecuteNonQuery()
                    Catch xp_del As Exception
                        ' Delete failures here go to the Windows event log under source "WELVATO"
                        ' rather than to a message box. The trace itself is already closed at this
                        ' point.
                        EventLog1.Source = "WELVATO"
                        EventLog1.WriteEntry("There was a problem deleting the trace file. A likely cause is xp_cmdshell or sp_oacreate " & Chr(13) & Chr(10) & _
                                             "is not enabled on the remote server, or access is denied for both of these functions. " & Chr(13) & Chr(10) & _
                                             "One of the two is required to delete the remote server trace file at " & Chr(13) & Chr(10) & _
                                             strTraceFilePath & ".trc" & Chr(13) & Chr(10) & _
                                             "Error:" & xp_del.Message.ToString, EventLogEntryType.Error)
                        ' Even when the delete fails, the trace is treated as gone: the flag and
                        ' buttons are reset here before leaving.
                        LabelProgress.Text = "Trace has stopped running."
                        blnTraceAlive = False
                        CmdPause.Enabled = False
                        CmdGetTrace.Enabled = False
                        CmdDetails.Enabled = False
                        CmdStopTrace.Enabled = False
                        CmdStartTrace.Enabled = True
                        Exit Sub
                    End Try

                End If
            End If
        Catch oace As Exception

            ' ** Logic to check for remote server trace file and stop and delete **
            Try
                ' Reached when the OLE script itself raises, for example when the OLE automation
                ' procedures are not enabled; xp_cmdshell is then tried on the base file only.
                cmd = New SqlCommand()
                cmd.Connection = TRCN
                cmd.CommandText = " exec master..xp_cmdshell 'del " & Chr(34) & Replace(strTraceFilePath, "'", "''") & ".trc" & Chr(34) & "'"
                cmd.ExecuteNonQuery()
            Catch xp_del As Exception
                EventLog1.Source = "WELVATO"
                EventLog1.WriteEntry("There was a problem deleting the trace file. A likely cause is xp_cmdshell or sp_oacreate " & Chr(13) & Chr(10) & _
                                     "is not enabled on the remote server, or access is denied for both of these functions. " & Chr(13) & Chr(10) & _
                                     "One of the two is required to delete the remote server trace file at " & Chr(13) & Chr(10) & _
                                     strTraceFilePath & ".trc" & Chr(13) & Chr(10) & _
                                     "Error:" & xp_del.Message.ToString, EventLogEntryType.Error)
                LabelProgress.Text = "Trace has stopped running."
                blnTraceAlive = False
                CmdPause.Enabled = False
                CmdGetTrace.Enabled = False
                CmdDetails.Enabled = False
                CmdStopTrace.Enabled = False
                CmdStartTrace.Enabled = True
                Exit Sub
            End Try
        End Try

        ' Also reached when blnTraceAlive was already False, since every server step above is
        ' skipped in that case.
        LabelProgress.Text = "Trace has stopped running. trace file has been deleted."
        blnTraceAlive = False
        CmdPause.Enabled = False
        CmdGetTrace.Enabled = False
        CmdDetails.Enabled = False
        CmdStopTrace.Enabled = False
        CmdStartTrace.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the polling timer is switched; the server trace keeps writing either way, and a resumed
    ''' timer reads everything after the last fetch's bound.
    ''' </summary>
    Private Sub CmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPause.Click
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
            CmdPause.Text = "Start"
            LabelProgress.Text = "Grid is paused. Trace is running"
        Else
            Timer1.Enabled = True
            CmdPause.Text = "Pause"
            LabelProgress.Text = "Grid is now in auto update. Trace is running"
        End If
    End Sub

    ''' <summary>
    ''' Runs one fetch on demand with the same query text as updatetrace. On a first fetch it
    ''' creates DS and starts five minutes back, and each fetch then moves DtStartTime to the end
    ''' bound it used. Example: bounds 10:00:00.000 and 10:00:05.500 read rows from 10:00:00.000 up
    ''' to but not including 10:00:05.500, and the next click starts at 10:00:05.500.
    ''' </summary>
    Private Sub CmdGetTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGetTrace.Click
        Try
            If blnFirstPass Then
                DtStartTime = DateAdd(DateInterval.Minute, -5, Now)
                DS = New DataSet
            End If
            strsql = "select max(starttime) from ::fn_trace_gettable('" & Replace(strTraceFilePath, "'", "''") & ".trc', default)  "

            cmd = New SqlCommand
            cmd.Connection = TRCN
            cmd.CommandText = strsql

            DtEndTime = cmd.ExecuteScalar
        Catch e_st As Exception
            ' After this message the query below still runs, with DtEndTime left at its previous
            ' value.
            MsgBox("Unable to retrieve the trace start & end dates, ERROR:" & e_st.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try

        ' This handler and the timer append to the same TraceData table but keep separate lower
        ' bounds (DtStartTime here, FmtDtStartTime there). The dates here go into the SQL in a
        ' fixed yyyyMMdd form that does not depend on the current culture. The window
        ' includes the start and excludes the end.
        strsql = " select case A.eventclass when '10' then 'RPC:Completed'   when '12' then 'SQL:BatchCompleted'   " & _
                "when '14' then 'Audit Login'   when '15' then 'Audit Logout'   when '16' then 'Attention'   when '21' then 'EventLog'   " & _
                "when '22' then 'ErrorLog'   when '25' then 'DeadLock'   when '33' then 'Exception'   when '41' then 'SQL:StmtCompleted'   " & _
                "when '45' then 'SP:StmtCompleted'   when '59' then 'Deadlock Chain'   when '67' then 'Execution warnings'   " & _
                "when '162' then 'User Error Message'  else A.eventclass end as EventClass,  " & _
                "A.loginname as Login, A.applicationname as Application, A.textdata as Text, convert(varchar(40),A.starttime,109) as StartTime, " & _
                "A.databaseid as [Database ID], A.hostname as Host, A.spid as SPID,   A.reads as Reads, A.writes as Writes, " & _
                "A.error as Error, A.duration as Duration   from   (select cast(eventclass as varchar(50)) as eventclass, loginname, " & _
                "applicationname,   cast(textdata as varchar(4000)) as textdata,   " & _
                "starttime, databaseid,  hostname, spid, reads, writes, error, duration     from ::fn_trace_gettable('" & Replace(strTraceFilePath, "'", "''") & ".trc', default)   " & _
                "where starttime >= '" & DtStartTime.ToString("yyyyMMdd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture) & "'  and starttime < '" & DtEndTime.ToString("yyyyMMdd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture) & "') A "
        ' ** Create dataadapter to fill the array with trace file **
        DA = New SqlDataAdapter(strsql, TRCN)
        ' ** Attempt to fill the array if error display MsgBox and message **
        Try
            ' ** Fill the array from the Dataadapter DA **
            DA.Fill(DS, "TraceData")
        Catch ex As Exception
            ' The error is shown and DtStartTime still moves on to DtEndTime below.
            MessageBox.Show("Retrieving trace data failed System Error:" & ex.Message.ToString, "Query Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
        ' ** Set grid data source as array **
        If blnFirstPass = True Then
            ' Binds only if the timer has not already bound the table.
            GrdWelvatoTrace.DataSource = DS.Tables("TraceData")
            blnFirstPass = False
        End If
        DtStartTime = DtEndTime
    End Sub

    ''' <summary>
    ''' Adds statement-level and deadlock chain events to the running trace. sp_trace_setevent
    ''' changes only a stopped trace, so the timer and trace are stopped with status 0, the three
    ''' events get the same twelve columns as the others, and status 1 starts the trace again. The
    ''' timer is turned back on even if it was paused before.
    ''' </summary>
    Private Sub CmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDetails.Click
        If blnTraceAlive = True Then
            ' Polling stops while the trace is stopped and is turned back on at the end.
            Timer1.Enabled = False
            cmd = New SqlCommand
            cmd.Connection = TRCN
            cmd.CommandText = " exec sp_trace_setstatus " & intTraceID & ",0"
            cmd.ExecuteNonQuery()
            LabelProgress.Text = "Trace is paused while adding new events"
            ' ** SQL:StmtCompleted **
            Setevents(41, 1)
            Setevents(41, 3)
            Setevents(41, 8)
            Setevents(41, 10)
            Setevents(41, 11)
            Setevents(41, 12)
            Setevents(41, 13)
            Setevents(41, 14)
            Setevents(41, 16)
            Setevents(41, 17)
            Setevents(41, 27)
            Setevents(41, 31)

            ' ** SP:StmtCompleted **
            Setevents(45, 1)
            Setevents(45, 3)
            Setevents(45, 8)
            Setevents(45, 10)
            Setevents(45, 11)
            Setevents(45, 12)
            Setevents(45, 13)
            Setevents(45, 14)
            Setevents(45, 16)
            Setevents(45, 17)
            Setevents(45, 27)
            Setevents(45, 31)
            ' ** Deadlock Chain **
            Setevents(59, 1)
            Setevents(59, 3)
            Setevents(59, 8)
            Setevents(59, 10)
            Setevents(59, 11)
            Setevents(59, 12)
            Setevents(59, 13)
            Setevents(59, 14)
            Setevents(59, 16)
            Setevents(59, 17)
            Setevents(59, 27)
            Setevents(59, 31)

            cmd = New SqlCommand
            cmd.Connection = TRCN
            cmd.CommandText = " exec sp_trace_setstatus " & intTraceID & ",1"
            cmd.ExecuteNonQuery()
            Timer1.Enabled = True
            LabelProgress.Text = "Grid is in auto update. Trace is running"
        End If
    End Sub

    ''' <summary>
    ''' This is the same teardown as KillTrace, but errors show in message boxes and the OLE delete
    ''' targets only the base ".trc" name. A failure to end the trace exits before TRCN.Close; a
    ''' failed file delete closes the connection before it exits.
    ''' </summary>
    Private Sub FrmTrace_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            If blnTraceAlive = True Then
                Timer1.Enabled = False

                cmd = New SqlCommand
                cmd.Connection = TRCN

                cmd.CommandText = " exec sp_trace_setstatus " & intTraceID & ",0"
                cmd.ExecuteNonQuery()

                cmd = New SqlCommand
                cmd.Connection = TRCN
                cmd.CommandText = " exec sp_trace_setstatus " & intTraceID & ",2"
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            MsgBox("There was a problem ending the trace. TraceID =" & intTraceID & " " & Chr(13) & Chr(10) & "You will need to manually stop the trace and delete the trace file at " & strTraceFilePath & " " & Chr(13) & Chr(10) & "System Error: " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try

        Dim strOAFileDelete As String


        Dim CheckOADelete As Long
        ' Version without shellcmd  
        Try
            If blnTraceAlive = True Then
                ' Unlike KillTrace, no wildcard is used, so rollover files such as
                ' WELVATO_Trace_1.trc stay on the server.
                strOAFileDelete = "declare @FS int, @HR int, @ERR int execute @HR = sp_OACreate 'Scripting.FileSystemObject', @FS OUT; " & _
                      " set @ERR = @@ERROR if (@ERR <> 0 or @HR <> 0) goto error; " & _
                      " execute @HR = sp_OAMethod @FS, 'DeleteFile', NULL, '" & Replace(strTraceFilePath, "'", "''") & ".trc'; " & _
                      " set @ERR = @@ERROR if (@ERR <> 0 or @HR <> 0) goto error; " & _
                      " execute @HR = sp_OADestroy @FS;" & _
                      " set @ERR = @@ERROR if (@ERR <> 0 or @HR <> 0) goto error;" & _
                      " ERROR: if @HR <> 0 " & _
                      " select @HR " & _
                      " Else select @ERR;   "
                cmd = New SqlCommand
                cmd.Connection = TRCN
                cmd.CommandText = strOAFileDelete
                ' 0 means the OLE delete succeeded; a nonzero value falls back to xp_cmdshell on
                ' the same base file.
                CheckOADelete = cmd.ExecuteScalar

                If CheckOADelete <> 0 Then

                    ' ** Logic to check for remote server trace file and stop and delete **
                    Try
                        cmd = New SqlCommand()
                        cmd.Connection = TRCN
                        cmd.CommandText = " exec master..xp_cmdshell 'del " & Chr(34) & Replace(strTraceFilePath, "'", "''") & ".trc" & Chr(34) & "'"
                        cmd.ExecuteNonQuery()
                    Catch xp_del As Exception
                        MsgBox("There was a problem deleting the trace file. A likely cause is xp_cmdshell or sp_oacreate " & Chr(13) & Chr(10) & _
                               "is not enabled on the remote server, or access is denied for both of these functions. " & Chr(13) & Chr(10) & _
                               "One of the two is required to delete the remote server trace file at " & Chr(13) & Chr(10) & _
                               strTraceFilePath & ".trc" & Chr(13) & Chr(10) & _
                               "Error:" & xp_del.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                        TRCN.Close()
                        Exit Sub
                    End Try
                End If
            End If
        Catch oace As Exception
            ' ** Logic to check for remote server trace file and stop and delete **
            Try
                cmd = New SqlCommand()
                cmd.Connection = TRCN
                cmd.CommandText = " exec master..xp_cmdshell 'del " & Chr(34) & Replace(strTraceFilePath, "'", "''") & ".trc" & Chr(34) & "'"
                cmd.ExecuteNonQuery()
            Catch xp_del As Exception
                ' Both the OLE error and the shell error are shown, since both delete routes
                ' failed.
                MsgBox("There was a problem deleting the trace file. A likely cause is xp_cmdshell or sp_oacreate " & Chr(13) & Chr(10) & _
                       "is not enabled on the remote server, or access is denied for both of these functions. " & Chr(13) & Chr(10) & _
                       "One of the two is required to delete the remote server trace file at " & Chr(13) & Chr(10) & _
                       strTraceFilePath & ".trc" & Chr(13) & Chr(10) & _
                       "OA Error:" & oace.Message.ToString & Chr(13) & Chr(10) & _
                       "xp_cmdshell Error:" & xp_del.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                TRCN.Close()
                Exit Sub
            End Try

        End Try
        ' ** Close the Trace connection **
        TRCN.Close()

    End Sub

    ''' <summary>
    ''' Writes every grid row to a caret-separated WELVATO_Temp.txt in the current directory and
    ''' opens it in a visible Excel instance, which is left open for the user. The old temp file is
    ''' deleted first. Excel is reached at run time through CreateObject, so export fails with the
    ''' message below when Excel cannot be started.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        ' The temp file and Excel's open both use the process's current directory, not the program
        ' folder.
        Dim strdir As String = Environment.CurrentDirectory
        ' Remove existing temporary file
        If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(strdir & "\WELVATO_Temp.txt") = True Then
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(strdir & "\WELVATO_Temp.txt")
        End If
        Dim xlApp2 As Microsoft.Office.Interop.Excel.Application
        Try
            ' AllRows exports every row, not only the selected ones.
            GrdWelvatoTrace.ExportToDelimitedFile(strdir & "\WELVATO_Temp.txt", C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows, "^", "", "", True)
            xlApp2 = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
            ' Format 6 with the last argument "^" makes Excel split columns on the same caret used
            ' for the export, so commas and tabs in trace text stay inside one cell.
            xlApp2.Workbooks.Open(strdir & "\WELVATO_Temp.txt", , , 6, , , , , "^")
            xlApp2.Visible = True
        Catch ex As Exception
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
    End Sub

    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        ' The whole export is left to the grid's ExportTo; nothing here picks a file or format.
        GrdWelvatoTrace.ExportTo()


    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        CopyData()

    End Sub

    ''' <summary>
    ''' Copies the selected cells as tab-separated text: one line per selected row, each cell
    ''' followed by a tab, so every line ends with a tab before its CRLF. Example: two rows by three
    ''' columns give two lines with three cells and three tabs each. str starts as Nothing, which
    ''' &amp; treats as an empty string.
    ''' </summary>
    Private Sub CopyData()
        Dim r As Integer
        Dim c As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim str As String

        ' Without a selected row nothing is copied, and the user is asked to select cells.
        If GrdWelvatoTrace.SelectedRows.Count > 0 Then
            For Each r In GrdWelvatoTrace.SelectedRows
                For Each c In GrdWelvatoTrace.SelectedCols
                    str &= c.CellText(r) & vbTab
                Next
                str &= vbCrLf
            Next
            ' False means the text does not stay on the clipboard after the application exits.
            Clipboard.SetDataObject(str, False)

            ' The counts in the message are columns by rows.
            MessageBox.Show("Range of " & CStr(GrdWelvatoTrace.SelectedCols.Count) & " x " & CStr(GrdWelvatoTrace.SelectedRows.Count) & " cells have been copied to the clipboard in TAB delimited format")
        Else
            MessageBox.Show("Please select a range of cells")
        End If
    End Sub

    ''' <summary>
    ''' Opens WELVATOHelp.pdf with its default program, first from the current directory and then
    ''' from the application's base directory, which already ends with a separator, so none is added
    ''' there.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim ProgramFiles As String
        Try
            ProgramFiles = System.Environment.CurrentDirectory
            ' Process.Start raises when the file is missing, which sends control to the second
            ' location.
            System.Diagnostics.Process.Start(ProgramFiles & "\WELVATOHelp.pdf")
        Catch ex As Exception
            Try
                ProgramFiles = System.AppDomain.CurrentDomain.BaseDirectory
                System.Diagnostics.Process.Start(ProgramFiles & "WELVATOHelp.pdf")
            Catch exp As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & exp.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try
        End Try
    End Sub

End Class
