' Stores and reads topic groups, each owned by a person, in the TOPIC_GROUPS table of a SQL Server
' CE database, with the group name kept encrypted. Every command runs on the shared connection
' sV.DATA.DBCONN. Create and update both guard the write with a NOT EXISTS subquery so that one
' person cannot hold two groups with the same encrypted name. Errors are shown in a message box
' and not rethrown: the update reports its outcome through
' sV.TOPICGROUPS_EVENTS.TOPICGROUP_UPDATE_SUCCESS, and the create reports it through its returned
' GUID. CleanUp finds groups that no CONDITIONS row references and removes them one at a time
' through the private Delete.
Imports System.Data.SqlServerCe

Module modDB_TOPICGROUPS

    Property dbTopicGroup(ByVal mGUID As Guid) As sTOPICGROUP_TYPE
        Get
            ' Read by GUID; a record with an empty GUID when no row is found.
            Dim REC As sTOPICGROUP_TYPE = Nothing
            Dim R As DataRow = dbRecord_Get("TOPIC_GROUPS", mGUID)
            If R Is Nothing Then Return REC
            With REC
                ' The GUID is taken from the argument, not from the row, so it matches the key
                ' that was looked up.
                .GUID = mGUID
                .PERSON_GUID = CType(R("PERSON_GUID"), Guid)
                .GROUP_NAME = dbField_Decrypt(R("GROUP_NAME"))
            End With
            Return REC
        End Get
        Set(ByVal value As sTOPICGROUP_TYPE)
            Try
                Dim SQLCMD As New SqlCeCommand
                With SQLCMD
                    .Connection = sV.DATA.DBCONN
                    .Parameters.Clear()
                    .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = mGUID
                    ' The person GUID is used only in the duplicate check. The UPDATE changes
                    ' GROUP_NAME alone, so a group cannot be moved to another person here.
                    .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = value.PERSON_GUID
                    .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(value.GROUP_NAME)
                    ' prevent duplicate group name
                    .CommandText = "UPDATE TOPIC_GROUPS SET GROUP_NAME=@NAME" & " " & _
                                   "WHERE " & _
                                   "GUID=@GUID AND " & _
                                   "NOT EXISTS(" & _
                                   "SELECT GUID FROM TOPIC_GROUPS " & _
                                   "WHERE GROUP_NAME=@NAME AND PERSON_GUID=@perGUID AND GUID<>@GUID" & _
                                   ")"
                    Dim RECORD_CHANGED As Integer = .ExecuteNonQuery
                    ' One affected row means success. Zero means either no row has this GUID or
                    ' the same person already has another group with this name, for example
                    ' renaming group A to "Work" while group B of the same person is already
                    ' "Work".
                    If RECORD_CHANGED = 1 Then
                    Else
                        SQLCMD.Dispose()
                        SQLCMD = Nothing
                        ' This exception is caught by the Catch below, so the caller never
                        ' receives it and must read the success flag instead.
                        Throw New System.Exception(pDisplayText("Error occured updating record. Please adapt record and try again.", 89))
                    End If
                End With
                SQLCMD.Dispose()
                SQLCMD = Nothing
                ' The flag is set only after exactly one row changed, so callers should read it
                ' right after assigning the property.
                sV.TOPICGROUPS_EVENTS.TOPICGROUP_UPDATE_SUCCESS = True

            Catch ex As Exception
                sV.TOPICGROUPS_EVENTS.TOPICGROUP_UPDATE_SUCCESS = False
                MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns a two-column view (GUID, decrypted NAME) of one person's groups for binding, sorted
    ''' by NAME. It returns Nothing if any step fails.
    ''' </summary>
    Function dbTopicGroup_GetAll_Bind(ByVal PERSON_GUID As Guid,
                                      ByVal ADDOPT_NEWTOPICGROUP As Boolean) As DataView
        Dim SQLADAPT As New SqlCeDataAdapter
        Dim SQLCMD As New SqlCeCommand
        Dim dtTAB As New DataTable
        Dim dTAB As New DataTable
        ' *** SELECT ALL topic INFO ***
        Try
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = PERSON_GUID
                .CommandText = "SELECT * FROM TOPIC_GROUPS WHERE PERSON_GUID=@perGUID"
            End With
            SQLADAPT.SelectCommand = SQLCMD
            ' Fill opens the connection itself if it is closed, and leaves it in the state it
            ' found it.
            SQLADAPT.Fill(dtTAB)
            SQLCMD.Dispose()
            SQLCMD = Nothing
            SQLADAPT = Nothing

            dTAB.Columns.Add("GUID", GetType(Guid))
            dTAB.Columns.Add("NAME", GetType(String))

            ' *** POPULATE VIEW TABLE ***
            Dim dROW As DataRow
            ' Each stored group becomes one row, so a person with no groups yields an empty view,
            ' or a view holding only the add-new entry.
            For Each dROW In dtTAB.Rows
                dTAB.Rows.Add(dROW.Item("GUID"), Decrypt(dROW.Item("GROUP_NAME")))
            Next
            ' The fixed GUID lets the caller tell the add-new entry apart from real groups when
            ' one is selected.
            If ADDOPT_NEWTOPICGROUP = True Then
                ' *** ADD OPTION TO CREATE NEW TOPIC GROUP ***
                dTAB.Rows.Add(New Guid("{291b769f-18c6-4596-956b-dd96743ae8de}"), "_" & pDisplayText("Add new topic group", 124) & "...")
            End If
            dtTAB = Nothing
            dbTopicGroup_GetAll_Bind = SortDataTable(dTAB, "NAME", True)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            dbTopicGroup_GetAll_Bind = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts a group and returns its GUID, or Guid.Empty when nothing was inserted. tGUID is
    ''' never assigned, so it always holds Guid.Empty.
    ''' </summary>
    Function dbTopicGroup_Create(ByVal sTOPICGROUP_REC As sTOPICGROUP_TYPE,
                               ByVal pCREATE_NEW_GUID As Boolean) As Guid
        Dim tGUID As Guid
        Dim SQLCMD As New SqlCeCommand
        Dim RECORD_ADDED As Integer
        Try
            ' A fresh GUID is always made, and it is replaced by the record's own GUID when
            ' pCREATE_NEW_GUID is False.
            Dim newGUID = Guid.NewGuid
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                If pCREATE_NEW_GUID = True Then
                    .Parameters.Add("@tgGUID", SqlDbType.UniqueIdentifier).Value = newGUID
                Else
                    ' A caller-supplied GUID must be set. An empty one throws, the Catch shows the
                    ' message, and the function returns Guid.Empty.
                    If sTOPICGROUP_REC.GUID = Guid.Empty Then Throw New System.Exception("GUID parameter is empty or invalid.")
                    newGUID = sTOPICGROUP_REC.GUID
                    .Parameters.Add("@tgGUID", SqlDbType.UniqueIdentifier).Value = sTOPICGROUP_REC.GUID
                End If
                .Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = sTOPICGROUP_REC.PERSON_GUID
                .Parameters.Add("@NAME", SqlDbType.VarBinary).Value = Encrypt(sTOPICGROUP_REC.GROUP_NAME)
                ' ** INSERT INFO WHILE AVOIDING DUPLICATE RECORD CREATION **
                .CommandText = "INSERT INTO TOPIC_GROUPS" & _
                                "(" & _
                                "GUID," & _
                                "PERSON_GUID," & _
                                "GROUP_NAME" & _
                                ") " & _
                               "SELECT @tgGUID,@perGUID,@NAME " & _
                               "WHERE NOT EXISTS" & _
                               "(" & _
                                 "SELECT GUID FROM TOPIC_GROUPS" & _
                                 " " & _
                                 "WHERE PERSON_GUID=@perGUID AND GROUP_NAME=@NAME" & _
                               ")"
                RECORD_ADDED = .ExecuteNonQuery()
            End With
            SQLCMD.Dispose()
            SQLCMD = Nothing
            ' Any count other than exactly one inserted row is treated as not created.
            If RECORD_ADDED = 1 Then
                dbTopicGroup_Create = newGUID
            Else
                dbTopicGroup_Create = tGUID
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            dbTopicGroup_Create = tGUID
        End Try
    End Function

    ''' <summary>
    ''' Removes every topic group that no CONDITIONS row points to through GROUP_GUID. A group is
    ''' not checked against its owner, so groups of all persons are swept.
    ''' </summary>
    Sub dbTopicGroup_CleanUp()
        Dim SQLADAPT As New SqlCeDataAdapter
        Dim dTAB As New DataTable
        Dim SQLCMD As New SqlCeCommand
        Try
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                ' *** SELECT ALL UNUSED TOPIC GROUPS ***
                .CommandText = "SELECT TOPIC_GROUPS.GUID FROM TOPIC_GROUPS" & " " & _
                               "LEFT OUTER JOIN CONDITIONS" & " " & _
                               "ON TOPIC_GROUPS.GUID = CONDITIONS.GROUP_GUID" & " " & _
                               "WHERE (CONDITIONS.GROUP_GUID IS NULL)"
            End With
            SQLADAPT.SelectCommand = SQLCMD
            ' All candidate GUIDs are read into memory before any delete runs, so the deletes do
            ' not disturb the rows being iterated.
            SQLADAPT.Fill(dTAB)
            SQLCMD.Dispose()
            SQLCMD = Nothing
            SQLADAPT = Nothing
            Dim dROW As DataRow
            For Each dROW In dTAB.Rows
                ' The value is parsed from its string form into a Guid before it is passed on.
                Dim rowGUID As New Guid(dROW.Item("GUID").ToString)
                ' Each delete catches its own errors, so one failure shows a message and the loop
                ' goes on with the next group.
                dbTopicGroup_Delete(rowGUID)
            Next
            dTAB = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one group by GUID without checking for references. It is kept private, and CleanUp
    ''' calls it only for groups already found to be unreferenced.
    ''' </summary>
    Private Sub dbTopicGroup_Delete(ByVal tgGUID As Guid)
        Dim SQLCMD As New SqlCeCommand
        Try
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = tgGUID
                .CommandText = "DELETE FROM TOPIC_GROUPS WHERE GUID=@GUID"
                Dim RECORD_DELETED As Integer = .ExecuteNonQuery()
            End With
            SQLCMD.Dispose()
            SQLCMD = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Module
