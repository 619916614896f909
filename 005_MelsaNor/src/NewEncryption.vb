Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Module NewEncryption
#Region "DES encryption,Decryption code"
    ''' <summary>
    ''' DES encryption with a fixed 8-byte IV, returning Base64. The key is the UTF-8 bytes of the
    ''' first 8 characters of strEncrKey, so it must encode to exactly 8 bytes. On any exception,
    ''' the exception's message text is returned in place of the Base64 string.
    ''' </summary>
    Public Function FastEncrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte
        Dim IV() As Byte = {&H26, &H42, &H58, &H66, &H98, &HBD, &HCC, &HEA}
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim byInput() As Byte = System.Text.Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider
            Dim ms As New IO.MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(byInput, 0, byInput.Length)
            ' FlushFinalBlock writes the padded last block. Without it, the output would be
            ' truncated and would not decrypt.
            cs.FlushFinalBlock()
            Dim ret As String = Convert.ToBase64String(ms.ToArray)
            Return ret
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Reverses FastEncrypt: strText must be Base64 produced with the same key, because the IV is
    ''' identical. Any failure, such as bad Base64 or padding, returns the exception message instead
    ''' of plain text.
    ''' </summary>
    Public Function FastDecrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte
        Dim IV() As Byte = {&H26, &H42, &H58, &H66, &H98, &HBD, &HCC, &HEA}
        Dim inputByteArray((strText.Length)) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider
            ' Replaces the array allocated above; its pre-sized length is not used.
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New IO.MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region
End Module
