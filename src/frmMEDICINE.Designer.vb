<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMEDICINE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMEDICINE))
        Me.btnADD = New System.Windows.Forms.Button()
        Me.btnDEL = New System.Windows.Forms.Button()
        Me.grpMED = New System.Windows.Forms.GroupBox()
        Me.lstMEDICINE = New System.Windows.Forms.ListView()
        Me.mnuMED = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCOPYTOUSR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnUPDATE = New System.Windows.Forms.Button()
        Me.grpMED.SuspendLayout()
        Me.mnuMED.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnADD
        '
        Me.btnADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnADD.Location = New System.Drawing.Point(532, 12)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(143, 37)
        Me.btnADD.TabIndex = 1
        Me.btnADD.Text = "&Add new"
        Me.btnADD.UseVisualStyleBackColor = True
        '
        'btnDEL
        '
        Me.btnDEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnDEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDEL.Location = New System.Drawing.Point(532, 98)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.Size = New System.Drawing.Size(143, 37)
        Me.btnDEL.TabIndex = 3
        Me.btnDEL.Text = "&Remove"
        Me.btnDEL.UseVisualStyleBackColor = True
        '
        'grpMED
        '
        Me.grpMED.Controls.Add(Me.lstMEDICINE)
        Me.grpMED.Location = New System.Drawing.Point(12, 12)
        Me.grpMED.Name = "grpMED"
        Me.grpMED.Size = New System.Drawing.Size(514, 364)
        Me.grpMED.TabIndex = 4
        Me.grpMED.TabStop = False
        '
        'lstMEDICINE
        '
        Me.lstMEDICINE.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstMEDICINE.FullRowSelect = True
        Me.lstMEDICINE.HideSelection = False
        Me.lstMEDICINE.Location = New System.Drawing.Point(6, 19)
        Me.lstMEDICINE.Name = "lstMEDICINE"
        Me.lstMEDICINE.Size = New System.Drawing.Size(502, 339)
        Me.lstMEDICINE.TabIndex = 0
        Me.lstMEDICINE.UseCompatibleStateImageBehavior = False
        Me.lstMEDICINE.View = System.Windows.Forms.View.Details
        '
        'mnuMED
        '
        Me.mnuMED.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCOPYTOUSR, Me.mnuDUP})
        Me.mnuMED.Name = "mnuMAIN_SETDEF"
        Me.mnuMED.Size = New System.Drawing.Size(195, 48)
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
        'btnUPDATE
        '
        Me.btnUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUPDATE.Image = CType(resources.GetObject("btnUPDATE.Image"), System.Drawing.Image)
        Me.btnUPDATE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUPDATE.Location = New System.Drawing.Point(532, 55)
        Me.btnUPDATE.Name = "btnUPDATE"
        Me.btnUPDATE.Size = New System.Drawing.Size(143, 37)
        Me.btnUPDATE.TabIndex = 2
        Me.btnUPDATE.Text = "&Change details"
        Me.btnUPDATE.UseVisualStyleBackColor = True
        '
        'frmMEDICINE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(684, 384)
        Me.Controls.Add(Me.btnUPDATE)
        Me.Controls.Add(Me.grpMED)
        Me.Controls.Add(Me.btnADD)
        Me.Controls.Add(Me.btnDEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMEDICINE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage medicine list"
        Me.grpMED.ResumeLayout(False)
        Me.mnuMED.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents btnDEL As System.Windows.Forms.Button
    Friend WithEvents grpMED As System.Windows.Forms.GroupBox
    Friend WithEvents lstMEDICINE As System.Windows.Forms.ListView
    Friend WithEvents mnuMED As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCOPYTOUSR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUPDATE As System.Windows.Forms.Button
End Class
