<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWIZ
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWIZ))
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.imgICO = New System.Windows.Forms.ImageList(Me.components)
        Me.grp1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblANP = New System.Windows.Forms.Label()
        Me.lblPWDO = New System.Windows.Forms.Label()
        Me.lblEOG = New System.Windows.Forms.Label()
        Me.lblAU = New System.Windows.Forms.Label()
        Me.lblPA = New System.Windows.Forms.Label()
        Me.lblFENP = New System.Windows.Forms.Label()
        Me.btnPERSON_ADD = New System.Windows.Forms.Button()
        Me.pic1 = New System.Windows.Forms.PictureBox()
        Me.grp3 = New System.Windows.Forms.GroupBox()
        Me.btnFINISHED = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblPRTO = New System.Windows.Forms.Label()
        Me.lblMDB = New System.Windows.Forms.Label()
        Me.lblAV = New System.Windows.Forms.Label()
        Me.lblTIPS = New System.Windows.Forms.Label()
        Me.lblUPLP = New System.Windows.Forms.Label()
        Me.lblWSPT = New System.Windows.Forms.Label()
        Me.lblCONG = New System.Windows.Forms.Label()
        Me.pic3 = New System.Windows.Forms.PictureBox()
        Me.grp2 = New System.Windows.Forms.GroupBox()
        Me.btnTOPIC_ADD = New System.Windows.Forms.Button()
        Me.pic2 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblANT = New System.Windows.Forms.Label()
        Me.lblRGMNL = New System.Windows.Forms.Label()
        Me.lblRECV = New System.Windows.Forms.Label()
        Me.lblCMEFP = New System.Windows.Forms.Label()
        Me.lblMC = New System.Windows.Forms.Label()
        Me.lblCMPB = New System.Windows.Forms.Label()
        Me.lblEXTOP = New System.Windows.Forms.Label()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.grp1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp2.SuspendLayout()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(594, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 31
        Me.picINFO.TabStop = False
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(576, 56)
        Me.pnlINFO.TabIndex = 30
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(256, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "New database - prepare for first use"
        '
        'imgICO
        '
        Me.imgICO.ImageStream = CType(resources.GetObject("imgICO.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgICO.TransparentColor = System.Drawing.Color.Transparent
        Me.imgICO.Images.SetKeyName(0, "1343891196_accept.ico")
        Me.imgICO.Images.SetKeyName(1, "1343896521_cross.ico")
        '
        'grp1
        '
        Me.grp1.Controls.Add(Me.Panel1)
        Me.grp1.Controls.Add(Me.btnPERSON_ADD)
        Me.grp1.Controls.Add(Me.pic1)
        Me.grp1.Location = New System.Drawing.Point(12, 74)
        Me.grp1.Name = "grp1"
        Me.grp1.Size = New System.Drawing.Size(636, 290)
        Me.grp1.TabIndex = 70
        Me.grp1.TabStop = False
        Me.grp1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblANP)
        Me.Panel1.Controls.Add(Me.lblPWDO)
        Me.Panel1.Controls.Add(Me.lblEOG)
        Me.Panel1.Controls.Add(Me.lblAU)
        Me.Panel1.Controls.Add(Me.lblPA)
        Me.Panel1.Controls.Add(Me.lblFENP)
        Me.Panel1.Location = New System.Drawing.Point(139, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(491, 208)
        Me.Panel1.TabIndex = 72
        '
        'lblANP
        '
        Me.lblANP.AutoSize = True
        Me.lblANP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblANP.Location = New System.Drawing.Point(10, 11)
        Me.lblANP.Name = "lblANP"
        Me.lblANP.Size = New System.Drawing.Size(125, 15)
        Me.lblANP.TabIndex = 6
        Me.lblANP.Text = "Add a new person."
        '
        'lblPWDO
        '
        Me.lblPWDO.AutoSize = True
        Me.lblPWDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWDO.Location = New System.Drawing.Point(10, 148)
        Me.lblPWDO.Name = "lblPWDO"
        Me.lblPWDO.Size = New System.Drawing.Size(157, 15)
        Me.lblPWDO.TabIndex = 5
        Me.lblPWDO.Text = "A password is only optional."
        '
        'lblEOG
        '
        Me.lblEOG.AutoSize = True
        Me.lblEOG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEOG.Location = New System.Drawing.Point(34, 111)
        Me.lblEOG.Name = "lblEOG"
        Me.lblEOG.Size = New System.Drawing.Size(111, 15)
        Me.lblEOG.TabIndex = 3
        Me.lblEOG.Text = "- An entity or group."
        '
        'lblAU
        '
        Me.lblAU.AutoSize = True
        Me.lblAU.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAU.Location = New System.Drawing.Point(34, 67)
        Me.lblAU.Name = "lblAU"
        Me.lblAU.Size = New System.Drawing.Size(51, 15)
        Me.lblAU.TabIndex = 2
        Me.lblAU.Text = "- A user."
        '
        'lblPA
        '
        Me.lblPA.AutoSize = True
        Me.lblPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPA.Location = New System.Drawing.Point(34, 89)
        Me.lblPA.Name = "lblPA"
        Me.lblPA.Size = New System.Drawing.Size(99, 15)
        Me.lblPA.TabIndex = 1
        Me.lblPA.Text = "- A pet or animal."
        '
        'lblFENP
        '
        Me.lblFENP.AutoSize = True
        Me.lblFENP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFENP.Location = New System.Drawing.Point(10, 37)
        Me.lblFENP.Name = "lblFENP"
        Me.lblFENP.Size = New System.Drawing.Size(225, 15)
        Me.lblFENP.TabIndex = 0
        Me.lblFENP.Text = "For example, a new person can also be:"
        '
        'btnPERSON_ADD
        '
        Me.btnPERSON_ADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnPERSON_ADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPERSON_ADD.Image = CType(resources.GetObject("btnPERSON_ADD.Image"), System.Drawing.Image)
        Me.btnPERSON_ADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPERSON_ADD.Location = New System.Drawing.Point(139, 240)
        Me.btnPERSON_ADD.Name = "btnPERSON_ADD"
        Me.btnPERSON_ADD.Size = New System.Drawing.Size(491, 37)
        Me.btnPERSON_ADD.TabIndex = 34
        Me.btnPERSON_ADD.Text = "Click here to add a new person"
        Me.btnPERSON_ADD.UseVisualStyleBackColor = True
        '
        'pic1
        '
        Me.pic1.Image = CType(resources.GetObject("pic1.Image"), System.Drawing.Image)
        Me.pic1.Location = New System.Drawing.Point(6, 19)
        Me.pic1.Name = "pic1"
        Me.pic1.Size = New System.Drawing.Size(95, 92)
        Me.pic1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic1.TabIndex = 33
        Me.pic1.TabStop = False
        '
        'grp3
        '
        Me.grp3.Controls.Add(Me.btnFINISHED)
        Me.grp3.Controls.Add(Me.Panel4)
        Me.grp3.Controls.Add(Me.pic3)
        Me.grp3.Location = New System.Drawing.Point(12, 74)
        Me.grp3.Name = "grp3"
        Me.grp3.Size = New System.Drawing.Size(636, 290)
        Me.grp3.TabIndex = 75
        Me.grp3.TabStop = False
        Me.grp3.Visible = False
        '
        'btnFINISHED
        '
        Me.btnFINISHED.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnFINISHED.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFINISHED.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFINISHED.Location = New System.Drawing.Point(139, 240)
        Me.btnFINISHED.Name = "btnFINISHED"
        Me.btnFINISHED.Size = New System.Drawing.Size(491, 37)
        Me.btnFINISHED.TabIndex = 74
        Me.btnFINISHED.Text = "Wizard finished, close this screen."
        Me.btnFINISHED.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Info
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.lblPRTO)
        Me.Panel4.Controls.Add(Me.lblMDB)
        Me.Panel4.Controls.Add(Me.lblAV)
        Me.Panel4.Controls.Add(Me.lblTIPS)
        Me.Panel4.Controls.Add(Me.lblUPLP)
        Me.Panel4.Controls.Add(Me.lblWSPT)
        Me.Panel4.Controls.Add(Me.lblCONG)
        Me.Panel4.Location = New System.Drawing.Point(139, 20)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(491, 208)
        Me.Panel4.TabIndex = 73
        '
        'lblPRTO
        '
        Me.lblPRTO.AutoSize = True
        Me.lblPRTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPRTO.Location = New System.Drawing.Point(37, 114)
        Me.lblPRTO.Name = "lblPRTO"
        Me.lblPRTO.Size = New System.Drawing.Size(104, 15)
        Me.lblPRTO.TabIndex = 7
        Me.lblPRTO.Text = "or print overviews."
        '
        'lblMDB
        '
        Me.lblMDB.AutoSize = True
        Me.lblMDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMDB.Location = New System.Drawing.Point(37, 92)
        Me.lblMDB.Name = "lblMDB"
        Me.lblMDB.Size = New System.Drawing.Size(277, 15)
        Me.lblMDB.TabIndex = 6
        Me.lblMDB.Text = "but also manage the database, search for records"
        '
        'lblAV
        '
        Me.lblAV.AutoSize = True
        Me.lblAV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAV.Location = New System.Drawing.Point(29, 168)
        Me.lblAV.Name = "lblAV"
        Me.lblAV.Size = New System.Drawing.Size(317, 15)
        Me.lblAV.TabIndex = 5
        Me.lblAV.Text = "- In the lower left pane you can add new entries to a topic."
        '
        'lblTIPS
        '
        Me.lblTIPS.AutoSize = True
        Me.lblTIPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTIPS.Location = New System.Drawing.Point(29, 47)
        Me.lblTIPS.Name = "lblTIPS"
        Me.lblTIPS.Size = New System.Drawing.Size(33, 15)
        Me.lblTIPS.TabIndex = 4
        Me.lblTIPS.Text = "Tips:"
        '
        'lblUPLP
        '
        Me.lblUPLP.AutoSize = True
        Me.lblUPLP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUPLP.Location = New System.Drawing.Point(29, 144)
        Me.lblUPLP.Name = "lblUPLP"
        Me.lblUPLP.Size = New System.Drawing.Size(275, 15)
        Me.lblUPLP.TabIndex = 3
        Me.lblUPLP.Text = "- In the upper left pane you can create new topics."
        '
        'lblWSPT
        '
        Me.lblWSPT.AutoSize = True
        Me.lblWSPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWSPT.Location = New System.Drawing.Point(29, 70)
        Me.lblWSPT.Name = "lblWSPT"
        Me.lblWSPT.Size = New System.Drawing.Size(264, 15)
        Me.lblWSPT.TabIndex = 2
        Me.lblWSPT.Text = "- In the home screen you can add new persons,"
        '
        'lblCONG
        '
        Me.lblCONG.AutoSize = True
        Me.lblCONG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCONG.Location = New System.Drawing.Point(10, 11)
        Me.lblCONG.Name = "lblCONG"
        Me.lblCONG.Size = New System.Drawing.Size(365, 15)
        Me.lblCONG.TabIndex = 0
        Me.lblCONG.Text = "Congratulations, the new database is now ready for use."
        '
        'pic3
        '
        Me.pic3.Image = CType(resources.GetObject("pic3.Image"), System.Drawing.Image)
        Me.pic3.Location = New System.Drawing.Point(6, 19)
        Me.pic3.Name = "pic3"
        Me.pic3.Size = New System.Drawing.Size(95, 92)
        Me.pic3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic3.TabIndex = 33
        Me.pic3.TabStop = False
        '
        'grp2
        '
        Me.grp2.Controls.Add(Me.btnTOPIC_ADD)
        Me.grp2.Controls.Add(Me.pic2)
        Me.grp2.Controls.Add(Me.Panel2)
        Me.grp2.Location = New System.Drawing.Point(12, 74)
        Me.grp2.Name = "grp2"
        Me.grp2.Size = New System.Drawing.Size(636, 290)
        Me.grp2.TabIndex = 77
        Me.grp2.TabStop = False
        Me.grp2.Visible = False
        '
        'btnTOPIC_ADD
        '
        Me.btnTOPIC_ADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnTOPIC_ADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTOPIC_ADD.Image = CType(resources.GetObject("btnTOPIC_ADD.Image"), System.Drawing.Image)
        Me.btnTOPIC_ADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTOPIC_ADD.Location = New System.Drawing.Point(139, 240)
        Me.btnTOPIC_ADD.Name = "btnTOPIC_ADD"
        Me.btnTOPIC_ADD.Size = New System.Drawing.Size(491, 37)
        Me.btnTOPIC_ADD.TabIndex = 34
        Me.btnTOPIC_ADD.Text = "Click here to add a topic"
        Me.btnTOPIC_ADD.UseVisualStyleBackColor = True
        '
        'pic2
        '
        Me.pic2.Image = CType(resources.GetObject("pic2.Image"), System.Drawing.Image)
        Me.pic2.Location = New System.Drawing.Point(6, 19)
        Me.pic2.Name = "pic2"
        Me.pic2.Size = New System.Drawing.Size(95, 92)
        Me.pic2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic2.TabIndex = 33
        Me.pic2.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Info
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblANT)
        Me.Panel2.Controls.Add(Me.lblRGMNL)
        Me.Panel2.Controls.Add(Me.lblRECV)
        Me.Panel2.Controls.Add(Me.lblCMEFP)
        Me.Panel2.Controls.Add(Me.lblMC)
        Me.Panel2.Controls.Add(Me.lblCMPB)
        Me.Panel2.Controls.Add(Me.lblEXTOP)
        Me.Panel2.Location = New System.Drawing.Point(139, 20)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(491, 208)
        Me.Panel2.TabIndex = 73
        '
        'lblANT
        '
        Me.lblANT.AutoSize = True
        Me.lblANT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblANT.Location = New System.Drawing.Point(10, 11)
        Me.lblANT.Name = "lblANT"
        Me.lblANT.Size = New System.Drawing.Size(112, 15)
        Me.lblANT.TabIndex = 7
        Me.lblANT.Text = "Add a new topic."
        '
        'lblRGMNL
        '
        Me.lblRGMNL.AutoSize = True
        Me.lblRGMNL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRGMNL.Location = New System.Drawing.Point(34, 155)
        Me.lblRGMNL.Name = "lblRGMNL"
        Me.lblRGMNL.Size = New System.Drawing.Size(265, 15)
        Me.lblRGMNL.TabIndex = 5
        Me.lblRGMNL.Text = "- A record of general medical notes or literature,"
        '
        'lblRECV
        '
        Me.lblRECV.AutoSize = True
        Me.lblRECV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRECV.Location = New System.Drawing.Point(34, 133)
        Me.lblRECV.Name = "lblRECV"
        Me.lblRECV.Size = New System.Drawing.Size(145, 15)
        Me.lblRECV.TabIndex = 4
        Me.lblRECV.Text = "- A record of vaccinations,"
        '
        'lblCMEFP
        '
        Me.lblCMEFP.AutoSize = True
        Me.lblCMEFP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMEFP.Location = New System.Drawing.Point(34, 111)
        Me.lblCMEFP.Name = "lblCMEFP"
        Me.lblCMEFP.Size = New System.Drawing.Size(284, 15)
        Me.lblCMEFP.TabIndex = 3
        Me.lblCMEFP.Text = "- A collection of medical events, e.g. fever, pain, etc."
        '
        'lblMC
        '
        Me.lblMC.AutoSize = True
        Me.lblMC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMC.Location = New System.Drawing.Point(34, 67)
        Me.lblMC.Name = "lblMC"
        Me.lblMC.Size = New System.Drawing.Size(124, 15)
        Me.lblMC.TabIndex = 2
        Me.lblMC.Text = "- A medical condition."
        '
        'lblCMPB
        '
        Me.lblCMPB.AutoSize = True
        Me.lblCMPB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMPB.Location = New System.Drawing.Point(34, 89)
        Me.lblCMPB.Name = "lblCMPB"
        Me.lblCMPB.Size = New System.Drawing.Size(304, 15)
        Me.lblCMPB.TabIndex = 1
        Me.lblCMPB.Text = "- A collection of medical properties, e.g. blood type, etc."
        '
        'lblEXTOP
        '
        Me.lblEXTOP.AutoSize = True
        Me.lblEXTOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEXTOP.Location = New System.Drawing.Point(10, 37)
        Me.lblEXTOP.Name = "lblEXTOP"
        Me.lblEXTOP.Size = New System.Drawing.Size(197, 15)
        Me.lblEXTOP.TabIndex = 0
        Me.lblEXTOP.Text = "For example, a new topic could be:"
        '
        'frmWIZ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(658, 372)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.grp1)
        Me.Controls.Add(Me.grp3)
        Me.Controls.Add(Me.grp2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWIZ"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wizard"
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.grp1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp2.ResumeLayout(False)
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents imgICO As System.Windows.Forms.ImageList
    Friend WithEvents grp1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblEOG As System.Windows.Forms.Label
    Friend WithEvents lblAU As System.Windows.Forms.Label
    Friend WithEvents lblPA As System.Windows.Forms.Label
    Friend WithEvents lblFENP As System.Windows.Forms.Label
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPERSON_ADD As System.Windows.Forms.Button
    Friend WithEvents grp3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblWSPT As System.Windows.Forms.Label
    Friend WithEvents lblCONG As System.Windows.Forms.Label
    Friend WithEvents pic3 As System.Windows.Forms.PictureBox
    Friend WithEvents grp2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblRGMNL As System.Windows.Forms.Label
    Friend WithEvents lblRECV As System.Windows.Forms.Label
    Friend WithEvents lblCMEFP As System.Windows.Forms.Label
    Friend WithEvents lblMC As System.Windows.Forms.Label
    Friend WithEvents lblCMPB As System.Windows.Forms.Label
    Friend WithEvents lblEXTOP As System.Windows.Forms.Label
    Friend WithEvents btnTOPIC_ADD As System.Windows.Forms.Button
    Friend WithEvents pic2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPWDO As System.Windows.Forms.Label
    Friend WithEvents btnFINISHED As System.Windows.Forms.Button
    Friend WithEvents lblPRTO As System.Windows.Forms.Label
    Friend WithEvents lblMDB As System.Windows.Forms.Label
    Friend WithEvents lblAV As System.Windows.Forms.Label
    Friend WithEvents lblTIPS As System.Windows.Forms.Label
    Friend WithEvents lblUPLP As System.Windows.Forms.Label
    Friend WithEvents lblANP As System.Windows.Forms.Label
    Friend WithEvents lblANT As System.Windows.Forms.Label
End Class
