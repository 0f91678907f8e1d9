' Runs the child lists of the main form: the files, medicines and points in time attached to the
' selected entry in lstENTRYCHILDREN, and the file rows of lstCOND_ITEMS. Mouse and key handlers
' set the shared field ENTRYCHILDREN_FILES_CALLER before any menu or key command runs. The save
' and delete routines branch on that field to know which list's selection to read. The selection
' handler keeps the selected rows to one group, so the delete routine can take the kind of record
' from the first selected row and confirm once for all rows. After a delete, the entries and
' children lists are reloaded from the database so that they match it.
Imports System.IO

Imports System.Data.SqlServerCe

Imports System.Windows.Forms.DataVisualization.Charting

Imports MedRec.modUSER
Imports MedRec.modENUMS
Imports MedRec.modTABLES

Imports MedRec.modMEDICINE
Imports MedRec.modFUNC

Imports MedRec.modVAR
Imports MedRec.modDB_USERS
Imports MedRec.modDB_MEDICINE_ENTRY
Imports MedRec.modDB_MEDICINE_CLASS
Imports MedRec.modDB_MEDICINE
Imports MedRec.modDB_PHYSICIANS
Imports MedRec.modDB_ENTRY

Imports MedRec.modDB_AAF
Imports MedRec.modDB_CONDITION
Imports MedRec.modDB_GCS
Imports MedRec.modDB_NERVES
Imports MedRec.modDB_COMPLICATION
Imports MedRec.modDB_FILES
Imports MedRec.modDB_PIT

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region "variables"

    ' Shows a row's stored comment while the pointer is over its comment icon.
    Private ttENTRYCHILDREN As New ToolTip

#End Region

