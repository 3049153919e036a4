Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ManifoldToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents lblBank1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblBank2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton21 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton22 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton23 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton24 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton25 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton26 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton27 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton28 As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblBank3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton31 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton32 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton33 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton34 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton35 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton36 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton37 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton38 As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblBank4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton41 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton42 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValveButton43 As System.Windows.Forms.ToolStripButton

End Class
