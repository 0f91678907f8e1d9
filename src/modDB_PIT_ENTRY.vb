' Reads and writes rows of the PIT_ENTRIES table through the shared connection sV.DATA.DBCONN,
' with each call building its own parameterized SqlCeCommand. Single records travel as
' sPIT_ENTRY_TYPE values through the indexed property, keyed by GUID. Lists come back either as an
' open reader parked in sV.DATA.DB_Reader or as a filled DataTable, and dbPITDATA_GETMIN builds on
' the DataTable path. Update routines report through
' sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_UPDATE_SUCCESS, which callers read after the call, while create
' and delete report through their return values. Most routines catch errors, show them in a
' message box and return a neutral value instead of rethrowing; the property getter has no
' handler.
Imports System.Data.SqlServerCe

Module modDB_PIT_ENTRY

    Property dbPIT_ENTRY(ByVal GUID As Guid) As sPIT_ENTRY_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As sPIT_ENTRY_TYPE = Nothing
            Dim R As DataRow = dbRecord_Get("PIT_ENTRIES", GUID)
            If R Is Nothing Then Return REC
            With REC
                .GUID = GUID
                ' Each CType and Convert below throws if its column holds DBNull, and the getter
                ' has no Try, so such an error reaches the caller.
                .PIT_GUID = CType(R("PIT_GUID"), Guid)
                .ENTRY_GUID = CType(R("ENTRY_GUID"), Guid)
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                .CONDITION_GUID = CType(R("CONDITION_GUID"), Guid)
                .PIT_VALUE = Convert.ToDouble(R("PIT_VALUE"))
                ' The column PIT_VALUE_DATETIME fills the field PIT_DATETIME; the setter and the
                ' create routine write it back under the same column name.
                .PIT_DATETIME = Convert.ToDateTime(R("PIT_VALUE_DATETIME"))
            End With
            Return REC
        End Get
        Set(ByVal value As sPIT_ENTRY_TYPE)
            Try
                Dim CMD As New SqlCeCommand
                With CMD
                    .Parameters.Clear()
                    ' The row is located by the property index, not by value.GUID, so the record's
                    ' own GUID field is ignored here.
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID
                    .Parameters.Add("@PITVALUE", SqlDbType.Float).Value = value.PIT_VALUE
                    .Parameters.Add("@PITDATETIME", SqlDbType.DateTime).Value = value.PIT_DATETIME
                    ' Only the value and its timestamp are written; the PIT, entry, person and
                    ' condition references in value are left untouched, and condition changes go
                    ' through dbPIT_ENTRY_ChangeCONDITION_ofENTRIES instead.
                    .CommandText = "UPDATE PIT_ENTRIES SET PIT_VALUE=@PITVALUE,PIT_VALUE_DATETIME=@PITDATETIME WHERE GUID=@GUID"
                    .Connection = sV.DATA.DBCONN
                    Dim X As Integer = .ExecuteNonQuery
                    ' Zero rows (an unknown GUID) and more than one row both count as failure; the
                    ' throw lands in the Catch below, which clears the success flag.
                    If X <> 1 Then
                        CMD.Dispose()
                        CMD = Nothing
                        Throw New System.Exception(pDisplayText("Error occured updating record.", 469))
                    End If
                End With
                CMD.Dispose()
                CMD = Nothing
                ' A property Set cannot return a result, so callers read this flag after assigning
                ' the property.
                sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_UPDATE_SUCCESS = True
            Catch ex As Exception
                sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_UPDATE_SUCCESS = False
                ' Shows the exception text plus its source and failing method, with this module
                ' and member name as the caption.
                MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Nothing is returned here; the result is the open reader left in sV.DATA.DB_Reader.
    ''' </summary>
    Public Sub dbPIT_ENTRY_GetAll(ByVal PIT_GUID As Guid, ByVal DATAORDER As eOrder, ByVal LASTYEARONLY As Boolean)
        Try

            Dim CMD As New SqlCeCommand
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = PIT_GUID
                Dim TMPSQL As String = "SELECT * FROM PIT_ENTRIES WHERE PIT_GUID=@GUID"
                ' The cutoff is the current moment minus one year, time of day included: when
                ' called at 10:00, a row stamped 09:59 on the same calendar day a year ago is left
                ' out and one stamped 10:00 is kept.
                If LASTYEARONLY = True Then
                    Dim DATE1 As DateTime = Date.Now
                    DATE1 = DATE1.AddYears(-1)
                    CMD.Parameters.Add("@DATE1", SqlDbType.DateTime).Value = DATE1
                    TMPSQL &= " AND PIT_VALUE_DATETIME >= @DATE1"
                End If
                ' For equal timestamps, ascending order lists the larger value first and
                ' descending order lists the smaller; any other DATAORDER adds no ORDER BY, so row
                ' order is whatever the engine returns.
                Select Case DATAORDER
                    Case eOrder.ASCENDING
                        TMPSQL += " ORDER BY PIT_VALUE_DATETIME ASC, PIT_VALUE DESC"
                    Case eOrder.DESCENDING
                        TMPSQL += " ORDER BY PIT_VALUE_DATETIME DESC, PIT_VALUE ASC"
                End Select
                .CommandText = TMPSQL
                ' The reader stays open on the shared connection for the caller to read and close.
                ' On failure DB_Reader is not reassigned and keeps whatever it held before.
                sV.DATA.DB_Reader = .ExecuteReader
            End With
            CMD.Dispose()
            CMD = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns all entries of one PIT, oldest first, optionally narrowed by a custom date range. On
    ''' error it shows a message and returns Nothing, so callers check for that before using the
    ''' table.
    ''' </summary>
    Public Function dbPIT_ENTRY_GetAll_Bind(ByVal PIT_GUID As Guid, ByVal CPROP As sCUSTOMDATERANGE) As DataTable
        Dim DA As New SqlCeDataAdapter
        Dim DT As New DataTable
        Dim CMD As New SqlCeCommand
        Try
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = PIT_GUID
                Dim TMPSQL As String = "SELECT * FROM PIT_ENTRIES WHERE PIT_GUID=@GUID"
                If CPROP.ENABLED = True Then
                    ' DATE1 is passed as a yyyy-MM-dd string, which drops its time, so the lower
                    ' bound is midnight of that day: a DATE1 at 14:30 still admits rows from
                    ' 00:00. @DATE1 is added for every type, including those whose SQL below does
                    ' not use it.
                    CMD.Parameters.Add("@DATE1", SqlDbType.DateTime).Value = CPROP.DATE1.ToString("yyyy-MM-dd")
                    If CPROP.m_TYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                        TMPSQL &= " AND PIT_VALUE_DATETIME>=@DATE1"
                    ElseIf CPROP.m_TYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                        ' Upper bounds use the next day's midnight with a strict less-than, so the
                        ' whole end day is included: a row at 23:59 of that day is kept and one at
                        ' 00:00 of the following day is not.
                        CMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = CPROP.DATE1.Date.AddDays(1)
                        TMPSQL &= " AND PIT_VALUE_DATETIME<@DATE2"
                    ElseIf CPROP.m_TYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                        CMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = CPROP.DATE1.Date.AddDays(1)
                        TMPSQL &= " AND PIT_VALUE_DATETIME>=@DATE1 AND PIT_VALUE_DATETIME<@DATE2"
                    ElseIf CPROP.m_TYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                        CMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = CPROP.DATE2.Date.AddDays(1)
                        TMPSQL &= " AND PIT_VALUE_DATETIME>=@DATE1 AND PIT_VALUE_DATETIME<@DATE2"
                    End If
                End If
                ' Rows are ordered oldest first, with the larger value first on equal timestamps;
                ' dbPITDATA_GETMIN relies on this when it takes row 0.
                TMPSQL += " ORDER BY PIT_VALUE_DATETIME ASC, PIT_VALUE DESC"
                .CommandText = TMPSQL
            End With
            DA.SelectCommand = CMD
            ' Fill runs the SELECT and loads every row into DT at once, so unlike the reader path
            ' nothing is left open for the caller.
            DA.Fill(DT)
            CMD.Dispose()
            CMD = Nothing
            DA = Nothing
            CPROP = Nothing
            Return DT
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                           "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                           System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the earliest value date over the data sets of the advanced view, or Nothing when
    ''' they hold no values.
    ''' </summary>
    Public Function dbPITDATA_GETMIN() As Date
        ' Nothing for a Date is its default, DateTime.MinValue, which serves here as the "no value
        ' yet" marker tested below.
        Dim dMIN As Date = Nothing
        For Each oDS As sPIT_DATASETS In sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS
            ' Rows come sorted by date, so the first row holds the set's earliest value.
            Dim DT As DataTable = dbPIT_ENTRY_GetAll_Bind(oDS.PIT_GUID, Nothing)
            ' A set whose query failed (Nothing) or that has no rows is skipped, so only sets with
            ' rows affect the minimum.
            If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
                ' The first date found is taken outright, and later ones only if they are earlier:
                ' given sets starting at 08:00 and 07:30 on the same day, dMIN ends at 07:30.
                If dMIN = Nothing OrElse CDate(DT.Rows(0)("PIT_VALUE_DATETIME")) < dMIN Then dMIN = CDate(DT.Rows(0)("PIT_VALUE_DATETIME"))
            End If
        Next
        Return dMIN
    End Function
    ''' <summary>
    ''' Moves every PIT entry of the given ENTRY_GUID to a new condition in one UPDATE. The number
    ''' of changed rows is not checked, so zero matching rows still sets the success flag to True.
    ''' </summary>
    Public Sub dbPIT_ENTRY_ChangeCONDITION_ofENTRIES(ByVal ENTRY_GUID As Guid, ByVal NEW_COND_GUID As Guid)
        Try
            Dim CMD As New SqlCeCommand
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID
                .Parameters.Add("@conGUID", SqlDbType.UniqueIdentifier).Value = NEW_COND_GUID
                .CommandText = "UPDATE PIT_ENTRIES SET CONDITION_GUID=@conGUID WHERE ENTRY_GUID=@entGUID"
                .Connection = sV.DATA.DBCONN
                .ExecuteNonQuery()
            End With
            CMD.Dispose()
            CMD = Nothing
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_UPDATE_SUCCESS = True
        Catch ex As Exception
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_UPDATE_SUCCESS = False
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                        "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                        System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "CRUD"

    ''' <summary>
    ''' Inserts one PIT entry and returns its key. It returns Guid.Empty (the value of Nothing for a
    ''' Guid) when the insert affected anything other than one row or when any step failed, so
    ''' callers test for Guid.Empty.
    ''' </summary>
    Public Function dbPIT_ENTRY_Create(ByVal sPIT_ENTRY_REC As sPIT_ENTRY_TYPE, ByVal pCREATE_NEW_GUID As Boolean) As Guid
        Dim CMD As New SqlCeCommand
        Try
            Dim NEWGUID As Guid = Guid.NewGuid
            ' All four references must be set. The checks run in this order, only the first empty
            ' one is reported, and the throw goes to the Catch before anything is sent to the
            ' database.
            If sPIT_ENTRY_REC.PIT_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("Point in time", 54))
            End If
            If sPIT_ENTRY_REC.ENTRY_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("Entry", 51))
            End If
            If sPIT_ENTRY_REC.CONDITION_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("Topic", 81))
            End If
            If sPIT_ENTRY_REC.PERSON_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("Person", 477))
            End If
            Dim RES As Integer
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                ' With pCREATE_NEW_GUID False, the caller's own GUID becomes the key, for a record
                ' whose key is already known. NEWGUID is generated either way but used only in the
                ' True case.
                If pCREATE_NEW_GUID = True Then
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = NEWGUID
                Else
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_REC.GUID
                End If
                .Parameters.Add("@pitGUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_REC.PIT_GUID
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_REC.PERSON_GUID
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_REC.ENTRY_GUID
                .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_REC.CONDITION_GUID
                .Parameters.Add("@PITVALUE", SqlDbType.Float).Value = sPIT_ENTRY_REC.PIT_VALUE
                .Parameters.Add("@PITDATETIME", SqlDbType.DateTime).Value = sPIT_ENTRY_REC.PIT_DATETIME
                ' INSERT ... SELECT with no FROM yields exactly the one row built from the
                ' parameters, so RES is 1 on success.
                .CommandText = "INSERT INTO PIT_ENTRIES(GUID,PIT_GUID,PERSON_GUID,ENTRY_GUID,CONDITION_GUID,PIT_VALUE,PIT_VALUE_DATETIME) SELECT @GUID,@pitGUID,@pGUID,@entGUID,@cGUID,@PITVALUE,@PITDATETIME"
                RES = .ExecuteNonQuery
            End With
            CMD.Dispose()
            CMD = Nothing
            If RES = 1 Then
                If pCREATE_NEW_GUID = True Then
                    Return NEWGUID
                Else
                    Return sPIT_ENTRY_REC.GUID
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the number of rows removed, which is 0 when the GUID is unknown. A failure also
    ''' returns 0, after the message, so the caller sees both cases the same way.
    ''' </summary>
    Public Function dbPIT_ENTRY_Delete(ByVal GUID As Guid) As Integer
        Try
            Dim CMD As New SqlCeCommand
            Dim RES As Integer
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID
                .CommandText = "DELETE FROM PIT_ENTRIES WHERE GUID=@GUID"
                RES = .ExecuteNonQuery
            End With
            CMD.Dispose()
            CMD = Nothing
            Return RES
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                          "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                          System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                          MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function
#End Region

End Module
