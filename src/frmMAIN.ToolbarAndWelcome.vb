' Handles the main form's toolbar, context-menu and welcome-panel actions. These actions edit or
' duplicate a selected list item, open the physician, medicine, about, person and database
' dialogs, copy an entry into an appointment dialog, and filter decrypted query results for
' search. Many handlers read and write the shared selection state in modVAR.sV (current GUIDs,
' panel, reader, connection), and several gate their action behind modFUNC.pAuthenticate for the
' selected person. Each dialog is shown modally and disposed if it is not already. The form then
' reloads its person, topic or entry lists and recomputes the condition toolbar and layout. Hover
' handlers highlight the database and person panels, and moving over the welcome panel clears
' those highlights.
Imports System.Data.SqlServerCe

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region "GENERAL"

    ''' <summary>
    ''' Opens the editor for the first selected item of whichever list ENTRYCHILDREN_FILES_CALLER
    ''' names. The item's Tag holds its GUID as text. With no selected item the method returns
    ''' without action, and any caller value other than the two handled does nothing.
    ''' </summary>
    Private Sub pCHILDITEM_EDIT()

        ' -1 marks "nothing selected"; it stays -1 when the list is empty or has no selected item.
        Dim ENTRYgrp_LST As Integer = -1
        Dim ENTRYITEM_LST As Integer
        Dim CONDITIONITEM_LST As Integer

        If ENTRYCHILDREN_FILES_CALLER = modVAR.eFILES_MNU_CALLER.eLSTENTRYCHILDREN Then

            For ENTRYITEM_LST = 0 To lstENTRYCHILDREN.Items.Count - 1
                If lstENTRYCHILDREN.Items(ENTRYITEM_LST).Selected = True Then
                    ENTRYgrp_LST = ENTRYITEM_LST
                    Exit For
                End If
            Next
            If ENTRYgrp_LST = -1 Then Exit Sub
            ' The item's group picks the editor: GRP_FILES, GRP_MEDICINE and GRP_PTIME each go to
            ' their own select-edit routine, and an item in any other group is ignored. Because
            ' the loop exits on the first match, ENTRYITEM_LST still equals ENTRYgrp_LST here, so
            ' both name the same item.
            If lstENTRYCHILDREN.Items(ENTRYgrp_LST).Group Is lstENTRYCHILDREN.Groups.Item("GRP_FILES") Then
                pFILE_SELECT_EDIT(New System.Guid(lstENTRYCHILDREN.Items(ENTRYITEM_LST).Tag.ToString))
            ElseIf lstENTRYCHILDREN.Items(ENTRYgrp_LST).Group Is lstENTRYCHILDREN.Groups.Item("GRP_MEDICINE") Then
                pMEDICINE_SELECT_EDIT(New System.Guid(lstENTRYCHILDREN.Items(ENTRYITEM_LST).Tag.ToString))
            ElseIf lstENTRYCHILDREN.Items(ENTRYgrp_LST).Group Is lstENTRYCHILDREN.Groups.Item("GRP_PTIME") Then
                ' Unlike the file and medicine editors, this editor also receives the currently
                ' selected entry GUID.
                pPIT_SELECT_EDIT(New System.Guid(lstENTRYCHILDREN.Items(ENTRYITEM_LST).Tag.ToString), modVAR.sV.CUR_GUID.SELECTED_ENTRY_GUID)
            End If

        ElseIf ENTRYCHILDREN_FILES_CALLER = modVAR.eFILES_MNU_CALLER.eLSTCOND_ITEMS Then

            ' Same pattern for the condition-items list, whose selected item always goes to the
            ' file editor. After Exit For, ENTRYITEM_LST again holds the selected index.
            CONDITIONITEM_LST = -1
            If lstCOND_ITEMS.Items.Count > 0 Then
                For ENTRYITEM_LST = 0 To lstCOND_ITEMS.Items.Count - 1
                    If lstCOND_ITEMS.Items(ENTRYITEM_LST).Selected = True Then
                        CONDITIONITEM_LST = ENTRYITEM_LST
                        Exit For
                    End If
                Next
            End If
            If CONDITIONITEM_LST = -1 Then Exit Sub
            pFILE_SELECT_EDIT(New System.Guid(lstCOND_ITEMS.Items(ENTRYITEM_LST).Tag.ToString))

        End If

    End Sub

    Private Sub mnuCHILDREN_EDIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCHILDREN_EDIT.Click

        pCHILDITEM_EDIT()

    End Sub

    Private Sub tst_MAN_PHYSICIANS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_MAN_PHYSICIANS.Click

        Dim frm As New frmPHYSICIANS
        Dim bEntryAdded As Boolean = False
        ' The dialog opens only when pAuthenticate succeeds for the selected person; otherwise
        ' nothing is shown.
        If modFUNC.pAuthenticate(modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            frm.ShowDialog(Me)
            If Not frm.IsDisposed Then
                frm.Dispose()
            End If
            ' The physician list is reloaded only while the create-new profile panel is showing;
            ' on any other panel it is left as it was.
            If modVAR.sV.CUR_OTHER.SELECTED_ENTRY_PANEL = modVAR.ePANEL_PROFILE.CREATENEW Then
                pLOAD_PHYSICIANS()
            End If
        End If
        frm = Nothing

    End Sub

    Private Sub tst_MAN_MEDICINE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_MAN_MEDICINE.Click

        Dim frm As New frmMEDICINE
        Dim bEntryAdded As Boolean = False
        If modFUNC.pAuthenticate(modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            frm.ShowDialog(Me)
            If Not frm.IsDisposed Then
                frm.Dispose()
            End If
        End If
        frm = Nothing

    End Sub

    ''' <summary>
    ''' Fills modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK from the selected entry's record and then
    ''' shows frmOUTLOOK modally. Encrypted columns pass through modCRYPT.Decrypt before use, and
    ''' any exception closes the shared reader and shows the error.
    ''' </summary>
    Private Sub mnuENTRY_ADDAPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuENTRY_ADDAPO.Click

        Dim btnCANCEL As Boolean = True

        Dim frm As New MedRec.frmOUTLOOK

        Try
            ' The query leaves its reader in modVAR.sV.DATA.DB_Reader. When that is Nothing, no
            ' dialog and no message are shown.
            modDB_Entries.dbEntry_GetRecToAPPOUTLOOK(modVAR.sV.CUR_GUID.SELECTED_ENTRY_GUID)
            If Not modVAR.sV.DATA.DB_Reader Is Nothing Then
                ' btnCANCEL is a loop flag here. It starts True and then takes the result of
                ' NextResult, so one Read is tried per result set and the loop ends when no
                ' further result set exists. A later result set with a row overwrites fields set
                ' from an earlier one.
                Do While btnCANCEL
                    If modVAR.sV.DATA.DB_Reader.Read() Then

                        modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.SUBJECT = modCRYPT.Decrypt(modVAR.sV.DATA.DB_Reader("TITLE"))

                        ' Location is built as "institute (name" and then closed. A non-empty
                        ' specialization gives "Inst (Nm (Spec))"; a null or empty one gives "Inst
                        ' (Nm)". The DBNull check runs first, so Decrypt is only called on a value
                        ' that is present.
                        Dim locationText As String = modCRYPT.Decrypt(modVAR.sV.DATA.DB_Reader("MEDINSTITUTE_NAME")) & " (" & modCRYPT.Decrypt(modVAR.sV.DATA.DB_Reader("NAME"))
                        If Not modVAR.sV.DATA.DB_Reader("SPECIALIZATION") Is DBNull.Value Then
                            If Not String.IsNullOrEmpty(modCRYPT.Decrypt(modVAR.sV.DATA.DB_Reader("SPECIALIZATION"))) Then
                                locationText = locationText & " (" & modCRYPT.Decrypt(modVAR.sV.DATA.DB_Reader("SPECIALIZATION")) & "))"
                            Else
                                locationText = locationText & ")"
                            End If
                        Else
                            locationText = locationText & ")"
                        End If
                        modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.LOCATION = locationText

                        ' DATE is turned into text and parsed again, so the parse follows the
                        ' current culture's date format. Start and end are set equal, giving a
                        ' zero-length appointment, with the reminder on 30 minutes before.
                        modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPSTART = Convert.ToDateTime(modVAR.sV.DATA.DB_Reader("DATE").ToString)
                        modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPEND = modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPSTART
                        modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDER = True
                        modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDERBEFOREMIN = 30
                        modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.BODY = modCRYPT.Decrypt(modVAR.sV.DATA.DB_Reader("CONTENT"))

                    End If
                    btnCANCEL = modVAR.sV.DATA.DB_Reader.NextResult
                Loop
                ' The reader is closed and cleared before the dialog opens, which frees the shared
                ' reader slot; the Catch repeats this on the error path.
                modVAR.sV.DATA.DB_Reader.Close()
                modVAR.sV.DATA.DB_Reader = Nothing

                frm.ShowDialog(Me)
                If Not frm.IsDisposed Then
                    frm.Dispose()
                End If
                frm = Nothing


            End If

        Catch ex As Exception
            If Not modVAR.sV.DATA.DB_Reader Is Nothing Then
                modVAR.sV.DATA.DB_Reader.Close()
                modVAR.sV.DATA.DB_Reader = Nothing
            End If
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The pnlDB and pnlUSERS highlights are set by MouseMove on the panel, its picture and its
    ''' link. pnlUSERS is also reset by MouseLeave on itself and lnkUSERS, while pnlDB is reset only
    ''' by pnlWELCOME_MouseMove.
    ''' </summary>
    Private Sub pnlDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlDB.MouseMove
        pnlDB.BackColor = SystemColors.MenuHighlight
    End Sub

    ''' <summary>
    ''' Shows the database dialog and, when DATA_REFRESH comes back True, resets every selection and
    ''' reloads from the chosen database. The status-bar update and pRUNWIZARD run on every call,
    ''' whether or not anything changed.
    ''' </summary>
    Private Sub oOpenDBScreen()

        Dim frm As New frmDB
        ' Cleared before the dialog so a True left from an earlier call cannot trigger a reload;
        ' only a True set while this dialog is open does.
        modVAR.sV.DATA.DATA_REFRESH = False
        frm.ShowDialog(Me)
        If Not frm.IsDisposed Then
            frm.Dispose()
        End If
        frm = Nothing
        If modVAR.sV.DATA.DATA_REFRESH Then
            My.Settings.CurrentDBFullPath = modVAR.sV.DATA.DBFULLPATH
            lstCONDITIONS.Items.Clear()
            lstCOND_ITEMS.Items.Clear()
            lblENTRYNAME.Text = ""
            ' All selected GUIDs and the authentication cache are cleared, so nothing from the
            ' previous database stays selected or authenticated.
            modVAR.sV.CUR_GUID.SELECTED_CONDITION_GUID = System.Guid.Empty
            modVAR.sV.CUR_GUID.SELECTED_ENTRY_GUID = System.Guid.Empty
            modVAR.sV.CUR_GUID.SELECTED_FILE_GUID = System.Guid.Empty
            modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID = System.Guid.Empty
            modVAR.sV.AUTHENTICATION.AUTH_CACHE = Nothing
            pPERSONS_LOAD()
            ' Empty combo text after pPERSONS_LOAD means there is no person: managing and the
            ' person combo are disabled. Otherwise the selection is synced through
            ' UPDATE_SELECTED_PERSON, and topics load only if that left a non-empty person GUID.
            If cboPERSON.Text <> "" Then
                tst_MANAGE.Enabled = True
                cboPERSON.Enabled = True
                modOFFSTRICT.UPDATE_SELECTED_PERSON()
            Else
                tst_MANAGE.Enabled = False
                cboPERSON.Enabled = False
            End If
            If modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID <> Guid.Empty Then
                pTOPICS_LOAD()
            End If
            ' The condition toolbar tstCOND is shown only when the condition list is empty. In
            ' that case Add is enabled only when a person is in the combo, and Delete is disabled.
            If lstCONDITIONS.Items.Count > 0 Then
                If tstCOND.Visible = True Then tstCOND.Visible = False
            Else
                If tstCOND.Visible = False Then
                    If cboPERSON.Text = "" Then
                        tstCOND_ADD.Enabled = False
                    Else
                        tstCOND_ADD.Enabled = True
                    End If

                    tstCOND_DEL.Enabled = False
                    tstCOND.Visible = True
                End If

            End If

            pRESIZE_CONTROLS()

        End If

        ' DoEvents lets pending UI messages run so the reloaded controls repaint before the status
        ' text is set.
        Application.DoEvents()

        ' A missing connection and a connection not in the Open state both put "Unable to open
        ' database." in the status bar; only the not-open case also shows a message box.
        If Not modVAR.sV.DATA.DBCONN Is Nothing Then
            If modVAR.sV.DATA.DBCONN.State <> ConnectionState.Open Then
                sSTAT_p1.Text = modFUNC.pDisplayText("Unable to open database.", 15)
                MessageBox.Show(sSTAT_p1.Text, modFUNC.pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' The open file's full path replaces the modVAR.P marker in the displayed text.
                sSTAT_p1.Text = modFUNC.pDisplayText("Ready. Reading from database file: %" & " (keep this file safe and backed up.)", 16).Replace(modVAR.P, modVAR.sV.DATA.DBFULLPATH)
            End If
        Else
            sSTAT_p1.Text = modFUNC.pDisplayText("Unable to open database.", 15)
        End If

        pRUNWIZARD()

    End Sub

    Private Sub lnkDB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDB.LinkClicked
        oOpenDBScreen()
    End Sub

    Private Sub pnlUSERS_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlUSERS.MouseLeave
        pnlUSERS.BackColor = SystemColors.Window
    End Sub

    Private Sub pnlUSERS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlUSERS.MouseMove
        pnlUSERS.BackColor = SystemColors.MenuHighlight
    End Sub

    Private Sub picDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picDB.MouseMove
        pnlDB.BackColor = SystemColors.MenuHighlight
    End Sub

    Private Sub picUSERS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUSERS.MouseMove
        pnlUSERS.BackColor = SystemColors.MenuHighlight
    End Sub

    ''' <summary>
    ''' Shows the person dialog only when a connection exists and is open; otherwise it reports the
    ''' missing connection and returns. Afterwards it reloads the persons, tries to keep the earlier
    ''' selection and recomputes the condition toolbar and layout.
    ''' </summary>
    Private Sub lnkUSERS_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUSERS.LinkClicked

        Dim frm As New MedRec.frmPerson
        Dim blnPERSON_SELECT As Boolean = False
        If Not modVAR.sV.DATA.DBCONN Is Nothing Then
            If modVAR.sV.DATA.DBCONN.State <> ConnectionState.Open Then
                MessageBox.Show(modFUNC.pDisplayText("No open connection to a database was found.", 259), modFUNC.pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                frm.ShowDialog(Me)
                If Not frm.IsDisposed Then
                    frm.Dispose()
                End If
                pPERSONS_LOAD()
                If cboPERSON.Items.Count > 0 Then
                    ' Every index is checked with no early exit, so if more than one item matches
                    ' SELECTED_PERSON_SAMEAS, the last match ends up selected.
                    For iPERSON As Integer = 0 To cboPERSON.Items.Count - 1
                        If modOFFSTRICT.SELECTED_PERSON_SAMEAS(iPERSON) Then
                            cboPERSON.SelectedIndex = iPERSON
                            blnPERSON_SELECT = True
                        End If
                    Next
                    ' When no item matches the earlier person, the combo's current text is taken
                    ' as the new selection and its topics are loaded.
                    If Not blnPERSON_SELECT Then
                        If cboPERSON.Text <> "" Then
                            modOFFSTRICT.UPDATE_SELECTED_PERSON()
                            pTOPICS_LOAD()
                        End If
                    End If

                    tst_MANAGE.Enabled = True
                    cboPERSON.Enabled = True
                Else
                    ' With no persons left, both lists and the entry name are cleared, the combo
                    ' and manage menu are disabled, and the welcome panel is shown.
                    lstCONDITIONS.Items.Clear()
                    lstCOND_ITEMS.Items.Clear()
                    lblENTRYNAME.Text = ""
                    tst_MANAGE.Enabled = False
                    cboPERSON.Enabled = False
                    pSHOWPROFILE(modVAR.ePANEL_PROFILE.WELCOME)
                End If

                ' Unlike oOpenDBScreen, this path makes the toolbar visible without first checking
                ' whether it already was.
                If lstCONDITIONS.Items.Count > 0 Then
                    If tstCOND.Visible = True Then tstCOND.Visible = False
                Else
                    If cboPERSON.Text = "" Then
                        tstCOND_ADD.Enabled = False
                    Else
                        tstCOND_ADD.Enabled = True
                    End If
                    tstCOND_DEL.Enabled = False
                    tstCOND.Visible = True
                End If

                pRESIZE_CONTROLS()

            End If
        Else
            MessageBox.Show(modFUNC.pDisplayText("No open connection to a database was found.", 259), modFUNC.pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

    End Sub

    Private Sub lnkUSERS_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkUSERS.MouseLeave
        pnlUSERS.BackColor = SystemColors.Window
    End Sub

    Private Sub lnkDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnkDB.MouseMove
        pnlDB.BackColor = SystemColors.MenuHighlight
    End Sub

    Private Sub lnkUSERS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnkUSERS.MouseMove
        pnlUSERS.BackColor = SystemColors.MenuHighlight
    End Sub

    ''' <summary>
    ''' Moving over the welcome background clears the hover highlight of the four link panels. Each
    ''' panel is reset only if it currently has the highlight colour.
    ''' </summary>
    Private Sub pnlWELCOME_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlWELCOME.MouseMove
        If pnlDB.BackColor = SystemColors.MenuHighlight Then
            pnlDB.BackColor = SystemColors.Window
        End If
        If pnlUSERS.BackColor = SystemColors.MenuHighlight Then
            pnlUSERS.BackColor = SystemColors.Window
        End If
        If pnlSEARCH2.BackColor = SystemColors.MenuHighlight Then
            pnlSEARCH2.BackColor = SystemColors.Window
        End If
        If pnlVPO.BackColor = SystemColors.MenuHighlight Then
            pnlVPO.BackColor = SystemColors.Window
        End If
    End Sub

    Private Sub spltMAIN_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles spltMAIN.SplitterMoved

        ' Layout is skipped while bAPP_START is set, so splitter moves during start-up do not run
        ' pRESIZE_CONTROLS.
        If Not bAPP_START Then pRESIZE_CONTROLS()

    End Sub

    Private Sub tst_ABOUT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tst_ABOUT.Click

        Dim frm As New frmABOUT
        Dim bEntryAdded As Boolean = False
        frm.ShowDialog(Me)
        If Not frm.IsDisposed Then
            frm.Dispose()
        End If
        frm = Nothing

    End Sub

#End Region

#Region "LVs & LISTBOX"

    ''' <summary>
    ''' Duplicates the first selected entry in lstCOND_ITEMS, reloads the entries and selects the
    ''' copy. With no selected item nothing happens. A Guid.Empty result from dbDUPLICATE_ENTRY is
    ''' treated as failure and shows the error message.
    ''' </summary>
    Private Sub mnuENTRY_DUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuENTRY_DUP.Click

        Try

            Cursor = Cursors.WaitCursor
            Dim entryItemFound As Boolean = False
            Dim ENTRYITEM_LST As Integer


            For ENTRYITEM_LST = 0 To lstCOND_ITEMS.Items.Count - 1
                If lstCOND_ITEMS.Items(ENTRYITEM_LST).Selected = True Then
                    entryItemFound = True
                    Exit For
                End If
            Next
            If entryItemFound Then

                ' After Exit For, ENTRYITEM_LST is the selected index, and that item's Tag holds
                ' the entry GUID as text.
                Dim entryGUID As New System.Guid(lstCOND_ITEMS.Items(ENTRYITEM_LST).Tag.ToString)

                Dim recID As Guid = modDB_ENTRY_COPY.dbDUPLICATE_ENTRY(entryGUID)
                If recID <> Guid.Empty Then

                    ' The "%" in the message is replaced by the text of the item's second column
                    ' (SubItems(1)), read before the list is reloaded.
                    MessageBox.Show(modFUNC.pDisplayText("Entry record '%' was duplicated successfully.", 211).Replace("%", lstCOND_ITEMS.Items(ENTRYITEM_LST).SubItems(1).Text), modFUNC.pDisplayText(mnuENTRY_DUP.Text, 73), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    pENTRIES_LOAD()
                    Application.DoEvents()
                    If lstCOND_ITEMS.Items.Count > 0 Then
                        ' pENTRIES_LOAD rebuilds the list, so the copy is found by comparing each
                        ' Tag with recID rather than by its old index.
                        For ENTRYITEM_LST = 0 To lstCOND_ITEMS.Items.Count - 1
                            If New System.Guid(lstCOND_ITEMS.Items(ENTRYITEM_LST).Tag.ToString) = recID Then
                                lstCOND_ITEMS.Items(ENTRYITEM_LST).Selected = True
                            End If
                        Next
                    End If

                Else
                    MessageBox.Show(modFUNC.pDisplayText("Record duplication has failed.", 226), modFUNC.pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            ' The cursor is restored on both the normal and the exception path.
            Cursor = Cursors.Default

        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region

#Region "tab OVERVIEWS"

    Private Sub tst_MAN_OVERVIEWS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_MAN_OVERVIEWS.Click

        If modFUNC.pAuthenticate(modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            pSHOWPROFILE(modVAR.ePANEL_PROFILE.OVERPRT)
        End If

    End Sub
#End Region

#Region "tab SEARCH"

    Private Sub mnuENTRY_SEARCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuENTRY_SEARCH.Click

        If modFUNC.pAuthenticate(modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            pSHOWPROFILE(modVAR.ePANEL_PROFILE.SEARCH)
        End If


    End Sub

    ''' <summary>
    ''' Copies the reader's rows into a new table in which every Byte() column becomes a String
    ''' column of decrypted text. It then filters a DataView of that table by txtSEARCH over the
    ''' columns chosen by eTABLE. It returns Nothing when the cleaned text is empty, the table type
    ''' is unsupported or an error occurs. A reader with no rows gives an empty, unfiltered view.
    ''' </summary>
    Private Function pSEARCHDB_INTABLE(ByVal dTable As SqlCeDataReader, ByVal eTABLE As modVAR.eTABLETYPE_GUIDS) As DataView

        Dim datTable As New DataTable
        Dim datTABLE_ENC As New DataTable
        Dim row As DataRow
        Dim rows As DataRow
        Dim VIEW As DataView
        Dim COLUMN As Integer
        Dim ROW_idx As Integer
        Dim textToSearch As String = txtSEARCH.Text

        Try

            ' DataTable.Load consumes the reader and keeps column order, so one index addresses
            ' the same column in both tables during the copy.
            datTable.Load(dTable)

            For COLUMN = 0 To datTable.Columns.Count - 1
                ' Type.GetType("System.Byte[]") is the same type as GetType(Byte()). Only such
                ' columns are retyped and decrypted; every other column keeps its own data type.
                If datTable.Columns(COLUMN).DataType = Type.GetType("System.Byte[]") Then
                    datTABLE_ENC.Columns.Add(datTable.Columns(COLUMN).ColumnName, GetType(String))
                Else
                    datTABLE_ENC.Columns.Add(datTable.Columns(COLUMN).ColumnName, datTable.Columns(COLUMN).DataType)
                End If
            Next

            For ROW_idx = 0 To datTable.Rows.Count - 1

                row = datTable.Rows.Item(ROW_idx)
                rows = datTABLE_ENC.NewRow
                For COLUMN = 0 To datTable.Columns.Count - 1
                    ' DBNull stays DBNull, so Decrypt is never called on a missing value.
                    If Not row.Item(COLUMN) Is DBNull.Value Then
                        If datTable.Columns(COLUMN).DataType = Type.GetType("System.Byte[]") Then
                            rows.Item(COLUMN) = modCRYPT.Decrypt(row.Item(COLUMN)) 'decrypted into string
                        Else
                            rows.Item(COLUMN) = row.Item(COLUMN) 'copy row data as plaintext
                        End If
                    Else
                        rows.Item(COLUMN) = DBNull.Value
                    End If
                Next
                datTABLE_ENC.Rows.Add(rows)
                rows = Nothing
                row = Nothing

            Next
            datTable = Nothing
            VIEW = New DataView(datTABLE_ENC)
            datTABLE_ENC = Nothing
            If VIEW.Count > 0 Then

                ' A single quote is doubled so it stays inside the RowFilter string literal, and
                ' * [ ] are put in brackets so LIKE takes them as text. The characters ; + % = and
                ' line breaks are removed before the text is placed between the % wildcards.
                textToSearch = textToSearch.Replace("'", "''")
                ' Example: input a'b*c becomes a''b*c after the quote step, then a''b[*]c here,
                ' because $0 wraps the whole match. BY_CONDITION then gives the filter CONDITION
                ' LIKE '%a''b[*]c%'.
                textToSearch = System.Text.RegularExpressions.Regex.Replace(textToSearch, "[\[\]\*]", "[$0]")
                textToSearch = textToSearch.Replace(";", "")
                textToSearch = textToSearch.Replace("+", "")
                textToSearch = textToSearch.Replace("%", "")
                textToSearch = textToSearch.Replace("=", "")
                textToSearch = textToSearch.Replace(vbNewLine, "")
                ' Trim runs last, so text made only of spaces or removed characters ends up empty
                ' and the method returns Nothing.
                textToSearch = textToSearch.Trim

                If textToSearch.Length <> 0 Then
                    ' The named columns must exist in the reader's result for the chosen type;
                    ' otherwise setting RowFilter throws and the Catch returns Nothing.
                    ' BY_MEDICINE and BY_MEDICINE_ENTRIES use identical filters.
                    Select Case eTABLE
                        Case modVAR.eTABLETYPE_GUIDS.BY_CONDITION
                            VIEW.RowFilter = "CONDITION LIKE '%" & textToSearch & "%'"
                        Case modVAR.eTABLETYPE_GUIDS.BY_ENTRY
                            VIEW.RowFilter = "TITLE LIKE '%" & textToSearch & "%' OR CONTENT LIKE '%" & textToSearch & "%' OR NAME LIKE '%" & textToSearch & "%'"
                        Case modVAR.eTABLETYPE_GUIDS.BY_PHYSICIAN
                            VIEW.RowFilter = "NAME LIKE '%" & textToSearch & "%' OR SPECIALIZATION LIKE '%" & textToSearch & "%' OR MEDINSTITUTE_NAME LIKE '%" & textToSearch & "%' OR ADDRESS LIKE '%" & textToSearch & "%' OR COMMENTS LIKE '%" & textToSearch & "%'"
                        Case modVAR.eTABLETYPE_GUIDS.BY_MEDICINE
                            VIEW.RowFilter = "NAME LIKE '%" & textToSearch & "%' OR MEDTYPE LIKE '%" & textToSearch & "%' OR CONCENTRATION LIKE '%" & textToSearch & "%' OR COMMENTS LIKE '%" & textToSearch & "%'"
                        Case modVAR.eTABLETYPE_GUIDS.BY_MEDICINE_ENTRIES
                            VIEW.RowFilter = "NAME LIKE '%" & textToSearch & "%' OR MEDTYPE LIKE '%" & textToSearch & "%' OR CONCENTRATION LIKE '%" & textToSearch & "%' OR COMMENTS LIKE '%" & textToSearch & "%'"
                        Case modVAR.eTABLETYPE_GUIDS.BY_FILES
                            VIEW.RowFilter = "FILENAME LIKE '%" & textToSearch & "%' OR COMMENTS LIKE '%" & textToSearch & "%'"
                        Case modVAR.eTABLETYPE_GUIDS.BY_PIT
                            VIEW.RowFilter = "PIT_NAME LIKE '%" & textToSearch & "%' OR PIT_UNIT LIKE '%" & textToSearch & "%' OR PIT_COMMENTS LIKE '%" & textToSearch & "%'"
                        Case Else
                            VIEW = Nothing
                            ' VIEW is cleared before the throw. The Catch then shows the message
                            ' and clears it again, so the caller receives Nothing.
                            Throw New Exception("Search query on table is not supported.")
                    End Select
                Else
                    VIEW = Nothing
                End If
            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            VIEW = Nothing

        End Try

        Return VIEW

    End Function


#End Region

End Class
