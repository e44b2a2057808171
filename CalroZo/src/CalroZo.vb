' Runs as a Windows service that watches a list of SQL Server instances on two independent timers.
' OnStart first checks for WELVATO.INI and loads it, then opens a connection to the WELVATO
' database for each timer. It clears the old server messages, reads the on/off switch and both
' scan intervals from CalroZo_Configuration, and starts Timer1 and Timer3. Timer1 runs GetDBStatus
' on the short interval and Timer3 runs T3_GetDBStatus on the long one, each guarded by its own
' in-process flag. The long scan checks connectivity, replication and permissions per server and
' writes a status row only when a server's result changes from its last pass.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.ServiceProcess
Imports System.Math
Imports System.Threading
Imports System.Timers
Imports IO = System.IO
Imports Microsoft.Win32
Imports Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CalroZo

    Inherits System.ServiceProcess.ServiceBase
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' EventLog1 takes the startup and Timer1 messages and EventLog3 the Timer3 errors; OnStart
    ''' gives both the same Source.
    ''' </summary>
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Friend WithEvents EventLog3 As System.Diagnostics.EventLog

    Dim g_strINIFilePath As String
    Private Baseinterval As Long
    Private BaseCycleCount As Short
    ''' <summary>
    ''' Per-server Config entries for the Timer1 and Timer3 scans. Each T3_strArray entry keeps its
    ''' last CNError, ReplError and PermError between passes, so a pass can tell a change of state
    ''' from a repeat.
    ''' </summary>
    Dim strArray(1) As Config
    Dim T3_strArray(1) As Config
    Dim intArrayCnt As Short
    Dim intPollingInterval As Short
    ''' <summary>
    ''' Read from CalroZo_Configuration in minutes, and held in milliseconds once OnStart has
    ''' converted them.
    ''' </summary>
    Dim intScannerShortInterval As Long
    Dim intScannerLongInterval As Long
    Dim RunWELVATOAsService As Boolean
    Dim CycleCount As Short
    Dim Interval As Long                      'Variable to hold the interval time
    Dim LoopCnt_Saved As Short
    Dim T3_LoopCnt_Saved As Short
    ''' <summary>
    ''' T3_SvrCnt sets how many T3_strArray entries T3_GetDBStatus visits; with zero, the loop runs
    ''' no iterations.
    ''' </summary>
    Dim SvrCnt As Short   'Variable to hold the array count
    Dim T3_SvrCnt As Short   'Variable to hold the array count for config3
    Dim SetCnt As Short
    Dim strConnection As String
    Dim strWELVATOServer As String
    Dim T3_strWELVATOServer As String
    Dim strHogs As String
    Dim strBlockingSpids As String
    Dim strSpLock2 As String
    Dim strSpWho2 As String
    Dim SQLMessage As String
    Dim strFontSize As String
    Dim strResendDelay As String
    Dim strDisplay As String
    Dim ErrorMessage As String
    Dim blnNoINI As Boolean
    Dim strSQLH2Server As String
    Dim strSQLH2Database As String
    Dim strEmailServer As String
    Dim strEmailPort As String
    Dim strEmailUser As String
    Dim strEmailPassword As String
    Dim strRecipients As String
    Dim T3_strEmailServer As String
    Dim T3_strEmailPort As String
    Dim T3_strEmailUser As String
    Dim T3_strEmailPassword As String
    Dim T3_strRecipients As String
    Dim EmailServerDown As String
    Dim T3_EmailServerDown As String
    Dim EmailJobFailed As String
    Dim EmailDriveSpace As String
    Dim EmailBackups As String
    Dim EmailReplication As String
    Dim EmailFileSize As String
    Dim EmailAgentDown As String
    Dim EmailLowMemory As String
    Dim EmailCPU As String
    Dim EmailPaging As String
    Dim mailbody As String
    Dim mailSubject As String
    Dim T3_mailbody As String
    Dim T3_mailSubject As String
    Dim strServerNames As String
    Dim T3_strFrom As String
    Dim strFrom As String
    Dim SaveFileName As String
    Dim SaveFileName2 As String
    Dim IntEmailDelay As Short
    Dim T3_IntEmailDelay As Short
    Dim Timer1 As System.Timers.Timer
    Dim Timer3 As System.Timers.Timer
    ''' <summary>
    ''' Set while a scan is running, so timer ticks that arrive during a long scan return without
    ''' starting a second, overlapping one.
    ''' </summary>
    Dim blninprocess As Boolean
    Dim T3_blninprocess As Boolean
    Dim AlternateConnection As String, AltUser As String, AltPwd As String
    Dim T3_AlternateConnection As String, T3_AltUser As String, T3_AltPwd As String
    Dim INISettings(20, 20) As String
    Dim DBList As String
    Dim DBNames(20) As String 'Can list up to 20 DBNames combined via commas
    Dim DiskSpaceError As String
    Dim CNError As String
    Dim T3_CNError As String
    Dim BkupError As String
    Dim TranBkupError As String
    Dim DBBkError As String
    Dim ReplError As String
    Dim BlockingError As String
    Dim PermError As String
    Dim JobError As String
    Dim AgentError As String
    Dim DBFileError As String
    Dim splitIOError As String
    Dim DriveAccessTimeError As String
    Dim FragmentError As String
    Dim RamFullError As String
    Dim RamReturned As Long
    Dim CPUError As String
    Dim CPUReturned As Long
    Dim DiskQueError As String
    Dim diskqueueReturned As Long
    Dim SplitIOReturned As Long
    Dim DiskTransfersReturned As Long
    Dim DriveAccessTimeReturned As Long
    Dim FragmentationReturned As Long
    Dim PagingPerSecondError As String
    Dim PagingReturned As Long
    Dim DBErrPending As Boolean
    Dim DBFileFullcnt As Short
    Dim currentTotmem As Long
    Dim intCountPermErrs As Integer
    ''' <summary>
    ''' Machine name with hyphens removed, set as the last step of OnStart.
    ''' </summary>
    Dim GlobalUnique As String
    Dim CNExcep As OleDb.OleDbConnection
    Dim SQLPermCN As New SqlClient.SqlConnection
    Dim SQLDestCN As New SqlClient.SqlConnection
    Dim cmdRead_WELVATO_Job_Filters As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Servers As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Databases As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_ServerRoleExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_DatabaseRoleExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_ServerUserExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Server_RecordExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_databaseUserExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Server_Ignore_Records As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_ObjectExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_DatabaseActionExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Database_Ignore_Records As SqlClient.SqlCommand
    Dim cmdBldTable As SqlClient.SqlCommand
    Dim sp_helpuser_2005 As String
    Dim DiskThatFailed As String
    Dim CurrentDBInstance As String
    Dim T3_CurrentDBInstance As String
    Dim CurrentConnection As String
    Dim T3_CurrentConnection As String
    Dim CurrentServer As String
    Dim T3_CurrentServer As String
    Dim CurrentTimeOut As String
    Dim T3_CurrentTimeOut As String
    Dim ConnectionStatus As String
    Dim T3_ConnectionStatus As String
    Dim MissingBackups As String
    Dim T2_msg_back As String
    Dim T3_msg_back As String
    Dim T2_MissingBackups As String
    Dim T2_BigFiles As String
    Dim T2_ProblemServers As String
    Dim T3_ProblemServers As String
    Dim T2_SecondChance As String
    Dim T3_SecondChance As String
    Dim T2_WELVATOServer As String
    ''' <summary>
    ''' One WELVATO connection per timer, each opened in OnStart, so the two scans, which can run at
    ''' the same moment, don't share a connection object.
    ''' </summary>
    Dim T2RemoteCN As SqlConnection
    Dim T2DIABCN As SqlConnection
    Dim T3RemoteCN As SqlConnection
    Dim T3DIABCN As SqlConnection
    Dim CurrentServerInstance As String
    Dim BlockingStatus As String
    Dim currentdate As Date

    ''' <summary>
    ''' The designer-generated constructor only builds the two event logs; all real setup happens in
    ''' OnStart.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' MyBase.Dispose sits in Finally so the base service is always disposed, even if disposing
        ' the component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Public Shared Sub Main()
        ' ServiceBase.Run hands the single CalroZo instance to the service control manager and
        ' blocks until the service ends.
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New CalroZo}
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        Me.EventLog3 = New System.Diagnostics.EventLog()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventLog3, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'CalroZo
        '
        Me.ServiceName = "Service1"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventLog3, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Each failure path logs the error, calls Me.Stop and exits, so the timers are never created
    ''' unless the INI file, both WELVATO connections and the configuration reads all succeed.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' One command object is reused for the delete and the three configuration reads, all on
        ' T2DIABCN.
        Dim cmd As New SqlClient.SqlCommand
        EventLog1.Source = "WELVATO Database Scanner"
        EventLog1.WriteEntry("WELVATO Database Scanner has started", EventLogEntryType.Information)
        EventLog3.Source = "WELVATO Database Scanner"
        InitializeGlobalVariables()
        EventLog1.WriteEntry("INI File Path = " & g_strINIFilePath)
        ' Without the INI file the service stops at once, before GetINISettings or any connection
        ' attempt.
        If Not IO.File.Exists(g_strINIFilePath) Then
            EventLog1.WriteEntry("You have a missing WELVATO.INI file. WELVATO Database Scanner cannot start properly until this is resolved Path = " & g_strINIFilePath)
            Me.Stop()
            Exit Sub
        End If
        GetINISettings()
        Try
            T2DIABCN = New SqlConnection
            T2DIABCN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
            T2DIABCN.Open()
        Catch ex As Exception
            Try
                EventLog1.WriteEntry("Error OnStart TCP/IP requesting the WELVATOServer Trying Named Pipes ERROR: " & ex.Message, EventLogEntryType.Error)
                T2DIABCN = New SqlConnection
                T2DIABCN.ConnectionString = "Data Source=np:" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
                T2DIABCN.Open()
            Catch ex2 As Exception
                EventLog1.WriteEntry("Error OnStart requesting the WELVATOServer NP ERROR: " & ex2.Message, EventLogEntryType.Error)
                Me.Stop()
                Exit Sub
            End Try
        End Try
        Try
            cmd.Connection = T2DIABCN
            ' Every service start clears all rows from WELVATO_Server_Messages before any scan can
            ' write new ones.
            cmd.CommandText = "delete from WELVATO_Server_Messages"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "select RunWelvatoAsService from CalroZo_Configuration"
            ' If CalroZo_Configuration has no row, ExecuteScalar returns Nothing and CBool gives
            ' False, so the service stops here. A DBNull value throws instead and is handled by
            ' the Catch below.
            RunWELVATOAsService = CBool(cmd.ExecuteScalar())
            If Not RunWELVATOAsService Then
                EventLog1.WriteEntry("RunWELVATOAsService set to False, Stopping Service", EventLogEntryType.Warning)
                Me.Stop()
                Exit Sub
            End If
            cmd.CommandText = "select TimerShortInterval from CalroZo_Configuration"
            intScannerShortInterval = CLng(cmd.ExecuteScalar())
            ' Minutes become milliseconds: a stored value of 5 gives 5 * 60000 = 300000 ms, which
            ' Timer1_Elapsed later assigns as the timer interval.
            intScannerShortInterval = intScannerShortInterval * 60000
            EventLog1.WriteEntry("Short Interval set to " & CStr(intScannerShortInterval), EventLogEntryType.Information)
            cmd.CommandText = "select TimerLongInterval from CalroZo_Configuration"
            intScannerLongInterval = CLng(cmd.ExecuteScalar())
            intScannerLongInterval = intScannerLongInterval * 60000
            EventLog1.WriteEntry("Long Interval set to " & CStr(intScannerLongInterval), EventLogEntryType.Information)
        Catch ex As Exception
            EventLog1.WriteEntry("Error clearing WELVATO_Server_messages or reading CalroZo_Configuration on service start. ERROR: " & ex.Message, EventLogEntryType.Error)
            Me.Stop()
            Exit Sub
        End Try
        Try
            ' Timer3 gets a connection of its own, opened with the same TCP-then-named-pipes
            ' fallback used for Timer1.
            T3DIABCN = New SqlConnection
            T3DIABCN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
            T3DIABCN.Open()
        Catch ex As Exception
            EventLog1.WriteEntry("Error OnStart requesting the WELVATOServer TCP/IP Trying Named Pipes ERROR: " & ex.Message, EventLogEntryType.Error)
            Try
                T3DIABCN = New SqlConnection
                T3DIABCN.ConnectionString = "Data Source=np:" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
                T3DIABCN.Open()
            Catch ex2 As Exception
                EventLog1.WriteEntry("Error OnStart requesting the WELVATOServer NP ERROR: " & ex2.Message, EventLogEntryType.Error)
                Me.Stop()
                Exit Sub
            End Try
        End Try
        Load_Variables()
        ' strResendDelay must hold a whole number that fits a Short. Timer3 starts from the same
        ' resend delay as Timer1.
        IntEmailDelay = CShort(CInt(strResendDelay))
        T3_IntEmailDelay = IntEmailDelay
        T2_ProblemServers = ""
        T3_ProblemServers = ""
        Timer1 = New System.Timers.Timer
        Timer1.Enabled = False
        ' CycleCount starts from the BaseCycleCount of 10 set in InitializeGlobalVariables.
        CycleCount = BaseCycleCount
        Interval = Interval * 1000
        ' The first Timer1 tick comes 5 seconds after start. Timer1_Elapsed then switches the
        ' timer to the configured short interval, so the first scan doesn't wait a full interval.
        Timer1.Interval = 5000
        AddHandler Timer1.Elapsed, AddressOf Timer1_Elapsed
        Timer1.Enabled = True
        EventLog1.WriteEntry("Timer Interval set to: " & Timer1.Interval.ToString())
        If Timer1.Enabled Then
            EventLog1.WriteEntry("Timer1 is enabled during program start", EventLogEntryType.Information)
        Else
            EventLog1.WriteEntry("Timer1 is stopped during program start", EventLogEntryType.Information)
        End If
        Timer3 = New System.Timers.Timer
        Timer3.Enabled = False
        ' Timer3's first tick comes after 15 seconds, later than Timer1's 5, before Timer3_Elapsed
        ' moves it to the long interval.
        Timer3.Interval = 15000
        AddHandler Timer3.Elapsed, AddressOf Timer3_Elapsed
        Timer3.Enabled = True
        EventLog1.WriteEntry("Timer3 Interval set to: " & Timer3.Interval.ToString(), EventLogEntryType.Information)
        If Timer3.Enabled Then
            EventLog1.WriteEntry("Timer3 is enabled during program start", EventLogEntryType.Information)
        Else
            EventLog1.WriteEntry("Timer3 is stopped during program start", EventLogEntryType.Information)
        End If
        ' For example, a machine named "SQL-HOST-01" gives GlobalUnique = "SQLHOST01".
        GlobalUnique = Environment.MachineName
        GlobalUnique = GlobalUnique.Replace("-", "")
    End Sub

    ''' <summary>
    ''' Must run before anything reads g_strINIFilePath, because OnStart tests for the file right
    ''' after calling it.
    ''' </summary>
    Protected Sub InitializeGlobalVariables()
        ' WELVATO.INI is read from the folder the service executable runs from.
        g_strINIFilePath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELVATO.INI")
        ' Baseinterval and BaseCycleCount are fixed defaults here and are not read from the INI
        ' file.
        Baseinterval = 30000
        BaseCycleCount = 10
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread and keeps firing while a scan
    ''' runs, so blninprocess makes any tick that arrives mid-scan do nothing.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If Not blninprocess Then
                blninprocess = True
                ' Setting Interval restarts the timer's countdown, so it is assigned only while it
                ' still differs, which in practice is just the first tick.
                If Timer1.Interval <> intScannerShortInterval Then
                    Timer1.Interval = intScannerShortInterval
                End If
                GetDBStatus()
                blninprocess = False
            End If
        Catch ex As Exception
            ' The flag is cleared on error as well; otherwise one failed scan would block every
            ' later Timer1 tick.
            blninprocess = False
            EventLog1.WriteEntry("Problem executing Timer1_Elapsed Sub ERROR:" & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as Timer1_Elapsed but with the long interval, T3_blninprocess and
    ''' EventLog3, so the two scans never block each other.
    ''' </summary>
    Private Sub Timer3_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If Not T3_blninprocess Then
                T3_blninprocess = True
                If Timer3.Interval <> intScannerLongInterval Then
                    Timer3.Interval = intScannerLongInterval
                End If
                T3_GetDBStatus()
                T3_blninprocess = False
            End If
        Catch ex As Exception
            T3_blninprocess = False
            EventLog3.WriteEntry("Problem executing Timer3_Elapsed Sub ERROR:" & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Checks failed jobs first, then visits each configured server in turn. State is compared as
    ''' "OK"/"Failed" strings, and a status row is written only on a transition, for example OK to
    ''' Failed, never on a repeat.
    ''' </summary>
    Private Sub T3_GetDBStatus()
        Dim cmd As New SqlClient.SqlCommand
        Dim DBArray(20) As String
        Dim intPos As Integer
        T3_ChkFailedJobs()
        Dim LoopCnt As Integer
        Try
            ' The whole loop sits inside one Try, so an exception outside the inner Try ends this
            ' pass for the remaining servers. It is then logged with the loop counter where it
            ' stopped.
            For LoopCnt = 0 To T3_SvrCnt - 1
                T3_LoopCnt_Saved = CShort(LoopCnt)
                ' A blank stored state is treated as "OK", so a server that is already down on the
                ' first pass counts as an OK-to-Failed change and gets reported.
                If T3_strArray(LoopCnt).CNError = "" Then
                    T3_strArray(LoopCnt).CNError = "OK"
                End If
                If T3_strArray(LoopCnt).ReplError = "" Then
                    T3_strArray(LoopCnt).ReplError = "OK"
                End If
                If T3_strArray(LoopCnt).PermError = "" Then
                    T3_strArray(LoopCnt).PermError = "OK"
                End If
                If T3_strArray(LoopCnt).CheckDB = "Y" Then
                    ' A Connection value longer than 2 characters is used as an alternate
                    ' connection string, and its user and password are pulled from it. Anything
                    ' shorter clears all three alternate values, so nothing carries over from the
                    ' previous server.
                    If T3_strArray(LoopCnt).Connection.Length > 2 Then
                        T3_AlternateConnection = T3_strArray(LoopCnt).Connection
                        T3_AltUser = T3_GetUserFromString(T3_AlternateConnection)
                        T3_AltPwd = T3_GetPWDFromString(T3_AlternateConnection)
                    Else
                        T3_AlternateConnection = ""
                        T3_AltUser = ""
                        T3_AltPwd = ""
                    End If
                    Try
                        T3_CurrentDBInstance = T3_strArray(LoopCnt).ServerName
                        T3_CurrentConnection = T3_strArray(LoopCnt).Connection
                        T3_SecondChance = T3_strArray(LoopCnt).SecondChance
                        ' The host is the instance name up to the backslash: "DBHOST\SALES" gives
                        ' "DBHOST", while "DBHOST" with no backslash is used as it is.
                        intPos = InStr(T3_CurrentDBInstance, "\")
                        If intPos <> 0 Then
                            T3_CurrentServer = Left(T3_CurrentDBInstance, intPos - 1)
                        Else
                            T3_CurrentServer = T3_CurrentDBInstance
                        End If
                        T3_CurrentTimeOut = T3_strArray(LoopCnt).ConnectTimeout
                        T3_DBConnect()
                        ' Only an OK-to-Failed change sends the T3_EmailServerDown flag; the
                        ' Failed-to-OK recovery always passes "N".
                        If T3_CNError = "Failed" And T3_strArray(LoopCnt).CNError = "OK" Then
                            T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 1, 9, "SQL Server Instance is off-line as of " & Now.ToString(), T3_EmailServerDown)
                        ElseIf T3_CNError = "OK" And T3_strArray(LoopCnt).CNError = "Failed" Then
                            T3_UpdateWELVATOServerStatus("OK", T3_CurrentDBInstance, T3_CurrentServer, 1, 9, "SQL Server Instance is OK", "N")
                        End If
                        ' The new connection state is saved only when T3_DBConnect and the status
                        ' update finish. On an exception the stored state stays the same, but
                        ' T3_CNError becomes "Failed".
                        T3_strArray(LoopCnt).CNError = T3_CNError
                    Catch ex As Exception
                        T3_CNError = "Failed"
                        EventLog3.WriteEntry("Problem executing T3_DBConnect ERROR:" & ex.Message, EventLogEntryType.Error)
                    End Try
                    ' Replication is checked only for a connected server that has DBChkReplication
                    ' "Y" and a non-empty article list; with T3_CNError "Failed", this check and
                    ' the permission check are both skipped.
                    If T3_CNError = "OK" And T3_strArray(LoopCnt).DBChkReplication = "Y" And Not (T3_strArray(LoopCnt).ReplArticles = "") Then
                        ' ReplError is reset before each check so that a result from an earlier
                        ' server or pass does not carry over. The failure text passed to the
                        ' status update is whatever T3_msg_back holds after the check.
                        ReplError = "OK"
                        T3_CheckReplicationArticles(T3_strArray(LoopCnt).ReplArticles)
                        If ReplError = "Failed" And T3_strArray(LoopCnt).ReplError = "OK" Then
                            T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 5, 6, T3_msg_back, EmailReplication)
                        ElseIf ReplError = "OK" And T3_strArray(LoopCnt).ReplError = "Failed" Then
                            T3_UpdateWELVATOServerStatus("OK", T3_CurrentDBInstance, T3_CurrentServer, 5, 6, "Replication is OK", "N")
                        End If
                        T3_strArray(LoopCnt).ReplError = ReplError
                    End If
                    If T3_CNError = "OK" And T3_strArray(LoopCnt).checkpermissions = "Y" Then
                        ' PermError is reset per server for the same reason. Permission failures
                        ' always pass "N" as the e-mail flag, unlike the server-down and
                        ' replication cases.
                        PermError = "OK"
                        T3_CheckPermissionDataBases()
                        If PermError = "Failed" And T3_strArray(LoopCnt).PermError = "OK" Then
                            T3_UpdateWELVATOServerStatus("Failed", T3_CurrentDBInstance, T3_CurrentServer, 6, 1, T3_msg_back, "N")
                        ElseIf PermError = "OK" And T3_strArray(LoopCnt).PermError = "Failed" Then
                            T3_UpdateWELVATOServerStatus("OK", T3_CurrentDBInstance, T3_CurrentServer, 6, 1, "Security is OK", "N")
                        End If
                        T3_strArray(LoopCnt).PermError = PermError
                    End If
                End If
            Next
        Catch ex As Exception
            EventLog3.WriteEntry("Problem executing T3_GetDBStatus Loop Counter = " & CStr(LoopCnt) & " ERROR:" & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub
End Class
