' Handles the mouse, link and change events for the conditions list, the entry detail panel and
' the search and overview-print links. Right-clicks on the conditions list open a context menu,
' and mouse movement recomputes the enabled and visible state of the condition toolstrips before
' resizing the layout. Opening a child item looks up its file record from the item's Tag, stores
' the entry GUID in the shared sV state, loads that entry and shows it read-write. Edits to the
' entry controls set bENTRY_CHANGEDBYUSER, and leaving the detail panel or printing checks that
' flag to offer a save. Each link first authenticates the selected person and shows a login
' message only when no person GUID is selected.
#Region " Imports "
Option Strict On
Imports System.Windows.Forms.ListView

#End Region

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region " Objects  Private"
#End Region

#Region " INDIVIDUAL SUB-ROUTINES "
#Region " MISC UI ROUTINES "
    ''' <summary>
    ''' Only the right button is handled, and every branch shows mnu_CONDITIONS at the click point.
    ''' Delete and Edit are enabled only when the list has items, some item is focused and the hit
    ''' test at the click point finds an item.
    ''' </summary>
    Private Sub lstCONDITIONS_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstCONDITIONS.MouseDown
        If Not e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
        With Me
            If .lstCONDITIONS.Items.Count > 0 Then
                ' With no focused item the menu opens with Delete and Edit disabled, even if the
                ' cursor is over an item.
                If .lstCONDITIONS.FocusedItem IsNot Nothing Then
                    Dim LI As ListViewItem
                    LI = .lstCONDITIONS.GetItemAt(e.X, e.Y)
                    If LI IsNot Nothing Then
                        .mnuCOND_DEL.Enabled = True
                        .mnuCOND_EDIT.Enabled = True
                        .mnu_CONDITIONS.Show(Me.lstCONDITIONS, New Point(e.X, e.Y))
                    Else
                        .mnuCOND_DEL.Enabled = False
                        .mnuCOND_EDIT.Enabled = False
                        .mnu_CONDITIONS.Show(Me.lstCONDITIONS, New Point(e.X, e.Y))
                    End If
                    LI = Nothing
                Else
                    .mnuCOND_DEL.Enabled = False
                    .mnuCOND_EDIT.Enabled = False
                    .mnu_CONDITIONS.Show(Me.lstCONDITIONS, New Point(e.X, e.Y))
                End If
            Else    'DISABLE DELETE (2) and EDIT
                .mnuCOND_DEL.Enabled = False
                .mnuCOND_EDIT.Enabled = False
                ' Add is updated only when the list is empty: it needs a person chosen in
                ' cboPERSON. When items exist, mnuCOND_ADD keeps whatever state it already had.
                If .cboPERSON.Text = "" Then
                    .mnuCOND_ADD.Enabled = False
                Else
                    .mnuCOND_ADD.Enabled = True
                End If
                .mnu_CONDITIONS.Show(Me.lstCONDITIONS, New Point(e.X, e.Y))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Runs on every mouse move over the list and does nothing while CONDITION_ITEM_LABEL_EDIT is
    ''' set.
    ''' </summary>
    Private Sub lstCONDITIONS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstCONDITIONS.MouseMove
        If CONDITION_ITEM_LABEL_EDIT Then Exit Sub
        With Me

            Dim bCOND_SEL As Boolean = False
            Dim bCOND_ITEM_SEL As Boolean = False
            ' With no person both buttons are disabled, but tstCOND_DEL is set again by the
            ' selection check below, so the net delete state depends on selection alone.
            If .cboPERSON.Text = "" Then
                .tstCOND_ADD.Enabled = False
                .tstCOND_DEL.Enabled = False
            Else
                .tstCOND_ADD.Enabled = True
            End If
            ' Linear scan that stops at the first selected item: with three items and the second
            ' selected, the loop ends at index 1 and Delete is enabled.
            If .lstCONDITIONS.Items.Count > 0 Then
                Dim z0 As Integer
                For z0 = 0 To .lstCONDITIONS.Items.Count - 1
                    If .lstCONDITIONS.Items(z0).Selected Then
                        bCOND_SEL = True
                        Exit For
                    End If
                Next z0
                If bCOND_SEL Then .tstCOND_DEL.Enabled = True Else .tstCOND_DEL.Enabled = False
            Else
                .tstCOND_DEL.Enabled = False
            End If
            'TOPMOST LEVEL ADD/REMOVE BUTTONS
            If .tstCOND.Bounds.Contains(.tstCOND.Parent.PointToClient(MousePosition)) Then
                ' MousePosition is in screen coordinates, and PointToClient on the toolstrip's
                ' parent puts it in the same space as Bounds, so the strip stays visible while the
                ' cursor is over it.
                If Not .tstCOND.Visible Then _
                    .tstCOND.Visible = True
            Else
                'hide button unless cursor is over it - 7/16/13
                If .lstCONDITIONS.Items.Count > 0 Then
                    ' Away from the strip, it is hidden when conditions exist and shown when the
                    ' list is empty.
                    If .tstCOND.Visible Then
                        .tstCOND.Visible = False
                    End If
                Else
                    If Not .tstCOND.Visible Then
                        .tstCOND.Visible = True
                    End If
                End If
                ' This branch runs only when the cursor is not over tstCOND. With a condition
                ' selected and the item strip hidden, item Add is enabled and item Delete only
                ' when some item is selected. The strip itself becomes visible only when the item
                ' list is empty.
                If bCOND_SEL Then
                    If Not .tstCOND_ITEMS.Visible Then
                        .tstCOND_ITEM_ADD.Enabled = True
                        .tstCOND_ITEM_DEL.Enabled = False
                        If .lstCOND_ITEMS.Items.Count > 0 Then
                            Dim z0 As Integer
                            For z0 = 0 To .lstCOND_ITEMS.Items.Count - 1
                                If .lstCOND_ITEMS.Items(z0).Selected Then
                                    bCOND_ITEM_SEL = True
                                    Exit For
                                End If
                            Next z0
                            If bCOND_ITEM_SEL Then
                                .tstCOND_ITEM_DEL.Enabled = True
                            End If
                        End If
                        If .lstCOND_ITEMS.Items.Count = 0 Then
                            .tstCOND_ITEMS.Visible = True
                        End If
                    End If
                Else
                    ' With no condition selected the item toolstrip is hidden.
                    If .tstCOND_ITEMS.Visible Then
                        .tstCOND_ITEMS.Visible = False
                    End If
                End If
            End If
            ' The layout is recalculated on every mouse move, whether or not any visibility
            ' changed.
            Call .pRESIZE_CONTROLS()
        End With
    End Sub


    ''' <summary>
    ''' Opens the entry behind the selected child item. It returns early when no item in
    ''' lstCOND_ITEMS is selected, and Z2 holds the first selected condition index.
    ''' </summary>
    Private Sub mnuCHILDREN_OPENREC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCHILDREN_OPENREC.Click
        With Me
            Dim Z2, Z1 As Integer
            Z1 = -1
            Z2 = -1
            Dim Z As Integer
            Dim FT As sFILE_TYPE
            FT = New sFILE_TYPE
            For Z = 0 To .lstCOND_ITEMS.Items.Count - 1
                If .lstCOND_ITEMS.Items(Z).Selected Then Z1 = Z : Exit For
            Next Z
            If Z1 = -1 Then Exit Sub
            For Z = 0 To .lstCONDITIONS.Items.Count - 1
                If .lstCONDITIONS.Items(Z).Selected Then Z2 = Z : Exit For
            Next Z
            ' The item's Tag must hold a GUID string, since the Guid constructor throws on any
            ' other format. The entry GUID from the file record is stored before
            ' pENTRIES_LOAD_ITEM runs, so the load picks up this entry.
            Dim aFILE_GUID As New System.Guid(.lstCOND_ITEMS.Items(Z1).Tag.ToString)
            FT = dbFile(aFILE_GUID)
            sV.CUR_GUID.SELECTED_ENTRY_GUID = FT.ENTRY_GUID
            Call .pENTRIES_LOAD_ITEM()
            ' The labels are filled after the load and before the read-write profile panel is
            ' shown.
            .lblCOND.Text = .lstCONDITIONS.Items(Z2).Text
            .lblENTRY.Text = .lstCOND_ITEMS.Items(Z1).Text
            Call .pSHOWPROFILE(ePANEL_PROFILE.READWRITE)
            FT = Nothing
        End With
    End Sub


#End Region

#Region " SHOW PROFILE UI "

    ''' <summary>
    ''' Leaving the detail panel with unsaved edits in read-write mode asks Yes/No, and Yes saves
    ''' through pADD_SAVE_ENTRY. This handler does not clear bENTRY_CHANGEDBYUSER on either answer.
    ''' </summary>
    Private Sub pnlDETAIL_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlDETAIL.Leave
        With Me
            If bENTRY_CHANGEDBYUSER Then
                If sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.READWRITE Then
                    Dim result As DialogResult = MessageBox.Show(pDisplayText("This entry as been changed. Do you wish to save these changes?", 159) & vbCrLf & vbCrLf & _
                                                            pDisplayText("Please note: If you proceed without saving these changes, these changes will be lost!", 161), pDisplayText("Entry adapted", 160), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then Call .pADD_SAVE_ENTRY()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Draws a 2-pixel border around cboPHYSICIAN. Location is relative to the combo's parent, so
    ''' the rectangle lines up only when pnlDETAIL is that parent. The pen is disposed to release
    ''' its GDI handle.
    ''' </summary>
    Private Sub pnlDETAIL_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDETAIL.Paint
        Dim g As Graphics
        g = e.Graphics
        Dim pen As New Pen(System.Drawing.SystemColors.ControlDark, 2.0F)
        g.DrawRectangle(pen, New Rectangle(Me.cboPHYSICIAN.Location, Me.cboPHYSICIAN.Size))
        pen.Dispose()
        pen = Nothing
    End Sub


