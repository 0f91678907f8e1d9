''' <summary>
''' A dialog that adds or edits one numeric value with a timestamp under the parent record whose
''' GUID is in sV.PIT_EVENTS.PIT_CUR_GUID, with the mode taken from
''' sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT. Load authenticates, arranges the buttons for ADD or EDIT,
''' and in EDIT fills the fields from the existing entry. Both save paths copy the parent's linking
''' GUIDs into a fresh entry, turn the typed decimal separator into the current culture's, parse the
''' text to Double, and then create or assign the entry. CREATENEWANDRELOAD keeps the dialog open
''' for further input, while btnADDUPDATE_Click closes it with OK. Both set
''' PIT_ENTRY_NEWVALUE_WASCREATED, which Load clears at the start of each opening.
''' </summary>
Public Class frmPIT_ENTRIES_AE
    Private Sub frmPIT_ENTRIES_AE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the reset-date choice so that the next Load can restore it into chkRDT.
        My.Settings.PITresetDT = chkRDT.Checked
    End Sub
    Private Sub frmPIT_ENTRIES_AE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape ends the dialog with Cancel and disposes it; nothing typed is saved.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Dispose()
    End Sub
    ''' <summary>
    ''' Enables both save buttons only while txtVALUE has text. It is called from Load and on every
    ''' text change, so an empty box can never be submitted by button.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()
        If txtVALUE.Text.Length = 0 Then
            If btnADDANNEW.Enabled = True Then btnADDANNEW.Enabled = False
            If btnADDUPDATE.Enabled = True Then btnADDUPDATE.Enabled = False
        Else
            If btnADDANNEW.Enabled = False Then btnADDANNEW.Enabled = True
            If btnADDUPDATE.Enabled = False Then btnADDUPDATE.Enabled = True
        End If
    End Sub
    Private Sub frmPIT_ENTRIES_AE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cDB_PIT_ENTRY As sPIT_ENTRY_TYPE = Nothing
        ' Each caption is passed through pDisplayText with its current text and a numeric id; the
        ' two labels get a colon appended after that call.
        Me.Text = pDisplayText(Me.Text, 406)
        Me.lblVALUE.Text = pDisplayText(Me.lblVALUE.Text, 342) & ":"
        Me.lblDT.Text = pDisplayText(Me.lblDT.Text, 407) & ":"
        Me.chkRDT.Text = pDisplayText(Me.chkRDT.Text, 408)
        Me.btnCANCEL.Text = pDisplayText(Me.btnCANCEL.Text, 97)
        Me.btnADDANNEW.Text = pDisplayText(Me.btnADDANNEW.Text, 409)
        ' If authentication fails, the form closes itself during Load with a Cancel result.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then
            Me.lblUNIT.Text = sV.PIT_ENTRIES_EVENTS.PIT_UNIT
            ' The flag is cleared before any save, so the caller sees True only if a save
            ' succeeded during this opening.
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_NEWVALUE_WASCREATED = False
            Me.chkRDT.Checked = My.Settings.PITresetDT
            If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.ADD = True Then
                Me.btnADDUPDATE.Text = pDisplayText("&Add and close", 410)
                ' Places Cancel left of btnADDANNEW with a 6-pixel gap; for example, with
                ' btnADDANNEW.Left = 200 and Cancel 75 wide, Cancel.Left becomes 200 - 81 = 119.
                Me.btnCANCEL.Left = (Me.btnADDANNEW.Left) - (Me.btnCANCEL.Width + 6)
                Me.btnCANCEL.Top = Me.btnADDANNEW.Top
                Me.lblINFO.Text = pDisplayText("Add new value", 411)
                Me.txtVALUE.Text = ""
                Me.chkRDT.Visible = True
            ElseIf sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.EDIT = True Then
                Me.btnADDUPDATE.Text = pDisplayText("&Save", 49)
                Me.btnADDANNEW.Visible = False
                ' btnADDANNEW is hidden in EDIT, and Cancel is placed left of btnADDUPDATE using
                ' btnADDANNEW's width plus 6 as the offset.
                Me.btnCANCEL.Left = (Me.btnADDUPDATE.Left) - (Me.btnADDANNEW.Width + 6)
                Me.btnCANCEL.Top = Me.btnADDANNEW.Top
                Me.lblINFO.Text = pDisplayText("Edit value", 412)
                ' Loads the entry being edited by its GUID; the whole value is then selected so
                ' typing replaces it.
                cDB_PIT_ENTRY = dbPIT_ENTRY(sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID)
                Me.txtVALUE.Text = cDB_PIT_ENTRY.PIT_VALUE.ToString
                Me.dtVALUE.Value = cDB_PIT_ENTRY.PIT_DATETIME
                Me.txtVALUE.SelectionStart = 0
                Me.txtVALUE.SelectionLength = Me.txtVALUE.Text.Length
                ' The reset-date option only matters after add-and-continue, which EDIT never
                ' offers.
                Me.chkRDT.Visible = False
            End If
            ' Syncs the buttons with the starting text; in ADD the box is empty, so both start
            ' disabled.
            pUPDATE_CONTROLS()
        Else
            cDB_PIT_ENTRY = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
        End If
        cDB_PIT_ENTRY = Nothing
    End Sub
    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Dispose()
    End Sub
    ''' <summary>
    ''' The add-and-continue path, reached only in ADD mode: its button is hidden in EDIT, and Enter
    ''' sends EDIT to btnADDUPDATE_Click. On success it clears the box for the next value instead of
    ''' closing.
    ''' </summary>
    Private Sub CREATENEWANDRELOAD()
        Dim cNFI As System.Globalization.NumberFormatInfo
        Dim cDB_PIT_ENTRY As New sPIT_ENTRY_TYPE : Dim cDB_PIT As New sPIT_TYPE
        ' The false argument ignores user overrides, so the separator used below is the culture's
        ' default.
        Dim cCULTURE_INFO As New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.Name, False)
        cNFI = cCULTURE_INFO.NumberFormat
        Try
            ' Needed because Enter reaches this method even while the buttons are disabled.
            If Me.txtVALUE.Text.Length = 0 Then MessageBox.Show(pDisplayText("No value inputted.", 413), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            ' The buttons stay disabled during the save; every early exit and the Catch enable
            ' them again.
            Me.btnADDANNEW.Enabled = False
            Me.btnADDUPDATE.Enabled = False
            Me.btnCANCEL.Enabled = False
            ' A parent whose GUID comes back as Nothing is treated as not found, and nothing is
            ' written.
            cDB_PIT = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID)
            If cDB_PIT.GUID = Nothing Then Me.Cursor = Windows.Forms.Cursors.Default : Me.btnADDANNEW.Enabled = True : Me.btnADDUPDATE.Enabled = True : Me.btnCANCEL.Enabled = True : MessageBox.Show(pDisplayText("Unable to save this input: failed to aquire the parent record.", 415), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
            cDB_PIT_ENTRY.PERSON_GUID = cDB_PIT.PERSON_GUID
            cDB_PIT_ENTRY.CONDITION_GUID = cDB_PIT.CONDITION_GUID
            cDB_PIT_ENTRY.ENTRY_GUID = cDB_PIT.ENTRY_GUID
            cDB_PIT_ENTRY.PIT_GUID = cDB_PIT.GUID
            cDB_PIT = Nothing
            '---------------------------------------------------------------------------------VALUE-------------------------------------------------------------------------------------
            '---------------------------------------------------------------------------------VALUE-------------------------------------------------------------------------------------
            If txtVALUE.Text.IndexOf(".") <> -1 Then
                If cNFI.NumberDecimalSeparator <> "." Then
                    txtVALUE.Text = txtVALUE.Text.Replace(".", ",")
                End If
            ElseIf txtVALUE.Text.IndexOf(",") <> -1 Then
                If cNFI.NumberDecimalSeparator <> "," Then
                    txtVALUE.Text = txtVALUE.Text.Replace(",", ".")
                End If
            End If
            ' Text that is not a number throws here, and the Catch shows the not-a-number message
            ' when Err.Number is 13.
            cDB_PIT_ENTRY.PIT_VALUE = Convert.ToDouble(txtVALUE.Text)
            '---------------------------------------------------------------------------------DT----------------------------------------------------------------------------------------
            '---------------------------------------------------------------------------------DT----------------------------------------------------------------------------------------
            cDB_PIT_ENTRY.PIT_DATETIME = dtVALUE.Value
            If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.ADD Then
                ' The create call returns the new GUID, which becomes the current entry; Nothing
                ' signals failure, and the typed value is kept for retry.
                sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID = dbPIT_ENTRY_Create(cDB_PIT_ENTRY, True)
                If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID = Nothing Then Me.Cursor = Windows.Forms.Cursors.Default : Me.btnADDANNEW.Enabled = True : Me.btnADDUPDATE.Enabled = True : Me.btnCANCEL.Enabled = True : MessageBox.Show(pDisplayText("Create new record failed.", 331) & vbCrLf & vbCrLf & pDisplayText("Please adapt record and try again.", 332), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error) : cDB_PIT_ENTRY = Nothing : cNFI = Nothing : Exit Sub
            End If
            cDB_PIT_ENTRY = Nothing
            cNFI = Nothing
            Me.btnADDANNEW.Enabled = True
            Me.btnADDUPDATE.Enabled = True
            Me.btnCANCEL.Enabled = True
            ' When checked, the date moves to now for the next entry; otherwise the last timestamp
            ' is kept.
            If Me.chkRDT.Checked = True Then Me.dtVALUE.Value = Date.Now
            ' Set while the dialog stays open, so the caller can still tell that something was
            ' saved.
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_NEWVALUE_WASCREATED = True
            Me.Cursor = Windows.Forms.Cursors.Default
            ' Clearing the box fires TextChanged, which disables the save buttons until the next
            ' value is typed.
            Me.txtVALUE.Text = ""
            Me.txtVALUE.Focus()
        Catch ex As Exception
            Me.Cursor = Windows.Forms.Cursors.Default
            Me.btnADDANNEW.Enabled = True
            Me.btnADDUPDATE.Enabled = True
            Me.btnCANCEL.Enabled = True
            If Err.Number = 13 Then
                MessageBox.Show(pDisplayText("Save value to database failed: The value is not a number.", 414), pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Any other error shows the exception message with its source and failing method,
                ' titled with this form and method name.
                MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Saves in either mode and closes with OK. Unlike CREATENEWANDRELOAD, it does not disable the
    ''' buttons or change the cursor while saving.
    ''' </summary>
    Private Sub btnADDUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click
        Dim cDB_PIT_ENTRY As New sPIT_ENTRY_TYPE : Dim cNFI As System.Globalization.NumberFormatInfo : Dim cDB_PIT As New sPIT_TYPE
        Dim cCULTURE_INFO As New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.Name, False)
        cNFI = cCULTURE_INFO.NumberFormat
        Try
            If Me.txtVALUE.Text.Length = 0 Then MessageBox.Show(pDisplayText("No value inputted.", 413), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
            cDB_PIT = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID)
            If cDB_PIT.GUID = Nothing Then MessageBox.Show(pDisplayText("Unable to save this input: failed to aquire the parent record.", 415), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
            cDB_PIT_ENTRY.PERSON_GUID = cDB_PIT.PERSON_GUID
            cDB_PIT_ENTRY.CONDITION_GUID = cDB_PIT.CONDITION_GUID
            cDB_PIT_ENTRY.ENTRY_GUID = cDB_PIT.ENTRY_GUID
            cDB_PIT_ENTRY.PIT_GUID = cDB_PIT.GUID
            cDB_PIT = Nothing
            ' Same separator handling as in CREATENEWANDRELOAD: the first of '.' or ',' found is
            ' turned into the culture's separator before parsing.
            If txtVALUE.Text.IndexOf(".") <> -1 Then
                If cNFI.NumberDecimalSeparator <> "." Then
                    txtVALUE.Text = txtVALUE.Text.Replace(".", ",")
                End If
            ElseIf txtVALUE.Text.IndexOf(",") <> -1 Then
                If cNFI.NumberDecimalSeparator <> "," Then
                    txtVALUE.Text = txtVALUE.Text.Replace(",", ".")
                End If
            End If
            cDB_PIT_ENTRY.PIT_VALUE = Convert.ToDouble(txtVALUE.Text)
            '---------------------------------------------------------------------------------DT----------------------------------------------------------------------------------------
            cDB_PIT_ENTRY.PIT_DATETIME = dtVALUE.Value
            If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.ADD Then
                sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID = dbPIT_ENTRY_Create(cDB_PIT_ENTRY, True)
                ' On failure the dialog stays open with the typed value, so the user can correct
                ' it and retry.
                If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID = Nothing Then MessageBox.Show(pDisplayText("Create new record failed.", 331) & vbCrLf & vbCrLf & pDisplayText("Please adapt record and try again.", 332), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error) : cNFI = Nothing : cDB_PIT_ENTRY = Nothing : Exit Sub
            ElseIf sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.EDIT Then
                ' EDIT writes through dbPIT_ENTRY keyed by the current GUID, the same member Load
                ' reads from. The outcome is then read from PIT_ENTRY_UPDATE_SUCCESS.
                dbPIT_ENTRY(sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID) = cDB_PIT_ENTRY
                ' On a failed update it returns silently, leaving the dialog open.
                If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_UPDATE_SUCCESS = False Then cNFI = Nothing : cDB_PIT_ENTRY = Nothing : Exit Sub
            End If
            cDB_PIT_ENTRY = Nothing
            cNFI = Nothing
            ' The flag is set only after a successful create or update, just before the dialog
            ' closes.
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_NEWVALUE_WASCREATED = True
            Me.DialogResult = Windows.Forms.DialogResult.OK : Me.Dispose()
        Catch ex As Exception
            If Err.Number = 13 Then
                MessageBox.Show(pDisplayText("Save value to database failed: The value is not a number.", 414), pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub
    Private Sub btnADDANNEW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDANNEW.Click
        CREATENEWANDRELOAD()
    End Sub
    Private Sub txtVALUE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVALUE.KeyDown
        ' Enter routes by mode: ADD saves and stays open, and EDIT saves and closes.
        If e.KeyCode = Keys.Enter Then
            If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.ADD Then
                CREATENEWANDRELOAD()
            ElseIf sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.EDIT Then
                Me.btnADDUPDATE_Click(Me.txtVALUE, New System.EventArgs)
            End If
            ' Suppressing the key press stops the Enter from also reaching the text box.
            e.SuppressKeyPress = True
        End If
    End Sub
    Private Sub txtVALUE_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVALUE.TextChanged
        ' Each edit re-evaluates whether the save buttons may be enabled.
        pUPDATE_CONTROLS()
    End Sub
End Class
