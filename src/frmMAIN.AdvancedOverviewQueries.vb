' Builds one filtered SQL Server CE query for the advanced overview grid and runs it. The tree
' that holds the clicked node decides what the rows are: entries by topic, medicine entries,
' physicians or files. Under the first root node of that tree, each checked child node appends one
' AND clause. The clicked node opens frmOVERVIEW_DTSEL to choose values, while the other checked
' nodes reuse selections already held in sV.OVERVIEW. Every person, GUID and date value goes into
' a named command parameter, not into the SQL text. The reader is then bound to dgvOVERVIEW, key
' columns are hidden or shown, the first visible cell is selected and the record count is
' reported, with window drawing frozen throughout.
Imports System.Data.SqlServerCe

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only two things are read from cNODE: its TreeView name, which picks one of four query
    ''' shapes, and its Name, which decides whether a filter's selection dialog opens during this
    ''' call or whether that filter reuses its stored values.
    ''' </summary>
    Private Sub pOP_ADV_LOAD_OVERVIEW(ByVal cNODE As TreeNode)
        ' insSQL stays empty when the matched tree's first root node is unchecked or the tree name
        ' matches none of the four branches. It is still assigned as the command text further
        ' down.
        Dim insSQL As String = ""
        ' One command gathers the parameters of all filters. Each filter runs at most once per
        ' call and uses its own name prefix or fixed name (@condGUID_n, @entGUID_n, @DATE1, and so
        ' on), so no parameter name is added twice to the collection.
        Dim sCMD As New SqlCeCommand
        Try
            sCMD.Parameters.Clear()

            ' Every query below starts its WHERE clause with the person test on @perGUID. Because
            ' of that, each filter only needs to append an AND clause, and no rows of other
            ' persons can come back through a filter.
            sCMD.Parameters.Add("@perGUID", SqlDbType.UniqueIdentifier).Value = sV.CUR_GUID.SELECTED_PERSON_GUID
            ' The flag is cleared before any dialog can run. A cancel left over from an earlier
            ' call therefore cannot uncheck a filter node in this one.
            sV.OVERVIEW.DTSEL_TBL_CANCEL = False

            ' Layout is suspended here and resumed both at the end of the Try and in the Catch, so
            ' every exit path restores it.
            Me.SuspendLayout()

            ' The branches compare the tree control's name as a plain string. A node from a tree
            ' with any other name skips all query building.
            If cNODE.TreeView.Name = "trvOVERVIEW" Then                                 '# GROUP BY TOPIC
                ' All root nodes are walked, but only the node at index 0 builds a query. Its
                ' children are addressed by fixed position (Nodes(0), Nodes(1), and so on), so
                ' reordering them in the tree changes which filter each index applies.
                For Each oNOD As TreeNode In trvOVERVIEW.Nodes
                    If oNOD.Index = 0 Then
                        If oNOD.Checked = True Then
                            '## WORKAROUND FIX FOR SQL SERVER CE CZECH AND FRENCH LOCALIZATION ISSUES!
                            insSQL = "SELECT CONDITIONS.GUID,CONDITIONS.PERSON_GUID,CONDITIONS.CONDITION as """ & modFUNC.pDisplayText("Topic", 81) & """,ENTRIES.TITLE as """ & modFUNC.pDisplayText("Entry", 51) & """,ENTRIES.GUID,ENTRIES.CONDITION_GUID,ENTRIES.PERSON_GUID,ENTRIES.PHYSICIAN_GUID,ENTRIES.DATE as """ & modFUNC.pDisplayText("Date", 44) & """,PHYSICIANS.GUID,PHYSICIANS.NAME as """ & modFUNC.pDisplayText("Physician", 45) & """,COALESCE(MAX(MEDICINE_ENTRIES.N),0) as """ & modFUNC.pDisplayText("Medicine", 86) & " #"",COALESCE(MAX(FILES.N),0) as """ & modFUNC.pDisplayText("Files", 13) & " #"",COALESCE(MAX(PIT.N),0) as """ & modFUNC.pDisplayText("PITs", 428) & " #"",ENTRIES.CONTENT as """ & modFUNC.pDisplayText("Content", 95) & """ FROM CONDITIONS INNER JOIN ENTRIES ON CONDITIONS.GUID=ENTRIES.CONDITION_GUID INNER JOIN PHYSICIANS ON ENTRIES.PHYSICIAN_GUID=PHYSICIANS.GUID LEFT OUTER JOIN (SELECT ENTRY_GUID,COUNT(*) AS N FROM MEDICINE_ENTRIES GROUP BY ENTRY_GUID) AS MEDICINE_ENTRIES ON ENTRIES.GUID=MEDICINE_ENTRIES.ENTRY_GUID LEFT OUTER JOIN (SELECT ENTRY_GUID,COUNT(*) AS N FROM FILES GROUP BY ENTRY_GUID) AS FILES ON ENTRIES.GUID=FILES.ENTRY_GUID LEFT OUTER JOIN (SELECT ENTRY_GUID,COUNT(*) AS N FROM PIT GROUP BY ENTRY_GUID) AS PIT ON ENTRIES.GUID=PIT.ENTRY_GUID WHERE CONDITIONS.PERSON_GUID=@perGUID"

                            ' The base query joins each entry to its topic and physician. It LEFT
                            ' OUTER JOINs three count subqueries, each with one row per
                            ' ENTRY_GUID. MAX picks that single count and COALESCE turns a missing
                            ' match into 0, so an entry with no files shows 0 files. Because of
                            ' these aggregates, the GROUP BY after the filters is required. The
                            ' variable i is shared by all filter loops, and each For resets it to
                            ' 0.
                            Dim i As Integer = 0

                            ' The dialog opens only when this filter node is the one that was
                            ' clicked. In every other call the topic selection kept from an
                            ' earlier dialog is applied again, so checking a different filter
                            ' keeps this one's values in force.
                            If oNOD.Nodes(0).Checked = True Then        '# TOPICS
                                If cNODE.Name = oNOD.Nodes(0).Name Then
                                    ' After the dialog closes, the code reads only
                                    ' DTSEL_TBL_CANCEL and the topic selection array. Those are
                                    ' the values through which the dialog's outcome reaches this
                                    ' query.
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    ' The default form instance is disposed after each modal use
                                    ' if it is still alive. The next ShowDialog on
                                    ' frmOVERVIEW_DTSEL then works on a newly created default
                                    ' instance.
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    ' Unchecking the node removes the topic clause from this
                                    ' query. Because the node is no longer checked, later calls
                                    ' skip the filter as well.
                                    oNOD.Nodes(0).Checked = False
                                    ' The cancel belongs to this filter alone and is cleared, so
                                    ' the checked filters below keep their stored selections.
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS IsNot Nothing Then
                                    ' With nothing chosen the selection is Nothing and the
                                    ' filter is left out.
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0)
                                        ' Worked example: with three topic GUIDs selected, the
                                        ' loop binds @condGUID_0 to @condGUID_2 in array order and
                                        ' appends " AND (CONDITIONS.GUID=@condGUID_0 OR
                                        ' CONDITIONS.GUID=@condGUID_1 OR
                                        ' CONDITIONS.GUID=@condGUID_2".
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " AND (CONDITIONS.GUID=@condGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " OR CONDITIONS.GUID=@condGUID_" & i
                                        End If
                                    Next
                                    ' After the For, i is one past the upper bound, which is 3 in
                                    ' that example, so the bracket opened at index 0 gets closed.
                                    ' For an empty array GetUpperBound returns -1: the body never
                                    ' runs, i stays 0, and neither bracket is written.
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' The entry filter follows the topic pattern. It matches ENTRIES.GUID
                            ' against DTSEL_TBL_SELECTION_ENTRIES and opens the dialog in BY_ENTRY
                            ' mode only when this node was clicked.
                            If oNOD.Nodes(1).Checked = True Then        '# ENTRIES
                                If cNODE.Name = oNOD.Nodes(1).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_ENTRY
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(1).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES IsNot Nothing Then
                                    ' The @entGUID_ names count again from 0. They cannot clash
                                    ' with the @condGUID_ names already bound, because the
                                    ' prefixes differ.
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@entGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " AND (ENTRIES.GUID=@entGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@entGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " OR ENTRIES.GUID=@entGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' The physician filter compares the PHYSICIAN_GUID column with each
                            ' selected physician GUID. It builds the same bracketed OR list from
                            ' @phyGUID_n parameters.
                            If oNOD.Nodes(2).Checked = True Then        '# PHYSICIANS
                                If cNODE.Name = oNOD.Nodes(2).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_PHYSICIAN
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(2).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(i)
                                            insSQL &= " AND (PHYSICIAN_GUID=@phyGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(i)
                                            insSQL &= " OR PHYSICIAN_GUID=@phyGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' The date filter has no GUID list. The mode in DTSEL_DATESELTYPE
                            ' picks one of four comparisons on ENTRIES.DATE. If the mode matches
                            ' none of the four, @DATE1 and @DATE1END are still bound but no date
                            ' clause is added.
                            If oNOD.Nodes(3).Checked = True Then        '# DATES
                                If cNODE.Name = oNOD.Nodes(3).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(3).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                Else
                                    ' @DATE1 keeps DTSEL_DATE1 with its time of day, while
                                    ' @DATE1END is the midnight after that day. Example: for day D
                                    ' at 10:30, BY_DATE_ONLY keeps entries from D 10:30 up to, but
                                    ' not including, the following midnight.
                                    sCMD.Parameters.Add("@DATE1", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1
                                    ' Times of day count: the end of a day is the start of the next one.
                                    sCMD.Parameters.Add("@DATE1END", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.Date.AddDays(1)
                                    ' BY_DATE_STARTING keeps entries from DTSEL_DATE1 onward.
                                    ' BY_DATE_ENDING keeps everything up to and including the
                                    ' whole chosen day, because its bound is the next midnight
                                    ' rather than the chosen moment.
                                    If sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                                        insSQL &= " AND ENTRIES.DATE>=@DATE1"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                                        insSQL &= " AND ENTRIES.DATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                                        insSQL &= " AND ENTRIES.DATE>=@DATE1 AND ENTRIES.DATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                                        ' The range end is the midnight after DTSEL_DATE2. A range
                                        ' from day D1 to day D2 therefore includes every entry on
                                        ' D2, whatever its time.
                                        sCMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE2.Date.AddDays(1)
                                        insSQL &= " AND ENTRIES.DATE>=@DATE1 AND ENTRIES.DATE<@DATE2"
                                    End If
                                End If
                            End If
                            ' The GROUP BY lists every non-aggregated column of the SELECT, so a
                            ' column added to the SELECT must be added here too. It is appended
                            ' only after all filter clauses, because it has to follow the whole
                            ' WHERE.
                            insSQL &= " GROUP BY CONDITIONS.GUID,CONDITIONS.PERSON_GUID,CONDITIONS.CONDITION,ENTRIES.TITLE,ENTRIES.GUID,ENTRIES.CONDITION_GUID,ENTRIES.PERSON_GUID,ENTRIES.PHYSICIAN_GUID,ENTRIES.DATE,PHYSICIANS.GUID,PHYSICIANS.NAME,ENTRIES.CONTENT"
                        End If
                    End If
                Next
            ElseIf cNODE.TreeView.Name = "trvOVERVIEW_p1" Then                          '# GROUP BY ENTRY/MEDICINE
                For Each oNOD As TreeNode In trvOVERVIEW_p1.Nodes
                    If oNOD.Index = 0 Then
                        If oNOD.Checked = True Then
                            '## WORKAROUND FIX FOR SQL SERVER CE CZECH AND FRENCH LOCALIZATION ISSUES!
                            insSQL = "SELECT MEDICINE.GUID,MEDICINE.PERSON_GUID,MEDICINE.NAME as """ & modFUNC.pDisplayText("Medicine", 86) & """,MEDICINE.CONCENTRATION AS """ & modFUNC.pDisplayText("Concentration", 87) & """,MEDICINE.MEDTYPE AS """ & modFUNC.pDisplayText("Type", 88) & """,MEDICINE.MEDCLASS AS """ & modFUNC.pDisplayText("Class", 128) & """,MEDICINE_ENTRIES.GUID,MEDICINE_ENTRIES.MEDICINE_GUID,MEDICINE_ENTRIES.ENTRY_GUID,MEDICINE_ENTRIES.PERSON_GUID,MEDICINE_ENTRIES.CONDITION_GUID,MEDICINE_ENTRIES.START_DATE AS """ & modFUNC.pDisplayText("Start date", 90) & """,MEDICINE_ENTRIES.END_DATE AS """ & modFUNC.pDisplayText("End date", 91) & """,MEDICINE_ENTRIES.NO_END_DATE AS """ & modFUNC.pDisplayText("In use", 429) & """,MEDICINE_ENTRIES.QUANTITY AS """ & modFUNC.pDisplayText("Quantity", 93) & """,MEDICINE_ENTRIES.UNIT AS """ & modFUNC.pDisplayText("Unit", 127) & """,MEDICINE_ENTRIES.SCHEDULE AS """ & modFUNC.pDisplayText("Schedule", 94) & """,CONDITIONS.CONDITION AS """ & modFUNC.pDisplayText("Topic", 81) & """,ENTRIES.GUID,ENTRIES.PHYSICIAN_GUID,ENTRIES.TITLE AS """ & modFUNC.pDisplayText("Entry", 51) & """,ENTRIES.DATE AS """ & modFUNC.pDisplayText("Entry date", 499) & """,PHYSICIANS.NAME AS """ & modFUNC.pDisplayText("Physician", 45) & """,MEDICINE_ENTRIES.COMMENTS AS """ & modFUNC.pDisplayText("Comments", 431) & """ FROM MEDICINE_ENTRIES INNER JOIN MEDICINE ON MEDICINE_ENTRIES.MEDICINE_GUID=MEDICINE.GUID INNER JOIN CONDITIONS ON MEDICINE_ENTRIES.CONDITION_GUID=CONDITIONS.GUID INNER JOIN ENTRIES ON MEDICINE_ENTRIES.ENTRY_GUID=ENTRIES.GUID INNER JOIN PHYSICIANS ON ENTRIES.PHYSICIAN_GUID=PHYSICIANS.GUID WHERE MEDICINE_ENTRIES.PERSON_GUID=@perGUID"

                            ' Medicine rows start from MEDICINE_ENTRIES with INNER JOINs to the
                            ' medicine, the topic, the entry and that entry's physician, so a row
                            ' lacking any of those links is not listed. The person test uses
                            ' MEDICINE_ENTRIES.PERSON_GUID. Nothing is aggregated, so no GROUP BY
                            ' follows.
                            Dim i As Integer = 0

                            ' The medicine filter opens the dialog in BY_MEDICINE mode. It matches
                            ' MEDICINE_ENTRIES.MEDICINE_GUID against DTSEL_TBL_SELECTION_MEDICINE
                            ' and builds the same bracketed @medGUID_n OR list.
                            If oNOD.Nodes(0).Checked = True Then        '# MEDICINE
                                If cNODE.Name = oNOD.Nodes(0).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_MEDICINE
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(0).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@medGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE(i)
                                            insSQL &= " AND (MEDICINE_ENTRIES.MEDICINE_GUID=@medGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@medGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE(i)
                                            insSQL &= " OR MEDICINE_ENTRIES.MEDICINE_GUID=@medGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' This tree tests topics on MEDICINE_ENTRIES.CONDITION_GUID. The INNER
                            ' JOIN makes that column equal to CONDITIONS.GUID, so the rows kept
                            ' are the same as testing CONDITIONS.GUID.
                            If oNOD.Nodes(1).Checked = True Then        '# TOPICS
                                If cNODE.Name = oNOD.Nodes(1).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(1).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS IsNot Nothing Then
                                    ' DTSEL_TBL_SELECTION_TOPICS is the same field the other trees
                                    ' read. Topics chosen in any view also apply here whenever
                                    ' this node is checked, without the dialog reopening.
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " AND (MEDICINE_ENTRIES.CONDITION_GUID=@condGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " OR MEDICINE_ENTRIES.CONDITION_GUID=@condGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' Entries are matched on MEDICINE_ENTRIES.ENTRY_GUID, which keeps the
                            ' medicines recorded under the selected entries.
                            If oNOD.Nodes(2).Checked = True Then        '# ENTRIES
                                If cNODE.Name = oNOD.Nodes(2).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_ENTRY
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(2).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@entGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " AND (MEDICINE_ENTRIES.ENTRY_GUID=@entGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@entGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " OR MEDICINE_ENTRIES.ENTRY_GUID=@entGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' Physicians are matched through ENTRIES.PHYSICIAN_GUID, which is the
                            ' physician of the entry the medicine was recorded under. A medicine
                            ' entry has no physician of its own in this join.
                            If oNOD.Nodes(3).Checked = True Then        '# PHYSICIANS
                                If cNODE.Name = oNOD.Nodes(3).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_PHYSICIAN
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(3).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(i)
                                            insSQL &= " AND (ENTRIES.PHYSICIAN_GUID=@phyGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(i)
                                            insSQL &= " OR ENTRIES.PHYSICIAN_GUID=@phyGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' The date filter of this tree works on MEDICINE_ENTRIES.START_DATE,
                            ' apart from the range mode, which also reads END_DATE.
                            If oNOD.Nodes(4).Checked = True Then        '# DATES
                                If cNODE.Name = oNOD.Nodes(4).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(4).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                Else
                                    ' In this tree the chosen days go into the parameters as
                                    ' year-month-day text. That text holds no time of day, so
                                    ' @DATE1 stands for the start of the chosen day rather than
                                    ' the chosen moment.
                                    sCMD.Parameters.Add("@DATE1", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.ToString("yyyy-MM-dd")
                                    ' Times of day count: the end of a day is the start of the next one.
                                    sCMD.Parameters.Add("@DATE1END", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.AddDays(1).ToString("yyyy-MM-dd")
                                    ' BY_DATE_ENDING here keeps medicines started on or before the
                                    ' chosen day. BY_DATE_ONLY keeps those started on that day.
                                    If sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                                        insSQL &= " AND MEDICINE_ENTRIES.START_DATE>=@DATE1"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                                        insSQL &= " AND MEDICINE_ENTRIES.START_DATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                                        insSQL &= " AND MEDICINE_ENTRIES.START_DATE>=@DATE1 AND MEDICINE_ENTRIES.START_DATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                                        ' The range mode is the only one that reads END_DATE. A
                                        ' medicine passes when it started on or after @DATE1 and
                                        ' its END_DATE is before the midnight after DTSEL_DATE2.
                                        ' One that started inside the range but ended after it is
                                        ' therefore left out.
                                        sCMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE2.AddDays(1).ToString("yyyy-MM-dd")
                                        insSQL &= " AND (MEDICINE_ENTRIES.START_DATE>=@DATE1 AND MEDICINE_ENTRIES.END_DATE<@DATE2)"
                                    End If
                                End If
                            End If

                            ' This node opens no dialog and uses no stored selection. When
                            ' checked, it keeps only rows whose NO_END_DATE is 1, the column shown
                            ' as "In use".
                            If oNOD.Nodes(5).Checked = True Then        '# ONLY DRUGS IN USE
                                insSQL &= " AND MEDICINE_ENTRIES.NO_END_DATE=1"
                            End If
                        End If
                    End If
                Next
            ElseIf cNODE.TreeView.Name = "trvOVERVIEW_p2" Then                          '# GROUP BY PHYSICIAN
                For Each oNOD As TreeNode In trvOVERVIEW_p2.Nodes
                    If oNOD.Index = 0 Then
                        If oNOD.Checked = True Then
                            '## WORKAROUND FIX FOR SQL SERVER CE CZECH AND FRENCH LOCALIZATION ISSUES!
                            insSQL = "SELECT PHYSICIANS.GUID,PHYSICIANS.PERSON_GUID,PHYSICIANS.NAME AS """ & modFUNC.pDisplayText("Physician", 45) & """,PHYSICIANS.SPECIALIZATION as """ & modFUNC.pDisplayText("Specialization", 149) & """,PHYSICIANS.MEDINSTITUTE_NAME as """ & modFUNC.pDisplayText("Med. institution", 147) & """,CONDITIONS.GUID,CONDITIONS.CONDITION AS """ & modFUNC.pDisplayText("Topic", 81) & """,ENTRIES.GUID,ENTRIES.PHYSICIAN_GUID,ENTRIES.TITLE AS """ & modFUNC.pDisplayText("Entry", 51) & """,ENTRIES.DATE AS """ & modFUNC.pDisplayText("Entry date", 499) & """,PHYSICIANS.ADDRESS as """ & modFUNC.pDisplayText("Address", 325) & """,PHYSICIANS.TEL as """ & modFUNC.pDisplayText("Tel.", 326) & """,PHYSICIANS.EMAIL as """ & modFUNC.pDisplayText("E-mail", 327) & """,PHYSICIANS.COMMENTS as """ & modFUNC.pDisplayText("Comments", 431) & """"

                            '## WORKAROUND FIX FOR VIEW MISSING ENTRIES FOR CONDITIONS THAT HAVE NO SUBGROUPINGS!
                            insSQL &= " FROM PHYSICIANS LEFT OUTER JOIN ENTRIES ON PHYSICIANS.GUID=ENTRIES.PHYSICIAN_GUID LEFT OUTER JOIN CONDITIONS ON ENTRIES.CONDITION_GUID=CONDITIONS.GUID WHERE PHYSICIANS.PERSON_GUID=@perGUID"

                            ' Starting from PHYSICIANS with LEFT OUTER JOINs keeps a physician
                            ' without entries as one row with empty entry and topic columns. Any
                            ' topic, entry or date filter below removes such rows again, because a
                            ' comparison against NULL is not true.
                            Dim i As Integer = 0

                            ' The physician filter matches PHYSICIANS.GUID, so it also keeps
                            ' selected physicians that have no entries at all.
                            If oNOD.Nodes(0).Checked = True Then        '# PHYSICIANS
                                If cNODE.Name = oNOD.Nodes(0).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_PHYSICIAN
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(0).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(i)
                                            insSQL &= " AND (PHYSICIANS.GUID=@phyGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(i)
                                            insSQL &= " OR PHYSICIANS.GUID=@phyGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' Topics are matched on ENTRIES.CONDITION_GUID, so a physician is
                            ' listed once for each selected-topic entry they are linked to.
                            If oNOD.Nodes(1).Checked = True Then        '# TOPICS
                                If cNODE.Name = oNOD.Nodes(1).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(1).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " AND (ENTRIES.CONDITION_GUID=@condGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " OR ENTRIES.CONDITION_GUID=@condGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' The entry filter matches ENTRIES.GUID and reuses
                            ' DTSEL_TBL_SELECTION_ENTRIES, which is shared with the other trees.
                            If oNOD.Nodes(2).Checked = True Then        '# ENTRIES
                                If cNODE.Name = oNOD.Nodes(2).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_ENTRY
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(2).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@entGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " AND (ENTRIES.GUID=@entGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@entGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " OR ENTRIES.GUID=@entGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' The date filter works on the entry date. As with the other filters
                            ' on entry columns, physicians without entries do not pass it.
                            If oNOD.Nodes(3).Checked = True Then        '# DATES
                                If cNODE.Name = oNOD.Nodes(3).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(3).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                Else
                                    sCMD.Parameters.Add("@DATE1", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.ToString("yyyy-MM-dd")
                                    ' Times of day count: the end of a day is the start of the next one.
                                    sCMD.Parameters.Add("@DATE1END", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.AddDays(1).ToString("yyyy-MM-dd")
                                    ' Example: with BY_DATE_STARTING and day D,
                                    ' ENTRIES.DATE>=@DATE1 keeps every entry from the midnight
                                    ' that begins D onward, including all of D, because the text
                                    ' parameter carries no time.
                                    If sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                                        insSQL &= " AND ENTRIES.DATE>=@DATE1"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                                        insSQL &= " AND ENTRIES.DATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                                        insSQL &= " AND ENTRIES.DATE>=@DATE1 AND ENTRIES.DATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                                        sCMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE2.AddDays(1).ToString("yyyy-MM-dd")
                                        insSQL &= " AND (ENTRIES.DATE>=@DATE1 AND ENTRIES.DATE<@DATE2)"
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            ElseIf cNODE.TreeView.Name = "trvOVERVIEW_p3" Then                          '# GROUP BY FILE
                ' File rows need a topic through the INNER JOIN on CONDITIONS. The LEFT OUTER JOIN
                ' on ENTRIES keeps files tied to a topic but to no entry, leaving their entry
                ' columns empty.
                For Each oNOD As TreeNode In trvOVERVIEW_p3.Nodes
                    If oNOD.Index = 0 Then
                        If oNOD.Checked = True Then
                            '## WORKAROUND FIX FOR SQL SERVER CE CZECH AND FRENCH LOCALIZATION ISSUES!
                            insSQL = "SELECT FILES.GUID,FILES.PERSON_GUID,FILES.FILENAME AS """ & modFUNC.pDisplayText("Filename", 112) & """,FILES.FILESIZE as """ & modFUNC.pDisplayText("Size", 115) & """,FILES.FILEDATE as """ & modFUNC.pDisplayText("Date", 44) & """,FILES.ENTRY_GUID,FILES.CONDITION_GUID,CONDITIONS.GUID,CONDITIONS.CONDITION AS """ & modFUNC.pDisplayText("Topic", 81) & """,ENTRIES.GUID,ENTRIES.PHYSICIAN_GUID,ENTRIES.TITLE AS """ & modFUNC.pDisplayText("Entry", 51) & """,ENTRIES.DATE AS """ & modFUNC.pDisplayText("Entry date", 499) & """"

                            '## WORKAROUND FIX FOR VIEW MISSING ENTRIES FOR CONDITIONS THAT HAVE NO SUBGROUPINGS!
                            insSQL &= " FROM FILES LEFT OUTER JOIN ENTRIES ON FILES.ENTRY_GUID=ENTRIES.GUID INNER JOIN CONDITIONS ON FILES.CONDITION_GUID=CONDITIONS.GUID WHERE FILES.PERSON_GUID=@perGUID"

                            ' This tree offers three filters, on topic, entry and date, so
                            ' Nodes(0) to Nodes(2) map to them in that order.
                            Dim i As Integer = 0

                            ' Topics are matched on FILES.CONDITION_GUID, the file's own topic
                            ' link, so files without an entry are matched too.
                            If oNOD.Nodes(0).Checked = True Then        '# TOPICS
                                If cNODE.Name = oNOD.Nodes(0).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(0).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS IsNot Nothing Then
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " AND (FILES.CONDITION_GUID=@condGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@condGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(i)
                                            insSQL &= " OR FILES.CONDITION_GUID=@condGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' The entry filter matches FILES.ENTRY_GUID. A file not attached to
                            ' any entry never satisfies it.
                            If oNOD.Nodes(1).Checked = True Then        '# ENTRIES
                                If cNODE.Name = oNOD.Nodes(1).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_ENTRY
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(1).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                ElseIf sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES IsNot Nothing Then
                                    ' The entry parameters here use the @phyGUID_ prefix. This
                                    ' tree has no physician filter, so the names stay unique
                                    ' within the command.
                                    For i = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES.GetUpperBound(0)
                                        If i = 0 Then
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " AND (FILES.ENTRY_GUID=@phyGUID_" & i
                                        Else
                                            sCMD.Parameters.Add("@phyGUID_" & i, SqlDbType.UniqueIdentifier).Value = sV.OVERVIEW.DTSEL_TBL_SELECTION_ENTRIES(i)
                                            insSQL &= " OR FILES.ENTRY_GUID=@phyGUID_" & i
                                        End If
                                    Next
                                    If i > 0 Then insSQL &= ")"
                                End If
                            End If

                            ' Dates are tested on FILES.FILEDATE, the file's own date, not the
                            ' date of the entry it belongs to.
                            If oNOD.Nodes(2).Checked = True Then        '# DATES
                                If cNODE.Name = oNOD.Nodes(2).Name Then
                                    sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE
                                    frmOVERVIEW_DTSEL.ShowDialog(Me)
                                    If (frmOVERVIEW_DTSEL.IsDisposed = False) Then frmOVERVIEW_DTSEL.Dispose()
                                End If

                                If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then
                                    oNOD.Nodes(2).Checked = False
                                    sV.OVERVIEW.DTSEL_TBL_CANCEL = False
                                Else
                                    sCMD.Parameters.Add("@DATE1", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.ToString("yyyy-MM-dd")
                                    ' Times of day count: the end of a day is the start of the next one.
                                    sCMD.Parameters.Add("@DATE1END", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE1.AddDays(1).ToString("yyyy-MM-dd")
                                    ' BY_DATE_ENDING keeps files dated on or before the chosen
                                    ' day. BY_DATE_RANGE keeps files from the first day through
                                    ' the whole of the last day.
                                    If sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
                                        insSQL &= " AND FILES.FILEDATE>=@DATE1"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
                                        insSQL &= " AND FILES.FILEDATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
                                        insSQL &= " AND FILES.FILEDATE>=@DATE1 AND FILES.FILEDATE<@DATE1END"
                                    ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = modVAR.eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
                                        sCMD.Parameters.Add("@DATE2", SqlDbType.DateTime).Value = sV.OVERVIEW.DTSEL_DATE2.AddDays(1).ToString("yyyy-MM-dd")
                                        insSQL &= " AND (FILES.FILEDATE>=@DATE1 AND FILES.FILEDATE<@DATE2)"
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' The command runs on the connection held in sV.DATA.DBCONN. This method neither opens
            ' nor closes it, and ExecuteReader requires an open connection, so it must already be
            ' open.
            sCMD.Connection = sV.DATA.DBCONN

            sCMD.CommandText = insSQL
            ' The reader is kept in sV.DATA.DB_Reader and passed to ConvertDataTableToDataView
            ' below. The command is disposed right after ExecuteReader, before the reader is read.
            sV.DATA.DB_Reader = sCMD.ExecuteReader
            sCMD.Dispose() : sCMD = Nothing

            ' Window drawing is frozen through LockWindowUpdate while the grid is rebuilt. It is
            ' released with IntPtr.Zero after the work and again in the Catch.
            LockWindowUpdate(Me.Handle)
            ' The old columns are cleared before the new source is bound, so columns of an earlier
            ' query shape do not stay beside the new ones.
            dgvOVERVIEW.Columns.Clear()
            '## DataTable TO DataView CONVERSION:
            dgvOVERVIEW.DataSource = ConvertDataTableToDataView(sV.DATA.DB_Reader, Nothing, True)

            ' Column names come from the query: aliased columns carry display text, and unaliased
            ' ones keep their database names. PWD, UNLOCKED and ISDEFAULT are hidden
            ' unconditionally; no other name is hidden by this exact-match test.
            For c As Integer = 0 To dgvOVERVIEW.ColumnCount - 1
                If dgvOVERVIEW.Columns(c).Name = "PWD" Then
                    dgvOVERVIEW.Columns(c).Visible = False
                ElseIf dgvOVERVIEW.Columns(c).Name = "UNLOCKED" Then
                    dgvOVERVIEW.Columns(c).Visible = False
                ElseIf dgvOVERVIEW.Columns(c).Name = "ISDEFAULT" Then
                    dgvOVERVIEW.Columns(c).Visible = False
                ElseIf dgvOVERVIEW.Columns(c).Name.IndexOf("GUID") > -1 Then
                    If OP_ADV_SHOWGUIDKEYS = False Then
                        dgvOVERVIEW.Columns(c).Visible = False
                    Else
                        If dgvOVERVIEW.Columns(c).Visible = False Then dgvOVERVIEW.Columns(c).Visible = True
                    End If
                End If
            Next
            ' This runs after the visibility pass, so it sees the columns already hidden or shown.
            pOP_ADV_LOAD_OVERVIEW_PROCESSCOLUMNS()

            ' The top cell of the first visible column is selected, so the selection never starts
            ' on a hidden key column. The loop stops at the first visible column whether or not a
            ' cell was selected, and with zero rows nothing is selected.
            For c As Integer = 0 To dgvOVERVIEW.Columns.Count - 1
                If dgvOVERVIEW.Columns(c).Visible = True Then
                    If c <= dgvOVERVIEW.RowCount And dgvOVERVIEW.RowCount > 0 Then
                        dgvOVERVIEW(c, 0).Selected = True
                    End If
                    Exit For
                End If
            Next

            ' Widths are fitted only once the data and column visibility are final.
            dgvOVERVIEW.AutoResizeColumns()

            ' The count shown is the grid's Rows.Count after binding.
            tst_OV_RECS.Text = dgvOVERVIEW.Rows.Count.ToString & " record(s) found"
            cNODE = Nothing

            ' DoEvents lets pending messages run while drawing is still frozen, so the grid is
            ' painted once, after the window is unlocked.
            System.Windows.Forms.Application.DoEvents()

            LockWindowUpdate(IntPtr.Zero)
            Me.ResumeLayout()


        Catch ex As Exception
            ' The release calls are repeated here because an exception from any step, including
            ' the query itself, skips those in the Try.
            LockWindowUpdate(IntPtr.Zero)
            Me.ResumeLayout()
            ' The message shows the error text, its source and the name of the method that threw.
            ' Its title is this class and method name, read through reflection.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
