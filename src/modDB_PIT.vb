' Reads and writes rows of the PIT table in a SQL Server Compact database over the shared
' connection sV.DATA.DBCONN, encrypting the name, unit and comments columns on write and
' decrypting them on read. The single-record property and the create and delete functions return
' their results directly, while the list queries leave an open data reader in sV.DATA.DB_Reader
' for the caller to walk. Update routines report through sV.PIT_EVENTS.PIT_UPDATE_SUCCESS, and
' every routine except the property getter catches its own exceptions and shows them in a message
' box. The SQL itself refuses a PIT name that already exists in the same entry (for inserts, the
' same entry and person).
#Region "Imports"
Imports System.Data.SqlServerCe
#End Region

Module modDB_PIT

#Region "PIT Db"

    ''' <summary>
    ''' Indexed by the PIT's GUID: the getter builds a record from the stored row, and the setter
    ''' writes the editable columns of the passed record back to the row with that GUID.
    ''' </summary>
    Public Property dbPIT(ByVal GUID As System.Guid) As modVAR.sPIT_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As modVAR.sPIT_TYPE = Nothing
            ' The getter has no Try block, so a failure here or in the casts below, such as a
            ' DBNull key column that CType cannot turn into a Guid, reaches the caller as an
            ' exception.
            Dim R As DataRow = dbRecord_Get("PIT", GUID)
            If R Is Nothing Then Return REC
            With REC
                ' The GUID comes from the argument rather than the row, since it is the key the
                ' row was fetched by.
                .GUID = GUID
                .ENTRY_GUID = CType(R("ENTRY_GUID"), Guid)
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                .CONDITION_GUID = CType(R("CONDITION_GUID"), Guid)
                ' Name, unit and comments are stored as encrypted binary and turned back into text
                ' by dbField_Decrypt.
                .PIT_NAME = dbField_Decrypt(R("PIT_NAME"))
                .PIT_UNIT = dbField_Decrypt(R("PIT_UNIT"))
                .PIT_COMMENTS = dbField_Decrypt(R("PIT_COMMENTS"))
                .PIT_ACTIVE = Convert.ToBoolean(R("PIT_ACTIVE"))
            End With
            Return REC
        End Get
        Set(ByVal value As modVAR.sPIT_TYPE)
            ' The setter never throws to its caller; success or failure is only visible through
            ' sV.PIT_EVENTS.PIT_UPDATE_SUCCESS.
            Try
                Dim cmd As New SqlCeCommand
                With cmd
                    .Parameters.Clear()
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID
                    ' ENTRY_GUID is not written by the UPDATE; it only scopes the duplicate-name
                    ' check to the record's entry. CONDITION_GUID and PERSON_GUID are not changed
                    ' here either.
                    .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = value.ENTRY_GUID
                    .Parameters.Add("@PITNAME", SqlDbType.VarBinary).Value = Encrypt(value.PIT_NAME)
                    .Parameters.Add("@PITUNIT", SqlDbType.VarBinary).Value = Encrypt(value.PIT_UNIT)
                    .Parameters.Add("@PITACTIVE", SqlDbType.Bit).Value = value.PIT_ACTIVE
                    .Parameters.Add("@PITCOMMENTS", SqlDbType.VarBinary).Value = Encrypt(value.PIT_COMMENTS)
                    ' The NOT EXISTS clause makes the update a no-op when another PIT of the same
                    ' entry already holds this name. For example, renaming PIT A to the name of
                    ' PIT B in the same entry updates 0 rows.
                    .CommandText = "UPDATE PIT SET PIT_NAME=@PITNAME,PIT_UNIT=@PITUNIT,PIT_ACTIVE=@PITACTIVE,PIT_COMMENTS=@PITCOMMENTS WHERE GUID=@GUID AND NOT EXISTS(SELECT GUID FROM PIT WHERE PIT_NAME=@PITNAME AND ENTRY_GUID=@entGUID AND GUID<>@GUID)"
                    .Connection = sV.DATA.DBCONN
                    Dim retval As Integer = .ExecuteNonQuery()
                    ' Zero rows means either no PIT has this GUID or the name clashed with a
                    ' sibling; both cases are turned into the exception below so the Catch clears
                    ' the success flag.
                    If retval <> 1 Then
                        cmd.Dispose()
                        cmd = Nothing
                        Throw New System.Exception(pDisplayText("Error occured updating record.", 469))
                    End If
                End With
                cmd.Dispose()
                cmd = Nothing
                sV.PIT_EVENTS.PIT_UPDATE_SUCCESS = True
            Catch ex As System.Exception
                sV.PIT_EVENTS.PIT_UPDATE_SUCCESS = False
                MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                                System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Leaves the reader over every PIT row of one entry in sV.DATA.DB_Reader, with no filter on
    ''' PIT_ACTIVE.
    ''' </summary>
    Public Sub dbPIT_GetAll(ByVal ENTRY_GUID As System.Guid)
        Try
            ' Cleared first so that, if the query fails, the caller finds Nothing instead of a
            ' reader from an earlier call.
            sV.DATA.DB_Reader = Nothing
            Dim cmd As New SqlCeCommand
            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID
                .CommandText = "SELECT * FROM PIT WHERE ENTRY_GUID=@entGUID"
                ' The open reader goes into sV.DATA.DB_Reader, and the caller reads its rows from
                ' there.
                sV.DATA.DB_Reader = .ExecuteReader()
            End With
            cmd.Dispose()
            cmd = Nothing
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same reader hand-off as dbPIT_GetAll, but for one person, with each PIT row joined to its
    ''' condition and entry.
    ''' </summary>
    Public Sub dbPIT_GetAllByPerson(ByVal PERSON_GUID As System.Guid)
        Try
            sV.DATA.DB_Reader = Nothing
            Dim cmd As New SqlCeCommand
            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                ' Both joins are INNER, so a PIT whose CONDITION_GUID or ENTRY_GUID matches no row
                ' in CONDITIONS or ENTRIES is left out of the result.
                .CommandText = "SELECT PIT.*,CONDITIONS.*,ENTRIES.* FROM PIT INNER JOIN CONDITIONS ON PIT.CONDITION_GUID=CONDITIONS.GUID INNER JOIN ENTRIES ON PIT.ENTRY_GUID=ENTRIES.GUID WHERE PIT.PERSON_GUID=@pGUID"
                sV.DATA.DB_Reader = .ExecuteReader
            End With
            cmd.Dispose()
            cmd = Nothing
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Like dbPIT_GetAllByPerson, but only PITs whose PIT_ACTIVE bit is 1 are returned.
    ''' </summary>
    Public Sub dbPIT_GetAllActiveByPerson(ByVal PERSON_GUID As System.Guid)
        Try
            sV.DATA.DB_Reader = Nothing
            Dim cmd As New SqlCeCommand
            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .Parameters.Add("@PITACTIVE_1", SqlDbType.Bit).Value = 1
                .CommandText = "SELECT PIT.*,CONDITIONS.*,ENTRIES.* FROM PIT INNER JOIN CONDITIONS ON PIT.CONDITION_GUID=CONDITIONS.GUID INNER JOIN ENTRIES ON PIT.ENTRY_GUID=ENTRIES.GUID WHERE PIT.PERSON_GUID=@pGUID AND PIT_ACTIVE=@PITACTIVE_1"
                sV.DATA.DB_Reader = .ExecuteReader
            End With
            cmd.Dispose()
            cmd = Nothing
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same query with the same parameter as dbPIT_GetAllByPerson, so both leave the same
    ''' rows in sV.DATA.DB_Reader.
    ''' </summary>
    Public Sub dbFile_GetAllPITSFullInfoByPerson(ByVal PERSON_GUID As System.Guid)
        Try
            sV.DATA.DB_Reader = Nothing
            Dim cmd As New SqlCeCommand
            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = "SELECT PIT.*,CONDITIONS.*,ENTRIES.* FROM PIT INNER JOIN CONDITIONS ON PIT.CONDITION_GUID=CONDITIONS.GUID INNER JOIN ENTRIES ON PIT.ENTRY_GUID=ENTRIES.GUID WHERE PIT.PERSON_GUID=@pGUID"
                sV.DATA.DB_Reader = .ExecuteReader
            End With
            cmd.Dispose()
            cmd = Nothing
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every PIT of one entry to a new condition in a single UPDATE.
    ''' </summary>
    Public Sub dbPIT_ChangeCONDITION_ofENTRIES(ByVal ENTRY_GUID As System.Guid, ByVal NEW_COND_GUID As System.Guid)
        Try
            Dim cmd As New SqlCeCommand
            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID
                .Parameters.Add("@conGUID", SqlDbType.UniqueIdentifier).Value = NEW_COND_GUID
                .CommandText = "UPDATE PIT SET CONDITION_GUID=@conGUID WHERE ENTRY_GUID=@entGUID"
                .Connection = sV.DATA.DBCONN
                ' The affected-row count is ignored, so an entry with no PITs still sets the
                ' success flag to True.
                .ExecuteNonQuery()
            End With
            cmd.Dispose()
            cmd = Nothing
            sV.PIT_EVENTS.PIT_UPDATE_SUCCESS = True
        Catch ex As System.Exception
            sV.PIT_EVENTS.PIT_UPDATE_SUCCESS = False
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one PIT and returns its GUID, or Guid.Empty when a key is missing, the name is a
    ''' duplicate or the insert fails.
    ''' </summary>
    Public Function dbPIT_Create(ByVal sPIT_REC As sPIT_TYPE, ByVal pCREATE_NEW_GUID As Boolean) As System.Guid
        Dim rowsAffectedCount As Integer
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand
        Try
            ' Generated on every call but used only when pCREATE_NEW_GUID is True; otherwise the
            ' GUID already in sPIT_REC is stored.
            Dim NEW_PIT_GUID As System.Guid = System.Guid.NewGuid
            ' The three key checks throw into this method's own Catch, so a missing key shows a
            ' message box naming the field and the function returns Guid.Empty.
            If sPIT_REC.ENTRY_GUID = Guid.Empty Then
                cmd.Dispose()
                cmd = Nothing
                Throw New System.Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": ENTRY_GUID")
            End If
            If sPIT_REC.CONDITION_GUID = Guid.Empty Then
                cmd.Dispose()
                cmd = Nothing
                Throw New System.Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": CONDITION_GUID")
            End If
            If sPIT_REC.PERSON_GUID = Guid.Empty Then
                cmd.Dispose()
                cmd = Nothing
                Throw New System.Exception(pDisplayText("Error occured updating record.", 469) & " " & pDisplayText("Invalid key detected", 470) & ": PERSON_GUID")
            End If
            With cmd
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                If pCREATE_NEW_GUID = True Then
                    cmd.Parameters.Add("@pitGUID", SqlDbType.UniqueIdentifier).Value = NEW_PIT_GUID
                Else
                    cmd.Parameters.Add("@pitGUID", SqlDbType.UniqueIdentifier).Value = sPIT_REC.GUID
                End If
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sPIT_REC.PERSON_GUID
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = sPIT_REC.ENTRY_GUID
                .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = sPIT_REC.CONDITION_GUID
                .Parameters.Add("@PITNAME", SqlDbType.VarBinary).Value = Encrypt(sPIT_REC.PIT_NAME)
                .Parameters.Add("@PITUNIT", SqlDbType.VarBinary).Value = Encrypt(sPIT_REC.PIT_UNIT)
                .Parameters.Add("@PITACTIVE", SqlDbType.Bit).Value = sPIT_REC.PIT_ACTIVE
                ' A record with no comments is stored as the encryption of an empty string, so the
                ' column always gets a value.
                If sPIT_REC.PIT_COMMENTS Is Nothing Then
                    .Parameters.Add("@PITCOMMENTS", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else
                    .Parameters.Add("@PITCOMMENTS", SqlDbType.VarBinary).Value = Encrypt(sPIT_REC.PIT_COMMENTS)
                End If
                ' INSERT ... SELECT ... WHERE NOT EXISTS inserts nothing when this person already
                ' has a PIT with the same name in this entry; ExecuteNonQuery then reports 0 rows.
                .CommandText = "INSERT INTO PIT" & _
                "(GUID,PERSON_GUID,ENTRY_GUID,CONDITION_GUID,PIT_NAME,PIT_UNIT,PIT_ACTIVE,PIT_COMMENTS) " & _
                "SELECT @pitGUID,@pGUID,@entGUID,@cGUID,@PITNAME,@PITUNIT,@PITACTIVE,@PITCOMMENTS " & _
                "WHERE NOT EXISTS(SELECT GUID FROM PIT WHERE ENTRY_GUID=@entGUID AND PIT_NAME=@PITNAME AND PERSON_GUID=@pGUID)"
                rowsAffectedCount = .ExecuteNonQuery()
            End With
            cmd.Dispose()
            cmd = Nothing

            ' Only exactly one inserted row counts as success. A duplicate name gives 0 rows and
            ' the Else branch returns Nothing, which for a Guid is Guid.Empty, with no message
            ' shown.
            If rowsAffectedCount = 1 Then
                If pCREATE_NEW_GUID = True Then
                    Return NEW_PIT_GUID
                Else
                    Return sPIT_REC.GUID
                End If
            Else
                Return Nothing
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes one PIT with its dependent rows and returns the number of PIT rows removed: 1 when
    ''' the GUID existed, 0 when it did not.
    ''' </summary>
    Public Function dbPIT_Delete(ByVal GUID As System.Guid) As Integer
        Dim rowsAffectedCount As Integer
        Dim cmd As New SqlCeCommand
        Dim tx As SqlCeTransaction = Nothing
        Try
            ' The transaction is opened before the command is set up, so the Catch can roll back
            ' any deletes already run.
            tx = sV.DATA.DBCONN.BeginTransaction()
            With cmd
                .Connection = sV.DATA.DBCONN
                .Transaction = tx
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID
                ' Dependent rows go first, then the PIT row itself last.
                .CommandText = "DELETE FROM PIT_ENTRIES WHERE PIT_GUID=@GUID"
                ' These four deletes run in one transaction. If a later one fails, the earlier
                ' ones are rolled back.
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM PIT_ENTRIES_PRESETS WHERE PIT_GUID=@GUID"
                .ExecuteNonQuery()
                ' Presets that point at this PIT as a child are removed as well as those owned by
                ' it.
                .CommandText = "DELETE FROM PIT_ENTRIES_PRESETS WHERE CHILD_PIT_GUID=@GUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM PIT WHERE GUID=@GUID"
                ' Only this last count is returned; the rows removed from the dependent tables are
                ' not counted.
                rowsAffectedCount = .ExecuteNonQuery()
            End With
            ' Clearing tx after the commit keeps the Catch from calling Rollback on a transaction
            ' that has already been committed.
            tx.Commit()
            tx = Nothing
            cmd.Dispose()
            cmd = Nothing
            Return rowsAffectedCount
        Catch ex As System.Exception
            If tx IsNot Nothing Then tx.Rollback()
            If cmd IsNot Nothing Then cmd.Dispose()
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            ' Nothing converts to 0 for an Integer, so a caller sees the same result for a failed
            ' delete as for a GUID that matched no row.
            Return Nothing
        End Try
    End Function

#End Region

End Module
