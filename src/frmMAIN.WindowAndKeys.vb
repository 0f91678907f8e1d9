' The partial frmMAIN code opens edit dialogs for files, medicine entries and points in time, lays
' out the right-hand panel for the active profile, and restores and saves window geometry through
' My.Settings. It also routes keyboard shortcuts, relabels controls through pDisplayText, and
' opens the SQL CE database after checking its version. Each edit helper writes the event type and
' GUIDs into the shared sV state before calling ShowDialog, so that context is in place when the
' dialog opens. After any outcome other than Cancel, the helper reloads the affected list. On
' closing, the form cleans up the database while the connection still exists, saves settings, and
' only then closes the database.
Imports System.Data.SqlServerCe
Imports System.Reflection

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region "File"

    ''' <summary>
    ''' Opens the file dialog in edit mode for the given GUID. If the dialog is not cancelled, it
    ''' reloads the entry list and restores the previous entry selection.
    ''' </summary>
    Private Sub pFILE_SELECT_EDIT(ByVal GUID As System.Guid)
        Dim myDialog As New frmFILES_AE
        Dim strDialogReturn As System.Windows.Forms.DialogResult

        sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.EDIT
        sV.FILE_EVENTS.FILE_CUR_GUID = GUID

        ' A form shown with ShowDialog is only hidden when it closes, so it is disposed explicitly
        ' here once the result has been read.
        strDialogReturn = myDialog.ShowDialog(Me)
        If myDialog.IsDisposed = False Then myDialog.Dispose()

        'Operation not cancelled?
        If strDialogReturn <> Windows.Forms.DialogResult.Cancel Then
            'Refresh all entries
            pENTRIES_LOAD()
            'Reselect the selected entry
            Dim intENTRIES As Integer

            ' Each item's Tag must hold a GUID string; anything else makes the Guid constructor
            ' throw, and nothing in this method catches it. Every item whose GUID equals
            ' SELECTED_ENTRY_GUID is selected.
            For intENTRIES = 0 To lstCOND_ITEMS.Items.Count - 1
                Dim guid_entry As New System.Guid(lstCOND_ITEMS.Items(intENTRIES).Tag.ToString)
                If guid_entry = sV.CUR_GUID.SELECTED_ENTRY_GUID Then
                    lstCOND_ITEMS.Items(intENTRIES).Selected = True
                End If
            Next
        End If


    End Sub

#End Region

#Region "Medicine"

    ''' <summary>
    ''' Opens the medicine entry dialog in edit mode. Once that dialog has been closed other than by
    ''' Cancel, it refreshes the entry's children and flags the main overview for a later refresh.
    ''' </summary>
    Private Sub pMEDICINE_SELECT_EDIT(ByVal GUID As System.Guid)
        Dim myDialog As New frmMEDICINE_ENTRIES_AE
        Dim strDialogReturn As System.Windows.Forms.DialogResult

        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.EDIT
        ' Both parent GUIDs are cleared to Guid.Empty, so MEDICINEENTRY_CUR_GUID is the only
        ' identifier set for this edit.
        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID = System.Guid.Empty
        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_CONDITION_GUID = System.Guid.Empty
        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_CUR_GUID = GUID

        ' The result is kept before disposal because only DialogResult.Cancel skips the refresh
        ' below.
        strDialogReturn = myDialog.ShowDialog(Me)
        If myDialog.IsDisposed = False Then myDialog.Dispose()

        'Operation not cancelled?
        If strDialogReturn <> Windows.Forms.DialogResult.Cancel Then
            'Refresh entry children
            pENTRY_LOADCHILDREN()
            'Tag the main overview is to be refreshed
            sV.CUR_OTHER.MAINOVERVIEW_REFRESH = True
        End If

    End Sub

#End Region

#Region "Point in time"

    ''' <summary>
    ''' Opens the point-in-time dialog in edit mode. Unlike the medicine edit, the caller's parent
    ''' entry GUID is passed through sV instead of being cleared.
    ''' </summary>
    Private Sub pPIT_SELECT_EDIT(ByVal GUID As System.Guid, ByVal PARENT_ENTRY_GUID As System.Guid)
        Dim myDialog As New frmPIT_AE
        Dim strDialogReturn As System.Windows.Forms.DialogResult

        sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.EDIT
        sV.PIT_EVENTS.PIT_CUR_GUID = GUID
        sV.PIT_EVENTS.PIT_PARENT_ENTRY_GUID = PARENT_ENTRY_GUID

        strDialogReturn = myDialog.ShowDialog(Me)
        If myDialog.IsDisposed = False Then myDialog.Dispose()

        'Operation not cancelled?
        If strDialogReturn <> Windows.Forms.DialogResult.Cancel Then
            'Refresh entry children
            pENTRY_LOADCHILDREN()
            'Tag the main overview is to be refreshed
            sV.CUR_OTHER.MAINOVERVIEW_REFRESH = True
        End If

    End Sub

