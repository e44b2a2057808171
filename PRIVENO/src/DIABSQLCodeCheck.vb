' Declares the state of a Windows Forms form: a Dispose override, the WithEvents control fields,
' and private fields that the form's other members share, including a SQL connection, fixed-size
' string arrays, counters and data tables. The constructor runs InitializeComponent before
' anything else. WithEvents lets Handles clauses elsewhere in the class attach to these controls.
Imports System.Data
Imports System.Data.Sqlclient
Imports C1.Win.C1TrueDBGrid

Imports ScintillaNET

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose always runs, even if disposing the component
        ' container throws.
        Try
            ' components stays Nothing when no designer component needs a container, and disposing
            ' is False on the finalizer path, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CmdConnect As System.Windows.Forms.Button
    Friend WithEvents CboDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents TxtLineNumber As System.Windows.Forms.TextBox
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents DG_TableNames As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents DG_Indexes As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents DG_Columns As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents DG_Variables As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents DG_Relations As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChkboxRules As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxPermissions As System.Windows.Forms.CheckBox
    Friend WithEvents ChkboxRelations As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxScans As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ChkBoxUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents CmdClearErrors As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Dim cn As SqlConnection

    ''' <summary>
    ''' Visual Basic array bounds are inclusive upper bounds, so (250, 2) gives 251 rows of 3
    ''' columns, indexed 0 to 250 and 0 to 2.
    ''' </summary>
    Dim Table_Names_Array(250, 2) As String
    Dim Table_Names_GridArray(50) As String
    Dim Indexed_Columns_Array(500, 3) As String
    ''' <summary>
    ''' This gives 5001 rows by 4 columns, the largest of these buffers, and any index past 5000
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Dim Columns_Array(5000, 3) As String
    Dim Variable_Array(500, 2) As String
    Dim TableScan_Array(100, 3) As String
    ''' <summary>
    ''' Int16 limits this count to 32767.
    ''' </summary>
    Dim ScanCount As Int16
    Dim MarkedTextBox As String
    Dim ScanText As String
    Dim Cleantext As String
    Dim PlanCode As String

    Dim Joined_Columns_Array(250, 2) As Object
    Dim RelationCount As Integer
    Dim Colcnt As Int16

    ''' <summary>
    ''' These four tables are Nothing until assigned, unlike dtv and dtc, which are created along
    ''' with the form.
    ''' </summary>
    Dim dtr As DataTable
    Dim dt As DataTable
    Dim dtx As DataTable
    Dim dtTextBox As DataTable

    Dim ErrorCounter As Integer

    Dim rsv_Word_Offset As Integer
    Dim NoProcessFlag As Boolean

    Dim TableName As String
    Dim NewStart As Integer
    Dim CurrentText As String

    Dim VariableCnt As Int16
    Dim dtv As New Datatable

    Dim IdxRecCount As Integer
    Dim ColRecCount As Integer

    Dim dtc As New Datatable
    Dim UsedTableListing As String
    Dim UsedIndexListing As String
    Dim prevgrid As String

    Dim SaveDeclares As String

    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String

    Dim PrevLine As Integer
    Dim PrevIndex As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
