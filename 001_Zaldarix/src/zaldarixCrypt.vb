Imports System.Security.Cryptography
Imports System.Text

Namespace Global.zaldarixCrypt

    ''' <summary>
    ''' The program's reversible cipher for stored passwords: AES with a fixed key and vector, so the
    ''' same text always gives the same value (login compares the encrypted password in the database).
    ''' </summary>
    Friend Module CryptKey

        Friend Function CreateCipher() As Aes
            Dim oAes As Aes = Aes.Create()
            Using oSha As SHA256 = SHA256.Create()
                Dim bHash As Byte() = oSha.ComputeHash(Encoding.UTF8.GetBytes("Zaldarix.zaldarixCrypt"))
                oAes.Key = bHash
                oAes.IV = bHash.Take(16).ToArray()
            End Using
            Return oAes
        End Function

    End Module

    Public Class Encrypt

        Public Property EncryptedValue As String

        Public Sub StartEncryption(ByVal aValue As String)
            Using oAes As Aes = CreateCipher(), oTransform As ICryptoTransform = oAes.CreateEncryptor()
                Dim bPlain As Byte() = Encoding.UTF8.GetBytes(aValue)
                EncryptedValue = Convert.ToBase64String(oTransform.TransformFinalBlock(bPlain, 0, bPlain.Length))
            End Using
        End Sub

    End Class

    Public Class Decrypt

        Public Property DecryptedValue As String

        Public Sub StartDecryption(ByVal aValue As String)
            Using oAes As Aes = CreateCipher(), oTransform As ICryptoTransform = oAes.CreateDecryptor()
                Dim bCipher As Byte() = Convert.FromBase64String(aValue)
                DecryptedValue = Encoding.UTF8.GetString(oTransform.TransformFinalBlock(bCipher, 0, bCipher.Length))
            End Using
        End Sub

    End Class

End Namespace
