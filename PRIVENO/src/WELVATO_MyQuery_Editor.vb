' Declares the controls and per-form state of a Windows Forms query-editor window. The controls
' include menus, a toolbar, server and database combo boxes, a C1TrueDBGrid, a ScintillaNET
' editor, tab controls, several tree views and a BackgroundWorker. Private arrays, counters and
' flags hold menu items, connection rows, tree view names, tab positions, comment-scan positions
' and grid row colours. The constructor calls InitializeComponent, and Dispose releases the
' components container before the base form cleans up.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Math
Imports System
Imports System.Collections.Generic
Imports C1.Win.C1TrueDBGrid
Imports System.ComponentModel
Imports ScintillaNET

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WELVATO_MyQuery_Editor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared Friend WithEvents, so any method in this class can bind to its
    ''' events with a Handles clause. Assigning a new control to one of these fields moves those
    ''' handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MyQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CboCol1 As System.Windows.Forms.ComboBox
    Friend WithEvents CboCol2 As System.Windows.Forms.ComboBox
    Friend WithEvents CboCol3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CboServer As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CboDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents DGMyQuery1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolCmdExec As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolCmdParse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolCmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolPlanGuide As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Result1 As System.Windows.Forms.RichTextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents Tab1 As System.Windows.Forms.TabPage
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ToolCommentOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolRemovecomment As System.Windows.Forms.ToolStripButton
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' RTextBox1 is the ScintillaNET editor control. It is separate from TempRTextBox, which is
    ''' only another Scintilla reference and starts as Nothing.
    ''' </summary>
    Friend WithEvents RTextBox1 As ScintillaNET.Scintilla
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents QueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExecuteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QueryPlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeView8 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView7 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView6 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView5 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView4 As System.Windows.Forms.TreeView

    ''' <summary>
    ''' PrevMenuItem starts as Nothing, so code that reads it must allow for no earlier menu item.
    ''' </summary>
    Private PrevMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' VB array bounds are upper limits, so MenuItems(200) has 201 slots, indexes 0 through 200.
    ''' </summary>
    Private MenuItems(200) As ToolStripMenuItem
    Private WELVATO_CN As SqlClient.SqlConnection
    Private MenuItemsCnt As Integer
    ''' <summary>
    ''' strArray(100, 1) is a 101-by-2 grid of strings. Its counters are Short, which still covers
    ''' every index from 0 to 100.
    ''' </summary>
    Private strArray(100, 1) As String
    Private intArrayCnt As Short
    Private strArrayCurrentKey As Short
    Private CurrentMenuName As String

    ''' <summary>
    ''' The tab counters are Short and start at 0, and blnNewTab starts as False.
    ''' </summary>
    Private MaxTab As Short
    Private CurrentTabIndex As Short
    Private NewTabIndex As Short
    Private blnNewTab As Boolean

    ''' <summary>
    ''' Connections(30, 6) holds 31 rows of 7 string columns each. Treeviews(30) likewise has 31
    ''' entries, so both arrays accept indexes 0 through 30.
    ''' </summary>
    Private Connections(30, 6) As String
    Private Treeviews(30) As String
    Private TreeviewCurrent As TreeView
    Private TempRTextBox As Scintilla
    Private SearchBegPos As Integer
    Private SearchEndPos As Integer
    Private Keystrokes As Integer

    ''' <summary>
    ''' These two flags start as False until code in the class sets them.
    ''' </summary>
    Private RTextFullClean As Boolean
    Private RTextSelectClean As Boolean

    'Line Comments
    Dim CommentBegin, LineCommentbegin, CommentEnd, LineCommentEnd As Integer
    ''' <summary>
    ''' Together with the Integer positions declared just above, these Boolean flags make up the
    ''' comment-tracking state. Every one of them starts at 0 or False.
    ''' </summary>
    Dim FoundAComment, InALineComment As Boolean

    Dim DefaultLibrary As String
    ''' <summary>
    ''' BlueChar(100) and PinkChar(100) each have 101 entries, indexes 0 through 100, and every
    ''' entry starts as Nothing.
    ''' </summary>
    Dim BlueChar(100) As String
    Dim PinkChar(100) As String
    Dim CursorMovingFlag As Boolean
    Dim AlphaEntered As Boolean

    Private nodeselected As String
    Private TabCountTot As Integer
    Private blnTabSwitch As Boolean

    ''' <summary>
    ''' The six Color fields start as the empty Color value until code in the class assigns them.
    ''' </summary>
    Dim FG As System.Drawing.Color
    Dim BG As System.Drawing.Color
    Dim OddRowBG As System.Drawing.Color
    Dim OddRowFG As System.Drawing.Color
    Dim EvenRowBG As System.Drawing.Color
    Dim EvenRowFG As System.Drawing.Color

    ''' <summary>
    ''' The New Object initializer runs when each form is constructed, after the base Form
    ''' constructor and before the body of Sub New. This gives every form its own separate instance.
    ''' </summary>
    Dim keyWordMatch As New Object
    Private m_OldSelectNode As TreeNode

    ''' <summary>
    ''' InitializeComponent is the only statement here, so all field initializers above have already
    ''' run when it executes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose runs even if disposing the components
        ' container throws.
        Try
            ' The container is only touched when disposing is True, which is the explicit Dispose
            ' path, and when it is not Nothing. On the finalizer path disposing is False, so other
            ' managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
