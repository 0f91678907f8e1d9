<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPWD_CHANGE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPWD_CHANGE))
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.btnENTER = New System.Windows.Forms.Button()
        Me.txtPWD = New System.Windows.Forms.TextBox()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.lblPWD = New System.Windows.Forms.Label()
        Me.txtPWD2 = New System.Windows.Forms.TextBox()
        Me.lblPWD2 = New System.Windows.Forms.Label()
        Me.lblTEXT = New System.Windows.Forms.Label()
        Me.lblTEXT2 = New System.Windows.Forms.Label()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(415, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 40
        Me.picINFO.TabStop = False
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(397, 56)
        Me.pnlINFO.TabIndex = 39
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(132, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Change password"
        '
        'btnENTER
        '
        Me.btnENTER.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnENTER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnENTER.Location = New System.Drawing.Point(360, 202)
        Me.btnENTER.Name = "btnENTER"
        Me.btnENTER.Size = New System.Drawing.Size(109, 37)
        Me.btnENTER.TabIndex = 2
        Me.btnENTER.Text = "&Enter"
        Me.btnENTER.UseVisualStyleBackColor = True
        '
        'txtPWD
        '
        Me.txtPWD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD.Location = New System.Drawing.Point(220, 88)
        Me.txtPWD.MaxLength = 30
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPWD.Size = New System.Drawing.Size(249, 20)
        Me.txtPWD.TabIndex = 0
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(245, 202)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 3
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lblPWD
        '
        Me.lblPWD.AutoSize = True
        Me.lblPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWD.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblPWD.Location = New System.Drawing.Point(9, 88)
        Me.lblPWD.Name = "lblPWD"
        Me.lblPWD.Size = New System.Drawing.Size(76, 16)
        Me.lblPWD.TabIndex = 42
        Me.lblPWD.Text = "Password"
        '
        'txtPWD2
        '
        Me.txtPWD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD2.Location = New System.Drawing.Point(220, 114)
        Me.txtPWD2.MaxLength = 30
        Me.txtPWD2.Name = "txtPWD2"
        Me.txtPWD2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPWD2.Size = New System.Drawing.Size(249, 20)
        Me.txtPWD2.TabIndex = 1
        '
        'lblPWD2
        '
        Me.lblPWD2.AutoSize = True
        Me.lblPWD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWD2.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblPWD2.Location = New System.Drawing.Point(9, 114)
        Me.lblPWD2.Name = "lblPWD2"
        Me.lblPWD2.Size = New System.Drawing.Size(138, 16)
        Me.lblPWD2.TabIndex = 47
        Me.lblPWD2.Text = "Re-type password:"
        '
        'lblTEXT
        '
        Me.lblTEXT.AutoSize = True
        Me.lblTEXT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTEXT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblTEXT.Location = New System.Drawing.Point(9, 152)
        Me.lblTEXT.Name = "lblTEXT"
        Me.lblTEXT.Size = New System.Drawing.Size(391, 16)
        Me.lblTEXT.TabIndex = 48
        Me.lblTEXT.Text = "Tip: If you wish to remove the password, leave the password field"
        '
        'lblTEXT2
        '
        Me.lblTEXT2.AutoSize = True
        Me.lblTEXT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTEXT2.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblTEXT2.Location = New System.Drawing.Point(12, 168)
        Me.lblTEXT2.Name = "lblTEXT2"
        Me.lblTEXT2.Size = New System.Drawing.Size(205, 16)
        Me.lblTEXT2.TabIndex = 49
        Me.lblTEXT2.Text = "blank and click on 'Enter' to save."
        '
        'frmPWD_CHANGE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(481, 255)
        Me.Controls.Add(Me.lblTEXT2)
        Me.Controls.Add(Me.lblTEXT)
        Me.Controls.Add(Me.txtPWD2)
        Me.Controls.Add(Me.lblPWD2)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.btnENTER)
        Me.Controls.Add(Me.txtPWD)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.lblPWD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPWD_CHANGE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change user details"
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents btnENTER As System.Windows.Forms.Button
    Friend WithEvents txtPWD As System.Windows.Forms.TextBox
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents lblPWD As System.Windows.Forms.Label
    Friend WithEvents txtPWD2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPWD2 As System.Windows.Forms.Label
    Friend WithEvents lblTEXT As System.Windows.Forms.Label
    Friend WithEvents lblTEXT2 As System.Windows.Forms.Label
End Class
