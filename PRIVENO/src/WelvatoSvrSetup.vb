' Declares a Windows Forms form's child controls and the private fields its methods share, all
' starting at their type defaults: Nothing for references and arrays, False for Booleans and 0 for
' Shorts.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Object
Imports System.Security.Principal
Imports System.Net.Mail
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Data.Sql
Imports System.ServiceProcess


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from code elsewhere in the assembly, and WithEvents
    ''' means that assigning a new instance to the field moves any Handles-bound event handlers onto
    ''' that instance.
    ''' </summary>
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This grid is typed from an external grid library rather than System.Windows.Forms, so the
    ''' form only builds and loads with that library referenced.
    ''' </summary>
    Friend WithEvents C1TrueDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TxtFragmentation As System.Windows.Forms.TextBox
    Friend WithEvents ChkAutoScroll As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAutoSize As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DBChkProblemServer As System.Windows.Forms.CheckBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents CboSkins As System.Windows.Forms.ComboBox
    Friend WithEvents ChkSortAlpha As System.Windows.Forms.CheckBox
    Friend WithEvents ChkShowErrorsOnly As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Despite its Txt prefix, this is a ComboBox, so besides typed text it can hold a list of
    ''' items to pick from.
    ''' </summary>
    Friend WithEvents TxtServer As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' A plain Dim at class level is Private, so this and the fields below are visible only inside
    ''' this class.
    ''' </summary>
    Dim strDeletedServer As String
    ''' <summary>
    ''' It is declared without bounds, so it stays Nothing until it is sized with ReDim or assigned,
    ''' and reading its Length or indexing it before then throws.
    ''' </summary>
    Dim strArray() As Config
    ''' <summary>
    ''' As a Short, this ranges from -32768 to 32767; with VB's default integer overflow checks,
    ''' adding 1 to 32767 raises OverflowException instead of wrapping.
    ''' </summary>
    Dim intArrayCnt As Short
    ''' <summary>
    ''' It is a Short like intArrayCnt, so it is held to the same range.
    ''' </summary>
    Dim strArrayCurrentKey As Short
    Dim blnUpdatePending As Boolean
    ''' <summary>
    ''' A single connection shared by every method of the form; it is Nothing until created, and
    ''' once opened it stays open until closed or disposed.
    ''' </summary>
    Dim sscn As SqlConnection
    Dim savetxt As String
    ''' <summary>
    ''' These two searchers and objMgmt come from System.Management and run WMI queries.
    ''' </summary>
    Dim objOS As ManagementObjectSearcher
    Dim objCS As ManagementObjectSearcher
    Dim objMgmt As ManagementObject
    Dim ds As DataSet
    Dim mailbody As String
    Dim mailSubject As String
    Dim blnChangesPending As Boolean
    Dim blnDeleteFlag As Boolean
    Dim ScanHistAcctChanged As Boolean
    Dim controller As ServiceProcess.ServiceController
    Dim LoadComplete As Boolean

End Class
