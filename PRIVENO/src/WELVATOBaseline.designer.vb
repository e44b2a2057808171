<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOBaseline
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOBaseline))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DG1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.DG1ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnRefresh = New System.Windows.Forms.Button()
        Me.Grp1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RdoDetail = New System.Windows.Forms.RadioButton()
        Me.RdoSummary = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtWELVATOScore = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtCurveScore = New System.Windows.Forms.TextBox()
        Me.LblType1 = New System.Windows.Forms.Label()
        Me.CboType1 = New System.Windows.Forms.ComboBox()
        Me.DTMStart1 = New System.Windows.Forms.DateTimePicker()
        Me.LblDTMEnd1 = New System.Windows.Forms.Label()
        Me.CboServer1 = New System.Windows.Forms.ComboBox()
        Me.LblDTMStart1 = New System.Windows.Forms.Label()
        Me.DTMEnd1 = New System.Windows.Forms.DateTimePicker()
        Me.LblServer1 = New System.Windows.Forms.Label()
        Me.DG2 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.DG2ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSelectedToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnRefresh2 = New System.Windows.Forms.Button()
        Me.LblType2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RdoDetail2 = New System.Windows.Forms.RadioButton()
        Me.RdoSummary2 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtWELVATOScore2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtCurveScore2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DTMStart2 = New System.Windows.Forms.DateTimePicker()
        Me.CboType2 = New System.Windows.Forms.ComboBox()
        Me.LblDTMEnd2 = New System.Windows.Forms.Label()
        Me.CboServer2 = New System.Windows.Forms.ComboBox()
        Me.LblDTMStart2 = New System.Windows.Forms.Label()
        Me.DTMEnd2 = New System.Windows.Forms.DateTimePicker()
        Me.LblServer2 = New System.Windows.Forms.Label()
        Me.BtnNewBaseline = New System.Windows.Forms.Button()
        Me.CboServerNew = New System.Windows.Forms.ComboBox()
        Me.LblServerNew = New System.Windows.Forms.Label()
        Me.ComboType = New System.Windows.Forms.ComboBox()
        Me.LblType = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdministratorsManaualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarGraphsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.BtnUpdtScores = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DG1ContextMenuStrip1.SuspendLayout()
        Me.Grp1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DG2ContextMenuStrip1.SuspendLayout()
        Me.LblType2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 91)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DG1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnRefresh)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Grp1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DG2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnRefresh2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblType2)
        Me.SplitContainer1.Size = New System.Drawing.Size(939, 583)
        Me.SplitContainer1.SplitterDistance = 467
        Me.SplitContainer1.TabIndex = 2
        '
        'DG1
        '
        Me.DG1.AllowHorizontalSplit = True
        Me.DG1.AllowUpdateOnBlur = False
        Me.DG1.AllowVerticalSplit = True
        Me.DG1.AlternatingRows = True
        Me.DG1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DG1.ContextMenuStrip = Me.DG1ContextMenuStrip1
        Me.DG1.FilterBar = True
        Me.DG1.Images.Add(CType(resources.GetObject("DG1.Images"), System.Drawing.Image))
        Me.DG1.Location = New System.Drawing.Point(3, 137)
        Me.DG1.Name = "DG1"
        Me.DG1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DG1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DG1.PreviewInfo.ZoomFactor = 75.0R
        Me.DG1.PrintInfo.PageSettings = CType(resources.GetObject("DG1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DG1.Size = New System.Drawing.Size(461, 443)
        Me.DG1.TabIndex = 10
        Me.DG1.PropBag = resources.GetString("DG1.PropBag")
        '
        'DG1ContextMenuStrip1
        '
        Me.DG1ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem, Me.ExportToolStripMenuItem, Me.DeleteSelectedToolStripMenuItem})
        Me.DG1ContextMenuStrip1.Name = "DG1ContextMenuStrip1"
        Me.DG1ContextMenuStrip1.Size = New System.Drawing.Size(155, 70)
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ExportToolStripMenuItem.Text = "Export to File"
        '
        'DeleteSelectedToolStripMenuItem
        '
        Me.DeleteSelectedToolStripMenuItem.Name = "DeleteSelectedToolStripMenuItem"
        Me.DeleteSelectedToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.DeleteSelectedToolStripMenuItem.Text = "Delete Selected"
        '
        'BtnRefresh
        '
        Me.BtnRefresh.Location = New System.Drawing.Point(300, 14)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.BtnRefresh.TabIndex = 9
        Me.BtnRefresh.Text = "Refresh"
        Me.BtnRefresh.UseVisualStyleBackColor = True
        '
        'Grp1
        '
        Me.Grp1.Controls.Add(Me.GroupBox1)
        Me.Grp1.Controls.Add(Me.Label3)
        Me.Grp1.Controls.Add(Me.TxtWELVATOScore)
        Me.Grp1.Controls.Add(Me.Label2)
        Me.Grp1.Controls.Add(Me.TxtCurveScore)
        Me.Grp1.Controls.Add(Me.LblType1)
        Me.Grp1.Controls.Add(Me.CboType1)
        Me.Grp1.Controls.Add(Me.DTMStart1)
        Me.Grp1.Controls.Add(Me.LblDTMEnd1)
        Me.Grp1.Controls.Add(Me.CboServer1)
        Me.Grp1.Controls.Add(Me.LblDTMStart1)
        Me.Grp1.Controls.Add(Me.DTMEnd1)
        Me.Grp1.Controls.Add(Me.LblServer1)
        Me.Grp1.Location = New System.Drawing.Point(3, 3)
        Me.Grp1.Name = "Grp1"
        Me.Grp1.Size = New System.Drawing.Size(461, 128)
        Me.Grp1.TabIndex = 8
        Me.Grp1.TabStop = False
        Me.Grp1.Text = "Server 1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RdoDetail)
        Me.GroupBox1.Controls.Add(Me.RdoSummary)
        Me.GroupBox1.Location = New System.Drawing.Point(301, 92)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(154, 27)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        '
        'RdoDetail
        '
        Me.RdoDetail.AutoSize = True
        Me.RdoDetail.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdoDetail.Checked = True
        Me.RdoDetail.Location = New System.Drawing.Point(103, 8)
        Me.RdoDetail.Name = "RdoDetail"
        Me.RdoDetail.Size = New System.Drawing.Size(52, 17)
        Me.RdoDetail.TabIndex = 15
        Me.RdoDetail.TabStop = True
        Me.RdoDetail.Text = "Detail"
        Me.RdoDetail.UseVisualStyleBackColor = True
        '
        'RdoSummary
        '
        Me.RdoSummary.AutoSize = True
        Me.RdoSummary.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdoSummary.Location = New System.Drawing.Point(29, 7)
        Me.RdoSummary.Name = "RdoSummary"
        Me.RdoSummary.Size = New System.Drawing.Size(68, 17)
        Me.RdoSummary.TabIndex = 14
        Me.RdoSummary.Text = "Summary"
        Me.RdoSummary.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(290, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "WELVATO Score"
        '
        'TxtWELVATOScore
        '
        Me.TxtWELVATOScore.Location = New System.Drawing.Point(359, 69)
        Me.TxtWELVATOScore.Name = "TxtWELVATOScore"
        Me.TxtWELVATOScore.Size = New System.Drawing.Size(96, 20)
        Me.TxtWELVATOScore.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.TxtWELVATOScore, "This score rated 1 to 10 with 10 being the highest is a " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "reference to how the server would compare to other" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & _
        "ervers on a global scale. ")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(287, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Curve Score"
        '
        'TxtCurveScore
        '
        Me.TxtCurveScore.Location = New System.Drawing.Point(359, 45)
        Me.TxtCurveScore.Name = "TxtCurveScore"
        Me.TxtCurveScore.Size = New System.Drawing.Size(96, 20)
        Me.TxtCurveScore.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.TxtCurveScore, resources.GetString("TxtCurveScore.ToolTip"))
        '
        'LblType1
        '
        Me.LblType1.AutoSize = True
        Me.LblType1.Location = New System.Drawing.Point(18, 98)
        Me.LblType1.Name = "LblType1"
        Me.LblType1.Size = New System.Drawing.Size(55, 13)
        Me.LblType1.TabIndex = 9
        Me.LblType1.Text = "Type Test"
        '
        'CboType1
        '
        Me.CboType1.FormattingEnabled = True
        Me.CboType1.Items.AddRange(New Object() {"Good", "Better", "Best"})
        Me.CboType1.Location = New System.Drawing.Point(79, 98)
        Me.CboType1.Name = "CboType1"
        Me.CboType1.Size = New System.Drawing.Size(200, 21)
        Me.CboType1.TabIndex = 8
        '
        'DTMStart1
        '
        Me.DTMStart1.Location = New System.Drawing.Point(79, 46)
        Me.DTMStart1.Name = "DTMStart1"
        Me.DTMStart1.Size = New System.Drawing.Size(200, 20)
        Me.DTMStart1.TabIndex = 4
        '
        'LblDTMEnd1
        '
        Me.LblDTMEnd1.AutoSize = True
        Me.LblDTMEnd1.Location = New System.Drawing.Point(21, 72)
        Me.LblDTMEnd1.Name = "LblDTMEnd1"
        Me.LblDTMEnd1.Size = New System.Drawing.Size(52, 13)
        Me.LblDTMEnd1.TabIndex = 7
        Me.LblDTMEnd1.Text = "End Date"
        '
        'CboServer1
        '
        Me.CboServer1.FormattingEnabled = True
        Me.CboServer1.Location = New System.Drawing.Point(79, 19)
        Me.CboServer1.Name = "CboServer1"
        Me.CboServer1.Size = New System.Drawing.Size(200, 21)
        Me.CboServer1.TabIndex = 3
        '
        'LblDTMStart1
        '
        Me.LblDTMStart1.AutoSize = True
        Me.LblDTMStart1.Location = New System.Drawing.Point(18, 46)
        Me.LblDTMStart1.Name = "LblDTMStart1"
        Me.LblDTMStart1.Size = New System.Drawing.Size(55, 13)
        Me.LblDTMStart1.TabIndex = 7
        Me.LblDTMStart1.Text = "Start Date"
        '
        'DTMEnd1
        '
        Me.DTMEnd1.Location = New System.Drawing.Point(79, 72)
        Me.DTMEnd1.Name = "DTMEnd1"
        Me.DTMEnd1.Size = New System.Drawing.Size(200, 20)
        Me.DTMEnd1.TabIndex = 5
        '
        'LblServer1
        '
        Me.LblServer1.AutoSize = True
        Me.LblServer1.Location = New System.Drawing.Point(35, 22)
        Me.LblServer1.Name = "LblServer1"
        Me.LblServer1.Size = New System.Drawing.Size(38, 13)
        Me.LblServer1.TabIndex = 6
        Me.LblServer1.Text = "Server"
        '
        'DG2
        '
        Me.DG2.AllowHorizontalSplit = True
        Me.DG2.AllowUpdateOnBlur = False
        Me.DG2.AllowVerticalSplit = True
        Me.DG2.AlternatingRows = True
        Me.DG2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DG2.ContextMenuStrip = Me.DG2ContextMenuStrip1
        Me.DG2.FilterBar = True
        Me.DG2.Images.Add(CType(resources.GetObject("DG2.Images"), System.Drawing.Image))
        Me.DG2.Location = New System.Drawing.Point(3, 137)
        Me.DG2.Name = "DG2"
        Me.DG2.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DG2.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DG2.PreviewInfo.ZoomFactor = 75.0R
        Me.DG2.PrintInfo.PageSettings = CType(resources.GetObject("DG2.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DG2.Size = New System.Drawing.Size(462, 443)
        Me.DG2.TabIndex = 11
        Me.DG2.PropBag = resources.GetString("DG2.PropBag")
        '
        'DG2ContextMenuStrip1
        '
        Me.DG2ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem1, Me.ExportToFileToolStripMenuItem, Me.DeleteSelectedToolStripMenuItem1})
        Me.DG2ContextMenuStrip1.Name = "DG2ContextMenuStrip1"
        Me.DG2ContextMenuStrip1.Size = New System.Drawing.Size(155, 70)
        '
        'ExportToExcelToolStripMenuItem1
        '
        Me.ExportToExcelToolStripMenuItem1.Name = "ExportToExcelToolStripMenuItem1"
        Me.ExportToExcelToolStripMenuItem1.Size = New System.Drawing.Size(154, 22)
        Me.ExportToExcelToolStripMenuItem1.Text = "Export to Excel"
        '
        'ExportToFileToolStripMenuItem
        '
        Me.ExportToFileToolStripMenuItem.Name = "ExportToFileToolStripMenuItem"
        Me.ExportToFileToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ExportToFileToolStripMenuItem.Text = "Export to File"
        '
        'DeleteSelectedToolStripMenuItem1
        '
        Me.DeleteSelectedToolStripMenuItem1.Name = "DeleteSelectedToolStripMenuItem1"
        Me.DeleteSelectedToolStripMenuItem1.Size = New System.Drawing.Size(154, 22)
        Me.DeleteSelectedToolStripMenuItem1.Text = "Delete Selected"
        '
        'BtnRefresh2
        '
        Me.BtnRefresh2.Location = New System.Drawing.Point(291, 14)
        Me.BtnRefresh2.Name = "BtnRefresh2"
        Me.BtnRefresh2.Size = New System.Drawing.Size(75, 23)
        Me.BtnRefresh2.TabIndex = 10
        Me.BtnRefresh2.Text = "Refresh"
        Me.BtnRefresh2.UseVisualStyleBackColor = True
        '
        'LblType2
        '
        Me.LblType2.Controls.Add(Me.GroupBox2)
        Me.LblType2.Controls.Add(Me.Label4)
        Me.LblType2.Controls.Add(Me.TxtWELVATOScore2)
        Me.LblType2.Controls.Add(Me.Label5)
        Me.LblType2.Controls.Add(Me.TxtCurveScore2)
        Me.LblType2.Controls.Add(Me.Label1)
        Me.LblType2.Controls.Add(Me.DTMStart2)
        Me.LblType2.Controls.Add(Me.CboType2)
        Me.LblType2.Controls.Add(Me.LblDTMEnd2)
        Me.LblType2.Controls.Add(Me.CboServer2)
        Me.LblType2.Controls.Add(Me.LblDTMStart2)
        Me.LblType2.Controls.Add(Me.DTMEnd2)
        Me.LblType2.Controls.Add(Me.LblServer2)
        Me.LblType2.Location = New System.Drawing.Point(3, 3)
        Me.LblType2.Name = "LblType2"
        Me.LblType2.Size = New System.Drawing.Size(462, 128)
        Me.LblType2.TabIndex = 10
        Me.LblType2.TabStop = False
        Me.LblType2.Text = "Server 2"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RdoDetail2)
        Me.GroupBox2.Controls.Add(Me.RdoSummary2)
        Me.GroupBox2.Location = New System.Drawing.Point(290, 92)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(154, 27)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        '
        'RdoDetail2
        '
        Me.RdoDetail2.AutoSize = True
        Me.RdoDetail2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdoDetail2.Checked = True
        Me.RdoDetail2.Location = New System.Drawing.Point(103, 8)
        Me.RdoDetail2.Name = "RdoDetail2"
        Me.RdoDetail2.Size = New System.Drawing.Size(52, 17)
        Me.RdoDetail2.TabIndex = 15
        Me.RdoDetail2.TabStop = True
        Me.RdoDetail2.Text = "Detail"
        Me.RdoDetail2.UseVisualStyleBackColor = True
        '
        'RdoSummary2
        '
        Me.RdoSummary2.AutoSize = True
        Me.RdoSummary2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RdoSummary2.Location = New System.Drawing.Point(29, 7)
        Me.RdoSummary2.Name = "RdoSummary2"
        Me.RdoSummary2.Size = New System.Drawing.Size(68, 17)
        Me.RdoSummary2.TabIndex = 14
        Me.RdoSummary2.Text = "Summary"
        Me.RdoSummary2.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(279, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "WELVATO Score"
        '
        'TxtWELVATOScore2
        '
        Me.TxtWELVATOScore2.Location = New System.Drawing.Point(348, 69)
        Me.TxtWELVATOScore2.Name = "TxtWELVATOScore2"
        Me.TxtWELVATOScore2.Size = New System.Drawing.Size(96, 20)
        Me.TxtWELVATOScore2.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.TxtWELVATOScore2, "This score rated 1 to 10 with 10 being the highest is a " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "reference to how the server would compare to other" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & _
        "ervers on a global scale. ")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(276, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Curve Score"
        '
        'TxtCurveScore2
        '
        Me.TxtCurveScore2.Location = New System.Drawing.Point(348, 45)
        Me.TxtCurveScore2.Name = "TxtCurveScore2"
        Me.TxtCurveScore2.Size = New System.Drawing.Size(96, 20)
        Me.TxtCurveScore2.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TxtCurveScore2, resources.GetString("TxtCurveScore2.ToolTip"))
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Type Test"
        '
        'DTMStart2
        '
        Me.DTMStart2.Location = New System.Drawing.Point(66, 46)
        Me.DTMStart2.Name = "DTMStart2"
        Me.DTMStart2.Size = New System.Drawing.Size(200, 20)
        Me.DTMStart2.TabIndex = 8
        '
        'CboType2
        '
        Me.CboType2.FormattingEnabled = True
        Me.CboType2.Items.AddRange(New Object() {"Good", "Better", "Best"})
        Me.CboType2.Location = New System.Drawing.Point(66, 95)
        Me.CboType2.Name = "CboType2"
        Me.CboType2.Size = New System.Drawing.Size(200, 21)
        Me.CboType2.TabIndex = 10
        '
        'LblDTMEnd2
        '
        Me.LblDTMEnd2.AutoSize = True
        Me.LblDTMEnd2.Location = New System.Drawing.Point(8, 72)
        Me.LblDTMEnd2.Name = "LblDTMEnd2"
        Me.LblDTMEnd2.Size = New System.Drawing.Size(52, 13)
        Me.LblDTMEnd2.TabIndex = 8
        Me.LblDTMEnd2.Text = "End Date"
        '
        'CboServer2
        '
        Me.CboServer2.FormattingEnabled = True
        Me.CboServer2.Location = New System.Drawing.Point(66, 19)
        Me.CboServer2.Name = "CboServer2"
        Me.CboServer2.Size = New System.Drawing.Size(200, 21)
        Me.CboServer2.TabIndex = 9
        '
        'LblDTMStart2
        '
        Me.LblDTMStart2.AutoSize = True
        Me.LblDTMStart2.Location = New System.Drawing.Point(5, 46)
        Me.LblDTMStart2.Name = "LblDTMStart2"
        Me.LblDTMStart2.Size = New System.Drawing.Size(55, 13)
        Me.LblDTMStart2.TabIndex = 8
        Me.LblDTMStart2.Text = "Start Date"
        '
        'DTMEnd2
        '
        Me.DTMEnd2.Location = New System.Drawing.Point(66, 72)
        Me.DTMEnd2.Name = "DTMEnd2"
        Me.DTMEnd2.Size = New System.Drawing.Size(200, 20)
        Me.DTMEnd2.TabIndex = 8
        '
        'LblServer2
        '
        Me.LblServer2.AutoSize = True
        Me.LblServer2.Location = New System.Drawing.Point(22, 22)
        Me.LblServer2.Name = "LblServer2"
        Me.LblServer2.Size = New System.Drawing.Size(38, 13)
        Me.LblServer2.TabIndex = 8
        Me.LblServer2.Text = "Server"
        '
        'BtnNewBaseline
        '
        Me.BtnNewBaseline.Location = New System.Drawing.Point(506, 45)
        Me.BtnNewBaseline.Name = "BtnNewBaseline"
        Me.BtnNewBaseline.Size = New System.Drawing.Size(124, 23)
        Me.BtnNewBaseline.TabIndex = 3
        Me.BtnNewBaseline.Text = "New Baseline"
        Me.BtnNewBaseline.UseVisualStyleBackColor = True
        '
        'CboServerNew
        '
        Me.CboServerNew.FormattingEnabled = True
        Me.CboServerNew.Location = New System.Drawing.Point(53, 47)
        Me.CboServerNew.Name = "CboServerNew"
        Me.CboServerNew.Size = New System.Drawing.Size(200, 21)
        Me.CboServerNew.TabIndex = 8
        '
        'LblServerNew
        '
        Me.LblServerNew.AutoSize = True
        Me.LblServerNew.Location = New System.Drawing.Point(12, 50)
        Me.LblServerNew.Name = "LblServerNew"
        Me.LblServerNew.Size = New System.Drawing.Size(38, 13)
        Me.LblServerNew.TabIndex = 8
        Me.LblServerNew.Text = "Server"
        '
        'ComboType
        '
        Me.ComboType.FormattingEnabled = True
        Me.ComboType.Items.AddRange(New Object() {"Good", "Better", "Best"})
        Me.ComboType.Location = New System.Drawing.Point(300, 47)
        Me.ComboType.Name = "ComboType"
        Me.ComboType.Size = New System.Drawing.Size(200, 21)
        Me.ComboType.TabIndex = 9
        '
        'LblType
        '
        Me.LblType.AutoSize = True
        Me.LblType.Location = New System.Drawing.Point(263, 50)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(31, 13)
        Me.LblType.TabIndex = 10
        Me.LblType.Text = "Type"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ChartsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(963, 24)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem1})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdministratorsManaualToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AdministratorsManaualToolStripMenuItem
        '
        Me.AdministratorsManaualToolStripMenuItem.Name = "AdministratorsManaualToolStripMenuItem"
        Me.AdministratorsManaualToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.AdministratorsManaualToolStripMenuItem.Text = "Administrators Manaual"
        '
        'ChartsToolStripMenuItem
        '
        Me.ChartsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BarGraphsToolStripMenuItem})
        Me.ChartsToolStripMenuItem.Name = "ChartsToolStripMenuItem"
        Me.ChartsToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.ChartsToolStripMenuItem.Text = "Charts"
        '
        'BarGraphsToolStripMenuItem
        '
        Me.BarGraphsToolStripMenuItem.Name = "BarGraphsToolStripMenuItem"
        Me.BarGraphsToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.BarGraphsToolStripMenuItem.Text = "Bar Graphs"
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(636, 45)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(124, 23)
        Me.BtnSave.TabIndex = 10
        Me.BtnSave.Text = "Save Results"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'LblStatus
        '
        Me.LblStatus.AutoSize = True
        Me.LblStatus.ForeColor = System.Drawing.Color.Red
        Me.LblStatus.Location = New System.Drawing.Point(12, 75)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(11, 13)
        Me.LblStatus.TabIndex = 12
        Me.LblStatus.Text = "*"
        '
        'BtnUpdtScores
        '
        Me.BtnUpdtScores.Location = New System.Drawing.Point(766, 45)
        Me.BtnUpdtScores.Name = "BtnUpdtScores"
        Me.BtnUpdtScores.Size = New System.Drawing.Size(124, 23)
        Me.BtnUpdtScores.TabIndex = 13
        Me.BtnUpdtScores.Text = "Refresh Scores"
        Me.ToolTip1.SetToolTip(Me.BtnUpdtScores, "Refresh all scores for all servers. ")
        Me.BtnUpdtScores.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 100
        '
        'WELVATOBaseline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(963, 686)
        Me.Controls.Add(Me.BtnUpdtScores)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.LblType)
        Me.Controls.Add(Me.ComboType)
        Me.Controls.Add(Me.LblServerNew)
        Me.Controls.Add(Me.CboServerNew)
        Me.Controls.Add(Me.BtnNewBaseline)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "WELVATOBaseline"
        Me.Text = "WELVATO Performance Baseline"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DG1ContextMenuStrip1.ResumeLayout(False)
        Me.Grp1.ResumeLayout(False)
        Me.Grp1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DG2ContextMenuStrip1.ResumeLayout(False)
        Me.LblType2.ResumeLayout(False)
        Me.LblType2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Grp1 As System.Windows.Forms.GroupBox
    Friend WithEvents DTMStart1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblDTMEnd1 As System.Windows.Forms.Label
    Friend WithEvents CboServer1 As System.Windows.Forms.ComboBox
    Friend WithEvents LblDTMStart1 As System.Windows.Forms.Label
    Friend WithEvents DTMEnd1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblServer1 As System.Windows.Forms.Label
    Friend WithEvents LblType2 As System.Windows.Forms.GroupBox
    Friend WithEvents DTMStart2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblDTMEnd2 As System.Windows.Forms.Label
    Friend WithEvents CboServer2 As System.Windows.Forms.ComboBox
    Friend WithEvents LblDTMStart2 As System.Windows.Forms.Label
    Friend WithEvents DTMEnd2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblServer2 As System.Windows.Forms.Label
    Friend WithEvents BtnRefresh As System.Windows.Forms.Button
    Friend WithEvents BtnRefresh2 As System.Windows.Forms.Button
    Friend WithEvents BtnNewBaseline As System.Windows.Forms.Button
    Friend WithEvents CboServerNew As System.Windows.Forms.ComboBox
    Friend WithEvents LblServerNew As System.Windows.Forms.Label
    Friend WithEvents ComboType As System.Windows.Forms.ComboBox
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdministratorsManaualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents LblType1 As System.Windows.Forms.Label
    Friend WithEvents CboType1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboType2 As System.Windows.Forms.ComboBox
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents DG1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents DG2 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents DG1ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DG2ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToExcelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtWELVATOScore As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtCurveScore As System.Windows.Forms.TextBox
    Friend WithEvents BtnUpdtScores As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RdoDetail As System.Windows.Forms.RadioButton
    Friend WithEvents RdoSummary As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RdoDetail2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdoSummary2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtWELVATOScore2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtCurveScore2 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DeleteSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSelectedToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BarGraphsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
