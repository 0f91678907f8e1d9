' Stores and reads file records in the FILES table of a SQL Server Compact database, always
' through the shared connection modVAR.sV.DATA.DBCONN. File names and comments are written as
' modCRYPT.Encrypt output, and file content as modCRYPT.EncryptFileStream output. Reads reverse
' these with dbField_Decrypt and DecryptFileStream. Results come back three ways: return values
' for create, delete and content reads; the flag sV.FILE_EVENTS.FILE_UPDATE_SUCCESS for updates;
' and an open reader left in sV.DATA.DB_Reader for list queries, which the caller reads after the
' call. Create and update refuse a row that would repeat another file of the same entry with the
' same stored name bytes and date, and apart from the dbFile getter each method catches its own
' errors and shows them instead of rethrowing.
Imports System.Data.SqlServerCe

Module modDB_FILES

#Region "DB_FILES - File Record Methods"

#Region "DB_FILES - File Record UPDATE"
#Region "DB_FILES - Update Conditions of Entries"
    '' UPDATE_dbFile_Condition of Entries
    Public Sub dbFile_ChangeCONDITION_ofENTRIES(ByVal ENTRY_GUID As Guid, ByVal NEW_COND_GUID As Guid)
        ' Moves every file of the given entry to the new condition in one statement, because the
        ' filter is ENTRY_GUID and not the file GUID. The flag is set True whenever the statement
        ' runs without error, even if no row matched, so a reader of FILE_UPDATE_SUCCESS cannot
        ' tell an unknown entry from a real change.
        Try
            Dim _CMD As SqlCeCommand = New SqlCeCommand

            With _CMD
                .Connection = modVAR.sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = ENTRY_GUID
                .Parameters.Add("@conGUID", SqlDbType.UniqueIdentifier).Value = NEW_COND_GUID
                .CommandText = "UPDATE FILES " & _
                               "SET CONDITION_GUID=@conGUID " & _
                               "WHERE ENTRY_GUID=@entGUID"
                .Connection = modVAR.sV.DATA.DBCONN
                .ExecuteNonQuery()
            End With

            _CMD.Dispose()
            _CMD = Nothing

            sV.FILE_EVENTS.FILE_UPDATE_SUCCESS = True

        Catch ex As Exception
            sV.FILE_EVENTS.FILE_UPDATE_SUCCESS = False
            ' The message shows the error text and, in brackets, the exception's source and
            ' failing method. The caption is this module and method name, taken by reflection.
            ' Each Catch in this module uses the same pattern.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                            "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "DB_FILES - File Entry Set"
    ''' <summary>
    ''' Indexed by the file's own GUID. The getter builds an sFILE_TYPE from the row returned by
    ''' dbRecord_Get. The setter writes back only the name, date and comments of that row.
    ''' </summary>
    Public Property dbFile(ByVal fGUID As Guid) As sFILE_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As sFILE_TYPE = Nothing
            Dim R As DataRow = dbRecord_Get("FILES", fGUID)
            If R Is Nothing Then Return REC
            With REC
                .GUID = fGUID
                .ENTRY_GUID = CType(R("ENTRY_GUID"), Guid)
                .CONDITION_GUID = CType(R("CONDITION_GUID"), Guid)
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                ' FILENAME and COMMENTS are stored as encrypted bytes, so both pass through
                ' dbField_Decrypt before they reach the record.
                .FILENAME = dbField_Decrypt(R("FILENAME"))
                .FILESIZE = Convert.ToInt64(R("FILESIZE"))
                .FILEDATE = Convert.ToDateTime(R("FILEDATE"))
                .COMMENTS = dbField_Decrypt(R("COMMENTS"))
            End With
            ' FULLFILEPATH and any other field not set above keep their default values in the
            ' returned record.
            Return REC
        End Get
        Set(ByVal value As sFILE_TYPE)
            Try
                Dim _CMD As SqlCeCommand = New SqlCeCommand

                Dim iROWS As Integer

                With _CMD
                    .Parameters.Clear()
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = fGUID
                    ' ENTRY_GUID feeds only the duplicate check below. The setter never moves a
                    ' file to another entry, and it leaves CONDITION_GUID, PERSON_GUID and
                    ' FILESIZE unchanged.
                    .Parameters.Add("@entGUID", SqlDbType.UniqueIdentifier).Value = value.ENTRY_GUID
                    .Parameters.Add("@FILENAME", SqlDbType.VarBinary).Value = modCRYPT.Encrypt(value.FILENAME)
                    .Parameters.Add("@FILEDATE", SqlDbType.DateTime).Value = value.FILEDATE
                    .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = modCRYPT.Encrypt(value.COMMENTS)

                    ' The update applies only if no other row of the same entry already has these
                    ' name bytes and this date. The GUID<>@GUID term lets a file be saved again
                    ' with its own unchanged name and date.
                    .CommandText = "UPDATE FILES " & _
                                   "SET FILENAME=@FILENAME," & _
                                   "FILEDATE=@FILEDATE," & _
                                   "COMMENTS=@COMMENTS " & _
                                   "WHERE GUID=@GUID " & _
                                   "AND NOT EXISTS(SELECT GUID " & _
                                   "FROM FILES " & _
                                   "WHERE FILENAME=@FILENAME " & _
                                   "AND FILEDATE=@FILEDATE " & _
                                   "AND ENTRY_GUID=@entGUID " & _
                                   "AND GUID<>@GUID)"
                    .Connection = modVAR.sV.DATA.DBCONN
                    iROWS = .ExecuteNonQuery()

                End With

                _CMD.Dispose()
                _CMD = Nothing

                ' iROWS is 0 both when fGUID matches no row and when the duplicate check blocks
                ' the update. Both cases set the flag False.
                If iROWS <> 1 Then
                    sV.FILE_EVENTS.FILE_UPDATE_SUCCESS = False
                Else
                    sV.FILE_EVENTS.FILE_UPDATE_SUCCESS = True
                End If

            Catch ex As Exception
                sV.FILE_EVENTS.FILE_UPDATE_SUCCESS = False
                MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                                "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                                "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                                   MessageBoxButtons.OK, _
                                   MessageBoxIcon.Error)
            End Try
        End Set
    End Property
