<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmABOUT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmABOUT))
        Me.lblL = New System.Windows.Forms.Label()
        Me.lblD = New System.Windows.Forms.Label()
        Me.lblCr = New System.Windows.Forms.Label()
        Me.lblC = New System.Windows.Forms.Label()
        Me.txtINFO = New System.Windows.Forms.RichTextBox()
        Me.lblVER = New System.Windows.Forms.Label()
        Me.lblPROG = New System.Windows.Forms.Label()
        Me.lblVER_cap = New System.Windows.Forms.Label()
        Me.lblAPP = New System.Windows.Forms.Label()
        Me.picICO = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lnkWWW = New System.Windows.Forms.LinkLabel()
        Me.txtDIS = New System.Windows.Forms.TextBox()
        Me.btnAppUpdate = New System.Windows.Forms.Button()
        CType(Me.picICO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblL
        '
        Me.lblL.AutoSize = True
        Me.lblL.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblL.Location = New System.Drawing.Point(182, 122)
        Me.lblL.Name = "lblL"
        Me.lblL.Size = New System.Drawing.Size(12, 16)
        Me.lblL.TabIndex = 25
        Me.lblL.Text = "-"
        '
        'lblD
        '
        Me.lblD.AutoSize = True
        Me.lblD.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblD.Location = New System.Drawing.Point(182, 36)
        Me.lblD.Name = "lblD"
        Me.lblD.Size = New System.Drawing.Size(12, 16)
        Me.lblD.TabIndex = 24
        Me.lblD.Text = "-"
        '
        'lblCr
        '
        Me.lblCr.AutoSize = True
        Me.lblCr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCr.Location = New System.Drawing.Point(9, 209)
        Me.lblCr.Name = "lblCr"
        Me.lblCr.Size = New System.Drawing.Size(53, 16)
        Me.lblCr.TabIndex = 23
        Me.lblCr.Text = "Credits:"
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblC.Location = New System.Drawing.Point(182, 78)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(12, 16)
        Me.lblC.TabIndex = 22
        Me.lblC.Text = "-"
        '
        'txtINFO
        '
        Me.txtINFO.BackColor = System.Drawing.SystemColors.Window
        Me.txtINFO.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtINFO.Location = New System.Drawing.Point(13, 228)
        Me.txtINFO.Name = "txtINFO"
        Me.txtINFO.ReadOnly = True
        Me.txtINFO.Size = New System.Drawing.Size(560, 116)
        Me.txtINFO.TabIndex = 21
        Me.txtINFO.Text = ""
        '
        'lblVER
        '
        Me.lblVER.AutoSize = True
        Me.lblVER.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVER.Location = New System.Drawing.Point(71, 148)
        Me.lblVER.Name = "lblVER"
        Me.lblVER.Size = New System.Drawing.Size(12, 16)
        Me.lblVER.TabIndex = 19
        Me.lblVER.Text = "-"
        '
        'lblPROG
        '
        Me.lblPROG.AutoSize = True
        Me.lblPROG.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPROG.Location = New System.Drawing.Point(182, 60)
        Me.lblPROG.Name = "lblPROG"
        Me.lblPROG.Size = New System.Drawing.Size(12, 16)
        Me.lblPROG.TabIndex = 18
        Me.lblPROG.Text = "-"
        '
        'lblVER_cap
        '
        Me.lblVER_cap.AutoSize = True
        Me.lblVER_cap.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVER_cap.Location = New System.Drawing.Point(10, 148)
        Me.lblVER_cap.Name = "lblVER_cap"
        Me.lblVER_cap.Size = New System.Drawing.Size(55, 16)
        Me.lblVER_cap.TabIndex = 17
        Me.lblVER_cap.Text = "Version"
        '
        'lblAPP
        '
        Me.lblAPP.AutoSize = True
        Me.lblAPP.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAPP.Location = New System.Drawing.Point(182, 12)
        Me.lblAPP.Name = "lblAPP"
        Me.lblAPP.Size = New System.Drawing.Size(15, 23)
        Me.lblAPP.TabIndex = 16
        Me.lblAPP.Text = "-"
        '
        'picICO
        '
        Me.picICO.Location = New System.Drawing.Point(12, 36)
        Me.picICO.Name = "picICO"
        Me.picICO.Size = New System.Drawing.Size(144, 65)
        Me.picICO.TabIndex = 15
        Me.picICO.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(464, 350)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 37)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lnkWWW
        '
        Me.lnkWWW.AutoSize = True
        Me.lnkWWW.Location = New System.Drawing.Point(183, 97)
        Me.lnkWWW.Name = "lnkWWW"
        Me.lnkWWW.Size = New System.Drawing.Size(216, 13)
        Me.lnkWWW.TabIndex = 45
        Me.lnkWWW.TabStop = True
        Me.lnkWWW.Text = "http://projects.example/medrec/"
        '
        'txtDIS
        '
        Me.txtDIS.BackColor = System.Drawing.SystemColors.Window
        Me.txtDIS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDIS.Location = New System.Drawing.Point(185, 148)
        Me.txtDIS.Multiline = True
        Me.txtDIS.Name = "txtDIS"
        Me.txtDIS.ReadOnly = True
        Me.txtDIS.Size = New System.Drawing.Size(369, 74)
        Me.txtDIS.TabIndex = 49
        Me.txtDIS.TabStop = False
        Me.txtDIS.Text = resources.GetString("txtDIS.Text")
        '
        'btnAppUpdate
        '
        Me.btnAppUpdate.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnAppUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAppUpdate.Location = New System.Drawing.Point(287, 350)
        Me.btnAppUpdate.Name = "btnAppUpdate"
        Me.btnAppUpdate.Size = New System.Drawing.Size(171, 37)
        Me.btnAppUpdate.TabIndex = 50
        Me.btnAppUpdate.Text = "&Check for new version"
        Me.btnAppUpdate.UseVisualStyleBackColor = True
        '
        'frmABOUT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(585, 395)
        Me.Controls.Add(Me.btnAppUpdate)
        Me.Controls.Add(Me.txtDIS)
        Me.Controls.Add(Me.lnkWWW)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblL)
        Me.Controls.Add(Me.lblD)
        Me.Controls.Add(Me.lblCr)
        Me.Controls.Add(Me.lblC)
        Me.Controls.Add(Me.txtINFO)
        Me.Controls.Add(Me.lblVER)
        Me.Controls.Add(Me.lblPROG)
        Me.Controls.Add(Me.lblVER_cap)
        Me.Controls.Add(Me.lblAPP)
        Me.Controls.Add(Me.picICO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmABOUT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        CType(Me.picICO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblL As System.Windows.Forms.Label
    Friend WithEvents lblD As System.Windows.Forms.Label
    Friend WithEvents lblCr As System.Windows.Forms.Label
    Friend WithEvents lblC As System.Windows.Forms.Label
    Friend WithEvents txtINFO As System.Windows.Forms.RichTextBox
    Friend WithEvents lblVER As System.Windows.Forms.Label
    Friend WithEvents lblPROG As System.Windows.Forms.Label
    Friend WithEvents lblVER_cap As System.Windows.Forms.Label
    Friend WithEvents lblAPP As System.Windows.Forms.Label
    Friend WithEvents picICO As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lnkWWW As System.Windows.Forms.LinkLabel
    Friend WithEvents txtDIS As System.Windows.Forms.TextBox
    Friend WithEvents btnAppUpdate As System.Windows.Forms.Button
End Class
