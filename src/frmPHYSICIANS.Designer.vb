<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPHYSICIANS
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPHYSICIANS))
        Me.btnADD = New System.Windows.Forms.Button()
        Me.btnDEL = New System.Windows.Forms.Button()
        Me.btnUPDATE = New System.Windows.Forms.Button()
        Me.mnuPHYSICIAN = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCOPYTOUSR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSEML = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpPHY = New System.Windows.Forms.GroupBox()
        Me.lstPHYSICIANS = New System.Windows.Forms.ListView()
        Me.btnIMP = New System.Windows.Forms.Button()
        Me.btnEXP = New System.Windows.Forms.Button()
        Me.mnuPHYSICIAN.SuspendLayout()
        Me.grpPHY.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnADD
        '
        Me.btnADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnADD.Location = New System.Drawing.Point(538, 12)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(162, 37)
        Me.btnADD.TabIndex = 1
        Me.btnADD.Text = "&Add new physician"
        Me.btnADD.UseVisualStyleBackColor = True
        '
        'btnDEL
        '
        Me.btnDEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnDEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDEL.Location = New System.Drawing.Point(538, 98)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.Size = New System.Drawing.Size(162, 37)
        Me.btnDEL.TabIndex = 3
        Me.btnDEL.Text = "&Remove physician"
        Me.btnDEL.UseVisualStyleBackColor = True
        '
        'btnUPDATE
        '
        Me.btnUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUPDATE.Image = CType(resources.GetObject("btnUPDATE.Image"), System.Drawing.Image)
        Me.btnUPDATE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUPDATE.Location = New System.Drawing.Point(538, 55)
        Me.btnUPDATE.Name = "btnUPDATE"
        Me.btnUPDATE.Size = New System.Drawing.Size(162, 37)
        Me.btnUPDATE.TabIndex = 2
        Me.btnUPDATE.Text = "&Change physician details"
        Me.btnUPDATE.UseVisualStyleBackColor = True
        '
        'mnuPHYSICIAN
        '
        Me.mnuPHYSICIAN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCOPYTOUSR, Me.mnuDUP, Me.mnuSep0, Me.mnuSEML})
        Me.mnuPHYSICIAN.Name = "mnuMAIN_SETDEF"
        Me.mnuPHYSICIAN.Size = New System.Drawing.Size(195, 76)
        '
        'mnuCOPYTOUSR
        '
        Me.mnuCOPYTOUSR.Name = "mnuCOPYTOUSR"
        Me.mnuCOPYTOUSR.Size = New System.Drawing.Size(194, 22)
        Me.mnuCOPYTOUSR.Text = "Copy to another user..."
        '
        'mnuDUP
        '
        Me.mnuDUP.Name = "mnuDUP"
        Me.mnuDUP.Size = New System.Drawing.Size(194, 22)
        Me.mnuDUP.Text = "Duplicate"
        '
        'mnuSep0
        '
        Me.mnuSep0.Name = "mnuSep0"
        Me.mnuSep0.Size = New System.Drawing.Size(191, 6)
        '
        'mnuSEML
        '
        Me.mnuSEML.Name = "mnuSEML"
        Me.mnuSEML.Size = New System.Drawing.Size(194, 22)
        Me.mnuSEML.Text = "Send e-mail"
        '
        'grpPHY
        '
        Me.grpPHY.Controls.Add(Me.lstPHYSICIANS)
        Me.grpPHY.Location = New System.Drawing.Point(12, 12)
        Me.grpPHY.Name = "grpPHY"
        Me.grpPHY.Size = New System.Drawing.Size(518, 400)
        Me.grpPHY.TabIndex = 7
        Me.grpPHY.TabStop = False
        '
        'lstPHYSICIANS
        '
        Me.lstPHYSICIANS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstPHYSICIANS.FullRowSelect = True
        Me.lstPHYSICIANS.HideSelection = False
        Me.lstPHYSICIANS.Location = New System.Drawing.Point(6, 19)
        Me.lstPHYSICIANS.Name = "lstPHYSICIANS"
        Me.lstPHYSICIANS.Size = New System.Drawing.Size(506, 375)
        Me.lstPHYSICIANS.TabIndex = 0
        Me.lstPHYSICIANS.UseCompatibleStateImageBehavior = False
        Me.lstPHYSICIANS.View = System.Windows.Forms.View.Details
        '
        'btnIMP
        '
        Me.btnIMP.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnIMP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIMP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIMP.Location = New System.Drawing.Point(536, 295)
        Me.btnIMP.Name = "btnIMP"
        Me.btnIMP.Size = New System.Drawing.Size(162, 37)
        Me.btnIMP.TabIndex = 8
        Me.btnIMP.Text = "&Import contacts (VCF)"
        Me.btnIMP.UseVisualStyleBackColor = True
        '
        'btnEXP
        '
        Me.btnEXP.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnEXP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEXP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXP.Location = New System.Drawing.Point(536, 338)
        Me.btnEXP.Name = "btnEXP"
        Me.btnEXP.Size = New System.Drawing.Size(162, 37)
        Me.btnEXP.TabIndex = 9
        Me.btnEXP.Text = "&Export contacts (VCF)"
        Me.btnEXP.UseVisualStyleBackColor = True
        '
        'frmPHYSICIANS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(710, 422)
        Me.Controls.Add(Me.btnEXP)
        Me.Controls.Add(Me.btnIMP)
        Me.Controls.Add(Me.grpPHY)
        Me.Controls.Add(Me.btnADD)
        Me.Controls.Add(Me.btnDEL)
        Me.Controls.Add(Me.btnUPDATE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPHYSICIANS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage physician list"
        Me.mnuPHYSICIAN.ResumeLayout(False)
        Me.grpPHY.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents btnDEL As System.Windows.Forms.Button
    Friend WithEvents btnUPDATE As System.Windows.Forms.Button
    Friend WithEvents mnuPHYSICIAN As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCOPYTOUSR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpPHY As System.Windows.Forms.GroupBox
    Friend WithEvents lstPHYSICIANS As System.Windows.Forms.ListView
    Friend WithEvents mnuSep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSEML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnIMP As System.Windows.Forms.Button
    Friend WithEvents btnEXP As System.Windows.Forms.Button
End Class
