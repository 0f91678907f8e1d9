' Reads and writes a person's medicine records in a SQL Server Compact database over the shared
' connection sV.DATA.DBCONN, storing each text column as VarBinary produced by Encrypt and turning
' it back into text with Decrypt or dbField_Decrypt. The two listing methods leave an open reader
' in sV.DATA.DB_Reader for the caller to consume, while the autocomplete methods read and close
' their own reader. Insert and update both refuse a row that would give the same person a second
' medicine with the same stored NAME and CONCENTRATION. Except for the property getter, each
' method catches its errors, shows them in a message box and returns Nothing, 0 or a failure flag
' instead of rethrowing.
Imports System.Data.SqlServerCe

Module modDB_MEDICINE

#Region "MEDICINE DB"
    ''' <summary>
    ''' Opens a reader over every MEDICINE row of the person and hands it over through
    ''' sV.DATA.DB_Reader. If ExecuteReader throws, sV.DATA.DB_Reader is not assigned and keeps
    ''' whatever it held before the call.
    ''' </summary>
    Public Sub dbMedicine_GetAll(ByVal PERSON_GUID As Guid)

        Try
            'INITS
            Dim db_command As New SqlCeCommand

            With db_command
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = "SELECT * FROM MEDICINE WHERE PERSON_GUID=@perGUID"
                ' The reader stays open in sV.DATA.DB_Reader after the command is disposed, so
                ' the caller reads it and must close it before the connection runs another reader.
                sV.DATA.DB_Reader = .ExecuteReader()
            End With

            db_command.Dispose()
            db_command = Nothing

        Catch ex As Exception
            ' The caption is built by reflection from the module and method names, giving for
            ' example "modDB_MEDICINE.dbMedicine_GetAll".
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region

#Region "MEDICINE NOT IN MEDICINE_ENTRIES"
  ''' <summary>
  ''' Lists the person's medicines that no MEDICINE_ENTRIES row refers to, using the same hand-over
  ''' through sV.DATA.DB_Reader as dbMedicine_GetAll.
  ''' </summary>
  Public Sub dbMedicine_GetAllMedicineNotPresentInMedicineEntries(ByVal PERSON_GUID As Guid)

    Try
      'INITS
      Dim db_command As New SqlCeCommand

      With db_command
        .Connection = sV.DATA.DBCONN
        .Parameters.Clear()
        .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
        ' The left join keeps every medicine, and MEDICINE_ENTRIES.GUID is NULL only where no
        ' entry matched. A medicine with two entries yields two joined rows and is filtered out,
        ' while one with none yields a single row with NULL entry columns and is kept.
        .CommandText = "SELECT MEDICINE.* FROM MEDICINE LEFT JOIN MEDICINE_ENTRIES ON MEDICINE.GUID=MEDICINE_ENTRIES.MEDICINE_GUID WHERE MEDICINE.PERSON_GUID=@pGUID AND MEDICINE_ENTRIES.GUID IS NULL"
        sV.DATA.DB_Reader = .ExecuteReader()
      End With

      db_command.Dispose()
      db_command = Nothing

    Catch ex As Exception
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                      System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub
#End Region

#Region "MEDICINE_TYPE"
  ''' <summary>
  ''' Builds an autocomplete list of the person's medicine types. Returns Nothing if anything fails,
  ''' so callers must handle a missing collection.
  ''' </summary>
  Public Function dbMedicine_GetAllTypesAC(ByVal PERSON_GUID As Guid) As AutoCompleteStringCollection

    Try
      'INITS
      Dim db_command As New SqlCeCommand
      Dim db_reader As SqlCeDataReader
      Dim db_AC As New AutoCompleteStringCollection

      With db_command
        .Connection = sV.DATA.DBCONN
        .Parameters.Clear()
        .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
        ' DISTINCT compares the stored encrypted bytes, not the decrypted text, so the list holds
        ' one entry per distinct stored value.
        .CommandText = "SELECT DISTINCT MEDTYPE FROM MEDICINE WHERE PERSON_GUID=@pGUID"
        db_reader = .ExecuteReader()

        While db_reader.Read()
          db_AC.AddRange(New String() {Decrypt(db_reader(0))})
        End While

        db_reader.Close()
        db_reader.Dispose()

        ' Inside the With block this disposes the command itself. Setting the variables to Nothing
        ' afterwards only drops the references.
        .Dispose()
      End With

      db_reader = Nothing
      db_command = Nothing

      Return db_AC

    Catch ex As Exception
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                      System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return Nothing
    End Try

  End Function
#End Region

#Region "MEDICINE_CLASS"
  ''' <summary>
  ''' Same as dbMedicine_GetAllTypesAC but over the MEDCLASS column. Returns Nothing on error.
  ''' </summary>
  Public Function dbMedicine_GetAllClassessAC(ByVal PERSON_GUID As Guid) As AutoCompleteStringCollection

    Try
      'INITS
      Dim db_command As New SqlCeCommand
      Dim db_reader As SqlCeDataReader
      Dim db_AC As New AutoCompleteStringCollection

      With db_command
        .Connection = sV.DATA.DBCONN
        .Parameters.Clear()
        .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
        .CommandText = "SELECT DISTINCT MEDCLASS FROM MEDICINE WHERE PERSON_GUID=@pGUID"
        db_reader = .ExecuteReader
        While db_reader.Read
          db_AC.AddRange(New String() {Decrypt(db_reader(0))})
        End While

        db_reader.Close()
        db_reader.Dispose()

        .Dispose()
      End With
      db_reader = Nothing
      db_command = Nothing

      Return db_AC

    Catch ex As Exception
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                          System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return Nothing
    End Try

  End Function
