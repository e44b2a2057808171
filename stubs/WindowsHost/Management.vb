' Stand-in for System.Management (WMI; Mono has none): searchers, object paths and class instances
' for the classes the code queries, each property read from this machine (/proc, /sys, /etc, its
' network interfaces and the ServiceController stand-in); a value this machine does not have is
' Nothing, as WMI gives. Paths on another machine get the error WMI gives for one it can't reach.
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.ServiceProcess

Namespace System.Management

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ManagementBaseObject
        Implements IDisposable

        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return Properties(propertyName).Value
            End Get
        End Property

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return New PropertyDataCollection(Me)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly Owner As ManagementBaseObject

        Friend Sub New(ByVal owner As ManagementBaseObject)
            Me.Owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                If Not Owner.Values.ContainsKey(propertyName) Then Throw New ManagementException("Not found ")
                Return New PropertyData With {.Value = Owner.Values(propertyName)}
            End Get
        End Property
    End Class

    Public Class PropertyData
        Public Property Value As Object
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New()
        End Sub

        ''' <summary>An object path: [\\machine\namespace:]Class.Key=value.</summary>
        Public Sub New(ByVal path As String)
            Dim machine As String = If(path.StartsWith("\\"), path.Substring(2).Split("\"c)(0), ".")
            If Not ServiceController.IsThisMachine(machine) Then Throw New COMException("The RPC server is unavailable. (Exception from HRESULT: 0x800706BA)", &H800706BA)
            Dim cls As String = path.Substring(path.LastIndexOf(":"c, path.IndexOf("="c)) + 1)
            Dim key As String() = cls.Substring(cls.IndexOf("."c) + 1).Split({"="c}, 2)
            Dim found As ManagementObject = Instances(cls.Substring(0, cls.IndexOf("."c))).FirstOrDefault(Function(o) String.Equals(o(key(0)), key(1).Trim("'"c, """"c), StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New ManagementException("Not found ")
            For Each v In found.Values
                Values(v.Key) = v.Value
            Next
        End Sub

        ''' <summary>The values were read when the object was made.</summary>
        Public Sub [Get]()
        End Sub

        ''' <summary>
        ''' Win32_Service.Change (StartName 7th, StartPassword 8th): 22 (invalid account) for an
        ''' account this machine does not have, else 0, the account kept as the service's StartName
        ''' (the password is not checked; the service still runs as the account that starts it).
        ''' </summary>
        Public Function InvokeMethod(ByVal methodName As String, ByVal args As Object()) As Object
            Dim account As String = args(6)
            If account Is Nothing Then Return 0UI
            If Not File.ReadAllLines("/etc/passwd").Any(Function(l) l.StartsWith(account.Substring(account.LastIndexOf("\"c) + 1) & ":")) Then Return 22UI
            File.WriteAllText(New ServiceController With {.ServiceName = Me("Name")}.AccountFile, account)
            Return 0UI
        End Function

        ''' <summary>The instances of a class on this machine.</summary>
        Friend Shared Function Instances(ByVal cls As String) As List(Of ManagementObject)
            Dim list As New List(Of ManagementObject)
            Select Case cls.ToLowerInvariant()
                Case "win32_operatingsystem"
                    list.Add(Make("csname", Environment.MachineName, "SerialNumber", Read("/etc/machine-id")))
                Case "win32_computersystem"
                    Dim arch As String = RuntimeInformation.OSArchitecture.ToString()
                    list.Add(Make("Name", Environment.MachineName, "Manufacturer", Read("/sys/class/dmi/id/sys_vendor"), "Model", Read("/sys/class/dmi/id/product_name"),
                                  "SystemType", If(arch = "X64", "x64", arch.ToUpperInvariant()) & "-based PC", "NumberOfLogicalProcessors", CUInt(Environment.ProcessorCount)))
                Case "win32_processor"
                    ' Some ARM boards give a serial in /proc/cpuinfo; x86 gives no processor id there.
                    Dim serial As String = File.ReadAllLines("/proc/cpuinfo").FirstOrDefault(Function(l) l.StartsWith("Serial"))
                    list.Add(Make("ProcessorId", If(serial Is Nothing, Nothing, serial.Split(":"c)(1).Trim())))
                Case "win32_baseboard"
                    list.Add(Make("SerialNumber", Read("/sys/class/dmi/id/board_serial")))
                Case "cim_chassis"
                    list.Add(Make("SerialNumber", Read("/sys/class/dmi/id/chassis_serial")))
                Case "win32_logicaldisk"
                    ' The C: drive is this machine's root, as MONO_IOMAP gives it.
                    Dim uuid As String = ServiceController.Run("findmnt", "-no UUID /")
                    list.Add(Make("DeviceID", "C:", "VolumeSerialNumber", If(uuid = "", Nothing, uuid)))
                Case "win32_networkadapterconfiguration"
                    For Each n As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces().Where(Function(i) i.NetworkInterfaceType <> NetworkInterfaceType.Loopback)
                        Dim mac As Byte() = n.GetPhysicalAddress().GetAddressBytes()
                        list.Add(Make("Description", n.Name, "IPEnabled", n.GetIPProperties().UnicastAddresses.Count > 0,
                                      "MacAddress", If(mac.Length = 0, Nothing, String.Join(":", mac.Select(Function(b) b.ToString("X2"))))))
                    Next
                Case "win32_service"
                    For Each s As ServiceController In ServiceController.GetServices(".")
                        list.Add(Make("Name", s.ServiceName, "State", s.Status.ToString(), "StartName", s.Account()))
                    Next
                Case Else
                    Throw New ManagementException("Invalid class ")
            End Select
            Return list
        End Function

        Private Shared Function Make(ByVal ParamArray pairs() As Object) As ManagementObject
            Make = New ManagementObject
            For i As Integer = 0 To pairs.Length - 1 Step 2
                Make.Values(pairs(i)) = pairs(i + 1)
            Next
        End Function

        Private Shared Function Read(ByVal file As String) As String
            If Not IO.File.Exists(file) OrElse IO.File.ReadAllText(file).Trim() = "" Then Return Nothing
            Return IO.File.ReadAllText(file).Trim()
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)

        Friend Sub New(ByVal items As IEnumerable(Of ManagementObject))
            MyBase.New(items)
        End Sub
    End Class

    Public Class SelectQuery
        Friend ReadOnly ClassName As String

        Public Sub New(ByVal className As String)
            Me.ClassName = className
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly ClassName As String

        ''' <summary>A WQL query of the form SELECT ... FROM Class.</summary>
        Public Sub New(ByVal queryString As String)
            ClassName = queryString.Substring(queryString.ToUpperInvariant().IndexOf(" FROM ") + 6).Trim().Split(" "c)(0)
        End Sub

        Public Sub New(ByVal query As SelectQuery)
            ClassName = query.ClassName
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(ManagementObject.Instances(ClassName))
        End Function
    End Class

    Public Class ManagementClass
        Private ReadOnly ClassName As String

        Public Sub New(ByVal path As String)
            ClassName = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(ManagementObject.Instances(ClassName))
        End Function
    End Class

End Namespace
