<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATOTop10Dash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATOTop10Dash))
        Me.ChartQryDiskIO = New C1.Win.C1Chart.C1Chart()
        Me.Chartdiag = New C1.Win.C1Chart.C1Chart()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblSvrMemory = New System.Windows.Forms.Label()
        Me.LblTargSvrMemory = New System.Windows.Forms.Label()
        Me.LblMemPctUsed = New System.Windows.Forms.Label()
        Me.LblAvailMem = New System.Windows.Forms.Label()
        Me.LblPageLifeExpt = New System.Windows.Forms.Label()
        Me.LblPagePctUsed = New System.Windows.Forms.Label()
        Me.LblBufCache = New System.Windows.Forms.Label()
        Me.LblConnections = New System.Windows.Forms.Label()
        Me.LblSigWaits = New System.Windows.Forms.Label()
        Me.LblTaskIOCnts = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GridQryDiskIO = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ChartQryTotTime = New C1.Win.C1Chart.C1Chart()
        Me.ChartQryCPU = New C1.Win.C1Chart.C1Chart()
        Me.GridQryTotTime = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GridQryCPU = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ChartMemoryCache = New C1.Win.C1Chart.C1Chart()
        Me.ChartMissingIndexes = New C1.Win.C1Chart.C1Chart()
        Me.ChartWaits = New C1.Win.C1Chart.C1Chart()
        Me.ChartStalls = New C1.Win.C1Chart.C1Chart()
        Me.GridMemoryCache = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GridMissingIndexes = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GridWaits = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GridStalls = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ChartQryDiskIO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chartdiag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GridQryDiskIO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartQryTotTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartQryCPU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridQryTotTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridQryCPU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartMemoryCache, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartMissingIndexes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartWaits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartStalls, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridMemoryCache, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridMissingIndexes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridWaits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridStalls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChartQryDiskIO
        '
        Me.ChartQryDiskIO.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChartQryDiskIO.Location = New System.Drawing.Point(280, 12)
        Me.ChartQryDiskIO.Name = "ChartQryDiskIO"
        Me.ChartQryDiskIO.PropBag = resources.GetString("ChartQryDiskIO.PropBag")
        Me.ChartQryDiskIO.Size = New System.Drawing.Size(240, 171)
        Me.ChartQryDiskIO.TabIndex = 0
        '
        'Chartdiag
        '
        Me.Chartdiag.Location = New System.Drawing.Point(108, 170)
        Me.Chartdiag.Name = "Chartdiag"
        Me.Chartdiag.PropBag = resources.GetString("Chartdiag.PropBag")
        Me.Chartdiag.Size = New System.Drawing.Size(166, 119)
        Me.Chartdiag.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Tot SQL Server Memory:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Target SQL Server Memory:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(76, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Memory % Used:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(69, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Available Memory:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(48, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Page Life Expectancy:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(64, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Paging File% Used:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(46, 93)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Buffer Cache Hit Ratio:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(68, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(94, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "User Connections:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(87, 119)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "% Signal Wait:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(46, 132)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(116, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Scheduler Counts Avg:"
        '
        'LblSvrMemory
        '
        Me.LblSvrMemory.AutoSize = True
        Me.LblSvrMemory.Location = New System.Drawing.Point(168, 16)
        Me.LblSvrMemory.Name = "LblSvrMemory"
        Me.LblSvrMemory.Size = New System.Drawing.Size(45, 13)
        Me.LblSvrMemory.TabIndex = 12
        Me.LblSvrMemory.Text = "Label11"
        '
        'LblTargSvrMemory
        '
        Me.LblTargSvrMemory.AutoSize = True
        Me.LblTargSvrMemory.Location = New System.Drawing.Point(168, 29)
        Me.LblTargSvrMemory.Name = "LblTargSvrMemory"
        Me.LblTargSvrMemory.Size = New System.Drawing.Size(45, 13)
        Me.LblTargSvrMemory.TabIndex = 13
        Me.LblTargSvrMemory.Text = "Label12"
        '
        'LblMemPctUsed
        '
        Me.LblMemPctUsed.AutoSize = True
        Me.LblMemPctUsed.Location = New System.Drawing.Point(168, 42)
        Me.LblMemPctUsed.Name = "LblMemPctUsed"
        Me.LblMemPctUsed.Size = New System.Drawing.Size(45, 13)
        Me.LblMemPctUsed.TabIndex = 14
        Me.LblMemPctUsed.Text = "Label13"
        '
        'LblAvailMem
        '
        Me.LblAvailMem.AutoSize = True
        Me.LblAvailMem.Location = New System.Drawing.Point(168, 55)
        Me.LblAvailMem.Name = "LblAvailMem"
        Me.LblAvailMem.Size = New System.Drawing.Size(45, 13)
        Me.LblAvailMem.TabIndex = 15
        Me.LblAvailMem.Text = "Label14"
        '
        'LblPageLifeExpt
        '
        Me.LblPageLifeExpt.AutoSize = True
        Me.LblPageLifeExpt.Location = New System.Drawing.Point(168, 68)
        Me.LblPageLifeExpt.Name = "LblPageLifeExpt"
        Me.LblPageLifeExpt.Size = New System.Drawing.Size(45, 13)
        Me.LblPageLifeExpt.TabIndex = 16
        Me.LblPageLifeExpt.Text = "Label15"
        '
        'LblPagePctUsed
        '
        Me.LblPagePctUsed.AutoSize = True
        Me.LblPagePctUsed.Location = New System.Drawing.Point(168, 81)
        Me.LblPagePctUsed.Name = "LblPagePctUsed"
        Me.LblPagePctUsed.Size = New System.Drawing.Size(45, 13)
        Me.LblPagePctUsed.TabIndex = 17
        Me.LblPagePctUsed.Text = "Label16"
        '
        'LblBufCache
        '
        Me.LblBufCache.AutoSize = True
        Me.LblBufCache.Location = New System.Drawing.Point(168, 94)
        Me.LblBufCache.Name = "LblBufCache"
        Me.LblBufCache.Size = New System.Drawing.Size(45, 13)
        Me.LblBufCache.TabIndex = 18
        Me.LblBufCache.Text = "Label17"
        '
        'LblConnections
        '
        Me.LblConnections.AutoSize = True
        Me.LblConnections.Location = New System.Drawing.Point(168, 107)
        Me.LblConnections.Name = "LblConnections"
        Me.LblConnections.Size = New System.Drawing.Size(45, 13)
        Me.LblConnections.TabIndex = 19
        Me.LblConnections.Text = "Label18"
        '
        'LblSigWaits
        '
        Me.LblSigWaits.AutoSize = True
        Me.LblSigWaits.Location = New System.Drawing.Point(168, 120)
        Me.LblSigWaits.Name = "LblSigWaits"
        Me.LblSigWaits.Size = New System.Drawing.Size(45, 13)
        Me.LblSigWaits.TabIndex = 20
        Me.LblSigWaits.Text = "Label19"
        '
        'LblTaskIOCnts
        '
        Me.LblTaskIOCnts.AutoSize = True
        Me.LblTaskIOCnts.Location = New System.Drawing.Point(168, 133)
        Me.LblTaskIOCnts.Name = "LblTaskIOCnts"
        Me.LblTaskIOCnts.Size = New System.Drawing.Size(45, 13)
        Me.LblTaskIOCnts.TabIndex = 21
        Me.LblTaskIOCnts.Text = "Label20"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(42, 191)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "CPU% Total"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(40, 204)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(66, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Disk % Total"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(26, 217)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Pages Per/Sec"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(26, 230)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 13)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Batch Req/sec"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 243)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Full Scans per/sec"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.LblTaskIOCnts)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LblSigWaits)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.LblConnections)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.LblBufCache)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.LblPagePctUsed)
        Me.GroupBox1.Controls.Add(Me.LblSvrMemory)
        Me.GroupBox1.Controls.Add(Me.LblPageLifeExpt)
        Me.GroupBox1.Controls.Add(Me.LblTargSvrMemory)
        Me.GroupBox1.Controls.Add(Me.LblAvailMem)
        Me.GroupBox1.Controls.Add(Me.LblMemPctUsed)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(262, 152)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Server Key Counters"
        '
        'GridQryDiskIO
        '
        Me.GridQryDiskIO.AlternatingRows = True
        Me.GridQryDiskIO.Caption = "Top Queries By Total Disk I/O"
        Me.GridQryDiskIO.GroupByCaption = "Drag a column header here to group by that column"
        Me.GridQryDiskIO.Images.Add(CType(resources.GetObject("GridQryDiskIO.Images"), System.Drawing.Image))
        Me.GridQryDiskIO.Location = New System.Drawing.Point(280, 189)
        Me.GridQryDiskIO.Name = "GridQryDiskIO"
        Me.GridQryDiskIO.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GridQryDiskIO.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GridQryDiskIO.PreviewInfo.ZoomFactor = 75.0R
        Me.GridQryDiskIO.PrintInfo.PageSettings = CType(resources.GetObject("GridQryDiskIO.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GridQryDiskIO.Size = New System.Drawing.Size(240, 100)
        Me.GridQryDiskIO.TabIndex = 28
        Me.GridQryDiskIO.Text = "C1TrueDBGrid1"
        Me.GridQryDiskIO.PropBag = resources.GetString("GridQryDiskIO.PropBag")
        '
        'ChartQryTotTime
        '
        Me.ChartQryTotTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChartQryTotTime.Location = New System.Drawing.Point(526, 12)
        Me.ChartQryTotTime.Name = "ChartQryTotTime"
        Me.ChartQryTotTime.PropBag = resources.GetString("ChartQryTotTime.PropBag")
        Me.ChartQryTotTime.Size = New System.Drawing.Size(240, 171)
        Me.ChartQryTotTime.TabIndex = 29
        '
        'ChartQryCPU
        '
        Me.ChartQryCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChartQryCPU.Location = New System.Drawing.Point(772, 12)
        Me.ChartQryCPU.Name = "ChartQryCPU"
        Me.ChartQryCPU.PropBag = resources.GetString("ChartQryCPU.PropBag")
        Me.ChartQryCPU.Size = New System.Drawing.Size(240, 171)
        Me.ChartQryCPU.TabIndex = 30
        '
        'GridQryTotTime
        '
        Me.GridQryTotTime.AlternatingRows = True
        Me.GridQryTotTime.Caption = "Top Queries By Total Time"
        Me.GridQryTotTime.GroupByCaption = "Drag a column header here to group by that column"
        Me.GridQryTotTime.Images.Add(CType(resources.GetObject("GridQryTotTime.Images"), System.Drawing.Image))
        Me.GridQryTotTime.Location = New System.Drawing.Point(526, 189)
        Me.GridQryTotTime.Name = "GridQryTotTime"
        Me.GridQryTotTime.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GridQryTotTime.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GridQryTotTime.PreviewInfo.ZoomFactor = 75.0R
        Me.GridQryTotTime.PrintInfo.PageSettings = CType(resources.GetObject("GridQryTotTime.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GridQryTotTime.Size = New System.Drawing.Size(240, 100)
        Me.GridQryTotTime.TabIndex = 31
        Me.GridQryTotTime.Text = "C1TrueDBGrid2"
        Me.GridQryTotTime.PropBag = resources.GetString("GridQryTotTime.PropBag")
        '
        'GridQryCPU
        '
        Me.GridQryCPU.AlternatingRows = True
        Me.GridQryCPU.Caption = "Top Queries By CPU"
        Me.GridQryCPU.GroupByCaption = "Drag a column header here to group by that column"
        Me.GridQryCPU.Images.Add(CType(resources.GetObject("GridQryCPU.Images"), System.Drawing.Image))
        Me.GridQryCPU.Location = New System.Drawing.Point(772, 189)
        Me.GridQryCPU.Name = "GridQryCPU"
        Me.GridQryCPU.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GridQryCPU.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GridQryCPU.PreviewInfo.ZoomFactor = 75.0R
        Me.GridQryCPU.PrintInfo.PageSettings = CType(resources.GetObject("GridQryCPU.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GridQryCPU.Size = New System.Drawing.Size(240, 100)
        Me.GridQryCPU.TabIndex = 32
        Me.GridQryCPU.Text = "C1TrueDBGrid3"
        Me.GridQryCPU.PropBag = resources.GetString("GridQryCPU.PropBag")
        '
        'ChartMemoryCache
        '
        Me.ChartMemoryCache.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChartMemoryCache.Location = New System.Drawing.Point(34, 295)
        Me.ChartMemoryCache.Name = "ChartMemoryCache"
        Me.ChartMemoryCache.PropBag = resources.GetString("ChartMemoryCache.PropBag")
        Me.ChartMemoryCache.Size = New System.Drawing.Size(240, 171)
        Me.ChartMemoryCache.TabIndex = 33
        '
        'ChartMissingIndexes
        '
        Me.ChartMissingIndexes.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChartMissingIndexes.Location = New System.Drawing.Point(280, 295)
        Me.ChartMissingIndexes.Name = "ChartMissingIndexes"
        Me.ChartMissingIndexes.PropBag = resources.GetString("ChartMissingIndexes.PropBag")
        Me.ChartMissingIndexes.Size = New System.Drawing.Size(240, 171)
        Me.ChartMissingIndexes.TabIndex = 34
        '
        'ChartWaits
        '
        Me.ChartWaits.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChartWaits.Location = New System.Drawing.Point(526, 295)
        Me.ChartWaits.Name = "ChartWaits"
        Me.ChartWaits.PropBag = resources.GetString("ChartWaits.PropBag")
        Me.ChartWaits.Size = New System.Drawing.Size(240, 171)
        Me.ChartWaits.TabIndex = 35
        '
        'ChartStalls
        '
        Me.ChartStalls.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChartStalls.Location = New System.Drawing.Point(772, 295)
        Me.ChartStalls.Name = "ChartStalls"
        Me.ChartStalls.PropBag = resources.GetString("ChartStalls.PropBag")
        Me.ChartStalls.Size = New System.Drawing.Size(240, 171)
        Me.ChartStalls.TabIndex = 36
        '
        'GridMemoryCache
        '
        Me.GridMemoryCache.AlternatingRows = True
        Me.GridMemoryCache.Caption = "Memory Cache Use By Size"
        Me.GridMemoryCache.GroupByCaption = "Drag a column header here to group by that column"
        Me.GridMemoryCache.Images.Add(CType(resources.GetObject("GridMemoryCache.Images"), System.Drawing.Image))
        Me.GridMemoryCache.Location = New System.Drawing.Point(34, 472)
        Me.GridMemoryCache.Name = "GridMemoryCache"
        Me.GridMemoryCache.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GridMemoryCache.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GridMemoryCache.PreviewInfo.ZoomFactor = 75.0R
        Me.GridMemoryCache.PrintInfo.PageSettings = CType(resources.GetObject("GridMemoryCache.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GridMemoryCache.Size = New System.Drawing.Size(240, 100)
        Me.GridMemoryCache.TabIndex = 37
        Me.GridMemoryCache.Text = "C1TrueDBGrid4"
        Me.GridMemoryCache.PropBag = resources.GetString("GridMemoryCache.PropBag")
        '
        'GridMissingIndexes
        '
        Me.GridMissingIndexes.AlternatingRows = True
        Me.GridMissingIndexes.Caption = "Top Missing Indexes By Impact"
        Me.GridMissingIndexes.GroupByCaption = "Drag a column header here to group by that column"
        Me.GridMissingIndexes.Images.Add(CType(resources.GetObject("GridMissingIndexes.Images"), System.Drawing.Image))
        Me.GridMissingIndexes.Location = New System.Drawing.Point(280, 472)
        Me.GridMissingIndexes.Name = "GridMissingIndexes"
        Me.GridMissingIndexes.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GridMissingIndexes.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GridMissingIndexes.PreviewInfo.ZoomFactor = 75.0R
        Me.GridMissingIndexes.PrintInfo.PageSettings = CType(resources.GetObject("GridMissingIndexes.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GridMissingIndexes.Size = New System.Drawing.Size(240, 100)
        Me.GridMissingIndexes.TabIndex = 38
        Me.GridMissingIndexes.Text = "C1TrueDBGrid5"
        Me.GridMissingIndexes.PropBag = resources.GetString("GridMissingIndexes.PropBag")
        '
        'GridWaits
        '
        Me.GridWaits.AlternatingRows = True
        Me.GridWaits.Caption = "Top Scheduler Waits"
        Me.GridWaits.GroupByCaption = "Drag a column header here to group by that column"
        Me.GridWaits.Images.Add(CType(resources.GetObject("GridWaits.Images"), System.Drawing.Image))
        Me.GridWaits.Location = New System.Drawing.Point(526, 472)
        Me.GridWaits.Name = "GridWaits"
        Me.GridWaits.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GridWaits.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GridWaits.PreviewInfo.ZoomFactor = 75.0R
        Me.GridWaits.PrintInfo.PageSettings = CType(resources.GetObject("GridWaits.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GridWaits.Size = New System.Drawing.Size(240, 100)
        Me.GridWaits.TabIndex = 39
        Me.GridWaits.Text = "C1TrueDBGrid6"
        Me.GridWaits.PropBag = resources.GetString("GridWaits.PropBag")
        '
        'GridStalls
        '
        Me.GridStalls.AlternatingRows = True
        Me.GridStalls.Caption = "Top Database Files By Stall Time"
        Me.GridStalls.GroupByCaption = "Drag a column header here to group by that column"
        Me.GridStalls.Images.Add(CType(resources.GetObject("GridStalls.Images"), System.Drawing.Image))
        Me.GridStalls.Location = New System.Drawing.Point(772, 472)
        Me.GridStalls.Name = "GridStalls"
        Me.GridStalls.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GridStalls.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GridStalls.PreviewInfo.ZoomFactor = 75.0R
        Me.GridStalls.PrintInfo.PageSettings = CType(resources.GetObject("GridStalls.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GridStalls.Size = New System.Drawing.Size(240, 100)
        Me.GridStalls.TabIndex = 40
        Me.GridStalls.Text = "C1TrueDBGrid7"
        Me.GridStalls.PropBag = resources.GetString("GridStalls.PropBag")
        '
        'Timer1
        '
        '
        'WELVATOTop10Dash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1046, 582)
        Me.Controls.Add(Me.GridStalls)
        Me.Controls.Add(Me.GridWaits)
        Me.Controls.Add(Me.GridMissingIndexes)
        Me.Controls.Add(Me.GridMemoryCache)
        Me.Controls.Add(Me.ChartStalls)
        Me.Controls.Add(Me.ChartWaits)
        Me.Controls.Add(Me.ChartMissingIndexes)
        Me.Controls.Add(Me.ChartMemoryCache)
        Me.Controls.Add(Me.GridQryCPU)
        Me.Controls.Add(Me.GridQryTotTime)
        Me.Controls.Add(Me.ChartQryCPU)
        Me.Controls.Add(Me.ChartQryTotTime)
        Me.Controls.Add(Me.GridQryDiskIO)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Chartdiag)
        Me.Controls.Add(Me.ChartQryDiskIO)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATOTop10Dash"
        Me.Text = "Server Dashboard"
        CType(Me.ChartQryDiskIO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chartdiag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GridQryDiskIO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartQryTotTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartQryCPU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridQryTotTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridQryCPU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartMemoryCache, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartMissingIndexes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartWaits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartStalls, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridMemoryCache, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridMissingIndexes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridWaits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridStalls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChartQryDiskIO As C1.Win.C1Chart.C1Chart
    Friend WithEvents Chartdiag As C1.Win.C1Chart.C1Chart
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LblSvrMemory As System.Windows.Forms.Label
    Friend WithEvents LblTargSvrMemory As System.Windows.Forms.Label
    Friend WithEvents LblMemPctUsed As System.Windows.Forms.Label
    Friend WithEvents LblAvailMem As System.Windows.Forms.Label
    Friend WithEvents LblPageLifeExpt As System.Windows.Forms.Label
    Friend WithEvents LblPagePctUsed As System.Windows.Forms.Label
    Friend WithEvents LblBufCache As System.Windows.Forms.Label
    Friend WithEvents LblConnections As System.Windows.Forms.Label
    Friend WithEvents LblSigWaits As System.Windows.Forms.Label
    Friend WithEvents LblTaskIOCnts As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GridQryDiskIO As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ChartQryTotTime As C1.Win.C1Chart.C1Chart
    Friend WithEvents ChartQryCPU As C1.Win.C1Chart.C1Chart
    Friend WithEvents GridQryTotTime As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GridQryCPU As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ChartMemoryCache As C1.Win.C1Chart.C1Chart
    Friend WithEvents ChartMissingIndexes As C1.Win.C1Chart.C1Chart
    Friend WithEvents ChartWaits As C1.Win.C1Chart.C1Chart
    Friend WithEvents ChartStalls As C1.Win.C1Chart.C1Chart
    Friend WithEvents GridMemoryCache As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GridMissingIndexes As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GridWaits As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GridStalls As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
