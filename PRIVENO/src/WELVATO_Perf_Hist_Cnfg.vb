' Declares a Windows Forms form's controls and its private working state: combo boxes, labels,
' radio buttons, menu items and text boxes wired for events, plus SQL Server commands, data
' adapters, a dataset and views, a WMI searcher and a service controller. The constructor runs the
' designer setup, and Dispose releases the designer's component container before passing control
' to the base form. Apart from the commands, cmd2 and the service controller, which are created
' with the form, the fields start empty.
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Chart
Imports System.Data.SqlClient
Imports System.Management
Imports System.ServiceProcess

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WELVATO_Perf_Hist_Cnfg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first so every WithEvents control field is assigned before any
    ''' code reads it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure MyBase.Dispose still runs if disposing the container throws, so
        ' the base form's resources are released either way.
        Try
            ' Managed components are freed only on an explicit Dispose (disposing True) and only
            ' when a container exists; a finalizer call or a Nothing container skips the step.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to a
    ''' field moves those handlers to it.
    ''' </summary>
    Friend WithEvents CboACObjects As System.Windows.Forms.ComboBox
    Friend WithEvents CboACInstances As System.Windows.Forms.ComboBox
    Friend WithEvents CboACCounters As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo10000000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry10000000 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoQry100000000 As System.Windows.Forms.RadioButton
    Friend WithEvents AdministratorsGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpWithPerformanceHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TxtServiceAccount As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Lbl_Instructions As System.Windows.Forms.Label
    Friend WithEvents Lbl_sql_Instructions As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtServer As System.Windows.Forms.ComboBox
    Friend WithEvents TxtSQLServer As System.Windows.Forms.ComboBox
    Friend WithEvents TxtSQLServer_WinServer As System.Windows.Forms.ComboBox

    Dim objOS As ManagementObjectSearcher
    Dim objMgmt As ManagementObject
    Dim blnCkServer As Boolean
    Dim C1row As Integer

    ''' <summary>
    ''' These commands are built by field initializers, which run before InitializeComponent, while
    ''' the adapters, dataset and connection fields stay Nothing until assigned.
    ''' </summary>
    Dim cmd As New SqlCommand
    Dim CmdServers As New SqlCommand
    Dim CmdServerCounters As New SqlCommand
    Dim insertcmd As New SqlCommand

    Dim DA_Counters As SqlDataAdapter
    Dim DA_Servers As SqlDataAdapter
    Dim DA_SQLServers As SqlDataAdapter
    Dim DA_Server_Counters As SqlDataAdapter
    Dim DS As DataSet
    Dim DV As DataView
    Dim cmdbuilderSettings As SqlCommandBuilder
    Dim MyCurrencyManager As CurrencyManager

    ''' <summary>
    ''' Declared As Short, these row positions can hold at most 32767.
    ''' </summary>
    Dim CurrentCounterRow As Short
    Dim CurrentServerRow As Short
    Dim CurrentServerCounterRow As Short
    Dim CurPosition As Integer

    Dim PerfCN As SqlConnection
    Dim cmdBuilder As SqlCommandBuilder

    Dim bln_Cbo_Counter_Ready As Boolean


    Dim bln_cbo_Objects_Done As Boolean
    Dim bln_cbo_instances_done As Boolean
    Dim ThisMachine As String
    Dim disable_cnfg_events As Boolean


    Dim controller As New ServiceController
    Dim ServiceAccountChanged As Boolean

    Dim DA2 As SqlDataAdapter
    Dim DS2 As DataSet
    ''' <summary>
    ''' One As clause after a comma list gives all four variables the DataView type.
    ''' </summary>
    Dim DV1, DV2, DV3, DV4 As DataView



    Dim cmd2 As New SqlCommand

    Dim svrid As Integer
    Dim Counterid As Integer
    Dim Counterid2 As Integer
    Dim Counterid3 As Integer
    Dim Counterid4 As Integer
    Dim MaxAxisY As String

    Dim strsql As String
    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String

    Dim blnC1ChartQry_Loaded As Boolean

    Dim tooltip_text As String
    Dim tooltip_text2 As String

    ''' <summary>
    ''' VB array bounds are upper indices, so (1, 1) gives a 2 by 2 array holding elements (0,0)
    ''' through (1,1).
    ''' </summary>
    Dim QueryText(1, 1) As String
    Dim QueryText2(1, 1) As String


End Class
