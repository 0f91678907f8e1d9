<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOVERVIEW_DTSEL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOVERVIEW_DTSEL))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCANCEL = New System.Windows.Forms.Button()
        Me.btnSEL_ALL = New System.Windows.Forms.Button()
        Me.btnSEL_NONE = New System.Windows.Forms.Button()
        Me.btnSEL_INV = New System.Windows.Forms.Button()
        Me.pnlDATA = New System.Windows.Forms.Panel()
        Me.pnlDATE = New System.Windows.Forms.Panel()
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.rdb2 = New System.Windows.Forms.RadioButton()
        Me.rdb4 = New System.Windows.Forms.RadioButton()
        Me.rdb3 = New System.Windows.Forms.RadioButton()
        Me.rdb1 = New System.Windows.Forms.RadioButton()
        Me.lblOPT = New System.Windows.Forms.Label()
        Me.dtEND = New System.Windows.Forms.DateTimePicker()
        Me.lblSD = New System.Windows.Forms.Label()
        Me.dtSTART = New System.Windows.Forms.DateTimePicker()
        Me.grpDATA = New System.Windows.Forms.GroupBox()
        Me.lstOVERVIEW = New System.Windows.Forms.ListView()
        Me.pnlDATA.SuspendLayout()
        Me.pnlDATE.SuspendLayout()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        Me.grpDATA.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(575, 321)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 37)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(460, 321)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 2
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'btnSEL_ALL
        '
        Me.btnSEL_ALL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_ALL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_ALL.Location = New System.Drawing.Point(242, 318)
        Me.btnSEL_ALL.Name = "btnSEL_ALL"
        Me.btnSEL_ALL.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_ALL.TabIndex = 3
        Me.btnSEL_ALL.Text = "&Select all"
        Me.btnSEL_ALL.UseVisualStyleBackColor = True
        '
        'btnSEL_NONE
        '
        Me.btnSEL_NONE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_NONE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_NONE.Location = New System.Drawing.Point(127, 318)
        Me.btnSEL_NONE.Name = "btnSEL_NONE"
        Me.btnSEL_NONE.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_NONE.TabIndex = 4
        Me.btnSEL_NONE.Text = "&Select none"
        Me.btnSEL_NONE.UseVisualStyleBackColor = True
        '
        'btnSEL_INV
        '
        Me.btnSEL_INV.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnSEL_INV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSEL_INV.Location = New System.Drawing.Point(12, 318)
        Me.btnSEL_INV.Name = "btnSEL_INV"
        Me.btnSEL_INV.Size = New System.Drawing.Size(109, 37)
        Me.btnSEL_INV.TabIndex = 5
        Me.btnSEL_INV.Text = "&Invert selection"
        Me.btnSEL_INV.UseVisualStyleBackColor = True
        '
        'pnlDATA
        '
        Me.pnlDATA.Controls.Add(Me.grpDATA)
        Me.pnlDATA.Location = New System.Drawing.Point(12, 12)
        Me.pnlDATA.Name = "pnlDATA"
        Me.pnlDATA.Size = New System.Drawing.Size(672, 300)
        Me.pnlDATA.TabIndex = 6
        '
        'pnlDATE
        '
        Me.pnlDATE.Controls.Add(Me.picINFO)
        Me.pnlDATE.Controls.Add(Me.pnlINFO)
        Me.pnlDATE.Controls.Add(Me.rdb2)
        Me.pnlDATE.Controls.Add(Me.rdb4)
        Me.pnlDATE.Controls.Add(Me.rdb3)
        Me.pnlDATE.Controls.Add(Me.rdb1)
        Me.pnlDATE.Controls.Add(Me.lblOPT)
        Me.pnlDATE.Controls.Add(Me.dtEND)
        Me.pnlDATE.Controls.Add(Me.lblSD)
        Me.pnlDATE.Controls.Add(Me.dtSTART)
        Me.pnlDATE.Location = New System.Drawing.Point(10, 9)
        Me.pnlDATE.Name = "pnlDATE"
        Me.pnlDATE.Size = New System.Drawing.Size(489, 302)
        Me.pnlDATE.TabIndex = 7
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(432, 6)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 82
        Me.picINFO.TabStop = False
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(6, 6)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(420, 56)
        Me.pnlINFO.TabIndex = 81
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(139, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Select date criteria"
        '
        'rdb2
        '
        Me.rdb2.AutoSize = True
        Me.rdb2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdb2.Location = New System.Drawing.Point(149, 141)
        Me.rdb2.Name = "rdb2"
        Me.rdb2.Size = New System.Drawing.Size(252, 17)
        Me.rdb2.TabIndex = 80
        Me.rdb2.Text = "Show all the records ending at the selected date"
        Me.rdb2.UseVisualStyleBackColor = True
        '
        'rdb4
        '
        Me.rdb4.AutoSize = True
        Me.rdb4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdb4.Location = New System.Drawing.Point(149, 187)
        Me.rdb4.Name = "rdb4"
        Me.rdb4.Size = New System.Drawing.Size(239, 17)
        Me.rdb4.TabIndex = 79
        Me.rdb4.Text = "Show records between the selected date and"
        Me.rdb4.UseVisualStyleBackColor = True
        '
        'rdb3
        '
        Me.rdb3.AutoSize = True
        Me.rdb3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdb3.Location = New System.Drawing.Point(149, 164)
        Me.rdb3.Name = "rdb3"
        Me.rdb3.Size = New System.Drawing.Size(237, 17)
        Me.rdb3.TabIndex = 78
        Me.rdb3.Text = "Show only the records from the selected date"
        Me.rdb3.UseVisualStyleBackColor = True
        '
        'rdb1
        '
        Me.rdb1.AutoSize = True
        Me.rdb1.Checked = True
        Me.rdb1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdb1.Location = New System.Drawing.Point(149, 118)
        Me.rdb1.Name = "rdb1"
        Me.rdb1.Size = New System.Drawing.Size(265, 17)
        Me.rdb1.TabIndex = 77
        Me.rdb1.TabStop = True
        Me.rdb1.Text = "Show all the records starting from the selected date"
        Me.rdb1.UseVisualStyleBackColor = True
        '
        'lblOPT
        '
        Me.lblOPT.AutoSize = True
        Me.lblOPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblOPT.Location = New System.Drawing.Point(14, 119)
        Me.lblOPT.Name = "lblOPT"
        Me.lblOPT.Size = New System.Drawing.Size(65, 16)
        Me.lblOPT.TabIndex = 76
        Me.lblOPT.Text = "Options:"
        '
        'dtEND
        '
        Me.dtEND.CustomFormat = "dddd dd MMMM yyyy"
        Me.dtEND.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtEND.Location = New System.Drawing.Point(149, 210)
        Me.dtEND.Name = "dtEND"
        Me.dtEND.Size = New System.Drawing.Size(220, 20)
        Me.dtEND.TabIndex = 71
        Me.dtEND.Value = New Date(2013, 2, 13, 0, 0, 0, 0)
        '
        'lblSD
        '
        Me.lblSD.AutoSize = True
        Me.lblSD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSD.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblSD.Location = New System.Drawing.Point(14, 79)
        Me.lblSD.Name = "lblSD"
        Me.lblSD.Size = New System.Drawing.Size(91, 16)
        Me.lblSD.TabIndex = 72
        Me.lblSD.Text = "Select date:"
        '
        'dtSTART
        '
        Me.dtSTART.CustomFormat = "dddd dd MMMM yyyy"
        Me.dtSTART.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtSTART.Location = New System.Drawing.Point(149, 79)
        Me.dtSTART.Name = "dtSTART"
        Me.dtSTART.Size = New System.Drawing.Size(220, 20)
        Me.dtSTART.TabIndex = 70
        Me.dtSTART.Value = New Date(2013, 2, 13, 0, 0, 0, 0)
        '
        'grpDATA
        '
        Me.grpDATA.Controls.Add(Me.lstOVERVIEW)
        Me.grpDATA.Location = New System.Drawing.Point(1, -3)
        Me.grpDATA.Name = "grpDATA"
        Me.grpDATA.Size = New System.Drawing.Size(671, 299)
        Me.grpDATA.TabIndex = 2
        Me.grpDATA.TabStop = False
        '
        'lstOVERVIEW
        '
        Me.lstOVERVIEW.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstOVERVIEW.CheckBoxes = True
        Me.lstOVERVIEW.FullRowSelect = True
        Me.lstOVERVIEW.HideSelection = False
        Me.lstOVERVIEW.Location = New System.Drawing.Point(6, 9)
        Me.lstOVERVIEW.MultiSelect = False
        Me.lstOVERVIEW.Name = "lstOVERVIEW"
        Me.lstOVERVIEW.Size = New System.Drawing.Size(659, 284)
        Me.lstOVERVIEW.TabIndex = 2
        Me.lstOVERVIEW.UseCompatibleStateImageBehavior = False
        Me.lstOVERVIEW.View = System.Windows.Forms.View.Details
        '
        'frmOVERVIEW_DTSEL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(696, 367)
        Me.Controls.Add(Me.btnSEL_INV)
        Me.Controls.Add(Me.btnSEL_NONE)
        Me.Controls.Add(Me.btnSEL_ALL)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.pnlDATA)
        Me.Controls.Add(Me.pnlDATE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOVERVIEW_DTSEL"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data selection"
        Me.pnlDATA.ResumeLayout(False)
        Me.pnlDATE.ResumeLayout(False)
        Me.pnlDATE.PerformLayout()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        Me.grpDATA.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents btnSEL_ALL As System.Windows.Forms.Button
    Friend WithEvents btnSEL_NONE As System.Windows.Forms.Button
    Friend WithEvents btnSEL_INV As System.Windows.Forms.Button
    Friend WithEvents pnlDATA As System.Windows.Forms.Panel
    Friend WithEvents pnlDATE As System.Windows.Forms.Panel
    Friend WithEvents dtEND As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSD As System.Windows.Forms.Label
    Friend WithEvents dtSTART As System.Windows.Forms.DateTimePicker
    Friend WithEvents rdb4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdb3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdb1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblOPT As System.Windows.Forms.Label
    Friend WithEvents rdb2 As System.Windows.Forms.RadioButton
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents grpDATA As System.Windows.Forms.GroupBox
    Friend WithEvents lstOVERVIEW As System.Windows.Forms.ListView
End Class
