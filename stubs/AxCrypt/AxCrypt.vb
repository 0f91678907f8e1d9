' Stand-in for the AxCrypt 1.x command line (AxCrypt.exe) that MedRec runs to keep its database
' file encrypted: "-b <id> -e -k <pwd> -z <file> -t" encrypts <name>.<ext> into <name>-<ext>.axx,
' "-b <id> -k <pwd> -d <file>.axx -t" decrypts it back, "-x" ends at once. Own file layout:
' "MRAX1", salt(16), IV(16), AES-256-CBC data, HMAC-SHA256(32) over all before it; keys from
' PBKDF2 of the password. Exit codes: 0 done, 1 wrong password or bad file, 2 missing file,
' 3 bad arguments. Creates HKCU\Software\Axantum\AxCrypt ServerMode = 0 when absent.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

Module AxCrypt
    Private ReadOnly Magic As Byte() = Encoding.ASCII.GetBytes("MRAX1")

    Function Main(args As String()) As Integer
        Dim pwd As String = Nothing, encFile As String = Nothing, decFile As String = Nothing
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "-x" : Return 0
                Case "-k" : i += 1 : If i < args.Length Then pwd = args(i)
                Case "-z" : i += 1 : If i < args.Length Then encFile = args(i)
                Case "-d" : i += 1 : If i < args.Length Then decFile = args(i)
                Case "-b" : i += 1
            End Select
        Next
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Axantum\AxCrypt")
            If k.GetValue("ServerMode") Is Nothing Then k.SetValue("ServerMode", 0)
        End Using
        If String.IsNullOrEmpty(pwd) OrElse (encFile Is Nothing) = (decFile Is Nothing) Then Return 3
        Dim src As String = Local(If(encFile, decFile))
        If Not File.Exists(src) Then Return 2
        Try
            If encFile IsNot Nothing Then
                Dim dst As String = Path.Combine(Path.GetDirectoryName(src), Path.GetFileNameWithoutExtension(src) & "-" & Path.GetExtension(src).TrimStart("."c) & ".axx")
                File.WriteAllBytes(dst, Encrypt(File.ReadAllBytes(src), pwd))
                File.Delete(src)
            Else
                Dim plain As Byte() = Decrypt(File.ReadAllBytes(src), pwd)
                If plain Is Nothing Then Return 1
                Dim name As String = Path.GetFileNameWithoutExtension(src)
                Dim dash As Integer = name.LastIndexOf("-"c)
                If dash >= 0 Then name = name.Substring(0, dash) & "." & name.Substring(dash + 1)
                File.WriteAllBytes(Path.Combine(Path.GetDirectoryName(src), name), plain)
                File.Delete(src)
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
        Return 0
    End Function

    ' Windows-style separators from the caller become this system's.
    Private Function Local(p As String) As String
        Return p.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ' 32 bytes AES key + 32 bytes HMAC key.
    Private Function Keys(pwd As String, salt As Byte()) As Byte()
        Using kdf As New Rfc2898DeriveBytes(Encoding.UTF8.GetBytes(pwd), salt, 20000)
            Return kdf.GetBytes(64)
        End Using
    End Function

    Private Function Encrypt(plain As Byte(), pwd As String) As Byte()
        Dim salt(15) As Byte
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            rng.GetBytes(salt)
        End Using
        Dim k As Byte() = Keys(pwd, salt)
        Using aes As Aes = Aes.Create(), ms As New MemoryStream
            aes.Key = k.Take(32).ToArray()
            aes.GenerateIV()
            ms.Write(Magic, 0, Magic.Length) : ms.Write(salt, 0, 16) : ms.Write(aes.IV, 0, 16)
            Using enc As ICryptoTransform = aes.CreateEncryptor()
                Dim data As Byte() = enc.TransformFinalBlock(plain, 0, plain.Length)
                ms.Write(data, 0, data.Length)
            End Using
            Using mac As New HMACSHA256(k.Skip(32).ToArray())
                Dim tag As Byte() = mac.ComputeHash(ms.ToArray())
                ms.Write(tag, 0, tag.Length)
            End Using
            Return ms.ToArray()
        End Using
    End Function

    ' Nothing when the file is not ours or the password does not fit.
    Private Function Decrypt(data As Byte(), pwd As String) As Byte()
        Dim head As Integer = Magic.Length + 32
        If data.Length < head + 32 OrElse Not data.Take(Magic.Length).SequenceEqual(Magic) Then Return Nothing
        Dim k As Byte() = Keys(pwd, data.Skip(Magic.Length).Take(16).ToArray())
        Using mac As New HMACSHA256(k.Skip(32).ToArray())
            If Not mac.ComputeHash(data, 0, data.Length - 32).SequenceEqual(data.Skip(data.Length - 32)) Then Return Nothing
        End Using
        Using aes As Aes = Aes.Create()
            aes.Key = k.Take(32).ToArray()
            aes.IV = data.Skip(Magic.Length + 16).Take(16).ToArray()
            Using dec As ICryptoTransform = aes.CreateDecryptor()
                Return dec.TransformFinalBlock(data, head, data.Length - head - 32)
            End Using
        End Using
    End Function
End Module
