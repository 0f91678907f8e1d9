''' <summary>The database kept encrypted between runs through the AxCrypt stand-in (stubs/AxCrypt).</summary>
Public Class AxCryptTests

    ''' <summary>The stand-in's build output (the test project builds it).</summary>
    Private Shared Function StandIn() As String
        ' Goes up four directory levels from the test assembly's base directory, then down to the
        ' Debug net48 build of stubs/AxCrypt. GetFullPath removes the ".." segments, so the
        ' setting holds a plain absolute path to AxCrypt.exe.
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "AxCrypt", "bin", "Debug", "net48", "AxCrypt.exe"))
    End Function

    ''' <summary>A database holding Ann, closed by pCloseDB as an encrypted one. Returns the .axx path.</summary>
    Private Shared Function EncryptedDatabase(pwd As String, Optional version As Integer = 1) As String
        ' NewDatabase returns the .sdf path, and the encrypted name is derived from it below. Ann
        ' is added so that a later successful open can be proved by reading her back.
        Dim db As String = NewDatabase()
        NewPerson("Ann")
        ' DBVERSION is overwritten so the start-up version check sees the requested number. The
        ' default 1 is the version the opening test expects to be accepted, while 2 drives the
        ' version question in the second test.
        Using cmd As New Data.SqlServerCe.SqlCeCommand With {.Connection = sV.DATA.DBCONN, .CommandText = "UPDATE MEDRECDB SET DBVERSION=@v"}
            cmd.Parameters.Add("@v", Data.SqlDbType.Int).Value = version
            cmd.ExecuteNonQuery()
        End Using
        ' These settings and DB_AUTH fields together tell pCloseDB to encrypt on close, which
        ' executable to run, and the password (passed through Encrypt) to use.
        Global.MedRec.My.Settings.AxCryptEXECustomPath = StandIn()
        sV.AUTHENTICATION.DB_AUTH.OPENDB_PATH = db
        sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = True
        sV.AUTHENTICATION.DB_AUTH.OPENDB_EPWD = Encrypt(pwd)
        ' Closing must succeed and must remove the plain .sdf, leaving only the encrypted file on
        ' disk.
        Assert.True(pCloseDB())
        Assert.False(File.Exists(db))
        ' Example: "C:\x\a.sdf" drops its 4 characters ".sdf" and becomes "C:\x\a-sdf.axx".
        ' Callers reverse this by cutting the 8 characters "-sdf.axx" and appending ".sdf".
        Return db.Substring(0, db.Length - 4) & "-sdf.axx"
    End Function

    ''' <summary>Types pwd into frmPWD and presses Enter.</summary>
    Private Shared Function Typing(pwd As String) As DialogDriver
        ' The callback claims only frmPWD windows and returns False for anything else, leaving
        ' other windows unclaimed. Filling txtPWD and clicking btnENTER reproduces a user typing
        ' the password and pressing Enter.
        Return New DialogDriver(Function(f)
                                    Dim p As frmPWD = TryCast(f, frmPWD)
                                    If p Is Nothing Then Return False
                                    p.txtPWD.Text = pwd
                                    p.btnENTER.PerformClick()
                                    Return True
                                End Function)
    End Function

    <Fact>
    Public Sub EncryptedOnClose_OpensWithItsPasswordAtStart()
        OnUI(Sub()
                 Dim axx As String = EncryptedDatabase("s3cret pw")
                 Dim db As String = axx.Substring(0, axx.Length - 8) & ".sdf"
                 ' With the current path on the .sdf and the encrypted flag set, pInitializeDB has
                 ' to decrypt the .axx next to it at start-up.
                 Global.MedRec.My.Settings.CurrentDBFullPath = db
                 Global.MedRec.My.Settings.CurrentDBIsEncrypted = True
                 Using d = Typing("s3cret pw")
                     pInitializeDB()
                     ' Exactly one window is expected during start-up, the password prompt. Any
                     ' extra message box would raise the count.
                     Assert.Equal(1, d.Seen.Count)
                 End Using
                 ' The decrypted .sdf must be the open database, with a live connection, Ann
                 ' readable, and the encrypted flag still set so the next close would encrypt
                 ' again.
                 Assert.Equal(db, sV.DATA.DBFULLPATH)
                 Assert.Equal(Data.ConnectionState.Open, sV.DATA.DBCONN.State)
                 dbPerson_GetAll()
                 Assert.Equal("Ann", sV.PERSONS.Single.NAME)
                 Assert.True(sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED)
                 ' Later tests must not encrypt on close.
                 sV.AUTHENTICATION.DB_AUTH.OPENDB_ENCRYPTED = False
                 Global.MedRec.My.Settings.CurrentDBIsEncrypted = False
             End Sub)
    End Sub

    <Fact>
    Public Sub EncryptedOfAnotherVersion_NotOpened_IsEncryptedAgainAtOnce()
        OnUI(Sub()
                 Dim axx As String = EncryptedDatabase("pw", 2)
                 Dim db As String = axx.Substring(0, axx.Length - 8) & ".sdf"
                 Global.MedRec.My.Settings.CurrentDBFullPath = db
                 Global.MedRec.My.Settings.CurrentDBIsEncrypted = True
                 Using d = Typing("pw")
                     ' Answering No to the version question declines the open. The file checks
                     ' below then require the .axx back on disk and no .sdf, meaning it was
                     ' encrypted again straight away.
                     d.Answer = DialogResult.No
                     pInitializeDB()
                     Assert.Contains(d.Seen, Function(s) s.Contains("Found database version: 2"))
                 End Using
                 Assert.True(File.Exists(axx))
                 Assert.False(File.Exists(db))
                 Global.MedRec.My.Settings.CurrentDBIsEncrypted = False
             End Sub)
    End Sub

    <Fact>
    Public Sub WrongPassword_IsRefusedAndLeavesTheEncryptedFile()
        OnUI(Sub()
                 Dim axx As String = EncryptedDatabase("right")
                 Dim sealed As Byte() = File.ReadAllBytes(axx)
                 Using d = Typing("wrong")
                     ' A wrong password makes pAX_DECRYPTDB return False and show a message
                     ' containing AXCRYPT_ERRMSG_BADEXIT.
                     Assert.False(pAX_DECRYPTDB(axx, Nothing))
                     Assert.Contains(d.Seen, Function(s) s.Contains(AXCRYPT_ERRMSG_BADEXIT))
                 End Using
                 ' A byte-for-byte comparison proves the encrypted file was not modified, and the
                 ' next check proves no decrypted .sdf was left behind.
                 Assert.Equal(sealed, File.ReadAllBytes(axx))
                 Assert.False(File.Exists(axx.Substring(0, axx.Length - 8) & ".sdf"))
             End Sub)
    End Sub
End Class
