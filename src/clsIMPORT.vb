Imports System.Data.SqlServerCe
Imports System.IO

''' <summary>
''' Imports one CSV file written by frmDB_EXPORT into a table of the selected person, through the
''' db*_Create functions. It runs on frmDB_IMPORT's worker thread and touches no control; the
''' outcome of each CSVimport is read from ReportImport.
''' </summary>
Public Class clsIMPORT

    Public Structure sIMPORT_REPORT
        Dim ERR As Boolean
        Dim ERR_MSG As String
        Dim ROWS_BAD As Integer
        Dim ROWS_BAD_CREATE As Integer
        Dim ROWS_IMPORTED As Integer
    End Structure

    Private sRPT As sIMPORT_REPORT
    Private bKEEP_GUID As Boolean

    Sub New()
        sRPT.ERR_MSG = String.Empty
    End Sub

    ReadOnly Property ReportImport As sIMPORT_REPORT
        Get
            Return sRPT
        End Get
    End Property

    ''' <summary>
    ''' Reads the file as ExportDataTableToCSV writes it: a header of column names, the culture's
    ''' list separator, the quoted literals "\n" and "\sd" for line breaks and separators inside
    ''' values, dates and numbers in the current culture. Columns are found by name. A row that
    ''' does not parse counts as ROWS_BAD. A child row whose parent is not found for the selected
    ''' person, or a row the create function refuses, counts as ROWS_BAD_CREATE. ERR and ERR_MSG
    ''' report a failure that ends the file.
    ''' </summary>
    Sub CSVimport(ByVal FILEPATH As String, ByVal TBL As clsIMPORT_OBJ.eTOTABLE, ByVal KEEP_GUID_IF_POSSIBLE As Boolean)
        Dim SEP As String = Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
        Dim arrLINES(), arrVAL() As String, x, iCOLS As Integer
        Dim COLS As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim gPERSON As Guid = sV.CUR_GUID.SELECTED_PERSON_GUID, gRES As Guid
        Dim bPARSED As Boolean

        sRPT = New sIMPORT_REPORT
        sRPT.ERR_MSG = String.Empty
        bKEEP_GUID = KEEP_GUID_IF_POSSIBLE

        Try
            arrLINES = File.ReadAllLines(FILEPATH)
            arrVAL = arrLINES(0).Split(New String() {SEP}, StringSplitOptions.None)
            iCOLS = arrVAL.Length
            For x = 0 To iCOLS - 1
                COLS(arrVAL(x).Trim) = x
            Next

            ' V is a column of the current row with the export's escapes undone; G reads it as a
            ' GUID. An unknown column or a bad value throws and marks the row bad.
            Dim V = Function(COL As String) arrVAL(COLS(COL)).Replace("""\sd""", SEP).Replace("""\n""", vbCrLf)
            Dim G = Function(COL As String) New Guid(V(COL))

            ' A table without rows is exported as one empty line.
            For x = 1 To arrLINES.Length - 1
                If arrLINES(x).Length = 0 Then Continue For
                bPARSED = False
                gRES = Guid.Empty
                Try
                    arrVAL = arrLINES(x).Split(New String() {SEP}, StringSplitOptions.None)
                    If arrVAL.Length <> iCOLS Then Throw New FormatException

                    Select Case TBL
                        Case clsIMPORT_OBJ.eTOTABLE.TOPIC_GROUPS
                            Dim rTG As New sTOPICGROUP_TYPE With {.GUID = G("GUID"), .PERSON_GUID = gPERSON, .GROUP_NAME = V("GROUP_NAME")}
                            bPARSED = True
                            gRES = dbTopicGroup_Create(rTG, pNEWGUID("TOPIC_GROUPS", rTG.GUID))

                        Case clsIMPORT_OBJ.eTOTABLE.TOPICS
                            Dim rT As New sTOPIC_TYPE With {.GUID = G("GUID"), .PERSON_GUID = gPERSON, .CONDITION_NAME = V("CONDITION")}
                            If V("GROUP_GUID").Length > 0 Then rT.GROEP_GUID = G("GROUP_GUID")
                            bPARSED = True
                            ' A topic whose group is not there is imported without a group.
                            If Not pFOUND("TOPIC_GROUPS", rT.GROEP_GUID, True) Then rT.GROEP_GUID = Guid.Empty
                            gRES = dbCondition_Create(rT, pNEWGUID("CONDITIONS", rT.GUID))

                        Case clsIMPORT_OBJ.eTOTABLE.PHYSICIANS
                            Dim rPH As New sPHYSICIAN_TYPE With {.GUID = G("GUID"), .PERSON_GUID = gPERSON, .NAME = V("NAME"),
                                .SPECIALIZATION = V("SPECIALIZATION"), .MEDINSTITUTE = V("MEDINSTITUTE_NAME"), .ADDRESS = V("ADDRESS"),
                                .TEL = V("TEL"), .EMAIL = V("EMAIL"), .COMMENTS = V("COMMENTS")}
                            bPARSED = True
                            gRES = dbPhysician_Create(rPH, pNEWGUID("PHYSICIANS", rPH.GUID))

                        Case clsIMPORT_OBJ.eTOTABLE.ENTRIES
                            Dim rE As New sENTRY_TYPE With {.GUID = G("GUID"), .CONDITION_GUID = G("CONDITION_GUID"), .PERSON_GUID = gPERSON,
                                .PHYSICIAN_GUID = G("PHYSICIAN_GUID"), .TITLE = V("TITLE"), .eDATE = CDate(V("DATE")), .CONTENT = V("CONTENT")}
                            bPARSED = True
                            If pFOUND("CONDITIONS", rE.CONDITION_GUID, True) AndAlso pFOUND("PHYSICIANS", rE.PHYSICIAN_GUID, True) Then
                                gRES = dbEntry_Create(rE, pNEWGUID("ENTRIES", rE.GUID))
                            End If

                        Case clsIMPORT_OBJ.eTOTABLE.MEDICINE
                            Dim rM As New sMEDICINE_TYPE With {.GUID = G("GUID"), .PERSON_GUID = gPERSON, .NAME = V("NAME"),
                                .CONCENTRATION = V("CONCENTRATION"), .MEDTYPE = V("MEDTYPE"), .MEDCLASS = V("MEDCLASS"), .COMMENTS = V("COMMENTS")}
                            bPARSED = True
                            gRES = dbMedicine_Create(rM, pNEWGUID("MEDICINE", rM.GUID))

                        Case clsIMPORT_OBJ.eTOTABLE.MEDICINE_ENTRIES
                            Dim rME As New sMEDICINEENTRY_TYPE With {.GUID = G("GUID"), .MEDICINE_GUID = G("MEDICINE_GUID"),
                                .ENTRY_GUID = G("ENTRY_GUID"), .PERSON_GUID = gPERSON, .CONDITION_GUID = G("CONDITION_GUID"),
                                .STARTDATE = CDate(V("START_DATE")), .ENDDATE = CDate(V("END_DATE")), .NOENDDATE = CBool(V("NO_END_DATE")),
                                .QUANTITY = V("QUANTITY"), .UNIT = V("UNIT"), .SCHEDULE = V("SCHEDULE"), .COMMENTS = V("COMMENTS")}
                            bPARSED = True
                            If pFOUND("MEDICINE", rME.MEDICINE_GUID, True) AndAlso pFOUND("ENTRIES", rME.ENTRY_GUID, True) Then
                                gRES = dbMedicineEntry_Create(rME, pNEWGUID("MEDICINE_ENTRIES", rME.GUID))
                            End If

                        Case clsIMPORT_OBJ.eTOTABLE.PIT
                            Dim rP As New sPIT_TYPE With {.GUID = G("GUID"), .ENTRY_GUID = G("ENTRY_GUID"), .PERSON_GUID = gPERSON,
                                .CONDITION_GUID = G("CONDITION_GUID"), .PIT_NAME = V("PIT_NAME"), .PIT_UNIT = V("PIT_UNIT"),
                                .PIT_COMMENTS = V("PIT_COMMENTS"), .PIT_ACTIVE = CBool(V("PIT_ACTIVE"))}
                            bPARSED = True
                            If pFOUND("ENTRIES", rP.ENTRY_GUID, True) Then gRES = dbPIT_Create(rP, pNEWGUID("PIT", rP.GUID))

                        Case clsIMPORT_OBJ.eTOTABLE.PIT_ENTRIES
                            Dim rPE As New sPIT_ENTRY_TYPE With {.GUID = G("GUID"), .PIT_GUID = G("PIT_GUID"), .ENTRY_GUID = G("ENTRY_GUID"),
                                .PERSON_GUID = gPERSON, .CONDITION_GUID = G("CONDITION_GUID"), .PIT_VALUE = CDbl(V("PIT_VALUE")),
                                .PIT_DATETIME = CDate(V("PIT_VALUE_DATETIME"))}
                            bPARSED = True
                            If pFOUND("PIT", rPE.PIT_GUID, True) Then gRES = dbPIT_ENTRY_Create(rPE, pNEWGUID("PIT_ENTRIES", rPE.GUID))
                    End Select

                    ' The create functions return Guid.Empty for a duplicate or an error.
                    If gRES = Guid.Empty Then
                        sRPT.ROWS_BAD_CREATE += 1
                    Else
                        sRPT.ROWS_IMPORTED += 1
                    End If

                Catch ex As Exception
                    ' Only parse errors stay with the row; a database error ends the file.
                    If bPARSED Then Throw
                    sRPT.ROWS_BAD += 1
                End Try
            Next

        Catch ex As Exception
            sRPT.ERR = True
            sRPT.ERR_MSG = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The pCREATE_NEW_GUID value for the create functions: False (keep the file's key) only when
    ''' asked to and the key is not used in TABLE yet, by any person.
    ''' </summary>
    Private Function pNEWGUID(ByVal TABLE As String, ByVal GUID As Guid) As Boolean
        Return Not bKEEP_GUID OrElse GUID = Guid.Empty OrElse pFOUND(TABLE, GUID, False)
    End Function

    ''' <summary>
    ''' True when TABLE holds the key, counting only the selected person's rows if BY_PERSON.
    ''' </summary>
    Private Function pFOUND(ByVal TABLE As String, ByVal GUID As Guid, ByVal BY_PERSON As Boolean) As Boolean
        Dim CMD As New SqlCeCommand, RDR As SqlCeDataReader
        With CMD
            .Connection = sV.DATA.DBCONN
            .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID
            ' TABLE is always one of the fixed names in CSVimport.
            .CommandText = "SELECT GUID FROM " & TABLE & " WHERE GUID=@GUID"
            If BY_PERSON Then
                .Parameters.Add("@pGUID", SqlDbType.UniqueIdentifier).Value = sV.CUR_GUID.SELECTED_PERSON_GUID
                .CommandText &= " AND PERSON_GUID=@pGUID"
            End If
            RDR = .ExecuteReader()
        End With
        pFOUND = RDR.Read()
        RDR.Close()
        CMD.Dispose()
    End Function
End Class
