Imports System.Security.Cryptography

''' <summary>
''' MD5 digest of ValueAsByte. Generatehash turns it into the key that decrypts the ini's SQL password.
''' </summary>
Public Class MiMD5
    Public Property ValueAsByte As Byte()

    Public ReadOnly Property FingerPrint As Byte()
        Get
            Using MD5Hasher = MD5.Create()
                Return MD5Hasher.ComputeHash(ValueAsByte)
            End Using
        End Get
    End Property
End Class
