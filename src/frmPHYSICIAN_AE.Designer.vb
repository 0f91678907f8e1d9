<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPHYSICIAN_AE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPHYSICIAN_AE))
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.btnADDUPDATE = New System.Windows.Forms.Button()
        Me.txtNAME = New System.Windows.Forms.TextBox()
        Me.lblNAME = New System.Windows.Forms.Label()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.lblMI = New System.Windows.Forms.Label()
        Me.txtADDRESS = New System.Windows.Forms.TextBox()
        Me.lblADDRESS = New System.Windows.Forms.Label()
        Me.txtTEL = New System.Windows.Forms.TextBox()
        Me.lblTEL = New System.Windows.Forms.Label()
        Me.txtEMAIL = New System.Windows.Forms.TextBox()
        Me.lblEA = New System.Windows.Forms.Label()
        Me.txtCOMMENTS = New System.Windows.Forms.TextBox()
        Me.lblCOM = New System.Windows.Forms.Label()
        Me.lblSPEC = New System.Windows.Forms.Label()
        Me.cboSPEC = New System.Windows.Forms.ComboBox()
        Me.cboMEDINST = New System.Windows.Forms.ComboBox()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(380, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 35
        Me.picINFO.TabStop = False
        '
        'btnADDUPDATE
        '
        Me.btnADDUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDUPDATE.Location = New System.Drawing.Point(325, 384)
        Me.btnADDUPDATE.Name = "btnADDUPDATE"
        Me.btnADDUPDATE.Size = New System.Drawing.Size(109, 37)
        Me.btnADDUPDATE.TabIndex = 7
        Me.btnADDUPDATE.Text = "-"
        Me.btnADDUPDATE.UseVisualStyleBackColor = True
        '
        'txtNAME
        '
        Me.txtNAME.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNAME.Location = New System.Drawing.Point(178, 90)
        Me.txtNAME.MaxLength = 50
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
        Me.lblNAME.Size = New System.Drawing.Size(117, 16)
        Me.lblNAME.TabIndex = 34
        Me.lblNAME.Text = "Physician name"
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(362, 56)
        Me.pnlINFO.TabIndex = 33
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
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(210, 384)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 8
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lblMI
        '
        Me.lblMI.AutoSize = True
        Me.lblMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMI.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblMI.Location = New System.Drawing.Point(9, 142)
        Me.lblMI.Name = "lblMI"
        Me.lblMI.Size = New System.Drawing.Size(132, 16)
        Me.lblMI.TabIndex = 37
        Me.lblMI.Text = "Medical institution"
        '
        'txtADDRESS
        '
        Me.txtADDRESS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtADDRESS.Location = New System.Drawing.Point(178, 168)
        Me.txtADDRESS.MaxLength = 300
        Me.txtADDRESS.Multiline = True
        Me.txtADDRESS.Name = "txtADDRESS"
        Me.txtADDRESS.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtADDRESS.Size = New System.Drawing.Size(256, 76)
        Me.txtADDRESS.TabIndex = 3
        '
        'lblADDRESS
        '
        Me.lblADDRESS.AutoSize = True
        Me.lblADDRESS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADDRESS.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblADDRESS.Location = New System.Drawing.Point(9, 168)
        Me.lblADDRESS.Name = "lblADDRESS"
        Me.lblADDRESS.Size = New System.Drawing.Size(66, 16)
        Me.lblADDRESS.TabIndex = 39
        Me.lblADDRESS.Text = "Address"
        '
        'txtTEL
        '
        Me.txtTEL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTEL.Location = New System.Drawing.Point(178, 250)
        Me.txtTEL.MaxLength = 30
        Me.txtTEL.Name = "txtTEL"
        Me.txtTEL.Size = New System.Drawing.Size(256, 20)
        Me.txtTEL.TabIndex = 4
        '
        'lblTEL
        '
        Me.lblTEL.AutoSize = True
        Me.lblTEL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTEL.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblTEL.Location = New System.Drawing.Point(9, 250)
        Me.lblTEL.Name = "lblTEL"
        Me.lblTEL.Size = New System.Drawing.Size(83, 16)
        Me.lblTEL.TabIndex = 41
        Me.lblTEL.Text = "Telephone"
        '
        'txtEMAIL
        '
        Me.txtEMAIL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEMAIL.Location = New System.Drawing.Point(178, 276)
        Me.txtEMAIL.MaxLength = 50
        Me.txtEMAIL.Name = "txtEMAIL"
        Me.txtEMAIL.Size = New System.Drawing.Size(256, 20)
        Me.txtEMAIL.TabIndex = 5
        '
        'lblEA
        '
        Me.lblEA.AutoSize = True
        Me.lblEA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEA.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblEA.Location = New System.Drawing.Point(9, 276)
        Me.lblEA.Name = "lblEA"
        Me.lblEA.Size = New System.Drawing.Size(52, 16)
        Me.lblEA.TabIndex = 43
        Me.lblEA.Text = "E-mail"
        '
        'txtCOMMENTS
        '
        Me.txtCOMMENTS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCOMMENTS.Location = New System.Drawing.Point(178, 302)
        Me.txtCOMMENTS.MaxLength = 500
        Me.txtCOMMENTS.Multiline = True
        Me.txtCOMMENTS.Name = "txtCOMMENTS"
        Me.txtCOMMENTS.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCOMMENTS.Size = New System.Drawing.Size(256, 76)
        Me.txtCOMMENTS.TabIndex = 6
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOM.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblCOM.Location = New System.Drawing.Point(9, 302)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(80, 16)
        Me.lblCOM.TabIndex = 45
        Me.lblCOM.Text = "Comments"
        '
        'lblSPEC
        '
        Me.lblSPEC.AutoSize = True
        Me.lblSPEC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPEC.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblSPEC.Location = New System.Drawing.Point(9, 116)
        Me.lblSPEC.Name = "lblSPEC"
        Me.lblSPEC.Size = New System.Drawing.Size(106, 16)
        Me.lblSPEC.TabIndex = 47
        Me.lblSPEC.Text = "Specialization"
        '
        'cboSPEC
        '
        Me.cboSPEC.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSPEC.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboSPEC.BackColor = System.Drawing.SystemColors.Window
        Me.cboSPEC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSPEC.FormattingEnabled = True
        Me.cboSPEC.Location = New System.Drawing.Point(178, 116)
        Me.cboSPEC.MaxLength = 50
        Me.cboSPEC.Name = "cboSPEC"
        Me.cboSPEC.Size = New System.Drawing.Size(256, 21)
        Me.cboSPEC.TabIndex = 1
        '
        'cboMEDINST
        '
        Me.cboMEDINST.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMEDINST.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboMEDINST.BackColor = System.Drawing.SystemColors.Window
        Me.cboMEDINST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboMEDINST.FormattingEnabled = True
        Me.cboMEDINST.Location = New System.Drawing.Point(178, 141)
        Me.cboMEDINST.MaxLength = 50
        Me.cboMEDINST.Name = "cboMEDINST"
        Me.cboMEDINST.Size = New System.Drawing.Size(256, 21)
        Me.cboMEDINST.TabIndex = 2
        '
        'frmPHYSICIAN_AE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(446, 439)
        Me.Controls.Add(Me.cboMEDINST)
        Me.Controls.Add(Me.cboSPEC)
        Me.Controls.Add(Me.lblSPEC)
        Me.Controls.Add(Me.lblCOM)
        Me.Controls.Add(Me.txtCOMMENTS)
        Me.Controls.Add(Me.txtEMAIL)
        Me.Controls.Add(Me.lblEA)
        Me.Controls.Add(Me.txtTEL)
        Me.Controls.Add(Me.lblTEL)
        Me.Controls.Add(Me.lblADDRESS)
        Me.Controls.Add(Me.txtADDRESS)
        Me.Controls.Add(Me.lblMI)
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
        Me.Name = "frmPHYSICIAN_AE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents btnADDUPDATE As System.Windows.Forms.Button
    Friend WithEvents txtNAME As System.Windows.Forms.TextBox
    Friend WithEvents lblNAME As System.Windows.Forms.Label
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents lblMI As System.Windows.Forms.Label
    Friend WithEvents txtADDRESS As System.Windows.Forms.TextBox
    Friend WithEvents lblADDRESS As System.Windows.Forms.Label
    Friend WithEvents txtTEL As System.Windows.Forms.TextBox
    Friend WithEvents lblTEL As System.Windows.Forms.Label
    Friend WithEvents txtEMAIL As System.Windows.Forms.TextBox
    Friend WithEvents lblEA As System.Windows.Forms.Label
    Friend WithEvents txtCOMMENTS As System.Windows.Forms.TextBox
    Friend WithEvents lblCOM As System.Windows.Forms.Label
    Friend WithEvents lblSPEC As System.Windows.Forms.Label
    Friend WithEvents cboSPEC As System.Windows.Forms.ComboBox
    Friend WithEvents cboMEDINST As System.Windows.Forms.ComboBox
End Class
