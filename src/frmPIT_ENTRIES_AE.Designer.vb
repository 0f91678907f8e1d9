<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPIT_ENTRIES_AE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPIT_ENTRIES_AE))
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.lblDT = New System.Windows.Forms.Label()
        Me.txtVALUE = New System.Windows.Forms.TextBox()
        Me.lblVALUE = New System.Windows.Forms.Label()
        Me.lblUNIT = New System.Windows.Forms.Label()
        Me.btnADDUPDATE = New System.Windows.Forms.Button()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.btnADDANNEW = New System.Windows.Forms.Button()
        Me.dtVALUE = New System.Windows.Forms.DateTimePicker()
        Me.chkRDT = New System.Windows.Forms.CheckBox()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(356, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 58
        Me.picINFO.TabStop = False
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(338, 56)
        Me.pnlINFO.TabIndex = 57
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
        'lblDT
        '
        Me.lblDT.AutoSize = True
        Me.lblDT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblDT.Location = New System.Drawing.Point(12, 110)
        Me.lblDT.Name = "lblDT"
        Me.lblDT.Size = New System.Drawing.Size(75, 16)
        Me.lblDT.TabIndex = 100
        Me.lblDT.Text = "Date/time"
        '
        'txtVALUE
        '
        Me.txtVALUE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVALUE.Location = New System.Drawing.Point(154, 84)
        Me.txtVALUE.MaxLength = 10
        Me.txtVALUE.Name = "txtVALUE"
        Me.txtVALUE.Size = New System.Drawing.Size(141, 20)
        Me.txtVALUE.TabIndex = 0
        '
        'lblVALUE
        '
        Me.lblVALUE.AutoSize = True
        Me.lblVALUE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVALUE.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblVALUE.Location = New System.Drawing.Point(12, 84)
        Me.lblVALUE.Name = "lblVALUE"
        Me.lblVALUE.Size = New System.Drawing.Size(48, 16)
        Me.lblVALUE.TabIndex = 102
        Me.lblVALUE.Text = "Value"
        '
        'lblUNIT
        '
        Me.lblUNIT.AutoSize = True
        Me.lblUNIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUNIT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblUNIT.Location = New System.Drawing.Point(301, 85)
        Me.lblUNIT.Name = "lblUNIT"
        Me.lblUNIT.Size = New System.Drawing.Size(13, 16)
        Me.lblUNIT.TabIndex = 103
        Me.lblUNIT.Text = "-"
        '
        'btnADDUPDATE
        '
        Me.btnADDUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDUPDATE.Location = New System.Drawing.Point(298, 169)
        Me.btnADDUPDATE.Name = "btnADDUPDATE"
        Me.btnADDUPDATE.Size = New System.Drawing.Size(109, 37)
        Me.btnADDUPDATE.TabIndex = 3
        Me.btnADDUPDATE.Text = "-"
        Me.btnADDUPDATE.UseVisualStyleBackColor = True
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(68, 168)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 5
        Me.btnCANCEL.Text = "&Close"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'btnADDANNEW
        '
        Me.btnADDANNEW.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDANNEW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDANNEW.Location = New System.Drawing.Point(183, 169)
        Me.btnADDANNEW.Name = "btnADDANNEW"
        Me.btnADDANNEW.Size = New System.Drawing.Size(109, 37)
        Me.btnADDANNEW.TabIndex = 4
        Me.btnADDANNEW.Text = "Add and &new"
        Me.btnADDANNEW.UseVisualStyleBackColor = True
        '
        'dtVALUE
        '
        Me.dtVALUE.CustomFormat = "dddd dd MMMM yyyy HH:mm:ss"
        Me.dtVALUE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtVALUE.Location = New System.Drawing.Point(154, 110)
        Me.dtVALUE.Name = "dtVALUE"
        Me.dtVALUE.ShowUpDown = True
        Me.dtVALUE.Size = New System.Drawing.Size(256, 20)
        Me.dtVALUE.TabIndex = 1
        '
        'chkRDT
        '
        Me.chkRDT.AutoSize = True
        Me.chkRDT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkRDT.Location = New System.Drawing.Point(154, 136)
        Me.chkRDT.Name = "chkRDT"
        Me.chkRDT.Size = New System.Drawing.Size(218, 17)
        Me.chkRDT.TabIndex = 2
        Me.chkRDT.Text = "Reset date and time (when add and new)"
        Me.chkRDT.UseVisualStyleBackColor = True
        '
        'frmPIT_ENTRIES_AE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(419, 220)
        Me.Controls.Add(Me.chkRDT)
        Me.Controls.Add(Me.dtVALUE)
        Me.Controls.Add(Me.btnADDANNEW)
        Me.Controls.Add(Me.btnADDUPDATE)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.lblUNIT)
        Me.Controls.Add(Me.txtVALUE)
        Me.Controls.Add(Me.lblVALUE)
        Me.Controls.Add(Me.lblDT)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.pnlINFO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPIT_ENTRIES_AE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Point in time value"
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents lblDT As System.Windows.Forms.Label
    Friend WithEvents txtVALUE As System.Windows.Forms.TextBox
    Friend WithEvents lblVALUE As System.Windows.Forms.Label
    Friend WithEvents lblUNIT As System.Windows.Forms.Label
    Friend WithEvents btnADDUPDATE As System.Windows.Forms.Button
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents btnADDANNEW As System.Windows.Forms.Button
    Friend WithEvents dtVALUE As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkRDT As System.Windows.Forms.CheckBox
End Class
