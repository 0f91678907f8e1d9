Imports System.Drawing
Imports System.Reflection

''' <summary>
''' The main window's topic, entry, overview and search jobs, on the program's own frmMAIN opened
''' on a database made by modDB. Mouse actions go through the lists' own On... methods, except
''' where a fault under Mono only happens with real X input (Pointer).
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' These hold the Guids of the person, topic, physician and entry that OnMain's setup creates.
    ''' They are set before prepare runs, so prepare actions and tests can refer to them.
    ''' </summary>
    Private Shared P, C, PH, E As Guid

    ''' <summary>
    ''' Ann (default person) with topic Asthma, physician Dr Who and entry Visit (today 14:30), then
    ''' prepare; opens frmMAIN as the program does and runs test. handler answers dialogs first.
    ''' </summary>
    Private Shared Sub OnMain(prepare As Action, test As Action(Of frmMAIN, DialogDriver), Optional handler As Func(Of Form, Boolean) = Nothing)
        ' The order matters. The person is made and set as default first, the topic and physician
        ' are made under that person, and the entry links all three. prepare runs last, so it can
        ' use every Guid.
        OnMainWindow(Sub()
                         P = NewPerson("Ann")
                         dbPerson_SetDefault(P)
                         C = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = P, .CONDITION_NAME = "Asthma"}, True)
                         PH = dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = P, .NAME = "Dr Who"}, True)
                         ' AddHours(14.5) puts the entry at a time of day rather than at midnight.
                         ' AdvancedOverview_OnlyThisDate needs that time to show that a one-day
                         ' filter still finds the entry.
                         E = dbEntry_Create(New sENTRY_TYPE With {.PERSON_GUID = P, .CONDITION_GUID = C, .PHYSICIAN_GUID = PH, .TITLE = "Visit", .eDATE = Date.Today.AddHours(14.5)}, True)
                         If prepare IsNot Nothing Then prepare()
                     End Sub, test, handler)
    End Sub

    Private Shared Function Topic(f As frmMAIN, g As Guid) As ListViewItem
        ' The topic list is reached through a non-public instance property of frmMAIN. If that
        ' property is renamed, GetProperty returns Nothing and GetValue throws.
        Dim lst = CType(GetType(frmMAIN).GetProperty("lstCONDITIONS", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ListView)
        ' Items are matched by comparing the text of each Tag with the text of the Guid.
        ' FirstOrDefault returns Nothing when no item matches, which DeletingATopic uses to check
        ' that the topic is gone.
        Return lst.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Tag.ToString = g.ToString)
    End Function

    Private Shared Function Row(lst As ListView, name As String) As ListViewItem
        ' First throws when no item has that Name, so a call to Row is itself an assertion that
        ' the row exists.
        Return lst.Items.Cast(Of ListViewItem).First(Function(i) i.Name = name)
    End Function

    ''' <summary>Calls the control's protected On... method, as the mouse or the drop would.</summary>
    Private Shared Sub Raise(ctl As Control, method As String, e As EventArgs)
        ' Only non-public instance methods are searched, which finds the protected On... methods
        ' of the control's class. Invoking one runs the form's event handlers the same way real
        ' input would.
        ctl.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {e})
    End Sub

    Private Shared Sub Mouse(lst As ListView, item As ListViewItem, button As MouseButtons, clicks As Integer)
        ' The event point lies 2 pixels inside the item's top-left corner, so the list's hit test
        ' lands on the item. For example, an item whose Bounds start at (0, 20) gets a press at
        ' (2, 22). Pass clicks 1 for a single press and 2 for a double-click.
        Raise(lst, "OnMouseDown", New MouseEventArgs(button, clicks, item.Bounds.X + 2, item.Bounds.Y + 2, 0))
    End Sub

    ''' <summary>Opens the advanced overview and ticks filter node k of the person, which asks its dialog.</summary>
    Private Shared Sub AdvancedFilter(f As frmMAIN, k As Integer)
        f.tst_MAN_OVERVIEWS.PerformClick()
        ' The click is raised on Links(0), so lnkADV must keep at least one link.
        Raise(f.lnkADV, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.lnkADV.Links(0), MouseButtons.Left))
        ' Nodes(0) is the first root of the filter tree and k counts from 0, so AdvancedFilter(f,
        ' 3) ticks the fourth filter under it.
        f.trvOVERVIEW.Nodes(0).Nodes(k).Checked = True
    End Sub

    Private Shared Function GridRows(f As frmMAIN) As Integer
        ' The grid's placeholder row for new input is left out of the count, so a grid with no
        ' data counts 0, not 1.
        Return f.dgvOVERVIEW.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow)
    End Function

    ''' <summary>The points in time Weight and Pulse of the entry, for OnMain's prepare.</summary>
    Private Shared Sub TwoPointsInTime()
        For Each n As String In {"Weight", "Pulse"}
            ' Both points in time hang under entry E in topic C. They are listed among the entry's
            ' children and in lstMAIN, where RowText finds them by their names.
            dbPIT_Create(New sPIT_TYPE With {.PERSON_GUID = P, .CONDITION_GUID = C, .ENTRY_GUID = E, .PIT_NAME = n, .PIT_UNIT = "kg", .PIT_COMMENTS = "", .PIT_ACTIVE = True}, True)
        Next
    End Sub

    ''' <summary>Gives the entry Visit the title, for OnMain's prepare.</summary>
    Private Shared Function Titled(title As String) As Action
        Return Sub()
                   ' The title is set on the record that was read, and the record is then assigned
                   ' back through dbEntry. This runs inside prepare, so frmMAIN already shows the
                   ' new title when it opens.
                   Dim r As sENTRY_TYPE = dbEntry(E)
                   r.TITLE = title
                   dbEntry(E) = r
               End Sub
    End Function

    Private Shared Function RowText(lst As ListView, text As String) As ListViewItem
        ' This matches only the start of each item's text, so it works for rows whose text
        ' continues past the name. First throws if no row matches.
        Return lst.Items.Cast(Of ListViewItem).First(Function(i) i.Text.StartsWith(text))
    End Function

    ''' <summary>
    ''' Moves the real pointer of the test display to pt of ctl with xdotool, runs actions there, then
    ''' lets the window work for a second. Used where a fault only happens with real X input.
    ''' </summary>
    Private Shared Sub Pointer(ctl As Control, pt As Point, actions As String)
        ' xdotool works in screen coordinates, so pt is converted from ctl's client coordinates
        ' first.
        pt = ctl.PointToScreen(pt)
        ' The command is "mousemove X Y" followed by actions, for example "mousemove 310 245 click
        ' 1". With empty actions the pointer only moves. WaitForExit makes sure all the input has
        ' been sent before the loop below pumps messages.
        Using p As Process = Process.Start("xdotool", "mousemove " & pt.X & " " & pt.Y & " " & actions)
            p.WaitForExit()
        End Using
        ' For one full second, DoEvents lets the form handle the X events, any double-click timing
        ' and any dialogs they open. Sleep(10) stops the loop from spinning between passes.
        Dim t As Date = Date.Now.AddSeconds(1)
        Do While Date.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub SelectingATopic_ListsItsEntries_AndNoSelectionEmptiesThem()
        OnMain(Nothing, Sub(f, d)
                            ' Setting Selected raises the list's selection handling straight away,
                            ' so the current topic and the entries list are updated before the
                            ' next line runs.
                            Topic(f, C).Selected = True
                            Assert.Equal(C, sV.CUR_GUID.SELECTED_CONDITION_GUID)
                            ' The entry's row is named ENTRY, and its second column holds the
                            ' entry title.
                            Assert.Equal("Visit", Row(f.lstCOND_ITEMS, "ENTRY").SubItems(1).Text)
                            ' Clearing the selection must reset the selected topic to Guid.Empty
                            ' and empty the entries list, not leave the old topic's entries
                            ' showing.
                            Topic(f, C).Selected = False
                            Assert.Equal(Guid.Empty, sV.CUR_GUID.SELECTED_CONDITION_GUID)
                            Assert.Empty(f.lstCOND_ITEMS.Items)
                        End Sub)
    End Sub

    <Fact>
    Public Sub SelectingAnEntry_OpensItInTheDetailPanel()
        OnMain(Nothing, Sub(f, d)
                            Topic(f, C).Selected = True
                            ' Selecting the entry row opens it read-write. The title fills
                            ' txtENTRY and the topic name fills lblCOND.
                            Row(f.lstCOND_ITEMS, "ENTRY").Selected = True
                            Assert.Equal(E, sV.CUR_GUID.SELECTED_ENTRY_GUID)
                            Assert.Equal(ePANEL_PROFILE.READWRITE, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                            Assert.Equal("Visit", f.txtENTRY.Text)
                            Assert.Equal("Asthma", f.lblCOND.Text)
                        End Sub)
    End Sub

    <Fact>
    Public Sub NewEntry_IsSavedInTheTopic_ThenSavedChanged()
        OnMain(Nothing, Sub(f, d)
                            Topic(f, C).Selected = True
                            ' The add menu switches the panel to CREATENEW. The first btnADD then
                            ' creates a new entry in topic C and switches the panel to READWRITE,
                            ' so the second btnADD updates that same entry g instead of creating
                            ' another one.
                            f.mnuENTRY_ADD.PerformClick()
                            Assert.Equal(ePANEL_PROFILE.CREATENEW, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                            f.txtENTRY.Text = "Checkup"
                            f.cboPHYSICIAN.SelectedValue = PH
                            f.dtENTRY.Value = Date.Today.AddDays(3)
                            f.btnADD.PerformClick()
                            Dim g As Guid = sV.CUR_GUID.SELECTED_ENTRY_GUID
                            Assert.NotEqual(E, g)
                            Assert.Equal(C, dbEntry(g).CONDITION_GUID)
                            ' Only the day is compared, so the check holds whatever time of day is
                            ' stored.
                            Assert.Equal(Date.Today.AddDays(3), dbEntry(g).eDATE.Date)
                            Assert.Equal(ePANEL_PROFILE.READWRITE, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                            f.txtENTRY.Text = "Checkup 2"
                            f.btnADD.PerformClick()
                            Assert.Equal("Checkup 2", dbEntry(g).TITLE)
                            ' The two items are the original Visit and entry g. A third item would
                            ' mean the second click created a new entry instead of updating g.
                            Assert.Equal(2, f.lstCOND_ITEMS.Items.Count)
                            ' No dialog may appear at any point on this path.
                            Assert.Empty(d.Seen)
                        End Sub)
    End Sub

    <Fact>
    Public Sub NewEntry_OnTheAddPhysicianRow_IsSavedOnlyWithANewPhysician()
        ' named stays False through the first save, so the handler does not answer the
        ' frmPHYSICIAN_AE dialog that save opens. The dialog is still counted in d.Seen, and no
        ' entry is saved.
        Dim named As Boolean
        OnMain(Nothing, Sub(f, d)
                            Topic(f, C).Selected = True
                            f.mnuENTRY_ADD.PerformClick()
                            f.txtENTRY.Text = "Checkup"
                            ' Selecting this fixed value instead of PH makes btnADD ask for a
                            ' physician through frmPHYSICIAN_AE before saving, as the asserts
                            ' below show.
                            f.cboPHYSICIAN.SelectedValue = New Guid("{291b769f-18c6-4596-956b-dd96743ae8de}")
                            f.btnADD.PerformClick()
                            Assert.Equal(1, d.Seen.Count)
                            Assert.Equal(ePANEL_PROFILE.CREATENEW, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                            Assert.Equal(1, f.lstCOND_ITEMS.Items.Count)
                            named = True
                            f.btnADD.PerformClick()
                            ' Once the handler has named and saved Dr No, the new entry is
                            ' selected and points to that new physician.
                            Assert.Equal("Dr No", dbPhysician(dbEntry(sV.CUR_GUID.SELECTED_ENTRY_GUID).PHYSICIAN_GUID).NAME)
                            Assert.Equal(2, f.lstCOND_ITEMS.Items.Count)
                        End Sub,
               Function(frm)
                   Dim ph = TryCast(frm, frmPHYSICIAN_AE)
                   ' Any other form, or a physician form shown while named is still False, is not
                   ' handled here. The handler returns True only after filling in and saving the
                   ' physician.
                   If ph Is Nothing OrElse Not named Then Return False
                   ph.txtNAME.Text = "Dr No"
                   ph.btnADDUPDATE.PerformClick()
                   Return True
               End Function)
    End Sub

    <Fact>
    Public Sub DeletingATopic_AfterYes_RemovesItAndItsEntries()
        OnMain(Nothing, Sub(f, d)
                            Topic(f, C).Selected = True
                            ' Yes is given to the confirmation whose text must name Asthma.
                            ' Afterwards, looking up C and E returns records whose GUID is
                            ' Guid.Empty, and the topic is gone from the list.
                            d.Answer = DialogResult.Yes
                            f.tstCOND_DEL.PerformClick()
                            Assert.Contains(d.Seen, Function(s) s.Contains("remove 'Asthma'"))
                            Assert.Equal(Guid.Empty, dbCondition(C).GUID)
                            Assert.Equal(Guid.Empty, dbEntry(E).GUID)
                            Assert.Null(Topic(f, C))
                        End Sub)
    End Sub

    <Fact>
    Public Sub EntryMenu_OnAnEntry_MovesItToAnotherTopic()
        Dim c2 As Guid
        OnMain(Sub() c2 = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = P, .CONDITION_NAME = "Allergy"}, True),
               Sub(f, d)
                   Topic(f, C).Selected = True
                   ' A right-button press on the entry row opens mnu_ENTRIES. Its duplicate,
                   ' appointment and copy items must all be enabled, and And checks every one of
                   ' them.
                   Mouse(f.lstCOND_ITEMS, Row(f.lstCOND_ITEMS, "ENTRY"), MouseButtons.Right, 1)
                   Assert.True(f.mnu_ENTRIES.Visible)
                   Assert.True(f.mnuENTRY_DUP.Enabled And f.mnuENTRY_ADDAPO.Enabled And f.mnuENTRY_COND_COPY.Enabled)
                   ' The menu is closed before the move target is clicked. DropDownItems(0) must
                   ' be Allergy (c2) for the assert below to hold.
                   f.mnu_ENTRIES.Close()
                   f.mnuENTRY_COND_MOVE.DropDownItems(0).PerformClick()
                   Assert.Equal(c2, dbEntry(E).CONDITION_GUID)
                   Assert.Empty(f.lstCOND_ITEMS.Items)
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectingAnImageFile_ShowsItsPreview()
        Dim fg As Guid
        OnMain(Sub()
                   ' An 8×6 PNG is made in memory and stored as the file's data, with FILESIZE set
                   ' to the stream length. The preview must then show an image 8 pixels wide.
                   Using bmp As New Bitmap(8, 6), ms As New MemoryStream
                       bmp.Save(ms, Imaging.ImageFormat.Png)
                       fg = dbFile_CreateWithBINDATA(New sFILE_TYPE With {.PERSON_GUID = P, .CONDITION_GUID = C, .ENTRY_GUID = E, .FILENAME = "xray.png", .COMMENTS = "", .FILESIZE = ms.Length, .FILEDATE = Date.Today}, ms.ToArray)
                   End Using
               End Sub,
               Sub(f, d)
                   Topic(f, C).Selected = True
                   Row(f.lstCOND_ITEMS, "FILE").Selected = True
                   Assert.Equal(ePANEL_PROFILE.PREVIEWIMAGE, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                   ' The picture box's Tag holds the file Guid as a string, which ties the preview
                   ' to the file record.
                   Assert.Equal(fg.ToString, f.picIMAGE.Tag)
                   Assert.Equal(8, f.picIMAGE.Image.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub PointerOverAnAddNewRow_ShowsAHand()
        OnMain(Nothing, Sub(f, d)
                            Topic(f, C).Selected = True
                            Row(f.lstCOND_ITEMS, "ENTRY").Selected = True
                            ' Moving over the child row RCTAF0001, 2 pixels inside its corner,
                            ' must switch the children list's cursor to the hand.
                            Dim r As Rectangle = Row(f.lstENTRYCHILDREN, "RCTAF0001").Bounds
                            Raise(f.lstENTRYCHILDREN, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, r.X + 2, r.Y + 2, 0))
                            Assert.Equal(Cursors.Hand, f.lstENTRYCHILDREN.Cursor)
                        End Sub)
    End Sub

    <Fact>
    Public Sub OverviewAppointment_DoubleClicked_OpensTheEntry()
        OnMain(Nothing, Sub(f, d)
                            ' A double-click press on the APPDATE row of the main list must select
                            ' the entry's topic and entry and open the entry read-write.
                            Mouse(f.lstMAIN, Row(f.lstMAIN, "APPDATE"), MouseButtons.Left, 2)
                            Assert.Equal(C, sV.CUR_GUID.SELECTED_CONDITION_GUID)
                            Assert.Equal(E, sV.CUR_GUID.SELECTED_ENTRY_GUID)
                            Assert.Equal(ePANEL_PROFILE.READWRITE, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                        End Sub)
    End Sub

    <Fact>
    Public Sub Search_ForTextWithBracketsOrAnAsterisk_FindsIt()
        ' The title contains brackets and an asterisk, which wildcard and character-class patterns
        ' treat specially. The search must still find the title as plain text.
        OnMain(Titled("Visit [left] *"),
               Sub(f, d)
                   f.tst_MAN_SEARCH.PerformClick()
                   f.txtSEARCH.Text = "[left] *"
                   f.btnSEARCH.PerformClick()
                   Assert.Equal(ePANEL_PROFILE.SEARCH, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                   ' Row throws when no TOPIC row is listed, so this line is the assertion that
                   ' the search found the entry.
                   Row(f.lstSEARCH, "TOPIC")
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchResult_DoubleClicked_OpensTheEntry_AlsoWhenItIsSelected()
        OnMain(Nothing, Sub(f, d)
                            ' The entry is already selected before the search, so the double-click
                            ' points at the current selection. It must still reopen the entry
                            ' read-write with its title.
                            Topic(f, C).Selected = True
                            Row(f.lstCOND_ITEMS, "ENTRY").Selected = True
                            f.tst_MAN_SEARCH.PerformClick()
                            f.txtSEARCH.Text = "Visit"
                            f.btnSEARCH.PerformClick()
                            Mouse(f.lstSEARCH, Row(f.lstSEARCH, "TOPIC"), MouseButtons.Left, 2)
                            Assert.Equal(C, sV.CUR_GUID.SELECTED_CONDITION_GUID)
                            Assert.Equal(E, sV.CUR_GUID.SELECTED_ENTRY_GUID)
                            Assert.Equal(ePANEL_PROFILE.READWRITE, sV.CUR_OTHER.SELECTED_ENTRY_PANEL)
                            Assert.Equal("Visit", f.txtENTRY.Text)
                        End Sub)
    End Sub

    <Fact>
    Public Sub TopicDroppedOnAnotherGroup_KeepsThatGroup()
        Dim grp, c2 As Guid
        OnMain(Sub()
                   grp = dbTopicGroup_Create(New sTOPICGROUP_TYPE With {.PERSON_GUID = P, .GROUP_NAME = "Lungs"}, True)
                   c2 = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = P, .GROEP_GUID = grp, .CONDITION_NAME = "Allergy"}, True)
               End Sub,
               Sub(f, d)
                   Dim target As ListViewItem = Topic(f, c2)
                   ' DragEventArgs carries screen coordinates, so the point on Allergy is
                   ' converted from the list's client coordinates. The data is C's own list item.
                   Dim pt As Point = target.ListView.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
                   Raise(target.ListView, "OnDragDrop", New DragEventArgs(New DataObject(Topic(f, C)), 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move))
                   ' Allergy is in group Lungs, so dropping Asthma on it must move Asthma into
                   ' Lungs.
                   Assert.Equal(grp, dbCondition(C).GROEP_GUID)
               End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedOverview_OnlyThisDate_FindsEntriesWithATimeOfDay()
        OnMain(Nothing, Sub(f, d)
                            ' Filter 3 is answered with rdb3 and today's date. The entry at 14:30
                            ' must still give one row.
                            AdvancedFilter(f, 3)
                            Assert.Equal(1, GridRows(f))
                        End Sub,
               Function(frm)
                   Dim dt = TryCast(frm, frmOVERVIEW_DTSEL)
                   If dt Is Nothing Then Return False
                   dt.rdb3.Checked = True
                   dt.dtSTART.Value = Date.Today
                   dt.btnOK.PerformClick()
                   Return True
               End Function)
    End Sub

    <Fact>
    Public Sub PhysicianFilterTree_LabelClick_TogglesTheNode()
        OnMain(Nothing, Sub(f, d)
                            f.tst_MAN_OVERVIEWS.PerformClick()
                            Dim n As TreeNode = f.trvOVERVIEW_p2.Nodes(0)
                            ' The click is on the node's label rather than its check box, yet it
                            ' must tick the node. Ticking it fills the grid with the one entry.
                            Raise(f.trvOVERVIEW_p2, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(n, MouseButtons.Left, 1, 0, 0))
                            Assert.True(n.Checked)
                            Assert.Equal(1, GridRows(f))
                        End Sub)
    End Sub

    <Fact>
    Public Sub TopicGroups_AreSortedByName_AndTheOverviewHasItsWatermark()
        OnMain(Sub()
                   For Each n As String In {"Lungs", "Heart"}
                       Dim g As Guid = dbTopicGroup_Create(New sTOPICGROUP_TYPE With {.PERSON_GUID = P, .GROUP_NAME = n}, True)
                       dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = P, .GROEP_GUID = g, .CONDITION_NAME = n & " check"}, True)
                   Next
               End Sub,
               Sub(f, d)
                   Dim lst = Topic(f, C).ListView
                   ' Only the Heart and Lungs headers are compared, in list order, because other
                   ' groups may be present. Heart must come first even though it was created
                   ' second.
                   Assert.Equal({"Heart", "Lungs"}, lst.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header).Where(Function(h) h = "Heart" Or h = "Lungs"))
                   Assert.NotNull(f.lstMAIN.BackgroundImage)
                   Assert.Equal(eINPUTDEVICE.MOUSEKEYBOARD, sV.INPUT_DEVICE)
               End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedOverview_FilterWithNothingTicked_IsLeftOut()
        OnMain(Nothing, Sub(f, d)
                            ' Filter 0 is answered with Select none and OK. An empty selection
                            ' must not remove every row, so the entry's single row stays.
                            AdvancedFilter(f, 0)
                            Assert.Equal(1, GridRows(f))
                        End Sub,
               Function(frm)
                   Dim dt = TryCast(frm, frmOVERVIEW_DTSEL)
                   If dt Is Nothing Then Return False
                   dt.btnSEL_NONE.PerformClick()
                   dt.btnOK.PerformClick()
                   Return True
               End Function)
    End Sub

    <Fact>
    Public Sub AdvancedOverview_FiltersTogether_EachKeepsItsOwnSelection_AndCountsAreRight()
        ' The first dialog that asks for topics (DTSEL_TBL is BY_CONDITION) is declined once by
        ' returning False. Every dialog after that gets all items selected.
        Dim cancelTopics As Boolean = True
        OnMain(Sub()
                   TwoPointsInTime()
                   ' This one use of Aspirin on the entry gives the Medicine # count of 1 checked
                   ' below.
                   Dim med As Guid = dbMedicine_Create(New sMEDICINE_TYPE With {.PERSON_GUID = P, .NAME = "Aspirin"}, True)
                   dbMedicineEntry_Create(New sMEDICINEENTRY_TYPE With {.PERSON_GUID = P, .MEDICINE_GUID = med, .ENTRY_GUID = E, .CONDITION_GUID = C, .STARTDATE = Date.Today, .ENDDATE = Date.Today, .QUANTITY = "1"}, True)
                   ' Sorted after Dr Who, so a topic bound to a physician's parameter name would drop Dr Who's row.
                   dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = P, .NAME = "Dr Zed"}, True)
               End Sub,
               Sub(f, d)
                   ' A cancelled topic filter leaves the entry filter checked before it.
                   AdvancedFilter(f, 1)
                   f.trvOVERVIEW.Nodes(0).Nodes(0).Checked = True
                   Assert.Equal({False, True}, {f.trvOVERVIEW.Nodes(0).Nodes(0).Checked, f.trvOVERVIEW.Nodes(0).Nodes(1).Checked})
                   ' Row 0's count columns must read 1 medicine use, 0 files and 2 points in time,
                   ' from Aspirin, Weight and Pulse.
                   Assert.Equal({"1", "0", "2"}, {"Medicine #", "Files #", "PITs #"}.Select(Function(c) f.dgvOVERVIEW(c, 0).Value.ToString))
                   ' All four filters under trvOVERVIEW_p1's first node are ticked, and each is
                   ' answered with all items. The one entry row must survive all of them together.
                   For Each k As Integer In {0, 1, 2, 3}
                       f.trvOVERVIEW_p1.Nodes(0).Nodes(k).Checked = True
                   Next
                   Assert.Equal(1, GridRows(f))
                   ' A physician without entries is listed until a topic is asked for.
                   f.trvOVERVIEW_p2.Nodes(0).Nodes(0).Checked = True
                   ' The count is 2: the Visit row plus a row for the physician who has no
                   ' entries.
                   Assert.Equal(2, GridRows(f))
                   f.trvOVERVIEW_p2.Nodes(0).Nodes(1).Checked = True
                   ' With p2's node 1 ticked as well, that physician's row drops out and 1 row is
                   ' left.
                   Assert.Equal(1, GridRows(f))
               End Sub,
               Function(frm)
                   Dim dt = TryCast(frm, frmOVERVIEW_DTSEL)
                   If dt Is Nothing Then Return False
                   If cancelTopics And sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION Then
                       cancelTopics = False
                       Return False
                   End If
                   dt.btnSEL_ALL.PerformClick()
                   dt.btnOK.PerformClick()
                   Return True
               End Function)
    End Sub

    <Fact>
    Public Sub AdvancedOverview_ExportToCsv_WritesEveryRow_QuotingASeparator()
        ' This is a fresh file name in the temp folder. The handler passes it to AnswerFileDialog
        ' for any form other than frmOVERVIEW_DTSEL.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".csv")
        OnMain(Titled("Visit, check-up"),
               Sub(f, d)
                   AdvancedFilter(f, 0)
                   f.tst_OV_EXP.PerformClick()
                   ' The file must have two lines, a header and the one entry row. The title
                   ' contains a comma, so its field must be written inside double quotes between
                   ' the separators.
                   Assert.Equal(2, IO.File.ReadAllLines(file).Length)
                   Assert.Contains(",""Visit, check-up"",", IO.File.ReadAllLines(file)(1))
                   Assert.Contains(d.Seen, Function(s) s.Contains("exported successfully"))
               End Sub,
               Function(frm)
                   Dim dt = TryCast(frm, frmOVERVIEW_DTSEL)
                   If dt Is Nothing Then Return AnswerFileDialog(frm, file)
                   dt.btnSEL_ALL.PerformClick()
                   dt.btnOK.PerformClick()
                   Return True
               End Function)
    End Sub

    <Fact>
    Public Sub DoubleClickedRow_OpensItsEditorOnce_ThenAClickOnlySelects()
        OnMain(AddressOf TwoPointsInTime,
               Sub(f, d)
                   Dim r As Rectangle = RowText(f.lstMAIN, "Weight").Bounds
                   ' This is a real X double-click on Weight, two clicks 80 ms apart. It is
                   ' followed by a single click 4 pixels below the row's bottom edge.
                   Pointer(f.lstMAIN, New Point(r.X + 4, r.Y + 4), "click --repeat 2 --delay 80 1")
                   Pointer(f.lstMAIN, New Point(r.X + 4, r.Bottom + 4), "click 1")
                   ' Exactly one frmPIT_AE dialog is allowed. The double-click opens the editor
                   ' once, and the click after it opens nothing.
                   Assert.Equal({"Point in time: frmPIT_AE"}, d.Seen)
               End Sub)
    End Sub

    <Fact>
    Public Sub RightClickOnAnotherChild_DeletesThatOne()
        OnMain(AddressOf TwoPointsInTime,
               Sub(f, d)
                   Topic(f, C).Selected = True
                   Row(f.lstCOND_ITEMS, "ENTRY").Selected = True
                   ' Weight stays selected while Pulse is right-clicked. The delete must name
                   ' Pulse, the row under the pointer, and No declines its confirmation.
                   RowText(f.lstENTRYCHILDREN, "Weight").Selected = True
                   Mouse(f.lstENTRYCHILDREN, RowText(f.lstENTRYCHILDREN, "Pulse"), MouseButtons.Right, 1)
                   f.mnu_ENTRYCHILDREN.Close()
                   d.Answer = DialogResult.No
                   f.mnuCHILDREN_DEL.PerformClick()
                   Assert.Contains(d.Seen, Function(s) s.Contains("'Pulse'"))
               End Sub)
    End Sub

    <Fact>
    Public Sub TopicToolbar_ShowsOnceAtTheListsEdge_AndHidesAwayFromIt()
        OnMain(Nothing, Sub(f, d)
                            Dim lst As ListView = Topic(f, C).ListView
                            Dim shown As Integer = 0
                            ' The first move, to x=100, happens before the handler is attached.
                            ' Only the change caused by the move to the edge is counted, and there
                            ' must be exactly one.
                            Pointer(lst, New Point(100, 40), "")
                            AddHandler f.tstCOND.VisibleChanged, Sub() shown += 1
                            Pointer(lst, New Point(f.tstCOND.Width - 4, 40), "")
                            Assert.True(f.tstCOND.Visible)
                            Assert.Equal(1, shown)
                            ' Moving 80 pixels past the toolbar's right side must hide it again.
                            Pointer(f.tstCOND, New Point(f.tstCOND.Width + 80, 40), "")
                            Assert.False(f.tstCOND.Visible)
                        End Sub)
    End Sub

    <Fact>
    Public Sub TopicRename_KeepsEscapeAndDeleteFromTheMainWindow()
        OnMain(Nothing, Sub(f, d)
                            Topic(f, C).Selected = True
                            ' While a topic label is being edited, Escape and Delete reaching the
                            ' form's KeyDown must not open any dialog. No is set so that any
                            ' delete confirmation would be declined.
                            Topic(f, C).BeginEdit()
                            d.Answer = DialogResult.No
                            For Each k As Keys In {Keys.Escape, Keys.Delete}
                                Raise(f, "OnKeyDown", New KeyEventArgs(k))
                            Next
                            Assert.Empty(d.Seen)
                        End Sub)
    End Sub
End Class
