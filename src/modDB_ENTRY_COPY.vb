''' <summary>
''' Copies or duplicates one entry record together with its medicine entries, files and points in
''' time (with each point in time's own sub-entries). The two public functions follow the same
''' order. They count each child group, ask the user about files and points in time, create the new
''' entry, then copy the chosen children, each re-pointed at the new entry and condition. Every
''' database query leaves its reader in the shared sV.DATA.DB_Reader, and each helper closes it and
''' sets it to Nothing before returning. If a step fails part-way, records created by earlier steps
''' are left in place.
''' </summary>
Module modDB_ENTRY_COPY
    ' ***************************************************************************************
    ' Date: 07-09-2014
	'
    ' Copy/Duplicate/Cut-Paste: An entry (GUID)
    ' Copy/Duplicate/Cut-Paste: CHILD: PointInTime - SQL CE Database
    ' Copy/Duplicate/Cut-Paste: CHILD: PointInTime Entry - SQL CE Database
    ' Copy/Duplicate/Cut-Paste: CHILD: Files - SQL CE Database
    ' Copy/Duplicate/Cut-Paste: CHILD: Medicine - SQL CE Database
	'
    ' ***************************************************************************************

#Region "Copy/Duplicate/Cut-Paste: An entry (GUID)"

#Region "Count child records - SQL CE Database"
    ''' <summary>
    ''' Counts the medicine entries of an entry. The query leaves its reader in sV.DATA.DB_Reader,
    ''' and this function consumes and closes it. Returns -1 on any exception, which callers treat
    ''' as "cannot start". If no reader is left, it returns 0, not an error.
    ''' </summary>
    Private Function pCOUNT_CHILDREN_MEDICINE(ByVal PERSON_GUID As System.Guid, ByVal ENTRY_GUID As System.Guid) As Long
        Try
            ' Runs the query for this person and entry; the rows are read through the shared
            ' reader below, not through a return value.
            dbMedicineEntry_GetAllByEntry(PERSON_GUID, ENTRY_GUID)
            'count rows
            Dim _ROWS As Integer = 0
            ' If the query left no reader, the loop is skipped and the count stays 0.
            If IsNothing(sV.DATA.DB_Reader) = False Then
                Do While sV.DATA.DB_Reader.Read()
                    _ROWS = _ROWS + 1
                Loop
                ' Closing and clearing the shared reader means the next query's IsNothing check
                ' sees only that query's own result, not a stale reader from this count.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
            ' The Integer counter is widened to the Long return type, so three medicine rows give
            ' 3. Only the exception path produces -1.
            Return _ROWS
        Catch ex As Exception
            'Return error condition
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Counts the file records of an entry for the given person. It follows the same contract as
    ''' the medicine counter: -1 on any exception, and 0 when no reader is left.
    ''' </summary>
    Private Function pCOUNT_CHILDREN_FILES(ByVal PERSON_GUID As System.Guid, ByVal ENTRY_GUID As System.Guid) As Long
        Try
            ' BY_ENTRY makes ENTRY_GUID the filter for the file query.
            dbFile_GetAll(PERSON_GUID, eTABLETYPE_GUIDS.BY_ENTRY, ENTRY_GUID)
            'count rows
            Dim _ROWS As Integer = 0
            If IsNothing(sV.DATA.DB_Reader) = False Then
                Do While sV.DATA.DB_Reader.Read()
                    _ROWS = _ROWS + 1
                Loop
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
            Return _ROWS
        Catch ex As Exception
            'Return error condition
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Counts the points in time of an entry. Unlike the other two counters, the query is keyed
    ''' only by the entry GUID, with no person GUID. It returns -1 on exception and 0 when no reader
    ''' is left.
    ''' </summary>
    Private Function pCOUNT_CHILDREN_PIT(ByVal ENTRY_GUID As System.Guid) As Long
        Try
            dbPIT_GetAll(ENTRY_GUID)
            'count rows
            Dim _ROWS As Integer = 0
            If IsNothing(sV.DATA.DB_Reader) = False Then
                Do While sV.DATA.DB_Reader.Read()
                    _ROWS = _ROWS + 1
                Loop
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
            Return _ROWS
        Catch ex As Exception
            'Return error condition
            Return -1
        End Try
    End Function
#End Region

#Region "Copy/Duplicate/Cut-Paste: CHILD records - SQL CE Database"
    ''' <summary>
    ''' Re-creates each medicine entry of the old entry under the new entry and condition. It
    ''' returns False at the first create that yields Guid.Empty or on any exception, and True
    ''' otherwise, including when there are no rows.
    ''' </summary>
    Private Function pCOPY_CHILDREN_MEDICINE(ByVal OLD_ENTRY_GUID As System.Guid, ByVal NEW_ENTRY_GUID As System.Guid, ByVal NEW_COND_GUID As System.Guid) As Boolean
        Dim _E_GUID As System.Guid
        Dim _MED As sMEDICINEENTRY_TYPE = Nothing
        Try
            'copy each child entry
            Dim _CHILDBREAK As Boolean = False
            ' The person comes from sV.CUR_GUID.SELECTED_PERSON_GUID rather than a parameter, so
            ' the same person must still be selected as when the children were counted.
            dbMedicineEntry_GetAllByEntry(sV.CUR_GUID.SELECTED_PERSON_GUID, OLD_ENTRY_GUID)
            If IsNothing(sV.DATA.DB_Reader) = False Then
                Do While sV.DATA.DB_Reader.Read()
                    ' The reader only supplies the GUID column as text; the full record for each
                    ' row is then loaded separately by GUID.
                    _E_GUID = New Guid(sV.DATA.DB_Reader.Item("GUID").ToString)
                    'Get parent record
                    _MED = dbMedicineEntry(_E_GUID)
                    'change cond/entry-guids
                    _MED.ENTRY_GUID = NEW_ENTRY_GUID
                    ' Only the entry and condition links are changed; every other field is carried
                    ' over from the source record.
                    _MED.CONDITION_GUID = NEW_COND_GUID
                    ' True is passed through to the create call unchanged. An empty GUID from the
                    ' create marks failure and stops the loop, so later rows are not copied while
                    ' rows already created remain.
                    If Guid.Equals(Guid.Empty, dbMedicineEntry_Create(_MED, True)) Then
                        _CHILDBREAK = True
                        Exit Do
                    End If
                Loop

                ' Runs whether the loop ended normally or broke out, clearing the shared reader
                ' for the next query.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If

            _MED = Nothing
            ' A break caused by a failed create turns into False here, after the reader has been
            ' released.
            If _CHILDBREAK Then Return False
            Return True
        Catch ex As Exception
            'return error condition
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Re-creates each file record of the old entry under the new entry and condition, copying its
    ''' binary content as well as its metadata. It returns False at the first failed create or on
    ''' any exception.
    ''' </summary>
    Private Function pCOPY_CHILDREN_FILES(ByVal OLD_ENTRY_GUID As System.Guid, ByVal NEW_ENTRY_GUID As System.Guid, ByVal NEW_COND_GUID As System.Guid) As Boolean
        Dim _F_GUID As System.Guid
        Dim _FILE As sFILE_TYPE = Nothing
        Dim _FILE_DATA As Byte() = Nothing
        Try
            'copy each child entry
            Dim _CHILDBREAK As Boolean = False
            dbFile_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_ENTRY, OLD_ENTRY_GUID)
            If IsNothing(sV.DATA.DB_Reader) = False Then
                Do While sV.DATA.DB_Reader.Read()
                    _F_GUID = New Guid(sV.DATA.DB_Reader.Item("GUID").ToString)

                    'Get parent record
                    _FILE = dbFile(_F_GUID)
                    'change cond/entry-guids
                    _FILE.ENTRY_GUID = NEW_ENTRY_GUID
                    ' _FILE.GUID is left untouched, so it still names the source file when its
                    ' binary data is read next.
                    _FILE.CONDITION_GUID = NEW_COND_GUID
                    'get file data
                    _FILE_DATA = dbFile_OpenBINDATA(_FILE.GUID)

                    'Create sql record (and copy file data)
                    If Guid.Equals(Guid.Empty, dbFile_CreateWithBINDATA(_FILE, _FILE_DATA)) Then
                        ' Stops at the first file whose record and data could not be created;
                        ' files copied before it stay.
                        _CHILDBREAK = True
                        Exit Do
                    Else
                        'reset filedata
                        _FILE_DATA = Nothing
                    End If
                Loop

                ' The shared reader is released after the loop, whether it completed or broke.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If

            _FILE = Nothing
            If _CHILDBREAK Then Return False
            Return True
        Catch ex As Exception
            'return error condition
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the sub-entries of one point in time, pointing each at the new point in time, entry
    ''' and condition. Note that this replaces and finally clears sV.DATA.DB_Reader.
    ''' </summary>
    Private Function pCOPY_CHILDREN_PIT_ENTRY(ByVal OLD_PIT_GUID As System.Guid, ByVal NEW_PIT_GUID As System.Guid, ByVal NEW_ENTRY_GUID As System.Guid, ByVal NEW_COND_GUID As System.Guid) As Boolean
        ' _PIT holds each loaded sub-entry record; _E_GUID is the source row's GUID and _PIT_GUID
        ' receives the new record's GUID.
        Dim _PIT As sPIT_ENTRY_TYPE = Nothing
        Dim _PIT_GUID As System.Guid
        Dim _E_GUID As System.Guid
        Try
            'copy each child entry
            Dim _CHILDBREAK As Boolean = False
            ' Rows are read in ascending order, so the copies are created in that same order.
            dbPIT_ENTRY_GetAll(OLD_PIT_GUID, eORDER.ASCENDING, False)
            If IsNothing(sV.DATA.DB_Reader) = False Then
                Do While sV.DATA.DB_Reader.Read()
                    _E_GUID = New Guid(sV.DATA.DB_Reader.Item("GUID").ToString)
                    'Get parent record
                    _PIT = dbPIT_ENTRY(_E_GUID)
                    'change cond/entry-guids
                    _PIT.ENTRY_GUID = NEW_ENTRY_GUID
                    ' Each copied sub-entry is moved to the new entry, condition and point in
                    ' time; its other fields are kept.
                    _PIT.CONDITION_GUID = NEW_COND_GUID
                    'change new pit-guid
                    _PIT.PIT_GUID = NEW_PIT_GUID

                    ' _PIT_GUID is reset for each row, and Guid.Empty after the create call marks
                    ' a failed copy.
                    _PIT_GUID = Guid.Empty
                    'Create sql record
                    _PIT_GUID = dbPIT_ENTRY_Create(_PIT, True)
                    ' The first failed create ends the loop, and the function then returns False.
                    If Guid.Equals(Guid.Empty, _PIT_GUID) Then
                        _CHILDBREAK = True
                        Exit Do
                    End If
                Loop

                ' Clearing the shared reader here is why pCOPY_CHILDREN_PIT iterates its own rows
                ' through a local variable.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If

            _PIT = Nothing
            If _CHILDBREAK Then Return False
            Return True
        Catch ex As Exception
            'return error condition
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Re-creates each point in time of the old entry under the new entry and condition, then
    ''' copies that point in time's sub-entries to it. It returns False if either create step fails
    ''' or an exception occurs.
    ''' </summary>
    Private Function pCOPY_CHILDREN_PIT(ByVal OLD_ENTRY_GUID As System.Guid, ByVal NEW_ENTRY_GUID As System.Guid, ByVal NEW_COND_GUID As System.Guid) As Boolean
        Dim PIT_READER As System.Data.SqlServerCe.SqlCeDataReader = Nothing
        Dim _P_GUID As System.Guid
        Dim _PIT As sPIT_TYPE = Nothing
        Dim _PIT_GUID As System.Guid
        Try
            'copy each child entry
            Dim _CHILDBREAK As Boolean = False
            ' The point-in-time query is keyed by entry only; its reader is taken over into
            ' PIT_READER below.
            dbPIT_GetAll(OLD_ENTRY_GUID)
            If IsNothing(sV.DATA.DB_Reader) = False Then
                ' The outer reader is held in a local because pCOPY_CHILDREN_PIT_ENTRY runs its
                ' own query through sV.DATA.DB_Reader and sets it to Nothing. Reading the shared
                ' variable here would lose this loop's rows.
                PIT_READER = sV.DATA.DB_Reader
                Do While PIT_READER.Read()
                    ' The GUID column is read from the local reader, which the nested sub-entry
                    ' copy does not replace.
                    _P_GUID = New Guid(PIT_READER.Item("GUID").ToString)

                    'Get parent record
                    _PIT = dbPIT(_P_GUID)
                    'change cond/entry-guids
                    _PIT.ENTRY_GUID = NEW_ENTRY_GUID
                    ' _PIT.GUID still holds the source point in time's GUID, because only the
                    ' entry and condition links are changed.
                    _PIT.CONDITION_GUID = NEW_COND_GUID

                    ' The new point in time must exist before its sub-entries are copied, because
                    ' they need its new GUID.
                    _PIT_GUID = dbPIT_Create(_PIT, True)
                    ' For example, if source point in time A is created as B, the sub-entries of A
                    ' are then created under B, using A from _PIT.GUID and B from _PIT_GUID.
                    If Guid.Equals(Guid.Empty, _PIT_GUID) Then
                        _CHILDBREAK = True
                        Exit Do
                    Else
                        '- Copy children pit-entries
                        If pCOPY_CHILDREN_PIT_ENTRY(_PIT.GUID, _PIT_GUID, NEW_ENTRY_GUID, NEW_COND_GUID) = False Then
                            _CHILDBREAK = True
                            Exit Do
                        End If
                    End If
                Loop

                ' The local reader is closed here; the shared variable was already cleared by the
                ' nested sub-entry copy.
                PIT_READER.Close()
                PIT_READER = Nothing
            End If

            _PIT = Nothing
            If _CHILDBREAK Then Return False
            Return True
        Catch ex As Exception
            ' On an exception the outer reader is still closed, since the nested copy may have
            ' left it open mid-loop.
            If IsNothing(PIT_READER) = False Then PIT_READER.Close()
            'return error condition
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Copies an entry into TARGET_COND_GUID and keeps its title. It returns True only when the
    ''' entry and every child group chosen for copying were created, and False on any count error,
    ''' cancel, failed create or exception.
    ''' </summary>
    Public Function dbCOPY_ENTRY(ByVal ENTRY_GUID As System.Guid, ByVal TARGET_COND_GUID As System.Guid) As Boolean
        Dim _E As sENTRY_TYPE = Nothing

        Try
            'Check if there are children
            Dim _COPY_MEDICINE As Boolean = False
            ' All three counts run before anything is shown or created. Each count also consumes
            ' and clears the shared reader.
            Dim _ChildrenMEDICINE As Long = pCOUNT_CHILDREN_MEDICINE(sV.CUR_GUID.SELECTED_PERSON_GUID, ENTRY_GUID)
            Dim _COPY_FILES As Boolean = False
            Dim _ChildrenFILES As Long = pCOUNT_CHILDREN_FILES(sV.CUR_GUID.SELECTED_PERSON_GUID, ENTRY_GUID)
            Dim _COPY_PIT_ENTRIES As Boolean = False
            Dim _ChildrenPIT As Long = pCOUNT_CHILDREN_PIT(ENTRY_GUID)

            'Check for errors in counting of children
            If (_ChildrenMEDICINE = -1 Or _ChildrenFILES = -1 Or _ChildrenPIT = -1) Then
                ' A -1 from any counter stops the process before the user is asked anything or any
                ' record is created.
                MessageBox.Show(pDisplayText("The copy process of this entry cannot start/proceed.", 212), pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _E = Nothing
                Return False
            Else
                'Ask user permissions to copy child-entries
                If _ChildrenMEDICINE > 0 Then
                    'COPY medicine entries
                    _COPY_MEDICINE = True
                End If

                ' Medicine entries are copied without asking whenever there are any. For files, No
                ' continues without them, and Cancel aborts before any record exists.
                If _ChildrenFILES > 0 Then
                    'ask to copy children FILES
                    Select Case MessageBox.Show(pDisplayText("There are files in this entry, are you sure you wish to copy these as well?", 217), pDisplayText("Copy entry [Files]", 218), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case Windows.Forms.DialogResult.No : _COPY_FILES = False
                        Case Windows.Forms.DialogResult.Cancel
                            _E = Nothing
                            Return False
                        Case Windows.Forms.DialogResult.Yes : _COPY_FILES = True
                    End Select
                End If

                ' The same Yes/No/Cancel choice applies to points in time. Cancelling here also
                ' ends the process with nothing created.
                If _ChildrenPIT > 0 Then
                    'ask to copy children POINTS IN TIME
                    Select Case MessageBox.Show(pDisplayText("There are points in time in this entry, are you sure you wish to copy these as well?", 219), pDisplayText("Copy entry [points in time]", 73), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case Windows.Forms.DialogResult.No : _COPY_PIT_ENTRIES = False
                        Case Windows.Forms.DialogResult.Cancel
                            _E = Nothing
                            Return False
                        Case Windows.Forms.DialogResult.Yes : _COPY_PIT_ENTRIES = True
                    End Select
                End If
            End If

            'copy the entry-record
            _E = dbEntry(ENTRY_GUID)

            'change cond-guid
            _E.CONDITION_GUID = TARGET_COND_GUID

            'change parent record guid
            Dim _ENTRY_GUID As System.Guid = dbEntry_Create(_E, True)
            ' The entry is created before its children because each child copy needs the new entry
            ' GUID.
            If Guid.Equals(Guid.Empty, _ENTRY_GUID) Then
                MessageBox.Show(pDisplayText("An error occurred while creating a copy of this entry.", 220), pDisplayText("Error", 20) & " [ENTRY]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                _E = Nothing
                Return False
            End If

            'check for children and copy
            '- Copy children medicine-entries
            If _COPY_MEDICINE Then
                ' Children are given TARGET_COND_GUID so they follow the copied entry into the
                ' target condition.
                If pCOPY_CHILDREN_MEDICINE(ENTRY_GUID, _ENTRY_GUID, TARGET_COND_GUID) = False Then
                    MessageBox.Show(pDisplayText("An error occurred while creating a copy of this entry.", 220), pDisplayText("Error", 20) & " [ENTRY-MEDICINE]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _E = Nothing
                    Return False
                End If
            End If

            '- Copy children files
            If _ChildrenFILES > 0 And _COPY_FILES Then
                ' _COPY_FILES can only be True when the file count was above zero. Files are
                ' copied after medicine entries and before points in time.
                If pCOPY_CHILDREN_FILES(ENTRY_GUID, _ENTRY_GUID, TARGET_COND_GUID) = False Then
                    MessageBox.Show(pDisplayText("An error occurred while creating a copy of this entry.", 220), pDisplayText("Error", 20) & " [ENTRY-FILES]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _E = Nothing
                    Return False
                End If
            End If

            '- Copy children pit-entries
            If _ChildrenPIT > 0 And _COPY_PIT_ENTRIES Then
                ' Points in time come last, and each one copies its own sub-entries during this
                ' call.
                If pCOPY_CHILDREN_PIT(ENTRY_GUID, _ENTRY_GUID, TARGET_COND_GUID) = False Then
                    MessageBox.Show(pDisplayText("An error occurred while creating a copy of this entry.", 220), pDisplayText("Error", 20) & " [ENTRY-PIT]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _E = Nothing
                    Return False
                End If
            End If

            ' Reached only after the entry and every selected child group have been copied.
            Return True

        Catch ex As Exception
            'Return error condition
            Return False
        End Try

    End Function
#End Region

#Region "Duplicate/Cut-Paste: An entry (GUID)"
    ''' <summary>
    ''' Duplicates an entry within its own condition, prefixing its title. It returns the new
    ''' entry's GUID, or Guid.Empty on a count error, cancel, failed create or exception.
    ''' </summary>
    Public Function dbDUPLICATE_ENTRY(ByVal ENTRY_GUID As System.Guid) As System.Guid
        Dim _E As sENTRY_TYPE = Nothing
        ' _NEW_GUID is never assigned after this, so every failure path returns Guid.Empty.
        Dim _NEW_GUID As System.Guid = Guid.Empty

        Try
            'Check if there are children
            Dim _COPY_MEDICINE As Boolean = False
            ' The counts run first and in the same order as in dbCOPY_ENTRY; any -1 aborts before
            ' any prompt.
            Dim _ChildrenMEDICINE As Long = pCOUNT_CHILDREN_MEDICINE(sV.CUR_GUID.SELECTED_PERSON_GUID, ENTRY_GUID)
            Dim _COPY_FILES As Boolean = False
            Dim _ChildrenFILES As Long = pCOUNT_CHILDREN_FILES(sV.CUR_GUID.SELECTED_PERSON_GUID, ENTRY_GUID)
            Dim _COPY_PIT_ENTRIES As Boolean = False
            Dim _ChildrenPIT As Long = pCOUNT_CHILDREN_PIT(ENTRY_GUID)

            'Check for errors in counting of children
            If (_ChildrenMEDICINE = -1 Or _ChildrenFILES = -1 Or _ChildrenPIT = -1) Then
                MessageBox.Show(pDisplayText("The copy process of this entry cannot start/proceed.", 212), pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _E = Nothing
                Return _NEW_GUID
            Else
                'Ask user permissions to copy child-entries
                If _ChildrenMEDICINE > 0 Then
                    'COPY medicine entries
                    _COPY_MEDICINE = True
                End If

                ' No skips the files and Cancel aborts with Guid.Empty, before the entry is
                ' created.
                If _ChildrenFILES > 0 Then
                    'ask to copy children FILES
                    Select Case MessageBox.Show(pDisplayText("There are files in this entry, are you sure you wish to duplicate these as well?", 213), pDisplayText("Duplicate entry [Files]", 73), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case Windows.Forms.DialogResult.No : _COPY_FILES = False
                        Case Windows.Forms.DialogResult.Cancel
                            _E = Nothing
                            Return _NEW_GUID
                        Case Windows.Forms.DialogResult.Yes : _COPY_FILES = True
                    End Select
                End If

                ' Cancel on the points-in-time question also returns Guid.Empty with nothing
                ' created.
                If _ChildrenPIT > 0 Then
                    'ask to copy children POINTS IN TIME
                    Select Case MessageBox.Show(pDisplayText("There are points in time in this entry, are you sure you wish to duplicate these as well?", 214), pDisplayText("Duplicate entry [points in time]", 73), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case Windows.Forms.DialogResult.No : _COPY_PIT_ENTRIES = False
                        Case Windows.Forms.DialogResult.Cancel
                            _E = Nothing
                            Return _NEW_GUID
                        Case Windows.Forms.DialogResult.Yes : _COPY_PIT_ENTRIES = True
                    End Select
                End If
            End If

            'copy the entry-record
            _E = dbEntry(ENTRY_GUID)

            'change title
            Dim _NEW_TITLE As String = pDisplayText("Copy of", 215) & " " & _E.TITLE
            ' The title is limited to 99 characters. With the prefix "Copy of " (8 characters) and
            ' a 95-character title, the 103 characters are cut to 99, dropping the title's last
            ' four characters.
            If _NEW_TITLE.Length > 99 Then _NEW_TITLE = _NEW_TITLE.Substring(0, 99)
            _E.TITLE = _NEW_TITLE

            'change parent record guid
            Dim _ENTRY_GUID As System.Guid = dbEntry_Create(_E, True)
            If Guid.Equals(Guid.Empty, _ENTRY_GUID) Then
                MessageBox.Show(pDisplayText("An error occurred while duplicating this entry.", 216), pDisplayText("Error", 20) & " [ENTRY]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                _E = Nothing
                Return _NEW_GUID
            End If

            'check for children and copy
            '- Copy children medicine-entries
            If _COPY_MEDICINE Then
                ' _E.CONDITION_GUID was never changed, so the duplicated children stay in the
                ' source entry's condition.
                If pCOPY_CHILDREN_MEDICINE(ENTRY_GUID, _ENTRY_GUID, _E.CONDITION_GUID) = False Then
                    MessageBox.Show(pDisplayText("An error occurred while duplicating this entry.", 216), pDisplayText("Error", 20) & " [ENTRY-MEDICINE]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _E = Nothing
                    Return _NEW_GUID
                End If
            End If

            '- Copy children files
            If _ChildrenFILES > 0 And _COPY_FILES Then
                ' Files are duplicated with their binary data only when the user answered Yes.
                If pCOPY_CHILDREN_FILES(ENTRY_GUID, _ENTRY_GUID, _E.CONDITION_GUID) = False Then
                    MessageBox.Show(pDisplayText("An error occurred while duplicating this entry.", 216), pDisplayText("Error", 20) & " [ENTRY-FILES]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _E = Nothing
                    Return _NEW_GUID
                End If
            End If

            '- Copy children pit-entries
            If _ChildrenPIT > 0 And _COPY_PIT_ENTRIES Then
                ' Each duplicated point in time also carries its sub-entries, all linked to the
                ' new entry.
                If pCOPY_CHILDREN_PIT(ENTRY_GUID, _ENTRY_GUID, _E.CONDITION_GUID) = False Then
                    MessageBox.Show(pDisplayText("An error occurred while creating a copy of this entry.", 216), pDisplayText("Error", 20) & " [ENTRY-PIT]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _E = Nothing
                    Return _NEW_GUID
                End If
            End If

            ' The new entry's GUID is returned only after every selected child group was
            ' duplicated.
            Return _ENTRY_GUID

        Catch ex As Exception
            'Return error condition
            Return _NEW_GUID
        End Try

    End Function
#End Region


End Module