#End Region
#End Region

#Region "DB_FILES - File Record CREATE"
    '' Create Entry
    Public Function dbFile_Create(ByVal sFILE_REC As sFILE_TYPE) As Guid
        ' The command is created outside the Try, and the Catch disposes it when an error
        ' occurs.
        Dim _CMD As SqlCeCommand = New SqlCeCommand
        Dim iROWS As Integer

        Try

            ' The new GUID is made here before the insert, and the caller learns it only from the
            ' return value.
            Dim FILEGUID As Guid = Guid.NewGuid

            ' Encrypt File Name
            Dim ENCRYPT_FILENAME() As Byte = modCRYPT.Encrypt(sFILE_REC.FILENAME)

            ' Create record with Condition
            With _CMD
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = FILEGUID
                .Parameters.Add("@eGUID", SqlDbType.UniqueIdentifier).Value = sFILE_REC.ENTRY_GUID
                .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = sFILE_REC.CONDITION_GUID
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sFILE_REC.PERSON_GUID
                .Parameters.Add("@FILENAME", SqlDbType.VarBinary).Value = ENCRYPT_FILENAME
                ' FILESIZE is measured from the file on disk by modFUNC.GetFileSize, not taken
                ' from sFILE_REC.FILESIZE. It is sent as a 32-bit Int parameter.
                .Parameters.Add("@FILESIZE", SqlDbType.Int).Value = modFUNC.GetFileSize(sFILE_REC.FULLFILEPATH)
                .Parameters.Add("@FILEDATE", SqlDbType.DateTime).Value = sFILE_REC.FILEDATE
                .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = modCRYPT.Encrypt(sFILE_REC.COMMENTS)
                ' The whole file is read into memory with File.ReadAllBytes and encrypted before
                ' the insert. A missing or unreadable FULLFILEPATH throws here, so the call ends
                ' in the Catch and returns Guid.Empty.
                .Parameters.Add("@BINDATA", SqlDbType.Image).Value = modCRYPT.EncryptFileStream(IO.File.ReadAllBytes(sFILE_REC.FULLFILEPATH))

                ' INSERT ... SELECT guarded by NOT EXISTS inserts nothing when the entry already
                ' has a row with the same FILENAME bytes and FILEDATE. In that case
                ' ExecuteNonQuery returns 0, not an error.
                .CommandText = "INSERT INTO FILES(GUID,ENTRY_GUID,CONDITION_GUID,PERSON_GUID,FILENAME,FILESIZE,FILEDATE,COMMENTS,BINDATA) " & _
                               "SELECT @GUID,@eGUID,@cGUID,@pGUID,@FILENAME,@FILESIZE,@FILEDATE,@COMMENTS,@BINDATA " & _
                               "WHERE NOT EXISTS(SELECT ENTRY_GUID,FILENAME " & _
                               "FROM FILES " & _
                               "WHERE ENTRY_GUID=@eGUID " & _
                               "AND FILENAME=@FILENAME " & _
                               "AND FILEDATE=@FILEDATE)"

                .Connection = modVAR.sV.DATA.DBCONN
            End With

            iROWS = _CMD.ExecuteNonQuery
            _CMD.Dispose()
            _CMD = Nothing

            ' Guid.Empty means either the duplicate rule blocked the insert or an error was
            ' already shown. Callers test the result against Guid.Empty rather than catching an
            ' exception.
            If iROWS = 1 Then
                Return FILEGUID
            Else
                Return Guid.Empty
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                                "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                                "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
            If _CMD IsNot Nothing Then _CMD.Dispose()
            Return Guid.Empty
        End Try
    End Function

    ''' <summary>
    ''' Uses the same insert and duplicate rule as dbFile_Create, but the content comes from pDATA.
    ''' Nothing is read from disk, and FULLFILEPATH is not used.
    ''' </summary>
    Public Function dbFile_CreateWithBINDATA(ByVal sFILE_REC As sFILE_TYPE, ByVal pDATA() As Byte) As Guid
        Dim _CMD As SqlCeCommand = New SqlCeCommand
        Dim iROWS As Integer

        Try

            Dim FILEGUID As Guid = Guid.NewGuid

            ' Encrypt File Name
            Dim ENCRYPT_FILENAME() As Byte = modCRYPT.Encrypt(sFILE_REC.FILENAME)

            ' Create record with Condition
            With _CMD
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = FILEGUID
                .Parameters.Add("@eGUID", SqlDbType.UniqueIdentifier).Value = sFILE_REC.ENTRY_GUID
                .Parameters.Add("@cGUID", SqlDbType.UniqueIdentifier).Value = sFILE_REC.CONDITION_GUID
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sFILE_REC.PERSON_GUID
                .Parameters.Add("@FILENAME", SqlDbType.VarBinary).Value = ENCRYPT_FILENAME
                ' FILESIZE is taken from the record as given and is not checked against the length
                ' of pDATA.
                .Parameters.Add("@FILESIZE", SqlDbType.Int).Value = sFILE_REC.FILESIZE
                .Parameters.Add("@FILEDATE", SqlDbType.DateTime).Value = sFILE_REC.FILEDATE
                .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = modCRYPT.Encrypt(sFILE_REC.COMMENTS)
                .Parameters.Add("@BINDATA", SqlDbType.Image).Value = modCRYPT.EncryptFileStream(pDATA)

                .CommandText = "INSERT INTO FILES(GUID,ENTRY_GUID,CONDITION_GUID,PERSON_GUID,FILENAME,FILESIZE,FILEDATE,COMMENTS,BINDATA) " & _
                                "SELECT @GUID,@eGUID,@cGUID,@pGUID,@FILENAME,@FILESIZE,@FILEDATE,@COMMENTS,@BINDATA " & _
                                "WHERE NOT EXISTS(SELECT ENTRY_GUID,FILENAME " & _
                                "FROM FILES " & _
                                "WHERE ENTRY_GUID=@eGUID " & _
                                "AND FILENAME=@FILENAME " & _
                                "AND FILEDATE=@FILEDATE)"

                .Connection = modVAR.sV.DATA.DBCONN
            End With

            iROWS = _CMD.ExecuteNonQuery
            _CMD.Dispose()
            _CMD = Nothing

            If iROWS = 1 Then
                Return FILEGUID
            Else
                Return Guid.Empty
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                                "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                                "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
            Return Guid.Empty
        End Try
    End Function

