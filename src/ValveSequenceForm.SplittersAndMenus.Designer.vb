Partial Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents DetailSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents StepGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ValvePropertiesBox As System.Windows.Forms.GroupBox
    Friend WithEvents txtST As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSV As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtS As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ValveNameBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents ValveContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDeleteValve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteValveSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValveScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents mnuDeleteRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuStartStep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEndStep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLoop As System.Windows.Forms.ToolStripMenuItem
End Class
