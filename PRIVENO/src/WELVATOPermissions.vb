' Declares the state of a Windows Forms form: OleDb and SQL Server connections, a data adapter,
' dataset and command builder, a currency manager with position fields, a set of SQL Server
' commands, alternate login values and an update flag. Construction builds the designer controls,
' and disposal releases the designer container before the base form.
Option Strict Off
Option Explicit On
Imports System.Security.AccessControl
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports C1.Win.C1TrueDBGrid
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmdAddServer As System.Windows.Forms.Button
    Friend WithEvents CmdAddDatabases As System.Windows.Forms.Button

    Private CNPerm As OleDbConnection
    Private CNExcep As OleDbConnection
    ''' <summary>
    ''' The SQL Server connections exist from construction, while the OleDb connections stay Nothing
    ''' until assigned.
    ''' </summary>
    Dim SQLDestCN As New SqlConnection
    Dim SQLPermCN As New SqlConnection
    Dim DA As OleDbDataAdapter
    Dim DS As DataSet
    Dim cmdbuilderSettings As OleDbCommandBuilder

    Dim MyCurrencyManager As CurrencyManager
    Dim CurrentRow As Short
    Private CurPosition As Integer

    Dim cmdRead_WELVATO_Servers As SqlCommand
    Dim cmdRead_WELVATO_Databases As SqlCommand
    Dim cmdRead_WELVATO_ServerRoleExclusions As SqlCommand
    Dim cmdRead_WELVATO_Server_RecordExclusions As SqlCommand
    Dim cmdRead_WELVATO_DatabaseRoleExclusions As SqlCommand
    Dim cmdRead_WELVATO_ServerUserExclusions As SqlCommand
    Dim cmdRead_WELVATO_databaseUserExclusions As SqlCommand
    Dim cmdRead_WELVATO_Server_Ignore_Records As SqlCommand
    Dim cmdRead_WELVATO_ObjectExclusions As SqlCommand
    Dim cmdRead_WELVATO_DatabaseActionExclusions As SqlCommand
    Dim cmdRead_WELVATO_Database_Ignore_Records As SqlCommand

    Dim sp_helpuser_2000 As String
    Dim sp_helpuser_2005 As String
    Dim sp_helpuser_2005_2 As String
    Dim sp_helpuser_2005_1ST_Half As String
    Dim sp_helpuser_2005_2nd_Half As String
    Dim cmdBldTable As SqlCommand

    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String
    Dim AllowUpdates As Boolean

    Dim LastAction As String

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so the WithEvents fields are Nothing
    ''' until it returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is skipped when disposing is False, as on finalization, or when no
            ' designer components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base form dispose even if releasing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
