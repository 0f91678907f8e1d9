Imports System.Drawing
Imports System.Reflection

''' <summary>
''' The main window's lists, quick toolbar and topic rename under Mono. The pointer tests move the
''' real pointer of the test display with xdotool, because what they show only happens with real
''' X input.
''' </summary>
Public Class MonoListTests

    ''' <summary>Ann with topic Asthma, entry Visit and its points in time Weight and Pulse; opens frmMAIN and runs test.</summary>
    Private Shared Sub OnMain(test As Action(Of frmMAIN, DialogDriver))
        OnMainWindow(Sub()
                         Dim p As Guid = NewPerson("Ann")
                         dbPerson_SetDefault(p)
                         Dim c As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = p, .CONDITION_NAME = "Asthma"}, True)
                         Dim ph As Guid = dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = p, .NAME = "Dr Who"}, True)
                         Dim e As Guid = dbEntry_Create(New sENTRY_TYPE With {.PERSON_GUID = p, .CONDITION_GUID = c, .PHYSICIAN_GUID = ph, .TITLE = "Visit", .eDATE = Date.Today}, True)
                         For Each n As String In {"Weight", "Pulse"}
                             dbPIT_Create(New sPIT_TYPE With {.PERSON_GUID = p, .CONDITION_GUID = c, .ENTRY_GUID = e, .PIT_NAME = n, .PIT_UNIT = "kg", .PIT_COMMENTS = "", .PIT_ACTIVE = True}, True)
                         Next
                     End Sub, test)
    End Sub

    Private Shared Function Topics(f As frmMAIN) As ListView
        Return CType(GetType(frmMAIN).GetProperty("lstCONDITIONS", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ListView)
    End Function

    Private Shared Function Row(lst As ListView, text As String) As ListViewItem
        Return lst.Items.Cast(Of ListViewItem).First(Function(i) i.Text.StartsWith(text))
    End Function

    ''' <summary>Runs xdotool with the pointer on pt of ctl, then lets the window work for a second.</summary>
    Private Shared Sub Pointer(ctl As Control, pt As Point, actions As String)
        pt = ctl.PointToScreen(pt)
        Using p As Process = Process.Start("xdotool", "mousemove " & pt.X & " " & pt.Y & " " & actions)
            p.WaitForExit()
        End Using
        Dim t As Date = Date.Now.AddSeconds(1)
        Do While Date.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub DoubleClickedRow_OpensItsEditorOnce_ThenAClickOnlySelects()
        OnMain(Sub(f, d)
                   Dim r As Rectangle = Row(f.lstMAIN, "Weight").Bounds
                   Pointer(f.lstMAIN, New Point(r.X + 4, r.Y + 4), "click --repeat 2 --delay 80 1")
                   Pointer(f.lstMAIN, New Point(r.X + 4, r.Bottom + 4), "click 1")
                   Assert.Equal({"Point in time: frmPIT_AE"}, d.Seen)
               End Sub)
    End Sub

    <Fact>
    Public Sub RightClickOnAnotherChild_DeletesThatOne()
        OnMain(Sub(f, d)
                   Row(Topics(f), "Asthma").Selected = True
                   f.lstCOND_ITEMS.Items(0).Selected = True
                   Row(f.lstENTRYCHILDREN, "Weight").Selected = True
                   Dim r As Rectangle = Row(f.lstENTRYCHILDREN, "Pulse").Bounds
                   GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.lstENTRYCHILDREN, {New MouseEventArgs(MouseButtons.Right, 1, r.X + 2, r.Y + 2, 0)})
                   f.mnu_ENTRYCHILDREN.Close()
                   d.Answer = DialogResult.No
                   f.mnuCHILDREN_DEL.PerformClick()
                   Assert.Contains(d.Seen, Function(s) s.Contains("'Pulse'"))
               End Sub)
    End Sub

    <Fact>
    Public Sub TopicToolbar_ShowsOnceAtTheListsEdge_AndHidesAwayFromIt()
        OnMain(Sub(f, d)
                   Dim shown As Integer = 0
                   Pointer(Topics(f), New Point(100, 40), "")
                   AddHandler f.tstCOND.VisibleChanged, Sub() shown += 1
                   Pointer(Topics(f), New Point(f.tstCOND.Width - 4, 40), "")
                   Assert.True(f.tstCOND.Visible)
                   Assert.Equal(1, shown)
                   Pointer(f.tstCOND, New Point(f.tstCOND.Width + 80, 40), "")
                   Assert.False(f.tstCOND.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub TopicRename_KeepsEscapeAndDeleteFromTheMainWindow()
        OnMain(Sub(f, d)
                   Row(Topics(f), "Asthma").Selected = True
                   Row(Topics(f), "Asthma").BeginEdit()
                   d.Answer = DialogResult.No
                   For Each k As Keys In {Keys.Escape, Keys.Delete}
                       GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(k)})
                   Next
                   Assert.Empty(d.Seen)
               End Sub)
    End Sub
End Class
