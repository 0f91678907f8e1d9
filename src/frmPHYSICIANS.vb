' Manages the physician list of the currently selected person. It loads rows into the list view
' and offers add, edit, delete, duplicate, copy to another person, email, and vCard import and
' export. Actions that change data call pLOAD_PHYSICIANS to rebuild the list from the database,
' re-select the affected row by the GUID kept in each item's Tag, and call pUPDATE_CONTROLS to set
' button states from the selection count. The add/edit dialog is driven through
' sV.PHYSICIAN_EVENTS, whose event type (and GUID, when editing) is set before the dialog is
' shown. Load authenticates the selected person first and closes the form without loading if that
' fails.
Imports System.Data.SqlServerCe
Imports System.Reflection

Public Class frmPHYSICIANS

#Region "Private procedures & functions"

  ''' <summary>
  ''' Rebuilds the list from the reader that dbPhysician_GetAll leaves in sV.DATA.DB_Reader. Items
  ''' are gathered in an array and added with one AddRange, then sorted and resized, and the reader
  ''' is closed and set to Nothing. If the reader is Nothing, the list is left as it was.
  ''' </summary>
  Private Sub pLOAD_PHYSICIANS()
    ' Drives the outer loop over every result set the reader returns; NextResult returns False
    ' after the last one, which ends the loop.
    Dim bFETCH_ALL As Boolean = True

    Try
      dbPhysician_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)

      If sV.DATA.DB_Reader IsNot Nothing Then
        Dim lstVWITEM_PHYSICIAN As ListViewItem
        ' The array starts with one empty slot, and slot 0 being Nothing means no rows yet. The
        ' first row fills slot 0 and each later row grows the array by one first, so three rows
        ' leave upper bounds 0, 1, then 2.
        Dim alstVWITEMS(0) As ListViewItem

        lstPHYSICIANS.Items.Clear()
        While bFETCH_ALL
          While sV.DATA.DB_Reader.Read()
            If (Not alstVWITEMS(0) Is Nothing) Then
              ReDim Preserve alstVWITEMS(alstVWITEMS.GetUpperBound(0) + 1)
            End If

            lstVWITEM_PHYSICIAN = New ListViewItem(Decrypt(sV.DATA.DB_Reader("NAME")).ToArray())
            lstVWITEM_PHYSICIAN.Name = "PHYSICIAN"
            ' The GUID in Tag is how the edit, delete, copy, duplicate, email and export actions
            ' find the database row behind an item.
            lstVWITEM_PHYSICIAN.Tag = sV.DATA.DB_Reader("GUID")

            ' A DBNull specialization gets an empty subitem so the institute still lands in the
            ' third column.
            If sV.DATA.DB_Reader("SPECIALIZATION") IsNot DBNull.Value Then
              lstVWITEM_PHYSICIAN.SubItems.Add(Decrypt(sV.DATA.DB_Reader("SPECIALIZATION"))).Name = "SPECIALIZATION"
            Else
              lstVWITEM_PHYSICIAN.SubItems.Add("").Name = "SPECIALIZATION"
            End If

            ' Subitem order (name, specialization, institute) must match the column order added in
            ' frmPHYSICIANS_Load.
            lstVWITEM_PHYSICIAN.SubItems.Add(Decrypt(sV.DATA.DB_Reader("MEDINSTITUTE_NAME"))).Name = "INSTITUTE"

            alstVWITEMS(alstVWITEMS.GetUpperBound(0)) = lstVWITEM_PHYSICIAN
            lstVWITEM_PHYSICIAN = Nothing
          End While

          bFETCH_ALL = sV.DATA.DB_Reader.NextResult()
        End While

        ' AddRange runs only when at least one row was read; with no rows the list stays empty
        ' after the Clear above.
        If (Not alstVWITEMS(0) Is Nothing) Then
          lstPHYSICIANS.Items.AddRange(alstVWITEMS)
        End If
        alstVWITEMS = Nothing

        ' Sorts by column 0, the physician name, ascending, after all items are in place.
        lstPHYSICIANS.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
        lstPHYSICIANS.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        sV.DATA.DB_Reader.Close()
        sV.DATA.DB_Reader = Nothing
      End If

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Fills the copy submenu with every person except the selected one. Each item's Tag holds that
  ''' person's GUID as text, and its Click is routed to mnuNODE_Click, which reads that Tag.
  ''' </summary>
  Private Sub pLOAD_PERSONS()
    Dim tsmItem As ToolStripMenuItem
    Dim atsmItems() As ToolStripMenuItem

    Try
      ' Clearing first keeps repeated calls, such as the one after a duplicate, from stacking
      ' entries.
      mnuCOPYTOUSR.DropDownItems.Clear()

      dbPerson_GetAll()

      If (Not sV.PERSONS Is Nothing) Then
        ReDim atsmItems(0)

        For iCt As Integer = 0 To sV.PERSONS.Count - 1
          If (sV.PERSONS(iCt).GUID <> sV.CUR_GUID.SELECTED_PERSON_GUID) Then
            If (Not atsmItems(0) Is Nothing) Then
              ReDim Preserve atsmItems(atsmItems.GetUpperBound(0) + 1)
            End If

            tsmItem = New ToolStripMenuItem(sV.PERSONS(iCt).NAME.ToArray())
            tsmItem.Name = "NAME"
            tsmItem.Tag = sV.PERSONS(iCt).GUID.ToString()
            atsmItems(atsmItems.GetUpperBound(0)) = tsmItem
            AddHandler tsmItem.Click, AddressOf mnuNODE_Click
            tsmItem = Nothing
          End If
        Next

        ' When the selected person is the only one, no items are added and the submenu stays
        ' empty; the right-click handler then disables it.
        If (Not atsmItems(0) Is Nothing) Then
          mnuCOPYTOUSR.DropDownItems.AddRange(atsmItems)
        End If
        atsmItems = Nothing
      End If

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Edit needs exactly one selected item, while delete and export accept one or more; with none
  ''' selected all three are disabled. Each Enabled property is written only when its value changes.
  ''' </summary>
  Private Sub pUPDATE_CONTROLS()
    If (lstPHYSICIANS.SelectedItems.Count = 1) Then
      If (Not btnUPDATE.Enabled) Then btnUPDATE.Enabled = True
      If (Not btnDEL.Enabled) Then btnDEL.Enabled = True
      If (Not btnEXP.Enabled) Then btnEXP.Enabled = True

    ElseIf (lstPHYSICIANS.SelectedItems.Count > 1) Then
      If (btnUPDATE.Enabled) Then btnUPDATE.Enabled = False
      If (Not btnDEL.Enabled) Then btnDEL.Enabled = True
      If (Not btnEXP.Enabled) Then btnEXP.Enabled = True

    ElseIf (lstPHYSICIANS.SelectedItems.Count = 0) Then
      If (btnUPDATE.Enabled) Then btnUPDATE.Enabled = False
      If (btnDEL.Enabled) Then btnDEL.Enabled = False
      If (btnEXP.Enabled) Then btnEXP.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Edits the first selected item in list order. Its GUID and the EDIT event are handed to the
  ''' dialog through sV.PHYSICIAN_EVENTS, and after any result other than Cancel the list is
  ''' reloaded and that GUID re-selected.
  ''' </summary>
  Private Sub pPHYSICIAN_UPDATE()
    Dim frmPHYS As New frmPHYSICIAN_AE
    Dim eRESULT As DialogResult
    Dim iCt As Integer
    Dim pGuid As Guid = Guid.Empty

    Try
      For iCt = 0 To lstPHYSICIANS.Items.Count - 1
        If (lstPHYSICIANS.Items(iCt).Selected) Then
          pGuid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())
          Exit For
        End If
      Next

      ' With nothing selected, pGuid stays empty and no dialog opens.
      If (pGuid = Guid.Empty) Then Return

      ' These two values must be set before ShowDialog, since they are what the dialog is given to
      ' work on.
      sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID = pGuid
      sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.EDIT
      eRESULT = frmPHYS.ShowDialog(Me)

      If (Not frmPHYS.IsDisposed) Then frmPHYS.Dispose()

      If (eRESULT <> DialogResult.Cancel) Then
        Call pLOAD_PHYSICIANS()

        ' Lets pending window messages run so the rebuilt list is processed before the selection
        ' is set.
        Application.DoEvents()

        If (lstPHYSICIANS.Items.Count > 0) Then
          Dim pFoundGuid As Guid

          For iCt = 0 To lstPHYSICIANS.Items.Count - 1
            pFoundGuid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())
            If (pFoundGuid = pGuid) Then
              lstPHYSICIANS.Items(iCt).Selected = True
              Exit For 'Exit out of the loop when found
            End If
          Next
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub btnUPDATE_Click(sender As System.Object, e As System.EventArgs) Handles btnUPDATE.Click
    Call pPHYSICIAN_UPDATE()
  End Sub

  ''' <summary>
  ''' Opens the dialog in ADD mode. After any result other than Cancel it reads back
  ''' sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID, reloads the list and selects the row whose Tag matches
  ''' that GUID.
  ''' </summary>
  Private Sub pPHYSICIAN_NEW()
    Dim frmPHYS As New frmPHYSICIAN_AE
    Dim eRESULT As DialogResult

    Try
      sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.ADD
      eRESULT = frmPHYS.ShowDialog(Me)

      If (Not frmPHYS.IsDisposed) Then frmPHYS.Dispose()

      If (eRESULT <> DialogResult.Cancel) Then
        Dim pGuid As Guid = sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID

        If (pGuid.ToString() IsNot Nothing) Then
          Call pLOAD_PHYSICIANS()

          Application.DoEvents()

          If (lstPHYSICIANS.Items.Count > 0) Then
            Dim pFoundGuid As Guid

            ' Unlike the edit path, this loop does not stop at the first match and scans every
            ' item.
            For iCt As Integer = 0 To lstPHYSICIANS.Items.Count - 1
              pFoundGuid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())
              If (pFoundGuid = pGuid) Then
                lstPHYSICIANS.Items(iCt).Selected = True
              End If
            Next
          End If
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub btnADD_Click(sender As System.Object, e As System.EventArgs) Handles btnADD.Click
    Call pPHYSICIAN_NEW()
  End Sub

  ''' <summary>
  ''' Deletes with confirmation. With one item selected, the prompt names it, a return value of 1
  ''' from dbPhysician_Delete counts as success, and the list is reloaded. With several selected,
  ''' the prompt gives the count and rows are deleted in list order.
  ''' </summary>
  Private Sub pPHYSICIAN_DELETE()
    Dim bFOUND As Boolean = False
    Dim bDELETED As Boolean
    Dim iCt, iRESULT As Integer
    Dim eRESULT As DialogResult

    Try
      If (lstPHYSICIANS.SelectedItems.Count = 1) Then
        'Get selected index
        For iCt = 0 To lstPHYSICIANS.Items.Count - 1
          If (lstPHYSICIANS.Items(iCt).Selected) Then
            bFOUND = True
            Exit For
          End If
        Next

        If (Not bFOUND) Then Return

        ' The % placeholder in the translated text is replaced with the physician's displayed
        ' name.
        eRESULT = MessageBox.Show(pDisplayText("Are you sure you want to delete '%' from the database?", 156).Replace("%", lstPHYSICIANS.Items(iCt).Text) + ControlChars.NewLine + _
                                  ControlChars.NewLine + _
                                  pDisplayText("Please note that this action cannot be undone!", 109), pDisplayText("Warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

        If (eRESULT = DialogResult.Yes) Then
          Dim pGuid As Guid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())

          iRESULT = dbPhysician_Delete(pGuid)

          If (iRESULT = 1) Then
            Call pUPDATE_CONTROLS()
            Call pLOAD_PHYSICIANS()

            Application.DoEvents()
          End If

          Call pUPDATE_CONTROLS()
        End If

      ElseIf (lstPHYSICIANS.SelectedItems.Count > 1) Then
        ' Here % becomes the number of selected items, so three selected read as "delete 3
        ' physician(s)".
        eRESULT = MessageBox.Show(pDisplayText("You are about to delete % physician(s). Proceed?", 557).Replace("%", lstPHYSICIANS.SelectedItems.Count.ToString()) + ControlChars.NewLine + _
                                  ControlChars.NewLine + _
                                  pDisplayText("Please note that this action cannot be undone!", 109), pDisplayText("Warning", 110), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)

        If (eRESULT = DialogResult.Yes) Then
          Cursor = Cursors.WaitCursor

          bDELETED = False
          ' Stops at the first delete that does not return 1. For example, with three selected and
          ' the second failing, only the first is removed, and the list is still reloaded because
          ' bDELETED is True.
          For iCt = 0 To lstPHYSICIANS.Items.Count - 1
            If (lstPHYSICIANS.Items(iCt).Selected) Then
              Dim pGuid As Guid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())

              iRESULT = dbPhysician_Delete(pGuid)

              If (iRESULT <> 1) Then
                Exit For
              Else
                bDELETED = True
              End If
            End If
          Next

          If (bDELETED) Then
            Call pLOAD_PHYSICIANS()

            Application.DoEvents()
          End If

          Call pUPDATE_CONTROLS()

          Cursor = Cursors.Default
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub btnDEL_Click(sender As System.Object, e As System.EventArgs) Handles btnDEL.Click
    Call pPHYSICIAN_DELETE()
  End Sub

  ''' <summary>
  ''' Form-level shortcuts: Esc closes, Delete deletes, F4 adds and F2 edits, through the same
  ''' procedures as the buttons.
  ''' </summary>
  Private Sub frmPHYSICIANS_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    If (e.KeyCode = Keys.Escape) Then
      Me.Close()
    ElseIf (e.KeyCode = Keys.Delete) Then
      Call pPHYSICIAN_DELETE()
    ElseIf (e.KeyCode = Keys.F4) Then
      Call pPHYSICIAN_NEW()
    ElseIf (e.KeyCode = Keys.F2) Then
      Call pPHYSICIAN_UPDATE()
    End If
  End Sub

  ''' <summary>
  ''' Translates captions through pDisplayText, builds the three columns, then loads data only if
  ''' pAuthenticate accepts the selected person. Otherwise it sets Cancel as the result and returns
  ''' before Show.
  ''' </summary>
  Private Sub frmPHYSICIANS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    ' The small image list is taken from the main form's imgLWITEMSIZE.
    lstPHYSICIANS.SmallImageList = frmMAIN.imgLWITEMSIZE

    Me.Text = pDisplayText(Me.Text, 148)

    ' Column order here matches the subitem order written by pLOAD_PHYSICIANS.
    lstPHYSICIANS.Columns.Add(pDisplayText("Physicians", 5)).Name = "COL_PHYSICIANS"
    lstPHYSICIANS.Columns.Add(pDisplayText("Specialization", 149)).Name = "COL_SPEC"
    lstPHYSICIANS.Columns.Add(pDisplayText("Med. Institute", 147)).Name = "COL_MEDINST"

    btnADD.Text = pDisplayText(btnADD.Text, 137)
    btnUPDATE.Text = pDisplayText(btnUPDATE.Text, 328)
    btnDEL.Text = pDisplayText(btnDEL.Text, 68)

    mnuCOPYTOUSR.Text = pDisplayText(mnuCOPYTOUSR.Text, 539)
    mnuDUP.Text = pDisplayText(mnuDUP.Text, 540)
    mnuSEML.Text = pDisplayText(mnuSEML.Text, 541)

    btnIMP.Text = pDisplayText(btnIMP.Text, 542)
    btnEXP.Text = pDisplayText(btnEXP.Text, 543)

    If (pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me)) Then
      Call pLOAD_PHYSICIANS()
      Call pLOAD_PERSONS()

      ' Selecting the first row before pUPDATE_CONTROLS lets edit, delete and export start enabled
      ' when the list is not empty.
      If (lstPHYSICIANS.Items.Count > 0) Then
        lstPHYSICIANS.Items(0).Selected = True
      End If

      Call pUPDATE_CONTROLS()
    Else
      Me.DialogResult = DialogResult.Cancel

      Me.Close()
      Return
    End If

    Me.Show()
    ' Focus goes to the list so the arrow keys act on it at once.
    lstPHYSICIANS.Focus()
  End Sub

  ''' <summary>
  ''' Copies the selected physicians to the person of the clicked menu item. A physician that
  ''' person already has counts as not copied.
  ''' </summary>
  Private Sub mnuNODE_Click(sender As System.Object, e As System.EventArgs)
    ' The target GUID comes from the Tag written in pLOAD_PERSONS, and the target person must pass
    ' pAuthenticate before anything is copied. Each selected physician is read in full, given the
    ' target's PERSON_GUID, and created as a new row.
    Dim gTARGET As Guid
    Dim pPhysician As sPHYSICIAN_TYPE
    Dim iOK As Integer = 0
    Dim iFAILED As Integer = 0

    Try
      gTARGET = New Guid(CType(sender, ToolStripMenuItem).Tag.ToString())
      If (Not pAuthenticate(gTARGET, Me)) Then Exit Sub

      For Each lvi As ListViewItem In lstPHYSICIANS.SelectedItems
        pPhysician = dbPhysician(New Guid(lvi.Tag.ToString()))
        pPhysician.PERSON_GUID = gTARGET
        ' A Guid.Empty result counts as not copied; for example, four selected with one empty
        ' result reports 3 copied and 1 not copied.
        If (dbPhysician_Create(pPhysician, True) <> Guid.Empty) Then iOK += 1 Else iFAILED += 1
      Next

      MessageBox.Show(String.Concat(pDisplayText("Number of records copied", 151), ": ", iOK, ControlChars.NewLine, _
                                    pDisplayText("Number of records not copied", 152), ": ", iFAILED), _
                      mnuCOPYTOUSR.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Duplicates the first selected physician under the same person, with "Copy of " in front of the
  ''' name. It then reloads, selects the new row by its GUID, and refreshes the persons menu and
  ''' buttons.
  ''' </summary>
  Private Sub mnuDUP_Click(sender As System.Object, e As System.EventArgs) Handles mnuDUP.Click
    Dim bFOUND As Boolean
    Dim iCt As Integer
    Dim pSrcPhysician As sPHYSICIAN_TYPE = Nothing
    Dim pPhysicianGuid As Guid = Guid.Empty
    Dim sPhyName As String

    Try
      bFOUND = False
      For iCt = 0 To lstPHYSICIANS.Items.Count - 1
        If (lstPHYSICIANS.Items(iCt).Selected) Then
          bFOUND = True
          Exit For
        End If
      Next

      If (bFOUND) Then
        Dim pGuid As Guid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())

        pSrcPhysician = dbPhysician(pGuid)

        sPhyName = pSrcPhysician.NAME
        sPhyName = String.Concat("Copy of ", sPhyName)
        ' For example, a 45-character name becomes 53 characters with the prefix and is cut to its
        ' first 49.
        If (sPhyName.Length > 50) Then
          sPhyName = sPhyName.Substring(0, 49)
        End If

        pSrcPhysician.NAME = sPhyName

        ' dbPhysician_Create returns Guid.Empty on failure, and that value is what chooses between
        ' the success and error messages below.
        pPhysicianGuid = dbPhysician_Create(pSrcPhysician, True)

        If (pPhysicianGuid <> Guid.Empty) Then
          ' iCt still points at the source item, so its name is the one shown in the message.
          MessageBox.Show(pDisplayText("The record '%' was duplicated successfully.", 154).Replace("%", lstPHYSICIANS.Items(iCt).Text), pDisplayText("Duplicate record", 73), _
                          MessageBoxButtons.OK, MessageBoxIcon.Information)

          Call pLOAD_PHYSICIANS()

          Application.DoEvents()

          If (lstPHYSICIANS.Items.Count > 0) Then
            Dim pFoundGuid As Guid

            For iCt = 0 To lstPHYSICIANS.Items.Count - 1
              pFoundGuid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())

              If (pFoundGuid = pPhysicianGuid) Then
                lstPHYSICIANS.Items(iCt).Selected = True
                Exit For
              End If
            Next
          End If

          Call pLOAD_PERSONS()
          Call pUPDATE_CONTROLS()
        Else
          MessageBox.Show(pDisplayText("Record duplication has failed.", 155), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' A double click on an item waits for the mouse button to be released through pWAIT_MOUSEUP,
  ''' then opens the edit dialog. A right click shows the context menu at the pointer.
  ''' </summary>
  Private Sub lstPHYSICIANS_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstPHYSICIANS.MouseDown
    Dim iHITEM As Integer = -1
    Dim lstVWITM As ListViewItem

    Try
      lstVWITM = lstPHYSICIANS.GetItemAt(e.X, e.Y)

      ' GetItemAt returning Nothing means the click hit empty space, so a double click there does
      ' not open the editor.
      If (e.Clicks = 2 AndAlso lstPHYSICIANS.Items.Count > 0 AndAlso lstPHYSICIANS.FocusedItem IsNot Nothing AndAlso lstVWITM IsNot Nothing) Then
        Call pWAIT_MOUSEUP(lstPHYSICIANS)
        Call pPHYSICIAN_UPDATE()
      End If

      If (e.Button = Windows.Forms.MouseButtons.Right) Then
        ' This only switches the copy submenu off when it has no entries; the selection handler
        ' below turns it back on when the selection changes.
        If (mnuCOPYTOUSR.Enabled AndAlso mnuCOPYTOUSR.DropDownItems.Count = 0) Then mnuCOPYTOUSR.Enabled = False

        Application.DoEvents()

        Me.mnuPHYSICIAN.Show(lstPHYSICIANS, New Point(e.X, e.Y))
      End If

      lstVWITM = Nothing

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Duplicate and email work on a single physician, so they are enabled only for exactly one
  ''' selection, while copy works for any number above zero.
  ''' </summary>
  Private Sub lstPHYSICIANS_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstPHYSICIANS.SelectedIndexChanged
    Call pUPDATE_CONTROLS()

    If (lstPHYSICIANS.SelectedItems.Count = 0) Then
      mnuCOPYTOUSR.Enabled = False
      mnuDUP.Enabled = False
      mnuSEML.Enabled = False

    ElseIf (lstPHYSICIANS.SelectedItems.Count = 1) Then
      mnuCOPYTOUSR.Enabled = True
      mnuDUP.Enabled = True
      mnuSEML.Enabled = True

    ElseIf (lstPHYSICIANS.SelectedItems.Count > 1) Then
      mnuCOPYTOUSR.Enabled = True
      mnuDUP.Enabled = False
      mnuSEML.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Uses the first selected physician. A null or empty EMAIL shows a notice; otherwise a mailto:
  ''' link is handed to ShellOpen.
  ''' </summary>
  Private Sub mnuSEML_Click(sender As System.Object, e As System.EventArgs) Handles mnuSEML.Click
    Dim bFOUND As Boolean
    Dim iCt As Integer
    Dim pSrcPhysician As sPHYSICIAN_TYPE = Nothing

    Try
      bFOUND = False
      For iCt = 0 To lstPHYSICIANS.Items.Count - 1
        If (lstPHYSICIANS.Items(iCt).Selected) Then
          bFOUND = True
          Exit For
        End If
      Next

      If (bFOUND) Then
        Dim pPhyGuid As Guid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())

        pSrcPhysician = dbPhysician(pPhyGuid)

        If (String.IsNullOrEmpty(pSrcPhysician.EMAIL)) Then
          MessageBox.Show(pDisplayText("No email address is available.", 505), "MedRec", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
          ShellOpen(String.Concat("mailto:", pSrcPhysician.EMAIL))
        End If

        pSrcPhysician = Nothing
      End If

    Catch ex As Exception
      MessageBox.Show(String.Concat(ex.Message, ControlChars.NewLine, ControlChars.NewLine, "[", ex.Source, "/", ex.TargetSite.Name, "]"), String.Concat(Me.Name, ".", MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Writes one vCard file per selected physician into a folder the user picks, naming each file
  ''' after the physician's NAME. iSUM counts only the files for which WriteCVF returned True.
  ''' </summary>
  Private Sub btnEXP_Click(sender As System.Object, e As System.EventArgs) Handles btnEXP.Click
    'Export VCF data
    Dim frmDIALOG As New Windows.Forms.FolderBrowserDialog
    Dim iCt, iSUM As Integer
    Dim pPhy As sPHYSICIAN_TYPE = Nothing

    frmDIALOG.RootFolder = Environment.SpecialFolder.Desktop
    ' The dialog opens in the last folder used, passed through GetValidFolder; import and export
    ' share this setting.
    frmDIALOG.SelectedPath = GetValidFolder(My.Settings.LastOpenFilePath)
    frmDIALOG.Description = pDisplayText("Select the folder where the files are to be saved.", 533)
    frmDIALOG.ShowNewFolderButton = True

    If (frmDIALOG.ShowDialog() = DialogResult.OK) Then
      For iCt = 0 To lstPHYSICIANS.Items.Count - 1
        If (lstPHYSICIANS.Items(iCt).Selected) Then
          Dim pPhyGuid As Guid = New Guid(lstPHYSICIANS.Items(iCt).Tag.ToString())
          Dim vCARD As clsVCard

          pPhy = dbPhysician(pPhyGuid)

          vCARD = New clsVCard

          'Vcard data
          vCARD.Name = pPhy.NAME
          vCARD.Address = pPhy.ADDRESS
          vCARD.JobTitle = pPhy.SPECIALIZATION
          vCARD.Organization = pPhy.MEDINSTITUTE
          vCARD.Phone = pPhy.TEL
          vCARD.Email = pPhy.EMAIL

          pPhy = Nothing

          ' The path is built as folder + "\" + name + ".vcf", so a physician named Smith is
          ' written as Smith.vcf in the chosen folder.
          If (vCARD.WriteCVF(String.Concat(frmDIALOG.SelectedPath, "\", vCARD.Name, ".vcf"))) Then
            iSUM += 1
          End If

          vCARD = Nothing
        End If
      Next

      ' The path is saved only when the dialog returned OK, so cancelling keeps the previous
      ' folder.
      My.Settings.LastOpenFilePath = frmDIALOG.SelectedPath

      MessageBox.Show(String.Concat(pDisplayText("Export finished.", 275), " VCF: ", iSUM.ToString(), " ", pDisplayText("Files", 13)), "MedRec", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

    frmDIALOG.Dispose()
    frmDIALOG = Nothing
  End Sub

  ''' <summary>
  ''' Imports every .vcf file in the chosen folder as a new physician of the selected person.
  ''' IO.Directory.GetFiles with only a path lists just the top folder, not subfolders.
  ''' </summary>
  Private Sub btnIMP_Click(sender As System.Object, e As System.EventArgs) Handles btnIMP.Click
    Dim frmDIALOG As New Windows.Forms.FolderBrowserDialog
    Dim sDirName As String
    Dim asFiles() As String = Nothing
    Dim iSUM, iSUM_FAILED As Integer

    frmDIALOG.RootFolder = Environment.SpecialFolder.Desktop
    frmDIALOG.SelectedPath = GetValidFolder(My.Settings.LastOpenFilePath)
    frmDIALOG.Description = pDisplayText("Select the folder where the files are located.", 508)
    frmDIALOG.ShowNewFolderButton = False

    If (frmDIALOG.ShowDialog() = DialogResult.OK) Then
      iSUM_FAILED = 0 : iSUM = 0
      asFiles = IO.Directory.GetFiles(frmDIALOG.SelectedPath)

      For Each sDirName In asFiles
        ' The extension is lowercased, so .VCF and .vcf both match, and files with any other
        ' extension are skipped without being counted. For example, a.vcf, b.VCF and notes.txt,
        ' with b failing to read, report 1 imported and 1 not imported.
        Select Case GetFileExtension(sDirName).ToLower()
          Case ".vcf"
            'Read VCARD
            Dim vCARD As New clsVCard

            If (vCARD.ReadCVF(sDirName)) Then
              ' Fields from the card map to the record as Name to NAME, JobTitle to
              ' SPECIALIZATION, Organization to MEDINSTITUTE, Address to ADDRESS, Email to EMAIL
              ' and Phone to TEL, the same pairs the export writes.
              Dim pPhyGuid As Guid = dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID, _
                                                                                  .NAME = vCARD.Name, _
                                                                                  .SPECIALIZATION = vCARD.JobTitle, _
                                                                                  .MEDINSTITUTE = vCARD.Organization, _
                                                                                  .ADDRESS = vCARD.Address, _
                                                                                  .EMAIL = vCARD.Email, _
                                                                                  .TEL = vCARD.Phone}, True)

              If (pPhyGuid = Guid.Empty) Then
                iSUM_FAILED += 1
              Else
                iSUM += 1
              End If
            Else
              iSUM_FAILED += 1
            End If
        End Select
      Next

      My.Settings.LastOpenFilePath = frmDIALOG.SelectedPath

      MessageBox.Show(String.Concat(pDisplayText("Import finished.", 528), _
                                     ControlChars.NewLine, _
                                     pDisplayText("Files imported", 531), ": ", iSUM.ToString(), _
                                     ControlChars.NewLine, _
                                     pDisplayText("Files not imported", 532), ": ", iSUM_FAILED.ToString()), "MedRec", MessageBoxButtons.OK, MessageBoxIcon.Information)

      ' The list is reloaded only when at least one record was added.
      If (iSUM > 0) Then
        Call pLOAD_PHYSICIANS()
        Call pUPDATE_CONTROLS()
      End If
    End If

    frmDIALOG.Dispose()
    frmDIALOG = Nothing
  End Sub
#End Region

End Class
