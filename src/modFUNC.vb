' Shared helper routines for the program: translating display text, handling files and paths,
' reading the registry, converting between images and bytes, prompting for passwords with a
' per-session cache, decrypting query results, exporting CSV and wording date spans. Many routines
' catch their own exceptions, show the message and method name in an error box, and return a
' fallback such as 0, Nothing, False, String.Empty or the input instead of passing the exception
' on. State is shared through sV: its language word list drives pDisplayText, which other routines
' here use for user-facing text. pAuthenticate stores the person GUID in sV.AUTHENTICATION before
' showing the password dialog and reads the success flag afterwards. pAuthenticate adds entries to
' AUTH_CACHE, and pAuthenticateCacheRemoveID removes them through the generic RemoveAt.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Data.SqlServerCe

Module modFUNC

#Region "Declarations - User32.dll"
    ''' <summary>
    ''' Win32 call that suspends redrawing of the given window; passing IntPtr.Zero releases the
    ''' lock so painting resumes.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Boolean
#End Region

#Region "pLNGget, pdisplaytext"

    ''' <summary>
    ''' Searches the loaded word list in order and returns the pWORD of the first entry whose IDX
    ''' matches, so with duplicate indexes the earliest entry wins. Returns Nothing when the list is
    ''' not loaded or no entry matches.
    ''' </summary>
    Private Function pLNGget(ByVal IDX As Integer) As String
        Dim F As Integer
        Dim RetVal As String = Nothing

        If sV.MEDREC_LANG.objNLWORDS Is Nothing = True Then Return RetVal

        For F = 0 To sV.MEDREC_LANG.objNLWORDS.Count - 1 Step 1
            If sV.MEDREC_LANG.objNLWORDS(F).IDX = IDX Then
                RetVal = sV.MEDREC_LANG.objNLWORDS(F).pWORD
                Exit For
            End If
        Next

        If RetVal Is Nothing = True Then Return Nothing
        Return RetVal
    End Function
    ''' <summary>
    ''' Returns the translation for LNGIDX only when the non-English flag is set and a lookup
    ''' succeeds; otherwise the English TEXT passed in is used, so callers always supply both.
    ''' </summary>
    Public Function pDisplayText(ByVal TEXT As String, ByVal LNGIDX As Integer) As String

        If sV.MEDREC_LANG.LANGUAGE_NON_ENGLISH = True Then
            Dim RetVal As String = pLNGget(LNGIDX)
            ' In VB a string compared with Nothing by = also matches "", so an empty translation
            ' falls back to TEXT just like a missing one.
            If RetVal = Nothing Then
                Return TEXT
            Else
                Return RetVal
            End If
        End If

        Return TEXT

    End Function

