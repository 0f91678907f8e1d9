' Reads, writes and deletes PERSONS rows through the shared connection sV.DATA.DBCONN. NAME and
' ADVVIEW_COLS are encrypted on the way in and decrypted on the way out. dbPerson_GetAll loads
' every row into a list sorted by decrypted name and publishes it as sV.PERSONS, while the
' dbPerson property reads or updates a single row by GUID. The create, set-default, set-columns
' and delete routines catch their own exceptions, show them in a message box, and report the
' outcome through their return value. Name uniqueness is checked inside the SQL by NOT EXISTS
' guards that compare the encrypted NAME bytes.
Imports System.Data.SqlServerCe

Module modDB_PERSON


''' <summary>
''' Builds the whole person list in a local list and assigns it to sV.PERSONS only after every row
''' has been read, so on an exception the previous sV.PERSONS stays in place and the shared reader
''' is closed in the handler.
''' </summary>
Public Sub dbPerson_GetAll()
Dim lstPerson As New List(Of clsDB_PersonItem)
Dim bDefault As Boolean
Dim strAdvView_Cols As String

    Dim sqlcmd As New SqlCeCommand
    Try
        With sqlcmd
            .Connection = sV.DATA.DBCONN
            .CommandText = "SELECT * FROM PERSONS"
            sV.DATA.DB_Reader = (.ExecuteReader())
            .Dispose()
        End With
        sqlcmd = Nothing

        While sV.DATA.DB_Reader.Read()
            ' A NULL DEFAULTUSR counts as not default, the same as an explicit false.
            If Not sV.DATA.DB_Reader.Item("DEFAULTUSR") Is DBNull.Value Then
                If System.Convert.ToBoolean((sV.DATA.DB_Reader.Item("DEFAULTUSR"))) Then
                    bDefault = True
                Else
                    bDefault = False
                End If
            Else
                bDefault = False
            End If
            If Not sV.DATA.DB_Reader.Item("ADVVIEW_COLS") Is DBNull.Value Then
                ' A NULL column becomes an empty string, the inverse of the writers below, which
                ' store NULL for an empty column list.
                strAdvView_Cols = Decrypt(sV.DATA.DB_Reader.Item("ADVVIEW_COLS"))
            Else
                strAdvView_Cols = String.Empty
            End If

            ' NAME is decrypted here, but NAME_P is passed through unchanged because it holds the
            ' password hash produced by clsCRYPT_P. The GUID column is parsed back from its string
            ' form.
            lstPerson.Add( _
                New clsDB_PersonItem(New Guid(sV.DATA.DB_Reader.Item("GUID").ToString),
                                     Decrypt(sV.DATA.DB_Reader.Item("NAME")), sV.DATA.DB_Reader.Item("NAME_P"),
                bDefault, strAdvView_Cols) _
            )
        End While
        sV.DATA.DB_Reader.Close()

        ' Sorts with String.CompareTo, which is culture-aware, so "anna" sorts before "Bert"
        ' rather than after it as an ordinal comparison would.
        lstPerson.Sort(AddressOf ComparePerson)
        sV.PERSONS = lstPerson
        lstPerson = Nothing
    Catch ex As Exception
        If sV.DATA.DB_Reader IsNot Nothing Then
            sV.DATA.DB_Reader.Close()
        End If
        MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                        System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name,
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
End Sub

''' <summary>
''' The getter reads one row through dbRecord_Get. The setter writes NAME, NAME_P and ADVVIEW_COLS
''' for pGUID, and the value's own GUID field is ignored in favour of the index argument.
''' </summary>
Public Property dbPerson(ByVal pGUID As Guid) As sPERSON_TYPE
    Get
        ' Read by GUID; a record with an empty GUID when no row is found.
        Dim REC As sPERSON_TYPE = Nothing
        Dim R As DataRow = dbRecord_Get("PERSONS", pGUID)
        If R Is Nothing Then Return REC
        With REC
            .GUID = pGUID
            .NAME = dbField_Decrypt(R("NAME"))
            .HASHEDPWD = R("NAME_P").ToString
            ' AndAlso short-circuits, so Convert.ToBoolean is never called on DBNull.
            .ISDEFAULT = R("DEFAULTUSR") IsNot DBNull.Value AndAlso Convert.ToBoolean(R("DEFAULTUSR"))
            .ADVVIEW_COLS = dbField_Decrypt(R("ADVVIEW_COLS"))
        End With
        Return REC
    End Get
    Set(ByVal value As sPERSON_TYPE)
    Dim iResult As Integer
    Dim sqlcmd As SqlCeCommand

    Try
        sqlcmd = New SqlCeCommand
        With sqlcmd
            .Connection = sV.DATA.DBCONN
            .Parameters.Clear()
            .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = pGUID
            .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(value.NAME)

            ' An empty column list is stored as NULL, and dbPerson_GetAll later reads it back as
            ' an empty string.
            If String.IsNullOrEmpty(value.ADVVIEW_COLS) Then
                .Parameters.Add("@ADVVIEWCOLS", SqlDbType.VarBinary).Value = DBNull.Value
            Else
                .Parameters.Add("@ADVVIEWCOLS", SqlDbType.VarBinary).Value = Encrypt(value.ADVVIEW_COLS)
            End If

            ' An empty hash writes NULL to NAME_P, which clears the stored password for this
            ' person.
            If String.IsNullOrEmpty(value.HASHEDPWD) Then
                .Parameters.Add("@NAME_P", SqlDbType.NVarChar).Value = DBNull.Value
            Else
                .Parameters.Add("@NAME_P", SqlDbType.NVarChar).Value = value.HASHEDPWD
            End If
            ' The NOT EXISTS guard rejects the update when another row already has the same
            ' encrypted NAME. In that case no row changes and ExecuteNonQuery returns 0.
            .CommandText = ("UPDATE PERSONS SET NAME=@NAME,NAME_P=@NAME_P,ADVVIEW_COLS=@ADVVIEWCOLS WHERE GUID=@GUID AND NOT EXISTS(SELECT GUID,NAME,NAME_P FROM PERSONS WHERE NAME=@NAME AND GUID<>@GUID)")
            iResult = (.ExecuteNonQuery())
            .Dispose()
        End With
        sqlcmd = Nothing
        ' Zero rows can mean either an unknown GUID or a name clash, and both produce the same
        ' error text.
        If Not (iResult = 1) Then

            Throw New Exception(pDisplayText("Error occured updating record. Please adapt record and try again.", 89))
        End If
        ' A property setter cannot return a value, so callers must read PERSON_UPDATE_SUCCESS
        ' right after the assignment to learn whether the write took effect.
        sV.PERSON_EVENTS.PERSON_UPDATE_SUCCESS = True
    Catch ex As Exception
        sV.PERSON_EVENTS.PERSON_UPDATE_SUCCESS = False
        MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                           System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name,
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    End Set
End Property

''' <summary>
''' Returns the new GUID only when exactly one row is inserted. A name clash, an empty name or an
''' exception makes the function fall through and return Guid.Empty, which callers must test for.
''' </summary>
Public Function dbPerson_Create(ByVal strName As String, ByVal strPWD As String, ByVal strAdvViewCols As String) As Guid
Dim sqlcmd As New SqlCeCommand
Dim iRes As Integer
Dim bhash_maker As clsCRYPT_P
Dim guid_sqlce As Guid = Guid.NewGuid
Dim strHashedPWD As String

    bhash_maker = New clsCRYPT_P
    Try
        With sqlcmd
            ' The empty-name check throws into the Catch below, so the user sees the translated
            ' message and the caller gets Guid.Empty.
            If String.IsNullOrEmpty(strName) Then
                sqlcmd = Nothing
                bhash_maker = Nothing
                Throw New Exception(pDisplayText("Name field cannot be null.", 472))
            End If
            .Parameters.Clear()
            .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = guid_sqlce
            .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(strName)

            If String.IsNullOrEmpty(strAdvViewCols) Then
                .Parameters.Add("@ADVVIEWCOLS", SqlDbType.VarBinary).Value = DBNull.Value
            Else
                .Parameters.Add("@ADVVIEWCOLS", SqlDbType.VarBinary).Value = Encrypt(strAdvViewCols)
            End If

            ' Without a password, NAME_P is left out of the insert. With one, only the hash from
            ' CreateHash is stored, never the plain text.
            If (String.IsNullOrEmpty(strPWD)) Then
                ' A name that already exists makes the SELECT yield no row, so iRes is 0 and
                ' Guid.Empty is returned with no message shown.
                .CommandText = "INSERT INTO PERSONS(GUID,NAME,ADVVIEW_COLS) SELECT @GUID,@NAME,@ADVVIEWCOLS WHERE NOT EXISTS(SELECT GUID,NAME FROM PERSONS WHERE NAME=@NAME)"
            Else
                strHashedPWD = bhash_maker.CreateHash(strPWD)
                .Parameters.Add("@NAME_P", SqlDbType.NVarChar).Value = strHashedPWD
                .CommandText = "INSERT INTO PERSONS(GUID,NAME,NAME_P,ADVVIEW_COLS) SELECT @GUID,@NAME,@NAME_P,@ADVVIEWCOLS WHERE NOT EXISTS(SELECT GUID,NAME,NAME_P FROM PERSONS WHERE NAME=@NAME)"
            End If
            .Connection = sV.DATA.DBCONN
            iRes = (.ExecuteNonQuery())
            .Dispose()
        End With
        sqlcmd = Nothing
        bhash_maker = Nothing

        If (iRes = 1) Then
            Return guid_sqlce
        End If
    Catch ex As Exception
        MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                           System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name,
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
End Function


''' <summary>
''' Runs two updates on one command. The first clears the flag on every current default user and the
''' second sets it on pGUID, so at most one person is left flagged.
''' </summary>
Public Function dbPerson_SetDefault(ByVal pGUID As Guid) As Integer
Dim sqlcmd As New SqlCeCommand
Dim iRes1, iRes2 As Integer
Dim iRes As Integer = -1

    Try
        With sqlcmd
            .Connection = sV.DATA.DBCONN
            .Parameters.Clear()
            .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = pGUID
            .Parameters.Add("@DEFAULT_0", SqlDbType.Bit).Value = 0
            .Parameters.Add("@DEFAULT_1", SqlDbType.Bit).Value = 1

            ' This update runs before the GUID is checked, so for an unknown pGUID it still clears
            ' the existing default and leaves no default user.
            .CommandText = "UPDATE PERSONS SET DEFAULTUSR=@DEFAULT_0 WHERE DEFAULTUSR=@DEFAULT_1"
            iRes1 = (.ExecuteNonQuery)

            .CommandText = "UPDATE PERSONS SET DEFAULTUSR=@DEFAULT_1 WHERE GUID=@GUID"
            iRes2 = (.ExecuteNonQuery())
            .Dispose()
        End With
        sqlcmd = Nothing
        ' Returns 1 when pGUID matched a row. It returns 0 when it matched none or an exception
        ' occurred.
        If Not (iRes2 = 1) Then
            Throw New Exception(pDisplayText("Set default user failed.", 473))
        End If

        Return 1
    Catch ex As Exception
        MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                       System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name,
                       MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return 0
    End Try
End Function

''' <summary>
''' Replaces only the ADVVIEW_COLS column. An empty string stores NULL, and the method returns 1
''' when exactly one row changed and 0 otherwise.
''' </summary>
Public Function dbPerson_SetAdvViewCols(ByVal pGUID As Guid, ByVal strAdvViewCol As String) As Integer
Dim sqlcmd As New SqlCeCommand
Dim iRes1, iRes2 As Integer
Dim iRes As Integer = -1

    Try
        With sqlcmd
            .Connection = sV.DATA.DBCONN
            .Parameters.Clear()
            .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = pGUID
            If String.IsNullOrEmpty(strAdvViewCol) Then
                .Parameters.Add("@ADVVIEWCOLS", SqlDbType.VarBinary).Value = DBNull.Value
            Else
                .Parameters.Add("@ADVVIEWCOLS", SqlDbType.VarBinary).Value = Encrypt(strAdvViewCol)
            End If
            .CommandText = "UPDATE PERSONS SET ADVVIEW_COLS=@ADVVIEWCOLS WHERE GUID=@GUID"
            iRes2 = (.ExecuteNonQuery())
            .Dispose()
        End With
        sqlcmd = Nothing
        If Not (iRes2 = 1) Then
            Throw New Exception(pDisplayText("Save columns failed.", 474))
        End If

        Return 1
    Catch ex As Exception
        MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                       System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name,
                       MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return 0
    End Try
End Function

''' <summary>
''' Removes every row owned by the person from the dependent tables before removing the PERSONS row
''' itself. All statements share one transaction, so either all of them apply or none do.
''' </summary>
Public Function dbPerson_Delete(ByVal pGUID As Guid) As Integer
Dim sqlcmd As New SqlCeCommand
Dim iRes_DEL As Integer
Dim iResult As Integer = -1
Dim TRX As SqlCeTransaction = Nothing

    Try
        With sqlcmd
            .Parameters.Clear()
            .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = pGUID
            .Connection = sV.DATA.DBCONN
            ' The transaction comes from the shared connection and must be committed before the
            ' command is disposed. The Catch rolls it back if any statement throws.
            TRX = .Connection.BeginTransaction()
            .Transaction = TRX
            .CommandText = "DELETE FROM FILES WHERE PERSON_GUID=@GUID"
            ' Only the FILES row count is kept, and it decides below whether the database is
            ' compacted. Deleting rows from the other tables alone does not trigger
            ' pReleaseUnusedSpace.
            iResult = (.ExecuteNonQuery())
            .CommandText = "DELETE FROM PIT WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM PIT_ENTRIES WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM PIT_ENTRIES_PRESETS WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM MEDICINE_ENTRIES WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM ENTRIES WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM CONDITIONS WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM TOPIC_GROUPS WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM PHYSICIANS WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM MEDICINE WHERE PERSON_GUID=@GUID"
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM PERSONS WHERE GUID=@GUID"
            ' iRes_DEL becomes the return value: 1 if the PERSONS row existed, 0 if the GUID was
            ' unknown, although the dependent deletes still ran.
            iRes_DEL = (.ExecuteNonQuery())
            TRX.Commit() : TRX = Nothing
            .Dispose()
        End With
        sqlcmd = Nothing

        'clean the file, otherwise the file will grow unused
        If (iResult > 0) Then
            pReleaseUnusedSpace()
        End If
        ' Returns 1 when the person existed, 0 for an unknown GUID or an error. On an error the
        ' deletes are rolled back.
        Return iRes_DEL
    Catch ex As Exception
        If TRX IsNot Nothing Then TRX.Rollback()
        MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                           System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name,
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return 0
    End Try
End Function


''' <summary>
''' Compares by the decrypted NAME held in each item using the culture-aware String.CompareTo, so
''' the order follows the current culture.
''' </summary>
Private Function ComparePerson(ByVal Name1 As clsDB_PersonItem, ByVal Name2 As clsDB_PersonItem) As Integer
    Return (Name1.NAME.CompareTo(Name2.NAME))
End Function

End Module
