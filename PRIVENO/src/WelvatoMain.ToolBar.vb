' Handles the main form's toolbar and menu actions: it compares replicated table row counts
' between two SQL Server connections, opens a per-server statistics dialog, rebuilds the toolbar
' for font size, width or visual style, reads hardware identifiers through WMI, opens the help PDF
' and runs a manual status refresh. The methods share form-level state: strFontSize, setFontSize
' and strDisplay pick layout branches, the set* fields hold layout numbers, and the Current*
' fields describe the server picked from strArray. The size menu handlers set the font strings
' first, then call GetDisplaySettings, then RebuildToolStrip, which reloads settings and restarts
' Timer1. Timer1 is stopped while the modal dialog is open and during a rebuild, and restarted
' with Baseinterval afterwards.
#Region "Usings"
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Management 'WMI
Imports System.Net.Mail
Imports Microsoft.Win32 'Registry
Imports System.Reflection 'Get Executing Assembly
Imports System.ServiceProcess 'Service Controller
#End Region

Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Replication"
    ''' <summary>
    ''' Parses Articles as groups of four comma-separated fields (article, database, subscription
    ''' server, tolerance), with groups separated by "|". For each group it runs the same count(*)
    ''' query on CN and on a new subscription connection. It returns False at the first group whose
    ''' counts differ by at least the tolerance, and True otherwise. For example,
    ''' "Orders,Sales,SRV2,5" with counts 1000 and 996 gives a difference of 4, which passes; counts
    ''' of 1000 and 995 give 5, which fails.
    ''' </summary>
    Private Function CheckReplicationArticles(ByVal Articles As String) As Boolean
        Dim Ndx As Integer
        Dim ColRV As Boolean

        Dim CurChar As String
        Dim SaveArticleName As String
        Dim SaveDB As String
        Dim SubscriptionServer As String
        Dim MaxTolerance As String

        Dim CMD1 As SqlCommand
        Dim RVInt1 As Integer
        Dim RVInt2 As Integer
        Dim RVDiff As Integer


        Dim ListPos As Integer
        Dim CharCnt As Integer
        Dim SaveDL As String

        ' ListPos marks where the current field starts and Ndx is the scan position, both 1-based
        ' for Mid. Each field is the text from ListPos up to the character before the delimiter at
        ' Ndx.
        ListPos = 1
        ColRV = True 'default value is true so if theres nothing wrong then 

        ' The appended "|" lets the last group end the same way as the others. An empty input
        ' becomes "|", has no comma, ends the loop at once and returns True.
        Articles = Articles & "|" 'add an end marker

        Ndx = 1  'point at the first character

        Do
            CurChar = Mid(Articles, Ndx, 1)
            If CurChar = "," Then
                CharCnt = Ndx - ListPos
                SaveArticleName = Mid(Articles, ListPos, CharCnt)
                ListPos = Ndx + 1
                ' Each nested loop reads one more field. A "|" found before the expected comma
                ' ends that level's Loop Until, so the group runs no query.
                Do
                    Ndx = Ndx + 1
                    CurChar = Mid(Articles, Ndx, 1)
                    If CurChar = "," Then
                        CharCnt = Ndx - ListPos
                        SaveDB = Mid(Articles, ListPos, CharCnt)
                        ListPos = Ndx + 1
                        Do
                            Ndx = Ndx + 1
                            CurChar = Mid(Articles, Ndx, 1)
                            If CurChar = "," Then
                                CharCnt = Ndx - ListPos
                                SubscriptionServer = Mid(Articles, ListPos, CharCnt)
                                ListPos = Ndx + 1
                                Do
                                    Ndx = Ndx + 1
                                    CurChar = Mid(Articles, Ndx, 1)
                                    If CurChar = "|" Then
                                        Try
                                            CharCnt = Ndx - ListPos
                                            MaxTolerance = Mid(Articles, ListPos, CharCnt)
                                            ListPos = Ndx + 1
                                            'connect to the replication Publishing master database

                                            CN_Subscription = New SqlConnection
                                            ' A non-empty alternate connection switches from
                                            ' Windows authentication to SQL logins using AltUser
                                            ' and AltPwd. SubscriptionServer names the server for the
                                            ' subscription side.
                                            If AlternateConnection <> "" Then
                                                ' Both connection strings put the parsed server and
                                                ' database names straight into the text. The
                                                ' database name is also reused in the query's "use"
                                                ' statement.
                                                CN_Subscription.ConnectionString = "Data Source=" & SubscriptionServer & ";Initial Catalog=" & SaveDB & ";Integrated Security=False;Connect Timeout=30;User ID = " & AltUser & ";Pwd = " & AltPwd
                                            Else
                                                CN_Subscription.ConnectionString = "Data Source=" & SubscriptionServer & ";Initial Catalog=" & SaveDB & ";Integrated Security=True;Connect Timeout=30"
                                            End If
                                            CN_Subscription.Open()
                                            ' The same batch switches to SaveDB and counts the
                                            ' article table. It is sent once on each connection,
                                            ' so the two counts can be compared.
                                            SaveDL = " use " & SaveDB & "; select count(*) from " & SaveArticleName & ";"

                                            CMD1 = New SqlCommand
                                            ' The first count runs on the form's existing CN
                                            ' connection, which this method neither opens nor
                                            ' closes. The second count uses the subscription
                                            ' connection opened above.
                                            CMD1.Connection = CN
                                            CMD1.CommandText = SaveDL
                                            CMD1.CommandTimeout = 120
                                            ' ExecuteScalar returns the count as an Object, and VB
                                            ' converts it implicitly to Integer on assignment.
                                            RVInt1 = CMD1.ExecuteScalar

                                            CMD1 = New SqlCommand
                                            CMD1.Connection = CN_Subscription
                                            CMD1.CommandText = SaveDL
                                            CMD1.CommandTimeout = 120
                                            RVInt2 = CMD1.ExecuteScalar

                                            CN_Subscription.Close()

                                            ' Taking the absolute value makes the check symmetric,
                                            ' so it does not matter which side has more rows.
                                            RVDiff = Math.Abs(RVInt1 - RVInt2)

                                            ' CDbl of a non-numeric tolerance throws, and the
                                            ' exception goes to the Catch below. That group is
                                            ' logged and skipped, and ColRV keeps its value.
                                            If RVDiff >= CDbl(MaxTolerance) Then
                                                ColRV = False
                                                ' Jumps straight to the return, so the remaining
                                                ' groups are not checked once one fails. The
                                                ' subscription connection has already been closed
                                                ' above.
                                                GoTo NewErr
                                            End If
                                        Catch ex As Exception
                                            ' Any failure in a group (connect, query or
                                            ' conversion) is logged with CurrentDB. Scanning then
                                            ' goes on with the next group and does not change the
                                            ' result.
                                            If CN_Subscription IsNot Nothing Then CN_Subscription.Close()
                                            SendErrorLog("Article validation for replication failed for server " & CurrentDB & ". Error = " & vbCrLf & ex.Message.ToString)
                                        End Try

                                        ' This leaves only the innermost loop. CurChar is "|"
                                        ' at this point, so each enclosing Loop Until also ends
                                        ' and scanning resumes after the "|".
                                        Exit Do   ''exit the do to the next character
                                    End If

                                Loop Until CurChar = "|"

                            End If
                        Loop Until CurChar = "|"

                    End If
                Loop Until CurChar = "|"

            End If

            ' After a group, Ndx points at its "|". This step moves past it, and for the final
            ' appended "|" it pushes Ndx past the length, which ends the scan.
            Ndx = Ndx + 1
        Loop Until Ndx >= Articles.Length
NewErr:
        Return (ColRV)
    End Function
#End Region

#Region "Routines"
    ''' <summary>
    ''' Calls the configuration form to add, edit, delete each server monitored by WELVATO.
    ''' </summary>
    Private Sub CmdConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConfigure.Click
        Dim frmC2 As New WelvatoSvrSetup()
        frmC2.Show(Me)
    End Sub
    ''' <summary>
    ''' When D1,D2...D64 is clicked this procedure is activated to open the server buttons associated
    ''' popup form.
    ''' </summary>
    Private Sub NewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewButton.Click
        ' Only Button senders are expected, because the sender is converted straight to Button.
        Dim ButtonName As Button = sender
        Dim frmC1 As WelvatoDBStats
        Dim SearchName As String
        Dim PresetPoint As Short
        Dim ThisVar As String
        Dim linedelim As Integer

        ' The alias is the last four characters left after the three-character prefix is removed.
        ' For example, a name whose remainder is "xSRV1" gives the search key "SRV1".
        ThisVar = ButtonName.Name

        'remove the prefix
        ThisVar = ThisVar.Remove(0, 3)

        PresetPoint = -1
        SearchName = Microsoft.VisualBasic.Right(ThisVar, 4)

        ' Scans strArray from index 0 and stops at the first matching ServerAlias or at the first
        ' entry whose alias is Nothing. If no match comes before such an entry, the Current*
        ' fields keep their earlier values and the dialog still opens.
        Do
            PresetPoint += 1
            If strArray(PresetPoint).ServerAlias = SearchName Then
                CurrentCPUCnt = strArray(PresetPoint).CPUCnt
                CurrentSQLVer = strArray(PresetPoint).ServerVer
                currentDrives = strArray(PresetPoint).CheckFiles
                ' The disk count is the number of characters in CheckFiles, so a value such as
                ' "CDE" gives 3.
                CurrentDiskCnt = Len(currentDrives)
                CurrentTotMem = strArray(PresetPoint).MemTotal
                CurrentCheckTableStats = strArray(PresetPoint).CheckTableStats
                CurrentCheckCube = strArray(PresetPoint).CheckCube
                CurrentDBInstance = strArray(PresetPoint).ServerName
                CurrentArticles = strArray(PresetPoint).ReplArticles
                CurrentConnection = strArray(PresetPoint).Connection
                If strArray(PresetPoint).NICName <> "" Then
                    CurrentNICName = strArray(PresetPoint).NICName
                    If IsNumeric(strArray(PresetPoint).NICBandwidth) Then
                        ' Divides the configured bandwidth by 8 and rounds. Math.Round rounds
                        ' halves to even by default, so 100 gives 12.5 and then 12, while 1000
                        ' gives 125.
                        CurrentNICBandwidth = Math.Round(strArray(PresetPoint).NICBandwidth / 8)
                    Else
                        CurrentNICBandwidth = 0
                        CurrentNICName = ""
                        MsgBox("If you specify a Network Card you must specify a bandwidth." & vbCrLf & "NIC Card Name and Bandwidth will be forced null to prevent" & vbCrLf & "Application failure. Please change this in the configuration menu.", , "Warning")
                    End If
                Else
                    CurrentNICName = ""
                    CurrentNICBandwidth = 0
                End If
                ' Splits "host\instance" at the first backslash, so "SQL01\INST" gives CurrentDB
                ' "SQL01" and CurrentInstance "INST". Without a backslash the whole name is the
                ' host and the instance is "NA".
                linedelim = InStr(CurrentDBInstance, "\")
                If linedelim <> 0 Then
                    CurrentDB = Microsoft.VisualBasic.Left(CurrentDBInstance, linedelim - 1)
                    CurrentInstance = Microsoft.VisualBasic.Mid(CurrentDBInstance, linedelim + 1)
                Else
                    CurrentDB = CurrentDBInstance
                    CurrentInstance = "NA"
                End If
            End If
        Loop Until strArray(PresetPoint).ServerAlias = SearchName Or strArray(PresetPoint).ServerAlias Is Nothing

        frmC1 = New WelvatoDBStats()
        ' The timer is stopped while the modal dialog is open, so no status pass runs behind it.
        ' It restarts at Baseinterval once the dialog is closed and disposed.
        Timer1.Enabled = False
        frmC1.ShowDialog()
        frmC1.Dispose()
        Timer1.Interval = Baseinterval
        Timer1.Enabled = True
    End Sub
#End Region

#Region "ViewMenu"
    Private Sub LargeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LargeToolStripMenuItem.Click
        ' setFontSize and strFontSize are kept equal. The Wide and Narrow handlers branch on
        ' setFontSize, while the rebuild and display settings branch on strFontSize.
        setFontSize = "11"
        strFontSize = "11"
        GetDisplaySettings()
        RebuildToolStrip()
    End Sub
    Private Sub MediumToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MediumToolStripMenuItem.Click
        setFontSize = "10"
        strFontSize = "10"
        GetDisplaySettings()
        RebuildToolStrip()
    End Sub
    Private Sub SmallToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SmallToolStripMenuItem.Click
        setFontSize = "9"
        strFontSize = "9"
        GetDisplaySettings()
        RebuildToolStrip()
    End Sub
    ''' <summary>
    ''' Throws away every control on the form and recreates only the configure button and the
    ''' activity box. It then reloads settings and lets ToolBarShowAll and the timer rebuild
    ''' everything else.
    ''' </summary>
    Private Sub RebuildToolStrip()
        ' The controls are copied into an array first because Clear empties the collection. The
        ' copy is then used to dispose each old control.
        Dim oldControls(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(oldControls, 0)
        Me.Controls.Clear() ' close errythang
        For Each oldControl As Control In oldControls
            oldControl.Dispose()
        Next
        'add commandbuttons and text boxes
        'they will automatically be redrawn when the timer kicks in.
        CmdConfigure = New System.Windows.Forms.Button
        TxtActive = New System.Windows.Forms.TextBox
        ' The button's font and size depend on strFontSize and strDisplay. A font size other than
        ' "9", "10" or "11" leaves the default font and size.
        If strFontSize = "9" Then
            CmdConfigure.Font = New System.Drawing.Font("Agency FB", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            If strDisplay = "Traditional" Then
                CmdConfigure.Size = New System.Drawing.Size(30, 21)
            Else
                CmdConfigure.Size = New System.Drawing.Size(31, 22)
            End If
        ElseIf strFontSize = "10" Then
            CmdConfigure.Font = New System.Drawing.Font("Agency FB", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            If strDisplay = "Traditional" Then
                CmdConfigure.Size = New System.Drawing.Size(31, 23)
            Else
                CmdConfigure.Size = New System.Drawing.Size(32, 23)
            End If
        ElseIf strFontSize = "11" Then
            CmdConfigure.Font = New System.Drawing.Font("Agency FB", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            If strDisplay = "Traditional" Then
                CmdConfigure.Size = New System.Drawing.Size(32, 23)
            Else
                CmdConfigure.Size = New System.Drawing.Size(33, 25)
            End If
        End If

        CmdConfigure.Location = New System.Drawing.Point(18, 1)

        CmdConfigure.Name = "CmdConfigure"
        CmdConfigure.TabIndex = 8
        CmdConfigure.Text = "CFG"
        Me.ToolTip1.SetToolTip(Me.CmdConfigure, "Configure WELVATO: Go here to " & vbCrLf & "setup each server you will " & vbCrLf & "be monitoring, and to configure " & vbCrLf & "WELVATO settings. " & vbCrLf & vbCrLf)
        Me.Controls.Add(CmdConfigure)

        TxtActive.Location = New System.Drawing.Point(2, 1)
        TxtActive.Name = "TxtActive"
        TxtActive.Size = New System.Drawing.Size(16, 20)
        TxtActive.TabIndex = 9

        Me.Controls.Add(TxtActive)

        ' The timer stays off until all settings are reloaded. This stops a tick from running
        ' against half-built state.
        Timer1.Enabled = False

        ButtonLocation = 1
        FrmWidth = 55
        CmdConfigureLocation = 18
        txtActiveLocation = 2

        ' The window title shows the entry assembly's four-part version number.
        Me.Text = "WELVATO Ver:" + Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString + "   "

        ' These calls reinitialise globals and read the INI settings. The cycle counter is reset,
        ' so the toolbar is redrawn from a fresh state before the timer restarts.
        Call InitializeGlobalVariables()
        GetINISettings()
        CycleCount = BaseCycleCount
        ToolBarShowAll()
        Timer1.Interval = Baseinterval
        Timer1.Enabled = True

    End Sub
    ''' <summary>
    ''' Sets the set* layout fields for the chosen font size and display style. Win8 gets taller
    ''' form heights than other values of WinVer. With the Traditional style it turns visual styles
    ''' off and rebuilds before assigning the new numbers, so that inner rebuild uses the earlier
    ''' values, and the caller's own rebuild afterwards uses the new ones.
    ''' </summary>
    Private Sub GetDisplaySettings()
        If strFontSize = "11" Then
            If strDisplay = "Traditional" Then
                Application.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled
                RebuildToolStrip()
                setBtnHeight = 23
                setBtnWidth = 40
                setFrmWidth = 42
                settxtActiveLocation = 40
                setCmdConfigureLocation = 40
                If WinVer = "Win8" Then
                    setFrmHeight = 57
                Else
                    setFrmHeight = 48
                End If
                setButtonLocation = 40
            Else
                setBtnHeight = 25
                setBtnWidth = 44
                setFrmWidth = 49
                settxtActiveLocation = 43
                setCmdConfigureLocation = 43
                If WinVer = "Win8" Then
                    setFrmHeight = 61
                Else
                    setFrmHeight = 52
                End If
                setButtonLocation = 45
            End If
        End If
        If strFontSize = "10" Then
            If strDisplay = "Traditional" Then
                Application.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled
                RebuildToolStrip()
                setBtnHeight = 23
                setBtnWidth = 37
                If WinVer = "Win8" Then
                    setFrmHeight = 48
                Else
                    setFrmHeight = 39
                End If
                settxtActiveLocation = 38
                setCmdConfigureLocation = 38
                setFrmHeight = 47
                setButtonLocation = 38
            Else
                setBtnHeight = 23
                setBtnWidth = 39
                setFrmWidth = 39
                settxtActiveLocation = 38
                setCmdConfigureLocation = 38
                If WinVer = "Win8" Then
                    setFrmHeight = 57
                Else
                    setFrmHeight = 48
                End If
                setButtonLocation = 38
            End If
        End If
        If strFontSize = "9" Then
            If strDisplay = "Traditional" Then
                Application.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled
                RebuildToolStrip()
                setBtnHeight = 21
                setBtnWidth = 36
                setFrmWidth = 38
                settxtActiveLocation = 37
                setCmdConfigureLocation = 37
                If WinVer = "Win8" Then
                    setFrmHeight = 56
                Else
                    setFrmHeight = 46
                End If
                setButtonLocation = 37
            Else
                setBtnHeight = 22
                setBtnWidth = 37
                setFrmWidth = 38
                settxtActiveLocation = 37
                setCmdConfigureLocation = 37
                If WinVer = "Win8" Then
                    setFrmHeight = 56
                Else
                    setFrmHeight = 47
                End If
                setButtonLocation = 37
            End If
        End If
    End Sub
#End Region

#Region "OptionsMenu"
    ''' <summary>
    ''' Wide and Narrow change only the form width and the three horizontal positions for the
    ''' current font size. Wide is 1 to 3 pixels wider than Narrow, and heights are left alone.
    ''' </summary>
    Private Sub WideToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WideToolStripMenuItem.Click
        If setFontSize = "9" Then
            setFrmWidth = 41
            settxtActiveLocation = 39
            setCmdConfigureLocation = 39
            setButtonLocation = 39
        ElseIf setFontSize = "10" Then
            setFrmWidth = 42
            settxtActiveLocation = 40
            setCmdConfigureLocation = 40
            setButtonLocation = 40
        ElseIf setFontSize = "11" Then
            setFrmWidth = 47
            settxtActiveLocation = 45
            setCmdConfigureLocation = 45
            setButtonLocation = 45
        End If
        RebuildToolStrip()
    End Sub
    Private Sub NarrowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NarrowToolStripMenuItem.Click
        If setFontSize = "9" Then
            setFrmWidth = 38
            settxtActiveLocation = 37
            setCmdConfigureLocation = 37
            setButtonLocation = 37
        ElseIf setFontSize = "10" Then
            setFrmWidth = 39
            settxtActiveLocation = 38
            setCmdConfigureLocation = 38
            setButtonLocation = 38
        ElseIf setFontSize = "11" Then
            setFrmWidth = 46
            settxtActiveLocation = 43
            setCmdConfigureLocation = 43
            setButtonLocation = 43
        End If
        RebuildToolStrip()
    End Sub
    Private Sub TraditionalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TraditionalToolStripMenuItem.Click
        Try
            ' strDisplay is set after the visual style state, and the rebuild then uses it to pick
            ' the Traditional button sizes.
            Application.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled
            strDisplay = "Traditional"
            RebuildToolStrip()
        Catch ex As Exception
            MsgBox("Problems setting the visualstylestate to nonenabled. ERROR:", , "ERROR")
        End Try
    End Sub
    Private Sub XPStylesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles XPStylesToolStripMenuItem.Click
        Try
            ' Re-enables client and non-client visual styles, then records "XPStyles". The rebuild
            ' then takes the non-Traditional size branches.
            Application.VisualStyleState = VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled
            Application.EnableVisualStyles()
            strDisplay = "XPStyles"
            RebuildToolStrip()
        Catch ex As Exception
            MsgBox("Problems setting the visualstylestate to enabled. ERROR:", , "ERROR")
        End Try
    End Sub

#End Region

#Region "Key"


    ''' <summary>
    ''' Queries every Win32_Processor instance, and the last one's processorId wins. It returns an
    ''' empty string when the query yields no instances.
    ''' </summary>
    Friend Function GetProcessorId() As String
        Dim processorId As String = String.Empty
        Dim query As New SelectQuery("Win32_processor")
        Dim search As New ManagementObjectSearcher(query)
        Dim info As ManagementObject

        For Each info In search.Get()
            processorId = info("processorId").ToString()
        Next

        Return processorId
    End Function


    ''' <summary>
    ''' Returns the MAC of the first IP-enabled adapter in enumeration order, with colons removed,
    ''' so six colon-separated pairs become twelve hex digits. Once a MAC is found, later adapters
    ''' are neither checked nor disposed.
    ''' </summary>
    Friend Function GetMACAddress() As String
        Dim mc As Management.ManagementClass = New Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As Management.ManagementObjectCollection = mc.GetInstances()
        Dim macAddress As String = String.Empty
        For Each mo As Management.ManagementObject In moc
            If (macAddress.Equals(String.Empty)) Then
                If CBool(mo("IPEnabled")) Then macAddress = mo("MacAddress").ToString()
                mo.Dispose()
            End If
            macAddress = macAddress.Replace(":", String.Empty)
        Next
        Return macAddress
    End Function

    ''' <summary>
    ''' Builds the WMI object path win32_logicaldisk.deviceid="X:" from the letter, so "D" gives
    ''' deviceid="D:". It then loads that disk and returns its volume serial number.
    ''' </summary>
    Friend Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        Dim disk As Management.ManagementObject = New Management.ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
        disk.Get()
        Return disk("VolumeSerialNumber").ToString()
    End Function

    ''' <summary>
    ''' Reads the Win32_BaseBoard serial first. Any CIM_Chassis instance then overwrites it, so the
    ''' baseboard serial is returned only when no chassis instance exists.
    ''' </summary>
    Friend Function GetMotherBoardID() As String
        Dim motherBoardId As String = String.Empty

        Dim query As New SelectQuery("Win32_BaseBoard")
        Dim search As New ManagementObjectSearcher(query)

        Dim obj As ManagementObject

        For Each obj In search.Get()
            motherBoardId = obj("SerialNumber").ToString()
        Next


        query = New SelectQuery("CIM_Chassis")
        search = New ManagementObjectSearcher(query)

        For Each obj In search.Get()
            motherBoardId = obj("SerialNumber").ToString()
        Next

        Return motherBoardId

    End Function

    ''' <summary>
    ''' Uses late binding through the WinMgmts moniker instead of the System.Management classes. It
    ''' returns the last baseboard serial with a label prefix, or "" when there is none.
    ''' </summary>
    Private Function GetMotherBoardIDWMI() As String
        Dim MBName As String
        MBName = ""

        Dim MotherBoard, MotherBoards, board As Object
        MotherBoard = GetObject("WinMgmts:")
        MotherBoards = MotherBoard.InstancesOf("Win32_BaseBoard")

        For Each board In MotherBoards
            MBName = "MotherBoard Number:  " & board.SerialNumber
        Next

        Return MBName
    End Function
    Private Function GetChassis() As String
        Dim chassis As String = ""
        ' Connects through the scripting locator to the local root\cimv2 namespace.
        ' ImpersonationLevel 3 is the Impersonate level.
        Dim loc As Object = CreateObject("WbemScripting.SWbemLocator")
        Dim svc As Object = loc.ConnectServer(".", "root\cimv2")
        svc.Security_.ImpersonationLevel = 3
        Dim items As Object = svc.ExecQuery("SELECT * FROM CIM_Chassis")
        For Each item As Object In items
            ' Concatenating with "" turns a null SerialNumber into an empty string. If there are
            ' several chassis instances, the last one wins.
            chassis = "" & item.SerialNumber
        Next

        Return chassis
    End Function

#End Region

    ''' <summary>
    ''' Opens the help PDF through its shell file association. It first looks in the current working
    ''' directory and then falls back to the application's base directory. BaseDirectory already
    ''' ends with a separator, so no backslash is added there.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpToolStripMenuItem.Click
        Dim exepath As String
        Try
            exepath = System.Environment.CurrentDirectory
            System.Diagnostics.Process.Start(exepath & "\" & "WELVATOHelp.pdf")
        Catch ex As Exception
            Try
                exepath = System.AppDomain.CurrentDomain.BaseDirectory
                System.Diagnostics.Process.Start(exepath & "WELVATOHelp.pdf")
            Catch ex2 As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & ex2.Message, , "Non Critical ERROR")
            End Try
        End Try
    End Sub

    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshToolStripMenuItem.Click
        ' The cycle counter is reset even when a pass is already running. Only the status pass
        ' itself is guarded by blninprocess.
        CycleCount = BaseCycleCount
        If blninprocess = False Then 'allows the button to be repeatedly hit but only lets the system run one pass at a time
            ' The pass runs on the UI thread, so Refresh forces the green marker to paint before
            ' the work starts. A second Refresh shows white once the pass is done.
            TxtActive.BackColor = System.Drawing.Color.Green
            Me.Refresh()
            ' rundiabasservice decides whether the status comes from the service or from querying
            ' the enabled servers directly.
            If rundiabasservice = True Then
                Call GetDBStatusFromService()
            Else
                Call GetDBStatus() 'get the current enabled servers
            End If
            TxtActive.BackColor = System.Drawing.Color.White
            Me.Refresh()
        End If
    End Sub
End Class
