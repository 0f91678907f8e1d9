' Reads and writes MEDICINE_ENTRIES rows over the shared connection sV.DATA.DBCONN, which must
' already be open, storing QUANTITY, UNIT, SCHEDULE and COMMENTS as Encrypt output and decrypting
' them when read. Single rows go through the dbMedicineEntry property and the Create and Delete
' functions, while the list queries either return a built value or leave an open reader in
' sV.DATA.DB_Reader for the caller to consume. Apart from the property getter, which has no
' handler, each method catches its own errors, shows a message box and returns an empty or default
' value where it has one. The update paths report their outcome through
' sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_UPDATE_SUCCESS instead. The history query also reads
' its filter settings from the shared sV.OVERVIEW state, so that state must be set before the
' call.
Imports System.Data.SqlServerCe

Module modDB_MEDICINE_ENTRY
    ''' <summary>
    ''' The getter maps one row onto the structure and has no error handler, so a NULL in a key or
    ''' date column makes the conversion throw to the caller. The setter overwrites every column of
    ''' the row whose key is the index meGUID.
    ''' </summary>
    Public Property dbMedicineEntry(ByVal meGUID As Guid) As sMEDICINEENTRY_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As sMEDICINEENTRY_TYPE = Nothing
            Dim R As DataRow = dbRecord_Get("MEDICINE_ENTRIES", meGUID)
            If R Is Nothing Then Return REC
            With REC
                ' The key comes from the index argument, not from a column, so it matches what the
                ' caller asked for.
                .GUID = meGUID
                .MEDICINE_GUID = CType(R("MEDICINE_GUID"), Guid)
                .ENTRY_GUID = CType(R("ENTRY_GUID"), Guid)
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                .CONDITION_GUID = CType(R("CONDITION_GUID"), Guid)
                .STARTDATE = Convert.ToDateTime(R("START_DATE"))
                .ENDDATE = Convert.ToDateTime(R("END_DATE"))
                .NOENDDATE = Convert.ToBoolean(R("NO_END_DATE"))
                ' Only these four columns are stored encrypted and go through dbField_Decrypt; the
                ' keys, dates and flag are plain columns.
                .QUANTITY = dbField_Decrypt(R("QUANTITY"))
                .UNIT = dbField_Decrypt(R("UNIT"))
                .SCHEDULE = dbField_Decrypt(R("SCHEDULE"))
                .COMMENTS = dbField_Decrypt(R("COMMENTS"))
            End With
            Return REC
        End Get
        Set(value As sMEDICINEENTRY_TYPE)
            Try
                Dim cmd As New SqlCeCommand

                'Check important GUIDs for validity
                If value.ENTRY_GUID = Guid.Empty = True Then
                    ' The throw skips the Dispose at the end of the Try, so the command is
                    ' released here first.
                    cmd.Dispose()
                    cmd = Nothing
                    Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": ENTRY_GUID")
                End If
                If value.CONDITION_GUID = Guid.Empty = True Then
                    cmd.Dispose()
                    cmd = Nothing
                    Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": CONDITION_GUID")
                End If
                If value.MEDICINE_GUID = Guid.Empty = True Then
                    cmd.Dispose()
                    cmd = Nothing
                    Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": MEDICINE_GUID")
                End If
                If value.PERSON_GUID = Guid.Empty = True Then
                    cmd.Dispose()
                    cmd = Nothing
                    Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": PERSON_GUID")
                End If

                Dim a As Integer
                With cmd
                    .Connection = sV.DATA.DBCONN
                    .Parameters.Clear()
                    ' The row to update is picked by meGUID, so value.GUID is never written or
                    ' used here.
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = meGUID
                    .Parameters.Add("@medGUID", SqlDbType.UniqueIdentifier).Value = value.MEDICINE_GUID
                    .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = value.ENTRY_GUID
                    .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = value.CONDITION_GUID
                    .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = value.PERSON_GUID
                    .Parameters.Add("@STARTDATE", SqlDbType.DateTime).Value = value.STARTDATE
                    .Parameters.Add("@ENDDATE", SqlDbType.DateTime).Value = value.ENDDATE
                    .Parameters.Add("@NOENDDATE", SqlDbType.Bit).Value = value.NOENDDATE
                    .Parameters.Add("@QUANTITY", SqlDbType.VarBinary).Value = Encrypt(value.QUANTITY)
                    .Parameters.Add("@UNIT", SqlDbType.VarBinary).Value = Encrypt(value.UNIT)
                    .Parameters.Add("@SCHEDULE", SqlDbType.VarBinary).Value = Encrypt(value.SCHEDULE)
                    .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(value.COMMENTS)

                    .CommandText = "UPDATE MEDICINE_ENTRIES SET PERSON_GUID=@pGUID,MEDICINE_GUID=@medGUID,ENTRY_GUID=@entGUID,CONDITION_GUID=@cGUID,START_DATE=@STARTDATE,END_DATE=@ENDDATE,NO_END_DATE=@NOENDDATE,QUANTITY=@QUANTITY,UNIT=@UNIT,SCHEDULE=@SCHEDULE,COMMENTS=@COMMENTS WHERE GUID=@GUID"
                    ' ExecuteNonQuery returns the number of rows the UPDATE changed.
                    a = .ExecuteNonQuery
                End With
                ' Any count other than exactly one, such as 0 when meGUID matches no row, is
                ' treated as a failed update.
                If a <> 1 Then
                    'Operation failure, return with error
                    cmd.Dispose()
                    cmd = Nothing
                    Throw New Exception(pDisplayText("Error occured updating record. Please adapt record and try again.", 89))
                End If

                cmd.Dispose()
                cmd = Nothing

                ' A property setter cannot return a result, so callers read this flag after
                ' assigning to learn whether the write took effect.
                sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_UPDATE_SUCCESS = True

            Catch ex As Exception
                ' Every failure path, including the key checks above, ends here with the flag
                ' False and a message box; nothing is rethrown.
                sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_UPDATE_SUCCESS = False
                MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Results are handed over as an open reader in sV.DATA.DB_Reader rather than returned. The
    ''' caller reads from there.
    ''' </summary>
    Public Sub dbMedicineEntry_GetAllByEntry(PERSON_GUID As Guid, ENTRY_GUID As Guid)
        Try
            Dim cmd As New SqlCeCommand

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID

                ' The inner join drops entries whose MEDICINE_GUID has no MEDICINE row, and SELECT
                ' * returns the columns of both tables.
                .CommandText = "SELECT * FROM MEDICINE_ENTRIES INNER JOIN MEDICINE ON MEDICINE_ENTRIES.MEDICINE_GUID=MEDICINE.GUID WHERE MEDICINE_ENTRIES.PERSON_GUID=@perGUID AND ENTRY_GUID=@entGUID"
                ' The reader is not closed here but handed over through sV.DATA.DB_Reader; if
                ' ExecuteReader throws, this assignment is skipped and DB_Reader keeps whatever it
                ' held before.
                sV.DATA.DB_Reader = .ExecuteReader()
            End With

            cmd.Dispose()
            cmd = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a numbered, readable medication summary for one person and entry. It returns an empty
    ''' string when there are no rows or on error, and otherwise a heading, one line per medicine
    ''' and two trailing line breaks.
    ''' </summary>
    Public Function dbMedicineEntry_GetAllByEntryReturnList(PERSON_GUID As Guid, ENTRY_GUID As Guid) As String
        Try
            Dim cmd As New SqlCeCommand

            Dim kDataReader As SqlCeDataReader
            Dim moreResults As Boolean = True, hasMedicine As Boolean = False

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID


                ' Same query as dbMedicineEntry_GetAllByEntry, but the rows are consumed and
                ' closed within this function.
                .CommandText = "SELECT * FROM MEDICINE_ENTRIES INNER JOIN MEDICINE ON MEDICINE_ENTRIES.MEDICINE_GUID=MEDICINE.GUID WHERE MEDICINE_ENTRIES.PERSON_GUID=@perGUID AND ENTRY_GUID=@entGUID"
                kDataReader = .ExecuteReader()
            End With

            cmd.Dispose()
            cmd = Nothing

            Dim medicineTXT As String = String.Empty
            If kDataReader Is Nothing = False Then
                moreResults = True
                Dim medcount As Integer = 0, cmpval As Integer
                Dim dt As DateTime, dt_str As String
                Do While moreResults
                    While kDataReader.Read

                        ' The first row adds the heading. Each later row starts with a line break,
                        ' so the list never ends in a stray break between items.
                        If medicineTXT = String.Empty Then
                            medicineTXT = pDisplayText("Prescribed medication", 167) & ":" & vbCrLf
                        Else
                            medicineTXT &= vbCrLf
                        End If

                        medcount += 1
                        ' Each line has the form "n. NAME CONCENTRATION (QUANTITY UNIT - status)".
                        ' With two matching rows the text is the heading, then "1. …)" and "2. …)"
                        ' on separate lines.
                        medicineTXT &= medcount.ToString & ". " & Decrypt(kDataReader.Item("NAME")) & " " & Decrypt(kDataReader.Item("CONCENTRATION"))
                        ' When UNIT is NULL, only the quantity goes inside the parentheses.
                        If kDataReader.Item("UNIT") Is DBNull.Value = False Then
                            medicineTXT &= " (" & Decrypt(kDataReader.Item("QUANTITY")) & " " & Decrypt(kDataReader.Item("UNIT"))
                        Else
                            medicineTXT &= " (" & Decrypt(kDataReader.Item("QUANTITY"))
                        End If
                        medicineTXT &= " -"

                        ' The start date is compared with the current moment, time included. A
                        ' start later than now shows the start date, and the end-date status is
                        ' not checked.
                        cmpval = Date.Compare(Convert.ToDateTime(kDataReader.Item("START_DATE")), DateTime.Now) 'Returns -1 if first < second, 0 if both equal, 1 if first > second
                        If cmpval > 0 Then 'Medicine starts in the future
                            dt = Convert.ToDateTime(kDataReader.Item("START_DATE"))
                            ' The long format gives full weekday and month names in the current
                            ' culture.
                            medicineTXT &= " " & pDisplayText("Prescription start date", 28) & ": " & dt.ToString("dddd, dd MMMM yyyy")
                        Else
                            ' NO_END_DATE is read as a byte; 1 reports the prescription as ongoing
                            ' whatever END_DATE holds.
                            If Convert.ToByte(kDataReader.Item("NO_END_DATE")) = 1 Then
                                medicineTXT &= " " & pDisplayText("Prescription is ongoing.", 55)
                            Else
                                ' dt_str keeps only year, month and day, without zero padding. For
                                ' example, month 3 and day 5 give a string ending in "-3-5", and
                                ' any time of day is dropped.
                                dt_str = DateTime.Parse((kDataReader.Item("END_DATE")).ToString.Trim).Year & "-" & DateTime.Parse((kDataReader.Item("END_DATE")).ToString.Trim).Month & "-" & DateTime.Parse((kDataReader.Item("END_DATE")).ToString.Trim).Day
                                ' Converted back, dt_str is midnight of the end day, and that
                                ' midnight is compared with the current moment.
                                cmpval = Date.Compare(Convert.ToDateTime(dt_str), DateTime.Now) 'Returns -1 if first < second, 0 if both equal, 1 if first > second
                                If cmpval < 0 Then 'Medicine ends in the past (ends before the date of today)
                                    hasMedicine = False
                                    medicineTXT &= " " & pDisplayText("Prescription has finished.", 56)
                                ElseIf cmpval > 1 Then
                                    medicineTXT &= " " & pDisplayText("Prescription is ongoing.", 55)
                                Else
                                    hasMedicine = True
                                    ' Reached when the end day's midnight is not before now;
                                    ' dt_str is shown as-is, in its unpadded form.
                                    medicineTXT &= " " & pDisplayText("Prescription is ongoing until", 57) & " " & dt_str
                                End If
                            End If
                        End If
                        medicineTXT &= ")"

                    End While
                    ' The outer loop moves on only while NextResult reports another result set;
                    ' otherwise it ends after the first.
                    moreResults = kDataReader.NextResult
                Loop
                ' The reader is closed here, unlike in the methods that hand their reader to
                ' sV.DATA.DB_Reader.
                kDataReader.Close()
                kDataReader = Nothing
            End If

            ' Two line breaks are added only after a non-empty list, so callers can join this text
            ' with other sections; when there is no medication, nothing is added.
            If medicineTXT <> String.Empty Then
                medicineTXT &= vbCrLf & vbCrLf
            End If

            Return medicineTXT
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On error the caller gets an empty string, the same result as for an entry with no
            ' medication.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Collects each distinct SCHEDULE value stored for one person, decrypted, as autocomplete
    ''' suggestions. On error it returns Nothing, which differs from the empty collection a person
    ''' without rows gets.
    ''' </summary>
    Public Function dbMedicineEntry_GetAllSchedulesAC(PERSON_GUID As Guid) As AutoCompleteStringCollection
        Try
            Dim cmd As New SqlCeCommand
            Dim kDataReader As SqlCeDataReader
            Dim acTEMP As New AutoCompleteStringCollection

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                ' DISTINCT compares the stored encrypted bytes, not the decrypted text.
                .CommandText = "SELECT DISTINCT SCHEDULE FROM MEDICINE_ENTRIES WHERE PERSON_GUID=@pGUID"

                kDataReader = .ExecuteReader
                While kDataReader.Read
                    ' Wrapping the value in a one-element array makes AddRange add exactly one
                    ' string per row.
                    acTEMP.AddRange(New String() {Decrypt(kDataReader.Item(0))})
                End While
                kDataReader.Close()
                kDataReader.Dispose()

                ' Inside the With block, .Dispose disposes the command itself, after the reader
                ' has been closed and disposed.
                .Dispose()
            End With
            kDataReader = Nothing
            cmd = Nothing

            Return acTEMP
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same steps as dbMedicineEntry_GetAllSchedulesAC, but over the UNIT column; it also returns
    ''' Nothing on error.
    ''' </summary>
    Public Function dbMedicineEntry_GetAllUnitsAC(PERSON_GUID As Guid) As AutoCompleteStringCollection
        Try
            Dim cmd As New SqlCeCommand
            Dim kDataReader As SqlCeDataReader
            Dim acTEMP As New AutoCompleteStringCollection

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = "SELECT DISTINCT UNIT FROM MEDICINE_ENTRIES WHERE PERSON_GUID=@pGUID"

                kDataReader = .ExecuteReader
                While kDataReader.Read
                    acTEMP.AddRange(New String() {Decrypt(kDataReader.Item(0))})
                End While
                kDataReader.Close()
                kDataReader.Dispose()

                .Dispose()
            End With
            kDataReader = Nothing
            cmd = Nothing

            Return acTEMP
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Leaves in sV.DATA.DB_Reader every entry of the person, joined with its medicine, condition
    ''' and entry rows. The inner joins drop entries lacking any of those three partner rows, and
    ''' with no ORDER BY the row order is unspecified.
    ''' </summary>
    Public Sub dbMedicineEntries_GetAllMedicineEntriesFullInfoByPerson(PERSON_GUID As Guid)
        Try
            Dim cmd As New SqlCeCommand

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = "SELECT MEDICINE_ENTRIES.*,MEDICINE.*,CONDITIONS.*,ENTRIES.* FROM MEDICINE_ENTRIES INNER JOIN MEDICINE ON MEDICINE_ENTRIES.MEDICINE_GUID=MEDICINE.GUID INNER JOIN CONDITIONS ON MEDICINE_ENTRIES.CONDITION_GUID=CONDITIONS.GUID INNER JOIN ENTRIES ON MEDICINE_ENTRIES.ENTRY_GUID=ENTRIES.GUID WHERE MEDICINE_ENTRIES.PERSON_GUID=@pGUID"

                ' Same handover as the other reader methods: the caller must read and close
                ' DB_Reader.
                sV.DATA.DB_Reader = .ExecuteReader()
            End With

            cmd.Dispose()
            cmd = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves in sV.DATA.DB_Reader the person's current medication, joined with the medicine rows,
    ''' newest start first.
    ''' </summary>
    Public Sub dbMedicineEntries_GetAllCurMedByPerson(PERSON_GUID As Guid)
        Try
            Dim cmd As New SqlCeCommand

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                ' @DTTODAY is today's date built as a year-month-day string with no time, so it
                ' stands for today at midnight. END_DATE>=@DTTODAY therefore keeps entries ending
                ' at any time today.
                .Parameters.Add("@DTTODAY", SqlDbType.DateTime).Value = DateTime.Parse(DateTime.Now.ToString).Year & "-" & DateTime.Parse(DateTime.Now.ToString).Month & "-" & DateTime.Parse(DateTime.Now.ToString).Day
                ' A row qualifies through either the NO_END_DATE flag or an end date not before
                ' today. START_DATE is not checked, so entries that start in the future are
                ' included too.
                .CommandText = "SELECT MEDICINE_ENTRIES.*,MEDICINE.* FROM MEDICINE_ENTRIES INNER JOIN MEDICINE ON MEDICINE_ENTRIES.MEDICINE_GUID=MEDICINE.GUID WHERE MEDICINE_ENTRIES.PERSON_GUID=@pGUID AND (MEDICINE_ENTRIES.NO_END_DATE=1 OR MEDICINE_ENTRIES.END_DATE>=@DTTODAY) ORDER BY MEDICINE_ENTRIES.START_DATE DESC"

                sV.DATA.DB_Reader = .ExecuteReader()
            End With

            cmd.Dispose()
            cmd = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the history query from the filter state in sV.OVERVIEW: a date selection type, one or
    ''' two dates and an optional list of medicine GUIDs. The result is left in sV.DATA.DB_Reader.
    ''' </summary>
    Public Sub dbMedicineEntries_GetMedicineUseHistory(PERSON_GUID As Guid)
        Try
            Dim cmd As New SqlCeCommand

            With cmd
                Dim a As Integer, SQLstr As String
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID

                ' MEDICINE.NAME and PHYSICIANS.NAME, and the GUID columns of several tables, share
                ' names, so their position in this list tells them apart. The PHYSICIANS join also
                ' drops entries whose entry has no matching physician row.
                SQLstr = "SELECT MEDICINE.GUID,MEDICINE.PERSON_GUID,MEDICINE.NAME,MEDICINE.CONCENTRATION,MEDICINE.MEDTYPE,MEDICINE.MEDCLASS,MEDICINE_ENTRIES.GUID,MEDICINE_ENTRIES.MEDICINE_GUID,MEDICINE_ENTRIES.ENTRY_GUID,MEDICINE_ENTRIES.PERSON_GUID,MEDICINE_ENTRIES.CONDITION_GUID,MEDICINE_ENTRIES.START_DATE,MEDICINE_ENTRIES.END_DATE,MEDICINE_ENTRIES.NO_END_DATE,MEDICINE_ENTRIES.QUANTITY,MEDICINE_ENTRIES.UNIT,MEDICINE_ENTRIES.SCHEDULE,CONDITIONS.CONDITION,ENTRIES.GUID,ENTRIES.PHYSICIAN_GUID,ENTRIES.TITLE,ENTRIES.DATE,PHYSICIANS.NAME,MEDICINE_ENTRIES.COMMENTS FROM MEDICINE_ENTRIES INNER JOIN MEDICINE ON MEDICINE_ENTRIES.MEDICINE_GUID=MEDICINE.GUID INNER JOIN CONDITIONS ON MEDICINE_ENTRIES.CONDITION_GUID=CONDITIONS.GUID INNER JOIN ENTRIES ON MEDICINE_ENTRIES.ENTRY_GUID=ENTRIES.GUID INNER JOIN PHYSICIANS ON ENTRIES.PHYSICIAN_GUID=PHYSICIANS.GUID WHERE MEDICINE_ENTRIES.PERSON_GUID=@pGUID"

                ' Formatting to yyyy-MM-dd drops the time, so @DATE1 is midnight of the selected
                ' day. It is added for every selection type, even when the SQL does not use it.
                .Parameters.Add("@DATE1", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.ToString("yyyy-MM-dd")
                If sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                    ' BY_DATE_STARTING keeps entries that start on or after the selected day.
                    SQLstr &= " AND MEDICINE_ENTRIES.START_DATE>=@DATE1"
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                    ' @DATE2 is midnight of the following day, so START_DATE<@DATE2 keeps entries
                    ' that start at any time up to the end of the selected day.
                    .Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.Date.AddDays(1)
                    SQLstr &= " AND MEDICINE_ENTRIES.START_DATE<@DATE2"
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                    ' BY_DATE_ONLY uses the half-open window from the selected day's midnight up
                    ' to the next midnight. A start at 23:59 on that day is kept; a start at 00:00
                    ' the next day is not.
                    .Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.Date.AddDays(1)
                    SQLstr &= " AND MEDICINE_ENTRIES.START_DATE>=@DATE1 AND MEDICINE_ENTRIES.START_DATE<@DATE2"
                ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                    ' The range mode bounds START_DATE from DATE1's day and END_DATE before the
                    ' day after DATE2, so an entry must end on or before DATE2's day. Any other
                    ' selection type adds no date filter.
                    .Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE2.Date.AddDays(1)
                    SQLstr &= " AND (MEDICINE_ENTRIES.START_DATE>=@DATE1 AND MEDICINE_ENTRIES.END_DATE<@DATE2)"
                End If

                ' Each selected medicine gets its own numbered parameter and joins one OR group.
                ' With two GUIDs the clause is " AND (MEDICINE.GUID=@medGUID_0 OR
                ' MEDICINE.GUID=@medGUID_1".
                For a = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE.Count - 1
                    .Parameters.Add("@medGUID_" & a, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE(a)
                    If a = 0 Then
                        SQLstr &= " AND (MEDICINE.GUID=@medGUID_" & a
                    Else
                        SQLstr &= " OR MEDICINE.GUID=@medGUID_" & a
                    End If
                Next
                ' This closes the group opened at index 0; an empty list opens no group and
                ' applies no medicine filter.
                If sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE.Count > 0 Then
                    SQLstr &= ")"
                End If
                'SORTING
                SQLstr &= " ORDER BY MEDICINE_ENTRIES.START_DATE DESC"
                'SORTING

                .CommandText = SQLstr
                sV.DATA.DB_Reader = .ExecuteReader()
            End With

            cmd.Dispose()
            cmd = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the condition of every medicine entry row that belongs to the given entry. The row
    ''' count is ignored, so an entry without medicine rows still counts as a success.
    ''' </summary>
    Public Sub dbMedicineEntries_ChangeCONDITION_ofENTRIES(ENTRY_GUID As Guid, NEW_COND_GUID As Guid)
        Try
            Dim cmd As New SqlCeCommand

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID
                .Parameters.Add("@conGUID", SqlDbType.UniqueIdentifier).Value = NEW_COND_GUID
                .CommandText = "UPDATE MEDICINE_ENTRIES SET CONDITION_GUID=@conGUID WHERE ENTRY_GUID=@entGUID"

                .Connection = sV.DATA.DBCONN
                .ExecuteNonQuery()
            End With

            cmd.Dispose()
            cmd = Nothing

            ' This is the same flag the property setter uses, so callers check it the same way.
            sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_UPDATE_SUCCESS = True
        Catch ex As Exception
            sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_UPDATE_SUCCESS = False
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one row and returns its key. That key is a fresh GUID when pCREATE_NEW_GUID is True
    ''' and the record's own GUID otherwise. When the insert does not add exactly one row, or on
    ''' error, it returns Guid.Empty, since Return Nothing on a Guid yields Guid.Empty.
    ''' </summary>
    Public Function dbMedicineEntry_Create(ByVal sMEDICINEENTRY_REC As sMEDICINEENTRY_TYPE, ByVal pCREATE_NEW_GUID As Boolean) As Guid
        Dim cmd As New SqlCeCommand
        Dim rowCount As Integer
        Dim newGUID As New Guid
        Try
            ' Generated before the checks, but only used when pCREATE_NEW_GUID is True.
            newGUID = Guid.NewGuid()
            'Check important GUIDs for validity
            If sMEDICINEENTRY_REC.ENTRY_GUID = Guid.Empty = True Then
                cmd.Dispose()
                cmd = Nothing
                Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": ENTRY_GUID")
            End If
            If sMEDICINEENTRY_REC.CONDITION_GUID = Guid.Empty = True Then
                cmd.Dispose()
                cmd = Nothing
                Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": CONDITION_GUID")
            End If
            If sMEDICINEENTRY_REC.MEDICINE_GUID = Guid.Empty = True Then
                cmd.Dispose()
                cmd = Nothing
                Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": MEDICINE_GUID")
            End If
            If sMEDICINEENTRY_REC.PERSON_GUID = Guid.Empty = True Then
                cmd.Dispose()
                cmd = Nothing
                Throw New Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": PERSON_GUID")
            End If

            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                If pCREATE_NEW_GUID = True Then
                    .Parameters.Add("@meGUID", SqlDbType.UniqueIdentifier).Value = newGUID
                Else
                    ' newGUID is overwritten so the return value matches the key actually
                    ' inserted.
                    newGUID = sMEDICINEENTRY_REC.GUID
                    .Parameters.Add("@meGUID", SqlDbType.UniqueIdentifier).Value = sMEDICINEENTRY_REC.GUID
                End If
                .Parameters.Add("@medGUID", SqlDbType.UniqueIdentifier).Value = sMEDICINEENTRY_REC.MEDICINE_GUID
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = sMEDICINEENTRY_REC.ENTRY_GUID
                .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = sMEDICINEENTRY_REC.CONDITION_GUID
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sMEDICINEENTRY_REC.PERSON_GUID
                .Parameters.Add("@STARTDATE", SqlDbType.DateTime).Value = sMEDICINEENTRY_REC.STARTDATE
                .Parameters.Add("@ENDDATE", SqlDbType.DateTime).Value = sMEDICINEENTRY_REC.ENDDATE
                .Parameters.Add("@NOENDDATE", SqlDbType.Bit).Value = sMEDICINEENTRY_REC.NOENDDATE
                ' QUANTITY goes straight to Encrypt, while the three text fields below have
                ' Nothing replaced by String.Empty first.
                .Parameters.Add("@QUANTITY", SqlDbType.VarBinary).Value = Encrypt(sMEDICINEENTRY_REC.QUANTITY)
                ' A missing UNIT is stored as the encrypted empty string, not as NULL.
                If sMEDICINEENTRY_REC.UNIT Is Nothing = True Then
                    .Parameters.Add("@UNIT", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else
                    .Parameters.Add("@UNIT", SqlDbType.VarBinary).Value = Encrypt(sMEDICINEENTRY_REC.UNIT)
                End If
                If sMEDICINEENTRY_REC.SCHEDULE Is Nothing = True Then
                    .Parameters.Add("@SCHEDULE", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else
                    .Parameters.Add("@SCHEDULE", SqlDbType.VarBinary).Value = Encrypt(sMEDICINEENTRY_REC.SCHEDULE)
                End If
                If sMEDICINEENTRY_REC.COMMENTS Is Nothing = True Then
                    .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else
                    .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(sMEDICINEENTRY_REC.COMMENTS)
                End If

                ' INSERT … SELECT with only parameters and no FROM produces a single row to
                ' insert.
                .CommandText = "INSERT INTO MEDICINE_ENTRIES(GUID,PERSON_GUID,MEDICINE_GUID,ENTRY_GUID,CONDITION_GUID,START_DATE,END_DATE,NO_END_DATE,QUANTITY,UNIT,SCHEDULE,COMMENTS) SELECT @meGUID,@pGUID,@medGUID,@entGUID,@cGUID,@STARTDATE,@ENDDATE,@NOENDDATE,@QUANTITY,@UNIT,@SCHEDULE,@COMMENTS"

                rowCount = .ExecuteNonQuery
            End With

            cmd.Dispose()
            cmd = Nothing

            ' Only a count of exactly one yields the key; any other count falls to Return Nothing,
            ' which is Guid.Empty.
            If rowCount = 1 Then
                Return newGUID
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes the rows whose column, chosen by BY_GUID, equals GUID, and returns the number
    ''' deleted. Both "nothing matched" and an error give 0, since Return Nothing on an Integer is
    ''' 0.
    ''' </summary>
    Public Function dbMedicineEntry_Delete(ByVal BY_GUID As eTABLETYPE_GUIDS, ByVal GUID As Guid) As Integer
        Try
            Dim cmd As New SqlCeCommand
            Dim rowCount As Integer
            Dim SQLstr As String = "DELETE FROM MEDICINE_ENTRIES WHERE "
            With cmd
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID

                Select Case BY_GUID
                    Case eTABLETYPE_GUIDS.BY_ENTRY
                        ' BY_ENTRY removes all rows of one entry; BY_MEDICINE and BY_PERSON below
                        ' likewise remove every row that refers to that medicine or person.
                        SQLstr &= "ENTRY_GUID=@GUID"
                    Case eTABLETYPE_GUIDS.BY_TABLE_GUID, eTABLETYPE_GUIDS.MEDICINE_ENTRY
                        ' Both values select by the row's own key column GUID.
                        SQLstr &= "GUID=@GUID"
                    Case eTABLETYPE_GUIDS.BY_MEDICINE
                        SQLstr &= "MEDICINE_GUID=@GUID"
                    Case eTABLETYPE_GUIDS.BY_PERSON
                        SQLstr &= "PERSON_GUID=@GUID"
                    Case Else
                        ' Any other enum value throws before SQL runs, and its value is included
                        ' in the message.
                        cmd.Dispose()
                        cmd = Nothing
                        Throw New Exception(BY_GUID & " " & pDisplayText("type not supported.", 471))
                End Select

                .CommandText = SQLstr
                ' The connection is set after the command text; only both being set before
                ' ExecuteNonQuery matters.
                .Connection = sV.DATA.DBCONN
                rowCount = .ExecuteNonQuery
            End With

            cmd.Dispose()
            cmd = Nothing

            Return rowCount
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

End Module
