' Edits one appointment record held in sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK. Load copies the record's
' fields into the controls and passes each caption through modFUNC.pDisplayText with its own
' numeric id. The add/update button checks the dates, writes every control back into the same
' record, then calls CreateVCALfile and closes. While loading, bLOADING stops the change handlers
' from warning or resetting anything. The minutes box is enabled only when the reminder is checked
' and the start lies after the current time.
Option Strict Off
Option Explicit On

Public Class frmOUTLOOK
    ''' <summary>
    ''' True only during Load, because assigning control values fires the change handlers below.
    ''' </summary>
    Dim bLOADING As Boolean

    Private Sub frmOUTLOOK_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmOUTLOOK_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before any control is filled, since setting dtSTART.Value and chkREM.Checked raises
        ' their change events.
        bLOADING = True
        txtSUBJ.Text = sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.SUBJECT
        txtLOC.Text = sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.LOCATION
        dtSTART.Value = sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPSTART
        dtEND.Value = sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPEND
        ' If the stored start is already past, this fires chkREM_CheckedChanged, which unchecks
        ' the box without a message because bLOADING is still true.
        chkREM.Checked = sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDER

        numMIN.Value = sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDERBEFOREMIN
        txtCOMMENTS.Text = sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.BODY
        lblINFO.Text = modFUNC.pDisplayText(lblINFO.Text, 48)
        lblSUBJECT.Text = modFUNC.pDisplayText(lblSUBJECT.Text, 81) + ":"
        lblLOCATION.Text = modFUNC.pDisplayText(lblLOCATION.Text, 221) + ":"

        lblSTART.Text = modFUNC.pDisplayText(lblSTART.Text, 222) + ":"
        lblEND.Text = modFUNC.pDisplayText(lblEND.Text, 223) + ":"
        chkREM.Text = modFUNC.pDisplayText(chkREM.Text, 224)
        lblREM_TIME.Text = modFUNC.pDisplayText(lblREM_TIME.Text, 225) + ":"

        lblComments.Text = modFUNC.pDisplayText(lblComments.Text, 95) + ":"
        btnCANCEL.Text = modFUNC.pDisplayText(btnCANCEL.Text, 97) 'Cancel
        bLOADING = False
    End Sub

    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        Me.Close()
    End Sub

    Private Sub btnADDUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click
        ' An end equal to the start is accepted; only an earlier end stops the save before any
        ' field is written.
        If dtEND.Value < dtSTART.Value Then
            MsgBox(modFUNC.pDisplayText("The end date cannot proceed the start date.", 235), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.SUBJECT = txtSUBJ.Text
        sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.LOCATION = txtLOC.Text
        sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPSTART = dtSTART.Value
        sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPEND = dtEND.Value
        sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDER = chkREM.Checked
        sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDERBEFOREMIN = numMIN.Value
        sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.BODY = txtCOMMENTS.Text

        ' Processes pending messages so the wait cursor shows; every field has already been copied
        ' back before CreateVCALfile runs.
        Application.DoEvents()
        CreateVCALfile()
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Private Sub chkREM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkREM.CheckedChanged
        If chkREM.Checked Then
            'only enable min. before agenda start if agenda start
            'is AFTER current time (otherwise do not allow)
            If dtSTART.Value > Date.Now Then
                If numMIN.Enabled = False Then numMIN.Enabled = True
            Else
                'disable numMIN
                numMIN.Enabled = False
                ' Unchecking re-enters this handler through the Else branch, which keeps numMIN
                ' disabled.
                chkREM.Checked = False
                If Not bLOADING Then
                    '(AFTER current time)
                    MsgBox(modFUNC.pDisplayText("A reminder cannot be set because the appointment start date is in the past.", 236), MsgBoxStyle.Exclamation)
                End If
            End If
        Else
            If numMIN.Enabled Then numMIN.Enabled = False
        End If
    End Sub
    Private Sub frmOUTLOOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        Dim p As Pen = New Pen(SystemColors.ControlDark, 2)
        ' Draws a 2-pixel frame over numMIN's location and size on the form's own surface.
        g.DrawRectangle(p, New Rectangle(numMIN.Location, numMIN.Size))
        p.Dispose()
        p = Nothing
    End Sub

    Private Sub dtSTART_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtSTART.ValueChanged
        ' During Load the reminder state is settled by chkREM_CheckedChanged instead.
        If bLOADING Then Exit Sub
        'only enable min. before entry date if appto entry date
        'is AFTER current time (otherwise do not allow)
        If dtSTART.Value > Date.Now Then
            ' For example, a start of tomorrow with the reminder checked enables numMIN, and the
            ' same start unchecked leaves it disabled.
            numMIN.Enabled = chkREM.Checked
        Else
            numMIN.Enabled = False
            ' This fires chkREM_CheckedChanged's unchecked branch, so no message is shown here.
            chkREM.Checked = False
        End If
    End Sub
End Class
