' Fills the main form's list views for the selected person. pOVERVIEW_LOAD runs three person-level
' queries in turn (future appointments, current medicine, active points in time), reading each
' from sV.DATA.DB_Reader and closing it before the next query. It collects all rows into one
' array, adds a placeholder to any group with no rows, and sizes the columns from the longest
' texts it saw. lstMAIN_MouseDown reads back the Name, Tag and subitem Name values that
' pOVERVIEW_LOAD stored, to open the item under a double click. pMAINPAGE_LOAD runs only after
' pAuthenticate succeeds; it lists the selected condition's entries and files in lstCOND_ITEMS,
' reading every result set of each query.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Drawing

Imports System.Data.SqlServerCe

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region "Fields"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds every overview row into sLVITEM_OVERVIEW_APP_ITEM and adds them all with one
    ''' AddRange. Despite their names, dAPP_DATE and sCOND_NAME hold the longest texts found so far
    ''' for the first and second columns, and they set the column widths at the end.
    ''' </summary>
    Private Sub pOVERVIEW_LOAD()
        Dim bHasRecords, bIsWithin1Week As Boolean
        Dim oDateDiff As clsDateDifference
        Dim fTEXT As Font = New Font("Microsoft Sans Serif", 10)
        Dim sTOPIC As modVAR.sTOPIC_TYPE = Nothing
        Dim item As ListViewItem
        Dim sKey, sDateAuth, sSelPerson, sDisplayText As String

        Dim sLVITEM_OVERVIEW_APP_ITEM() As ListViewItem

        Dim sMEDNAME, sPIT_TEXT As String

        Dim dAPP_DATE As String = ""

        Dim sCOND_NAME As String = ""

        Dim dDate, dDate2 As Date

        Dim mySIZE As Size

        Try
            ' Skip the reload when the overview panel already shows the selected person, unless a
            ' record was changed since (MAINOVERVIEW_REFRESH).
            If sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.OVERVIEW AndAlso
                 sV.CUR_OTHER.SELECTED_ENTRY_PANEL_PERSON = sV.CUR_GUID.SELECTED_PERSON_GUID AndAlso
                 Not sV.CUR_OTHER.MAINOVERVIEW_REFRESH Then

                Return

            End If
            ' The flag is cleared before loading, so a later change must set it again to get the
            ' next call past the check above.
            sV.CUR_OTHER.MAINOVERVIEW_REFRESH = False

            lstMAIN.Items.Clear()
            ' The array starts with one empty slot. A row grows it only when slot 0 is already
            ' filled, so the first item lands at index 0 and each later one at the new upper
            ' bound. After the appointment section, slot 0 always holds either a row or the
            ' placeholder.
            ReDim sLVITEM_OVERVIEW_APP_ITEM(0)
            dbEntry_GetAllFutAppByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)

            bHasRecords = False
            If Not sV.DATA.DB_Reader Is Nothing Then
                Do While sV.DATA.DB_Reader.Read
                    bHasRecords = True
                    If Not sLVITEM_OVERVIEW_APP_ITEM(0) Is Nothing Then ReDim Preserve sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0) + 1)

                    ' The date is rebuilt from its year, month and day alone, which drops the time
                    ' of day. The difference below is therefore counted from midnight of the
                    ' appointment day, and the time is added back only for near appointments.
                    sDateAuth = DateTime.Parse(sV.DATA.DB_Reader.Item("DATE").ToString.Trim).Year &
                                    "-" &
                                    DateTime.Parse(sV.DATA.DB_Reader.Item("DATE").ToString.Trim).Month &
                                    "-" &
                                    DateTime.Parse(sV.DATA.DB_Reader.Item("DATE").ToString.Trim).Day


                    dDate = Convert.ToDateTime(sDateAuth)
                    sDateAuth = dDate.ToString("ddd, dd MMM yyyy")
                    ' The difference is taken from a date parsed back out of the formatted display
                    ' string, which still carries only the day.
                    oDateDiff = New clsDateDifference(Date.Now, Convert.ToDateTime(sDateAuth))
                    bIsWithin1Week = False

                    ' Chooses the relative wording, largest unit first. Any whole year gives the
                    ' year text. Under a month, more than one week gives the week count, exactly
                    ' one week adds any leftover days, and less than a week gives today, tomorrow
                    ' or the day count. For example, Weeks = 1 and Days = 3 reads "in 1 week and 3
                    ' days".
                    If oDateDiff.Years > 0 Then
                        sDisplayText = pDisplayText("longer than a year", 17)

                    ElseIf oDateDiff.Months = 0 Then

                        If oDateDiff.Weeks > 1 Then
                            sDisplayText = pDisplayText("in about % weeks", 18).Replace(P, oDateDiff.Weeks.ToString)

                        ElseIf oDateDiff.Weeks = 1 Then
                            ' One week plus some days still counts as near, so these rows also get
                            ' the time of day and the highlight colour.
                            bIsWithin1Week = True
                            If oDateDiff.Days > 0 Then
                                sDisplayText = pDisplayText("in 1 week and % days", 19).Replace(P, oDateDiff.Days.ToString)
                            Else
                                sDisplayText = pDisplayText("in 1 week", 21)
                            End If

                        Else
                            If oDateDiff.Days = 0 Then
                                sDisplayText = pDisplayText("today", 22)

                            ElseIf oDateDiff.Days = 1 Then
                                sDisplayText = pDisplayText("tomorrow", 164)

                            Else
                                sDisplayText = pDisplayText("in % days", 23).Replace(P, oDateDiff.Days.ToString)

                            End If
                            bIsWithin1Week = True
                        End If

                    ElseIf oDateDiff.Months = 1 Then
                        sDisplayText = pDisplayText("in approx. 1 month", 24)

                    Else
                        sDisplayText = pDisplayText("in approx. % months", 25).Replace(P, oDateDiff.Months.ToString)

                    End If

                    ' Near appointments take their time from the raw DATE value, because sDateAuth
                    ' holds only the day. Other appointments show the day and the relative text
                    ' only.
                    If bIsWithin1Week Then

                        dDate2 = Convert.ToDateTime(sV.DATA.DB_Reader.Item("DATE"))
                        sDateAuth = sDateAuth &
                                        " " &
                                        pDisplayText("at", 26) &
                                        " " &
                                        dDate2.ToShortTimeString &
                                        " (" &
                                        sDisplayText & ")"
                    Else
                        sDateAuth = sDateAuth & " (" & sDisplayText & ")"

                    End If

                    sSelPerson = Decrypt(sV.DATA.DB_Reader.Item("TITLE"))
                    ' Titles longer than 40 characters are cut to 40 and followed by an ellipsis,
                    ' which keeps the first column narrow.
                    If sSelPerson.Length > 40 Then sSelPerson = sSelPerson.Substring(0, 40) & "..."

                    ' Each line of the two-line cell is compared on its own, because the column
                    ' width is later measured from this single stored string.
                    If sDateAuth.Length > dAPP_DATE.Length Then dAPP_DATE = sDateAuth

                    If sSelPerson.Length > dAPP_DATE.Length Then dAPP_DATE = sSelPerson

                    sKey = sDateAuth & Environment.NewLine & sSelPerson

                    If bIsWithin1Week Then
                        item = New ListViewItem(New String(sKey.ToArray), "APP!")

                    Else
                        item = New ListViewItem(New String(sKey.ToArray), "APP")

                    End If
                    item.Name = "APPDATE"
                    item.Group = lstMAIN.Groups("GRP_APPUPCOMING")
                    ' Tag holds "GUID|condition name". lstMAIN_MouseDown splits it at the first
                    ' "|" to find the topic and the entry.
                    item.Tag = sV.DATA.DB_Reader.Item("GUID").ToString & "|" & Decrypt(sV.DATA.DB_Reader.Item("CONDITION"))

                    If bIsWithin1Week Then item.ForeColor = Color.MediumVioletRed

                    ' The second column shows the condition above the appointment name. Whichever
                    ' of the two lines is longer becomes the sCOND_NAME candidate.
                    sKey = Decrypt(sV.DATA.DB_Reader.Item("CONDITION")) &
                                    vbNewLine &
                                    Decrypt(sV.DATA.DB_Reader.Item("NAME"))

                    If Decrypt(sV.DATA.DB_Reader.Item("CONDITION")).Length > sCOND_NAME.Length Then sCOND_NAME = Decrypt(sV.DATA.DB_Reader.Item("CONDITION"))
                    If Decrypt(sV.DATA.DB_Reader.Item("NAME")).Length > sCOND_NAME.Length Then sCOND_NAME = Decrypt(sV.DATA.DB_Reader.Item("NAME"))
                    item.SubItems.Add(sKey).Name = "TOPIC_PHYS"

                    sSelPerson = Decrypt(sV.DATA.DB_Reader.Item("MEDINSTITUTE_NAME")) &
                                    vbNewLine &
                                    Decrypt(sV.DATA.DB_Reader.Item("TEL"))

                    item.SubItems.Add(sSelPerson).Name = "INST_TEL"


                    sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0)) = item
                    item = Nothing
                    oDateDiff = Nothing

                Loop
                ' The reader is closed and the shared field cleared because the next db call
                ' reuses sV.DATA.DB_Reader.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing

            End If

            ' With no rows, or no reader, a NOAPP placeholder fills the group instead. The
            ' double-click handler only acts on APPDATE, MEDNAME and PITNAME, so it ignores the
            ' placeholder.
            If Not bHasRecords Then
                item = New ListViewItem(New String(pDisplayText("No upcoming appointments found.", 27).ToArray), "APP")
                item.Name = "NOAPP"
                item.Group = lstMAIN.Groups("GRP_APPUPCOMING")
                item.Tag = item.Name
                ' No appointment text was recorded, so the placeholder text becomes the first
                ' width candidate outright.
                dAPP_DATE = item.Text

                If Not sLVITEM_OVERVIEW_APP_ITEM(0) Is Nothing Then ReDim Preserve sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0) + 1)
                sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0)) = item
                item = Nothing

            End If

            ' Current medicine rows are added to the same array, after the appointment items.
            dbMedicineEntries_GetAllCurMedByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)

            bHasRecords = False
            If Not sV.DATA.DB_Reader Is Nothing Then
                Do While sV.DATA.DB_Reader.Read
                    bHasRecords = True
                    If Not sLVITEM_OVERVIEW_APP_ITEM(0) Is Nothing Then ReDim Preserve sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0) + 1)

                    ' The first line is the medicine name. The second is the concentration, with
                    ' the type in brackets only when MEDTYPE is not null and decrypts to non-empty
                    ' text.
                    sSelPerson = Decrypt(sV.DATA.DB_Reader.Item("CONCENTRATION"))
                    If sV.DATA.DB_Reader.Item("MEDTYPE") IsNot DBNull.Value Then
                        If Not String.IsNullOrEmpty(Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE"))) Then
                            sSelPerson = sSelPerson & " (" & Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE")) & ")"
                        End If
                    End If
                    sSelPerson = Decrypt(sV.DATA.DB_Reader.Item("NAME")) &
                                    vbNewLine &
                                    sSelPerson

                    item = New ListViewItem(New String(sSelPerson.ToArray), "PILL")
                    item.Name = "MEDNAME"
                    item.Group = lstMAIN.Groups("GRP_MED")
                    ' Tag holds the medicine GUID, which the double-click handler passes to
                    ' pMEDICINE_SELECT_EDIT.
                    item.Tag = sV.DATA.DB_Reader.Item("GUID").ToString

                    ' The condition name comes from dbCondition, looked up by the row's
                    ' CONDITION_GUID for each medicine.
                    Dim gCondGuid As Guid = New Guid(sV.DATA.DB_Reader.Item("CONDITION_GUID").ToString)
                    sTOPIC = dbCondition(gCondGuid)

                    ' UNIT may be null. In that case the dose line reads "quantity - schedule"
                    ' instead of "quantity unit - schedule".
                    If sV.DATA.DB_Reader.Item("UNIT") IsNot DBNull.Value Then
                        sMEDNAME = sTOPIC.CONDITION_NAME &
                                    vbNewLine &
                                    Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) &
                                    " " &
                                    Decrypt(sV.DATA.DB_Reader.Item("UNIT")) &
                                    " - " &
                                    Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE"))
                    Else
                        sMEDNAME = sTOPIC.CONDITION_NAME &
                                    vbNewLine &
                                    Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) &
                                    " - " &
                                    Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE"))
                    End If

                    ' The second-column width candidates here are the condition name and the
                    ' schedule, not the whole dose line.
                    If sTOPIC.CONDITION_NAME.Length > sCOND_NAME.Length Then sCOND_NAME = sTOPIC.CONDITION_NAME
                    If Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE")).Length > sCOND_NAME.Length Then sCOND_NAME = Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE"))

                    sTOPIC = Nothing
                    item.SubItems.Add(sMEDNAME).Name = "CONDGUID"

                    ' A start date still ahead of now means the prescription has not begun. The
                    ' row is coloured, and its comments cell shows the start date and relative
                    ' wording in place of the stored comments.
                    dDate = Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE"))
                    If dDate > Date.Now Then
                        oDateDiff = New clsDateDifference(Date.Now, dDate)

                        If oDateDiff.Years > 0 Then
                            sDisplayText = pDisplayText("longer than a year", 17)

                        ElseIf oDateDiff.Months = 0 Then

                            If oDateDiff.Weeks > 1 Then
                                sDisplayText = pDisplayText("in about % weeks", 18).Replace(P, oDateDiff.Weeks.ToString)

                            ElseIf oDateDiff.Weeks = 1 Then
                                bIsWithin1Week = True
                                If oDateDiff.Days > 0 Then
                                    sDisplayText = pDisplayText("in 1 week and % days", 19).Replace(P, oDateDiff.Days.ToString)
                                Else
                                    sDisplayText = pDisplayText("in 1 week", 21)
                                End If

                            Else
                                If oDateDiff.Days = 0 Then
                                    sDisplayText = pDisplayText("today", 22)

                                ElseIf oDateDiff.Days = 1 Then
                                    sDisplayText = pDisplayText("tomorrow", 164)

                                Else
                                    sDisplayText = pDisplayText("in % days", 23).Replace(P, oDateDiff.Days.ToString)

                                End If
                                bIsWithin1Week = True
                            End If

                        ElseIf oDateDiff.Months = 1 Then
                            sDisplayText = pDisplayText("in 1 month", 24)

                        Else
                            sDisplayText = pDisplayText("in about % months", 25).Replace(P, oDateDiff.Months.ToString)

                        End If

                        item.ForeColor = Color.MediumVioletRed
                        item.SubItems.Add(pDisplayText("Prescription start date", 28) & ": " & dDate.ToLongDateString & vbNewLine & pDisplayText("From today", 29) & ": " & sDisplayText).Name = "COMMENTS"


                        oDateDiff = Nothing

                    ElseIf sV.DATA.DB_Reader.Item("COMMENTS") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(Decrypt(sV.DATA.DB_Reader.Item("COMMENTS"))) Then
                        ' Otherwise the stored comments appear only when they are present and
                        ' non-empty. No third cell is added when neither case applies.
                        item.SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("COMMENTS"))).Name = "COMMENTS"

                    End If

                    sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0)) = item
                    item = Nothing
                    oDateDiff = Nothing

                Loop
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing

            End If

            If Not bHasRecords Then
                item = New ListViewItem(New String(pDisplayText("No current medicine use found.", 30).ToArray), "PILL")
                item.Name = "NOAPP"
                item.Group = lstMAIN.Groups("GRP_MED")
                item.Tag = item.Name
                ' Unlike the appointment placeholder, this one replaces the first-column candidate
                ' only when its text is longer.
                If item.Text.Length > dAPP_DATE.Length Then dAPP_DATE = item.Text

                If Not sLVITEM_OVERVIEW_APP_ITEM(0) Is Nothing Then ReDim Preserve sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0) + 1)
                sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0)) = item
                item = Nothing

            End If

            ' Active points in time follow the medicine rows in the same array.
            dbPIT_GetAllActiveByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)

            bHasRecords = False
            If Not sV.DATA.DB_Reader Is Nothing Then
                Do While sV.DATA.DB_Reader.Read

                    bHasRecords = True
                    If Not sLVITEM_OVERVIEW_APP_ITEM(0) Is Nothing Then ReDim Preserve sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0) + 1)

                    ' The first line is the name; the second is "in" followed by the unit.
                    sPIT_TEXT =
                                    Decrypt(sV.DATA.DB_Reader.Item("PIT_NAME")) &
                                    vbNewLine &
                                    pDisplayText("in", 31) &
                                    " " &
                                    Decrypt(sV.DATA.DB_Reader.Item("PIT_UNIT"))

                    item = New ListViewItem(New String(sPIT_TEXT.ToArray), "PIT")
                    item.Name = "PITNAME"
                    item.Group = lstMAIN.Groups("GRP_PIT")
                    item.Tag = sV.DATA.DB_Reader.Item("GUID").ToString

                    ' The name's length is compared, but the full two-line text is stored.
                    ' MeasureText later reports the width of the widest line.
                    If Decrypt(sV.DATA.DB_Reader.Item("PIT_NAME")).ToString.Length > dAPP_DATE.Length Then dAPP_DATE = item.Text

                    sPIT_TEXT =
                                    Decrypt(sV.DATA.DB_Reader.Item("CONDITION")) &
                                    vbNewLine &
                                    Decrypt(sV.DATA.DB_Reader.Item("TITLE"))

                    ' The subitem's Name, not a Tag, stores ENTRY_GUID. lstMAIN_MouseDown reads
                    ' SubItems(1).Name to open the entry, so this cell must stay the first
                    ' subitem.
                    item.SubItems.Add(sPIT_TEXT).Name = sV.DATA.DB_Reader.Item("ENTRY_GUID").ToString

                    If Decrypt(sV.DATA.DB_Reader.Item("CONDITION")).ToString.Length > sCOND_NAME.Length Then sCOND_NAME = Decrypt(sV.DATA.DB_Reader.Item("CONDITION"))
                    If Decrypt(sV.DATA.DB_Reader.Item("TITLE")).ToString.Length > sCOND_NAME.Length Then sCOND_NAME = Decrypt(sV.DATA.DB_Reader.Item("TITLE"))

                    ' PIT_COMMENTS becomes a further cell only when it is not null and decrypts to
                    ' non-empty text.
                    If sV.DATA.DB_Reader.Item("PIT_COMMENTS") IsNot DBNull.Value Then
                        sPIT_TEXT = Decrypt(sV.DATA.DB_Reader.Item("PIT_COMMENTS"))
                        If Not String.IsNullOrEmpty(sPIT_TEXT) Then item.SubItems.Add(sPIT_TEXT).Name = "PITCOMMENTS"
                    End If


                    sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0)) = item
                    item = Nothing

                    oDateDiff = Nothing

                Loop
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing

            End If

            If Not bHasRecords Then
                item = New ListViewItem(New String(pDisplayText("No active points in time found.", 32).ToArray), "PIT")
                item.Name = "NOAPP"
                item.Group = lstMAIN.Groups("GRP_PIT")
                item.Tag = item.Name
                If item.Text.Length > dAPP_DATE.Length Then dAPP_DATE = item.Text

                If Not sLVITEM_OVERVIEW_APP_ITEM(0) Is Nothing Then ReDim Preserve sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0) + 1)
                sLVITEM_OVERVIEW_APP_ITEM(sLVITEM_OVERVIEW_APP_ITEM.GetUpperBound(0)) = item
                item = Nothing

            End If

            ' Layout stays suspended while items are added and columns resized. The catch block
            ' also resumes layout, so an error cannot leave it suspended.
            SuspendLayout()

            If Not sLVITEM_OVERVIEW_APP_ITEM(0) Is Nothing Then

                lstMAIN.Items.AddRange(sLVITEM_OVERVIEW_APP_ITEM)
                sLVITEM_OVERVIEW_APP_ITEM = Nothing
                ' AutoResizeColumns runs first, and the widths are then overwritten from measured
                ' text, because each cell holds two lines.
                lstMAIN.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

                fTEXT.Dispose()
                fTEXT = New Font("Microsoft Sans Serif", 10)
                mySIZE = TextRenderer.MeasureText(dAPP_DATE, fTEXT)

                ' The first column gets its measured text width plus 15 pixels.
                lstMAIN.Columns(0).Width = mySIZE.Width + 15

                ' When no second-column text was recorded, the second column keeps its auto-sized
                ' width.
                If sCOND_NAME.Length > 0 Then
                    mySIZE = TextRenderer.MeasureText(sCOND_NAME, fTEXT)

                    lstMAIN.Columns(1).Width = mySIZE.Width

                End If

                ' The third column takes the remaining width, less 20 pixels. For example, a list
                ' 800 wide with first columns of 215 and 250 gives the third column 315.
                lstMAIN.Columns(2).Width = lstMAIN.Width - (lstMAIN.Columns(0).Width + lstMAIN.Columns(1).Width + 20)

            Else
                lstMAIN.Items.Clear()

            End If
            ResumeLayout()

            fTEXT.Dispose()
            fTEXT = Nothing


        Catch ex As Exception
            ' Releases the font and the shared reader so the next query does not meet an open
            ' reader. The error is then shown with the form and method name as the caption.
            sTOPIC = Nothing
            If fTEXT IsNot Nothing Then fTEXT.Dispose()
            If sV.DATA.DB_Reader IsNot Nothing Then
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
            Me.ResumeLayout()
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' A double click opens the item: an appointment selects its topic (by the name after "|" in
    ''' the Tag) and then the entry (by the GUID before it); current medicine and points in time
    ''' open their editors. An edit that changed a record reloads the overview.
    ''' </summary>
    Private Sub lstMAIN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMAIN.MouseDown
        Try
            ' Only a double click, with Clicks equal to 2, opens an item.
            If e.Clicks <> 2 Then Return
            pWAIT_MOUSEUP(lstMAIN)
            Dim LV_ITEM As ListViewItem = lstMAIN.GetItemAt(e.X, e.Y)
            ' A double click on empty space finds no item and does nothing.
            If LV_ITEM Is Nothing Then Return

            If LV_ITEM.Name = "APPDATE" Then
                ' Splitting with a count of 2 keeps any "|" inside the condition name in the
                ' second part; the GUID text before it contains none.
                Dim sTAG() As String = LV_ITEM.Tag.ToString.Split(New Char() {"|"c}, 2)
                ' The topic is found by matching an lstCONDITIONS item's text to the stored
                ' condition name. If none matches, nothing opens.
                For Each LI As ListViewItem In lstCONDITIONS.Items
                    If LI.Text = sTAG(1) Then
                        pSELECT_TOPIC_ENTRY(New Guid(LI.Tag.ToString), New Guid(sTAG(0)))
                        Exit For
                    End If
                Next
            ElseIf LV_ITEM.Name = "MEDNAME" Then
                pMEDICINE_SELECT_EDIT(New Guid(LV_ITEM.Tag.ToString))
            ElseIf LV_ITEM.Name = "PITNAME" Then
                ' The entry GUID comes from the Name that pOVERVIEW_LOAD gave the first subitem.
                pPIT_SELECT_EDIT(New Guid(LV_ITEM.Tag.ToString), New Guid(LV_ITEM.SubItems(1).Name))
            End If

            If sV.CUR_OTHER.MAINOVERVIEW_REFRESH Then pSHOWPROFILE(ePANEL_PROFILE.OVERVIEW)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is loaded unless pAuthenticate returns True. bLOADING_RECS stays True while the list
    ''' is built, and the catch block also resets it so an error cannot leave it set.
    ''' </summary>
    Private Sub pMAINPAGE_LOAD()
        Dim bIsReading As Boolean = True
        Dim bIsInFuture As Boolean = False
        Dim iCOMP As Integer
        Dim sitem As ListViewItem
        Dim sITEM_ARRAY() As ListViewItem
        Dim sSTR, sUPCOMING_APP As String

        Try

            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                bLOADING_RECS = True

                dbEntry_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_CONDITION, sV.CUR_GUID.SELECTED_CONDITION_GUID)
                If Not sV.DATA.DB_Reader Is Nothing Then
                    lstCOND_ITEMS.Items.Clear()
                    ReDim sITEM_ARRAY(0)

                    ' The outer loop walks every result set through NextResult, and the inner loop
                    ' reads the rows of each set.
                    Do While bIsReading
                        Do While sV.DATA.DB_Reader.Read

                            If Not sITEM_ARRAY(0) Is Nothing Then ReDim Preserve sITEM_ARRAY(sITEM_ARRAY.GetUpperBound(0) + 1)

                            ' The date text is year-month-day without leading zeros and without
                            ' the time, so month 3 and day 7 end in "-3-7".
                            sSTR = DateTime.Parse(sV.DATA.DB_Reader.Item("DATE").ToString.Trim).Year &
                                        "-" &
                                        DateTime.Parse(sV.DATA.DB_Reader.Item("DATE").ToString.Trim).Month &
                                        "-" &
                                        DateTime.Parse(sV.DATA.DB_Reader.Item("DATE").ToString.Trim).Day

                            ' Midnight of the entry's day is compared with now, so once the day
                            ' has begun an entry dated today counts as past and goes to
                            ' GRP_ENTRIES. Only later days, or a comparison at exactly midnight,
                            ' go to GRP_UPCOMING.
                            iCOMP = Date.Compare(Convert.ToDateTime(sSTR), Date.Now)

                            If iCOMP < 0 Then
                                bIsInFuture = False
                            Else
                                bIsInFuture = True
                            End If

                            sUPCOMING_APP = sSTR & " - " & Decrypt(sV.DATA.DB_Reader.Item("TITLE"))

                            sitem = New ListViewItem(New String(sUPCOMING_APP.ToArray))
                            sitem.Name = "ENTRY"

                            If bIsInFuture Then
                                sitem.Group = lstCOND_ITEMS.Groups("GRP_UPCOMING")
                            Else
                                sitem.Group = lstCOND_ITEMS.Groups("GRP_ENTRIES")
                            End If

                            sitem.Tag = sV.DATA.DB_Reader.Item("GUID").ToString

                            sITEM_ARRAY(sITEM_ARRAY.GetUpperBound(0)) = sitem
                            sitem = Nothing

                        Loop
                        bIsReading = sV.DATA.DB_Reader.NextResult

                    Loop

                    ' Files join the same array after the entries, in their own group. The slot-0
                    ' rule still applies, so with no entries the first file lands at index 0.
                    dbFile_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_CONDITION, sV.CUR_GUID.SELECTED_CONDITION_GUID)
                    bIsReading = True
                    Do While bIsReading
                        Do While sV.DATA.DB_Reader.Read

                            If Not sITEM_ARRAY(0) Is Nothing Then ReDim Preserve sITEM_ARRAY(sITEM_ARRAY.GetUpperBound(0) + 1)

                            sitem = New ListViewItem(New String(Decrypt(sV.DATA.DB_Reader.Item("FILENAME")).ToArray))
                            sitem.Name = "FILE"
                            sitem.Group = lstCOND_ITEMS.Groups("GRP_FILES")

                            sitem.Tag = sV.DATA.DB_Reader.Item("GUID").ToString

                            sITEM_ARRAY(sITEM_ARRAY.GetUpperBound(0)) = sitem
                            sitem = Nothing

                        Loop
                        bIsReading = sV.DATA.DB_Reader.NextResult

                    Loop

                    ' The array is added only when at least one entry or file was read; otherwise
                    ' the list stays cleared.
                    If Not sITEM_ARRAY(0) Is Nothing Then lstCOND_ITEMS.Items.AddRange(sITEM_ARRAY)
                    sITEM_ARRAY = Nothing
                    sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing

                Else
                    lstCOND_ITEMS.Items.Clear()

                End If
                ' Cleared on the normal path; the catch block clears it when loading fails.
                bLOADING_RECS = False

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            bLOADING_RECS = False
        End Try

    End Sub
#End Region

End Class
