<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSELCOLUMN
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
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.lstCOLS = New System.Windows.Forms.ListView()
        Me.chkSAVE = New System.Windows.Forms.CheckBox()
        Me.btnSEL_INV = New System.Windows.Forms.Button()
        Me.btnSEL_NONE = New System.Windows.Forms.Button()
        Me.btnSEL_ALL = New System.Windows.Forms.Button()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(337, 56)
        Me.pnlINFO.TabIndex = 82
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(113, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Select columns"
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(240, 437)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 37)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(125, 437)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 3
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lstCOLS
        '
        Me.lstCOLS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstCOLS.CheckBoxes = True
        Me.lstCOLS.FullRowSelect = True
        Me.lstCOLS.HideSelection = False
        Me.lstCOLS.Location = New System.Drawing.Point(12, 74)
        Me.lstCOLS.MultiSelect = False
        Me.lstCOLS.Name = "lstCOLS"
        Me.lstCOLS.Size = New System.Drawing.Size(337, 271)
        Me.lstCOLS.TabIndex = 0
        Me.lstCOLS.UseCompatibleStateImageBehavior = False
        Me.lstCOLS.View = System.Windows.Forms.View.Details
        '
        'chkSAVE
        '
        Me.chkSAVE.AutoSize = True
        Me.chkSAVE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSAVE.Location = New System.Drawing.Point(12, 401)
        Me.chkSAVE.Name = "chkSAVE"
        Me.chkSAVE.Size = New System.Drawing.Size(92, 17)
        Me.chkSAVE.TabIndex = 1
        Me.chkSAVE.Text = "&Save changes"
        Me.chkSAVE.UseVisualStyleBackColor = True
        '
        'btnSEL_INV
        '
        Me.btnSEL_INV.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_INV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_INV.Location = New System.Drawing.Point(12, 351)
        Me.btnSEL_INV.Name = "btnSEL_INV"
        Me.btnSEL_INV.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_INV.TabIndex = 85
        Me.btnSEL_INV.Text = "&Invert selection"
        Me.btnSEL_INV.UseVisualStyleBackColor = True
        '
        'btnSEL_NONE
        '
        Me.btnSEL_NONE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_NONE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_NONE.Location = New System.Drawing.Point(127, 351)
        Me.btnSEL_NONE.Name = "btnSEL_NONE"
        Me.btnSEL_NONE.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_NONE.TabIndex = 84
        Me.btnSEL_NONE.Text = "&Select none"
        Me.btnSEL_NONE.UseVisualStyleBackColor = True
        '
        'btnSEL_ALL
        '
        Me.btnSEL_ALL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_ALL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_ALL.Location = New System.Drawing.Point(242, 351)
        Me.btnSEL_ALL.Name = "btnSEL_ALL"
        Me.btnSEL_ALL.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_ALL.TabIndex = 83
        Me.btnSEL_ALL.Text = "&Select all"
        Me.btnSEL_ALL.UseVisualStyleBackColor = True
        '
        'frmSELCOLUMN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(361, 482)
        Me.Controls.Add(Me.btnSEL_INV)
        Me.Controls.Add(Me.btnSEL_NONE)
        Me.Controls.Add(Me.btnSEL_ALL)
        Me.Controls.Add(Me.chkSAVE)
        Me.Controls.Add(Me.lstCOLS)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.pnlINFO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSELCOLUMN"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display columns"
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents lstCOLS As System.Windows.Forms.ListView
    Friend WithEvents chkSAVE As System.Windows.Forms.CheckBox
    Friend WithEvents btnSEL_INV As System.Windows.Forms.Button
    Friend WithEvents btnSEL_NONE As System.Windows.Forms.Button
    Friend WithEvents btnSEL_ALL As System.Windows.Forms.Button
End Class
