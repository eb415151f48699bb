' Stand-in for the program author's absent library hs_lib, written from the program's callers.
' Not compatible with data written by the original library.
Imports System.Security.Cryptography
Imports System.Text

Namespace hs_lib

    ' Deterministic AES: key and IV come from the key string, the cipher text is Base64.
    Public Class hs_SecretCode
        Private ReadOnly _key As Byte()
        Private ReadOnly _iv As Byte()

        ' size: key length in bytes (16 = AES-128). The meaning of flag is unknown (always True): ignored.
        Public Sub New(key As String, flag As Boolean, size As Integer)
            Using sha As SHA256 = SHA256.Create()
                Dim h As Byte() = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
                _key = New Byte(size - 1) {}
                Array.Copy(h, _key, Math.Min(size, h.Length))
            End Using
            Using md As MD5 = MD5.Create()
                _iv = md.ComputeHash(Encoding.UTF8.GetBytes(key))
            End Using
        End Sub

        Private Function transform(data As Byte(), encrypt As Boolean) As Byte()
            Using aes As Aes = Aes.Create()
                Dim t As ICryptoTransform = If(encrypt, aes.CreateEncryptor(_key, _iv), aes.CreateDecryptor(_key, _iv))
                Using t
                    Return t.TransformFinalBlock(data, 0, data.Length)
                End Using
            End Using
        End Function

        ' "" stays "".
        Public Function encryptCode(plain As String) As String
            If plain = "" Then Return ""
            Return Convert.ToBase64String(transform(Encoding.UTF8.GetBytes(plain), True))
        End Function

        ' "" for "" and for text that is not this key's cipher text.
        Public Function dncryptCode(cipher As String) As String
            If cipher = "" Then Return ""
            Try
                Return Encoding.UTF8.GetString(transform(Convert.FromBase64String(cipher), False))
            Catch ex As FormatException
                Return ""
            Catch ex As CryptographicException
                Return ""
            End Try
        End Function

    End Class

End Namespace
