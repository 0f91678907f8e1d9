' Maintains the PIT_ENTRIES_PRESETS table through the shared connection sV.DATA.DBCONN. Each row
' links a PIT to a person, an entry and a condition, plus a child PIT and a child entry that
' creation does not require. Rows are created with a fresh key, rewritten whole through the
' write-only indexed property, listed per PIT through the shared reader sV.DATA.DB_Reader, and
' removed all at once per PIT. The property reports its outcome through
' sV.PIT_ENTRIES_PRESETS.PIT_ENTRYPRESET_UPDATE_SUCCESS and the other routines through return
' values; each shows its errors in a message box instead of rethrowing.
Imports System.Data.SqlServerCe

Module modDB_PIT_PRESETS

    ''' <summary>
    ''' Presets are read through the reader routine below, not through this property. Every
    ''' reference column is replaced by the matching field of value, so a field left unset
    ''' overwrites the stored reference.
    ''' </summary>
    WriteOnly Property dbPIT_ENTRY_PRESET(ByVal GUID As Guid) As sPIT_ENTRIES_PRESETS_TYPE
        Set(ByVal value As sPIT_ENTRIES_PRESETS_TYPE)
            Try
                Dim CMD As New SqlCeCommand
                With CMD
                    .Parameters.Clear()
                    ' The row to update is located by the property index alone.
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID
                    .Parameters.Add("@PIT_GUID", SqlDbType.UniqueIdentifier).Value = value.PIT_GUID
                    .Parameters.Add("@PERSON_GUID", SqlDbType.UniqueIdentifier).Value = value.PERSON_GUID
                    .Parameters.Add("@ENTRY_GUID", SqlDbType.UniqueIdentifier).Value = value.ENTRY_GUID
                    .Parameters.Add("@CONDITION_GUID", SqlDbType.UniqueIdentifier).Value = value.CONDITION_GUID
                    ' The child references are written exactly as given, with no empty check here
                    ' or in the create routine.
                    .Parameters.Add("@CHILD_PIT_GUID", SqlDbType.UniqueIdentifier).Value = value.CHILD_PIT_GUID
                    .Parameters.Add("@CHILD_ENTRY_GUID", SqlDbType.UniqueIdentifier).Value = value.CHILD_ENTRY_GUID
                    .CommandText = "UPDATE PIT_ENTRIES_PRESETS SET PIT_GUID=@PIT_GUID,PERSON_GUID=@PERSON_GUID,ENTRY_GUID=@ENTRY_GUID,CONDITION_GUID=@CONDITION_GUID,CHILD_PIT_GUID=@CHILD_PIT_GUID,CHILD_ENTRY_GUID=@CHILD_ENTRY_GUID WHERE GUID=@GUID"
                    .Connection = sV.DATA.DBCONN
                    Dim X As Integer = .ExecuteNonQuery
                    ' Anything other than exactly one updated row, including an unknown GUID, is
                    ' treated as failure, and the Catch below clears the flag.
                    If X <> 1 Then
                        CMD.Dispose()
                        CMD = Nothing
                        Throw New System.Exception(pDisplayText("Error occured updating record.", 469))
                    End If
                End With
                CMD.Dispose()
                CMD = Nothing
                ' Callers read this flag after the assignment to learn the outcome, since a Set
                ' returns nothing.
                sV.PIT_ENTRIES_PRESETS.PIT_ENTRYPRESET_UPDATE_SUCCESS = True
            Catch ex As Exception
                sV.PIT_ENTRIES_PRESETS.PIT_ENTRYPRESET_UPDATE_SUCCESS = False
                MessageBox.Show(ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                                "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The open reader is left in sV.DATA.DB_Reader for the caller, with no ordering applied. It
    ''' is not closed here.
    ''' </summary>
    Public Sub dbPIT_ENTRY_PRESET_GetAll(ByVal PIT_GUID As Guid)
        Try
            Dim CMD As New SqlCeCommand
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = PIT_GUID
                .CommandText = "SELECT * FROM PIT_ENTRIES_PRESETS WHERE PIT_GUID=@GUID"
                ' On failure the reader is not reassigned, so any earlier reader left in DB_Reader
                ' stays there.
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

#Region "CRUD"

    ''' <summary>
    ''' Unlike the entry create routine, this one always generates a new key. The result is that
    ''' key, or Guid.Empty when the insert did not affect exactly one row or any step failed.
    ''' </summary>
    Public Function dbPIT_ENTRY_PRESETS_Create(ByVal sPIT_ENTRY_PRESET_REC As sPIT_ENTRIES_PRESETS_TYPE) As Guid
        Dim CMD As New SqlCeCommand
        Try
            Dim NEWGUID As Guid = Guid.NewGuid
            ' The four main references are checked in order, and the first empty one is reported
            ' through the Catch. These checks run before the command is configured, so nothing is
            ' written for an invalid record.
            If sPIT_ENTRY_PRESET_REC.PIT_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("PIT", 478))
            End If
            If sPIT_ENTRY_PRESET_REC.ENTRY_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("Entry", 51))
            End If
            If sPIT_ENTRY_PRESET_REC.CONDITION_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("Topic", 81))
            End If
            If sPIT_ENTRY_PRESET_REC.PERSON_GUID = Guid.Empty Then
                CMD = Nothing
                Throw New Exception(pDisplayText("Invalid reference", 476) & ": " & pDisplayText("Person", 477))
            End If
            Dim RES As Integer
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = NEWGUID
                .Parameters.Add("@PIT_GUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_PRESET_REC.PIT_GUID
                .Parameters.Add("@PERSON_GUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_PRESET_REC.PERSON_GUID
                .Parameters.Add("@ENTRY_GUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_PRESET_REC.ENTRY_GUID
                .Parameters.Add("@CONDITION_GUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_PRESET_REC.CONDITION_GUID
                .Parameters.Add("@CHILD_PIT_GUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_PRESET_REC.CHILD_PIT_GUID
                .Parameters.Add("@CHILD_ENTRY_GUID", SqlDbType.UniqueIdentifier).Value = sPIT_ENTRY_PRESET_REC.CHILD_ENTRY_GUID
                ' INSERT ... SELECT with no FROM yields the single row of parameters, so a
                ' successful insert gives RES = 1.
                .CommandText = "INSERT INTO PIT_ENTRIES_PRESETS(GUID,PIT_GUID,PERSON_GUID,ENTRY_GUID,CONDITION_GUID,CHILD_PIT_GUID,CHILD_ENTRY_GUID) SELECT @GUID,@PIT_GUID,@PERSON_GUID,@ENTRY_GUID,@CONDITION_GUID,@CHILD_PIT_GUID,@CHILD_ENTRY_GUID"
                RES = .ExecuteNonQuery
            End With
            CMD.Dispose()
            CMD = Nothing
            If RES = 1 Then
                Return NEWGUID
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
    ''' Removes every preset of one PIT and returns how many rows went, for example 3 for a PIT with
    ''' three presets. A result of 0 means either that none matched or that the delete failed, the
    ''' latter after a message.
    ''' </summary>
    Public Function dbPIT_ENTRY_PRESET_DeleteByPITGUID(ByVal PIT_GUID As Guid) As Integer
        Try
            Dim CMD As New SqlCeCommand
            Dim RES As Integer
            With CMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@PIT_GUID", SqlDbType.UniqueIdentifier).Value = PIT_GUID
                .CommandText = "DELETE FROM PIT_ENTRIES_PRESETS WHERE PIT_GUID=@PIT_GUID"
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
