''' <summary>The database jobs of modDB and the record functions, on the SQL Server Compact stand-in.</summary>
Public Class DatabaseTests

    <Fact>
    Public Sub NewDatabaseHasTheRequiredVersion()
        OnUI(Sub()
                 ' NewDatabase returns the path of the file it made; the asserts expect that file
                 ' on disk, at database version 1, and stored as the current database path in the
                 ' settings.
                 Dim file As String = NewDatabase()
                 Assert.True(IO.File.Exists(file))
                 Assert.Equal(1, pGetDBVersion())
                 Assert.Equal(file, MedRec.My.Settings.CurrentDBFullPath)
             End Sub)
    End Sub

    <Fact>
    Public Sub NewDatabaseCancelled_KeepsTheOpenOne_OnOneConnection()
        OnUI(Sub()
                 Dim file As String = NewDatabase()
                 ' The connection is captured before the dialog runs, so its state can be compared
                 ' with whatever DBCONN holds afterwards.
                 Dim before As SqlServerCe.SqlCeConnection = sV.DATA.DBCONN
                 ' The driver cancels the save dialog of the database window's New button.
                 Using New DialogDriver()
                     Dim f As New frmDB
                     f.Show()
                     ' PerformClick runs the New handler as a user's click would; with its save
                     ' dialog cancelled, the open database path must stay the same, as the first
                     ' assert checks.
                     f.tstDB_NEW.PerformClick()
                     f.Close()
                 End Using
                 Assert.Equal(file, sV.DATA.DBFULLPATH)
                 ' Both states sit in one array so a failure shows them together: the captured
                 ' connection must be closed and DBCONN must hold an open one, so a cancelled New
                 ' never leaves two connections open.
                 Assert.Equal({ConnectionState.Closed, ConnectionState.Open}, {before.State, sV.DATA.DBCONN.State})
             End Sub)
    End Sub

    <Fact>
    Public Sub RecordIsCreatedReadBackAndUpdated()
        OnUI(Sub()
                 NewDatabase()
                 Dim person As Guid = NewPerson("Alice")
                 Dim topic As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = person, .CONDITION_NAME = "Knee"}, True)
                 Dim rec As sTOPIC_TYPE = dbCondition(topic)
                 Assert.Equal("Knee", rec.CONDITION_NAME)
                 Assert.Equal(person, rec.PERSON_GUID)
                 rec.CONDITION_NAME = "Left knee"
                 dbCondition(topic) = rec
                 ' Assigning through the dbCondition property runs the update, and a property
                 ' setter returns nothing, so success is read from the CONDITION_UPDATE_SUCCESS
                 ' flag.
                 Assert.True(sV.CUR_OTHER.CONDITION_UPDATE_SUCCESS)
                 Assert.Equal("Left knee", dbCondition(topic).CONDITION_NAME)
                 ' a duplicate name for the same person is refused by the NOT EXISTS guard
                 Assert.Equal(Guid.Empty, dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = person, .CONDITION_NAME = "Left knee"}, True))
                 ' An unknown GUID gives back a record whose GUID is Guid.Empty instead of
                 ' throwing.
                 Assert.Equal(Guid.Empty, dbCondition(Guid.NewGuid).GUID)
             End Sub)
    End Sub

    <Fact>
    Public Sub DateFilters_CountAnEntryWithATimeOfDayOnTheChosenLastDay()
        OnUI(Sub()
                 NewDatabase()
                 Dim person As Guid = NewPerson("Alice")
                 Dim topic As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = person, .CONDITION_NAME = "Knee"}, True)
                 ' AddHours(14.5) puts the entry at 14:30 today, so the filters must treat DATE2
                 ' as a whole day: with DATE2 = today 00:00, a plain eDATE <= DATE2 comparison
                 ' would miss it.
                 dbEntry_Create(New sENTRY_TYPE With {.PERSON_GUID = person, .CONDITION_GUID = topic, .PHYSICIAN_GUID = Guid.NewGuid, .TITLE = "Visit", .eDATE = Date.Today.AddHours(14.5)}, True)
                 sV.OVERVIEW.DTSEL_DATE1 = Date.Today
                 sV.OVERVIEW.DTSEL_DATE2 = Date.Today
                 ' Each of the three selection types runs the same query and must find the entry;
                 ' t.ToString names the failing type in the assert message.
                 For Each t As eEVENT_DATESELECTIONTYPE In {eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY, eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING, eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE}
                     sV.OVERVIEW.DTSEL_DATESELTYPE = t
                     dbEntry_GetAllWithDateRange(person, eTABLETYPE_GUIDS.BY_CONDITION, topic)
                     Assert.True(sV.DATA.DB_Reader.Read(), t.ToString)
                     ' The shared reader is closed on each pass before the next query runs.
                     sV.DATA.DB_Reader.Close()
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub TopicHistoryMedicineList_SaysAnOngoingPrescriptionIsOngoing()
        OnUI(Sub()
                 NewDatabase()
                 Dim person As Guid = NewPerson("Alice")
                 Dim med As Guid = dbMedicine_Create(New sMEDICINE_TYPE With {.PERSON_GUID = person, .NAME = "Aspirin", .CONCENTRATION = "5 mg"}, True)
                 Dim topic As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = person, .CONDITION_NAME = "Knee"}, True)
                 Dim entry As Guid = Guid.NewGuid
                 ' ENDDATE lies in the past (today minus 2 days) but NOENDDATE is True, so the
                 ' list text must follow the flag and call the prescription ongoing.
                 dbMedicineEntry_Create(New sMEDICINEENTRY_TYPE With {.PERSON_GUID = person, .MEDICINE_GUID = med, .ENTRY_GUID = entry, .CONDITION_GUID = topic, .STARTDATE = Date.Today.AddDays(-3), .ENDDATE = Date.Today.AddDays(-2), .NOENDDATE = True,
                                        .QUANTITY = "1", .SCHEDULE = "daily"}, True)
                 ' entry is a fresh GUID with no entry record behind it; the list is built from
                 ' the medicine entries that point at it.
                 Dim text As String = dbMedicineEntry_GetAllByEntryReturnList(person, entry)
                 Assert.Contains("Prescription is ongoing.", text)
             End Sub)
    End Sub
End Class
