<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPerson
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerson))
        Me.btnADD = New System.Windows.Forms.Button()
        Me.btnDEL = New System.Windows.Forms.Button()
        Me.btnUPDATE = New System.Windows.Forms.Button()
        Me.mnuPERSONS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPER_SETDEF = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpPERSONS = New System.Windows.Forms.GroupBox()
        Me.lstPERSONS = New System.Windows.Forms.ListView()
        Me.COL_PERSONS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_PWD = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgICO = New System.Windows.Forms.ImageList(Me.components)
        Me.COL_EMPTY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuPERSONS.SuspendLayout()
        Me.grpPERSONS.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnADD
        '
        Me.btnADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnADD.Location = New System.Drawing.Point(350, 12)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(246, 37)
        Me.btnADD.TabIndex = 0
        Me.btnADD.Text = "&Add new person"
        Me.btnADD.UseVisualStyleBackColor = True
        '
        'btnDEL
        '
        Me.btnDEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnDEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDEL.Location = New System.Drawing.Point(350, 98)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.Size = New System.Drawing.Size(246, 37)
        Me.btnDEL.TabIndex = 2
        Me.btnDEL.Text = "&Remove person"
        Me.btnDEL.UseVisualStyleBackColor = True
        '
        'btnUPDATE
        '
        Me.btnUPDATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.btnUPDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUPDATE.Image = CType(resources.GetObject("btnUPDATE.Image"), System.Drawing.Image)
        Me.btnUPDATE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUPDATE.Location = New System.Drawing.Point(350, 55)
        Me.btnUPDATE.Name = "btnUPDATE"
        Me.btnUPDATE.Size = New System.Drawing.Size(246, 37)
        Me.btnUPDATE.TabIndex = 1
        Me.btnUPDATE.Text = "&Change name/password"
        Me.btnUPDATE.UseVisualStyleBackColor = True
        '
        'mnuPERSONS
        '
        Me.mnuPERSONS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPER_SETDEF})
        Me.mnuPERSONS.Name = "mnuMAIN_SETDEF"
        Me.mnuPERSONS.Size = New System.Drawing.Size(170, 26)
        '
        'mnuPER_SETDEF
        '
        Me.mnuPER_SETDEF.Name = "mnuPER_SETDEF"
        Me.mnuPER_SETDEF.Size = New System.Drawing.Size(169, 22)
        Me.mnuPER_SETDEF.Text = "Set as default user"
        '
        'grpPERSONS
        '
        Me.grpPERSONS.Controls.Add(Me.lstPERSONS)
        Me.grpPERSONS.Location = New System.Drawing.Point(5, 8)
        Me.grpPERSONS.Name = "grpPERSONS"
        Me.grpPERSONS.Size = New System.Drawing.Size(339, 248)
        Me.grpPERSONS.TabIndex = 3
        Me.grpPERSONS.TabStop = False
        '
        'lstPERSONS
        '
        Me.lstPERSONS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstPERSONS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.COL_EMPTY, Me.COL_PERSONS, Me.COL_PWD})
        Me.lstPERSONS.FullRowSelect = True
        Me.lstPERSONS.HideSelection = False
        Me.lstPERSONS.Location = New System.Drawing.Point(6, 19)
        Me.lstPERSONS.MultiSelect = False
        Me.lstPERSONS.Name = "lstPERSONS"
        Me.lstPERSONS.Size = New System.Drawing.Size(327, 223)
        Me.lstPERSONS.SmallImageList = Me.imgICO
        Me.lstPERSONS.TabIndex = 0
        Me.lstPERSONS.UseCompatibleStateImageBehavior = False
        Me.lstPERSONS.View = System.Windows.Forms.View.Details
        '
        'COL_PERSONS
        '
        Me.COL_PERSONS.Text = "Persons"
        Me.COL_PERSONS.Width = 119
        '
        'COL_PWD
        '
        Me.COL_PWD.Text = ""
        Me.COL_PWD.Width = 20
        '
        'imgICO
        '
        Me.imgICO.ImageStream = CType(resources.GetObject("imgICO.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgICO.TransparentColor = System.Drawing.Color.Transparent
        Me.imgICO.Images.SetKeyName(0, "1378738949_5469.ico")
        '
        'COL_EMPTY
        '
        Me.COL_EMPTY.Text = ""
        '
        'frmPerson
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(608, 268)
        Me.Controls.Add(Me.grpPERSONS)
        Me.Controls.Add(Me.btnADD)
        Me.Controls.Add(Me.btnDEL)
        Me.Controls.Add(Me.btnUPDATE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPerson"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage persons list"
        Me.mnuPERSONS.ResumeLayout(False)
        Me.grpPERSONS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents btnDEL As System.Windows.Forms.Button
    Friend WithEvents btnUPDATE As System.Windows.Forms.Button
    Friend WithEvents mnuPERSONS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPER_SETDEF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpPERSONS As System.Windows.Forms.GroupBox
    Friend WithEvents lstPERSONS As System.Windows.Forms.ListView
    Friend WithEvents COL_PERSONS As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_PWD As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgICO As System.Windows.Forms.ImageList
    Friend WithEvents COL_EMPTY As System.Windows.Forms.ColumnHeader

End Class
