' Builds the profile search results for the selected person and lets the user open them; it also
' handles topic renaming and opening files from the entry lists. pSEARCHDB makes seven
' load-then-read passes: conditions, entries, physicians, medicine entries, unused medicines,
' files and points in time. Each row becomes a grouped ListViewItem whose Tag holds the record
' GUID and whose Name marks its kind, and all items are added at once. lstSEARCH_MouseDown reads
' that Name and Tag back to pick the screen to open, going through pSELECT_TOPIC_ENTRY for topics
' and entries. The search runs from the button or from Enter in txtSEARCH. BeforeLabelEdit and
' AfterLabelEdit set and clear CONDITION_ITEM_LABEL_EDIT around a rename in lstCONDITIONS.
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlServerCe

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region "PROFILE: SEARCH - START"  '------------------------------------------ DB SEARCH

    ''' <summary>
    ''' Rebuilds lstSEARCH for sV.CUR_GUID.SELECTED_PERSON_GUID. Items are collected in an array and
    ''' added in a single AddRange at the end, so an exception part way through leaves the list as
    ''' cleared at the start. TEXT2 and TEXT3 collect the longest single text part seen for the
    ''' first and second columns, and their measured widths size those columns after the add.
    ''' </summary>
    Private Sub pSEARCHDB()
        Dim dRW As DataRowView
        Dim dTABLE As DataView
        ' Longest first-column text part seen in any group; it starts empty, so the first
        ' non-empty part replaces it.
        Dim TEXT2 As String = ""
        Dim TEXT_WIDTH As Integer
        ' Longest second-column text part; while it stays empty, column 1 keeps the width
        ' AutoResizeColumns gave it.
        Dim TEXT3 As String = ""
        ' Used only to measure TEXT2 and TEXT3; disposed before the method returns normally.
        Dim SEARCHFONT As Font = New Font("Microsoft Sans Serif", 10)
        Dim lvnewITEM As ListViewItem
        Dim lvnewITEMS() As ListViewItem
        Dim icoELEMENT As Icon
        Dim strELEMENT_IMAGE As String = ""
        Dim strELEMENT_IMAGE_ARRAY() As String
        Dim strFILE_TYPE_COURT_NAME As String = ""
        Dim TEXT_STRING As String
        Dim datDATE As DateTime
        ' Holds the comment excerpt in the medicine groups, not a date.
        Dim DATE_STRING As String

        Try
            Cursor = Cursors.WaitCursor
            btnSEARCH.Enabled = False
            Me.lstSEARCH.Items.Clear()
            ' A single slot that starts as Nothing; lvnewITEMS(0) still being Nothing at the end
            ' means no group returned a row.
            ReDim lvnewITEMS(0)

            Dim II As Integer
            Dim IIUB As Integer

            'CONDITIONS
            dbCondition_GetAll_NOGROUPS(sV.CUR_GUID.SELECTED_PERSON_GUID)
            dTABLE = pSEARCHDB_INTABLE(sV.DATA.DB_Reader, eTABLETYPE_GUIDS.BY_CONDITION)
            If dTABLE IsNot Nothing Then
                For II = 0 To (dTABLE.Count - 1)
                    ' Growth rule shared by every loop: the array grows by one only once slot 0 is
                    ' filled, and the new item always goes in the last slot. With two rows, the
                    ' first fills slot 0 without growing, and the second grows the array to two
                    ' slots and fills slot 1, so no slot is left Nothing.
                    If lvnewITEMS(0) IsNot Nothing Then
                        ReDim Preserve lvnewITEMS(lvnewITEMS.GetUpperBound(0) + 1)
                    End If
                    dRW = dTABLE.Item(II)

                    TEXT_STRING = ""
                    TEXT_STRING = dRW("CONDITION").ToString.Trim
                    ' Only the trimmed text is compared, so leading or trailing spaces do not
                    ' widen column 0.
                    If TEXT_STRING.Length > TEXT2.Length Then TEXT2 = TEXT_STRING

                    ' The second argument is the image key, so this row's icon is looked up under
                    ' the key "TOPIC".
                    lvnewITEM = New ListViewItem(TEXT_STRING, "TOPIC")
                    ' lstSEARCH_MouseDown reads this Name to choose what to open; a condition row
                    ' selects its topic with no entry.
                    lvnewITEM.Name = "CONDITION"
                    lvnewITEM.Group = Me.lstSEARCH.Groups.Item("GRP_TOPICS")
                    ' Tag keeps the GUID value from the row; the double-click handler turns it
                    ' back into a Guid through ToString.
                    lvnewITEM.Tag = dRW("GUID")
                    lvnewITEMS(lvnewITEMS.GetUpperBound(0)) = lvnewITEM
                    lvnewITEM = Nothing
                Next
            End If
            ' Both are cleared between groups so each group starts from the DataView its own load
            ' returns.
            dRW = Nothing
            dTABLE = Nothing

            'ENTRIES
            dbEntry_GetAllEntriesFullInfoByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)
            ' Entry rows go in GRP_ENTRIES with three columns: title and condition, physician and
            ' institute, then date and a content excerpt.
            dTABLE = pSEARCHDB_INTABLE(sV.DATA.DB_Reader, eTABLETYPE_GUIDS.BY_ENTRY)
            If dTABLE IsNot Nothing Then
                For IIUB = 0 To (dTABLE.Count - 1)
                    If lvnewITEMS(0) IsNot Nothing Then
                        ReDim Preserve lvnewITEMS(lvnewITEMS.GetUpperBound(0) + 1)
                    End If
                    dRW = dTABLE.Item(IIUB)

                    TEXT_STRING = ""
                    ' The first column joins title and condition with a line break, but TEXT2 is
                    ' checked against each part alone, so the width follows the longest single
                    ' line, not the joined string.
                    TEXT_STRING = dRW("TITLE").ToString.Trim & vbNewLine & _
                                    dRW("CONDITION").ToString.Trim
                    If dRW("TITLE").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("TITLE").ToString.Trim
                    If dRW("CONDITION").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("CONDITION").ToString.Trim

                    lvnewITEM = New ListViewItem(TEXT_STRING, "APP")
                    ' Entries carry the Name "TOPIC"; lstSEARCH_MouseDown treats that Name as an
                    ' entry and looks up its condition through dbEntry before opening it.
                    lvnewITEM.Name = "TOPIC"
                    lvnewITEM.Group = Me.lstSEARCH.Groups.Item("GRP_ENTRIES")
                    lvnewITEM.Tag = dRW("GUID")

                    'NAME, MEDINSTITUTE_NAME
                    TEXT_STRING = ""
                    TEXT_STRING = dRW("NAME").ToString.Trim & vbNewLine & _
                                    dRW("MEDINSTITUTE_NAME").ToString.Trim
                    If dRW("NAME").ToString.Trim.Length > TEXT3.Length Then TEXT3 = dRW("NAME").ToString.Trim
                    If dRW("MEDINSTITUTE_NAME").ToString.Trim.Length > TEXT3.Length Then TEXT3 = dRW("MEDINSTITUTE_NAME").ToString.Trim
                    ' SubItems.Add returns the new subitem, so its Name is set in the same
                    ' statement; the double-click handler finds MEDICINE_RELS by such a Name.
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "ENTRY_PHYSICIAN"

                    'DATE, CONTENT
                    datDATE = CType(dRW("DATE"), DateTime)
                    ' CType on the DATE field needs a real date; a row whose DATE is DBNull fails
                    ' the cast and ends the whole search in the Catch.
                    TEXT_STRING = ""
                    ' Line breaks become spaces before the length test, and at most 35 characters
                    ' are kept: a 50-character text shows its first 35 characters plus "...", 38
                    ' in all, while a 35-character text is shown whole.
                    If dRW("CONTENT").ToString.Trim.Replace(vbNewLine, " ").Length > 35 Then
                        TEXT_STRING = dRW("CONTENT").ToString.Trim.Replace(vbNewLine, " ").Substring(0, 35) & "..."
                    Else
                        TEXT_STRING = dRW("CONTENT").ToString.Trim.Replace(vbNewLine, " ")
                    End If
                    ' ToShortDateString follows the current culture's short date pattern; the date
                    ' sits above the excerpt.
                    TEXT_STRING = datDATE.ToShortDateString() & vbNewLine & TEXT_STRING.Replace(vbNewLine, " ")
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "ENTRY_DATE"

                    lvnewITEMS(lvnewITEMS.GetUpperBound(0)) = lvnewITEM
                    lvnewITEM = Nothing
                Next
            End If
            dRW = Nothing
            dTABLE = Nothing

            'PHYSICIANS
            dbPhysician_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)
            ' Physician rows have no date; their columns are name and specialization, institute
            ' and address, then phone and e-mail.
            dTABLE = pSEARCHDB_INTABLE(sV.DATA.DB_Reader, eTABLETYPE_GUIDS.BY_PHYSICIAN)
            If dTABLE IsNot Nothing Then
                For II = 0 To (dTABLE.Count - 1)
                    If lvnewITEMS(0) IsNot Nothing Then
                        ReDim Preserve lvnewITEMS(lvnewITEMS.GetUpperBound(0) + 1)
                    End If
                    dRW = dTABLE.Item(II)

                    TEXT_STRING = ""
                    TEXT_STRING = dRW("NAME").ToString.Trim & vbNewLine & _
                                    dRW("SPECIALIZATION").ToString.Trim
                    If dRW("NAME").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("NAME").ToString.Trim
                    If dRW("SPECIALIZATION").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("SPECIALIZATION").ToString.Trim

                    lvnewITEM = New ListViewItem(TEXT_STRING, "PHYSICIAN")
                    lvnewITEM.Name = "PHYSICIAN"
                    lvnewITEM.Group = Me.lstSEARCH.Groups.Item("GRP_PHYSICIANS")
                    lvnewITEM.Tag = dRW("GUID")

                    'ADDRESS, MEDINSTITUTE_NAME
                    TEXT_STRING = ""
                    ' Line breaks inside ADDRESS become ", ", so a multi-line address shows as one
                    ' comma-separated line under the institute name.
                    TEXT_STRING = dRW("MEDINSTITUTE_NAME").ToString.Trim & vbNewLine & _
                                    dRW("ADDRESS").ToString.Trim.Replace(vbNewLine, ", ")
                    If dRW("MEDINSTITUTE_NAME").ToString.Trim.Length > TEXT3.Length Then TEXT3 = dRW("MEDINSTITUTE_NAME").ToString.Trim
                    If dRW("ADDRESS").ToString.Trim.Replace(vbNewLine, " ").Length > TEXT3.Length Then TEXT3 = dRW("ADDRESS").ToString.Trim.Replace(vbNewLine, ", ")
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "PHYSICIAN_INSTITUTE"

                    'TEL, EMAIL
                    TEXT_STRING = ""
                    TEXT_STRING = dRW("TEL").ToString.Trim & vbNewLine & _
                                    dRW("EMAIL").ToString.Trim
                    ' TEL and EMAIL do not feed TEXT2 or TEXT3, so they never widen a column;
                    ' column 2 takes whatever width is left after columns 0 and 1.
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "PHYSICIAN_CONTACTS"

                    lvnewITEMS(lvnewITEMS.GetUpperBound(0)) = lvnewITEM
                    lvnewITEM = Nothing
                Next
            End If
            dRW = Nothing
            dTABLE = Nothing

            'MEDICINE_ENTRIES
            dbMedicineEntries_GetAllMedicineEntriesFullInfoByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)
            ' Medicine entry rows carry a condition and title besides the medicine fields; they
            ' share the "MEDICINE" Name and the GRP_MED group with the unused medicines loaded
            ' next.
            dTABLE = pSEARCHDB_INTABLE(sV.DATA.DB_Reader, eTABLETYPE_GUIDS.BY_MEDICINE_ENTRIES)
            If dTABLE IsNot Nothing Then
                For II = 0 To (dTABLE.Count - 1)
                    If lvnewITEMS(0) IsNot Nothing Then
                        ReDim Preserve lvnewITEMS(lvnewITEMS.GetUpperBound(0) + 1)
                    End If
                    dRW = dTABLE.Item(II)

                    'NAME, CONCENTRATION, MEDTYPE
                    TEXT_STRING = ""
                    ' With no MEDTYPE the parentheses are left out; a medicine with CONCENTRATION
                    ' "10 mg" and MEDTYPE "tablet" shows "10 mg (tablet)" under its name.
                    If String.IsNullOrEmpty(dRW("MEDTYPE").ToString) Then
                        TEXT_STRING = dRW("NAME").ToString.Trim & vbNewLine & _
                                        dRW("CONCENTRATION").ToString.Trim
                    Else
                        TEXT_STRING = dRW("NAME").ToString.Trim & vbNewLine & _
                                        dRW("CONCENTRATION").ToString.Trim & _
                                        " (" & dRW("MEDTYPE").ToString.Trim & ")"
                    End If
                    If dRW("NAME").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("NAME").ToString.Trim
                    ' The test adds 3 for " (" and ")" to the concentration and type lengths. "10
                    ' mg" is 5 and "tablet" is 6, giving 14, the length of "10 mg (tablet)".
                    If dRW("CONCENTRATION").ToString.Trim.Length + dRW("MEDTYPE").ToString.Length + 3 > TEXT2.Length Then _
                        TEXT2 = dRW("CONCENTRATION").ToString.Trim & _
                                " (" & dRW("MEDTYPE").ToString.Trim & ")"

                    lvnewITEM = New ListViewItem(TEXT_STRING, "PILL")
                    lvnewITEM.Name = "MEDICINE"
                    lvnewITEM.Group = Me.lstSEARCH.Groups.Item("GRP_MED")
                    lvnewITEM.Tag = dRW("GUID")

                    'CONDITION, TITLE, START_DATE,  END_DATE, NO_END_DATE
                    TEXT_STRING = ""
                    ' This text always holds a line break, even when CONDITION and TITLE are
                    ' empty, so MEDICINE_RELS is never "" for a medicine entry. The double-click
                    ' handler relies on that to tell it from an unused medicine, whose
                    ' MEDICINE_RELS is set to "".
                    TEXT_STRING = dRW("CONDITION").ToString.Trim & vbNewLine & _
                                    dRW("TITLE").ToString.Trim
                    If dRW("CONDITION").ToString.Trim.Length > TEXT3.Length Then TEXT3 = dRW("CONDITION").ToString.Trim
                    If dRW("TITLE").ToString.Trim.Replace(vbNewLine, " ").Length > TEXT3.Length Then TEXT3 = dRW("TITLE").ToString.Trim.Replace(vbNewLine, " ")
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "MEDICINE_RELS"

                    'COMMENTS
                    DATE_STRING = ""
                    ' The 35-character cut is taken on the trimmed comment with its line breaks
                    ' still in place, and they become spaces only afterwards, unlike the CONTENT
                    ' excerpts, which replace line breaks before cutting.
                    If dRW("COMMENTS").ToString.Trim.Length > 35 Then
                        DATE_STRING = dRW("COMMENTS").ToString.Trim.Substring(0, 35) & "..."
                    Else
                        DATE_STRING = dRW("COMMENTS").ToString.Trim
                    End If
                    DATE_STRING = DATE_STRING.Replace(vbNewLine, " ")

                    ' NO_END_DATE picks the wording: an open prescription shows only its start
                    ' date, otherwise both START_DATE and END_DATE are shown. END_DATE is read
                    ' only in the second branch.
                    If CType(dRW("NO_END_DATE"), Boolean) Then
                        datDATE = CType(dRW("START_DATE"), DateTime)
                        ' The label texts come from pDisplayText, each given its default wording
                        ' and a number; the comment excerpt goes on the second line.
                        TEXT_STRING = pDisplayText("Prescription is in use since", 78) & ": " & datDATE.ToShortDateString & _
                                        vbNewLine & DATE_STRING
                    Else
                        TEXT_STRING = ""
                        datDATE = CType(dRW("START_DATE"), DateTime)
                        TEXT_STRING = pDisplayText("Prescription used between", 79) & ": " & datDATE.ToShortDateString
                        datDATE = CType(dRW("END_DATE"), DateTime)
                        TEXT_STRING = TEXT_STRING & " " & pDisplayText("and", 80) & _
                                        " " & datDATE.ToShortDateString & _
                                        vbNewLine & DATE_STRING
                    End If
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "MED_COMMENTS"

                    lvnewITEMS(lvnewITEMS.GetUpperBound(0)) = lvnewITEM
                    lvnewITEM = Nothing
                Next
            End If
            dRW = Nothing
            dTABLE = Nothing

            'MEDICINE
            dbMedicine_GetAllMedicineNotPresentInMedicineEntries(sV.CUR_GUID.SELECTED_PERSON_GUID)
            ' These medicines get an empty MEDICINE_RELS column, so a double click opens them in
            ' the medicine editor rather than as a prescription.
            dTABLE = pSEARCHDB_INTABLE(sV.DATA.DB_Reader, eTABLETYPE_GUIDS.BY_MEDICINE)
            If dTABLE IsNot Nothing Then
                For II = 0 To (dTABLE.Count - 1)
                    If lvnewITEMS(0) IsNot Nothing Then
                        ReDim Preserve lvnewITEMS(lvnewITEMS.GetUpperBound(0) + 1)
                    End If
                    dRW = dTABLE.Item(II)

                    'NAME, CONCENTRATION, MEDTYPE
                    TEXT_STRING = ""
                    If String.IsNullOrEmpty(dRW("MEDTYPE").ToString) Then
                        TEXT_STRING = dRW("NAME").ToString.Trim & vbNewLine & _
                                        dRW("CONCENTRATION").ToString.Trim
                    Else
                        TEXT_STRING = dRW("NAME").ToString.Trim & vbNewLine & _
                                        dRW("CONCENTRATION").ToString.Trim & _
                                        " (" & dRW("MEDTYPE").ToString.Trim & ")"
                    End If
                    If dRW("NAME").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("NAME").ToString.Trim
                    If dRW("CONCENTRATION").ToString.Trim.Length + dRW("MEDTYPE").ToString.Length + 3 > TEXT2.Length Then _
                        TEXT2 = dRW("CONCENTRATION").ToString.Trim & _
                                " (" & dRW("MEDTYPE").ToString.Trim & ")"

                    lvnewITEM = New ListViewItem(TEXT_STRING, "PILL")
                    lvnewITEM.Name = "MEDICINE"
                    lvnewITEM.Group = Me.lstSEARCH.Groups.Item("GRP_MED")
                    lvnewITEM.Tag = dRW("GUID")

                    'no relationships
                    lvnewITEM.SubItems.Add("").Name = "MEDICINE_RELS"

                    'COMMENTS
                    DATE_STRING = ""
                    If dRW("COMMENTS").ToString.Trim.Length > 35 Then
                        DATE_STRING = dRW("COMMENTS").ToString.Trim.Substring(0, 35) & "..."
                    Else
                        DATE_STRING = dRW("COMMENTS").ToString.Trim
                    End If
                    DATE_STRING = DATE_STRING.Replace(vbNewLine, " ")
                    ' Unlike the medicine entries, the comment excerpt sits alone in the third
                    ' column with no date line.
                    lvnewITEM.SubItems.Add(DATE_STRING).Name = "MED_COMMENTS"

                    lvnewITEMS(lvnewITEMS.GetUpperBound(0)) = lvnewITEM
                    lvnewITEM = Nothing
                Next
            End If
            dRW = Nothing
            dTABLE = Nothing

            'FILES
            dbFile_GetAllFilesFullInfoByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)
            dTABLE = pSEARCHDB_INTABLE(sV.DATA.DB_Reader, eTABLETYPE_GUIDS.BY_FILES)
            If dTABLE IsNot Nothing Then
                For II = 0 To (dTABLE.Count - 1)
                    If lvnewITEMS(0) IsNot Nothing Then
                        ReDim Preserve lvnewITEMS(lvnewITEMS.GetUpperBound(0) + 1)
                    End If
                    dRW = dTABLE.Item(II)

                    'far LEFT COLUMN = FILENAME FILESIZE
                    strELEMENT_IMAGE_ARRAY = dRW("FILENAME").ToString.Trim.Split(".")
                    ' Split returns at least one element, and the last one, lowercased, is taken
                    ' as the extension: "Scan.PDF" gives "pdf", and a name with no dot gives the
                    ' whole name.
                    If strELEMENT_IMAGE_ARRAY.Length > 0 Then
                        strFILE_TYPE_COURT_NAME = CStr(strELEMENT_IMAGE_ARRAY(strELEMENT_IMAGE_ARRAY.Length - 1)).ToLower
                        ' GetAssociatedProgram maps the extension to a key. With no key the
                        ' generic "FILES" image is used; otherwise the associated icon is added to
                        ' imgOVERVIEW under that key once, and later files with the same key reuse
                        ' it.
                        strELEMENT_IMAGE = GetAssociatedProgram(strFILE_TYPE_COURT_NAME)
                        If strELEMENT_IMAGE IsNot Nothing Then
                            If Not imgOVERVIEW.Images.ContainsKey(strELEMENT_IMAGE) Then
                                icoELEMENT = GetAssociatedIcon(strELEMENT_IMAGE)
                                If icoELEMENT IsNot Nothing Then
                                    imgOVERVIEW.Images.Add(strELEMENT_IMAGE, GetAssociatedIcon(strELEMENT_IMAGE))
                                    icoELEMENT = Nothing
                                End If
                            End If
                        Else
                            strELEMENT_IMAGE = "FILES"
                        End If
                    End If
                    strELEMENT_IMAGE_ARRAY = Nothing

                    TEXT_STRING = ""
                    ' FormatFileSize gets FILESIZE cast to Integer; its text is measured against
                    ' TEXT2 the same way as the file name.
                    TEXT_STRING = dRW("FILENAME").ToString.Trim & vbNewLine & _
                                    FormatFileSize(CType(dRW("FILESIZE"), Integer))
                    If dRW("FILENAME").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("FILENAME").ToString.Trim
                    If FormatFileSize(CType(dRW("FILESIZE"), Integer)).Length > TEXT2.Length Then TEXT2 = FormatFileSize(CType(dRW("FILESIZE"), Integer))

                    ' The image key chosen above, either the program key or "FILES", picks this
                    ' row's icon.
                    lvnewITEM = New ListViewItem(TEXT_STRING, strELEMENT_IMAGE)
                    lvnewITEM.Name = "FILES"
                    lvnewITEM.Group = Me.lstSEARCH.Groups.Item("GRP_FILES")
                    lvnewITEM.Tag = dRW("GUID")

                    '2ND COLUMN = CONDITION, TITLE
                    TEXT_STRING = ""
                    TEXT_STRING = dRW("CONDITION").ToString.Trim & vbNewLine & _
                                    dRW("TITLE").ToString.Trim
                    If dRW("CONDITION").ToString.Trim.Length > TEXT3.Length Then TEXT3 = dRW("CONDITION").ToString.Trim
                    If dRW("TITLE").ToString.Trim.Replace(vbNewLine, " ").Length > TEXT3.Length Then TEXT3 = dRW("TITLE").ToString.Trim.Replace(vbNewLine, " ")
                    ' Files, medicine entries and points in time all show condition, then title,
                    ' in column 1, and each feeds the title into TEXT3 with line breaks turned
                    ' into spaces.
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "FILES_RELS"

                    '3RD COLUMN = DATE, CONTENT
                    datDATE = CType(dRW("DATE"), DateTime)
                    TEXT_STRING = ""
                    If dRW("CONTENT").ToString.Trim.Replace(vbNewLine, " ").Length > 35 Then
                        TEXT_STRING = dRW("CONTENT").ToString.Trim.Replace(vbNewLine, " ").Substring(0, 35) & "..."
                    Else
                        TEXT_STRING = dRW("CONTENT").ToString.Trim.Replace(vbNewLine, " ")
                    End If

                    TEXT_STRING = datDATE.ToShortDateString() & vbNewLine & TEXT_STRING.Replace(vbNewLine, " ")
                    ' The file's third column reuses the subitem Name "ENTRY_DATE" that entry rows
                    ' use.
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "ENTRY_DATE"

                    lvnewITEMS(lvnewITEMS.GetUpperBound(0)) = lvnewITEM
                    lvnewITEM = Nothing
                Next
            End If
            dRW = Nothing
            dTABLE = Nothing

            'PITS
            dbFile_GetAllPITSFullInfoByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)
            ' Points in time show name and unit, condition and title, then a comment excerpt; the
            ' double-click handler opens each one through the entry that dbPIT gives for it.
            dTABLE = pSEARCHDB_INTABLE(sV.DATA.DB_Reader, eTABLETYPE_GUIDS.BY_PIT)
            If dTABLE IsNot Nothing Then

                Dim IB As Integer
                For IB = 0 To (dTABLE.Count - 1)
                    If lvnewITEMS(0) IsNot Nothing Then
                        ReDim Preserve lvnewITEMS(lvnewITEMS.GetUpperBound(0) + 1)
                    End If
                    dRW = dTABLE.Item(IB)

                    'far LEFT COLUMN = PIT_NAME PIT_UNIT
                    TEXT_STRING = ""
                    TEXT_STRING = dRW("PIT_NAME").ToString.Trim & vbNewLine & _
                                    dRW("PIT_UNIT").ToString.Trim
                    If dRW("PIT_NAME").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("PIT_NAME").ToString.Trim
                    If dRW("PIT_UNIT").ToString.Trim.Length > TEXT2.Length Then TEXT2 = dRW("PIT_UNIT").ToString.Trim

                    lvnewITEM = New ListViewItem(TEXT_STRING, "PIT")
                    lvnewITEM.Name = "PITS"
                    lvnewITEM.Group = Me.lstSEARCH.Groups.Item("GRP_PIT")
                    lvnewITEM.Tag = dRW("GUID")

                    'CONDITION, TITLE
                    TEXT_STRING = ""
                    TEXT_STRING = dRW("CONDITION").ToString.Trim & vbNewLine & _
                                    dRW("TITLE").ToString.Trim
                    If dRW("CONDITION").ToString.Trim.Length > TEXT3.Length Then TEXT3 = dRW("CONDITION").ToString.Trim
                    If dRW("TITLE").ToString.Trim.Replace(vbNewLine, " ").Length > TEXT3.Length Then TEXT3 = dRW("TITLE").ToString.Trim.Replace(vbNewLine, " ")
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "PITS_RELS"

                    'PIT_COMMENTS
                    TEXT_STRING = ""
                    ' Same 35-character rule as the CONTENT excerpts, with line breaks replaced
                    ' before the cut.
                    If dRW("PIT_COMMENTS").ToString.Trim.Replace(vbNewLine, " ").Length > 35 Then
                        TEXT_STRING = dRW("PIT_COMMENTS").ToString.Trim.Replace(vbNewLine, " ").Substring(0, 35) & "..."
                    Else
                        TEXT_STRING = dRW("PIT_COMMENTS").ToString.Trim.Replace(vbNewLine, " ")
                    End If
                    lvnewITEM.SubItems.Add(TEXT_STRING).Name = "PIT_COMMENTS"

                    lvnewITEMS(lvnewITEMS.GetUpperBound(0)) = lvnewITEM
                    lvnewITEM = Nothing
                Next
            End If
            dRW = Nothing
            dTABLE = Nothing

            ' Each pSEARCHDB_INTABLE call reads sV.DATA.DB_Reader right after the load call
            ' before it, so every load must come before its read. After the last read the shared
            ' data set is dropped, and any later reader sees Nothing until something loads it
            ' again.
            sV.DATA.DB_Reader = Nothing

            ' Reached only with at least one item, since the first row of any group fills slot 0.
            ' Layout is suspended and the window locked while the items are added and the columns
            ' sized, and both are released after DoEvents below.
            If lvnewITEMS(0) IsNot Nothing Then
                Me.SuspendLayout()
                LockWindowUpdate(Me.Handle)
                ' Rows appear in the order they were collected: conditions, entries, physicians,
                ' medicine entries, unused medicines, files, points in time, each in its own
                ' group.
                Me.lstSEARCH.Items.AddRange(lvnewITEMS)
                lvnewITEMS = Nothing

                ' AutoResizeColumns sizes every column to its content first. Columns 0 and 2 are
                ' then always overwritten, and column 1 is overwritten when TEXT3 is not empty.
                Me.lstSEARCH.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

                SEARCHFONT.Dispose()
                SEARCHFONT = New Font("Microsoft Sans Serif", 10)

                TEXT_WIDTH = TextRenderer.MeasureText(TEXT2, SEARCHFONT).Width
                ' Column 0 gets the measured width of the longest first-column part plus 21
                ' pixels.
                Me.lstSEARCH.Columns.Item(0).Width = TEXT_WIDTH + 21

                If TEXT3.Length > 0 Then
                    TEXT_WIDTH = TextRenderer.MeasureText(TEXT3, SEARCHFONT).Width
                    Me.lstSEARCH.Columns.Item(1).Width = TEXT_WIDTH
                End If
                ' Column 2 takes what is left: with lstSEARCH 600 pixels wide, column 0 at 200 and
                ' column 1 at 150, it gets 600 - (350 + 20) = 230.
                Me.lstSEARCH.Columns.Item(2).Width = Me.lstSEARCH.Width - (Me.lstSEARCH.Columns(0).Width + Me.lstSEARCH.Columns(1).Width + 20)
            Else
                ' No items were found, so the list stays empty as cleared at the start.
                Me.lstSEARCH.Items.Clear()
            End If
            SEARCHFONT.Dispose()
            SEARCHFONT = Nothing

            ' Pending window messages run here while the button is still disabled and the window
            ' still locked; the button is then enabled again whatever txtSEARCH holds.
            Application.DoEvents()
            btnSEARCH.Enabled = True
            Me.ResumeLayout()
            ' LockWindowUpdate with a zero handle releases the lock taken before the add.
            LockWindowUpdate(IntPtr.Zero)
            Cursor = Cursors.Default

        Catch ex As Exception
            ' The Catch restores the same state as the normal end: cursor, window lock, button and
            ' layout. Items collected so far are not added to the list.
            Cursor = Cursors.Default
            LockWindowUpdate(IntPtr.Zero)
            btnSEARCH.Enabled = True
            Me.ResumeLayout()
            ' The caption names the form and this method; the text adds the exception's source and
            ' the name of the method that threw.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region 'PROFILE: SEARCH - END------------------------------------------ DB SEARCH

    Private Sub txtSEARCH_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSEARCH.KeyPress
        ' Enter in the search box runs the search, even when the button is disabled for blank
        ' text; Convert.ToChar(Keys.Return) is carriage return, character 13. Setting Handled
        ' stops the key from reaching the text box.
        If e.KeyChar = Convert.ToChar(Keys.Return) Then
            pSEARCHDB()
            e.Handled = True
        End If
    End Sub

    Private Sub txtSEARCH_TextChanged(sender As Object, e As System.EventArgs) Handles txtSEARCH.TextChanged
        ' The button follows the trimmed text: "  " keeps it disabled and "a" enables it. Each
        ' state is only written when it changes.
        If txtSEARCH.Text.Trim.Length > 0 Then
            If btnSEARCH.Enabled = False Then btnSEARCH.Enabled = True
        Else
            If btnSEARCH.Enabled = True Then btnSEARCH.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same search as pressing Enter in txtSEARCH.
    ''' </summary>
    Private Sub btnSEARCH_Click(sender As Object, e As System.EventArgs) Handles btnSEARCH.Click
        pSEARCHDB()
    End Sub

    ''' <summary>
    ''' A double click opens the result by its Name, with the record GUID in its Tag: a topic is
    ''' selected, an entry is opened in its topic, a physician, medicine or point in time opens in
    ''' its editor, a file opens. A medicine row with related records (MEDICINE_RELS) is a medicine
    ''' entry; without them it is a medicine no entry uses.
    ''' </summary>
    Private Sub lstSEARCH_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstSEARCH.MouseDown
        Try
            ' MouseDown fires on every press, and e.Clicks is 2 on the second press of a double
            ' click; single presses do nothing.
            If e.Clicks <> 2 Then Exit Sub
            pWAIT_MOUSEUP(lstSEARCH)
            Dim LV_ITEM As ListViewItem = lstSEARCH.GetItemAt(e.X, e.Y)
            ' GetItemAt returns Nothing when the press is not on a row, such as empty space below
            ' the last item.
            If LV_ITEM Is Nothing Then Exit Sub
            ' Tag holds the GUID stored by pSEARCHDB; a Tag whose text is not a GUID throws and
            ' ends in the message box.
            Dim gITEM As New Guid(LV_ITEM.Tag.ToString)

            Select Case LV_ITEM.Name
                Case "CONDITION"
                    pSELECT_TOPIC_ENTRY(gITEM, Guid.Empty)
                Case "TOPIC"
                    ' An entry opens through its condition: dbEntry gives its CONDITION_GUID,
                    ' which selects the topic first and then the entry.
                    pSELECT_TOPIC_ENTRY(dbEntry(gITEM).CONDITION_GUID, gITEM)
                Case "PHYSICIAN"
                    Dim frm As New frmPHYSICIAN_AE
                    ' The physician GUID and the EDIT mode are placed in sV.PHYSICIAN_EVENTS
                    ' before the dialog opens; the form gets no arguments.
                    sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID = gITEM
                    sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.EDIT
                    frm.ShowDialog(Me)
                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here unless that already happened.
                    If Not frm.IsDisposed Then frm.Dispose()
                Case "MEDICINE"
                    ' MEDICINE_RELS is "" only for medicines with no entry; every medicine entry
                    ' row holds at least a line break there.
                    If LV_ITEM.SubItems("MEDICINE_RELS").Text <> "" Then
                        pMEDICINE_SELECT_EDIT(gITEM)
                    Else
                        Dim frm As New frmMEDICINE_AE
                        sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID = gITEM
                        sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.EDIT
                        frm.ShowDialog(Me)
                        If Not frm.IsDisposed Then frm.Dispose()
                    End If
                Case "FILES"
                    pFILES_OPENFILE(gITEM)
                Case "PITS"
                    ' A point in time is opened together with the entry that dbPIT gives for it.
                    pPIT_SELECT_EDIT(gITEM, dbPIT(gITEM).ENTRY_GUID)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the topic whose Tag is gCOND, which lists its entries, then the entry row whose Tag
    ''' is gENTRY, which opens that entry. Used to open records from the overview and the search.
    ''' </summary>
    Private Sub pSELECT_TOPIC_ENTRY(ByVal gCOND As Guid, ByVal gENTRY As Guid)
        ' Every item whose Tag matches is selected. The condition list is handled first so its
        ' selection can fill lstCOND_ITEMS before that list is searched.
        For Each LI As ListViewItem In lstCONDITIONS.Items
            If New Guid(LI.Tag.ToString) = gCOND Then
                LI.Selected = True
                LI.EnsureVisible()
            End If
        Next
        ' For a condition result gENTRY is Guid.Empty, so no entry row matches unless one carries
        ' an empty GUID, and only the topic ends up selected.
        For Each LI As ListViewItem In lstCOND_ITEMS.Items
            If New Guid(LI.Tag.ToString) = gENTRY Then
                ' An entry that is already selected raises no SelectedIndexChanged, so it is
                ' unselected first and opens again.
                LI.Selected = False
                LI.Selected = True
                LI.EnsureVisible()
            End If
        Next
    End Sub

    Private Sub tst_MAN_SEARCH_Click(sender As Object, e As System.EventArgs) Handles tst_MAN_SEARCH.Click
        ' The search panel is shown only after pAuthenticate accepts the selected person;
        ' otherwise nothing changes.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            pSHOWPROFILE(ePANEL_PROFILE.SEARCH)
        End If
    End Sub

    Private Sub mnuCHILDREN_OPENFILE_Click(sender As Object, e As System.EventArgs) Handles mnuCHILDREN_OPENFILE.Click
        ' -1 means no selected row was found, and then no file is opened.
        Dim itmIND As Integer = -1
        Dim intCNT_ITEMS As Integer
        ' ENTRYCHILDREN_FILES_CALLER tells which list the context menu was opened from; for any
        ' other value the click does nothing.
        If ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTENTRYCHILDREN Then
            ' Only the first selected row is used; with several rows selected, the rest are
            ' ignored.
            For intCNT_ITEMS = 0 To Me.lstENTRYCHILDREN.Items.Count - 1
                If Me.lstENTRYCHILDREN.Items.Item(intCNT_ITEMS).Selected Then
                    itmIND = intCNT_ITEMS
                    Exit For
                End If
            Next

            If itmIND <> -1 Then
                ' The row's Tag is parsed as the file's GUID for pFILES_OPENFILE.
                pFILES_OPENFILE(New Guid(Me.lstENTRYCHILDREN.Items.Item(itmIND).Tag.ToString))
            End If

        ElseIf ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTCOND_ITEMS Then
            For intCNT_ITEMS = 0 To Me.lstCOND_ITEMS.Items.Count - 1
                If Me.lstCOND_ITEMS.Items.Item(intCNT_ITEMS).Selected Then
                    itmIND = intCNT_ITEMS
                    Exit For
                End If
            Next

            If itmIND <> -1 Then
                pFILES_OPENFILE(New Guid(Me.lstCOND_ITEMS.Items.Item(itmIND).Tag.ToString))
            End If

        End If
    End Sub

    Private Sub lstCONDITIONS_AfterLabelEdit(sender As Object, e As System.Windows.Forms.LabelEditEventArgs) Handles lstCONDITIONS.AfterLabelEdit
        Dim itmIND As Integer = -1
        Dim intCNT_ITEMS As Integer
        Dim sTOPIC As New sTOPIC_TYPE

        Try
            ' Cleared first: a name that is refused reopens the edit below, and BeforeLabelEdit
            ' sets the flag again for it.
            Me.CONDITION_ITEM_LABEL_EDIT = False
            'OBTAIN itmIND
            If Me.lstCONDITIONS.Items.Count > 0 Then
                ' The renamed topic is taken to be the first selected row; with nothing selected
                ' the edit is cancelled below.
                For intCNT_ITEMS = 0 To Me.lstCONDITIONS.Items.Count - 1
                    If Me.lstCONDITIONS.Items.Item(intCNT_ITEMS).Selected Then
                        itmIND = intCNT_ITEMS
                        Exit For
                    End If
                Next
            End If

            ' Label is Nothing when the edit was cancelled, and then nothing is written and no
            ' message shown. Accepted names are 1 to 100 characters long: 100 passes, 101 is
            ' refused.
            If itmIND <> -1 Then
                'RETURN IF DOES NOT PASS SQL REQUIREMENTS
                If e.Label IsNot Nothing Then
                    If e.Label.Length > 0 Then
                        If e.Label.Length < 101 Then
                            '================================================== UPDATE DB BY GUID
                            sTOPIC = dbCondition(New Guid(Me.lstCONDITIONS.Items.Item(itmIND).Tag.ToString)) 'GET DB DATA
                            sTOPIC.CONDITION_NAME = e.Label 'UPDATE DB DATA
                            dbCondition(New Guid(Me.lstCONDITIONS.Items.Item(itmIND).Tag.ToString)) = sTOPIC 'SET DB DATA
                            '--------------------------------------------------
                            'CLEANUP
                            sTOPIC = Nothing
                            '================================================== UPDATE DB BY GUID
                            If sV.CUR_OTHER.CONDITION_UPDATE_SUCCESS = False Then
                                ' When sV.CUR_OTHER.CONDITION_UPDATE_SUCCESS reports a failed
                                ' write, the edit is cancelled and the old label stays.
                                e.CancelEdit = True
                            End If
                        Else
                            ' The label is reverted, the message gives the reason, and BeginEdit
                            ' reopens editing on the same row so the name can be entered again.
                            e.CancelEdit = True
                            MessageBox.Show(pDisplayText("Invalid condition name, length cannot exceed 100 characters. Please try again.", 305), _
                                            pDisplayText("Condition name edit", 76), _
                                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.lstCONDITIONS.Items.Item(itmIND).BeginEdit()
                        End If
                    Else
                        e.CancelEdit = True
                        MessageBox.Show(pDisplayText("Invalid condition name, it cannot be blank. Please try again.", 306), _
                                        pDisplayText("Condition name edit", 76), _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.lstCONDITIONS.Items.Item(itmIND).BeginEdit()
                    End If
                End If
            Else
                e.CancelEdit = True
            End If
        Catch ex As Exception
            ' After an error the edit is cancelled and CONDITION_ITEM_LABEL_EDIT is set back to
            ' True, whereas the normal path leaves it cleared.
            sTOPIC = Nothing
            e.CancelEdit = True
            Me.CONDITION_ITEM_LABEL_EDIT = True
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub lstCONDITIONS_BeforeLabelEdit(sender As Object, e As System.Windows.Forms.LabelEditEventArgs) Handles lstCONDITIONS.BeforeLabelEdit
        ' The flag stays True while a topic label is being edited; AfterLabelEdit clears it when
        ' the edit ends.
        Me.CONDITION_ITEM_LABEL_EDIT = True
    End Sub

End Class