#End Region

#Region "Routines, Subs and functions"

    ''' <summary>
    ''' Sizes and places controls for whichever panel profile sV.CUR_OTHER.SELECTED_ENTRY_PANEL
    ''' names. Any exception is reported in a message box instead of being raised.
    ''' </summary>
    Private Sub pRESIZE_CONTROLS()
        Try

            If sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.READWRITE Or _
            sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.CREATENEW Then
                ' Worked example: with Panel2 800 wide and pnlINFO 250 wide, the children list
                ' gets 800 - 250 - 35 = 515 pixels.
                lstENTRYCHILDREN.Width = spltMAIN.Panel2.Width - pnlINFO.Width - 35
                lstENTRYCHILDREN.Height = spltMAIN.Panel2.Height - picLOGO.Height - 20
                ' With Panel2 600 high and the logo 40 high, the logo top is 558, so its bottom
                ' edge sits 2 pixels above the panel's bottom.
                picLOGO.Top = spltMAIN.Panel2.Height - picLOGO.Height - 2
                ' Places the logo 7 pixels inside the panel's right edge.
                picLOGO.Left = spltMAIN.Panel2.Width - picLOGO.Width - 7
            ElseIf sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.PREVIEWIMAGE Then
                If picIMAGE.Image IsNot Nothing Then
                    ' AutosizeImage is called only when an image is loaded; an empty picture box
                    ' is left as it is.
                    AutosizeImage(picIMAGE)
                End If
            ElseIf sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.WELCOME Then
                ' Example: with Panel2 800 wide and picINFO 64 wide, the picture goes to x = 706
                ' and the welcome panel gets 800 - 64 - 100 = 636 pixels.
                picINFO.Left = spltMAIN.Panel2.Width - picINFO.Width - 30
                pnlS_WELCOME.Width = spltMAIN.Panel2.Width - picINFO.Width - 100
            ElseIf sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.OVERPRT Then
                picOVERPRT_INFO.Left = spltMAIN.Panel2.Width - picOVERPRT_INFO.Width - 30
                pnlOVERPRT_TITLE.Width = spltMAIN.Panel2.Width - picOVERPRT_INFO.Width - 100
            ElseIf sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.SEARCH Then
                ' The search list is sized from pnlSEARCH, not from Panel2, leaving 160 pixels of
                ' height and 30 of width for the rest of that panel.
                lstSEARCH.Height = pnlSEARCH.Height - 160
                lstSEARCH.Width = pnlSEARCH.Width - 30
            End If

            ' This runs for every profile. The first column fills the list minus a vertical
            ' scrollbar's width, so the column does not extend under the scrollbar.
            If lstCONDITIONS.Columns.Count > 0 Then lstCONDITIONS.Columns(0).Width = lstCONDITIONS.Width - SystemInformation.VerticalScrollBarWidth

        Catch ex As Exception
            Dim strMSG As String
            ' The message adds the exception source and the failing method's name in brackets; the
            ' caption names this class and method.
            strMSG = ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]"
            MessageBox.Show(strMSG, MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Window position"

    ''' <summary>
    ''' Restores location, size, maximized state and both splitter distances from My.Settings. The
    ''' saved point (-1, -1) means nothing has been saved yet.
    ''' </summary>
    Private Sub LoadWindowPosition()

        Try
            Dim pt As Point = My.Settings.WindowLocation
            ' If the previous saved location is "not set", exit this procedure.
            If pt.X = -1 And pt.Y = -1 Then Return
            ' Step 1: Make sure the previous saved location equals a point 
            ' that is within the screen area.
            Dim OnScreen As Boolean = False
            ' Only the saved top-left corner is tested against each screen's bounds, so a window
            ' whose corner is visible is restored even if the rest is off screen.
            For Each scr As Screen In Screen.AllScreens
                If scr.Bounds.Contains(pt) Then
                    OnScreen = True
                    Exit For
                End If
            Next scr
            ' Exit, if the point that we are checking, isn't on the screen.
            If Not OnScreen Then
                ' However, do restore the previous saved window state.
                If My.Settings.WindowState <> -1 Then
                    ' The value 2 is FormWindowState.Maximized; a saved Minimized state (1) is
                    ' never restored.
                    If My.Settings.WindowState = 2 Then
                        Me.WindowState = FormWindowState.Maximized
                    End If
                End If
                ' On this off-screen path, the size and splitter distances are not restored
                ' either; only the maximized state is.
                Return
            End If
            ' Step 2: Restore the previous window location.
            Me.StartPosition = FormStartPosition.Manual
            ' StartPosition was set to Manual just above; otherwise the form would place itself
            ' when first shown and ignore this Location.
            Me.Location = pt
            ' Step 3: Restore the previous window size.
            Me.Size = My.Settings.WindowSize
            ' Step 4: Restore the previous window state.
            If My.Settings.WindowState <> -1 Then
                If My.Settings.WindowState = 2 Then
                    Me.WindowState = FormWindowState.Maximized
                End If
            End If

            ' The splitter distances are applied after the state, so they use the form's size once
            ' it is maximized.
            spltMAIN.SplitterDistance = My.Settings.WindowSplitterDistance
            spltSUBTOPIC.SplitterDistance = My.Settings.WindowSplitter2Distance

        Catch ex As Exception
            Dim strMSG As String
            strMSG = ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]"
            MessageBox.Show(strMSG, Me.Name & "." & MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Cleans up the database, saves the encryption flag and window layout to My.Settings, then
    ''' closes the database. The cleanup has to run before pCloseDB, while the connection is still
    ''' available.
    ''' </summary>
    Private Sub frmMAIN_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor

        'Perform DB cleanup
        sSTAT_p1.Text = pDisplayText("Performing database clean-up, one moment please...", 292)


        ' Cleanup and the encryption flag are skipped entirely when no connection object exists.
        If sV.DATA.DBCONN IsNot Nothing = True Then

            dbTopicGroup_CleanUp()

            'Save the Encrypted state
            If sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = True Then
                My.Settings.CurrentDBIsEncrypted = True
            Else
                My.Settings.CurrentDBIsEncrypted = False
            End If
        End If

        'Saving location and size
        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.WindowLocation = Me.Location
            My.Settings.WindowSize = Me.Size
        End If

        My.Settings.WindowSplitterDistance = spltMAIN.SplitterDistance
        My.Settings.WindowSplitter2Distance = spltSUBTOPIC.SplitterDistance
        ' The state is stored as its enum integer, which LoadWindowPosition compares against 2.
        My.Settings.WindowState = Me.WindowState

        sSTAT_p1.Text = pDisplayText("Closing database, one moment please...", 293)

        ' The shared reader reference is dropped before the connection is closed.
        sV.DATA.DB_Reader = Nothing

        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the status text and cursor repaint before the blocking close.
        Application.DoEvents()

        pCloseDB()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Handles form-level shortcuts: Escape asks to close the application, Delete and F4 act on the
    ''' entry or topic list that has focus, F2 starts renaming selected conditions, and F3 opens the
    ''' search profile.
    ''' </summary>
    Private Sub frmMAIN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim intLSTITEMS As Integer

        ' With KeyPreview, a topic rename box that is a managed control (Mono) sends its keys here
        ' too; they belong to the rename.
        If CONDITION_ITEM_LABEL_EDIT Then Exit Sub

        If e.KeyCode = Windows.Forms.Keys.Escape Then
            ' Both texts go through pDisplayText; the question mark is appended after translation.
            Dim myReply As DialogResult = MessageBox.Show(pDisplayText("Close " & My.Application.Info.ProductName, 232) & "?", pDisplayText("Close application", 233), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If myReply = Windows.Forms.DialogResult.Yes Then
                Application.Exit()
            End If
        ElseIf e.KeyCode = Windows.Forms.Keys.Delete Then

            ' Focus is identified by comparing control names. Inside spltSUBTOPIC, focus on
            ' lstCOND_ITEMS deletes an entry, and focus anywhere else there deletes a condition.
            If spltMAIN.ActiveControl.Name = spltSUBTOPIC.Name Then
                If spltSUBTOPIC.ActiveControl.Name = lstCOND_ITEMS.Name Then
                    pENTRY_DELETE()
                Else
                    pCONDITION_DELETE()
                End If
            End If

        ElseIf e.KeyCode = Windows.Forms.Keys.F2 Then

            If spltMAIN.ActiveControl.Name = spltSUBTOPIC.Name Then
                ' Renaming starts only when the control active inside spltSUBTOPIC has an empty
                ' Name. Every selected condition item then gets BeginEdit.
                If spltSUBTOPIC.ActiveControl.Name = "" Then
                    'Condition
                    For intLSTITEMS = 0 To lstCONDITIONS.Items.Count - 1
                        If lstCONDITIONS.Items(intLSTITEMS).Selected = True Then
                            lstCONDITIONS.Items(intLSTITEMS).BeginEdit()
                        End If
                    Next
                End If
            End If

        ElseIf e.KeyCode = Windows.Forms.Keys.F3 Then

            'Display the search page
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                ' The search profile is shown only if pAuthenticate accepts the currently selected
                ' person.
                pSHOWPROFILE(ePANEL_PROFILE.SEARCH)
            End If

        ElseIf e.KeyCode = Windows.Forms.Keys.F4 Then
            'Display the new entry or condition dialog
            If spltMAIN.ActiveControl.Name = spltSUBTOPIC.Name Then
                ' Uses the same focus routing as Delete: a new entry when the entry list has
                ' focus, otherwise a new topic.
                If spltSUBTOPIC.ActiveControl.Name = lstCOND_ITEMS.Name Then
                    pENTRY_NEW()
                Else
                    pTOPICS_NEW()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Language"

    ''' <summary>
    ''' Replaces control, menu, group and tree-node texts using pDisplayText, passing each current
    ''' text with a numeric text id. One id is reused for the same phrase; for example, 8 labels the
    ''' topics column, the Topics search group and the first overview root.
    ''' </summary>
    Private Sub pUPDATE_LANGUAGE()
        'Replace texts with selected language string
        Try

            ' The whole body is inside one Try, so a missing group key or tree node stops the
            ' method there and leaves later labels untranslated.
            lblINFO.Text = pDisplayText(lblINFO.Text, 0)
            ' The link is re-centred after its text changes. With a panel 300 wide and a link 120
            ' wide, Left = 150 - 60 = 90; the backslash is integer division.
            lnkDB.Text = pDisplayText(lnkDB.Text, 1) : lnkDB.Left = (pnlDB.ClientSize.Width \ 2) - (lnkDB.Width \ 2)
            lnkUSERS.Text = pDisplayText(lnkUSERS.Text, 2) : lnkUSERS.Left = (pnlUSERS.ClientSize.Width \ 2) - (lnkUSERS.Width \ 2)
            lnkSEARCH.Text = pDisplayText(lnkSEARCH.Text, 70) : lnkSEARCH.Left = (pnlSEARCH2.ClientSize.Width \ 2) - (lnkSEARCH.Width \ 2)

            tst_MANAGE.Text = pDisplayText(tst_MANAGE.Text, 3)
            tst_HOME.ToolTipText = pDisplayText(tst_HOME.ToolTipText, 4)
            tst_MAN_PHYSICIANS.Text = pDisplayText(tst_MAN_PHYSICIANS.Text, 5)
            tst_MAN_MEDICINE.Text = pDisplayText(tst_MAN_MEDICINE.Text, 6)
            tst_MAN_OVERVIEWS.Text = pDisplayText(tst_MAN_OVERVIEWS.Text, 7)
            tst_MAN_SEARCH.Text = pDisplayText(tst_MAN_SEARCH.Text, 69)

            lstCONDITIONS.Columns(0).Text = pDisplayText(lstCONDITIONS.Columns(0).Text, 8)
            lstMAIN.Groups("GRP_APPUPCOMING").Header = pDisplayText("Upcoming appointments", 9)
            lstMAIN.Groups("GRP_MED").Header = pDisplayText("Current medicine use", 10)
            lstMAIN.Groups("GRP_PIT").Header = pDisplayText("Active points in time", 11)

            lstCOND_ITEMS.Groups("GRP_UPCOMING").Header = pDisplayText("Upcoming", 9)
            lstCOND_ITEMS.Groups("GRP_ENTRIES").Header = pDisplayText("Entries", 12)
            lstCOND_ITEMS.Groups("GRP_FILES").Header = pDisplayText("All files for this entry", 13)

            ' The colon is added after translation, so the text id lookup is done without it.
            lblNAME.Text = pDisplayText(lblNAME.Text, 43) & ":"
            lblDATE.Text = pDisplayText(lblDATE.Text, 44) & ":"
            lblPHYSICIAN.Text = pDisplayText(lblPHYSICIAN.Text, 45) & ":"
            lblCONTENT.Text = pDisplayText(lblCONTENT.Text, 46) & ":"

            lstENTRYCHILDREN.Groups("GRP_MEDICINE").Header = pDisplayText("Medicine", 6)
            lstENTRYCHILDREN.Groups("GRP_FILES").Header = pDisplayText("Associated files (saved in DB)", 53)
            lstENTRYCHILDREN.Groups("GRP_PTIME").Header = pDisplayText("Points in time", 54)

            mnuCHILDREN_DEL.Text = pDisplayText(mnuCHILDREN_DEL.Text, 65)
            mnuCHILDREN_SAVEFILE.Text = pDisplayText(mnuCHILDREN_SAVEFILE.Text, 66)
            mnuCHILDREN_OPENFILE.Text = pDisplayText("Open file", 63)
            mnuCHILDREN_EDIT.Text = pDisplayText("Edit", 64)
            mnuCHILDREN_OPENREC.Text = pDisplayText(mnuCHILDREN_OPENREC.Text, 138)

            ' The toolbar tooltip copies the translated menu text, so both always show the same
            ' wording.
            mnuENTRY_ADD.Text = pDisplayText(mnuENTRY_ADD.Text, 67) : tstCOND_ITEM_ADD.ToolTipText = mnuENTRY_ADD.Text
            mnuENTRY_DEL.Text = pDisplayText(mnuENTRY_DEL.Text, 68) : tstCOND_ITEM_DEL.ToolTipText = mnuENTRY_DEL.Text
            mnuENTRY_SEARCH.Text = pDisplayText(mnuENTRY_SEARCH.Text, 69)

            lblSEARCH.Text = pDisplayText(lblSEARCH.Text, 69)
            btnSEARCH.Text = pDisplayText(btnSEARCH.Text, 70)
            lstSEARCH.Groups("GRP_TOPICS").Header = pDisplayText("Topics", 8)
            lstSEARCH.Groups("GRP_ENTRIES").Header = pDisplayText("Entries", 12)
            lstSEARCH.Groups("GRP_MED").Header = pDisplayText("Medicine", 6)
            lstSEARCH.Groups("GRP_PHYSICIANS").Header = pDisplayText("Physicians", 5)
            lstSEARCH.Groups("GRP_FILES").Header = pDisplayText("Files", 13)
            lstSEARCH.Groups("GRP_PIT").Header = pDisplayText("Points in time", 54)

            mnuENTRY_COND_MOVE.Text = pDisplayText(mnuENTRY_COND_MOVE.Text, 71)
            mnuENTRY_COND_COPY.Text = pDisplayText(mnuENTRY_COND_COPY.Text, 72)
            mnuENTRY_DUP.Text = pDisplayText(mnuENTRY_DUP.Text, 73)
            mnuENTRY_ADDAPO.Text = pDisplayText(mnuENTRY_ADDAPO.Text, 48)

            mnuCOND_ADD.Text = pDisplayText(mnuCOND_ADD.Text, 75) : tstCOND_ADD.ToolTipText = mnuCOND_ADD.Text
            mnuCOND_EDIT.Text = pDisplayText(mnuCOND_EDIT.Text, 76)
            mnuCOND_DEL.Text = pDisplayText(mnuCOND_DEL.Text, 77) : tstCOND_DEL.ToolTipText = mnuCOND_DEL.Text

            lnkCMU.Text = pDisplayText(lnkCMU.Text, 168)
            lblCMU.Text = pDisplayText(lblCMU.Text, 169)
            lnkVPO.Text = pDisplayText(lnkVPO.Text, 170) : lnkVPO.Left = (pnlSEARCH2.ClientSize.Width \ 2) - (lnkVPO.Width \ 2)
            lblVPO.Text = pDisplayText(lblVPO.Text, 7)
            lnkMUH.Text = pDisplayText(lnkMUH.Text, 171)
            lblMUH.Text = pDisplayText(lblMUH.Text, 172)
            lnkTH.Text = pDisplayText(lnkTH.Text, 173)
            lblTH.Text = pDisplayText(lblTH.Text, 174)
            lnkPH.Text = pDisplayText(lnkPH.Text, 175)
            lblPH.Text = pDisplayText(lblPH.Text, 176)
            lnkADV.Text = pDisplayText(lnkADV.Text, 177)
            lblADV.Text = pDisplayText(lblADV.Text, 178)
            lblMOTTO.Text = pDisplayText(lblMOTTO.Text, 286)

            tst_OV_TEMPLATES.ToolTipText = pDisplayText(tst_OV_TEMPLATES.ToolTipText, 490)
            ' StrConv with ProperCase capitalises the first letter of each word in the translated
            ' tooltip.
            tst_OV_PP.ToolTipText = StrConv(pDisplayText(tst_OV_PP.ToolTipText, 188), VbStrConv.ProperCase)

            tst_OV_PRINT.ToolTipText = pDisplayText(tst_OV_PRINT.ToolTipText, 189)
            tst_OV_PS.ToolTipText = pDisplayText(tst_OV_PS.ToolTipText, 191)
            tst_OV_COLS.ToolTipText = pDisplayText(tst_OV_COLS.ToolTipText, 425)
            tst_OV_EXP.ToolTipText = pDisplayText(tst_OV_EXP.ToolTipText, 266)
            tst_OV_CC.ToolTipText = pDisplayText(tst_OV_CC.ToolTipText, 491)
            tst_OV_KEYS.ToolTipText = pDisplayText(tst_OV_KEYS.ToolTipText, 492)

            ' Tree nodes are addressed by fixed positions, so the translations depend on the order
            ' and count of nodes in each overview tree.
            trvOVERVIEW.Nodes(0).Text = pDisplayText(trvOVERVIEW.Nodes(0).Text, 8)
            trvOVERVIEW.Nodes(0).Nodes(0).Text = pDisplayText(trvOVERVIEW.Nodes(0).Nodes(0).Text, 493)
            trvOVERVIEW.Nodes(0).Nodes(1).Text = pDisplayText(trvOVERVIEW.Nodes(0).Nodes(1).Text, 494)
            trvOVERVIEW.Nodes(0).Nodes(2).Text = pDisplayText(trvOVERVIEW.Nodes(0).Nodes(2).Text, 495)
            trvOVERVIEW.Nodes(0).Nodes(3).Text = pDisplayText(trvOVERVIEW.Nodes(0).Nodes(3).Text, 496)
            trvOVERVIEW_p1.Nodes(0).Text = pDisplayText(trvOVERVIEW_p1.Nodes(0).Text, 6)
            trvOVERVIEW_p1.Nodes(0).Nodes(0).Text = pDisplayText(trvOVERVIEW_p1.Nodes(0).Nodes(0).Text, 497)
            trvOVERVIEW_p1.Nodes(0).Nodes(1).Text = pDisplayText(trvOVERVIEW_p1.Nodes(0).Nodes(1).Text, 493)
            trvOVERVIEW_p1.Nodes(0).Nodes(2).Text = pDisplayText(trvOVERVIEW_p1.Nodes(0).Nodes(2).Text, 494)
            trvOVERVIEW_p1.Nodes(0).Nodes(3).Text = pDisplayText(trvOVERVIEW_p1.Nodes(0).Nodes(3).Text, 495)
            trvOVERVIEW_p1.Nodes(0).Nodes(4).Text = pDisplayText(trvOVERVIEW_p1.Nodes(0).Nodes(4).Text, 496)
            trvOVERVIEW_p1.Nodes(0).Nodes(5).Text = pDisplayText(trvOVERVIEW_p1.Nodes(0).Nodes(5).Text, 498)
            trvOVERVIEW_p2.Nodes(0).Text = pDisplayText(trvOVERVIEW_p2.Nodes(0).Text, 5)
            trvOVERVIEW_p2.Nodes(0).Nodes(0).Text = pDisplayText(trvOVERVIEW_p2.Nodes(0).Nodes(0).Text, 495)
            trvOVERVIEW_p2.Nodes(0).Nodes(1).Text = pDisplayText(trvOVERVIEW_p2.Nodes(0).Nodes(1).Text, 493)
            trvOVERVIEW_p2.Nodes(0).Nodes(2).Text = pDisplayText(trvOVERVIEW_p2.Nodes(0).Nodes(2).Text, 494)
            trvOVERVIEW_p2.Nodes(0).Nodes(3).Text = pDisplayText(trvOVERVIEW_p2.Nodes(0).Nodes(3).Text, 496)
            trvOVERVIEW_p3.Nodes(0).Text = pDisplayText(trvOVERVIEW_p3.Nodes(0).Text, 13)
            trvOVERVIEW_p3.Nodes(0).Nodes(0).Text = pDisplayText(trvOVERVIEW_p3.Nodes(0).Nodes(0).Text, 493)
            trvOVERVIEW_p3.Nodes(0).Nodes(1).Text = pDisplayText(trvOVERVIEW_p3.Nodes(0).Nodes(1).Text, 494)
            trvOVERVIEW_p3.Nodes(0).Nodes(2).Text = pDisplayText(trvOVERVIEW_p3.Nodes(0).Nodes(2).Text, 496)

        Catch ex As Exception
            Dim strMSG As String
            strMSG = ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]"
            MessageBox.Show(strMSG, Me.Name & "." & MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Open DB"

    ''' <summary>
    ''' Opens a SQL CE connection to the given path using the password held in sV, and checks the
    ''' database version. Returns True only if the connection is still open at the end, in which
    ''' case the path is stored in My.Settings and sV.
    ''' </summary>
    Private Function pDB_OPENDB_OPENNEWCONN(ByVal strDBFULLPATH As String) As Boolean
        Dim intDB_VER As Integer
        Try
            'Create a new connection
            Dim csb As New SqlCeConnectionStringBuilder
            csb.DataSource = strDBFULLPATH
            csb.Password = sV.DATA.DBPWD
            ' With PersistSecurityInfo False, the password is not returned from the connection's
            ' ConnectionString once the connection is open.
            csb.PersistSecurityInfo = False
            sV.DATA.DBCONN_STR = csb.ConnectionString
            sV.DATA.DBCONN = New SqlCeConnection(sV.DATA.DBCONN_STR)
            ' A wrong password or unreadable file throws here; the Catch reports it and returns
            ' False.
            sV.DATA.DBCONN.Open()
            Application.DoEvents()

            'Check DB version
            intDB_VER = pGetDBVersion()
            ' A version of 0 means pGetDBVersion could not determine it, and the connection is
            ' closed without asking.
            If intDB_VER = 0 Then
                MessageBox.Show(pDisplayText("Unable to open this file.", 244) & vbNewLine & pDisplayText("MedRec was unable to determine the DB version of the file.", 245), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                sV.DATA.DBCONN.Close()
            ElseIf intDB_VER <> sV.DATA.DB_REQUIRED_VERSION Then

                Dim strMSG As String
                Dim myReply As DialogResult

                strMSG = pDisplayText("The database you are trying to open is not supported by this version of MedRec", 246) & ": " & strDBFULLPATH & vbNewLine & vbNewLine & _
                pDisplayText("Expected version", 247) & ": " & sV.DATA.DB_REQUIRED_VERSION & vbNewLine & _
                pDisplayText("Found database version", 248) & ": " & intDB_VER & vbNewLine & vbNewLine & _
                pDisplayText("Click 'Yes' if you wish to proceed opening this database. Please note that this is not recommended.", 249)

                myReply = MessageBox.Show(strMSG, pDisplayText("Database version error", 250), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)

                ' Only Yes keeps a mismatched database open, with a further warning; No and Cancel
                ' both close the connection.
                If myReply = Windows.Forms.DialogResult.Yes Then
                    MessageBox.Show(pDisplayText("Please note that loss of data and application instability is expected. We recommed you to close this database file as soon as possbile!", 251), pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    sV.DATA.DBCONN.Close()
                End If
            End If

            ' The result depends only on the connection state, so every branch above that closed
            ' the connection leads to False.
            If sV.DATA.DBCONN.State = ConnectionState.Open Then
                'DB is OK
                My.Settings.CurrentDBFullPath = strDBFULLPATH
                sV.DATA.DBFULLPATH = strDBFULLPATH
                Return True
            Else
                'DB might not be OK
                Return False
            End If

        Catch ex As Exception
            Dim strMSG As String
            strMSG = ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]"
            MessageBox.Show(strMSG, Me.Name & "." & MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

#End Region

End Class
