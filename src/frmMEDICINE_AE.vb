''' <summary>
''' Add-or-edit dialog for one medicine record of the selected person, driven by the shared mode in
''' sV.MEDICINE_EVENTS, which the caller must set (with MEDICINE_CUR_GUID for EDIT) before showing
''' it. Load translates labels, checks pAuthenticate, then either clears the fields or fills them
''' from dbMedicine and preselects the stored type and class. The type and class combo boxes merge
''' the person's stored values with built-in defaults. The add/update click validates the name,
''' saves through dbMedicine_Create or the dbMedicine setter, and closes with OK only on success,
''' writing a new record's GUID back into shared state.
''' </summary>
Public Class frmMEDICINE_AE

  ''' <summary>
  ''' Stored non-empty types for the selected person go in first, then five built-in types; every
  ''' candidate is skipped if an item with exactly the same text (case-sensitive) is already listed,
  ''' so the value pre-added in EDIT mode is never duplicated.
  ''' </summary>
  Private Sub pLOAD_TYPE_ITEMS()
    Dim Y(4) As String
    Dim I, J As Integer
    Dim MATCH As Boolean
    Dim AC As New AutoCompleteStringCollection

    AC = dbMedicine_GetAllTypesAC(sV.CUR_GUID.SELECTED_PERSON_GUID)
    For I = 0 To AC.Count - 1
      MATCH = False
      If Not String.IsNullOrEmpty(AC(I)) Then
        For J = 0 To Me.cboTYPE.Items.Count - 1
          If Me.cboTYPE.Items(J).ToString = AC(I) Then MATCH = True
        Next J
        If Not MATCH Then Me.cboTYPE.Items.Add(AC(I))
      End If
    Next I
    AC = Nothing

    Y(0) = pDisplayText("tablet", 140)
    Y(1) = pDisplayText("powder", 142)
    Y(2) = pDisplayText("drop(s)", 143)
    Y(3) = pDisplayText("IV", 144)
    Y(4) = pDisplayText("liquid", 162)

    For I = 0 To Y.GetUpperBound(0)
      MATCH = False
      For J = 0 To Me.cboTYPE.Items.Count - 1
        If Me.cboTYPE.Items(J).ToString = Y(I) Then MATCH = True
      Next J
      If Not MATCH Then Me.cboTYPE.Items.Add(Y(I))
    Next I

    ' The list always holds at least one item here, so index 0 is valid; with no stored types it
    ' is the tablet entry.
    If Me.cboTYPE.Text = "" Then Me.cboTYPE.SelectedIndex = 0
  End Sub

  ''' <summary>
  ''' Same merge-and-deduplicate scheme as pLOAD_TYPE_ITEMS, applied to the class box with two
  ''' built-in entries.
  ''' </summary>
  Private Sub pLOAD_CLASS_ITEMS()
    Dim Y(1) As String
    Dim I, J As Integer
    Dim MATCH As Boolean
    Dim AC As New AutoCompleteStringCollection

    AC = dbMedicine_GetAllClassessAC(sV.CUR_GUID.SELECTED_PERSON_GUID)
    For I = 0 To AC.Count - 1
      MATCH = False
      If Not String.IsNullOrEmpty(AC(I)) Then
        For J = 0 To Me.cboCLASS.Items.Count - 1
          If Me.cboCLASS.Items(J).ToString = AC(I) Then MATCH = True
        Next J
        If Not MATCH Then Me.cboCLASS.Items.Add(AC(I))
      End If
    Next I
    AC = Nothing

    Y(0) = pDisplayText("NSAID", 145)
    Y(1) = pDisplayText("PPI", 146)

    For I = 0 To Y.GetUpperBound(0)
      MATCH = False
      For J = 0 To Me.cboCLASS.Items.Count - 1
        If Me.cboCLASS.Items(J).ToString = Y(I) Then MATCH = True
      Next J
      If Not MATCH Then Me.cboCLASS.Items.Add(Y(I))
    Next I

    If Me.cboCLASS.Text = "" Then Me.cboCLASS.SelectedIndex = 0
  End Sub

  ''' <summary>
  ''' Only an empty name disables the button; the two-character minimum is checked at click time
  ''' instead.
  ''' </summary>
  Private Sub pUPDATE_CONTROLS()
    Dim LENGTH As Integer
    LENGTH = Me.txtNAME.Text.Length
    If LENGTH = 0 Then
      If Me.btnADDUPDATE.Enabled Then Me.btnADDUPDATE.Enabled = False
    Else
      If Not Me.btnADDUPDATE.Enabled Then Me.btnADDUPDATE.Enabled = True
    End If
  End Sub

  Private Sub btnADDUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click
    Dim MEDICINE As New sMEDICINE_TYPE
    Try
      ' Exit Try keeps the dialog open for correction; the % in the message is replaced by 2.
      If Me.txtNAME.Text.Length < 2 Then
        MessageBox.Show(pDisplayText("Minimum medicine name length is % characters", 111).Replace("%", "2"), "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Exit Try
      End If

      MEDICINE.NAME = Me.txtNAME.Text
      MEDICINE.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
      MEDICINE.CONCENTRATION = Me.txtCONC.Text
      MEDICINE.MEDTYPE = Me.cboTYPE.Text
      MEDICINE.MEDCLASS = Me.cboCLASS.Text
      MEDICINE.COMMENTS = Me.txtCOMMENTS.Text

      ' A mode other than ADD or EDIT saves nothing yet still falls through to close with OK.
      If sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.ADD Then
        sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID = dbMedicine_Create(MEDICINE, True)
        ' Guid.Empty marks a failed create; the form stays open so the user can change the record
        ' and retry.
        If sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID = Guid.Empty Then
          MessageBox.Show(pDisplayText("An error has occurred. Please adapt record and try again.", 89), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
          MEDICINE = Nothing
          Exit Try
        End If
      ElseIf sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.EDIT Then
        ' Assigning through the indexed dbMedicine property performs the update for the current
        ' GUID; on failure no message is shown here and the form simply stays open.
        dbMedicine(sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID) = MEDICINE
        ' dbMedicine reports its result only through MEDICINE_UPDATE_SUCCESS.
        If Not sV.MEDICINE_EVENTS.MEDICINE_UPDATE_SUCCESS Then
          MEDICINE = Nothing
          Exit Try
        End If
      End If

      MEDICINE = Nothing
      ' The caller reads OK only after a successful save; every earlier Exit Try skips this.
      Me.DialogResult = DialogResult.OK
      Me.Dispose()
    Catch ex As Exception
      ' Any exception is shown with its source and failing method, and the dialog stays open.
      MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
    Me.DialogResult = DialogResult.Cancel
    Me.Dispose()
  End Sub

  Private Sub frmMEDICINE_AE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode = Keys.Escape Then Me.Close()
  End Sub

  Private Sub frmMEDICINE_AE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Dim MEDICINE As New sMEDICINE_TYPE

    Me.lblNAME.Text = pDisplayText(Me.lblNAME.Text, 86) & ":"
    Me.lblC.Text = pDisplayText(Me.lblC.Text, 87) & ":"
    Me.lblT.Text = pDisplayText(Me.lblT.Text, 88) & ":"
    Me.lblCOM.Text = pDisplayText(Me.lblCOM.Text, 95) & ":"
    Me.lblCLASS.Text = pDisplayText(Me.lblCLASS.Text, 128) & ":"
    Me.btnCANCEL.Text = pDisplayText(Me.btnCANCEL.Text, 97)

    Me.cboTYPE.AutoCompleteSource = AutoCompleteSource.ListItems
    Me.cboTYPE.AutoCompleteMode = AutoCompleteMode.SuggestAppend
    Me.cboCLASS.AutoCompleteSource = AutoCompleteSource.ListItems
    Me.cboCLASS.AutoCompleteMode = AutoCompleteMode.SuggestAppend

    ' On failed authentication the form closes with Cancel before any field is filled.
    If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
      If sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.ADD Then
        Me.btnADDUPDATE.Text = pDisplayText("&Add", 47)
        Me.lblINFO.Text = pDisplayText("Add new medicine", 60)
        Me.txtNAME.Text = ""
        Me.txtCONC.Text = ""
        Me.txtCOMMENTS.Text = ""
        pLOAD_TYPE_ITEMS()
        pLOAD_CLASS_ITEMS()
      ElseIf sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.EDIT Then
        Me.btnADDUPDATE.Text = pDisplayText("&Save", 49)
        Me.lblINFO.Text = pDisplayText("Edit medicine details", 106)
        MEDICINE = dbMedicine(sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID)
        Me.txtNAME.Text = MEDICINE.NAME
        Me.txtCONC.Text = MEDICINE.CONCENTRATION
        Me.txtCOMMENTS.Text = MEDICINE.COMMENTS

        '... Type
        Me.cboTYPE.Items.Add(MEDICINE.MEDTYPE)

        pLOAD_TYPE_ITEMS()

        ' Selects the record's type by text, normally index 0 from the line above.
        For I As Integer = 0 To Me.cboTYPE.Items.Count - 1
          If Me.cboTYPE.Items(I).ToString = MEDICINE.MEDTYPE Then
            Me.cboTYPE.SelectedIndex = I
            Exit For
          End If
        Next I

        '... Class
        Me.cboCLASS.Items.Add(MEDICINE.MEDCLASS)

        ' As with the type, the record's class was added first so the loader does not duplicate
        ' it.
        pLOAD_CLASS_ITEMS()

        For I As Integer = 0 To Me.cboCLASS.Items.Count - 1
          If Me.cboCLASS.Items(I).ToString = MEDICINE.MEDCLASS Then
            Me.cboCLASS.SelectedIndex = I
            Exit For
          End If
        Next I

      End If
      ' Sets the button state once the fields hold their final values.
      pUPDATE_CONTROLS()
    Else
      MEDICINE = Nothing
      Me.DialogResult = DialogResult.Cancel
      Me.Close()
    End If

    MEDICINE = Nothing
  End Sub

  Private Sub txtNAME_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNAME.TextChanged
    pUPDATE_CONTROLS()
  End Sub

  Private Sub frmMEDICINE_AE_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    Dim G As Graphics = e.Graphics
    Dim P As New Pen(SystemColors.ControlDark, 2)

    ' Draws a 2-pixel border around each combo box using its bounds in form coordinates; the pen
    ' is disposed on every paint.
    G.DrawRectangle(P, New Rectangle(Me.cboTYPE.Location, Me.cboTYPE.Size))
    G.DrawRectangle(P, New Rectangle(Me.cboCLASS.Location, Me.cboCLASS.Size))

    P.Dispose()
    P = Nothing
  End Sub

End Class
