''' <summary>
''' Collects a topic name and an optional group, then creates the topic for the selected person. On
''' load it binds the group combo from the database and preselects the row matching the shared
''' current topic-group GUID, with bLOADING_RECS_TOPICS muting the selection handler meanwhile.
''' Choosing the sentinel GUID row opens the topic-group dialog and rebinds the combo afterwards.
''' The add button stays disabled while the name is empty; a successful add stores the new GUID in
''' shared state and closes with OK.
''' </summary>
Public Class frmCONDITION

	Public Sub New()
		InitializeComponent()
		' btnADD_Click has no Handles clause, so this line is its only wiring.
		AddHandler btnADD.Click, AddressOf btnADD_Click
	End Sub

	Private Sub pUPDATE_CONTROLS()
		' Only empty text disables the button; a one-character name enables it and btnADD_Click
		' then rejects it.
		If txtCOND.Text = "" Then
			btnADD.Enabled = False
		Else
			btnADD.Enabled = True
		End If
	End Sub

	Private Sub frmCONDITION_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If e.KeyCode = Keys.Escape Then
			Me.Close()
		End If
	End Sub

	Private Sub pLOAD_GROUPS()
		Try
			' Binding and setting SelectedItem both raise SelectedIndexChanged, so the flag stops
			' them from opening the new-group dialog.
			bLOADING_RECS_TOPICS = True
			Application.DoEvents()
            cboGROUPS.DataSource = modDB_TOPICGROUPS.dbTopicGroup_GetAll_Bind(sV.CUR_GUID.SELECTED_PERSON_GUID, True)
			cboGROUPS.DisplayMember = "NAME"
			cboGROUPS.ValueMember = "GUID"
            Application.DoEvents()
            ' The first row whose GUID equals TOPICGROUP_CUR_GUID is selected; with no match the
            ' combo keeps the selection the binding gave it.
            For n As Integer = 0 To cboGROUPS.Items.Count - 1
                Dim drv As DataRowView = cboGROUPS.Items(n)
                Dim cur_guid As New Guid(drv("GUID").ToString)
                If cur_guid = New Guid(sV.TOPICGROUPS_EVENTS.TOPICGROUP_CUR_GUID.ToString) Then
                    cboGROUPS.SelectedItem = cboGROUPS.Items(n)
                    Exit For
                End If
            Next
            bLOADING_RECS_TOPICS = False
		Catch ex As Exception
			' Reset here too, so a failed load does not leave the selection handler muted.
			bLOADING_RECS_TOPICS = False
			MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	Private Sub frmCONDITION_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Runs before loading so the button starts disabled for an empty name.
		pUPDATE_CONTROLS()
		pLOAD_GROUPS()

		Me.Text = pDisplayText(Me.Text, 81)

		lblINFO.Text = pDisplayText(lblINFO.Text, 81)

		lblNAME.Text = pDisplayText(lblNAME.Text, 81) & ":"
        lblGROUP.Text = pDisplayText(lblGROUP.Text, 122) & ":"

		btnADD.Text = pDisplayText(btnADD.Text, 75)

	End Sub

	Private Sub txtCOND_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCOND.TextChanged
		pUPDATE_CONTROLS()
    End Sub

    ''' <summary>
    ''' Shared by pLOAD_GROUPS and the selection handler; starts False.
    ''' </summary>
    Dim bLOADING_RECS_TOPICS As Boolean
    Private Sub cboGROUPS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGROUPS.SelectedIndexChanged
        If Not bLOADING_RECS_TOPICS Then
            If cboGROUPS.SelectedIndex <> -1 Then
                ' Skips SelectedValue when it is not yet a value type, as it can be while the
                ' binding is incomplete.
                If cboGROUPS.SelectedValue.GetType.IsValueType Then
                    Dim cur_guid As New Guid(cboGROUPS.SelectedValue.ToString)
                    Select Case cur_guid
                        Case New Guid("{291b769f-18c6-4596-956b-dd96743ae8de}")
                            Call pTOPICGROUP_CREATENEW()
                    End Select
                End If
            End If
        End If
    End Sub

    Private Sub pTOPICGROUP_CREATENEW()
        Dim frm As New frmTOPICGROUP_AE

        Try
            ' The shared event type is set to ADD before the dialog is shown.
            sV.TOPICGROUPS_EVENTS.TOPICGROUP_EVENT = modVAR.eEVENT_TYPE.ADD
            Dim result As DialogResult = frm.ShowDialog(Me)
            ' The result is already read, so the dialog can be disposed before acting on it.
            If Not frm.IsDisposed Then frm.Dispose()

            ' Any result but Cancel rebinds the groups, and pLOAD_GROUPS then preselects by
            ' TOPICGROUP_CUR_GUID.
            If result <> Windows.Forms.DialogResult.Cancel Then
                '   check for currently saved group
                Dim cur_guid As Guid = sV.TOPICGROUPS_EVENTS.TOPICGROUP_CUR_GUID
                If Not cur_guid.ToString Is Nothing Then
                    Call pLOAD_GROUPS()
                    Application.DoEvents()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim typTOPIC As New sTOPIC_TYPE
        Try
            ' For example, "A" (length 1) is rejected with the message's % replaced by 2, while
            ' "AB" passes.
            If txtCOND.Text.Length < 2 Then
                MessageBox.Show(pDisplayText("Minimum topic name length is % characters", 82).Replace("%", "2"), "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            typTOPIC.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
            typTOPIC.CONDITION_NAME = txtCOND.Text
            ' No group, or the "add new group" row left selected after a cancelled dialog, stores
            ' the topic without a group.
            If cboGROUPS.SelectedValue IsNot Nothing Then
                ' SelectedValue is parsed through its string form.
                typTOPIC.GROEP_GUID = New Guid(cboGROUPS.SelectedValue.ToString)
                If typTOPIC.GROEP_GUID = New Guid("{291b769f-18c6-4596-956b-dd96743ae8de}") Then typTOPIC.GROEP_GUID = Guid.Empty
            End If
            ' Guid.Empty means a duplicate name or an error; the dialog stays open.
            sV.CUR_OTHER.CONDITION_NEW_GUID = dbCondition_Create(typTOPIC, True)
            ' On Guid.Empty the form stays open so the user can edit and retry.
            If sV.CUR_OTHER.CONDITION_NEW_GUID = Guid.Empty Then
                MessageBox.Show(pDisplayText("An error has occurred. Please adapt record and try again.", 89), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' The caller can read OK and then the new GUID from CONDITION_NEW_GUID.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

	Private Sub frmCONDITION_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		Dim gr As Graphics = e.Graphics
		Dim pen As Pen = New Pen(System.Drawing.SystemColors.ControlDark, 2)
		' Draws a 2-pixel border on the combo's own bounds, so half the pen width falls over the
		' control's edge.
		gr.DrawRectangle(pen, New Rectangle(cboGROUPS.Location, cboGROUPS.Size))
		' The pen is created and disposed on every paint.
		pen.Dispose()
		pen = Nothing
	End Sub
End Class
