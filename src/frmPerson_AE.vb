''' <summary>
''' Adds or edits one person, exchanging every value through the shared sV.PERSON_EVENTS object
''' rather than through properties of the form. On load, PERSON_EVENT chooses the add panel or the
''' edit panel, and IO_NAME and IO_PWD fill the text boxes. Each text change re-runs
''' pUPDATE_CONTROLS to set the add/update button. Confirming writes the name back, plus the matched
''' password when adding, then closes with OK. In edit mode the password is changed only through
''' frmPWD_CHANGE, which reports back via IO_PWD_NEW and IO_PWD_NEW_CHANGE.
''' </summary>
Public Class frmPerson_AE
    'Sets the state of the Add button depending on what is entered into the text field
    Private Sub pUPDATE_CONTROLS()

        If txtPERSON.Text.Length = 0 Then
            If txtPWD.Text.Length = 0 Then
                btnADDUPDATE.Enabled = False
            End If
        ElseIf txtPWD.Text.Length < 0 Then
            btnADDUPDATE.Enabled = False
        Else
            ' Reached whenever the name box has text, so any non-empty name enables the button
            ' whatever the password holds.
            btnADDUPDATE.Enabled = True
        End If

    End Sub

    'Close this current form
    Private Sub frmPerson_AE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Closing a modal dialog this way ends ShowDialog with Cancel, and nothing is written back
        ' to sV.
        If e.KeyCode = Keys.Escape Then Me.Close()

    End Sub

    'Init this current form
    Private Sub frmPerson_AE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set up resource handler
        lblNAME.Text = modFunc.pDisplayText(lblNAME.Text, 317) & ":"
        ' Each caption is passed in with a number and replaced by what pDisplayText returns.
        lblPWD.Text = modFunc.pDisplayText(lblPWD.Text, 318) & ":"
        lblPWD2.Text = modFunc.pDisplayText(lblPWD2.Text, 319) & ":"
        btnCANCEL.Text = modFunc.pDisplayText(btnCANCEL.Text, 97)
        chkPWD.Text = modFunc.pDisplayText(chkPWD.Text, 322)
        btnCHANGEPWD.Text = modFunc.pDisplayText(btnCHANGEPWD.Text, 323)

        ' For any other PERSON_EVENT value neither branch runs, so the panels and captions keep
        ' their designer values.
        If (sV.PERSON_EVENTS.PERSON_EVENT = eEVENT_TYPE.ADD) Then

            'Add event
            btnADDUPDATE.Text = modFunc.pDisplayText("&Add", 47)
            lblINFO.Text = modFunc.pDisplayText("Add new person", 310)
            pnl_ADD.Visible = True
            pnlEDIT.Visible = False

        ElseIf (sV.PERSON_EVENTS.PERSON_EVENT = eEVENT_TYPE.EDIT) Then

            'Edit event
            btnADDUPDATE.Text = modFunc.pDisplayText("&Update", 64)
            lblINFO.Text = modFunc.pDisplayText("Edit info person", 311)
            pnl_ADD.Visible = False
            pnlEDIT.Visible = True

            ' The check box only shows whether a password exists; an empty IO_PWD leaves it
            ' unchecked.
            If (sV.PERSON_EVENTS.IO_PWD <> "") Then
                chkPWD.Checked = True
            Else
                chkPWD.Checked = False
            End If

            'Reset flag (no password change)
            sV.PERSON_EVENTS.IO_PWD_NEW_CHANGE = False

        End If

        'Set up form
        txtPERSON.Text = sV.PERSON_EVENTS.IO_NAME
        txtPWD.Text = sV.PERSON_EVENTS.IO_PWD
        ' Called after both boxes are filled so the button matches the loaded values, whatever
        ' state the TextChanged calls left along the way.
        pUPDATE_CONTROLS()

    End Sub

    'Update the controls depending on changes made to the forms field's
    Private Sub txtPERSON_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPERSON.TextChanged

        pUPDATE_CONTROLS()

    End Sub
    Private Sub txtPWD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWD.TextChanged

        pUPDATE_CONTROLS()

    End Sub

    'Update the table with this current person
    Private Sub btnADDUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click

        ' A one-character name enables the button but is rejected here, and the dialog stays open.
        If txtPERSON.Text.Length < 2 Then
            MessageBox.Show(modFunc.pDisplayText("Minimum person name length is 2 characters", 320), _
                            "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else

            If (sV.PERSON_EVENTS.PERSON_EVENT = eEVENT_TYPE.ADD) Then

                'Verify password
                If (txtPWD.Text = txtPWD2.Text) Then

                    ' Both branches store the name; matching empty boxes store "" as the password,
                    ' so no password is kept.
                    If (txtPWD.Text = "") Then
                        sV.PERSON_EVENTS.IO_NAME = txtPERSON.Text
                        sV.PERSON_EVENTS.IO_PWD = ""
                    Else
                        sV.PERSON_EVENTS.IO_NAME = txtPERSON.Text
                        sV.PERSON_EVENTS.IO_PWD = txtPWD.Text
                    End If

                Else
                    ' Returning before DialogResult is set keeps the dialog open, and nothing has
                    ' been written to sV yet.
                    MessageBox.Show(modFunc.pDisplayText("The passwords do not match.", 257) & " " & modFunc.pDisplayText("Please try again.", 321), _
                                    modFunc.pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

            ElseIf (sV.PERSON_EVENTS.PERSON_EVENT = eEVENT_TYPE.EDIT) Then

                'Don't allow any other changes
                sV.PERSON_EVENTS.IO_NAME = txtPERSON.Text

            End If

            'Save and close
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' DialogResult is set first so the caller's ShowDialog returns OK; the caller then
            ' reads the results from sV, not from these controls.
            Me.Dispose()

        End If

    End Sub

    'Cancel this dialog
    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Only the result is set, and no field of sV is reset here.
        Me.Dispose()

    End Sub

    'Change user password
    Private Sub btnCHANGEPWD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCHANGEPWD.Click

        Dim frmNEW As New frmPWD_CHANGE
        Dim RT As System.Windows.Forms.DialogResult

        ' IO_PWD_NEW is cleared first, so a new password can only come from this run of
        ' frmPWD_CHANGE.
        Try

            'Set up form
            sV.PERSON_EVENTS.IO_PWD_NEW = ""

            'Show form
            RT = frmNEW.ShowDialog(Me)

            'Dlg closed from code
            If Not frmNEW.IsDisposed Then frmNEW.Dispose()

            'Change password flag set?
            If Not RT = Windows.Forms.DialogResult.Cancel AndAlso sV.PERSON_EVENTS.IO_PWD_NEW_CHANGE Then

                ' Only the check box changes here; IO_PWD is left as it was and the new password
                ' stays in IO_PWD_NEW.
                If (sV.PERSON_EVENTS.IO_PWD_NEW = "") Then
                    'Set check box 
                    chkPWD.Checked = False
                Else
                    'Set check box 
                    chkPWD.Checked = True
                End If

            End If

        Catch ex As Exception
            ' Shows the message with its source and failing method, captioned with this form's and
            ' method's names.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
End Class
