' Stand-in for System.ServiceProcess's ServiceController and ServiceControllerStatus (no service
' control manager under Mono), for the suite's services run under mono-service with the lock file
' /tmp/<service name, _ for spaces>.lock. A service is Running while the process whose id its lock
' file holds lives, else Stopped. Seen running, it is recorded in /tmp/<name>.service (its folder,
' mono-service's arguments, its account): a service is there once recorded, and Start runs that
' record again under mono-service. Stop ends the process.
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

        Private ReadOnly Property RecordFile As String
            Get
                Return Path.ChangeExtension(LockFile, ".service")
            End Get
        End Property

        ''' <summary>The id of the live mono-service process of the lock file, else "".</summary>
        Private Function Pid() As String
            Dim p As String = If(File.Exists(LockFile), File.ReadAllText(LockFile).Trim(), "")
            If p <> "" AndAlso File.Exists("/proc/" & p & "/cmdline") AndAlso File.ReadAllText("/proc/" & p & "/cmdline").Contains("mono-service") Then Return p
            Return ""
        End Function

        ''' <summary>The record: process id, folder, mono-service's arguments, account.</summary>
        Friend Function Record() As String()
            If Not IsThisMachine(MachineName) Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & MachineName & "'. This operation might require other privileges.")
            Dim p As String = Pid()
            If p <> "" AndAlso Not (File.Exists(RecordFile) AndAlso File.ReadAllLines(RecordFile)(0) = p) Then
                Dim args As String() = File.ReadAllText("/proc/" & p & "/cmdline").Split(ChrW(0)).SkipWhile(Function(a) Not a.EndsWith("mono-service.exe")).Skip(1).Where(Function(a) a <> "").ToArray()
                File.WriteAllLines(RecordFile, {p, Run("readlink", "/proc/" & p & "/cwd"), String.Join(" ", args), Run("stat", "-c %U /proc/" & p)})
            End If
            If Not File.Exists(RecordFile) Then Throw New InvalidOperationException("Service '" & ServiceName & "' was not found on computer '" & MachineName & "'.")
            Return File.ReadAllLines(RecordFile)
        End Function

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Record()(0) = Pid() Then Return ServiceControllerStatus.Running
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
            Dim r As String() = Record()
            ' mono-service starts nothing while its lock file is there.
            File.Delete(LockFile)
            Run("mono-service", r(2), r(1))
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim waited As Stopwatch = Stopwatch.StartNew()
            Do Until Status = desiredStatus
                If waited.Elapsed > timeout Then Throw New TimeoutException("Time out has expired and the operation has not been completed.")
                Threading.Thread.Sleep(100)
            Loop
        End Sub

        ''' <summary>The suite's services that are there on this machine.</summary>
        Public Shared Function GetServices(ByVal machineName As String) As ServiceController()
            If Not IsThisMachine(machineName) Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & machineName & "'. This operation might require other privileges.")
            Return {"WELVATO Database Scanner", "WELVATO History Collector"}.Select(Function(n) New ServiceController With {.ServiceName = n, .MachineName = machineName}).Where(Function(s) File.Exists(s.RecordFile) OrElse s.Pid() <> "").ToArray()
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
