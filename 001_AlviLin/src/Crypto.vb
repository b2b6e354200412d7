Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts the passwords kept in the registry (service account, SMTP). AlviLin and IxbeNix compile
''' this same file, so a value stored by one part is read back by the other. The text is Base64 of
''' a random IV followed by the AES-256-CBC cipher text; an empty text stays empty.
''' </summary>
Public Class Crypto

    Private Shared ReadOnly Salt As Byte() = Encoding.UTF8.GetBytes("VeltanixDBU.Settings")
    Private Const Passphrase As String = "VeltanixDBU registry password store"

    Private Shared Function CreateAes() As Aes
        Dim aesAlg As Aes = Aes.Create()
        Using keyGen As New Rfc2898DeriveBytes(Passphrase, Salt, 10000)
            aesAlg.Key = keyGen.GetBytes(32)
        End Using
        Return aesAlg
    End Function

    Public Shared Function EncryptPass(plainText As String) As String
        If String.IsNullOrEmpty(plainText) Then Return ""
        Using aesAlg As Aes = CreateAes()
            aesAlg.GenerateIV()
            Using output As New MemoryStream()
                output.Write(aesAlg.IV, 0, aesAlg.IV.Length)
                Using cryptoStream As New CryptoStream(output, aesAlg.CreateEncryptor(), CryptoStreamMode.Write)
                    Dim data As Byte() = Encoding.UTF8.GetBytes(plainText)
                    cryptoStream.Write(data, 0, data.Length)
                End Using
                Return Convert.ToBase64String(output.ToArray())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Throws FormatException or CryptographicException when the text was not made by EncryptPass.
    ''' </summary>
    Public Shared Function DecryptPass(cipherText As String) As String
        If String.IsNullOrEmpty(cipherText) Then Return ""
        Dim data As Byte() = Convert.FromBase64String(cipherText)
        Using aesAlg As Aes = CreateAes()
            Dim iv(15) As Byte
            Array.Copy(data, iv, iv.Length)
            aesAlg.IV = iv
            Using decryptor As ICryptoTransform = aesAlg.CreateDecryptor()
                Dim plain As Byte() = decryptor.TransformFinalBlock(data, iv.Length, data.Length - iv.Length)
                Return Encoding.UTF8.GetString(plain)
            End Using
        End Using
    End Function
End Class
