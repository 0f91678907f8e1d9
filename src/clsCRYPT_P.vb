Imports System.Security.Cryptography

''' <summary>
''' Salted password hashes (PBKDF2 with HMAC-SHA1), stored as one string
''' "iterations:salt:hash" with salt and hash in Base64; 71 characters, so it fits PERSONS.NAME_P.
''' </summary>
Public Class clsCRYPT_P
    Private Const SALT_BYTES As Integer = 24
    Private Const HASH_BYTES As Integer = 24
    Private Const ITERATIONS As Integer = 10000

    Sub New()
    End Sub

    Public Function CreateHash(ByVal password As String) As String
        Dim SALT(SALT_BYTES - 1) As Byte
        Using RNG As New RNGCryptoServiceProvider
            RNG.GetBytes(SALT)
        End Using
        Return ITERATIONS & ":" & Convert.ToBase64String(SALT) & ":" & Convert.ToBase64String(pPBKDF2(password, SALT, ITERATIONS, HASH_BYTES))
    End Function

    ''' <summary>
    ''' Recomputes the hash with the stored salt and iteration count. The comparison takes the same
    ''' time wherever the bytes differ. A hash not in the stored format throws.
    ''' </summary>
    Public Function ValidatePassword(ByVal password As String, ByVal correctHash As String) As Boolean
        Dim arrPARTS() As String = correctHash.Split(":"c)
        Dim HASH() As Byte = Convert.FromBase64String(arrPARTS(2))
        Dim TEST() As Byte = pPBKDF2(password, Convert.FromBase64String(arrPARTS(1)), CInt(arrPARTS(0)), HASH.Length)
        Dim DIFF As Integer = 0, i As Integer
        For i = 0 To HASH.Length - 1
            DIFF = DIFF Or (HASH(i) Xor TEST(i))
        Next
        Return DIFF = 0
    End Function

    Private Function pPBKDF2(ByVal password As String, ByVal SALT() As Byte, ByVal iITER As Integer, ByVal iBYTES As Integer) As Byte()
        Using PBKDF2 As New Rfc2898DeriveBytes(password, SALT, iITER)
            Return PBKDF2.GetBytes(iBYTES)
        End Using
    End Function
End Class
