<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPIT_AE_EXT_EVENT_HLP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPIT_AE_EXT_EVENT_HLP))
        Me.picSTAT = New System.Windows.Forms.PictureBox()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.lnkWWW = New System.Windows.Forms.LinkLabel()
        CType(Me.picSTAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picSTAT
        '
        Me.picSTAT.Image = CType(resources.GetObject("picSTAT.Image"), System.Drawing.Image)
        Me.picSTAT.Location = New System.Drawing.Point(12, 12)
        Me.picSTAT.Name = "picSTAT"
        Me.picSTAT.Size = New System.Drawing.Size(725, 601)
        Me.picSTAT.TabIndex = 0
        Me.picSTAT.TabStop = False
        '
        'lblINFO
        '
        Me.lblINFO.AutoSize = True
        Me.lblINFO.Location = New System.Drawing.Point(12, 624)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(186, 13)
        Me.lblINFO.TabIndex = 1
        Me.lblINFO.Text = "Pat Example (Copyright 1998-2012)"
        '
        'lnkWWW
        '
        Me.lnkWWW.AutoSize = True
        Me.lnkWWW.Location = New System.Drawing.Point(204, 624)
        Me.lnkWWW.Name = "lnkWWW"
        Me.lnkWWW.Size = New System.Drawing.Size(157, 13)
        Me.lnkWWW.TabIndex = 45
        Me.lnkWWW.TabStop = True
        Me.lnkWWW.Text = "For more information, click here."
        '
        'frmPIT_AE_EXT_EVENT_HLP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(747, 646)
        Me.Controls.Add(Me.lnkWWW)
        Me.Controls.Add(Me.lblINFO)
        Me.Controls.Add(Me.picSTAT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPIT_AE_EXT_EVENT_HLP"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picSTAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picSTAT As System.Windows.Forms.PictureBox
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents lnkWWW As System.Windows.Forms.LinkLabel

End Class
