Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>The utility classes' jobs, each through the form or module that uses it.</summary>
Public Class ClassTests

    ''' <summary>
    ''' Shows form modally and runs steps once it is up. A message box containing doneText closes
    ''' the form; with folder set, the folder dialog is answered OK (it opens on
    ''' My.Settings.LastOpenFilePath). Returns the dialogs seen; an error in steps is rethrown.
    ''' </summary>
    Private Shared Function Drive(form As Form, steps As Action, Optional doneText As String = Nothing, Optional folder As String = Nothing) As List(Of String)
        ' err carries an exception out of the callback, which runs while ShowDialog blocks.
        ' Rethrowing it after ShowDialog returns makes the failure reach the test.
        Dim err As Exception = Nothing
        ' Set before the form opens so the folder dialog starts in this folder.
        If folder IsNot Nothing Then MedRec.My.Settings.LastOpenFilePath = folder
        Using d As New DialogDriver(Function(f)
                                        ' The form itself reaches the callback once it is up, and
                                        ' steps run then. On an error the form is closed so
                                        ' ShowDialog can return instead of hanging.
                                        If f Is form Then
                                            Try
                                                steps()
                                            Catch ex As Exception
                                                err = ex
                                                form.Close()
                                            End Try
                                            Return True
                                        End If
                                        ' The folder dialog is recognised by its title and
                                        ' accepted with OK, keeping the folder it opened on.
                                        If folder IsNot Nothing AndAlso f.Text = "Browse For Folder" Then f.DialogResult = DialogResult.OK : Return True
                                        ' Setting DialogResult on the modal form ends its
                                        ' ShowDialog once the finishing message appears. Returning
                                        ' False leaves that message box itself unclaimed.
                                        If doneText IsNot Nothing AndAlso DialogDriver.Describe(f).Contains(doneText) Then form.DialogResult = DialogResult.Cancel
                                        Return False
                                    End Function)
            form.ShowDialog()
            ' The original exception is kept as InnerException, so its stack trace is not lost.
            If err IsNot Nothing Then Throw New Exception(err.Message, err)
            Return d.Seen
        End Using
    End Function

    Private Shared Function TempFolder() As String
        ' The "N" format gives 32 hex digits without dashes, so every call makes a separate
        ' folder.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "medrec-cls-" & Guid.NewGuid.ToString("N"))).FullName
    End Function

    ''' <summary>Every table of the selected person, exported through frmDB_EXPORT into a new folder, which is returned.</summary>
    Private Shared Function Exported() As String
        ' The export runs in order: select every table, Next, enter the target folder, then Next
        ' again. Drive closes the form once "Export finished." is shown.
        Dim dir As String = TempFolder()
        Dim ex As New frmDB_EXPORT
        Drive(ex, Sub()
                      ex.btnSEL_ALL.PerformClick()
                      ex.btnNEXT.PerformClick()
                      ex.txtPATH.Text = dir
                      ex.btnNEXT.PerformClick()
                  End Sub, "Export finished.")
        Return dir
    End Function

    <Fact>
    Public Sub CsvExport_IsReadBackByTheImport_IntoANewDatabase()
        OnUI(Sub()
                 NewDatabase()
                 Dim p As Guid = NewPerson("Ann")
                 Dim c As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = p, .CONDITION_NAME = "Asthma"}, True)
                 ' A line break in the address, plus a comma and a semicolon in the comments, test
                 ' that CSV quoting survives the round trip.
                 Dim ph As Guid = dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = p, .NAME = "Dr Who", .ADDRESS = "1 Main St" & vbCrLf & "Town", .COMMENTS = "a, b; c"}, True)
                 Dim e As Guid = dbEntry_Create(New sENTRY_TYPE With {.PERSON_GUID = p, .CONDITION_GUID = c, .PHYSICIAN_GUID = ph, .TITLE = "Visit", .eDATE = New Date(2024, 3, 5, 14, 30, 0), .CONTENT = "x"}, True)
                 Dim dir As String = Exported()
                 ' Error paths: a row that does not parse, an entry whose topic is missing, an empty file.
                 Dim f As String = Path.Combine(dir, "Ann.Entries.csv")
                 ' Appends an unparsable "bad" line and a copy of the file's second line with the
                 ' condition GUID swapped for an unknown one.
                 Dim lines As String() = File.ReadAllLines(f)
                 File.AppendAllLines(f, {"bad", lines(1).Replace(c.ToString, Guid.NewGuid.ToString)})
                 File.WriteAllText(Path.Combine(dir, "Ann.Medicine.csv"), "")

                 ' The import goes into a new database that has Bob but none of Ann's rows.
                 NewDatabase()
                 NewPerson("Bob")
                 MedRec.My.Settings.LastOpenFilePath = dir
                 Dim im As New frmDB_IMPORT
                 Dim rows As New Dictionary(Of String, String)
                 Drive(im, Sub()
                               ' lstTABLES is not public, so it is fetched by reflection.
                               Dim lst = CType(GetType(frmDB_IMPORT).GetProperty("lstTABLES", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(im), ListView)
                               For Each i As ListViewItem In lst.Items
                                   ' Every file is checked except those whose second cell is
                                   ' tagged SEL_TABLE.
                                   i.Checked = i.SubItems(1).Tag.ToString <> "SEL_TABLE"
                               Next
                               im.btnNEXT.PerformClick()
                               ' A click on a file's table opens the table list over that cell.
                               Dim cell As Rectangle = lst.Items(0).SubItems(1).Bounds
                               lst.Items(0).Selected = True
                               GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lst, {New MouseEventArgs(MouseButtons.Left, 1, cell.X + 2, cell.Y + 2, 0)})
                               Assert.True(im.cboTABLE.Visible)
                               Assert.True(lst.RectangleToScreen(cell).IntersectsWith(im.cboTABLE.Parent.RectangleToScreen(im.cboTABLE.Bounds)))
                               Assert.Contains("Points In Time - Entries", im.cboTABLE.Items.Cast(Of Object).Select(Function(o) o.ToString))
                               ' Leave is raised on the combo, as when focus moves off it, before
                               ' the next step.
                               GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(im.cboTABLE, {EventArgs.Empty})
                               im.btnNEXT.PerformClick()
                               ' Keeping the exported GUIDs lets the lookups by ph and e below
                               ' find the imported rows.
                               im.chkKEEPGUID.Checked = True
                               im.btnNEXT.PerformClick()
                           End Sub, "Import finished.")
                 ' Each result row is keyed by file name, with the texts of its sub-items after
                 ' the first joined by "|".
                 For Each i As ListViewItem In im.lstT_IMP.Items
                     rows(i.Text) = String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Select(Function(s) s.Text))
                 Next
                 ' Physicians reads 1|0|0. Entries, holding one good, one unparsable and one
                 ' orphaned row, reads 1 in each of its three counts. The empty Medicine file
                 ' reads three zeros followed by more text.
                 Assert.Equal("1|0|0|", rows("Ann.Physicians.csv"))
                 Assert.Equal("1|1|1|", rows("Ann.Entries.csv"))
                 Assert.Matches("^0\|0\|0\|.", rows("Ann.Medicine.csv"))
                 ' The multi-line address, the commas and semicolons, both GUID links and the
                 ' entry's time of day must all come back unchanged.
                 Dim r As sPHYSICIAN_TYPE = dbPhysician(ph)
                 Assert.Equal({"Dr Who", "1 Main St" & vbCrLf & "Town", "a, b; c"}, {r.NAME, r.ADDRESS, r.COMMENTS})
                 Dim en As sENTRY_TYPE = dbEntry(e)
                 Assert.Equal({c, ph}, {en.CONDITION_GUID, en.PHYSICIAN_GUID})
                 Assert.Equal(New Date(2024, 3, 5, 14, 30, 0), en.eDATE)
             End Sub)
    End Sub

    <Fact>
    Public Sub CsvImport_ClosedWhileRunning_StaysOpenUntilItHasStopped()
        OnUI(Sub()
                 NewDatabase()
                 Dim p As Guid = NewPerson("Ann")
                 dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = p, .NAME = "Dr Who"}, True)
                 dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = p, .CONDITION_NAME = "Asthma"}, True)
                 Dim dir As String = Exported()
                 NewDatabase()
                 NewPerson("Bob")
                 MedRec.My.Settings.LastOpenFilePath = dir
                 Dim im As New frmDB_IMPORT
                 Dim seen = Drive(im, Sub()
                                          Dim lst = CType(GetType(frmDB_IMPORT).GetProperty("lstTABLES", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(im), ListView)
                                          For Each i As ListViewItem In lst.Items
                                              i.Checked = i.SubItems(1).Tag.ToString <> "SEL_TABLE"
                                          Next
                                          ' Three Next clicks start the import. Closing while it
                                          ' runs must leave the form visible until the import has
                                          ' stopped.
                                          For n = 1 To 3
                                              im.btnNEXT.PerformClick()
                                          Next
                                          im.Close()
                                          Assert.True(im.Visible)
                                      End Sub, "Import finished.")
                 Assert.DoesNotContain(seen, Function(s) s.Contains("["))
             End Sub)
    End Sub

    <Fact>
    Public Sub VCard_ExportedAndImported_ThroughThePhysiciansButtons()
        OnUI(Sub()
                 NewDatabase()
                 Dim p As Guid = NewPerson("Ann")
                 ' The line break in the address and the comma in the institute test vCard
                 ' escaping.
                 dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = p, .NAME = "Dr Who", .SPECIALIZATION = "GP", .MEDINSTITUTE = "Clinic, North",
                                    .ADDRESS = "1 Main St" & vbCrLf & "Town", .TEL = "555-1", .EMAIL = "who@example.org"}, True)
                 Dim dir As String = TempFolder()
                 Dim fe As New frmPHYSICIANS
                 Dim seen = Drive(fe, Sub()
                                          fe.lstPHYSICIANS.Items(0).Selected = True
                                          ' btnEXP writes to the folder picked in the dialog,
                                          ' which Drive answers with dir. The message must then
                                          ' count one VCF.
                                          fe.btnEXP.PerformClick()
                                          fe.Close()
                                      End Sub, folder:=dir)
                 Assert.Contains(seen, Function(s) s.Contains("VCF: 1"))
                 ' A card with only a TEL line and no name is added, so the import below takes one
                 ' file and refuses one.
                 File.WriteAllText(Path.Combine(dir, "nameless.vcf"), "BEGIN:VCARD" & vbCrLf & "TEL:1" & vbCrLf & "END:VCARD")

                 ' The import runs while Bob is the current person, and the imported physician
                 ' must belong to him.
                 Dim b As Guid = NewPerson("Bob")
                 Dim fi As New frmPHYSICIANS
                 seen = Drive(fi, Sub()
                                      fi.btnIMP.PerformClick()
                                      fi.Close()
                                  End Sub, folder:=dir)
                 Assert.Contains(seen, Function(s) s.Contains("Files imported: 1" & vbCrLf & "Files not imported: 1"))
                 Assert.Equal(1, fi.lstPHYSICIANS.Items.Count)
                 ' The list item's Tag holds the physician GUID as text.
                 Dim r As sPHYSICIAN_TYPE = dbPhysician(New Guid(fi.lstPHYSICIANS.Items(0).Tag.ToString))
                 Assert.Equal({b.ToString, "Dr Who", "GP", "Clinic, North", "1 Main St" & vbCrLf & "Town", "555-1", "who@example.org"},
                              {r.PERSON_GUID.ToString, r.NAME, r.SPECIALIZATION, r.MEDINSTITUTE, r.ADDRESS, r.TEL, r.EMAIL})
             End Sub)
    End Sub

    <Fact>
    Public Sub Password_WrongIsRefused_ThenTheRightOneLetsThePersonIn()
        OnUI(Sub()
                 NewDatabase()
                 Dim p As Guid = dbPerson_Create("Ann", "s3cret", "")
                 sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = False
                 Using d As New DialogDriver(Function(f)
                                                 Dim w = TryCast(f, frmPWD)
                                                 If w Is Nothing Then Return False
                                                 ' BeginInvoke posts the typing to the form's message
                                                 ' queue, so it runs after the callback returns.
                                                 ' Answer = Retry replies to the "incorrect password"
                                                 ' box so the second, right password is then tried.
                                                 w.BeginInvoke(Sub()
                                                                   w.txtPWD.Text = "wrong"
                                                                   w.btnENTER.PerformClick()
                                                                   w.txtPWD.Text = "s3cret"
                                                                   w.btnENTER.PerformClick()
                                                               End Sub)
                                                 Return True
                                             End Function) With {.Answer = DialogResult.Retry}
                     ' Authentication succeeds on the second attempt, and the refusal message must
                     ' have been shown first.
                     Assert.True(pAuthenticate(p, Nothing))
                     Assert.Contains(d.Seen, Function(s) s.Contains("The inserted password is incorrect."))
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub UpdateCheck_OffersANewerVersion_AndReportsAnUnreachableAddress()
        OnUI(Sub()
                 Dim f As String = Path.Combine(TempFolder(), "medrec-version.txt")
                 ' The file's first line is a version far above any real one, and the second line
                 ' is the address that is offered.
                 File.WriteAllText(f, "99.0.0.0" & vbLf & "http://projects.example/medrec/" & vbLf)
                 ' frmABOUT's button: the one message after the check.
                 Dim check = Function(url As String)
                                 ' Each call sets the address, opens frmABOUT, and presses its
                                 ' update button.
                                 MedRec.My.Settings.UpdateCheckURL = url
                                 Dim ab As New frmABOUT
                                 Dim seen = Drive(ab, Sub()
                                                          ab.btnAppUpdate.PerformClick()
                                                          ab.Close()
                                                      End Sub)
                                 ' Exactly two windows are expected: the form, and then the single
                                 ' message reporting the check's result.
                                 Assert.Equal(2, seen.Count)
                                 Return seen(1)
                             End Function
                 Assert.StartsWith("A new version of MedRec is available.", check(New Uri(f).AbsoluteUri))
                 ' A file URI that does not exist must end in an error message prefixed by
                 ' clsAppUpdate.CheckForUpdate:.
                 Assert.StartsWith("clsAppUpdate.CheckForUpdate:", check(New Uri(f & ".missing").AbsoluteUri))
             End Sub)
    End Sub

    <Fact>
    Public Sub GridPrinter_PreviewsEveryRowAndColumnBlock_OnNumberedPages()
        OnUI(Sub()
                 ' The 2000-pixel width keeps all three 300-pixel columns visible in the grid.
                 Using dgv As New DataGridView With {.Width = 2000}, frm As New Form, doc As New PrintDocument
                     frm.Controls.Add(dgv)
                     For i = 1 To 3
                         dgv.Columns(dgv.Columns.Add("c" & i, "Col " & i)).Width = 300
                     Next
                     dgv.RowTemplate.Height = 200
                     For i = 1 To 10
                         dgv.Rows.Add(i, "x", "y")
                     Next
                     doc.DefaultPageSettings.PaperSize = New PaperSize("Test", 850, 1100)
                     doc.DefaultPageSettings.Margins = New Margins(100, 100, 100, 100)
                     Dim prt As New clsDataGridViewPrinter(dgv, doc, True, True, "MedRec overview", New Font("Tahoma", 8, FontStyle.Bold), Color.Black, True)
                     ' The value DrawDataGridView returns becomes HasMorePages, which drives the
                     ' page loop.
                     AddHandler doc.PrintPage, Sub(s, e) e.HasMorePages = prt.DrawDataGridView(e.Graphics)
                     ' Printing twice with a new preview controller each time checks that the same
                     ' printer object starts again from the first page and again produces 6 pages.
                     For n = 1 To 2
                         Dim ctl As New PreviewPrintController
                         doc.PrintController = ctl
                         doc.Print()
                         ' 650 x 900 printable: columns 1-2, then 3, each in 3 pages of 4 rows (200 high).
                         Assert.Equal(6, ctl.GetPreviewPageInfo().Length)
                     Next
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub DateDifference_IsToldInYearsMonthsWeeksAndDays()
        OnUI(Sub()
                 Assert.Equal("1 month and 1 day", CalculateTimeSpanBetween2dates(#1/31/2024#, #3/1/2024#))
                 ' Worked: 15 Jan 2023 plus a year is 15 Jan 2024, plus a month is 15 Feb 2024.
                 ' The 15 days left to 1 March in a leap year make 2 weeks and 1 day.
                 Assert.Equal("1 year and 1 month and 2 weeks and 1 day", CalculateTimeSpanBetween2dates(#1/15/2023#, #3/1/2024#))
                 ' A twelve-hour span on the same date is less than a day and reads "zero days".
                 Assert.Equal("zero days", CalculateTimeSpanBetween2dates(#3/1/2024 8:00:00 AM#, #3/1/2024 8:00:00 PM#))
             End Sub)
    End Sub

    <Fact>
    Public Sub MedicineList_IsSortedByTheClickedColumn_NumbersAsNumbers()
        OnUI(Sub()
                 NewDatabase()
                 Dim p As Guid = NewPerson("Ann")
                 For Each m In {"b 10", "A 5", "c 20"}
                     ' Each string splits at its space into NAME and CONCENTRATION.
                     dbMedicine_Create(New sMEDICINE_TYPE With {.PERSON_GUID = p, .NAME = m.Split(" "c)(0), .CONCENTRATION = m.Split(" "c)(1)}, True)
                 Next
                 Dim fm As New frmMEDICINE
                 Dim col = Function(i As Integer) String.Join(",", fm.lstMEDICINE.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(i).Text))
                 ' OnColumnClick is protected, so it is invoked by reflection to act as a header
                 ' click.
                 Dim click = Sub(i As Integer) GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fm.lstMEDICINE, {New ColumnClickEventArgs(i)})
                 Drive(fm, Sub()
                               Assert.Equal("A,b,c", col(0))
                               click(1)
                               ' Concentrations sort as numbers, 5, 10, 20, where text order would
                               ' give 10, 20, 5. A second click on the same column reverses the
                               ' order.
                               Assert.Equal("5,10,20", col(1))
                               click(1)
                               Assert.Equal("20,10,5", col(1))
                               fm.Close()
                           End Sub)
             End Sub)
    End Sub
End Class
