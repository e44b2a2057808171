Imports System.Reflection
Imports System.Windows.Forms
Imports PRIVENO

' WelvatoSvrSetup and the setup wizard, driven through their buttons.
Public Class SvrSetupTests
    Shared ReadOnly Property Dir As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property
    Shared ReadOnly Property Ini As String
        Get
            Return Dir & "WELVATO.INI"
        End Get
    End Property
    Shared ReadOnly Property Bkp As String
        Get
            Return Dir & "WELVATO_INI_"
        End Get
    End Property
    Shared ReadOnly OldIni As String = String.Join(vbCrLf, "[Servers]", "Polling Interval=30", "WELVATO Server=", "Font=9",
        "SQLH2 Database=", "ServerNames=", "[OLDSQL]", "ServerAlias=OL1", "CPUCnt=2", "DriveFullPercent=90", "MemTotal=512000000", "")

    ' Runs f while every message box is answered Yes; gives back the boxes' captions.
    Shared Function OnUi(ByVal f As Action) As String
        Dim boxes As String = ""
        WithDialogs("MessageBoxForm", f, Sub(box)
                                             boxes &= box.Text & ";"
                                             box.DialogResult = DialogResult.Yes
                                         End Sub)
        Return boxes
    End Function

    Shared Sub Click(ByVal frm As Object, ByVal name As String)
        Dim c As Object = GetField(frm, name)
        c.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Shared Sub FreshIni()
        For Each f In Directory.GetFiles(Path.GetDirectoryName(Bkp), Path.GetFileName(Bkp) & "*.bkp")
            File.Delete(f)
        Next
        File.WriteAllText(Ini, OldIni)
    End Sub

    <Fact>
    Public Sub AddedServerIsSavedAndMainGivesItsButton()
        FreshIni()
        OnUi(Sub()
                 Dim frm As New WelvatoSvrSetup
                 frm.Show()
                 Click(frm, "CmdAddNewServer")
                 GetField(frm, "TxtServer").Text = "NEWSQL"
                 GetField(frm, "TxtServerAlias").Text = "NW1"
                 Click(frm, "CmdSaveNewServer")
                 Click(frm, "CmdSave")
                 frm.Dispose()
             End Sub)
        Dim lines = File.ReadAllLines(Ini)
        Assert.True(Array.IndexOf(lines, "ServerNames=") < Array.IndexOf(lines, "[OLDSQL]"))
        Assert.Equal("ServerAlias=NW1", lines(Array.IndexOf(lines, "[NEWSQL]") + 1))
        OnUi(Sub()
                 Dim main As New WelvatoMain
                 CallPrivate(main, "GetINISettings")
                 Assert.Single(main.Controls.Find("CMDNW1", False))
                 main.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub RollBackRestoresTheSavedIni()
        FreshIni()
        OnUi(Sub()
                 Dim frm As New WelvatoSvrSetup
                 frm.Show()
                 Click(frm, "CmdSave")
                 Assert.NotEqual(OldIni, File.ReadAllText(Ini))
                 Click(frm, "CmdRollBack")
                 frm.Dispose()
             End Sub)
        Assert.Equal(OldIni, File.ReadAllText(Ini))
    End Sub

    <Fact>
    Public Sub WizardWritesIniAndKeepsTheOldOne()
        FreshIni()
        OnUi(Sub()
                 Dim wiz As New WELVATO_Wizard_Setup
                 wiz.Show()
                 wiz.setgrid()
                 GetField(wiz, "TxtWELVATOServer").Text = "WELSQL"
                 GetField(wiz, "TxtNewServer").Text = StandIn()
                 Click(wiz, "CmdAddServer")
                 Click(wiz, "CmdBuildIniFile")
                 wiz.Dispose()
             End Sub)
        Assert.Equal(OldIni, File.ReadAllText(Directory.GetFiles(Path.GetDirectoryName(Bkp), Path.GetFileName(Bkp) & "*.bkp").Single()))
        Dim lines = File.ReadAllLines(Ini)
        Assert.Contains("WELVATO Server=WELSQL", lines)
        Assert.Contains("ServerNames=", lines)
    End Sub

    <Fact>
    Public Sub SavedScannerSettingsAreWhatCalroZosStartReads()
        WriteIni(Ini, StandIn(), 25, "127.0.0.1," & ClosedPort())
        OnUi(Sub()
                 Dim frm As New WelvatoSvrSetup
                 frm.Show()
                 GetField(frm, "RdoCollectAsService").Checked = True
                 GetField(frm, "CboScanShortInterval").Text = "3"
                 GetField(frm, "CboScanLongInterval").Text = "45"
                 Click(frm, "CmdSaveScanHist")
                 frm.Dispose()
             End Sub)
        Dim svc As New CalroZo.CalroZo
        CallPrivate(svc, "OnStart", New Object() {New String() {}})
        Dim timer As Timers.Timer = GetField(svc, "Timer1")
        Dim running As Boolean = timer.Enabled
        timer.Enabled = False
        CType(GetField(svc, "Timer3"), Timers.Timer).Enabled = False
        ' The other tests' main windows poll as an application.
        Using cn As Data.SqlClient.SqlConnection = WelvatoConnection()
            cn.Open()
            Call New Data.SqlClient.SqlCommand("update CalroZo_Configuration set RunWELVATOAsService = 0", cn).ExecuteNonQuery()
        End Using
        Assert.True(running)
        Assert.Equal(180000L, GetField(svc, "intScannerShortInterval"))
        Assert.Equal(2700000L, GetField(svc, "intScannerLongInterval"))
    End Sub

    <Fact>
    Public Sub TestMailReachesTheSmtpServer()
        Dim smtp As New SmtpListener()
        Dim boxes = OnUi(Sub()
                             Dim frm As New WelvatoSvrSetup
                             GetField(frm, "TxtEmailServer").Text = "127.0.0.1"
                             GetField(frm, "TxtEmailPort").Text = CStr(smtp.Port)
                             GetField(frm, "TxtEmailUser").Text = "welvato"
                             GetField(frm, "TxtEmailPassword").Text = "pw"
                             GetField(frm, "TxtFrom").Text = "welvato@localhost"
                             GetField(frm, "TxtRecipients").Text = "dba@localhost"
                             Click(frm, "CmdTestEmail")
                             frm.Dispose()
                         End Sub)
        smtp.Received.WaitOne(10000)
        Assert.Equal("Success;", boxes)
        Assert.Contains("Subject: WELVATO Test Email Message", smtp.Message)
    End Sub

    <Fact>
    Public Sub ConfigWindowShowsTheScannerRunningUnderMonoServiceAndStoppedAfterStopService()
        FreshIni()
        Dim lock As String = MonoService("CalroZo.exe", "WELVATO Database Scanner")
        Dim shown As String = "", account As String = ""
        Dim boxes = OnUi(Sub()
                             Dim frm As New WelvatoSvrSetup
                             frm.Show()
                             shown = GetField(frm, "LblServiceStatus").Text
                             account = GetField(frm, "TxtScanHistAcct").Text
                             Click(frm, "CmdStartService")
                             shown &= ";" & GetField(frm, "LblServiceStatus").Text
                             frm.Dispose()
                         End Sub)
        StopService(lock)
        Assert.Equal("Service is Running;Service is Stopped", shown)
        Assert.Equal(Environment.UserName, account)
    End Sub
End Class
