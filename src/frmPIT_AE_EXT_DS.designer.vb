<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPIT_AE_EXT_DS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPIT_AE_EXT_DS))
        Me.btnADD = New System.Windows.Forms.Button
        Me.btnREM = New System.Windows.Forms.Button
        Me.cboPERSON = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCANCEL = New System.Windows.Forms.Button
        Me.lblSP = New System.Windows.Forms.Label
        Me.grpCDS = New System.Windows.Forms.GroupBox
        Me.lstPITDS = New System.Windows.Forms.ListView
        Me.lstPITDS_ALL = New System.Windows.Forms.ListView
        Me.grpADS = New System.Windows.Forms.GroupBox
        Me.grpCDS.SuspendLayout()
        Me.grpADS.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnADD
        '
        Me.btnADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADD.Location = New System.Drawing.Point(263, 151)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(109, 37)
        Me.btnADD.TabIndex = 5
        Me.btnADD.Text = "&Add"
        Me.btnADD.UseVisualStyleBackColor = True
        '
        'btnREM
        '
        Me.btnREM.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnREM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnREM.Location = New System.Drawing.Point(263, 194)
        Me.btnREM.Name = "btnREM"
        Me.btnREM.Size = New System.Drawing.Size(109, 37)
        Me.btnREM.TabIndex = 7
        Me.btnREM.Text = "&Remove"
        Me.btnREM.UseVisualStyleBackColor = True
        '
        'cboPERSON
        '
        Me.cboPERSON.BackColor = System.Drawing.SystemColors.Window
        Me.cboPERSON.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPERSON.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboPERSON.FormattingEnabled = True
        Me.cboPERSON.Location = New System.Drawing.Point(378, 12)
        Me.cboPERSON.Name = "cboPERSON"
        Me.cboPERSON.Size = New System.Drawing.Size(245, 21)
        Me.cboPERSON.TabIndex = 9
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(514, 237)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 37)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCANCEL
        '
        Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCANCEL.Location = New System.Drawing.Point(399, 237)
        Me.btnCANCEL.Name = "btnCANCEL"
        Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
        Me.btnCANCEL.TabIndex = 11
        Me.btnCANCEL.Text = "&Cancel"
        Me.btnCANCEL.UseVisualStyleBackColor = True
        '
        'lblSP
        '
        Me.lblSP.AutoSize = True
        Me.lblSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblSP.Location = New System.Drawing.Point(155, 13)
        Me.lblSP.Name = "lblSP"
        Me.lblSP.Size = New System.Drawing.Size(180, 16)
        Me.lblSP.TabIndex = 27
        Me.lblSP.Text = "Show all PIT from person"
        '
        'grpCDS
        '
        Me.grpCDS.Controls.Add(Me.lstPITDS)
        Me.grpCDS.Location = New System.Drawing.Point(12, 39)
        Me.grpCDS.Name = "grpCDS"
        Me.grpCDS.Size = New System.Drawing.Size(245, 192)
        Me.grpCDS.TabIndex = 29
        Me.grpCDS.TabStop = False
        Me.grpCDS.Text = "Current data-sets"
        '
        'lstPITDS
        '
        Me.lstPITDS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstPITDS.FullRowSelect = True
        Me.lstPITDS.HideSelection = False
        Me.lstPITDS.Location = New System.Drawing.Point(6, 19)
        Me.lstPITDS.MultiSelect = False
        Me.lstPITDS.Name = "lstPITDS"
        Me.lstPITDS.Size = New System.Drawing.Size(233, 163)
        Me.lstPITDS.TabIndex = 5
        Me.lstPITDS.UseCompatibleStateImageBehavior = False
        Me.lstPITDS.View = System.Windows.Forms.View.Details
        '
        'lstPITDS_ALL
        '
        Me.lstPITDS_ALL.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstPITDS_ALL.FullRowSelect = True
        Me.lstPITDS_ALL.HideSelection = False
        Me.lstPITDS_ALL.Location = New System.Drawing.Point(6, 19)
        Me.lstPITDS_ALL.MultiSelect = False
        Me.lstPITDS_ALL.Name = "lstPITDS_ALL"
        Me.lstPITDS_ALL.Size = New System.Drawing.Size(233, 163)
        Me.lstPITDS_ALL.TabIndex = 9
        Me.lstPITDS_ALL.UseCompatibleStateImageBehavior = False
        Me.lstPITDS_ALL.View = System.Windows.Forms.View.Details
        '
        'grpADS
        '
        Me.grpADS.Controls.Add(Me.lstPITDS_ALL)
        Me.grpADS.Location = New System.Drawing.Point(378, 39)
        Me.grpADS.Name = "grpADS"
        Me.grpADS.Size = New System.Drawing.Size(245, 192)
        Me.grpADS.TabIndex = 30
        Me.grpADS.TabStop = False
        Me.grpADS.Text = "Available data-sets"
        '
        'frmPIT_AE_EXT_DS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(632, 285)
        Me.Controls.Add(Me.grpADS)
        Me.Controls.Add(Me.grpCDS)
        Me.Controls.Add(Me.lblSP)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCANCEL)
        Me.Controls.Add(Me.cboPERSON)
        Me.Controls.Add(Me.btnADD)
        Me.Controls.Add(Me.btnREM)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPIT_AE_EXT_DS"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select data sets"
        Me.grpCDS.ResumeLayout(False)
        Me.grpADS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents btnREM As System.Windows.Forms.Button
    Friend WithEvents cboPERSON As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents lblSP As System.Windows.Forms.Label
    Friend WithEvents grpCDS As System.Windows.Forms.GroupBox
    Friend WithEvents lstPITDS As System.Windows.Forms.ListView
    Friend WithEvents lstPITDS_ALL As System.Windows.Forms.ListView
    Friend WithEvents grpADS As System.Windows.Forms.GroupBox
End Class