#End Region

#Region " ITEM SELECTION "
    ''' <summary>
    ''' The hover highlight is split across panel, picture and link handlers. Moving onto a child
    ''' control raises MouseLeave on the panel, so the child's MouseMove sets the highlight again.
    ''' </summary>
    Private Sub pnlSEARCH2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlSEARCH2.MouseLeave
        Me.pnlSEARCH2.BackColor = SystemColors.Window
    End Sub

    Private Sub pnlSEARCH2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSEARCH2.MouseMove
        Me.pnlSEARCH2.BackColor = SystemColors.MenuHighlight
    End Sub

    Private Sub picSEARCH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSEARCH.MouseMove
        Me.pnlSEARCH2.BackColor = SystemColors.MenuHighlight
    End Sub


    ''' <summary>
    ''' Search opens only after pAuthenticate succeeds for the selected person. A failed check shows
    ''' a message only when no person is selected, and this message text is not passed through
    ''' pDisplayText.
    ''' </summary>
    Private Sub lnkSEARCH_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSEARCH.LinkClicked
        With Me
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Call .pSHOWPROFILE(ePANEL_PROFILE.SEARCH)
            Else
                If sV.CUR_GUID.SELECTED_PERSON_GUID = System.Guid.Empty Then
                    MsgBox("No user is currently logged-in. Please login or create a new user and try again.", MsgBoxStyle.Exclamation)
                End If
            End If
        End With
    End Sub

#End Region

#Region "  Overview Printouts  "

    Private Sub pnlVPO_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlVPO.MouseLeave
        Me.pnlVPO.BackColor = SystemColors.Window
    End Sub

    Private Sub pnlVPO_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlVPO.MouseMove
        Me.pnlVPO.BackColor = SystemColors.MenuHighlight
    End Sub

    Private Sub picVPO_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picVPO.MouseMove
        Me.pnlVPO.BackColor = SystemColors.MenuHighlight
    End Sub


    ''' <summary>
    ''' Same flow as the search link, but it opens the overview-print panel and shows a translated
    ''' login message.
    ''' </summary>
    Private Sub lnkVPO_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkVPO.LinkClicked
        With Me
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Call .pSHOWPROFILE(ePANEL_PROFILE.OVERPRT)
            Else
                If sV.CUR_GUID.SELECTED_PERSON_GUID = System.Guid.Empty Then
                    MsgBox(pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265), MsgBoxStyle.Exclamation)
                End If
            End If
        End With
    End Sub

    Private Sub lnkSEARCH_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSEARCH.MouseLeave
        Me.pnlSEARCH2.BackColor = SystemColors.Window
    End Sub

    Private Sub lnkVPO_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkVPO.MouseLeave
        Me.pnlVPO.BackColor = SystemColors.Window
    End Sub
    Private Sub lnkSEARCH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnkSEARCH.MouseMove
        Me.pnlSEARCH2.BackColor = SystemColors.MenuHighlight
    End Sub

    Private Sub lnkVPO_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnkVPO.MouseMove
        Me.pnlVPO.BackColor = SystemColors.MenuHighlight
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Each of these four handlers marks the entry dirty. They also fire when code sets these
    ''' values, not only on user input.
    ''' </summary>
    Private Sub txtCONTENT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCONTENT.TextChanged
        bENTRY_CHANGEDBYUSER = True
    End Sub
    Private Sub chkOUTLOOK_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOUTLOOK.CheckedChanged
        bENTRY_CHANGEDBYUSER = True
    End Sub
    Private Sub dtENTRY_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtENTRY.ValueChanged
        bENTRY_CHANGEDBYUSER = True
    End Sub
    Private Sub dtENTRY_TIME_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtENTRY_TIME.ValueChanged
        bENTRY_CHANGEDBYUSER = True
    End Sub

    ''' <summary>
    ''' When the entry is dirty in read-write mode, Yes saves and continues, while No or Cancel stop
    ''' the print. Profile and entry GUID are written to sV.PRINT_EVENTS before the default frmPRINT
    ''' instance opens modally.
    ''' </summary>
    Private Sub btnPRT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPRT.Click
        If bENTRY_CHANGEDBYUSER Then
            If sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.READWRITE Then
                Dim result As DialogResult = MessageBox.Show(pDisplayText("This entry as been changed. Do you wish to save these changes?", 159) & vbCrLf & vbCrLf & _
                                                        pDisplayText("Please note: Only saved data can be printed.", 163), pDisplayText("Entry adapted", 160), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.Yes Then
                    Call pADD_SAVE_ENTRY()
                Else
                    Exit Sub
                End If
            End If
        End If
        sV.PRINT_EVENTS.PRINT_PROFILE = ePRINT_PROFILE.SINGLE_APPOINTMENT
        sV.PRINT_EVENTS.PRINT_ENTRY_GUID = sV.CUR_GUID.SELECTED_ENTRY_GUID
        frmPRINT.ShowDialog()
    End Sub

#Region "Overview Print"


    ''' <summary>
    ''' Left clicks only. Unlike btnPRT, this creates a new frmPRINT, sets the medicine-use profile
    ''' before showing it modally and owned by this form, and disposes it afterwards unless it is
    ''' already disposed.
    ''' </summary>
    Private Sub lnkCMU_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCMU.LinkClicked
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Dim ofrm As New frmPRINT
                sV.PRINT_EVENTS.PRINT_PROFILE = ePRINT_PROFILE.CURRENT_MEDICINE_USE
                ofrm.ShowDialog(Me)
                If ofrm.IsDisposed = False Then
                    ofrm.Dispose()
                End If
                ofrm = Nothing
            Else
                If sV.CUR_GUID.SELECTED_PERSON_GUID = System.Guid.Empty Then MsgBox(pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265), MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the advanced panel and expands all four overview trees. Checking Nodes(0) needs
    ''' trvOVERVIEW to have at least one root node, and the date selection is reset to start today
    ''' with both dates set to now.
    ''' </summary>
    Private Sub lnkADV_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkADV.LinkClicked
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Call pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.ADVANCED)
                Me.trvOVERVIEW.ExpandAll()
                Me.trvOVERVIEW_p1.ExpandAll()
                Me.trvOVERVIEW_p2.ExpandAll()
                Me.trvOVERVIEW_p3.ExpandAll()
                Me.trvOVERVIEW.Nodes(0).Checked = True
                sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING
                sV.OVERVIEW.DTSEL_DATE1 = Date.Now
                sV.OVERVIEW.DTSEL_DATE2 = Date.Now
            Else
                If sV.CUR_GUID.SELECTED_PERSON_GUID = System.Guid.Empty Then MsgBox(pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265), MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the operations area to its main panel.
    ''' </summary>
    Private Sub tst_OV_TEMPLATES_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tst_OV_TEMPLATES.Click
        pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
    End Sub

#End Region

End Class
