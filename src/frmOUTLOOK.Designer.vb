<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOUTLOOK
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOUTLOOK))
        Me.txtLOC = New System.Windows.Forms.TextBox
        Me.lblLOCATION = New System.Windows.Forms.Label
        Me.lblComments = New System.Windows.Forms.Label
        Me.txtCOMMENTS = New System.Windows.Forms.TextBox
        Me.btnCANCEL = New System.Windows.Forms.Button
        Me.lblINFO = New System.Windows.Forms.Label
        Me.picINFO = New System.Windows.Forms.PictureBox
        Me.btnADDUPDATE = New System.Windows.Forms.Button
        Me.txtSUBJ = New System.Windows.Forms.TextBox
        Me.lblSUBJECT = New System.Windows.Forms.Label
        Me.pnlINFO = New System.Windows.Forms.Panel
        Me.dtSTART = New System.Windows.Forms.DateTimePicker
        Me.lblSTART = New System.Windows.Forms.Label
        Me.dtEND = New System.Windows.Forms.DateTimePicker
        Me.lblEND = New System.Windows.Forms.Label
        Me.chkREM = New System.Windows.Forms.CheckBox
        Me.numMIN = New System.Windows.Forms.NumericUpDown
        Me.lblREM_TIME = New System.Windows.Forms.Label
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlINFO.SuspendLayout()
        CType(Me.numMIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtLOC
        '
        Me.txtLOC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLOC.Location = New System.Drawing.Point(151, 116)
        Me.txtLOC.MaxLength = 50
        Me.txtLOC.Name = "txtLOC"
        Me.txtLOC.Size = New System.Drawing.Size(256, 20)
        Me.txtLOC.TabIndex = 1
        '
        'lblLOCATION
        '
        Me.lblLOCATION.AutoSize = True
        Me.lblLOCATION.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLOCATION.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblLOCATION.Location = New System.Drawing.Point(9, 116)
        Me.lblLOCATION.Name = "lblLOCATION"
        Me.lblLOCATION.Size = New System.Drawing.Size(67, 16)
        Me.lblLOCATION.TabIndex = 65
        Me.lblLOCATION.Text = "Location"
        '
        'lblComments
        '
        Me.lblComments.AutoSize = True
        Me.lblComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComments.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblComments.Location = New System.Drawing.Point(9, 239)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(80, 16)
        Me.lblComments.TabIndex = 64
        Me.lblComments.Text = "Comments"
        '
        'txtCOMMENTS
        '
        Me.txtCOMMENTS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCOMMENTS.Location = New System.Drawing.Point(151, 239)
        Me.txtCOMMENTS.MaxLength = 200
        Me.txtCOMMENTS.Multiline = True
        Me.txtCOMMENTS.Name = "txtCOMMENTS"
        Me.txtCOMMENTS.Size = New System.Drawing.Size(256, 76)
        Me.txtCOMMENTS.TabIndex = 6
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(183, 321)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 8
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(199, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Add appointment to agenda"
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(353, 12)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 59
        Me.picINFO.TabStop = False
        '
        'btnADDUPDATE
        '
        Me.btnADDUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADDUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADDUPDATE.Location = New System.Drawing.Point(298, 321)
        Me.btnADDUPDATE.Name = "btnADDUPDATE"
        Me.btnADDUPDATE.Size = New System.Drawing.Size(109, 37)
        Me.btnADDUPDATE.TabIndex = 7
        Me.btnADDUPDATE.Text = "&Ok"
        Me.btnADDUPDATE.UseVisualStyleBackColor = True
        '
        'txtSUBJ
        '
        Me.txtSUBJ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSUBJ.Location = New System.Drawing.Point(151, 90)
        Me.txtSUBJ.MaxLength = 50
        Me.txtSUBJ.Name = "txtSUBJ"
        Me.txtSUBJ.Size = New System.Drawing.Size(256, 20)
        Me.txtSUBJ.TabIndex = 0
        '
        'lblSUBJECT
        '
        Me.lblSUBJECT.AutoSize = True
        Me.lblSUBJECT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSUBJECT.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblSUBJECT.Location = New System.Drawing.Point(9, 90)
        Me.lblSUBJECT.Name = "lblSUBJECT"
        Me.lblSUBJECT.Size = New System.Drawing.Size(60, 16)
        Me.lblSUBJECT.TabIndex = 58
        Me.lblSUBJECT.Text = "Subject"
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 12)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(335, 56)
        Me.pnlINFO.TabIndex = 57
        '
        'dtSTART
        '
        Me.dtSTART.CustomFormat = "dddd dd MMMM yyyy HH:mm"
        Me.dtSTART.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtSTART.Location = New System.Drawing.Point(151, 142)
        Me.dtSTART.Name = "dtSTART"
        Me.dtSTART.ShowUpDown = True
        Me.dtSTART.Size = New System.Drawing.Size(256, 20)
        Me.dtSTART.TabIndex = 2
        '
        'lblSTART
        '
        Me.lblSTART.AutoSize = True
        Me.lblSTART.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSTART.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblSTART.Location = New System.Drawing.Point(9, 142)
        Me.lblSTART.Name = "lblSTART"
        Me.lblSTART.Size = New System.Drawing.Size(40, 16)
        Me.lblSTART.TabIndex = 67
        Me.lblSTART.Text = "Start"
        '
        'dtEND
        '
        Me.dtEND.CustomFormat = "dddd dd MMMM yyyy HH:mm"
        Me.dtEND.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtEND.Location = New System.Drawing.Point(151, 168)
        Me.dtEND.Name = "dtEND"
        Me.dtEND.ShowUpDown = True
        Me.dtEND.Size = New System.Drawing.Size(256, 20)
        Me.dtEND.TabIndex = 3
        '
        'lblEND
        '
        Me.lblEND.AutoSize = True
        Me.lblEND.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEND.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblEND.Location = New System.Drawing.Point(9, 168)
        Me.lblEND.Name = "lblEND"
        Me.lblEND.Size = New System.Drawing.Size(35, 16)
        Me.lblEND.TabIndex = 69
        Me.lblEND.Text = "End"
        '
        'chkREM
        '
        Me.chkREM.AutoSize = True
        Me.chkREM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkREM.Location = New System.Drawing.Point(151, 194)
        Me.chkREM.Name = "chkREM"
        Me.chkREM.Size = New System.Drawing.Size(99, 17)
        Me.chkREM.TabIndex = 4
        Me.chkREM.Text = "Enable reminder"
        Me.chkREM.UseVisualStyleBackColor = True
        '
        'numMIN
        '
        Me.numMIN.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.numMIN.Location = New System.Drawing.Point(151, 217)
        Me.numMIN.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numMIN.Name = "numMIN"
        Me.numMIN.Size = New System.Drawing.Size(44, 16)
        Me.numMIN.TabIndex = 5
        Me.numMIN.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblREM_TIME
        '
        Me.lblREM_TIME.AutoSize = True
        Me.lblREM_TIME.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREM_TIME.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblREM_TIME.Location = New System.Drawing.Point(9, 214)
        Me.lblREM_TIME.Name = "lblREM_TIME"
        Me.lblREM_TIME.Size = New System.Drawing.Size(119, 16)
        Me.lblREM_TIME.TabIndex = 72
        Me.lblREM_TIME.Text = "Min. before start"
        '
        'frmOUTLOOK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(422, 372)
        Me.Controls.Add(Me.lblREM_TIME)
        Me.Controls.Add(Me.numMIN)
        Me.Controls.Add(Me.chkREM)
        Me.Controls.Add(Me.lblEND)
        Me.Controls.Add(Me.dtEND)
        Me.Controls.Add(Me.lblSTART)
        Me.Controls.Add(Me.dtSTART)
        Me.Controls.Add(Me.txtLOC)
        Me.Controls.Add(Me.lblLOCATION)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.txtCOMMENTS)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.btnADDUPDATE)
        Me.Controls.Add(Me.txtSUBJ)
        Me.Controls.Add(Me.lblSUBJECT)
        Me.Controls.Add(Me.pnlINFO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOUTLOOK"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        CType(Me.numMIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLOC As System.Windows.Forms.TextBox
    Friend WithEvents lblLOCATION As System.Windows.Forms.Label
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents txtCOMMENTS As System.Windows.Forms.TextBox
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents btnADDUPDATE As System.Windows.Forms.Button
    Friend WithEvents txtSUBJ As System.Windows.Forms.TextBox
    Friend WithEvents lblSUBJECT As System.Windows.Forms.Label
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents dtSTART As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSTART As System.Windows.Forms.Label
    Friend WithEvents dtEND As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEND As System.Windows.Forms.Label
    Friend WithEvents chkREM As System.Windows.Forms.CheckBox
    Friend WithEvents numMIN As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblREM_TIME As System.Windows.Forms.Label
End Class
