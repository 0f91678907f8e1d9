''' <summary>
''' Reads, writes, lists and deletes rows of the CONDITIONS table through SQL Server Compact
''' commands on the shared connection sV.DATA.DBCONN. Condition names are stored encrypted: they
''' pass through Encrypt on the way in and dbField_Decrypt on the way out. Create and update both
''' refuse a name the same person already has. The two list methods return nothing directly but
''' leave an open reader in sV.DATA.DB_Reader for the caller, while the property setter reports its
''' outcome in sV.CUR_OTHER.CONDITION_UPDATE_SUCCESS. Errors are shown in a message box and turned
''' into a 0, empty GUID or False result rather than rethrown.
''' </summary>
Module modDB_COND


    Public Property dbCondition(ByVal cGUID As Guid) As sTOPIC_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As sTOPIC_TYPE = Nothing
            Dim R As DataRow = dbRecord_Get("CONDITIONS", cGUID)
            If R Is Nothing Then Return REC
            With REC
                .GUID = cGUID
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                ' The group column is read through dbField_Guid rather than a direct cast; the
                ' group name is fetched below only when that yields a non-empty GUID.
                .GROEP_GUID = dbField_Guid(R("GROUP_GUID"))
                .CONDITION_NAME = dbField_Decrypt(R("CONDITION"))
                ' A second lookup through dbTopicGroup; a record without a group keeps GROUP_NAME
                ' at its default.
                If .GROEP_GUID <> Guid.Empty Then .GROUP_NAME = dbTopicGroup(.GROEP_GUID).GROUP_NAME
            End With
            Return REC
        End Get
        Set(ByVal value As sTOPIC_TYPE)
            ' A property setter cannot return a value, so success or failure is published in
            ' sV.CUR_OTHER.CONDITION_UPDATE_SUCCESS, and the caller must check it after assigning.
            Try
                Dim CMD As New SqlServerCe.SqlCeCommand
                With CMD
                    .Parameters.Clear()
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = cGUID
                    .Parameters.Add("@tgGUID", SqlDbType.UniqueIdentifier).Value = value.GROEP_GUID
                    .Parameters.Add("@CONDITION", SqlDbType.VarBinary).Value = Encrypt(value.CONDITION_NAME)
                    .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = value.PERSON_GUID
                    ' Only CONDITION and GROUP_GUID change; PERSON_GUID serves only the duplicate
                    ' check. NOT EXISTS compares the encrypted bytes, so the update is skipped
                    ' when another row of the same person holds the same ciphertext, e.g. renaming
                    ' a condition to a name that person already has, provided Encrypt gives
                    ' identical bytes for identical text.
                    .CommandText = "UPDATE CONDITIONS SET CONDITION=@CONDITION,GROUP_GUID=@tgGUID WHERE GUID=@GUID AND NOT EXISTS(SELECT GUID FROM CONDITIONS WHERE CONDITION=@CONDITION AND PERSON_GUID=@perGUID AND GUID<>@GUID)"
                    .Connection = sV.DATA.DBCONN
                    Dim ak As Integer = .ExecuteNonQuery()
                    ' Exactly one row must change; 0 means the GUID was not found or the name
                    ' clashed, and both become the thrown error handled below.
                    If ak = 1 Then
                    Else
                        CMD.Dispose() : CMD = Nothing
                        Throw New Exception(pDisplayText("Error occured updating record.", 469))
                    End If
                End With
                CMD.Dispose() : CMD = Nothing
                sV.CUR_OTHER.CONDITION_UPDATE_SUCCESS = True
            Catch ex As Exception
                ' The flag is reset here so an earlier success does not linger for the caller to
                ' read.
                sV.CUR_OTHER.CONDITION_UPDATE_SUCCESS = False
                MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Changes group id for existing medical condition.
    ''' </summary>
    ''' <param name="conGUID">Medical condition uid.</param>
    ''' <param name="gtGUID">Topic group uid.</param>
    ''' <returns>Returns 0 [error], 1 [success].</returns>
    Public Function dbCondition_ChangeGroup(ByVal conGUID As Guid, ByVal gtGUID As Guid) As Integer
        Dim CMD As New SqlServerCe.SqlCeCommand
        Dim rResult As Integer
        Try
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = conGUID
                ' Comparing a Guid to Nothing tests for Guid.Empty, so passing Guid.Empty removes
                ' the condition from its group by writing NULL.
                If gtGUID = Nothing Then
                    .CommandText = "UPDATE CONDITIONS SET GROUP_GUID=NULL WHERE GUID=@GUID"
                Else
                    .Parameters.Add("@gtGUID", SqlDbType.UniqueIdentifier).Value = gtGUID
                    .CommandText = "UPDATE CONDITIONS SET GROUP_GUID=@gtGUID WHERE GUID=@GUID"
                End If
                Dim ak As Integer = .ExecuteNonQuery()
                ' Only an existing condition row gives 1; an unknown conGUID updates 0 rows, takes
                ' the error path and returns 0.
                If ak = 1 Then
                Else
                    CMD.Dispose() : CMD = Nothing
                    Throw New Exception(pDisplayText("Error occured updating record.", 469))
                End If
            End With
            CMD.Dispose() : CMD = Nothing
            rResult = 1
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            rResult = 0
        End Try
        Return rResult
    End Function

    Public Sub dbCondition_GetAll(ByVal PERSON_GUID As Guid)
        Try
            Dim CMD As New SqlServerCe.SqlCeCommand
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                ' The LEFT OUTER JOIN keeps conditions with no group, or with a group GUID missing
                ' from TOPIC_GROUPS, and their GROUP_NAME is NULL. CONDITION comes back encrypted,
                ' so the reader of the result must decrypt it.
                .CommandText = "SELECT CONDITIONS.*,TOPIC_GROUPS.GROUP_NAME FROM CONDITIONS LEFT OUTER JOIN TOPIC_GROUPS ON CONDITIONS.GROUP_GUID=TOPIC_GROUPS.GUID WHERE CONDITIONS.PERSON_GUID=@GUID"
                ' The open reader is handed over through sV.DATA.DB_Reader, and the caller reads
                ' it after this method returns. On error it keeps its previous value.
                sV.DATA.DB_Reader = .ExecuteReader
            End With
            CMD.Dispose() : CMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub dbCondition_GetAll_NOGROUPS(ByVal PERSON_GUID As Guid)
        Try
            Dim CMD As New SqlServerCe.SqlCeCommand
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                ' Same handover through sV.DATA.DB_Reader as dbCondition_GetAll, but the result
                ' has no GROUP_NAME column, so readers of it must not ask for that column.
                .CommandText = "SELECT * FROM CONDITIONS WHERE PERSON_GUID=@GUID"
                sV.DATA.DB_Reader = .ExecuteReader
            End With
            CMD.Dispose() : CMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function dbCondition_Create(ByVal sTOPIC_REC As sTOPIC_TYPE, ByVal pCREATE_NEW_GUID As Boolean) As Guid
        Try
            Dim CMD As New SqlServerCe.SqlCeCommand
            ' A fresh GUID is always generated but is replaced below when the caller supplies its
            ' own.
            Dim cGUID As Guid = Guid.NewGuid()
            With CMD
                .Parameters.Clear()
                If pCREATE_NEW_GUID Then
                    .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = cGUID
                Else
                    ' With pCREATE_NEW_GUID False the record must carry its own GUID; an empty one
                    ' raises an error that the handler turns into a Guid.Empty result.
                    If sTOPIC_REC.GUID = Nothing Then Throw New Exception("GUID parameter is empty or invalid.")
                    cGUID = sTOPIC_REC.GUID
                    .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = sTOPIC_REC.GUID
                End If
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sTOPIC_REC.PERSON_GUID
                .Parameters.Add("@tgGUID", SqlDbType.UniqueIdentifier).Value = sTOPIC_REC.GROEP_GUID
                .Parameters.Add("@CONDITION", SqlDbType.VarBinary).Value = Encrypt(sTOPIC_REC.CONDITION_NAME)
                ' INSERT ... SELECT ... WHERE NOT EXISTS inserts zero rows when the person already
                ' has a row with the same encrypted CONDITION, so a duplicate is refused without
                ' an exception.
                .CommandText = ("INSERT INTO CONDITIONS(GUID,PERSON_GUID,GROUP_GUID,CONDITION) SELECT @cGUID,@pGUID,@tgGUID,@CONDITION " & "WHERE NOT EXISTS(SELECT GUID FROM CONDITIONS WHERE PERSON_GUID=@pGUID AND CONDITION=@CONDITION)")
                .Connection = sV.DATA.DBCONN
            End With
            Dim ak As Integer = CMD.ExecuteNonQuery()
            CMD.Dispose() : CMD = Nothing
            ' The caller gets the GUID only when one row was inserted. A refused duplicate and an
            ' error both return Guid.Empty, and only the error shows a message.
            If ak = 1 Then
                dbCondition_Create = cGUID
            Else
                dbCondition_Create = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            dbCondition_Create = Nothing
        End Try
    End Function

    Public Function dbCondition_Delete(ByVal cGUID As Guid) As Integer
        Dim CMD As New SqlServerCe.SqlCeCommand
        Dim TRX As SqlServerCe.SqlCeTransaction = Nothing
        Try
            ' Starts at -1 so that, if the FILES delete never runs, the space release below is
            ' skipped.
            Dim rFILES_DEL As Integer = -1
            Dim ak As Integer
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = cGUID
                ' All seven deletes share one transaction. Dependent rows in FILES, PIT,
                ' PIT_ENTRIES, PIT_ENTRIES_PRESETS, MEDICINE_ENTRIES and ENTRIES go first and the
                ' CONDITIONS row last, and any failure rolls every one of them back in the
                ' handler.
                TRX = .Connection.BeginTransaction()
                .Transaction = TRX
                .CommandText = "DELETE FROM FILES WHERE CONDITION_GUID=@cGUID"
                rFILES_DEL = .ExecuteNonQuery
                .CommandText = "DELETE FROM PIT WHERE CONDITION_GUID=@cGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM PIT_ENTRIES WHERE CONDITION_GUID=@cGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM PIT_ENTRIES_PRESETS WHERE CONDITION_GUID=@cGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM MEDICINE_ENTRIES WHERE CONDITION_GUID=@cGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM ENTRIES WHERE CONDITION_GUID=@cGUID"
                .ExecuteNonQuery()
                .CommandText = "DELETE FROM CONDITIONS WHERE GUID=@cGUID"
                ' ak is the number of CONDITIONS rows removed: 1 normally, and 0 when no condition
                ' had cGUID, though matching dependent rows are still deleted and committed.
                ak = .ExecuteNonQuery
                TRX.Commit() : TRX = Nothing
                .Dispose()
            End With
            CMD = Nothing
            ' Runs only after the commit and only when at least one FILES row was removed; for
            ' example, rFILES_DEL = 3 calls pReleaseUnusedSpace, while 0 does not.
            If rFILES_DEL > 0 Then Call pReleaseUnusedSpace()
            Return (ak)
        Catch ex As Exception
            ' The rollback comes first so no partial delete stays. The returned 0 cannot be told
            ' apart from deleting a GUID that did not exist.
            If TRX IsNot Nothing Then TRX.Rollback() : TRX = Nothing
            If CMD IsNot Nothing Then CMD.Dispose() : CMD = Nothing
            MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return (0)
        End Try
    End Function

End Module
