<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_SQL_Server_Finder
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_SQL_Server_Finder))
        Me.GrdServers = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.CmdScanForServers = New System.Windows.Forms.Button
        Me.CmdFullScanForServers = New System.Windows.Forms.Button
        Me.ChkAllComputers = New System.Windows.Forms.CheckBox
        Me.LblMessage = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdCancel = New System.Windows.Forms.Button
        CType(Me.GrdServers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrdServers
        '
        Me.GrdServers.AllowUpdate = False
        Me.GrdServers.AlternatingRows = True
        Me.GrdServers.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdServers.Images.Add(CType(resources.GetObject("GrdServers.Images"), System.Drawing.Image))
        Me.GrdServers.Location = New System.Drawing.Point(12, 70)
        Me.GrdServers.Name = "GrdServers"
        Me.GrdServers.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdServers.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdServers.PreviewInfo.ZoomFactor = 75
        Me.GrdServers.PrintInfo.PageSettings = CType(resources.GetObject("GrdServers.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdServers.Size = New System.Drawing.Size(275, 393)
        Me.GrdServers.TabIndex = 0
        Me.GrdServers.Text = "C1TrueDBGrid1"
        Me.GrdServers.PropBag = resources.GetString("GrdServers.PropBag")
        '
        'CmdScanForServers
        '
        Me.CmdScanForServers.Location = New System.Drawing.Point(12, 12)
        Me.CmdScanForServers.Name = "CmdScanForServers"
        Me.CmdScanForServers.Size = New System.Drawing.Size(149, 23)
        Me.CmdScanForServers.TabIndex = 8
        Me.CmdScanForServers.Text = "Quick Scan for Servers"
        Me.ToolTip1.SetToolTip(Me.CmdScanForServers, "Scan Active Directories for SQL servers that are findable. ")
        Me.CmdScanForServers.UseVisualStyleBackColor = True
        '
        'CmdFullScanForServers
        '
        Me.CmdFullScanForServers.Location = New System.Drawing.Point(12, 41)
        Me.CmdFullScanForServers.Name = "CmdFullScanForServers"
        Me.CmdFullScanForServers.Size = New System.Drawing.Size(149, 23)
        Me.CmdFullScanForServers.TabIndex = 16
        Me.CmdFullScanForServers.Text = "Best Scan for Servers"
        Me.ToolTip1.SetToolTip(Me.CmdFullScanForServers, "Scan all servers in Active Directory for  SQL Instances. ")
        Me.CmdFullScanForServers.UseVisualStyleBackColor = True
        '
        'ChkAllComputers
        '
        Me.ChkAllComputers.AutoSize = True
        Me.ChkAllComputers.Location = New System.Drawing.Point(178, 45)
        Me.ChkAllComputers.Name = "ChkAllComputers"
        Me.ChkAllComputers.Size = New System.Drawing.Size(109, 17)
        Me.ChkAllComputers.TabIndex = 17
        Me.ChkAllComputers.Text = "Include Desktops"
        Me.ToolTip1.SetToolTip(Me.ChkAllComputers, "Include user desktop when running the Best Scan option.")
        Me.ChkAllComputers.UseVisualStyleBackColor = True
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.Location = New System.Drawing.Point(9, 466)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(245, 15)
        Me.LblMessage.TabIndex = 18
        Me.LblMessage.Text = "Find Servers , select Quick Scan for Servers."
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(176, 12)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(109, 23)
        Me.CmdCancel.TabIndex = 19
        Me.CmdCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.CmdCancel, "Cancel processing. ")
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'WELVATO_SQL_Server_Finder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(297, 535)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.ChkAllComputers)
        Me.Controls.Add(Me.CmdFullScanForServers)
        Me.Controls.Add(Me.CmdScanForServers)
        Me.Controls.Add(Me.GrdServers)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATO_SQL_Server_Finder"
        Me.Text = "WELVATO_SQL_Server_Finder"
        CType(Me.GrdServers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrdServers As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdScanForServers As System.Windows.Forms.Button
    Friend WithEvents CmdFullScanForServers As System.Windows.Forms.Button
    Friend WithEvents ChkAllComputers As System.Windows.Forms.CheckBox
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
