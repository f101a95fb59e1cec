' Stand-in for the maker's Evmeria.Orpheus.IM1.BaseControl library, which can't be had. It holds
' only the member the console calls: AES decryption of Base64 text (a 16-byte IV, then the
' CBC cipher text) with a 256-bit key derived from the given key by SHA-256.
Imports System
Imports System.Security.Cryptography
Imports System.Text

Namespace Evmeria.Orpheus.IM1.BaseControl.Utilities

    Public NotInheritable Class Obfuscation

        Public Shared Function DecryptStringAES(ByVal cipherText As String, ByVal sharedSecret As String) As String
            Dim data As Byte() = Convert.FromBase64String(cipherText)
            Dim iv(15) As Byte
            Array.Copy(data, iv, 16)
            Using aes As Aes = Aes.Create(), sha As SHA256 = SHA256.Create()
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(sharedSecret))
                aes.IV = iv
                Using decryptor As ICryptoTransform = aes.CreateDecryptor()
                    Return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(data, 16, data.Length - 16))
                End Using
            End Using
        End Function

    End Class

End Namespace
