Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' What the tests share: the event log sent to files, private members reached by name, a sample INI
''' written from samples/WELVATO.INI, and a small SMTP listener on loopback.
''' </summary>
Public Module TestHost
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Sub New()
        ' Beside the tests, not shared with other checkouts' runs, whose entries would take the same file names;
        ' emptied at each run, as on a new checkout (reading Mono's file log slows as it grows).
        Dim log As String = Path.Combine(Path.GetDirectoryName(GetType(TestHost).Assembly.Location), "eventlog")
        If Directory.Exists(log) Then Directory.Delete(log, True)
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & log)
        ServiceLog = "local:" & log & "-services"
        ' xunit runs in the test host's own domain (xunit.runner.json), so the program finds an entry
        ' assembly; its base folder, where it reads WELVATO.INI, is pointed at the test's output.
        Dim setup As AppDomainSetup = GetType(AppDomain).GetProperty("SetupInformationNoCopy", Flags).GetValue(AppDomain.CurrentDomain)
        setup.ApplicationBase = Path.GetDirectoryName(GetType(TestHost).Assembly.Location) & "/"
        ' As the program's own handler does, an exception that a form's handler leaves is kept and
        ' the forms stay open (Mono would close them).
        AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, e) ThreadErrors.Add(e.Exception)
    End Sub

    Public ReadOnly ThreadErrors As New List(Of Exception)

    ''' <summary>
    ''' The event log of the services the tests run under mono-service, apart from the program's: a
    ''' service that ends while its timer thread writes an entry leaves an empty entry, which Mono's
    ''' reader then fails on.
    ''' </summary>
    Public ReadOnly ServiceLog As String

    ''' <summary>Readies the host above before each test, whatever the test touches first.</summary>
    Public Class HostSetup
        Inherits Xunit.Sdk.BeforeAfterTestAttribute

        Public Overrides Sub Before(ByVal methodUnderTest As Reflection.MethodInfo)
            ClosedPort()
        End Sub
    End Class

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Dim f As FieldInfo = target.GetType().GetField(name, Flags)
        If f Is Nothing Then Return target.GetType().GetProperty(name, Flags).GetValue(target) ' a WithEvents field
        Return f.GetValue(target)
    End Function

    ''' <summary>Sets globals of the program's ModLocal (a Friend module) by name: name, value, name, value ...</summary>
    Public Sub SetGlobals(ByVal ParamArray pairs() As Object)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Dim f As FieldInfo = GetType(PRIVENO.WelvatoMain).Assembly.GetType("PRIVENO.ModLocal").GetField(pairs(i))
            f.SetValue(Nothing, Convert.ChangeType(pairs(i + 1), f.FieldType))
        Next
    End Sub

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, Flags).SetValue(target, value)
    End Sub

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Flags).Invoke(target, args)
    End Function

    ''' <summary>The first free loopback port: nothing answers on it once the listener stops.</summary>
    Public Function ClosedPort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        ClosedPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>The sample INI with its servers, WELVATO server and mail port replaced.</summary>
    Public Function WriteIni(ByVal file As String, ByVal welvatoServer As String, ByVal mailPort As Integer, ByVal ParamArray servers() As String) As String
        Dim sample As String = IO.File.ReadAllText(Path.Combine(SourceRoot(), "samples", "WELVATO.INI"))
        Dim head As String = sample.Substring(0, sample.IndexOf("ServerNames=") + 13)
        Dim section As String = sample.Substring(sample.IndexOf("[127.0.0.1,14330]"))
        section = section.Substring(0, section.IndexOf("[127.0.0.1,14339]"))
        head = head.Replace("127.0.0.1,14330", welvatoServer).Replace("Email Port=2525", "Email Port=" & mailPort)
        For i As Integer = 0 To servers.Length - 1
            head &= section.Replace("[127.0.0.1,14330]", "[" & servers(i) & "]").Replace("ServerAlias=UP1", "ServerAlias=SV" & i)
        Next
        IO.File.WriteAllText(file, head)
        Return file
    End Function

    Private StandInPort As Integer

    ''' <summary>
    ''' Starts the SQL Server stand-in of stubs/ on a free loopback port (once) and gives its address;
    ''' NTLM_USER_FILE lets Integrated Security log in to it. Its database is a new temporary file.
    ''' </summary>
    Public Function StandIn() As String
        If StandInPort = 0 Then
            Environment.SetEnvironmentVariable("NTLM_USER_FILE", Path.Combine(SourceRoot(), "stubs", "SqlServerStandIn", "ntlm_user"))
            StandInPort = ClosedPort()
            Dim p As Process = Process.Start(New ProcessStartInfo("mono", Path.Combine(SourceRoot(), "stubs", "SqlServerStandIn", "bin", "Debug", "net48", "SqlServerStandIn.exe") & " " & StandInPort & " " & Path.GetTempFileName()) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            p.StandardOutput.ReadLine()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() p.Kill()
        End If
        Return "127.0.0.1," & StandInPort
    End Function

    ''' <summary>A connection (SQL login) to the WELVATO database of a server, the stand-in unless another is named.</summary>
    Public Function WelvatoConnection(Optional ByVal server As String = Nothing) As Data.SqlClient.SqlConnection
        Return New Data.SqlClient.SqlConnection("Data Source=" & If(server, StandIn()) & ";Initial Catalog=WELVATO;User ID=sa;Password=x;Connect Timeout=5")
    End Function

    ''' <summary>
    ''' Runs a service of the test output under mono-service as the README does, its lock file named
    ''' as the service-controller stand-in looks for it; gives the lock file.
    ''' </summary>
    Public Function MonoService(ByVal exe As String, ByVal serviceName As String) As String
        Dim lock As String = Path.Combine(Path.GetTempPath(), serviceName.Replace(" ", "_") & ".lock")
        File.Delete(lock)
        Dim start As New ProcessStartInfo("mono-service", "-l:" & lock & " -d:. " & exe) With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        start.EnvironmentVariables("MONO_EVENTLOG_TYPE") = ServiceLog
        Process.Start(start).WaitForExit()
        For i As Integer = 1 To 100
            If File.Exists(lock) AndAlso File.ReadAllText(lock) <> "" Then Exit For
            Thread.Sleep(100)
        Next
        Return lock
    End Function

    ''' <summary>
    ''' Ends the service (if it still runs) and waits till its process is gone, so that nothing it
    ''' writes as it stops reaches the next test; removes its lock file.
    ''' </summary>
    Public Sub StopService(ByVal lock As String)
        If Not File.Exists(lock) Then Return
        Dim pid As String = File.ReadAllText(lock).Trim()
        Process.Start("kill", pid).WaitForExit()
        For i As Integer = 1 To 100
            If Not Directory.Exists("/proc/" & pid) Then Exit For
            Thread.Sleep(100)
        Next
        File.Delete(lock)
    End Sub

    ''' <summary>
    ''' Runs open while a dialog of type T (a modal form or, with "MessageBoxForm", a message box)
    ''' comes up: each one found is handed to seen, then closed. Gives the forms seen.
    ''' </summary>
    Public Function WithDialogs(ByVal typeName As String, ByVal open As Action, Optional ByVal seen As Action(Of System.Windows.Forms.Form) = Nothing) As List(Of System.Windows.Forms.Form)
        Dim found As New List(Of System.Windows.Forms.Form)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                   If f.GetType().Name = typeName AndAlso f.Visible AndAlso Not found.Contains(f) Then
                                       found.Add(f)
                                       If seen IsNot Nothing Then seen(f)
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            open()
        Finally
            t.Stop()
        End Try
        Return found
    End Function

    ''' <summary>The text of a message box that WithDialogs closed.</summary>
    Public Function MessageText(ByVal box As System.Windows.Forms.Form) As String
        Return GetField(box, "msgbox_text")
    End Function

    Public Function SourceRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(Path.Combine(d, "WELVATO.sln"))
            d = IO.Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Answers one SMTP session on loopback (AUTH accepted) and keeps the message text; Received is
    ''' set when the message has come in.
    ''' </summary>
    Public Class SmtpListener
        Public ReadOnly Port As Integer
        Public Message As String = ""
        Public ReadOnly Received As New ManualResetEvent(False)
        Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)

        Public Sub New()
            Listener.Start()
            Port = CType(Listener.LocalEndpoint, IPEndPoint).Port
            Dim t As New Thread(AddressOf Serve)
            t.IsBackground = True
            t.Start()
        End Sub

        Private Sub Serve()
            Using c As TcpClient = Listener.AcceptTcpClient(), s As NetworkStream = c.GetStream()
                Dim r As New StreamReader(s), w As New StreamWriter(s)
                w.AutoFlush = True
                w.Write("220 localhost" & vbCrLf)
                Dim line As String = r.ReadLine()
                Do Until line Is Nothing
                    Dim cmd As String = line.ToUpperInvariant()
                    If cmd.StartsWith("EHLO") Then
                        w.Write("250-localhost" & vbCrLf & "250 AUTH LOGIN PLAIN" & vbCrLf)
                    ElseIf cmd.StartsWith("AUTH LOGIN") Then
                        w.Write("334 VXNlcm5hbWU6" & vbCrLf) : r.ReadLine()
                        w.Write("334 UGFzc3dvcmQ6" & vbCrLf) : r.ReadLine()
                        w.Write("235 ok" & vbCrLf)
                    ElseIf cmd.StartsWith("AUTH") Then
                        w.Write("235 ok" & vbCrLf)
                    ElseIf cmd = "DATA" Then
                        w.Write("354 go" & vbCrLf)
                        line = r.ReadLine()
                        Do Until line = "."
                            Message &= line & vbLf
                            line = r.ReadLine()
                        Loop
                        w.Write("250 ok" & vbCrLf)
                        Received.Set()
                    ElseIf cmd = "QUIT" Then
                        w.Write("221 bye" & vbCrLf)
                        Exit Do
                    Else
                        w.Write("250 ok" & vbCrLf)
                    End If
                    line = r.ReadLine()
                Loop
            End Using
            Listener.Stop()
        End Sub
    End Class
End Module
