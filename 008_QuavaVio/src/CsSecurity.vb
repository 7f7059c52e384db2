Imports System.Security.Cryptography

Partial Friend Class CsSecurity
    ''' <summary>
    ''' Returned by the MachineId property; holds an empty string until something assigns it.
    ''' </summary>
    Private pMachineId As String = ""
    Private pFirstRun As Boolean = False
    Private badUnlimitedVersionMessageShown As Boolean = False

    Public Sub New()
        Me.setMachineID()
    End Sub

    Friend ReadOnly Property MachineId As String
        Get
            Return Me.pMachineId
        End Get
    End Property

    Public Shared Function Encrypt(ByVal text As String) As String
        Dim aes_enc As New RijndaelManaged()
        Dim md5_enc As New MD5CryptoServiceProvider()
        Dim encrypted As String = ""
        Dim a As Byte() = New Byte(31) {}
        Dim md5_byte As Byte() = md5_enc.ComputeHash(System.Text.Encoding.ASCII.GetBytes("YOUR_ENCRYPTION_PASSPHRASE"))
        Array.Copy(md5_byte, 0, a, 0, 16)
        ' The 16-byte MD5 digest fills indexes 0 to 15, then is copied again into 15 to 30, so
        ' byte 15 ends up as the digest's first byte and byte 31 stays zero, giving a 32-byte
        ' (256-bit) key.
        Array.Copy(md5_byte, 0, a, 15, 16)
        aes_enc.Key = a
        aes_enc.Mode = CipherMode.ECB
        Dim encryptor As ICryptoTransform = aes_enc.CreateEncryptor()
        ' ASCII encoding turns any non-ASCII character into '?', so Decrypt cannot restore it.
        Dim toEncrypt As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
        ' Default PKCS7 padding makes the ciphertext a whole number of 16-byte blocks, so even an
        ' empty string encrypts to one block.
        encrypted = Convert.ToBase64String(encryptor.TransformFinalBlock(toEncrypt, 0, toEncrypt.Length))
        Return encrypted
    End Function

    Public Shared Function Decrypt(ByVal text As String) As String
        Dim aes_enc As New RijndaelManaged()
        Dim md5_enc As New MD5CryptoServiceProvider()
        Dim decrypted As String = ""
        Dim a As Byte() = New Byte(31) {}
        Dim md5_byte As Byte() = md5_enc.ComputeHash(System.Text.Encoding.ASCII.GetBytes("YOUR_ENCRYPTION_PASSPHRASE"))

        Try
            Array.Copy(md5_byte, 0, a, 0, 16)
            ' Builds the same key as Encrypt, so both methods agree.
            Array.Copy(md5_byte, 0, a, 15, 16)
            aes_enc.Key = a
            aes_enc.Mode = CipherMode.ECB
            Dim decryptor As ICryptoTransform = aes_enc.CreateDecryptor()
            Dim toDecrypt As Byte() = Convert.FromBase64String(text)
            decrypted = System.Text.Encoding.ASCII.GetString(decryptor.TransformFinalBlock(toDecrypt, 0, toDecrypt.Length))
        Catch ex As Exception
            ' Invalid Base64 or bad padding yields an empty string, indistinguishable from
            ' decrypting an encrypted empty string.
            decrypted = ""
        End Try

        Return decrypted
    End Function

    ''' <summary>
    ''' Maps the first 16 characters one-to-one to bytes; shorter keys throw
    ''' IndexOutOfRangeException, and characters above code 255 throw OverflowException.
    ''' </summary>
    Private Shared Function getKey(ByVal key As String) As Byte()
        Dim ret(15) As Byte
        For i As Integer = 0 To 15
            ret(i) = Convert.ToByte(key(i))
        Next
        Return ret
    End Function

End Class
