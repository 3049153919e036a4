Partial Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValveSequenceForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MainSplitter = New System.Windows.Forms.SplitContainer()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbVP = New System.Windows.Forms.ComboBox()
        Me.lblS5A = New System.Windows.Forms.Label()
        Me.pnlR = New System.Windows.Forms.Panel()
        Me.lblPauseKeyInput = New System.Windows.Forms.Label()
        Me.lblPauseInput = New System.Windows.Forms.Label()
        Me.lblPauseKey = New System.Windows.Forms.Label()
        Me.lblPauseTime = New System.Windows.Forms.Label()
        Me.pnlL = New System.Windows.Forms.Panel()
        Me.lblAddValve = New System.Windows.Forms.Label()
        Me.lblAlt4 = New System.Windows.Forms.Label()
        Me.lblAlt3 = New System.Windows.Forms.Label()
        Me.lblAlt2 = New System.Windows.Forms.Label()
        Me.lblAlt1 = New System.Windows.Forms.Label()
        Me.lblFlush = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.txtFlow = New System.Windows.Forms.TextBox()
        Me.LoopBox = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtLEnd = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLC = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtLStart = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblALTimageB = New System.Windows.Forms.Label()
        Me.lblALTimage = New System.Windows.Forms.Label()
        Me.SolutionLabel = New System.Windows.Forms.Label()
        Me.ValveNumberBox = New System.Windows.Forms.TextBox()
        Me.ValveScrollBar = New System.Windows.Forms.HScrollBar()
        Me.ValvePropertiesBox = New System.Windows.Forms.GroupBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtST = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSV = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtS = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ValveNameBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DetailSplitter = New System.Windows.Forms.SplitContainer()
        Me.StepGrid = New System.Windows.Forms.DataGridView()
        Me.colStep = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSYNC = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colValve = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSolution = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPressure = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFlow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSpikeVolt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSpikeTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFLUSH = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colALT = New System.Windows.Forms.DataGridViewImageColumn()
        Me.StepContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuInsertRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuStartStep = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEndStep = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLoop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditLoop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddLoop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveLoop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.UnitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PressureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMMHG = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKPA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMBAR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPSI = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSEC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMIN = New System.Windows.Forms.ToolStripMenuItem()
        Me.rtbNotes = New System.Windows.Forms.RichTextBox()
        Me.ValveContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteValve = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteValveSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.AltImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ttp1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.MainSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplitter.Panel1.SuspendLayout()
        Me.MainSplitter.Panel2.SuspendLayout()
        Me.MainSplitter.SuspendLayout()
        Me.pnlR.SuspendLayout()
        Me.pnlL.SuspendLayout()
        Me.LoopBox.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ValvePropertiesBox.SuspendLayout()
        CType(Me.DetailSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DetailSplitter.Panel1.SuspendLayout()
        Me.DetailSplitter.Panel2.SuspendLayout()
        Me.DetailSplitter.SuspendLayout()
        CType(Me.StepGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StepContextMenu.SuspendLayout()
        Me.ValveContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainSplitter
        '
        Me.MainSplitter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MainSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitter.Location = New System.Drawing.Point(0, 0)
        Me.MainSplitter.Name = "MainSplitter"
        Me.MainSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MainSplitter.Panel1
        '
        Me.MainSplitter.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.MainSplitter.Panel1.Controls.Add(Me.Label5)
        Me.MainSplitter.Panel1.Controls.Add(Me.cmbVP)
        Me.MainSplitter.Panel1.Controls.Add(Me.lblS5A)
        Me.MainSplitter.Panel1.Controls.Add(Me.pnlR)
        Me.MainSplitter.Panel1.Controls.Add(Me.pnlL)
        Me.MainSplitter.Panel1.Controls.Add(Me.StatusLabel)
        Me.MainSplitter.Panel1.Controls.Add(Me.txtFlow)
        Me.MainSplitter.Panel1.Controls.Add(Me.LoopBox)
        Me.MainSplitter.Panel1.Controls.Add(Me.lblALTimageB)
        Me.MainSplitter.Panel1.Controls.Add(Me.lblALTimage)
        Me.MainSplitter.Panel1.Controls.Add(Me.SolutionLabel)
        Me.MainSplitter.Panel1.Controls.Add(Me.ValveNumberBox)
        Me.MainSplitter.Panel1.Controls.Add(Me.ValveScrollBar)
        Me.MainSplitter.Panel1.Controls.Add(Me.ValvePropertiesBox)
        '
        'MainSplitter.Panel2
        '
        Me.MainSplitter.Panel2.Controls.Add(Me.DetailSplitter)
        Me.MainSplitter.Size = New System.Drawing.Size(1266, 733)
        Me.MainSplitter.SplitterDistance = 312
        Me.MainSplitter.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(84, 222)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 20)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Syringe"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label5.Visible = False
        '
        'cmbVP
        '
        Me.cmbVP.FormattingEnabled = True
        Me.cmbVP.Items.AddRange(New Object() {"5 mL", "10 mL", "20 mL", "30 mL", "60 mL"})
        Me.cmbVP.Location = New System.Drawing.Point(188, 223)
        Me.cmbVP.Name = "cmbVP"
        Me.cmbVP.Size = New System.Drawing.Size(115, 21)
        Me.cmbVP.TabIndex = 37
        Me.cmbVP.Visible = False
        '
        'lblS5A
        '
        Me.lblS5A.Image = CType(resources.GetObject("lblS5A.Image"), System.Drawing.Image)
        Me.lblS5A.Location = New System.Drawing.Point(994, 63)
        Me.lblS5A.Name = "lblS5A"
        Me.lblS5A.Size = New System.Drawing.Size(56, 199)
        Me.lblS5A.TabIndex = 76
        Me.lblS5A.Visible = False
        '
        'pnlR
        '
        Me.pnlR.Controls.Add(Me.lblPauseKeyInput)
        Me.pnlR.Controls.Add(Me.lblPauseInput)
        Me.pnlR.Controls.Add(Me.lblPauseKey)
        Me.pnlR.Controls.Add(Me.lblPauseTime)
        Me.pnlR.Location = New System.Drawing.Point(1193, 10)
        Me.pnlR.Name = "pnlR"
        Me.pnlR.Size = New System.Drawing.Size(36, 166)
        Me.pnlR.TabIndex = 75
        '
        'lblPauseKeyInput
        '
        Me.lblPauseKeyInput.BackColor = System.Drawing.Color.White
        Me.lblPauseKeyInput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPauseKeyInput.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPauseKeyInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPauseKeyInput.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblPauseKeyInput.Image = CType(resources.GetObject("lblPauseKeyInput.Image"), System.Drawing.Image)
        Me.lblPauseKeyInput.Location = New System.Drawing.Point(1, 119)
        Me.lblPauseKeyInput.Name = "lblPauseKeyInput"
        Me.lblPauseKeyInput.Size = New System.Drawing.Size(35, 35)
        Me.lblPauseKeyInput.TabIndex = 77
        Me.lblPauseKeyInput.Tag = "WAIT"
        Me.lblPauseKeyInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblPauseKeyInput, "Wait for Trigger or User")
        '
        'lblPauseInput
        '
        Me.lblPauseInput.BackColor = System.Drawing.Color.White
        Me.lblPauseInput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPauseInput.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPauseInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPauseInput.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblPauseInput.Image = CType(resources.GetObject("lblPauseInput.Image"), System.Drawing.Image)
        Me.lblPauseInput.Location = New System.Drawing.Point(1, 81)
        Me.lblPauseInput.Name = "lblPauseInput"
        Me.lblPauseInput.Size = New System.Drawing.Size(35, 35)
        Me.lblPauseInput.TabIndex = 76
        Me.lblPauseInput.Tag = "WAIT FOR INPUT"
        Me.lblPauseInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblPauseInput, "Wait for External Trigger")
        '
        'lblPauseKey
        '
        Me.lblPauseKey.BackColor = System.Drawing.Color.White
        Me.lblPauseKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPauseKey.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPauseKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPauseKey.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblPauseKey.Image = CType(resources.GetObject("lblPauseKey.Image"), System.Drawing.Image)
        Me.lblPauseKey.Location = New System.Drawing.Point(1, 43)
        Me.lblPauseKey.Name = "lblPauseKey"
        Me.lblPauseKey.Size = New System.Drawing.Size(35, 35)
        Me.lblPauseKey.TabIndex = 75
        Me.lblPauseKey.Tag = "WAIT FOR USER"
        Me.lblPauseKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblPauseKey, "Wait for User to Press F10 Key")
        '
        'lblPauseTime
        '
        Me.lblPauseTime.BackColor = System.Drawing.Color.White
        Me.lblPauseTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPauseTime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPauseTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPauseTime.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblPauseTime.Image = CType(resources.GetObject("lblPauseTime.Image"), System.Drawing.Image)
        Me.lblPauseTime.Location = New System.Drawing.Point(1, 5)
        Me.lblPauseTime.Name = "lblPauseTime"
        Me.lblPauseTime.Size = New System.Drawing.Size(35, 35)
        Me.lblPauseTime.TabIndex = 74
        Me.lblPauseTime.Tag = "PAUSE"
        Me.lblPauseTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblPauseTime, "Pause for Specified Time")
        '
        'pnlL
        '
        Me.pnlL.Controls.Add(Me.lblAddValve)
        Me.pnlL.Controls.Add(Me.lblAlt4)
        Me.pnlL.Controls.Add(Me.lblAlt3)
        Me.pnlL.Controls.Add(Me.lblAlt2)
        Me.pnlL.Controls.Add(Me.lblAlt1)
        Me.pnlL.Controls.Add(Me.lblFlush)
        Me.pnlL.Location = New System.Drawing.Point(5, 10)
        Me.pnlL.Name = "pnlL"
        Me.pnlL.Size = New System.Drawing.Size(36, 234)
        Me.pnlL.TabIndex = 74
        '
        'lblAddValve
        '
        Me.lblAddValve.BackColor = System.Drawing.Color.White
        Me.lblAddValve.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAddValve.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAddValve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddValve.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblAddValve.Image = CType(resources.GetObject("lblAddValve.Image"), System.Drawing.Image)
        Me.lblAddValve.Location = New System.Drawing.Point(0, 190)
        Me.lblAddValve.Name = "lblAddValve"
        Me.lblAddValve.Size = New System.Drawing.Size(35, 35)
        Me.lblAddValve.TabIndex = 74
        Me.lblAddValve.Tag = "ALT 4"
        Me.lblAddValve.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblAddValve, "Add Project Valve")
        '
        'lblAlt4
        '
        Me.lblAlt4.BackColor = System.Drawing.Color.White
        Me.lblAlt4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlt4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAlt4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlt4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblAlt4.Image = CType(resources.GetObject("lblAlt4.Image"), System.Drawing.Image)
        Me.lblAlt4.Location = New System.Drawing.Point(0, 152)
        Me.lblAlt4.Name = "lblAlt4"
        Me.lblAlt4.Size = New System.Drawing.Size(35, 35)
        Me.lblAlt4.TabIndex = 73
        Me.lblAlt4.Tag = "ALT 4"
        Me.lblAlt4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblAlt4, "Add ALT 4 Step")
        '
        'lblAlt3
        '
        Me.lblAlt3.BackColor = System.Drawing.Color.White
        Me.lblAlt3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlt3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAlt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlt3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblAlt3.Image = CType(resources.GetObject("lblAlt3.Image"), System.Drawing.Image)
        Me.lblAlt3.Location = New System.Drawing.Point(0, 114)
        Me.lblAlt3.Name = "lblAlt3"
        Me.lblAlt3.Size = New System.Drawing.Size(35, 35)
        Me.lblAlt3.TabIndex = 72
        Me.lblAlt3.Tag = "ALT 3"
        Me.lblAlt3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblAlt3, "Add ALT 3 Step")
        '
        'lblAlt2
        '
        Me.lblAlt2.BackColor = System.Drawing.Color.White
        Me.lblAlt2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlt2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAlt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlt2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblAlt2.Image = CType(resources.GetObject("lblAlt2.Image"), System.Drawing.Image)
        Me.lblAlt2.Location = New System.Drawing.Point(0, 76)
        Me.lblAlt2.Name = "lblAlt2"
        Me.lblAlt2.Size = New System.Drawing.Size(35, 35)
        Me.lblAlt2.TabIndex = 71
        Me.lblAlt2.Tag = "ALT 2"
        Me.lblAlt2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblAlt2, "Add ALT 2 Step")
        '
        'lblAlt1
        '
        Me.lblAlt1.BackColor = System.Drawing.Color.White
        Me.lblAlt1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAlt1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAlt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlt1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblAlt1.Image = CType(resources.GetObject("lblAlt1.Image"), System.Drawing.Image)
        Me.lblAlt1.Location = New System.Drawing.Point(0, 38)
        Me.lblAlt1.Name = "lblAlt1"
        Me.lblAlt1.Size = New System.Drawing.Size(35, 35)
        Me.lblAlt1.TabIndex = 70
        Me.lblAlt1.Tag = "ALT 1"
        Me.lblAlt1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblAlt1, "Add ALT 1 Step")
        '
        'lblFlush
        '
        Me.lblFlush.BackColor = System.Drawing.Color.White
        Me.lblFlush.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFlush.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFlush.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlush.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblFlush.Image = CType(resources.GetObject("lblFlush.Image"), System.Drawing.Image)
        Me.lblFlush.Location = New System.Drawing.Point(0, 0)
        Me.lblFlush.Name = "lblFlush"
        Me.lblFlush.Size = New System.Drawing.Size(35, 35)
        Me.lblFlush.TabIndex = 69
        Me.lblFlush.Tag = "FLUSH"
        Me.lblFlush.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttp1.SetToolTip(Me.lblFlush, "Add Flush Step")
        '
        'StatusLabel
        '
        Me.StatusLabel.Image = CType(resources.GetObject("lblS5.Image"), System.Drawing.Image)
        Me.StatusLabel.Location = New System.Drawing.Point(901, 61)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(56, 199)
        Me.StatusLabel.TabIndex = 63
        Me.StatusLabel.Visible = False
        '
        'txtFlow
        '
        Me.txtFlow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFlow.Location = New System.Drawing.Point(188, 255)
        Me.txtFlow.Name = "txtFlow"
        Me.txtFlow.Size = New System.Drawing.Size(116, 20)
        Me.txtFlow.TabIndex = 21
        Me.txtFlow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtFlow.Visible = False
        '
        'LoopBox
        '
        Me.LoopBox.BackColor = System.Drawing.Color.Silver
        Me.LoopBox.Controls.Add(Me.GroupBox2)
        Me.LoopBox.Controls.Add(Me.cmdOK)
        Me.LoopBox.Controls.Add(Me.Button1)
        Me.LoopBox.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LoopBox.Location = New System.Drawing.Point(432, 58)
        Me.LoopBox.Name = "LoopBox"
        Me.LoopBox.Size = New System.Drawing.Size(336, 141)
        Me.LoopBox.TabIndex = 62
        Me.LoopBox.TabStop = False
        Me.LoopBox.Text = "Loop"
        Me.LoopBox.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtLEnd)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtLC)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtLStart)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(319, 73)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        '
        'txtLEnd
        '
        Me.txtLEnd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLEnd.Location = New System.Drawing.Point(225, 39)
        Me.txtLEnd.Name = "txtLEnd"
        Me.txtLEnd.Size = New System.Drawing.Size(72, 20)
        Me.txtLEnd.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(222, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "End Step"
        '
        'txtLC
        '
        Me.txtLC.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtLC.Location = New System.Drawing.Point(23, 39)
        Me.txtLC.Name = "txtLC"
        Me.txtLC.Size = New System.Drawing.Size(72, 20)
        Me.txtLC.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(62, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Loop Count"
        '
        'txtLStart
        '
        Me.txtLStart.BackColor = System.Drawing.Color.PaleGreen
        Me.txtLStart.Location = New System.Drawing.Point(124, 39)
        Me.txtLStart.Name = "txtLStart"
        Me.txtLStart.Size = New System.Drawing.Size(72, 20)
        Me.txtLStart.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(121, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Start Step"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(234, 101)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(71, 25)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(157, 101)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(71, 25)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblALTimageB
        '
        Me.lblALTimageB.Image = CType(resources.GetObject("lblALTimageB.Image"), System.Drawing.Image)
        Me.lblALTimageB.Location = New System.Drawing.Point(1052, 308)
        Me.lblALTimageB.Name = "lblALTimageB"
        Me.lblALTimageB.Size = New System.Drawing.Size(57, 20)
        Me.lblALTimageB.TabIndex = 61
        Me.lblALTimageB.Visible = False
        '
        'lblALTimage
        '
        Me.lblALTimage.Image = CType(resources.GetObject("lblALTimage.Image"), System.Drawing.Image)
        Me.lblALTimage.Location = New System.Drawing.Point(1003, 401)
        Me.lblALTimage.Name = "lblALTimage"
        Me.lblALTimage.Size = New System.Drawing.Size(57, 30)
        Me.lblALTimage.TabIndex = 60
        Me.lblALTimage.Visible = False
        '
        'SolutionLabel
        '
        Me.SolutionLabel.Location = New System.Drawing.Point(334, 338)
        Me.SolutionLabel.Name = "SolutionLabel"
        Me.SolutionLabel.Size = New System.Drawing.Size(95, 48)
        Me.SolutionLabel.TabIndex = 58
        Me.SolutionLabel.Text = "lblSolution"
        Me.SolutionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SolutionLabel.Visible = False
        '
        'ValveNumberBox
        '
        Me.ValveNumberBox.Location = New System.Drawing.Point(118, 76)
        Me.ValveNumberBox.Name = "ValveNumberBox"
        Me.ValveNumberBox.Size = New System.Drawing.Size(50, 20)
        Me.ValveNumberBox.TabIndex = 0
        Me.ValveNumberBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ValveNumberBox.Visible = False
        '
        'ValveScrollBar
        '
        Me.ValveScrollBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ValveScrollBar.Location = New System.Drawing.Point(0, 292)
        Me.ValveScrollBar.Maximum = 180
        Me.ValveScrollBar.Name = "ValveScrollBar"
        Me.ValveScrollBar.Size = New System.Drawing.Size(1262, 16)
        Me.ValveScrollBar.TabIndex = 56
        '
        'ValvePropertiesBox
        '
        Me.ValvePropertiesBox.BackColor = System.Drawing.Color.Silver
        Me.ValvePropertiesBox.Controls.Add(Me.cmdCancel)
        Me.ValvePropertiesBox.Controls.Add(Me.cmdSave)
        Me.ValvePropertiesBox.Controls.Add(Me.txtST)
        Me.ValvePropertiesBox.Controls.Add(Me.Label7)
        Me.ValvePropertiesBox.Controls.Add(Me.txtSV)
        Me.ValvePropertiesBox.Controls.Add(Me.Label6)
        Me.ValvePropertiesBox.Controls.Add(Me.txtP)
        Me.ValvePropertiesBox.Controls.Add(Me.Label3)
        Me.ValvePropertiesBox.Controls.Add(Me.txtS)
        Me.ValvePropertiesBox.Controls.Add(Me.Label2)
        Me.ValvePropertiesBox.Controls.Add(Me.ValveNameBox)
        Me.ValvePropertiesBox.Controls.Add(Me.Label1)
        Me.ValvePropertiesBox.ForeColor = System.Drawing.Color.White
        Me.ValvePropertiesBox.Location = New System.Drawing.Point(78, 26)
        Me.ValvePropertiesBox.Name = "ValvePropertiesBox"
        Me.ValvePropertiesBox.Size = New System.Drawing.Size(231, 150)
        Me.ValvePropertiesBox.TabIndex = 50
        Me.ValvePropertiesBox.TabStop = False
        Me.ValvePropertiesBox.Text = "Properties"
        Me.ValvePropertiesBox.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(25, 114)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 24)
        Me.cmdCancel.TabIndex = 35
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(130, 114)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(65, 24)
        Me.cmdSave.TabIndex = 34
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'txtST
        '
        Me.txtST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtST.Location = New System.Drawing.Point(103, 91)
        Me.txtST.Name = "txtST"
        Me.txtST.Size = New System.Drawing.Size(116, 20)
        Me.txtST.TabIndex = 19
        Me.txtST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 91)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 20)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Spike Time (ms)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSV
        '
        Me.txtSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSV.Location = New System.Drawing.Point(103, 72)
        Me.txtSV.Name = "txtSV"
        Me.txtSV.Size = New System.Drawing.Size(116, 20)
        Me.txtSV.TabIndex = 17
        Me.txtSV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 20)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Spike Voltage"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtP
        '
        Me.txtP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtP.Location = New System.Drawing.Point(103, 54)
        Me.txtP.Name = "txtP"
        Me.txtP.Size = New System.Drawing.Size(116, 20)
        Me.txtP.TabIndex = 15
        Me.txtP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Pressure (PSI)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtS
        '
        Me.txtS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtS.Location = New System.Drawing.Point(103, 35)
        Me.txtS.Name = "txtS"
        Me.txtS.Size = New System.Drawing.Size(116, 20)
        Me.txtS.TabIndex = 13
        Me.txtS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Solution "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ValveNameBox
        '
        Me.ValveNameBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ValveNameBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ValveNameBox.Location = New System.Drawing.Point(103, 16)
        Me.ValveNameBox.Name = "ValveNameBox"
        Me.ValveNameBox.Size = New System.Drawing.Size(116, 20)
        Me.ValveNameBox.TabIndex = 11
        Me.ValveNameBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Valve Number"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DetailSplitter
        '
        Me.DetailSplitter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DetailSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailSplitter.Location = New System.Drawing.Point(0, 0)
        Me.DetailSplitter.Name = "DetailSplitter"
        Me.DetailSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'DetailSplitter.Panel1
        '
        Me.DetailSplitter.Panel1.Controls.Add(Me.StepGrid)
        '
        'DetailSplitter.Panel2
        '
        Me.DetailSplitter.Panel2.Controls.Add(Me.rtbNotes)
        Me.DetailSplitter.Size = New System.Drawing.Size(1266, 417)
        Me.DetailSplitter.SplitterDistance = 285
        Me.DetailSplitter.TabIndex = 0
        '
        'StepGrid
        '
        Me.StepGrid.AllowUserToResizeRows = False
        Me.StepGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.StepGrid.BackgroundColor = System.Drawing.Color.LemonChiffon
        Me.StepGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.StepGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colStep, Me.colSYNC, Me.colValve, Me.colSolution, Me.colTime, Me.colPressure, Me.colFlow, Me.colSpikeVolt, Me.colSpikeTime, Me.colFLUSH, Me.colALT})
        Me.StepGrid.ContextMenuStrip = Me.StepContextMenu
        Me.StepGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StepGrid.Location = New System.Drawing.Point(0, 0)
        Me.StepGrid.Name = "StepGrid"
        Me.StepGrid.RowHeadersVisible = False
        Me.StepGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.StepGrid.Size = New System.Drawing.Size(1262, 281)
        Me.StepGrid.TabIndex = 3
        '
        'colStep
        '
        Me.colStep.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colStep.DefaultCellStyle = DataGridViewCellStyle1
        Me.colStep.FillWeight = 125.7337!
        Me.colStep.HeaderText = "Step"
        Me.colStep.Name = "colStep"
        Me.colStep.ReadOnly = True
        Me.colStep.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colStep.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colStep.Width = 45
        '
        'colSYNC
        '
        Me.colSYNC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.PowderBlue
        Me.colSYNC.DefaultCellStyle = DataGridViewCellStyle2
        Me.colSYNC.FillWeight = 101.7017!
        Me.colSYNC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colSYNC.HeaderText = "SYNC"
        Me.colSYNC.Name = "colSYNC"
        Me.colSYNC.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colSYNC.Text = "OFF"
        Me.colSYNC.Width = 42
        '
        'colValve
        '
        Me.colValve.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colValve.DefaultCellStyle = DataGridViewCellStyle3
        Me.colValve.FillWeight = 126.9036!
        Me.colValve.HeaderText = "Valve"
        Me.colValve.Name = "colValve"
        Me.colValve.ReadOnly = True
        Me.colValve.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colValve.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colValve.Width = 40
        '
        'colSolution
        '
        Me.colSolution.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSolution.FillWeight = 35.93231!
        Me.colSolution.HeaderText = "Solution"
        Me.colSolution.Name = "colSolution"
        Me.colSolution.ReadOnly = True
        Me.colSolution.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSolution.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colTime
        '
        Me.colTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTime.FillWeight = 35.93231!
        Me.colTime.HeaderText = "On Time (ms)"
        Me.colTime.Name = "colTime"
        Me.colTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colPressure
        '
        Me.colPressure.FillWeight = 43.57851!
        Me.colPressure.HeaderText = "Pressure (PSI)"
        Me.colPressure.Name = "colPressure"
        Me.colPressure.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colFlow
        '
        Me.colFlow.HeaderText = "Flow (uL/s)"
        Me.colFlow.Name = "colFlow"
        Me.colFlow.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colFlow.Visible = False
        '
        'colSpikeVolt
        '
        Me.colSpikeVolt.FillWeight = 43.57851!
        Me.colSpikeVolt.HeaderText = "Spike Voltage"
        Me.colSpikeVolt.Name = "colSpikeVolt"
        Me.colSpikeVolt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSpikeTime
        '
        Me.colSpikeTime.FillWeight = 32.88236!
        Me.colSpikeTime.HeaderText = "Spike Time (ms)"
        Me.colSpikeTime.Name = "colSpikeTime"
        Me.colSpikeTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colFLUSH
        '
        Me.colFLUSH.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.PowderBlue
        Me.colFLUSH.DefaultCellStyle = DataGridViewCellStyle4
        Me.colFLUSH.FillWeight = 17.37931!
        Me.colFLUSH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colFLUSH.HeaderText = "FLUSH"
        Me.colFLUSH.MinimumWidth = 6
        Me.colFLUSH.Name = "colFLUSH"
        Me.colFLUSH.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colFLUSH.Text = "OFF"
        Me.colFLUSH.ToolTipText = "OFF"
        Me.colFLUSH.Width = 44
        '
        'colALT
        '
        Me.colALT.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.PowderBlue
        DataGridViewCellStyle5.NullValue = Nothing
        Me.colALT.DefaultCellStyle = DataGridViewCellStyle5
        Me.colALT.FillWeight = 504.3!
        Me.colALT.HeaderText = "ALT"
        Me.colALT.Image = CType(resources.GetObject("colALT.Image"), System.Drawing.Image)
        Me.colALT.MinimumWidth = 6
        Me.colALT.Name = "colALT"
        Me.colALT.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colALT.Width = 56
        '
        'StepContextMenu
        '
        Me.StepContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertRow, Me.mnuDeleteRow, Me.ToolStripSeparator1, Me.mnuStartStep, Me.mnuEndStep, Me.ToolStripSeparator2, Me.mnuLoop, Me.ToolStripSeparator3, Me.ClearRowToolStripMenuItem, Me.ClearColumnToolStripMenuItem, Me.ToolStripSeparator4, Me.mnuSetRows, Me.ToolStripMenuItem1, Me.UnitsToolStripMenuItem})
        Me.StepContextMenu.Name = "StepContextMenu"
        Me.StepContextMenu.Size = New System.Drawing.Size(251, 232)
        '
        'mnuInsertRow
        '
        Me.mnuInsertRow.Name = "mnuInsertRow"
        Me.mnuInsertRow.Size = New System.Drawing.Size(237, 22)
        Me.mnuInsertRow.Text = "Insert Row"
        '
        'mnuDeleteRow
        '
        Me.mnuDeleteRow.Name = "mnuDeleteRow"
        Me.mnuDeleteRow.Size = New System.Drawing.Size(237, 22)
        Me.mnuDeleteRow.Text = "Delete Row(s)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(234, 6)
        '
        'mnuStartStep
        '
        Me.mnuStartStep.Name = "mnuStartStep"
        Me.mnuStartStep.Size = New System.Drawing.Size(237, 22)
        Me.mnuStartStep.Text = "Start Step"
        '
        'mnuEndStep
        '
        Me.mnuEndStep.Name = "mnuEndStep"
        Me.mnuEndStep.Size = New System.Drawing.Size(237, 22)
        Me.mnuEndStep.Text = "End Step"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(234, 6)
        '
        'mnuLoop
        '
        Me.mnuLoop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditLoop, Me.mnuAddLoop, Me.mnuRemoveLoop})
        Me.mnuLoop.Name = "mnuLoop"
        Me.mnuLoop.Size = New System.Drawing.Size(237, 22)
        Me.mnuLoop.Text = "Loop"
        '
        'mnuEditLoop
        '
        Me.mnuEditLoop.Name = "mnuEditLoop"
        Me.mnuEditLoop.Size = New System.Drawing.Size(147, 22)
        Me.mnuEditLoop.Text = "Edit Loop"
        '
        'mnuAddLoop
        '
        Me.mnuAddLoop.Name = "mnuAddLoop"
        Me.mnuAddLoop.Size = New System.Drawing.Size(147, 22)
        Me.mnuAddLoop.Text = "Add Loop"
        '
        'mnuRemoveLoop
        '
        Me.mnuRemoveLoop.Name = "mnuRemoveLoop"
        Me.mnuRemoveLoop.Size = New System.Drawing.Size(147, 22)
        Me.mnuRemoveLoop.Text = "Remove Loop"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(234, 6)
        '
        'ClearRowToolStripMenuItem
        '
        Me.ClearRowToolStripMenuItem.Name = "ClearRowToolStripMenuItem"
        Me.ClearRowToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.ClearRowToolStripMenuItem.Text = "Clear Row"
        '
        'ClearColumnToolStripMenuItem
        '
        Me.ClearColumnToolStripMenuItem.Name = "ClearColumnToolStripMenuItem"
        Me.ClearColumnToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.ClearColumnToolStripMenuItem.Text = "Clear Column"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(234, 6)
        '
        'mnuSetRows
        '
        Me.mnuSetRows.Name = "mnuSetRows"
        Me.mnuSetRows.Size = New System.Drawing.Size(250, 22)
        Me.mnuSetRows.Text = "Set Selected Cell(s) to Same Value"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(234, 6)
        '
        'UnitsToolStripMenuItem
        '
        Me.UnitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PressureToolStripMenuItem, Me.TimeToolStripMenuItem})
        Me.UnitsToolStripMenuItem.Name = "UnitsToolStripMenuItem"
        Me.UnitsToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.UnitsToolStripMenuItem.Text = "Units"
        '
        'PressureToolStripMenuItem
        '
        Me.PressureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMMHG, Me.mnuKPA, Me.mnuMBAR, Me.mnuPSI})
        Me.PressureToolStripMenuItem.Name = "PressureToolStripMenuItem"
        Me.PressureToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.PressureToolStripMenuItem.Text = "Pressure"
        '
        'mnuMMHG
        '
        Me.mnuMMHG.Name = "mnuMMHG"
        Me.mnuMMHG.Size = New System.Drawing.Size(112, 22)
        Me.mnuMMHG.Text = "mmHg"
        '
        'mnuKPA
        '
        Me.mnuKPA.Name = "mnuKPA"
        Me.mnuKPA.Size = New System.Drawing.Size(112, 22)
        Me.mnuKPA.Text = "kPa"
        '
        'mnuMBAR
        '
        Me.mnuMBAR.Name = "mnuMBAR"
        Me.mnuMBAR.Size = New System.Drawing.Size(112, 22)
        Me.mnuMBAR.Text = "mbar"
        '
        'mnuPSI
        '
        Me.mnuPSI.Name = "mnuPSI"
        Me.mnuPSI.Size = New System.Drawing.Size(112, 22)
        Me.mnuPSI.Text = "PSI"
        '
        'TimeToolStripMenuItem
        '
        Me.TimeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMS, Me.mnuSEC, Me.mnuMIN})
        Me.TimeToolStripMenuItem.Name = "TimeToolStripMenuItem"
        Me.TimeToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.TimeToolStripMenuItem.Text = "Time"
        '
        'mnuMS
        '
        Me.mnuMS.Name = "mnuMS"
        Me.mnuMS.Size = New System.Drawing.Size(140, 22)
        Me.mnuMS.Text = "Milliseconds"
        '
        'mnuSEC
        '
        Me.mnuSEC.Name = "mnuSEC"
        Me.mnuSEC.Size = New System.Drawing.Size(140, 22)
        Me.mnuSEC.Text = "Seconds"
        '
        'mnuMIN
        '
        Me.mnuMIN.Name = "mnuMIN"
        Me.mnuMIN.Size = New System.Drawing.Size(140, 22)
        Me.mnuMIN.Text = "Minutes"
        '
        'rtbNotes
        '
        Me.rtbNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbNotes.Location = New System.Drawing.Point(0, 0)
        Me.rtbNotes.Name = "rtbNotes"
        Me.rtbNotes.Size = New System.Drawing.Size(1262, 124)
        Me.rtbNotes.TabIndex = 0
        Me.rtbNotes.Text = ""
        '
        'ValveContextMenu
        '
        Me.ValveContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteValve, Me.DeleteValveSeparator, Me.mnuProperties})
        Me.ValveContextMenu.Name = "ValveContextMenu"
        Me.ValveContextMenu.Size = New System.Drawing.Size(138, 54)
        '
        'mnuDeleteValve
        '
        Me.mnuDeleteValve.Name = "mnuDeleteValve"
        Me.mnuDeleteValve.Size = New System.Drawing.Size(137, 22)
        Me.mnuDeleteValve.Text = "Delete Valve"
        '
        'DeleteValveSeparator
        '
        Me.DeleteValveSeparator.Name = "DeleteValveSeparator"
        Me.DeleteValveSeparator.Size = New System.Drawing.Size(134, 6)
        '
        'mnuProperties
        '
        Me.mnuProperties.Name = "mnuProperties"
        Me.mnuProperties.Size = New System.Drawing.Size(137, 22)
        Me.mnuProperties.Text = "Properties"
        '
        'AltImageList
        '
        Me.AltImageList.ImageStream = CType(resources.GetObject("imlALT.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.AltImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.AltImageList.Images.SetKeyName(0, "alt0.bmp")
        Me.AltImageList.Images.SetKeyName(1, "alt1.bmp")
        Me.AltImageList.Images.SetKeyName(2, "alt2.bmp")
        Me.AltImageList.Images.SetKeyName(3, "alt3.bmp")
        Me.AltImageList.Images.SetKeyName(4, "alt4.bmp")
        Me.AltImageList.Images.SetKeyName(5, "alt5.bmp")
        Me.AltImageList.Images.SetKeyName(6, "alt6.bmp")
        Me.AltImageList.Images.SetKeyName(7, "alt7.bmp")
        Me.AltImageList.Images.SetKeyName(8, "alt8.bmp")
        Me.AltImageList.Images.SetKeyName(9, "alt9.bmp")
        Me.AltImageList.Images.SetKeyName(10, "alt10.bmp")
        Me.AltImageList.Images.SetKeyName(11, "alt11.bmp")
        Me.AltImageList.Images.SetKeyName(12, "alt12.bmp")
        Me.AltImageList.Images.SetKeyName(13, "alt13.bmp")
        Me.AltImageList.Images.SetKeyName(14, "alt14.bmp")
        Me.AltImageList.Images.SetKeyName(15, "alt15.bmp")
        '
        'ValveSequenceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1266, 733)
        Me.Controls.Add(Me.MainSplitter)
        Me.Name = "ValveSequenceForm"
        Me.Text = "frmPM"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainSplitter.Panel1.ResumeLayout(False)
        Me.MainSplitter.Panel1.PerformLayout()
        Me.MainSplitter.Panel2.ResumeLayout(False)
        CType(Me.MainSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplitter.ResumeLayout(False)
        Me.pnlR.ResumeLayout(False)
        Me.pnlL.ResumeLayout(False)
        Me.LoopBox.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ValvePropertiesBox.ResumeLayout(False)
        Me.ValvePropertiesBox.PerformLayout()
        Me.DetailSplitter.Panel1.ResumeLayout(False)
        Me.DetailSplitter.Panel2.ResumeLayout(False)
        CType(Me.DetailSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DetailSplitter.ResumeLayout(False)
        CType(Me.StepGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StepContextMenu.ResumeLayout(False)
        Me.ValveContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
