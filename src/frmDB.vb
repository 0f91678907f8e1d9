' Manages which SQL Server Compact database file the application uses: the form shows the current
' file, its size and a used/free bar against a 4 GB ceiling, and lets the user open, create, back
' up, export or import. All state about the active database lives in the shared sV.DATA and
' sV.AUTHENTICATION.DB_AUTH objects. The handlers read the previous path and connection from
' there, close that connection, swap in a new SqlCeConnection and write the new path back. Opening
' runs tstDB_OPEN_Click, then pDB_OPEN, then pDB_OPENDB_CLOSECONN, then pDB_OPENDB_OPENNEWCONN.
' Creating a file runs pCreateDB, pCreateDB_Tables and pAddDBVersion in that order on a fresh
' connection. When an open or create fails, the handlers put the earlier database path back and
' reconnect to it.
Option Explicit On
Option Strict On
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Data.SqlServerCe

''' <summary>
''' Every handler here acts on the application-wide connection in sV.DATA.DBCONN, not on a
''' connection owned by the form.
''' </summary>
Public Class frmDB
    ''' <summary>
    ''' Localized caption for the used part of the bar. It is set in frmDB_Load and used as both the
    ''' series name and the legend name, so pDBGRAPH must not run before Load has assigned it.
    ''' </summary>
    Private USED As String
    ''' <summary>
    ''' Localized caption for the free part of the bar, used as a series and legend key in the same
    ''' way as USED.
    ''' </summary>
    Private FREE As String

#Region "Methods"

