' Defines the fields and lifetime plumbing of a Windows Forms form. It holds a timer, buttons,
' radio buttons, group boxes, labels and text boxes as WithEvents fields, thirteen
' PerformanceCounter objects, twelve instance-name strings, and fourteen pairs of Long arrays
' along with scalar accumulators. The constructor builds the controls through InitializeComponent.
' Dispose releases the components container before handing off to the base form.
Imports System.Diagnostics
Imports System.Management
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports System.ServiceProcess
Imports System.Threading
Imports System.Net.NetworkInformation
Partial Public Class DiabdiskMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Owns the disposable components, and Dispose frees it only when it is not Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents allows Handles clauses to bind to these controls, and a Windows Forms timer
    ''' raises Tick on the UI thread.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CmdDiskTime As System.Windows.Forms.Button
    Friend WithEvents CmdQueueLen As System.Windows.Forms.Button
    Friend WithEvents CmdDiskTfrs As System.Windows.Forms.Button
    Friend WithEvents CmdDrive1 As System.Windows.Forms.Button
    Friend WithEvents CmdDrive2 As System.Windows.Forms.Button
    Friend WithEvents CmdDrive3 As System.Windows.Forms.Button
    Friend WithEvents CmdDrive4 As System.Windows.Forms.Button
    Friend WithEvents CmdDrive5 As System.Windows.Forms.Button
    Friend WithEvents CmdDrive6 As System.Windows.Forms.Button
    Friend WithEvents LblVal1 As System.Windows.Forms.Label
    Friend WithEvents LblVal4 As System.Windows.Forms.Label
    Friend WithEvents Rdo100 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo250 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo500 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo1000 As System.Windows.Forms.RadioButton
    Friend WithEvents GrpScale As System.Windows.Forms.GroupBox
    Friend WithEvents GrpAvg As System.Windows.Forms.GroupBox
    Friend WithEvents TxtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal2 As System.Windows.Forms.Label
    Friend WithEvents TxtVal3 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal3 As System.Windows.Forms.Label
    Friend WithEvents TxtVal4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtVal5 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal5 As System.Windows.Forms.Label
    Friend WithEvents TxtVal6 As System.Windows.Forms.TextBox
    Friend WithEvents LblVal6 As System.Windows.Forms.Label
    Friend WithEvents GrpCurrent As System.Windows.Forms.GroupBox
    Friend WithEvents LblAvg6 As System.Windows.Forms.Label
    Friend WithEvents TxtAvg6 As System.Windows.Forms.TextBox
    Friend WithEvents LblAvg5 As System.Windows.Forms.Label
    Friend WithEvents LblAvg4 As System.Windows.Forms.Label

    Dim Server As String

    'CONTADORES LÓGICOS ÁREA DE USUARIO 
    Dim PerfCnt0 As New PerformanceCounter
    ''' <summary>
    ''' Each counter is created without a category or counter name, so CategoryName and CounterName
    ''' must be set before NextValue is read.
    ''' </summary>
    Dim PerfCnt1 As New PerformanceCounter
    Dim PerfCnt2 As New PerformanceCounter
    Dim PerfCnt3 As New PerformanceCounter
    Dim PerfCnt4 As New PerformanceCounter
    Dim PerfCnt5 As New PerformanceCounter
    Dim PerfCnt6 As New PerformanceCounter
    Dim PerfCnt7 As New PerformanceCounter
    Dim PerfCnt8 As New PerformanceCounter
    Dim PerfCnt9 As New PerformanceCounter
    Dim PerfCnt10 As New PerformanceCounter
    Dim PerfCnt11 As New PerformanceCounter
    Dim PerfCnt12 As New PerformanceCounter


    ''' <summary>
    ''' In VB.NET, every name in a comma list with a single As clause gets that type, so all twelve
    ''' are String.
    ''' </summary>
    Dim Instance0, Instance1, Instance2, Instance3 As String
    Dim Instance4, Instance5, Instance6, Instance7 As String
    Dim Instance8, Instance9, Instance10, Instance11 As String

    ''' <summary>
    ''' A VB bound of 6 gives seven elements, indexed 0 through 6.
    ''' </summary>
    Dim AV0(6) As Long
    Dim AV1(6) As Long
    Dim AV2(6) As Long
    Dim AV3(6) As Long
    Dim AV4(6) As Long
    Dim AV5(6) As Long
    Dim AV6(6) As Long
    Dim AV7(6) As Long
    Dim AV8(6) As Long
    Dim AV9(6) As Long
    Dim AV10(6) As Long
    Dim AV11(6) As Long
    Dim AV12(6) As Long
    Dim AV13(6) As Long
    ''' <summary>
    ''' A bound of 12 gives thirteen elements, indexed 0 through 12.
    ''' </summary>
    Dim AVG0(12) As Long
    Dim AVG1(12) As Long
    Dim AVG2(12) As Long
    Dim AVG3(12) As Long
    Dim AVG4(12) As Long
    Dim AVG5(12) As Long
    Dim AVG6(12) As Long
    Dim AVG7(12) As Long
    Dim AVG8(12) As Long
    Dim AVG9(12) As Long
    Dim AVG10(12) As Long
    Dim AVG11(12) As Long
    Dim AVG12(12) As Long
    Dim AVG13(12) As Long

    Dim TotAvg1 As Long
    Dim MaxAxisY As Integer
    Dim AvgValue As Long
    ''' <summary>
    ''' All of these names are Long, following the same comma-list rule.
    ''' </summary>
    Dim AvgValue0, AvgValue1, AvgValue2, AvgValue3, AvgValue4, AvgValue5, AvgValue6 As Long
    Dim AvgValue7, AvgValue8, AvgValue9, AvgValue10, AvgValue11, AvgValue12 As Long

    ''' <summary>
    ''' Short holds values from -32768 to 32767.
    ''' </summary>
    Dim AvgCounter As Short
    Dim Counter1 As Short
    Dim Counter2 As Short
    Dim IntTime As Short
    Dim strDrives As String
    Dim StrPerfCounter As String
    ''' <summary>
    ''' With ToString or Format, this pattern groups digits and always shows at least one, so
    ''' 1234567 becomes "1,234,567" and 0 becomes "0". The separator follows the current culture.
    ''' </summary>
    Dim StrNumFmt As String = "###,###,###,##0"

    Dim DiskInstance As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only on an explicit Dispose call, so managed components are
        ' not touched from the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is always disposed, whatever the outcome of the branch above.
        MyBase.Dispose(disposing)
    End Sub
End Class
