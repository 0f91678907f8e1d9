''' <summary>
''' Shows a dialog that adds or renames a topic group for the selected person, with its mode and
''' target read from the shared sV.TOPICGROUPS_EVENTS state that must be set before it opens. Load
''' checks pAuthenticate, sets captions through pDisplayText and, in edit mode, fills the text box
''' from dbTopicGroup. The add/update button is enabled only while the text box has text. Clicking
''' it saves through dbTopicGroup_Create or the dbTopicGroup property and returns OK, while cancel
''' and Escape close without saving.
''' </summary>
Public Class frmTOPICGROUP_AE

    Private Sub frmTOPICGROUP_AE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then : Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Enables the button for any non-empty name, so a one-character name still enables it and is
    ''' rejected only on click.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()

        If Me.txtTG.Text.Length = 0 Then
            If btnADDUPDATE.Enabled = True Then : btnADDUPDATE.Enabled = False
            End If
        Else
            If btnADDUPDATE.Enabled = False Then : btnADDUPDATE.Enabled = True
            End If
        End If

    End Sub

    Private Sub frmTOPICGROUP_AE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim typTG As New sTOPICGROUP_TYPE

        With Me
            .lblNAME.Text = pDisplayText(.lblNAME.Text, 123) & ":"
            .btnCANCEL.Text = pDisplayText(.btnCANCEL.Text, 97)
        End With
        ' If authentication fails, the dialog sets Cancel and closes from inside Load.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then

            If sV.TOPICGROUPS_EVENTS.TOPICGROUP_EVENT = eEVENT_TYPE.ADD Then
                Me.btnADDUPDATE.Text = pDisplayText("&Add", 47)
                Me.lblINFO.Text = pDisplayText("Add new topic group", 124)
                Me.txtTG.Text = ""
            ElseIf sV.TOPICGROUPS_EVENTS.TOPICGROUP_EVENT = eEVENT_TYPE.EDIT Then
                Me.btnADDUPDATE.Text = pDisplayText("&Update", 49)
                Me.lblINFO.Text = pDisplayText("Edit topic group details", 125)
                ' The record to edit is found by the current GUID already held in shared state.
                typTG = dbTopicGroup(sV.TOPICGROUPS_EVENTS.TOPICGROUP_CUR_GUID)
                Me.txtTG.Text = typTG.GROUP_NAME
            End If
            ' Called directly because assigning an empty string to an already empty box may raise
            ' no TextChanged event.
            Me.pUPDATE_CONTROLS()
        Else
            typTG = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
        typTG = Nothing

    End Sub

    Private Sub btnADDUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click
        Dim typTG As New sTOPICGROUP_TYPE
        Try
        ' Keeps the minimum length at 2: "A" is refused here, and the message gets "2" in place of
        ' "%".
        If Me.txtTG.Text.Length < 2 Then
            MessageBox.Show(pDisplayText("Minimum group name length is % characters", 111).Replace("%", "2"), "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        typTG.GROUP_NAME = Me.txtTG.Text
        typTG.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
        If sV.TOPICGROUPS_EVENTS.TOPICGROUP_EVENT = eEVENT_TYPE.ADD Then
            ' Stores the returned GUID as the current one, so the new record can be identified
            ' after the dialog closes. Guid.Empty means creation failed, and the dialog stays
            ' open.
            sV.TOPICGROUPS_EVENTS.TOPICGROUP_CUR_GUID = dbTopicGroup_Create(typTG, True)
            If sV.TOPICGROUPS_EVENTS.TOPICGROUP_CUR_GUID = Guid.Empty Then
                MessageBox.Show(pDisplayText("An error has occurred. Please adapt record and try again.", 89), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                typTG = Nothing
                Exit Sub
            End If
        ElseIf sV.TOPICGROUPS_EVENTS.TOPICGROUP_EVENT = eEVENT_TYPE.EDIT Then
            ' The edit writes through an indexed property, and success is read back from the
            ' shared flag. On failure the dialog stays open with no message from this code.
            dbTopicGroup(sV.TOPICGROUPS_EVENTS.TOPICGROUP_CUR_GUID) = typTG
            If sV.TOPICGROUPS_EVENTS.TOPICGROUP_UPDATE_SUCCESS = False Then
                typTG = Nothing
                Exit Sub
            End If
        End If

        typTG = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Dispose()

        Catch ex As Exception
            ' The caption names this form and method, and the text adds the exception's source and
            ' target method.
            MessageBox.Show(ex.Message + vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name + "." + System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub

    Private Sub txtTG_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTG.TextChanged
        ' Re-evaluates the button after every text change.
        Me.pUPDATE_CONTROLS()
    End Sub

End Class
