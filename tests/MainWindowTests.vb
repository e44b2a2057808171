Imports System.Drawing
Imports System.Windows.Forms
Imports PRIVENO

''' <summary>
''' The program's start and its main window's jobs, on a sample INI whose WELVATO server and first
''' server are the SQL Server stand-in, and whose second server answers on no port.
''' </summary>
Public Class MainWindowTests
    Private ReadOnly Down As String = "127.0.0.1," & ClosedPort()

    ''' <summary>Starts WelvatoMain the way My.Application does and runs its Load.</summary>
    Private Function StartMain() As WelvatoMain
        WriteIni(AppDomain.CurrentDomain.BaseDirectory & "WELVATO.INI", StandIn(), 25, StandIn(), Down)
        Dim app As Object = Activator.CreateInstance(GetType(WelvatoMain).Assembly.GetType("PRIVENO.My.MyApplication"), True)
        CallPrivate(app, "OnCreateMainForm")
        Dim main As WelvatoMain = GetField(app, "MainForm")
        main.Show()
        Return main
    End Function

    Private Function Button(ByVal main As WelvatoMain, ByVal name As String) As Control
        Return main.Controls.Cast(Of Control).Single(Function(c) c.Name = name)
    End Function

    <Fact>
    Public Sub TheStartShowsOneButtonPerServerAndOnePollMarksTheUnreachableOneDown()
        Dim main As WelvatoMain = StartMain()
        Try
            Assert.Equal({"CMDSV0", "CMDSV1"}, main.Controls.OfType(Of Button).Select(Function(b) b.Name).Where(Function(n) n.StartsWith("CMDSV")).ToArray())
            Assert.True(CType(GetField(main, "Timer1"), Timer).Enabled)
            CallPrivate(main, "GetDBStatus")
            Assert.Equal(Color.Red, Button(main, "CMDSV1").BackColor)
            Assert.NotEqual(Color.Red, Button(main, "CMDSV0").BackColor)
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AFontSizeChangeRebuildsTheToolBarWithItsButtons()
        Dim main As WelvatoMain = StartMain()
        Try
            Dim before As Control = Button(main, "CMDSV0")
            CType(GetField(main, "SmallToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Assert.NotSame(before, Button(main, "CMDSV0"))
            Assert.Equal(22, Button(main, "CMDSV1").Height)
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ViewWelvatoLogListsTheProgramsOwnStartEntry()
        Dim main As WelvatoMain = StartMain()
        Dim rows As Integer = -1
        Try
            WithDialogs("WELVATO_Event_Log", Sub() CType(GetField(main, "ViewWELVATOLogToolStripMenuItem"), ToolStripMenuItem).PerformClick(),
                        Sub(f)
                            CType(GetField(f, "CmdShowWELVATOEvents"), Button).PerformClick()
                            Dim t As DataTable = CType(GetField(f, "GrdLogs"), C1.Win.C1TrueDBGrid.C1TrueDBGrid).DataSource
                            rows = t.Select("Message = 'WELVATO Application has started'").Length
                        End Sub)
        Finally
            main.Close()
        End Try
        Assert.True(rows > 0)
    End Sub

    <Fact>
    Public Sub ServerGroupReportsRunsTheReportOnEachTickedServer()
        Dim main As WelvatoMain = StartMain()
        Dim errors As String = Nothing
        Try
            WithDialogs("WELVATOServerCompare", Sub() CType(GetField(main, "CompareServersToolStripMenuItem"), ToolStripMenuItem).PerformClick(),
                        Sub(f)
                            CType(GetField(f, "CboReport"), ComboBox).Text = "Full Backups"
                            errors = CType(GetField(f, "TxtError"), TextBox).Text
                        End Sub)
        Finally
            main.Close()
        End Try
        Assert.Contains("Server: " & Down, errors)
        Assert.DoesNotContain("Server: " & StandIn(), errors)
    End Sub

    <Fact>
    Public Sub TheFullCycleComesBackEveryBaseCycleCountPolls()
        Dim main As WelvatoMain = StartMain()
        Try
            Dim timer As Timer = GetField(main, "Timer1")
            Dim polls As New List(Of Integer) ' the polls that ran a full cycle: it alone sets the interval again
            For poll As Integer = 1 To 21
                timer.Interval = 1
                CallPrivate(main, "Timer1_Tick", timer, EventArgs.Empty)
                If timer.Interval = 30000 Then polls.Add(poll)
            Next
            Assert.Equal({1, 11, 21}, polls.ToArray())
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExportToExcelWritesTheReportAndOpensItInExcel()
        Dim main As WelvatoMain = StartMain()
        Dim boxes As List(Of Form) = Nothing
        Dim file As String = Path.Combine(Environment.CurrentDirectory, "WELVATO_Temp.txt")
        IO.File.Delete(file)
        Try
            WithDialogs("WELVATOServerCompare", Sub() CType(GetField(main, "CompareServersToolStripMenuItem"), ToolStripMenuItem).PerformClick(),
                        Sub(f)
                            CType(GetField(f, "CboReport"), ComboBox).Text = "Full Backups"
                            boxes = WithDialogs("MessageBoxForm", Sub() CType(GetField(f, "ExportToExcelToolStripMenuItem"), ToolStripMenuItem).PerformClick())
                        End Sub)
        Finally
            main.Close()
        End Try
        Assert.Empty(boxes)
        Assert.True(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub AWrongUnlockKeyIsRefused()
        Using info As New WELVATOHostSystemInformation
            info.Show()
            CType(GetField(info, "TxtUserPassword"), TextBox).Text = New WELVATOScrambleIT("not the key").EncryptData("not the machine")
            Dim boxes = WithDialogs("MessageBoxForm", Sub() info.CmdValidate_Click(Nothing, EventArgs.Empty))
            Assert.Contains(boxes, Function(b) MessageText(b).Contains("could not be decrypted") OrElse MessageText(b) = "Sorry this key does not match")
        End Using
    End Sub

    <Fact>
    Public Sub InServiceModeAPollFindsTheScannerRunningUnderMonoServiceAndGoesOn()
        Dim main As WelvatoMain = StartMain()
        Dim lock As String = MonoService("CalroZo.exe", "WELVATO Database Scanner")
        Try
            SetField(main, "rundiabasservice", True)
            Assert.Empty(WithDialogs("MessageBoxForm", Sub() CallPrivate(main, "Timer1_Tick", main, EventArgs.Empty)))
            Assert.True(CType(GetField(main, "Timer1"), Timer).Enabled)
        Finally
            StopService(lock)
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InServiceModeAPassWithTheWelvatoServerDownLeavesPollingOnAndTheNextReadsTheScannersMessages()
        Dim main As WelvatoMain = StartMain()
        Try
            Using cn As Data.SqlClient.SqlConnection = WelvatoConnection()
                cn.Open()
                Dim cmd As New Data.SqlClient.SqlCommand("insert into WELVATO_Server_Messages (ServerInstance, message_ID, ServerName, rank, Message) values (@s, 1, @s, 7, 'down')", cn)
                cmd.Parameters.AddWithValue("@s", Down)
                cmd.ExecuteNonQuery()
            End Using
            SetGlobals("strWELVATOServer", "127.0.0.1," & ClosedPort())
            CallPrivate(main, "GetDBStatusFromService")
            Assert.True(CType(GetField(main, "Timer1"), Timer).Enabled)
            SetGlobals("strWELVATOServer", StandIn())
            CallPrivate(main, "GetDBStatusFromService")
            Assert.Equal(Color.Orange, Button(main, "CMDSV1").BackColor)
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InServiceModeEachReadGivesItsWelvatoConnectionBackToThePool()
        Dim main As WelvatoMain = StartMain()
        Try
            For Each read As String In {"GetWELVATOServiceStatus", "GetDBStatusFromService"}
                Using cn As New Data.SqlClient.SqlConnection("Data Source=" & StandIn() & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout= 10")
                    cn.Open()
                    Dim pooled As Guid = cn.ClientConnectionId
                    cn.Close()
                    CallPrivate(main, read)
                    cn.Open()
                    Assert.Equal(pooled, cn.ClientConnectionId)
                End Using
            Next
        Finally
            main.Close()
        End Try
    End Sub
End Class
