''' <summary>
''' Encrypts and decrypts text and raw byte arrays with Triple DES, using one fixed key and IV held
''' in module fields shared by all four functions. Text is converted to UTF-8 bytes before
''' encryption and back to a string after decryption, while the byte variants skip that step. Each
''' function builds a fresh transform, writes the whole input through a CryptoStream into a
''' MemoryStream, flushes the final block and copies the buffer out. Because both sides use the same
''' key, IV and provider defaults, the decrypt functions read back what the encrypt functions
''' produced.
''' </summary>
Module modCRYPT

    ''' <summary>
    ''' 24 bytes selects three-key Triple DES, and changing any byte makes previously encrypted data
    ''' unreadable.
    ''' </summary>
    Private key As Byte() = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
    ''' <summary>
    ''' The IV length must equal the 8-byte Triple DES block size.
    ''' </summary>
    Private iv As Byte() = {1, 2, 3, 4, 5, 6, 7, 8}

    Public Function Encrypt(ByVal plainText As String) As Byte()
        Dim utfEncoder As New System.Text.UTF8Encoding

        Dim inputInBytes() As Byte
        inputInBytes = utfEncoder.GetBytes(plainText)

        Dim tDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim desEncrypter As System.Security.Cryptography.ICryptoTransform = tDES.CreateEncryptor(key, iv)
        Dim memStream As New System.IO.MemoryStream
        Dim encStream As New System.Security.Cryptography.CryptoStream(memStream, desEncrypter, _
                                                        System.Security.Cryptography.CryptoStreamMode.Write)
        encStream.Write(inputInBytes, 0, inputInBytes.Length)
        ' FlushFinalBlock pads with the provider default (PKCS7), so the ciphertext is the next
        ' multiple of 8 above the input length: 5 bytes give 8, 8 bytes give 16, and an empty
        ' string gives 8. Without it the last block never reaches memStream.
        encStream.FlushFinalBlock()

        ' Rewinds so that Read starts at the first ciphertext byte.
        memStream.Position = 0
        ' VB array bounds are upper indexes, hence Length - 1, so 16 bytes give output(15).
        Dim output(Convert.ToInt32(memStream.Length - 1)) As Byte
        memStream.Read(output, 0, Convert.ToInt32(memStream.Length))

        ' Closing the CryptoStream also closes memStream, so the copy must happen before this.
        encStream.Close()
        Return output
    End Function

    Public Function EncryptFileStream(ByVal BINDATA() As Byte) As Byte()

        Dim inputInBytes() As Byte = BINDATA
        Dim output() As Byte

        Dim tDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim desEncrypter As System.Security.Cryptography.ICryptoTransform = tDES.CreateEncryptor(key, iv)
        Dim memStream As New System.IO.MemoryStream
        Dim encStream As New System.Security.Cryptography.CryptoStream(memStream, desEncrypter, _
                                                        System.Security.Cryptography.CryptoStreamMode.Write)
        encStream.Write(inputInBytes, 0, inputInBytes.Length)
        encStream.FlushFinalBlock()

        memStream.Position = 0
        ReDim output(Convert.ToInt32(memStream.Length - 1))
        memStream.Read(output, 0, Convert.ToInt32(memStream.Length))

        encStream.Close()
        Return output
    End Function

    ''' <summary>
    ''' inputInBytes is untyped, so Length is late-bound and CType converts it, and anything other
    ''' than a Byte array fails.
    ''' </summary>
    Public Function Decrypt(ByVal inputInBytes) As String

        Try
            Dim tDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Dim desEncrypter As System.Security.Cryptography.ICryptoTransform = tDES.CreateDecryptor(key, iv)
            Dim memStream As New System.IO.MemoryStream
            Dim encStream As New System.Security.Cryptography.CryptoStream(memStream, desEncrypter, _
                                                            System.Security.Cryptography.CryptoStreamMode.Write)
            encStream.Write(CType(inputInBytes, Byte()), 0, inputInBytes.Length)
            encStream.FlushFinalBlock()

            memStream.Position = 0
            ' Once padding is stripped, the ciphertext of an empty string leaves Length 0, giving
            ' output(-1), an empty array.
            Dim output(Convert.ToInt32(memStream.Length - 1)) As Byte
            memStream.Read(output, 0, Convert.ToInt32(memStream.Length))

            encStream.Close()
            Dim utfDecoder As New System.Text.UTF8Encoding
            Return utfDecoder.GetString(output)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' This function has no Try block, so cast and padding errors propagate to the caller.
    ''' </summary>
    Public Function DecryptFileStream(ByVal inputInBytes) As Byte()

        Dim tDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim desEncrypter As System.Security.Cryptography.ICryptoTransform = tDES.CreateDecryptor(key, iv)
        Dim memStream As New System.IO.MemoryStream
        Dim encStream As New System.Security.Cryptography.CryptoStream(memStream, desEncrypter, _
                                                        System.Security.Cryptography.CryptoStreamMode.Write)
        encStream.Write(CType(inputInBytes, Byte()), 0, inputInBytes.Length)
        encStream.FlushFinalBlock()

        memStream.Position = 0
        Dim output(Convert.ToInt32(memStream.Length - 1)) As Byte
        memStream.Read(output, 0, Convert.ToInt32(memStream.Length))

        encStream.Close()
        Return output
    End Function

End Module
