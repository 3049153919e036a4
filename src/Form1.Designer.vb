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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUF = New System.Windows.Forms.ToolStripMenuItem()
        Me.sprProject = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.cmdNew = New System.Windows.Forms.ToolStripButton()
        Me.cmdOpen = New System.Windows.Forms.ToolStripButton()
        Me.cmdSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSYNC = New System.Windows.Forms.ToolStripButton()
        Me.cmdTRG = New System.Windows.Forms.ToolStripButton()
        Me.cmdLOOP = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdKill = New System.Windows.Forms.ToolStripButton()
        Me.cmdFlush = New System.Windows.Forms.ToolStripButton()
        Me.cmdALT1 = New System.Windows.Forms.ToolStripButton()
        Me.cmdALT2 = New System.Windows.Forms.ToolStripButton()
        Me.cmdALT3 = New System.Windows.Forms.ToolStripButton()
        Me.cmdALT4 = New System.Windows.Forms.ToolStripButton()
        Me.cmdManifold = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdPress = New System.Windows.Forms.ToolStripButton()
        Me.cmdClean = New System.Windows.Forms.ToolStripButton()
        Me.cmdCleanRun = New System.Windows.Forms.ToolStripButton()
        Me.txtClean = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSL = New System.Windows.Forms.ToolStripButton()
        Me.cmdLatch = New System.Windows.Forms.ToolStripButton()
        Me.cmdRecord = New System.Windows.Forms.ToolStripButton()
        Me.cmdDM = New System.Windows.Forms.ToolStripButton()
        Me.txtSN = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdOK = New System.Windows.Forms.ToolStripButton()
        Me.ManifoldToolStrip = New System.Windows.Forms.ToolStrip()
        Me.lblBank1 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton18 = New System.Windows.Forms.ToolStripButton()
        Me.lblBank2 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton21 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton22 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton23 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton24 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton25 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton26 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton27 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton28 = New System.Windows.Forms.ToolStripButton()
        Me.lblBank3 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton31 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton32 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton33 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton34 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton35 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton36 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton37 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton38 = New System.Windows.Forms.ToolStripButton()
        Me.lblBank4 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton41 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton42 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton43 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton44 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton45 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton46 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton47 = New System.Windows.Forms.ToolStripButton()
        Me.ValveButton48 = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gb1 = New System.Windows.Forms.GroupBox()
        Me.gb2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblStep0 = New System.Windows.Forms.Label()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.lblStepLoop = New System.Windows.Forms.Label()
        Me.lblLoop0 = New System.Windows.Forms.Label()
        Me.lblLoop = New System.Windows.Forms.Label()
        Me.lblTimer = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSYNC = New System.Windows.Forms.Label()
        Me.lblF = New System.Windows.Forms.Label()
        Me.lblA1 = New System.Windows.Forms.Label()
        Me.lblA2 = New System.Windows.Forms.Label()
        Me.lblA3 = New System.Windows.Forms.Label()
        Me.lblA4 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPress = New System.Windows.Forms.Label()
        Me.lbl6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbl7 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDownload = New System.Windows.Forms.Label()
        Me.lblRun = New System.Windows.Forms.Label()
        Me.lblStop = New System.Windows.Forms.Label()
        Me.lblReturn = New System.Windows.Forms.Label()
        Me.lblStartStep = New System.Windows.Forms.Label()
        Me.SupplyValveComboBox = New System.Windows.Forms.ComboBox()
        Me.HoldValveComboBox = New System.Windows.Forms.ComboBox()
        Me.StepComboBox = New System.Windows.Forms.ComboBox()
        Me.TxtPressSet = New System.Windows.Forms.TextBox()
        Me.TxtPressSetUpDown = New System.Windows.Forms.NumericUpDown()
        Me.nudCalSensor = New System.Windows.Forms.NumericUpDown()
        Me.KnobPanel = New System.Windows.Forms.Panel()
        Me.P1Button = New System.Windows.Forms.Button()
        Me.Button1P = New System.Windows.Forms.Button()
        Me.TxtStartStep = New System.Windows.Forms.TextBox()
        Me.pnlSL = New System.Windows.Forms.Panel()
        Me.tvSL = New System.Windows.Forms.TreeView()
        Me.cmsSL = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDG = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAG = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgSL = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.tmrSequence = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ManifoldToolStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gb1.SuspendLayout()
        Me.gb2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlSL.SuspendLayout()
        Me.cmsSL.SuspendLayout()
        CType(Me.TxtPressSetUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCalSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1280, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripMenuItem1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Text = "&New"
        Me.mnuNew.Name = "mnuNew"
        '
        'mnuOpen
        '
        Me.mnuOpen.Text = "&Open..."
        Me.mnuOpen.Name = "mnuOpen"
        '
        'mnuSave
        '
        Me.mnuSave.Text = "&Save"
        Me.mnuSave.Name = "mnuSave"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Text = "Save &As..."
        Me.mnuSaveAs.Name = "mnuSaveAs"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "E&xit"
        Me.mnuExit.Name = "mnuExit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettings, Me.ToolStripSeparator5, Me.mnuUF, Me.sprProject, Me.mnuProject})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'mnuSettings
        '
        Me.mnuSettings.Text = "&Settings..."
        Me.mnuSettings.Name = "mnuSettings"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'mnuUF
        '
        Me.mnuUF.Text = "&Upgrade Firmware..."
        Me.mnuUF.Name = "mnuUF"
        '
        'sprProject
        '
        Me.sprProject.Visible = False
        Me.sprProject.Name = "sprProject"
        '
        'mnuProject
        '
        Me.mnuProject.Text = "&Project"
        Me.mnuProject.Visible = False
        Me.mnuProject.Name = "mnuProject"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Text = "&About"
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdNew, Me.cmdOpen, Me.cmdSave, Me.ToolStripSeparator1, Me.cmdSYNC, Me.cmdTRG, Me.cmdLOOP, Me.ToolStripSeparator2, Me.cmdKill, Me.cmdFlush, Me.cmdALT1, Me.cmdALT2, Me.cmdALT3, Me.cmdALT4, Me.cmdManifold, Me.ToolStripSeparator3, Me.cmdPress, Me.cmdClean, Me.cmdCleanRun, Me.txtClean, Me.ToolStripSeparator4, Me.cmdSL, Me.cmdLatch, Me.cmdRecord, Me.cmdDM, Me.txtSN, Me.cmdOK})
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1280, 39)
        Me.ToolStrip2.TabIndex = 1
        '
        'cmdNew
        '
        Me.cmdNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdNew.Text = "New"
        Me.cmdNew.ToolTipText = "New Sequence"
        Me.cmdNew.Name = "cmdNew"
        '
        'cmdOpen
        '
        Me.cmdOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdOpen.Text = "Open"
        Me.cmdOpen.ToolTipText = "Open Project"
        Me.cmdOpen.Name = "cmdOpen"
        '
        'cmdSave
        '
        Me.cmdSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdSave.Text = "Save"
        Me.cmdSave.ToolTipText = "Save Project"
        Me.cmdSave.Name = "cmdSave"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'cmdSYNC
        '
        Me.cmdSYNC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdSYNC.Text = "SYNC"
        Me.cmdSYNC.ToolTipText = "Sync Disabled"
        Me.cmdSYNC.BackColor = System.Drawing.Color.FromArgb(255, 224, 224, 224)
        Me.cmdSYNC.Name = "cmdSYNC"
        '
        'cmdTRG
        '
        Me.cmdTRG.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdTRG.Text = "TRG"
        Me.cmdTRG.ToolTipText = "Trigger Disabled"
        Me.cmdTRG.BackColor = System.Drawing.Color.FromArgb(255, 224, 224, 224)
        Me.cmdTRG.Name = "cmdTRG"
        '
        'cmdLOOP
        '
        Me.cmdLOOP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdLOOP.Text = "LOOP"
        Me.cmdLOOP.ToolTipText = "Loop Disabled"
        Me.cmdLOOP.BackColor = System.Drawing.Color.FromArgb(255, 224, 224, 224)
        Me.cmdLOOP.Name = "cmdLOOP"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'cmdKill
        '
        Me.cmdKill.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdKill.Text = "KILL"
        Me.cmdKill.ToolTipText = "Close All Valves"
        Me.cmdKill.Name = "cmdKill"
        '
        'cmdFlush
        '
        Me.cmdFlush.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdFlush.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.Flush.png"))
        Me.cmdFlush.Tag = "0"
        Me.cmdFlush.ToolTipText = "Flush OFF"
        Me.cmdFlush.Name = "cmdFlush"
        '
        'cmdALT1
        '
        Me.cmdALT1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdALT1.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.ALT1.png"))
        Me.cmdALT1.Tag = "0"
        Me.cmdALT1.ToolTipText = "ALT 1 OFF"
        Me.cmdALT1.Name = "cmdALT1"
        '
        'cmdALT2
        '
        Me.cmdALT2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdALT2.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.ALT2.png"))
        Me.cmdALT2.Tag = "0"
        Me.cmdALT2.ToolTipText = "ALT 2 OFF"
        Me.cmdALT2.Name = "cmdALT2"
        '
        'cmdALT3
        '
        Me.cmdALT3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdALT3.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.ALT3.png"))
        Me.cmdALT3.Tag = "0"
        Me.cmdALT3.ToolTipText = "ALT 3 OFF"
        Me.cmdALT3.Name = "cmdALT3"
        '
        'cmdALT4
        '
        Me.cmdALT4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdALT4.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.ALT4.png"))
        Me.cmdALT4.Tag = "0"
        Me.cmdALT4.ToolTipText = "ALT 4 OFF"
        Me.cmdALT4.Name = "cmdALT4"
        '
        'cmdManifold
        '
        Me.cmdManifold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdManifold.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.manifold2A.png"))
        Me.cmdManifold.Tag = "show"
        Me.cmdManifold.ToolTipText = "Manifold SHOW"
        Me.cmdManifold.Name = "cmdManifold"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'cmdPress
        '
        Me.cmdPress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPress.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.pressure.png"))
        Me.cmdPress.Tag = "off"
        Me.cmdPress.ToolTipText = "Pressure OFF"
        Me.cmdPress.Name = "cmdPress"
        '
        'cmdClean
        '
        Me.cmdClean.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdClean.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.clean.png"))
        Me.cmdClean.Tag = "off"
        Me.cmdClean.ToolTipText = "Clean"
        Me.cmdClean.Name = "cmdClean"
        '
        'cmdCleanRun
        '
        Me.cmdCleanRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdCleanRun.Text = "START"
        Me.cmdCleanRun.Visible = False
        Me.cmdCleanRun.Name = "cmdCleanRun"
        '
        'txtClean
        '
        Me.txtClean.Size = New System.Drawing.Size(110, 39)
        Me.txtClean.TextBox.MinimumSize = New System.Drawing.Size(110, 0)
        Me.txtClean.Visible = False
        Me.txtClean.Name = "txtClean"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'cmdSL
        '
        Me.cmdSL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSL.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.flask2.png"))
        Me.cmdSL.Tag = "open"
        Me.cmdSL.ToolTipText = "Solution Library"
        Me.cmdSL.Name = "cmdSL"
        '
        'cmdLatch
        '
        Me.cmdLatch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdLatch.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.valve.bmp"))
        Me.cmdLatch.ToolTipText = "Valves UNLATCHED"
        Me.cmdLatch.Name = "cmdLatch"
        '
        'cmdRecord
        '
        Me.cmdRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRecord.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.record.bmp"))
        Me.cmdRecord.Tag = "OFF"
        Me.cmdRecord.ToolTipText = "Record OFF"
        Me.cmdRecord.Name = "cmdRecord"
        '
        'cmdDM
        '
        Me.cmdDM.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdDM.Text = "DM"
        Me.cmdDM.ToolTipText = "Display Mode"
        Me.cmdDM.Name = "cmdDM"
        '
        'txtSN
        '
        Me.txtSN.Size = New System.Drawing.Size(100, 39)
        Me.txtSN.Visible = False
        Me.txtSN.Name = "txtSN"
        '
        'cmdOK
        '
        Me.cmdOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Visible = False
        Me.cmdOK.Name = "cmdOK"
        '
        'ManifoldToolStrip
        '
        Me.ManifoldToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblBank1, Me.ValveButton11, Me.ValveButton12, Me.ValveButton13, Me.ValveButton14, Me.ValveButton15, Me.ValveButton16, Me.ValveButton17, Me.ValveButton18, Me.lblBank2, Me.ValveButton21, Me.ValveButton22, Me.ValveButton23, Me.ValveButton24, Me.ValveButton25, Me.ValveButton26, Me.ValveButton27, Me.ValveButton28, Me.lblBank3, Me.ValveButton31, Me.ValveButton32, Me.ValveButton33, Me.ValveButton34, Me.ValveButton35, Me.ValveButton36, Me.ValveButton37, Me.ValveButton38, Me.lblBank4, Me.ValveButton41, Me.ValveButton42, Me.ValveButton43, Me.ValveButton44, Me.ValveButton45, Me.ValveButton46, Me.ValveButton47, Me.ValveButton48})
        Me.ManifoldToolStrip.Location = New System.Drawing.Point(0, 63)
        Me.ManifoldToolStrip.Name = "ManifoldToolStrip"
        Me.ManifoldToolStrip.Size = New System.Drawing.Size(1280, 25)
        Me.ManifoldToolStrip.TabIndex = 2
        Me.ManifoldToolStrip.Tag = "0"
        '
        'lblBank1
        '
        Me.lblBank1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblBank1.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblBank1.Tag = "OFF"
        Me.lblBank1.Text = "Bank 1"
        Me.lblBank1.Name = "lblBank1"
        '
        'ValveButton11
        '
        Me.ValveButton11.AutoSize = False
        Me.ValveButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton11.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton11.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton11.Tag = "0"
        Me.ValveButton11.Text = "1"
        Me.ValveButton11.ToolTipText = "Valve 1"
        Me.ValveButton11.Name = "ValveButton11"
        '
        'ValveButton12
        '
        Me.ValveButton12.AutoSize = False
        Me.ValveButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton12.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton12.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton12.Tag = "0"
        Me.ValveButton12.Text = "2"
        Me.ValveButton12.ToolTipText = "Valve 2"
        Me.ValveButton12.Name = "ValveButton12"
        '
        'ValveButton13
        '
        Me.ValveButton13.AutoSize = False
        Me.ValveButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton13.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton13.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton13.Tag = "0"
        Me.ValveButton13.Text = "3"
        Me.ValveButton13.ToolTipText = "Valve 3"
        Me.ValveButton13.Name = "ValveButton13"
        '
        'ValveButton14
        '
        Me.ValveButton14.AutoSize = False
        Me.ValveButton14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton14.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton14.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton14.Tag = "0"
        Me.ValveButton14.Text = "4"
        Me.ValveButton14.ToolTipText = "Valve 4"
        Me.ValveButton14.Name = "ValveButton14"
        '
        'ValveButton15
        '
        Me.ValveButton15.AutoSize = False
        Me.ValveButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton15.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton15.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton15.Tag = "0"
        Me.ValveButton15.Text = "5"
        Me.ValveButton15.ToolTipText = "Valve 5"
        Me.ValveButton15.Name = "ValveButton15"
        '
        'ValveButton16
        '
        Me.ValveButton16.AutoSize = False
        Me.ValveButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton16.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton16.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton16.Tag = "0"
        Me.ValveButton16.Text = "6"
        Me.ValveButton16.ToolTipText = "Valve 6"
        Me.ValveButton16.Name = "ValveButton16"
        '
        'ValveButton17
        '
        Me.ValveButton17.AutoSize = False
        Me.ValveButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton17.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton17.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton17.Tag = "0"
        Me.ValveButton17.Text = "7"
        Me.ValveButton17.ToolTipText = "Valve 7"
        Me.ValveButton17.Name = "ValveButton17"
        '
        'ValveButton18
        '
        Me.ValveButton18.AutoSize = False
        Me.ValveButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton18.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton18.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton18.Tag = "0"
        Me.ValveButton18.Text = "8"
        Me.ValveButton18.ToolTipText = "Valve 8"
        Me.ValveButton18.Name = "ValveButton18"
        '
        'lblBank2
        '
        Me.lblBank2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblBank2.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblBank2.Tag = "OFF"
        Me.lblBank2.Text = "Bank 2"
        Me.lblBank2.Name = "lblBank2"
        '
        'ValveButton21
        '
        Me.ValveButton21.AutoSize = False
        Me.ValveButton21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton21.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton21.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton21.Tag = "0"
        Me.ValveButton21.Text = "9"
        Me.ValveButton21.ToolTipText = "Valve 9"
        Me.ValveButton21.Name = "ValveButton21"
        '
        'ValveButton22
        '
        Me.ValveButton22.AutoSize = False
        Me.ValveButton22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton22.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton22.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton22.Tag = "0"
        Me.ValveButton22.Text = "10"
        Me.ValveButton22.ToolTipText = "Valve 10"
        Me.ValveButton22.Name = "ValveButton22"
        '
        'ValveButton23
        '
        Me.ValveButton23.AutoSize = False
        Me.ValveButton23.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton23.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton23.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton23.Tag = "0"
        Me.ValveButton23.Text = "11"
        Me.ValveButton23.ToolTipText = "Valve 11"
        Me.ValveButton23.Name = "ValveButton23"
        '
        'ValveButton24
        '
        Me.ValveButton24.AutoSize = False
        Me.ValveButton24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton24.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton24.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton24.Tag = "0"
        Me.ValveButton24.Text = "12"
        Me.ValveButton24.ToolTipText = "Valve 12"
        Me.ValveButton24.Name = "ValveButton24"
        '
        'ValveButton25
        '
        Me.ValveButton25.AutoSize = False
        Me.ValveButton25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton25.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton25.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton25.Tag = "0"
        Me.ValveButton25.Text = "13"
        Me.ValveButton25.ToolTipText = "Valve 13"
        Me.ValveButton25.Name = "ValveButton25"
        '
        'ValveButton26
        '
        Me.ValveButton26.AutoSize = False
        Me.ValveButton26.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton26.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton26.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton26.Tag = "0"
        Me.ValveButton26.Text = "14"
        Me.ValveButton26.ToolTipText = "Valve 14"
        Me.ValveButton26.Name = "ValveButton26"
        '
        'ValveButton27
        '
        Me.ValveButton27.AutoSize = False
        Me.ValveButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton27.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton27.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton27.Tag = "0"
        Me.ValveButton27.Text = "15"
        Me.ValveButton27.ToolTipText = "Valve 15"
        Me.ValveButton27.Name = "ValveButton27"
        '
        'ValveButton28
        '
        Me.ValveButton28.AutoSize = False
        Me.ValveButton28.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton28.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton28.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton28.Tag = "0"
        Me.ValveButton28.Text = "16"
        Me.ValveButton28.ToolTipText = "Valve 16"
        Me.ValveButton28.Name = "ValveButton28"
        '
        'lblBank3
        '
        Me.lblBank3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblBank3.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblBank3.Tag = "OFF"
        Me.lblBank3.Text = "Bank 3"
        Me.lblBank3.Name = "lblBank3"
        '
        'ValveButton31
        '
        Me.ValveButton31.AutoSize = False
        Me.ValveButton31.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton31.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton31.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton31.Tag = "0"
        Me.ValveButton31.Text = "17"
        Me.ValveButton31.ToolTipText = "Valve 17"
        Me.ValveButton31.Name = "ValveButton31"
        '
        'ValveButton32
        '
        Me.ValveButton32.AutoSize = False
        Me.ValveButton32.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton32.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton32.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton32.Tag = "0"
        Me.ValveButton32.Text = "18"
        Me.ValveButton32.ToolTipText = "Valve 18"
        Me.ValveButton32.Name = "ValveButton32"
        '
        'ValveButton33
        '
        Me.ValveButton33.AutoSize = False
        Me.ValveButton33.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton33.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton33.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton33.Tag = "0"
        Me.ValveButton33.Text = "19"
        Me.ValveButton33.ToolTipText = "Valve 19"
        Me.ValveButton33.Name = "ValveButton33"
        '
        'ValveButton34
        '
        Me.ValveButton34.AutoSize = False
        Me.ValveButton34.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton34.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton34.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton34.Tag = "0"
        Me.ValveButton34.Text = "20"
        Me.ValveButton34.ToolTipText = "Valve 20"
        Me.ValveButton34.Name = "ValveButton34"
        '
        'ValveButton35
        '
        Me.ValveButton35.AutoSize = False
        Me.ValveButton35.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton35.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton35.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton35.Tag = "0"
        Me.ValveButton35.Text = "21"
        Me.ValveButton35.ToolTipText = "Valve 21"
        Me.ValveButton35.Name = "ValveButton35"
        '
        'ValveButton36
        '
        Me.ValveButton36.AutoSize = False
        Me.ValveButton36.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton36.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton36.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton36.Tag = "0"
        Me.ValveButton36.Text = "22"
        Me.ValveButton36.ToolTipText = "Valve 22"
        Me.ValveButton36.Name = "ValveButton36"
        '
        'ValveButton37
        '
        Me.ValveButton37.AutoSize = False
        Me.ValveButton37.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton37.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton37.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton37.Tag = "0"
        Me.ValveButton37.Text = "23"
        Me.ValveButton37.ToolTipText = "Valve 23"
        Me.ValveButton37.Name = "ValveButton37"
        '
        'ValveButton38
        '
        Me.ValveButton38.AutoSize = False
        Me.ValveButton38.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton38.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton38.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton38.Tag = "0"
        Me.ValveButton38.Text = "24"
        Me.ValveButton38.ToolTipText = "Valve 24"
        Me.ValveButton38.Name = "ValveButton38"
        '
        'lblBank4
        '
        Me.lblBank4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblBank4.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.lblBank4.Tag = "OFF"
        Me.lblBank4.Text = "Bank 4"
        Me.lblBank4.Name = "lblBank4"
        '
        'ValveButton41
        '
        Me.ValveButton41.AutoSize = False
        Me.ValveButton41.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton41.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton41.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton41.Tag = "0"
        Me.ValveButton41.Text = "25"
        Me.ValveButton41.ToolTipText = "Valve 25"
        Me.ValveButton41.Name = "ValveButton41"
        '
        'ValveButton42
        '
        Me.ValveButton42.AutoSize = False
        Me.ValveButton42.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton42.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton42.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton42.Tag = "0"
        Me.ValveButton42.Text = "26"
        Me.ValveButton42.ToolTipText = "Valve 26"
        Me.ValveButton42.Name = "ValveButton42"
        '
        'ValveButton43
        '
        Me.ValveButton43.AutoSize = False
        Me.ValveButton43.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton43.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton43.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton43.Tag = "0"
        Me.ValveButton43.Text = "27"
        Me.ValveButton43.ToolTipText = "Valve 27"
        Me.ValveButton43.Name = "ValveButton43"
        '
        'ValveButton44
        '
        Me.ValveButton44.AutoSize = False
        Me.ValveButton44.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton44.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton44.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton44.Tag = "0"
        Me.ValveButton44.Text = "28"
        Me.ValveButton44.ToolTipText = "Valve 28"
        Me.ValveButton44.Name = "ValveButton44"
        '
        'ValveButton45
        '
        Me.ValveButton45.AutoSize = False
        Me.ValveButton45.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton45.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton45.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton45.Tag = "0"
        Me.ValveButton45.Text = "29"
        Me.ValveButton45.ToolTipText = "Valve 29"
        Me.ValveButton45.Name = "ValveButton45"
        '
        'ValveButton46
        '
        Me.ValveButton46.AutoSize = False
        Me.ValveButton46.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton46.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton46.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton46.Tag = "0"
        Me.ValveButton46.Text = "30"
        Me.ValveButton46.ToolTipText = "Valve 30"
        Me.ValveButton46.Name = "ValveButton46"
        '
        'ValveButton47
        '
        Me.ValveButton47.AutoSize = False
        Me.ValveButton47.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton47.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton47.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton47.Tag = "0"
        Me.ValveButton47.Text = "31"
        Me.ValveButton47.ToolTipText = "Valve 31"
        Me.ValveButton47.Name = "ValveButton47"
        '
        'ValveButton48
        '
        Me.ValveButton48.AutoSize = False
        Me.ValveButton48.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ValveButton48.ForeColor = System.Drawing.Color.FromName("ControlDarkDark")
        Me.ValveButton48.Size = New System.Drawing.Size(28, 22)
        Me.ValveButton48.Tag = "0"
        Me.ValveButton48.Text = "32"
        Me.ValveButton48.ToolTipText = "Valve 32"
        Me.ValveButton48.Name = "ValveButton48"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gb1)
        Me.Panel1.Controls.Add(Me.gb2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.lblDownload)
        Me.Panel1.Controls.Add(Me.lblRun)
        Me.Panel1.Controls.Add(Me.lblStop)
        Me.Panel1.Controls.Add(Me.lblReturn)
        Me.Panel1.Controls.Add(Me.lblStartStep)
        Me.Panel1.Controls.Add(Me.TxtStartStep)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 88)
        Me.Panel1.Size = New System.Drawing.Size(240, 712)
        Me.Panel1.TabIndex = 3
        Me.Panel1.Name = "Panel1"
        '
        'gb1
        '
        Me.gb1.Controls.Add(Me.lblStep0)
        Me.gb1.Controls.Add(Me.lblStep)
        Me.gb1.Controls.Add(Me.lblStepLoop)
        Me.gb1.Controls.Add(Me.lblLoop0)
        Me.gb1.Controls.Add(Me.lblLoop)
        Me.gb1.Controls.Add(Me.lblTimer)
        Me.gb1.Controls.Add(Me.Label3)
        Me.gb1.Controls.Add(Me.lblSYNC)
        Me.gb1.Controls.Add(Me.lblF)
        Me.gb1.Controls.Add(Me.lblA1)
        Me.gb1.Controls.Add(Me.lblA2)
        Me.gb1.Controls.Add(Me.lblA3)
        Me.gb1.Controls.Add(Me.lblA4)
        Me.gb1.Location = New System.Drawing.Point(6, 4)
        Me.gb1.Size = New System.Drawing.Size(228, 136)
        Me.gb1.TabIndex = 0
        Me.gb1.TabStop = False
        Me.gb1.Text = "Run Status"
        Me.gb1.Name = "gb1"
        '
        'lblStep0
        '
        Me.lblStep0.Location = New System.Drawing.Point(8, 20)
        Me.lblStep0.Size = New System.Drawing.Size(40, 20)
        Me.lblStep0.Text = "Step"
        Me.lblStep0.Visible = False
        Me.lblStep0.Name = "lblStep0"
        '
        'lblStep
        '
        Me.lblStep.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblStep.Location = New System.Drawing.Point(8, 20)
        Me.lblStep.Size = New System.Drawing.Size(100, 24)
        Me.lblStep.Text = "1"
        Me.lblStep.Name = "lblStep"
        '
        'lblStepLoop
        '
        Me.lblStepLoop.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblStepLoop.Location = New System.Drawing.Point(50, 20)
        Me.lblStepLoop.Size = New System.Drawing.Size(50, 24)
        Me.lblStepLoop.Text = "1"
        Me.lblStepLoop.Visible = False
        Me.lblStepLoop.Name = "lblStepLoop"
        '
        'lblLoop0
        '
        Me.lblLoop0.Location = New System.Drawing.Point(110, 20)
        Me.lblLoop0.Size = New System.Drawing.Size(40, 20)
        Me.lblLoop0.Text = "Loop"
        Me.lblLoop0.Visible = False
        Me.lblLoop0.Name = "lblLoop0"
        '
        'lblLoop
        '
        Me.lblLoop.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblLoop.Location = New System.Drawing.Point(150, 20)
        Me.lblLoop.Size = New System.Drawing.Size(60, 24)
        Me.lblLoop.Text = "1"
        Me.lblLoop.Visible = False
        Me.lblLoop.Name = "lblLoop"
        '
        'lblTimer
        '
        Me.lblTimer.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTimer.Location = New System.Drawing.Point(8, 50)
        Me.lblTimer.Size = New System.Drawing.Size(160, 24)
        Me.lblTimer.Text = "000"
        Me.lblTimer.Name = "lblTimer"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(170, 54)
        Me.Label3.Size = New System.Drawing.Size(50, 20)
        Me.Label3.Text = "MS"
        Me.Label3.Name = "Label3"
        '
        'lblSYNC
        '
        Me.lblSYNC.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSYNC.ForeColor = System.Drawing.Color.Gray
        Me.lblSYNC.Location = New System.Drawing.Point(8, 84)
        Me.lblSYNC.Size = New System.Drawing.Size(68, 20)
        Me.lblSYNC.Text = "SYNC"
        Me.lblSYNC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSYNC.Name = "lblSYNC"
        '
        'lblF
        '
        Me.lblF.BackColor = System.Drawing.Color.Gainsboro
        Me.lblF.ForeColor = System.Drawing.Color.Gray
        Me.lblF.Location = New System.Drawing.Point(80, 84)
        Me.lblF.Size = New System.Drawing.Size(68, 20)
        Me.lblF.Text = "FLUSH"
        Me.lblF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF.Name = "lblF"
        '
        'lblA1
        '
        Me.lblA1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblA1.ForeColor = System.Drawing.Color.Gray
        Me.lblA1.Location = New System.Drawing.Point(152, 84)
        Me.lblA1.Size = New System.Drawing.Size(68, 20)
        Me.lblA1.Text = "ALT1"
        Me.lblA1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblA1.Name = "lblA1"
        '
        'lblA2
        '
        Me.lblA2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblA2.ForeColor = System.Drawing.Color.Gray
        Me.lblA2.Location = New System.Drawing.Point(8, 108)
        Me.lblA2.Size = New System.Drawing.Size(68, 20)
        Me.lblA2.Text = "ALT2"
        Me.lblA2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblA2.Name = "lblA2"
        '
        'lblA3
        '
        Me.lblA3.BackColor = System.Drawing.Color.Gainsboro
        Me.lblA3.ForeColor = System.Drawing.Color.Gray
        Me.lblA3.Location = New System.Drawing.Point(80, 108)
        Me.lblA3.Size = New System.Drawing.Size(68, 20)
        Me.lblA3.Text = "ALT3"
        Me.lblA3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblA3.Name = "lblA3"
        '
        'lblA4
        '
        Me.lblA4.BackColor = System.Drawing.Color.Gainsboro
        Me.lblA4.ForeColor = System.Drawing.Color.Gray
        Me.lblA4.Location = New System.Drawing.Point(152, 108)
        Me.lblA4.Size = New System.Drawing.Size(68, 20)
        Me.lblA4.Text = "ALT4"
        Me.lblA4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblA4.Name = "lblA4"
        '
        'gb2
        '
        Me.gb2.Controls.Add(Me.Label4)
        Me.gb2.Controls.Add(Me.SupplyValveComboBox)
        Me.gb2.Controls.Add(Me.HoldValveComboBox)
        Me.gb2.Controls.Add(Me.Label5)
        Me.gb2.Controls.Add(Me.StepComboBox)
        Me.gb2.Location = New System.Drawing.Point(6, 144)
        Me.gb2.Size = New System.Drawing.Size(228, 78)
        Me.gb2.TabIndex = 1
        Me.gb2.TabStop = False
        Me.gb2.Text = "Valve Drive"
        Me.gb2.Name = "gb2"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 20)
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.Text = "Spike / Hold (V)"
        Me.Label4.Name = "Label4"
        '
        'SupplyValveComboBox
        '
        Me.SupplyValveComboBox.Location = New System.Drawing.Point(112, 18)
        Me.SupplyValveComboBox.Size = New System.Drawing.Size(50, 21)
        Me.SupplyValveComboBox.TabIndex = 0
        Me.SupplyValveComboBox.Name = "SupplyValveComboBox"
        '
        'HoldValveComboBox
        '
        Me.HoldValveComboBox.Location = New System.Drawing.Point(168, 18)
        Me.HoldValveComboBox.Size = New System.Drawing.Size(50, 21)
        Me.HoldValveComboBox.TabIndex = 1
        Me.HoldValveComboBox.Name = "HoldValveComboBox"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 48)
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.Text = "Spike Time (ms)"
        Me.Label5.Name = "Label5"
        '
        'StepComboBox
        '
        Me.StepComboBox.Location = New System.Drawing.Point(112, 46)
        Me.StepComboBox.Size = New System.Drawing.Size(50, 21)
        Me.StepComboBox.TabIndex = 2
        Me.StepComboBox.Name = "StepComboBox"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblPress)
        Me.GroupBox1.Controls.Add(Me.lbl6)
        Me.GroupBox1.Controls.Add(Me.P1Button)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtPressSet)
        Me.GroupBox1.Controls.Add(Me.TxtPressSetUpDown)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.nudCalSensor)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 226)
        Me.GroupBox1.Size = New System.Drawing.Size(228, 120)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pressure"
        Me.GroupBox1.Name = "GroupBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Reading"
        Me.Label1.Name = "Label1"
        '
        'lblPress
        '
        Me.lblPress.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblPress.Location = New System.Drawing.Point(70, 20)
        Me.lblPress.Size = New System.Drawing.Size(80, 24)
        Me.lblPress.Text = "0.00"
        Me.lblPress.Name = "lblPress"
        '
        'lbl6
        '
        Me.lbl6.Location = New System.Drawing.Point(150, 22)
        Me.lbl6.Size = New System.Drawing.Size(70, 20)
        Me.lbl6.Text = "(PSI)"
        Me.lbl6.Name = "lbl6"
        '
        'P1Button
        '
        Me.P1Button.Location = New System.Drawing.Point(150, 44)
        Me.P1Button.Size = New System.Drawing.Size(70, 23)
        Me.P1Button.TabIndex = 0
        Me.P1Button.Text = "Units"
        Me.P1Button.UseVisualStyleBackColor = True
        Me.P1Button.Name = "P1Button"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 50)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Set Point"
        Me.Label2.Name = "Label2"
        '
        'TxtPressSet
        '
        Me.TxtPressSet.Location = New System.Drawing.Point(70, 46)
        Me.TxtPressSet.Size = New System.Drawing.Size(50, 20)
        Me.TxtPressSet.TabIndex = 1
        Me.TxtPressSet.Text = "0.00"
        Me.TxtPressSet.Name = "TxtPressSet"
        '
        'TxtPressSetUpDown
        '
        Me.TxtPressSetUpDown.Location = New System.Drawing.Point(122, 46)
        Me.TxtPressSetUpDown.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TxtPressSetUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.TxtPressSetUpDown.Size = New System.Drawing.Size(18, 20)
        Me.TxtPressSetUpDown.TabIndex = 2
        Me.TxtPressSetUpDown.Name = "TxtPressSetUpDown"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 84)
        Me.Label25.Size = New System.Drawing.Size(80, 20)
        Me.Label25.Text = "Calibration"
        Me.Label25.Name = "Label25"
        '
        'nudCalSensor
        '
        Me.nudCalSensor.Location = New System.Drawing.Point(92, 82)
        Me.nudCalSensor.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudCalSensor.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nudCalSensor.Size = New System.Drawing.Size(60, 20)
        Me.nudCalSensor.TabIndex = 3
        Me.nudCalSensor.Name = "nudCalSensor"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.KnobPanel)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lbl7)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Button1P)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 350)
        Me.GroupBox2.Size = New System.Drawing.Size(228, 110)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Set Point Knob"
        Me.GroupBox2.Name = "GroupBox2"
        '
        'KnobPanel
        '
        Me.KnobPanel.BackgroundImage = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.knob.png"))
        Me.KnobPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.KnobPanel.Location = New System.Drawing.Point(8, 20)
        Me.KnobPanel.Size = New System.Drawing.Size(82, 82)
        Me.KnobPanel.TabIndex = 0
        Me.KnobPanel.Name = "KnobPanel"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(100, 22)
        Me.Label6.Size = New System.Drawing.Size(50, 20)
        Me.Label6.Text = "Flow"
        Me.Label6.Name = "Label6"
        '
        'lbl7
        '
        Me.lbl7.Location = New System.Drawing.Point(150, 22)
        Me.lbl7.Size = New System.Drawing.Size(70, 20)
        Me.lbl7.Text = "(uL/min)"
        Me.lbl7.Name = "lbl7"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(100, 50)
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.Text = "Drag to set"
        Me.Label7.Name = "Label7"
        '
        'Button1P
        '
        Me.Button1P.Location = New System.Drawing.Point(100, 76)
        Me.Button1P.Size = New System.Drawing.Size(70, 23)
        Me.Button1P.TabIndex = 1
        Me.Button1P.Text = "P"
        Me.Button1P.UseVisualStyleBackColor = True
        Me.Button1P.Name = "Button1P"
        '
        'lblDownload
        '
        Me.lblDownload.Enabled = False
        Me.lblDownload.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.dl3.bmp"))
        Me.lblDownload.Location = New System.Drawing.Point(12, 468)
        Me.lblDownload.Size = New System.Drawing.Size(48, 48)
        Me.lblDownload.Name = "lblDownload"
        '
        'lblRun
        '
        Me.lblRun.Enabled = False
        Me.lblRun.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.run32.bmp"))
        Me.lblRun.Location = New System.Drawing.Point(66, 468)
        Me.lblRun.Size = New System.Drawing.Size(48, 48)
        Me.lblRun.Tag = "pause"
        Me.lblRun.Name = "lblRun"
        '
        'lblStop
        '
        Me.lblStop.Enabled = False
        Me.lblStop.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.stop32.bmp"))
        Me.lblStop.Location = New System.Drawing.Point(120, 468)
        Me.lblStop.Size = New System.Drawing.Size(48, 48)
        Me.lblStop.Name = "lblStop"
        '
        'lblReturn
        '
        Me.lblReturn.Enabled = False
        Me.lblReturn.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.fastforward32a.bmp"))
        Me.lblReturn.Location = New System.Drawing.Point(174, 468)
        Me.lblReturn.Size = New System.Drawing.Size(48, 48)
        Me.lblReturn.Name = "lblReturn"
        '
        'lblStartStep
        '
        Me.lblStartStep.Location = New System.Drawing.Point(12, 524)
        Me.lblStartStep.Size = New System.Drawing.Size(160, 30)
        Me.lblStartStep.Text = "Start Step"
        Me.lblStartStep.Visible = False
        Me.lblStartStep.Name = "lblStartStep"
        '
        'TxtStartStep
        '
        Me.TxtStartStep.Location = New System.Drawing.Point(176, 528)
        Me.TxtStartStep.Size = New System.Drawing.Size(50, 20)
        Me.TxtStartStep.TabIndex = 4
        Me.TxtStartStep.Visible = False
        Me.TxtStartStep.Name = "TxtStartStep"
        '
        'pnlSL
        '
        Me.pnlSL.Controls.Add(Me.tvSL)
        Me.pnlSL.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSL.Location = New System.Drawing.Point(1080, 88)
        Me.pnlSL.Size = New System.Drawing.Size(200, 712)
        Me.pnlSL.TabIndex = 4
        Me.pnlSL.Name = "pnlSL"
        '
        'tvSL
        '
        Me.tvSL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvSL.ImageIndex = 0
        Me.tvSL.ImageList = Me.imgSL
        Me.tvSL.LabelEdit = True
        Me.tvSL.Location = New System.Drawing.Point(0, 0)
        Me.tvSL.SelectedImageIndex = 0
        Me.tvSL.Size = New System.Drawing.Size(200, 712)
        Me.tvSL.TabIndex = 0
        Me.tvSL.Name = "tvSL"
        '
        'cmsSL
        '
        Me.cmsSL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRS, Me.MenuSeparator0, Me.mnuDS, Me.mnuDG, Me.MenuSeparator1, Me.mnuAS, Me.mnuAG})
        Me.cmsSL.Name = "cmsSL"
        Me.cmsSL.Size = New System.Drawing.Size(160, 126)
        '
        'mnuRS
        '
        Me.mnuRS.Text = "Rename Solution"
        Me.mnuRS.Name = "mnuRS"
        '
        'MenuSeparator0
        '
        Me.MenuSeparator0.Name = "MenuSeparator0"
        '
        'mnuDS
        '
        Me.mnuDS.Text = "Delete Solution"
        Me.mnuDS.Name = "mnuDS"
        '
        'mnuDG
        '
        Me.mnuDG.Text = "Delete Group"
        Me.mnuDG.Name = "mnuDG"
        '
        'MenuSeparator1
        '
        Me.MenuSeparator1.Name = "MenuSeparator1"
        '
        'mnuAS
        '
        Me.mnuAS.Text = "Add Solution"
        Me.mnuAS.Name = "mnuAS"
        '
        'mnuAG
        '
        Me.mnuAG.Text = "Add Group"
        Me.mnuAG.Name = "mnuAG"
        '
        'imgSL
        '
        Me.imgSL.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imgSL.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgSL.Images.Add(New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.group.png")))
        Me.imgSL.Images.Add(New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.groupopen.png")))
        Me.imgSL.Images.Add(New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("OctaflowII64.solution.png")))
        '
        'tmrSequence
        '
        Me.tmrSequence.Enabled = True
        Me.tmrSequence.Interval = 100
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 200
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1712, 832)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlSL)
        Me.Controls.Add(Me.ManifoldToolStrip)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Octaflow II"
        CType(Me.TxtPressSetUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCalSensor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ManifoldToolStrip.ResumeLayout(False)
        Me.gb1.ResumeLayout(False)
        Me.gb2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pnlSL.ResumeLayout(False)
        Me.cmsSL.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip2.PerformLayout()
        Me.ManifoldToolStrip.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
