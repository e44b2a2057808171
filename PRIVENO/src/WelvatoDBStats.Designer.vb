<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoDBStats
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
        Me.FlowTools = New System.Windows.Forms.FlowLayoutPanel
        Me.FlowQueries = New System.Windows.Forms.FlowLayoutPanel
        Me.CmdCPU = New System.Windows.Forms.Button
        Me.CmdMemory = New System.Windows.Forms.Button
        Me.CmdSQL = New System.Windows.Forms.Button
        Me.CmdDisk = New System.Windows.Forms.Button
        Me.CmdCube = New System.Windows.Forms.Button
        Me.CmdDiagnostics = New System.Windows.Forms.Button
        Me.CmdTop10 = New System.Windows.Forms.Button
        Me.CmdReplication = New System.Windows.Forms.Button
        Me.CmdTableStats = New System.Windows.Forms.Button
        Me.CmdJobs = New System.Windows.Forms.Button
        Me.CmdMyQuery = New System.Windows.Forms.Button
        Me.CmdCodeCheck = New System.Windows.Forms.Button
        Me.CmdSearch = New System.Windows.Forms.Button
        Me.CmdBaseline = New System.Windows.Forms.Button
        Me.CmdPerfHist = New System.Windows.Forms.Button
        Me.CmdVMWare = New System.Windows.Forms.Button
        Me.CmdServiceTest = New System.Windows.Forms.Button
        Me.CmdSQLText = New System.Windows.Forms.Button
        Me.CmdExecPlan = New System.Windows.Forms.Button
        Me.CmdTrace = New System.Windows.Forms.Button
        Me.CmdHogs = New System.Windows.Forms.Button
        Me.CmdBlocking = New System.Windows.Forms.Button
        Me.CmdLocks = New System.Windows.Forms.Button
        Me.CmdWho = New System.Windows.Forms.Button
        Me.CboTraceType = New System.Windows.Forms.ComboBox
        Me.LblStatus = New System.Windows.Forms.Label
        Me.GrdStats = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        CType(Me.GrdStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowTools.SuspendLayout()
        Me.FlowQueries.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowTools
        '
        Me.FlowTools.AutoSize = True
        Me.FlowTools.Controls.AddRange(New System.Windows.Forms.Control() {Me.CmdCPU, Me.CmdMemory, Me.CmdSQL, Me.CmdDisk, Me.CmdCube, Me.CmdDiagnostics, Me.CmdTop10, Me.CmdReplication, Me.CmdTableStats, Me.CmdJobs, Me.CmdMyQuery, Me.CmdCodeCheck, Me.CmdSearch, Me.CmdBaseline, Me.CmdPerfHist, Me.CmdVMWare, Me.CmdServiceTest, Me.CmdSQLText, Me.CmdExecPlan, Me.CmdTrace, Me.CboTraceType})
        Me.FlowTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowTools.Name = "FlowTools"
        Me.FlowTools.TabIndex = 0
        '
        'FlowQueries
        '
        Me.FlowQueries.AutoSize = True
        Me.FlowQueries.Controls.AddRange(New System.Windows.Forms.Control() {Me.CmdHogs, Me.CmdBlocking, Me.CmdLocks, Me.CmdWho, Me.LblStatus})
        Me.FlowQueries.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowQueries.Name = "FlowQueries"
        Me.FlowQueries.TabIndex = 1
        '
        'Tool and query buttons
        '
        Me.CmdCPU.AutoSize = True
        Me.CmdCPU.Name = "CmdCPU"
        Me.CmdCPU.Text = "CPU"
        Me.CmdMemory.AutoSize = True
        Me.CmdMemory.Name = "CmdMemory"
        Me.CmdMemory.Text = "Memory"
        Me.CmdSQL.AutoSize = True
        Me.CmdSQL.Name = "CmdSQL"
        Me.CmdSQL.Text = "SQL"
        Me.CmdDisk.AutoSize = True
        Me.CmdDisk.Name = "CmdDisk"
        Me.CmdDisk.Text = "Disks"
        Me.CmdCube.AutoSize = True
        Me.CmdCube.Name = "CmdCube"
        Me.CmdCube.Text = "Cube"
        Me.CmdDiagnostics.AutoSize = True
        Me.CmdDiagnostics.Name = "CmdDiagnostics"
        Me.CmdDiagnostics.Text = "Diagnostics"
        Me.CmdTop10.AutoSize = True
        Me.CmdTop10.Name = "CmdTop10"
        Me.CmdTop10.Text = "Top 10"
        Me.CmdReplication.AutoSize = True
        Me.CmdReplication.Name = "CmdReplication"
        Me.CmdReplication.Text = "Replication"
        Me.CmdTableStats.AutoSize = True
        Me.CmdTableStats.Name = "CmdTableStats"
        Me.CmdTableStats.Text = "Table Stats"
        Me.CmdJobs.AutoSize = True
        Me.CmdJobs.Name = "CmdJobs"
        Me.CmdJobs.Text = "Failed Jobs"
        Me.CmdMyQuery.AutoSize = True
        Me.CmdMyQuery.Name = "CmdMyQuery"
        Me.CmdMyQuery.Text = "My Query"
        Me.CmdCodeCheck.AutoSize = True
        Me.CmdCodeCheck.Name = "CmdCodeCheck"
        Me.CmdCodeCheck.Text = "Code Check"
        Me.CmdSearch.AutoSize = True
        Me.CmdSearch.Name = "CmdSearch"
        Me.CmdSearch.Text = "Search"
        Me.CmdBaseline.AutoSize = True
        Me.CmdBaseline.Name = "CmdBaseline"
        Me.CmdBaseline.Text = "Baseline"
        Me.CmdPerfHist.AutoSize = True
        Me.CmdPerfHist.Name = "CmdPerfHist"
        Me.CmdPerfHist.Text = "Perf. History"
        Me.CmdVMWare.AutoSize = True
        Me.CmdVMWare.Name = "CmdVMWare"
        Me.CmdVMWare.Text = "VMWare"
        Me.CmdServiceTest.AutoSize = True
        Me.CmdServiceTest.Name = "CmdServiceTest"
        Me.CmdServiceTest.Text = "Service Test"
        Me.CmdSQLText.AutoSize = True
        Me.CmdSQLText.Name = "CmdSQLText"
        Me.CmdSQLText.Text = "SQL Text"
        Me.CmdExecPlan.AutoSize = True
        Me.CmdExecPlan.Name = "CmdExecPlan"
        Me.CmdExecPlan.Text = "Exec. Plan"
        Me.CmdTrace.AutoSize = True
        Me.CmdTrace.Name = "CmdTrace"
        Me.CmdTrace.Text = "Trace"
        Me.CmdHogs.AutoSize = True
        Me.CmdHogs.Name = "CmdHogs"
        Me.CmdHogs.Text = "Resource Hogs"
        Me.CmdBlocking.AutoSize = True
        Me.CmdBlocking.Name = "CmdBlocking"
        Me.CmdBlocking.Text = "Blocking"
        Me.CmdLocks.AutoSize = True
        Me.CmdLocks.Name = "CmdLocks"
        Me.CmdLocks.Text = "Locks"
        Me.CmdWho.AutoSize = True
        Me.CmdWho.Name = "CmdWho"
        Me.CmdWho.Text = "Who"
        '
        'CboTraceType
        '
        Me.CboTraceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTraceType.Items.AddRange(New Object() {"All", "spid", "user", "application", "Long Running 5", "Long Running 15"})
        Me.CboTraceType.Name = "CboTraceType"
        Me.CboTraceType.Size = New System.Drawing.Size(110, 21)
        Me.CboTraceType.TabIndex = 20
        '
        'LblStatus
        '
        Me.LblStatus.AutoSize = True
        Me.LblStatus.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.TabIndex = 4
        '
        'GrdStats
        '
        Me.GrdStats.AllowUpdate = False
        Me.GrdStats.AlternatingRows = True
        Me.GrdStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdStats.Name = "GrdStats"
        Me.GrdStats.TabIndex = 2
        '
        'WelvatoDBStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 420)
        Me.Controls.Add(Me.GrdStats)
        Me.Controls.Add(Me.FlowQueries)
        Me.Controls.Add(Me.FlowTools)
        Me.Name = "WelvatoDBStats"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.GrdStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowTools.ResumeLayout(False)
        Me.FlowTools.PerformLayout()
        Me.FlowQueries.ResumeLayout(False)
        Me.FlowQueries.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlowTools As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowQueries As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CmdCPU As System.Windows.Forms.Button
    Friend WithEvents CmdMemory As System.Windows.Forms.Button
    Friend WithEvents CmdSQL As System.Windows.Forms.Button
    Friend WithEvents CmdDisk As System.Windows.Forms.Button
    Friend WithEvents CmdCube As System.Windows.Forms.Button
    Friend WithEvents CmdDiagnostics As System.Windows.Forms.Button
    Friend WithEvents CmdTop10 As System.Windows.Forms.Button
    Friend WithEvents CmdReplication As System.Windows.Forms.Button
    Friend WithEvents CmdTableStats As System.Windows.Forms.Button
    Friend WithEvents CmdJobs As System.Windows.Forms.Button
    Friend WithEvents CmdMyQuery As System.Windows.Forms.Button
    Friend WithEvents CmdCodeCheck As System.Windows.Forms.Button
    Friend WithEvents CmdSearch As System.Windows.Forms.Button
    Friend WithEvents CmdBaseline As System.Windows.Forms.Button
    Friend WithEvents CmdPerfHist As System.Windows.Forms.Button
    Friend WithEvents CmdVMWare As System.Windows.Forms.Button
    Friend WithEvents CmdServiceTest As System.Windows.Forms.Button
    Friend WithEvents CmdSQLText As System.Windows.Forms.Button
    Friend WithEvents CmdExecPlan As System.Windows.Forms.Button
    Friend WithEvents CmdTrace As System.Windows.Forms.Button
    Friend WithEvents CmdHogs As System.Windows.Forms.Button
    Friend WithEvents CmdBlocking As System.Windows.Forms.Button
    Friend WithEvents CmdLocks As System.Windows.Forms.Button
    Friend WithEvents CmdWho As System.Windows.Forms.Button
    Friend WithEvents CboTraceType As System.Windows.Forms.ComboBox
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents GrdStats As C1.Win.C1TrueDBGrid.C1TrueDBGrid
End Class
