Imports System.Threading
Imports System.Data.SqlServerCe

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers shared by the tests: one UI thread for everything that touches forms (the program's
''' default form instances, such as frmMAIN, belong to the thread that first uses them), a fresh
''' database made by the program's own modDB, and a driver that answers the modal dialogs and
''' message boxes that a job opens.
''' </summary>
Public Module TestSupport
    Private ReadOnly Work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private UIThread As Thread

    ''' <summary>Runs action on the single UI thread, waits for it and rethrows its error.</summary>
    Public Sub OnUI(action As Action)
        If UIThread Is Nothing Then
            UIThread = New Thread(Sub()
                                      For Each a In Work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            UIThread.SetApartmentState(ApartmentState.STA)
            UIThread.IsBackground = True
            UIThread.Start()
        End If
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         action()
                     Catch ex As Exception
                         err = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("UI work did not finish (a dialog left open?)")
        If err IsNot Nothing Then Throw New Exception(err.GetType.Name & ": " & err.Message, err)
    End Sub

    ''' <summary>
    ''' A new, empty database in a temporary folder, created and opened the way modDB does it, and
    ''' made the program's current database. Returns its path.
    ''' </summary>
    Public Function NewDatabase() As String
        If sV.DATA.DBCONN IsNot Nothing Then sV.DATA.DBCONN.Close()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "medrec-test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        sV.DATA.DB_REQUIRED_VERSION = 1
        sV.DATA.DBPWD = "test"
        sV.DATA.DBFULLPATH = Path.Combine(folder, "MedRecDB.sdf")
        sV.DATA.DBCONN_STR = "Data Source=""" & sV.DATA.DBFULLPATH & """;Password=""" & sV.DATA.DBPWD & """;Persist Security Info=False;"
        Assert.True(pCreateDB())
        sV.DATA.DBCONN = New SqlCeConnection(sV.DATA.DBCONN_STR)
        sV.DATA.DBCONN.Open()
        Assert.True(pCreateDB_Tables())
        Assert.True(pAddDBVersion())
        sV.AUTHENTICATION.AUTH_CACHE = Nothing
        sV.CUR_GUID = Nothing
        ' File dialogs open here, not in a crowded temporary folder that Mono lists too slowly.
        Global.MedRec.My.MySettings.Default.LastOpenFilePath = folder
        Return sV.DATA.DBFULLPATH
    End Function

    ''' <summary>A new person without a password, made the selected person.</summary>
    Public Function NewPerson(name As String) As Guid
        Dim g As Guid = dbPerson_Create(name, "", "")
        Assert.NotEqual(Guid.Empty, g)
        sV.CUR_GUID.SELECTED_PERSON_GUID = g
        Return g
    End Function

    ''' <summary>
    ''' On the UI thread: a new database filled by data, then the program's main window opened on it
    ''' as at start (a new default instance) and test run on it; handler answers the dialogs first.
    ''' Fails on any of the program's error boxes, which end in "[source/method]".
    ''' </summary>
    Public Sub OnMainWindow(data As Action, test As Action(Of frmMAIN, DialogDriver), Optional handler As Func(Of Form, Boolean) = Nothing)
        OnUI(Sub()
                 Using d As New DialogDriver(handler)
                     Dim file As String = NewDatabase()
                     data()
                     With Global.MedRec.My.MySettings.Default
                         .FirstRun = False
                         .CurrentDBFullPath = file
                         .AutoUpdateLastCheckDate = Date.Today.ToString
                     End With
                     Global.MedRec.My.MyProject.Forms.frmMAIN = Nothing
                     Dim f As frmMAIN = Global.MedRec.My.MyProject.Forms.frmMAIN
                     f.Show()
                     Try
                         test(f, d)
                         Assert.DoesNotContain(d.Seen, Function(s) s.Contains("["))
                     Finally
                         f.Close()
                     End Try
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' Answers Mono's file dialog form as a user does: types file into its file name box and
    ''' presses Save or Open. False for any other form.
    ''' </summary>
    Public Function AnswerFileDialog(frm As Form, file As String) As Boolean
        If frm.GetType.DeclaringType IsNot GetType(CommonDialog) Then Return False
        Dim all As New List(Of Control)(frm.Controls.Cast(Of Control))
        Dim i As Integer = 0
        Do While i < all.Count
            all.AddRange(all(i).Controls.Cast(Of Control))
            i += 1
        Loop
        all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        CType(frm.AcceptButton, Button).PerformClick()
        Return True
    End Function
End Module

''' <summary>
''' While it lives, answers every modal form and message box that opens on the UI thread, once its
''' Load has run. The handler gets each new one and returns True when it has answered it itself;
''' otherwise the form is closed with Answer (Cancel unless set). Seen holds "caption: text" of
''' each one.
''' </summary>
Public Class DialogDriver
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Public Answer As DialogResult = DialogResult.Cancel
    Private ReadOnly Handled As New List(Of Form)
    Private ReadOnly Handler As Func(Of Form, Boolean)
    Private WithEvents Tmr As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New(Optional handler As Func(Of Form, Boolean) = Nothing)
        Me.Handler = handler
        Tmr.Start()
    End Sub

    ''' <summary>The text of a message box, or the title of another form.</summary>
    Public Shared Function Describe(f As Form) As String
        Dim fld = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return f.Text & ": " & If(fld Is Nothing, f.Name, CStr(fld.GetValue(f)))
    End Function

    ''' <summary>Mono's flag for a form whose Load has run to its end.</summary>
    Private Shared ReadOnly Loaded As Reflection.PropertyInfo = GetType(Form).GetProperty("IsLoaded", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    Private Sub Tmr_Tick(sender As Object, e As EventArgs) Handles Tmr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible AndAlso Not Handled.Contains(f) AndAlso (Loaded Is Nothing OrElse CBool(Loaded.GetValue(f))) Then
                Handled.Add(f)
                Seen.Add(Describe(f))
                ' Answered outside this tick: Mono runs no tick while one is running, and a dialog
                ' that the handler opens needs the next ones.
                f.BeginInvoke(New Action(Sub()
                                             If Handler Is Nothing OrElse Not Handler(f) Then f.DialogResult = Answer
                                         End Sub))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tmr.Stop()
        Tmr.Dispose()
    End Sub
End Class
