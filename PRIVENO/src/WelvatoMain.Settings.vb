' Reads the program's settings file into form-level fields and a growing array of per-server
' entries, reads one flag from a database table, recolours server controls on the form, and
' compares drive usage with a per-server limit. GetINISettings reads global keys until the
' "ServerNames=" line; after that, each bracketed header starts a new server entry and the key
' lines that follow fill it. The cmd* helpers find the form's direct child named "CMD" plus an
' alias and change its colours or tooltip. Both disk checks read strArray(LoopCnt), so LoopCnt
' must point at the server being checked, and they only ever set DiskSpaceError to True.
Imports System.IO
Imports System.Threading
Imports System.DirectoryServices
Imports System.ServiceProcess
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Chart
Imports C1.C1Report
Imports System.Data.SqlClient
Imports System.Management.ManagementObjectSearcher
Imports System.Management
Imports System.Runtime.InteropServices


Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each line is matched on its key prefix, including the "=", with Strings.Left, and the value
    ''' is taken with Mid from the first character after the "=". For example, "Polling Interval=15"
    ''' gives Mid(line, 18) = "15".
    ''' </summary>
    Private Sub GetINISettings()
        Dim ServerNameFound As Boolean = False
        Dim INIString As String
        Try

            Using s As New System.IO.StreamReader(g_strINIFilePath)
                ' Starting at -1 lets the first server header grow the array to index 0; SvrCnt
                ' counts headers, so after the read it equals intArrayCnt + 1.
                intArrayCnt = -1
                SvrCnt = 0
                ' The loop tests after its body, so the final Nothing from ReadLine still passes
                ' through once; Strings.Left and Mid return "" for Nothing, so no key matches on
                ' that pass.
                Do
                    INIString = s.ReadLine
                    ' Global keys count only while this flag is False, so any global key placed
                    ' after the "ServerNames=" line is never read.
                    If ServerNameFound = False Then
                        If Strings.Left(INIString, 17) = "Polling Interval=" Then
                            ' A non-numeric value makes CLng throw, which ends the whole read in
                            ' the Catch below.
                            Baseinterval = CLng(Mid(INIString, 18))
                            Interval = Baseinterval
                            ' Interval keeps the value in seconds and Baseinterval becomes
                            ' milliseconds; for example, 30 gives 30000 and so BaseCycleCount 10,
                            ' and 15 gives 20, both spanning 300 seconds. Any other value gives 5.
                            Baseinterval = Baseinterval * 1000
                            If Baseinterval = 15000 Then
                                BaseCycleCount = 20
                            ElseIf Baseinterval = 30000 Then
                                BaseCycleCount = 10
                            Else
                                BaseCycleCount = 5
                            End If
                        ElseIf Strings.Left(INIString, 15) = "WELVATO Server=" Then
                            strWELVATOServer = Mid(INIString, 16)
                        ElseIf Strings.Left(INIString, 5) = "Font=" Then
                            ' Font, Display and Skin are taken only while their field is still
                            ' empty, so a value already set, or the first such line in the file,
                            ' wins; every other key keeps its last occurrence.
                            If strFontSize = "" Then
                                strFontSize = Mid(INIString, 6)
                            End If
                        ElseIf Strings.Left(INIString, 12) = "ServerNames=" Then
                            ' From here on, lines are read as server sections, and the global
                            ' branch above is skipped for the rest of the file.
                            ServerNameFound = True
                            strServerNames = Mid(INIString, 13)
                        ElseIf Strings.Left(INIString, 8) = "Display=" Then
                            If strDisplay = "" Then
                                strDisplay = Mid(INIString, 9)
                            End If
                        ElseIf Strings.Left(INIString, 5) = "Skin=" Then
                            If strSkin = "" Then
                                strSkin = Mid(INIString, 6)
                            End If
                        ElseIf Strings.Left(INIString, 13) = "Email Server=" Then
                            strEmailServer = Mid(INIString, 14)
                        ElseIf Strings.Left(INIString, 11) = "Email Port=" Then
                            strEmailPort = Mid(INIString, 12)
                        ElseIf Strings.Left(INIString, 11) = "Email User=" Then
                            strEmailUser = Mid(INIString, 12)
                        ElseIf Strings.Left(INIString, 15) = "Email Password=" Then
                            strEmailPassword = Mid(INIString, 16)
                        ElseIf Strings.Left(INIString, 17) = "Email Recipients=" Then
                            strRecipients = Mid(INIString, 18)
                        ElseIf Strings.Left(INIString, 11) = "Email From=" Then
                            strFrom = Mid(INIString, 12)
                        ElseIf Strings.Left(INIString, 19) = "Email Resend Delay=" Then
                            strResendDelay = Mid(INIString, 20)
                        ElseIf Strings.Left(INIString, 19) = "Email Check Server=" Then
                            strChkServerDown = Mid(INIString, 20)
                        ElseIf Strings.Left(INIString, 23) = "Email Check Job Failed=" Then
                            strChkJobFailed = Mid(INIString, 24)
                        ElseIf Strings.Left(INIString, 24) = "Email Check Drive Space=" Then
                            strChkDriveSpace = Mid(INIString, 25)
                        ElseIf Strings.Left(INIString, 20) = "Email Check Backups=" Then
                            strChkBackups = Mid(INIString, 21)
                        ElseIf Strings.Left(INIString, 22) = "Email Check File Size=" Then
                            strChkFileSize = Mid(INIString, 23)
                        ElseIf Strings.Left(INIString, 18) = "Email Check Agent=" Then
                            strChkAgentDown = Mid(INIString, 19)
                        ElseIf Strings.Left(INIString, 19) = "Email Check Memory=" Then
                            strChkLowMemory = Mid(INIString, 20)
                        ElseIf Strings.Left(INIString, 16) = "Email Check CPU=" Then
                            strChkCPU = Mid(INIString, 17)
                        ElseIf Strings.Left(INIString, 19) = "Email Check Paging=" Then
                            strChkPaging = Mid(INIString, 20)
                        ElseIf Strings.Left(INIString, 24) = "Email Check Replication=" Then
                            strChkReplication = Mid(INIString, 25)
                        ElseIf Strings.Left(INIString, 13) = "SQLH2 Server=" Then
                            strSQLH2Server = Mid(INIString, 14)
                        ElseIf Strings.Left(INIString, 15) = "SQLH2 Database=" Then
                            strSQLH2Database = Mid(INIString, 16)
                        End If
                    Else
                        ' A header such as "[SQL01]" gives Mid(line, 2, 7 - 2) = "SQL01"; a header
                        ' whose next seven characters are "Servers" is skipped. A key line before
                        ' the first header would index -1, which throws and is logged below.
                        If Strings.Left(INIString, 1) = "[" And Mid(INIString, 2, 7) <> "Servers" Then
                            intArrayCnt = intArrayCnt + 1
                            ' ReDim Preserve grows the array by one and keeps the entries already
                            ' filled.
                            ReDim Preserve strArray(intArrayCnt)
                            SvrCnt = SvrCnt + 1
                            strArray(intArrayCnt).ServerName = Mid(INIString, 2, Len(INIString) - 2)
                        ElseIf Strings.Left(INIString, 7) = "CheckDB" Then
                            ' Only the single character after "CheckDB=" is kept; for example,
                            ' "CheckDB=N" gives "N". CheckFileSize below is cut the same way at
                            ' position 15.
                            strArray(intArrayCnt).CheckDB = Mid(INIString, 9, 1)
                            If strArray(intArrayCnt).CheckDB = "N" Then
                                ' This uses the ServerAlias as it stands when the line is read, so
                                ' a control is found only if the section's ServerAlias line came
                                ' earlier.
                                cmdFocusForText(Color.DimGray, strArray(intArrayCnt).ServerAlias)

                            End If
                        ElseIf Strings.Left(INIString, 13) = "CheckFileSize" Then
                            strArray(intArrayCnt).CheckFileSize = Mid(INIString, 15, 1)
                        ElseIf Strings.Left(INIString, 10) = "CheckFiles" Then
                            strArray(intArrayCnt).CheckFiles = Mid(INIString, 12)
                        ElseIf Strings.Left(INIString, 17) = "CheckAgentRunning" Then
                            strArray(intArrayCnt).CheckAgentRunnning = Mid(INIString, 19)
                        ElseIf Strings.Left(INIString, 13) = "DBChkFileSize" Then
                            strArray(intArrayCnt).DBChkFileSize = Mid(INIString, 15)
                        ElseIf Strings.Left(INIString, 15) = "FileFullPercent" Then
                            strArray(intArrayCnt).FileFullPercent = Mid(INIString, 17)
                        ElseIf Strings.Left(INIString, 14) = "RamFullPercent" Then
                            strArray(intArrayCnt).RamFullPercent = Mid(INIString, 16)
                        ElseIf Strings.Left(INIString, 15) = "PagingPerSecond" Then
                            strArray(intArrayCnt).PagingPerSecond = Mid(INIString, 17)
                        ElseIf Strings.Left(INIString, 8) = "CPUQueue" Then
                            strArray(intArrayCnt).CPUQueue = Mid(INIString, 10)
                        ElseIf Strings.Left(INIString, 9) = "DiskQueue" Then
                            strArray(intArrayCnt).DiskQueue = Mid(INIString, 11)
                        ElseIf Strings.Left(INIString, 12) = "DBChkBackups" Then
                            strArray(intArrayCnt).DBChkBackups = Mid(INIString, 14)
                        ElseIf Strings.Left(INIString, 16) = "DBChkReplication" Then
                            strArray(intArrayCnt).DBChkReplication = Mid(INIString, 18)
                        ElseIf Strings.Left(INIString, 11) = "FullBackups" Then
                            strArray(intArrayCnt).FullBackups = Mid(INIString, 13)
                        ElseIf Strings.Left(INIString, 11) = "TranBackups" Then
                            strArray(intArrayCnt).TranBackups = Mid(INIString, 13)
                        ElseIf Strings.Left(INIString, 13) = "FullBackupAge" Then
                            strArray(intArrayCnt).FullBackupAge = Mid(INIString, 15)
                        ElseIf Strings.Left(INIString, 13) = "TranBackupAge" Then
                            strArray(intArrayCnt).TranBackupAge = Mid(INIString, 15)
                        ElseIf Strings.Left(INIString, 6) = "CPUCnt" Then
                            ' CShort throws on a non-numeric or out-of-range value, as does
                            ' DriveFullPercent below, and the read stops in the Catch.
                            strArray(intArrayCnt).CPUCnt = CShort(Mid(INIString, 8))
                        ElseIf Strings.Left(INIString, 9) = "ServerVer" Then
                            strArray(intArrayCnt).ServerVer = Mid(INIString, 11)
                        ElseIf Strings.Left(INIString, 14) = "ConnectTimeout" Then
                            strArray(intArrayCnt).ConnectTimeout = Mid(INIString, 16)
                        ElseIf Strings.Left(INIString, 16) = "DriveFullPercent" Then
                            strArray(intArrayCnt).DriveFullPercent = CShort(Mid(INIString, 18))
                        ElseIf Strings.Left(INIString, 8) = "MemTotal" Then
                            strArray(intArrayCnt).MemTotal = Mid(INIString, 10)
                        ElseIf Strings.Left(INIString, 7) = "NICName" Then
                            strArray(intArrayCnt).NICName = Mid(INIString, 9)
                        ElseIf Strings.Left(INIString, 12) = "NICBandwidth" Then
                            strArray(intArrayCnt).NICBandwidth = Mid(INIString, 14)
                        ElseIf Strings.Left(INIString, 15) = "CheckTableStats" Then
                            strArray(intArrayCnt).CheckTableStats = Mid(INIString, 17)
                        ElseIf Strings.Left(INIString, 9) = "CheckCube" Then
                            strArray(intArrayCnt).CheckCube = Mid(INIString, 11)
                        ElseIf Strings.Left(INIString, 12) = "ReplArticles" Then
                            strArray(intArrayCnt).ReplArticles = Mid(INIString, 14)
                        ElseIf Strings.Left(INIString, 8) = "CheckRam" Then
                            strArray(intArrayCnt).CheckRam = Mid(INIString, 10)
                        ElseIf Strings.Left(INIString, 11) = "CheckPaging" Then
                            strArray(intArrayCnt).CheckPaging = Mid(INIString, 13)
                        ElseIf Strings.Left(INIString, 12) = "CheckSplitIO" Then
                            ' The file key "CheckSplitIO" fills CheckPageSplits, "SplitMax" fills
                            ' PageSplitMax, and "DriveAccessTime" fills DriveAccessTimeMax.
                            strArray(intArrayCnt).CheckPageSplits = Mid(INIString, 14)
                        ElseIf Strings.Left(INIString, 20) = "CheckDriveAccessTime" Then
                            strArray(intArrayCnt).CheckDriveAccesstime = Mid(INIString, 22)
                        ElseIf Strings.Left(INIString, 8) = "SplitMax" Then
                            strArray(intArrayCnt).PageSplitMax = Mid(INIString, 10)
                        ElseIf Strings.Left(INIString, 15) = "DriveAccessTime" Then
                            strArray(intArrayCnt).DriveAccessTimeMax = Mid(INIString, 17)
                        ElseIf Strings.Left(INIString, 18) = "CheckFragmentation" Then
                            strArray(intArrayCnt).CheckFragmentation = Mid(INIString, 20)
                        ElseIf Strings.Left(INIString, 20) = "FragmentationPercent" Then
                            strArray(intArrayCnt).FragmentationPercent = Mid(INIString, 22)
                        ElseIf Strings.Left(INIString, 8) = "CheckCPU" Then
                            strArray(intArrayCnt).CheckCPU = Mid(INIString, 10)
                        ElseIf Strings.Left(INIString, 14) = "CheckDiskQueue" Then
                            strArray(intArrayCnt).CheckDiskQueue = Mid(INIString, 16)
                        ElseIf Strings.Left(INIString, 16) = "CheckPermissions" Then
                            strArray(intArrayCnt).checkpermissions = Mid(INIString, 18)
                        ElseIf Strings.Left(INIString, 10) = "Connection" Then
                            strArray(intArrayCnt).Connection = Mid(INIString, 12)
                        ElseIf Strings.Left(INIString, 11) = "ServerAlias" Then
                            strArray(intArrayCnt).ServerAlias = Mid(INIString, 13)
                            ' The alias is stored first, then passed to BldNewButton; later checks
                            ' use the alias to find the control through the cmd* helpers.
                            BldNewButton(Mid(INIString, 13))
                        End If
                    End If
                Loop Until INIString Is Nothing
                s.Close()
                RemoveHandler NewButton.Click, AddressOf NewButton_Click
            End Using
        Catch ex As Exception
            ' INIString and both counters hold their values at the moment of failure, so the log
            ' shows which line and which entry the read stopped on.
            SendErrorLog("WELVATO had a problem reading the WELVATO.INI file in WELVATOMain. Current line =  " & INIString & "  IntArrayCnt = " & CStr(intArrayCnt) & "  SvrCnt = " & CStr(SvrCnt) & "  ERROR:" & ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' The connection uses Windows authentication and a 10-second timeout against the WELVATO
    ''' database on strWELVATOServer. ExecuteScalar returns the first column of the first row.
    ''' </summary>
    Private Sub GetWELVATOServiceStatus()
        Dim conInfo As New SqlConnection()
        Dim QueryCmd As New SqlCommand
        Try
            conInfo.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10"
            conInfo.Open()

            QueryCmd.Connection = conInfo
            QueryCmd.CommandText = "select RunWELVATOAsService from CalroZo_configuration"
            ' If the open or the query fails, this assignment never runs and rundiabasservice
            ' keeps whatever value it had before.
            rundiabasservice = QueryCmd.ExecuteScalar()
        Catch ex As Exception
            SendErrorLog("WELVATO had a problem with GetDIABserviceStatus in WELVATOMain. ERROR:" & ex.Message)
        End Try
        ' This Close sits outside the Try, so it also runs after a failed open or query; closing a
        ' connection that never opened has no effect.
        conInfo.Close()
    End Sub
    ''' <summary>
    ''' Only direct children of the form are searched, and the first control named "CMD" plus
    ''' cmdName gets both colours and a two-line tooltip: the server name, then the error text. If
    ''' no control matches, nothing changes.
    ''' </summary>
    Private Sub cmdfocus(ByVal cmdcolor As Color, cmdForColor As Color, ByVal cmdName As String, ByVal cmderr As String, ByVal ServerName As String)
        For Each obj As Control In Me.Controls
            If obj.Name = "CMD" & cmdName Then
                obj.BackColor = cmdcolor
                obj.ForeColor = cmdForColor
                ToolTip1.SetToolTip(obj, ServerName & vbCrLf & cmderr)
                Exit For
            End If
        Next obj

    End Sub
    ''' <summary>
    ''' Changes only the text colour of the matching control and leaves its background and tooltip
    ''' as they are.
    ''' </summary>
    Private Sub cmdFocusForText(ByVal cmdcolor As Color, ByVal cmdName As String)
        For Each obj As Control In Me.Controls
            If obj.Name = "CMD" & cmdName Then
                obj.ForeColor = cmdcolor
                Exit For
            End If
        Next


    End Sub
    Private Sub cmdFocusForWorking(ByVal cmdName As String, cmdcolor As Color, ServerName As String)
        For Each obj As Control In Me.Controls
            If obj.Name = "CMD" & cmdName Then
                obj.ForeColor = cmdcolor
                Dim ttString As String = ToolTip1.GetToolTip(obj)

                ' The server name is set only when no tooltip exists yet, so an error tooltip left
                ' by cmdfocus is kept.
                If ttString = "" Then
                    ToolTip1.SetToolTip(obj, ServerName)
                End If
                ' Refresh repaints the control at once, so the new colour shows even while later
                ' work keeps the UI thread busy.
                obj.Refresh()

                Exit For
            End If
        Next


    End Sub
    ''' <summary>
    ''' Runs the check through WMI, with late-bound calls, against the named machine, and looks at
    ''' every local fixed disk it returns rather than a single one.
    ''' </summary>
    Private Sub ChkDiskSpace2(ByVal Drive As String, ByVal MachineName As String)
        Dim PercentUsed As Long
        Dim FreeSpace As Long
        Dim Disksize As Long
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        Try
            ' The winmgmts moniker connects to the root\cimv2 namespace on MachineName with
            ' impersonation, so the query runs with the caller's credentials.
            objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & MachineName & "\root\cimv2")
            ' DriveType 3 is Win32_LogicalDisk's code for local fixed disks, so removable, network
            ' and optical drives are left out.
            objItems = objWMIService.ExecQuery("Select * from Win32_LogicalDisk Where DriveType = " & CStr(3) & "")
            For Each objItem In objItems
                FreeSpace = objItem.FreeSpace
                Disksize = objItem.Size
                ' The percentage used: for example, 20 GB free of 100 GB gives 100 - 20 = 80. A
                ' zero-size disk gives NaN, CLng throws, and the error is logged below.
                PercentUsed = CLng(100 - ((FreeSpace / Disksize) * 100))
                ' One disk over the limit is enough to set the flag. Nothing here clears it, so a
                ' True from an earlier check stays until the caller resets it.
                If PercentUsed > strArray(LoopCnt).DriveFullPercent Then
                    DiskSpaceError = True
                End If
            Next
        Catch ex As Exception
            ' Any failure to connect, query or convert ends the loop and is logged under
            ' CurrentDB; DiskSpaceError keeps whatever value it had.
            SendErrorLog("WELVATO had a problem collecting Disk space for server " & (CurrentDB) & "Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the "% Free Space" performance counter for one drive instance on MachineName. There is
    ''' no Try here, so a missing machine, category or instance throws to the caller.
    ''' </summary>
    Private Sub ChkDiskSpace(ByVal Drive As String, ByVal MachineName As String)
        Dim CounterVal As Integer
        Dim objPerfc As System.Diagnostics.PerformanceCounter
        objPerfc = New System.Diagnostics.PerformanceCounter
        objPerfc.CategoryName = "LogicalDisk"
        objPerfc.CounterName = "% Free Space"
        objPerfc.InstanceName = Drive
        objPerfc.MachineName = MachineName
        ' CInt rounds the free percentage; for example, 14.6 becomes 15.
        CounterVal = CInt(objPerfc.NextValue())
        objPerfc.Close()
        ' The used percentage is 100 minus the free value; for example, 15% free gives 85, which
        ' is over a limit of 80 and sets the flag. A value equal to the limit does not set it.
        If (100 - CounterVal) > strArray(LoopCnt).DriveFullPercent Then
            DiskSpaceError = True
        End If
    End Sub

End Class
