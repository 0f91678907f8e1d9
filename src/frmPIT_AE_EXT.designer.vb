Partial Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPIT_AE_EXT))
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Me.tstEPIT = New System.Windows.Forms.ToolStrip()
        Me.tst_EPIT_PRT = New System.Windows.Forms.ToolStripButton()
        Me.tst_EPIT_COPY = New System.Windows.Forms.ToolStripButton()
        Me.tst_EPIT_SAVE = New System.Windows.Forms.ToolStripButton()
        Me.tstEPIT_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_EPIT_VIEW = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tst_EPIT_VIEW_ALL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_VIEW_MONTH = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_VIEW_YEAR = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_VIEW_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_EPIT_VIEW_SETDATERANGE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_VIEW_RESETDATERANGE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_VIEW_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_EPIT_VIEW_VAL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_VIEW_GL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_VIEW_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_EPIT_VIEW_SAVEVIEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_EPIT_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstEPIT_STAT = New System.Windows.Forms.ToolStripButton()
        Me.tst_EPIT_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_EPIT_ZIN = New System.Windows.Forms.ToolStripButton()
        Me.tst_EPIT_ZO = New System.Windows.Forms.ToolStripButton()
        Me.tst_EPIT_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstEPIT_PITDS = New System.Windows.Forms.ToolStripButton()
        Me.tstEPIT_EVENTS = New System.Windows.Forms.ToolStripButton()
        Me.chartPIT = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.pnlSTAT = New System.Windows.Forms.Panel()
        Me.grpTREND = New System.Windows.Forms.GroupBox()
        Me.btnHLP = New System.Windows.Forms.Button()
        Me.lblSLOPE = New System.Windows.Forms.Label()
        Me.lblSLOPE_I = New System.Windows.Forms.Label()
        Me.chkTREND_DER = New System.Windows.Forms.CheckBox()
        Me.numTREND = New System.Windows.Forms.NumericUpDown()
        Me.lblFC = New System.Windows.Forms.Label()
        Me.lblTYPE = New System.Windows.Forms.Label()
        Me.cboTREND = New System.Windows.Forms.ComboBox()
        Me.grpSTAT_MA = New System.Windows.Forms.GroupBox()
        Me.numMA = New System.Windows.Forms.NumericUpDown()
        Me.lblMA_P = New System.Windows.Forms.Label()
        Me.grpSTDEV = New System.Windows.Forms.GroupBox()
        Me.rdbST_3 = New System.Windows.Forms.RadioButton()
        Me.rdbST_2 = New System.Windows.Forms.RadioButton()
        Me.rdbST_1 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblSTAT = New System.Windows.Forms.Label()
        Me.chkAVE = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ssPOS = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssSPRING = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssPOSCLICK = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuADVVIEW = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCOPYTOUSR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.tstEPIT.SuspendLayout()
        CType(Me.chartPIT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSTAT.SuspendLayout()
        Me.grpTREND.SuspendLayout()
        CType(Me.numTREND, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSTAT_MA.SuspendLayout()
        CType(Me.numMA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSTDEV.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.mnuADVVIEW.SuspendLayout()
        Me.SuspendLayout()
        '
        'tstEPIT
        '
        Me.tstEPIT.BackColor = System.Drawing.SystemColors.Window
        Me.tstEPIT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tstEPIT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tst_EPIT_PRT, Me.tst_EPIT_COPY, Me.tst_EPIT_SAVE, Me.tstEPIT_Sep0, Me.tst_EPIT_VIEW, Me.tst_EPIT_Sep1, Me.tstEPIT_STAT, Me.tst_EPIT_Sep2, Me.tst_EPIT_ZIN, Me.tst_EPIT_ZO, Me.tst_EPIT_Sep3, Me.tstEPIT_PITDS, Me.tstEPIT_EVENTS})
        Me.tstEPIT.Location = New System.Drawing.Point(0, 0)
        Me.tstEPIT.Name = "tstEPIT"
        Me.tstEPIT.Size = New System.Drawing.Size(646, 25)
        Me.tstEPIT.TabIndex = 77
        '
        'tst_EPIT_PRT
        '
        Me.tst_EPIT_PRT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_EPIT_PRT.Image = CType(resources.GetObject("tst_EPIT_PRT.Image"), System.Drawing.Image)
        Me.tst_EPIT_PRT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_EPIT_PRT.Name = "tst_EPIT_PRT"
        Me.tst_EPIT_PRT.Size = New System.Drawing.Size(23, 22)
        Me.tst_EPIT_PRT.ToolTipText = "Print graph"
        '
        'tst_EPIT_COPY
        '
        Me.tst_EPIT_COPY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_EPIT_COPY.Image = CType(resources.GetObject("tst_EPIT_COPY.Image"), System.Drawing.Image)
        Me.tst_EPIT_COPY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_EPIT_COPY.Name = "tst_EPIT_COPY"
        Me.tst_EPIT_COPY.Size = New System.Drawing.Size(23, 22)
        Me.tst_EPIT_COPY.ToolTipText = "Copy graph to clipboard"
        '
        'tst_EPIT_SAVE
        '
        Me.tst_EPIT_SAVE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_EPIT_SAVE.Image = CType(resources.GetObject("tst_EPIT_SAVE.Image"), System.Drawing.Image)
        Me.tst_EPIT_SAVE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_EPIT_SAVE.Name = "tst_EPIT_SAVE"
        Me.tst_EPIT_SAVE.Size = New System.Drawing.Size(23, 22)
        Me.tst_EPIT_SAVE.ToolTipText = "Save graph to a JPG file"
        '
        'tstEPIT_Sep0
        '
        Me.tstEPIT_Sep0.Name = "tstEPIT_Sep0"
        Me.tstEPIT_Sep0.Size = New System.Drawing.Size(6, 25)
        '
        'tst_EPIT_VIEW
        '
        Me.tst_EPIT_VIEW.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tst_EPIT_VIEW_ALL, Me.tst_EPIT_VIEW_MONTH, Me.tst_EPIT_VIEW_YEAR, Me.tst_EPIT_VIEW_Sep0, Me.tst_EPIT_VIEW_SETDATERANGE, Me.tst_EPIT_VIEW_RESETDATERANGE, Me.tst_EPIT_VIEW_Sep1, Me.tst_EPIT_VIEW_VAL, Me.tst_EPIT_VIEW_GL, Me.tst_EPIT_VIEW_Sep2, Me.tst_EPIT_VIEW_SAVEVIEW})
        Me.tst_EPIT_VIEW.Image = CType(resources.GetObject("tst_EPIT_VIEW.Image"), System.Drawing.Image)
        Me.tst_EPIT_VIEW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_EPIT_VIEW.Name = "tst_EPIT_VIEW"
        Me.tst_EPIT_VIEW.Size = New System.Drawing.Size(61, 22)
        Me.tst_EPIT_VIEW.Text = "View"
        '
        'tst_EPIT_VIEW_ALL
        '
        Me.tst_EPIT_VIEW_ALL.CheckOnClick = True
        Me.tst_EPIT_VIEW_ALL.Name = "tst_EPIT_VIEW_ALL"
        Me.tst_EPIT_VIEW_ALL.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_ALL.Text = "All data points"
        '
        'tst_EPIT_VIEW_MONTH
        '
        Me.tst_EPIT_VIEW_MONTH.CheckOnClick = True
        Me.tst_EPIT_VIEW_MONTH.Name = "tst_EPIT_VIEW_MONTH"
        Me.tst_EPIT_VIEW_MONTH.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_MONTH.Text = "Monthly average"
        '
        'tst_EPIT_VIEW_YEAR
        '
        Me.tst_EPIT_VIEW_YEAR.CheckOnClick = True
        Me.tst_EPIT_VIEW_YEAR.Name = "tst_EPIT_VIEW_YEAR"
        Me.tst_EPIT_VIEW_YEAR.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_YEAR.Text = "Yearly average"
        '
        'tst_EPIT_VIEW_Sep0
        '
        Me.tst_EPIT_VIEW_Sep0.Name = "tst_EPIT_VIEW_Sep0"
        Me.tst_EPIT_VIEW_Sep0.Size = New System.Drawing.Size(204, 6)
        '
        'tst_EPIT_VIEW_SETDATERANGE
        '
        Me.tst_EPIT_VIEW_SETDATERANGE.Name = "tst_EPIT_VIEW_SETDATERANGE"
        Me.tst_EPIT_VIEW_SETDATERANGE.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_SETDATERANGE.Text = "Set date range"
        '
        'tst_EPIT_VIEW_RESETDATERANGE
        '
        Me.tst_EPIT_VIEW_RESETDATERANGE.Name = "tst_EPIT_VIEW_RESETDATERANGE"
        Me.tst_EPIT_VIEW_RESETDATERANGE.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_RESETDATERANGE.Text = "Reset date range"
        '
        'tst_EPIT_VIEW_Sep1
        '
        Me.tst_EPIT_VIEW_Sep1.Name = "tst_EPIT_VIEW_Sep1"
        Me.tst_EPIT_VIEW_Sep1.Size = New System.Drawing.Size(204, 6)
        '
        'tst_EPIT_VIEW_VAL
        '
        Me.tst_EPIT_VIEW_VAL.CheckOnClick = True
        Me.tst_EPIT_VIEW_VAL.Name = "tst_EPIT_VIEW_VAL"
        Me.tst_EPIT_VIEW_VAL.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_VAL.Text = "Show point label as value"
        '
        'tst_EPIT_VIEW_GL
        '
        Me.tst_EPIT_VIEW_GL.CheckOnClick = True
        Me.tst_EPIT_VIEW_GL.Name = "tst_EPIT_VIEW_GL"
        Me.tst_EPIT_VIEW_GL.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_GL.Text = "Show grid lines"
        '
        'tst_EPIT_VIEW_Sep2
        '
        Me.tst_EPIT_VIEW_Sep2.Name = "tst_EPIT_VIEW_Sep2"
        Me.tst_EPIT_VIEW_Sep2.Size = New System.Drawing.Size(204, 6)
        '
        'tst_EPIT_VIEW_SAVEVIEW
        '
        Me.tst_EPIT_VIEW_SAVEVIEW.CheckOnClick = True
        Me.tst_EPIT_VIEW_SAVEVIEW.Name = "tst_EPIT_VIEW_SAVEVIEW"
        Me.tst_EPIT_VIEW_SAVEVIEW.Size = New System.Drawing.Size(207, 22)
        Me.tst_EPIT_VIEW_SAVEVIEW.Text = "Save current preset view"
        '
        'tst_EPIT_Sep1
        '
        Me.tst_EPIT_Sep1.Name = "tst_EPIT_Sep1"
        Me.tst_EPIT_Sep1.Size = New System.Drawing.Size(6, 25)
        '
        'tstEPIT_STAT
        '
        Me.tstEPIT_STAT.CheckOnClick = True
        Me.tstEPIT_STAT.Image = CType(resources.GetObject("tstEPIT_STAT.Image"), System.Drawing.Image)
        Me.tstEPIT_STAT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstEPIT_STAT.Name = "tstEPIT_STAT"
        Me.tstEPIT_STAT.Size = New System.Drawing.Size(73, 22)
        Me.tstEPIT_STAT.Text = "Statistics"
        Me.tstEPIT_STAT.ToolTipText = "Enable/disable statistics"
        '
        'tst_EPIT_Sep2
        '
        Me.tst_EPIT_Sep2.Name = "tst_EPIT_Sep2"
        Me.tst_EPIT_Sep2.Size = New System.Drawing.Size(6, 25)
        '
        'tst_EPIT_ZIN
        '
        Me.tst_EPIT_ZIN.CheckOnClick = True
        Me.tst_EPIT_ZIN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_EPIT_ZIN.Image = CType(resources.GetObject("tst_EPIT_ZIN.Image"), System.Drawing.Image)
        Me.tst_EPIT_ZIN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_EPIT_ZIN.Name = "tst_EPIT_ZIN"
        Me.tst_EPIT_ZIN.Size = New System.Drawing.Size(23, 22)
        Me.tst_EPIT_ZIN.ToolTipText = "Zoom in"
        '
        'tst_EPIT_ZO
        '
        Me.tst_EPIT_ZO.CheckOnClick = True
        Me.tst_EPIT_ZO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_EPIT_ZO.Image = CType(resources.GetObject("tst_EPIT_ZO.Image"), System.Drawing.Image)
        Me.tst_EPIT_ZO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_EPIT_ZO.Name = "tst_EPIT_ZO"
        Me.tst_EPIT_ZO.Size = New System.Drawing.Size(23, 22)
        Me.tst_EPIT_ZO.ToolTipText = "Zoom out"
        '
        'tst_EPIT_Sep3
        '
        Me.tst_EPIT_Sep3.Name = "tst_EPIT_Sep3"
        Me.tst_EPIT_Sep3.Size = New System.Drawing.Size(6, 25)
        '
        'tstEPIT_PITDS
        '
        Me.tstEPIT_PITDS.Image = CType(resources.GetObject("tstEPIT_PITDS.Image"), System.Drawing.Image)
        Me.tstEPIT_PITDS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstEPIT_PITDS.Name = "tstEPIT_PITDS"
        Me.tstEPIT_PITDS.Size = New System.Drawing.Size(93, 22)
        Me.tstEPIT_PITDS.Text = "PIT data sets"
        Me.tstEPIT_PITDS.ToolTipText = "Add/remove PIT data sets"
        '
        'tstEPIT_EVENTS
        '
        Me.tstEPIT_EVENTS.Image = CType(resources.GetObject("tstEPIT_EVENTS.Image"), System.Drawing.Image)
        Me.tstEPIT_EVENTS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstEPIT_EVENTS.Name = "tstEPIT_EVENTS"
        Me.tstEPIT_EVENTS.Size = New System.Drawing.Size(61, 22)
        Me.tstEPIT_EVENTS.Text = "Events"
        Me.tstEPIT_EVENTS.ToolTipText = "Add/remove events"
        '
        'chartPIT
        '
        ChartArea2.AxisX.MajorGrid.Enabled = False
        ChartArea2.AxisX.MaximumAutoSize = 0.1!
        ChartArea2.AxisY.MajorGrid.Enabled = False
        ChartArea2.Name = "Default"
        Me.chartPIT.ChartAreas.Add(ChartArea2)
        Me.chartPIT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartPIT.Location = New System.Drawing.Point(231, 25)
        Me.chartPIT.Name = "chartPIT"
        Me.chartPIT.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Me.chartPIT.Size = New System.Drawing.Size(415, 395)
        Me.chartPIT.TabIndex = 81
        '
        'pnlSTAT
        '
        Me.pnlSTAT.Controls.Add(Me.grpTREND)
        Me.pnlSTAT.Controls.Add(Me.grpSTAT_MA)
        Me.pnlSTAT.Controls.Add(Me.grpSTDEV)
        Me.pnlSTAT.Controls.Add(Me.Panel2)
        Me.pnlSTAT.Controls.Add(Me.chkAVE)
        Me.pnlSTAT.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSTAT.Location = New System.Drawing.Point(0, 25)
        Me.pnlSTAT.Name = "pnlSTAT"
        Me.pnlSTAT.Size = New System.Drawing.Size(231, 395)
        Me.pnlSTAT.TabIndex = 82
        Me.pnlSTAT.Visible = False
        '
        'grpTREND
        '
        Me.grpTREND.Controls.Add(Me.btnHLP)
        Me.grpTREND.Controls.Add(Me.lblSLOPE)
        Me.grpTREND.Controls.Add(Me.lblSLOPE_I)
        Me.grpTREND.Controls.Add(Me.chkTREND_DER)
        Me.grpTREND.Controls.Add(Me.numTREND)
        Me.grpTREND.Controls.Add(Me.lblFC)
        Me.grpTREND.Controls.Add(Me.lblTYPE)
        Me.grpTREND.Controls.Add(Me.cboTREND)
        Me.grpTREND.Location = New System.Drawing.Point(9, 223)
        Me.grpTREND.Name = "grpTREND"
        Me.grpTREND.Size = New System.Drawing.Size(216, 116)
        Me.grpTREND.TabIndex = 11
        Me.grpTREND.TabStop = False
        '
        'btnHLP
        '
        Me.btnHLP.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnHLP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHLP.Image = CType(resources.GetObject("btnHLP.Image"), System.Drawing.Image)
        Me.btnHLP.Location = New System.Drawing.Point(187, 13)
        Me.btnHLP.Name = "btnHLP"
        Me.btnHLP.Size = New System.Drawing.Size(23, 31)
        Me.btnHLP.TabIndex = 2
        Me.btnHLP.UseVisualStyleBackColor = True
        '
        'lblSLOPE
        '
        Me.lblSLOPE.AutoSize = True
        Me.lblSLOPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSLOPE.Location = New System.Drawing.Point(65, 94)
        Me.lblSLOPE.Name = "lblSLOPE"
        Me.lblSLOPE.Size = New System.Drawing.Size(10, 13)
        Me.lblSLOPE.TabIndex = 16
        Me.lblSLOPE.Text = "-"
        '
        'lblSLOPE_I
        '
        Me.lblSLOPE_I.AutoSize = True
        Me.lblSLOPE_I.Location = New System.Drawing.Point(6, 94)
        Me.lblSLOPE_I.Name = "lblSLOPE_I"
        Me.lblSLOPE_I.Size = New System.Drawing.Size(34, 13)
        Me.lblSLOPE_I.TabIndex = 15
        Me.lblSLOPE_I.Text = "Slope"
        '
        'chkTREND_DER
        '
        Me.chkTREND_DER.AutoSize = True
        Me.chkTREND_DER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkTREND_DER.Location = New System.Drawing.Point(9, 72)
        Me.chkTREND_DER.Name = "chkTREND_DER"
        Me.chkTREND_DER.Size = New System.Drawing.Size(111, 17)
        Me.chkTREND_DER.TabIndex = 4
        Me.chkTREND_DER.Text = "Display error range"
        Me.chkTREND_DER.UseVisualStyleBackColor = True
        '
        'numTREND
        '
        Me.numTREND.Location = New System.Drawing.Point(89, 46)
        Me.numTREND.Name = "numTREND"
        Me.numTREND.Size = New System.Drawing.Size(53, 20)
        Me.numTREND.TabIndex = 3
        '
        'lblFC
        '
        Me.lblFC.AutoSize = True
        Me.lblFC.Location = New System.Drawing.Point(6, 48)
        Me.lblFC.Name = "lblFC"
        Me.lblFC.Size = New System.Drawing.Size(48, 13)
        Me.lblFC.TabIndex = 12
        Me.lblFC.Text = "Forecast"
        '
        'lblTYPE
        '
        Me.lblTYPE.AutoSize = True
        Me.lblTYPE.Location = New System.Drawing.Point(6, 22)
        Me.lblTYPE.Name = "lblTYPE"
        Me.lblTYPE.Size = New System.Drawing.Size(31, 13)
        Me.lblTYPE.TabIndex = 11
        Me.lblTYPE.Text = "Type"
        '
        'cboTREND
        '
        Me.cboTREND.BackColor = System.Drawing.SystemColors.Window
        Me.cboTREND.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTREND.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboTREND.FormattingEnabled = True
        Me.cboTREND.Location = New System.Drawing.Point(89, 19)
        Me.cboTREND.Name = "cboTREND"
        Me.cboTREND.Size = New System.Drawing.Size(79, 21)
        Me.cboTREND.TabIndex = 1
        '
        'grpSTAT_MA
        '
        Me.grpSTAT_MA.Controls.Add(Me.numMA)
        Me.grpSTAT_MA.Controls.Add(Me.lblMA_P)
        Me.grpSTAT_MA.Location = New System.Drawing.Point(9, 164)
        Me.grpSTAT_MA.Name = "grpSTAT_MA"
        Me.grpSTAT_MA.Size = New System.Drawing.Size(216, 53)
        Me.grpSTAT_MA.TabIndex = 10
        Me.grpSTAT_MA.TabStop = False
        '
        'numMA
        '
        Me.numMA.Location = New System.Drawing.Point(68, 21)
        Me.numMA.Name = "numMA"
        Me.numMA.Size = New System.Drawing.Size(53, 20)
        Me.numMA.TabIndex = 1
        '
        'lblMA_P
        '
        Me.lblMA_P.AutoSize = True
        Me.lblMA_P.Location = New System.Drawing.Point(6, 23)
        Me.lblMA_P.Name = "lblMA_P"
        Me.lblMA_P.Size = New System.Drawing.Size(37, 13)
        Me.lblMA_P.TabIndex = 9
        Me.lblMA_P.Text = "Period"
        '
        'grpSTDEV
        '
        Me.grpSTDEV.Controls.Add(Me.rdbST_3)
        Me.grpSTDEV.Controls.Add(Me.rdbST_2)
        Me.grpSTDEV.Controls.Add(Me.rdbST_1)
        Me.grpSTDEV.Location = New System.Drawing.Point(9, 64)
        Me.grpSTDEV.Name = "grpSTDEV"
        Me.grpSTDEV.Size = New System.Drawing.Size(216, 94)
        Me.grpSTDEV.TabIndex = 9
        Me.grpSTDEV.TabStop = False
        '
        'rdbST_3
        '
        Me.rdbST_3.AutoSize = True
        Me.rdbST_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbST_3.Location = New System.Drawing.Point(6, 65)
        Me.rdbST_3.Name = "rdbST_3"
        Me.rdbST_3.Size = New System.Drawing.Size(93, 17)
        Me.rdbST_3.TabIndex = 3
        Me.rdbST_3.Text = "μ ± 3σ [99,7%]"
        Me.rdbST_3.UseVisualStyleBackColor = True
        '
        'rdbST_2
        '
        Me.rdbST_2.AutoSize = True
        Me.rdbST_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbST_2.Location = New System.Drawing.Point(6, 42)
        Me.rdbST_2.Name = "rdbST_2"
        Me.rdbST_2.Size = New System.Drawing.Size(93, 17)
        Me.rdbST_2.TabIndex = 2
        Me.rdbST_2.Text = "μ ± 2σ [95,4%]"
        Me.rdbST_2.UseVisualStyleBackColor = True
        '
        'rdbST_1
        '
        Me.rdbST_1.AutoSize = True
        Me.rdbST_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbST_1.Location = New System.Drawing.Point(6, 19)
        Me.rdbST_1.Name = "rdbST_1"
        Me.rdbST_1.Size = New System.Drawing.Size(93, 17)
        Me.rdbST_1.TabIndex = 1
        Me.rdbST_1.Text = "μ ± 1σ [68,3%]"
        Me.rdbST_1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.lblSTAT)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(222, 32)
        Me.Panel2.TabIndex = 8
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(33, 21)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'lblSTAT
        '
        Me.lblSTAT.AutoSize = True
        Me.lblSTAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSTAT.ForeColor = System.Drawing.SystemColors.Window
        Me.lblSTAT.Location = New System.Drawing.Point(68, 8)
        Me.lblSTAT.Name = "lblSTAT"
        Me.lblSTAT.Size = New System.Drawing.Size(59, 13)
        Me.lblSTAT.TabIndex = 8
        Me.lblSTAT.Text = "Statistics"
        '
        'chkAVE
        '
        Me.chkAVE.AutoSize = True
        Me.chkAVE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAVE.Location = New System.Drawing.Point(9, 41)
        Me.chkAVE.Name = "chkAVE"
        Me.chkAVE.Size = New System.Drawing.Size(105, 17)
        Me.chkAVE.TabIndex = 0
        Me.chkAVE.Text = "Display mean line"
        Me.chkAVE.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Window
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssPOS, Me.ssSPRING, Me.ssPOSCLICK})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 420)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(646, 22)
        Me.StatusStrip1.TabIndex = 83
        Me.StatusStrip1.Text = "ssPIT"
        '
        'ssPOS
        '
        Me.ssPOS.Name = "ssPOS"
        Me.ssPOS.Size = New System.Drawing.Size(0, 17)
        '
        'ssSPRING
        '
        Me.ssSPRING.Name = "ssSPRING"
        Me.ssSPRING.Size = New System.Drawing.Size(631, 17)
        Me.ssSPRING.Spring = True
        '
        'ssPOSCLICK
        '
        Me.ssPOSCLICK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ssPOSCLICK.Name = "ssPOSCLICK"
        Me.ssPOSCLICK.Size = New System.Drawing.Size(0, 17)
        '
        'mnuADVVIEW
        '
        Me.mnuADVVIEW.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCOPYTOUSR, Me.mnuDUP})
        Me.mnuADVVIEW.Name = "mnuMAIN_SETDEF"
        Me.mnuADVVIEW.Size = New System.Drawing.Size(195, 48)
        '
        'mnuCOPYTOUSR
        '
        Me.mnuCOPYTOUSR.Name = "mnuCOPYTOUSR"
        Me.mnuCOPYTOUSR.Size = New System.Drawing.Size(194, 22)
        Me.mnuCOPYTOUSR.Text = "Copy to another user..."
        '
        'mnuDUP
        '
        Me.mnuDUP.Name = "mnuDUP"
        Me.mnuDUP.Size = New System.Drawing.Size(194, 22)
        Me.mnuDUP.Text = "Duplicate"
        '
        'frmPIT_AE_EXT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(646, 442)
        Me.Controls.Add(Me.chartPIT)
        Me.Controls.Add(Me.pnlSTAT)
        Me.Controls.Add(Me.tstEPIT)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmPIT_AE_EXT"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced view"
        Me.tstEPIT.ResumeLayout(False)
        Me.tstEPIT.PerformLayout()
        CType(Me.chartPIT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSTAT.ResumeLayout(False)
        Me.pnlSTAT.PerformLayout()
        Me.grpTREND.ResumeLayout(False)
        Me.grpTREND.PerformLayout()
        CType(Me.numTREND, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSTAT_MA.ResumeLayout(False)
        Me.grpSTAT_MA.PerformLayout()
        CType(Me.numMA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSTDEV.ResumeLayout(False)
        Me.grpSTDEV.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.mnuADVVIEW.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
