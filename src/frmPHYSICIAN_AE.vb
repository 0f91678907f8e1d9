''' <summary>
''' A dialog that adds or edits one physician record for the currently selected person. Which mode
''' it runs in comes from sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT, which the caller must set before
''' showing it; for edits the caller must also set PHYSICIAN_CUR_GUID. On load it translates the
''' labels, checks pAuthenticate, fills the text fields, fills both combo boxes from stored
''' suggestions and, when editing, pre-selects the record's values. Saving sends the fields to
''' dbPhysician_Create or the dbPhysician property and closes with DialogResult OK; after a create,
''' the new GUID is left in PHYSICIAN_CUR_GUID.
''' </summary>
Public Class frmPHYSICIAN_AE
    ''' <summary>
    ''' True during Load, so that cboMEDINST_SelectedIndexChanged returns early when Load sets
    ''' SelectedIndex itself, instead of asking to auto-fill contact details.
    ''' </summary>
    Private bLOADING As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Appends each specialization stored for the selected person to cboSPEC, skipping any string
    ''' that equals an existing item's ToString. Existing items are kept, so in edit mode the
    ''' record's own value, added before this call, is not listed twice.
    ''' </summary>
    Private Sub pLOAD_SPEC_ITEMS()
        Dim i As Integer
        Dim z As Integer
        Dim bFOUND As Boolean
        Dim acsSPEC As New System.Windows.Forms.AutoCompleteStringCollection

        acsSPEC = dbPhysician_GetAllSpecsAC(sV.CUR_GUID.SELECTED_PERSON_GUID)

        For i = 0 To acsSPEC.Count - 1
            bFOUND = False

            ' Null and empty entries are skipped so the list gets no blank line.
            If Not String.IsNullOrEmpty(acsSPEC.Item(i)) Then
                For z = 0 To cboSPEC.Items.Count - 1
                    ' The inner loop does not stop at a match, but bFOUND stays True once set, so
                    ' the result is the same.
                    If cboSPEC.Items.Item(z).ToString = acsSPEC.Item(i) Then bFOUND = True
                Next

                If Not bFOUND Then
                    cboSPEC.Items.Add(acsSPEC.Item(i))
                End If
            End If
        Next

        acsSPEC = Nothing
    End Sub

    ''' <summary>
    ''' Same merge as pLOAD_SPEC_ITEMS, using the stored medical institutes and cboMEDINST.
    ''' </summary>
    Private Sub pLOAD_MEDINST_ITEMS()
        Dim i As Integer
        Dim z As Integer
        Dim bFOUND As Boolean
        Dim acsMEDINST As New System.Windows.Forms.AutoCompleteStringCollection

        acsMEDINST = dbPhysician_GetAllMedInstsAC(sV.CUR_GUID.SELECTED_PERSON_GUID)

        For i = 0 To acsMEDINST.Count - 1
            bFOUND = False

            If Not String.IsNullOrEmpty(acsMEDINST.Item(i)) Then
                For z = 0 To cboMEDINST.Items.Count - 1
                    If cboMEDINST.Items.Item(z).ToString = acsMEDINST.Item(i) Then bFOUND = True
                Next

                If Not bFOUND Then
                    cboMEDINST.Items.Add(acsMEDINST.Item(i))
                End If
            End If
        Next

        acsMEDINST = Nothing
    End Sub

    ''' <summary>
    ''' Overwrites the address, telephone and e-mail with the institution's stored details. When
    ''' nothing is found the fields are left unchanged.
    ''' </summary>
    Private Sub pFETCH_MEDINST_ADDRESS()
        Dim tADDRESSDETAILS As New sPHYSICIAN_AC_CONTACT_TYPE

        tADDRESSDETAILS = dbPhysician_FetchMedInstAddress(sV.CUR_GUID.SELECTED_PERSON_GUID, cboMEDINST.Text)

        ' The EMPTY flag of the returned structure decides between filling the fields and showing
        ' the not-found message.
        If Not tADDRESSDETAILS.EMPTY Then
            txtADDRESS.Text = tADDRESSDETAILS.ADDRESS
            txtTEL.Text = tADDRESSDETAILS.TEL
            txtEMAIL.Text = tADDRESSDETAILS.EMAIL
        Else
            MessageBox.Show(pDisplayText("The contact details for this medical institute was not found.", 330), pDisplayText("Medical Institute", 147), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        tADDRESSDETAILS = Nothing
    End Sub

    ''' <summary>
    ''' Enables Add/Save only while the name is non-empty; it runs once at the end of Load and again
    ''' on every name change. Enabled is only written when its value would actually change.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()
        If txtNAME.Text.Length = 0 Then
            If btnADDUPDATE.Enabled Then btnADDUPDATE.Enabled = False
        Else
            If Not btnADDUPDATE.Enabled Then btnADDUPDATE.Enabled = True
        End If
    End Sub

    Private Sub btnADDUPDATE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click
        Dim tPHYSICIAN As New sPHYSICIAN_TYPE

        Try
            ' The button is enabled at one character, but saving needs two; for example "A"
            ' enables the button, yet clicking it only shows this message and the form stays open.
            If txtNAME.Text.Length < 2 Then
                MessageBox.Show(pDisplayText("Minimum physician name length is 2 characters", 320), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            tPHYSICIAN.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID

            tPHYSICIAN.NAME = txtNAME.Text
            tPHYSICIAN.SPECIALIZATION = cboSPEC.Text
            tPHYSICIAN.MEDINSTITUTE = cboMEDINST.Text
            tPHYSICIAN.ADDRESS = txtADDRESS.Text
            tPHYSICIAN.TEL = txtTEL.Text
            tPHYSICIAN.EMAIL = txtEMAIL.Text
            tPHYSICIAN.COMMENTS = txtCOMMENTS.Text

            ' If the event is neither ADD nor EDIT, nothing is written, but the form still closes
            ' with OK.
            If sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.ADD Then
                sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID = dbPhysician_Create(tPHYSICIAN, True)

                ' Guid.Empty from dbPhysician_Create marks a failed create; the dialog stays open
                ' so the user can change the record and retry.
                If sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID = Guid.Empty Then
                    MessageBox.Show(pDisplayText("Create new record failed.", 331) & ControlChars.NewLine & ControlChars.NewLine & pDisplayText("Please adapt record and try again.", 332), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    tPHYSICIAN = Nothing
                    Exit Sub
                End If
            ElseIf sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.EDIT Then
                ' Assigning to the indexed dbPhysician property performs the update. Success is
                ' then read from PHYSICIAN_UPDATE_SUCCESS; on failure the form stays open without
                ' a message from this method.
                dbPhysician(sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID) = tPHYSICIAN
                If Not sV.PHYSICIAN_EVENTS.PHYSICIAN_UPDATE_SUCCESS Then
                    tPHYSICIAN = Nothing
                    Exit Sub
                End If
            End If

            tPHYSICIAN = Nothing

            ' DialogResult is set before Dispose so the caller can read OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Dispose()
        Catch ex As Exception
            ' Any exception is shown with its source and failing method, and the dialog stays
            ' open.
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        ' Cancel tells the caller that nothing was saved.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub

    Private Sub frmPHYSICIAN_AE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form with Close, without setting DialogResult here as btnCANCEL does.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmPHYSICIAN_AE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tPHYSICIAN As New sPHYSICIAN_TYPE

        '-text change-
        lblNAME.Text = pDisplayText(lblNAME.Text, 324) & ":"
        lblSPEC.Text = pDisplayText(lblSPEC.Text, 149) & ":"
        lblMI.Text = pDisplayText(lblMI.Text, 147) & ":"
        lblADDRESS.Text = pDisplayText(lblADDRESS.Text, 325) & ":"
        lblTEL.Text = pDisplayText(lblTEL.Text, 326) & ":"
        lblEA.Text = pDisplayText(lblEA.Text, 327) & ":"
        lblCOM.Text = pDisplayText(lblCOM.Text, 95) & ":"
        btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97)

        bLOADING = True

        cboSPEC.AutoCompleteSource = Windows.Forms.AutoCompleteSource.ListItems
        cboSPEC.AutoCompleteMode = Windows.Forms.AutoCompleteMode.SuggestAppend
        cboMEDINST.AutoCompleteSource = Windows.Forms.AutoCompleteSource.ListItems
        cboMEDINST.AutoCompleteMode = Windows.Forms.AutoCompleteMode.SuggestAppend

        ' If authentication fails, the form closes with Cancel before any field is filled.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            If sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.ADD Then
                '-new physician-
                btnADDUPDATE.Text = pDisplayText("&Add", 47)
                lblINFO.Text = pDisplayText("Add new physician", 137)

                txtNAME.Text = ""
                txtADDRESS.Text = ""
                txtTEL.Text = ""
                txtEMAIL.Text = ""
                txtCOMMENTS.Text = ""

                Call pLOAD_SPEC_ITEMS()
                Call pLOAD_MEDINST_ITEMS()
            ElseIf sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.EDIT Then
                '-edit existing physician-
                btnADDUPDATE.Text = pDisplayText("&Save", 49)
                lblINFO.Text = pDisplayText("Edit physician details", 328)

                tPHYSICIAN = dbPhysician(sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID)

                txtNAME.Text = tPHYSICIAN.NAME
                txtADDRESS.Text = tPHYSICIAN.ADDRESS
                txtTEL.Text = tPHYSICIAN.TEL
                txtEMAIL.Text = tPHYSICIAN.EMAIL
                txtCOMMENTS.Text = tPHYSICIAN.COMMENTS

                ' The record's own specialization is added first so it can be selected even when
                ' the stored list lacks it; pLOAD_SPEC_ITEMS then skips it as a duplicate.
                cboSPEC.Items.Add(tPHYSICIAN.SPECIALIZATION)

                Call pLOAD_SPEC_ITEMS()

                Dim j As Integer

                ' Selects the first item matching the stored specialization, so the combo shows
                ' the record's value.
                For j = 0 To cboSPEC.Items.Count - 1
                    If cboSPEC.Items.Item(j).ToString = tPHYSICIAN.SPECIALIZATION Then
                        cboSPEC.SelectedIndex = j
                        Exit For
                    End If
                Next

                ' Added before the merge for the same reason as the specialization.
                cboMEDINST.Items.Add(tPHYSICIAN.MEDINSTITUTE)

                Call pLOAD_MEDINST_ITEMS()

                Dim z As Integer

                ' Setting SelectedIndex here raises cboMEDINST_SelectedIndexChanged, which
                ' bLOADING suppresses.
                For z = 0 To cboMEDINST.Items.Count - 1
                    If cboMEDINST.Items.Item(z).ToString = tPHYSICIAN.MEDINSTITUTE Then
                        cboMEDINST.SelectedIndex = z
                        Exit For
                    End If
                Next
            End If

            Call pUPDATE_CONTROLS()
        Else
            tPHYSICIAN = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If

        tPHYSICIAN = Nothing

        ' From here on, institute selections made by the user trigger the auto-fill prompt.
        bLOADING = False
    End Sub

    Private Sub txtNAME_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNAME.TextChanged
        Call pUPDATE_CONTROLS()
    End Sub

    ''' <summary>
    ''' Draws a 2-pixel ControlDark frame around both combo boxes, using their Location and Size in
    ''' form coordinates; the pen is disposed after each paint.
    ''' </summary>
    Private Sub frmPHYSICIAN_AE_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        Dim p As New Pen(SystemColors.ControlDark, 2)

        g.DrawRectangle(p, New Rectangle(cboSPEC.Location, cboSPEC.Size))
        g.DrawRectangle(p, New Rectangle(cboMEDINST.Location, cboMEDINST.Size))

        p.Dispose()
        p = Nothing
    End Sub

    Private Sub cboMEDINST_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMEDINST.SelectedIndexChanged
        If bLOADING Then Exit Sub

        Dim vTMP As DialogResult

        ' Only Yes fetches the address; No and Cancel both leave the contact fields unchanged.
        vTMP = MessageBox.Show(pDisplayText("You you like to auto-complete the contact details for this medical institute?", 329), pDisplayText("Medical Institute", 147), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If vTMP = Windows.Forms.DialogResult.Yes Then Call pFETCH_MEDINST_ADDRESS()
    End Sub
End Class
