Imports System.Security.Cryptography
Imports System.Text

Namespace Crypto
    ''' <summary>
    ''' Symmetric decryption of licence keys: AES with a key and vector derived from the password.
    ''' </summary>
    Public Class Encryption

        Private Shared ReadOnly m_Salt As Byte() = Encoding.ASCII.GetBytes("NorviFen.Crypto")

        ''' <summary>
        ''' CipherText is hexadecimal. Text that doesn't decrypt gives String.Empty.
        ''' </summary>
        Public Shared Function Decrypt(ByVal Password As String, ByVal CipherText As String) As String
            Try
                Dim CipherBytes(CipherText.Length \ 2 - 1) As Byte
                For i As Integer = 0 To CipherBytes.Length - 1
                    CipherBytes(i) = Convert.ToByte(CipherText.Substring(i * 2, 2), 16)
                Next

                Using KeyBytes As New Rfc2898DeriveBytes(Password, m_Salt, 1000), Cipher As Aes = Aes.Create()
                    Cipher.Key = KeyBytes.GetBytes(32)
                    Cipher.IV = KeyBytes.GetBytes(16)
                    Using Decryptor As ICryptoTransform = Cipher.CreateDecryptor()
                        Return Encoding.UTF8.GetString(Decryptor.TransformFinalBlock(CipherBytes, 0, CipherBytes.Length))
                    End Using
                End Using
            Catch
                Return String.Empty
            End Try
        End Function

    End Class
End Namespace
