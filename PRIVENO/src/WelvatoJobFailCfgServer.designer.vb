<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoJobFailCfgServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoJobFailCfgServer))
        Me.GrdServer = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdLoad = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.GrdServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrdServer
        '
        Me.GrdServer.AllowAddNew = True
        Me.GrdServer.AllowDelete = True
        Me.GrdServer.AllowDrag = True
        Me.GrdServer.AllowDrop = True
        Me.GrdServer.AllowHorizontalSplit = True
        Me.GrdServer.AllowVerticalSplit = True
        Me.GrdServer.AlternatingRows = True
        Me.GrdServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdServer.Images.Add(CType(resources.GetObject("GrdServer.Images"), System.Drawing.Image))
        Me.GrdServer.Location = New System.Drawing.Point(102, 12)
        Me.GrdServer.Name = "GrdServer"
        Me.GrdServer.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdServer.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdServer.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdServer.PrintInfo.PageSettings = CType(resources.GetObject("GrdServer.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdServer.Size = New System.Drawing.Size(371, 165)
        Me.GrdServer.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.GrdServer.TabIndex = 0
        Me.GrdServer.Text = "C1TrueDBGrid1"
        Me.GrdServer.PropBag = resources.GetString("GrdServer.PropBag")
        '
        'CmdSave
        '
        Me.CmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(5, 51)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(91, 29)
        Me.CmdSave.TabIndex = 1
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdExit
        '
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.Location = New System.Drawing.Point(5, 86)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(91, 29)
        Me.CmdExit.TabIndex = 2
        Me.CmdExit.Text = "Exit"
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdLoad
        '
        Me.CmdLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLoad.Location = New System.Drawing.Point(5, 12)
        Me.CmdLoad.Name = "CmdLoad"
        Me.CmdLoad.Size = New System.Drawing.Size(91, 33)
        Me.CmdLoad.TabIndex = 3
        Me.CmdLoad.Text = "Load"
        Me.CmdLoad.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 196)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(322, 65)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'WelvatoJobFailCfgServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 275)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdLoad)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.GrdServer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WelvatoJobFailCfgServer"
        Me.Text = "Server Configuration"
        CType(Me.GrdServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrdServer As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdLoad As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
