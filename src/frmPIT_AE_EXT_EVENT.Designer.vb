<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPIT_AE_EXT_EVENT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPIT_AE_EXT_EVENT))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.grpEVENT = New System.Windows.Forms.GroupBox()
        Me.grpEXTRA = New System.Windows.Forms.GroupBox()
        Me.btnHLP2 = New System.Windows.Forms.Button()
        Me.rdbEXTRA_POW = New System.Windows.Forms.RadioButton()
        Me.rdbEXTRA_EXP = New System.Windows.Forms.RadioButton()
        Me.rdbEXTRA_LOG = New System.Windows.Forms.RadioButton()
        Me.rdbEXTRA_LIN = New System.Windows.Forms.RadioButton()
        Me.grpINTER = New System.Windows.Forms.GroupBox()
        Me.btnHLP = New System.Windows.Forms.Button()
        Me.rdbINTER_POW = New System.Windows.Forms.RadioButton()
        Me.rdbINTER_EXP = New System.Windows.Forms.RadioButton()
        Me.rdbINTER_LOG = New System.Windows.Forms.RadioButton()
        Me.rdbINTER_LIN = New System.Windows.Forms.RadioButton()
        Me.chkINC = New System.Windows.Forms.CheckBox()
        Me.lblEVENTN = New System.Windows.Forms.Label()
        Me.lblSEL = New System.Windows.Forms.Label()
        Me.grpEVENT.SuspendLayout()
        Me.grpEXTRA.SuspendLayout()
        Me.grpINTER.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(323, 222)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 37)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(208, 222)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 1
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'grpEVENT
        '
        Me.grpEVENT.Controls.Add(Me.grpEXTRA)
        Me.grpEVENT.Controls.Add(Me.grpINTER)
        Me.grpEVENT.Controls.Add(Me.chkINC)
        Me.grpEVENT.Location = New System.Drawing.Point(12, 45)
        Me.grpEVENT.Name = "grpEVENT"
        Me.grpEVENT.Size = New System.Drawing.Size(420, 171)
        Me.grpEVENT.TabIndex = 2
        Me.grpEVENT.TabStop = False
        Me.grpEVENT.Text = "Advanced"
        '
        'grpEXTRA
        '
        Me.grpEXTRA.Controls.Add(Me.btnHLP2)
        Me.grpEXTRA.Controls.Add(Me.rdbEXTRA_POW)
        Me.grpEXTRA.Controls.Add(Me.rdbEXTRA_EXP)
        Me.grpEXTRA.Controls.Add(Me.rdbEXTRA_LOG)
        Me.grpEXTRA.Controls.Add(Me.rdbEXTRA_LIN)
        Me.grpEXTRA.Location = New System.Drawing.Point(6, 104)
        Me.grpEXTRA.Name = "grpEXTRA"
        Me.grpEXTRA.Size = New System.Drawing.Size(407, 56)
        Me.grpEXTRA.TabIndex = 5
        Me.grpEXTRA.TabStop = False
        Me.grpEXTRA.Text = "Extrapolate Y"
        '
        'btnHLP2
        '
        Me.btnHLP2.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnHLP2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHLP2.Image = CType(resources.GetObject("btnHLP2.Image"), System.Drawing.Image)
        Me.btnHLP2.Location = New System.Drawing.Point(378, 15)
        Me.btnHLP2.Name = "btnHLP2"
        Me.btnHLP2.Size = New System.Drawing.Size(23, 31)
        Me.btnHLP2.TabIndex = 4
        Me.btnHLP2.UseVisualStyleBackColor = True
        '
        'rdbEXTRA_POW
        '
        Me.rdbEXTRA_POW.AutoSize = True
        Me.rdbEXTRA_POW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbEXTRA_POW.Location = New System.Drawing.Point(305, 22)
        Me.rdbEXTRA_POW.Name = "rdbEXTRA_POW"
        Me.rdbEXTRA_POW.Size = New System.Drawing.Size(54, 17)
        Me.rdbEXTRA_POW.TabIndex = 3
        Me.rdbEXTRA_POW.Text = "Power"
        Me.rdbEXTRA_POW.UseVisualStyleBackColor = True
        '
        'rdbEXTRA_EXP
        '
        Me.rdbEXTRA_EXP.AutoSize = True
        Me.rdbEXTRA_EXP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbEXTRA_EXP.Location = New System.Drawing.Point(204, 22)
        Me.rdbEXTRA_EXP.Name = "rdbEXTRA_EXP"
        Me.rdbEXTRA_EXP.Size = New System.Drawing.Size(79, 17)
        Me.rdbEXTRA_EXP.TabIndex = 2
        Me.rdbEXTRA_EXP.Text = "Exponential"
        Me.rdbEXTRA_EXP.UseVisualStyleBackColor = True
        '
        'rdbEXTRA_LOG
        '
        Me.rdbEXTRA_LOG.AutoSize = True
        Me.rdbEXTRA_LOG.Checked = True
        Me.rdbEXTRA_LOG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbEXTRA_LOG.Location = New System.Drawing.Point(107, 22)
        Me.rdbEXTRA_LOG.Name = "rdbEXTRA_LOG"
        Me.rdbEXTRA_LOG.Size = New System.Drawing.Size(78, 17)
        Me.rdbEXTRA_LOG.TabIndex = 1
        Me.rdbEXTRA_LOG.TabStop = True
        Me.rdbEXTRA_LOG.Text = "Logarithmic"
        Me.rdbEXTRA_LOG.UseVisualStyleBackColor = True
        '
        'rdbEXTRA_LIN
        '
        Me.rdbEXTRA_LIN.AutoSize = True
        Me.rdbEXTRA_LIN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbEXTRA_LIN.Location = New System.Drawing.Point(30, 22)
        Me.rdbEXTRA_LIN.Name = "rdbEXTRA_LIN"
        Me.rdbEXTRA_LIN.Size = New System.Drawing.Size(53, 17)
        Me.rdbEXTRA_LIN.TabIndex = 0
        Me.rdbEXTRA_LIN.Text = "Linear"
        Me.rdbEXTRA_LIN.UseVisualStyleBackColor = True
        '
        'grpINTER
        '
        Me.grpINTER.Controls.Add(Me.btnHLP)
        Me.grpINTER.Controls.Add(Me.rdbINTER_POW)
        Me.grpINTER.Controls.Add(Me.rdbINTER_EXP)
        Me.grpINTER.Controls.Add(Me.rdbINTER_LOG)
        Me.grpINTER.Controls.Add(Me.rdbINTER_LIN)
        Me.grpINTER.Location = New System.Drawing.Point(6, 19)
        Me.grpINTER.Name = "grpINTER"
        Me.grpINTER.Size = New System.Drawing.Size(407, 56)
        Me.grpINTER.TabIndex = 3
        Me.grpINTER.TabStop = False
        Me.grpINTER.Text = "Interpolate Y"
        '
        'btnHLP
        '
        Me.btnHLP.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnHLP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHLP.Image = CType(resources.GetObject("btnHLP.Image"), System.Drawing.Image)
        Me.btnHLP.Location = New System.Drawing.Point(378, 14)
        Me.btnHLP.Name = "btnHLP"
        Me.btnHLP.Size = New System.Drawing.Size(23, 31)
        Me.btnHLP.TabIndex = 4
        Me.btnHLP.UseVisualStyleBackColor = True
        '
        'rdbINTER_POW
        '
        Me.rdbINTER_POW.AutoSize = True
        Me.rdbINTER_POW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbINTER_POW.Location = New System.Drawing.Point(305, 22)
        Me.rdbINTER_POW.Name = "rdbINTER_POW"
        Me.rdbINTER_POW.Size = New System.Drawing.Size(54, 17)
        Me.rdbINTER_POW.TabIndex = 3
        Me.rdbINTER_POW.Text = "Power"
        Me.rdbINTER_POW.UseVisualStyleBackColor = True
        '
        'rdbINTER_EXP
        '
        Me.rdbINTER_EXP.AutoSize = True
        Me.rdbINTER_EXP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbINTER_EXP.Location = New System.Drawing.Point(204, 22)
        Me.rdbINTER_EXP.Name = "rdbINTER_EXP"
        Me.rdbINTER_EXP.Size = New System.Drawing.Size(79, 17)
        Me.rdbINTER_EXP.TabIndex = 2
        Me.rdbINTER_EXP.Text = "Exponential"
        Me.rdbINTER_EXP.UseVisualStyleBackColor = True
        '
        'rdbINTER_LOG
        '
        Me.rdbINTER_LOG.AutoSize = True
        Me.rdbINTER_LOG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbINTER_LOG.Location = New System.Drawing.Point(107, 22)
        Me.rdbINTER_LOG.Name = "rdbINTER_LOG"
        Me.rdbINTER_LOG.Size = New System.Drawing.Size(78, 17)
        Me.rdbINTER_LOG.TabIndex = 1
        Me.rdbINTER_LOG.Text = "Logarithmic"
        Me.rdbINTER_LOG.UseVisualStyleBackColor = True
        '
        'rdbINTER_LIN
        '
        Me.rdbINTER_LIN.AutoSize = True
        Me.rdbINTER_LIN.Checked = True
        Me.rdbINTER_LIN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbINTER_LIN.Location = New System.Drawing.Point(30, 22)
        Me.rdbINTER_LIN.Name = "rdbINTER_LIN"
        Me.rdbINTER_LIN.Size = New System.Drawing.Size(53, 17)
        Me.rdbINTER_LIN.TabIndex = 0
        Me.rdbINTER_LIN.TabStop = True
        Me.rdbINTER_LIN.Text = "Linear"
        Me.rdbINTER_LIN.UseVisualStyleBackColor = True
        '
        'chkINC
        '
        Me.chkINC.AutoSize = True
        Me.chkINC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkINC.Location = New System.Drawing.Point(6, 81)
        Me.chkINC.Name = "chkINC"
        Me.chkINC.Size = New System.Drawing.Size(216, 17)
        Me.chkINC.TabIndex = 4
        Me.chkINC.Text = "Include events outside the PIT time-span"
        Me.chkINC.UseVisualStyleBackColor = True
        '
        'lblEVENTN
        '
        Me.lblEVENTN.AutoSize = True
        Me.lblEVENTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEVENTN.Location = New System.Drawing.Point(203, 18)
        Me.lblEVENTN.Name = "lblEVENTN"
        Me.lblEVENTN.Size = New System.Drawing.Size(11, 13)
        Me.lblEVENTN.TabIndex = 33
        Me.lblEVENTN.Text = "-"
        '
        'lblSEL
        '
        Me.lblSEL.AutoSize = True
        Me.lblSEL.Location = New System.Drawing.Point(12, 18)
        Me.lblSEL.Name = "lblSEL"
        Me.lblSEL.Size = New System.Drawing.Size(130, 13)
        Me.lblSEL.TabIndex = 32
        Me.lblSEL.Text = "Number of selected topics"
        '
        'frmPIT_AE_EXT_EVENT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(444, 272)
        Me.Controls.Add(Me.lblEVENTN)
        Me.Controls.Add(Me.lblSEL)
        Me.Controls.Add(Me.grpEVENT)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCANCEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPIT_AE_EXT_EVENT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add events"
        Me.grpEVENT.ResumeLayout(False)
        Me.grpEVENT.PerformLayout()
        Me.grpEXTRA.ResumeLayout(False)
        Me.grpEXTRA.PerformLayout()
        Me.grpINTER.ResumeLayout(False)
        Me.grpINTER.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents grpEVENT As System.Windows.Forms.GroupBox
    Friend WithEvents grpINTER As System.Windows.Forms.GroupBox
    Friend WithEvents chkINC As System.Windows.Forms.CheckBox
    Friend WithEvents lblEVENTN As System.Windows.Forms.Label
    Friend WithEvents lblSEL As System.Windows.Forms.Label
    Friend WithEvents rdbINTER_LIN As System.Windows.Forms.RadioButton
    Friend WithEvents rdbINTER_POW As System.Windows.Forms.RadioButton
    Friend WithEvents rdbINTER_EXP As System.Windows.Forms.RadioButton
    Friend WithEvents rdbINTER_LOG As System.Windows.Forms.RadioButton
    Friend WithEvents grpEXTRA As System.Windows.Forms.GroupBox
    Friend WithEvents rdbEXTRA_POW As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEXTRA_EXP As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEXTRA_LOG As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEXTRA_LIN As System.Windows.Forms.RadioButton
    Friend WithEvents btnHLP2 As System.Windows.Forms.Button
    Friend WithEvents btnHLP As System.Windows.Forms.Button
End Class
