Imports System.Security.Cryptography
Imports System.Text
Namespace TextCrypters
Public Class AESCrypter

    Public Shared pass As String = "CHANGE_ME_PASSPHRASE"

    Public Shared Function AES_Encrypt(ByVal input As String) As String
        Dim aes As New RijndaelManaged
        Dim md5 As New MD5CryptoServiceProvider
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = md5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            System.Array.Copy(temp, 0, hash, 0, 16)
            System.Array.Copy(temp, 0, hash, 15, 16)
            aes.Key = hash
            aes.Mode = CipherMode.ECB
            Dim encryptor As ICryptoTransform = aes.CreateEncryptor
            Dim Buffer As Byte() = UTF8Encoding.UTF8.GetBytes(input)
            Return Convert.ToBase64String(encryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function AES_Decrypt(ByVal input As String) As String
        Dim aes As New RijndaelManaged
        Dim md5 As New MD5CryptoServiceProvider
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = md5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            System.Array.Copy(temp, 0, hash, 0, 16)
            System.Array.Copy(temp, 0, hash, 15, 16)
            aes.Key = hash
            aes.Mode = CipherMode.ECB
            Dim decryptor As ICryptoTransform = aes.CreateDecryptor
            Dim Buffer As Byte() = System.Convert.FromBase64String(input)
            Return UTF8Encoding.UTF8.GetString(decryptor.TransformFinalBlock(Buffer, 0, Buffer.Length))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
End Namespace
