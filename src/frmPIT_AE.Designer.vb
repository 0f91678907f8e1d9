<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPIT_AE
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPIT_AE))
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.btnADDUPDATE = New System.Windows.Forms.Button()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.tabPIT = New System.Windows.Forms.TabControl()
        Me.tabPIT_PROP = New System.Windows.Forms.TabPage()
        Me.chkPITACTIVE = New System.Windows.Forms.CheckBox()
        Me.txtUNIT = New System.Windows.Forms.TextBox()
        Me.lblUNIT = New System.Windows.Forms.Label()
        Me.lblCOM = New System.Windows.Forms.Label()
        Me.txtCOMMENTS = New System.Windows.Forms.TextBox()
        Me.txtNAME = New System.Windows.Forms.TextBox()
        Me.lblNAME = New System.Windows.Forms.Label()
        Me.tabPIT_VALUES = New System.Windows.Forms.TabPage()
        Me.btnIMP = New System.Windows.Forms.Button()
        Me.grpAE = New System.Windows.Forms.GroupBox()
        Me.lstVALUES = New System.Windows.Forms.ListView()
        Me.COL_VALUE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_UNIT = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_DATE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_TIME = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_DWEEK = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnEXP = New System.Windows.Forms.Button()
        Me.btnVALUE_DEL = New System.Windows.Forms.Button()
        Me.btnVALUE_EDIT = New System.Windows.Forms.Button()
        Me.btnVALUE_ADD = New System.Windows.Forms.Button()
        Me.tabPIT_GRAPH = New System.Windows.Forms.TabPage()
        Me.tstPIT = New System.Windows.Forms.ToolStrip()
        Me.tst_PIT_MO = New System.Windows.Forms.ToolStripButton()
        Me.tst_PIT_Sep = New System.Windows.Forms.ToolStripSeparator()
        Me.tst_PIT_ADV = New System.Windows.Forms.ToolStripButton()
        Me.tst_lblCOUNT = New System.Windows.Forms.ToolStripLabel()
        Me.chartPIT = New System.Windows.Forms.DataVisualization.Charting.Chart()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.tabPIT.SuspendLayout()
        Me.tabPIT_PROP.SuspendLayout()
        Me.tabPIT_VALUES.SuspendLayout()
        Me.grpAE.SuspendLayout()
        Me.tabPIT_GRAPH.SuspendLayout()
        Me.tstPIT.SuspendLayout()
        CType(Me.chartPIT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(503, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 59
        Me.picINFO.TabStop = False
        '
        'btnADDUPDATE
        '
        Me.btnADDUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDUPDATE.Location = New System.Drawing.Point(444, 435)
        Me.btnADDUPDATE.Name = "btnADDUPDATE"
        Me.btnADDUPDATE.Size = New System.Drawing.Size(109, 37)
        Me.btnADDUPDATE.TabIndex = 1
        Me.btnADDUPDATE.Text = "-"
        Me.btnADDUPDATE.UseVisualStyleBackColor = True
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lbl2)
        Me.pnlINFO.Controls.Add(Me.lbl1)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(485, 56)
        Me.pnlINFO.TabIndex = 57
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.ForeColor = System.Drawing.SystemColors.Window
        Me.lbl2.Location = New System.Drawing.Point(18, 31)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(13, 16)
        Me.lbl2.TabIndex = 5
        Me.lbl2.Text = "-"
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.ForeColor = System.Drawing.SystemColors.Window
        Me.lbl1.Location = New System.Drawing.Point(18, 10)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(13, 16)
        Me.lbl1.TabIndex = 4
        Me.lbl1.Text = "-"
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(329, 435)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 2
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'tabPIT
        '
        Me.tabPIT.Controls.Add(Me.tabPIT_PROP)
        Me.tabPIT.Controls.Add(Me.tabPIT_VALUES)
        Me.tabPIT.Controls.Add(Me.tabPIT_GRAPH)
        Me.tabPIT.Location = New System.Drawing.Point(12, 74)
        Me.tabPIT.Name = "tabPIT"
        Me.tabPIT.SelectedIndex = 0
        Me.tabPIT.Size = New System.Drawing.Size(545, 355)
        Me.tabPIT.TabIndex = 0
        '
        'tabPIT_PROP
        '
        Me.tabPIT_PROP.Controls.Add(Me.chkPITACTIVE)
        Me.tabPIT_PROP.Controls.Add(Me.txtUNIT)
        Me.tabPIT_PROP.Controls.Add(Me.lblUNIT)
        Me.tabPIT_PROP.Controls.Add(Me.lblCOM)
        Me.tabPIT_PROP.Controls.Add(Me.txtCOMMENTS)
        Me.tabPIT_PROP.Controls.Add(Me.txtNAME)
        Me.tabPIT_PROP.Controls.Add(Me.lblNAME)
        Me.tabPIT_PROP.Location = New System.Drawing.Point(4, 22)
        Me.tabPIT_PROP.Name = "tabPIT_PROP"
        Me.tabPIT_PROP.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPIT_PROP.Size = New System.Drawing.Size(537, 329)
        Me.tabPIT_PROP.TabIndex = 0
        Me.tabPIT_PROP.Text = "Properties"
        Me.tabPIT_PROP.UseVisualStyleBackColor = True
        '
        'chkPITACTIVE
        '
        Me.chkPITACTIVE.AutoSize = True
        Me.chkPITACTIVE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPITACTIVE.Location = New System.Drawing.Point(125, 67)
        Me.chkPITACTIVE.Name = "chkPITACTIVE"
        Me.chkPITACTIVE.Size = New System.Drawing.Size(144, 17)
        Me.chkPITACTIVE.TabIndex = 2
        Me.chkPITACTIVE.Text = "This point in time is active"
        Me.chkPITACTIVE.UseVisualStyleBackColor = True
        '
        'txtUNIT
        '
        Me.txtUNIT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUNIT.Location = New System.Drawing.Point(125, 41)
        Me.txtUNIT.MaxLength = 10
        Me.txtUNIT.Name = "txtUNIT"
        Me.txtUNIT.Size = New System.Drawing.Size(287, 20)
        Me.txtUNIT.TabIndex = 1
        '
        'lblUNIT
        '
        Me.lblUNIT.AutoSize = True
        Me.lblUNIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUNIT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblUNIT.Location = New System.Drawing.Point(14, 41)
        Me.lblUNIT.Name = "lblUNIT"
        Me.lblUNIT.Size = New System.Drawing.Size(35, 16)
        Me.lblUNIT.TabIndex = 71
        Me.lblUNIT.Text = "Unit"
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOM.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblCOM.Location = New System.Drawing.Point(14, 90)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(80, 16)
        Me.lblCOM.TabIndex = 70
        Me.lblCOM.Text = "Comments"
        '
        'txtCOMMENTS
        '
        Me.txtCOMMENTS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCOMMENTS.Location = New System.Drawing.Point(125, 90)
        Me.txtCOMMENTS.MaxLength = 450
        Me.txtCOMMENTS.Multiline = True
        Me.txtCOMMENTS.Name = "txtCOMMENTS"
        Me.txtCOMMENTS.Size = New System.Drawing.Size(287, 113)
        Me.txtCOMMENTS.TabIndex = 3
        '
        'txtNAME
        '
        Me.txtNAME.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNAME.Location = New System.Drawing.Point(125, 15)
        Me.txtNAME.MaxLength = 50
        Me.txtNAME.Name = "txtNAME"
        Me.txtNAME.Size = New System.Drawing.Size(287, 20)
        Me.txtNAME.TabIndex = 0
        '
        'lblNAME
        '
        Me.lblNAME.AutoSize = True
        Me.lblNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblNAME.Location = New System.Drawing.Point(14, 15)
        Me.lblNAME.Name = "lblNAME"
        Me.lblNAME.Size = New System.Drawing.Size(49, 16)
        Me.lblNAME.TabIndex = 69
        Me.lblNAME.Text = "Name"
        '
        'tabPIT_VALUES
        '
        Me.tabPIT_VALUES.Controls.Add(Me.btnIMP)
        Me.tabPIT_VALUES.Controls.Add(Me.grpAE)
        Me.tabPIT_VALUES.Controls.Add(Me.btnEXP)
        Me.tabPIT_VALUES.Controls.Add(Me.btnVALUE_DEL)
        Me.tabPIT_VALUES.Controls.Add(Me.btnVALUE_EDIT)
        Me.tabPIT_VALUES.Controls.Add(Me.btnVALUE_ADD)
        Me.tabPIT_VALUES.Location = New System.Drawing.Point(4, 22)
        Me.tabPIT_VALUES.Name = "tabPIT_VALUES"
        Me.tabPIT_VALUES.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPIT_VALUES.Size = New System.Drawing.Size(537, 329)
        Me.tabPIT_VALUES.TabIndex = 1
        Me.tabPIT_VALUES.Text = "Values"
        Me.tabPIT_VALUES.UseVisualStyleBackColor = True
        '
        'btnIMP
        '
        Me.btnIMP.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnIMP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIMP.Image = CType(resources.GetObject("btnIMP.Image"), System.Drawing.Image)
        Me.btnIMP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIMP.Location = New System.Drawing.Point(375, 207)
        Me.btnIMP.Name = "btnIMP"
        Me.btnIMP.Size = New System.Drawing.Size(156, 37)
        Me.btnIMP.TabIndex = 3
        Me.btnIMP.Text = "&Import value list"
        Me.btnIMP.UseVisualStyleBackColor = True
        '
        'grpAE
        '
        Me.grpAE.Controls.Add(Me.lstVALUES)
        Me.grpAE.Location = New System.Drawing.Point(6, 6)
        Me.grpAE.Name = "grpAE"
        Me.grpAE.Size = New System.Drawing.Size(363, 317)
        Me.grpAE.TabIndex = 78
        Me.grpAE.TabStop = False
        '
        'lstVALUES
        '
        Me.lstVALUES.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstVALUES.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.COL_VALUE, Me.COL_UNIT, Me.COL_DATE, Me.COL_TIME, Me.COL_DWEEK})
        Me.lstVALUES.FullRowSelect = True
        Me.lstVALUES.HideSelection = False
        Me.lstVALUES.Location = New System.Drawing.Point(6, 10)
        Me.lstVALUES.Name = "lstVALUES"
        Me.lstVALUES.Size = New System.Drawing.Size(351, 301)
        Me.lstVALUES.TabIndex = 5
        Me.lstVALUES.UseCompatibleStateImageBehavior = False
        Me.lstVALUES.View = System.Windows.Forms.View.Details
        '
        'COL_VALUE
        '
        Me.COL_VALUE.Text = "Value"
        Me.COL_VALUE.Width = 100
        '
        'COL_UNIT
        '
        Me.COL_UNIT.Text = "Unit"
        '
        'COL_DATE
        '
        Me.COL_DATE.Text = "Date"
        '
        'COL_TIME
        '
        Me.COL_TIME.Text = "Time"
        '
        'COL_DWEEK
        '
        Me.COL_DWEEK.Text = "Day week"
        '
        'btnEXP
        '
        Me.btnEXP.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnEXP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEXP.Image = CType(resources.GetObject("btnEXP.Image"), System.Drawing.Image)
        Me.btnEXP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXP.Location = New System.Drawing.Point(375, 250)
        Me.btnEXP.Name = "btnEXP"
        Me.btnEXP.Size = New System.Drawing.Size(156, 37)
        Me.btnEXP.TabIndex = 4
        Me.btnEXP.Text = "E&xport value list"
        Me.btnEXP.UseVisualStyleBackColor = True
        '
        'btnVALUE_DEL
        '
        Me.btnVALUE_DEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnVALUE_DEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVALUE_DEL.Image = CType(resources.GetObject("btnVALUE_DEL.Image"), System.Drawing.Image)
        Me.btnVALUE_DEL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVALUE_DEL.Location = New System.Drawing.Point(375, 92)
        Me.btnVALUE_DEL.Name = "btnVALUE_DEL"
        Me.btnVALUE_DEL.Size = New System.Drawing.Size(156, 37)
        Me.btnVALUE_DEL.TabIndex = 2
        Me.btnVALUE_DEL.Text = "&Remove point(s)"
        Me.btnVALUE_DEL.UseVisualStyleBackColor = True
        '
        'btnVALUE_EDIT
        '
        Me.btnVALUE_EDIT.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnVALUE_EDIT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVALUE_EDIT.Image = CType(resources.GetObject("btnVALUE_EDIT.Image"), System.Drawing.Image)
        Me.btnVALUE_EDIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVALUE_EDIT.Location = New System.Drawing.Point(375, 49)
        Me.btnVALUE_EDIT.Name = "btnVALUE_EDIT"
        Me.btnVALUE_EDIT.Size = New System.Drawing.Size(156, 37)
        Me.btnVALUE_EDIT.TabIndex = 1
        Me.btnVALUE_EDIT.Text = "&Edit point"
        Me.btnVALUE_EDIT.UseVisualStyleBackColor = True
        '
        'btnVALUE_ADD
        '
        Me.btnVALUE_ADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnVALUE_ADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVALUE_ADD.Image = CType(resources.GetObject("btnVALUE_ADD.Image"), System.Drawing.Image)
        Me.btnVALUE_ADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVALUE_ADD.Location = New System.Drawing.Point(375, 6)
        Me.btnVALUE_ADD.Name = "btnVALUE_ADD"
        Me.btnVALUE_ADD.Size = New System.Drawing.Size(156, 37)
        Me.btnVALUE_ADD.TabIndex = 0
        Me.btnVALUE_ADD.Text = "&Add new point"
        Me.btnVALUE_ADD.UseVisualStyleBackColor = True
        '
        'tabPIT_GRAPH
        '
        Me.tabPIT_GRAPH.Controls.Add(Me.tstPIT)
        Me.tabPIT_GRAPH.Controls.Add(Me.chartPIT)
        Me.tabPIT_GRAPH.Location = New System.Drawing.Point(4, 22)
        Me.tabPIT_GRAPH.Name = "tabPIT_GRAPH"
        Me.tabPIT_GRAPH.Size = New System.Drawing.Size(537, 329)
        Me.tabPIT_GRAPH.TabIndex = 2
        Me.tabPIT_GRAPH.Text = "Graphic"
        Me.tabPIT_GRAPH.UseVisualStyleBackColor = True
        '
        'tstPIT
        '
        Me.tstPIT.BackColor = System.Drawing.SystemColors.Window
        Me.tstPIT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tstPIT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tst_PIT_MO, Me.tst_PIT_Sep, Me.tst_PIT_ADV, Me.tst_lblCOUNT})
        Me.tstPIT.Location = New System.Drawing.Point(0, 0)
        Me.tstPIT.Name = "tstPIT"
        Me.tstPIT.Size = New System.Drawing.Size(537, 25)
        Me.tstPIT.TabIndex = 76
        '
        'tst_PIT_MO
        '
        Me.tst_PIT_MO.CheckOnClick = True
        Me.tst_PIT_MO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tst_PIT_MO.Image = CType(resources.GetObject("tst_PIT_MO.Image"), System.Drawing.Image)
        Me.tst_PIT_MO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_PIT_MO.Name = "tst_PIT_MO"
        Me.tst_PIT_MO.Size = New System.Drawing.Size(127, 22)
        Me.tst_PIT_MO.Text = "Monthly average view"
        '
        'tst_PIT_Sep
        '
        Me.tst_PIT_Sep.Name = "tst_PIT_Sep"
        Me.tst_PIT_Sep.Size = New System.Drawing.Size(6, 25)
        '
        'tst_PIT_ADV
        '
        Me.tst_PIT_ADV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tst_PIT_ADV.Image = CType(resources.GetObject("tst_PIT_ADV.Image"), System.Drawing.Image)
        Me.tst_PIT_ADV.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tst_PIT_ADV.Name = "tst_PIT_ADV"
        Me.tst_PIT_ADV.Size = New System.Drawing.Size(91, 22)
        Me.tst_PIT_ADV.Text = "Advanced view"
        '
        'tst_lblCOUNT
        '
        Me.tst_lblCOUNT.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tst_lblCOUNT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tst_lblCOUNT.Name = "tst_lblCOUNT"
        Me.tst_lblCOUNT.Size = New System.Drawing.Size(0, 22)
        Me.tst_lblCOUNT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chartPIT
        '
        ChartArea1.Name = "Default"
        Me.chartPIT.ChartAreas.Add(ChartArea1)
        Me.chartPIT.Location = New System.Drawing.Point(3, 28)
        Me.chartPIT.Name = "chartPIT"
        Me.chartPIT.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Me.chartPIT.Size = New System.Drawing.Size(531, 298)
        Me.chartPIT.TabIndex = 74
        '
        'frmPIT_AE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(569, 478)
        Me.Controls.Add(Me.tabPIT)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.btnADDUPDATE)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.btnCANCEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPIT_AE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Point in time"
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.tabPIT.ResumeLayout(False)
        Me.tabPIT_PROP.ResumeLayout(False)
        Me.tabPIT_PROP.PerformLayout()
        Me.tabPIT_VALUES.ResumeLayout(False)
        Me.grpAE.ResumeLayout(False)
        Me.tabPIT_GRAPH.ResumeLayout(False)
        Me.tabPIT_GRAPH.PerformLayout()
        Me.tstPIT.ResumeLayout(False)
        Me.tstPIT.PerformLayout()
        CType(Me.chartPIT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents btnADDUPDATE As System.Windows.Forms.Button
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents tabPIT As System.Windows.Forms.TabControl
    Friend WithEvents tabPIT_PROP As System.Windows.Forms.TabPage
    Friend WithEvents txtUNIT As System.Windows.Forms.TextBox
    Friend WithEvents lblUNIT As System.Windows.Forms.Label
    Friend WithEvents lblCOM As System.Windows.Forms.Label
    Friend WithEvents txtCOMMENTS As System.Windows.Forms.TextBox
    Friend WithEvents txtNAME As System.Windows.Forms.TextBox
    Friend WithEvents lblNAME As System.Windows.Forms.Label
    Friend WithEvents tabPIT_VALUES As System.Windows.Forms.TabPage
    Friend WithEvents btnVALUE_DEL As System.Windows.Forms.Button
    Friend WithEvents btnVALUE_EDIT As System.Windows.Forms.Button
    Friend WithEvents btnVALUE_ADD As System.Windows.Forms.Button
    Friend WithEvents tabPIT_GRAPH As System.Windows.Forms.TabPage
    Friend WithEvents chartPIT As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents chkPITACTIVE As System.Windows.Forms.CheckBox
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents btnEXP As System.Windows.Forms.Button
    Friend WithEvents tstPIT As System.Windows.Forms.ToolStrip
    Friend WithEvents tst_PIT_Sep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_PIT_ADV As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_PIT_MO As System.Windows.Forms.ToolStripButton
    Friend WithEvents grpAE As System.Windows.Forms.GroupBox
    Friend WithEvents lstVALUES As System.Windows.Forms.ListView
    Friend WithEvents COL_VALUE As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_UNIT As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_DATE As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_TIME As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_DWEEK As System.Windows.Forms.ColumnHeader
    Friend WithEvents tst_lblCOUNT As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnIMP As System.Windows.Forms.Button
End Class
