' Builds a small fixed tool window, 54 by 22 pixels of client area, holding a text box and a "CFG"
' button, and declares the form-level state used to monitor SQL servers. InitializeComponent
' creates every control and attaches one shared context menu. That menu has submenus for font
' size, display style, auto scroll, auto size, errors-only display and button sort order. The
' fields after the designer region hold that state: per-check error flags and timestamps, layout
' sizes, licensing and registry values, SQL connections and commands, and saved layout settings.
Option Explicit On
Option Strict Off
Imports System.Reflection.Assembly
Imports System.ServiceProcess 'used for controller and statuses
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WelvatoMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Every control field stays Nothing until InitializeComponent runs, so any code that touches
    ''' controls must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form disposal still runs even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, and other managed objects
            ' must not be touched. The Nothing check covers a failure before InitializeComponent
            ' created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents CmdConfigure As System.Windows.Forms.Button
    Friend WithEvents TxtActive As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The timer is added to the components container, so it is disposed with the form. The
    ''' designer sets no Interval or Enabled value, so it stays stopped until code enables it.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' The form, the button and the text box are all given this same menu, so a right-click on any
    ''' of them opens the same options.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ChangeFontSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MediumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayStyleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraditionalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents WideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NarrowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XPStylesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareServersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The designer sets SynchronizingObject to the form, which makes this log's events fire on the
    ''' UI thread.
    ''' </summary>
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Friend WithEvents ViewWELVATOLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoScrollToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These items, with the "1" suffix, sit under Auto Size. The On/Off items without the suffix
    ''' sit under Auto Scroll.
    ''' </summary>
    Friend WithEvents OnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowErrorsOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Under Show Errors Only this item displays "Yes", and FalseToolStripMenuItem displays "No".
    ''' </summary>
    Friend WithEvents TrueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FalseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortButtonsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlphabeticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Under Sort Buttons this item displays "Key", not "Default". Its AutoSize is off, so it keeps
    ''' a fixed 152 by 22 size.
    ''' </summary>
    Friend WithEvents DefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoMain))
        Me.CmdConfigure = New System.Windows.Forms.Button
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ChangeFontSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SmallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MediumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LargeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplayStyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TraditionalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.XPStylesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NarrowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompareServersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewWELVATOLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoScrollToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OnToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.OffToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowErrorsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FalseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SortButtonsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlphabeticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TxtActive = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.EventLog1 = New System.Diagnostics.EventLog
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdConfigure
        '
        Me.CmdConfigure.ContextMenuStrip = Me.ContextMenuStrip1
        Me.CmdConfigure.Font = New System.Drawing.Font("Agency FB", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConfigure.ForeColor = System.Drawing.Color.Black
        Me.CmdConfigure.Location = New System.Drawing.Point(18, 1)
        Me.CmdConfigure.Name = "CmdConfigure"
        Me.CmdConfigure.Size = New System.Drawing.Size(33, 20)
        Me.CmdConfigure.TabIndex = 8
        Me.CmdConfigure.Text = "CFG"
        Me.ToolTip1.SetToolTip(Me.CmdConfigure, "Configure WELVATO: Go here to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "setup each server you will " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "be monitoring, and to co" & _
                    "nfigure " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WELVATO settings. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.CmdConfigure.UseCompatibleTextRendering = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangeFontSizeToolStripMenuItem, Me.DisplayStyleToolStripMenuItem, Me.HelpToolStripMenuItem, Me.RefreshToolStripMenuItem, Me.CompareServersToolStripMenuItem, Me.ViewWELVATOLogToolStripMenuItem, Me.AutoScrollToolStripMenuItem, Me.AutoSizeToolStripMenuItem, Me.ShowErrorsOnlyToolStripMenuItem, Me.SortButtonsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(186, 224)
        '
        'ChangeFontSizeToolStripMenuItem
        '
        Me.ChangeFontSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmallToolStripMenuItem, Me.MediumToolStripMenuItem, Me.LargeToolStripMenuItem})
        Me.ChangeFontSizeToolStripMenuItem.Name = "ChangeFontSizeToolStripMenuItem"
        Me.ChangeFontSizeToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ChangeFontSizeToolStripMenuItem.Text = "Change Font Size"
        '
        'SmallToolStripMenuItem
        '
        Me.SmallToolStripMenuItem.Name = "SmallToolStripMenuItem"
        Me.SmallToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.SmallToolStripMenuItem.Text = "Small"
        '
        'MediumToolStripMenuItem
        '
        Me.MediumToolStripMenuItem.Name = "MediumToolStripMenuItem"
        Me.MediumToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.MediumToolStripMenuItem.Text = "Medium"
        '
        'LargeToolStripMenuItem
        '
        Me.LargeToolStripMenuItem.Name = "LargeToolStripMenuItem"
        Me.LargeToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.LargeToolStripMenuItem.Text = "Large"
        '
        'DisplayStyleToolStripMenuItem
        '
        Me.DisplayStyleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TraditionalToolStripMenuItem, Me.XPStylesToolStripMenuItem, Me.WideToolStripMenuItem, Me.NarrowToolStripMenuItem})
        Me.DisplayStyleToolStripMenuItem.Name = "DisplayStyleToolStripMenuItem"
        Me.DisplayStyleToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.DisplayStyleToolStripMenuItem.Text = "Display Style"
        '
        'TraditionalToolStripMenuItem
        '
        Me.TraditionalToolStripMenuItem.Name = "TraditionalToolStripMenuItem"
        Me.TraditionalToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.TraditionalToolStripMenuItem.Text = "Traditional"
        '
        'XPStylesToolStripMenuItem
        '
        Me.XPStylesToolStripMenuItem.Name = "XPStylesToolStripMenuItem"
        Me.XPStylesToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.XPStylesToolStripMenuItem.Text = "XP Styles"
        '
        'WideToolStripMenuItem
        '
        Me.WideToolStripMenuItem.Name = "WideToolStripMenuItem"
        Me.WideToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.WideToolStripMenuItem.Text = "Wide"
        '
        'NarrowToolStripMenuItem
        '
        Me.NarrowToolStripMenuItem.Name = "NarrowToolStripMenuItem"
        Me.NarrowToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.NarrowToolStripMenuItem.Text = "Narrow"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        '
        'CompareServersToolStripMenuItem
        '
        Me.CompareServersToolStripMenuItem.Name = "CompareServersToolStripMenuItem"
        Me.CompareServersToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.CompareServersToolStripMenuItem.Text = "Server Group Reports"
        '
        'ViewWELVATOLogToolStripMenuItem
        '
        Me.ViewWELVATOLogToolStripMenuItem.Name = "ViewWELVATOLogToolStripMenuItem"
        Me.ViewWELVATOLogToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ViewWELVATOLogToolStripMenuItem.Text = "View WELVATO Log"
        '
        'AutoScrollToolStripMenuItem
        '
        Me.AutoScrollToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnToolStripMenuItem, Me.OffToolStripMenuItem})
        Me.AutoScrollToolStripMenuItem.Name = "AutoScrollToolStripMenuItem"
        Me.AutoScrollToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.AutoScrollToolStripMenuItem.Text = "Auto Scroll"
        '
        'OnToolStripMenuItem
        '
        Me.OnToolStripMenuItem.Name = "OnToolStripMenuItem"
        Me.OnToolStripMenuItem.Size = New System.Drawing.Size(91, 22)
        Me.OnToolStripMenuItem.Text = "On"
        '
        'OffToolStripMenuItem
        '
        Me.OffToolStripMenuItem.Name = "OffToolStripMenuItem"
        Me.OffToolStripMenuItem.Size = New System.Drawing.Size(91, 22)
        Me.OffToolStripMenuItem.Text = "Off"
        '
        'AutoSizeToolStripMenuItem
        '
        Me.AutoSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnToolStripMenuItem1, Me.OffToolStripMenuItem1})
        Me.AutoSizeToolStripMenuItem.Name = "AutoSizeToolStripMenuItem"
        Me.AutoSizeToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.AutoSizeToolStripMenuItem.Text = "Auto Size"
        '
        'OnToolStripMenuItem1
        '
        Me.OnToolStripMenuItem1.Name = "OnToolStripMenuItem1"
        Me.OnToolStripMenuItem1.Size = New System.Drawing.Size(91, 22)
        Me.OnToolStripMenuItem1.Text = "On"
        '
        'OffToolStripMenuItem1
        '
        Me.OffToolStripMenuItem1.Name = "OffToolStripMenuItem1"
        Me.OffToolStripMenuItem1.Size = New System.Drawing.Size(91, 22)
        Me.OffToolStripMenuItem1.Text = "Off"
        '
        'ShowErrorsOnlyToolStripMenuItem
        '
        Me.ShowErrorsOnlyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TrueToolStripMenuItem, Me.FalseToolStripMenuItem})
        Me.ShowErrorsOnlyToolStripMenuItem.Name = "ShowErrorsOnlyToolStripMenuItem"
        Me.ShowErrorsOnlyToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ShowErrorsOnlyToolStripMenuItem.Text = "Show Errors Only"
        '
        'TrueToolStripMenuItem
        '
        Me.TrueToolStripMenuItem.Name = "TrueToolStripMenuItem"
        Me.TrueToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.TrueToolStripMenuItem.Text = "Yes"
        '
        'FalseToolStripMenuItem
        '
        Me.FalseToolStripMenuItem.Name = "FalseToolStripMenuItem"
        Me.FalseToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.FalseToolStripMenuItem.Text = "No"
        '
        'SortButtonsToolStripMenuItem
        '
        Me.SortButtonsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlphabeticalToolStripMenuItem, Me.DefaultToolStripMenuItem})
        Me.SortButtonsToolStripMenuItem.Name = "SortButtonsToolStripMenuItem"
        Me.SortButtonsToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.SortButtonsToolStripMenuItem.Text = "Sort Buttons"
        '
        'AlphabeticalToolStripMenuItem
        '
        Me.AlphabeticalToolStripMenuItem.Name = "AlphabeticalToolStripMenuItem"
        Me.AlphabeticalToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.AlphabeticalToolStripMenuItem.Text = "Alphabetical"
        '
        'DefaultToolStripMenuItem
        '
        Me.DefaultToolStripMenuItem.AutoSize = False
        Me.DefaultToolStripMenuItem.Name = "DefaultToolStripMenuItem"
        Me.DefaultToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DefaultToolStripMenuItem.Text = "Key"
        '
        'TxtActive
        '
        Me.TxtActive.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TxtActive.Location = New System.Drawing.Point(2, 1)
        Me.TxtActive.Name = "TxtActive"
        Me.TxtActive.Size = New System.Drawing.Size(16, 20)
        Me.TxtActive.TabIndex = 9
        '
        'Timer1
        '
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'EventLog1
        '
        Me.EventLog1.SynchronizingObject = Me
        '
        'WelvatoMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(54, 22)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.TxtActive)
        Me.Controls.Add(Me.CmdConfigure)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WelvatoMain"
        Me.Text = "WELVATO"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so strArray(1) has two Config slots, at indices 0
    ''' and 1.
    ''' </summary>
    Dim strArray(1) As Config
    Dim intArrayCnt As Int16
    Dim intPollingInterval As Int16
    Dim CycleCount As Int16
    Dim Interval As Long

    Dim ButtonLocation As Integer
    Dim FrmWidth As Integer
    Dim CmdConfigureLocation As Integer
    Dim txtActiveLocation As Integer

    ''' <summary>
    ''' In a Visual Basic Dim list the trailing As Int16 applies to all three names. Each one is a
    ''' 16-bit counter, so values above 32767 overflow.
    ''' </summary>
    Dim LoopCnt, SvrCnt, SetCnt As Int16
    Dim DiskSpaceError As Boolean
    ''' <summary>
    ''' This is a 21 by 21 grid with indices 0 through 20 in each dimension.
    ''' </summary>
    Dim INISettings(20, 20) As String
    Dim DBList As String
    ''' <summary>
    ''' DBNames(20) holds 21 names, at indices 0 through 20.
    ''' </summary>
    Dim DBNames(20) As String
    Dim CNError As Boolean
    Dim DBError As Boolean
    Dim DBErrPending As Boolean
    Dim DBBkError As Boolean
    Dim ReplError As Boolean
    Dim PermError As Boolean
    Dim JobError As Boolean
    Dim AgentError As Boolean
    Dim DBFileError As Boolean
    Dim RamFullError As Boolean
    Dim splitIOError As String
    Dim FragmentError As String
    Dim DriveAccessTimeError As String
    Dim CPUError As Boolean
    Dim DiskQueError As Boolean
    Dim PagingPerSecondError As Boolean
    ''' <summary>
    ''' This is an Int16 counter, not a Boolean flag.
    ''' </summary>
    Dim FormReset As Int16


    ''' <summary>
    ''' It is declared but not created, so it stays Nothing until assigned.
    ''' </summary>
    Dim CN_Subscription As SqlClient.SqlConnection 'Repl subscription count

    Dim setBtnHeight As Integer
    Dim setBtnWidth As Integer
    Dim setButtonLocation As Integer
    Dim setFrmWidth As Integer
    Dim settxtActiveLocation As Integer
    Dim setCmdConfigureLocation As Integer
    Dim setFrmHeight As Integer
    Dim OrgFrmHeight As Integer
    Dim setFontSize As String
    Dim blninprocess As Boolean

    Dim CurrentMachineName As String
    Dim Current1 As String
    Dim current2 As String
    Dim Current3 As String
    Dim current4 As String
    Dim current5 As String
    Dim Current6 As String
    Dim LicCheck As String
    Dim StartYear As String
    Dim StartMonth As String
    Dim StartTime As String
    Dim StartDay As String
    Dim TodayYear As String
    Dim TodayMonth As String
    Dim TodayDay As String
    Dim DtDateStarted As DateTime
    Dim LineIn As String
    Dim LineInDateCheck As String
    Dim LineInLicCheck As String
    Dim LineInLicCheck2 As String
    Dim DateStarted As String
    Dim DateToday As String
    Dim DateDiff As Integer
    Dim KeyDate As DateTime
    ''' <summary>
    ''' The trailing As DateTime types all three fields.
    ''' </summary>
    Dim KeyIncrDate, KeyIncrDate2, KeyIncrDate3 As DateTime
    Dim strpassword As String
    ''' <summary>
    ''' Field initializers run before the constructor body, so this value is already set when
    ''' wrapper below is built.
    ''' </summary>
    Dim Decryptpassword As String = "<DECRYPT_PASSWORD>"
    ''' <summary>
    ''' The wrapper is created once per form instance, before InitializeComponent runs, and it
    ''' receives the Decryptpassword value from the line above.
    ''' </summary>
    Dim wrapper As New WELVATOScrambleIT(Decryptpassword)
    Dim userpassword As String
    Dim struserkey As String

    Dim CNExcep As OleDb.OleDbConnection
    Dim intCountPermErrs As Integer
    ''' <summary>
    ''' Both connections are created at construction with no connection string. A connection string
    ''' must be assigned before either one can be opened.
    ''' </summary>
    Dim SQLPermCN As New SqlClient.SqlConnection
    Dim SQLDestCN As New SqlClient.SqlConnection

    ''' <summary>
    ''' These commands start as Nothing. Each one must be created and bound to a connection before
    ''' it is executed.
    ''' </summary>
    Dim cmdRead_WELVATO_Servers As SqlClient.SqlCommand    'Initialize Read WELVATO SQL statements
    Dim cmdRead_WELVATO_Databases As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_ServerRoleExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_DatabaseRoleExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_ServerUserExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Server_RecordExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_databaseUserExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Server_Ignore_Records As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_ObjectExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_DatabaseActionExclusions As SqlClient.SqlCommand
    Dim cmdRead_WELVATO_Database_Ignore_Records As SqlClient.SqlCommand
    Dim cmdBldTable As SqlClient.SqlCommand     'Initialize the bldWELVATO table SQL statement

    ''' <summary>
    ''' The trailing As String covers both names.
    ''' </summary>
    Dim mailbody, mailSubject As String

    ''' <summary>
    ''' All five timestamps hold DateTime.MinValue until they are assigned.
    ''' </summary>
    Dim DBErrorTime, DBBkErrortime, JobErrortime, ReplErrorTime, DiskSpaceErrorTime As DateTime
    ''' <summary>
    ''' This is a Short, so it ranges from -32768 to 32767.
    ''' </summary>
    Dim IntEmailDelay As Short
    Dim GlobalUnique As String
    Dim AgentRunning As String
    Dim DBFileFullcnt As Int16                                  'DBFileWelvato
    Dim sp_helpuser_2005 As String
    Dim AlternateConnection As String                           'Use the Alternate Connection specified in DB Central
    ''' <summary>
    ''' AltUser and AltPwd are both Strings and start as Nothing.
    ''' </summary>
    Dim AltUser, AltPwd As String

    'Operating system version and screen resolution
    Dim OSMaj As Integer
    Dim OSMin As Integer
    Dim WinVer As String
    Dim MyScreenWidth As Integer                'Get/Set the user's screen width when the program is first run
    Dim MyScreenHeight As Integer               'Get/Set the user's screen height when the program is first run
    Dim ScreenHeightChanged As Boolean

    'REGISTRY Read variables
    Dim KeyYear As String                       'For program licensing
    Dim KeyMonth As String
    Dim KeyDay As String
    Dim KeyTime As String                       'Not used
    Dim rundiabasservice As Boolean             'Do we run WelvatoAgentService or not?

    'services.msc
    'Get the SQL Services running
    Dim controller As ServiceController = New System.ServiceProcess.ServiceController

    'General Variables
    Dim BlockScannerMsg As Boolean              'Turn on and off welvato.log messages from scanner 
    ''' <summary>
    ''' These Long counters start at zero.
    ''' </summary>
    Dim SplitIOReturned As Long
    Dim DiskTransfersReturned As Long
    Dim DriveAccessTimeReturned As Long
    Dim FragmentationReturned As Long

    ''' <summary>
    ''' These Booleans start as False until code sets them.
    ''' </summary>
    Dim ForceAutoSize As Boolean                'Added for AutoSize from Context Menu
    Dim ForceAutoScroll As Boolean
    Dim ShowErrorsOnly As Boolean
    Dim ListInAlphaOrder As Boolean

    Dim saveAutoScroll As Boolean
    Dim saveAutosize As Boolean
    ''' <summary>
    ''' This holds an AutoSizeMode enum value, defaulting to its first member until assigned.
    ''' </summary>
    Dim saveAutoSizeMode As System.Windows.Forms.AutoSizeMode
    ''' <summary>
    ''' This holds a Long value that starts at zero.
    ''' </summary>
    Dim saveWidth As Long
    Dim saveHeight As Long
    Dim ErrorsOnly As Boolean

End Class