#Region "methods"

    ''' <summary>
    ''' Writes stored files to disk from the selection of the list named by
    ''' ENTRYCHILDREN_FILES_CALLER. With exactly one selected child row, the work goes to
    ''' pFILES_SAVE_DB_TOFILE. With several, one folder is asked for and each selected row is
    ''' written into it. When the caller is lstCOND_ITEMS, only its first selected row is saved.
    ''' </summary>
    Private Sub mnuFILES_SAVEFILE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCHILDREN_SAVEFILE.Click
        Dim objFLD As New FolderBrowserDialog
        Dim strNEWFILENAME As String = ""
        Dim NUM_FILEEXISTS As Integer = 0
        Dim NUM_FILECREATED As Integer = 0
        Dim i As Integer

        Try

            ' ENTRYCHILDREN_FILES_CALLER is set by the right-click and key handlers just before
            ' the menu or command runs, so it names the list whose rows the user acted on.
            If ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTENTRYCHILDREN Then

                ' With no selected rows, neither case matches and nothing is saved.
                Select Case lstENTRYCHILDREN.SelectedItems.Count

                    Case 1

                        ' Only the first selected row is used. Its Tag holds the file record's
                        ' GUID as text, and a Tag that does not parse as a GUID throws into the
                        ' Catch below.
                        For i = 0 To lstENTRYCHILDREN.Items.Count - 1
                            If lstENTRYCHILDREN.Items(i).Selected Then
                                pFILES_SAVE_DB_TOFILE(New Guid(lstENTRYCHILDREN.Items(i).Tag.ToString))
                                Exit For
                            End If
                        Next

                    Case Is > 1

                        ' The dialog opens at the last folder used, after GetValidFolder is
                        ' applied to the stored setting. Cancelling the dialog skips the whole
                        ' batch.
                        objFLD.RootFolder = Environment.SpecialFolder.Desktop
                        objFLD.SelectedPath = GetValidFolder(My.Settings.LastOpenFilePath)
                        objFLD.Description = pDisplayText("Select the folder where the files will be saved.", 533)
                        objFLD.ShowNewFolderButton = True

                        If objFLD.ShowDialog = Windows.Forms.DialogResult.OK Then

                            ' The wait cursor is put back both after the loop and in the Catch, so
                            ' an error part way through does not leave it showing.
                            Cursor = Cursors.WaitCursor

                            For i = 0 To lstENTRYCHILDREN.Items.Count - 1
                                If lstENTRYCHILDREN.Items(i).Selected Then

                                    Dim tFLDT As sFILE_TYPE = Nothing
                                    ' Each file takes two reads by the same GUID: the record, for
                                    ' its stored file name, and the binary content that is written
                                    ' out.
                                    tFLDT = dbFile(New Guid(lstENTRYCHILDREN.Items(i).Tag.ToString))
                                    Dim bin_DATA() As Byte = dbFile_OpenBINDATA(New Guid(lstENTRYCHILDREN.Items(i).Tag.ToString))
                                    strNEWFILENAME = pGet_UNIQUE_FILENAME(objFLD.SelectedPath & "\" & tFLDT.FILENAME)

                                    ' A target that is already present is counted as skipped and
                                    ' left as it is, rather than overwritten.
                                    If Not DoesFileExists(objFLD.SelectedPath & "\" & strNEWFILENAME) Then
                                        File.WriteAllBytes(objFLD.SelectedPath & "\" & strNEWFILENAME, bin_DATA)
                                        NUM_FILECREATED += 1
                                    Else
                                        NUM_FILEEXISTS += 1
                                    End If

                                    bin_DATA = Nothing
                                    tFLDT = Nothing

                                End If
                            Next

                            ' The folder is remembered only after the user confirmed the dialog,
                            ' so the next batch opens there.
                            My.Settings.LastOpenFilePath = objFLD.SelectedPath

                            Cursor = Cursors.Default

                            ' Example: five selected files, two of which are already present in
                            ' the folder, give created 3 and skipped 2. Any skipped file turns the
                            ' summary icon from Information to Warning.
                            Dim strMSG As String = pDisplayText("Number of files successfully downloaded", 534) & ": " _
                                & NUM_FILECREATED.ToString & vbCrLf & pDisplayText("Number of files skipped (already exited)", 535) _
                                & ": " & NUM_FILEEXISTS.ToString

                            If NUM_FILEEXISTS = 0 Then
                                MessageBox.Show(strMSG, String.Concat(Application.ProductName), MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                MessageBox.Show(strMSG, String.Concat(Application.ProductName), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If

                        End If

                End Select


            ElseIf ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTCOND_ITEMS Then

                ' For the conditions list there is no batch path: only the first selected row is
                ' saved, through the same single-file routine.
                For j As Integer = 0 To lstCOND_ITEMS.Items.Count - 1
                    If lstCOND_ITEMS.Items(j).Selected Then
                        pFILES_SAVE_DB_TOFILE(New Guid(lstCOND_ITEMS.Items(j).Tag.ToString))
                        Exit For
                    End If
                Next

            End If

            objFLD.Dispose()
            objFLD = Nothing

        Catch ex As Exception

            ' Resets the cursor here because the exception may come from inside the wait-cursor
            ' loop.
            Cursor = Cursors.Default

            ' The error box title is built from the form name and this method's name, so a report
            ' shows where the failure came from.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", String.Concat(Me.Name, ".", System.Reflection.MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reacts to a physician choice unless bLOADING_RECS_PHYSICIAN is set. That flag keeps the
    ''' combo from marking the entry as edited while its items are being filled.
    ''' </summary>
    Private Sub cboPHYSICIAN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPHYSICIAN.SelectedIndexChanged

        If Not bLOADING_RECS_PHYSICIAN Then

            ' SelectedIndex -1 means nothing is chosen, and SelectedValue would then have no GUID
            ' to read.
            If cboPHYSICIAN.SelectedIndex = -1 Then Exit Sub

            ' The create-new test runs only when the selected value is a value type, such as a
            ' Guid.
            If cboPHYSICIAN.SelectedValue.GetType.IsValueType Then

                Dim tGUID As New Guid(cboPHYSICIAN.SelectedValue.ToString)

                Select Case tGUID

                    ' This fixed GUID is the value the list uses for its create-new choice.
                    ' Picking that choice opens physician creation instead of assigning a
                    ' physician.
                    Case Is = New Guid("{291b769f-18c6-4596-956b-dd96743ae8de}") 'CREATE NEW

                        pPHYSICIAN_CREATENEW()

                End Select

            End If

            ' The institute label is refreshed from the physician record that is looked up by the
            ' selected value's GUID.
            lblMEDINST.Text = dbPhysician(New Guid(cboPHYSICIAN.SelectedValue.ToString)).MEDINSTITUTE

            ' Marks the entry as changed by the user, which is the point of the
            ' bLOADING_RECS_PHYSICIAN guard above.
            bENTRY_CHANGEDBYUSER = True

        End If

    End Sub

    ''' <summary>
    ''' Both the panel and its link reset the highlight when the pointer leaves. Moving from the
    ''' panel onto the link raises the panel's MouseLeave, and the pointer can then leave through
    ''' the link.
    ''' </summary>
    Private Sub pnlDB_MouseLeave(sender As Object, e As EventArgs) Handles pnlDB.MouseLeave
        pnlDB.BackColor = SystemColors.Window
    End Sub

    Private Sub lnkDB_MouseLeave(sender As Object, e As EventArgs) Handles lnkDB.MouseLeave
        pnlDB.BackColor = SystemColors.Window
    End Sub

#Region "toolstrip menu events"

    ''' <summary>
    ''' The Home button returns the profile area to its welcome panel.
    ''' </summary>
    Private Sub tst_HOME_Click(sender As Object, e As EventArgs) Handles tst_HOME.Click
        pSHOWPROFILE(ePANEL_PROFILE.WELCOME)
    End Sub

#End Region


#End Region

#Region "CHILDITEMS"


    ''' <summary>
    ''' Deletes the selection of the list named by ENTRYCHILDREN_FILES_CALLER. In lstENTRYCHILDREN,
    ''' the group of the first selected row decides the kind: files, medicine references or points
    ''' in time. One row gets a confirmation that names it; several get one confirmation that gives
    ''' their count. Every path asks before it deletes, and each reloads the lists it affects.
    ''' </summary>
    Private Sub pCHILDITEM_DELETE()

        Dim iINDEX As Integer = -1
        Dim DEL_SUCCESS As Integer
        Dim i As Integer
        Dim RESULT As DialogResult
        Dim FLDT As sFILE_TYPE = Nothing

        Try

            If ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTENTRYCHILDREN Then

                ' Finds the first selected row. When nothing is selected, iINDEX stays -1 and
                ' nothing is done.
                If lstENTRYCHILDREN.Items.Count > 0 Then
                    For i = 0 To lstENTRYCHILDREN.Items.Count - 1
                        If lstENTRYCHILDREN.Items(i).Selected Then
                            iINDEX = i
                            Exit For
                        End If
                    Next
                End If

                If iINDEX <> -1 Then

                    Dim gGUID As Guid

                    ' Groups are compared by reference with the named groups of the list, so only
                    ' rows that belong to that group object match.
                    If lstENTRYCHILDREN.Items(iINDEX).Group Is lstENTRYCHILDREN.Groups("GRP_FILES") Then

                        Select Case lstENTRYCHILDREN.SelectedItems.Count

                            Case 1

                                RESULT = MessageBox.Show(pDisplayText("Are you sure you want to remove from the database and permanently delete the file '%'?", 298).Replace("%", lstENTRYCHILDREN.Items(iINDEX).Text) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 299), pDisplayText("Delete file from database", 300) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If RESULT = Windows.Forms.DialogResult.Yes Then
                                    gGUID = New Guid(lstENTRYCHILDREN.Items(iINDEX).Tag.ToString)
                                    ' A return of 1 is taken as success. Any other result leaves
                                    ' the lists as they are, without reloading.
                                    DEL_SUCCESS = dbFile_Delete(gGUID)

                                    If DEL_SUCCESS = 1 Then
                                        ' A file delete reloads the entries list as well as the
                                        ' children. Medicine and point-in-time deletes reload only
                                        ' the children.
                                        pENTRIES_LOAD()
                                        pENTRY_LOADCHILDREN()
                                    End If
                                End If

                            Case Is > 1

                                RESULT = MessageBox.Show(pDisplayText("Remove and permanently delete '%' files from the database?", 536).Replace("%", lstENTRYCHILDREN.SelectedItems.Count.ToString) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 299), pDisplayText("Delete file from database", 300) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If RESULT = Windows.Forms.DialogResult.Yes Then
                                    ' In the batch path, the result of each delete is not checked.
                                    ' The lists are reloaded once after the loop, even if some
                                    ' deletes failed.
                                    For j As Integer = 0 To lstENTRYCHILDREN.Items.Count - 1
                                        If lstENTRYCHILDREN.Items(j).Selected Then
                                            ' The group test is repeated for each row, so a
                                            ' selected row of another group is left untouched.
                                            If lstENTRYCHILDREN.Items(j).Group Is lstENTRYCHILDREN.Groups("GRP_FILES") Then
                                                gGUID = New Guid(lstENTRYCHILDREN.Items(j).Tag.ToString)
                                                DEL_SUCCESS = dbFile_Delete(gGUID)
                                            End If
                                        End If
                                    Next

                                    pENTRIES_LOAD()
                                    pENTRY_LOADCHILDREN()

                                End If

                        End Select


                    ElseIf lstENTRYCHILDREN.Items(iINDEX).Group Is lstENTRYCHILDREN.Groups("GRP_MEDICINE") Then

                        Select Case lstENTRYCHILDREN.SelectedItems.Count

                            Case 1

                                RESULT = MessageBox.Show(pDisplayText("Are you sure you want to remove the reference to the medine '%' from this entry?", 301).Replace("%", lstENTRYCHILDREN.Items(iINDEX).Text) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 299), pDisplayText("Delete reference from database", 302) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If RESULT = Windows.Forms.DialogResult.Yes Then
                                    gGUID = New Guid(lstENTRYCHILDREN.Items(iINDEX).Tag.ToString)
                                    ' A medicine row is removed through the medicine-entry table
                                    ' type with the row's GUID. The confirmation text speaks of
                                    ' removing a reference from this entry.
                                    DEL_SUCCESS = dbMedicineEntry_Delete(eTABLETYPE_GUIDS.MEDICINE_ENTRY, gGUID)
                                    If DEL_SUCCESS = 1 Then
                                        pENTRY_LOADCHILDREN()
                                    End If
                                End If

                            Case Is > 1

                                RESULT = MessageBox.Show(pDisplayText("Are you sure you want to remove these '%' medicine references from this entry?", 537).Replace("%", lstENTRYCHILDREN.SelectedItems.Count.ToString) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 299), pDisplayText("Delete reference from database", 302) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If RESULT = Windows.Forms.DialogResult.Yes Then
                                    For j As Integer = 0 To lstENTRYCHILDREN.Items.Count - 1
                                        If lstENTRYCHILDREN.Items(j).Selected Then
                                            If lstENTRYCHILDREN.Items(j).Group Is lstENTRYCHILDREN.Groups("GRP_MEDICINE") Then
                                                gGUID = New Guid(lstENTRYCHILDREN.Items(j).Tag.ToString)
                                                DEL_SUCCESS = dbMedicineEntry_Delete(eTABLETYPE_GUIDS.MEDICINE_ENTRY, gGUID)
                                            End If
                                        End If
                                    Next

                                    pENTRY_LOADCHILDREN()

                                End If


                        End Select

                    ElseIf lstENTRYCHILDREN.Items(iINDEX).Group Is lstENTRYCHILDREN.Groups("GRP_PTIME") Then

                        Select Case lstENTRYCHILDREN.SelectedItems.Count

                            Case 1

                                RESULT = MessageBox.Show(pDisplayText("Are you sure you want to remove this point in time '%' from this entry?", 303).Replace("%", lstENTRYCHILDREN.Items(iINDEX).Text) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 299), pDisplayText("Delete PIT", 304) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If RESULT = Windows.Forms.DialogResult.Yes Then
                                    gGUID = New Guid(lstENTRYCHILDREN.Items(iINDEX).Tag.ToString)
                                    ' Points in time are deleted by the row GUID alone, and then
                                    ' only the children are reloaded.
                                    DEL_SUCCESS = dbPIT_Delete(gGUID)
                                    If DEL_SUCCESS = 1 Then
                                        pENTRY_LOADCHILDREN()
                                    End If
                                End If

                            Case Is > 1

                                RESULT = MessageBox.Show(pDisplayText("Are you sure you want to remove these '%' points in time from this entry?", 538).Replace("%", lstENTRYCHILDREN.SelectedItems.Count.ToString) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 299), pDisplayText("Delete PIT", 304) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If RESULT = Windows.Forms.DialogResult.Yes Then
                                    For j As Integer = 0 To lstENTRYCHILDREN.Items.Count - 1
                                        If lstENTRYCHILDREN.Items(j).Selected Then
                                            If lstENTRYCHILDREN.Items(j).Group Is lstENTRYCHILDREN.Groups("GRP_PTIME") Then
                                                gGUID = New Guid(lstENTRYCHILDREN.Items(j).Tag.ToString)
                                                DEL_SUCCESS = dbPIT_Delete(gGUID)
                                            End If
                                        End If
                                    Next

                                    pENTRY_LOADCHILDREN()

                                End If

                        End Select

                    End If

                End If


            ElseIf ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTCOND_ITEMS Then

                ' The conditions list acts only on its first selected row. Its display name is
                ' read from SubItems(1) rather than from the row text.
                iINDEX = -1

                If lstCOND_ITEMS.Items.Count > 0 Then
                    For j As Integer = 0 To lstCOND_ITEMS.Items.Count - 1
                        If lstCOND_ITEMS.Items(j).Selected Then
                            iINDEX = j
                            Exit For
                        End If
                    Next
                End If

                If iINDEX = -1 Then Exit Sub

                Dim gGUID As Guid

                RESULT = MessageBox.Show(pDisplayText("Are you sure you want to remove from the database and permanently delete the file '%'?", 298).Replace("%", lstCOND_ITEMS.Items(iINDEX).SubItems(1).Text) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 299), pDisplayText("Delete file from database", 300) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                If RESULT = Windows.Forms.DialogResult.Yes Then

                    gGUID = New Guid(lstCOND_ITEMS.Items(iINDEX).Tag.ToString)
                    ' The file record is read before the delete so that its ENTRY_GUID is still
                    ' known afterwards. It is needed to decide whether the open entry's children
                    ' must be reloaded.
                    FLDT = dbFile(gGUID)

                    ' A GUID equal to Nothing is the empty Guid, so a record that was not found
                    ' ends the delete without asking the database again.
                    If FLDT.GUID = Nothing Then Exit Sub

                    DEL_SUCCESS = dbFile_Delete(FLDT.GUID)

                    If DEL_SUCCESS = 1 Then

                        '//reload the entries
                        pENTRIES_LOAD()

                        '//check if this file removed is child to this entry
                        iINDEX = -1
                        ' After pENTRIES_LOAD, lstCOND_ITEMS is searched for a row whose Tag
                        ' equals the selected entry's GUID. This tells whether that entry is still
                        ' listed.
                        If lstCOND_ITEMS.Items.Count > 0 Then
                            For i = 0 To lstCOND_ITEMS.Items.Count - 1
                                '//must be select the related entry on the list
                                If lstCOND_ITEMS.Items(i).Tag.ToString = sV.CUR_GUID.SELECTED_ENTRY_GUID.ToString Then
                                    iINDEX = i
                                    Exit For
                                End If
                            Next
                        End If

                        If iINDEX <> -1 Then
                            '//check if the file is child to this entry., if it is - reload the entries
                            If FLDT.ENTRY_GUID = sV.CUR_GUID.SELECTED_ENTRY_GUID Then
                                '//reload this entries children
                                pENTRY_LOADCHILDREN()
                            End If
                        Else
                            ' When the selected entry no longer has a row in the reloaded list,
                            ' the profile panel is cleared with ePANEL_PROFILE.NONE.
                            pSHOWPROFILE(ePANEL_PROFILE.NONE)
                        End If

                    End If

                    FLDT = Nothing

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", String.Concat(Me.Name, ".", System.Reflection.MethodBase.GetCurrentMethod().Name), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' The menu item only forwards the call. The list to act on was already recorded when the menu
    ''' was opened.
    ''' </summary>
    Private Sub mnuCHILDREN_DEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCHILDREN_DEL.Click
        pCHILDITEM_DELETE()
    End Sub

    ''' <summary>
    ''' Keeps the selection to one group so that deleting and saving can treat all selected rows
    ''' alike. The add-new rows are always deselected. In the scan, a selected row is cleared when a
    ''' row of another group was met earlier. Example: a medicine row at index 1 and a file row at
    ''' index 4 are both selected, so the file row is cleared.
    ''' </summary>
    Private Sub lstENTRYCHILDREN_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstENTRYCHILDREN.ItemSelectionChanged

        Dim bMEDS As Boolean = False
        Dim bFILES As Boolean = False
        Dim bPTIME As Boolean = False

        For i As Integer = 0 To lstENTRYCHILDREN.Items.Count - 1
            If lstENTRYCHILDREN.Items(i).Selected Then
                If lstENTRYCHILDREN.Items(i).Name = "RCTAF0001" Or lstENTRYCHILDREN.Items(i).Name = "RCTAPT0001" Or lstENTRYCHILDREN.Items(i).Name = "RCTAFM0001" Then
                    lstENTRYCHILDREN.Items(i).Selected = False
                ElseIf lstENTRYCHILDREN.Items(i).Group Is lstENTRYCHILDREN.Groups("GRP_MEDICINE") Then
                    If bFILES Then lstENTRYCHILDREN.Items(i).Selected = False
                    If bPTIME Then lstENTRYCHILDREN.Items(i).Selected = False
                    bMEDS = True
                ElseIf lstENTRYCHILDREN.Items(i).Group Is lstENTRYCHILDREN.Groups("GRP_FILES") Then
                    If bMEDS Then lstENTRYCHILDREN.Items(i).Selected = False
                    If bPTIME Then lstENTRYCHILDREN.Items(i).Selected = False
                    bFILES = True
                ElseIf lstENTRYCHILDREN.Items(i).Group Is lstENTRYCHILDREN.Groups("GRP_PTIME") Then
                    If bMEDS Then lstENTRYCHILDREN.Items(i).Selected = False
                    If bFILES Then lstENTRYCHILDREN.Items(i).Selected = False
                    bPTIME = True
                End If
            End If
        Next

    End Sub

    Private Sub lstENTRYCHILDREN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstENTRYCHILDREN.KeyDown

        If e.KeyCode = Keys.Delete Then
            ' The focused item only gates the call. pCHILDITEM_DELETE and pCHILDITEM_EDIT work
            ' on the selection of the list ENTRYCHILDREN_FILES_CALLER names, here this one; a
            ' file menu opened on lstCOND_ITEMS before may have named that list.
            If Not lstENTRYCHILDREN.FocusedItem Is Nothing Then
                ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTENTRYCHILDREN
                pCHILDITEM_DELETE()
            End If
        ElseIf e.KeyCode = Keys.F2 Then
            ' F2 opens the edit for the selection, like the menu's edit item, after this list is
            ' recorded as the caller.
            If Not lstENTRYCHILDREN.FocusedItem Is Nothing Then
                ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTENTRYCHILDREN
                pCHILDITEM_EDIT()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles mouse presses on the children list in three ways. A double click opens or edits the
    ''' row under the pointer. A right click shapes and shows the context menu. Any other press on
    ''' an add-new row starts adding that kind of child to the selected entry.
    ''' </summary>
    Private Sub lstENTRYCHILDREN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstENTRYCHILDREN.MouseDown
        Dim iINDEX As Integer = -1

        Try
            Dim LV_ITEM As ListViewItem

            ' GetItemAt gives Nothing over empty space, and every branch below checks for that
            ' before using the row.
            LV_ITEM = lstENTRYCHILDREN.GetItemAt(e.X, e.Y)

            If e.Clicks = 2 Then
                ' pWAIT_MOUSEUP is called on the list before the double click is acted on.
                pWAIT_MOUSEUP(lstENTRYCHILDREN)
                ' A double click while several rows are selected does nothing, since opening or
                ' editing works on a single record.
                If lstENTRYCHILDREN.SelectedItems.Count > 1 Then
                    LV_ITEM = Nothing
                    Exit Sub
                End If
                If lstENTRYCHILDREN.Items.Count > 0 Then
                    If lstENTRYCHILDREN.FocusedItem Is Nothing = False Then
                        If Not LV_ITEM Is Nothing Then
                            If LV_ITEM.Group Is lstENTRYCHILDREN.Groups("GRP_FILES") Then
                                ' By group, a double click opens a file, opens the medicine
                                ' editor, or opens the point-in-time editor for the selected
                                ' entry. Rows without a Tag are ignored.
                                If Not LV_ITEM.Tag Is Nothing Then pFILES_OPENFILE(New Guid(LV_ITEM.Tag.ToString))
                            ElseIf LV_ITEM.Group Is lstENTRYCHILDREN.Groups("GRP_MEDICINE") Then
                                If Not LV_ITEM.Tag Is Nothing Then pMEDICINE_SELECT_EDIT(New Guid(LV_ITEM.Tag.ToString))
                            ElseIf LV_ITEM.Group Is lstENTRYCHILDREN.Groups("GRP_PTIME") Then
                                If Not LV_ITEM.Tag Is Nothing Then pPIT_SELECT_EDIT(New Guid(LV_ITEM.Tag.ToString), sV.CUR_GUID.SELECTED_ENTRY_GUID)
                            End If
                        End If
                    End If
                End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' The menu acts on the selection, so a row under the pointer that is not part of it
                ' is selected first, alone. No DoEvents before Show: under Mono the list would take
                ' its button-up too early and then select rows as the pointer moves.
                If Not LV_ITEM Is Nothing AndAlso Not LV_ITEM.Selected Then lstENTRYCHILDREN.SelectedItems.Clear() : LV_ITEM.Selected = True
                ' Menu items are shown by the group of the row under the pointer. Add-new rows and
                ' empty space hide every item. Medicine and point-in-time rows show delete, and
                ' edit only for a single selection. File rows add the save item and a separator,
                ' and show open and edit only for a single selection.
                If lstENTRYCHILDREN.Items.Count > 0 Then
                    If lstENTRYCHILDREN.FocusedItem Is Nothing = False Then
                        If Not LV_ITEM Is Nothing Then
                            If LV_ITEM.Name = "RCTAF0001" Or LV_ITEM.Name = "RCTAPT0001" Or LV_ITEM.Name = "RCTAFM0001" Then
                                mnuCHILDREN_DEL.Visible = False
                                mnuCHILDREN_EDIT.Visible = False
                                mnuCHILDREN_Sep0.Visible = False
                                mnuCHILDREN_SAVEFILE.Visible = False
                                mnuCHILDREN_OPENFILE.Visible = False
                                mnuCHILDREN_Sep1.Visible = False
                                mnuCHILDREN_OPENREC.Visible = False
                            ElseIf LV_ITEM.Group Is lstENTRYCHILDREN.Groups("GRP_MEDICINE") Then
                                mnuCHILDREN_SAVEFILE.Visible = False
                                mnuCHILDREN_OPENFILE.Visible = False
                                mnuCHILDREN_OPENREC.Visible = False
                                mnuCHILDREN_Sep0.Visible = False
                                mnuCHILDREN_Sep1.Visible = False
                                mnuCHILDREN_DEL.Visible = True
                                If Me.lstENTRYCHILDREN.SelectedItems.Count = 1 Then
                                    mnuCHILDREN_EDIT.Visible = True
                                ElseIf Me.lstENTRYCHILDREN.SelectedItems.Count > 1 Then
                                    mnuCHILDREN_EDIT.Visible = False
                                End If
                            ElseIf LV_ITEM.Group Is lstENTRYCHILDREN.Groups("GRP_FILES") Then
                                mnuCHILDREN_DEL.Visible = True
                                mnuCHILDREN_OPENREC.Visible = False
                                mnuCHILDREN_Sep0.Visible = True
                                mnuCHILDREN_Sep1.Visible = False
                                mnuCHILDREN_SAVEFILE.Visible = True
                                If lstENTRYCHILDREN.SelectedItems.Count = 1 Then
                                    mnuCHILDREN_OPENFILE.Visible = True
                                    mnuCHILDREN_EDIT.Visible = True
                                ElseIf lstENTRYCHILDREN.SelectedItems.Count > 1 Then
                                    mnuCHILDREN_OPENFILE.Visible = False
                                    mnuCHILDREN_EDIT.Visible = False
                                End If
                            ElseIf LV_ITEM.Group Is lstENTRYCHILDREN.Groups("GRP_PTIME") Then
                                mnuCHILDREN_Sep0.Visible = False
                                mnuCHILDREN_SAVEFILE.Visible = False
                                mnuCHILDREN_OPENFILE.Visible = False
                                mnuCHILDREN_Sep1.Visible = False
                                mnuCHILDREN_OPENREC.Visible = False
                                mnuCHILDREN_DEL.Visible = True
                                If Me.lstENTRYCHILDREN.SelectedItems.Count = 1 Then
                                    mnuCHILDREN_EDIT.Visible = True
                                ElseIf Me.lstENTRYCHILDREN.SelectedItems.Count > 1 Then
                                    mnuCHILDREN_EDIT.Visible = False
                                End If
                            End If
                        Else
                            mnuCHILDREN_DEL.Visible = False
                            mnuCHILDREN_EDIT.Visible = False
                            mnuCHILDREN_Sep0.Visible = False
                            mnuCHILDREN_SAVEFILE.Visible = False
                            mnuCHILDREN_OPENFILE.Visible = False
                            mnuCHILDREN_Sep1.Visible = False
                            mnuCHILDREN_OPENREC.Visible = False
                        End If
                    Else
                        mnuCHILDREN_DEL.Visible = False
                        mnuCHILDREN_EDIT.Visible = False
                        mnuCHILDREN_Sep0.Visible = False
                        mnuCHILDREN_SAVEFILE.Visible = False
                        mnuCHILDREN_OPENFILE.Visible = False
                        mnuCHILDREN_Sep1.Visible = False
                        mnuCHILDREN_OPENREC.Visible = False
                    End If
                End If

                ' The caller is recorded before the menu opens, so the save and delete handlers
                ' read this list's selection rather than lstCOND_ITEMS.
                ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTENTRYCHILDREN
                mnu_ENTRYCHILDREN.Show(lstENTRYCHILDREN, New System.Drawing.Point(e.X, e.Y))

            Else

                ' A single click on one of the three add-new rows acts at once, like a button. The
                ' hand cursor set in MouseMove marks these rows.
                If lstENTRYCHILDREN.FocusedItem Is Nothing = False Then

                    If Not LV_ITEM Is Nothing Then
                        ' Files are added without an entry GUID being passed here, while points in
                        ' time and medicines are given the selected entry's GUID.
                        If LV_ITEM.Name = "RCTAF0001" Then
                            '//add new
                            pFILES_ADDNEW()
                        ElseIf LV_ITEM.Name = "RCTAPT0001" Then
                            '//add new ptime
                            pPIT_ADDNEW(sV.CUR_GUID.SELECTED_ENTRY_GUID)
                        ElseIf LV_ITEM.Name = "RCTAFM0001" Then
                            '//add new medicine
                            pMEDICINE_SELECT(sV.CUR_GUID.SELECTED_ENTRY_GUID)
                        End If
                    End If

                End If
                LV_ITEM = Nothing

            End If
            LV_ITEM = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' A hand over the add-new rows, which act on a single click. Over the comment icon (column 3
    ''' of a file or point-in-time row with a comment) the row's comment, kept in ToolTipText, is
    ''' shown; the list's own item tooltips are off so that they do not cover whole rows.
    ''' </summary>
    Private Sub lstENTRYCHILDREN_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstENTRYCHILDREN.MouseMove
        ' HitTest returns both the row and the column cell under the pointer; the cell is needed
        ' to find the comment column.
        Dim LV_HIT As ListViewHitTestInfo = lstENTRYCHILDREN.HitTest(e.X, e.Y)
        Dim sTIP As String = ""

        If LV_HIT.Item IsNot Nothing AndAlso (LV_HIT.Item.Name = "RCTAF0001" Or LV_HIT.Item.Name = "RCTAPT0001" Or LV_HIT.Item.Name = "RCTAFM0001") Then
            lstENTRYCHILDREN.Cursor = Cursors.Hand
        Else
            lstENTRYCHILDREN.Cursor = Cursors.Default
            ' An empty tip text is kept for every other place, and setting it clears a tip left
            ' over from a comment cell.
            If LV_HIT.SubItem IsNot Nothing AndAlso LV_HIT.Item.SubItems.IndexOf(LV_HIT.SubItem) = 3 Then sTIP = LV_HIT.Item.ToolTipText
        End If
        ' The tip is set only when its text changes. Setting it on every mouse move would keep
        ' resetting the tooltip while the pointer stays over the same cell.
        If ttENTRYCHILDREN.GetToolTip(lstENTRYCHILDREN) <> sTIP Then ttENTRYCHILDREN.SetToolTip(lstENTRYCHILDREN, sTIP)
    End Sub

#End Region

End Class
