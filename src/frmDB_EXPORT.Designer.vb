<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDB_EXPORT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDB_EXPORT))
        Me.btnNEXT = New System.Windows.Forms.Button()
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.btnSEL_INV = New System.Windows.Forms.Button()
        Me.btnSEL_NONE = New System.Windows.Forms.Button()
        Me.btnSEL_ALL = New System.Windows.Forms.Button()
        Me.lblTBL = New System.Windows.Forms.Label()
        Me.lstTABLES = New System.Windows.Forms.ListView()
        Me.imgICO = New System.Windows.Forms.ImageList(Me.components)
        Me.pnl2 = New System.Windows.Forms.Panel()
        Me.pnlEXP = New System.Windows.Forms.Panel()
        Me.lblEXP_INFO = New System.Windows.Forms.Label()
        Me.btnSELFOLDER = New System.Windows.Forms.Button()
        Me.lblINFO1 = New System.Windows.Forms.Label()
        Me.txtPATH = New System.Windows.Forms.TextBox()
        Me.pnl3 = New System.Windows.Forms.Panel()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.lstT_EXP = New System.Windows.Forms.ListView()
        Me.lblEXP_STATUS = New System.Windows.Forms.Label()
        Me.btnPREV = New System.Windows.Forms.Button()
        Me.BackGW = New System.ComponentModel.BackgroundWorker()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnl2.SuspendLayout()
        Me.pnlEXP.SuspendLayout()
        Me.pnl3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNEXT
        '
        Me.btnNEXT.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnNEXT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNEXT.Image = CType(resources.GetObject("btnNEXT.Image"), System.Drawing.Image)
        Me.btnNEXT.Location = New System.Drawing.Point(343, 362)
        Me.btnNEXT.Name = "btnNEXT"
        Me.btnNEXT.Size = New System.Drawing.Size(90, 60)
        Me.btnNEXT.TabIndex = 31
        Me.btnNEXT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNEXT.UseVisualStyleBackColor = True
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(379, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 63
        Me.picINFO.TabStop = False
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(361, 56)
        Me.pnlINFO.TabIndex = 62
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(138, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Export data to CSV"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.btnSEL_INV)
        Me.pnl1.Controls.Add(Me.btnSEL_NONE)
        Me.pnl1.Controls.Add(Me.btnSEL_ALL)
        Me.pnl1.Controls.Add(Me.lblTBL)
        Me.pnl1.Controls.Add(Me.lstTABLES)
        Me.pnl1.Location = New System.Drawing.Point(12, 74)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(421, 282)
        Me.pnl1.TabIndex = 64
        Me.pnl1.Visible = False
        '
        'btnSEL_INV
        '
        Me.btnSEL_INV.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_INV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_INV.Location = New System.Drawing.Point(21, 235)
        Me.btnSEL_INV.Name = "btnSEL_INV"
        Me.btnSEL_INV.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_INV.TabIndex = 69
        Me.btnSEL_INV.Text = "&Invert selection"
        Me.btnSEL_INV.UseVisualStyleBackColor = True
        '
        'btnSEL_NONE
        '
        Me.btnSEL_NONE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_NONE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_NONE.Location = New System.Drawing.Point(136, 235)
        Me.btnSEL_NONE.Name = "btnSEL_NONE"
        Me.btnSEL_NONE.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_NONE.TabIndex = 68
        Me.btnSEL_NONE.Text = "&Select none"
        Me.btnSEL_NONE.UseVisualStyleBackColor = True
        '
        'btnSEL_ALL
        '
        Me.btnSEL_ALL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_ALL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_ALL.Location = New System.Drawing.Point(251, 235)
        Me.btnSEL_ALL.Name = "btnSEL_ALL"
        Me.btnSEL_ALL.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_ALL.TabIndex = 67
        Me.btnSEL_ALL.Text = "&Select all"
        Me.btnSEL_ALL.UseVisualStyleBackColor = True
        '
        'lblTBL
        '
        Me.lblTBL.AutoSize = True
        Me.lblTBL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBL.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblTBL.Location = New System.Drawing.Point(18, 11)
        Me.lblTBL.Name = "lblTBL"
        Me.lblTBL.Size = New System.Drawing.Size(302, 16)
        Me.lblTBL.TabIndex = 66
        Me.lblTBL.Text = "Please select the tables you wish to export"
        '
        'lstTABLES
        '
        Me.lstTABLES.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstTABLES.CheckBoxes = True
        Me.lstTABLES.FullRowSelect = True
        Me.lstTABLES.HideSelection = False
        Me.lstTABLES.Location = New System.Drawing.Point(21, 40)
        Me.lstTABLES.MultiSelect = False
        Me.lstTABLES.Name = "lstTABLES"
        Me.lstTABLES.Size = New System.Drawing.Size(380, 189)
        Me.lstTABLES.SmallImageList = Me.imgICO
        Me.lstTABLES.TabIndex = 1
        Me.lstTABLES.UseCompatibleStateImageBehavior = False
        Me.lstTABLES.View = System.Windows.Forms.View.Details
        '
        'imgICO
        '
        Me.imgICO.ImageStream = CType(resources.GetObject("imgICO.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgICO.TransparentColor = System.Drawing.Color.Transparent
        Me.imgICO.Images.SetKeyName(0, "1343891196_accept.ico")
        Me.imgICO.Images.SetKeyName(1, "1343896521_cross.ico")
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.pnlEXP)
        Me.pnl2.Controls.Add(Me.btnSELFOLDER)
        Me.pnl2.Controls.Add(Me.lblINFO1)
        Me.pnl2.Controls.Add(Me.txtPATH)
        Me.pnl2.Location = New System.Drawing.Point(12, 74)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(421, 282)
        Me.pnl2.TabIndex = 65
        Me.pnl2.Visible = False
        '
        'pnlEXP
        '
        Me.pnlEXP.BackColor = System.Drawing.SystemColors.Info
        Me.pnlEXP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEXP.Controls.Add(Me.lblEXP_INFO)
        Me.pnlEXP.Location = New System.Drawing.Point(21, 189)
        Me.pnlEXP.Name = "pnlEXP"
        Me.pnlEXP.Size = New System.Drawing.Size(379, 37)
        Me.pnlEXP.TabIndex = 70
        '
        'lblEXP_INFO
        '
        Me.lblEXP_INFO.AutoSize = True
        Me.lblEXP_INFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEXP_INFO.Location = New System.Drawing.Point(10, 9)
        Me.lblEXP_INFO.Name = "lblEXP_INFO"
        Me.lblEXP_INFO.Size = New System.Drawing.Size(161, 15)
        Me.lblEXP_INFO.TabIndex = 0
        Me.lblEXP_INFO.Text = "Click next to start export"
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
        Me.lblINFO1.Size = New System.Drawing.Size(380, 16)
        Me.lblINFO1.TabIndex = 68
        Me.lblINFO1.Text = "Please select the folder where the files will be created"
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
        'pnl3
        '
        Me.pnl3.Controls.Add(Me.btnCANCEL)
        Me.pnl3.Controls.Add(Me.lstT_EXP)
        Me.pnl3.Controls.Add(Me.lblEXP_STATUS)
        Me.pnl3.Location = New System.Drawing.Point(12, 74)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(421, 282)
        Me.pnl3.TabIndex = 66
        Me.pnl3.Visible = False
        '
        'btnCANCEL
        '
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(21, 233)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 72
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lstT_EXP
        '
        Me.lstT_EXP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstT_EXP.FullRowSelect = True
        Me.lstT_EXP.HideSelection = False
        Me.lstT_EXP.Location = New System.Drawing.Point(21, 40)
        Me.lstT_EXP.MultiSelect = False
        Me.lstT_EXP.Name = "lstT_EXP"
        Me.lstT_EXP.Size = New System.Drawing.Size(380, 187)
        Me.lstT_EXP.SmallImageList = Me.imgICO
        Me.lstT_EXP.TabIndex = 71
        Me.lstT_EXP.UseCompatibleStateImageBehavior = False
        Me.lstT_EXP.View = System.Windows.Forms.View.Details
        '
        'lblEXP_STATUS
        '
        Me.lblEXP_STATUS.AutoSize = True
        Me.lblEXP_STATUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEXP_STATUS.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblEXP_STATUS.Location = New System.Drawing.Point(18, 11)
        Me.lblEXP_STATUS.Name = "lblEXP_STATUS"
        Me.lblEXP_STATUS.Size = New System.Drawing.Size(23, 16)
        Me.lblEXP_STATUS.TabIndex = 69
        Me.lblEXP_STATUS.Text = "---"
        '
        'btnPREV
        '
        Me.btnPREV.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnPREV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPREV.Image = CType(resources.GetObject("btnPREV.Image"), System.Drawing.Image)
        Me.btnPREV.Location = New System.Drawing.Point(12, 362)
        Me.btnPREV.Name = "btnPREV"
        Me.btnPREV.Size = New System.Drawing.Size(90, 60)
        Me.btnPREV.TabIndex = 67
        Me.btnPREV.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPREV.UseVisualStyleBackColor = True
        Me.btnPREV.Visible = False
        '
        'BackGW
        '
        '
        'frmDB_EXPORT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(448, 435)
        Me.Controls.Add(Me.btnPREV)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.btnNEXT)
        Me.Controls.Add(Me.pnl2)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnl3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDB_EXPORT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.pnl2.ResumeLayout(False)
        Me.pnl2.PerformLayout()
        Me.pnlEXP.ResumeLayout(False)
        Me.pnlEXP.PerformLayout()
        Me.pnl3.ResumeLayout(False)
        Me.pnl3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNEXT As System.Windows.Forms.Button
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Friend WithEvents pnl2 As System.Windows.Forms.Panel
    Friend WithEvents lstTABLES As System.Windows.Forms.ListView
    Friend WithEvents lblTBL As System.Windows.Forms.Label
    Friend WithEvents lblINFO1 As System.Windows.Forms.Label
    Friend WithEvents txtPATH As System.Windows.Forms.TextBox
    Friend WithEvents btnSELFOLDER As System.Windows.Forms.Button
    Friend WithEvents pnl3 As System.Windows.Forms.Panel
    Friend WithEvents lblEXP_STATUS As System.Windows.Forms.Label
    Friend WithEvents lstT_EXP As System.Windows.Forms.ListView
    Friend WithEvents btnPREV As System.Windows.Forms.Button
    Friend WithEvents btnSEL_INV As System.Windows.Forms.Button
    Friend WithEvents btnSEL_NONE As System.Windows.Forms.Button
    Friend WithEvents btnSEL_ALL As System.Windows.Forms.Button
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents BackGW As System.ComponentModel.BackgroundWorker
    Friend WithEvents imgICO As System.Windows.Forms.ImageList
    Friend WithEvents pnlEXP As System.Windows.Forms.Panel
    Friend WithEvents lblEXP_INFO As System.Windows.Forms.Label
End Class
