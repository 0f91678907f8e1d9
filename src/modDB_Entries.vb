' Reads, creates, updates and deletes rows of the ENTRIES table over the shared SQL Server Compact
' connection in sV.DATA.DBCONN, encrypting TITLE and CONTENT on write and decrypting them on read.
' Single records are read and updated through the dbEntry property, whose setter reports its
' outcome in sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS instead of returning a value. The list queries
' return nothing themselves; they leave an open reader in sV.DATA.DB_Reader, and each call
' replaces the previous reader, so a caller must read it before the next query. Insert and update
' both skip a row that would match another entry's person, condition, title and date. Every
' routine except the property getter catches its own errors and shows them in a message box
' instead of rethrowing.
Imports System.Data.SqlServerCe
Imports System.Reflection

Module modDB_Entries

    '### Database functions related to the ENTRIES table.
    '### DATABASE: MedRec
    '### TABLES:   ENTRIES

#Region "Property Routines"
    ''' <summary>
    ''' Keyed by entry GUID: the getter builds a record from one row, and the setter writes a record
    ''' back to the row with that GUID.
    ''' </summary>
    Property dbEntry(ByVal eGUID As Guid) As sENTRY_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As sENTRY_TYPE = Nothing
            ' dbRecord_Get supplies the row; TITLE and CONTENT come back as stored bytes and are
            ' decrypted field by field below.
            Dim R As DataRow = dbRecord_Get("ENTRIES", eGUID)
            If R Is Nothing Then Return REC
            With REC
                .GUID = eGUID
                .CONDITION_GUID = CType(R("CONDITION_GUID"), Guid)
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                .PHYSICIAN_GUID = CType(R("PHYSICIAN_GUID"), Guid)
                .TITLE = dbField_Decrypt(R("TITLE"))
                ' DATE keeps its full time of day, unlike the day-only bounds used by the
                ' date-range query.
                .eDATE = Convert.ToDateTime(R("DATE"))
                .CONTENT = dbField_Decrypt(R("CONTENT"))
            End With
            Return REC
        End Get
        Set(ByVal value As sENTRY_TYPE)
            '---Update an UNCLOSED entry, save it to the database.
            Try
                ' The setter returns nothing, so callers must check
                ' sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS after assigning to learn whether the row
                ' changed.
                Dim SQLCMD As New SqlCeCommand
                Dim n As Integer
                With SQLCMD
                    ' A record without a condition is rejected before any SQL runs; the catch
                    ' below then clears the success flag.
                    If value.CONDITION_GUID = Guid.Empty Then Throw New Exception("Condition parameter is empty.")
                    .Parameters.Clear()
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = eGUID
                    .Parameters.Add("@phyGUID", SqlDbType.UniqueIdentifier).Value = value.PHYSICIAN_GUID
                    .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = value.PERSON_GUID
                    .Parameters.Add("@conGUID", SqlDbType.UniqueIdentifier).Value = value.CONDITION_GUID
                    .Parameters.Add("@TITLE", SqlDbType.VarBinary).Value = Encrypt(value.TITLE)
                    .Parameters.Add("@DATE", SqlDbType.DateTime).Value = value.eDATE
                    .Parameters.Add("@CONTENT", SqlDbType.VarBinary).Value = Encrypt(value.CONTENT)
                    ' PERSON_GUID is not in the SET list, so an entry never moves to another
                    ' person; @perGUID only feeds the duplicate check. The check compares the
                    ' encrypted TITLE bytes together with date, person and condition against every
                    ' other entry.
                    .CommandText = "UPDATE ENTRIES SET TITLE=@TITLE,DATE=@DATE,PHYSICIAN_GUID=@phyGUID,CONTENT=@CONTENT,CONDITION_GUID=@conGUID WHERE GUID=@GUID AND NOT EXISTS(SELECT GUID FROM ENTRIES WHERE TITLE=@TITLE AND DATE=@DATE AND PERSON_GUID=@perGUID AND CONDITION_GUID=@conGUID AND GUID<>@GUID)"
                    .Connection = sV.DATA.DBCONN
                    n = .ExecuteNonQuery
                End With
                ' One affected row means success. Zero means either no entry has this GUID or
                ' another entry already has the same title, date, person and condition.
                If n <> 1 Then
                    sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS = False
                Else
                    sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS = True
                End If
                SQLCMD.Dispose()
                SQLCMD = Nothing
            Catch ex As Exception
                sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS = False
                ' The caption names this property's accessor through reflection, so the message
                ' shows where the error came from.
                MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                    MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' An unsupported BY_GUID value is reported in a message box and leaves DB_Reader unchanged.
    ''' </summary>
    Sub dbEntry_GetAll(ByVal PERSON_GUID As Guid, ByVal BY_GUID As eTABLETYPE_GUIDS, ByVal GUID As Guid)
        'Gets All records for the specified parent guid value (BY_GUID)
        Dim SQLCMD As SqlCeCommand
        ' Only the parameter set and WHERE clause differ between cases; the reader is always
        ' ordered newest first.
        Try
            SQLCMD = New SqlCeCommand
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .Parameters.Add("@paramGUID", SqlDbType.UniqueIdentifier).Value = GUID
                Select Case BY_GUID
                    Case eTABLETYPE_GUIDS.BY_CONDITION
                        .CommandText = "SELECT * FROM ENTRIES WHERE PERSON_GUID=@perGUID AND CONDITION_GUID=@paramGUID" & _
                        " ORDER BY DATE DESC"
                    Case eTABLETYPE_GUIDS.BY_PHYSICIAN
                        .CommandText = "SELECT * FROM ENTRIES WHERE PERSON_GUID=@perGUID AND PHYSICIAN_GUID=@paramGUID" & _
                        " ORDER BY DATE DESC"
                    Case eTABLETYPE_GUIDS.BY_PERSON
                        .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = GUID
                        ' For BY_PERSON the person filter uses the GUID argument, not PERSON_GUID,
                        ' so the caller passes the person's GUID there.
                        .CommandText = "SELECT * FROM ENTRIES WHERE PERSON_GUID=@paramGUID" & _
                        " ORDER BY DATE DESC"
                    Case Else
                        Throw New Exception("Parameter is not supported")
                End Select
                ' The reader stays open on the shared connection in sV.DATA.DB_Reader for the
                ' caller to read. On an error, DB_Reader keeps whatever it held before.
                sV.DATA.DB_Reader = .ExecuteReader
                ' The command is disposed right away while the reader it produced stays in
                ' sV.DATA.DB_Reader.
                .Dispose()
            End With
            SQLCMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Same filters as dbEntry_GetAll, narrowed by the date selection kept in sV.OVERVIEW. Results
    ''' go to sV.DATA.DB_Reader, and an unsupported BY_GUID is reported and leaves that reader
    ''' unchanged.
    ''' </summary>
    Sub dbEntry_GetAllWithDateRange(ByVal PERSON_GUID As Guid, ByVal BY_GUID As eTABLETYPE_GUIDS, ByVal GUID As Guid)
        'Gets All records for the specified parent guid value (BY_GUID), based on the current date range selections
        Dim SQLCMD As SqlCeCommand
        Try
            SQLCMD = New SqlCeCommand
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .Parameters.Add("@paramGUID", SqlDbType.UniqueIdentifier).Value = GUID
                Dim SSQL As String
                ' SSQL holds only the base WHERE clause here; the date condition and then ORDER BY
                ' are appended, in that order, because ORDER BY must end the statement.
                Select Case BY_GUID
                    Case eTABLETYPE_GUIDS.BY_CONDITION
                        SSQL = "SELECT * FROM ENTRIES WHERE PERSON_GUID=@perGUID AND CONDITION_GUID=@paramGUID"
                    Case eTABLETYPE_GUIDS.BY_PHYSICIAN
                        SSQL = "SELECT * FROM ENTRIES WHERE PERSON_GUID=@perGUID AND PHYSICIAN_GUID=@paramGUID"
                    Case eTABLETYPE_GUIDS.BY_PERSON
                        .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = GUID
                        SSQL = "SELECT * FROM ENTRIES WHERE PERSON_GUID=@paramGUID"
                    Case Else
                        Throw New Exception("Parameter is not supported")
                End Select
                ' Each date goes in as a day-only string, so the bound is that day at midnight; an
                ' end bound is the next day's midnight, so a 5 March 14:30 entry counts when 5 March
                ' is the end date. Any other selection type adds no date filter.
                SQLCMD.Parameters.Add("@DATE1", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.ToString("yyyy-MM-dd")
                ' BY_DATE_STARTING uses the start day's midnight, so every entry from that day
                ' onward is included.
                If sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                    'One date selection, starting with date.
                    SSQL &= " AND DATE>=@DATE1"
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                    'One date selection, ending with date.
                    SQLCMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.Date.AddDays(1)
                    SSQL &= " AND DATE<@DATE2"
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                    'One date selection, by date only.
                    SQLCMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.Date.AddDays(1)
                    ' BY_DATE_ONLY brackets one whole day: with DATE1 on 5 March, rows from 5
                    ' March 00:00 up to but not including 6 March 00:00.
                    SSQL &= " AND DATE>=@DATE1 AND DATE<@DATE2"
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                    'By Date Range.
                    SQLCMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE2.Date.AddDays(1)
                    ' A range from 3 March to 5 March becomes DATE >= 3 March 00:00 and DATE < 6
                    ' March 00:00, so every time on the end day is included.
                    SSQL &= " AND (DATE>=@DATE1 AND DATE<@DATE2)"
                End If
                ' Newest entries come first whatever date filter was applied.
                SSQL &= " ORDER BY DATE DESC"
                .CommandText = SSQL
                sV.DATA.DB_Reader = .ExecuteReader
                .Dispose()
            End With
            SQLCMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the reader-based queries, this one fills and returns a detached DataTable that a grid
    ''' can bind to; on error it returns Nothing.
    ''' </summary>
    Function dbEntry_GetAll_Bind(ByVal PERSON_GUID As Guid, ByVal CONDITION_GUID As Guid) As DataTable
        'Get all entries for the specified PERSON_GUID, and placed in order by DATE (oldest first).
        Dim SQLadapter As SqlCeDataAdapter = New SqlCeDataAdapter
        Dim DS As DataTable = New DataTable
        Dim SQLCMD As New SqlCeCommand
        Try
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .Parameters.Add("@condGUID", SqlDbType.UniqueIdentifier).Value = CONDITION_GUID
                ' Entries on the same date are ordered by their stored TITLE value, descending.
                .CommandText = "SELECT * FROM ENTRIES WHERE PERSON_GUID=@perGUID AND CONDITION_GUID=@condGUID ORDER BY DATE ASC, TITLE DESC"
            End With
            SQLadapter.SelectCommand = SQLCMD
            ' Fill reads every matching row into DS before the command is disposed, so the table
            ' stays usable afterwards.
            SQLadapter.Fill(DS)
            SQLCMD.Dispose()
            SQLCMD = Nothing
            SQLadapter = Nothing
            Return DS
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Inner joins mean an entry whose condition or physician row is missing does not appear. No
    ''' ORDER BY is given, so row order is not fixed.
    ''' </summary>
    Sub dbEntry_GetAllEntriesFullInfoByPerson(ByVal PERSON_GUID As Guid)
        'Gets the Entry infomation from the Entry, Condition, and Physician table for ALL Entries
        '--then places them into the sV.DATA.DB_Reader table.
        Dim SQLCMD As SqlCeCommand
        Try
            SQLCMD = New SqlCeCommand
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                ' Selecting ENTRIES.*, CONDITIONS.* and PHYSICIANS.* puts several columns with the
                ' same name (such as GUID) in one row, so readers must pick columns by position or
                ' qualified name.
                .CommandText = "SELECT ENTRIES.*, CONDITIONS.*,PHYSICIANS.* FROM ENTRIES INNER JOIN CONDITIONS" & _
                    " ON ENTRIES.CONDITION_GUID=CONDITIONS.GUID INNER JOIN PHYSICIANS ON ENTRIES.PHYSICIAN_GUID=PHYSICIANS.GUID WHERE ENTRIES.PERSON_GUID=@pGUID"
                sV.DATA.DB_Reader = .ExecuteReader
                .Dispose()
            End With
            SQLCMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Same joined row shape as dbEntry_GetAllEntriesFullInfoByPerson, limited to entries dated
    ''' today or later and ordered soonest first.
    ''' </summary>
    Sub dbEntry_GetAllFutAppByPerson(PERSON_GUID As Guid)
        'Gets the Entry infomation from the Entry, Condition, and Physician table for ALL Entries with a 'future' Appointment date
        '--then places them into the sV.DATA.DB_Reader table.
        Dim SQLCMD As SqlCeCommand
        Try
            SQLCMD = New SqlCeCommand
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                ' Today's year, month and day are joined into a string without a time part, so
                ' @DTTODAY is today's midnight and an entry from earlier today still counts as
                ' upcoming.
                .Parameters.Add("@DTTODAY", SqlDbType.DateTime).Value = String.Concat(New String() {Date.Parse(DateTime.Now.ToString).Year, "-", Date.Parse(DateTime.Now.ToString).Month, "-", Date.Parse(DateTime.Now.ToString).Day})
                .CommandText = "SELECT ENTRIES.*, CONDITIONS.*,PHYSICIANS.* FROM ENTRIES INNER JOIN CONDITIONS" & _
                    " ON ENTRIES.CONDITION_GUID=CONDITIONS.GUID INNER JOIN PHYSICIANS ON ENTRIES.PHYSICIAN_GUID=PHYSICIANS.GUID WHERE ENTRIES.PERSON_GUID=@pGUID AND ENTRIES.DATE>=@DTTODAY ORDER BY ENTRIES.DATE ASC"
                sV.DATA.DB_Reader = .ExecuteReader
                .Dispose()
            End With
            SQLCMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Leaves one joined entry, condition and physician row in sV.DATA.DB_Reader; the reader is
    ''' empty if the entry or either joined row does not exist.
    ''' </summary>
    Sub dbEntry_GetRecToAPPOUTLOOK(ByVal ENTRY_GUID As Guid)
        'Gets a record to send to the modWIN_MICROSOFT-OUTLOOK module.
        Dim SQLCMD As SqlCeCommand
        Try
            SQLCMD = New SqlCeCommand
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@eGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID
                .CommandText = "SELECT ENTRIES.*, CONDITIONS.*,PHYSICIANS.* FROM ENTRIES INNER JOIN CONDITIONS" & _
                    " ON ENTRIES.CONDITION_GUID=CONDITIONS.GUID INNER JOIN PHYSICIANS ON ENTRIES.PHYSICIAN_GUID=PHYSICIANS.GUID WHERE ENTRIES.GUID=@eGUID"
                sV.DATA.DB_Reader = .ExecuteReader
                .Dispose()
            End With
            SQLCMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the GUID of the inserted entry. When the duplicate guard skips the insert, or an
    ''' error is caught, the function ends without a Return, so the caller gets Guid.Empty.
    ''' </summary>
    Function dbEntry_Create(ByVal sENTRY_REC As sENTRY_TYPE, ByVal pCREATE_NEW_GUID As Boolean) As Guid

        '---Adds a NEW entry based on the data passed, data passed depends on the requirements of the dbField parameter.

        Dim SQLCmd As New SqlCeCommand
        Try
            ' A GUID is always generated, but it is used only when pCREATE_NEW_GUID is True;
            ' otherwise it is replaced by the record's own GUID.
            Dim nEntryGUID As Guid = Guid.NewGuid
            Dim nINSERT As Integer
            With SQLCMD
                If sENTRY_REC.CONDITION_GUID = Guid.Empty Then
                    Throw New Exception("Condition parameter is empty.")
                End If
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                ' With pCREATE_NEW_GUID False the caller's GUID is kept, for example to re-insert
                ' an entry under a known key, and it must not be empty.
                If pCREATE_NEW_GUID Then
                    .Parameters.Add("@eGUID", SqlDbType.UniqueIdentifier).Value = nEntryGUID
                Else
                    If sENTRY_REC.GUID = Guid.Empty Then
                        Throw New Exception("GUID parameter is empty or invalid.")
                    End If
                    nEntryGUID = sENTRY_REC.GUID
                    .Parameters.Add("@eGUID", SqlDbType.UniqueIdentifier).Value = sENTRY_REC.GUID
                End If
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sENTRY_REC.PERSON_GUID
                .Parameters.Add("@phyGUID", SqlDbType.UniqueIdentifier).Value = sENTRY_REC.PHYSICIAN_GUID
                .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = sENTRY_REC.CONDITION_GUID
                .Parameters.Add("@TITLE", SqlDbType.VarBinary).Value = Encrypt(sENTRY_REC.TITLE)
                .Parameters.Add("@DATE", SqlDbType.DateTime).Value = sENTRY_REC.eDATE
                ' A missing CONTENT is stored as an encrypted empty string. TITLE has no such
                ' substitute and is passed to Encrypt as it is.
                If sENTRY_REC.CONTENT Is Nothing Then
                    .Parameters.Add("@CONTENT", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else
                    .Parameters.Add("@CONTENT", SqlDbType.VarBinary).Value = Encrypt(sENTRY_REC.CONTENT)
                End If
                ' INSERT ... SELECT ... WHERE NOT EXISTS inserts nothing, and returns 0 affected
                ' rows, when an entry with the same condition, encrypted title, person and date
                ' exists. The physician is not part of that check.
                .CommandText = "INSERT INTO ENTRIES(GUID,CONDITION_GUID,PERSON_GUID,PHYSICIAN_GUID,DATE,TITLE,CONTENT) SELECT @eGUID,@cGUID,@pGUID,@phyGUID,@DATE,@TITLE,@CONTENT WHERE NOT EXISTS(SELECT GUID FROM ENTRIES WHERE CONDITION_GUID=@cGUID AND TITLE=@TITLE AND PERSON_GUID=@pGUID AND DATE=@DATE)"
                nINSERT = .ExecuteNonQuery()
            End With
            SQLCmd.Dispose()
            SQLCmd = Nothing
            ' Only a count of exactly one returns the GUID; zero falls through to the default
            ' Guid.Empty.
            If nINSERT = 1 Then Return nEntryGUID

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Returns the number of ENTRIES rows deleted (1 or 0), or 0 if an error rolls back the
    ''' transaction.
    ''' </summary>
    Function dbEntry_Delete(ByVal eGUID As Guid) As Integer
        Dim TRX As SqlCeTransaction = Nothing
        Try
            Dim SQLCmd As New SqlCeCommand
            ' -1 marks that the FILES delete has not yet run; only a positive count triggers the
            ' space release below.
            Dim SPACERES As Integer = -1
            Dim DELETERES As Integer
            With SQLCmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@eGUID", SqlDbType.UniqueIdentifier).Value = eGUID
                ' The transaction is bound to the command, so every following statement runs
                ' inside it.
                TRX = .Connection.BeginTransaction()
                .Transaction = TRX
                ' Dependent rows are removed before the entry itself, in one transaction, so an
                ' error partway rolls the earlier deletes back.
                .CommandText = "DELETE FROM MEDICINE_ENTRIES WHERE ENTRY_GUID=@eGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM PIT WHERE ENTRY_GUID=@eGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM PIT_ENTRIES WHERE ENTRY_GUID=@eGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM PIT_ENTRIES_PRESETS WHERE ENTRY_GUID=@eGUID"
                .ExecuteNonQuery()
                ' PIT_ENTRIES_PRESETS can point at the entry through ENTRY_GUID or
                ' CHILD_ENTRY_GUID, so both links are cleared.
                .CommandText = "DELETE FROM PIT_ENTRIES_PRESETS WHERE CHILD_ENTRY_GUID=@eGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM FILES WHERE ENTRY_GUID=@eGUID"
                SPACERES = .ExecuteNonQuery() 'Get the total files connected to the entry that were deleted. Files can't be recovered so...there is some unused space.
                .CommandText = "DELETE FROM ENTRIES WHERE GUID=@eGUID"
                DELETERES = .ExecuteNonQuery()
            End With
            ' TRX is set to Nothing after Commit so the catch block cannot call Rollback on a
            ' transaction that has already committed.
            TRX.Commit() : TRX = Nothing
            SQLCmd.Dispose()
            SQLCmd = Nothing
            ' pReleaseUnusedSpace runs only after a successful commit that removed at least one
            ' file row.
            If SPACERES > 0 Then pReleaseUnusedSpace()
            Return DELETERES
        Catch ex As Exception
            If TRX IsNot Nothing Then TRX.Rollback()
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Nothing converts to 0 for the Integer result, the same value returned when no entry
            ' had this GUID.
            Return Nothing
        End Try
    End Function
#End Region

End Module
