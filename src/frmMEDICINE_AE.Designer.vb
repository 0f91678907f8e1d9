<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMEDICINE_AE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMEDICINE_AE))
        Me.txtCONC = New System.Windows.Forms.TextBox
        Me.lblC = New System.Windows.Forms.Label
        Me.lblINFO = New System.Windows.Forms.Label
        Me.picINFO = New System.Windows.Forms.PictureBox
        Me.btnADDUPDATE = New System.Windows.Forms.Button
        Me.txtNAME = New System.Windows.Forms.TextBox
        Me.lblNAME = New System.Windows.Forms.Label
        Me.pnlINFO = New System.Windows.Forms.Panel
        Me.btnCANCEL = New System.Windows.Forms.Button
        Me.lblT = New System.Windows.Forms.Label
        Me.txtCOMMENTS = New System.Windows.Forms.TextBox
        Me.lblCOM = New System.Windows.Forms.Label
        Me.lblCLASS = New System.Windows.Forms.Label
        Me.cboTYPE = New System.Windows.Forms.ComboBox
        Me.cboCLASS = New System.Windows.Forms.ComboBox
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCONC
        '
        Me.txtCONC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCONC.Location = New System.Drawing.Point(151, 116)
        Me.txtCONC.MaxLength = 30
        Me.txtCONC.Name = "txtCONC"
        Me.txtCONC.Size = New System.Drawing.Size(105, 20)
        Me.txtCONC.TabIndex = 1
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblC.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblC.Location = New System.Drawing.Point(9, 116)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(103, 16)
        Me.lblC.TabIndex = 57
        Me.lblC.Text = "Concentration"
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(13, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "-"
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(353, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 56
        Me.picINFO.TabStop = False
        '
        'btnADDUPDATE
        '
        Me.btnADDUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDUPDATE.Location = New System.Drawing.Point(298, 276)
        Me.btnADDUPDATE.Name = "btnADDUPDATE"
        Me.btnADDUPDATE.Size = New System.Drawing.Size(109, 37)
        Me.btnADDUPDATE.TabIndex = 5
        Me.btnADDUPDATE.Text = "-"
        Me.btnADDUPDATE.UseVisualStyleBackColor = True
        '
        'txtNAME
        '
        Me.txtNAME.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNAME.Location = New System.Drawing.Point(151, 90)
        Me.txtNAME.MaxLength = 30
        Me.txtNAME.Name = "txtNAME"
        Me.txtNAME.Size = New System.Drawing.Size(256, 20)
        Me.txtNAME.TabIndex = 0
        '
        'lblNAME
        '
        Me.lblNAME.AutoSize = True
        Me.lblNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblNAME.Location = New System.Drawing.Point(9, 90)
        Me.lblNAME.Name = "lblNAME"
        Me.lblNAME.Size = New System.Drawing.Size(113, 16)
        Me.lblNAME.TabIndex = 55
        Me.lblNAME.Text = "Medicine name"
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(335, 56)
        Me.pnlINFO.TabIndex = 54
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(183, 276)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 6
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lblT
        '
        Me.lblT.AutoSize = True
        Me.lblT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblT.Location = New System.Drawing.Point(9, 142)
        Me.lblT.Name = "lblT"
        Me.lblT.Size = New System.Drawing.Size(44, 16)
        Me.lblT.TabIndex = 59
        Me.lblT.Text = "Type"
        '
        'txtCOMMENTS
        '
        Me.txtCOMMENTS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCOMMENTS.Location = New System.Drawing.Point(151, 194)
        Me.txtCOMMENTS.MaxLength = 1000
        Me.txtCOMMENTS.Multiline = True
        Me.txtCOMMENTS.Name = "txtCOMMENTS"
        Me.txtCOMMENTS.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCOMMENTS.Size = New System.Drawing.Size(256, 76)
        Me.txtCOMMENTS.TabIndex = 4
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOM.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblCOM.Location = New System.Drawing.Point(9, 194)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(80, 16)
        Me.lblCOM.TabIndex = 80
        Me.lblCOM.Text = "Comments"
        '
        'lblCLASS
        '
        Me.lblCLASS.AutoSize = True
        Me.lblCLASS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCLASS.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblCLASS.Location = New System.Drawing.Point(9, 168)
        Me.lblCLASS.Name = "lblCLASS"
        Me.lblCLASS.Size = New System.Drawing.Size(47, 16)
        Me.lblCLASS.TabIndex = 82
        Me.lblCLASS.Text = "Class"
        '
        'cboTYPE
        '
        Me.cboTYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboTYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboTYPE.BackColor = System.Drawing.SystemColors.Window
        Me.cboTYPE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboTYPE.FormattingEnabled = True
        Me.cboTYPE.Location = New System.Drawing.Point(151, 141)
        Me.cboTYPE.MaxLength = 30
        Me.cboTYPE.Name = "cboTYPE"
        Me.cboTYPE.Size = New System.Drawing.Size(141, 21)
        Me.cboTYPE.TabIndex = 2
        '
        'cboCLASS
        '
        Me.cboCLASS.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCLASS.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboCLASS.BackColor = System.Drawing.SystemColors.Window
        Me.cboCLASS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboCLASS.FormattingEnabled = True
        Me.cboCLASS.Location = New System.Drawing.Point(151, 168)
        Me.cboCLASS.MaxLength = 30
        Me.cboCLASS.Name = "cboCLASS"
        Me.cboCLASS.Size = New System.Drawing.Size(196, 21)
        Me.cboCLASS.TabIndex = 3
        '
        'frmMEDICINE_AE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(416, 322)
        Me.Controls.Add(Me.cboCLASS)
        Me.Controls.Add(Me.cboTYPE)
        Me.Controls.Add(Me.lblCLASS)
        Me.Controls.Add(Me.lblCOM)
        Me.Controls.Add(Me.txtCOMMENTS)
        Me.Controls.Add(Me.lblT)
        Me.Controls.Add(Me.txtCONC)
        Me.Controls.Add(Me.lblC)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.btnADDUPDATE)
        Me.Controls.Add(Me.txtNAME)
        Me.Controls.Add(Me.lblNAME)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.btnCANCEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMEDICINE_AE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtCONC As System.Windows.Forms.TextBox
    Friend WithEvents lblC As System.Windows.Forms.Label
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents btnADDUPDATE As System.Windows.Forms.Button
    Friend WithEvents txtNAME As System.Windows.Forms.TextBox
    Friend WithEvents lblNAME As System.Windows.Forms.Label
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents lblT As System.Windows.Forms.Label
    Friend WithEvents txtCOMMENTS As System.Windows.Forms.TextBox
    Friend WithEvents lblCOM As System.Windows.Forms.Label
    Friend WithEvents lblCLASS As System.Windows.Forms.Label
    Friend WithEvents cboTYPE As System.Windows.Forms.ComboBox
    Friend WithEvents cboCLASS As System.Windows.Forms.ComboBox
End Class
