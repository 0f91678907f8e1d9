<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPWD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPWD))
        Me.txtPWD = New System.Windows.Forms.TextBox()
        Me.btnENTER = New System.Windows.Forms.Button()
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.lblPWD = New System.Windows.Forms.Label()
        Me.lblNAME = New System.Windows.Forms.Label()
        Me.lblTEXT = New System.Windows.Forms.Label()
        Me.lblUSRNAME = New System.Windows.Forms.Label()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPWD
        '
        Me.txtPWD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD.Location = New System.Drawing.Point(107, 130)
        Me.txtPWD.MaxLength = 30
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPWD.Size = New System.Drawing.Size(307, 20)
        Me.txtPWD.TabIndex = 0
        '
        'btnENTER
        '
        Me.btnENTER.Enabled = False
        Me.btnENTER.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnENTER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnENTER.Location = New System.Drawing.Point(279, 160)
        Me.btnENTER.Name = "btnENTER"
        Me.btnENTER.Size = New System.Drawing.Size(135, 37)
        Me.btnENTER.TabIndex = 1
        Me.btnENTER.Text = "-"
        Me.btnENTER.UseVisualStyleBackColor = True
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(360, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 29
        Me.picINFO.TabStop = False
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(24, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(330, 56)
        Me.pnlINFO.TabIndex = 28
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
        'lblPWD
        '
        Me.lblPWD.AutoSize = True
        Me.lblPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWD.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblPWD.Location = New System.Drawing.Point(21, 130)
        Me.lblPWD.Name = "lblPWD"
        Me.lblPWD.Size = New System.Drawing.Size(71, 16)
        Me.lblPWD.TabIndex = 33
        Me.lblPWD.Text = "Password:"
        '
        'lblNAME
        '
        Me.lblNAME.AutoSize = True
        Me.lblNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblNAME.Location = New System.Drawing.Point(21, 102)
        Me.lblNAME.Name = "lblNAME"
        Me.lblNAME.Size = New System.Drawing.Size(40, 16)
        Me.lblNAME.TabIndex = 32
        Me.lblNAME.Text = "User:"
        '
        'lblTEXT
        '
        Me.lblTEXT.AutoSize = True
        Me.lblTEXT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTEXT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblTEXT.Location = New System.Drawing.Point(21, 75)
        Me.lblTEXT.Name = "lblTEXT"
        Me.lblTEXT.Size = New System.Drawing.Size(12, 16)
        Me.lblTEXT.TabIndex = 34
        Me.lblTEXT.Text = "-"
        '
        'lblUSRNAME
        '
        Me.lblUSRNAME.AutoSize = True
        Me.lblUSRNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUSRNAME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblUSRNAME.Location = New System.Drawing.Point(104, 102)
        Me.lblUSRNAME.Name = "lblUSRNAME"
        Me.lblUSRNAME.Size = New System.Drawing.Size(13, 16)
        Me.lblUSRNAME.TabIndex = 35
        Me.lblUSRNAME.Text = "-"
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(164, 160)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 36
        Me.btnCANCEL.Text = "-"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'frmPWD
        '
        Me.AcceptButton = Me.btnENTER
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(436, 209)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.lblUSRNAME)
        Me.Controls.Add(Me.lblTEXT)
        Me.Controls.Add(Me.lblPWD)
        Me.Controls.Add(Me.lblNAME)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.pnlINFO)
        Me.Controls.Add(Me.btnENTER)
        Me.Controls.Add(Me.txtPWD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPWD"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPWD As System.Windows.Forms.TextBox
    Friend WithEvents btnENTER As System.Windows.Forms.Button
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents lblPWD As System.Windows.Forms.Label
    Friend WithEvents lblNAME As System.Windows.Forms.Label
    Friend WithEvents lblTEXT As System.Windows.Forms.Label
    Friend WithEvents lblUSRNAME As System.Windows.Forms.Label
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
End Class
