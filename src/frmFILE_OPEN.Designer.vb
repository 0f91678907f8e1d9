<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFILE_OPEN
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
        Me.txtFILE = New System.Windows.Forms.TextBox()
        Me.lblFILE = New System.Windows.Forms.Label()
        Me.lblENTRY = New System.Windows.Forms.Label()
        Me.lblCOND = New System.Windows.Forms.Label()
        Me.btnDEL = New System.Windows.Forms.Button()
        Me.btnC = New System.Windows.Forms.Button()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.txtFILE)
        Me.pnlINFO.Controls.Add(Me.lblFILE)
        Me.pnlINFO.Controls.Add(Me.lblENTRY)
        Me.pnlINFO.Controls.Add(Me.lblCOND)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(433, 93)
        Me.pnlINFO.TabIndex = 25
        '
        'txtFILE
        '
        Me.txtFILE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFILE.Location = New System.Drawing.Point(21, 50)
        Me.txtFILE.Name = "txtFILE"
        Me.txtFILE.ReadOnly = True
        Me.txtFILE.Size = New System.Drawing.Size(396, 20)
        Me.txtFILE.TabIndex = 6
        '
        'lblFILE
        '
        Me.lblFILE.AutoSize = True
        Me.lblFILE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFILE.ForeColor = System.Drawing.SystemColors.Window
        Me.lblFILE.Location = New System.Drawing.Point(18, 22)
        Me.lblFILE.Name = "lblFILE"
        Me.lblFILE.Size = New System.Drawing.Size(103, 16)
        Me.lblFILE.TabIndex = 4
        Me.lblFILE.Text = "Opening file..."
        '
        'lblENTRY
        '
        Me.lblENTRY.AutoSize = True
        Me.lblENTRY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblENTRY.ForeColor = System.Drawing.SystemColors.Window
        Me.lblENTRY.Location = New System.Drawing.Point(18, 31)
        Me.lblENTRY.Name = "lblENTRY"
        Me.lblENTRY.Size = New System.Drawing.Size(0, 16)
        Me.lblENTRY.TabIndex = 3
        '
        'lblCOND
        '
        Me.lblCOND.AutoSize = True
        Me.lblCOND.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOND.ForeColor = System.Drawing.SystemColors.Window
        Me.lblCOND.Location = New System.Drawing.Point(18, 10)
        Me.lblCOND.Name = "lblCOND"
        Me.lblCOND.Size = New System.Drawing.Size(0, 16)
        Me.lblCOND.TabIndex = 2
        '
        'btnDEL
        '
        Me.btnDEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnDEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDEL.Location = New System.Drawing.Point(287, 120)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.Size = New System.Drawing.Size(158, 37)
        Me.btnDEL.TabIndex = 26
        Me.btnDEL.Text = "&Return to MedRec"
        Me.btnDEL.UseVisualStyleBackColor = True
        '
        'btnC
        '
        Me.btnC.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnC.Location = New System.Drawing.Point(172, 120)
        Me.btnC.Name = "btnC"
        Me.btnC.Size = New System.Drawing.Size(109, 37)
        Me.btnC.TabIndex = 27
        Me.btnC.Text = "&Cancel"
        Me.btnC.UseVisualStyleBackColor = True
        Me.btnC.Visible = False
        '
        'frmFILE_OPEN
        '
        Me.AcceptButton = Me.btnDEL
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(457, 172)
        Me.Controls.Add(Me.btnC)
        Me.Controls.Add(Me.btnDEL)
        Me.Controls.Add(Me.pnlINFO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFILE_OPEN"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Open file from database"
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblENTRY As System.Windows.Forms.Label
    Friend WithEvents lblCOND As System.Windows.Forms.Label
    Friend WithEvents lblFILE As System.Windows.Forms.Label
    Friend WithEvents btnDEL As System.Windows.Forms.Button
    Friend WithEvents txtFILE As System.Windows.Forms.TextBox
    Friend WithEvents btnC As System.Windows.Forms.Button
End Class