#End Region

#Region "MEDICINE"
  ''' <summary>
  ''' Inserts one medicine and returns its GUID. When pCREATE_NEW_GUID is False, the GUID already in
  ''' sMEDICINE_REC is used as the key instead of a fresh one.
  ''' </summary>
  Public Function dbMedicine_Create(ByVal sMEDICINE_REC As sMEDICINE_TYPE,
                                   ByVal pCREATE_NEW_GUID As Boolean) As Guid
    'INITS
    Dim db_command As New SqlCeCommand
    Dim db_recordsAffected As Int32

    Try
      ' A fresh GUID is made on every call but is only written when pCREATE_NEW_GUID is True.
      ' Otherwise it is overwritten with the record's own GUID.
      Dim db_GUID As Guid = Guid.NewGuid()

      With db_command
        .Connection = sV.DATA.DBCONN
        .Parameters.Clear()
        If pCREATE_NEW_GUID Then
          .Parameters.Add("@mGUID", SqlDbType.UniqueIdentifier).Value = db_GUID
        Else
          db_GUID = sMEDICINE_REC.GUID
          .Parameters.Add("@mGUID", SqlDbType.UniqueIdentifier).Value = sMEDICINE_REC.GUID
        End If
        .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = sMEDICINE_REC.PERSON_GUID
        .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(sMEDICINE_REC.NAME)
        ' Fields left as Nothing are stored as encrypted empty strings rather than NULL. A NULL
        ' CONCENTRATION would make the CONCENTRATION=@CONCENTRATION test in the duplicate check
        ' below never match.
        If sMEDICINE_REC.CONCENTRATION Is Nothing Then
          .Parameters.Add("@CONCENTRATION", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
        Else
          .Parameters.Add("@CONCENTRATION", SqlDbType.VarBinary).Value = Encrypt(sMEDICINE_REC.CONCENTRATION)
        End If
        If sMEDICINE_REC.MEDTYPE Is Nothing Then
          .Parameters.Add("@MEDTYPE", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
        Else
          .Parameters.Add("@MEDTYPE", SqlDbType.VarBinary).Value = Encrypt(sMEDICINE_REC.MEDTYPE)
        End If
        If sMEDICINE_REC.MEDCLASS Is Nothing Then
          .Parameters.Add("@MEDCLASS", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
        Else
          .Parameters.Add("@MEDCLASS", SqlDbType.VarBinary).Value = Encrypt(sMEDICINE_REC.MEDCLASS)
        End If
        If sMEDICINE_REC.COMMENTS Is Nothing Then
          .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
        Else
          .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(sMEDICINE_REC.COMMENTS)
        End If

        ' INSERT ... SELECT ... WHERE NOT EXISTS inserts nothing when the person already has a row
        ' with equal NAME and CONCENTRATION bytes, so ExecuteNonQuery returns 0 instead of raising
        ' an error.
        .CommandText = "INSERT INTO MEDICINE(GUID,PERSON_GUID,NAME,CONCENTRATION,MEDTYPE,MEDCLASS,COMMENTS) SELECT @mGUID,@perGUID,@NAME,@CONCENTRATION,@MEDTYPE,@MEDCLASS,@COMMENTS WHERE NOT EXISTS(SELECT GUID FROM MEDICINE WHERE PERSON_GUID=@perGUID AND NAME=@NAME AND CONCENTRATION=@CONCENTRATION)"
        db_recordsAffected = .ExecuteNonQuery()
      End With
      db_command.Dispose()
      db_command = Nothing

      ' Returning Nothing from a Guid function yields Guid.Empty. A duplicate (0 rows) and an
      ' exception therefore both give Guid.Empty, and only exactly one inserted row returns the
      ' key.
      If db_recordsAffected = 1 Then
        Return db_GUID
      Else
        Return Nothing
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                      System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return Nothing
    End Try

  End Function
#End Region

#Region "SET_MEDICINE"
  ''' <summary>
  ''' Indexed by the medicine GUID. Get has no error handling of its own, so any failure in
  ''' dbRecord_Get or dbField_Decrypt reaches the caller.
  ''' </summary>
  Public Property dbMedicine(ByVal mGUID As Guid) As sMEDICINE_TYPE
      Get
          ' Read by GUID; a record with an empty GUID when no row is found.
          Dim REC As sMEDICINE_TYPE = Nothing
          Dim R As DataRow = dbRecord_Get("MEDICINE", mGUID)
          If R Is Nothing Then Return REC
          With REC
              .GUID = mGUID
              .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
              .NAME = dbField_Decrypt(R("NAME"))
              .CONCENTRATION = dbField_Decrypt(R("CONCENTRATION"))
              .MEDTYPE = dbField_Decrypt(R("MEDTYPE"))
              .MEDCLASS = dbField_Decrypt(R("MEDCLASS"))
              .COMMENTS = dbField_Decrypt(R("COMMENTS"))
          End With
          Return REC
      End Get
    Set(ByVal value As sMEDICINE_TYPE)

      ' A setter cannot return a value, so the outcome is published in
      ' sV.MEDICINE_EVENTS.MEDICINE_UPDATE_SUCCESS, which callers read after the assignment.
      Try
        Dim db_command As New SqlCeCommand
        Dim db_count As Integer

        With db_command
          .Connection = sV.DATA.DBCONN
          .Parameters.Clear()
          .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = mGUID
          .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = value.PERSON_GUID
          .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(value.NAME)
          .Parameters.Add("@CONCENTRATION", SqlDbType.VarBinary).Value = Encrypt(value.CONCENTRATION)
          .Parameters.Add("@MEDTYPE", SqlDbType.VarBinary).Value = Encrypt(value.MEDTYPE)
          .Parameters.Add("@MEDCLASS", SqlDbType.VarBinary).Value = Encrypt(value.MEDCLASS)
          .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(value.COMMENTS)
          ' GUID<>@GUID keeps the row being edited out of the duplicate check, so saving a
          ' medicine with unchanged name and concentration still updates it. It is blocked only
          ' when another row of the same person has the same NAME and CONCENTRATION bytes.
          .CommandText = "UPDATE MEDICINE SET NAME=@NAME,CONCENTRATION=@CONCENTRATION,MEDTYPE=@MEDTYPE,MEDCLASS=@MEDCLASS,COMMENTS=@COMMENTS " _
                                  & "WHERE GUID=@GUID AND NOT EXISTS(SELECT GUID FROM MEDICINE WHERE NAME=@NAME AND PERSON_GUID=@perGUID AND CONCENTRATION=@CONCENTRATION AND GUID<>@GUID)"
          db_count = .ExecuteNonQuery()
        End With

        ' A count of 0 has two causes, no row with mGUID or a duplicate, and both lead to the same
        ' message.
        If db_count = 1 Then
          db_command.Dispose()
          db_command = Nothing

          sV.MEDICINE_EVENTS.MEDICINE_UPDATE_SUCCESS = True
        Else
          db_command.Dispose()
          db_command = Nothing

          ' This exception is caught by the Catch below, which sets the flag to False and shows
          ' the message. Nothing reaches the caller.
          Throw New Exception("Update record failed. Does the record already exist?" & vbCrLf & vbCrLf _
                              & "Please adapt record and try again.")
        End If

      Catch ex As Exception
        sV.MEDICINE_EVENTS.MEDICINE_UPDATE_SUCCESS = False
        MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                        System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try

    End Set
  End Property
#End Region

#Region "DELETE_MEDICINE"
  ''' <summary>
  ''' Deletes one medicine and returns the number of MEDICINE rows removed. If entries refer to it,
  ''' the user is asked first, and answering Yes removes those entries through
  ''' dbMedicineEntry_Delete before the medicine itself is deleted.
  ''' </summary>
  Public Function dbMedicine_Delete(ByVal mGUID As Guid) As Int32
    'INITS
    Dim db_count As Int32
    Try
      Dim db_command As New SqlCeCommand
      Dim db_reader As SqlCeDataReader
      Dim db_dialogResult As DialogResult
      Dim db_cancel As Boolean = False

      With db_command
        .Connection = sV.DATA.DBCONN
        .Parameters.Clear()
        .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = mGUID
        .CommandText = "SELECT GUID FROM MEDICINE_ENTRIES WHERE MEDICINE_GUID=@GUID"
        db_reader = .ExecuteReader
      End With

      ' A single Read is enough, because only whether any referencing entry exists matters, not
      ' how many.
      If db_reader.Read Then
        'MEDICINE_ENTRIES exists for this medicine - remove these first!
        db_dialogResult = MessageBox.Show("There are entries of topics which references to this medicine that you want to remove. To " _
                                 & "proceed with the removal of this medicine from the database, also these medicine entries on these topics need " _
                                 & "to be removed. Are you sure you still wish to proceed?" & vbCrLf & vbCrLf & "Please note that this action cannot be undone!", "Remove medicine from database - warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        ' The dialog offers only Yes and No, so one of these two branches always runs.
        If db_dialogResult = Windows.Forms.DialogResult.Yes Then
          dbMedicineEntry_Delete(eTABLETYPE_GUIDS.BY_MEDICINE, mGUID)
        ElseIf db_dialogResult = Windows.Forms.DialogResult.No Then
          'Cancel
          db_cancel = True
        End If
      End If

      ' This reader stays open during the dialog and the entry deletion, and is closed only before
      ' the MEDICINE delete reuses the command.
      db_reader.Close()
      db_reader.Dispose()
      db_reader = Nothing

      If Not db_cancel Then
        'Proceed with deletion of pharmaceutical record.
        Application.DoEvents()
        ' The same command object is reused, and clearing the parameters removes the @GUID added
        ' for the lookup.
        With db_command
          .Connection = sV.DATA.DBCONN
          .Parameters.Clear()
          .Parameters.Add("@mGUID", SqlDbType.UniqueIdentifier).Value = mGUID
          .CommandText = "DELETE FROM MEDICINE WHERE GUID=@mGUID"
          db_count = .ExecuteNonQuery
        End With
      End If
      db_command.Dispose()
      db_command = Nothing

      ' A cancelled delete returns 0, the same value as a missing row or an exception, so callers
      ' cannot tell these cases apart.
      If db_cancel Then Return 0
      Return db_count

    Catch ex As Exception
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                        System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return 0
    End Try

  End Function
#End Region

End Module
