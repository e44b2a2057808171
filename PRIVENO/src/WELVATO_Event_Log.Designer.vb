<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_Event_Log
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_Event_Log))
        Me.CmdShowWELVATOEvents = New System.Windows.Forms.Button
        Me.CmdShowWELVATOService = New System.Windows.Forms.Button
        Me.EventLog1 = New System.Diagnostics.EventLog
        Me.GrdLogs = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.CmdShowDBScannerLog = New System.Windows.Forms.Button
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdLogs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdShowWELVATOEvents
        '
        Me.CmdShowWELVATOEvents.Location = New System.Drawing.Point(12, 13)
        Me.CmdShowWELVATOEvents.Name = "CmdShowWELVATOEvents"
        Me.CmdShowWELVATOEvents.Size = New System.Drawing.Size(165, 23)
        Me.CmdShowWELVATOEvents.TabIndex = 0
        Me.CmdShowWELVATOEvents.Text = "WELVATO Event Log"
        Me.CmdShowWELVATOEvents.UseVisualStyleBackColor = True
        '
        'CmdShowWELVATOService
        '
        Me.CmdShowWELVATOService.Location = New System.Drawing.Point(183, 13)
        Me.CmdShowWELVATOService.Name = "CmdShowWELVATOService"
        Me.CmdShowWELVATOService.Size = New System.Drawing.Size(165, 23)
        Me.CmdShowWELVATOService.TabIndex = 1
        Me.CmdShowWELVATOService.Text = "Service History Collection Log"
        Me.CmdShowWELVATOService.UseVisualStyleBackColor = True
        '
        'EventLog1
        '
        Me.EventLog1.Log = "Application"
        Me.EventLog1.SynchronizingObject = Me
        '
        'GrdLogs
        '
        Me.GrdLogs.AllowDelete = True
        Me.GrdLogs.AllowUpdate = False
        Me.GrdLogs.AllowUpdateOnBlur = False
        Me.GrdLogs.AlternatingRows = True
        Me.GrdLogs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdLogs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdLogs.FilterBar = True
        Me.GrdLogs.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdLogs.Images.Add(CType(resources.GetObject("GrdLogs.Images"), System.Drawing.Image))
        Me.GrdLogs.Location = New System.Drawing.Point(12, 42)
        Me.GrdLogs.Name = "GrdLogs"
        Me.GrdLogs.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdLogs.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdLogs.PreviewInfo.ZoomFactor = 75
        Me.GrdLogs.PrintInfo.PageSettings = CType(resources.GetObject("GrdLogs.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdLogs.Size = New System.Drawing.Size(645, 243)
        Me.GrdLogs.TabIndex = 2
        Me.GrdLogs.Text = "C1TrueDBGrid1"
        Me.GrdLogs.PropBag = resources.GetString("GrdLogs.PropBag")
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(12, 291)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(645, 182)
        Me.TextBox1.TabIndex = 3
        '
        'CmdShowDBScannerLog
        '
        Me.CmdShowDBScannerLog.Location = New System.Drawing.Point(354, 13)
        Me.CmdShowDBScannerLog.Name = "CmdShowDBScannerLog"
        Me.CmdShowDBScannerLog.Size = New System.Drawing.Size(165, 23)
        Me.CmdShowDBScannerLog.TabIndex = 4
        Me.CmdShowDBScannerLog.Text = "Service Scanner Log"
        Me.CmdShowDBScannerLog.UseVisualStyleBackColor = True
        '
        'WELVATO_Event_Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 485)
        Me.Controls.Add(Me.CmdShowDBScannerLog)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GrdLogs)
        Me.Controls.Add(Me.CmdShowWELVATOService)
        Me.Controls.Add(Me.CmdShowWELVATOEvents)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATO_Event_Log"
        Me.Text = "WELVATO Event Log"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdLogs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdShowWELVATOEvents As System.Windows.Forms.Button
    Friend WithEvents CmdShowWELVATOService As System.Windows.Forms.Button
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Friend WithEvents GrdLogs As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CmdShowDBScannerLog As System.Windows.Forms.Button
End Class
