''' <summary>
''' Opens, creates, version-checks, compacts and closes one SQL Server Compact database file, and
''' drives an external encryption executable that turns that file into an encrypted copy and back.
''' pInitializeDB picks the file path from settings and, when the plain file is missing, decrypts
''' the encrypted copy through pAX_DECRYPTDB. It then either opens the file and checks it with
''' pGetDBVersion, or builds a new one with pCreateDB, pCreateDB_Tables and pAddDBVersion, in that
''' order. The connection is kept in sV.DATA.DBCONN and its string in sV.DATA.DBCONN_STR, which the
''' other database methods read. For a file that came from an encrypted copy, its path and an
''' encrypted password are stored in sV.AUTHENTICATION.DB_AUTH so that pCloseDB can call
''' pAx_ENCRYPTDB once the connection is released.
''' </summary>
Module modDB

    ''' <summary>
    ''' Sets sV.DATA.DBCONN_STR and opens sV.DATA.DBCONN, so it must run before any method here that
    ''' uses them. It reports each failure in a message box and returns nothing, so a caller can
    ''' learn the outcome only by checking sV.DATA.DBCONN and its State.
    ''' </summary>
    Public Sub pInitializeDB()
        ' makeDB is reused as the success flag of each creation step in turn: create the file,
        ' then the tables, then the version row.
        Dim makeDB As Boolean, dbVersion As Integer
        Dim sRes As String = ""
        Dim encAxFilePath As String = String.Empty
        ' True only after pAX_DECRYPTDB succeeded in this call; the final block uses it to encrypt
        ' again a decrypted file whose connection was closed.
        Dim encryptedFileIsDecrypted As Boolean = False

        Try
            ' The wait cursor is reset both at the normal end and in the catch, so an exception
            ' does not leave it showing.
            frmMAIN.Cursor = Cursors.WaitCursor

            'Define location of database file
            If String.IsNullOrEmpty(My.Settings.CurrentDBFullPath) Then
                'Default file path
                sV.DATA.DBFULLPATH = Environment.GetFolderPath( _
                    Environment.SpecialFolder.Personal) & "\" & _
                    "MedRecDB.sdf"
            ElseIf DoesFileExists(My.Settings.CurrentDBFullPath) Then
                'Defined file path and file exists
                sV.DATA.DBFULLPATH = My.Settings.CurrentDBFullPath
            Else
                'File doesn't exist - maybe the file is encrypted?
                If My.Settings.CurrentDBIsEncrypted Then
                    'Try to find file
                    encAxFilePath = DoRemovePathRetFileName(My.Settings.CurrentDBFullPath)
                    ' Drops the last 4 characters and appends "-sdf.axx". If the file name is
                    ' "Records.sdf", this gives "Records" and then "Records-sdf.axx";
                    ' pAX_DECRYPTDB reverses exactly this naming.
                    encAxFilePath = encAxFilePath.Substring(0, (encAxFilePath.Length - 4)) & "-sdf.axx"
                    ' Puts the encrypted file name back into the same folder as the setting's
                    ' path, for example "X\Records-sdf.axx".
                    encAxFilePath = DoRemoveFilenameRetPath(My.Settings.CurrentDBFullPath) & "\" & encAxFilePath
                    ' If no encrypted copy is found, or decryption fails, DBFULLPATH is not
                    ' assigned in this call and keeps its earlier value. Because
                    ' CurrentDBIsEncrypted is still set, the creation branch further down is
                    ' skipped as well.
                    If DoesFileExists(encAxFilePath) Then
                        'Try to decrypt file
                        encryptedFileIsDecrypted = pAX_DECRYPTDB(encAxFilePath, frmMAIN)
                        'Check that decrypted file is there
                        If encryptedFileIsDecrypted Then
                            ' pAX_DECRYPTDB checked the path it derived from the encrypted name.
                            ' That path equals CurrentDBFullPath when the setting's name ends in
                            ' ".sdf", so both checks look at the same file.
                            If DoesFileExists(My.Settings.CurrentDBFullPath) Then
                                'All good, exited above and other tests to me that we are good
                                'Everything we need was done during encrypt sequence, ie decrypted 
                                'backup file is available and last pwd used was stored in My.Settings.LastUsedPWD
                                'and variables figured out earlier
                                sV.DATA.DBFULLPATH = My.Settings.CurrentDBFullPath
                            Else
                                'Auto-decrypt of encrypted backup file failed,
                                'could not locate decrypted file after process run
                                MessageBox.Show(
                                    AXCRYPT_ERRMSG_UNABLE_TO_OPEN_FILE,
                                    "MedRec - " & pDisplayText("warning", 110),
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                'Reset loaded file to current user dir if exists
                                sV.DATA.DBFULLPATH = Environment.GetFolderPath( _
                                    Environment.SpecialFolder.Personal) & "\" & _
                                    "MedRecDB.sdf"
                            End If

                        End If
                    End If
                Else
                    'No clue what file that is in use, let's open default file and be on our way
                    sV.DATA.DBFULLPATH = Environment.GetFolderPath( _
                    Environment.SpecialFolder.Personal) & "\" & _
                    "MedRecDB.sdf"
                End If
            End If
            ' Quoting the path and the password lets either one contain spaces. pCreateDB and
            ' pReleaseUnusedSpace use this same string, so a newly created file gets the password
            ' in sV.DATA.DBPWD.
            sV.DATA.DBCONN_STR = "Data Source=""" & _
                sV.DATA.DBFULLPATH & """;" & _
                "Password=""" & sV.DATA.DBPWD & """;Persist Security Info=False;"

            'Create DB if file doesn't exist - watch if file is encrypted
            'encFilePath is only present if we came via code above which tracks this
            If DoesFileExists(sV.DATA.DBFULLPATH) Then
                'Open database file
                sV.DATA.DBCONN = New System.Data.SqlServerCe.SqlCeConnection( _
                                    sV.DATA.DBCONN_STR)

                ' Open throws on a wrong password or an unreadable file; the catch below then
                ' shows the error, and DBCONN stays assigned but not open.
                sV.DATA.DBCONN.Open()
                ' Lets the form repaint after the open, which may take a while on a large file.
                Application.DoEvents()

                'Check DB model compatibility and upgrade DB if required
                dbVersion = pGetDBVersion()
                ' The outcome of the version check decides whether the connection stays open: only
                ' a matching version, or an explicit Yes from the user, keeps it open.
                Select Case dbVersion
                    ' For an Integer, Nothing is 0. pGetDBVersion returns 0 when MEDRECDB has no
                    ' row, when the table is missing, or on any error it has already reported.
                    Case Nothing
                        MessageBox.Show(
                        pDisplayText("Unable to open this file.", 244) & vbNewLine &
                        pDisplayText("MedRec was unable to determine the DB version of the file.", 245),
                        pDisplayText("Error", 20),
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' The connection is closed but not set to Nothing. If the file was
                        ' decrypted on the way in, the check near the end of this method encrypts
                        ' it again at once; otherwise pCloseDB treats it as already closed.
                        sV.DATA.DBCONN.Close()

                    ' Exact match with the required version keeps the connection open with no
                    ' message.
                    Case sV.DATA.DB_REQUIRED_VERSION
                        'All good!

                    Case Else
                        ' Any other non-zero version, for example a newer file, lands here. Only
                        ' Yes keeps the connection open; No and Cancel both close it.
                        Dim Result As DialogResult = MessageBox.Show(
                            pDisplayText("The database you are trying to open is not supported by this version of MedRec", 246) & ": " & sV.DATA.DBFULLPATH & vbNewLine & vbNewLine &
                            pDisplayText("Expected version", 247) & ": " & sV.DATA.DB_REQUIRED_VERSION & vbNewLine &
                            pDisplayText("Found database version", 248) & ": " & dbVersion & vbNewLine & vbNewLine &
                            pDisplayText("Click 'Yes' if you wish to proceed opening this database. Please note that this is not recommended.", 249),
                            pDisplayText("Database version error", 250),
                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)

                        ' The user chose to go on, so the connection stays open and only a warning
                        ' is shown.
                        If Result = Windows.Forms.DialogResult.Yes Then
                            'Asserted
                            MessageBox.Show(
                            pDisplayText("Please note that loss of data and application instability is expected. We recommed you to close this database file as soon as possbile!", 251),
                            pDisplayText("Warning", 110),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        Else
                            ' DBCONN stays assigned but closed. The final block below still runs
                            ' if this file was decrypted in this call, so the plain file is
                            ' encrypted again.
                            sV.DATA.DBCONN.Close()
                        End If
                End Select

            ElseIf Not My.Settings.CurrentDBIsEncrypted Then
                'Create file only if not encrypted, which is handled above
                makeDB = pCreateDB()
                ' Reached only when the file is missing and the setting does not mark it
                ' encrypted, so an encrypted database is never replaced by a new empty one.
                If makeDB Then
                    ' A fresh connection on the file pCreateDB just made, using the same string
                    ' and so the same password.
                    sV.DATA.DBCONN = New System.Data.SqlServerCe.SqlCeConnection( _
                   sV.DATA.DBCONN_STR)
                    sV.DATA.DBCONN.Open()
                    If sV.DATA.DBCONN Is Nothing Then
                        MessageBox.Show(
                            pDisplayText("Error preparing the new database file for first use (create tables failed because the DB connection object does not exist).", 463) & " " & pDisplayText("Location", 221) & ": " & sV.DATA.DBFULLPATH,
                            pDisplayText("Error", 20) & vbNewLine & vbNewLine & pDisplayText("Please close the application and try again.", 263),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Else
                        ' Tables are created only on an open connection, because pCreateDB_Tables
                        ' runs its commands on sV.DATA.DBCONN.
                        If sV.DATA.DBCONN.State = ConnectionState.Open Then
                            'Create tables
                            makeDB = pCreateDB_Tables()
                            ' pAddDBVersion must follow table creation, since it inserts into
                            ' MEDRECDB, which pCreateDB_Tables creates.
                            If makeDB Then
                                'Add version control data
                                makeDB = pAddDBVersion()
                                ' Only when all three steps succeed is the new file reported
                                ' ready; each earlier failure has its own message.
                                If makeDB Then
                                    MessageBox.Show(
                                        pDisplayText("A new database file was created and is ready to be used.", 260) & vbNewLine &
                                        pDisplayText("File location", 262) & ": " & sV.DATA.DBFULLPATH & vbNewLine & vbNewLine &
                                        pDisplayText("Warning", 110) & ": " & pDisplayText("Create regular backups of this file!", 461),
                                        pDisplayText("Info", 264),
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    ' The file and its tables exist at this point but lack a
                                    ' version row, so the next pInitializeDB reports that the
                                    ' version cannot be determined.
                                    MessageBox.Show(
                                    pDisplayText("A new database file was created but failed to setup properly.", 261) & vbNewLine &
                                    pDisplayText("File location", 262) & ": " & sV.DATA.DBFULLPATH & vbNewLine & vbNewLine &
                                    pDisplayText("Please close the application and try again.", 263),
                                    pDisplayText("Info", 264),
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            Else
                                MessageBox.Show(
                                    pDisplayText("Error preparing the new database file for first use (create tables).", 460) & " " & pDisplayText("Location", 221) & ": " & sV.DATA.DBFULLPATH,
                                    pDisplayText("Error", 20) & vbNewLine & vbNewLine & pDisplayText("Please close the application and try again.", 263),
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)

                            End If
                        Else
                            MessageBox.Show(
                                pDisplayText("Error preparing the new database file for first use (create tables failed because the DB connection is not open).", 462) & " " & pDisplayText("Location", 221) & ": " & sV.DATA.DBFULLPATH,
                                pDisplayText("Error", 20) & vbNewLine & vbNewLine & pDisplayText("Please close the application and try again.", 263),
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                    
                Else
                    ' File creation failed, so no connection is made and sV.DATA.DBCONN is left
                    ' unchanged.
                    MessageBox.Show(pDisplayText("Unable to create a new database file.", 256),
                        pDisplayText("Error", 20),
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            ' Runs when the setting marks the file encrypted and a file ended up open, or the
            ' decrypted file was opened and then closed again. The path and password stored here
            ' are what pCloseDB and pAx_ENCRYPTDB use to encrypt the file again.
            If Not sV.DATA.DBCONN Is Nothing AndAlso
                (sV.DATA.DBCONN.State = ConnectionState.Open OrElse
                 (encryptedFileIsDecrypted AndAlso sV.DATA.DBFULLPATH = My.Settings.CurrentDBFullPath)) AndAlso
                My.Settings.CurrentDBIsEncrypted Then

                'Setup encrypted DB
                If String.IsNullOrEmpty(sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD) Then
                    'in case, very unlikely to come here, but more power to paranoia:
                    My.Settings.CurrentDBIsEncrypted = False
                Else
                    
                    ' pAx_ENCRYPTDB reads this path later, so it must be the plain file that was
                    ' actually opened.
                    sV.AUTHENTICATION.DB_AUTH.OPENDB_PATH = sV.DATA.DBFULLPATH
                    sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = True
                    ' The plain password is kept only in encrypted form from here on, and
                    ' pAx_ENCRYPTDB decrypts it just before it starts the tool.
                    sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD = Encrypt(sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD)
                    ' Clearing TOOPEN_PWD means a later pass through here with no new password
                    ' turns CurrentDBIsEncrypted off.
                    sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD = String.Empty

                    ' The decrypted file was closed again above, so encrypt it now.
                    If sV.DATA.DBCONN.State <> ConnectionState.Open Then
                        ' The connection is disposed and collected first because pAx_ENCRYPTDB
                        ' returns False when FileIsLocked reports the file as still in use.
                        sV.DATA.DBCONN.Dispose()
                        sV.DATA.DBCONN = Nothing
                        GC.Collect()
                        Application.DoEvents()
                        ' On success both encryption markers are cleared, so a later pCloseDB does
                        ' not try to encrypt the file again.
                        If pAx_ENCRYPTDB() Then
                            sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = False
                            sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD = Nothing
                        Else
                            ' On failure OPENDB_ENCRYPTED and OPENDB_EPWD stay set, and the
                            ' database file stays in plain form on disk.
                            MessageBox.Show(
                            pDisplayText("Automatic database encryption failed. Please manually encrypt the database file to restore security!", 254),
                            pDisplayText("Attention", 110) &
                            " - " & pDisplayText("Security risk", 468),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End If
            End If

            ' Normal end: the cursor is restored whatever branch ran above.
            frmMAIN.Cursor = Cursors.Default

        Catch ex As Exception
            ' Restores the cursor before the message box, so the user is not left with a busy
            ' cursor while reading the error.
            frmMAIN.Cursor = Cursors.Default
            MessageBox.Show(
                ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & _
                Reflection.MethodInfo.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Builds an empty database file at sV.DATA.DBFULLPATH using sV.DATA.DBCONN_STR, which must
    ''' already be set. Returns True only if the file exists afterwards. An existing file is refused
    ''' and never overwritten.
    ''' </summary>
    Public Function pCreateDB() As Boolean

        Try
            'hit hand file does not exist
            If System.IO.File.Exists(sV.DATA.DBFULLPATH) Then
                MessageBox.Show(
                    pDisplayText("Database file '%' already exists.", 464).Replace("%", sV.DATA.DBFULLPATH),
                    pDisplayText("Error", 20),
                    MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' Nothing converts to False for a Boolean, so the caller sees a failure.
                Return Nothing
            End If

            ' The engine takes the full connection string, so the password in it becomes the
            ' password of the new file.
            Dim dbengine As New System.Data.SqlServerCe.SqlCeEngine(sV.DATA.DBCONN_STR)

            dbengine.CreateDatabase()
            dbengine.Dispose()
            dbengine = Nothing

            ' Recording the path makes the next pInitializeDB find this file instead of falling
            ' back to the default path.
            My.Settings.CurrentDBFullPath = sV.DATA.DBFULLPATH
            Application.DoEvents()

            ' Success is judged by the file being present, not by CreateDatabase returning without
            ' error.
            Return DoesFileExists(sV.DATA.DBFULLPATH)

        Catch ex As Exception
            MessageBox.Show(
            ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
            Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & _
            Reflection.MethodInfo.GetCurrentMethod.Name, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates the 12 tables of a new file in sequence on the open sV.DATA.DBCONN. The commands run
    ''' without a transaction, so if one fails the earlier tables remain and the result is False.
    ''' Running it again on the same file then fails at the first CREATE TABLE, because PERSONS
    ''' already exists.
    ''' </summary>
    Public Function pCreateDB_Tables() As Boolean
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand

        Try
            With cmd
                'First clear all Parameters collection
                .Parameters.Clear()

                ' Requires an open connection; pInitializeDB checks State before calling.
                .Connection = sV.DATA.DBCONN

                'PERSONS TABLE
                .CommandText = "CREATE TABLE [PERSONS] " & _
                    "([GUID]       UNIQUEIDENTIFIER NOT NULL," & _
                    "[NAME]       VARBINARY (100)  NOT NULL," & _
                    "[NAME_P]     NVARCHAR (100)   NULL," & _
                    "[DEFAULTUSR] BIT              NULL," & _
                    "[ADVVIEW_COLS]   VARBINARY (250)  NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'CONDITIONS TABLE
                .CommandText = "CREATE TABLE [CONDITIONS] " & _
                    "([GUID]        UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[GROUP_GUID]  UNIQUEIDENTIFIER NULL," & _
                    "[CONDITION]   VARBINARY (150)  NOT NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'ENTRIES TABLE
                .CommandText = "CREATE TABLE [ENTRIES] " & _
                    "([GUID]           UNIQUEIDENTIFIER NOT NULL," & _
                    "[CONDITION_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]    UNIQUEIDENTIFIER NOT NULL," & _
                    "[PHYSICIAN_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[TITLE]          VARBINARY (150)  NOT NULL," & _
                    "[DATE]           DATETIME         NOT NULL," & _
                    "[CONTENT]        VARBINARY (4100) NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'PHYSICIANS TABLE
                .CommandText = "CREATE TABLE [PHYSICIANS] " & _
                    "([GUID]              UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]       UNIQUEIDENTIFIER NOT NULL," & _
                    "[NAME]              VARBINARY (100)  NOT NULL," & _
                    "[SPECIALIZATION]    VARBINARY (100)  NULL," & _
                    "[MEDINSTITUTE_NAME] VARBINARY (100)  NULL," & _
                    "[ADDRESS]           VARBINARY (350)  NULL," & _
                    "[TEL]               VARBINARY (50)   NULL," & _
                    "[EMAIL]             VARBINARY (75)   NULL," & _
                    "[COMMENTS]          VARBINARY (550)  NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'MEDICINE TABLE
                .CommandText = "CREATE TABLE [MEDICINE] " & _
                    "([GUID]          UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]   UNIQUEIDENTIFIER NOT NULL," & _
                    "[NAME]          VARBINARY (50)   NOT NULL," & _
                    "[CONCENTRATION] VARBINARY (50)   NULL," & _
                    "[MEDTYPE]       VARBINARY (50)   NULL," & _
                    "[MEDCLASS]      VARBINARY (50)   NULL," & _
                    "[COMMENTS]      VARBINARY (1100)  NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'MEDICINE_ENTRIES TABLE
                .CommandText = "CREATE TABLE [MEDICINE_ENTRIES] " & _
                    "([GUID]           UNIQUEIDENTIFIER NOT NULL," & _
                    "[MEDICINE_GUID]  UNIQUEIDENTIFIER NOT NULL," & _
                    "[ENTRY_GUID]     UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]    UNIQUEIDENTIFIER NOT NULL," & _
                    "[CONDITION_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[START_DATE]     DATETIME         NOT NULL," & _
                    "[END_DATE]       DATETIME         NOT NULL," & _
                    "[NO_END_DATE]    BIT              NOT NULL," & _
                    "[QUANTITY]       VARBINARY (20)   NOT NULL," & _
                    "[UNIT]           VARBINARY (30)   NULL," & _
                    "[SCHEDULE]       VARBINARY (150)  NULL," & _
                    "[COMMENTS]       VARBINARY (1100)  NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'FILES TABLE
                .CommandText = "CREATE TABLE [FILES] " & _
                    "([GUID]           UNIQUEIDENTIFIER NOT NULL," & _
                    "[ENTRY_GUID]     UNIQUEIDENTIFIER NOT NULL," & _
                    "[CONDITION_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]    UNIQUEIDENTIFIER NOT NULL," & _
                    "[FILENAME]       VARBINARY (300)  NOT NULL," & _
                    "[FILESIZE]       INT              NOT NULL," & _
                    "[FILEDATE]       DATETIME         NOT NULL," & _
                    "[BINDATA]        IMAGE            NOT NULL," & _
                    "[COMMENTS]       VARBINARY (550)  NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'PIT TABLE
                .CommandText = "CREATE TABLE [PIT] " & _
                    "([GUID]           UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]    UNIQUEIDENTIFIER NOT NULL," & _
                    "[CONDITION_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[ENTRY_GUID]     UNIQUEIDENTIFIER NOT NULL," & _
                    "[PIT_NAME]       VARBINARY(100) NOT NULL," & _
                    "[PIT_UNIT]       VARBINARY(20) NOT NULL," & _
                    "[PIT_ACTIVE]     BIT NOT NULL," & _
                    "[PIT_COMMENTS]   VARBINARY(550) NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'PIT_ENTRIES TABLE
                .CommandText = "CREATE TABLE [PIT_ENTRIES] " & _
                    "([GUID]           UNIQUEIDENTIFIER NOT NULL," & _
                    "[PIT_GUID]       UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]    UNIQUEIDENTIFIER NOT NULL," & _
                    "[CONDITION_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[ENTRY_GUID]     UNIQUEIDENTIFIER NOT NULL," & _
                    "[PIT_VALUE]      FLOAT NOT NULL," & _
                    "[PIT_VALUE_DATETIME] DATETIME NOT NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'TOPIC_GROUPS TABLE
                .CommandText = "CREATE TABLE [TOPIC_GROUPS] " & _
                    "([GUID]           UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]    UNIQUEIDENTIFIER NOT NULL," & _
                    "[GROUP_NAME]     VARBINARY(100) NOT NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

                'MEDREC DB version table
                .CommandText = "CREATE TABLE [MEDRECDB] " & _
                    "([DBVERSION] NVARCHAR(20) NOT NULL)"
                .ExecuteNonQuery()

                'PIT_ENTRIES_PRESETS TABLE
                .CommandText = "CREATE TABLE [PIT_ENTRIES_PRESETS] " & _
                    "([GUID]           UNIQUEIDENTIFIER NOT NULL," & _
                    "[PIT_GUID]       UNIQUEIDENTIFIER NOT NULL," & _
                    "[PERSON_GUID]    UNIQUEIDENTIFIER NOT NULL," & _
                    "[CONDITION_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[ENTRY_GUID]     UNIQUEIDENTIFIER NOT NULL," & _
                    "[CHILD_PIT_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "[CHILD_ENTRY_GUID] UNIQUEIDENTIFIER NOT NULL," & _
                    "PRIMARY KEY ([GUID]))"
                .ExecuteNonQuery()

            End With

            cmd.Dispose()
            cmd = Nothing
            Return True

        Catch ex As Exception
            MessageBox.Show(
            ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
            Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & _
            Reflection.MethodInfo.GetCurrentMethod.Name, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the single version row into MEDRECDB on sV.DATA.DBCONN. It must run only once per
    ''' file, since a second row makes pGetDBVersion fail.
    ''' </summary>
    Public Function pAddDBVersion() As Boolean
        Dim cmd As System.Data.SqlServerCe.SqlCeCommand

        Try
            cmd = New System.Data.SqlServerCe.SqlCeCommand

            With cmd
                'First clear all Parameters collection
                .Parameters.Clear()

                ' The integer 1 is sent as NVARCHAR and stored as the text "1". pGetDBVersion
                ' reads it back with CInt as 1.
                .Parameters.Add("@VERSION", SqlDbType.NVarChar).Value = 1
                ' INSERT ... SELECT with a parameter inserts exactly one row.
                .CommandText = "INSERT INTO MEDRECDB(DBVERSION) SELECT @VERSION"
                .Connection = sV.DATA.DBCONN
                .ExecuteNonQuery()
                .Dispose()

            End With

            cmd = Nothing
            Return True

        Catch ex As Exception
            MessageBox.Show(
            ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
            Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & _
            Reflection.MethodInfo.GetCurrentMethod.Name, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
            ' Nothing converts to False, so pInitializeDB shows the "failed to setup properly"
            ' message.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the version number stored in MEDRECDB. It returns 0 when the table is empty, missing
    ''' or holds more than one row, or when the stored value is not numeric. Each case other than an
    ''' empty table also shows an error box.
    ''' </summary>
    Public Function pGetDBVersion() As Integer

        Dim sqlComm As System.Data.SqlServerCe.SqlCeCommand
        Dim sqlReader As System.Data.SqlServerCe.SqlCeDataReader
        Dim sqlRetIsTrue As Boolean = True
        Dim numRows As Integer = 0
        Dim retVersionExists As Integer = 0

        Try
            sqlComm = New System.Data.SqlServerCe.SqlCeCommand
            With sqlComm
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                .CommandText = "SELECT DBVERSION FROM MEDRECDB"
                ' If the file has no MEDRECDB table, ExecuteReader throws; the catch shows the
                ' error and 0 is returned.
                sqlReader = .ExecuteReader
            End With

            If Not sqlReader Is Nothing Then
                ' The outer loop walks every result set and the inner loop walks every row, so
                ' rows are counted across all of them.
                While sqlRetIsTrue
                    While sqlReader.Read
                        numRows += 1
                        ' With two version rows, the first is stored and the second throws, so the
                        ' error box is shown and the result is 0, not the first value.
                        If numRows > 1 Then
                            Throw New Exception(pDisplayText("Multiple DB versions detected in 1 single DB file.", 465))
                        Else
                            ' CInt converts the stored text, for example "1" to 1. Text that is
                            ' not a number throws and ends in the catch with 0.
                            retVersionExists = CInt(sqlReader("DBVERSION"))
                        End If
                    End While
                    sqlRetIsTrue = sqlReader.NextResult
                End While
            End If
            sqlReader.Close()
            sqlComm.Dispose()
            sqlReader = Nothing
            sqlComm = Nothing

            ' Still 0 when no row was read, which pInitializeDB treats as an unknown version.
            Return retVersionExists

        Catch ex As Exception
            MessageBox.Show(
            ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
            Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & _
            Reflection.MethodInfo.GetCurrentMethod.Name, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
            ' Nothing converts to 0 for an Integer, which pInitializeDB's Case Nothing matches.
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Closes sV.DATA.DBCONN and, if the file was opened from an encrypted copy, encrypts it again.
    ''' Returns True when nothing was open, when the connection was already closed, or when it
    ''' closed a plain file. It returns False when encryption fails or an exception occurs.
    ''' </summary>
    Public Function pCloseDB() As Boolean

        Try
            'Close DB connection
            If Not sV.DATA.DBCONN Is Nothing Then
                ' A connection that exists but is not open is only dropped; no encryption happens
                ' on this path.
                If sV.DATA.DBCONN.State = ConnectionState.Open Then

                    'Empty dataset
                    If Not sV.DATA.DB_Reader Is Nothing Then
                        sV.DATA.DB_Reader.Close()
                        sV.DATA.DB_Reader.Dispose()
                        sV.DATA.DB_Reader = Nothing
                    End If

                    sV.DATA.DBCONN.Close()
                    sV.DATA.DBCONN.Dispose()
                    sV.DATA.DBCONN = Nothing
                    ' Collecting and pumping messages after disposal gives the engine a chance to
                    ' release the file, because pAx_ENCRYPTDB gives up if FileIsLocked reports it
                    ' busy.
                    GC.Collect()
                    Application.DoEvents()

                    If Not sV.DATA.DBCONN Is Nothing Then
                        Return Nothing
                    End If

                    'If DB is encrypted
                    If sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED Then
                        frmMAIN.sSTAT_p1.Text = _
                        pDisplayText("Encrypting and closing database, one moment please...", 466)
                        Application.DoEvents()

                        ' The connection is already Nothing here, so the file is free for the
                        ' external tool to read.
                        If pAx_ENCRYPTDB() Then
                            sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = False
                            sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD = Nothing
                            frmMAIN.sSTAT_p1.Text = _
                            pDisplayText("Database encrypted and closed successfully.", 467)
                            Return True
                        Else
                            MessageBox.Show(
                            pDisplayText("Automatic database encryption failed. Please manually encrypt the database file to restore security!", 254),
                            pDisplayText("Attention", 110) &
                            " - " & pDisplayText("Security risk", 468),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' Encryption failed: OPENDB_ENCRYPTED stays True but DBCONN is already
                            ' Nothing, and the plain file stays on disk.
                            Return Nothing
                        End If
                    Else
                        'set empty value for db conn object
                        sV.DATA.DBCONN = Nothing
                        Return True
                    End If
                Else
                    'set empty value for db conn object
                    sV.DATA.DBCONN = Nothing
                    Return True
                End If
            Else
                ' Nothing was open, which counts as a successful close.
                Return True
            End If


        Catch ex As Exception
            MessageBox.Show(
            ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
            Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & _
            Reflection.MethodInfo.GetCurrentMethod.Name, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Compacts the database file by running SqlCeEngine.Shrink with sV.DATA.DBCONN_STR, using an
    ''' engine object of its own. Failures show only a message box; the caller gets no result.
    ''' </summary>
    Public Sub pReleaseUnusedSpace()

        Try
            Dim dbengine As New System.Data.SqlServerCe.SqlCeEngine(sV.DATA.DBCONN_STR)

            dbengine.Shrink()
            Application.DoEvents()
            dbengine.Dispose()
            dbengine = Nothing

        Catch ex As Exception
            MessageBox.Show(
            ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
            Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & _
            Reflection.MethodInfo.GetCurrentMethod.Name, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Encrypts the plain database file at OPENDB_PATH by running the external tool with the stored
    ''' password. Every failure path returns False without a message, so callers show their own
    ''' warning. The connection must already be released, because a locked file makes it return
    ''' False.
    ''' </summary>
    Public Function pAx_ENCRYPTDB() As Boolean

        Dim pExplorer As Process
        Dim axFilePath As String = String.Empty
        Dim startInf As System.Diagnostics.ProcessStartInfo
        Dim hasErrors As Boolean = False
        Dim usrProc As Process

        Try
            ' Without a stored encrypted password there is nothing to encrypt with.
            If sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD Is Nothing OrElse _
                sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD.Length < 1 Then

                'Very unlikely to ever be triggered
                Return Nothing
            End If

            axFilePath = pGetAxCryptEXEPath()
            ' pGetAxCryptEXEPath returns an empty value when the tool cannot be located.
            If String.IsNullOrEmpty(axFilePath) Then Return Nothing
            If Not DoesFileExists(sV.AUTHENTICATION.DB_AUTH.OPENDB_PATH) Then Return Nothing
            ' The tool cannot work on a file the database engine still holds, so a locked file
            ' ends the attempt before anything is started.
            If FileIsLocked(sV.AUTHENTICATION.DB_AUTH.OPENDB_PATH) Then Return Nothing

            'Encrypt current database file now
            startInf = New System.Diagnostics.ProcessStartInfo
            startInf.FileName = axFilePath
            ' The password is decrypted only here, to build the argument after -k. The password
            ' and the path after -z are quoted so that spaces in them keep each a single argument.
            startInf.Arguments = "-b " & AXBATCHID & _
                " -e -k """ & Decrypt(sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD) & _
                """ -z """ & sV.AUTHENTICATION.DB_AUTH.OPENDB_PATH & """ -t"
            startInf.CreateNoWindow = False
            startInf.UseShellExecute = False

            Try
                Application.DoEvents()
                ' A short pause with message pumping before starting the tool, right after the
                ' callers have dropped the connection.
                System.Threading.Thread.Sleep(750)
                Application.DoEvents()

                usrProc = Process.Start(startInf)
                ' WaitForExit blocks the calling UI thread until the tool ends; any non-zero exit
                ' code makes the result False.
                usrProc.WaitForExit()
                If usrProc.ExitCode <> 0 Then
                    ' This exit code only gets a console note; it is still counted as an error.
                    If usrProc.ExitCode = &HC00000C8 Then
                        Console.Write("Misterious error from AxCrypt, no idea why it fires...")
                    End If
                    hasErrors = True
                End If

                usrProc.Close()
                usrProc.Dispose()
                startInf = Nothing

                ' A second start of the same executable with -x is not waited for, and its outcome
                ' does not change the return value.
                pExplorer = New Process
                pExplorer.StartInfo.FileName = axFilePath
                pExplorer.StartInfo.Arguments = "-x"
                pExplorer.Start()
                pExplorer.Close()
                pExplorer.Dispose()
                pExplorer = Nothing
                usrProc = Nothing

                Application.DoEvents()
                If hasErrors Then
                    Return Nothing
                Else
                    Return True
                End If

            Catch ex As Exception
                ' A failed Process.Start, or any other exception while the tool runs, ends as
                ' False with no message.
                Return Nothing
            End Try

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Decrypts the encrypted copy at AxFilePath with a password from the password dialog, and
    ''' returns True only when the plain file appears beside it. A registry value used by the tool
    ''' is switched from 0 to 1 for the run and switched back at the end.
    ''' </summary>
    Public Function pAX_DECRYPTDB(AxFilePath As String, ownerForm As Form) As Boolean

        Dim regAutoModeSet As Boolean
        Dim pRegRestoreNeeded As Boolean
        Dim regReadResult As Integer
        Dim pExplorer As Process
        Dim axCryptExePath As String = String.Empty
        Dim startInf As System.Diagnostics.ProcessStartInfo
        Dim hasErrors As Boolean = False
        Dim usrProc As Process
        Dim decryptedFilePath As String = String.Empty

        Try
            If String.IsNullOrEmpty(AxFilePath) Then Return Nothing

            axCryptExePath = pGetAxCryptEXEPath()
            If Not String.IsNullOrEmpty(axCryptExePath) Then
                'Set registry for auto-restore
                regReadResult = CInt(My.Computer.Registry.GetValue( _
                    AXCRYPT_REG_PATH, AXCRYPT_REG_PATH_VAR, -1))

                ' 0 means the value must be switched for this run and reset afterwards; 1 means it
                ' is already set and is left alone.
                If regReadResult = 0 Then
                    pRegRestoreNeeded = False

                ElseIf regReadResult = 1 Then
                    pRegRestoreNeeded = True

                Else
                    hasErrors = True  'we failed to read registry, abort
                    MessageBox.Show(
                        AXCRYPT_ERRMSG_UNABLE_TO_OPEN_FILE & " " &
                        AXCRYPT_ERRMSG_REG_READ_FAILED & vbNewLine & vbNewLine &
                        AXCRYPT_ERRMSG_SUREISINSTALLED,
                        pDisplayText("Error", 20),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                'If first attmpt exits, set it to automode
                If regReadResult = 0 Then
                    ' regAutoModeSet records that the value was changed, so the reset block below
                    ' runs.
                    regAutoModeSet = pCHANGE_AxCrypt_SVR_VALUE(True)
                    If Not regAutoModeSet Then
                        hasErrors = True   'we failed to set registry correctly, abort
                        MessageBox.Show(
                            AXCRYPT_ERRMSG_UNABLE_TO_OPEN_FILE & " " &
                            AXCRYPT_ERRMSG_REG_SET_FAILED & vbNewLine & vbNewLine &
                            AXCRYPT_ERRMSG_SUREISINSTALLED,
                            pDisplayText("Error", 20),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            Else
                hasErrors = True  'we failed, unable to locate axcrypt
                MessageBox.Show(
                        AXCRYPT_ERRMSG_UNABLE_TO_OPEN_FILE & " " &
                        AXCRYPT_ERRMSG_LOCATE_AXCRYPT & vbNewLine & vbNewLine &
                        AXCRYPT_ERRMSG_SUREISINSTALLED,
                        pDisplayText("Error", 20),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' The password dialog opens only when the tool was found and the registry value is in
            ' place.
            If Not hasErrors Then
                'Jump to pwd entry window with pre-set variables
                sV.AUTHENTICATION.DB_AUTH.TOOPEN_PATH = AxFilePath
                sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = True
                If pDBAUTOPOPUP(ownerForm) Then

                    startInf = New System.Diagnostics.ProcessStartInfo
                    startInf.FileName = axCryptExePath
                    ' The password follows -k and the encrypted file follows -d, each quoted so
                    ' spaces are kept.
                    startInf.Arguments = "-b " & AXBATCHID & _
                        " -k """ & sV.AUTHENTICATION.DB_AUTH.TOOPEN_PWD & _
                        """ -d """ & AxFilePath & """ -t"
                    startInf.CreateNoWindow = False
                    startInf.UseShellExecute = False

                    Try
                        Application.DoEvents()
                        usrProc = Process.Start(startInf)
                        usrProc.WaitForExit()
                        ' A non-zero exit, for example after a wrong password, is reported and
                        ' stops the path from counting as decrypted.
                        If usrProc.ExitCode <> 0 Then
                            MessageBox.Show(
                                AXCRYPT_ERRMSG_UNABLE_TO_OPEN_FILE & vbNewLine & vbNewLine &
                                AXCRYPT_ERRMSG_BADEXIT,
                                pDisplayText("Error", 20),
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            hasErrors = True
                        End If

                        usrProc.Close()
                        usrProc.Dispose()
                        usrProc = Nothing
                        startInf = Nothing

                        ' As in pAx_ENCRYPTDB, a second unwaited start with -x follows, and its
                        ' outcome does not affect the result.
                        pExplorer = New Process
                        pExplorer.StartInfo.FileName = axCryptExePath
                        pExplorer.StartInfo.Arguments = "-x"
                        pExplorer.Start()
                        pExplorer.Close()
                        pExplorer.Dispose()
                        pExplorer = Nothing
                        Application.DoEvents()

                    Catch ex As Exception
                        hasErrors = True
                    End Try
                Else
                    ' The dialog returned False, so the tool is not run and the result is False.
                    hasErrors = True
                End If
            End If

            'Reset registry back
            If regAutoModeSet Then
                ' Runs whenever the value was changed, even after a cancelled dialog or a failed
                ' decrypt, so the registry goes back to 0.
                regAutoModeSet = pCHANGE_AxCrypt_SVR_VALUE(False)
                If Not regAutoModeSet Then
                    hasErrors = True
                    MessageBox.Show(
                        AXCRYPT_ERRMSG_REG_RESET_FAILED & vbNewLine & vbNewLine &
                        AXCRYPT_ERRMSG_REINSTALL,
                        pDisplayText("Error", 20),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If

            'Check that decrypted file exists
            If Not hasErrors Then
                ' Removes the 8-character "-sdf.axx" ending and adds ".sdf". For example,
                ' "X\Records-sdf.axx" becomes "X\Records.sdf", the reverse of pInitializeDB's
                ' naming.
                decryptedFilePath = AxFilePath.Substring(0, (AxFilePath.Length - 8)) & ".sdf"
                If Not DoesFileExists(decryptedFilePath) Then
                    MessageBox.Show(
                        AXCRYPT_ERRMSG_UNABLE_TO_OPEN_FILE & " " &
                        AXCRYPT_ERRMSG_DECRYPTEDFILENOTFOUND,
                        pDisplayText("Error", 20),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    hasErrors = True
                End If
            End If

            'Exit with results
            If hasErrors Then
                ' Nothing converts to False, which pInitializeDB takes as a failed decryption.
                Return Nothing
            Else
                Return True
            End If

        Catch ex As Exception
            ' Unexpected exceptions end as False with no message.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads one row of TABLE by its GUID for the Get side of the dbX record properties. It uses a
    ''' reader of its own, not sV.DATA.DB_Reader, which callers may still be iterating. Returns
    ''' Nothing when no row is found or on an error.
    ''' </summary>
    Friend Function dbRecord_Get(ByVal TABLE As String, ByVal GUID As Guid) As DataRow
        ' TABLE is joined into the SQL text, so it must be one of the table names created by
        ' pCreateDB_Tables. The GUID is passed as a typed parameter.
        Try
            Dim SQLCMD As New SqlServerCe.SqlCeCommand
            Dim dTable As New DataTable
            With SQLCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = GUID
                ' GUID is the primary key of every table except MEDRECDB, so at most one row comes
                ' back. MEDRECDB has no GUID column, so the query fails and Nothing is returned.
                .CommandText = "SELECT * FROM " & TABLE & " WHERE GUID=@GUID"
                ' Load reads the result into a DataTable of its own, so the returned row stays
                ' usable after the command is disposed.
                dTable.Load(.ExecuteReader())
                .Dispose()
            End With
            ' No matching row gives Nothing, the same as an error, so callers cannot tell the two
            ' apart.
            If dTable.Rows.Count = 0 Then Return Nothing
            Return dTable.Rows(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." & Reflection.MethodInfo.GetCurrentMethod.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Decrypts a VARBINARY field of a row; a NULL field gives an empty string.
    ''' </summary>
    Friend Function dbField_Decrypt(ByVal value As Object) As String
        ' A NULL column gives an empty string without calling Decrypt; any other value is passed
        ' to Decrypt unchanged.
        If value Is DBNull.Value Then Return String.Empty
        Return Decrypt(value)
    End Function

    ''' <summary>
    ''' A UNIQUEIDENTIFIER field of a row; a NULL field gives Guid.Empty.
    ''' </summary>
    Friend Function dbField_Guid(ByVal value As Object) As Guid
        ' A NULL column gives Guid.Empty; any other value is unboxed, which throws if it is not a
        ' Guid.
        If value Is DBNull.Value Then Return Guid.Empty
        Return CType(value, Guid)
    End Function

End Module
