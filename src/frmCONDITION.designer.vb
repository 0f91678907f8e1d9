<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCONDITION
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCONDITION))
		Me.btnADD = New System.Windows.Forms.Button
		Me.picINFO = New System.Windows.Forms.PictureBox
		Me.txtCOND = New System.Windows.Forms.TextBox
		Me.lblNAME = New System.Windows.Forms.Label
		Me.pnlINFO = New System.Windows.Forms.Panel
		Me.lblINFO = New System.Windows.Forms.Label
		Me.lblGROUP = New System.Windows.Forms.Label
		Me.cboGROUPS = New System.Windows.Forms.ComboBox
		CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlINFO.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnADD
		'
		Me.btnADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
		Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnADD.Location = New System.Drawing.Point(209, 165)
		Me.btnADD.Name = "btnADD"
		Me.btnADD.Size = New System.Drawing.Size(142, 37)
		Me.btnADD.TabIndex = 2
		Me.btnADD.Text = "Add new topic"
		Me.btnADD.UseVisualStyleBackColor = True
		'
		'picINFO
		'
		Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
		Me.picINFO.Location = New System.Drawing.Point(297, 12)
		Me.picINFO.Name = "picINFO"
		Me.picINFO.Size = New System.Drawing.Size(54, 56)
		Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picINFO.TabIndex = 21
		Me.picINFO.TabStop = False
		'
		'txtCOND
		'
		Me.txtCOND.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtCOND.Location = New System.Drawing.Point(107, 90)
		Me.txtCOND.MaxLength = 100
		Me.txtCOND.Name = "txtCOND"
		Me.txtCOND.Size = New System.Drawing.Size(244, 20)
		Me.txtCOND.TabIndex = 0
		'
		'lblNAME
		'
		Me.lblNAME.AutoSize = True
		Me.lblNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
		Me.lblNAME.Location = New System.Drawing.Point(9, 90)
		Me.lblNAME.Name = "lblNAME"
		Me.lblNAME.Size = New System.Drawing.Size(48, 16)
		Me.lblNAME.TabIndex = 20
		Me.lblNAME.Text = "Topic"
		'
		'pnlINFO
		'
		Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
		Me.pnlINFO.Controls.Add(Me.lblINFO)
		Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
		Me.pnlINFO.Name = "pnlINFO"
		Me.pnlINFO.Size = New System.Drawing.Size(279, 56)
		Me.pnlINFO.TabIndex = 19
		'
		'lblINFO
		'
		Me.lblINFO.AutoSize = True
		Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
		Me.lblINFO.Location = New System.Drawing.Point(18, 20)
		Me.lblINFO.Name = "lblINFO"
		Me.lblINFO.Size = New System.Drawing.Size(48, 16)
		Me.lblINFO.TabIndex = 2
		Me.lblINFO.Text = "Topic"
		'
		'lblGROUP
		'
		Me.lblGROUP.AutoSize = True
		Me.lblGROUP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGROUP.ForeColor = System.Drawing.SystemColors.MenuHighlight
		Me.lblGROUP.Location = New System.Drawing.Point(9, 116)
		Me.lblGROUP.Name = "lblGROUP"
		Me.lblGROUP.Size = New System.Drawing.Size(50, 16)
		Me.lblGROUP.TabIndex = 23
		Me.lblGROUP.Text = "Group"
		'
		'cboGROUPS
		'
		Me.cboGROUPS.BackColor = System.Drawing.SystemColors.Window
		Me.cboGROUPS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboGROUPS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cboGROUPS.FormattingEnabled = True
		Me.cboGROUPS.Location = New System.Drawing.Point(107, 116)
		Me.cboGROUPS.Name = "cboGROUPS"
		Me.cboGROUPS.Size = New System.Drawing.Size(244, 21)
		Me.cboGROUPS.TabIndex = 1
		'
		'frmCONDITION
		'
		Me.AcceptButton = Me.btnADD
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.ClientSize = New System.Drawing.Size(366, 214)
		Me.Controls.Add(Me.cboGROUPS)
		Me.Controls.Add(Me.lblGROUP)
		Me.Controls.Add(Me.btnADD)
		Me.Controls.Add(Me.picINFO)
		Me.Controls.Add(Me.txtCOND)
		Me.Controls.Add(Me.lblNAME)
		Me.Controls.Add(Me.pnlINFO)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCONDITION"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Topic"
		CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlINFO.ResumeLayout(False)
		Me.pnlINFO.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btnADD As System.Windows.Forms.Button
	Friend WithEvents picINFO As System.Windows.Forms.PictureBox
	Friend WithEvents txtCOND As System.Windows.Forms.TextBox
	Friend WithEvents lblNAME As System.Windows.Forms.Label
	Friend WithEvents pnlINFO As System.Windows.Forms.Panel
	Friend WithEvents lblINFO As System.Windows.Forms.Label
	Friend WithEvents lblGROUP As System.Windows.Forms.Label
	Friend WithEvents cboGROUPS As System.Windows.Forms.ComboBox
End Class
