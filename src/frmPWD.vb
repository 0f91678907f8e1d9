''' <summary>
''' A password dialog with two modes, chosen by the shared flag sV.AUTHENTICATION.DB_AUTH.PWDPOPUP:
''' it either collects a password for a database file or checks the password of the person
''' identified by sV.AUTHENTICATION.PERSON_GUID. Load picks the captions for the mode and resets
''' AUTHENTICATION_SUCCESS to False. The Enter handler then sets it True, without any check in
''' database mode (where the typed text is stored in TOOPEN_PWD) and only after a passing hash check
''' in user mode. Because Load reads the flag and DIALOG_TEXT, callers set them before showing the
''' form and read AUTHENTICATION_SUCCESS after it closes.
''' </summary>
Public Class frmPWD

    ''' <summary>
    ''' Handles key press events on the form.
    ''' </summary>
    Private Sub frmPWD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the dialog without touching AUTHENTICATION_SUCCESS, so it keeps the False
        ' value set in Load.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Handles form initialization and loading.
    ''' </summary>
    Private Sub frmPWD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SCR_PERSON As sPERSON_TYPE = New sPERSON_TYPE

        Try
            ' Each caption comes from pDisplayText with an English default and a numeric key, and
            ' database mode uses its own keys for the info and name labels.
            If sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True Then
                lblINFO.Text = pDisplayText("Database decryption", 416)
                lblNAME.Text = pDisplayText("Database", 133) & ":"
            Else
                lblINFO.Text = pDisplayText("User authentication", 33)
                lblNAME.Text = pDisplayText("User", 34) & ":"
            End If

            lblPWD.Text = pDisplayText("Password", 35) & ":"
            Me.Text = pDisplayText("Password dialog", 36)
            btnENTER.Text = pDisplayText("&Enter", 37)
            btnCANCEL.Text = pDisplayText("&Cancel", 38)

            'set text to display
            If sV.AUTHENTICATION.DIALOG_TEXT <> "" Then
                lblTEXT.Text = sV.AUTHENTICATION.DIALOG_TEXT
            Else
                If sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True Then
                    lblTEXT.Text = pDisplayText("Database password is required to proceed.", 417)
                Else
                    lblTEXT.Text = pDisplayText("User password is required to proceed.", 39)
                End If
            End If

            ' Reset here so that a success left over from an earlier showing cannot count if this
            ' dialog closes without a successful Enter.
            sV.AUTHENTICATION.AUTHENTICATION_SUCCESS = False

            If sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True Then
                ' In database mode the name label shows only the file name taken from the path to
                ' be opened, not the full path.
                lblUSRNAME.Text = DoRemovePathRetFileName(sV.AUTHENTICATION.DB_AUTH.TOOPEN_PATH)
            Else
                'get current user name
                SCR_PERSON = dbPerson(sV.AUTHENTICATION.PERSON_GUID)
                lblUSRNAME.Text = SCR_PERSON.NAME
            End If

            SCR_PERSON = Nothing
        Catch ex As Exception
            ' Errors are shown in a message box titled with the form and method name, and the
            ' dialog stays open.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine &
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Handles ENTER button clicking.
    ''' </summary>
    Private Sub btnENTER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnENTER.Click
        Dim VALUE As Boolean
        Dim CRYPT As clsCRYPT_P = New clsCRYPT_P
        Dim USER_CHOICE As DialogResult
        Dim SCR_PERSON As sPERSON_TYPE = New sPERSON_TYPE

        Try
            ' Database mode does not verify anything here: the typed text is accepted as it is and
            ' handed over in TOOPEN_PWD.
            If sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True Then
                sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = txtPWD.Text
                sV.AUTHENTICATION.AUTHENTICATION_SUCCESS = True
            Else
                'get current user hashed password
                SCR_PERSON = dbPerson(sV.AUTHENTICATION.PERSON_GUID)

                'validate password
                VALUE = CRYPT.ValidatePassword(txtPWD.Text, SCR_PERSON.HASHEDPWD)

                'if not success exit
                If VALUE = False Then
                    ' Choosing Retry leaves the dialog open with focus back on the password box,
                    ' while Cancel closes it with success still False.
                    USER_CHOICE = MessageBox.Show(pDisplayText("Error", 20) & ": " &
                                                  pDisplayText("The inserted password is incorrect.", 40) & vbNewLine & vbNewLine &
                                                  pDisplayText("Would you like to try again", 41) & "?",
                                                  pDisplayText(Me.Text, 36) & " - " & pDisplayText("Access denied", 42),
                                                  MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)

                    If USER_CHOICE = System.Windows.Forms.DialogResult.Cancel Then
                        'exit giving background isn't authenticated
                        CRYPT = Nothing
                        SCR_PERSON = Nothing
                        Me.Close()
                    Else
                        'set focus back to the password
                        txtPWD.Focus()
                    End If
                Else
                    'set global authentication
                    sV.AUTHENTICATION.AUTHENTICATION_SUCCESS = True
                End If
            End If

            CRYPT = Nothing
            SCR_PERSON = Nothing

            ' Reached after Cancel as well, but success is False there, so Close is not called
            ' twice.
            If sV.AUTHENTICATION.AUTHENTICATION_SUCCESS = True Then
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine &
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Handles text changed in the textbox.
    ''' </summary>
    Private Sub txtPWD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWD.TextChanged
        ' Enter is enabled whenever the box holds at least one character and disabled again once
        ' the box is emptied.
        If txtPWD.Text.Length > 0 Then
            If btnENTER.Enabled = False Then btnENTER.Enabled = True
        Else
            If btnENTER.Enabled = True Then btnENTER.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Handles the cancel button click
    ''' </summary>
    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        ' Cancel closes the dialog with AUTHENTICATION_SUCCESS left at False.
        Me.Close()
    End Sub

    Private Sub frmPWD_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Cleared however the dialog ends, so the next showing runs in user mode unless PWDPOPUP
        ' is set again.
        sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = False
    End Sub

End Class
