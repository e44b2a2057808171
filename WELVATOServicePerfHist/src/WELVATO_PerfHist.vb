Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Threading
Imports System.Timers
Imports System.Configuration.Install

''' <summary>
''' Split across two files: this part holds the shared fields and designer code, the other the
''' service logic. Fields prefixed T1_ serve the one-minute counter job and T2_ the ten-minute
''' statement job.
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class WELVATO_PerfHist
    Inherits System.ServiceProcess.ServiceBase
    Dim T1_WELVATOServiceCN As SqlConnection
    Dim T1_ReaderCN As SqlConnection
    Dim T2_ReaderCN As SqlConnection
    Dim T2_QueryCN As SqlConnection
    Dim T1_WELVATOServer As String
    Dim T2_WELVATOServer As String
    Dim g_strINIFilePath As String
    Dim T1_ServiceSQLCmd As SqlCommand
    Dim T2_QueryCollectSQLCmd As SqlCommand
    Dim T1_ReaderSQLCmd As SqlCommand
    Dim T2_ReaderSQLCmd As SqlCommand
    Dim T1_blnServiceEnabled As Boolean
    Dim T1_Server_Counter_ID As Integer
    Dim T1_Server As String
    Dim T1_Category As String
    Dim T1_Counter As String
    Dim T1_Instance As String
    Dim T1_CurrentTime As String
    Dim T2_CurrentTime As String
    Dim T1_Timer As System.Timers.Timer
    Dim T2_Timer As System.Timers.Timer
    Dim PerfTimer As Int16
    Dim PerfCounter As Int16
    Dim HistTimer As Int16
    Dim HistCounter As Int16
    Dim T2_blnCollectQueryData As Boolean
    Dim intarraycnt As Integer
    Dim T2_QueryDataRead As Boolean
    Dim T1_strArray(1) As Config
    ''' <summary>
    ''' Both arrays start with slots 0 and 1. The INI reader raises its count before storing, so
    ''' slot 0 of T2_strArray never gets a server name, and the lookup skips it.
    ''' </summary>
    Dim T2_strArray(1) As Config

    ''' <summary>
    ''' One INI section: the name between the brackets and the text of its Connection line.
    ''' </summary>
    Private Structure Config
        Public ServerName As String
        Public Connection As String
    End Structure

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent call

    End Sub

    'Service overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()>
    <System.Diagnostics.DebuggerNonUserCode()>
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New WELVATO_PerfHist}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub


    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        Me.EventLog2 = New System.Diagnostics.EventLog()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventLog2, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'ServiceName
        '
        Me.ServiceName = "Service1"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventLog2, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' EventLog1 is written by start, stop and the counter job, and EventLog2 by the statement job.
    ''' OnStart gives both the same source.
    ''' </summary>
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Friend WithEvents EventLog2 As System.Diagnostics.EventLog
    End Class
