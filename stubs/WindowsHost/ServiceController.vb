' Stand-in for System.ServiceProcess's ServiceController and ServiceControllerStatus (no service
' control manager under Mono), for the suite's two services, installed with the program: their exe is
' where the README's build puts it, in the same build tree as the program. A service runs under
' mono-service with the lock file /tmp/<service name, _ for spaces>.lock; it is Running while the
' process whose id its lock file holds lives, else Stopped. Start runs it under mono-service as the
' README does; Stop ends the process. The logon account WMI's Win32_Service.Change gives it is kept
' in a file beside its exe.
Imports System.Diagnostics

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Class ServiceController
        Inherits ComponentModel.Component

        Public Property MachineName As String = "."
        Public Property ServiceName As String

        Private ReadOnly Property LockFile As String
            Get
                Return Path.Combine(Path.GetTempPath(), ServiceName.Replace(" ", "_") & ".lock")
            End Get
        End Property

        ''' <summary>The id of the live mono-service process of the lock file, else "".</summary>
        Private Function Pid() As String
            Dim p As String = If(File.Exists(LockFile), File.ReadAllText(LockFile).Trim(), "")
            If p <> "" AndAlso File.Exists("/proc/" & p & "/cmdline") AndAlso File.ReadAllText("/proc/" & p & "/cmdline").Contains("mono-service") Then Return p
            Return ""
        End Function

        ''' <summary>The service's exe, else it is not found.</summary>
        Private Function Exe() As String
            If Not IsThisMachine(MachineName) Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & MachineName & "'. This operation might require other privileges.")
            Exe = Find(ServiceName)
            If Exe Is Nothing Then Throw New InvalidOperationException("Service '" & ServiceName & "' was not found on computer '" & MachineName & "'.")
        End Function

        ''' <summary>The exe of one of the suite's services: its place in the build under the folder, above the program's own, that holds the suite's parts; Nothing when it isn't there.</summary>
        Private Shared Function Find(ByVal name As String) As String
            Dim dir As String = Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory)
            Do Until dir Is Nothing OrElse Directory.Exists(Path.Combine(dir, "CalroZo"))
                dir = Path.GetDirectoryName(dir)
            Loop
            If dir Is Nothing OrElse Not Installed.ContainsKey(name) OrElse Not File.Exists(Path.Combine(dir, Installed(name))) Then Return Nothing
            Return Path.Combine(dir, Installed(name))
        End Function

        Private Shared ReadOnly Installed As New Dictionary(Of String, String) From {
            {"WELVATO Database Scanner", "CalroZo/src/bin/Debug/net48/CalroZo.exe"},
            {"WELVATO History Collector", "WELVATOServicePerfHist/src/bin/Debug/net48/WELVATOServicePerfHist.exe"}}

        ''' <summary>Where the logon account given by Win32_Service.Change is kept: beside the service's exe.</summary>
        Friend ReadOnly Property AccountFile As String
            Get
                Return Exe() & ".account"
            End Get
        End Property

        ''' <summary>Its logon account: the one kept, else its process's owner, else the account that would start it.</summary>
        Friend Function Account() As String
            If File.Exists(AccountFile) Then Return File.ReadAllText(AccountFile)
            If Status = ServiceControllerStatus.Running Then Return Run("stat", "-c %U /proc/" & Pid())
            Return Environment.UserName
        End Function

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Exe()
                If Pid() <> "" Then Return ServiceControllerStatus.Running
                Return ServiceControllerStatus.Stopped
            End Get
        End Property

        ''' <summary>Status is read from the lock file each time, so there is nothing to re-read.</summary>
        Public Sub Refresh()
        End Sub

        Public Sub [Stop]()
            If Status <> ServiceControllerStatus.Running Then Throw New InvalidOperationException("Cannot stop " & ServiceName & " service on computer '" & MachineName & "'.")
            Run("kill", Pid())
        End Sub

        Public Sub Start()
            Dim path As String = Exe()
            ' mono-service starts nothing while its lock file is there.
            File.Delete(LockFile)
            Run("mono-service", "-l:" & LockFile & " -d:. " & IO.Path.GetFileName(path), IO.Path.GetDirectoryName(path))
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim waited As Stopwatch = Stopwatch.StartNew()
            Do Until Status = desiredStatus
                If waited.Elapsed > timeout Then Throw New TimeoutException("Time out has expired and the operation has not been completed.")
                Threading.Thread.Sleep(100)
            Loop
        End Sub

        ''' <summary>The suite's services installed on this machine.</summary>
        Public Shared Function GetServices(ByVal machineName As String) As ServiceController()
            If Not IsThisMachine(machineName) Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & machineName & "'. This operation might require other privileges.")
            Return Installed.Keys.Select(Function(n) New ServiceController With {.ServiceName = n, .MachineName = machineName}).Where(Function(s) Find(s.ServiceName) IsNot Nothing).ToArray()
        End Function

        Friend Shared Function IsThisMachine(ByVal name As String) As Boolean
            Return name = "." OrElse String.Equals(name, "localhost", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(name, Environment.MachineName, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Runs a command of this machine and gives its output.</summary>
        Friend Shared Function Run(ByVal command As String, ByVal args As String, Optional ByVal folder As String = "") As String
            Dim p As Process = Process.Start(New ProcessStartInfo(command, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = folder})
            Run = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
        End Function
    End Class

End Namespace
