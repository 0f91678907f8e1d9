' Handles the entries pane of the main form. pENTRIES_LOAD fills lstCOND_ITEMS with the selected
' person's entries and files for the selected condition. It then rebuilds the Move and Copy
' submenus so they list every other condition in lstCONDITIONS, each item carrying its condition's
' GUID string in Tag, which the click handlers parse as the destination. Moving rewrites the
' entry's condition and then carries the change through files, medicine entries, PIT and PIT
' entries, and a full success reloads the list. Copying hands the work to dbCOPY_ENTRY and only
' reports success.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Globalization

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region "Events"

#Region "Menus-related Events"
    ''' <summary>
    ''' Moves the first selected row of lstCOND_ITEMS to the condition named by the clicked submenu
    ''' item. Each db call signals its outcome through a flag in sV rather than a return value, so
    ''' each flag is read right after its call.
    ''' </summary>
    Private Sub mnuNodeMOVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim oSender As System.Windows.Forms.ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If oSender IsNot Nothing Then
                Dim gE As Guid
                Dim grCOND_SOURCE, grENTRY As Guid

                Dim bCANMOVE As Boolean = False
                Dim i As Integer

                ' Finds the first selected row; Exit For leaves i on that row, which the GUID
                ' lookup below relies on. With no selection, i ends at Count and nothing further
                ' is done.
                For i = 0 To Me.lstCOND_ITEMS.Items.Count - 1
                    If Me.lstCOND_ITEMS.Items(i).Selected Then
                        bCANMOVE = True
                        Exit For
                    End If
                Next

                If bCANMOVE = True Then
                    ' The clicked item's Tag holds the destination condition GUID as text, copied
                    ' from lstCONDITIONS when the submenu was built.
                    grCOND_SOURCE = New Guid(oSender.Tag.ToString)
                    gE = sV.CUR_GUID.SELECTED_CONDITION_GUID

                    grENTRY = New Guid(Me.lstCOND_ITEMS.Items(i).Tag.ToString)

                    Dim objENTRY As New MedRec.sENTRY_TYPE

                    Dim bOK As Boolean = False

                    ' Read-modify-write through the dbEntry property: the getter loads the record
                    ' by GUID, and the setter saves it and sets ENTRY_UPDATE_SUCCESS.
                    objENTRY = dbEntry(grENTRY)
                    objENTRY.CONDITION_GUID = grCOND_SOURCE
                    dbEntry(grENTRY) = objENTRY

                    ' Each later table is re-pointed only if the step before reported success, so
                    ' the chain stops at the first failure and bOK stays False. For example, if
                    ' the file update fails, medicine entries, PIT and PIT entries are not
                    ' touched.
                    If sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS Then
                        dbFile_ChangeCONDITION_ofENTRIES(grENTRY, grCOND_SOURCE)
                        If sV.FILE_EVENTS.FILE_UPDATE_SUCCESS Then
                            dbMedicineEntries_ChangeCONDITION_ofENTRIES(grENTRY, grCOND_SOURCE)
                            If sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_UPDATE_SUCCESS Then
                                dbPIT_ChangeCONDITION_ofENTRIES(grENTRY, grCOND_SOURCE)
                                If sV.PIT_EVENTS.PIT_UPDATE_SUCCESS Then
                                    dbPIT_ENTRY_ChangeCONDITION_ofENTRIES(grENTRY, grCOND_SOURCE)
                                    If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_UPDATE_SUCCESS Then
                                        bOK = True
                                    Else
                                        bOK = False
                                    End If
                                Else
                                    bOK = False
                                End If
                            Else
                                bOK = False
                            End If
                        Else
                            bOK = False

                        End If
                    Else
                        bOK = False

                    End If

                    If bOK Then
                        ' The % placeholder in the localized text is replaced with the destination
                        ' condition's caption, and the list is then rebuilt from the database.
                        Dim ss As String = pDisplayText("Entry record '%' was moved successfully.", 228).Replace("%", oSender.Text)
                        Dim st As String = pDisplayText("Move record", 229)

                        Windows.Forms.MessageBox.Show(ss, st, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                        pENTRIES_LOAD()
                    Else
                        Dim ss As String = pDisplayText("Record move has failed.", 230)
                        Dim st As String = pDisplayText("Error", 20)

                        Windows.Forms.MessageBox.Show(ss, st, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                    End If

                    objENTRY = Nothing
                End If
            End If

        Catch ex As Exception
            ' Any exception is shown with its source and failing method, captioned with the form
            ' and handler names.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the Move submenu with one item per condition other than the one currently selected,
    ''' so an entry can't be moved onto its own condition.
    ''' </summary>
    Private Sub pENTRIES_LOAD_MNU_MOVE_CONDITIONS()
        Try
            Me.mnuENTRY_COND_MOVE.DropDownItems.Clear()
            ' The array starts with one empty slot and only grows once slot 0 is filled, so it
            ' holds exactly as many items as were added. Example: with three conditions of which
            ' the second is selected, the first fills slot 0, the third grows the array to two
            ' slots, and two items are added.
            Dim varMNUS(0) As ToolStripMenuItem
            Dim itm As ToolStripMenuItem

            Dim i As Integer
            For i = 0 To Me.lstCONDITIONS.Items.Count - 1
                Dim gCOND As Guid = New Guid(Me.lstCONDITIONS.Items(i).Tag.ToString)

                If gCOND <> sV.CUR_GUID.SELECTED_CONDITION_GUID Then
                    If varMNUS(0) IsNot Nothing Then ReDim Preserve varMNUS(varMNUS.GetUpperBound(0) + 1)
                    itm = New System.Windows.Forms.ToolStripMenuItem(Me.lstCONDITIONS.Items(i).Text)

                    itm.Name = "CONDNAME"
                    itm.Tag = Me.lstCONDITIONS.Items(i).Tag
                    varMNUS(varMNUS.GetUpperBound(0)) = itm
                    ' Every item shares this handler, and all carry the same Name, so the handler
                    ' tells them apart by Tag.
                    AddHandler itm.Click, AddressOf Me.mnuNodeMOVE_Click
                    itm = Nothing
                End If
            Next

            ' An unfilled slot 0 means every condition was skipped (none exist, or only the
            ' selected one), so the submenu stays empty.
            If varMNUS(0) IsNot Nothing Then
                Me.mnuENTRY_COND_MOVE.DropDownItems.AddRange(varMNUS)
            End If

            varMNUS = Nothing


        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Copies the first selected row to the condition of the clicked submenu item, showing a wait
    ''' cursor meanwhile.
    ''' </summary>
    Private Sub mnuNodeCOPY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim oSender As System.Windows.Forms.ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If oSender IsNot Nothing Then
                Dim gC As Guid
                Dim grENTRY As Guid
                Dim bCANCOPY As Boolean = False
                Dim i As Integer
                For i = 0 To Me.lstCOND_ITEMS.Items.Count - 1
                    If Me.lstCOND_ITEMS.Items(i).Selected Then
                        bCANCOPY = True
                        Exit For
                    End If
                Next
                If bCANCOPY Then
                    gC = New Guid(oSender.Tag.ToString)
                    grENTRY = New Guid(Me.lstCOND_ITEMS.Items(i).Tag.ToString)

                    ' dbCOPY_ENTRY reports success by its return value; on False no message is
                    ' shown and the list is not reloaded.
                    If dbCOPY_ENTRY(grENTRY, gC) Then

                        Dim ss As String = pDisplayText("Entry record '%' was copied successfully.", 227).Replace("%", oSender.Text)
                        Dim st As String = pDisplayText("Copy record", 218)

                        Windows.Forms.MessageBox.Show(ss, st, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)

                    End If

                End If
            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' The cursor is reset here too, so an exception doesn't leave the wait cursor showing.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same construction as the Move submenu, but each item is wired to the copy handler.
    ''' </summary>
    Private Sub pENTRIES_LOAD_MNU_COPY_CONDITIONS()
        Try
            Me.mnuENTRY_COND_COPY.DropDownItems.Clear()
            Dim varMNUS(0) As ToolStripMenuItem
            Dim itm As ToolStripMenuItem

            Dim i As Integer
            For i = 0 To Me.lstCONDITIONS.Items.Count - 1
                Dim gCOND As Guid = New Guid(Me.lstCONDITIONS.Items(i).Tag.ToString)

                If gCOND <> sV.CUR_GUID.SELECTED_CONDITION_GUID Then
                    If varMNUS(0) IsNot Nothing Then ReDim Preserve varMNUS(varMNUS.GetUpperBound(0) + 1)
                    itm = New System.Windows.Forms.ToolStripMenuItem(Me.lstCONDITIONS.Items(i).Text)
                    itm.Name = "CONDNAME"
                    itm.Tag = Me.lstCONDITIONS.Items(i).Tag
                    varMNUS(varMNUS.GetUpperBound(0)) = itm
                    AddHandler itm.Click, AddressOf Me.mnuNodeCOPY_Click
                    itm = Nothing
                End If
            Next

            If varMNUS(0) IsNot Nothing Then
                Me.mnuENTRY_COND_COPY.DropDownItems.AddRange(varMNUS)
            End If

            varMNUS = Nothing


        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#End Region

