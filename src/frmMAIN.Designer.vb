Partial Class frmMAIN
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("-", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("-", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("-", System.Windows.Forms.HorizontalAlignment.Left)
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By topic")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By entry")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By date")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Files", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3})
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By physicians")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By topic")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By entry")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By date")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Physicians", New System.Windows.Forms.TreeNode() {TreeNode5, TreeNode6, TreeNode7, TreeNode8})
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By medicine")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By topic")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By entry")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By physician")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By date")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Only currently in use")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Medicine", New System.Windows.Forms.TreeNode() {TreeNode10, TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15})
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By topic")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By entry")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By physician")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("By date")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Topics", New System.Windows.Forms.TreeNode() {TreeNode17, TreeNode18, TreeNode19, TreeNode20})
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup6 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup7 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("-", System.Windows.Forms.HorizontalAlignment.Center)
        Dim ListViewGroup8 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("-", System.Windows.Forms.HorizontalAlignment.Center)
        Dim ListViewGroup9 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("-", System.Windows.Forms.HorizontalAlignment.Center)
        Dim ListViewGroup10 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup11 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup12 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup13 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup14 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup15 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMAIN))
        Me.sSTAT = New System.Windows.Forms.StatusStrip()
        Me.sSTAT_p1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tstMAIN = New System.Windows.Forms.ToolStrip()
        Me.cboPERSON = New System.Windows.Forms.ToolStripComboBox()
        Me.tst_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_HOME = New System.Windows.Forms.ToolStripButton()
        Me.tst_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_MANAGE = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tst_MAN_PHYSICIANS = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_MAN_MEDICINE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_MAN_Sep = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_MAN_OVERVIEWS = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_MAN_SEARCH = New System.Windows.Forms.ToolStripMenuItem()
        Me.tst_ABOUT = New System.Windows.Forms.ToolStripButton()
        Me.spltMAIN = New System.Windows.Forms.SplitContainer()
        Me.spltSUBTOPIC = New System.Windows.Forms.SplitContainer()
        Me.tstCOND = New System.Windows.Forms.ToolStrip()
        Me.tstCOND_ADD = New System.Windows.Forms.ToolStripButton()
        Me.tstCOND_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstCOND_DEL = New System.Windows.Forms.ToolStripButton()
        Me.lstCOND_ITEMS = New System.Windows.Forms.ListView()
        Me.COL_COND_ITEMS_ITEM = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_COND_ITEMS_ITEM2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tstCOND_ITEMS = New System.Windows.Forms.ToolStrip()
        Me.tstCOND_ITEM_ADD = New System.Windows.Forms.ToolStripButton()
        Me.tstCOND_ITEM_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstCOND_ITEM_DEL = New System.Windows.Forms.ToolStripButton()
        Me.pnlENTRY = New System.Windows.Forms.Panel()
        Me.lblENTRYNAME = New System.Windows.Forms.Label()
        Me.pnlOVERPRT = New System.Windows.Forms.Panel()
        Me.pnlOP_ADV = New System.Windows.Forms.Panel()
        Me.pnlADV_CTRLS = New System.Windows.Forms.Panel()
        Me.trvOVERVIEW_p3 = New System.Windows.Forms.TreeView()
        Me.trvOVERVIEW_p2 = New System.Windows.Forms.TreeView()
        Me.trvOVERVIEW_p1 = New System.Windows.Forms.TreeView()
        Me.trvOVERVIEW = New System.Windows.Forms.TreeView()
        Me.tstOP_ADV = New System.Windows.Forms.ToolStrip()
        Me.tst_OV_TEMPLATES = New System.Windows.Forms.ToolStripButton()
        Me.tst_OV_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_OV_PP = New System.Windows.Forms.ToolStripButton()
        Me.tst_OV_PRINT = New System.Windows.Forms.ToolStripButton()
        Me.tst_OV_PS = New System.Windows.Forms.ToolStripButton()
        Me.tst_OV_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_OV_COLS = New System.Windows.Forms.ToolStripButton()
        Me.tst_PV_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_OV_EXP = New System.Windows.Forms.ToolStripButton()
        Me.tst_OV_CC = New System.Windows.Forms.ToolStripButton()
        Me.tst_OV_KEYS = New System.Windows.Forms.ToolStripButton()
        Me.tst_OV_RECS = New System.Windows.Forms.ToolStripLabel()
        Me.dgvOVERVIEW = New System.Windows.Forms.DataGridView()
        Me.pnlOP_TEMPLATES = New System.Windows.Forms.Panel()
        Me.lblADV = New System.Windows.Forms.Label()
        Me.lblPH = New System.Windows.Forms.Label()
        Me.lblTH = New System.Windows.Forms.Label()
        Me.lblMUH = New System.Windows.Forms.Label()
        Me.lblCMU = New System.Windows.Forms.Label()
        Me.lnkADV = New System.Windows.Forms.LinkLabel()
        Me.picB4 = New System.Windows.Forms.PictureBox()
        Me.lnkPH = New System.Windows.Forms.LinkLabel()
        Me.picB3 = New System.Windows.Forms.PictureBox()
        Me.lnkTH = New System.Windows.Forms.LinkLabel()
        Me.picB2 = New System.Windows.Forms.PictureBox()
        Me.picB1 = New System.Windows.Forms.PictureBox()
        Me.lnkMUH = New System.Windows.Forms.LinkLabel()
        Me.lnkCMU = New System.Windows.Forms.LinkLabel()
        Me.picB0 = New System.Windows.Forms.PictureBox()
        Me.picOVERPRT_INFO = New System.Windows.Forms.PictureBox()
        Me.pnlOVERPRT_TITLE = New System.Windows.Forms.Panel()
        Me.lblVPO = New System.Windows.Forms.Label()
        Me.pnlDETAIL = New System.Windows.Forms.Panel()
        Me.picLOGO = New System.Windows.Forms.PictureBox()
        Me.btnPRT = New System.Windows.Forms.Button()
        Me.dtENTRY_TIME = New System.Windows.Forms.DateTimePicker()
        Me.chkOUTLOOK = New System.Windows.Forms.CheckBox()
        Me.lblMEDINST = New System.Windows.Forms.Label()
        Me.cboPHYSICIAN = New System.Windows.Forms.ComboBox()
        Me.lblPHYSICIAN = New System.Windows.Forms.Label()
        Me.lstENTRYCHILDREN = New System.Windows.Forms.ListView()
        Me.COL_FILENAME = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_FILESIZE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_DURATION = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_EXTRA = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgICONS = New System.Windows.Forms.ImageList(Me.components)
        Me.txtCONTENT = New System.Windows.Forms.TextBox()
        Me.lblCONTENT = New System.Windows.Forms.Label()
        Me.dtENTRY = New System.Windows.Forms.DateTimePicker()
        Me.lblDATE = New System.Windows.Forms.Label()
        Me.btnADD = New System.Windows.Forms.Button()
        Me.txtENTRY = New System.Windows.Forms.TextBox()
        Me.lblNAME = New System.Windows.Forms.Label()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblENTRY = New System.Windows.Forms.Label()
        Me.lblCOND = New System.Windows.Forms.Label()
        Me.pnlWELCOME = New System.Windows.Forms.Panel()
        Me.picWM = New System.Windows.Forms.PictureBox()
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlVPO = New System.Windows.Forms.Panel()
        Me.picVPO = New System.Windows.Forms.PictureBox()
        Me.lnkVPO = New System.Windows.Forms.LinkLabel()
        Me.pnlSEARCH2 = New System.Windows.Forms.Panel()
        Me.picSEARCH = New System.Windows.Forms.PictureBox()
        Me.lnkSEARCH = New System.Windows.Forms.LinkLabel()
        Me.pnlUSERS = New System.Windows.Forms.Panel()
        Me.picUSERS = New System.Windows.Forms.PictureBox()
        Me.lnkUSERS = New System.Windows.Forms.LinkLabel()
        Me.pnlDB = New System.Windows.Forms.Panel()
        Me.picDB = New System.Windows.Forms.PictureBox()
        Me.lnkDB = New System.Windows.Forms.LinkLabel()
        Me.pnlS_WELCOME = New System.Windows.Forms.Panel()
        Me.lblMOTTO = New System.Windows.Forms.Label()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.pnlMAIN = New System.Windows.Forms.Panel()
        Me.lstMAIN = New System.Windows.Forms.ListView()
        Me.COL_ONE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_TWO = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_THREE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgOVERVIEW = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlPIC = New System.Windows.Forms.Panel()
        Me.picIMAGE = New System.Windows.Forms.PictureBox()
        Me.pnlSEARCH = New System.Windows.Forms.Panel()
        Me.lstSEARCH = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.grpSEARCH = New System.Windows.Forms.GroupBox()
        Me.btnSEARCH = New System.Windows.Forms.Button()
        Me.txtSEARCH = New System.Windows.Forms.TextBox()
        Me.picSEARCHICO = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSEARCH = New System.Windows.Forms.Label()
        Me.mnu_CONDITIONS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCOND_ADD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCOND_EDIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCOND_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCOND_DEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ENTRIES = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuENTRY_ADD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuENTRY_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuENTRY_DEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuENTRY_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuENTRY_SEARCH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuENTRY_COND_MOVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuENTRY_COND_COPY = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuENTRY_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuENTRY_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuENTRY_ADDAPO = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ENTRYCHILDREN = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCHILDREN_DEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCHILDREN_EDIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCHILDREN_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCHILDREN_OPENREC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCHILDREN_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCHILDREN_OPENFILE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCHILDREN_SAVEFILE = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgLWITEMSIZE = New System.Windows.Forms.ImageList(Me.components)
        Me.bwAppUpdate = New System.ComponentModel.BackgroundWorker()
        Me.sSTAT.SuspendLayout()
        Me.tstMAIN.SuspendLayout()
        CType(Me.spltMAIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMAIN.Panel1.SuspendLayout()
        Me.spltMAIN.Panel2.SuspendLayout()
        Me.spltMAIN.SuspendLayout()
        CType(Me.spltSUBTOPIC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltSUBTOPIC.Panel1.SuspendLayout()
        Me.spltSUBTOPIC.Panel2.SuspendLayout()
        Me.spltSUBTOPIC.SuspendLayout()
        Me.tstCOND.SuspendLayout()
        Me.tstCOND_ITEMS.SuspendLayout()
        Me.pnlENTRY.SuspendLayout()
        Me.pnlOVERPRT.SuspendLayout()
        Me.pnlOP_ADV.SuspendLayout()
        Me.pnlADV_CTRLS.SuspendLayout()
        Me.tstOP_ADV.SuspendLayout()
        CType(Me.dgvOVERVIEW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOP_TEMPLATES.SuspendLayout()
        CType(Me.picB4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picB0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOVERPRT_INFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOVERPRT_TITLE.SuspendLayout()
        Me.pnlDETAIL.SuspendLayout()
        CType(Me.picLOGO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.pnlWELCOME.SuspendLayout()
        CType(Me.picWM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVPO.SuspendLayout()
        CType(Me.picVPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSEARCH2.SuspendLayout()
        CType(Me.picSEARCH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUSERS.SuspendLayout()
        CType(Me.picUSERS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDB.SuspendLayout()
        CType(Me.picDB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlS_WELCOME.SuspendLayout()
        Me.pnlMAIN.SuspendLayout()
        Me.pnlPIC.SuspendLayout()
        CType(Me.picIMAGE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSEARCH.SuspendLayout()
        Me.grpSEARCH.SuspendLayout()
        CType(Me.picSEARCHICO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.mnu_CONDITIONS.SuspendLayout()
        Me.mnu_ENTRIES.SuspendLayout()
        Me.mnu_ENTRYCHILDREN.SuspendLayout()
        Me.SuspendLayout()
        '
        'sSTAT
        '
        Me.sSTAT.BackColor = System.Drawing.SystemColors.Window
        Me.sSTAT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sSTAT_p1})
        Me.sSTAT.Location = New System.Drawing.Point(0, 505)
        Me.sSTAT.Name = "sSTAT"
        Me.sSTAT.Size = New System.Drawing.Size(1107, 22)
        Me.sSTAT.TabIndex = 0
        Me.sSTAT.Text = "StatusStrip1"
        '
        'sSTAT_p1
        '
        Me.sSTAT_p1.Name = "sSTAT_p1"
        Me.sSTAT_p1.Size = New System.Drawing.Size(17, 17)
        Me.sSTAT_p1.Text = "--"
        '
        'tstMAIN
        '
        Me.tstMAIN.BackColor = System.Drawing.SystemColors.Window
        Me.tstMAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboPERSON, Me.tst_Sep0, Me.tst_HOME, Me.tst_Sep1, Me.tst_MANAGE, Me.tst_ABOUT})
        Me.tstMAIN.Location = New System.Drawing.Point(0, 0)
        Me.tstMAIN.Name = "tstMAIN"
        Me.tstMAIN.Size = New System.Drawing.Size(1107, 27)
        Me.tstMAIN.TabIndex = 1
        '
        'cboPERSON
        '
        Me.cboPERSON.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPERSON.Enabled = False
        Me.cboPERSON.Name = "cboPERSON"
        Me.cboPERSON.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.cboPERSON.Size = New System.Drawing.Size(150, 27)
        '
        'tst_Sep0
        '
        Me.tst_Sep0.Name = "tst_Sep0"
        Me.tst_Sep0.Size = New System.Drawing.Size(6, 27)
        '
        'tst_HOME
        '
        Me.tst_HOME.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_HOME.Image = CType(resources.GetObject("tst_HOME.Image"), System.Drawing.Image)
        Me.tst_HOME.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_HOME.Name = "tst_HOME"
        Me.tst_HOME.Size = New System.Drawing.Size(23, 24)
        Me.tst_HOME.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tst_Sep1
        '
        Me.tst_Sep1.Name = "tst_Sep1"
        Me.tst_Sep1.Size = New System.Drawing.Size(6, 27)
        '
        'tst_MANAGE
        '
        Me.tst_MANAGE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tst_MAN_PHYSICIANS, Me.tst_MAN_MEDICINE, Me.tst_MAN_Sep, Me.tst_MAN_OVERVIEWS, Me.tst_MAN_SEARCH})
        Me.tst_MANAGE.Enabled = False
        Me.tst_MANAGE.Image = CType(resources.GetObject("tst_MANAGE.Image"), System.Drawing.Image)
        Me.tst_MANAGE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_MANAGE.Name = "tst_MANAGE"
        Me.tst_MANAGE.Size = New System.Drawing.Size(122, 24)
        Me.tst_MANAGE.Text = "Manage my lists"
        '
        'tst_MAN_PHYSICIANS
        '
        Me.tst_MAN_PHYSICIANS.Image = CType(resources.GetObject("tst_MAN_PHYSICIANS.Image"), System.Drawing.Image)
        Me.tst_MAN_PHYSICIANS.Name = "tst_MAN_PHYSICIANS"
        Me.tst_MAN_PHYSICIANS.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.tst_MAN_PHYSICIANS.Size = New System.Drawing.Size(184, 24)
        Me.tst_MAN_PHYSICIANS.Text = "Physicians"
        '
        'tst_MAN_MEDICINE
        '
        Me.tst_MAN_MEDICINE.Image = CType(resources.GetObject("tst_MAN_MEDICINE.Image"), System.Drawing.Image)
        Me.tst_MAN_MEDICINE.Name = "tst_MAN_MEDICINE"
        Me.tst_MAN_MEDICINE.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.tst_MAN_MEDICINE.Size = New System.Drawing.Size(184, 24)
        Me.tst_MAN_MEDICINE.Text = "Medicine"
        '
        'tst_MAN_Sep
        '
        Me.tst_MAN_Sep.Name = "tst_MAN_Sep"
        Me.tst_MAN_Sep.Size = New System.Drawing.Size(181, 6)
        '
        'tst_MAN_OVERVIEWS
        '
        Me.tst_MAN_OVERVIEWS.Image = CType(resources.GetObject("tst_MAN_OVERVIEWS.Image"), System.Drawing.Image)
        Me.tst_MAN_OVERVIEWS.Name = "tst_MAN_OVERVIEWS"
        Me.tst_MAN_OVERVIEWS.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.tst_MAN_OVERVIEWS.Size = New System.Drawing.Size(184, 24)
        Me.tst_MAN_OVERVIEWS.Text = "View/print overviews"
        '
        'tst_MAN_SEARCH
        '
        Me.tst_MAN_SEARCH.Name = "tst_MAN_SEARCH"
        Me.tst_MAN_SEARCH.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.tst_MAN_SEARCH.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.tst_MAN_SEARCH.Size = New System.Drawing.Size(184, 24)
        Me.tst_MAN_SEARCH.Text = "Search items"
        '
        'tst_ABOUT
        '
        Me.tst_ABOUT.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tst_ABOUT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_ABOUT.Image = CType(resources.GetObject("tst_ABOUT.Image"), System.Drawing.Image)
        Me.tst_ABOUT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_ABOUT.Name = "tst_ABOUT"
        Me.tst_ABOUT.Size = New System.Drawing.Size(23, 24)
        '
        'spltMAIN
        '
        Me.spltMAIN.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.spltMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltMAIN.Location = New System.Drawing.Point(0, 27)
        Me.spltMAIN.Name = "spltMAIN"
        '
        'spltMAIN.Panel1
        '
        Me.spltMAIN.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.spltMAIN.Panel1.Controls.Add(Me.spltSUBTOPIC)
        '
        'spltMAIN.Panel2
        '
        Me.spltMAIN.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.spltMAIN.Panel2.Controls.Add(Me.pnlOVERPRT)
        Me.spltMAIN.Panel2.Controls.Add(Me.pnlDETAIL)
        Me.spltMAIN.Panel2.Controls.Add(Me.pnlWELCOME)
        Me.spltMAIN.Panel2.Controls.Add(Me.pnlMAIN)
        Me.spltMAIN.Panel2.Controls.Add(Me.pnlPIC)
        Me.spltMAIN.Panel2.Controls.Add(Me.pnlSEARCH)
        Me.spltMAIN.Size = New System.Drawing.Size(1107, 478)
        Me.spltMAIN.SplitterDistance = 281
        Me.spltMAIN.SplitterWidth = 1
        Me.spltMAIN.TabIndex = 2
        '
        'spltSUBTOPIC
        '
        Me.spltSUBTOPIC.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.spltSUBTOPIC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltSUBTOPIC.Location = New System.Drawing.Point(0, 0)
        Me.spltSUBTOPIC.Name = "spltSUBTOPIC"
        Me.spltSUBTOPIC.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spltSUBTOPIC.Panel1
        '
        Me.spltSUBTOPIC.Panel1.Controls.Add(Me.tstCOND)
        '
        'spltSUBTOPIC.Panel2
        '
        Me.spltSUBTOPIC.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.spltSUBTOPIC.Panel2.Controls.Add(Me.lstCOND_ITEMS)
        Me.spltSUBTOPIC.Panel2.Controls.Add(Me.tstCOND_ITEMS)
        Me.spltSUBTOPIC.Panel2.Controls.Add(Me.pnlENTRY)
        Me.spltSUBTOPIC.Size = New System.Drawing.Size(281, 478)
        Me.spltSUBTOPIC.SplitterDistance = 153
        Me.spltSUBTOPIC.SplitterWidth = 1
        Me.spltSUBTOPIC.TabIndex = 2
        '
        'tstCOND
        '
        Me.tstCOND.BackColor = System.Drawing.SystemColors.Window
        Me.tstCOND.Dock = System.Windows.Forms.DockStyle.Left
        Me.tstCOND.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstCOND_ADD, Me.tstCOND_Sep0, Me.tstCOND_DEL})
        Me.tstCOND.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tstCOND.Location = New System.Drawing.Point(0, 0)
        Me.tstCOND.Name = "tstCOND"
        Me.tstCOND.Size = New System.Drawing.Size(24, 153)
        Me.tstCOND.TabIndex = 4
        Me.tstCOND.Text = "TOPICS"
        Me.tstCOND.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical270
        '
        'tstCOND_ADD
        '
        Me.tstCOND_ADD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstCOND_ADD.Image = CType(resources.GetObject("tstCOND_ADD.Image"), System.Drawing.Image)
        Me.tstCOND_ADD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstCOND_ADD.Margin = New System.Windows.Forms.Padding(0, 20, 0, 2)
        Me.tstCOND_ADD.Name = "tstCOND_ADD"
        Me.tstCOND_ADD.Size = New System.Drawing.Size(21, 20)
        '
        'tstCOND_Sep0
        '
        Me.tstCOND_Sep0.Name = "tstCOND_Sep0"
        Me.tstCOND_Sep0.Size = New System.Drawing.Size(21, 6)
        Me.tstCOND_Sep0.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical270
        '
        'tstCOND_DEL
        '
        Me.tstCOND_DEL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstCOND_DEL.Image = CType(resources.GetObject("tstCOND_DEL.Image"), System.Drawing.Image)
        Me.tstCOND_DEL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstCOND_DEL.Name = "tstCOND_DEL"
        Me.tstCOND_DEL.Size = New System.Drawing.Size(21, 20)
        '
        'lstCOND_ITEMS
        '
        Me.lstCOND_ITEMS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.COL_COND_ITEMS_ITEM, Me.COL_COND_ITEMS_ITEM2})
        Me.lstCOND_ITEMS.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewGroup2.Header = "-"
        ListViewGroup2.Name = "GRP_UPCOMING"
        ListViewGroup3.Header = "-"
        ListViewGroup3.Name = "GRP_ENTRIES"
        ListViewGroup1.Header = "-"
        ListViewGroup1.Name = "GRP_FILES"
        Me.lstCOND_ITEMS.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup2, ListViewGroup3, ListViewGroup1})
        Me.lstCOND_ITEMS.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstCOND_ITEMS.HideSelection = False
        Me.lstCOND_ITEMS.Location = New System.Drawing.Point(24, 24)
        Me.lstCOND_ITEMS.Name = "lstCOND_ITEMS"
        Me.lstCOND_ITEMS.Size = New System.Drawing.Size(257, 300)
        Me.lstCOND_ITEMS.TabIndex = 0
        Me.lstCOND_ITEMS.UseCompatibleStateImageBehavior = False
        Me.lstCOND_ITEMS.View = System.Windows.Forms.View.Details
        '
        'COL_COND_ITEMS_ITEM
        '
        Me.COL_COND_ITEMS_ITEM.Text = ""
        Me.COL_COND_ITEMS_ITEM.Width = 185
        '
        'COL_COND_ITEMS_ITEM2
        '
        Me.COL_COND_ITEMS_ITEM2.Text = ""
        '
        'tstCOND_ITEMS
        '
        Me.tstCOND_ITEMS.BackColor = System.Drawing.SystemColors.Window
        Me.tstCOND_ITEMS.Dock = System.Windows.Forms.DockStyle.Left
        Me.tstCOND_ITEMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstCOND_ITEM_ADD, Me.tstCOND_ITEM_Sep0, Me.tstCOND_ITEM_DEL})
        Me.tstCOND_ITEMS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tstCOND_ITEMS.Location = New System.Drawing.Point(0, 24)
        Me.tstCOND_ITEMS.Name = "tstCOND_ITEMS"
        Me.tstCOND_ITEMS.Size = New System.Drawing.Size(24, 300)
        Me.tstCOND_ITEMS.TabIndex = 5
        Me.tstCOND_ITEMS.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical270
        '
        'tstCOND_ITEM_ADD
        '
        Me.tstCOND_ITEM_ADD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstCOND_ITEM_ADD.Image = CType(resources.GetObject("tstCOND_ITEM_ADD.Image"), System.Drawing.Image)
        Me.tstCOND_ITEM_ADD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstCOND_ITEM_ADD.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.tstCOND_ITEM_ADD.Name = "tstCOND_ITEM_ADD"
        Me.tstCOND_ITEM_ADD.Size = New System.Drawing.Size(21, 20)
        '
        'tstCOND_ITEM_Sep0
        '
        Me.tstCOND_ITEM_Sep0.Name = "tstCOND_ITEM_Sep0"
        Me.tstCOND_ITEM_Sep0.Size = New System.Drawing.Size(21, 6)
        Me.tstCOND_ITEM_Sep0.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical270
        '
        'tstCOND_ITEM_DEL
        '
        Me.tstCOND_ITEM_DEL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstCOND_ITEM_DEL.Image = CType(resources.GetObject("tstCOND_ITEM_DEL.Image"), System.Drawing.Image)
        Me.tstCOND_ITEM_DEL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstCOND_ITEM_DEL.Name = "tstCOND_ITEM_DEL"
        Me.tstCOND_ITEM_DEL.Size = New System.Drawing.Size(21, 20)
        '
        'pnlENTRY
        '
        Me.pnlENTRY.Controls.Add(Me.lblENTRYNAME)
        Me.pnlENTRY.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlENTRY.Location = New System.Drawing.Point(0, 0)
        Me.pnlENTRY.Name = "pnlENTRY"
        Me.pnlENTRY.Size = New System.Drawing.Size(281, 24)
        Me.pnlENTRY.TabIndex = 2
        '
        'lblENTRYNAME
        '
        Me.lblENTRYNAME.AutoSize = True
        Me.lblENTRYNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblENTRYNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblENTRYNAME.Location = New System.Drawing.Point(3, 5)
        Me.lblENTRYNAME.Name = "lblENTRYNAME"
        Me.lblENTRYNAME.Size = New System.Drawing.Size(11, 13)
        Me.lblENTRYNAME.TabIndex = 0
        Me.lblENTRYNAME.Text = "-"
        '
        'pnlOVERPRT
        '
        Me.pnlOVERPRT.Controls.Add(Me.pnlOP_ADV)
        Me.pnlOVERPRT.Controls.Add(Me.pnlOP_TEMPLATES)
        Me.pnlOVERPRT.Location = New System.Drawing.Point(30, 20)
        Me.pnlOVERPRT.Name = "pnlOVERPRT"
        Me.pnlOVERPRT.Size = New System.Drawing.Size(783, 447)
        Me.pnlOVERPRT.TabIndex = 7
        Me.pnlOVERPRT.Visible = False
        '
        'pnlOP_ADV
        '
        Me.pnlOP_ADV.Controls.Add(Me.pnlADV_CTRLS)
        Me.pnlOP_ADV.Controls.Add(Me.tstOP_ADV)
        Me.pnlOP_ADV.Controls.Add(Me.dgvOVERVIEW)
        Me.pnlOP_ADV.Location = New System.Drawing.Point(0, 2)
        Me.pnlOP_ADV.Name = "pnlOP_ADV"
        Me.pnlOP_ADV.Size = New System.Drawing.Size(763, 252)
        Me.pnlOP_ADV.TabIndex = 14
        '
        'pnlADV_CTRLS
        '
        Me.pnlADV_CTRLS.Controls.Add(Me.trvOVERVIEW_p3)
        Me.pnlADV_CTRLS.Controls.Add(Me.trvOVERVIEW_p2)
        Me.pnlADV_CTRLS.Controls.Add(Me.trvOVERVIEW_p1)
        Me.pnlADV_CTRLS.Controls.Add(Me.trvOVERVIEW)
        Me.pnlADV_CTRLS.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlADV_CTRLS.Location = New System.Drawing.Point(0, 25)
        Me.pnlADV_CTRLS.Name = "pnlADV_CTRLS"
        Me.pnlADV_CTRLS.Size = New System.Drawing.Size(763, 119)
        Me.pnlADV_CTRLS.TabIndex = 10
        '
        'trvOVERVIEW_p3
        '
        Me.trvOVERVIEW_p3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvOVERVIEW_p3.CheckBoxes = True
        Me.trvOVERVIEW_p3.Location = New System.Drawing.Point(442, 3)
        Me.trvOVERVIEW_p3.Name = "trvOVERVIEW_p3"
        TreeNode1.Name = "Node1"
        TreeNode1.Tag = "trvP01"
        TreeNode1.Text = "By topic"
        TreeNode2.Name = "Node2"
        TreeNode2.Tag = "trvP02"
        TreeNode2.Text = "By entry"
        TreeNode3.Name = "Node3"
        TreeNode3.Tag = "trvP03"
        TreeNode3.Text = "By date"
        TreeNode4.Name = "Node0"
        TreeNode4.Tag = "trvP0"
        TreeNode4.Text = "Files"
        Me.trvOVERVIEW_p3.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode4})
        Me.trvOVERVIEW_p3.ShowRootLines = False
        Me.trvOVERVIEW_p3.Size = New System.Drawing.Size(135, 113)
        Me.trvOVERVIEW_p3.TabIndex = 4
        '
        'trvOVERVIEW_p2
        '
        Me.trvOVERVIEW_p2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvOVERVIEW_p2.CheckBoxes = True
        Me.trvOVERVIEW_p2.Location = New System.Drawing.Point(308, 3)
        Me.trvOVERVIEW_p2.Name = "trvOVERVIEW_p2"
        TreeNode5.Name = "Node1"
        TreeNode5.Tag = "trvP01"
        TreeNode5.Text = "By physicians"
        TreeNode6.Name = "Node2"
        TreeNode6.Tag = "trvP02"
        TreeNode6.Text = "By topic"
        TreeNode7.Name = "Node3"
        TreeNode7.Tag = "trvP03"
        TreeNode7.Text = "By entry"
        TreeNode8.Name = "Node0"
        TreeNode8.Tag = "trvP04"
        TreeNode8.Text = "By date"
        TreeNode9.Name = "Node0"
        TreeNode9.Tag = "trvP0"
        TreeNode9.Text = "Physicians"
        Me.trvOVERVIEW_p2.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode9})
        Me.trvOVERVIEW_p2.ShowRootLines = False
        Me.trvOVERVIEW_p2.Size = New System.Drawing.Size(128, 113)
        Me.trvOVERVIEW_p2.TabIndex = 3
        '
        'trvOVERVIEW_p1
        '
        Me.trvOVERVIEW_p1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvOVERVIEW_p1.CheckBoxes = True
        Me.trvOVERVIEW_p1.Location = New System.Drawing.Point(154, 3)
        Me.trvOVERVIEW_p1.Name = "trvOVERVIEW_p1"
        TreeNode10.Name = "Node1"
        TreeNode10.Tag = "trvM01"
        TreeNode10.Text = "By medicine"
        TreeNode11.Name = "Node2"
        TreeNode11.Tag = "trvM02"
        TreeNode11.Text = "By topic"
        TreeNode12.Name = "Node3"
        TreeNode12.Tag = "trvM03"
        TreeNode12.Text = "By entry"
        TreeNode13.Name = "Node5"
        TreeNode13.Tag = "trvM04"
        TreeNode13.Text = "By physician"
        TreeNode14.Name = "Node6"
        TreeNode14.Tag = "trvM05"
        TreeNode14.Text = "By date"
        TreeNode15.Name = "Node0"
        TreeNode15.Tag = "trvM06"
        TreeNode15.Text = "Only currently in use"
        TreeNode16.Name = "Node0"
        TreeNode16.Tag = "trvM0"
        TreeNode16.Text = "Medicine"
        Me.trvOVERVIEW_p1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode16})
        Me.trvOVERVIEW_p1.ShowRootLines = False
        Me.trvOVERVIEW_p1.Size = New System.Drawing.Size(149, 113)
        Me.trvOVERVIEW_p1.TabIndex = 2
        '
        'trvOVERVIEW
        '
        Me.trvOVERVIEW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvOVERVIEW.CheckBoxes = True
        Me.trvOVERVIEW.Location = New System.Drawing.Point(12, 3)
        Me.trvOVERVIEW.Name = "trvOVERVIEW"
        TreeNode17.Name = "Node0"
        TreeNode17.Tag = "trvN01"
        TreeNode17.Text = "By topic"
        TreeNode18.Name = "Node2"
        TreeNode18.Tag = "trvN03"
        TreeNode18.Text = "By entry"
        TreeNode19.Name = "Node3"
        TreeNode19.Tag = "trvN04"
        TreeNode19.Text = "By physician"
        TreeNode20.Name = "Node4"
        TreeNode20.Tag = "trvN05"
        TreeNode20.Text = "By date"
        TreeNode21.Name = "trvN1"
        TreeNode21.Tag = "trvN0"
        TreeNode21.Text = "Topics"
        Me.trvOVERVIEW.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode21})
        Me.trvOVERVIEW.ShowRootLines = False
        Me.trvOVERVIEW.Size = New System.Drawing.Size(137, 113)
        Me.trvOVERVIEW.TabIndex = 1
        '
        'tstOP_ADV
        '
        Me.tstOP_ADV.BackColor = System.Drawing.SystemColors.Window
        Me.tstOP_ADV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tst_OV_TEMPLATES, Me.tst_OV_Sep0, Me.tst_OV_PP, Me.tst_OV_PRINT, Me.tst_OV_PS, Me.tst_OV_Sep1, Me.tst_OV_COLS, Me.tst_PV_Sep2, Me.tst_OV_EXP, Me.tst_OV_CC, Me.tst_OV_KEYS, Me.tst_OV_RECS})
        Me.tstOP_ADV.Location = New System.Drawing.Point(0, 0)
        Me.tstOP_ADV.Name = "tstOP_ADV"
        Me.tstOP_ADV.Size = New System.Drawing.Size(763, 25)
        Me.tstOP_ADV.TabIndex = 9
        '
        'tst_OV_TEMPLATES
        '
        Me.tst_OV_TEMPLATES.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_TEMPLATES.Image = CType(resources.GetObject("tst_OV_TEMPLATES.Image"), System.Drawing.Image)
        Me.tst_OV_TEMPLATES.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_TEMPLATES.Name = "tst_OV_TEMPLATES"
        Me.tst_OV_TEMPLATES.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_TEMPLATES.ToolTipText = "Return to templates"
        '
        'tst_OV_Sep0
        '
        Me.tst_OV_Sep0.Name = "tst_OV_Sep0"
        Me.tst_OV_Sep0.Size = New System.Drawing.Size(6, 25)
        '
        'tst_OV_PP
        '
        Me.tst_OV_PP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_PP.Image = CType(resources.GetObject("tst_OV_PP.Image"), System.Drawing.Image)
        Me.tst_OV_PP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_PP.Name = "tst_OV_PP"
        Me.tst_OV_PP.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_PP.ToolTipText = "Print preview"
        '
        'tst_OV_PRINT
        '
        Me.tst_OV_PRINT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_PRINT.Image = CType(resources.GetObject("tst_OV_PRINT.Image"), System.Drawing.Image)
        Me.tst_OV_PRINT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_PRINT.Name = "tst_OV_PRINT"
        Me.tst_OV_PRINT.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_PRINT.ToolTipText = "Print"
        '
        'tst_OV_PS
        '
        Me.tst_OV_PS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_PS.Image = CType(resources.GetObject("tst_OV_PS.Image"), System.Drawing.Image)
        Me.tst_OV_PS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_PS.Name = "tst_OV_PS"
        Me.tst_OV_PS.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_PS.ToolTipText = "Printing page setup"
        '
        'tst_OV_Sep1
        '
        Me.tst_OV_Sep1.Name = "tst_OV_Sep1"
        Me.tst_OV_Sep1.Size = New System.Drawing.Size(6, 25)
        '
        'tst_OV_COLS
        '
        Me.tst_OV_COLS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_COLS.Image = CType(resources.GetObject("tst_OV_COLS.Image"), System.Drawing.Image)
        Me.tst_OV_COLS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_COLS.Name = "tst_OV_COLS"
        Me.tst_OV_COLS.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_COLS.Text = "Show/hide columns"
        '
        'tst_PV_Sep2
        '
        Me.tst_PV_Sep2.Name = "tst_PV_Sep2"
        Me.tst_PV_Sep2.Size = New System.Drawing.Size(6, 25)
        '
        'tst_OV_EXP
        '
        Me.tst_OV_EXP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_EXP.Image = CType(resources.GetObject("tst_OV_EXP.Image"), System.Drawing.Image)
        Me.tst_OV_EXP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_EXP.Name = "tst_OV_EXP"
        Me.tst_OV_EXP.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_EXP.ToolTipText = "Export data"
        '
        'tst_OV_CC
        '
        Me.tst_OV_CC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_CC.Image = CType(resources.GetObject("tst_OV_CC.Image"), System.Drawing.Image)
        Me.tst_OV_CC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_CC.Name = "tst_OV_CC"
        Me.tst_OV_CC.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_CC.ToolTipText = "Copy selected cells to clipboard"
        '
        'tst_OV_KEYS
        '
        Me.tst_OV_KEYS.CheckOnClick = True
        Me.tst_OV_KEYS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tst_OV_KEYS.Image = CType(resources.GetObject("tst_OV_KEYS.Image"), System.Drawing.Image)
        Me.tst_OV_KEYS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_OV_KEYS.Name = "tst_OV_KEYS"
        Me.tst_OV_KEYS.Size = New System.Drawing.Size(23, 22)
        Me.tst_OV_KEYS.Text = "Enable GUIDs display"
        Me.tst_OV_KEYS.ToolTipText = "Enable GUIDs display"
        '
        'tst_OV_RECS
        '
        Me.tst_OV_RECS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tst_OV_RECS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tst_OV_RECS.Name = "tst_OV_RECS"
        Me.tst_OV_RECS.Size = New System.Drawing.Size(12, 22)
        Me.tst_OV_RECS.Text = "-"
        Me.tst_OV_RECS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvOVERVIEW
        '
        Me.dgvOVERVIEW.AllowUserToAddRows = False
        Me.dgvOVERVIEW.AllowUserToDeleteRows = False
        Me.dgvOVERVIEW.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOVERVIEW.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOVERVIEW.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOVERVIEW.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvOVERVIEW.Location = New System.Drawing.Point(71, 150)
        Me.dgvOVERVIEW.Name = "dgvOVERVIEW"
        Me.dgvOVERVIEW.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOVERVIEW.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvOVERVIEW.Size = New System.Drawing.Size(195, 89)
        Me.dgvOVERVIEW.TabIndex = 8
        '
        'pnlOP_TEMPLATES
        '
        Me.pnlOP_TEMPLATES.AutoScroll = True
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lblADV)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lblPH)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lblTH)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lblMUH)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lblCMU)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lnkADV)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.picB4)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lnkPH)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.picB3)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lnkTH)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.picB2)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.picB1)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lnkMUH)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.lnkCMU)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.picB0)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.picOVERPRT_INFO)
        Me.pnlOP_TEMPLATES.Controls.Add(Me.pnlOVERPRT_TITLE)
        Me.pnlOP_TEMPLATES.Location = New System.Drawing.Point(13, 11)
        Me.pnlOP_TEMPLATES.Name = "pnlOP_TEMPLATES"
        Me.pnlOP_TEMPLATES.Size = New System.Drawing.Size(733, 421)
        Me.pnlOP_TEMPLATES.TabIndex = 12
        Me.pnlOP_TEMPLATES.Visible = False
        '
        'lblADV
        '
        Me.lblADV.AutoSize = True
        Me.lblADV.Location = New System.Drawing.Point(64, 312)
        Me.lblADV.Name = "lblADV"
        Me.lblADV.Size = New System.Drawing.Size(224, 13)
        Me.lblADV.TabIndex = 60
        Me.lblADV.Text = "Allows the user to generate custom made lists."
        '
        'lblPH
        '
        Me.lblPH.AutoSize = True
        Me.lblPH.Location = New System.Drawing.Point(65, 266)
        Me.lblPH.Name = "lblPH"
        Me.lblPH.Size = New System.Drawing.Size(289, 13)
        Me.lblPH.TabIndex = 59
        Me.lblPH.Text = "Creates a list of all the entries related to a specific physician."
        '
        'lblTH
        '
        Me.lblTH.AutoSize = True
        Me.lblTH.Location = New System.Drawing.Point(65, 220)
        Me.lblTH.Name = "lblTH"
        Me.lblTH.Size = New System.Drawing.Size(194, 13)
        Me.lblTH.TabIndex = 58
        Me.lblTH.Text = "Creates a list of all the entries of a topic."
        '
        'lblMUH
        '
        Me.lblMUH.AutoSize = True
        Me.lblMUH.Location = New System.Drawing.Point(65, 174)
        Me.lblMUH.Name = "lblMUH"
        Me.lblMUH.Size = New System.Drawing.Size(248, 13)
        Me.lblMUH.TabIndex = 57
        Me.lblMUH.Text = "Creates a list of medicine that was used in the past."
        '
        'lblCMU
        '
        Me.lblCMU.AutoSize = True
        Me.lblCMU.Location = New System.Drawing.Point(65, 128)
        Me.lblCMU.Name = "lblCMU"
        Me.lblCMU.Size = New System.Drawing.Size(396, 13)
        Me.lblCMU.TabIndex = 56
        Me.lblCMU.Text = "Creates a list of medicine currently in use or medicine that will be used in the " &
    "future."
        '
        'lnkADV
        '
        Me.lnkADV.AutoSize = True
        Me.lnkADV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkADV.Location = New System.Drawing.Point(64, 292)
        Me.lnkADV.Name = "lnkADV"
        Me.lnkADV.Size = New System.Drawing.Size(162, 16)
        Me.lnkADV.TabIndex = 55
        Me.lnkADV.TabStop = True
        Me.lnkADV.Text = "Advanced (setup my own)"
        '
        'picB4
        '
        Me.picB4.Image = CType(resources.GetObject("picB4.Image"), System.Drawing.Image)
        Me.picB4.Location = New System.Drawing.Point(23, 284)
        Me.picB4.Name = "picB4"
        Me.picB4.Size = New System.Drawing.Size(32, 32)
        Me.picB4.TabIndex = 54
        Me.picB4.TabStop = False
        '
        'lnkPH
        '
        Me.lnkPH.AutoSize = True
        Me.lnkPH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkPH.Location = New System.Drawing.Point(64, 246)
        Me.lnkPH.Name = "lnkPH"
        Me.lnkPH.Size = New System.Drawing.Size(108, 16)
        Me.lnkPH.TabIndex = 53
        Me.lnkPH.TabStop = True
        Me.lnkPH.Text = "Physician history"
        '
        'picB3
        '
        Me.picB3.Image = CType(resources.GetObject("picB3.Image"), System.Drawing.Image)
        Me.picB3.Location = New System.Drawing.Point(23, 238)
        Me.picB3.Name = "picB3"
        Me.picB3.Size = New System.Drawing.Size(32, 32)
        Me.picB3.TabIndex = 52
        Me.picB3.TabStop = False
        '
        'lnkTH
        '
        Me.lnkTH.AutoSize = True
        Me.lnkTH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkTH.Location = New System.Drawing.Point(64, 200)
        Me.lnkTH.Name = "lnkTH"
        Me.lnkTH.Size = New System.Drawing.Size(85, 16)
        Me.lnkTH.TabIndex = 51
        Me.lnkTH.TabStop = True
        Me.lnkTH.Text = "Topic history"
        '
        'picB2
        '
        Me.picB2.Image = CType(resources.GetObject("picB2.Image"), System.Drawing.Image)
        Me.picB2.Location = New System.Drawing.Point(23, 192)
        Me.picB2.Name = "picB2"
        Me.picB2.Size = New System.Drawing.Size(32, 32)
        Me.picB2.TabIndex = 50
        Me.picB2.TabStop = False
        '
        'picB1
        '
        Me.picB1.Image = CType(resources.GetObject("picB1.Image"), System.Drawing.Image)
        Me.picB1.Location = New System.Drawing.Point(23, 146)
        Me.picB1.Name = "picB1"
        Me.picB1.Size = New System.Drawing.Size(32, 32)
        Me.picB1.TabIndex = 49
        Me.picB1.TabStop = False
        '
        'lnkMUH
        '
        Me.lnkMUH.AutoSize = True
        Me.lnkMUH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkMUH.Location = New System.Drawing.Point(64, 154)
        Me.lnkMUH.Name = "lnkMUH"
        Me.lnkMUH.Size = New System.Drawing.Size(130, 16)
        Me.lnkMUH.TabIndex = 48
        Me.lnkMUH.TabStop = True
        Me.lnkMUH.Text = "Medicine use history"
        '
        'lnkCMU
        '
        Me.lnkCMU.AutoSize = True
        Me.lnkCMU.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkCMU.Location = New System.Drawing.Point(64, 108)
        Me.lnkCMU.Name = "lnkCMU"
        Me.lnkCMU.Size = New System.Drawing.Size(133, 16)
        Me.lnkCMU.TabIndex = 47
        Me.lnkCMU.TabStop = True
        Me.lnkCMU.Text = "Current medicine use"
        '
        'picB0
        '
        Me.picB0.Image = CType(resources.GetObject("picB0.Image"), System.Drawing.Image)
        Me.picB0.Location = New System.Drawing.Point(23, 100)
        Me.picB0.Name = "picB0"
        Me.picB0.Size = New System.Drawing.Size(32, 32)
        Me.picB0.TabIndex = 46
        Me.picB0.TabStop = False
        '
        'picOVERPRT_INFO
        '
        Me.picOVERPRT_INFO.Image = CType(resources.GetObject("picOVERPRT_INFO.Image"), System.Drawing.Image)
        Me.picOVERPRT_INFO.Location = New System.Drawing.Point(570, 13)
        Me.picOVERPRT_INFO.Name = "picOVERPRT_INFO"
        Me.picOVERPRT_INFO.Size = New System.Drawing.Size(158, 175)
        Me.picOVERPRT_INFO.TabIndex = 37
        Me.picOVERPRT_INFO.TabStop = False
        '
        'pnlOVERPRT_TITLE
        '
        Me.pnlOVERPRT_TITLE.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlOVERPRT_TITLE.Controls.Add(Me.lblVPO)
        Me.pnlOVERPRT_TITLE.Location = New System.Drawing.Point(11, 13)
        Me.pnlOVERPRT_TITLE.Name = "pnlOVERPRT_TITLE"
        Me.pnlOVERPRT_TITLE.Size = New System.Drawing.Size(279, 56)
        Me.pnlOVERPRT_TITLE.TabIndex = 36
        '
        'lblVPO
        '
        Me.lblVPO.AutoSize = True
        Me.lblVPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVPO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblVPO.Location = New System.Drawing.Point(18, 20)
        Me.lblVPO.Name = "lblVPO"
        Me.lblVPO.Size = New System.Drawing.Size(150, 16)
        Me.lblVPO.TabIndex = 2
        Me.lblVPO.Text = "View/print overviews"
        '
        'pnlDETAIL
        '
        Me.pnlDETAIL.Controls.Add(Me.picLOGO)
        Me.pnlDETAIL.Controls.Add(Me.btnPRT)
        Me.pnlDETAIL.Controls.Add(Me.dtENTRY_TIME)
        Me.pnlDETAIL.Controls.Add(Me.chkOUTLOOK)
        Me.pnlDETAIL.Controls.Add(Me.lblMEDINST)
        Me.pnlDETAIL.Controls.Add(Me.cboPHYSICIAN)
        Me.pnlDETAIL.Controls.Add(Me.lblPHYSICIAN)
        Me.pnlDETAIL.Controls.Add(Me.lstENTRYCHILDREN)
        Me.pnlDETAIL.Controls.Add(Me.txtCONTENT)
        Me.pnlDETAIL.Controls.Add(Me.lblCONTENT)
        Me.pnlDETAIL.Controls.Add(Me.dtENTRY)
        Me.pnlDETAIL.Controls.Add(Me.lblDATE)
        Me.pnlDETAIL.Controls.Add(Me.btnADD)
        Me.pnlDETAIL.Controls.Add(Me.txtENTRY)
        Me.pnlDETAIL.Controls.Add(Me.lblNAME)
        Me.pnlDETAIL.Controls.Add(Me.pnlINFO)
        Me.pnlDETAIL.Location = New System.Drawing.Point(15, 16)
        Me.pnlDETAIL.Name = "pnlDETAIL"
        Me.pnlDETAIL.Size = New System.Drawing.Size(773, 440)
        Me.pnlDETAIL.TabIndex = 1
        Me.pnlDETAIL.Visible = False
        '
        'picLOGO
        '
        Me.picLOGO.Location = New System.Drawing.Point(623, 392)
        Me.picLOGO.Name = "picLOGO"
        Me.picLOGO.Size = New System.Drawing.Size(144, 41)
        Me.picLOGO.TabIndex = 37
        Me.picLOGO.TabStop = False
        '
        'btnPRT
        '
        Me.btnPRT.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnPRT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPRT.Image = CType(resources.GetObject("btnPRT.Image"), System.Drawing.Image)
        Me.btnPRT.Location = New System.Drawing.Point(215, 396)
        Me.btnPRT.Name = "btnPRT"
        Me.btnPRT.Size = New System.Drawing.Size(44, 37)
        Me.btnPRT.TabIndex = 33
        Me.btnPRT.UseVisualStyleBackColor = True
        '
        'dtENTRY_TIME
        '
        Me.dtENTRY_TIME.CustomFormat = "HH:mm"
        Me.dtENTRY_TIME.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtENTRY_TIME.Location = New System.Drawing.Point(316, 124)
        Me.dtENTRY_TIME.Name = "dtENTRY_TIME"
        Me.dtENTRY_TIME.ShowUpDown = True
        Me.dtENTRY_TIME.Size = New System.Drawing.Size(58, 20)
        Me.dtENTRY_TIME.TabIndex = 2
        '
        'chkOUTLOOK
        '
        Me.chkOUTLOOK.AutoSize = True
        Me.chkOUTLOOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkOUTLOOK.Location = New System.Drawing.Point(96, 150)
        Me.chkOUTLOOK.Name = "chkOUTLOOK"
        Me.chkOUTLOOK.Size = New System.Drawing.Size(154, 17)
        Me.chkOUTLOOK.TabIndex = 3
        Me.chkOUTLOOK.Text = "Add appointment to agenda"
        Me.chkOUTLOOK.UseVisualStyleBackColor = True
        '
        'lblMEDINST
        '
        Me.lblMEDINST.AutoSize = True
        Me.lblMEDINST.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMEDINST.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblMEDINST.Location = New System.Drawing.Point(93, 208)
        Me.lblMEDINST.Name = "lblMEDINST"
        Me.lblMEDINST.Size = New System.Drawing.Size(12, 16)
        Me.lblMEDINST.TabIndex = 32
        Me.lblMEDINST.Text = "-"
        '
        'cboPHYSICIAN
        '
        Me.cboPHYSICIAN.BackColor = System.Drawing.SystemColors.Window
        Me.cboPHYSICIAN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPHYSICIAN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboPHYSICIAN.FormattingEnabled = True
        Me.cboPHYSICIAN.Location = New System.Drawing.Point(93, 175)
        Me.cboPHYSICIAN.Name = "cboPHYSICIAN"
        Me.cboPHYSICIAN.Size = New System.Drawing.Size(281, 21)
        Me.cboPHYSICIAN.TabIndex = 4
        '
        'lblPHYSICIAN
        '
        Me.lblPHYSICIAN.AutoSize = True
        Me.lblPHYSICIAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPHYSICIAN.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblPHYSICIAN.Location = New System.Drawing.Point(11, 176)
        Me.lblPHYSICIAN.Name = "lblPHYSICIAN"
        Me.lblPHYSICIAN.Size = New System.Drawing.Size(75, 16)
        Me.lblPHYSICIAN.TabIndex = 31
        Me.lblPHYSICIAN.Text = "Physician"
        '
        'lstENTRYCHILDREN
        '
        Me.lstENTRYCHILDREN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstENTRYCHILDREN.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.COL_FILENAME, Me.COL_FILESIZE, Me.COL_DURATION, Me.COL_EXTRA})
        Me.lstENTRYCHILDREN.FullRowSelect = True
        ListViewGroup4.Header = ""
        ListViewGroup4.Name = "GRP_MEDICINE"
        ListViewGroup5.Header = ""
        ListViewGroup5.Name = "GRP_FILES"
        ListViewGroup6.Header = ""
        ListViewGroup6.Name = "GRP_PTIME"
        Me.lstENTRYCHILDREN.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup4, ListViewGroup5, ListViewGroup6})
        Me.lstENTRYCHILDREN.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstENTRYCHILDREN.HideSelection = False
        Me.lstENTRYCHILDREN.Location = New System.Drawing.Point(380, 15)
        Me.lstENTRYCHILDREN.Name = "lstENTRYCHILDREN"
        Me.lstENTRYCHILDREN.Size = New System.Drawing.Size(390, 334)
        Me.lstENTRYCHILDREN.SmallImageList = Me.imgICONS
        Me.lstENTRYCHILDREN.TabIndex = 7
        Me.lstENTRYCHILDREN.UseCompatibleStateImageBehavior = False
        Me.lstENTRYCHILDREN.View = System.Windows.Forms.View.Details
        '
        'COL_FILENAME
        '
        Me.COL_FILENAME.Text = "File"
        '
        'COL_FILESIZE
        '
        Me.COL_FILESIZE.Text = "Filesize"
        Me.COL_FILESIZE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'COL_DURATION
        '
        Me.COL_DURATION.Text = "Duration"
        '
        'COL_EXTRA
        '
        Me.COL_EXTRA.Text = ""
        '
        'imgICONS
        '
        Me.imgICONS.ImageStream = CType(resources.GetObject("imgICONS.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgICONS.TransparentColor = System.Drawing.Color.Transparent
        Me.imgICONS.Images.SetKeyName(0, "AddNewICO")
        Me.imgICONS.Images.SetKeyName(1, "CurMedICO")
        Me.imgICONS.Images.SetKeyName(2, "PITICO")
        Me.imgICONS.Images.SetKeyName(3, "1378601561_27159.ico")
        '
        'txtCONTENT
        '
        Me.txtCONTENT.AcceptsTab = True
        Me.txtCONTENT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCONTENT.Location = New System.Drawing.Point(96, 236)
        Me.txtCONTENT.MaxLength = 4000
        Me.txtCONTENT.Multiline = True
        Me.txtCONTENT.Name = "txtCONTENT"
        Me.txtCONTENT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCONTENT.Size = New System.Drawing.Size(278, 149)
        Me.txtCONTENT.TabIndex = 5
        '
        'lblCONTENT
        '
        Me.lblCONTENT.AutoSize = True
        Me.lblCONTENT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCONTENT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblCONTENT.Location = New System.Drawing.Point(10, 236)
        Me.lblCONTENT.Name = "lblCONTENT"
        Me.lblCONTENT.Size = New System.Drawing.Size(60, 16)
        Me.lblCONTENT.TabIndex = 29
        Me.lblCONTENT.Text = "Content"
        '
        'dtENTRY
        '
        Me.dtENTRY.Location = New System.Drawing.Point(96, 124)
        Me.dtENTRY.Name = "dtENTRY"
        Me.dtENTRY.Size = New System.Drawing.Size(214, 20)
        Me.dtENTRY.TabIndex = 1
        '
        'lblDATE
        '
        Me.lblDATE.AutoSize = True
        Me.lblDATE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDATE.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblDATE.Location = New System.Drawing.Point(11, 124)
        Me.lblDATE.Name = "lblDATE"
        Me.lblDATE.Size = New System.Drawing.Size(41, 16)
        Me.lblDATE.TabIndex = 27
        Me.lblDATE.Text = "Date"
        '
        'btnADD
        '
        Me.btnADD.Enabled = False
        Me.btnADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADD.Location = New System.Drawing.Point(265, 396)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(109, 37)
        Me.btnADD.TabIndex = 6
        Me.btnADD.Text = "&Add new entry"
        Me.btnADD.UseVisualStyleBackColor = True
        '
        'txtENTRY
        '
        Me.txtENTRY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtENTRY.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtENTRY.Location = New System.Drawing.Point(96, 93)
        Me.txtENTRY.MaxLength = 100
        Me.txtENTRY.Name = "txtENTRY"
        Me.txtENTRY.Size = New System.Drawing.Size(278, 20)
        Me.txtENTRY.TabIndex = 0
        '
        'lblNAME
        '
        Me.lblNAME.AutoSize = True
        Me.lblNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblNAME.Location = New System.Drawing.Point(11, 93)
        Me.lblNAME.Name = "lblNAME"
        Me.lblNAME.Size = New System.Drawing.Size(39, 16)
        Me.lblNAME.TabIndex = 25
        Me.lblNAME.Text = "Title"
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblENTRY)
        Me.pnlINFO.Controls.Add(Me.lblCOND)
        Me.pnlINFO.Location = New System.Drawing.Point(13, 15)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(360, 56)
        Me.pnlINFO.TabIndex = 24
        '
        'lblENTRY
        '
        Me.lblENTRY.AutoSize = True
        Me.lblENTRY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblENTRY.ForeColor = System.Drawing.SystemColors.Window
        Me.lblENTRY.Location = New System.Drawing.Point(18, 31)
        Me.lblENTRY.Name = "lblENTRY"
        Me.lblENTRY.Size = New System.Drawing.Size(13, 16)
        Me.lblENTRY.TabIndex = 3
        Me.lblENTRY.Text = "-"
        '
        'lblCOND
        '
        Me.lblCOND.AutoSize = True
        Me.lblCOND.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOND.ForeColor = System.Drawing.SystemColors.Window
        Me.lblCOND.Location = New System.Drawing.Point(18, 10)
        Me.lblCOND.Name = "lblCOND"
        Me.lblCOND.Size = New System.Drawing.Size(13, 16)
        Me.lblCOND.TabIndex = 2
        Me.lblCOND.Text = "-"
        '
        'pnlWELCOME
        '
        Me.pnlWELCOME.Controls.Add(Me.picWM)
        Me.pnlWELCOME.Controls.Add(Me.picINFO)
        Me.pnlWELCOME.Controls.Add(Me.pnlVPO)
        Me.pnlWELCOME.Controls.Add(Me.pnlSEARCH2)
        Me.pnlWELCOME.Controls.Add(Me.pnlUSERS)
        Me.pnlWELCOME.Controls.Add(Me.pnlDB)
        Me.pnlWELCOME.Controls.Add(Me.pnlS_WELCOME)
        Me.pnlWELCOME.Location = New System.Drawing.Point(15, 16)
        Me.pnlWELCOME.Name = "pnlWELCOME"
        Me.pnlWELCOME.Size = New System.Drawing.Size(764, 440)
        Me.pnlWELCOME.TabIndex = 3
        Me.pnlWELCOME.Visible = False
        '
        'picWM
        '
        Me.picWM.Image = CType(resources.GetObject("picWM.Image"), System.Drawing.Image)
        Me.picWM.Location = New System.Drawing.Point(584, 93)
        Me.picWM.Name = "picWM"
        Me.picWM.Size = New System.Drawing.Size(144, 45)
        Me.picWM.TabIndex = 37
        Me.picWM.TabStop = False
        Me.picWM.Visible = False
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(584, 10)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(144, 65)
        Me.picINFO.TabIndex = 36
        Me.picINFO.TabStop = False
        '
        'pnlVPO
        '
        Me.pnlVPO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlVPO.Controls.Add(Me.picVPO)
        Me.pnlVPO.Controls.Add(Me.lnkVPO)
        Me.pnlVPO.Location = New System.Drawing.Point(200, 277)
        Me.pnlVPO.Name = "pnlVPO"
        Me.pnlVPO.Size = New System.Drawing.Size(153, 141)
        Me.pnlVPO.TabIndex = 35
        '
        'picVPO
        '
        Me.picVPO.Image = CType(resources.GetObject("picVPO.Image"), System.Drawing.Image)
        Me.picVPO.Location = New System.Drawing.Point(28, 5)
        Me.picVPO.Name = "picVPO"
        Me.picVPO.Size = New System.Drawing.Size(95, 92)
        Me.picVPO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picVPO.TabIndex = 32
        Me.picVPO.TabStop = False
        '
        'lnkVPO
        '
        Me.lnkVPO.AutoSize = True
        Me.lnkVPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkVPO.Location = New System.Drawing.Point(11, 110)
        Me.lnkVPO.Name = "lnkVPO"
        Me.lnkVPO.Size = New System.Drawing.Size(130, 16)
        Me.lnkVPO.TabIndex = 31
        Me.lnkVPO.TabStop = True
        Me.lnkVPO.Text = "View/print overviews"
        '
        'pnlSEARCH2
        '
        Me.pnlSEARCH2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSEARCH2.Controls.Add(Me.picSEARCH)
        Me.pnlSEARCH2.Controls.Add(Me.lnkSEARCH)
        Me.pnlSEARCH2.Location = New System.Drawing.Point(11, 277)
        Me.pnlSEARCH2.Name = "pnlSEARCH2"
        Me.pnlSEARCH2.Size = New System.Drawing.Size(153, 141)
        Me.pnlSEARCH2.TabIndex = 34
        '
        'picSEARCH
        '
        Me.picSEARCH.Image = CType(resources.GetObject("picSEARCH.Image"), System.Drawing.Image)
        Me.picSEARCH.Location = New System.Drawing.Point(28, 5)
        Me.picSEARCH.Name = "picSEARCH"
        Me.picSEARCH.Size = New System.Drawing.Size(95, 92)
        Me.picSEARCH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSEARCH.TabIndex = 32
        Me.picSEARCH.TabStop = False
        '
        'lnkSEARCH
        '
        Me.lnkSEARCH.AutoSize = True
        Me.lnkSEARCH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkSEARCH.Location = New System.Drawing.Point(52, 110)
        Me.lnkSEARCH.Name = "lnkSEARCH"
        Me.lnkSEARCH.Size = New System.Drawing.Size(51, 16)
        Me.lnkSEARCH.TabIndex = 31
        Me.lnkSEARCH.TabStop = True
        Me.lnkSEARCH.Text = "Search"
        '
        'pnlUSERS
        '
        Me.pnlUSERS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlUSERS.Controls.Add(Me.picUSERS)
        Me.pnlUSERS.Controls.Add(Me.lnkUSERS)
        Me.pnlUSERS.Location = New System.Drawing.Point(200, 108)
        Me.pnlUSERS.Name = "pnlUSERS"
        Me.pnlUSERS.Size = New System.Drawing.Size(153, 141)
        Me.pnlUSERS.TabIndex = 33
        '
        'picUSERS
        '
        Me.picUSERS.Image = CType(resources.GetObject("picUSERS.Image"), System.Drawing.Image)
        Me.picUSERS.Location = New System.Drawing.Point(28, 5)
        Me.picUSERS.Name = "picUSERS"
        Me.picUSERS.Size = New System.Drawing.Size(95, 92)
        Me.picUSERS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picUSERS.TabIndex = 32
        Me.picUSERS.TabStop = False
        '
        'lnkUSERS
        '
        Me.lnkUSERS.AutoSize = True
        Me.lnkUSERS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkUSERS.Location = New System.Drawing.Point(30, 110)
        Me.lnkUSERS.Name = "lnkUSERS"
        Me.lnkUSERS.Size = New System.Drawing.Size(94, 16)
        Me.lnkUSERS.TabIndex = 31
        Me.lnkUSERS.TabStop = True
        Me.lnkUSERS.Text = "Manage users"
        '
        'pnlDB
        '
        Me.pnlDB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDB.Controls.Add(Me.picDB)
        Me.pnlDB.Controls.Add(Me.lnkDB)
        Me.pnlDB.Location = New System.Drawing.Point(11, 108)
        Me.pnlDB.Name = "pnlDB"
        Me.pnlDB.Size = New System.Drawing.Size(153, 141)
        Me.pnlDB.TabIndex = 31
        '
        'picDB
        '
        Me.picDB.Image = CType(resources.GetObject("picDB.Image"), System.Drawing.Image)
        Me.picDB.Location = New System.Drawing.Point(28, 5)
        Me.picDB.Name = "picDB"
        Me.picDB.Size = New System.Drawing.Size(95, 92)
        Me.picDB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDB.TabIndex = 32
        Me.picDB.TabStop = False
        '
        'lnkDB
        '
        Me.lnkDB.AutoSize = True
        Me.lnkDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkDB.Location = New System.Drawing.Point(2, 110)
        Me.lnkDB.Name = "lnkDB"
        Me.lnkDB.Size = New System.Drawing.Size(148, 16)
        Me.lnkDB.TabIndex = 31
        Me.lnkDB.TabStop = True
        Me.lnkDB.Text = "Manage your database"
        '
        'pnlS_WELCOME
        '
        Me.pnlS_WELCOME.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlS_WELCOME.Controls.Add(Me.lblMOTTO)
        Me.pnlS_WELCOME.Controls.Add(Me.lblINFO)
        Me.pnlS_WELCOME.Location = New System.Drawing.Point(11, 13)
        Me.pnlS_WELCOME.Name = "pnlS_WELCOME"
        Me.pnlS_WELCOME.Size = New System.Drawing.Size(279, 56)
        Me.pnlS_WELCOME.TabIndex = 25
        '
        'lblMOTTO
        '
        Me.lblMOTTO.AutoSize = True
        Me.lblMOTTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMOTTO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblMOTTO.Location = New System.Drawing.Point(18, 29)
        Me.lblMOTTO.Name = "lblMOTTO"
        Me.lblMOTTO.Size = New System.Drawing.Size(481, 16)
        Me.lblMOTTO.TabIndex = 3
        Me.lblMOTTO.Text = "Personal health records organizer - MedRec is free and open-source"
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 10)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(152, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Welcome to MedRec"
        '
        'pnlMAIN
        '
        Me.pnlMAIN.Controls.Add(Me.lstMAIN)
        Me.pnlMAIN.Location = New System.Drawing.Point(22, 16)
        Me.pnlMAIN.Name = "pnlMAIN"
        Me.pnlMAIN.Size = New System.Drawing.Size(757, 430)
        Me.pnlMAIN.TabIndex = 0
        Me.pnlMAIN.Visible = False
        '
        'lstMAIN
        '
        Me.lstMAIN.BackgroundImageTiled = True
        Me.lstMAIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstMAIN.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.COL_ONE, Me.COL_TWO, Me.COL_THREE})
        Me.lstMAIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMAIN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstMAIN.FullRowSelect = True
        ListViewGroup7.Header = "-"
        ListViewGroup7.HeaderAlignment = System.Windows.Forms.HorizontalAlignment.Center
        ListViewGroup7.Name = "GRP_APPUPCOMING"
        ListViewGroup8.Header = "-"
        ListViewGroup8.HeaderAlignment = System.Windows.Forms.HorizontalAlignment.Center
        ListViewGroup8.Name = "GRP_MED"
        ListViewGroup9.Header = "-"
        ListViewGroup9.HeaderAlignment = System.Windows.Forms.HorizontalAlignment.Center
        ListViewGroup9.Name = "GRP_PIT"
        Me.lstMAIN.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup7, ListViewGroup8, ListViewGroup9})
        Me.lstMAIN.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstMAIN.LabelWrap = False
        Me.lstMAIN.Location = New System.Drawing.Point(10, 15)
        Me.lstMAIN.MultiSelect = False
        Me.lstMAIN.Name = "lstMAIN"
        Me.lstMAIN.Size = New System.Drawing.Size(270, 268)
        Me.lstMAIN.SmallImageList = Me.imgOVERVIEW
        Me.lstMAIN.TabIndex = 1
        Me.lstMAIN.UseCompatibleStateImageBehavior = False
        Me.lstMAIN.View = System.Windows.Forms.View.Details
        '
        'COL_ONE
        '
        Me.COL_ONE.Text = "Appointment"
        '
        'COL_TWO
        '
        Me.COL_TWO.Text = "Entry"
        '
        'COL_THREE
        '
        Me.COL_THREE.Text = "Med. Institute"
        '
        'imgOVERVIEW
        '
        Me.imgOVERVIEW.ImageStream = CType(resources.GetObject("imgOVERVIEW.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgOVERVIEW.TransparentColor = System.Drawing.Color.Transparent
        Me.imgOVERVIEW.Images.SetKeyName(0, "APP")
        Me.imgOVERVIEW.Images.SetKeyName(1, "APP!")
        Me.imgOVERVIEW.Images.SetKeyName(2, "PILL")
        Me.imgOVERVIEW.Images.SetKeyName(3, "PHYSICIAN")
        Me.imgOVERVIEW.Images.SetKeyName(4, "MEDICINE")
        Me.imgOVERVIEW.Images.SetKeyName(5, "OW")
        Me.imgOVERVIEW.Images.SetKeyName(6, "PIT")
        Me.imgOVERVIEW.Images.SetKeyName(7, "TOPIC")
        Me.imgOVERVIEW.Images.SetKeyName(8, "FILES")
        '
        'pnlPIC
        '
        Me.pnlPIC.Controls.Add(Me.picIMAGE)
        Me.pnlPIC.Location = New System.Drawing.Point(15, 19)
        Me.pnlPIC.Name = "pnlPIC"
        Me.pnlPIC.Size = New System.Drawing.Size(764, 427)
        Me.pnlPIC.TabIndex = 4
        '
        'picIMAGE
        '
        Me.picIMAGE.Location = New System.Drawing.Point(19, 13)
        Me.picIMAGE.Name = "picIMAGE"
        Me.picIMAGE.Size = New System.Drawing.Size(214, 264)
        Me.picIMAGE.TabIndex = 0
        Me.picIMAGE.TabStop = False
        '
        'pnlSEARCH
        '
        Me.pnlSEARCH.Controls.Add(Me.lstSEARCH)
        Me.pnlSEARCH.Controls.Add(Me.grpSEARCH)
        Me.pnlSEARCH.Controls.Add(Me.picSEARCHICO)
        Me.pnlSEARCH.Controls.Add(Me.Panel1)
        Me.pnlSEARCH.Location = New System.Drawing.Point(9, 12)
        Me.pnlSEARCH.Name = "pnlSEARCH"
        Me.pnlSEARCH.Size = New System.Drawing.Size(773, 440)
        Me.pnlSEARCH.TabIndex = 6
        '
        'lstSEARCH
        '
        Me.lstSEARCH.BackgroundImageTiled = True
        Me.lstSEARCH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstSEARCH.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstSEARCH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSEARCH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSEARCH.FullRowSelect = True
        ListViewGroup10.Header = ""
        ListViewGroup10.Name = "GRP_TOPICS"
        ListViewGroup11.Header = ""
        ListViewGroup11.Name = "GRP_ENTRIES"
        ListViewGroup12.Header = ""
        ListViewGroup12.Name = "GRP_PHYSICIANS"
        ListViewGroup13.Header = ""
        ListViewGroup13.Name = "GRP_MED"
        ListViewGroup14.Header = ""
        ListViewGroup14.Name = "GRP_FILES"
        ListViewGroup15.Header = ""
        ListViewGroup15.Name = "GRP_PIT"
        Me.lstSEARCH.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup10, ListViewGroup11, ListViewGroup12, ListViewGroup13, ListViewGroup14, ListViewGroup15})
        Me.lstSEARCH.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstSEARCH.LabelWrap = False
        Me.lstSEARCH.Location = New System.Drawing.Point(13, 154)
        Me.lstSEARCH.MultiSelect = False
        Me.lstSEARCH.Name = "lstSEARCH"
        Me.lstSEARCH.Size = New System.Drawing.Size(395, 189)
        Me.lstSEARCH.SmallImageList = Me.imgOVERVIEW
        Me.lstSEARCH.TabIndex = 60
        Me.lstSEARCH.UseCompatibleStateImageBehavior = False
        Me.lstSEARCH.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Appointment"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Entry"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Med. Institute"
        '
        'grpSEARCH
        '
        Me.grpSEARCH.Controls.Add(Me.btnSEARCH)
        Me.grpSEARCH.Controls.Add(Me.txtSEARCH)
        Me.grpSEARCH.Location = New System.Drawing.Point(13, 81)
        Me.grpSEARCH.Name = "grpSEARCH"
        Me.grpSEARCH.Size = New System.Drawing.Size(395, 67)
        Me.grpSEARCH.TabIndex = 59
        Me.grpSEARCH.TabStop = False
        '
        'btnSEARCH
        '
        Me.btnSEARCH.Enabled = False
        Me.btnSEARCH.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEARCH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEARCH.Location = New System.Drawing.Point(280, 16)
        Me.btnSEARCH.Name = "btnSEARCH"
        Me.btnSEARCH.Size = New System.Drawing.Size(109, 37)
        Me.btnSEARCH.TabIndex = 7
        Me.btnSEARCH.Text = "&Search"
        Me.btnSEARCH.UseVisualStyleBackColor = True
        '
        'txtSEARCH
        '
        Me.txtSEARCH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSEARCH.Location = New System.Drawing.Point(9, 26)
        Me.txtSEARCH.MaxLength = 25
        Me.txtSEARCH.Name = "txtSEARCH"
        Me.txtSEARCH.Size = New System.Drawing.Size(265, 20)
        Me.txtSEARCH.TabIndex = 1
        '
        'picSEARCHICO
        '
        Me.picSEARCHICO.Image = CType(resources.GetObject("picSEARCHICO.Image"), System.Drawing.Image)
        Me.picSEARCHICO.Location = New System.Drawing.Point(354, 16)
        Me.picSEARCHICO.Name = "picSEARCHICO"
        Me.picSEARCHICO.Size = New System.Drawing.Size(54, 56)
        Me.picSEARCHICO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSEARCHICO.TabIndex = 58
        Me.picSEARCHICO.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.Panel1.Controls.Add(Me.lblSEARCH)
        Me.Panel1.Location = New System.Drawing.Point(13, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(335, 56)
        Me.Panel1.TabIndex = 57
        '
        'lblSEARCH
        '
        Me.lblSEARCH.AutoSize = True
        Me.lblSEARCH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSEARCH.ForeColor = System.Drawing.SystemColors.Window
        Me.lblSEARCH.Location = New System.Drawing.Point(18, 20)
        Me.lblSEARCH.Name = "lblSEARCH"
        Me.lblSEARCH.Size = New System.Drawing.Size(127, 16)
        Me.lblSEARCH.TabIndex = 2
        Me.lblSEARCH.Text = "Search database"
        '
        'mnu_CONDITIONS
        '
        Me.mnu_CONDITIONS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCOND_ADD, Me.mnuCOND_EDIT, Me.mnuCOND_Sep0, Me.mnuCOND_DEL})
        Me.mnu_CONDITIONS.Name = "mnu_CONDITIONS"
        Me.mnu_CONDITIONS.Size = New System.Drawing.Size(177, 76)
        '
        'mnuCOND_ADD
        '
        Me.mnuCOND_ADD.Image = CType(resources.GetObject("mnuCOND_ADD.Image"), System.Drawing.Image)
        Me.mnuCOND_ADD.Name = "mnuCOND_ADD"
        Me.mnuCOND_ADD.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuCOND_ADD.Size = New System.Drawing.Size(176, 22)
        Me.mnuCOND_ADD.Text = "Add new topic"
        '
        'mnuCOND_EDIT
        '
        Me.mnuCOND_EDIT.Name = "mnuCOND_EDIT"
        Me.mnuCOND_EDIT.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuCOND_EDIT.Size = New System.Drawing.Size(176, 22)
        Me.mnuCOND_EDIT.Text = "Edit topic name"
        '
        'mnuCOND_Sep0
        '
        Me.mnuCOND_Sep0.Name = "mnuCOND_Sep0"
        Me.mnuCOND_Sep0.Size = New System.Drawing.Size(173, 6)
        '
        'mnuCOND_DEL
        '
        Me.mnuCOND_DEL.Image = CType(resources.GetObject("mnuCOND_DEL.Image"), System.Drawing.Image)
        Me.mnuCOND_DEL.Name = "mnuCOND_DEL"
        Me.mnuCOND_DEL.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuCOND_DEL.Size = New System.Drawing.Size(176, 22)
        Me.mnuCOND_DEL.Text = "Remove topic"
        '
        'mnu_ENTRIES
        '
        Me.mnu_ENTRIES.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuENTRY_ADD, Me.mnuENTRY_Sep0, Me.mnuENTRY_DEL, Me.mnuENTRY_Sep1, Me.mnuENTRY_SEARCH, Me.mnuENTRY_COND_MOVE, Me.mnuENTRY_COND_COPY, Me.mnuENTRY_DUP, Me.mnuENTRY_Sep2, Me.mnuENTRY_ADDAPO})
        Me.mnu_ENTRIES.Name = "mnu_CONDITIONS"
        Me.mnu_ENTRIES.Size = New System.Drawing.Size(285, 176)
        '
        'mnuENTRY_ADD
        '
        Me.mnuENTRY_ADD.Image = CType(resources.GetObject("mnuENTRY_ADD.Image"), System.Drawing.Image)
        Me.mnuENTRY_ADD.Name = "mnuENTRY_ADD"
        Me.mnuENTRY_ADD.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuENTRY_ADD.Size = New System.Drawing.Size(284, 22)
        Me.mnuENTRY_ADD.Text = "Add new entry"
        '
        'mnuENTRY_Sep0
        '
        Me.mnuENTRY_Sep0.Name = "mnuENTRY_Sep0"
        Me.mnuENTRY_Sep0.Size = New System.Drawing.Size(281, 6)
        '
        'mnuENTRY_DEL
        '
        Me.mnuENTRY_DEL.Image = CType(resources.GetObject("mnuENTRY_DEL.Image"), System.Drawing.Image)
        Me.mnuENTRY_DEL.Name = "mnuENTRY_DEL"
        Me.mnuENTRY_DEL.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuENTRY_DEL.Size = New System.Drawing.Size(284, 22)
        Me.mnuENTRY_DEL.Text = "Remove entry"
        '
        'mnuENTRY_Sep1
        '
        Me.mnuENTRY_Sep1.Name = "mnuENTRY_Sep1"
        Me.mnuENTRY_Sep1.Size = New System.Drawing.Size(281, 6)
        '
        'mnuENTRY_SEARCH
        '
        Me.mnuENTRY_SEARCH.Name = "mnuENTRY_SEARCH"
        Me.mnuENTRY_SEARCH.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuENTRY_SEARCH.Size = New System.Drawing.Size(284, 22)
        Me.mnuENTRY_SEARCH.Text = "Search items"
        '
        'mnuENTRY_COND_MOVE
        '
        Me.mnuENTRY_COND_MOVE.Name = "mnuENTRY_COND_MOVE"
        Me.mnuENTRY_COND_MOVE.Size = New System.Drawing.Size(284, 22)
        Me.mnuENTRY_COND_MOVE.Text = "Move this entry to condition..."
        '
        'mnuENTRY_COND_COPY
        '
        Me.mnuENTRY_COND_COPY.Name = "mnuENTRY_COND_COPY"
        Me.mnuENTRY_COND_COPY.Size = New System.Drawing.Size(284, 22)
        Me.mnuENTRY_COND_COPY.Text = "Copy this entry to condition..."
        '
        'mnuENTRY_DUP
        '
        Me.mnuENTRY_DUP.Name = "mnuENTRY_DUP"
        Me.mnuENTRY_DUP.Size = New System.Drawing.Size(284, 22)
        Me.mnuENTRY_DUP.Text = "Follow-up appointment/duplicate entry"
        '
        'mnuENTRY_Sep2
        '
        Me.mnuENTRY_Sep2.Name = "mnuENTRY_Sep2"
        Me.mnuENTRY_Sep2.Size = New System.Drawing.Size(281, 6)
        '
        'mnuENTRY_ADDAPO
        '
        Me.mnuENTRY_ADDAPO.Image = CType(resources.GetObject("mnuENTRY_ADDAPO.Image"), System.Drawing.Image)
        Me.mnuENTRY_ADDAPO.Name = "mnuENTRY_ADDAPO"
        Me.mnuENTRY_ADDAPO.Size = New System.Drawing.Size(284, 22)
        Me.mnuENTRY_ADDAPO.Text = "Add appointment to agenda"
        '
        'mnu_ENTRYCHILDREN
        '
        Me.mnu_ENTRYCHILDREN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCHILDREN_DEL, Me.mnuCHILDREN_EDIT, Me.mnuCHILDREN_Sep0, Me.mnuCHILDREN_OPENREC, Me.mnuCHILDREN_Sep1, Me.mnuCHILDREN_OPENFILE, Me.mnuCHILDREN_SAVEFILE})
        Me.mnu_ENTRYCHILDREN.Name = "mnu_CONDITIONS"
        Me.mnu_ENTRYCHILDREN.Size = New System.Drawing.Size(154, 126)
        '
        'mnuCHILDREN_DEL
        '
        Me.mnuCHILDREN_DEL.Image = CType(resources.GetObject("mnuCHILDREN_DEL.Image"), System.Drawing.Image)
        Me.mnuCHILDREN_DEL.Name = "mnuCHILDREN_DEL"
        Me.mnuCHILDREN_DEL.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuCHILDREN_DEL.Size = New System.Drawing.Size(153, 22)
        Me.mnuCHILDREN_DEL.Text = "Remove"
        '
        'mnuCHILDREN_EDIT
        '
        Me.mnuCHILDREN_EDIT.Name = "mnuCHILDREN_EDIT"
        Me.mnuCHILDREN_EDIT.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuCHILDREN_EDIT.Size = New System.Drawing.Size(153, 22)
        Me.mnuCHILDREN_EDIT.Text = "Edit"
        '
        'mnuCHILDREN_Sep0
        '
        Me.mnuCHILDREN_Sep0.Name = "mnuCHILDREN_Sep0"
        Me.mnuCHILDREN_Sep0.Size = New System.Drawing.Size(150, 6)
        '
        'mnuCHILDREN_OPENREC
        '
        Me.mnuCHILDREN_OPENREC.Name = "mnuCHILDREN_OPENREC"
        Me.mnuCHILDREN_OPENREC.Size = New System.Drawing.Size(153, 22)
        Me.mnuCHILDREN_OPENREC.Text = "Show entry"
        '
        'mnuCHILDREN_Sep1
        '
        Me.mnuCHILDREN_Sep1.Name = "mnuCHILDREN_Sep1"
        Me.mnuCHILDREN_Sep1.Size = New System.Drawing.Size(150, 6)
        '
        'mnuCHILDREN_OPENFILE
        '
        Me.mnuCHILDREN_OPENFILE.Image = CType(resources.GetObject("mnuCHILDREN_OPENFILE.Image"), System.Drawing.Image)
        Me.mnuCHILDREN_OPENFILE.Name = "mnuCHILDREN_OPENFILE"
        Me.mnuCHILDREN_OPENFILE.Size = New System.Drawing.Size(153, 22)
        Me.mnuCHILDREN_OPENFILE.Text = "Open file"
        '
        'mnuCHILDREN_SAVEFILE
        '
        Me.mnuCHILDREN_SAVEFILE.Image = CType(resources.GetObject("mnuCHILDREN_SAVEFILE.Image"), System.Drawing.Image)
        Me.mnuCHILDREN_SAVEFILE.Name = "mnuCHILDREN_SAVEFILE"
        Me.mnuCHILDREN_SAVEFILE.Size = New System.Drawing.Size(153, 22)
        Me.mnuCHILDREN_SAVEFILE.Text = "Save file(s) as..."
        '
        'imgLWITEMSIZE
        '
        Me.imgLWITEMSIZE.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgLWITEMSIZE.ImageSize = New System.Drawing.Size(1, 15)
        Me.imgLWITEMSIZE.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(1107, 527)
        Me.Controls.Add(Me.spltMAIN)
        Me.Controls.Add(Me.tstMAIN)
        Me.Controls.Add(Me.sSTAT)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.sSTAT.ResumeLayout(False)
        Me.sSTAT.PerformLayout()
        Me.tstMAIN.ResumeLayout(False)
        Me.tstMAIN.PerformLayout()
        Me.spltMAIN.Panel1.ResumeLayout(False)
        Me.spltMAIN.Panel2.ResumeLayout(False)
        CType(Me.spltMAIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMAIN.ResumeLayout(False)
        Me.spltSUBTOPIC.Panel1.ResumeLayout(False)
        Me.spltSUBTOPIC.Panel1.PerformLayout()
        Me.spltSUBTOPIC.Panel2.ResumeLayout(False)
        Me.spltSUBTOPIC.Panel2.PerformLayout()
        CType(Me.spltSUBTOPIC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltSUBTOPIC.ResumeLayout(False)
        Me.tstCOND.ResumeLayout(False)
        Me.tstCOND.PerformLayout()
        Me.tstCOND_ITEMS.ResumeLayout(False)
        Me.tstCOND_ITEMS.PerformLayout()
        Me.pnlENTRY.ResumeLayout(False)
        Me.pnlENTRY.PerformLayout()
        Me.pnlOVERPRT.ResumeLayout(False)
        Me.pnlOP_ADV.ResumeLayout(False)
        Me.pnlOP_ADV.PerformLayout()
        Me.pnlADV_CTRLS.ResumeLayout(False)
        Me.tstOP_ADV.ResumeLayout(False)
        Me.tstOP_ADV.PerformLayout()
        CType(Me.dgvOVERVIEW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOP_TEMPLATES.ResumeLayout(False)
        Me.pnlOP_TEMPLATES.PerformLayout()
        CType(Me.picB4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picB0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOVERPRT_INFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOVERPRT_TITLE.ResumeLayout(False)
        Me.pnlOVERPRT_TITLE.PerformLayout()
        Me.pnlDETAIL.ResumeLayout(False)
        Me.pnlDETAIL.PerformLayout()
        CType(Me.picLOGO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.pnlWELCOME.ResumeLayout(False)
        CType(Me.picWM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVPO.ResumeLayout(False)
        Me.pnlVPO.PerformLayout()
        CType(Me.picVPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSEARCH2.ResumeLayout(False)
        Me.pnlSEARCH2.PerformLayout()
        CType(Me.picSEARCH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUSERS.ResumeLayout(False)
        Me.pnlUSERS.PerformLayout()
        CType(Me.picUSERS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDB.ResumeLayout(False)
        Me.pnlDB.PerformLayout()
        CType(Me.picDB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlS_WELCOME.ResumeLayout(False)
        Me.pnlS_WELCOME.PerformLayout()
        Me.pnlMAIN.ResumeLayout(False)
        Me.pnlPIC.ResumeLayout(False)
        CType(Me.picIMAGE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSEARCH.ResumeLayout(False)
        Me.grpSEARCH.ResumeLayout(False)
        Me.grpSEARCH.PerformLayout()
        CType(Me.picSEARCHICO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.mnu_CONDITIONS.ResumeLayout(False)
        Me.mnu_ENTRIES.ResumeLayout(False)
        Me.mnu_ENTRYCHILDREN.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
