''' <summary>The dialogs' jobs, each opened the way its caller opens it, on a database made by modDB.</summary>
Public Class DialogTests

    ''' <summary>
    ''' Answers each form for which act gives an action; any other form or message box gets the
    ''' default answer.
    ''' </summary>
    Private Shared Function Driving(act As Func(Of Form, Action)) As DialogDriver
        ' The DialogDriver callback runs the chosen action and returns True only when there was
        ' one, so a False leaves the form to the driver's default answer.
        Return New DialogDriver(Function(f)
                                    Dim a As Action = act(f)
                                    If a IsNot Nothing Then a()
                                    Return a IsNot Nothing
                                End Function)
    End Function

    ''' <summary>
    ''' Typed overload for tests that answer a single form type; every other form falls through to
    ''' the default answer.
    ''' </summary>
    Private Shared Function Driving(Of T As Form)(act As Action(Of T)) As DialogDriver
        ' CType(Nothing, Action) gives the If operator one type, Action, for both branches, so a
        ' form of another type yields Nothing rather than a lambda.
        Return Driving(Function(f) If(TypeOf f Is T, Sub() act(DirectCast(f, T)), CType(Nothing, Action)))
    End Function

    ''' <summary>Selected person Ann with topic Asthma, physician Dr Who and entry Visit. Returns the entry.</summary>
    Private Shared Function NewEntry() As Guid
        NewDatabase()
        Dim p As Guid = NewPerson("Ann")
        Dim c As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = p, .CONDITION_NAME = "Asthma"}, True)
        Dim ph As Guid = dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = p, .NAME = "Dr Who"}, True)
        ' The entry ties the person, topic and physician together; callers read its PERSON_GUID
        ' and CONDITION_GUID back through dbEntry.
        Return dbEntry_Create(New sENTRY_TYPE With {.PERSON_GUID = p, .CONDITION_GUID = c, .PHYSICIAN_GUID = ph, .TITLE = "Visit", .eDATE = Date.Today}, True)
    End Function

    <Fact>
    Public Sub Wizard_AddsTheFirstPersonAndTopic()
        OnUI(Sub()
                 NewDatabase()
                 ' Cleared so the read after the wizard sees the GUID this run records, not one
                 ' left over from an earlier test.
                 sV.CUR_OTHER.CONDITION_NEW_GUID = Guid.Empty
                 ' The clicks run in this order because the topic is added after the person it
                 ' belongs to, which the last assert checks; Finished then ends the wizard so
                 ' ShowDialog returns.
                 Using d = Driving(Function(f) As Action
                                       If TypeOf f Is frmWIZ Then Return Sub()
                                                                             DirectCast(f, frmWIZ).btnPERSON_ADD.PerformClick()
                                                                             DirectCast(f, frmWIZ).btnTOPIC_ADD.PerformClick()
                                                                             DirectCast(f, frmWIZ).btnFINISHED.PerformClick()
                                                                         End Sub
                                       If TypeOf f Is frmPerson_AE Then Return Sub()
                                                                                   DirectCast(f, frmPerson_AE).txtPERSON.Text = "Ann"
                                                                                   DirectCast(f, frmPerson_AE).btnADDUPDATE.PerformClick()
                                                                               End Sub
                                       If TypeOf f Is frmCONDITION Then Return Sub()
                                                                                   DirectCast(f, frmCONDITION).txtCOND.Text = "Asthma"
                                                                                   DirectCast(f, frmCONDITION).btnADD.PerformClick()
                                                                               End Sub
                                       Return Nothing
                                   End Function)
                     ' ShowDialog blocks until the wizard closes, and the driver answers each
                     ' nested dialog while it is open.
                     Call New frmWIZ().ShowDialog()
                     ' Seen keeps the texts the driver met, so the confirmation message can be
                     ' checked after the dialog has returned.
                     Assert.Contains(d.Seen, Function(s) s.Contains("A new topic named 'Asthma' was created!"))
                 End Using
                 Dim t As sTOPIC_TYPE = dbCondition(sV.CUR_OTHER.CONDITION_NEW_GUID)
                 Assert.Equal("Asthma", t.CONDITION_NAME)
                 ' The new topic belongs to the person the wizard left selected.
                 Assert.Equal(sV.CUR_GUID.SELECTED_PERSON_GUID, t.PERSON_GUID)
             End Sub)
    End Sub

    <Fact>
    Public Sub AddTopic_RefusesAShortOrTakenName()
        OnUI(Sub()
                 NewEntry()
                 sV.CUR_OTHER.CONDITION_NEW_GUID = Guid.Empty
                 ' One dialog instance takes two refused attempts, then the test cancels it itself
                 ' so ShowDialog returns.
                 Using d = Driving(Of frmCONDITION)(Sub(f)
                                                        ' A one-letter name is below the two-character
                                                        ' minimum and is refused with its own message.
                                                        f.txtCOND.Text = "A"
                                                        f.btnADD.PerformClick()
                                                        ' Asthma already exists for Ann from NewEntry, so
                                                        ' this create is refused and only the general error
                                                        ' text is shown.
                                                        f.txtCOND.Text = "Asthma"
                                                        f.btnADD.PerformClick()
                                                        f.DialogResult = DialogResult.Cancel
                                                    End Sub)
                     ' The result is the Cancel the test set, so neither attempt closed the dialog
                     ' on its own.
                     Assert.Equal(DialogResult.Cancel, New frmCONDITION().ShowDialog())
                     Assert.Contains(d.Seen, Function(s) s.Contains("Minimum topic name length is 2 characters"))
                     Assert.Contains(d.Seen, Function(s) s.Contains("An error has occurred."))
                 End Using
                 ' Neither attempt recorded a new topic GUID.
                 Assert.Equal(Guid.Empty, sV.CUR_OTHER.CONDITION_NEW_GUID)
             End Sub)
    End Sub

    <Fact>
    Public Sub Prescription_IsAddedThenChanged_NotWithAnEndBeforeItsStart()
        OnUI(Sub()
                 Dim ent As Guid = NewEntry()
                 ' Aspirin is Ann's only medicine, which makes it item 0 of the dialog's medicine
                 ' list.
                 dbMedicine_Create(New sMEDICINE_TYPE With {.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID, .NAME = "Aspirin"}, True)
                 ' ADD as frmMAIN.pMEDICINE_SELECT: parent entry only.
                 sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.ADD
                 ' In ADD mode only the parent entry is given; the topic comes from that entry, as
                 ' the CONDITION_GUID assert after the dialog checks.
                 sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID = ent
                 Using Driving(Of frmMEDICINE_ENTRIES_AE)(Sub(f)
                                                              f.lstMEDICINE.Items(0).Selected = True
                                                              f.txtQUANT.Text = "2"
                                                              f.btnOK.PerformClick()
                                                          End Sub)
                     ' A single OK click both saves the prescription and closes the dialog with
                     ' OK.
                     Assert.Equal(DialogResult.OK, New frmMEDICINE_ENTRIES_AE().ShowDialog())
                 End Using
                 ' The dialog leaves the new record's GUID in MEDICINEENTRY_CUR_GUID, and the EDIT
                 ' pass relies on it still being there to load the record.
                 Dim g As Guid = sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_CUR_GUID
                 Assert.Equal("2", dbMedicineEntry(g).QUANTITY)
                 Assert.Equal(dbEntry(ent).CONDITION_GUID, dbMedicineEntry(g).CONDITION_GUID)
                 ' EDIT as frmMAIN.pMEDICINE_SELECT_EDIT: parents reset.
                 sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.EDIT
                 sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID = Guid.Empty
                 ' With both parents cleared, the EDIT dialog has only MEDICINEENTRY_CUR_GUID to
                 ' find its record by.
                 sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_CONDITION_GUID = Guid.Empty
                 Using d = Driving(Of frmMEDICINE_ENTRIES_AE)(Sub(f)
                                                                  f.txtQUANT.Text = "3"
                                                                  ' An end one day before the start is refused with a
                                                                  ' message and the form stays open for another try.
                                                                  f.dtENTRY_END.Value = f.dtENTRY.Value.AddDays(-1)
                                                                  f.btnOK.PerformClick()
                                                                  Assert.False(f.IsDisposed)
                                                                  ' With no end date ticked, the same earlier end date
                                                                  ' no longer blocks the save, so the second OK closes
                                                                  ' the dialog with OK.
                                                                  f.chkNOENDDATE.Checked = True
                                                                  f.btnOK.PerformClick()
                                                              End Sub)
                     Assert.Equal(DialogResult.OK, New frmMEDICINE_ENTRIES_AE().ShowDialog())
                     Assert.Contains(d.Seen, Function(s) s.Contains("The end date cannot proceed the start date."))
                 End Using
                 Assert.Equal("3", dbMedicineEntry(g).QUANTITY)
                 Assert.True(dbMedicineEntry(g).NOENDDATE)
             End Sub)
    End Sub

    <Fact>
    Public Sub OverviewSelection_HandsBackCheckedTopicsNothingOrADateRange()
        OnUI(Sub()
                 NewEntry()
                 Dim t2 As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID, .CONDITION_NAME = "Back pain"}, True)
                 ' BY_CONDITION makes the dialog list the person's topics; Asthma and Back pain
                 ' are both listed and only Back pain gets checked.
                 sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION
                 Using Driving(Of frmOVERVIEW_DTSEL)(Sub(f)
                                                         f.lstOVERVIEW.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Back pain").Checked = True
                                                         f.btnOK.PerformClick()
                                                     End Sub)
                     Assert.Equal(DialogResult.OK, New frmOVERVIEW_DTSEL().ShowDialog())
                 End Using
                 Assert.False(sV.OVERVIEW.DTSEL_TBL_CANCEL)
                 ' The selection holds exactly the checked topic's GUID and nothing else.
                 Assert.Equal({t2}, sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS)
                 Using Driving(Of frmOVERVIEW_DTSEL)(Sub(f)
                                                         ' Select none followed by OK hands back Nothing
                                                         ' rather than an empty array, as Assert.Null checks.
                                                         f.btnSEL_NONE.PerformClick()
                                                         f.btnOK.PerformClick()
                                                     End Sub)
                     Call New frmOVERVIEW_DTSEL().ShowDialog()
                 End Using
                 Assert.Null(sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS)
                 ' BY_DATE as frmPIT_AE_EXT's custom date range.
                 sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE
                 ' DATE2 lies three days before DATE1, so the first OK fails the end-before-start
                 ' check and the form stays open.
                 sV.OVERVIEW.DTSEL_DATE1 = Date.Now
                 sV.OVERVIEW.DTSEL_DATE2 = Date.Now.AddDays(-3)
                 sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE
                 Using d = Driving(Of frmOVERVIEW_DTSEL)(Sub(f)
                                                             f.btnOK.PerformClick()
                                                             Assert.False(f.IsDisposed)
                                                             ' An end three days after the start passes; the
                                                             ' stored DATE2 must equal Date.Today.AddDays(3), so
                                                             ' it carries no time of day, e.g. today 00:00 plus 3
                                                             ' days.
                                                             f.dtEND.Value = f.dtSTART.Value.AddDays(3)
                                                             f.btnOK.PerformClick()
                                                         End Sub)
                     Call New frmOVERVIEW_DTSEL().ShowDialog()
                     Assert.Contains(d.Seen, Function(s) s.Contains("The end date cannot proceed the start date."))
                 End Using
                 Assert.False(sV.OVERVIEW.DTSEL_TBL_CANCEL)
                 Assert.Equal(Date.Today.AddDays(3), sV.OVERVIEW.DTSEL_DATE2)
             End Sub)
    End Sub

    <Fact>
    Public Sub EditPerson_RenamesAndSetsThePassword_WhichThenGuardsTheEdit()
        OnUI(Sub()
                 NewDatabase()
                 Dim p As Guid = NewPerson("Ann")
                 ' One answer function serves both runs; its frmPWD answer is wrong on purpose, so
                 ' it only matters once a password guards the person.
                 Dim editing = Function(f As Form) As Action
                                   If TypeOf f Is frmPerson Then Return Sub()
                                                                            ' The first person is selected and Update opens the
                                                                            ' edit dialog; the test then cancels the list dialog
                                                                            ' itself so ShowDialog returns.
                                                                            DirectCast(f, frmPerson).lstPERSONS.Items(0).Selected = True
                                                                            DirectCast(f, frmPerson).btnUPDATE.PerformClick()
                                                                            f.DialogResult = DialogResult.Cancel
                                                                        End Sub
                                   If TypeOf f Is frmPerson_AE Then Return Sub()
                                                                               DirectCast(f, frmPerson_AE).txtPERSON.Text = "Bea"
                                                                               ' The password is changed before Add/Update saves,
                                                                               ' so the stored record gets the new name and the pw1
                                                                               ' hash together.
                                                                               DirectCast(f, frmPerson_AE).btnCHANGEPWD.PerformClick()
                                                                               DirectCast(f, frmPerson_AE).btnADDUPDATE.PerformClick()
                                                                           End Sub
                                   If TypeOf f Is frmPWD_CHANGE Then Return Sub()
                                                                                DirectCast(f, frmPWD_CHANGE).txtPWD.Text = "pw1"
                                                                                DirectCast(f, frmPWD_CHANGE).txtPWD2.Text = "pw1"
                                                                                DirectCast(f, frmPWD_CHANGE).btnENTER.PerformClick()
                                                                            End Sub
                                   If TypeOf f Is frmPWD Then Return Sub()
                                                                         DirectCast(f, frmPWD).txtPWD.Text = "bad"
                                                                         DirectCast(f, frmPWD).btnENTER.PerformClick()
                                                                     End Sub
                                   Return Nothing
                               End Function
                 Using Driving(editing)
                     Call New frmPerson().ShowDialog()
                 End Using
                 Assert.Equal("Bea", dbPerson(p).NAME)
                 ' The stored hash must validate against pw1, the text typed twice into the change
                 ' dialog.
                 Assert.True(New clsCRYPT_P().ValidatePassword("pw1", dbPerson(p).HASHEDPWD))
                 ' A wrong password (then Cancel) keeps the edit dialog shut.
                 sV.AUTHENTICATION.AUTH_CACHE = Nothing
                 Using d = Driving(editing)
                     Call New frmPerson().ShowDialog()
                     ' The wrong password is reported, and no entry in Seen ends with
                     ' frmPerson_AE, so the edit dialog never appears.
                     Assert.Contains(d.Seen, Function(s) s.Contains("The inserted password is incorrect."))
                     Assert.DoesNotContain(d.Seen, Function(s) s.EndsWith("frmPerson_AE"))
                 End Using
                 ' The name stays as the first run left it.
                 Assert.Equal("Bea", dbPerson(p).NAME)
             End Sub)
    End Sub

    <Fact>
    Public Sub Dialogs_OfAGuardedPerson_CloseQuietlyOnACancelledPassword()
        OnUI(Sub()
                 NewDatabase()
                 ' The person is created with a password and selected, so each dialog below has to
                 ' ask for it before opening.
                 sV.CUR_GUID.SELECTED_PERSON_GUID = dbPerson_Create("Ann", "right", "")
                 sV.AUTHENTICATION.AUTH_CACHE = Nothing
                 ' Each dialog here opens for the selected person and gets its own driver, so Seen
                 ' holds only that dialog's prompts.
                 For Each f As Form In {New frmPHYSICIANS(), New frmMEDICINE(), New frmMEDICINE_AE(), New frmPHYSICIAN_AE(), New frmPIT_AE(), New frmPIT_ENTRIES_AE(), New frmTOPICGROUP_AE(), New frmFILES_AE()}
                     Using d As New DialogDriver()
                         ' The default answer cancels the password prompt; the dialog must close
                         ' with Cancel, and Seen must hold that one prompt and no further message.
                         Assert.Equal(DialogResult.Cancel, f.ShowDialog())
                         Assert.Single(d.Seen)
                     End Using
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub CancelledDatabasePasswordPrompt_DoesNotLetAnyPasswordIn()
        OnUI(Sub()
                 NewDatabase()
                 Dim p As Guid = dbPerson_Create("Ann", "right", "")
                 ' PWDPOPUP switches on the database password prompt that pDBAUTOPOPUP shows.
                 sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True
                 Using New DialogDriver()
                     ' The default answer cancels the prompt, and a cancelled prompt must give
                     ' False instead of letting the empty input through.
                     Assert.False(pDBAUTOPOPUP(Nothing))
                 End Using
                 Using Driving(Of frmPWD)(Sub(f)
                                              f.txtPWD.Text = "wrong"
                                              f.btnENTER.PerformClick()
                                          End Sub)
                     ' A wrong password typed into frmPWD must also make pAuthenticate return
                     ' False.
                     Assert.False(pAuthenticate(p, Nothing))
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub CopyToAnotherPerson_CopiesSelectedMedicinesAndPhysicians()
        OnUI(Sub()
                 NewDatabase()
                 ' Bea is made first and Ann last; the dialogs then list Ann's records, and the
                 ' reads at the end check that item 0 of the copy menu sent them to Bea.
                 Dim b As Guid = NewPerson("Bea")
                 Dim a As Guid = NewPerson("Ann")
                 dbMedicine_Create(New sMEDICINE_TYPE With {.PERSON_GUID = a, .NAME = "Aspirin"}, True)
                 dbPhysician_Create(New sPHYSICIAN_TYPE With {.PERSON_GUID = a, .NAME = "Dr Who"}, True)
                 Using d = Driving(Of frmMEDICINE)(Sub(f)
                                                       f.lstMEDICINE.Items(0).Selected = True
                                                       ' The copy acts on the selected row, and the
                                                       ' confirmation reports how many records went across.
                                                       f.mnuCOPYTOUSR.DropDownItems(0).PerformClick()
                                                       f.DialogResult = DialogResult.Cancel
                                                   End Sub)
                     Call New frmMEDICINE().ShowDialog()
                     Assert.Contains(d.Seen, Function(s) s.Contains("Number of records copied: 1"))
                 End Using
                 Using d = Driving(Of frmPHYSICIANS)(Sub(f)
                                                         f.lstPHYSICIANS.Items(0).Selected = True
                                                         f.mnuCOPYTOUSR.DropDownItems(0).PerformClick()
                                                         f.DialogResult = DialogResult.Cancel
                                                     End Sub)
                     Call New frmPHYSICIANS().ShowDialog()
                     Assert.Contains(d.Seen, Function(s) s.Contains("Number of records copied: 1"))
                 End Using
                 ' Each list query fills the shared reader, which is closed before the next query
                 ' runs.
                 dbMedicine_GetAll(b)
                 Assert.True(sV.DATA.DB_Reader.Read())
                 ' Names are stored encrypted, so the copy is read back through Decrypt.
                 Assert.Equal("Aspirin", Decrypt(sV.DATA.DB_Reader("NAME")))
                 sV.DATA.DB_Reader.Close()
                 dbPhysician_GetAll(b)
                 Assert.True(sV.DATA.DB_Reader.Read())
                 Assert.Equal("Dr Who", Decrypt(sV.DATA.DB_Reader("NAME")))
                 sV.DATA.DB_Reader.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub PitAdvancedView_ReopensWithItsAddedDataSet_OfItsOwner_AndDropsARemovedOne()
        OnUI(Sub()
                 Dim ent As Guid = NewEntry()
                 Dim e As sENTRY_TYPE = dbEntry(ent)
                 Dim pits(1) As Guid
                 For i As Integer = 0 To 1
                     ' Two data sets for Ann's entry, Pit0 and Pit1, each with one value (70 and
                     ' 71).
                     pits(i) = dbPIT_Create(New sPIT_TYPE With {.ENTRY_GUID = ent, .PERSON_GUID = e.PERSON_GUID, .CONDITION_GUID = e.CONDITION_GUID, .PIT_NAME = "Pit" & i, .PIT_UNIT = "kg", .PIT_ACTIVE = True}, True)
                     dbPIT_ENTRY_Create(New sPIT_ENTRY_TYPE With {.PIT_GUID = pits(i), .ENTRY_GUID = ent, .PERSON_GUID = e.PERSON_GUID, .CONDITION_GUID = e.CONDITION_GUID, .PIT_VALUE = 70 + i, .PIT_DATETIME = Date.Now}, True)
                 Next
                 ' Bob gets his own data set, PitB, on the same entry, so a set owned by another
                 ' person can be added.
                 Dim bob As Guid = dbPerson_Create("Bob", "", "")
                 Dim bobs As Guid = dbPIT_Create(New sPIT_TYPE With {.ENTRY_GUID = ent, .PERSON_GUID = bob, .CONDITION_GUID = e.CONDITION_GUID, .PIT_NAME = "PitB", .PIT_UNIT = "kg", .PIT_ACTIVE = True}, True)
                 dbPIT_ENTRY_Create(New sPIT_ENTRY_TYPE With {.PIT_GUID = bobs, .ENTRY_GUID = ent, .PERSON_GUID = bob, .CONDITION_GUID = e.CONDITION_GUID, .PIT_VALUE = 80, .PIT_DATETIME = Date.Now}, True)
                 ' With presets saved, the data sets chosen in one opening come back in the next,
                 ' which the second and third views depend on.
                 Global.MedRec.My.Settings.PITAdvSavePreset = True
                 ' The view opens on Pit0, the current data set.
                 sV.PIT_EVENTS.PIT_CUR_GUID = pits(0)
                 Dim shown As New List(Of String)
                 ' Opened as frmPIT_AE.tst_PIT_ADV_Click does; data sets chosen through tstEPIT_PITDS.
                 Dim view = Sub(pick As Action(Of frmPIT_AE_EXT_DS))
                                Using Driving(Function(f) As Action
                                                  If TypeOf f Is frmPIT_AE_EXT Then Return Sub()
                                                                                                DirectCast(f, frmPIT_AE_EXT).tstEPIT_PITDS.PerformClick()
                                                                                                ' The names are read after the data set dialog has
                                                                                                ' closed, so they show the chart as rebuilt from the
                                                                                                ' new choice.
                                                                                                shown.Add(String.Join(",", DirectCast(f, frmPIT_AE_EXT).chartPIT.Series.Select(Function(s) s.Name)))
                                                                                                f.DialogResult = DialogResult.Cancel
                                                                                            End Sub
                                                  If TypeOf f Is frmPIT_AE_EXT_DS Then Return Sub()
                                                                                                   pick(DirectCast(f, frmPIT_AE_EXT_DS))
                                                                                                   DirectCast(f, frmPIT_AE_EXT_DS).btnOK.PerformClick()
                                                                                               End Sub
                                                  Return Nothing
                                              End Function)
                                    Call New frmPIT_AE_EXT().ShowDialog()
                                End Using
                            End Sub
                 ' Adding Pit1 gives the first recorded line, Pit0 (Ann),Pit1 (Ann).
                 view(Sub(ds)
                          ds.lstPITDS_ALL.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Pit1").Selected = True
                          ds.btnADD.PerformClick()
                      End Sub)
                 ' Removing Pit1 in the next opening must drop it from the saved preset as well,
                 ' leaving Pit0 (Ann).
                 view(Sub(ds)
                          ds.lstPITDS.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Pit1").Selected = True
                          ds.btnREM.PerformClick()
                      End Sub)
                 ' A set added from another person keeps that person as its owner.
                 view(Sub(ds)
                          ' Switching the person lists Bob's sets; switching back before OK must
                          ' not change the owner of the set already added.
                          ds.cboPERSON.SelectedValue = bob
                          ds.lstPITDS_ALL.Items(0).Selected = True
                          ds.btnADD.PerformClick()
                          ds.cboPERSON.SelectedValue = e.PERSON_GUID
                      End Sub)
                 ' Each series is named after its set with the owner's name in brackets, one
                 ' recorded line per opening.
                 Assert.Equal({"Pit0 (Ann),Pit1 (Ann)", "Pit0 (Ann)", "Pit0 (Ann),PitB (Bob)"}, shown)
             End Sub)
    End Sub
End Class
