Public Class frmMEDICINE

    ''' <summary>
    ''' Holds the header that currently shows a sort marker. The "&gt; " or "&lt; " prefix on its
    ''' text is the only record of the current order, and Substring(2) strips exactly those two
    ''' characters, so header text must only ever be prefixed here.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    Private Sub pLOAD_MEDICINE()

        ' Created  : 01-06-2011
        ' Purpose  : BL function to load MEDICINE properties and data to the form.
        '
        ' Revision : 
        ' 04 Jul 2011 - added paramters for the calls to the dbMED functions. 
        ' 30 Dec 2012 - decrypt medicine name and add new result block to read the medicine type and class  

        Dim bSuccess As Boolean = True
        Try

            ' load the data
            dbMedicine_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)
            If sV.DATA.DB_Reader IsNot Nothing Then

                Dim lstItem As ListViewItem
                ' Starts as one empty slot. mliARR(0) being Nothing marks "no rows yet", so the
                ' array grows only after the first slot is filled. After three rows the upper
                ' bound is 2, and an empty result leaves slot 0 Nothing, so AddRange is skipped.
                Dim mliARR As ListViewItem() = New ListViewItem(0) {}

                ' clear listview items
                lstMEDICINE.Items.Clear()

                ' Always LOOP through the collection of result sets 
                While bSuccess

                    ' LOOP through the records in the result set
                    While sV.DATA.DB_Reader.Read

                        ' redim preservation of the array
                        If mliARR(0) IsNot Nothing Then ReDim Preserve mliARR(mliARR.GetUpperBound(0) + 1)

                        ' create new listviewitem
                        lstItem = New ListViewItem(New String(Decrypt(sV.DATA.DB_Reader.Item("NAME")).ToArray))
                        lstItem.Name = "MEDICINE"
                        ' Every handler finds records through New Guid(Tag.ToString), so Tag must
                        ' keep a value whose string form parses as a GUID.
                        lstItem.Tag = sV.DATA.DB_Reader.Item("GUID")

                        ' handling of null columns
                        lstItem.SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("CONCENTRATION"))).Name = "CONCENTRATION"
                        ' MEDTYPE and MEDCLASS may be DBNull. An empty subitem is added instead,
                        ' so every row keeps four subitems in the same order as the columns added
                        ' in the Load handler.
                        If sV.DATA.DB_Reader("MEDTYPE") IsNot DBNull.Value Then
                            lstItem.SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE"))).Name = "MEDTYPE"
                        Else : lstItem.SubItems.Add("").Name = "MEDTYPE"
                        End If
                        If sV.DATA.DB_Reader("MEDCLASS") IsNot DBNull.Value Then
                            lstItem.SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("MEDCLASS"))).Name = "MEDCLASS"
                        Else : lstItem.SubItems.Add("").Name = "MEDCLASS"
                        End If
                        ' add listviewitem to array
                        mliARR(mliARR.GetUpperBound(0)) = lstItem
                        lstItem = Nothing
                    End While

                    ' Moves the reader to the next result set. The outer loop ends when NextResult
                    ' returns False, so rows from every set the query returns are gathered into
                    ' one list.
                    bSuccess = sV.DATA.DB_Reader.NextResult
                End While

                ' add array with records to listview
                If mliARR(0) IsNot Nothing Then

                    lstMEDICINE.Items.AddRange(mliARR)

                End If
                mliARR = Nothing
                ' Each reload re-sorts by the first column ascending, whatever column the user
                ' last clicked.
                lstMEDICINE.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
                lstMEDICINE.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                ' Closes the shared reader and clears it, so the next database call does not find
                ' this one still open.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Change needs exactly one selected row, and Remove needs at least one. The checks avoid
    ''' setting a button to the state it is already in.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()

        ' Created  : 01-06-2011
        ' Purpose  : BL function to set the state of the form controls.
        '
        ' Revision : 
        ' 04 Jul 2011 - added code to change state of change and delete buttons

        ' only enable control buttons if a row is selection
        ' enable details change button if there is a single row selection
        If lstMEDICINE.SelectedItems.Count = 1 Then

            ' enable controls 
            If Not btnUPDATE.Enabled Then btnUPDATE.Enabled = True
            If Not btnDEL.Enabled Then btnDEL.Enabled = True

            ' disable details change button if there are multiple row selection 
            ' but allow medicine deletion
        ElseIf lstMEDICINE.SelectedItems.Count > 1 Then

            If btnUPDATE.Enabled Then btnUPDATE.Enabled = False
            If Not btnDEL.Enabled Then btnDEL.Enabled = True

            ' disable controls if there are no active selection
        ElseIf lstMEDICINE.SelectedItems.Count = 0 Then

            If btnUPDATE.Enabled Then btnUPDATE.Enabled = False
            If btnDEL.Enabled Then btnDEL.Enabled = False

        End If

    End Sub

    Private Sub pMEDUPDATE()

        ' Created  : 01-06-2011
        ' Purpose  : BL function to create new records and edit existing records.

        Dim dlgRes As DialogResult
        Dim iLoop As Integer
        Dim gMED As Guid = Guid.Empty
        Dim mEDIT As New frmMEDICINE_AE

        Try

            ' get the GUID of the record selected
            For iLoop = 0 To lstMEDICINE.Items.Count - 1
                If lstMEDICINE.Items(iLoop).Selected = True Then
                    ' Takes the first selected row in list order. F2 and double-click reach here
                    ' even when several rows are selected, and then only that first row is edited.
                    gMED = New Guid(lstMEDICINE.Items(iLoop).Tag.ToString)
                    Exit For
                End If
            Next

            ' exit the sub if no selection is found
            If gMED = Guid.Empty Then Exit Sub

            ' pass on the events variables
            sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID = gMED
            ' frmMEDICINE_AE gets its record and mode only through sV.MEDICINE_EVENTS, so both
            ' must be set before ShowDialog.
            sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.EDIT

            ' display form
            dlgRes = mEDIT.ShowDialog(Me)
            ' The dialog is disposed before the list is touched, whether the user confirmed or
            ' cancelled.
            If Not mEDIT.IsDisposed Then mEDIT.Dispose()

            ' add item and select and reload listview after cancel if OK
            If dlgRes <> Windows.Forms.DialogResult.Cancel Then

                ' Reloading clears the list and with it the selection, so the edited row is found
                ' again by its GUID.
                pLOAD_MEDICINE()

                ' Lets the list finish processing the reload before rows are selected.
                Application.DoEvents()
                If lstMEDICINE.Items.Count > 0 Then

                    Dim gcurrMED As Guid

                    For iLoop = 0 To lstMEDICINE.Items.Count - 1

                        gcurrMED = New Guid(lstMEDICINE.Items(iLoop).Tag.ToString)
                        If gcurrMED = gMED Then

                            lstMEDICINE.Items(iLoop).Selected = True

                        End If

                    Next iLoop

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                String.Concat(Me.Name, ".", System.Reflection.MethodBase.GetCurrentMethod.Name), _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub pMED_NEW()

        ' Created  : 14-11-2011
        ' Purpose  : BL function to load form and records of the medication record
        '
        ' Revision : 
        ' 23 NOV 2011 - standardized naming convention
        ' 27 DEC 2011 - added code to select new item after return after DialogResult.Ok

        Dim mEdit As New frmMEDICINE_AE
        Dim dlgRes As DialogResult
        Dim cGuid As Guid

        Try

            ' store all medication record events in the events record 
            sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.ADD

            ' load medication form and await user response with record info
            dlgRes = mEdit.ShowDialog(Me)

            ' close form if not already by user response
            If Not mEdit.IsDisposed Then mEdit.Dispose()
            mEdit = Nothing

            ' if record change was OK, retrieve record guid for later finding
            If dlgRes <> Windows.Forms.DialogResult.Cancel Then

                With sV.MEDICINE_EVENTS

                    ' The GUID is read back from the shared events record after the dialog closes
                    ' and is taken as the new record's id when reselecting it.
                    cGuid = .MEDICINE_CUR_GUID

                    If cGuid.ToString IsNot Nothing Then

                        ' ...reload the listview of information for the node selected
                        pLOAD_MEDICINE()

                        ' ...focus new addition
                        Application.DoEvents()
                        If lstMEDICINE.Items.Count > 0 Then

                            For i As Integer = 0 To lstMEDICINE.Items.Count - 1

                                Dim nGuid As Guid = New Guid(lstMEDICINE.Items(i).Tag.ToString)
                                If nGuid = cGuid Then lstMEDICINE.Items(i).Selected = True

                            Next

                        End If

                    End If

                End With

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub btnADD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnADD.Click
        pMED_NEW()
    End Sub

    Private Sub pMED_DELETE()

        ' Created  : 01-06-2011
        ' Purpose  : BL function to delete existing records.
        '
        ' Revision : 
        ' 05 Jul 2011 - added code to change cursor to busy

        Dim bExists, bCnt As Boolean
        Dim iOutCome, iLoop As Integer
        Dim dlgRes As DialogResult
        Dim gMED As Guid

        Try

            ' The single-row prompt names the record, while the multi-row prompt gives only the
            ' count. With nothing selected, neither branch runs.
            If lstMEDICINE.SelectedItems.Count = 1 Then
                bExists = False

                ' ...hunt down the particular medication record being viewed
                For iLoop = 0 To lstMEDICINE.Items.Count - 1

                    If lstMEDICINE.Items(iLoop).Selected = True Then

                        bExists = True
                        Exit For

                    End If

                Next
                If bExists = False Then

                    Exit Sub

                Else

                    ' ...is the end user sure?
                    dlgRes = MessageBox.Show(pDisplayText("Are you sure you want to delete '%' from the database?", 108).Replace("%", lstMEDICINE.Items(iLoop).Text) & vbNewLine & vbNewLine & pDisplayText("Please note that this action cannot be undone!", 109), pDisplayText("Warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                    If dlgRes = Windows.Forms.DialogResult.Yes Then

                        ' ...delete the record
                        gMED = New Guid(lstMEDICINE.Items(iLoop).Tag.ToString)
                        iOutCome = dbMedicine_Delete(gMED)

                        ' ...update inforamation to end user on the events and actions of the system
                        If iOutCome = 1 Then

                            pUPDATE_CONTROLS()
                            pLOAD_MEDICINE()
                            Application.DoEvents()

                        End If

                        ' Runs on failure as well, so the button state always matches the
                        ' selection after the prompt.
                        pUPDATE_CONTROLS()

                    End If

                End If

            ElseIf lstMEDICINE.SelectedItems.Count > 1 Then
                dlgRes = MessageBox.Show(pDisplayText("You are about to delete % medicine entry(ies). Proceed?", 237).Replace("%", lstMEDICINE.SelectedItems.Count.ToString) & vbNewLine & vbNewLine & pDisplayText("Please note that this action cannot be undone!", 109), pDisplayText("Warning", 110), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)

                ' The prompt offers Yes, No and Cancel. Only Yes deletes, and No and Cancel both
                ' do nothing.
                If dlgRes = Windows.Forms.DialogResult.Yes Then

                    Me.Cursor = Cursors.WaitCursor
                    bCnt = False

                    ' ...hunt down the particular medication record being viewed
                    For iLoop = 0 To lstMEDICINE.Items.Count - 1

                        If lstMEDICINE.Items(iLoop).Selected = True Then

                            ' ...delete the record and update flag
                            gMED = New Guid(lstMEDICINE.Items(iLoop).Tag.ToString)
                            iOutCome = dbMedicine_Delete(gMED)

                            ' ...update inforamation to end user on the events and actions of the system
                            If iOutCome <> 1 Then

                                ' Stops at the first failed delete. Rows deleted before it stay
                                ' deleted, and bCnt is set only after a success, so the list
                                ' reloads if at least one row went.
                                Exit For

                            End If
                            bCnt = True

                        End If

                    Next

                    If bCnt = True Then

                        ' do the deed
                        pLOAD_MEDICINE()
                        Application.DoEvents()

                    End If

                    pUPDATE_CONTROLS()
                    Me.Cursor = Cursors.Default

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnDEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        pMED_DELETE()
    End Sub

    ''' <summary>
    ''' KeyPreview is set on the form, so these keys work while the list has focus. Delete, F2 and
    ''' F4 call the routines directly and do not check the button state first.
    ''' </summary>
    Private Sub frmMEDICINE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then

            ' ...close the form
            Me.Close()

        ElseIf e.KeyCode = System.Windows.Forms.Keys.Delete Then

            ' ...delete selection
            pMED_DELETE()

        ElseIf e.KeyCode = System.Windows.Forms.Keys.F2 Then

            ' ...edit selection
            pMEDUPDATE()

        ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 Then

            ' ...add new record
            pMED_NEW()

        End If

    End Sub

    ''' <summary>
    ''' Fills the "Copy to another user" submenu with every person except the one being viewed. Each
    ''' item's Tag holds that person's GUID as a string, and clicks go to mnuNODE_Click.
    ''' </summary>
    Private Sub pLOAD_PERSONS()

        Dim iLoop As Integer
        Dim tsItem As ToolStripMenuItem
        Dim aTSMI() As ToolStripMenuItem

        Try

            ' create the collection object
            mnuCOPYTOUSR.DropDownItems.Clear()
            dbPerson_GetAll()

            If sV.PERSONS IsNot Nothing Then

                ReDim aTSMI(0)

                With sV.PERSONS

                    For iLoop = 0 To sV.PERSONS.Count - 1

                        If .Item(iLoop).GUID <> sV.CUR_GUID.SELECTED_PERSON_GUID Then

                            ' redim preservation section for the sToolbar array
                            If aTSMI(0) IsNot Nothing Then ReDim Preserve aTSMI(aTSMI.GetUpperBound(0) + 1)

                            tsItem = New ToolStripMenuItem(New String(.Item(iLoop).NAME.ToArray))
                            tsItem.Name = "NAME"
                            tsItem.Tag = .Item(iLoop).GUID.ToString
                            aTSMI(aTSMI.GetUpperBound(0)) = tsItem
                            AddHandler tsItem.Click, AddressOf mnuNODE_Click
                            tsItem = Nothing

                        End If

                    Next iLoop

                End With


                If aTSMI(0) IsNot Nothing Then

                    mnuCOPYTOUSR.DropDownItems.AddRange(aTSMI)

                End If
                aTSMI = Nothing

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub frmMEDICINE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Created  : 11 NOV 2011
        ' Purpose  : Function to handle loading routine

        ' add listview columns
        lstMEDICINE.Columns.Add(pDisplayText("Medicine", 86)).Name = "COL_MEDICINE"
        lstMEDICINE.Columns.Add(pDisplayText("Concentration", 87)).Name = "COL_CONC"
        lstMEDICINE.Columns.Add(pDisplayText("Type", 88)).Name = "COL_MEDTYPE"
        lstMEDICINE.Columns.Add(pDisplayText("Class", 128)).Name = "COL_MEDCLASS"
        ' load sorting arrow images 
        lstMEDICINE.SmallImageList = frmMAIN.imgLWITEMSIZE

        ' form caption
        Me.Text = pDisplayText(Me.Text, 105)
        ' buttons
        Me.btnADD.Text = pDisplayText(Me.btnADD.Text, 60)
        Me.btnUPDATE.Text = pDisplayText(Me.btnUPDATE.Text, 150)
        Me.btnDEL.Text = pDisplayText(Me.btnDEL.Text, 65)
        ' toolstripmenu items
        Me.mnuCOPYTOUSR.Text = pDisplayText(mnuCOPYTOUSR.Text, 539)
        Me.mnuDUP.Text = pDisplayText(mnuDUP.Text, 540)

        ' The list and the persons menu are loaded only if pAuthenticate succeeds. Otherwise the
        ' form is closed with Cancel.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then

            ' populate data arrays
            pLOAD_PERSONS()
            pLOAD_MEDICINE()
            ' Selecting the first row makes pUPDATE_CONTROLS enable Change and Remove straight
            ' away.
            If lstMEDICINE.Items.Count > 0 Then lstMEDICINE.Items(0).Selected = True
            pUPDATE_CONTROLS()

        Else

            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub

        End If

        Me.Show()
        lstMEDICINE.Focus()

    End Sub

    Private Sub lstMEDICINE_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstMEDICINE.ColumnClick

        ' Created  : 12 NOV 2011
        ' Purpose  : Function to handle sorting routine
        ' 
        ' Revision : 
        ' 20 Dec 2011 - source code standardized.

        Try

            ' Determine the column that was clicked
            Dim new_sorting_column As ColumnHeader = lstMEDICINE.Columns(e.Column)

            ' Determine the sort order.
            Dim sort_order As System.Windows.Forms.SortOrder
            ' The order is read back from the old header's prefix: "> " means ascending, so
            ' clicking the same column flips it. For example, "Type" becomes "> Type", then "<
            ' Type", then "> Type". A different column always starts ascending.
            If m_SortingColumn Is Nothing Then

                ' New column. Sort ascending.
                sort_order = System.Windows.Forms.SortOrder.Ascending

            Else

                ' See if this is the same column.
                If new_sorting_column.Equals(m_SortingColumn) Then

                    ' Same column. Switch the sort order.
                    If m_SortingColumn.Text.StartsWith("> ") Then
                        sort_order = System.Windows.Forms.SortOrder.Descending

                    Else

                        sort_order = System.Windows.Forms.SortOrder.Ascending

                    End If

                Else

                    ' New column. Sort ascending.
                    sort_order = System.Windows.Forms.SortOrder.Ascending

                End If

                ' Remove the old sort indicator.
                m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)

            End If

            ' Display the new sort order.
            m_SortingColumn = new_sorting_column
            If sort_order = System.Windows.Forms.SortOrder.Ascending Then

                m_SortingColumn.Text = "> " & m_SortingColumn.Text

            Else

                m_SortingColumn.Text = "< " & m_SortingColumn.Text
            End If

            ' Create a comparer.
            lstMEDICINE.ListViewItemSorter = New clsLstVwClmnSrtr(e.Column, sort_order)

            ' Sort.
            lstMEDICINE.Sort()

            ' adjust column header
            lstMEDICINE.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub lstMEDICINE_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMEDICINE.MouseDown

        ' Created  : 12 NOV 2011
        ' Purpose  : Function to handle mouse down routine
        ' 
        ' Revision : 
        ' 20 Dec 2011 - source code standardized.

        Dim isClicked As ListViewItem

        Try

            ' get the item under the cursor
            isClicked = lstMEDICINE.GetItemAt(e.X, e.Y)

            ' handle doubleclick event
            If e.Clicks = 2 Then

                If lstMEDICINE.Items.Count > 0 Then

                    If lstMEDICINE.FocusedItem IsNot Nothing Then

                        If isClicked IsNot Nothing Then pWAIT_MOUSEUP(lstMEDICINE) : pMEDUPDATE()

                    End If

                End If

            End If

            ' handle right mouse click
            If e.Button = Windows.Forms.MouseButtons.Right Then

                ' disable copy to user function if there are no users 
                ' to copy to
                If mnuCOPYTOUSR.Enabled Then

                    ' Disables the copy menu when no other person exists. After that it is enabled
                    ' again only by a selection change.
                    If mnuCOPYTOUSR.DropDownItems.Count = 0 Then

                        mnuCOPYTOUSR.Enabled = False

                    End If

                End If
                ' update form
                Application.DoEvents()

                ' pop the menu
                mnuMED.Show(lstMEDICINE, New Point(e.X, e.Y))

            End If

            isClicked = Nothing

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Duplicate needs exactly one selected row, while copy to another user accepts one or more.
    ''' </summary>
    Private Sub lstMEDICINE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMEDICINE.SelectedIndexChanged

        ' Created  : 12 NOV 2011
        ' Purpose  : Function to handle index changed routine

        ' enable functions based upon selection count
        pUPDATE_CONTROLS()

        ' update toolstripmenu items state
        If lstMEDICINE.SelectedItems.Count = 0 Then
            mnuCOPYTOUSR.Enabled = False
            mnuDUP.Enabled = False
        ElseIf lstMEDICINE.SelectedItems.Count = 1 Then
            mnuCOPYTOUSR.Enabled = True
            mnuDUP.Enabled = True
        ElseIf lstMEDICINE.SelectedItems.Count > 1 Then
            mnuCOPYTOUSR.Enabled = True
            mnuDUP.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Copies the selected medicines to the person of the clicked menu item. A medicine that person
    ''' already has counts as not copied.
    ''' </summary>
    Private Sub mnuNODE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim gTARGET As Guid
        Dim sMed As sMEDICINE_TYPE
        Dim iOK As Integer = 0
        Dim iFAILED As Integer = 0

        Try

            gTARGET = New Guid(CType(sender, ToolStripMenuItem).Tag.ToString)
            If pAuthenticate(gTARGET, Me) = False Then Exit Sub

            For Each lvi As ListViewItem In lstMEDICINE.SelectedItems
                sMed = dbMedicine(New Guid(lvi.Tag.ToString))
                sMed.PERSON_GUID = gTARGET
                If dbMedicine_Create(sMed, True) <> Guid.Empty Then iOK += 1 Else iFAILED += 1
            Next

            MessageBox.Show(pDisplayText("Number of records copied", 151) & ": " & iOK & vbNewLine & _
                            pDisplayText("Number of records not copied", 152) & ": " & iFAILED, _
                            mnuCOPYTOUSR.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
              String.Concat(Me.Name, ".", System.Reflection.MethodBase.GetCurrentMethod.Name), _
              MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuDUP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDUP.Click
        ' Created  : 12 NOV 2011
        ' Purpose  : Function to duplicate record 
        ' 
        ' Revision : 
        ' 04 Dec 2011 - standardized naming conventions

        Dim bSelected As Boolean
        Dim iLoop As Integer
        Dim gDup As Guid = Guid.Empty
        Dim sMed As New sMEDICINE_TYPE
        Dim strX As String

        Try

            ' track down selected
            bSelected = False
            For iLoop = 0 To lstMEDICINE.Items.Count - 1

                If lstMEDICINE.Items(iLoop).Selected = True Then

                    bSelected = True
                    Exit For

                End If

            Next
            If bSelected = True Then

                ' load record data
                sMed = dbMedicine(New Guid(lstMEDICINE.Items(iLoop).Tag.ToString))
                strX = sMed.NAME

                ' handle error
                If strX = String.Empty Then Throw New Exception("Error occured duplication record.")

                ' manipulate name and length
                strX = String.Concat("Copy of ", strX)
                ' Caps the name at 50 characters. A 45-character name gives 8 + 45 = 53, which is
                ' cut to its first 49 characters.
                If strX.Length > 50 Then

                    strX = strX.Substring(0, 49)

                End If
                sMed.NAME = strX

                ' insert record
                gDup = dbMedicine_Create(sMed, True)

                ' dbMedicine_Create returns the new record's GUID. Guid.Empty means the insert did
                ' not happen.
                If gDup <> Guid.Empty Then

                    ' show procedure status
                    MessageBox.Show(pDisplayText("The record '%' was duplicated successfully.", 154).Replace("%", lstMEDICINE.Items(iLoop).Text), pDisplayText("Duplicate record", 73), MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' reload view
                    pLOAD_MEDICINE()
                    Application.DoEvents()

                    ' scroll down listview to focus on new addition
                    If lstMEDICINE.Items.Count > 0 Then

                        For iLoop = 0 To lstMEDICINE.Items.Count - 1

                            Dim gTemp As Guid = New Guid(lstMEDICINE.Items(iLoop).Tag.ToString)
                            If gTemp = gDup Then

                                lstMEDICINE.Items(iLoop).Selected = True
                                Exit For

                            End If

                        Next

                    End If

                    ' reset toolbar and menu items functionality
                    pLOAD_PERSONS()
                    pUPDATE_CONTROLS()

                Else

                    ' show procedure status
                    MessageBox.Show(pDisplayText("Record duplication has failed.", 155), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
              String.Concat(Me.Name, ".", System.Reflection.MethodBase.GetCurrentMethod.Name), _
              MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub btnUPDATE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUPDATE.Click
        pMEDUPDATE()
    End Sub

End Class
