<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPRINT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPRINT))
        Me.tstPRT = New System.Windows.Forms.ToolStrip
        Me.tstPRT_PRINT = New System.Windows.Forms.ToolStripButton
        Me.tstPRT_Sep0 = New System.Windows.Forms.ToolStripSeparator
        Me.tstPRT_PRINTSETTINGS = New System.Windows.Forms.ToolStripButton
        Me.tstPRT_Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tstPRT_PAGESETUP = New System.Windows.Forms.ToolStripButton
        Me.tstPRT_Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.tstPRT_ZOOM = New System.Windows.Forms.ToolStripDropDownButton
        Me.tstZ_AF = New System.Windows.Forms.ToolStripMenuItem
        Me.tstZ_200 = New System.Windows.Forms.ToolStripMenuItem
        Me.tstZ_100 = New System.Windows.Forms.ToolStripMenuItem
        Me.tstZ_75 = New System.Windows.Forms.ToolStripMenuItem
        Me.tstZ_50 = New System.Windows.Forms.ToolStripMenuItem
        Me.tstZ_25 = New System.Windows.Forms.ToolStripMenuItem
        Me.tstZ_10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ssSTATUS = New System.Windows.Forms.StatusStrip
        Me.tss1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tss2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tstPRT.SuspendLayout()
        Me.ssSTATUS.SuspendLayout()
        Me.SuspendLayout()
        '
        'tstPRT
        '
        Me.tstPRT.BackColor = System.Drawing.SystemColors.Window
        Me.tstPRT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstPRT_PRINT, Me.tstPRT_Sep0, Me.tstPRT_PRINTSETTINGS, Me.tstPRT_Sep1, Me.tstPRT_PAGESETUP, Me.tstPRT_Sep2, Me.tstPRT_ZOOM})
        Me.tstPRT.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tstPRT.Location = New System.Drawing.Point(0, 0)
        Me.tstPRT.Name = "tstPRT"
        Me.tstPRT.Size = New System.Drawing.Size(882, 25)
        Me.tstPRT.TabIndex = 0
        '
        'tstPRT_PRINT
        '
        Me.tstPRT_PRINT.Image = CType(resources.GetObject("tstPRT_PRINT.Image"), System.Drawing.Image)
        Me.tstPRT_PRINT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstPRT_PRINT.Name = "tstPRT_PRINT"
        Me.tstPRT_PRINT.Size = New System.Drawing.Size(52, 22)
        Me.tstPRT_PRINT.Text = "Print"
        Me.tstPRT_PRINT.ToolTipText = "Print page"
        '
        'tstPRT_Sep0
        '
        Me.tstPRT_Sep0.Name = "tstPRT_Sep0"
        Me.tstPRT_Sep0.Size = New System.Drawing.Size(6, 25)
        '
        'tstPRT_PRINTSETTINGS
        '
        Me.tstPRT_PRINTSETTINGS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tstPRT_PRINTSETTINGS.Image = CType(resources.GetObject("tstPRT_PRINTSETTINGS.Image"), System.Drawing.Image)
        Me.tstPRT_PRINTSETTINGS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstPRT_PRINTSETTINGS.Name = "tstPRT_PRINTSETTINGS"
        Me.tstPRT_PRINTSETTINGS.Size = New System.Drawing.Size(90, 22)
        Me.tstPRT_PRINTSETTINGS.Text = "Printer settings"
        '
        'tstPRT_Sep1
        '
        Me.tstPRT_Sep1.Name = "tstPRT_Sep1"
        Me.tstPRT_Sep1.Size = New System.Drawing.Size(6, 25)
        '
        'tstPRT_PAGESETUP
        '
        Me.tstPRT_PAGESETUP.Image = CType(resources.GetObject("tstPRT_PAGESETUP.Image"), System.Drawing.Image)
        Me.tstPRT_PAGESETUP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstPRT_PAGESETUP.Name = "tstPRT_PAGESETUP"
        Me.tstPRT_PAGESETUP.Size = New System.Drawing.Size(85, 22)
        Me.tstPRT_PAGESETUP.Text = "Page setup"
        '
        'tstPRT_Sep2
        '
        Me.tstPRT_Sep2.Name = "tstPRT_Sep2"
        Me.tstPRT_Sep2.Size = New System.Drawing.Size(6, 25)
        '
        'tstPRT_ZOOM
        '
        Me.tstPRT_ZOOM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstZ_AF, Me.tstZ_200, Me.tstZ_100, Me.tstZ_75, Me.tstZ_50, Me.tstZ_25, Me.tstZ_10})
        Me.tstPRT_ZOOM.Image = CType(resources.GetObject("tstPRT_ZOOM.Image"), System.Drawing.Image)
        Me.tstPRT_ZOOM.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstPRT_ZOOM.Name = "tstPRT_ZOOM"
        Me.tstPRT_ZOOM.Size = New System.Drawing.Size(64, 22)
        Me.tstPRT_ZOOM.Text = "100%"
        '
        'tstZ_AF
        '
        Me.tstZ_AF.CheckOnClick = True
        Me.tstZ_AF.Name = "tstZ_AF"
        Me.tstZ_AF.Size = New System.Drawing.Size(116, 22)
        Me.tstZ_AF.Text = "Auto-fit"
        '
        'tstZ_200
        '
        Me.tstZ_200.CheckOnClick = True
        Me.tstZ_200.Name = "tstZ_200"
        Me.tstZ_200.Size = New System.Drawing.Size(116, 22)
        Me.tstZ_200.Text = "200%"
        '
        'tstZ_100
        '
        Me.tstZ_100.CheckOnClick = True
        Me.tstZ_100.Name = "tstZ_100"
        Me.tstZ_100.Size = New System.Drawing.Size(116, 22)
        Me.tstZ_100.Text = "100%"
        '
        'tstZ_75
        '
        Me.tstZ_75.CheckOnClick = True
        Me.tstZ_75.Name = "tstZ_75"
        Me.tstZ_75.Size = New System.Drawing.Size(116, 22)
        Me.tstZ_75.Text = "75%"
        '
        'tstZ_50
        '
        Me.tstZ_50.CheckOnClick = True
        Me.tstZ_50.Name = "tstZ_50"
        Me.tstZ_50.Size = New System.Drawing.Size(116, 22)
        Me.tstZ_50.Text = "50%"
        '
        'tstZ_25
        '
        Me.tstZ_25.CheckOnClick = True
        Me.tstZ_25.Name = "tstZ_25"
        Me.tstZ_25.Size = New System.Drawing.Size(116, 22)
        Me.tstZ_25.Text = "25%"
        '
        'tstZ_10
        '
        Me.tstZ_10.CheckOnClick = True
        Me.tstZ_10.Name = "tstZ_10"
        Me.tstZ_10.Size = New System.Drawing.Size(116, 22)
        Me.tstZ_10.Text = "10%"
        '
        'ssSTATUS
        '
        Me.ssSTATUS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tss1, Me.tss2})
        Me.ssSTATUS.Location = New System.Drawing.Point(0, 478)
        Me.ssSTATUS.Name = "ssSTATUS"
        Me.ssSTATUS.Size = New System.Drawing.Size(882, 22)
        Me.ssSTATUS.TabIndex = 2
        Me.ssSTATUS.Text = "ssPRT"
        '
        'tss1
        '
        Me.tss1.BackColor = System.Drawing.SystemColors.Control
        Me.tss1.Name = "tss1"
        Me.tss1.Size = New System.Drawing.Size(867, 17)
        Me.tss1.Spring = True
        Me.tss1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tss2
        '
        Me.tss2.BackColor = System.Drawing.SystemColors.Control
        Me.tss2.Name = "tss2"
        Me.tss2.Size = New System.Drawing.Size(0, 17)
        Me.tss2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmPRINT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(882, 500)
        Me.Controls.Add(Me.tstPRT)
        Me.Controls.Add(Me.ssSTATUS)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmPRINT"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.tstPRT.ResumeLayout(False)
        Me.tstPRT.PerformLayout()
        Me.ssSTATUS.ResumeLayout(False)
        Me.ssSTATUS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tstPRT As System.Windows.Forms.ToolStrip
    Friend WithEvents tstPRT_PRINTSETTINGS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstPRT_Sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstPRT_PAGESETUP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstPRT_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstPRT_PRINT As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstPRT_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents psdDIALOG As System.Windows.Forms.PageSetupDialog
    Friend WithEvents tstPRT_ZOOM As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tstZ_AF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstZ_200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssSTATUS As System.Windows.Forms.StatusStrip
    Friend WithEvents tss1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tss2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tstZ_100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstZ_75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstZ_50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstZ_25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstZ_10 As System.Windows.Forms.ToolStripMenuItem
End Class