#End Region

    ''' <summary>
    ''' Returns 0 both for a missing file and for any error while reading it, so a 0 result cannot
    ''' tell an empty file from an unreadable one.
    ''' </summary>
    Public Function GetFileSize(ByVal strfileFullPathName As String) As Long

        Try
            If File.Exists(strfileFullPathName) = True Then
                Dim fInfo As New FileInfo(strfileFullPathName)
                Return fInfo.Length
            Else
                Return 0
            End If
        Catch
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Picks the largest unit (powers of 1024) whose threshold the size stays below and rounds to
    ''' two decimals; for example 1536 bytes is 1536/1024 = 1.5, shown as "1.50 KB". Negative sizes
    ''' fall into the first case and show as bytes.
    ''' </summary>
    Public Function FormatFileSize(ByVal lngSize As Long) As String
        Dim dFileSize As Double
        Dim sUnit As String, sFileSize As String
        Try
            Select Case lngSize
                Case Is < 1024                      'Bytes
                    dFileSize = lngSize
                    sUnit = " Bytes"
                Case Is < 1048576                   'Kilobytes
                    dFileSize = Math.Round(lngSize / 1024, 2)
                    sUnit = " KB"
                Case Is < 1073741824                'Megabytes
                    dFileSize = Math.Round(lngSize / 1048576, 2)
                    sUnit = " MB"
                Case Is < 1099511627776             'Gigabytes
                    dFileSize = Math.Round(lngSize / 1073741824, 2)
                    sUnit = " GB"
                Case Else                           'Terabytes
                    dFileSize = Math.Round(lngSize / 1099511627776, 2)
                    sUnit = " TB"
            End Select
            ' The "0.00" format always shows two decimals, so even a plain byte count such as 512
            ' becomes "512.00 Bytes".
            sFileSize = dFileSize.ToString("0.00") & sUnit
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            sFileSize = lngSize.ToString
        End Try
        Return sFileSize
    End Function

    Public Function GetFileExtension(ByVal strInput As String) As String
        Return Path.GetExtension(strInput)
    End Function

    ''' <summary>
    ''' Returns the start path if it exists. Otherwise it returns the deepest existing parent found
    ''' by trimming trailing segments, Nothing if none is found, or the user's documents folder when
    ''' the input is Nothing.
    ''' </summary>
    Public Function GetValidFolder(ByVal strStartPath As String) As String
        Dim T, S As Integer
        Dim strRetValFolder As String = Nothing
        Dim stringV() As String = Nothing
        Dim stringAA As String

        If Directory.Exists(strStartPath) = True Then
            strRetValFolder = strStartPath
        Else
            If strStartPath Is Nothing = False Then
                'Get path-folders into array-elements
                stringV = strStartPath.Split(New [Char]() {"\"c, "/"c})

                If stringV Is Nothing = False Then
                    T = 0
                    ' Tries the longest prefix first and drops one trailing segment per pass. For
                    ' "C:\a\b" (three segments) it tests "C:\a\b\" and then "C:\a\", and it stops
                    ' when T reaches the upper bound.
                    Do Until T = stringV.GetUpperBound(0)
                        stringAA = ""
                        For S = 0 To stringV.GetUpperBound(0) - T Step 1
                            stringAA &= stringV(S) & Path.DirectorySeparatorChar
                        Next
                        If Directory.Exists(stringAA) = True Then
                            strRetValFolder = stringAA
                            Exit Do
                        End If
                        T += 1
                    Loop
                End If
            Else
                strRetValFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
        End If

        stringV = Nothing
        Return strRetValFolder
    End Function

    ''' <summary>
    ''' Splits on both slash kinds and rejoins every segment but the last with the platform
    ''' separator. For example "C:/a/b.txt" gives "C:\a", and a bare "file.txt" gives "". On error
    ''' it returns the input unchanged.
    ''' </summary>
    Public Function DoRemoveFilenameRetPath(ByVal strFullPathPlusFileName As String) As String
        Dim stringV() As String
        Dim stringR As String
        Dim i As Integer
        Dim RetVal As String

        Try
            'Get path-folders into array-elements
            stringV = strFullPathPlusFileName.Split(New [Char]() {"\"c, "/"c})

            'Loop through array-elements to return path
            stringR = ""
            For i = 0 To stringV.GetUpperBound(0) - 1 Step 1
                If i = 0 Then
                    stringR = stringV(i)
                Else
                    stringR &= Path.DirectorySeparatorChar & stringV(i)
                End If
            Next

            RetVal = stringR
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            RetVal = strFullPathPlusFileName
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Returns the text after the last slash of either kind; input ending in a separator therefore
    ''' yields "". On error it returns the input unchanged.
    ''' </summary>
    Public Function DoRemovePathRetFileName(ByVal strFullPathPlusFileName As String) As String
        Dim stringV() As String
        Dim RetVal As String

        Try
            'Get path-folders into array-elements
            stringV = strFullPathPlusFileName.Split(New [Char]() {"\"c, "/"c})

            'last array element (max) represents the filename
            RetVal = stringV(stringV.GetUpperBound(0))
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            RetVal = strFullPathPlusFileName
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Nothing or "" returns False before any FileInfo is built. FileInfo.Exists also reports False
    ''' for directories and for paths the process cannot see.
    ''' </summary>
    Public Function DoesFileExists(ByVal strFULLFILEPATH As String) As Boolean
        If String.IsNullOrEmpty(strFULLFILEPATH) = True Then
            Return False
        End If

        Dim Fi As New FileInfo(strFULLFILEPATH)
        Dim RetVal As Boolean = False

        Try
            If Fi.Exists = True Then
                RetVal = True
            Else
                RetVal = False
            End If
            Fi = Nothing
            Return RetVal
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return RetVal
        End Try
    End Function

    ''' <summary>
    ''' Returns a sorted view over the same table; the table's own row order is left unchanged.
    ''' ColumnName is inserted as is into the DataView sort expression.
    ''' </summary>
    Public Function SortDataTable(ByVal dTable As DataTable, ByVal ColumnName As String, Optional ByVal OrderByAsc As Boolean = True) As DataView
        Dim dtView As New DataView(dTable)
        If OrderByAsc = True Then
            'order ASC
            dtView.Sort = ColumnName & " ASC"
        Else
            'order DESC
            dtView.Sort = ColumnName & " DESC"
        End If
        Return dtView
    End Function

    ''' <summary>
    ''' Resolves the default open command for an extension in HKEY_CLASSES_ROOT. It reads the
    ''' extension key's default value as a class name, then reads that class's shell\open\command
    ''' default and keeps only the program path. A missing key or value causes an exception that is
    ''' caught, so the result is Nothing.
    ''' </summary>
    Public Function GetAssociatedProgram(ByVal FileExtension As String) As String
        Dim kHKey As RegistryKey = Registry.ClassesRoot
        Dim KApp As RegistryKey = Registry.ClassesRoot
        Try
            ' Adds the leading dot so both "txt" and ".txt" are accepted. An empty string throws
            ' here and ends up as Nothing.
            If FileExtension.Substring(0, 1) <> "." Then
                FileExtension = "." & FileExtension
            End If
            kHKey = kHKey.OpenSubKey(FileExtension.Trim)
            Dim KVal As String = kHKey.GetValue("").ToString
            KApp = KApp.OpenSubKey(KVal & "\shell\open\command")
            ' The command is split on double quotes. For "\"C:\App\app.exe\" \"%1\"" the first
            ' part is empty, so part 1, "C:\App\app.exe", is returned. For the unquoted "app.exe
            ' %1" part 0 is used with "%1" removed, leaving "app.exe ".
            Dim strX() As String = Split(KApp.GetValue(Nothing).ToString, Chr(34))
            If strX(0).Trim.Length > 0 Then
                Return strX(0).Replace("%1", "")
            Else
                Return strX(1).Replace("%1", "")
            End If
        Catch
            Return Nothing
        Finally
            If kHKey IsNot Nothing Then kHKey.Close()
            If KApp IsNot Nothing Then KApp.Close()
        End Try
    End Function

    ''' <summary>
    ''' Takes a program path such as GetAssociatedProgram returns. Nothing or empty input yields
    ''' Nothing without showing an error, and a failed extraction shows the error box and also
    ''' returns Nothing.
    ''' </summary>
    Public Function GetAssociatedIcon(ByVal strAssociatedProgram As String) As Drawing.Icon
        Dim Icn As Drawing.Icon = Nothing

        Try
            If strAssociatedProgram IsNot Nothing AndAlso String.IsNullOrEmpty(strAssociatedProgram) = False Then
                Icn = Drawing.Icon.ExtractAssociatedIcon(strAssociatedProgram)
            End If
            Return Icn
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Icn
        End Try

    End Function

    ''' <summary>
    ''' Requires an upper bound above 0, meaning at least two bytes. A one-element array, which
    ''' Image2Byte produces for a Nothing image, therefore round-trips back to Nothing. A Nothing
    ''' array or undecodable bytes also give Nothing through the catch.
    ''' </summary>
    Public Sub Byte2Image(ByRef NewImage As Image, ByVal ByteArr() As Byte)
        Try
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim objMS As New MemoryStream(ByteArr)
                NewImage = Image.FromStream(objMS)
            Else
                NewImage = Nothing
            End If
        Catch ex As Exception
            NewImage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Always re-encodes the image as JPEG, whatever its original format. When the image is Nothing
    ''' or saving fails, ByteArr is left as the one-element array from the first ReDim and no error
    ''' is shown.
    ''' </summary>
    Public Sub Image2Byte(ByRef NewImage As Image, ByRef ByteArr() As Byte)
        Try
            ReDim ByteArr(0)
            If NewImage Is Nothing = False Then
                Dim objMS As New MemoryStream
                NewImage.Save(objMS, Drawing.Imaging.ImageFormat.Jpeg)
                ' The array is resized to the exact stream length, and the position is rewound
                ' because Save leaves it at the end, where Read would copy nothing.
                ReDim ByteArr(CInt(objMS.Length - 1))
                objMS.Position = 0
                objMS.Read(ByteArr, 0, objMS.Length)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>Used to start authentication process
    ''' </summary>
    ''' <param name="iGUID">person guid to look up</param>
    ''' <param name="ownerForm">owner form invoking method</param>
    ''' <returns>return True/False</returns>
    ''' <remarks></remarks>
    Public Function pAuthenticate(ByVal iGUID As Guid, ByVal ownerForm As Form) As Boolean
        ' The cache is checked first; the password dialog is shown only when no entry with this
        ' GUID and the current stored hash exists. Returns True on a cache hit, a successful
        ' dialog, or a person with no stored hash. Returns False for an empty GUID, an unknown
        ' person, a failed dialog or an exception.
        Dim frm As New frmPWD(), Res As DialogResult, F As Integer, RetValBool As Boolean

        Dim RetVAL As Boolean = False
        Dim PER As New sPERSON_TYPE
        Try
            If iGUID <> Nothing Then

                'check if person could be found
                PER = dbPerson(iGUID)
                ' dbPerson returns a record whose GUID is empty when no person matches, and that
                ' case ends the check here.
                If PER.GUID = Nothing Then
                    PER = Nothing
                    Return False
                End If

                'check if authentication needed
                If sV.AUTHENTICATION.AUTH_CACHE Is Nothing = False Then
                    For F = 0 To sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0) Step 1
                        If iGUID = sV.AUTHENTICATION.AUTH_CACHE(F).PERSON_GUID Then
                            ' An entry counts only if the cached hash equals the hash now in the
                            ' database, so after a password change the person is prompted again.
                            If PER.HASHEDPWD = sV.AUTHENTICATION.AUTH_CACHE(F).PERSON_HASHPWD Then
                                'skip authentication since ID/hashpassword is already in the cache
                                RetVAL = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                'authentication required !
                If RetVAL = False Then
                    If String.IsNullOrEmpty(PER.HASHEDPWD) = False Then
                        ' The GUID goes into shared state before the dialog opens. Success is read
                        ' from AUTHENTICATION_SUCCESS afterwards, not from the dialog result Res.
                        sV.AUTHENTICATION.PERSON_GUID = PER.GUID
                        Res = frm.ShowDialog(ownerForm)
                        If frm.IsDisposed = False Then frm.Dispose()
                        If sV.AUTHENTICATION.AUTHENTICATION_SUCCESS = True Then
                            If sV.AUTHENTICATION.AUTH_CACHE Is Nothing = False Then
                                ' The cache grows by one element per successful login, and the new
                                ' person's GUID and hash go into the last slot.
                                ReDim Preserve sV.AUTHENTICATION.AUTH_CACHE(sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0) + 1)
                            Else
                                ReDim sV.AUTHENTICATION.AUTH_CACHE(0)
                            End If
                            sV.AUTHENTICATION.AUTH_CACHE(sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0)).PERSON_GUID = iGUID
                            sV.AUTHENTICATION.AUTH_CACHE(sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0)).PERSON_HASHPWD = PER.HASHEDPWD
                            RetVAL = True
                        End If
                    Else
                        'no hashedpassword saved to database
                        RetVAL = True
                    End If
                End If
            Else
                RetVAL = False
            End If

            frm = Nothing

            If RetVAL = True Then
                RetValBool = True
            Else
                RetValBool = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", "" & Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name & "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            RetValBool = False
        End Try

        Return RetValBool
    End Function



    ''' <summary>call this function to remove a person's GUID ID from the authentication cache
    ''' </summary>
    ''' <param name="iGUID">guid ID to search and remove</param>
    ''' <remarks></remarks>
    Public Sub pAuthenticateCacheRemoveID(ByVal iGUID As Guid)
        ' Removes only the first cache entry with this GUID, leaving any later duplicates in
        ' place, so that person must authenticate again on the next pAuthenticate call.
        Dim ID As Integer
        Try
            If iGUID <> Nothing Then
                If sV.AUTHENTICATION.AUTH_CACHE Is Nothing = False Then
                    For ID = 0 To sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0)
                        If iGUID = sV.AUTHENTICATION.AUTH_CACHE(ID).PERSON_GUID Then
                            modFUNC.RemoveAt(sV.AUTHENTICATION.AUTH_CACHE, ID)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Used to start authentication process for DB update
    ''' </summary>
    ''' <param name="ownerForm">owner form invoking method</param>
    ''' <returns>return True/False</returns>
    ''' <remarks></remarks>
    Public Function pDBAUTOPOPUP(ByVal ownerForm As Form) As Boolean
        ' Shows the password dialog only when the PWDPOPUP setting is on. Otherwise the thrown
        ' exception is caught, shown in the error box and returns False. Unlike pAuthenticate, it
        ' does not set PERSON_GUID and does not touch the cache.
        Dim frm As New frmPWD(), Res As DialogResult
        Dim RetVAL As Boolean = False
        Try
            If sV.AUTHENTICATION.DB_AUTH.PWDPOPUP = False Then Throw New Exception("Required parameter is not enabled.")

            Res = frm.ShowDialog(ownerForm)
            If frm.IsDisposed = False Then frm.Dispose()
            frm = Nothing
            If sV.AUTHENTICATION.AUTHENTICATION_SUCCESS = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Escapes the five XML special characters; for example a&lt;b &amp; "c" becomes a&amp;lt;b
    ''' &amp;amp; &amp;quot;c&amp;quot;.
    ''' </summary>
    Public Function CleanInvalidXmlChars(ByVal text As String) As String

        ' & must be escaped first; escaping it later would turn the entities produced below into
        ' &amp;lt; and the like. text must not be Nothing.
        text = text.Replace("&", "&amp;")
        text = text.Replace("<", "&lt;")
        text = text.Replace(">", "&gt;")
        text = text.Replace("""", "&quot;")
        text = text.Replace("'", "&apos;")
        Return text

    End Function

    ''' <summary>
    ''' Replaces arr with a new array one element shorter, keeping the order of the remaining
    ''' elements. For four elements and index 1 it copies element 0, then elements 2 and 3. Removing
    ''' the only element leaves an empty array. An out-of-range index is reported in the error box
    ''' and arr is left unchanged.
    ''' </summary>
    Public Sub RemoveAt(Of T)(ByRef arr As T(), ByVal index As Integer)
        Dim uBoundX As Integer = arr.GetUpperBound(0)
        Dim lBoundX As Integer = arr.GetLowerBound(0)
        ' This is the element count minus one, which is also the upper bound of the shorter array
        ' declared below.
        Dim arrLenX As Integer = uBoundX - lBoundX

        Try
            If index < lBoundX OrElse index > uBoundX Then
                Throw New ArgumentOutOfRangeException(
                    String.Format("Index must be from {0} to {1}.", lBoundX, uBoundX))
            Else
                ' Create an array 1 element less than the input array.
                Dim outArr(arrLenX - 1) As T
                ' Copy the first part of the input array.
                Array.Copy(arr, 0, outArr, 0, index)
                ' Then copy the second part of the input array.
                Array.Copy(arr, index + 1, outArr, index, uBoundX - index)

                arr = outArr
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes 1 or 0 to the value named by the module constant under a fixed HKEY_CURRENT_USER key
    ''' opened for writing. When the key is absent, OpenSubKey returns Nothing and the resulting
    ''' exception gives False.
    ''' </summary>
    Public Function pCHANGE_AxCrypt_SVR_VALUE(ByVal VALUE_TO_1 As Boolean) As Boolean
        Dim X As RegistryKey
        Try
            X = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Axantum\AxCrypt", True)
            If VALUE_TO_1 = True Then
                X.SetValue(AXCRYPT_REG_PATH_VAR, 1)
            Else
                X.SetValue(AXCRYPT_REG_PATH_VAR, 0)
            End If
            X.Close()
            X.Dispose()
            X = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks for the executable in this order: the saved custom path, the Program Files default,
    ''' the Program Files (x86) default, and finally a file chosen by the user. Returns String.Empty
    ''' whenever every step fails or the user declines, and also on any exception.
    ''' </summary>
    Public Function pGetAxCryptEXEPath() As String
        Dim axCustom As String = My.Settings.AxCryptEXECustomPath
        Dim ax64 As String = "C:\Program Files\Axantum\AxCrypt\AxCrypt.exe"
        Dim ax86 As String = "C:\Program Files (x86)\Axantum\AxCrypt\AxCrypt.exe"
        Dim RetVal As String = String.Empty
        Dim xRes As System.Windows.Forms.DialogResult, Fo As OpenFileDialog

        Try

            If DoesFileExists(axCustom) = True Then
                Return axCustom
            End If

            'default x64 dir
            If DoesFileExists(ax64) = True Then
                Return ax64
            End If

            'default x86 dir
            If DoesFileExists(ax86) = True Then
                Return ax86
            End If

            'could not locate default paths, ask user what to do
            xRes = MessageBox.Show(pDisplayText("AxCrypt executable could not automatically be located. Do you wish to manually provide the location of 'AxCrypt.exe'?", 479), "MedRec - AxCrypt", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If xRes = Windows.Forms.DialogResult.Yes Then

                Fo = New OpenFileDialog
                Fo.Filter = pDisplayText("Executable Files", 480) & "|*.exe|" & pDisplayText("All Files", 117) & "|*.*"
                Fo.InitialDirectory = My.Settings.LastOpenFilePath

                If Fo.ShowDialog = Windows.Forms.DialogResult.OK Then
                    RetVal = Fo.FileName
                    Fo.Dispose()
                    Fo = Nothing

                    'check if selected file exists
                    If DoesFileExists(RetVal) = True Then
                        ' Only a file that exists is remembered as the custom path, so the next
                        ' call finds it at the first check without asking.
                        My.Settings.AxCryptEXECustomPath = RetVal
                        Return RetVal
                    Else
                        Return String.Empty
                    End If

                Else
                    Return String.Empty
                End If

            Else

                Return String.Empty

            End If

        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Tries to open the file for read/write with no sharing allowed. Any failure, including a
    ''' missing file or denied access, is reported as locked.
    ''' </summary>
    Public Function FileIsLocked(ByVal strfileFullPathName As String) As Boolean

        Try
            Dim objLocker As New FileStream(strfileFullPathName, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            objLocker.Close()
        Catch
            Return True
        End Try

        Return False

    End Function

    ''' <summary>converts buffered output data from database to seperate entities
    ''' </summary>
    ''' <param name="dTable">buffered output from database</param>
    ''' <returns>return datatable with converted columns and or column datatypes</returns>
    ''' <remarks>Columns of type 'varbinary' are decrypted and returned as text</remarks>
    Public Function ConvertDecryptDataReader2DataTable(ByVal dTable As SqlCeDataReader) As DataTable
        ' Loads the reader into a table, then builds a second table with the same column order in
        ' which every byte-array column is typed String. Non-null byte values are passed through
        ' Decrypt; other values and DBNull are copied as they are. Returns Nothing after showing
        ' the error box if any step fails.
        Dim dNewTable As New DataTable(), rColumnCollection As New DataTable()
        Try
            dNewTable.Load(dTable)

            'decrypt and convert columns and build schema
            Dim lngColIndex As Integer
            ' The columns are added in the source order, so the same index addresses the matching
            ' column in both tables in the row loop below.
            For lngColIndex = 0 To dNewTable.Columns.Count - 1 Step 1

                If dNewTable.Columns(lngColIndex).DataType = Type.GetType("System.Byte[]") Then
                    rColumnCollection.Columns.Add(dNewTable.Columns(lngColIndex).ColumnName, GetType(String))
                Else
                    rColumnCollection.Columns.Add(dNewTable.Columns(lngColIndex).ColumnName, dNewTable.Columns(lngColIndex).DataType)
                End If

            Next

            Dim LRow As DataRow, Dr As DataRow, lngRowIndex As Integer

            'loop through values
            For lngRowIndex = 0 To dNewTable.Rows.Count - 1 Step 1

                LRow = dNewTable.Rows(lngRowIndex)
                Dr = rColumnCollection.NewRow

                'This is necessary to convert the output depending on column datatype ..
                For lngColIndex = 0 To dNewTable.Columns.Count - 1 Step 1

                    If LRow(lngColIndex) IsNot DBNull.Value Then
                        If dNewTable.Columns(lngColIndex).DataType = Type.GetType("System.Byte[]") Then
                            Dr.Item(lngColIndex) = Decrypt(LRow(lngColIndex))
                        Else
                            Dr(lngColIndex) = LRow(lngColIndex)
                        End If
                    Else
                        Dr(lngColIndex) = DBNull.Value
                    End If
                Next

                rColumnCollection.Rows.Add(Dr)
                Dr = Nothing
                LRow = Nothing

            Next

            'return armored datatable to parent control
            dNewTable = Nothing : Return rColumnCollection

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>export datatable to CSV
    ''' </summary>
    ''' <param name="path">where to export</param>
    ''' <param name="table">what to export</param>
    ''' <param name="isFirstRowHeader">adds header</param>
    ''' <remarks></remarks>
    Function ExportDataTableToCSV(ByVal path As String, ByVal table As DataTable, ByVal isFirstRowHeader As Boolean, ByVal OVERWRITEFILE As Boolean) As Boolean
        ' Writes an optional header line and then one line per row, joined with the current
        ' culture's list separator. Returns False when the file exists and OVERWRITEFILE is off,
        ' or on any error.
        Dim RetVal As String, CsvList As List(Of String) = New List(Of String)

        Try
            Dim separator As String

            'gets character(s) that is used to denote next column in CSV file (e.g. comma)
            'a simple string replace ensures that the delimiter doesnt affect exported CSV contents
            separator = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator

            If isFirstRowHeader Then
                Dim header = String.Join(separator, table.Columns.Cast(Of DataColumn).Select(Function(column) column.ColumnName).ToArray())
                CsvList.Add(header)
            End If

            ' Line breaks in a value become the quoted text \n and separator characters become
            ' \sd, so each row stays on one line with a fixed column count. DBNull values become
            ' empty fields.
            Dim rows = (From row As DataRow In table.AsEnumerable() Select String.Join(separator, row.ItemArray.Select(Function(o) o.ToString.Replace(vbCrLf, """\n""").Replace(separator, """\sd""")).ToArray())).ToArray
            ' All rows are joined into a single list entry, so an empty table writes one blank
            ' line after the header.
            RetVal = String.Join(Environment.NewLine, rows)

            CsvList.Add(RetVal)

            If DoesFileExists(path) = True Then
                If OVERWRITEFILE = True Then
                    ' Overwriting uses the system ANSI code page. A new file is written by the
                    ' call without an encoding argument, which defaults to UTF-8 without a byte
                    ' order mark.
                    System.IO.File.WriteAllLines(path, CsvList.ToArray, System.Text.Encoding.Default)
                Else
                    Return False
                End If
            Else
                System.IO.File.WriteAllLines(path, CsvList.ToArray)
            End If

            table = Nothing
            CsvList = Nothing

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", "" & Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name & "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>calculates the time between 2 datebased values
    ''' </summary>
    ''' <param name="date1">earlier date</param>
    ''' <param name="date2">later date</param>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Function CalculateTimeSpanBetween2dates(date1 As Date, date2 As Date) As String
        ' Joins the non-zero parts from the year to day components of clsDateDifference with the
        ' translated "and". For 2 years, 0 months, 1 week and 3 days it gives "2 years and 1 week
        ' and 3 days". Singular words are used for a count of 1.
        Dim dateCalc As clsDateDifference, RetVal As String
        Try
            dateCalc = New clsDateDifference(date1, date2)
            RetVal = String.Empty

            If dateCalc.Years > 0 Then
                If dateCalc.Years = 1 Then
                    RetVal = "1 " & pDisplayText("year", 546)
                Else
                    RetVal = dateCalc.Years & " " & pDisplayText("years", 547)
                End If
            End If

            If dateCalc.Months = 1 Then
                If String.IsNullOrEmpty(RetVal) Then
                    RetVal = "1 " & pDisplayText("month", 548)
                Else
                    RetVal = RetVal & " " & pDisplayText("and", 80) & " 1 " & pDisplayText("month", 548)
                End If
            ElseIf dateCalc.Months > 1 Then
                If String.IsNullOrEmpty(RetVal) Then
                    RetVal = dateCalc.Months & " " & pDisplayText("months", 549)
                Else
                    RetVal = RetVal & " " & pDisplayText("and", 80) & " " & dateCalc.Months & " " & pDisplayText("months", 549)
                End If
            End If

            If dateCalc.Weeks = 1 Then
                If String.IsNullOrEmpty(RetVal) Then
                    RetVal = "1 " & pDisplayText("week", 550)
                Else
                    RetVal = RetVal & " " & pDisplayText("and", 80) & " 1 " & pDisplayText("week", 550)
                End If
            ElseIf dateCalc.Weeks > 1 Then
                If String.IsNullOrEmpty(RetVal) Then
                    RetVal = dateCalc.Weeks & " " & pDisplayText("weeks", 551)
                Else
                    RetVal = RetVal & " " & pDisplayText("and", 80) & " " & dateCalc.Weeks & " " & pDisplayText("weeks", 551)
                End If
            End If

            ' "zero days" appears only when every earlier part was also empty; zero days after
            ' other parts add nothing.
            If dateCalc.Days = 0 Then
                If String.IsNullOrEmpty(RetVal) Then
                    RetVal = pDisplayText("zero days", 552)
                End If
            ElseIf dateCalc.Days = 1 Then
                If String.IsNullOrEmpty(RetVal) Then
                    RetVal = "1 " & pDisplayText("day", 553)
                Else
                    RetVal = RetVal & " " & pDisplayText("and", 80) & " 1 " & pDisplayText("day", 553)
                End If
            ElseIf dateCalc.Days > 1 Then
                If String.IsNullOrEmpty(RetVal) Then
                    RetVal = dateCalc.Days & " " & pDisplayText("days", 554)
                Else
                    RetVal = RetVal & " " & pDisplayText("and", 80) & " " & dateCalc.Days & " " & pDisplayText("days", 554)
                End If
            End If

            dateCalc = Nothing
            Return RetVal

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function

    ''' <summary>this function is used to sanitize a string, and is useful for file or folder names.
    ''' </summary>
    ''' <param name="strFILENAME">string to check</param>
    ''' <returns>true/false</returns>
    ''' <remarks>the goal of this function is mainly to present a way to save exported file names.</remarks>
    Public Function CheckValidFileName(strFILENAME As String) As Boolean
        ' Returns False as soon as any character invalid in a file name is found. A Nothing
        ' argument throws, is shown in the error box and also returns False.
        Try
            For Each unsafeChar As Char In IO.Path.GetInvalidFileNameChars()
                If strFILENAME.Contains(unsafeChar) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Called from a list's MouseDown before a double click opens a dialog, so the list gets the
    ''' button-up first. Under Mono a list that misses it (the dialog takes it) keeps reporting
    ''' Clicks = 2 for every later click. Mono clears the selection on that early button-up, so it
    ''' is put back for the editor.
    ''' </summary>
    Public Sub pWAIT_MOUSEUP(ByVal LST As ListView)
        ' Copies the selection first because SelectedItems reflects the current state and may be
        ' emptied while messages are pumped. An empty selection gives a zero-length array, and the
        ' loop below then does nothing.
        Dim SEL(LST.SelectedItems.Count - 1) As ListViewItem
        LST.SelectedItems.CopyTo(SEL, 0)
        ' Pumps the message queue until every mouse button is released; this blocks the caller for
        ' as long as a button is held.
        Do While Control.MouseButtons <> MouseButtons.None
            Application.DoEvents()
        Loop
        For Each LV_ITEM As ListViewItem In SEL
            LV_ITEM.Selected = True
        Next
    End Sub


End Module
