<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMEDICINE_ENTRIES_AE
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.btnOK = New System.Windows.Forms.Button
      Me.btnCANCEL = New System.Windows.Forms.Button
      Me.btnADD = New System.Windows.Forms.Button
      Me.grpMED = New System.Windows.Forms.GroupBox
      Me.lstMEDICINE = New System.Windows.Forms.ListView
      Me.grpITM = New System.Windows.Forms.GroupBox
      Me.cboUNIT = New System.Windows.Forms.ComboBox
      Me.lblUNIT = New System.Windows.Forms.Label
      Me.txtQUANT = New System.Windows.Forms.TextBox
      Me.chkNOENDDATE = New System.Windows.Forms.CheckBox
      Me.lblDE = New System.Windows.Forms.Label
      Me.dtENTRY_END = New System.Windows.Forms.DateTimePicker
      Me.lblTYPE = New System.Windows.Forms.Label
      Me.lblMT = New System.Windows.Forms.Label
      Me.dtENTRY = New System.Windows.Forms.DateTimePicker
      Me.lblDS = New System.Windows.Forms.Label
      Me.lblSELCONC = New System.Windows.Forms.Label
      Me.lblSELMED = New System.Windows.Forms.Label
      Me.lblCONC = New System.Windows.Forms.Label
      Me.lblSM = New System.Windows.Forms.Label
      Me.lblCOM = New System.Windows.Forms.Label
      Me.txtCOMMENTS = New System.Windows.Forms.TextBox
      Me.lblS = New System.Windows.Forms.Label
      Me.cboSCHEDULE = New System.Windows.Forms.ComboBox
      Me.lblQ = New System.Windows.Forms.Label
      Me.grpDETAILS = New System.Windows.Forms.GroupBox
      Me.lblMEDINST = New System.Windows.Forms.Label
      Me.lblPHYSICIAN = New System.Windows.Forms.Label
      Me.lblENTRY = New System.Windows.Forms.Label
      Me.lblTOPIC = New System.Windows.Forms.Label
      Me.lblMEDINST_TITLE = New System.Windows.Forms.Label
      Me.lblPHYSICIAN_TITLE = New System.Windows.Forms.Label
      Me.lblENTRY_TITLE = New System.Windows.Forms.Label
      Me.lblTOPIC_TITLE = New System.Windows.Forms.Label
      Me.grpMED.SuspendLayout()
      Me.grpITM.SuspendLayout()
      Me.grpDETAILS.SuspendLayout()
      Me.SuspendLayout()
      '
      'btnOK
      '
      Me.btnOK.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
      Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.btnOK.Location = New System.Drawing.Point(709, 429)
      Me.btnOK.Name = "btnOK"
      Me.btnOK.Size = New System.Drawing.Size(109, 37)
      Me.btnOK.TabIndex = 9
      Me.btnOK.Text = "&Ok"
      Me.btnOK.UseVisualStyleBackColor = True
      '
      'btnCANCEL
      '
      Me.btnCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnCANCEL.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
      Me.btnCANCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.btnCANCEL.Location = New System.Drawing.Point(594, 429)
      Me.btnCANCEL.Name = "btnCANCEL"
      Me.btnCANCEL.Size = New System.Drawing.Size(109, 37)
      Me.btnCANCEL.TabIndex = 10
      Me.btnCANCEL.Text = "&Cancel"
      Me.btnCANCEL.UseVisualStyleBackColor = True
      '
      'btnADD
      '
      Me.btnADD.FlatAppearance.BorderColor = System.Drawing.SystemColors.MenuHighlight
      Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.btnADD.Location = New System.Drawing.Point(12, 429)
      Me.btnADD.Name = "btnADD"
      Me.btnADD.Size = New System.Drawing.Size(132, 37)
      Me.btnADD.TabIndex = 1
      Me.btnADD.Text = "&Add new medicine"
      Me.btnADD.UseVisualStyleBackColor = True
      '
      'grpMED
      '
      Me.grpMED.Controls.Add(Me.lstMEDICINE)
      Me.grpMED.Location = New System.Drawing.Point(12, 78)
      Me.grpMED.Name = "grpMED"
      Me.grpMED.Size = New System.Drawing.Size(386, 345)
      Me.grpMED.TabIndex = 0
      Me.grpMED.TabStop = False
      '
      'lstMEDICINE
      '
      Me.lstMEDICINE.BorderStyle = System.Windows.Forms.BorderStyle.None
      Me.lstMEDICINE.FullRowSelect = True
      Me.lstMEDICINE.HideSelection = False
      Me.lstMEDICINE.Location = New System.Drawing.Point(6, 19)
      Me.lstMEDICINE.MultiSelect = False
      Me.lstMEDICINE.Name = "lstMEDICINE"
      Me.lstMEDICINE.Size = New System.Drawing.Size(374, 314)
      Me.lstMEDICINE.TabIndex = 1
      Me.lstMEDICINE.UseCompatibleStateImageBehavior = False
      Me.lstMEDICINE.View = System.Windows.Forms.View.Details
      '
      'grpITM
      '
      Me.grpITM.Controls.Add(Me.cboUNIT)
      Me.grpITM.Controls.Add(Me.lblUNIT)
      Me.grpITM.Controls.Add(Me.txtQUANT)
      Me.grpITM.Controls.Add(Me.chkNOENDDATE)
      Me.grpITM.Controls.Add(Me.lblDE)
      Me.grpITM.Controls.Add(Me.dtENTRY_END)
      Me.grpITM.Controls.Add(Me.lblTYPE)
      Me.grpITM.Controls.Add(Me.lblMT)
      Me.grpITM.Controls.Add(Me.dtENTRY)
      Me.grpITM.Controls.Add(Me.lblDS)
      Me.grpITM.Controls.Add(Me.lblSELCONC)
      Me.grpITM.Controls.Add(Me.lblSELMED)
      Me.grpITM.Controls.Add(Me.lblCONC)
      Me.grpITM.Controls.Add(Me.lblSM)
      Me.grpITM.Controls.Add(Me.lblCOM)
      Me.grpITM.Controls.Add(Me.txtCOMMENTS)
      Me.grpITM.Controls.Add(Me.lblS)
      Me.grpITM.Controls.Add(Me.cboSCHEDULE)
      Me.grpITM.Controls.Add(Me.lblQ)
      Me.grpITM.Location = New System.Drawing.Point(404, 78)
      Me.grpITM.Name = "grpITM"
      Me.grpITM.Size = New System.Drawing.Size(414, 345)
      Me.grpITM.TabIndex = 1
      Me.grpITM.TabStop = False
      '
      'cboUNIT
      '
      Me.cboUNIT.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
      Me.cboUNIT.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
      Me.cboUNIT.BackColor = System.Drawing.SystemColors.Window
      Me.cboUNIT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cboUNIT.FormattingEnabled = True
      Me.cboUNIT.Location = New System.Drawing.Point(156, 200)
      Me.cboUNIT.MaxLength = 20
      Me.cboUNIT.Name = "cboUNIT"
      Me.cboUNIT.Size = New System.Drawing.Size(173, 21)
      Me.cboUNIT.TabIndex = 6
      '
      'lblUNIT
      '
      Me.lblUNIT.AutoSize = True
      Me.lblUNIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblUNIT.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblUNIT.Location = New System.Drawing.Point(6, 201)
      Me.lblUNIT.Name = "lblUNIT"
      Me.lblUNIT.Size = New System.Drawing.Size(35, 16)
      Me.lblUNIT.TabIndex = 111
      Me.lblUNIT.Text = "Unit"
      '
      'txtQUANT
      '
      Me.txtQUANT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.txtQUANT.Location = New System.Drawing.Point(156, 172)
      Me.txtQUANT.MaxLength = 8
      Me.txtQUANT.Name = "txtQUANT"
      Me.txtQUANT.Size = New System.Drawing.Size(61, 20)
      Me.txtQUANT.TabIndex = 5
      '
      'chkNOENDDATE
      '
      Me.chkNOENDDATE.AutoSize = True
      Me.chkNOENDDATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.chkNOENDDATE.Location = New System.Drawing.Point(156, 149)
      Me.chkNOENDDATE.Name = "chkNOENDDATE"
      Me.chkNOENDDATE.Size = New System.Drawing.Size(129, 17)
      Me.chkNOENDDATE.TabIndex = 4
      Me.chkNOENDDATE.Text = "No end date (ongoing)"
      Me.chkNOENDDATE.UseVisualStyleBackColor = True
      '
      'lblDE
      '
      Me.lblDE.AutoSize = True
      Me.lblDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblDE.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblDE.Location = New System.Drawing.Point(6, 123)
      Me.lblDE.Name = "lblDE"
      Me.lblDE.Size = New System.Drawing.Size(70, 16)
      Me.lblDE.TabIndex = 110
      Me.lblDE.Text = "End date"
      '
      'dtENTRY_END
      '
      Me.dtENTRY_END.Location = New System.Drawing.Point(156, 123)
      Me.dtENTRY_END.Name = "dtENTRY_END"
      Me.dtENTRY_END.Size = New System.Drawing.Size(248, 20)
      Me.dtENTRY_END.TabIndex = 3
      '
      'lblTYPE
      '
      Me.lblTYPE.AutoSize = True
      Me.lblTYPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTYPE.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblTYPE.Location = New System.Drawing.Point(153, 69)
      Me.lblTYPE.Name = "lblTYPE"
      Me.lblTYPE.Size = New System.Drawing.Size(12, 16)
      Me.lblTYPE.TabIndex = 109
      Me.lblTYPE.Text = "-"
      '
      'lblMT
      '
      Me.lblMT.AutoSize = True
      Me.lblMT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblMT.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblMT.Location = New System.Drawing.Point(6, 69)
      Me.lblMT.Name = "lblMT"
      Me.lblMT.Size = New System.Drawing.Size(44, 16)
      Me.lblMT.TabIndex = 108
      Me.lblMT.Text = "Type"
      '
      'dtENTRY
      '
      Me.dtENTRY.Location = New System.Drawing.Point(156, 97)
      Me.dtENTRY.Name = "dtENTRY"
      Me.dtENTRY.Size = New System.Drawing.Size(248, 20)
      Me.dtENTRY.TabIndex = 2
      '
      'lblDS
      '
      Me.lblDS.AutoSize = True
      Me.lblDS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblDS.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblDS.Location = New System.Drawing.Point(6, 97)
      Me.lblDS.Name = "lblDS"
      Me.lblDS.Size = New System.Drawing.Size(75, 16)
      Me.lblDS.TabIndex = 107
      Me.lblDS.Text = "Start date"
      '
      'lblSELCONC
      '
      Me.lblSELCONC.AutoSize = True
      Me.lblSELCONC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblSELCONC.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblSELCONC.Location = New System.Drawing.Point(153, 44)
      Me.lblSELCONC.Name = "lblSELCONC"
      Me.lblSELCONC.Size = New System.Drawing.Size(12, 16)
      Me.lblSELCONC.TabIndex = 106
      Me.lblSELCONC.Text = "-"
      '
      'lblSELMED
      '
      Me.lblSELMED.AutoSize = True
      Me.lblSELMED.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblSELMED.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblSELMED.Location = New System.Drawing.Point(153, 19)
      Me.lblSELMED.Name = "lblSELMED"
      Me.lblSELMED.Size = New System.Drawing.Size(12, 16)
      Me.lblSELMED.TabIndex = 105
      Me.lblSELMED.Text = "-"
      '
      'lblCONC
      '
      Me.lblCONC.AutoSize = True
      Me.lblCONC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblCONC.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblCONC.Location = New System.Drawing.Point(6, 44)
      Me.lblCONC.Name = "lblCONC"
      Me.lblCONC.Size = New System.Drawing.Size(103, 16)
      Me.lblCONC.TabIndex = 104
      Me.lblCONC.Text = "Concentration"
      '
      'lblSM
      '
      Me.lblSM.AutoSize = True
      Me.lblSM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblSM.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblSM.Location = New System.Drawing.Point(6, 19)
      Me.lblSM.Name = "lblSM"
      Me.lblSM.Size = New System.Drawing.Size(137, 16)
      Me.lblSM.TabIndex = 103
      Me.lblSM.Text = "Selected medicine"
      '
      'lblCOM
      '
      Me.lblCOM.AutoSize = True
      Me.lblCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblCOM.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblCOM.Location = New System.Drawing.Point(6, 257)
      Me.lblCOM.Name = "lblCOM"
      Me.lblCOM.Size = New System.Drawing.Size(80, 16)
      Me.lblCOM.TabIndex = 102
      Me.lblCOM.Text = "Comments"
      '
      'txtCOMMENTS
      '
      Me.txtCOMMENTS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.txtCOMMENTS.Location = New System.Drawing.Point(156, 257)
      Me.txtCOMMENTS.MaxLength = 1000
      Me.txtCOMMENTS.Multiline = True
      Me.txtCOMMENTS.Name = "txtCOMMENTS"
      Me.txtCOMMENTS.ScrollBars = System.Windows.Forms.ScrollBars.Both
      Me.txtCOMMENTS.Size = New System.Drawing.Size(248, 76)
      Me.txtCOMMENTS.TabIndex = 8
      '
      'lblS
      '
      Me.lblS.AutoSize = True
      Me.lblS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblS.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblS.Location = New System.Drawing.Point(6, 231)
      Me.lblS.Name = "lblS"
      Me.lblS.Size = New System.Drawing.Size(73, 16)
      Me.lblS.TabIndex = 101
      Me.lblS.Text = "Schedule"
      '
      'cboSCHEDULE
      '
      Me.cboSCHEDULE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
      Me.cboSCHEDULE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
      Me.cboSCHEDULE.BackColor = System.Drawing.SystemColors.Window
      Me.cboSCHEDULE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cboSCHEDULE.FormattingEnabled = True
      Me.cboSCHEDULE.Location = New System.Drawing.Point(156, 230)
      Me.cboSCHEDULE.MaxLength = 100
      Me.cboSCHEDULE.Name = "cboSCHEDULE"
      Me.cboSCHEDULE.Size = New System.Drawing.Size(248, 21)
      Me.cboSCHEDULE.TabIndex = 7
      '
      'lblQ
      '
      Me.lblQ.AutoSize = True
      Me.lblQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblQ.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblQ.Location = New System.Drawing.Point(6, 172)
      Me.lblQ.Name = "lblQ"
      Me.lblQ.Size = New System.Drawing.Size(125, 16)
      Me.lblQ.TabIndex = 100
      Me.lblQ.Text = "Quantity per take"
      '
      'grpDETAILS
      '
      Me.grpDETAILS.Controls.Add(Me.lblMEDINST)
      Me.grpDETAILS.Controls.Add(Me.lblPHYSICIAN)
      Me.grpDETAILS.Controls.Add(Me.lblENTRY)
      Me.grpDETAILS.Controls.Add(Me.lblTOPIC)
      Me.grpDETAILS.Controls.Add(Me.lblMEDINST_TITLE)
      Me.grpDETAILS.Controls.Add(Me.lblPHYSICIAN_TITLE)
      Me.grpDETAILS.Controls.Add(Me.lblENTRY_TITLE)
      Me.grpDETAILS.Controls.Add(Me.lblTOPIC_TITLE)
      Me.grpDETAILS.Location = New System.Drawing.Point(12, 3)
      Me.grpDETAILS.Name = "grpDETAILS"
      Me.grpDETAILS.Size = New System.Drawing.Size(806, 69)
      Me.grpDETAILS.TabIndex = 2
      Me.grpDETAILS.TabStop = False
      '
      'lblMEDINST
      '
      Me.lblMEDINST.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblMEDINST.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblMEDINST.Location = New System.Drawing.Point(545, 43)
      Me.lblMEDINST.Name = "lblMEDINST"
      Me.lblMEDINST.Size = New System.Drawing.Size(251, 16)
      Me.lblMEDINST.TabIndex = 111
      Me.lblMEDINST.Text = "-"
      '
      'lblPHYSICIAN
      '
      Me.lblPHYSICIAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblPHYSICIAN.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblPHYSICIAN.Location = New System.Drawing.Point(545, 16)
      Me.lblPHYSICIAN.Name = "lblPHYSICIAN"
      Me.lblPHYSICIAN.Size = New System.Drawing.Size(251, 16)
      Me.lblPHYSICIAN.TabIndex = 110
      Me.lblPHYSICIAN.Text = "-"
      '
      'lblENTRY
      '
      Me.lblENTRY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblENTRY.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblENTRY.Location = New System.Drawing.Point(102, 43)
      Me.lblENTRY.Name = "lblENTRY"
      Me.lblENTRY.Size = New System.Drawing.Size(284, 16)
      Me.lblENTRY.TabIndex = 109
      Me.lblENTRY.Text = "-"
      '
      'lblTOPIC
      '
      Me.lblTOPIC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTOPIC.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblTOPIC.Location = New System.Drawing.Point(102, 16)
      Me.lblTOPIC.Name = "lblTOPIC"
      Me.lblTOPIC.Size = New System.Drawing.Size(284, 16)
      Me.lblTOPIC.TabIndex = 108
      Me.lblTOPIC.Text = "-"
      '
      'lblMEDINST_TITLE
      '
      Me.lblMEDINST_TITLE.AutoSize = True
      Me.lblMEDINST_TITLE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblMEDINST_TITLE.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblMEDINST_TITLE.Location = New System.Drawing.Point(386, 43)
      Me.lblMEDINST_TITLE.Name = "lblMEDINST_TITLE"
      Me.lblMEDINST_TITLE.Size = New System.Drawing.Size(99, 16)
      Me.lblMEDINST_TITLE.TabIndex = 107
      Me.lblMEDINST_TITLE.Text = "Med. Institute"
      '
      'lblPHYSICIAN_TITLE
      '
      Me.lblPHYSICIAN_TITLE.AutoSize = True
      Me.lblPHYSICIAN_TITLE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblPHYSICIAN_TITLE.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblPHYSICIAN_TITLE.Location = New System.Drawing.Point(386, 16)
      Me.lblPHYSICIAN_TITLE.Name = "lblPHYSICIAN_TITLE"
      Me.lblPHYSICIAN_TITLE.Size = New System.Drawing.Size(75, 16)
      Me.lblPHYSICIAN_TITLE.TabIndex = 106
      Me.lblPHYSICIAN_TITLE.Text = "Physician"
      '
      'lblENTRY_TITLE
      '
      Me.lblENTRY_TITLE.AutoSize = True
      Me.lblENTRY_TITLE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblENTRY_TITLE.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblENTRY_TITLE.Location = New System.Drawing.Point(6, 43)
      Me.lblENTRY_TITLE.Name = "lblENTRY_TITLE"
      Me.lblENTRY_TITLE.Size = New System.Drawing.Size(43, 16)
      Me.lblENTRY_TITLE.TabIndex = 105
      Me.lblENTRY_TITLE.Text = "Entry"
      '
      'lblTOPIC_TITLE
      '
      Me.lblTOPIC_TITLE.AutoSize = True
      Me.lblTOPIC_TITLE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTOPIC_TITLE.ForeColor = System.Drawing.SystemColors.MenuHighlight
      Me.lblTOPIC_TITLE.Location = New System.Drawing.Point(6, 16)
      Me.lblTOPIC_TITLE.Name = "lblTOPIC_TITLE"
      Me.lblTOPIC_TITLE.Size = New System.Drawing.Size(48, 16)
      Me.lblTOPIC_TITLE.TabIndex = 104
      Me.lblTOPIC_TITLE.Text = "Topic"
      '
      'frmMEDICINE_ENTRIES_AE
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.SystemColors.Window
      Me.ClientSize = New System.Drawing.Size(827, 476)
      Me.Controls.Add(Me.grpDETAILS)
      Me.Controls.Add(Me.grpITM)
      Me.Controls.Add(Me.grpMED)
      Me.Controls.Add(Me.btnADD)
      Me.Controls.Add(Me.btnOK)
      Me.Controls.Add(Me.btnCANCEL)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.KeyPreview = True
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "frmMEDICINE_ENTRIES_AE"
      Me.ShowIcon = False
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Select medicine"
      Me.grpMED.ResumeLayout(False)
      Me.grpITM.ResumeLayout(False)
      Me.grpITM.PerformLayout()
      Me.grpDETAILS.ResumeLayout(False)
      Me.grpDETAILS.PerformLayout()
      Me.ResumeLayout(False)

  End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCANCEL As System.Windows.Forms.Button
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents grpMED As System.Windows.Forms.GroupBox
    Friend WithEvents lstMEDICINE As System.Windows.Forms.ListView
    Friend WithEvents grpITM As System.Windows.Forms.GroupBox
    Friend WithEvents cboUNIT As System.Windows.Forms.ComboBox
    Friend WithEvents lblUNIT As System.Windows.Forms.Label
    Friend WithEvents txtQUANT As System.Windows.Forms.TextBox
    Friend WithEvents chkNOENDDATE As System.Windows.Forms.CheckBox
    Friend WithEvents lblDE As System.Windows.Forms.Label
    Friend WithEvents dtENTRY_END As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTYPE As System.Windows.Forms.Label
    Friend WithEvents lblMT As System.Windows.Forms.Label
    Friend WithEvents dtENTRY As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDS As System.Windows.Forms.Label
    Friend WithEvents lblSELCONC As System.Windows.Forms.Label
    Friend WithEvents lblSELMED As System.Windows.Forms.Label
    Friend WithEvents lblCONC As System.Windows.Forms.Label
    Friend WithEvents lblSM As System.Windows.Forms.Label
    Friend WithEvents lblCOM As System.Windows.Forms.Label
    Friend WithEvents txtCOMMENTS As System.Windows.Forms.TextBox
    Friend WithEvents lblS As System.Windows.Forms.Label
    Friend WithEvents cboSCHEDULE As System.Windows.Forms.ComboBox
    Friend WithEvents lblQ As System.Windows.Forms.Label
    Friend WithEvents grpDETAILS As System.Windows.Forms.GroupBox
    Friend WithEvents lblMEDINST As System.Windows.Forms.Label
    Friend WithEvents lblPHYSICIAN As System.Windows.Forms.Label
    Friend WithEvents lblENTRY As System.Windows.Forms.Label
    Friend WithEvents lblTOPIC As System.Windows.Forms.Label
    Friend WithEvents lblMEDINST_TITLE As System.Windows.Forms.Label
    Friend WithEvents lblPHYSICIAN_TITLE As System.Windows.Forms.Label
    Friend WithEvents lblENTRY_TITLE As System.Windows.Forms.Label
    Friend WithEvents lblTOPIC_TITLE As System.Windows.Forms.Label
End Class
