''' <summary>
''' A dialog that lets the user narrow an overview, either to chosen records of one table or to a
''' date criterion. The table kind in sV.OVERVIEW.DTSEL_TBL drives both pLOAD_RECORDS and the Load
''' handler, which shows either the checkable list panel or the date panel. pLOAD_RECORDS asks a
''' db*_GetAll routine for rows, which it then reads from the shared sV.DATA.DB_Reader. Load then
''' re-checks rows whose GUID tag is in the selection stored earlier. OK writes the checked GUIDs or
''' the date settings back into sV.OVERVIEW and clears DTSEL_TBL_CANCEL, while Cancel or Escape
''' leaves that flag True.
''' </summary>
Public Class frmOVERVIEW_DTSEL
    Private LASTITEMSEL As String

    ''' <summary>
    ''' Rebuilds the list's columns and rows for the current table kind, using whatever reader the
    ''' matching GetAll call leaves in sV.DATA.DB_Reader, and closes that reader once the rows are
    ''' read.
    ''' </summary>
    Private Sub pLOAD_RECORDS()
        Try
            ' The shared reader is cleared first, so rows are read only if a GetAll call below
            ' sets a new one; for BY_DATE no case matches, and the row loading is skipped.
            sV.DATA.DB_Reader = Nothing
            lstOVERVIEW.Columns.Clear()

            Select Case sV.OVERVIEW.DTSEL_TBL
                Case eTABLETYPE_GUIDS.BY_CONDITION
                    lstOVERVIEW.Columns.Add(pDisplayText("Topic", 81))
                    dbCondition_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)
                Case eTABLETYPE_GUIDS.BY_PHYSICIAN
                    lstOVERVIEW.Columns.Add(pDisplayText("Physician", 45))
                    lstOVERVIEW.Columns.Add(pDisplayText("Specialization", 149))
                    lstOVERVIEW.Columns.Add(pDisplayText("Medical institute", 147))
                    dbPhysician_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)
                Case eTABLETYPE_GUIDS.BY_ENTRY
                    lstOVERVIEW.Columns.Add(pDisplayText("Entry", 51))
                    lstOVERVIEW.Columns.Add(pDisplayText("Date", 44))
                    lstOVERVIEW.Columns.Add(pDisplayText("Content", 46))
                    ' Unlike the other three calls, entries are fetched with BY_PERSON and with
                    ' the selected person GUID passed twice.
                    dbEntry_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_PERSON, sV.CUR_GUID.SELECTED_PERSON_GUID)
                Case eTABLETYPE_GUIDS.BY_MEDICINE
                    lstOVERVIEW.Columns.Add(pDisplayText("Medicine", 86))
                    lstOVERVIEW.Columns.Add(pDisplayText("Concentration", 87))
                    lstOVERVIEW.Columns.Add(pDisplayText("Type", 88))
                    dbMedicine_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)
            End Select

            If Not sV.DATA.DB_Reader Is Nothing Then
                Dim cLV As ListViewItem
                ' The array starts with one Nothing slot, and slot 0 being Nothing marks that no
                ' row has been stored yet.
                Dim aLI() As ListViewItem = {Nothing}
                ' Old items are removed only when a reader exists; if no reader was set, the list
                ' keeps what it had.
                lstOVERVIEW.Items.Clear()
                Do While sV.DATA.DB_Reader.Read
                    ' The first row fills slot 0 without growing the array, and each later row
                    ' grows it by one first; three rows give sizes 1, 1→2, 2→3.
                    If Not aLI(0) Is Nothing Then ReDim Preserve aLI(aLI.GetUpperBound(0) + 1)
                    Select Case sV.OVERVIEW.DTSEL_TBL
                        Case eTABLETYPE_GUIDS.BY_CONDITION
                            ' Text columns are decrypted for display, while the Tag keeps the raw
                            ' GUID value that Load's restore compares as text and btnOK_Click
                            ' parses back into a Guid.
                            cLV = New ListViewItem(Decrypt(sV.DATA.DB_Reader("CONDITION")))
                            cLV.Tag = sV.DATA.DB_Reader("GUID")
                            aLI(aLI.GetUpperBound(0)) = cLV
                            cLV = Nothing
                        Case eTABLETYPE_GUIDS.BY_PHYSICIAN
                            cLV = New ListViewItem(Decrypt(sV.DATA.DB_Reader("NAME")))
                            cLV.Tag = sV.DATA.DB_Reader("GUID")
                            cLV.SubItems.Add(Decrypt(sV.DATA.DB_Reader("SPECIALIZATION")))
                            cLV.SubItems.Add(Decrypt(sV.DATA.DB_Reader("MEDINSTITUTE_NAME")))
                            aLI(aLI.GetUpperBound(0)) = cLV
                            cLV = Nothing
                        Case eTABLETYPE_GUIDS.BY_ENTRY
                            cLV = New ListViewItem(Decrypt(sV.DATA.DB_Reader("TITLE")))
                            cLV.Tag = sV.DATA.DB_Reader("GUID")
                            ' The date column is not decrypted but converted and shown as
                            ' year-month-day text.
                            Dim cENTRYDATE As DateTime = Convert.ToDateTime(sV.DATA.DB_Reader("DATE"))
                            cLV.SubItems.Add(cENTRYDATE.ToString("yyyy-MM-dd"))
                            cLV.SubItems.Add(Decrypt(sV.DATA.DB_Reader("CONTENT")))
                            aLI(aLI.GetUpperBound(0)) = cLV
                            cLV = Nothing
                        Case eTABLETYPE_GUIDS.BY_MEDICINE
                            cLV = New ListViewItem(Decrypt(sV.DATA.DB_Reader("NAME")))
                            cLV.Tag = sV.DATA.DB_Reader("GUID")
                            ' A NULL concentration before a stored type adds an empty subitem, so
                            ' the type stays in its column; other NULL columns add no subitem.
                            If sV.DATA.DB_Reader("CONCENTRATION") IsNot DBNull.Value Then
                                cLV.SubItems.Add(Decrypt(sV.DATA.DB_Reader("CONCENTRATION")))
                            ElseIf sV.DATA.DB_Reader("MEDTYPE") IsNot DBNull.Value Then
                                cLV.SubItems.Add("")
                            End If
                            If sV.DATA.DB_Reader("MEDTYPE") IsNot DBNull.Value Then
                                cLV.SubItems.Add(Decrypt(sV.DATA.DB_Reader("MEDTYPE")))
                            End If
                            aLI(aLI.GetUpperBound(0)) = cLV
                            cLV = Nothing
                    End Select
                Loop
                ' With no rows read, slot 0 is still Nothing, so AddRange is skipped rather than
                ' handed a Nothing item.
                If Not aLI(0) Is Nothing Then lstOVERVIEW.Items.AddRange(aLI)
                aLI = Nothing

                ' The sorter, built for column 0 in ascending order, is set only after the rows
                ' are in place.
                lstOVERVIEW.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
                ' Columns are sized after the rows are added, so the widths follow the decrypted
                ' cell text.
                lstOVERVIEW.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

                ' The reader is closed and cleared so that later users of the shared field find no
                ' open reader.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
        Catch ex As Exception
            ' A failure can happen mid-read, so the shared reader is closed here too before the
            ' error is shown.
            If sV.DATA.DB_Reader IsNot Nothing Then
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
            ' The message adds the exception source and failing method, and the caption names this
            ' form and method.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmOVERVIEW_DTSEL_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without writing any selection, so DTSEL_TBL_CANCEL keeps the True value
        ' set in Load.
        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    ''' <summary>
    ''' Puts display text on every control, marks the dialog as cancelled, loads the rows, then
    ''' shows the panel and restores the earlier choice for the current table kind.
    ''' </summary>
    Private Sub frmOVERVIEW_DTSEL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            lstOVERVIEW.SmallImageList = frmMAIN.imgLWITEMSIZE

            'Form Text
            Text = pDisplayText(Text, 196)

            'Content
            lblINFO.Text = pDisplayText(lblINFO.Text, 199)
            lblSD.Text = pDisplayText(lblSD.Text, 200)
            lblOPT.Text = pDisplayText(lblOPT.Text, 201)
            rdb1.Text = pDisplayText(rdb1.Text, 202)
            rdb2.Text = pDisplayText(rdb2.Text, 203)
            rdb3.Text = pDisplayText(rdb3.Text, 204)
            rdb4.Text = pDisplayText(rdb4.Text, 205) & ":"

            btnSEL_INV.Text = pDisplayText(btnSEL_INV.Text, 206)
            btnSEL_NONE.Text = pDisplayText(btnSEL_NONE.Text, 207)
            btnSEL_ALL.Text = pDisplayText(btnSEL_ALL.Text, 208)


            btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97)
            btnOK.Text = pDisplayText(btnOK.Text, 96)


            lstOVERVIEW.BorderStyle = BorderStyle.None

            ' Marking the dialog cancelled before anything else means that any close other than OK
            ' reports a cancel.
            sV.OVERVIEW.DTSEL_TBL_CANCEL = True

            pLOAD_RECORDS()

            If sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION Then
                ' The form is only widened, never narrowed, here; OK then sits 30 px from the
                ' right edge and Cancel 7 px left of it, e.g. with 75 px buttons OK.Left = 607 and
                ' Cancel.Left = 525.
                If Me.Width < 712 Then
                    Me.Width = 712
                    btnOK.Left = Me.Width - (btnOK.Width + 30)
                    btnCANCEL.Left = btnOK.Left - (btnCANCEL.Width + 7)
                    Text = pDisplayText("Data selection", 196)
                    StartPosition = FormStartPosition.CenterScreen
                End If

                pnlDATE.Visible = False
                pnlDATA.Visible = True

                btnSEL_ALL.Visible = True
                btnSEL_NONE.Visible = True
                btnSEL_INV.Visible = True
                ' Lets the panel and button visibility changes take effect before the restore loop
                ' below runs.
                Application.DoEvents()

                ' Each stored GUID is matched against every row's Tag as text, and Exit For leaves
                ' only the inner loop after the first match; stored GUIDs with no matching row are
                ' ignored.
                If sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS IsNot Nothing Then
                    For i As Integer = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0)
                        For j As Integer = 0 To lstOVERVIEW.Items.Count - 1
                            If sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i).ToString = lstOVERVIEW.Items(j).Tag.ToString Then
                                lstOVERVIEW.Items(j).Checked = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            ElseIf sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_PHYSICIAN Then
                pnlDATE.Visible = False
                pnlDATA.Visible = True

                btnSEL_ALL.Visible = True
                btnSEL_NONE.Visible = True
                btnSEL_INV.Visible = True
                Application.DoEvents()

                ' The same restore as for conditions, fed from the stored physician selection.
                If sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS IsNot Nothing Then
                    For i As Integer = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS.GetUpperBound(0)
                        For j As Integer = 0 To lstOVERVIEW.Items.Count - 1
                            If sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(i).ToString = lstOVERVIEW.Items(j).Tag.ToString Then
                                lstOVERVIEW.Items(j).Checked = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            ElseIf sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_MEDICINE Then
                pnlDATE.Visible = False
                pnlDATA.Visible = True

                btnSEL_ALL.Visible = True
                btnSEL_NONE.Visible = True
                btnSEL_INV.Visible = True
                Application.DoEvents()

                ' The same restore, fed from the stored medicine selection.
                If sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE IsNot Nothing Then
                    For i As Integer = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE.GetUpperBound(0)
                        For j As Integer = 0 To lstOVERVIEW.Items.Count - 1
                            If sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE(i).ToString = lstOVERVIEW.Items(j).Tag.ToString Then
                                lstOVERVIEW.Items(j).Checked = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            ElseIf sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_ENTRY Then
                pnlDATE.Visible = False
                pnlDATA.Visible = True

                btnSEL_ALL.Visible = True
                btnSEL_NONE.Visible = True
                btnSEL_INV.Visible = True
                Application.DoEvents()

                ' The same restore, fed from the stored entry selection.
                If sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES IsNot Nothing Then
                    For i As Integer = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES.GetUpperBound(0)
                        For j As Integer = 0 To lstOVERVIEW.Items.Count - 1
                            If sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i).ToString = lstOVERVIEW.Items(j).Tag.ToString Then
                                lstOVERVIEW.Items(j).Checked = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            ElseIf sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE Then
                ' The date layout only narrows the form; it moves the buttons by the same rule and
                ' empties the caption.
                If Me.Width > 530 Then
                    Me.Width = 530
                    btnOK.Left = Me.Width - (btnOK.Width + 30)
                    btnCANCEL.Left = btnOK.Left - (btnCANCEL.Width + 7)
                    Text = ""
                    StartPosition = FormStartPosition.CenterScreen
                End If

                pnlDATA.Visible = False
                pnlDATE.Visible = True

                btnSEL_ALL.Visible = False
                btnSEL_NONE.Visible = False
                btnSEL_INV.Visible = False
                Application.DoEvents()

                ' DateTimePicker throws if a value falls outside its MinDate–MaxDate range, and
                ' the Catch below would then show that error.
                dtSTART.Value = sV.OVERVIEW.DTSEL_DATE1
                dtEND.Value = sV.OVERVIEW.DTSEL_DATE2

                ' Only the range option enables the end picker; a value matching none of the four
                ' checks no radio button and leaves dtEND unchanged.
                If sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                    rdb1.Checked = True
                    dtEND.Enabled = False
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                    rdb2.Checked = True
                    dtEND.Enabled = False
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                    rdb3.Checked = True
                    dtEND.Enabled = False
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                    rdb4.Checked = True
                    dtEND.Enabled = True
                End If
            End If

            ' The cancelled mark is set again after setup, so only btnOK_Click clears it.
            sV.OVERVIEW.DTSEL_TBL_CANCEL = True
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Marks a cancel, sets the dialog result and disposes the form, leaving the stored selections
    ''' untouched.
    ''' </summary>
    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        sV.OVERVIEW.DTSEL_TBL_CANCEL = True
        DialogResult = DialogResult.Cancel
        Dispose()
    End Sub

    ''' <summary>
    ''' Hands the checked items, or the date criterion, back through sV.OVERVIEW. With nothing
    ''' checked the selection is Nothing.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Stays Nothing when nothing is checked, and Load's restore then skips that table because
        ' of its IsNot Nothing test.
        Dim aSEL() As Guid = Nothing
        If sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE Then
            ' The order check applies only to the range option and compares dates without time, so
            ' equal days pass.
            If rdb4.Checked AndAlso dtEND.Value.Date < dtSTART.Value.Date Then
                MessageBox.Show(pDisplayText("The end date cannot proceed the start date.", 235), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Both dates are stored with the time removed, even for options that use only the
            ' start date.
            sV.OVERVIEW.DTSEL_DATE1 = dtSTART.Value.Date
            sV.OVERVIEW.DTSEL_DATE2 = dtEND.Value.Date
            ' If no radio button is checked, none of these lines run and the earlier selection
            ' type stays.
            If rdb1.Checked Then sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING
            If rdb2.Checked Then sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING
            If rdb3.Checked Then sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY
            If rdb4.Checked Then sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE
        Else
            For Each lvi As ListViewItem In lstOVERVIEW.CheckedItems
                ' The first checked item creates a one-element array, and each later one grows it
                ' by one.
                If aSEL Is Nothing Then ReDim aSEL(0) Else ReDim Preserve aSEL(aSEL.GetUpperBound(0) + 1)
                ' The Tag holds the GUID column from pLOAD_RECORDS; its string form must parse as
                ' a Guid here.
                aSEL(aSEL.GetUpperBound(0)) = New Guid(lvi.Tag.ToString)
            Next
            Select Case sV.OVERVIEW.DTSEL_TBL
                Case eTABLETYPE_GUIDS.BY_CONDITION : sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS = aSEL
                Case eTABLETYPE_GUIDS.BY_PHYSICIAN : sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS = aSEL
                Case eTABLETYPE_GUIDS.BY_ENTRY : sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES = aSEL
                Case eTABLETYPE_GUIDS.BY_MEDICINE : sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE = aSEL
            End Select
        End If
        ' The cancelled mark is cleared only after the selection or date settings have been
        ' written.
        sV.OVERVIEW.DTSEL_TBL_CANCEL = False
        DialogResult = DialogResult.OK
        Dispose()
    End Sub

    ''' <summary>
    ''' Checks every row, whatever its current state.
    ''' </summary>
    Private Sub btnSEL_ALL_Click(sender As System.Object, e As System.EventArgs) Handles btnSEL_ALL.Click
        For i As Integer = 0 To lstOVERVIEW.Items.Count - 1
            lstOVERVIEW.Items(i).Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Unchecks every row.
    ''' </summary>
    Private Sub btnSEL_NONE_Click(sender As System.Object, e As System.EventArgs) Handles btnSEL_NONE.Click
        For i As Integer = 0 To lstOVERVIEW.Items.Count - 1
            lstOVERVIEW.Items(i).Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Flips each row's check, so checked rows become unchecked and the rest become checked.
    ''' </summary>
    Private Sub btnSEL_INV_Click(sender As System.Object, e As System.EventArgs) Handles btnSEL_INV.Click
        For i As Integer = 0 To lstOVERVIEW.Items.Count - 1
            If lstOVERVIEW.Items(i).Checked = True Then
                lstOVERVIEW.Items(i).Checked = False
            Else
                lstOVERVIEW.Items(i).Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' The radio button being unchecked also raises CheckedChanged, so only the newly checked one
    ''' acts; options 1–3 disable the end picker.
    ''' </summary>
    Private Sub rdb1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdb1.CheckedChanged
        If rdb1.Checked = True Then
            If dtEND.Enabled = True Then dtEND.Enabled = False
        End If
    End Sub

    Private Sub rdb2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdb2.CheckedChanged
        If rdb2.Checked = True Then
            If dtEND.Enabled = True Then dtEND.Enabled = False
        End If
    End Sub

    Private Sub rdb3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdb3.CheckedChanged
        If rdb3.Checked = True Then
            If dtEND.Enabled = True Then dtEND.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only the range option needs an end date, so checking it is the one case that enables dtEND.
    ''' </summary>
    Private Sub rdb4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdb4.CheckedChanged
        If rdb4.Checked = True Then
            If dtEND.Enabled = False Then dtEND.Enabled = True
        End If
    End Sub
End Class
