Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' Jobs that end in another program, a printer or a Windows function, run through the program's
''' own forms. The desktop stand-in (stubs/desktop) is put first on PATH and its log read back;
''' printing needs the CUPS PDF printer of .ci/run.
''' </summary>
Public Class OutsideProgramsTests
    ''' <summary>
    ''' The log path is unique per run. The program in stubs/desktop is given it through
    ''' MEDREC_DESKTOP_LOG, and Opened reads it back.
    ''' </summary>
    Private Shared ReadOnly Log As String = Path.Combine(Path.GetTempPath(), "medrec-desktop-" & Guid.NewGuid.ToString("N") & ".log")
    Private Shared P, E As Guid

    Shared Sub New()
        ' The path goes four folders up from the test output folder to stubs/desktop, and
        ' GetFullPath resolves the .. parts. Both variables are set in this process, so programs
        ' started from the tests inherit them.
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/desktop"))
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("MEDREC_DESKTOP_LOG", Log)
    End Sub

    ''' <summary>Ann with topic Asthma and entry Visit (tomorrow 9:00) at Dr Who of Clinic.</summary>
    Private Shared Sub NewData()
        P = NewPerson("Ann")
        dbPerson_SetDefault(P)
        Dim c As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = P, .CONDITION_NAME = "Asthma"}, True)
        Dim ph As Guid = dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = P, .NAME = "Dr Who", .MEDINSTITUTE = "Clinic"}, True)
        ' CONTENT and MEDINSTITUTE feed the DESCRIPTION and LOCATION lines that the agenda test
        ' checks.
        E = dbEntry_Create(New sENTRY_TYPE With {.PERSON_GUID = P, .CONDITION_GUID = c, .PHYSICIAN_GUID = ph, .TITLE = "Visit", .CONTENT = "Bring inhaler", .eDATE = Date.Today.AddDays(1).AddHours(9)}, True)
    End Sub

    ''' <summary>Opens frmMAIN on NewData as the program does and runs test; handler answers dialogs.</summary>
    Private Shared Sub OnMain(test As Action(Of frmMAIN, DialogDriver), Optional handler As Func(Of Form, Boolean) = Nothing)
        OnMainWindow(AddressOf NewData, test, handler)
    End Sub

    ''' <summary>Whether the desktop stand-in, which runs on its own, logs line within 5 s.</summary>
    Private Shared Function Opened(line As String) As Boolean
        ' 50 tries, 100 ms apart, make up the 5 s. The whole log is read again on each try because
        ' the program may write to it after the call has returned.
        For i As Integer = 1 To 50
            If File.Exists(Log) AndAlso File.ReadAllLines(Log).Contains(line) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    ''' <summary>The number of jobs CUPS has taken, done or not; Mono hands a job over before Print returns.</summary>
    Private Shared Function PrintJobs() As Integer
        ' With -W all, lpstat -o lists both finished and pending jobs, one per line. Counting line
        ' feeds gives the number of jobs, so three lines give 3.
        Using lp As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return lp.StandardOutput.ReadToEnd.Count(Function(c) c = ChrW(10))
        End Using
    End Function

    <Fact>
    Public Sub AddToAgenda_WritesTheAppointmentFile_AndHandsItToTheDesktop()
        ' GetTempPath ends with a separator, so plain concatenation gives a full path.
        Dim vcs As String = Path.GetTempPath & "MedRec1.vcs"
        OnMain(Sub(f, d)
                   sV.CUR_GUID.SELECTED_ENTRY_GUID = E
                   f.mnuENTRY_ADDAPO.PerformClick()
                   ' The main form must be enabled again once the agenda job returns.
                   Assert.True(f.Enabled)
                   ' The program's log must show it was called as xdg-open with the written file.
                   ' That file is then read for its vCalendar fields.
                   Assert.True(Opened("xdg-open " & vcs))
                   Dim text As String = File.ReadAllText(vcs)
                   Assert.Contains("SUMMARY:Visit", text)
                   Assert.Contains("LOCATION:Clinic (Dr Who)", text)
                   Assert.Contains("DESCRIPTION:Bring inhaler", text)
               End Sub,
               Function(frm)
                   Dim o = TryCast(frm, frmOUTLOOK)
                   If o IsNot Nothing Then o.btnADDUPDATE.PerformClick()
                   Return o IsNot Nothing
               End Function)
    End Sub

    <Fact>
    Public Sub OpeningAnAttachedFile_HandsItsTemporaryCopyToTheDesktop()
        OnUI(Sub()
                 NewDatabase()
                 NewData()
                 Dim name As String = "note-" & Guid.NewGuid.ToString("N") & ".txt"
                 sV.CUR_GUID.SELECTED_FILE_GUID = dbFile_CreateWithBINDATA(New sFILE_TYPE With {.PERSON_GUID = P, .ENTRY_GUID = E, .FILENAME = name, .FILESIZE = 5, .FILEDATE = Date.Today, .COMMENTS = ""}, Text.Encoding.ASCII.GetBytes("hello"))
                 Dim copy As String = Nothing
                 Using d As New DialogDriver(Function(frm)
                                                 Dim o = CType(frm, frmFILE_OPEN)
                                                 ' The timer ticks every 100 ms inside the dialog's
                                                 ' message loop. Ticks that arrive while OnLoad is
                                                 ' still on the call stack return at once, so the
                                                 ' copy is read only after Load has written it.
                                                 Dim t As New Timer With {.Interval = 100, .Enabled = True}
                                                 AddHandler t.Tick, Sub()
                                                                        ' Its Load writes the copy and hands it on first.
                                                                        If New StackTrace().GetFrames().Any(Function(s) s.GetMethod().Name = "OnLoad") Then Return
                                                                        ' The timer is disposed first so that no later tick
                                                                        ' reads the file again.
                                                                        t.Dispose()
                                                                        copy = File.ReadAllText(o.txtFILE.Text)
                                                                        ' btnDEL ends the dialog, since ShowDialog returns
                                                                        ' after it. The copy must then be deleted, as the
                                                                        ' last assert checks.
                                                                        o.btnDEL.PerformClick()
                                                                    End Sub
                                                 Return True
                                             End Function)
                     ' Call is needed to use a method of a New expression as a statement.
                     Call New frmFILE_OPEN().ShowDialog()
                     Assert.Equal(1, d.Seen.Count)
                 End Using
                 Assert.Equal("hello", copy)
                 Assert.True(Opened("xdg-open " & Path.GetTempPath & name))
                 Assert.False(File.Exists(Path.GetTempPath & name))
             End Sub)
    End Sub

    <Fact>
    Public Sub AddingAFile_KeepsItsNameWithoutTheFolder()
        Dim src As String = Path.Combine(Path.GetTempPath(), "scan-" & Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllText(src, "x")
        ' nameless starts True and is overwritten with btnADDUPDATE.Enabled after only a path is
        ' typed. The last assert therefore requires the save button to stay disabled until a name
        ' exists.
        Dim name As String = Nothing, nameless As Boolean = True
        OnUI(Sub()
                 NewDatabase()
                 NewData()
                 sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.ADD
                 Using d As New DialogDriver(Function(frm)
                                                 Dim a = TryCast(frm, frmFILES_AE)
                                                 ' Any other form is the file dialog that btnOPEN
                                                 ' shows, and it is answered with src.
                                                 If a Is Nothing Then Return AnswerFileDialog(frm, src)
                                                 ' Posted, so the file dialog it opens is answered outside this handler.
                                                 a.BeginInvoke(Sub()
                                                                   a.txtPATH.Text = src
                                                                   nameless = a.btnADDUPDATE.Enabled
                                                                   a.btnOPEN.PerformClick()
                                                                   ' txtNAME is read after the file dialog returns. It
                                                                   ' must hold only src's file name, without its
                                                                   ' folder.
                                                                   name = a.txtNAME.Text
                                                                   a.btnCANCEL.PerformClick()
                                                               End Sub)
                                                 Return True
                                             End Function)
                     Call New frmFILES_AE().ShowDialog()
                     ' The two dialogs counted are frmFILES_AE and its file dialog.
                     Assert.Equal(2, d.Seen.Count)
                 End Using
             End Sub)
        Assert.Equal(Path.GetFileName(src), name)
        Assert.False(nameless)
    End Sub

    <Fact>
    Public Sub OverviewGrid_PreviewShowsItsPages_ThenPrintGoesToTheDefaultPrinter()
        Dim pages As Integer
        OnMain(Sub(f, d)
                   f.tst_MAN_OVERVIEWS.PerformClick()
                   Dim n As TreeNode = f.trvOVERVIEW_p2.Nodes(0)
                   ' The click is on the first physician node's label. It must tick the node and
                   ' leave one row in the grid.
                   GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.trvOVERVIEW_p2, {New TreeNodeMouseClickEventArgs(n, MouseButtons.Left, 1, 0, 0)})
                   Assert.Equal(1, f.dgvOVERVIEW.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
                   ' The print document is reached through a non-public property so that a
                   ' PrintPage handler can count the pages the preview renders.
                   Dim doc = CType(GetType(frmMAIN).GetProperty("OP_ADV_MyPrintDocument", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), PrintDocument)
                   AddHandler doc.PrintPage, Sub(o, e) pages += 1
                   f.tst_OV_PP.PerformClick()
                   Assert.True(pages > 0)
                   Dim jobs As Integer = PrintJobs()
                   f.tst_OV_PRINT.PerformClick()
                   ' Three dialogs are expected between preview and print. Every one except the
                   ' preview is answered with its OK button.
                   Assert.Equal(3, d.Seen.Count)
                   ' Print hands the job to CUPS before it returns, so the job count must have
                   ' grown by this line.
                   Assert.True(PrintJobs() > jobs)
               End Sub,
               Function(frm)
                   If TypeOf frm Is PrintPreviewDialog Then
                       ' The handler pumps messages for up to 20 s until the first PrintPage has
                       ' run, then closes the preview. This makes pages > 0 hold afterwards.
                       Dim t As Date = Date.Now.AddSeconds(20)
                       Do While pages = 0 AndAlso Date.Now < t
                           Application.DoEvents()
                       Loop
                       frm.Close()
                   Else
                       frm.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                   End If
                   Return True
               End Function)
    End Sub

    <Fact>
    Public Sub LanguageFileBesideTheProgram_IsLoaded_AndItsTextsShown()
        ' Joined as frmMAIN_Load does; the test host's base folder, unlike the program's, has no
        ' trailing separator.
        Dim xml As String = AppDomain.CurrentDomain.BaseDirectory & "MedRec.nld.xml"
        Using w As New StreamWriter(xml)
            ' The serialized list holds one text, Beheer, which must appear on tst_MANAGE.
            Call New Xml.Serialization.XmlSerializer(GetType(List(Of clsLANGXMLtype))).Serialize(w, New List(Of clsLANGXMLtype) From {New clsLANGXMLtype(3, "Beheer")})
        End Using
        Dim before As Globalization.CultureInfo = Nothing
        OnUI(Sub()
                 before = Threading.Thread.CurrentThread.CurrentCulture
                 ' The culture is set on the UI thread, where frmMAIN loads. nl-NL's three-letter
                 ' ISO language name is nld, which matches the file's name.
                 Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("nl-NL")
             End Sub)
        Try
            OnMain(Sub(f, d) Assert.Equal("Beheer", f.tst_MANAGE.Text))
        Finally
            ' Finally restores the culture on the UI thread, clears the loaded language texts and
            ' deletes the file. This happens even when the assert fails, so later forms show
            ' English texts.
            OnUI(Sub()
                     Threading.Thread.CurrentThread.CurrentCulture = before
                     sV.MEDREC_LANG.LANGUAGE_NON_ENGLISH = False
                     sV.MEDREC_LANG.objNLWORDS = Nothing
                 End Sub)
            File.Delete(xml)
        End Try
    End Sub
    <Fact>
    Public Sub MedicineUseReport_PreviewShowsItsPages_AndTheWheelTurnsThem()
        Dim start As Integer = -1
        OnMain(Sub(f, d)
                   ' 40 medicines, each with a running use on the entry, make the report long
                   ' enough to need more than one page.
                   For i As Integer = 1 To 40
                       Dim m As Guid = dbMedicine_Create(New sMEDICINE_TYPE With {.PERSON_GUID = P, .NAME = "Med" & i, .CONCENTRATION = "5 mg"}, True)
                       dbMedicineEntry_Create(New sMEDICINEENTRY_TYPE With {.PERSON_GUID = P, .MEDICINE_GUID = m, .ENTRY_GUID = E, .CONDITION_GUID = dbEntry(E).CONDITION_GUID,
                                              .STARTDATE = Date.Today.AddDays(-3), .ENDDATE = Date.Today, .NOENDDATE = True, .QUANTITY = "1", .SCHEDULE = "daily"}, True)
                   Next
                   ' The link handler is invoked directly by name, with a Nothing sender.
                   GetType(frmMAIN).GetMethod("lnkCMU_LinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, New LinkLabelLinkClickedEventArgs(Nothing, MouseButtons.Left)})
                   Assert.Equal(1, start)
               End Sub,
               Function(frm)
                   If Not TypeOf frm Is frmPRINT Then Return False
                   Dim prev = CType(GetType(frmPRINT).GetProperty("prtPREVCTRL", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), PrintPreviewControl)
                   Dim num = CType(GetType(frmPRINT).GetProperty("ctlPAGENUM", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), NumericUpDown)
                   Dim t As Date = Date.Now.AddSeconds(20)
                   ' The loop waits up to 20 s for the page number control's Maximum to reach 2,
                   ' that is, for the preview to know of a second page.
                   Do While num.Maximum < 2 AndAlso Date.Now < t
                       Application.DoEvents()
                   Loop
                   ' A wheel delta of -120 is one notch down and must move the preview to page 2.
                   ' StartPage counts from 0, so start then becomes 1. start stays -1 if the page
                   ' number never reaches 2.
                   GetType(Control).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(prev, {New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120)})
                   If num.Value = 2 Then start = prev.StartPage
                   frm.Close()
                   Return True
               End Function)
    End Sub
End Class
