' Stand-in for the wipe library (cswipe1.dll), which can't be had here: it overwrites the file's
' bytes with zeros, deletes the file and says whether it did.
Public Class Class1
    Public Shared Function Wipe(ByVal fileName As String) As Boolean
        Try
            Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Write)
                stream.Write(New Byte(CInt(stream.Length) - 1) {}, 0, CInt(stream.Length))
            End Using
            File.Delete(fileName)
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function
End Class