#Region "Form"

    ''' <summary>
    ''' Cancel is set as the dialog result before disposing, so a caller waiting on ShowDialog sees
    ''' Cancel.
    ''' </summary>
    Private Sub btnCANCEL_Click(sender As Object, e As EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The form receives KeyDown when it has focus itself or when KeyPreview is on.
    ''' </summary>
    Private Sub frmDB_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Redraws chartDB as one 100% stacked bar split into used and free parts, where used is the
    ''' file size as a percentage of GIGA bytes. Series and legends are cleared and re-added on each
    ''' call, so it can safely be called again after the file changes.
    ''' </summary>
    Private Sub pDBGRAPH()
        Dim DBSIZE As Long
        ' Ceiling for the percentage is 4,294,967,296 bytes, which matches the "(max: 4 GB)" text
        ' added to the size label in frmDB_Load.
        Dim GIGA As Long = 4294967296L
        Dim DBUSED As Integer

        Try
            chartDB.Visible = True

            DBSIZE = GetFileSize(txtDB.Text)

            ' The / operator yields a Double, and CInt then rounds to the nearest whole number,
            ' sending halves to the even one. Example: a 1,073,741,824-byte file gives 25.0, so
            ' the bar shows 25% used and 75% free. A 20,971,520-byte file gives about 0.49, which
            ' rounds to 0 and takes the "<1%" branch.
            DBUSED = CInt(CType(DBSIZE / GIGA * 100, Double))
            chartDB.Series.Clear() : chartDB.Legends.Clear()
            chartDB.Series.Add(USED).ChartType = DataVisualization.Charting.SeriesChartType.StackedBar100
            chartDB.Series.Add(FREE).ChartType = DataVisualization.Charting.SeriesChartType.StackedBar100
            chartDB.Legends.Add(USED).Docking = DataVisualization.Charting.Docking.Bottom
            chartDB.Legends.Add(FREE).Docking = DataVisualization.Charting.Docking.Bottom
            ' Clears the chart's cached automatic axis values so they are recalculated for the
            ' newly added points.
            chartDB.ResetAutoValues()

            ' Below 1% the bar uses a fixed 1/99 split so the used part stays visible. In that
            ' case the used label carries no caption text.
            If DBUSED < 1 Then
                chartDB.Series(USED).Points.AddY(1)
                chartDB.Series(USED).Points(0).Label = "<1%"
                chartDB.Series(FREE).Points.AddY(99)
                chartDB.Series(FREE).Points(0).Label = ">99% " & pDisplayText(FREE, 158)
            Else
                chartDB.Series(USED).Points.AddY(DBUSED)
                chartDB.Series(USED).Points(0).Label = DBUSED & "% " & pDisplayText(USED, 157)
                chartDB.Series(FREE).Points.AddY(100 - DBUSED)
                ' The free label is built from the Y value just stored, so it shows 100 minus
                ' DBUSED, for example 75 in the 25% case.
                chartDB.Series(FREE).Points(0).Label _
                    = chartDB.Series(FREE).Points(0).YValues(0).ToString & "% " & pDisplayText(FREE, 158)
            End If

        Catch ex As Exception
            ' A chart failure is reported with the exception text, its source and the failing
            ' method, under a title made of the form and method names. The chart is left as far as
            ' it got.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source _
                                & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection _
                                .MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Every caption and tooltip is localized through pDisplayText with its numeric id. The path,
    ''' size and graph are filled only when the stored database path points at an existing file.
    ''' Otherwise the backup and open-folder buttons are disabled, because both need that file.
    ''' </summary>
    Private Sub frmDB_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblINFO.Text = pDisplayText(lblINFO.Text, 129)
        lblCURDB.Text = pDisplayText(lblCURDB.Text, 130) & ":"
        lblDBSIZE.Text = pDisplayText(lblDBSIZE.Text, 131) & ":"
        btnOPEN.Text = pDisplayText(btnOPEN.Text, 132)
        Me.Text = pDisplayText(Me.Text, 133)

        ' These are assigned before pDBGRAPH runs below, since the graph looks up its series and
        ' legends by these names.
        USED = pDisplayText("used", 157)
        FREE = pDisplayText("free", 158)

        tstDB_NEW.ToolTipText = pDisplayText(tstDB_NEW.ToolTipText, 134)
        tstDB_OPEN.ToolTipText = pDisplayText(tstDB_OPEN.ToolTipText, 135)
        tstDB_BACKUP.ToolTipText = pDisplayText(tstDB_BACKUP.ToolTipText, 136)

        tstDB_EXPORT.ToolTipText = pDisplayText(tstDB_EXPORT.ToolTipText, 266)
        tstDB_IMPORT.ToolTipText = pDisplayText(tstDB_IMPORT.ToolTipText, 523)

        tstDB_EXPORT.ToolTipText = pDisplayText(tstDB_EXPORT.ToolTipText, 524)
        tstDB.Renderer = New clsTS_OVERRIDE

        If DoesFileExists(sV.DATA.DBFULLPATH) Then
            txtDB.Text = sV.DATA.DBFULLPATH
            ' Size text is FormatFileSize of the byte count plus the fixed 4 GB limit that
            ' pDBGRAPH measures against.
            lblSIZE.Text = FormatFileSize(GetFileSize(txtDB.Text)) & " (max: 4 GB)"
            pDBGRAPH()

            tstDB_BACKUP.Enabled = True
            btnOPEN.Enabled = True
            ' Focus does nothing on a control that is not yet visible. So the form is shown and
            ' pending messages are pumped before the open button takes focus.
            Me.Show() : Application.DoEvents()
            btnOPEN.Focus()
        Else
            txtDB.Text = ""
            lblSIZE.Text = ""
            tstDB_BACKUP.Enabled = False
            btnOPEN.Enabled = False
        End If

    End Sub

#End Region

#Region "Database"

    ''' <summary>
    ''' Opens Explorer on the path DoRemoveFilenameRetPath returns for the file in txtDB. It
    ''' therefore relies on txtDB holding a full file path, which is why Load disables the button
    ''' when no file exists.
    ''' </summary>
    Private Sub btnOPEN_Click(sender As System.Object, e As EventArgs) Handles btnOPEN.Click
        Process.Start("explorer.exe", DoRemoveFilenameRetPath(txtDB.Text))
    End Sub

    ''' <summary>
    ''' Tries to close the shared connection until it reports Closed or the user picks Cancel. Only
    ''' an Open connection is passed to pCloseDB; any other state that is not Closed goes straight
    ''' to the Retry/Cancel prompt. After Cancel the loop ends with the connection still not closed,
    ''' so callers must check DBCONN.State afterwards, as pDB_OPEN and tstDB_NEW_Click do. A Nothing
    ''' connection counts as closed and returns at once.
    ''' </summary>
    Private Sub pDB_OPENDB_CLOSECONN()
        Dim DR As DialogResult
        Do
            If sV.DATA.DBCONN IsNot Nothing Then
                If sV.DATA.DBCONN.State = ConnectionState.Open Then pCloseDB()
                Application.DoEvents()
            End If
            If sV.DATA.DBCONN Is Nothing OrElse sV.DATA.DBCONN.State = ConnectionState.Closed Then Exit Do
            DR = MessageBox.Show(pDisplayText("Unable to close the current database connection.", 242),
                                    pDisplayText("Open database", 243),
                                    MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation)
        Loop Until DR = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Replaces sV.DATA.DBCONN with a new connection to the given file. It returns True only if
    ''' that connection is Open when the method finishes. The file is opened with the shared
    ''' password sV.DATA.DBPWD, and its stored version from pGetDBVersion is then compared with
    ''' DB_REQUIRED_VERSION.
    ''' </summary>
    Private Function pDB_OPENDB_OPENNEWCONN(ByVal strDBFULLPATH As String) As Boolean
        Dim DBVERSION_FOUND As Integer
        Dim DR As DialogResult
        Try
            pDB_OPENDB_OPENNEWCONN = False

            ' Path and password are wrapped in double quotes (Chr(34)) inside the connection
            ' string. The same string is kept in DBCONN_STR so later code can reconnect with it.
            sV.DATA.DBCONN_STR = "Data Source=" & Chr(34) & strDBFULLPATH & Chr(34) _
                                    & ";Password=" & Chr(34) & sV.DATA.DBPWD & Chr(34) _
                                    & ";Persist Security Info=False;"
            sV.DATA.DBCONN = New SqlCeConnection(sV.DATA.DBCONN_STR)
            ' If Open throws, DBCONN already points to the new unopened connection, and the Catch
            ' returns False.
            sV.DATA.DBCONN.Open() : Application.DoEvents()

            DBVERSION_FOUND = pGetDBVersion()
            ' A version of 0 is treated as unreadable: the user is told and the connection is
            ' closed, so the final state check returns False.
            If DBVERSION_FOUND = 0 Then
                MessageBox.Show(pDisplayText("Unable to open this file.", 244) & vbNewLine _
                                & pDisplayText("MedRec was unable to determine the DB version of the file.", 245) _
                                , pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                sV.DATA.DBCONN.Close()
            ElseIf DBVERSION_FOUND <> sV.DATA.DB_REQUIRED_VERSION Then
                DR = MessageBox.Show(pDisplayText("The database you are trying to open is not supported by this version of MedRec", 246) _
                              & ": " & strDBFULLPATH & vbNewLine & vbNewLine _
                              & pDisplayText("Expected version", 247) _
                              & ": " & CStr(sV.DATA.DB_REQUIRED_VERSION) & vbNewLine _
                              & pDisplayText("Found database version", 248) & _
                              ": " & CStr(DBVERSION_FOUND) & vbNewLine & vbNewLine _
                              & pDisplayText("Click 'Yes' if you wish to proceed opening this database. Please note that this is not recommended.", 249) _
                              , pDisplayText("Database version error", 250),
                              MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                If DR = Windows.Forms.DialogResult.Yes Then
                    MessageBox.Show(pDisplayText("Please note that loss of data and application instability is expected. We recommed you to close this database file as soon as possbile!", 251),
                                    pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    sV.DATA.DBCONN.Close()
                End If
            End If

            ' The result comes from the connection state rather than from the branches above.
            ' Every path that closed the connection returns False, and an accepted mismatch
            ' returns True.
            If sV.DATA.DBCONN.State = ConnectionState.Open Then
                pDB_OPENDB_OPENNEWCONN = True
            Else
                pDB_OPENDB_OPENNEWCONN = False
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source _
                                & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection _
                                .MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            pDB_OPENDB_OPENNEWCONN = False
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick a database file and open it. The current path and encrypted password are
    ''' remembered first so they can be put back if nothing new gets opened. An .axx file is first
    ''' passed to pAX_DECRYPTDB, and the derived .sdf path is opened instead. On success DB_AUTH
    ''' records whether the open file came from an .axx, and the form closes.
    ''' </summary>
    Private Sub tstDB_OPEN_Click(sender As System.Object, e As EventArgs) Handles tstDB_OPEN.Click
        Dim OFD As New OpenFileDialog
        Dim FILENAME() As String
        Dim strEXT As String = ""
        Dim strCURDB As String = ""
        Dim DB_EPWD As Byte() = Nothing
        Dim blnDBOPEN As Boolean = False
        Dim strNEWDBFULLPATH As String = ""
        Dim blnAXCRYPT As Boolean

        blnAXCRYPT = False
        Try
            ' The previous path and password are saved only if a connection is currently open.
            ' Otherwise strCURDB stays empty and nothing is restored on failure.
            If sV.DATA.DBCONN IsNot Nothing Then
                If sV.DATA.DBCONN.State = ConnectionState.Open Then
                    strCURDB = sV.DATA.DBFULLPATH
                    DB_EPWD = sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD
                End If
            End If

            ' There are three filters, so FilterIndex 1 is .sdf, 2 is .axx and 3 is all files.
            ' My.Settings.FileDBPreference stores the last index chosen, and any other stored
            ' value falls back to 1.
            OFD.Filter = "SDF " & pDisplayText("Files", 13) _
                & "|*.sdf|" _
                & "SDF Encrypted (Axcrypt) " & pDisplayText("Files", 13) _
                & "|*.axx|" _
                & pDisplayText("All Files", 117) & "|*.*"

            Select Case My.Settings.FileDBPreference
                Case 2 : OFD.FilterIndex = 2
                Case 3 : OFD.FilterIndex = 3
                Case Else : OFD.FilterIndex = 1
            End Select

            OFD.InitialDirectory = GetValidFolder(sV.DATA.DBFULLPATH)

            If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                ' The chosen filter index is saved before the open is tried, so it is kept even if
                ' opening fails.
                My.Settings.FileDBPreference = CShort(OFD.FilterIndex)

                strNEWDBFULLPATH = OFD.FileName
                Application.DoEvents()

                ' The extension is the text after the last dot of the whole path, lower-cased, so
                ' "D:\db\Data.AXX" gives "axx". A path whose file name has no dot yields the whole
                ' path, or the tail after a dotted folder such as "dir\Data" for "D:\my.dir\Data".
                ' Neither ever equals "axx".
                FILENAME = strNEWDBFULLPATH.Split(CChar("."))
                strEXT = FILENAME(FILENAME.GetUpperBound(0))
                strEXT = strEXT.ToLower

                If strEXT = "axx" Then
                    blnAXCRYPT = pAX_DECRYPTDB(OFD.FileName, Me)
                    If blnAXCRYPT Then
                        ' The derived path drops the last 8 characters and adds ".sdf", so
                        ' "D:\db\Data-sdf.axx" becomes "D:\db\Data.sdf". The open therefore
                        ' depends on the decrypted file existing under that name.
                        strNEWDBFULLPATH = strNEWDBFULLPATH.Substring(0, strNEWDBFULLPATH.Length - 8) & ".sdf"
                        blnDBOPEN = pDB_OPEN(strNEWDBFULLPATH)
                    End If
                Else
                    blnDBOPEN = pDB_OPEN(OFD.FileName)
                End If
            End If

            OFD = Nothing
            ' This branch also runs when the dialog was cancelled. The saved path and password are
            ' restored and pInitializeDB is called on the previous database.
            If Not blnDBOPEN Then
                If Not String.IsNullOrEmpty(strCURDB) Then
                    sV.DATA.DBFULLPATH = strCURDB
                    If DB_EPWD IsNot Nothing Then
                        sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD = DB_EPWD
                        ' TOOPEN_PWD gets the plain password back by decrypting the saved
                        ' encrypted copy.
                        sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = Decrypt(DB_EPWD)
                    End If
                    pInitializeDB()
                End If
            Else
                sV.DATA.DATA_REFRESH = True

                If strEXT = "axx" Then
                    sV.AUTHENTICATION.DB_AUTH.OPENDB_PATH = strNEWDBFULLPATH
                    sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = True
                    ' For an .axx source, whatever TOOPEN_PWD holds at this point is stored
                    ' encrypted in OPENDB_EPWD, and the plain field is then cleared.
                    sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD = Encrypt(sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD)
                    sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = String.Empty
                Else
                    ' A plain .sdf clears both the encrypted flag and any pending plain password.
                    sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = False
                    sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = ""
                End If

                FILENAME = Nothing : Me.Cursor = Cursors.Default
                Me.Close()
            End If

            FILENAME = Nothing : Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source _
                                & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection _
                                .MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the current connection and stops if it is still not closed; otherwise it opens the
    ''' given file. On success it writes the path to sV.DATA.DBFULLPATH and txtDB, updates the size
    ''' label and sets DATA_REFRESH. It returns False on any failure, including a missing file.
    ''' </summary>
    Private Function pDB_OPEN(FILEFULLPATH As String) _
                       As Boolean
        Dim result As Boolean
        Try

            ' This must run before pDB_OPENDB_OPENNEWCONN, which overwrites sV.DATA.DBCONN and
            ' would leave the old connection object unreachable from here.
            pDB_OPENDB_CLOSECONN()
            If sV.DATA.DBCONN IsNot Nothing Then
                If sV.DATA.DBCONN.State <> ConnectionState.Closed Then
                    MessageBox.Show(pDisplayText("Unable to open database.", 244),
                                    pDisplayText("Open database", 243),
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
                Application.DoEvents()
            End If

            If DoesFileExists(FILEFULLPATH) Then
                result = False
                result = pDB_OPENDB_OPENNEWCONN(FILEFULLPATH)

                If result Then
                    sV.DATA.DBFULLPATH = FILEFULLPATH
                    txtDB.Text = FILEFULLPATH
                    ' Only the size text is refreshed here, without the 4 GB suffix; pDBGRAPH is
                    ' not called.
                    lblSIZE.Text = FormatFileSize(GetFileSize(txtDB.Text))
                    sV.DATA.DATA_REFRESH = True
                    Return True
                Else
                    Return False
                End If
            Else
                ' Raised on purpose so the Catch below shows the "Invalid database file" text and
                ' returns False. By this point the previous connection has already been closed.
                Throw New Exception(pDisplayText("Invalid database file.", 252))
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source _
                                & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection _
                                .MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the current database file to a location the user chooses, overwriting an existing
    ''' target after the dialog's own prompt. The default name is a fixed prefix followed by today's
    ''' date as year-month-day.
    ''' </summary>
    Private Sub tstDB_BACKUP_Click(sender As System.Object, e As EventArgs) Handles tstDB_BACKUP.Click
        Dim strCOPYFULLFILENAME As String
        Dim SAVE As New SaveFileDialog
        Try
            SAVE.Filter = "SDF " & pDisplayText("Files", 13) & "|*.sdf|" _
                          & pDisplayText("All Files", 117) & "|*.*"

            SAVE.InitialDirectory = GetValidFolder(sV.DATA.DBFULLPATH)
            SAVE.FileName = "MedRecDB backup " & Date.Today.ToString("yyyy-MM-dd")
            SAVE.OverwritePrompt = True
            If SAVE.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strCOPYFULLFILENAME = SAVE.FileName
                ' For a database opened from an .axx file, DBFULLPATH is the .sdf path, so the
                ' copy is not the .axx file. That is why the warning branch below is shown.
                File.Copy(sV.DATA.DBFULLPATH, strCOPYFULLFILENAME, True)
                If sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED Then
                    MessageBox.Show(pDisplayText("Backup file was created successfully.", 253) _
                                    & " " & pDisplayText("However, please note that the backup file is not encypted as per the original. Please manually encrypt this file.", 254),
                                    pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show(pDisplayText("Backup file was created successfully.", 253),
                                My.Application.Info.ProductName,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            SAVE = Nothing

        Catch ex As Exception
            If SAVE IsNot Nothing Then SAVE = Nothing
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source _
                                & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection _
                                .MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "New"

    ''' <summary>
    ''' Creates a new database file at a path the user chooses, builds its tables and version
    ''' record, and switches the shared connection to it. An .axx target needs pGetAxCryptEXEPath to
    ''' return a path and the user to enter the same password twice. For an .axx target the new file
    ''' is created at the .sdf form of the path. Any failure falls back to reopening the previous
    ''' database.
    ''' </summary>
    Private Sub tstDB_NEW_Click(sender As System.Object, e As EventArgs) Handles tstDB_NEW.Click
        Dim SAVE As New SaveFileDialog
        Dim FILENAME() As String
        Dim FILEEXT As String
        Dim strCURDB As String = ""
        Dim strDBFULLPATH As String = ""
        Dim blnDBACCEPTED As Boolean
        Dim blnDBEXISTS As Boolean = False
        Dim strPWD As String = String.Empty
        Dim blnERROR As Boolean = False
        Dim blnSUCCESS As Boolean
        Dim blnAXCRYPT As Boolean = False
        Dim strAXCRYPTPATH As String = String.Empty

        Try
            If sV.DATA.DBCONN IsNot Nothing Then
                If sV.DATA.DBCONN.State = ConnectionState.Open Then
                    strCURDB = sV.DATA.DBFULLPATH
                End If
            End If
            SAVE.Filter = "SDF " & pDisplayText("Files", 13) _
                & "|*.sdf|" _
                & "SDF Encrypted (Axcrypt) " & pDisplayText("Files", 13) _
                & "|*.axx|" _
                & pDisplayText("All Files", 117) & "|*.*"

            Select Case My.Settings.FileDBPreference
                Case 2 : SAVE.FilterIndex = 2
                Case 3 : SAVE.FilterIndex = 3
                Case Else : SAVE.FilterIndex = 1
            End Select

            SAVE.InitialDirectory = GetValidFolder(sV.DATA.DBFULLPATH)
            SAVE.FileName = "MedRecDB"
            If SAVE.ShowDialog() = Windows.Forms.DialogResult.OK _
                    Then
                My.Settings.FileDBPreference = CShort(SAVE.FilterIndex)

                ' The extension is found the same way as in tstDB_OPEN_Click: the text after the
                ' last dot of the whole path, lower-cased.
                FILENAME = SAVE.FileName.Split(CChar("."))
                FILEEXT = FILENAME(FILENAME.GetUpperBound(0))
                FILEEXT = FILEEXT.ToLower
                If FILEEXT = "axx" Then
                    strAXCRYPTPATH = pGetAxCryptEXEPath()
                    If String.IsNullOrEmpty(strAXCRYPTPATH) Then
                        blnERROR = True
                    Else
                        blnAXCRYPT = True
                        sV.AUTHENTICATION.DB_AUTH.TOOPEN_PATH = SAVE.FileName
                        sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True
                        ' The password prompt runs twice. The first answer is copied to strPWD and
                        ' TOOPEN_PWD is cleared; the second answer left in TOOPEN_PWD must then
                        ' match it exactly, or creation stops with blnERROR set.
                        blnDBACCEPTED = pDBAUTOPOPUP(Me)
                        If blnDBACCEPTED Then
                            strPWD = sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD
                            sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = String.Empty
                            ' DIALOG_TEXT is set only for the confirmation prompt and is cleared
                            ' afterwards whether or not that prompt was accepted.
                            sV.AUTHENTICATION.DIALOG_TEXT = pDisplayText("Please re-type the password for confirmation", 255)
                            sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True
                            blnDBACCEPTED = pDBAUTOPOPUP(Me)
                            If blnDBACCEPTED Then
                                If sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD <> strPWD Then
                                    sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = String.Empty
                                    blnERROR = True
                                    MessageBox.Show(pDisplayText("Create database file failed.", 256) & " " _
                                        & pDisplayText("The passwords do not match.", 257),
                                        pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            Else
                                blnERROR = True
                            End If
                            sV.AUTHENTICATION.DIALOG_TEXT = String.Empty
                        Else
                            blnERROR = True
                        End If

                    End If
                End If
                If blnERROR Then
                    blnSUCCESS = False
                End If
                ' The old connection must be closed before the new file is created. If it still is
                ' not Closed, the handler exits without restoring anything.
                If Not blnERROR Then
                    If sV.DATA.DBCONN IsNot Nothing Then
                        If sV.DATA.DBCONN.State = ConnectionState.Open Then pDB_OPENDB_CLOSECONN()
                        Application.DoEvents()
                    End If
                    If sV.DATA.DBCONN IsNot Nothing Then
                        If sV.DATA.DBCONN.State <> ConnectionState.Closed Then
                            SAVE = Nothing
                            MessageBox.Show(pDisplayText("Create new database failed", 256) & ": " & vbNewLine _
                            & pDisplayText("Unable to close current DB connection.", 258),
                            pDisplayText("New database", 134), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    End If
                    ' Example: "D:\db\New.axx" loses its last 3 characters and becomes
                    ' "D:\db\New.sdf". That path becomes both the working path and OPENDB_PATH.
                    If blnAXCRYPT Then
                        If Not blnERROR Then
                            ' set path to original .sdf file
                            sV.DATA.DBFULLPATH = SAVE.FileName.Substring(0, SAVE.FileName.Length - 3) & "sdf"
                            sV.AUTHENTICATION.DB_AUTH.OPENDB_PATH = sV.DATA.DBFULLPATH
                        End If
                    Else
                        sV.DATA.DBFULLPATH = SAVE.FileName
                    End If
                    ' Built before pCreateDB because the connection opened afterwards uses
                    ' DBCONN_STR. It uses the shared password DBPWD, as the other connection
                    ' strings in this form do.
                    sV.DATA.DBCONN_STR = "Data Source=" & Chr(34) & sV.DATA.DBFULLPATH & Chr(34) _
                                    & ";Password=" & Chr(34) & sV.DATA.DBPWD & Chr(34) _
                                    & ";Persist Security Info=False;"
                    ' The order matters. pCreateDB makes the file, a new connection opens it,
                    ' pCreateDB_Tables runs only if that connection is Open, and pAddDBVersion
                    ' runs last, so that pDB_OPENDB_OPENNEWCONN can later read the version.
                    blnSUCCESS = pCreateDB()
                    If blnSUCCESS Then
                        Application.DoEvents()
                        sV.DATA.DBCONN = New SqlCeConnection(sV.DATA.DBCONN_STR)
                        sV.DATA.DBCONN.Open()
                        If sV.DATA.DBCONN IsNot Nothing Then
                            If sV.DATA.DBCONN.State = ConnectionState.Open Then
                                blnSUCCESS = pCreateDB_Tables()
                            Else
                                MessageBox.Show(pDisplayText("No open connection to a database was found.", 259),
                                    pDisplayText("Error", 20),
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            MessageBox.Show(pDisplayText("No open connection to a database was found.", 259),
                                    pDisplayText("Error", 20),
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                    If blnSUCCESS Then
                        blnSUCCESS = pAddDBVersion()
                        If blnSUCCESS Then
                            MessageBox.Show(pDisplayText("New database created and ready to use.", 260),
                                    pDisplayText("Create new database", 134), MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
                            ' WIZARD_CANCELLED is cleared only after the version record was also
                            ' written.
                            sV.CUR_OTHER.WIZARD_CANCELLED = False
                        Else
                            MessageBox.Show(pDisplayText("A new database file was created but failed to setup properly.", 261) _
                                            & vbCrLf & pDisplayText("File location", 262) _
                                            & ": " & sV.DATA.DBFULLPATH & vbCrLf & vbCrLf _
                                            & pDisplayText("Please close the application and try again.", 263),
                                            pDisplayText("Info", 264), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End If
            End If   ' dialog result ok
            ' On any failure, including a cancelled dialog, the current connection is closed and a
            ' new connection to the previous database is opened with sV.DATA.DBPWD.
            If Not blnSUCCESS Then
                ' Restoring needs a previous open database. If none was open when the handler
                ' started, nothing is reopened.
                If Not String.IsNullOrEmpty(strCURDB) Then
                    sV.DATA.DBFULLPATH = strCURDB
                    sV.DATA.DBCONN_STR = "Data Source=" & Chr(34) & strCURDB & Chr(34) _
                                    & ";Password=" & Chr(34) & sV.DATA.DBPWD & Chr(34) _
                                    & ";Persist Security Info=False;"
                    If sV.DATA.DBCONN IsNot Nothing Then sV.DATA.DBCONN.Close()
                    sV.DATA.DBCONN = New SqlCeConnection(sV.DATA.DBCONN_STR)
                    sV.DATA.DBCONN.Open()
                End If
            Else
                ' For an .axx target, the confirmed password is stored encrypted in OPENDB_EPWD
                ' and the plain field is cleared, matching what tstDB_OPEN_Click does after
                ' opening an .axx.
                If blnAXCRYPT Then
                    If Not blnERROR Then
                        sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = True
                        sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD = Encrypt(strPWD)
                        sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = String.Empty
                    End If
                End If
                sV.DATA.DATA_REFRESH = True : Me.Close()
            End If
            FILENAME = Nothing
            SAVE = Nothing

        Catch ex As Exception
            If SAVE IsNot Nothing Then SAVE = Nothing
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source _
                                & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection _
                                .MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Export"

    ''' <summary>
    ''' Shows the export form only when the shared connection is Open and pAuthenticate accepts the
    ''' selected person. Otherwise a message is shown, and a Nothing connection gets the same
    ''' message as a closed one. After ShowDialog returns, the form is disposed unless it already
    ''' was.
    ''' </summary>
    Private Sub tstDB_EXPORT_Click(sender As System.Object, e As EventArgs) Handles tstDB_EXPORT.Click
        Dim frmEXPORT As New frmDB_EXPORT

        If sV.DATA.DBCONN IsNot Nothing Then
            If sV.DATA.DBCONN.State <> ConnectionState.Open Then
                MessageBox.Show(pDisplayText("No open connection to a database was found.", 259),
                                pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                    frmEXPORT.ShowDialog(Me)
                    If Not frmEXPORT.IsDisposed Then
                        frmEXPORT.Dispose()
                    End If
                    frmEXPORT = Nothing
                Else
                    MessageBox.Show(pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265),
                                pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Else
            MessageBox.Show(pDisplayText("No open connection to a database was found.", 259),
                                pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same checks as tstDB_EXPORT_Click, an Open connection and pAuthenticate on the
    ''' selected person, but opens the import form instead.
    ''' </summary>
    Private Sub tstDB_IMPORT_Click(sender As System.Object, e As EventArgs) Handles tstDB_IMPORT.Click
        Dim frmIMPORT As New frmDB_IMPORT

        If sV.DATA.DBCONN IsNot Nothing Then
            If sV.DATA.DBCONN.State <> ConnectionState.Open Then
                MessageBox.Show(pDisplayText("No open connection to a database was found.", 259),
                                pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                    frmIMPORT.ShowDialog(Me)
                    If Not frmIMPORT.IsDisposed Then
                        frmIMPORT.Dispose()
                    End If
                    frmIMPORT = Nothing
                Else
                    MessageBox.Show(pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265),
                                pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Else
            MessageBox.Show(pDisplayText("No open connection to a database was found.", 259),
                                pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

#End Region

#End Region

End Class
