Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Decrypts the ini's SQL password: Triple DES (CBC, PKCS7) over Base64 text that holds UTF-16LE
''' bytes. The key is the SHA-1 of the key string's UTF-16LE bytes, padded with zeros to 24 bytes;
''' the IV is the first 8 bytes of the SHA-1 of the empty string.
''' </summary>
Public NotInheritable Class Simple3Des
    Private ReadOnly TripleDes As New TripleDESCryptoServiceProvider With {.Mode = CipherMode.CBC, .Padding = PaddingMode.PKCS7}

    Public Sub New(key As String)
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    Private Shared Function TruncateHash(key As String, length As Integer) As Byte()
        Using SHA1Hasher = SHA1.Create()
            Dim Hash = SHA1Hasher.ComputeHash(Encoding.Unicode.GetBytes(key))
            ReDim Preserve Hash(length - 1)
            Return Hash
        End Using
    End Function

    Public Function DecryptData(encryptedtext As String) As String
        Dim EncryptedBytes = Convert.FromBase64String(encryptedtext)
        Using PlainStream As New MemoryStream
            Using DecStream As New CryptoStream(PlainStream, TripleDes.CreateDecryptor(), CryptoStreamMode.Write)
                DecStream.Write(EncryptedBytes, 0, EncryptedBytes.Length)
                DecStream.FlushFinalBlock()
                Return Encoding.Unicode.GetString(PlainStream.ToArray)
            End Using
        End Using
    End Function
End Class
