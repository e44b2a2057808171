Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports PRIVENO

' WelvatoSvrSetup and the setup wizard, driven through their buttons.
Public Class SvrSetupTests
    Shared ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    Shared ReadOnly Ini As String = Dir & "WELVATO.INI"
    Shared ReadOnly Bkp As String = Dir & "WELVATO_INI_"
    Shared ReadOnly OldIni As String = String.Join(vbCrLf, "[Servers]", "Polling Interval=30", "WELVATO Server=", "Font=9",
        "SQLH2 Database=", "ServerNames=", "[OLDSQL]", "ServerAlias=OL1", "CPUCnt=2", "DriveFullPercent=90", "MemTotal=512000000", "")

    ' Runs f on a UI thread where every message box is answered Yes; gives back the boxes' captions.
    Shared Function OnUi(ByVal f As Action) As String
        Dim boxes As String = "", err As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim tm As New Timer With {.Interval = 200}
                AddHandler tm.Tick, Sub()
                                        For Each box As Form In Application.OpenForms
                                            If box.GetType().Name.Contains("MessageBox") Then
                                                boxes &= box.Text & ";"
                                                box.DialogResult = DialogResult.Yes
                                                Exit For
                                            End If
                                        Next
                                    End Sub
                tm.Start()
                Try
                    f()
                Catch ex As Exception
                    err = ex
                End Try
                tm.Dispose()
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If err IsNot Nothing Then Throw New Exception(err.ToString())
        Return boxes
    End Function

    Shared Function Ctl(ByVal frm As Object, ByVal name As String) As Object
        Return frm.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm, Nothing)
    End Function

    Shared Sub Click(ByVal frm As Object, ByVal name As String)
        Dim c As Object = Ctl(frm, name)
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
                 Ctl(frm, "TxtServer").Text = "NEWSQL"
                 Ctl(frm, "TxtServerAlias").Text = "NW1"
                 Click(frm, "CmdSaveNewServer")
                 Click(frm, "CmdSave")
                 frm.Dispose()
             End Sub)
        Dim lines = File.ReadAllLines(Ini)
        Assert.True(Array.IndexOf(lines, "ServerNames=") < Array.IndexOf(lines, "[OLDSQL]"))
        Assert.Equal("ServerAlias=NW1", lines(Array.IndexOf(lines, "[NEWSQL]") + 1))
        OnUi(Sub()
                 Dim main As New WelvatoMain
                 GetType(WelvatoMain).GetMethod("GetINISettings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, Nothing)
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
                 Ctl(wiz, "TxtWELVATOServer").Text = "WELSQL"
                 Ctl(wiz, "TxtNewServer").Text = "NEWSQL"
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
    Public Sub TestMailReachesTheSmtpServer()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim got As String = ""
        ' A small SMTP server: 250 to every command, the message kept from DATA to the lone dot.
        Dim server = Threading.Tasks.Task.Run(
            Sub()
                Using c = listener.AcceptTcpClient(), r As New StreamReader(c.GetStream()), w As New StreamWriter(c.GetStream())
                    w.NewLine = vbCrLf
                    w.AutoFlush = True
                    w.WriteLine("220 test")
                    Dim line = r.ReadLine()
                    While line IsNot Nothing AndAlso Not line.StartsWith("QUIT")
                        If line = "DATA" Then
                            w.WriteLine("354 go on")
                            line = r.ReadLine()
                            While line <> "."
                                got &= line & vbLf
                                line = r.ReadLine()
                            End While
                        End If
                        w.WriteLine("250 ok")
                        line = r.ReadLine()
                    End While
                    w.WriteLine("221 bye")
                End Using
            End Sub)
        Dim boxes = OnUi(Sub()
                             Dim frm As New WelvatoSvrSetup
                             Ctl(frm, "TxtEmailServer").Text = "127.0.0.1"
                             Ctl(frm, "TxtEmailPort").Text = CStr(CType(listener.LocalEndpoint, IPEndPoint).Port)
                             Ctl(frm, "TxtEmailUser").Text = "welvato"
                             Ctl(frm, "TxtEmailPassword").Text = "pw"
                             Ctl(frm, "TxtFrom").Text = "welvato@localhost"
                             Ctl(frm, "TxtRecipients").Text = "dba@localhost"
                             Click(frm, "CmdTestEmail")
                             frm.Dispose()
                         End Sub)
        server.Wait(10000)
        listener.Stop()
        Assert.Equal("Success;", boxes)
        Assert.Contains("Subject: WELVATO Test Email Message", got)
    End Sub
End Class
