''' <summary>
''' Dialog that lets the user choose an interpolation method and, optionally, an extrapolation
''' method for events, stored in My.Settings as codes 0 to 3 (linear, logarithmic, exponential,
''' power). Load translates captions through pDisplayText, restores the saved choices and shows how
''' many selection topics exist. OK writes the radio choices and the checkbox back to settings,
''' while Escape cancels without saving. The checkbox enables or disables the extrapolation options
''' and their help button, and both help buttons open the same modal help dialog.
''' </summary>
Public Class frmPIT_AE_EXT_EVENT
    Private Sub frmPIT_AE_EXT_EVENT_KeyDown(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' DialogResult is set before Dispose, so a caller reading the ShowDialog result sees
        ' Cancel.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Dispose()
        End If
    End Sub

    Private Sub frmPIT_AE_EXT_EVENT_Load(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = pDisplayText(Me.Text, 372)

        lblSEL.Text = pDisplayText(lblSEL.Text, 400) & ":"
        grpEVENT.Text = pDisplayText(grpEVENT.Text, 401)
        grpINTER.Text = pDisplayText(grpINTER.Text, 402)

        ' The interpolation and extrapolation radio buttons for the same method share a text id,
        ' so both groups show identical captions.
        rdbINTER_LIN.Text = pDisplayText(rdbINTER_LIN.Text, 385)
        rdbEXTRA_LIN.Text = pDisplayText(rdbEXTRA_LIN.Text, 385)

        rdbINTER_LOG.Text = pDisplayText(rdbINTER_LOG.Text, 387)
        rdbEXTRA_LOG.Text = pDisplayText(rdbEXTRA_LOG.Text, 387)

        rdbINTER_EXP.Text = pDisplayText(rdbINTER_EXP.Text, 386)
        rdbEXTRA_EXP.Text = pDisplayText(rdbEXTRA_EXP.Text, 386)

        rdbEXTRA_POW.Text = pDisplayText(rdbEXTRA_POW.Text, 388)
        rdbINTER_POW.Text = pDisplayText(rdbINTER_POW.Text, 388)
        grpEXTRA.Text = pDisplayText(grpEXTRA.Text, 403)
        chkINC.Text = pDisplayText(chkINC.Text, 404)

        btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97)
        btnOK.Text = pDisplayText(btnOK.Text, 96)

        'chk checked
        Select Case My.Settings.PITEVENT_INTERPOLATETYPE
            ' Codes 0 to 3 match the mapping in btnOK_Click, and any other stored value falls back
            ' to linear.
            Case 0
                rdbINTER_LIN.Checked = True
            Case 1
                rdbINTER_LOG.Checked = True
            Case 2
                rdbINTER_EXP.Checked = True
            Case 3
                rdbINTER_POW.Checked = True
            Case Else
                rdbINTER_LIN.Checked = True
        End Select
        ' These enabled states mirror chkINC_CheckedChanged, which also fires here whenever
        ' Checked actually changes.
        If My.Settings.PITEVENT_EXTRAPOLATE = True Then
            chkINC.Checked = True
            rdbEXTRA_LIN.Enabled = True
            rdbEXTRA_LOG.Enabled = True
            rdbEXTRA_EXP.Enabled = True
            rdbEXTRA_POW.Enabled = True
            btnHLP2.Enabled = True
            Select Case My.Settings.PITEVENT_EXTRAPOLATETYPE
                Case 0
                    rdbEXTRA_LIN.Checked = True
                Case 1
                    rdbEXTRA_LOG.Checked = True
                Case 2
                    rdbEXTRA_EXP.Checked = True
                Case 3
                    rdbEXTRA_POW.Checked = True
                ' An unknown extrapolation code falls back to logarithmic, unlike the linear
                ' fallback used for interpolation.
                Case Else
                    rdbEXTRA_LOG.Checked = True
            End Select
        Else
            chkINC.Checked = False
            rdbEXTRA_LIN.Enabled = False
            rdbEXTRA_LOG.Enabled = False
            rdbEXTRA_EXP.Enabled = False
            rdbEXTRA_POW.Enabled = False
            btnHLP2.Enabled = False
        End If

        Dim nEVENT As Integer
        ' The count is the first dimension's upper bound plus one; for example, bounds 0 to 4 give
        ' 5. If the array is Nothing, the label keeps its designer text.
        If sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS IsNot Nothing Then
            nEVENT = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0) + 1
            lblEVENTN.Text = nEVENT.ToString
        End If

    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnOK.Click

        ' If no radio button is checked, the stored interpolation code is left unchanged.
        If rdbINTER_LIN.Checked = True Then
            My.Settings.PITEVENT_INTERPOLATETYPE = 0
        ElseIf rdbINTER_LOG.Checked = True Then
            My.Settings.PITEVENT_INTERPOLATETYPE = 1
        ElseIf rdbINTER_EXP.Checked = True Then
            My.Settings.PITEVENT_INTERPOLATETYPE = 2
        ElseIf rdbINTER_POW.Checked = True Then
            My.Settings.PITEVENT_INTERPOLATETYPE = 3
        End If

        ' The extrapolation code is saved whenever a radio button is checked, even if
        ' extrapolation is switched off. If none is checked, the previous code is kept.
        If rdbEXTRA_LIN.Checked = True Then
            My.Settings.PITEVENT_EXTRAPOLATETYPE = 0
        ElseIf rdbEXTRA_LOG.Checked = True Then
            My.Settings.PITEVENT_EXTRAPOLATETYPE = 1
        ElseIf rdbEXTRA_EXP.Checked = True Then
            My.Settings.PITEVENT_EXTRAPOLATETYPE = 2
        ElseIf rdbEXTRA_POW.Checked = True Then
            My.Settings.PITEVENT_EXTRAPOLATETYPE = 3
        End If

        My.Settings.PITEVENT_EXTRAPOLATE = chkINC.Checked

        ' The result is set before Dispose, so ShowDialog returns OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Dispose()

    End Sub

    Private Sub ShowHLP()
        ' Each call creates a fresh help form owned by this dialog and disposes it after the modal
        ' call returns.
        Dim frmTmp As New frmPIT_AE_EXT_EVENT_HLP
        frmTmp.ShowDialog(Me)
        If frmTmp.IsDisposed = False Then
            frmTmp.Dispose()
        End If
        frmTmp = Nothing
    End Sub
    Private Sub btnHLP_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btnHLP.Click
        ShowHLP()
    End Sub

    Private Sub btnHLP2_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnHLP2.Click
        ShowHLP()
    End Sub

    Private Sub chkINC_CheckedChanged(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) Handles chkINC.CheckedChanged
        ' This keeps the extrapolation radio buttons and the second help button usable only while
        ' the checkbox is ticked.
        If chkINC.Checked = True Then
            rdbEXTRA_LIN.Enabled = True
            rdbEXTRA_LOG.Enabled = True
            rdbEXTRA_EXP.Enabled = True
            rdbEXTRA_POW.Enabled = True
            btnHLP2.Enabled = True
        Else
            rdbEXTRA_LIN.Enabled = False
            rdbEXTRA_LOG.Enabled = False
            rdbEXTRA_EXP.Enabled = False
            rdbEXTRA_POW.Enabled = False
            btnHLP2.Enabled = False
        End If
    End Sub
End Class
