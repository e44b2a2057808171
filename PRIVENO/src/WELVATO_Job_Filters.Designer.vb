<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WELVATO_Job_Filters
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WELVATO_Job_Filters))
        Me.CboServer = New System.Windows.Forms.ComboBox()
        Me.GrdJobFilters = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.LblServer = New System.Windows.Forms.Label()
        Me.CmdLoad = New System.Windows.Forms.Button()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.BtnNewRecord = New System.Windows.Forms.Button()
        Me.LblMessage = New System.Windows.Forms.Label()
        CType(Me.GrdJobFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CboServer
        '
        Me.CboServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboServer.FormattingEnabled = True
        Me.CboServer.Location = New System.Drawing.Point(59, 12)
        Me.CboServer.Name = "CboServer"
        Me.CboServer.Size = New System.Drawing.Size(164, 21)
        Me.CboServer.TabIndex = 2
        '
        'GrdJobFilters
        '
        Me.GrdJobFilters.AllowDrag = True
        Me.GrdJobFilters.AllowDrop = True
        Me.GrdJobFilters.AllowHorizontalSplit = True
        Me.GrdJobFilters.AllowVerticalSplit = True
        Me.GrdJobFilters.AlternatingRows = True
        Me.GrdJobFilters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdJobFilters.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GrdJobFilters.FilterBar = True
        Me.GrdJobFilters.Images.Add(CType(resources.GetObject("GrdJobFilters.Images"), System.Drawing.Image))
        Me.GrdJobFilters.Location = New System.Drawing.Point(117, 59)
        Me.GrdJobFilters.Name = "GrdJobFilters"
        Me.GrdJobFilters.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.GrdJobFilters.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.GrdJobFilters.PreviewInfo.ZoomFactor = 75.0R
        Me.GrdJobFilters.PrintInfo.PageSettings = CType(resources.GetObject("GrdJobFilters.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.GrdJobFilters.Size = New System.Drawing.Size(755, 188)
        Me.GrdJobFilters.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.GrdJobFilters.TabIndex = 3
        Me.GrdJobFilters.Text = "C1TrueDBGrid1"
        Me.GrdJobFilters.PropBag = resources.GetString("GrdJobFilters.PropBag")
        '
        'LblServer
        '
        Me.LblServer.AutoSize = True
        Me.LblServer.Location = New System.Drawing.Point(15, 15)
        Me.LblServer.Name = "LblServer"
        Me.LblServer.Size = New System.Drawing.Size(38, 13)
        Me.LblServer.TabIndex = 12
        Me.LblServer.Text = "Server"
        '
        'CmdLoad
        '
        Me.CmdLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLoad.Location = New System.Drawing.Point(12, 59)
        Me.CmdLoad.Name = "CmdLoad"
        Me.CmdLoad.Size = New System.Drawing.Size(90, 42)
        Me.CmdLoad.TabIndex = 14
        Me.CmdLoad.Text = "Load Grid"
        Me.CmdLoad.UseVisualStyleBackColor = True
        '
        'CmdEdit
        '
        Me.CmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.Location = New System.Drawing.Point(12, 107)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(91, 41)
        Me.CmdEdit.TabIndex = 15
        Me.CmdEdit.Text = "Edit Current Record"
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'BtnDelete
        '
        Me.BtnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDelete.Location = New System.Drawing.Point(12, 201)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(91, 41)
        Me.BtnDelete.TabIndex = 20
        Me.BtnDelete.Text = "Delete "
        Me.BtnDelete.UseVisualStyleBackColor = True
        '
        'BtnNewRecord
        '
        Me.BtnNewRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNewRecord.Location = New System.Drawing.Point(12, 154)
        Me.BtnNewRecord.Name = "BtnNewRecord"
        Me.BtnNewRecord.Size = New System.Drawing.Size(91, 41)
        Me.BtnNewRecord.TabIndex = 21
        Me.BtnNewRecord.Text = "New Record"
        Me.BtnNewRecord.UseVisualStyleBackColor = True
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.Location = New System.Drawing.Point(15, 49)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(0, 13)
        Me.LblMessage.TabIndex = 22
        '
        'WELVATO_Job_Filters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 295)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.BtnNewRecord)
        Me.Controls.Add(Me.BtnDelete)
        Me.Controls.Add(Me.CmdEdit)
        Me.Controls.Add(Me.CmdLoad)
        Me.Controls.Add(Me.LblServer)
        Me.Controls.Add(Me.GrdJobFilters)
        Me.Controls.Add(Me.CboServer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WELVATO_Job_Filters"
        Me.Text = "WELVATO Job Filters"
        CType(Me.GrdJobFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CboServer As System.Windows.Forms.ComboBox
    Friend WithEvents GrdJobFilters As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents LblServer As System.Windows.Forms.Label
    Friend WithEvents CmdLoad As System.Windows.Forms.Button
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnNewRecord As System.Windows.Forms.Button
    Friend WithEvents LblMessage As System.Windows.Forms.Label
End Class
