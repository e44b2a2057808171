Partial Class WELVATO_MyQuery_Editor
    Inherits System.Windows.Forms.Form

    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripZoomIN As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdTreeLeftAll As System.Windows.Forms.Button
    Friend WithEvents CmdTreeLeft20 As System.Windows.Forms.Button
    Friend WithEvents CmdTreeRight20 As System.Windows.Forms.Button
    Friend WithEvents CmdTreeRightall As System.Windows.Forms.Button
    Friend WithEvents CmdAutoSizeColumn As System.Windows.Forms.Button
    Friend WithEvents CmdSetColWidth100 As System.Windows.Forms.Button
    Friend WithEvents MnuTable As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectTop1000ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProcedure As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ModifyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ModifyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectTop100ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MyQueryHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowIndexesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripBtnDropTab As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnAddTab As System.Windows.Forms.ToolStripButton
    Friend WithEvents SQLCodeAnalyzerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MyQueryHelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdministratorsGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView3 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView20 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView19 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView18 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView17 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView16 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView15 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView14 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView13 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView12 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView11 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView10 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView9 As System.Windows.Forms.TreeView

End Class
