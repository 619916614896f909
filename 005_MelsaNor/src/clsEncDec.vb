Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Encrypts and decrypts files with AES, the key and IV made from text.
''' </summary>
Public Class clsEncDec
    Public Enum CryptoAction
        ActionEncrypt
        ActionDecrypt
    End Enum

    Public Function CreateKey(ByVal strPassword As String) As Byte()
        Using sha As New SHA256Managed()
            Return sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strPassword))
        End Using
    End Function

    Public Function CreateIV(ByVal strPassword As String) As Byte()
        Using md5 As New MD5CryptoServiceProvider()
            Return md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strPassword))
        End Using
    End Function

    ''' <summary>
    ''' Writes the target from the source, then wipes the source, so that only the result is left.
    ''' </summary>
    Public Sub EncryptOrDecryptFile(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal bytKey() As Byte, ByVal bytIV() As Byte, ByVal Direction As CryptoAction)
        Using aes As New RijndaelManaged(), fsInput As New FileStream(strInputFile, FileMode.Open, FileAccess.Read), fsOutput As New FileStream(strOutputFile, FileMode.Create, FileAccess.Write)
            Dim transform As ICryptoTransform
            If Direction = CryptoAction.ActionEncrypt Then
                transform = aes.CreateEncryptor(bytKey, bytIV)
            Else
                transform = aes.CreateDecryptor(bytKey, bytIV)
            End If
            Using csCrypt As New CryptoStream(fsOutput, transform, CryptoStreamMode.Write)
                fsInput.CopyTo(csCrypt)
            End Using
        End Using
        STWipe(strInputFile)
    End Sub
End Class