#End Region

#Region "DB_FILES - File Record DELETE"
    ' delete file entry
    Public Function dbFile_Delete(ByVal fGUID As Guid) As Integer
        ' Returns the number of rows removed: 1 when fGUID exists, 0 when it does not.
        Try
            Dim iROWS As Integer

            Dim _CMD As SqlCeCommand = New SqlCeCommand

            With _CMD
                .Parameters.Clear()
                .Parameters.Add("@fGUID", SqlDbType.UniqueIdentifier).Value = fGUID
                .CommandText = "DELETE FROM FILES " & _
                               "WHERE GUID=@fGUID"
                .Connection = modVAR.sV.DATA.DBCONN
                iROWS = .ExecuteNonQuery()
            End With

            _CMD.Dispose()
            _CMD = Nothing

            ' modDB.pReleaseUnusedSpace runs after every delete that gets this far, whether or not
            ' a row was removed.
            modDB.pReleaseUnusedSpace()

            Return iROWS
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                            "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            ' Nothing converts to 0 for an Integer result. An error therefore returns the same
            ' value as deleting a GUID that is not there.
            Return Nothing
        End Try
    End Function
#End Region

    '' DB_FILES - File Record GET
#Region "DB_FILES - Get Methods"
    ''' <summary>
    ''' Lists a person's files for one entry or one condition, chosen by BY_GUID. The open reader is
    ''' handed over through sV.DATA.DB_Reader. The caller must read and close it.
    ''' </summary>
    Public Sub dbFile_GetAll(ByVal PERSON_GUID As Guid, ByVal BY_GUID As eTABLETYPE_GUIDS, ByVal GUID As Guid)
        Try
            Dim _CMD As SqlCeCommand = New SqlCeCommand
            With _CMD

                .Connection = modVAR.sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID

                Dim TMP_CMD As String = "SELECT GUID,ENTRY_GUID,CONDITION_GUID,PERSON_GUID,FILENAME,FILESIZE,FILEDATE,FILEDATE,COMMENTS " & _
                                        "FROM FILES " & _
                                        "WHERE PERSON_GUID=@perGUID " & _
                                        "AND "

                ' Example: BY_CONDITION gives "WHERE PERSON_GUID=@perGUID AND
                ' CONDITION_GUID=@GUID", so GUID must then be a condition GUID. BY_ENTRY puts
                ' ENTRY_GUID in the same place.
                Select Case BY_GUID
                    Case eTABLETYPE_GUIDS.BY_ENTRY
                        TMP_CMD &= "ENTRY_GUID"
                    Case eTABLETYPE_GUIDS.BY_CONDITION
                        TMP_CMD &= "CONDITION_GUID"
                    Case eTABLETYPE_GUIDS.BY_PERSON
                        ' Filtering by person alone is refused. The exception goes to the Catch,
                        ' so DB_Reader is not assigned and keeps its previous value.
                        Throw New Exception("Case is not supported.")
                End Select

                TMP_CMD &= "=@GUID"

                .CommandText = TMP_CMD

                ' The reader is stored in the shared sV.DATA.DB_Reader and is not closed here. The
                ' caller reads it after this Sub returns, and the next list call overwrites the
                ' reference.
                sV.DATA.DB_Reader = .ExecuteReader

                .Dispose()
            End With

            _CMD = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                            "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the open reader over through sV.DATA.DB_Reader, like dbFile_GetAll. On failure
    ''' DB_Reader keeps its previous value.
    ''' </summary>
    Public Sub dbFile_GetAllFilesFullInfoByPerson(ByVal PERSON_GUID As Guid)
        Try
            Dim _CMD As SqlCeCommand = New SqlCeCommand
            With _CMD

                .Connection = modVAR.sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID

                ' The inner joins drop any file whose CONDITION_GUID or ENTRY_GUID has no matching
                ' row in CONDITIONS or ENTRIES. Each remaining row holds the file columns, then
                ' all condition columns, then all entry columns. FILES.PERSON_GUID is filtered on
                ' but not selected.
                .CommandText = "SELECT FILES.GUID,FILES.ENTRY_GUID,FILES.CONDITION_GUID,FILES.FILENAME,FILES.FILESIZE,FILES.FILEDATE,FILES.COMMENTS, " & _
                                "CONDITIONS.*,ENTRIES.* " & _
                                "FROM FILES INNER JOIN CONDITIONS ON FILES.CONDITION_GUID=CONDITIONS.GUID " & _
                                "INNER JOIN ENTRIES ON FILES.ENTRY_GUID=ENTRIES.GUID " & _
                                "WHERE FILES.PERSON_GUID=@pGUID"

                sV.DATA.DB_Reader = .ExecuteReader

                .Dispose()
            End With

            _CMD = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                            "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the decrypted content of one file, or Nothing when no row has that GUID or an error
    ''' occurs.
    ''' </summary>
    Public Function dbFile_OpenBINDATA(ByVal FILE_GUID As Guid) As Byte()
        Try
            Dim R As SqlCeDataReader

            Dim _CMD As SqlCeCommand = New SqlCeCommand
            Dim TMP_BDATA() As Byte = Nothing
            With _CMD
                .Connection = modVAR.sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = FILE_GUID
                .CommandText = "SELECT BINDATA FROM FILES WHERE GUID=@GUID"
                R = .ExecuteReader

                .Dispose()
            End With

            ' Only the first matching row is read. TMP_BDATA stays Nothing when the reader returns
            ' no row.
            If R.Read Then
                TMP_BDATA = modCRYPT.DecryptFileStream(R.Item("BINDATA"))
            End If
            ' Unlike the list methods, this one reads the reader itself and closes it here,
            ' leaving sV.DATA.DB_Reader untouched.
            R.Close()
            _CMD.Dispose()
            R = Nothing
            _CMD = Nothing

            Return TMP_BDATA
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & _
                            "." & System.Reflection.MethodBase.GetCurrentMethod().Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

#End Region

#End Region

End Module