#Region "Form-related Functions"

    ''' <summary>
    ''' Reloads lstCOND_ITEMS for the selected person and condition. Entry rows come first, then
    ''' file rows, gathered into one array and added at once, after which both condition submenus
    ''' are rebuilt.
    ''' </summary>
    Private Sub pENTRIES_LOAD()
        Dim bHAS_ITEMS As Boolean = True
        Dim bISUPCOMING As Boolean

        bISUPCOMING = False

        Try
            ' bLOADING_RECS marks the reload as in progress and is cleared on both the normal and
            ' the error path.
            bLOADING_RECS = True

            ' The query result comes back through the shared sV.DATA.DB_Reader; if no reader was
            ' produced, the list is just cleared.
            dbEntry_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_CONDITION, sV.CUR_GUID.SELECTED_CONDITION_GUID)
            If sV.DATA.DB_Reader IsNot Nothing Then
                Dim varITMS(0) As ListViewItem
                Dim itm As ListViewItem
                Dim j As Integer

                Me.lstCOND_ITEMS.Items.Clear()

                Dim dMAIN As DateTime
                ' The outer loop walks every result set the reader returns, and the inner one
                ' walks every row in it.
                Do While bHAS_ITEMS
                    Do While sV.DATA.DB_Reader.Read
                        Dim sVAL As String

                        If varITMS(0) IsNot Nothing Then ReDim Preserve varITMS(varITMS.GetUpperBound(0) + 1)
                        dMAIN = Convert.ToDateTime(sV.DATA.DB_Reader("DATE"))


                        ' Only the date parts are compared. Example: an entry dated today gives 0
                        ' and goes to GRP_UPCOMING, while one dated yesterday gives -1 and goes to
                        ' GRP_ENTRIES.
                        j = DateTime.Compare(dMAIN.Date, DateTime.Today)
                        If j < 0 Then
                            ' The date falls in the past.
                            bISUPCOMING = False
                        Else
                            ' The date does not fall in the past (it can be upcoming or same day).
                            bISUPCOMING = True
                        End If


                        itm = New System.Windows.Forms.ListViewItem(dMAIN.ToShortDateString)
                        itm.Name = "ENTRY"

                        If bISUPCOMING Then
                            itm.Group = Me.lstCOND_ITEMS.Groups("GRP_UPCOMING")
                        Else
                            itm.Group = Me.lstCOND_ITEMS.Groups("GRP_ENTRIES")
                        End If


                        ' The row GUID is kept as text in Tag, and the move and copy handlers
                        ' parse it back into a Guid.
                        itm.Tag = sV.DATA.DB_Reader("GUID").ToString
                        ' TITLE is decrypted before display, and the subitem is named TITLE so it
                        ' can be found by key.
                        sVAL = Decrypt(sV.DATA.DB_Reader("TITLE"))
                        itm.SubItems.Add(sVAL).Name = "TITLE"
                        varITMS(varITMS.GetUpperBound(0)) = itm

                        itm = Nothing
                    Loop
                    bHAS_ITEMS = sV.DATA.DB_Reader.NextResult
                Loop

                ' dbFile_GetAll delivers its result through the same sV.DATA.DB_Reader, so file
                ' rows are read from it next and appended to the same array.
                dbFile_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_CONDITION, sV.CUR_GUID.SELECTED_CONDITION_GUID)
                Dim dtFILEDATE As Date

                bHAS_ITEMS = True
                Do While bHAS_ITEMS
                    Do While sV.DATA.DB_Reader.Read
                        Dim sVAL As String
                        If varITMS(0) IsNot Nothing Then ReDim Preserve varITMS(varITMS.GetUpperBound(0) + 1)

                        dtFILEDATE = Convert.ToDateTime(sV.DATA.DB_Reader("FILEDATE"))
                        ' File dates are formatted with the current UI culture's short date
                        ' pattern and grouped under GRP_FILES, and the decrypted file name fills
                        ' the TITLE column.
                        itm = New System.Windows.Forms.ListViewItem(dtFILEDATE.ToString(CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern))

                        itm.Name = "FILE"
                        itm.Group = Me.lstCOND_ITEMS.Groups("GRP_FILES")
                        itm.Tag = sV.DATA.DB_Reader("GUID").ToString
                        sVAL = Decrypt(sV.DATA.DB_Reader("FILENAME"))
                        itm.SubItems.Add(sVAL).Name = "TITLE"

                        varITMS(varITMS.GetUpperBound(0)) = itm
                        itm = Nothing
                    Loop
                    bHAS_ITEMS = sV.DATA.DB_Reader.NextResult
                Loop

                ' If no entry or file rows were read, slot 0 is still empty and nothing is added,
                ' leaving the cleared list empty.
                If varITMS(0) IsNot Nothing Then
                    Me.lstCOND_ITEMS.Items.AddRange(varITMS)

                End If

                varITMS = Nothing
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing

                ' Both submenus are rebuilt after each reload so they match lstCONDITIONS and the
                ' current selection.
                pENTRIES_LOAD_MNU_MOVE_CONDITIONS()
                pENTRIES_LOAD_MNU_COPY_CONDITIONS()
            Else
                Me.lstCOND_ITEMS.Items.Clear()

            End If
            ' Columns are sized to their content whether or not a reader was returned.
            Me.lstCOND_ITEMS.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            bLOADING_RECS = False

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            bLOADING_RECS = False
        End Try
    End Sub



#End Region


End Class
