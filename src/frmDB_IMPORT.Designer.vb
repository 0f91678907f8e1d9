<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDB_IMPORT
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDB_IMPORT))
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.btnPREV = New System.Windows.Forms.Button()
        Me.btnNEXT = New System.Windows.Forms.Button()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.pnlEXP = New System.Windows.Forms.Panel()
        Me.lblFILEN = New System.Windows.Forms.Label()
        Me.lblEXP_INFO = New System.Windows.Forms.Label()
        Me.btnSELFOLDER = New System.Windows.Forms.Button()
        Me.lblINFO1 = New System.Windows.Forms.Label()
        Me.txtPATH = New System.Windows.Forms.TextBox()
        Me.pnl2 = New System.Windows.Forms.Panel()
        Me.cboTABLE = New System.Windows.Forms.ComboBox()
        Me.btnSEL_INV = New System.Windows.Forms.Button()
        Me.btnSEL_NONE = New System.Windows.Forms.Button()
        Me.btnSEL_ALL = New System.Windows.Forms.Button()
        Me.lblTBL = New System.Windows.Forms.Label()
        Me.pnl4 = New System.Windows.Forms.Panel()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.lstT_IMP = New System.Windows.Forms.ListView()
        Me.COL0 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblIMP_STATUS = New System.Windows.Forms.Label()
        Me.BackGW = New System.ComponentModel.BackgroundWorker()
        Me.pnl3 = New System.Windows.Forms.Panel()
        Me.pnlREADY = New System.Windows.Forms.Panel()
        Me.lblREADY = New System.Windows.Forms.Label()
        Me.txtNOTES = New System.Windows.Forms.TextBox()
        Me.lblP = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.lblWARN = New System.Windows.Forms.Label()
        Me.chkKEEPGUID = New System.Windows.Forms.CheckBox()
        Me.lbl_1 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.imgICO = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlEXP.SuspendLayout()
        Me.pnl2.SuspendLayout()
        Me.pnl4.SuspendLayout()
        Me.pnl3.SuspendLayout()
        Me.pnlREADY.SuspendLayout()
        Me.SuspendLayout()
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(379, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 65
        Me.picINFO.TabStop = False
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(361, 56)
        Me.pnlINFO.TabIndex = 64
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(154, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Import data from CSV"
        '
        'btnPREV
        '
        Me.btnPREV.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnPREV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPREV.Image = CType(resources.GetObject("btnPREV.Image"), System.Drawing.Image)
        Me.btnPREV.Location = New System.Drawing.Point(12, 363)
        Me.btnPREV.Name = "btnPREV"
        Me.btnPREV.Size = New System.Drawing.Size(90, 60)
        Me.btnPREV.TabIndex = 72
        Me.btnPREV.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPREV.UseVisualStyleBackColor = True
        Me.btnPREV.Visible = False
        '
        'btnNEXT
        '
        Me.btnNEXT.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnNEXT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNEXT.Image = CType(resources.GetObject("btnNEXT.Image"), System.Drawing.Image)
        Me.btnNEXT.Location = New System.Drawing.Point(343, 363)
        Me.btnNEXT.Name = "btnNEXT"
        Me.btnNEXT.Size = New System.Drawing.Size(90, 60)
        Me.btnNEXT.TabIndex = 68
        Me.btnNEXT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNEXT.UseVisualStyleBackColor = True
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.pnlEXP)
        Me.pnl1.Controls.Add(Me.btnSELFOLDER)
        Me.pnl1.Controls.Add(Me.lblINFO1)
        Me.pnl1.Controls.Add(Me.txtPATH)
        Me.pnl1.Location = New System.Drawing.Point(12, 75)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(421, 282)
        Me.pnl1.TabIndex = 70
        Me.pnl1.Visible = False
        '
        'pnlEXP
        '
        Me.pnlEXP.BackColor = System.Drawing.SystemColors.Info
        Me.pnlEXP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEXP.Controls.Add(Me.lblFILEN)
        Me.pnlEXP.Controls.Add(Me.lblEXP_INFO)
        Me.pnlEXP.Location = New System.Drawing.Point(21, 189)
        Me.pnlEXP.Name = "pnlEXP"
        Me.pnlEXP.Size = New System.Drawing.Size(379, 40)
        Me.pnlEXP.TabIndex = 70
        '
        'lblFILEN
        '
        Me.lblFILEN.AutoSize = True
        Me.lblFILEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFILEN.Location = New System.Drawing.Point(160, 9)
        Me.lblFILEN.Name = "lblFILEN"
        Me.lblFILEN.Size = New System.Drawing.Size(12, 15)
        Me.lblFILEN.TabIndex = 1
        Me.lblFILEN.Text = "-"
        '
        'lblEXP_INFO
        '
        Me.lblEXP_INFO.AutoSize = True
        Me.lblEXP_INFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEXP_INFO.Location = New System.Drawing.Point(10, 9)
        Me.lblEXP_INFO.Name = "lblEXP_INFO"
        Me.lblEXP_INFO.Size = New System.Drawing.Size(78, 15)
        Me.lblEXP_INFO.TabIndex = 0
        Me.lblEXP_INFO.Text = "Files found"
        '
        'btnSELFOLDER
        '
        Me.btnSELFOLDER.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSELFOLDER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSELFOLDER.Image = CType(resources.GetObject("btnSELFOLDER.Image"), System.Drawing.Image)
        Me.btnSELFOLDER.Location = New System.Drawing.Point(311, 100)
        Me.btnSELFOLDER.Name = "btnSELFOLDER"
        Me.btnSELFOLDER.Size = New System.Drawing.Size(90, 60)
        Me.btnSELFOLDER.TabIndex = 69
        Me.btnSELFOLDER.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSELFOLDER.UseVisualStyleBackColor = True
        '
        'lblINFO1
        '
        Me.lblINFO1.AutoSize = True
        Me.lblINFO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO1.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblINFO1.Location = New System.Drawing.Point(18, 11)
        Me.lblINFO1.Name = "lblINFO1"
        Me.lblINFO1.Size = New System.Drawing.Size(362, 16)
        Me.lblINFO1.TabIndex = 68
        Me.lblINFO1.Text = "Please select the folder where the files are located."
        '
        'txtPATH
        '
        Me.txtPATH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPATH.Location = New System.Drawing.Point(21, 74)
        Me.txtPATH.Name = "txtPATH"
        Me.txtPATH.ReadOnly = True
        Me.txtPATH.Size = New System.Drawing.Size(380, 20)
        Me.txtPATH.TabIndex = 67
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.cboTABLE)
        Me.pnl2.Controls.Add(Me.btnSEL_INV)
        Me.pnl2.Controls.Add(Me.btnSEL_NONE)
        Me.pnl2.Controls.Add(Me.btnSEL_ALL)
        Me.pnl2.Controls.Add(Me.lblTBL)
        Me.pnl2.Location = New System.Drawing.Point(12, 75)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(421, 282)
        Me.pnl2.TabIndex = 69
        Me.pnl2.Visible = False
        '
        'cboTABLE
        '
        Me.cboTABLE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboTABLE.BackColor = System.Drawing.SystemColors.Window
        Me.cboTABLE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTABLE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboTABLE.FormattingEnabled = True
        Me.cboTABLE.Location = New System.Drawing.Point(260, 199)
        Me.cboTABLE.MaxLength = 30
        Me.cboTABLE.Name = "cboTABLE"
        Me.cboTABLE.Size = New System.Drawing.Size(141, 21)
        Me.cboTABLE.TabIndex = 70
        Me.cboTABLE.Visible = False
        '
        'btnSEL_INV
        '
        Me.btnSEL_INV.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_INV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_INV.Location = New System.Drawing.Point(0, 236)
        Me.btnSEL_INV.Name = "btnSEL_INV"
        Me.btnSEL_INV.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_INV.TabIndex = 73
        Me.btnSEL_INV.Text = "&Invert selection"
        Me.btnSEL_INV.UseVisualStyleBackColor = True
        '
        'btnSEL_NONE
        '
        Me.btnSEL_NONE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_NONE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_NONE.Location = New System.Drawing.Point(115, 235)
        Me.btnSEL_NONE.Name = "btnSEL_NONE"
        Me.btnSEL_NONE.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_NONE.TabIndex = 72
        Me.btnSEL_NONE.Text = "&Select none"
        Me.btnSEL_NONE.UseVisualStyleBackColor = True
        '
        'btnSEL_ALL
        '
        Me.btnSEL_ALL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_ALL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_ALL.Location = New System.Drawing.Point(230, 236)
        Me.btnSEL_ALL.Name = "btnSEL_ALL"
        Me.btnSEL_ALL.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_ALL.TabIndex = 71
        Me.btnSEL_ALL.Text = "&Select all"
        Me.btnSEL_ALL.UseVisualStyleBackColor = True
        '
        'lblTBL
        '
        Me.lblTBL.AutoSize = True
        Me.lblTBL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBL.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblTBL.Location = New System.Drawing.Point(3, 11)
        Me.lblTBL.Name = "lblTBL"
        Me.lblTBL.Size = New System.Drawing.Size(288, 16)
        Me.lblTBL.TabIndex = 66
        Me.lblTBL.Text = "Please select the files you wish to import"
        '
        'pnl4
        '
        Me.pnl4.Controls.Add(Me.btnCANCEL)
        Me.pnl4.Controls.Add(Me.lstT_IMP)
        Me.pnl4.Controls.Add(Me.lblIMP_STATUS)
        Me.pnl4.Location = New System.Drawing.Point(12, 75)
        Me.pnl4.Name = "pnl4"
        Me.pnl4.Size = New System.Drawing.Size(421, 282)
        Me.pnl4.TabIndex = 71
        Me.pnl4.Visible = False
        '
        'btnCANCEL
        '
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(0, 233)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 72
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lstT_IMP
        '
        Me.lstT_IMP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstT_IMP.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.COL0, Me.COL1, Me.COL2, Me.COL3, Me.COL4})
        Me.lstT_IMP.FullRowSelect = True
        Me.lstT_IMP.HideSelection = False
        Me.lstT_IMP.Location = New System.Drawing.Point(0, 40)
        Me.lstT_IMP.MultiSelect = False
        Me.lstT_IMP.Name = "lstT_IMP"
        Me.lstT_IMP.Size = New System.Drawing.Size(421, 187)
        Me.lstT_IMP.TabIndex = 71
        Me.lstT_IMP.UseCompatibleStateImageBehavior = False
        Me.lstT_IMP.View = System.Windows.Forms.View.Details
        '
        'COL0
        '
        Me.COL0.Text = "File"
        '
        'COL1
        '
        Me.COL1.Text = "Imported"
        '
        'COL2
        '
        Me.COL2.Text = "Error"
        '
        'COL3
        '
        Me.COL3.Text = "Error create"
        '
        'COL4
        '
        Me.COL4.Text = "Comments"
        '
        'lblIMP_STATUS
        '
        Me.lblIMP_STATUS.AutoSize = True
        Me.lblIMP_STATUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIMP_STATUS.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblIMP_STATUS.Location = New System.Drawing.Point(3, 11)
        Me.lblIMP_STATUS.Name = "lblIMP_STATUS"
        Me.lblIMP_STATUS.Size = New System.Drawing.Size(23, 16)
        Me.lblIMP_STATUS.TabIndex = 69
        Me.lblIMP_STATUS.Text = "---"
        '
        'BackGW
        '
        '
        'pnl3
        '
        Me.pnl3.Controls.Add(Me.pnlREADY)
        Me.pnl3.Controls.Add(Me.txtNOTES)
        Me.pnl3.Controls.Add(Me.lblP)
        Me.pnl3.Controls.Add(Me.lbl2)
        Me.pnl3.Controls.Add(Me.lblWARN)
        Me.pnl3.Controls.Add(Me.chkKEEPGUID)
        Me.pnl3.Controls.Add(Me.lbl_1)
        Me.pnl3.Controls.Add(Me.lbl1)
        Me.pnl3.Location = New System.Drawing.Point(12, 74)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(421, 283)
        Me.pnl3.TabIndex = 73
        '
        'pnlREADY
        '
        Me.pnlREADY.BackColor = System.Drawing.SystemColors.Info
        Me.pnlREADY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlREADY.Controls.Add(Me.lblREADY)
        Me.pnlREADY.Location = New System.Drawing.Point(21, 227)
        Me.pnlREADY.Name = "pnlREADY"
        Me.pnlREADY.Size = New System.Drawing.Size(380, 37)
        Me.pnlREADY.TabIndex = 71
        '
        'lblREADY
        '
        Me.lblREADY.AutoSize = True
        Me.lblREADY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREADY.Location = New System.Drawing.Point(10, 9)
        Me.lblREADY.Name = "lblREADY"
        Me.lblREADY.Size = New System.Drawing.Size(162, 15)
        Me.lblREADY.TabIndex = 0
        Me.lblREADY.Text = "Click next to start import"
        '
        'txtNOTES
        '
        Me.txtNOTES.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNOTES.Location = New System.Drawing.Point(21, 139)
        Me.txtNOTES.MaxLength = 30
        Me.txtNOTES.Multiline = True
        Me.txtNOTES.Name = "txtNOTES"
        Me.txtNOTES.Size = New System.Drawing.Size(380, 76)
        Me.txtNOTES.TabIndex = 9
        Me.txtNOTES.Text = "Please note: Data of child tables will not be imported if the parental GUID is no" & _
    "t found. This is applicable to the following child tables:"
        '
        'lblP
        '
        Me.lblP.AutoSize = True
        Me.lblP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblP.Location = New System.Drawing.Point(182, 59)
        Me.lblP.Name = "lblP"
        Me.lblP.Size = New System.Drawing.Size(10, 13)
        Me.lblP.TabIndex = 8
        Me.lblP.Text = "-"
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.Location = New System.Drawing.Point(18, 59)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(77, 13)
        Me.lbl2.TabIndex = 7
        Me.lbl2.Text = "Data to user"
        '
        'lblWARN
        '
        Me.lblWARN.AutoSize = True
        Me.lblWARN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWARN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWARN.Location = New System.Drawing.Point(18, 109)
        Me.lblWARN.Name = "lblWARN"
        Me.lblWARN.Size = New System.Drawing.Size(361, 13)
        Me.lblWARN.TabIndex = 6
        Me.lblWARN.Text = "Warning: A new GUID key will be generated if the GUID key already exists!"
        '
        'chkKEEPGUID
        '
        Me.chkKEEPGUID.AutoSize = True
        Me.chkKEEPGUID.Checked = True
        Me.chkKEEPGUID.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKEEPGUID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkKEEPGUID.Location = New System.Drawing.Point(21, 89)
        Me.chkKEEPGUID.Name = "chkKEEPGUID"
        Me.chkKEEPGUID.Size = New System.Drawing.Size(315, 17)
        Me.chkKEEPGUID.TabIndex = 5
        Me.chkKEEPGUID.Text = "Keep GUID key if provided (to maintain data relations integrity)"
        Me.chkKEEPGUID.UseVisualStyleBackColor = True
        '
        'lbl_1
        '
        Me.lbl_1.AutoSize = True
        Me.lbl_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_1.Location = New System.Drawing.Point(182, 25)
        Me.lbl_1.Name = "lbl_1"
        Me.lbl_1.Size = New System.Drawing.Size(10, 13)
        Me.lbl_1.TabIndex = 1
        Me.lbl_1.Text = "-"
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(18, 25)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(86, 13)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "Files to import"
        '
        'imgICO
        '
        Me.imgICO.ImageStream = CType(resources.GetObject("imgICO.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgICO.TransparentColor = System.Drawing.Color.Transparent
        Me.imgICO.Images.SetKeyName(0, "1343891196_accept.ico")
        Me.imgICO.Images.SetKeyName(1, "1343896521_cross.ico")
        '
        'frmDB_IMPORT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(448, 435)
        Me.Controls.Add(Me.btnPREV)
        Me.Controls.Add(Me.btnNEXT)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnl2)
        Me.Controls.Add(Me.pnl4)
        Me.Controls.Add(Me.pnl3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDB_IMPORT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.pnlEXP.ResumeLayout(False)
        Me.pnlEXP.PerformLayout()
        Me.pnl2.ResumeLayout(False)
        Me.pnl2.PerformLayout()
        Me.pnl4.ResumeLayout(False)
        Me.pnl4.PerformLayout()
        Me.pnl3.ResumeLayout(False)
        Me.pnl3.PerformLayout()
        Me.pnlREADY.ResumeLayout(False)
        Me.pnlREADY.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents btnPREV As System.Windows.Forms.Button
    Friend WithEvents btnNEXT As System.Windows.Forms.Button
    Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Friend WithEvents pnlEXP As System.Windows.Forms.Panel
    Friend WithEvents lblEXP_INFO As System.Windows.Forms.Label
    Friend WithEvents btnSELFOLDER As System.Windows.Forms.Button
    Friend WithEvents lblINFO1 As System.Windows.Forms.Label
    Friend WithEvents txtPATH As System.Windows.Forms.TextBox
    Friend WithEvents pnl2 As System.Windows.Forms.Panel
    Friend WithEvents lblTBL As System.Windows.Forms.Label
    Friend WithEvents pnl4 As System.Windows.Forms.Panel
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents lstT_IMP As System.Windows.Forms.ListView
    Friend WithEvents lblIMP_STATUS As System.Windows.Forms.Label
    Friend WithEvents BackGW As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblFILEN As System.Windows.Forms.Label
    Friend WithEvents cboTABLE As System.Windows.Forms.ComboBox
    Friend WithEvents btnSEL_INV As System.Windows.Forms.Button
    Friend WithEvents btnSEL_NONE As System.Windows.Forms.Button
    Friend WithEvents btnSEL_ALL As System.Windows.Forms.Button
    Friend WithEvents pnl3 As System.Windows.Forms.Panel
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblP As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lblWARN As System.Windows.Forms.Label
    Friend WithEvents chkKEEPGUID As System.Windows.Forms.CheckBox
    Friend WithEvents txtNOTES As System.Windows.Forms.TextBox
    Friend WithEvents pnlREADY As System.Windows.Forms.Panel
    Friend WithEvents lblREADY As System.Windows.Forms.Label
    Friend WithEvents COL0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgICO As System.Windows.Forms.ImageList
End Class
