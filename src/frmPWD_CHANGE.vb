''' <summary>
''' Collects a new password twice and, once both entries match, stores it in sV.PERSON_EVENTS with a
''' change flag and closes with OK. An empty matching pair means removing password protection, and
''' that only goes ahead after a Yes/No confirmation. If the entries differ, an error is shown and
''' the form stays open for another try. Cancel and Escape leave without writing anything. On load,
''' every caption is passed through pDisplayText.
''' </summary>
Public Class frmPWD_CHANGE

    Private Sub frmPWD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub btnENTER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnENTER.Click
        If txtPWD.Text = txtPWD2.Text Then
            ' Both boxes are equal here, so an empty first box means both are empty. Answering No
            ' leaves the form open and stores nothing.
            If txtPWD.Text = "" Then
                Dim sMsgResult As DialogResult
                sMsgResult = MessageBox.Show(pDisplayText("Warning: Are you sure you wish to remove the password protection?", 423), pDisplayText("Password", 35) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If sMsgResult = Windows.Forms.DialogResult.Yes Then
                    ' The empty string is stored together with the change flag, so this records
                    ' that the password is removed.
                    sV.PERSON_EVENTS.IO_PWD_NEW = txtPWD.Text
                    sV.PERSON_EVENTS.IO_PWD_NEW_CHANGE = True
                    DialogResult = System.Windows.Forms.DialogResult.OK
                    Dispose()
                End If
            Else
                ' A non-empty matching password is stored without any extra prompt, using the same
                ' two writes as the removal case.
                sV.PERSON_EVENTS.IO_PWD_NEW = txtPWD.Text
                sV.PERSON_EVENTS.IO_PWD_NEW_CHANGE = True
                DialogResult = System.Windows.Forms.DialogResult.OK
                Dispose()
            End If
        Else : MessageBox.Show(pDisplayText("The passwords do not match.", 257) & " " & pDisplayText("Please try again.", 424), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Dispose()
    End Sub

    Private Sub frmPWD_CHANGE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each call passes the designer caption and a numeric text id. The two field labels get
        ' their colon added after translation.
        Me.Text = pDisplayText(Me.Text, 418) 'Display Text
        lblINFO.Text = pDisplayText(lblINFO.Text, 419) 'Display Text
        lblPWD.Text = pDisplayText(lblPWD.Text, 35) & ":" 'Display Text
        lblPWD2.Text = pDisplayText(lblPWD2.Text, 319) & ":" 'Display Text
        lblTEXT.Text = pDisplayText(lblTEXT.Text, 420) 'Display Text
        lblTEXT2.Text = pDisplayText(lblTEXT2.Text, 421) 'Display Text
        btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97) 'Display Text
        btnENTER.Text = pDisplayText(btnENTER.Text, 422) 'Display Text
    End Sub

End Class
