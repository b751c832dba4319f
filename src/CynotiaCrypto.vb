Imports System.Security.Cryptography
Imports System.Text

Namespace XProtocol
    ''' <summary>
    ''' The license file format: Base64 text of a 16-byte IV followed by the AES-256-CBC (PKCS7)
    ''' cipher text of the UTF-8 license text; the AES key is the SHA-256 hash of the UTF-8 key text.
    ''' </summary>
    Public Class CynotiaCrypto
        ''' <summary>
        ''' Text that is not Base64 throws FormatException. Text made with another key (a file for
        ''' another Server ID) gives "", which holds no license rows.
        ''' </summary>
        Public Shared Function Decrypt(text As String, key As String) As String
            Dim data As Byte() = Convert.FromBase64String(text.Trim)
            Using aes As Aes = Aes.Create(), sha As SHA256 = SHA256.Create()
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
                aes.IV = data.Take(16).ToArray
                Try
                    Using dec As ICryptoTransform = aes.CreateDecryptor()
                        Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 16, data.Length - 16))
                    End Using
                Catch ex As CryptographicException
                    Return ""
                End Try
            End Using
        End Function
    End Class
End Namespace
