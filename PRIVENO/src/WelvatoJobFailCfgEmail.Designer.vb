<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelvatoJobFailCfgEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelvatoJobFailCfgEmail))
        Me.CmdLoad = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.GrdEmail = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdNewRecord = New System.Windows.Forms.Button()
        CType(Me.GrdEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdLoad
        '
        Me.CmdLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLoad.Location = New System.Drawing.Point(12, 34)
        Me.CmdLoad.Name = "CmdLoad"
        Me.CmdLoad.Size = New System.Drawing.Size(76, 43)
        Me.CmdLoad.TabIndex = 11
        Me.CmdLoad.Text = "Load"
        Me.CmdLoad.UseVisualStyleBackColor = True
        '
        'CmdExit
        '
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.Location = New System.Drawing.Point(12, 230)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(76, 43)
        Me.CmdExit.TabIndex = 10
        Me.CmdExit.Text = "Exit"
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(12, 83)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(76, 43)
        Me.CmdSave.TabIndex = 9
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'GrdEmail
        '
        Me.GrdEmail.AllowAddNew = True
        Me.GrdEmail.AllowDelete = True
        Me.GrdEmail.AllowDrag = True
        Me.GrdEmail.AllowDrop = True
        Me.GrdEmail.AllowHorizontalSplit = True
        Me.GrdEmail.AllowVerticalSplit = True
        Me.GrdEmail.AlternatingRows = True
        Me.GrdEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdEmail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdEmail.GroupByCaption = "Drag a column header here to group by that column"
        Me.GrdEmail.Images.Add(CType(resources.GetObject("GrdEmail.Images"), System.Drawing.Image))
        Me.GrdEmail.Location = New System.Drawing.Point(99, 44)
        Me.GrdEmail.Name = "GrdEmail"
        Me.GrdEmail.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdEmail.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdEmail.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdEmail.PrintInfo.PageSettings = CType(resources.GetObject("GrdEmail.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdEmail.Size = New System.Drawing.Size(519, 234)
        Me.GrdEmail.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.GrdEmail.TabIndex = 8
        Me.GrdEmail.Text = "C1TrueDBGrid1"
        Me.GrdEmail.PropBag = resources.GetString("GrdEmail.PropBag")
        '
        'CmdEdit
        '
        Me.CmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.Location = New System.Drawing.Point(12, 132)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(76, 43)
        Me.CmdEdit.TabIndex = 12
        Me.CmdEdit.Text = "Edit"
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'CmdNewRecord
        '
        Me.CmdNewRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNewRecord.Location = New System.Drawing.Point(12, 181)
        Me.CmdNewRecord.Name = "CmdNewRecord"
        Me.CmdNewRecord.Size = New System.Drawing.Size(76, 43)
        Me.CmdNewRecord.TabIndex = 13
        Me.CmdNewRecord.Text = "New Record"
        Me.CmdNewRecord.UseVisualStyleBackColor = True
        '
        'WelvatoJobFailCfgEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 294)
        Me.Controls.Add(Me.CmdNewRecord)
        Me.Controls.Add(Me.CmdEdit)
        Me.Controls.Add(Me.CmdLoad)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.GrdEmail)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WelvatoJobFailCfgEmail"
        Me.Text = "Email Configuration"
        CType(Me.GrdEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmdLoad As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents GrdEmail As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents CmdNewRecord As System.Windows.Forms.Button
End Class
