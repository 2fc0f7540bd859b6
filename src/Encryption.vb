Option Compare Text
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Reversible, deterministic encryption of the passwords kept in the database and in My.Settings.
''' The same key and text always give the same cipher text, so stored passwords can be compared.
''' </summary>
Public NotInheritable Class Encryption

    ''' <summary>
    ''' Encrypts text with key; the result is Base64. Blank text gives "".
    ''' </summary>
    Public Shared Function EncryptPassword(ByVal key As String, ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        Using aes As Aes = CreateCipher(key), encryptor As ICryptoTransform = aes.CreateEncryptor()
            Dim plain As Byte() = Encoding.UTF8.GetBytes(text)
            Return Convert.ToBase64String(encryptor.TransformFinalBlock(plain, 0, plain.Length))
        End Using
    End Function

    ''' <summary>
    ''' Reverses EncryptPassword for the same key. Blank or Nothing gives "".
    ''' </summary>
    Public Shared Function DecryptPassword(ByVal key As String, ByVal cipher As String) As String
        If String.IsNullOrEmpty(cipher) Then Return ""
        Using aes As Aes = CreateCipher(key), decryptor As ICryptoTransform = aes.CreateDecryptor()
            Dim encrypted As Byte() = Convert.FromBase64String(cipher)
            Return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(encrypted, 0, encrypted.Length))
        End Using
    End Function

    ' The cipher's key and initialisation vector both come from the key text, which makes the
    ' encryption deterministic.
    Private Shared Function CreateCipher(ByVal key As String) As Aes
        Dim keyBytes As Byte() = Encoding.UTF8.GetBytes(If(key, ""))
        Dim aes As Aes = Aes.Create()
        Using sha As SHA256 = SHA256.Create(), md5 As MD5 = MD5.Create()
            aes.Key = sha.ComputeHash(keyBytes)
            aes.IV = md5.ComputeHash(keyBytes)
        End Using
        aes.Mode = CipherMode.CBC
        aes.Padding = PaddingMode.PKCS7
        Return aes
    End Function

End Class
