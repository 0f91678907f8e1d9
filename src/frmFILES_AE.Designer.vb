<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFILES_AE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFILES_AE))
        Me.lblDATE = New System.Windows.Forms.Label()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.txtPATH = New System.Windows.Forms.TextBox()
        Me.lblFILEPATH = New System.Windows.Forms.Label()
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.btnADDUPDATE = New System.Windows.Forms.Button()
        Me.txtNAME = New System.Windows.Forms.TextBox()
        Me.lblNAME = New System.Windows.Forms.Label()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.dtFILE = New System.Windows.Forms.DateTimePicker()
        Me.btnOPEN = New System.Windows.Forms.Button()
        Me.lblFILESIZE = New System.Windows.Forms.Label()
        Me.txtFILESIZE = New System.Windows.Forms.TextBox()
        Me.lblCOM = New System.Windows.Forms.Label()
        Me.txtCOMMENTS = New System.Windows.Forms.TextBox()
        Me.btnBATCH = New System.Windows.Forms.Button()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDATE
        '
        Me.lblDATE.AutoSize = True
        Me.lblDATE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDATE.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblDATE.Location = New System.Drawing.Point(9, 116)
        Me.lblDATE.Name = "lblDATE"
        Me.lblDATE.Size = New System.Drawing.Size(41, 16)
        Me.lblDATE.TabIndex = 68
        Me.lblDATE.Text = "Date"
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
        'txtPATH
        '
        Me.txtPATH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPATH.Location = New System.Drawing.Point(151, 152)
        Me.txtPATH.MaxLength = 30
        Me.txtPATH.Name = "txtPATH"
        Me.txtPATH.ReadOnly = True
        Me.txtPATH.Size = New System.Drawing.Size(223, 20)
        Me.txtPATH.TabIndex = 2
        Me.txtPATH.TabStop = False
        '
        'lblFILEPATH
        '
        Me.lblFILEPATH.AutoSize = True
        Me.lblFILEPATH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFILEPATH.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblFILEPATH.Location = New System.Drawing.Point(9, 152)
        Me.lblFILEPATH.Name = "lblFILEPATH"
        Me.lblFILEPATH.Size = New System.Drawing.Size(64, 16)
        Me.lblFILEPATH.TabIndex = 69
        Me.lblFILEPATH.Text = "Filepath"
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(363, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 67
        Me.picINFO.TabStop = False
        '
        'btnADDUPDATE
        '
        Me.btnADDUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDUPDATE.Location = New System.Drawing.Point(308, 313)
        Me.btnADDUPDATE.Name = "btnADDUPDATE"
        Me.btnADDUPDATE.Size = New System.Drawing.Size(109, 37)
        Me.btnADDUPDATE.TabIndex = 4
        Me.btnADDUPDATE.Text = "-"
        Me.btnADDUPDATE.UseVisualStyleBackColor = True
        '
        'txtNAME
        '
        Me.txtNAME.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNAME.Location = New System.Drawing.Point(151, 90)
        Me.txtNAME.MaxLength = 200
        Me.txtNAME.Name = "txtNAME"
        Me.txtNAME.Size = New System.Drawing.Size(266, 20)
        Me.txtNAME.TabIndex = 0
        '
        'lblNAME
        '
        Me.lblNAME.AutoSize = True
        Me.lblNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblNAME.Location = New System.Drawing.Point(9, 90)
        Me.lblNAME.Name = "lblNAME"
        Me.lblNAME.Size = New System.Drawing.Size(72, 16)
        Me.lblNAME.TabIndex = 66
        Me.lblNAME.Text = "Filename"
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(345, 56)
        Me.pnlINFO.TabIndex = 65
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(193, 313)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 5
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'dtFILE
        '
        Me.dtFILE.Location = New System.Drawing.Point(151, 116)
        Me.dtFILE.Name = "dtFILE"
        Me.dtFILE.Size = New System.Drawing.Size(223, 20)
        Me.dtFILE.TabIndex = 1
        '
        'btnOPEN
        '
        Me.btnOPEN.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnOPEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOPEN.Image = CType(resources.GetObject("btnOPEN.Image"), System.Drawing.Image)
        Me.btnOPEN.Location = New System.Drawing.Point(380, 142)
        Me.btnOPEN.Name = "btnOPEN"
        Me.btnOPEN.Size = New System.Drawing.Size(37, 37)
        Me.btnOPEN.TabIndex = 2
        Me.btnOPEN.UseVisualStyleBackColor = True
        '
        'lblFILESIZE
        '
        Me.lblFILESIZE.AutoSize = True
        Me.lblFILESIZE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFILESIZE.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblFILESIZE.Location = New System.Drawing.Point(9, 178)
        Me.lblFILESIZE.Name = "lblFILESIZE"
        Me.lblFILESIZE.Size = New System.Drawing.Size(62, 16)
        Me.lblFILESIZE.TabIndex = 72
        Me.lblFILESIZE.Text = "Filesize"
        '
        'txtFILESIZE
        '
        Me.txtFILESIZE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFILESIZE.Location = New System.Drawing.Point(151, 178)
        Me.txtFILESIZE.MaxLength = 30
        Me.txtFILESIZE.Name = "txtFILESIZE"
        Me.txtFILESIZE.ReadOnly = True
        Me.txtFILESIZE.Size = New System.Drawing.Size(151, 20)
        Me.txtFILESIZE.TabIndex = 73
        Me.txtFILESIZE.TabStop = False
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOM.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblCOM.Location = New System.Drawing.Point(9, 212)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(80, 16)
        Me.lblCOM.TabIndex = 74
        Me.lblCOM.Text = "Comments"
        '
        'txtCOMMENTS
        '
        Me.txtCOMMENTS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCOMMENTS.Location = New System.Drawing.Point(151, 212)
        Me.txtCOMMENTS.MaxLength = 500
        Me.txtCOMMENTS.Multiline = True
        Me.txtCOMMENTS.Name = "txtCOMMENTS"
        Me.txtCOMMENTS.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCOMMENTS.Size = New System.Drawing.Size(266, 76)
        Me.txtCOMMENTS.TabIndex = 3
        '
        'btnBATCH
        '
        Me.btnBATCH.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnBATCH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBATCH.Location = New System.Drawing.Point(12, 313)
        Me.btnBATCH.Name = "btnBATCH"
        Me.btnBATCH.Size = New System.Drawing.Size(109, 37)
        Me.btnBATCH.TabIndex = 75
        Me.btnBATCH.Text = "&Batch file import"
        Me.btnBATCH.UseVisualStyleBackColor = True
        '
        'frmFILES_AE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(424, 357)
        Me.Controls.Add(Me.btnBATCH)
        Me.Controls.Add(Me.txtCOMMENTS)
        Me.Controls.Add(Me.lblCOM)
        Me.Controls.Add(Me.txtFILESIZE)
        Me.Controls.Add(Me.lblFILESIZE)
        Me.Controls.Add(Me.btnOPEN)
        Me.Controls.Add(Me.dtFILE)
        Me.Controls.Add(Me.lblDATE)
        Me.Controls.Add(Me.txtPATH)
        Me.Controls.Add(Me.lblFILEPATH)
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
        Me.Name = "frmFILES_AE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDATE As System.Windows.Forms.Label
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents txtPATH As System.Windows.Forms.TextBox
    Friend WithEvents lblFILEPATH As System.Windows.Forms.Label
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents btnADDUPDATE As System.Windows.Forms.Button
    Friend WithEvents txtNAME As System.Windows.Forms.TextBox
    Friend WithEvents lblNAME As System.Windows.Forms.Label
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents dtFILE As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnOPEN As System.Windows.Forms.Button
    Friend WithEvents lblFILESIZE As System.Windows.Forms.Label
    Friend WithEvents txtFILESIZE As System.Windows.Forms.TextBox
    Friend WithEvents lblCOM As System.Windows.Forms.Label
    Friend WithEvents txtCOMMENTS As System.Windows.Forms.TextBox
    Friend WithEvents btnBATCH As System.Windows.Forms.Button
End Class
