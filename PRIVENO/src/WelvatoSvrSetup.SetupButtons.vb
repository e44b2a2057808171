' Handles several setup-form buttons for configuring a monitored SQL Server. One handler reports
' the trial days left. It first cross-checks an activation timestamp from a local file against
' three registry dates and ends the program if they disagree. The bandwidth button and EZ Setup
' both read the "Network Interface" performance counters on the machine part of TxtServer and
' store the chosen adapter name and bandwidth in the shared strArray entry at strArrayCurrentKey.
' EZ Setup also fills default thresholds, opens the shared connection sscn and fills version,
' drive, backup, CPU and memory fields from SQL queries with WMI fallbacks, while two other
' buttons open modal dialogs once TxtWelvatoServer is filled in.
Imports VB = Microsoft.VisualBasic
Imports System.Management
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.String
Imports System.IO
Imports C1.Win.C1TrueDBGrid

Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only a KeyLic of exactly "Trial" runs the validation; any other value falls through to the
    ''' registered-product message. A failed registry comparison shows a message and ends the whole
    ''' application with End, while a parse or conversion failure is caught below and only reported.
    ''' </summary>
    Private Sub FreeTrialDaysLeftToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FreeTrialDaysLeftToolStripMenuItem.Click
        If KeyLic = "Trial" Then
            Dim TestDate2 As Date
            Dim TestDate3 As Date
            Dim TestDate1 As Date
            Dim ActivateDate As String, ActivateDate2 As String
            Dim TestSpan1 As Integer
            Dim TestSpan7 As Short
            Dim daysleft As Short
            Dim ts1 As String, ts2 As String, ts3 As String, ts5 As String, ts6 As String, ts7 As String, ts8 As String
            Dim strLine As String

            ''Access the folder fileinfo.txt and Validate the Activation period entered when the product was purchased.
            Try
                ' The activation line is the eighth line of the file: five lines are skipped, then
                ' lines six to eight go to ts1, ts2 and ts3, of which only ts1 is used below.
                Using myFile As New System.IO.StreamReader(SaveFileName)
                    strLine = myFile.ReadLine()
                    strLine = myFile.ReadLine()
                    strLine = myFile.ReadLine()
                    strLine = myFile.ReadLine()
                    strLine = myFile.ReadLine()
                    ts1 = myFile.ReadLine()
                    ts2 = myFile.ReadLine()
                    ts3 = myFile.ReadLine()
                    myFile.Close()
                End Using
            Catch ex As Exception
                Try
                    ' Fallback read with the same line layout, used when the first file cannot be
                    ' opened or read; if this also fails the user is told and the handler returns
                    ' before any registry check.
                    Using myFile As New System.IO.StreamReader(SaveFileName2)
                        strLine = myFile.ReadLine()
                        strLine = myFile.ReadLine()
                        strLine = myFile.ReadLine()
                        strLine = myFile.ReadLine()
                        strLine = myFile.ReadLine()
                        ts1 = myFile.ReadLine()
                        ts2 = myFile.ReadLine()
                        ts3 = myFile.ReadLine()
                        myFile.Close()

                    End Using
                Catch ex2 As Exception
                    MsgBox("WELVATO was unable to validate the days left in this version.", MsgBoxStyle.OkOnly, "Error")
                    Exit Sub
                End Try
            End Try

            Try
                ' Fixed 1-based character positions in ts1 give a two-digit year (43-44), month
                ' (9-10), day (19-20) and hour, minute and second (29-34), assembled as
                ' "20yy/mm/dd hh:mm:ss". The month and day roles follow from how ActivateDate2 is
                ' built below for the "mm/dd/yyyy" format.
                ts8 = Mid(ts1, 43, 2)
                ts6 = Mid(ts1, 9, 2)
                ts5 = Mid(ts1, 19, 2)
                ts7 = Mid(ts1, 29, 2) + ":" + Mid(ts1, 31, 2) + ":" + Mid(ts1, 33, 2)
                ActivateDate = "20" + ts8 + "/" + ts6 + "/" + ts5 + " " + ts7

                'Added a security check for Z and B registry registry keys
                TestDate1 = GetRegistryString("ZZDate")

                ' ZZDate is converted to a Date implicitly, so unreadable registry text throws and
                ' lands in the catch at the end. The three registry dates must form a fixed chain,
                ' compared as exact Date values: ABDate equals ZZDate plus 22 days, and JKDate
                ' equals ABDate minus 93 days.
                TestDate2 = TestDate1.AddDays(22)           'Added 22 additional days to reduce the number of hours the test run performed during installation
                If TestDate2 <> GetRegistryString("ABDate") Then
                    MsgBox("WELVATO was unable to validate this version." + vbCrLf + "Key registy settings have been modified since installation." + vbCrLf + "It is recommended you reinstall to correct the error", MsgBoxStyle.OkOnly, "Error")
                    End
                End If

                TestDate3 = TestDate2.AddDays(-93)          'Since JKDate was 115 days when the test run started subtract 93 to obtain 22
                If TestDate3 <> GetRegistryString("JKDate") Then
                    MsgBox("WELVATO was unable to validate this version." + vbCrLf + "Key registy settings have been modified since installation." + vbCrLf + "It is recommended you reinstall to correct the error", MsgBoxStyle.OkOnly, "Error")
                    End
                End If

                ' The net effect is ZZDate plus 40 days (22 - 93 + 111), and this is the date the
                ' activation timestamp from the file must match.
                TestDate1 = TestDate3.AddDays(111)              'Added the original 111 days to the date replacing 22 days that were subtracted above for the key library hours not used.

                TestDate2 = ActivateDate                        'This is the date obtained from the fileinfo.TXT file.
                ''Compare the dates from the key library and the activated trial file to insure they fall within 12 hours of each other
                TestSpan7 = DateDiff(DateInterval.Hour, TestDate1, TestDate2)
                ' DateDiff returns a Long that is narrowed into the Short TestSpan7, so a gap
                ' beyond about 32767 hours overflows and goes to the catch instead of this check.
                ' Within range, a difference of 12 hours either way passes and 13 fails.
                If CShort(TestSpan7) > 12 Or CShort(TestSpan7) < -12 Then
                    MsgBox("WELVATO was unable to validate this version." + vbCrLf + "Key registy settings have been modified since installation." + vbCrLf + "It is recommended you reinstall to correct the error", MsgBoxStyle.OkOnly, "Error")
                    End
                End If

                ''If the Dates are within 12 hours of each other and the key library has been used for 111 days all checks out OK.
                ''Get the number of days left 
                If UserDateFormat = "mm/dd/yyyy" Then
                    ' CDate parses using the current culture, so the part order is chosen to match
                    ' UserDateFormat: month/day/year for "mm/dd/yyyy" and day-month-year for any
                    ' other setting.
                    ActivateDate2 = ts6 + "/" + ts5 + "/20" + ts8
                Else
                    ActivateDate2 = ts5 + "-" + ts6 + "-20" + ts8
                End If


                TestDate3 = CDate(ActivateDate2)                'This is the activation date obtained from the fileinfo.TXT file.
                ' TestDate3 has no time part, so the span counts whole days from the activation
                ' day to now against a fixed 30-day trial. For example, 12 days after activation
                ' daysleft is 18, and after 33 days it is -3, which is shown as is.
                TestSpan1 = DateDiff(DateInterval.Day, TestDate3, Now)
                daysleft = 30 - TestSpan1
                MsgBox("You currently have " + daysleft.ToString + " days left in your trial. ", MsgBoxStyle.OkOnly, "Days Left")
            Catch ex As Exception
                MsgBox("WELVATO was unable to validate the days left in this version." + vbCrLf + "Key registy or file settings have been modified since installation." + vbCrLf + "It is recommended you reinstall to correct the error" + ex.Message.ToString, MsgBoxStyle.OkOnly, "Error")
            End Try
            ' Exit Sub keeps the trial path from also showing the registered-product message
            ' below.
            Exit Sub
        End If

        MsgBox("This is a registered WELVATO Product", MsgBoxStyle.OkOnly, "Days Left")
    End Sub
    ''' <summary>
    ''' Reads the adapter named in TxtNetworkInterface on the server's machine and, on success,
    ''' records it in strArray(strArrayCurrentKey) and shows its speed. An empty name leaves both
    ''' untouched.
    ''' </summary>
    Private Sub CmdSetBandwidth_Click(sender As System.Object, e As System.EventArgs) Handles CmdSetBandwidth.Click
        Cursor.Current = Cursors.WaitCursor
        Dim nicursor As Integer
        Dim bwidth As Long = 0
        If TxtNetworkInterface.Text <> "" Then
            Dim myPCounter As New PerformanceCounter()
            ' TxtServer may hold "machine\instance", and only the part before the backslash is a
            ' machine name for the counter. A backslash at position 0 is not treated as a
            ' separator, so the whole text is used then.
            nicursor = TxtServer.Text.IndexOf("\")
            If nicursor > 0 Then
                myPCounter.MachineName = TxtServer.Text.Substring(0, nicursor)
            Else
                myPCounter.MachineName = TxtServer.Text
            End If
            myPCounter.CategoryName = "Network Interface"
            myPCounter.CounterName = "Current Bandwidth"
            myPCounter.InstanceName = TxtNetworkInterface.Text
            Try
                ' NextValue fails when the instance name is not known to the category, which sends
                ' control to the name clean-up and a single retry below.
                bwidth = CLng(myPCounter.NextValue())
                strArray(strArrayCurrentKey).NICName = TxtNetworkInterface.Text
                strArray(strArrayCurrentKey).NICBandwidth = CStr(bwidth)
            Catch ex As Exception
                ' Rewrites the name with the substitute characters that adapter instance names use
                ' in the counter category and stores it back in the text box before retrying once.
                ' A second failure leaves strArray unchanged and returns.
                TxtNetworkInterface.Text = TxtNetworkInterface.Text.Replace("/", "_")
                TxtNetworkInterface.Text = TxtNetworkInterface.Text.Replace("#", "_")                    ''Handles IPC$ Type instances
                TxtNetworkInterface.Text = TxtNetworkInterface.Text.Replace("(", "[")                    ''Some servers have resources with these characters
                TxtNetworkInterface.Text = TxtNetworkInterface.Text.Replace(")", "]")                    ''Replacing with Brackets to avoid problems in performance monitor
                Try
                    myPCounter.InstanceName = TxtNetworkInterface.Text
                    bwidth = CLng(myPCounter.NextValue())
                    strArray(strArrayCurrentKey).NICName = TxtNetworkInterface.Text
                    strArray(strArrayCurrentKey).NICBandwidth = CStr(bwidth)
                Catch ex2 As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox("There is a problem validating the Network Card Name " + vbCrLf + "look for mispellings in the name, the name can also " + vbCrLf + "be compared against the name of the network adapter" + vbCrLf + "found in Performance Monitor. This field is optional" + vbCrLf + "and can be left blank if you cannot resolve the name", MsgBoxStyle.OkOnly, "Error")
                    Exit Sub
                End Try
            End Try
        End If

        ' The "Current Bandwidth" counter is in bits per second, so dividing by 1,000,000 shows
        ' megabits; 1000000000 becomes "1000". A zero reading leaves TxtBandwidth as it was.
        If bwidth > 0 Then
            TxtBandwidth.Text = CStr(bwidth / 1000000.0)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the failed-job configuration dialog modally and disposes it after it closes.
    ''' </summary>
    Private Sub CmdSetupJobMonitor_Click(sender As System.Object, e As System.EventArgs) Handles CmdSetupJobMonitor.Click
        Dim diabfailedconfig As New PRIVENO.WelvatoJobFailCfgServer
        ' Both setup dialogs need TxtWelvatoServer filled in first, because their data is stored in
        ' the WELVATO database.
        If TxtWelvatoServer.Text = "" Then
            MsgBox("You cannot access the Failed Job Configuration menu without first " + vbCrLf + "creating the WELVATO database to stores job configuration data.", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        diabfailedconfig.ShowDialog()
        diabfailedconfig.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the permissions dialog modally under the same TxtWelvatoServer guard and disposes it
    ''' after it closes.
    ''' </summary>
    Private Sub CmdSetupSecurity_Click(sender As System.Object, e As System.EventArgs) Handles CmdSetupSecurity.Click
        Dim diabsecurity As New WELVATOPermissions
        If TxtWelvatoServer.Text = "" Then
            MsgBox("You cannot access the Setup Security Menu without first " + vbCrLf + "creating the WELVATO database to stores security setup data.", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        diabsecurity.ShowDialog()
        diabsecurity.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the form with a default monitoring profile, then probes the selected server to fill
    ''' version, disk, backup, CPU, memory and network fields. Every SQL step after the version
    ''' check relies on sscn being opened here, and a failed version check exits before any probing.
    ''' </summary>
    Private Sub CmdEZSetup_Click(sender As System.Object, e As System.EventArgs) Handles CmdEZSetup.Click
        DBChkServer.Checked = True
        DBChkProblemServer.Checked = False
        DBChkDiskSize.Checked = True
        DBChkSecurity.Checked = False                   'This is an optional check - not included in EZ Setup
        DBChkFileSize.Checked = True
        DBChkFailedJobs.Checked = True
        DBChkBackups.Checked = True
        DBChkReplication.Checked = False                'This is an optional check - not included in EZ Setup
        DBChkRam.Checked = True
        DBChkPaging.Checked = True
        DBChkAgent.Checked = True
        TxtFulBkpChkTime.Text = CStr(24)
        TxtTranBkpChkTime.Text = CStr(2)
        TxtConnectionTimeout.Text = CStr(5)
        TxtDriveFullPct.Text = CStr(90)
        TxtFilePctFull.Text = CStr(95)
        TxtDriveAccessTime.Text = CStr(20)
        TxtFragmentation.Text = CStr(15)
        TxtSplitMax.Text = CStr(20)
        TxtRamPctFull.Text = CStr(95)
        TxtPagingPerSecond.Text = CStr(20)
        TxtCPUQueue.Text = CStr(20)
        TxtDiskQueue.Text = CStr(5)
        DBChkCube.Checked = False                       'This is an optional check - not included in EZ Setup 
        TxtReplicationArticles.Text = ""                'This value will have to be completed by the client
        Dim ServerOnly As String
        Dim strAdd As String
        Dim LastStrChar As Integer
        Dim objWMIService As Object
        Dim strDriveString As String
        Dim i As Integer
        Dim colDriveSets As Object
        Dim objDriveSet As Object
        Dim myPCounter As PerformanceCounter
        Dim myPCounterCategory As PerformanceCounterCategory
        Dim NICInstanceNames() As String
        Dim bwidth As Long
        Dim ErrorMessage As String
        Dim PerformanceCategory As String
        Dim objResult As Object
        Dim ObjInstance As Object
        Dim SQLTypeCmd As SqlCommand
        Dim SQLTypeString As String
        Dim rd As SqlDataReader = Nothing
        Dim DatabaseList As String
        Dim SQLPhysMem As String
        Dim TotalMemMB As Long
        Dim OtherProperty As String
        Dim TempCPU As String
        Dim PointInServer As Short
        Dim ServerName As String
        ' ServerName is the machine part of TxtServer, the text before any backslash, and is used
        ' for every WMI connection below. The SQL connection itself uses the full TxtServer text,
        ' including an instance name.
        PointInServer = TxtServer.Text.IndexOf("\")
        Cursor.Current = Cursors.WaitCursor
        If PointInServer = -1 Then
            ServerName = TxtServer.Text
        Else
            ServerName = TxtServer.Text.Substring(0, PointInServer)
        End If
        ' A connection string typed in TxtConnect takes precedence. Otherwise Windows
        ' authentication against master on TxtServer is used with a 15-second connect timeout.
        If TxtConnect.Text <> "" Then
            strConnection = TxtConnect.Text  ''sets the connection string to information specified in txtconnect.text
        Else
            strConnection = "Data Source=" + TxtServer.Text + ";Initial Catalog=master;Integrated Security=True;Connect Timeout=15"
            ''Sets the connection string with information known from current selection
        End If
        ' The connection is kept in the shared field sscn rather than a local variable, so the
        ' queries below all run on it.
        sscn = New SqlConnection
        sscn.ConnectionString = strConnection
        Try
            sscn.Open()
            ' The product version string starts with the major version number, which is mapped to
            ' a release year shown in CboSvrTyp; "13.0.x" gives "2016". Any other major version,
            ' including a newer one, stops the setup here.
            SQLTypeCmd = New SqlCommand("SELECT SERVERPROPERTY('productversion')", sscn)
            SQLTypeString = SQLTypeCmd.ExecuteScalar
            If SQLTypeString.StartsWith("8") = True Then
                SQLTypeString = "2000"
            ElseIf SQLTypeString.StartsWith("9") = True Then
                SQLTypeString = "2005"
            ElseIf SQLTypeString.StartsWith("10") = True Then
                SQLTypeString = "2008"
            ElseIf SQLTypeString.StartsWith("11") = True Then
                SQLTypeString = "2012"
            ElseIf SQLTypeString.StartsWith("12") = True Then
                SQLTypeString = "2014"
            ElseIf SQLTypeString.StartsWith("13") = True Then
                SQLTypeString = "2016"
            ElseIf SQLTypeString.StartsWith("14") = True Then
                SQLTypeString = "2017"
            Else
                MsgBox("WELVATO was unable to determine the SQL version " + vbCrLf + "Check that the server name is valid and that SQL server is version 2000 thru 2017. ", MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End If
            CboSvrTyp.Text = SQLTypeString
        Catch ex As Exception
            MsgBox("WELVATO was unable to determine the SQL version " + vbCrLf + "Check that the server name is valid and that SQL server is running. " + vbCrLf + "ERROR: " + ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try

        Try
            ' WMI is reached by late binding through a winmgmts moniker with impersonation, on the
            ' remote machine's root\cimv2 namespace.
            objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & ServerName & "\root\cimv2")
            colDriveSets = objWMIService.ExecQuery("Select * from Win32_LogicalDisk Where DriveType = " & CStr(3) & "")
            'DriveType 3 is for a local hard drive, 4 is for a network drive, 5 is a CD Drive and 2 is a removable drive
            For Each objDriveSet In colDriveSets
                ' Only the drive letter is kept and no separator is added, so drives C: and E:
                ' give "CE".
                strDriveString = strDriveString & VB.Left(objDriveSet.name, 1)
            Next
        Catch ex As Exception
            MsgBox("WELVATO was unable to collect drive information, this may be a result " & vbCrLf & "of permissions not being able to read WMI objects on the server " & vbCrLf & "Defaulting to the *C* drive " & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.OkOnly, "Information")
            strDriveString = "C"
        End Try
        TxtDskToChk.Text = strDriveString
        Try
            ' Joining backupset with sysdatabases keeps only databases that still exist. Type 'D'
            ' selects full database backups, and DISTINCT lists each database once.
            SQLTypeCmd = New SqlCommand("select distinct bs.database_name " & _
               " from msdb.dbo.backupset bs,master.dbo.sysdatabases db " & _
               " where bs.database_name = db.name and bs.type = 'D' " & _
               " ", sscn)
            rd = SQLTypeCmd.ExecuteReader()
            While rd.Read()
                ' When there are no rows, DatabaseList is still Nothing, so LastIndexOf throws. The
                ' catch then substitutes "master,msdb".
                DatabaseList = DatabaseList + rd(0) + ","
            End While
            ' Removes the trailing comma, so "master,sales," becomes "master,sales".
            LastStrChar = DatabaseList.LastIndexOf(",")
            If LastStrChar > 0 Then
                DatabaseList = DatabaseList.Remove(LastStrChar, 1)
            End If
            TxtFullBkup.Text = DatabaseList
            rd.Close()
        Catch ex As Exception
            MsgBox("Unable to select Full backup Information. " & vbCrLf & "This may be caused by no backups ever being taken for this server. " & vbCrLf & "master and msdb will be substituted" & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.OkOnly, "Information")
            TxtFullBkup.Text = "master,msdb"
            If rd IsNot Nothing Then rd.Close()
        End Try
        ' Setting DatabaseList to "" means an empty log-backup list gives an empty box rather than an
        ' exception.
        DatabaseList = ""
        ' Same query for type 'L', log backups; with no rows the box is set to empty text.
        SQLTypeCmd = New SqlCommand("select distinct bs.database_name " & _
                " from msdb.dbo.backupset bs,master.dbo.sysdatabases db " & _
                " where bs.database_name = db.name and bs.type = 'L' " & _
                " ", sscn)
        Try
            rd = SQLTypeCmd.ExecuteReader()
            While rd.Read()
                DatabaseList = DatabaseList + rd(0) + ","
            End While
            LastStrChar = DatabaseList.LastIndexOf(",")
            If LastStrChar > 0 Then
                DatabaseList = DatabaseList.Remove(LastStrChar, 1)
            End If
            TxtTranBkup.Text = DatabaseList
            rd.Close()
        Catch ex As Exception
            MsgBox("Unable to select Transaction backup Information. " & vbCrLf & "This may be caused by no backups ever being taken for this server. " & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.OkOnly, "Information")
            If rd IsNot Nothing Then rd.Close()
        End Try
        Dim sqlCearCommand As New SqlCommand
        Try
            ' cpu_count comes from sys.dm_os_sys_info. If that query fails, WMI is tried instead,
            ' and with several Win32_ComputerSystem instances the last one read wins.
            SQLTypeCmd = New SqlCommand("SELECT cpu_count FROM sys.dm_os_sys_info;", sscn)
            TempCPU = SQLTypeCmd.ExecuteScalar
        Catch ex As Exception
            Try
                objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & ServerName & "\root\cimv2")
                objResult = objWMIService.ExecQuery("Select * from Win32_Computersystem")
                For Each ObjInstance In objResult
                    TempCPU = ObjInstance.NumberOfProcessors
                    OtherProperty = ObjInstance.NumberofLogicalProcessors
                Next
                ' Val compares the two counts numerically and keeps the larger. If reading
                ' NumberofLogicalProcessors throws, the next catch retries with NumberOfProcessors
                ' alone, and if that also fails the count becomes 0.
                If Val(OtherProperty) > Val(TempCPU) Then
                    TempCPU = OtherProperty
                End If
            Catch ex1 As Exception
                Try
                    objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & ServerName & "\root\cimv2")
                    objResult = objWMIService.ExecQuery("Select * from Win32_Computersystem")
                    For Each ObjInstance In objResult
                        TempCPU = ObjInstance.NumberOfProcessors
                    Next
                Catch ex2 As Exception
                    MsgBox("Unable to collect CPU information. This may be caused " & vbCrLf & "by permissions not having access to sys.dm_os_sys_info or WMI Objects. " & vbCrLf & "setting default to 0 " & vbCrLf & "ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "Information")
                    TempCPU = 0
                End Try
            End Try
        End Try
        TxtCPUCnt.Text = TempCPU
        Try
            ' Dividing bytes by 1048576 gives megabytes. If this query fails, WMI
            ' TotalPhysicalMemory, also in bytes, is converted the same way: 17179869184 gives
            ' 16384.
            SQLTypeCmd = New SqlCommand("SELECT physical_memory_in_bytes/1048576 AS [Physical Memory] FROM sys.dm_os_sys_info;", sscn)
            SQLPhysMem = SQLTypeCmd.ExecuteScalar
            TxtTotMem.Text = SQLPhysMem
        Catch ex As Exception
            Try
                objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & ServerName & "\root\cimv2")
                objResult = objWMIService.ExecQuery("Select * from Win32_Computersystem")
                For Each ObjInstance In objResult
                    TotalMemMB = ObjInstance.Totalphysicalmemory / 1048576
                Next
                TxtTotMem.Text = TotalMemMB.ToString()
            Catch ex2 As Exception
                MsgBox("Unable to collect memory information, please enter it manually. " & vbCrLf & "This may be caused by read permissions not established on sys.dm_os_sys_info or WMI " & vbCrLf & "ERROR: " & ex2.Message, MsgBoxStyle.OkOnly, "Information")
            End Try
        End Try
        PerformanceCategory = ""
        ServerOnly = ""
        strAdd = ""
        ' ServerOnly is derived exactly like ServerName above, and an empty result makes the
        ' category read from the local computer.
        PointInServer = TxtServer.Text.IndexOf("\")
        If PointInServer = -1 Then          'This is a default instance
            ServerOnly = TxtServer.Text
        Else
            ServerOnly = TxtServer.Text.Substring(0, PointInServer)
        End If
        ErrorMessage = ""
        PerformanceCategory = "Network Interface"
        Try
            If ServerOnly.Length > 0 Then
                myPCounterCategory = New PerformanceCounterCategory(PerformanceCategory, ServerOnly)
            Else
                myPCounterCategory = New PerformanceCounterCategory(PerformanceCategory)
            End If
            ' Each sorted adapter name is read in turn, and the one with the highest current
            ' bandwidth is recorded in strArray(strArrayCurrentKey). With adapters reporting
            ' 100000000 and 1000000000, the second is recorded and TxtBandwidth shows "1000". A
            ' failure on a single adapter is only kept in ErrorMessage, which is shown if no
            ' adapter gave a value above zero.
            NICInstanceNames = myPCounterCategory.GetInstanceNames
            bwidth = 0
            ' With no adapter instances at all, nothing is shown and TxtBandwidth keeps its value.
            If NICInstanceNames.Length > 0 Then
                System.Array.Sort(NICInstanceNames)
                For i = 0 To NICInstanceNames.Length - 1
                    TxtNetworkInterface.Text = NICInstanceNames(i)
                    If TxtNetworkInterface.Text <> "" Then
                        myPCounter = New PerformanceCounter
                        myPCounter.MachineName = ServerOnly
                        myPCounter.CategoryName = "Network Interface"
                        myPCounter.CounterName = "Current Bandwidth"
                        myPCounter.InstanceName = TxtNetworkInterface.Text
                        Try
                            If myPCounter.NextValue() > bwidth Then
                                bwidth = CLng(myPCounter.NextValue())
                                strArray(strArrayCurrentKey).NICName = TxtNetworkInterface.Text
                                strArray(strArrayCurrentKey).NICBandwidth = CStr(bwidth)
                            End If
                        Catch ex As Exception
                            ErrorMessage = ex.Message
                        End Try
                        myPCounter.Dispose()
                    End If
                Next
                If bwidth > 0 Then
                    TxtBandwidth.Text = CStr(bwidth / 1000000.0)
                Else
                    MsgBox("WELVATO was unable to determine the network card it is optional " + vbCrLf + "and will be left empty for now. ERROR: " + ErrorMessage, MsgBoxStyle.OkOnly, "Information")
                    TxtBandwidth.Text = ""
                End If
            End If
        Catch ex4 As Exception
            ' A failure to open the category or list its instances ends the handler here, after
            ' all the earlier fields have already been filled.
            MsgBox("Unable to load instances procedure = Build Instances, Error: " + ex4.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try
        Cursor.Current = Cursors.Default
    End Sub
End Class
