<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDB))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint1 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 1.0R)
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint2 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 99.0R)
        Me.txtDB = New System.Windows.Forms.TextBox()
        Me.lblCURDB = New System.Windows.Forms.Label()
        Me.btnOPEN = New System.Windows.Forms.Button()
        Me.tstDB = New System.Windows.Forms.ToolStrip()
        Me.tstDB_NEW = New System.Windows.Forms.ToolStripButton()
        Me.tstDB_OPEN = New System.Windows.Forms.ToolStripButton()
        Me.tstDB_Sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstDB_BACKUP = New System.Windows.Forms.ToolStripButton()
        Me.tstDB_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstDB_IMPORT = New System.Windows.Forms.ToolStripButton()
        Me.tstDB_EXPORT = New System.Windows.Forms.ToolStripButton()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.pnlINFO = New System.Windows.Forms.Panel()
        Me.picINFO = New System.Windows.Forms.PictureBox()
        Me.grpDBS = New System.Windows.Forms.GroupBox()
        Me.chartDB = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lblSIZE = New System.Windows.Forms.Label()
        Me.lblDBSIZE = New System.Windows.Forms.Label()
        Me.tstDB.SuspendLayout()
        Me.pnlINFO.SuspendLayout()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDBS.SuspendLayout()
        CType(Me.chartDB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDB
        '
        Me.txtDB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDB.Location = New System.Drawing.Point(204, 96)
        Me.txtDB.Name = "txtDB"
        Me.txtDB.ReadOnly = True
        Me.txtDB.Size = New System.Drawing.Size(306, 20)
        Me.txtDB.TabIndex = 0
        '
        'lblCURDB
        '
        Me.lblCURDB.AutoSize = True
        Me.lblCURDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCURDB.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblCURDB.Location = New System.Drawing.Point(9, 96)
        Me.lblCURDB.Name = "lblCURDB"
        Me.lblCURDB.Size = New System.Drawing.Size(152, 16)
        Me.lblCURDB.TabIndex = 66
        Me.lblCURDB.Text = "Current database file"
        '
        'btnOPEN
        '
        Me.btnOPEN.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnOPEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOPEN.Image = CType(resources.GetObject("btnOPEN.Image"), System.Drawing.Image)
        Me.btnOPEN.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOPEN.Location = New System.Drawing.Point(281, 271)
        Me.btnOPEN.Name = "btnOPEN"
        Me.btnOPEN.Size = New System.Drawing.Size(231, 37)
        Me.btnOPEN.TabIndex = 1
        Me.btnOPEN.Text = "O&pen file location in explorer"
        Me.btnOPEN.UseVisualStyleBackColor = True
        '
        'tstDB
        '
        Me.tstDB.BackColor = System.Drawing.SystemColors.Window
        Me.tstDB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tstDB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstDB_NEW, Me.tstDB_OPEN, Me.tstDB_Sep0, Me.tstDB_BACKUP, Me.tstDB_Sep1, Me.tstDB_IMPORT, Me.tstDB_EXPORT})
        Me.tstDB.Location = New System.Drawing.Point(0, 0)
        Me.tstDB.Name = "tstDB"
        Me.tstDB.Size = New System.Drawing.Size(524, 25)
        Me.tstDB.TabIndex = 77
        '
        'tstDB_NEW
        '
        Me.tstDB_NEW.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstDB_NEW.Image = CType(resources.GetObject("tstDB_NEW.Image"), System.Drawing.Image)
        Me.tstDB_NEW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstDB_NEW.Name = "tstDB_NEW"
        Me.tstDB_NEW.Size = New System.Drawing.Size(23, 22)
        Me.tstDB_NEW.ToolTipText = "Create a new database file"
        '
        'tstDB_OPEN
        '
        Me.tstDB_OPEN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstDB_OPEN.Image = CType(resources.GetObject("tstDB_OPEN.Image"), System.Drawing.Image)
        Me.tstDB_OPEN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstDB_OPEN.Name = "tstDB_OPEN"
        Me.tstDB_OPEN.Size = New System.Drawing.Size(23, 22)
        Me.tstDB_OPEN.ToolTipText = "Open a database file"
        '
        'tstDB_Sep0
        '
        Me.tstDB_Sep0.Name = "tstDB_Sep0"
        Me.tstDB_Sep0.Size = New System.Drawing.Size(6, 25)
        '
        'tstDB_BACKUP
        '
        Me.tstDB_BACKUP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstDB_BACKUP.Image = CType(resources.GetObject("tstDB_BACKUP.Image"), System.Drawing.Image)
        Me.tstDB_BACKUP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstDB_BACKUP.Name = "tstDB_BACKUP"
        Me.tstDB_BACKUP.Size = New System.Drawing.Size(23, 22)
        Me.tstDB_BACKUP.ToolTipText = "Create a backup file"
        '
        'tstDB_Sep1
        '
        Me.tstDB_Sep1.Name = "tstDB_Sep1"
        Me.tstDB_Sep1.Size = New System.Drawing.Size(6, 25)
        '
        'tstDB_IMPORT
        '
        Me.tstDB_IMPORT.Image = CType(resources.GetObject("tstDB_IMPORT.Image"), System.Drawing.Image)
        Me.tstDB_IMPORT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstDB_IMPORT.Name = "tstDB_IMPORT"
        Me.tstDB_IMPORT.Size = New System.Drawing.Size(23, 22)
        Me.tstDB_IMPORT.ToolTipText = "Import data"
        '
        'tstDB_EXPORT
        '
        Me.tstDB_EXPORT.Image = CType(resources.GetObject("tstDB_EXPORT.Image"), System.Drawing.Image)
        Me.tstDB_EXPORT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstDB_EXPORT.Name = "tstDB_EXPORT"
        Me.tstDB_EXPORT.Size = New System.Drawing.Size(23, 22)
        Me.tstDB_EXPORT.ToolTipText = "Export data"
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.ForeColor = System.Drawing.SystemColors.Window
        Me.lblINFO.Location = New System.Drawing.Point(18, 20)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(193, 16)
        Me.lblINFO.TabIndex = 2
        Me.lblINFO.Text = "Manage your database file"
        '
        'pnlINFO
        '
        Me.pnlINFO.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.pnlINFO.Controls.Add(Me.lblINFO)
        Me.pnlINFO.Location = New System.Drawing.Point(12, 28)
        Me.pnlINFO.Name = "pnlINFO"
        Me.pnlINFO.Size = New System.Drawing.Size(438, 56)
        Me.pnlINFO.TabIndex = 60
        '
        'picINFO
        '
        Me.picINFO.Image = CType(resources.GetObject("picINFO.Image"), System.Drawing.Image)
        Me.picINFO.Location = New System.Drawing.Point(456, 28)
        Me.picINFO.Name = "picINFO"
        Me.picINFO.Size = New System.Drawing.Size(54, 56)
        Me.picINFO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picINFO.TabIndex = 61
        Me.picINFO.TabStop = False
        '
        'grpDBS
        '
        Me.grpDBS.Controls.Add(Me.chartDB)
        Me.grpDBS.Controls.Add(Me.lblSIZE)
        Me.grpDBS.Controls.Add(Me.lblDBSIZE)
        Me.grpDBS.Location = New System.Drawing.Point(12, 122)
        Me.grpDBS.Name = "grpDBS"
        Me.grpDBS.Size = New System.Drawing.Size(498, 143)
        Me.grpDBS.TabIndex = 81
        Me.grpDBS.TabStop = False
        '
        'chartDB
        '
        ChartArea1.AxisX.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisX.MajorGrid.Enabled = False
        ChartArea1.AxisX.MaximumAutoSize = 0.1!
        ChartArea1.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisY.MajorGrid.Enabled = False
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.Name = "Default"
        Me.chartDB.ChartAreas.Add(ChartArea1)
        Me.chartDB.Location = New System.Drawing.Point(9, 35)
        Me.chartDB.Name = "chartDB"
        Me.chartDB.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "Default"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar100
        Series1.CustomProperties = "StackedGroupName=DB"
        Series1.IsVisibleInLegend = False
        Series1.Legend = "Legend1"
        Series1.Name = "used"
        DataPoint1.IsValueShownAsLabel = True
        Series1.Points.Add(DataPoint1)
        Series2.ChartArea = "Default"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar100
        Series2.CustomProperties = "StackedGroupName=DB"
        Series2.Legend = "Legend1"
        Series2.Name = "free"
        DataPoint2.IsValueShownAsLabel = True
        Series2.Points.Add(DataPoint2)
        Me.chartDB.Series.Add(Series1)
        Me.chartDB.Series.Add(Series2)
        Me.chartDB.Size = New System.Drawing.Size(483, 102)
        Me.chartDB.TabIndex = 83
        Me.chartDB.Visible = False
        '
        'lblSIZE
        '
        Me.lblSIZE.AutoSize = True
        Me.lblSIZE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSIZE.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblSIZE.Location = New System.Drawing.Point(189, 16)
        Me.lblSIZE.Name = "lblSIZE"
        Me.lblSIZE.Size = New System.Drawing.Size(12, 16)
        Me.lblSIZE.TabIndex = 82
        Me.lblSIZE.Text = "-"
        '
        'lblDBSIZE
        '
        Me.lblDBSIZE.AutoSize = True
        Me.lblDBSIZE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBSIZE.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblDBSIZE.Location = New System.Drawing.Point(6, 16)
        Me.lblDBSIZE.Name = "lblDBSIZE"
        Me.lblDBSIZE.Size = New System.Drawing.Size(159, 16)
        Me.lblDBSIZE.TabIndex = 81
        Me.lblDBSIZE.Text = "Current database size"
        '
        'frmDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(524, 322)
        Me.Controls.Add(Me.grpDBS)
        Me.Controls.Add(Me.tstDB)
        Me.Controls.Add(Me.btnOPEN)
        Me.Controls.Add(Me.txtDB)
        Me.Controls.Add(Me.lblCURDB)
        Me.Controls.Add(Me.picINFO)
        Me.Controls.Add(Me.pnlINFO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDB"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Database"
        Me.tstDB.ResumeLayout(False)
        Me.tstDB.PerformLayout()
        Me.pnlINFO.ResumeLayout(False)
        Me.pnlINFO.PerformLayout()
        CType(Me.picINFO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDBS.ResumeLayout(False)
        Me.grpDBS.PerformLayout()
        CType(Me.chartDB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDB As System.Windows.Forms.TextBox
    Friend WithEvents lblCURDB As System.Windows.Forms.Label
    Friend WithEvents btnOPEN As System.Windows.Forms.Button
    Friend WithEvents tstDB As System.Windows.Forms.ToolStrip
    Friend WithEvents tstDB_NEW As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstDB_OPEN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstDB_BACKUP As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents pnlINFO As System.Windows.Forms.Panel
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents grpDBS As System.Windows.Forms.GroupBox
    Friend WithEvents chartDB As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents lblSIZE As System.Windows.Forms.Label
    Friend WithEvents lblDBSIZE As System.Windows.Forms.Label
    Friend WithEvents tstDB_Sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstDB_EXPORT As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstDB_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstDB_IMPORT As System.Windows.Forms.ToolStripButton
End Class
