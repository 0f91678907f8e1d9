' Reads, lists, creates, updates and deletes a person's rows in the PHYSICIANS table over the
' connection in sV.DATA.DBCONN. Text columns are stored encrypted. Writes pass each value through
' Encrypt as VarBinary, and reads pass it back through Decrypt or dbField_Decrypt, so filters on
' those columns either compare encrypted bytes in SQL or decrypt rows in memory. Every routine
' except the property getter catches its own errors. It shows a message box captioned with module
' and method name, then returns Nothing, Guid.Empty or 0, or clears
' sV.PHYSICIAN_EVENTS.PHYSICIAN_UPDATE_SUCCESS. The list routines build a GUID/display-name view
' and autocomplete collections of specializations and institutes for one person.
Imports System.Data.SqlServerCe

Module modDB_PHYSICIANS
    ''' <summary>
    ''' Parameterised property: reading dbPhysician(g) loads the row with GUID g, and assigning to
    ''' dbPhysician(g) rewrites that row's text columns. The getter has no error handler, so a
    ''' failure in dbRecord_Get, a cast or decryption reaches the caller.
    ''' </summary>
    Public Property dbPhysician(ByVal pGUID As Guid) As sPHYSICIAN_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As sPHYSICIAN_TYPE = Nothing
            Dim R As DataRow = dbRecord_Get("PHYSICIANS", pGUID)
            If R Is Nothing Then Return REC
            With REC
                ' GUID is copied from the argument rather than read from the row. PERSON_GUID is
                ' cast directly, so a DBNull in that column raises an InvalidCastException here.
                .GUID = pGUID
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                .NAME = dbField_Decrypt(R("NAME"))
                .SPECIALIZATION = dbField_Decrypt(R("SPECIALIZATION"))
                .MEDINSTITUTE = dbField_Decrypt(R("MEDINSTITUTE_NAME"))
                .ADDRESS = dbField_Decrypt(R("ADDRESS"))
                .TEL = dbField_Decrypt(R("TEL"))
                .EMAIL = dbField_Decrypt(R("EMAIL"))
                .COMMENTS = dbField_Decrypt(R("COMMENTS"))
            End With
            Return REC
        End Get
        Set(ByVal value As sPHYSICIAN_TYPE)
            ' The setter never throws to its caller. Success or failure is reported only through
            ' sV.PHYSICIAN_EVENTS.PHYSICIAN_UPDATE_SUCCESS, which callers read after each
            ' assignment. value.PERSON_GUID is used only in the duplicate test, and the row's
            ' PERSON_GUID column is left as it is.
            Try
                Dim PCMD As New SqlCeCommand
                Dim RESULT As Integer
                With PCMD
                    .Connection = sV.DATA.DBCONN
                    .Parameters.Clear()
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = pGUID
                    .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = value.PERSON_GUID
                    .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(value.NAME)
                    .Parameters.Add("@SPECIALIZATION", SqlDbType.VarBinary).Value = Encrypt(value.SPECIALIZATION)
                    .Parameters.Add("@MEDINSTITUTE_NAME", SqlDbType.VarBinary).Value = Encrypt(value.MEDINSTITUTE)
                    .Parameters.Add("@ADDRESS", SqlDbType.VarBinary).Value = Encrypt(value.ADDRESS)
                    .Parameters.Add("@TEL", SqlDbType.VarBinary).Value = Encrypt(value.TEL)
                    .Parameters.Add("@EMAIL", SqlDbType.VarBinary).Value = Encrypt(value.EMAIL)
                    .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(value.COMMENTS)
                    ' The row is rewritten only if no other row of the same person has the same
                    ' NAME and MEDINSTITUTE_NAME. Both tests compare the stored encrypted bytes,
                    ' so they match only when Encrypt gives identical bytes for identical text.
                    .CommandText = _
                        "UPDATE PHYSICIANS SET NAME=@NAME,SPECIALIZATION=@SPECIALIZATION,MEDINSTITUTE_NAME=@MEDINSTITUTE_NAME,ADDRESS=@ADDRESS,TEL=@TEL,EMAIL=@EMAIL,COMMENTS=@COMMENTS " & _
                        "WHERE GUID=@GUID AND NOT EXISTS(SELECT GUID FROM PHYSICIANS WHERE NAME=@NAME AND PERSON_GUID=@perGUID AND GUID<>@GUID AND @MEDINSTITUTE_NAME=MEDINSTITUTE_NAME)"
                    RESULT = .ExecuteNonQuery
                End With
                ' ExecuteNonQuery returns 0 both when no row has this GUID and when the duplicate
                ' test blocks the update. The exception thrown then is caught by this method's own
                ' handler, which sets the flag to False and shows the translated text.
                If RESULT <> 1 Then
                    PCMD.Dispose()
                    PCMD = Nothing
                    Throw New Exception(pDisplayText("Error occured updating record. Please adapt record and try again.", 89))
                End If
                PCMD.Dispose()
                PCMD = Nothing
                sV.PHYSICIAN_EVENTS.PHYSICIAN_UPDATE_SUCCESS = True
            Catch EX As Exception
                sV.PHYSICIAN_EVENTS.PHYSICIAN_UPDATE_SUCCESS = False
                MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Set
    End Property

    'Module-Specific Subs
    Public Sub dbPhysician_GetAll(ByVal PERSON_GUID As Guid)
        Try
            Dim PCMD As New SqlCeCommand
            With PCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                ' The reader covers every physician row of the person with all columns still
                ' encrypted, so whoever consumes sV.DATA.DB_Reader decrypts the values itself. The
                ' command is disposed right after ExecuteReader while the reader stays in use.
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = "SELECT * FROM PHYSICIANS WHERE PERSON_GUID=@perGUID"
                ' No value is returned. The reader is left in sV.DATA.DB_Reader for the caller,
                ' and on error the previous value stays there unchanged.
                sV.DATA.DB_Reader = .ExecuteReader()
            End With
            PCMD.Dispose()
            PCMD = Nothing
        Catch EX As Exception
            MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a view over a two-column table (GUID, NAME) in which NAME is a display string built
    ''' from the decrypted columns rather than the stored name. After any failure it shows the error
    ''' and returns Nothing.
    ''' </summary>
    Public Function dbPhysician_GetAll_Bind( _
        ByVal PERSON_GUID As Guid, _
        ByVal ADDOPT_NEWPHYSICIAN As Boolean) As DataView
        'PERSON_GUID       REQUIRED        Fetch physicians of this person
        'ADDOPT_NEWPHYSICIAN   OPTIONAL    Adds entry to add new physician
        '                                  to selected type list

        Dim PDADAPTER As New SqlCeDataAdapter
        Dim PTEMP As New DataTable
        Dim PCMD As New SqlCeCommand
        Dim PVIEW As DataView
        Try
            'FORMAT CMD
            With PCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = "SELECT * FROM PHYSICIANS WHERE PERSON_GUID=@perGUID"
            End With

            'EXECUTE FILL TABLE
            PDADAPTER.SelectCommand = PCMD
            PDADAPTER.Fill(PTEMP)
            PCMD.Dispose()
            PCMD = Nothing
            ' The adapter is only dropped, not disposed. Fill has already copied every matching
            ' row into PTEMP, so no open reader remains.
            PDADAPTER = Nothing

            'BUILD DISPLAY TABLE
            Dim PFINALTABLE As New DataTable
            PFINALTABLE.Columns.Add("GUID", GetType(Guid))
            PFINALTABLE.Columns.Add("NAME", GetType(String))
            ' Display name rule: the decrypted NAME, plus the decrypted SPECIALIZATION in
            ' parentheses when that column is not DBNull and decrypts to a non-empty string. For
            ' example, NAME "N" with SPECIALIZATION "S" gives "N (S)", and an empty or null
            ' SPECIALIZATION gives just "N".
            For Each PROW As DataRow In PTEMP.Rows
                Dim PNAME As String
                If PROW("SPECIALIZATION") IsNot DBNull.Value Then
                    If Not String.IsNullOrEmpty(Decrypt(PROW("SPECIALIZATION"))) Then
                        PNAME = Decrypt(PROW("NAME")) & " (" & Decrypt(PROW("SPECIALIZATION")) & ")"
                    Else : PNAME = Decrypt(PROW("NAME"))
                    End If
                Else : PNAME = Decrypt(PROW("NAME"))
                End If
                PFINALTABLE.Rows.Add(PROW("GUID"), PNAME)
            Next
            If ADDOPT_NEWPHYSICIAN Then
                ' The extra row is added after all database rows and before sorting. It uses the
                ' same fixed GUID literal on every call, and its text begins with an underscore.
                PFINALTABLE.Rows.Add(New Guid("{291B769F-18C6-4596-956B-DD96743AE8DE}"), "_" & pDisplayText("Add new physician", 137) & "...") 'Adds new physician menu-entry
            End If
            PTEMP = Nothing

            'SORT AND RETURN VIEW
            PVIEW = SortDataTable(PFINALTABLE, "NAME", True)
        Catch EX As Exception
            MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            PVIEW = Nothing
        End Try
        Return PVIEW
    End Function

    ''' <summary>
    ''' Returns each specialization of the person's physicians for use as an autocomplete source.
    ''' DISTINCT is applied by the database to the encrypted bytes, so values are merged only when
    ''' their stored bytes are identical. Empty specializations, which dbPhysician_Create stores as
    ''' an encrypted empty string, are added as well.
    ''' </summary>
    Public Function dbPhysician_GetAllSpecsAC(ByVal PERSON_GUID As Guid) As AutoCompleteStringCollection
        'VARS
        Dim PCMD As New SqlCeCommand
        Dim PREADER As SqlCeDataReader = Nothing
        Try
            Dim PAUTOCOMPLETE As New AutoCompleteStringCollection
            With PCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = _
                    "SELECT DISTINCT SPECIALIZATION FROM PHYSICIANS WHERE PERSON_GUID=@pGUID"
                ' The reader is used on the shared connection and closed before the method
                ' returns. The catch block closes it too, so the connection is not left with an
                ' open reader after a failure.
                PREADER = .ExecuteReader()
                While PREADER.Read
                    PAUTOCOMPLETE.AddRange(New String() {Decrypt(PREADER(0))})
                End While
                PREADER.Close()
                PREADER.Dispose()
                .Dispose()
                PREADER = Nothing
            End With
            PCMD = Nothing
            Return PAUTOCOMPLETE
        Catch EX As Exception
            If PREADER IsNot Nothing Then
                PREADER.Close()
                PREADER.Dispose()
                PREADER = Nothing
            End If
            If PCMD IsNot Nothing Then
                PCMD.Dispose()
                PCMD = Nothing
            End If
            MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On failure the caller gets Nothing rather than an empty collection, so it checks the
            ' result before assigning it to a control.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same steps as dbPhysician_GetAllSpecsAC, over MEDINSTITUTE_NAME: one decrypted entry per
    ''' distinct stored value, or Nothing after a failure.
    ''' </summary>
    Public Function dbPhysician_GetAllMedInstsAC(ByVal PERSON_GUID As Guid) As AutoCompleteStringCollection
        'VARS
        Dim PCMD As New SqlCeCommand
        Dim PREADER As SqlCeDataReader = Nothing
        Try
            Dim PAUTOCOMPLETE As New AutoCompleteStringCollection
            With PCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = _
                    "SELECT DISTINCT MEDINSTITUTE_NAME FROM PHYSICIANS WHERE PERSON_GUID=@pGUID"
                PREADER = .ExecuteReader()
                While PREADER.Read
                    PAUTOCOMPLETE.AddRange(New String() {Decrypt(PREADER(0))})
                End While
                PREADER.Close()
                PREADER.Dispose()
                .Dispose()
                PREADER = Nothing
            End With
            PCMD = Nothing
            Return PAUTOCOMPLETE
        Catch EX As Exception
            If PREADER IsNot Nothing Then PREADER.Close()
            PCMD.Dispose()
            MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks for a physician of this person whose decrypted MEDINSTITUTE_NAME equals MEDINSTNAME
    ''' and copies that row's decrypted ADDRESS, TEL and EMAIL into the result.
    ''' </summary>
    Public Function dbPhysician_FetchMedInstAddress( _
        ByVal PERSON_GUID As Guid, _
        ByVal MEDINSTNAME As String) As sPHYSICIAN_AC_CONTACT_TYPE

        Dim PDADAPTER As New SqlCeDataAdapter
        Dim PDTABLE As New DataTable
        Dim PCMD As New SqlCeCommand
        Dim PRESULT As New sPHYSICIAN_AC_CONTACT_TYPE
        Try
            'FORMAT COMMAND
            With PRESULT
                ' EMPTY starts True and becomes False only on a match. When no row matches or the
                ' query fails, the caller gets EMPTY = True with the other fields at their
                ' defaults.
                .EMPTY = True
            End With
            With PCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = _
                    "SELECT DISTINCT * FROM PHYSICIANS WHERE PERSON_GUID=@pGUID"
            End With
            PDADAPTER.SelectCommand = PCMD
            ' The institute filter cannot use the SQL text because the stored column is encrypted.
            ' All of the person's rows are fetched here and decrypted one by one in the loop
            ' below.
            PDADAPTER.Fill(PDTABLE)
            PCMD.Dispose()
            PCMD = Nothing
            PDADAPTER = Nothing
            For Each PROW As DataRow In PDTABLE.Rows
                If PROW("MEDINSTITUTE_NAME") IsNot DBNull.Value Then
                    ' Ordinary string equality on the decrypted text. If several rows match, Exit
                    ' For keeps the first row in the order Fill returned them, and the query sets
                    ' no ORDER BY.
                    If Decrypt(PROW("MEDINSTITUTE_NAME")) = MEDINSTNAME Then
                        PRESULT.EMPTY = False
                        PRESULT.ADDRESS = Decrypt(PROW("ADDRESS"))
                        PRESULT.TEL = Decrypt(PROW("TEL"))
                        PRESULT.EMAIL = Decrypt(PROW("EMAIL"))
                        Exit For
                    End If
                End If
            Next
            PDTABLE = Nothing
        Catch EX As Exception
            MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return PRESULT
    End Function

    ''' <summary>
    ''' Inserts a physician row and returns its GUID. It returns Guid.Empty, which is what Nothing
    ''' becomes for a Guid, when the insert is skipped as a duplicate or anything fails.
    ''' </summary>
    Public Function dbPhysician_Create( _
        ByVal sPHYSICIAN_REC As sPHYSICIAN_TYPE, _
        ByVal pCREATE_NEW_GUID As Boolean) As Guid
        'sPHYSICIAN_REC    REQUIRES        PHYSICIAN_GUID,PERSON_GUID
        'pCREATE_NEW_GUID  OPTIONAL        Create random GUID rather
        '                                  than using supplied one

        'CREATE COMMAND AND EXECUTE
        Dim PCMD As New SqlCeCommand
        Try
            ' A fresh GUID is generated on every call but used only when pCREATE_NEW_GUID is True.
            ' Otherwise sPHYSICIAN_REC.GUID must be non-empty.
            Dim PNEWGUID As Guid = Guid.NewGuid                                     'Setup PHYSICIAN_GUID
            Dim RESULT As Integer
            With PCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()

                'GUID_PHYSICIAN
                If pCREATE_NEW_GUID Then
                    .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = PNEWGUID 'Create new GUID (master)
                Else
                    ' This check and the PERSON_GUID check below throw inside the Try. The caller
                    ' therefore sees a message box and Guid.Empty, not an exception.
                    If sPHYSICIAN_REC.GUID = Guid.Empty Then                        'Check if GUID must be preset
                        Throw New Exception("GUID parameter is empty or invalid.")
                    End If
                    .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sPHYSICIAN_REC.GUID 'Inherit supplied GUID (master)
                End If

                'PERSON_GUID
                If sPHYSICIAN_REC.PERSON_GUID = Guid.Empty Then                     'Check if parent data is valid
                    Throw New Exception("GUID parameter is empty or invalid.")
                End If
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = sPHYSICIAN_REC.PERSON_GUID 'Setup identifier for person connected physician is connected to

                'NAME
                .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(sPHYSICIAN_REC.NAME)

                'SPECIALIZATION
                If sPHYSICIAN_REC.SPECIALIZATION Is Nothing Then
                    ' A Nothing field is stored as Encrypt(String.Empty) rather than DBNull. Rows
                    ' created here therefore pass the IsNot DBNull tests in
                    ' dbPhysician_GetAll_Bind and dbPhysician_FetchMedInstAddress and decrypt to
                    ' an empty string.
                    .Parameters.Add("@SPECIALIZATION", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else : .Parameters.Add("@SPECIALIZATION", SqlDbType.VarBinary).Value = Encrypt(sPHYSICIAN_REC.SPECIALIZATION)
                End If

                'MEDINSTITUTE_NAME
                If sPHYSICIAN_REC.MEDINSTITUTE Is Nothing Then
                    .Parameters.Add("@MEDINSTITUTE_NAME", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else : .Parameters.Add("@MEDINSTITUTE_NAME", SqlDbType.VarBinary).Value = Encrypt(sPHYSICIAN_REC.MEDINSTITUTE)
                End If

                'ADDRESS
                If sPHYSICIAN_REC.ADDRESS Is Nothing Then
                    .Parameters.Add("@ADDRESS", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else : .Parameters.Add("@ADDRESS", SqlDbType.VarBinary).Value = Encrypt(sPHYSICIAN_REC.ADDRESS)
                End If

                'TEL
                If sPHYSICIAN_REC.TEL Is Nothing Then
                    .Parameters.Add("@TEL", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else : .Parameters.Add("@TEL", SqlDbType.VarBinary).Value = Encrypt(sPHYSICIAN_REC.TEL)
                End If

                'EMAIL
                If sPHYSICIAN_REC.EMAIL Is Nothing Then
                    .Parameters.Add("@EMAIL", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else : .Parameters.Add("@EMAIL", SqlDbType.VarBinary).Value = Encrypt(sPHYSICIAN_REC.EMAIL)
                End If

                'COMMENTS
                If sPHYSICIAN_REC.COMMENTS Is Nothing Then
                    .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(String.Empty)
                Else : .Parameters.Add("@COMMENTS", SqlDbType.VarBinary).Value = Encrypt(sPHYSICIAN_REC.COMMENTS)
                End If

                'ATTACH QUERY
                .CommandText = _
                    "INSERT INTO PHYSICIANS(" & _
                    "GUID,PERSON_GUID,NAME,SPECIALIZATION,MEDINSTITUTE_NAME,ADDRESS,TEL,EMAIL,COMMENTS" & _
                    ") SELECT " & _
                    "@pGUID,@perGUID,@NAME,@SPECIALIZATION,@MEDINSTITUTE_NAME,@ADDRESS,@TEL,@EMAIL,@COMMENTS WHERE NOT EXISTS(SELECT GUID FROM PHYSICIANS WHERE NAME=@NAME AND PERSON_GUID=@perGUID)"
                RESULT = .ExecuteNonQuery
            End With
            PCMD.Dispose()
            PCMD = Nothing

            'RETURN 
            If RESULT = 1 Then          'If Insert succesful
                If pCREATE_NEW_GUID Then Return PNEWGUID Else Return sPHYSICIAN_REC.GUID
            Else : Return Nothing
            End If
        Catch EX As Exception
            MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of rows deleted: 1 normally, and 0 when entries still reference the
    ''' physician, when no row has pGUID, or after an error.
    ''' </summary>
    Public Function dbPhysician_Delete(ByVal pGUID As Guid) As Integer
        Try
            'CHECK CONSISTENCY (IF STILL ATTACHED TO ENTRIES)
            Dim PCMD As New SqlCeCommand
            Dim PREADER As SqlCeDataReader
            Dim bCRITICAL As Boolean = False
            With PCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = pGUID
                .CommandText = "SELECT GUID FROM ENTRIES WHERE PHYSICIAN_GUID=@GUID"
                PREADER = .ExecuteReader
            End With
            ' A single row in ENTRIES whose PHYSICIAN_GUID is pGUID is enough to refuse the
            ' delete. In that case the user is warned, and the return value is forced to 0
            ' whatever happens afterwards.
            If PREADER.Read = True Then
                bCRITICAL = True
                MessageBox.Show( _
                    pDisplayText("Database integrity is at risk: This entry (physician) has connected child entries, manually change the physician on the linked records before removing this record from the database. Deletion aborted.", 475), _
                    pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            PREADER.Close()
            PREADER.Dispose()
            PREADER = Nothing

            'DELETE EVERYTHING
            Dim PFINALRESULT As Integer
            If bCRITICAL = False Then
                Application.DoEvents()
                ' The same command object is reused. The reader opened on it was closed just
                ' above, and its parameters are cleared before the DELETE gets its own.
                With PCMD
                    .Connection = sV.DATA.DBCONN
                    .Parameters.Clear()
                    .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = pGUID
                    .CommandText = "DELETE FROM PHYSICIANS WHERE GUID=@pGUID"
                    PFINALRESULT = .ExecuteNonQuery
                End With
                PCMD.Dispose()
                PCMD = Nothing
            End If

            'RETURN 
            If bCRITICAL = True Then Return 0 Else Return PFINALRESULT
        Catch EX As Exception
            MessageBox.Show(EX.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & EX.Source & "/" & EX.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function

End Module
