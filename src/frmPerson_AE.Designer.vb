<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPerson_AE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerson_AE))
        Me.picINFO = New System.Windows.Forms.PictureBox
        Me.btnADDUPDATE = New System.Windows.Forms.Button
        Me.txtPERSON = New System.Windows.Forms.TextBox
        Me.lblNAME = New System.Windows.Forms.Label
        Me.pnlINFO = New System.Windows.Forms.Panel
        Me.lblINFO = New System.Windows.Forms.Label
        Me.btnCANCEL = New System.Windows.Forms.Button
        Me.pnl_ADD = New System.Windows.Forms.Panel
        Me.txtPWD2 = New System.Windows.Forms.TextBox
        Me.lblPWD2 = New System.Windows.Forms.Label
        Me.txtPWD = New System.Windows.Forms.TextBox
        Me.lblPWD = New System.Windows.Forms.Label
        Me.pnlEDIT = New System.Windows.Forms.Panel
        Me.btnCHANGEPWD = New System.Windows.Forms.Button
        Me.chkPWD = New System.Windows.Forms.CheckBox
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.pnl_ADD.SuspendLayout()
        Me.pnlEDIT.SuspendLayout()
        Me.SuspendLayout()
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(359, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 23
        Me.picINFO.TabStop = False
        '
        'btnADDUPDATE
        '
        Me.btnADDUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDUPDATE.Location = New System.Drawing.Point(304, 182)
        Me.btnADDUPDATE.Name = "btnADDUPDATE"
        Me.btnADDUPDATE.Size = New System.Drawing.Size(109, 37)
        Me.btnADDUPDATE.TabIndex = 3
        Me.btnADDUPDATE.Text = "-"
        Me.btnADDUPDATE.UseVisualStyleBackColor = True
        '
        'txtPERSON
        '
        Me.txtPERSON.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPERSON.Location = New System.Drawing.Point(95, 90)
        Me.txtPERSON.MaxLength = 50
        Me.txtPERSON.Name = "txtPERSON"
        Me.txtPERSON.Size = New System.Drawing.Size(318, 20)
        Me.txtPERSON.TabIndex = 0
        '
        'lblNAME
        '
        Me.lblNAME.AutoSize = True
        Me.lblNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblNAME.Location = New System.Drawing.Point(9, 90)
        Me.lblNAME.Name = "lblNAME"
        Me.lblNAME.Size = New System.Drawing.Size(49, 16)
        Me.lblNAME.TabIndex = 22
        Me.lblNAME.Text = "Name"
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(339, 56)
        Me.pnlINFO.TabIndex = 21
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
        Me.btnCANCEL.Location = New System.Drawing.Point(189, 182)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 4
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'pnl_ADD
        '
        Me.pnl_ADD.Controls.Add(Me.txtPWD2)
        Me.pnl_ADD.Controls.Add(Me.lblPWD2)
        Me.pnl_ADD.Controls.Add(Me.txtPWD)
        Me.pnl_ADD.Controls.Add(Me.lblPWD)
        Me.pnl_ADD.Location = New System.Drawing.Point(12, 116)
        Me.pnl_ADD.Name = "pnl_ADD"
        Me.pnl_ADD.Size = New System.Drawing.Size(401, 62)
        Me.pnl_ADD.TabIndex = 28
        '
        'txtPWD2
        '
        Me.txtPWD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD2.Location = New System.Drawing.Point(198, 36)
        Me.txtPWD2.MaxLength = 30
        Me.txtPWD2.Name = "txtPWD2"
        Me.txtPWD2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPWD2.Size = New System.Drawing.Size(203, 20)
        Me.txtPWD2.TabIndex = 2
        '
        'lblPWD2
        '
        Me.lblPWD2.AutoSize = True
        Me.lblPWD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWD2.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblPWD2.Location = New System.Drawing.Point(-3, 36)
        Me.lblPWD2.Name = "lblPWD2"
        Me.lblPWD2.Size = New System.Drawing.Size(134, 16)
        Me.lblPWD2.TabIndex = 30
        Me.lblPWD2.Text = "Re-type password"
        '
        'txtPWD
        '
        Me.txtPWD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD.Location = New System.Drawing.Point(198, 10)
        Me.txtPWD.MaxLength = 30
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPWD.Size = New System.Drawing.Size(203, 20)
        Me.txtPWD.TabIndex = 1
        '
        'lblPWD
        '
        Me.lblPWD.AutoSize = True
        Me.lblPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWD.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblPWD.Location = New System.Drawing.Point(-3, 10)
        Me.lblPWD.Name = "lblPWD"
        Me.lblPWD.Size = New System.Drawing.Size(146, 16)
        Me.lblPWD.TabIndex = 28
        Me.lblPWD.Text = "Password (optional)"
        '
        'pnlEDIT
        '
        Me.pnlEDIT.Controls.Add(Me.btnCHANGEPWD)
        Me.pnlEDIT.Controls.Add(Me.chkPWD)
        Me.pnlEDIT.Location = New System.Drawing.Point(12, 116)
        Me.pnlEDIT.Name = "pnlEDIT"
        Me.pnlEDIT.Size = New System.Drawing.Size(401, 62)
        Me.pnlEDIT.TabIndex = 29
        '
        'btnCHANGEPWD
        '
        Me.btnCHANGEPWD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCHANGEPWD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCHANGEPWD.Location = New System.Drawing.Point(230, 10)
        Me.btnCHANGEPWD.Name = "btnCHANGEPWD"
        Me.btnCHANGEPWD.Size = New System.Drawing.Size(168, 37)
        Me.btnCHANGEPWD.TabIndex = 2
        Me.btnCHANGEPWD.Text = "Change password"
        Me.btnCHANGEPWD.UseVisualStyleBackColor = True
        '
        'chkPWD
        '
        Me.chkPWD.AutoSize = True
        Me.chkPWD.Enabled = False
        Me.chkPWD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPWD.Location = New System.Drawing.Point(0, 20)
        Me.chkPWD.Name = "chkPWD"
        Me.chkPWD.Size = New System.Drawing.Size(127, 17)
        Me.chkPWD.TabIndex = 30
        Me.chkPWD.Text = "Is password protected"
        Me.chkPWD.UseVisualStyleBackColor = True
        '
        'frmPerson_AE
        '
        Me.AcceptButton = Me.btnADDUPDATE
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(425, 231)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.btnADDUPDATE)
        Me.Controls.Add(Me.txtPERSON)
        Me.Controls.Add(Me.lblNAME)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.pnl_ADD)
        Me.Controls.Add(Me.pnlEDIT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPerson_AE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.pnl_ADD.ResumeLayout(False)
        Me.pnl_ADD.PerformLayout()
        Me.pnlEDIT.ResumeLayout(False)
        Me.pnlEDIT.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents btnADDUPDATE As System.Windows.Forms.Button
    Friend WithEvents txtPERSON As System.Windows.Forms.TextBox
    Friend WithEvents lblNAME As System.Windows.Forms.Label
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents pnl_ADD As System.Windows.Forms.Panel
    Friend WithEvents txtPWD As System.Windows.Forms.TextBox
    Friend WithEvents lblPWD As System.Windows.Forms.Label
    Friend WithEvents pnlEDIT As System.Windows.Forms.Panel
    Friend WithEvents btnCHANGEPWD As System.Windows.Forms.Button
    Friend WithEvents chkPWD As System.Windows.Forms.CheckBox
    Friend WithEvents txtPWD2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPWD2 As System.Windows.Forms.Label
End Class
