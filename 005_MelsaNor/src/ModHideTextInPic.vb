' Hides text inside an image file and reads it back in two independent ways that share no format.
' HideTextToPic copies the image and inserts one character after every eight bytes, and
' GetTextFromPic reads with the same spacing, using a four-digit prefix as a length when present.
' HideNGetTextInPic instead appends a fixed start marker, the text and an end marker after the
' image bytes. In read mode it searches for that marker and returns the text before the end
' marker.
Imports System.IO
Imports System.Text
Module ModHideTextInPic
    ''' <summary>
    ''' The text holds one character per eight source bytes, and any characters beyond that are not
    ''' written. With a 20-byte source and "AB", "A" follows byte 8, "B" follows byte 16, and bytes
    ''' 17–20 are copied unchanged.
    ''' </summary>
    Public Function HideTextToPic(ByVal OriginalPicPath As String, ByVal DestPicPath As String, ByVal strToHide As String)
        Dim fsSource As FileStream = Nothing
        Dim fsDest As FileStream = Nothing
        Try
            fsSource = New FileStream(OriginalPicPath, FileMode.Open, FileAccess.Read)
            fsDest = New FileStream(DestPicPath, FileMode.Create)
            Dim br As BinaryReader = New BinaryReader(fsSource)
            Dim bw As BinaryWriter = New BinaryWriter(fsDest)
            Dim b As Byte = Nothing
            Dim lb As Long = fsSource.Length
            Dim textLength As Integer = strToHide.Length
            Dim textChars() As Char = strToHide.ToCharArray()
            Dim i As Integer
            Dim j As Long
            Dim ibit As Integer = 1
            For j = 1 To lb Step 1
                b = br.ReadByte()
                bw.Write(b)
                If ibit = 8 Then 'Hide one character after every 8 bytes
                    ibit = 0
                    If i <= textLength - 1 Then
                        ' Write(Char) uses the writer's UTF-8 encoding, so an ASCII character
                        ' takes one byte and others take two to four.
                        bw.Write(textChars(i))
                        i += 1
                    End If
                End If
                ibit += 1
            Next
            br.Close()
            bw.Close()
            fsDest.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If fsSource IsNot Nothing Then fsSource.Close()
            If fsDest IsNot Nothing Then fsDest.Close()
        End Try
    End Function
    Public Function GetTextFromPic(ByVal PicPath As String) As String
        Dim fsImage As FileStream = Nothing
        Try
            fsImage = New FileStream(PicPath, FileMode.Open)
            Dim br As BinaryReader = New BinaryReader(fsImage)
            Dim b As Byte = Nothing
            Dim strExtracted As String = ""
            Dim lb As Long = fsImage.Length
            Dim ibit As Integer = 1
            Dim counter As Integer = 0
            Dim CountLength As Integer = 4
            Dim i As Integer
            ' Mirrors the writer's rhythm. After every eighth byte one character is read, and i is
            ' advanced by that character's UTF-8 length to count the bytes it took.
            For i = 1 To lb Step 1
                br.ReadByte()
                If ibit = 8 Then
                    ibit = 0
                    ' Before the prefix is known, CountLength is 4. If the first four characters
                    ' are all digits, such as "0010", reading continues while counter <= 10,
                    ' giving 11 characters in total, prefix included.
                    If counter <= CountLength Then
                        strExtracted = strExtracted & br.ReadChar()
                        counter += 1
                        i += Encoding.UTF8.GetByteCount(Right(strExtracted, 1))
                        If counter = 4 Then
                            If IsDigit(strExtracted) = True Then
                                CountLength = CInt(strExtracted)
                            End If
                        End If
                    End If
                End If
                ibit += 1
            Next
            ' The extracted text is shown to the user before it is returned.
            MsgBox(strExtracted, vbInformation + vbOKOnly, "Written String")
            fsImage.Close()
            GetTextFromPic = strExtracted
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If fsImage IsNot Nothing Then fsImage.Close()
        End Try
    End Function
    ''' <summary>
    ''' A private copy with the same behaviour as ModGeneral.IsDigit; unqualified calls in this
    ''' module resolve to it.
    ''' </summary>
    Private Function IsDigit(ByVal sData As String) As Boolean
        On Error Resume Next
        Dim i As Long
        Dim sTemp As String
        sTemp = Trim(sData)
        For i = 1 To Len(sTemp)
            If Not (Asc(Mid(sTemp, i, 1)) >= 48 And Asc(Mid(sTemp, i, 1)) <= 57) Then
                IsDigit = False
                Exit Function
            End If
        Next i
        IsDigit = True
    End Function
    ''' <summary>
    ''' With Writebool True, the function writes the image followed by the marker and text to
    ''' DestPicPath and returns Nothing. With False, it returns the text found in PicPath, or ""
    ''' when there is no marker. A file that cannot be opened skips both modes.
    ''' </summary>
    Public Function HideNGetTextInPic(ByVal PicPath As String, ByVal DestPicPath As String, ByVal strToHide As String, ByVal Writebool As Boolean) As String
        Dim fs As FileStream
        Dim valid As Boolean = True
        Dim pic As New FileInfo(PicPath)
        Dim sb As New StringBuilder
        sb.Append("")
        Try
            fs = pic.OpenRead()
        Catch ex As Exception
            valid = False
        End Try
        Try
            If valid = True Then
                Dim lb As Long
                ' In write mode this end marker is stored after the text, and in read mode the
                ' recovered text is cut at its first occurrence.
                strToHide = strToHide & "[end91840]"
                lb = fs.Length
                Dim extension As String = pic.Extension
                ' An array declared with upper bound lb has lb + 1 elements, so after the read the
                ' last element stays 0.
                Dim bin(lb) As Byte
                fs.Read(bin, 0, CInt(lb))
                Dim StartBYE() As Byte = {73, 116, 83, 116, 97, 114, 116, 115, 72, 101, 114, 101}
                If Writebool = True Then
                    Dim originalFiles As System.IO.FileStream = New FileStream(DestPicPath, FileMode.OpenOrCreate)
                    Dim bw As BinaryWriter = New BinaryWriter(originalFiles)
                    Dim strToHide1 As String
                    strToHide1 = strToHide
                    Dim imgEmbyTexte(strToHide1.Length) As Byte
                    Dim Count As Integer
                    For Count = 0 To strToHide1.Length - 1
                        ' Convert.ToByte throws for any character above U+00FF, and the outer
                        ' catch then reports the overflow message.
                        imgEmbyTexte(Count) = Convert.ToByte(strToHide1(Count))
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    ' The output layout is image bytes 0 to lb-1, then the marker, then the text.
                    ' For lb = 1000 and a 12-byte marker, the marker fills 1000–1011 and the text
                    ' starts at 1012.
                    Dim newvid(lb + strToHide1.Length + StartBYE.Length) As Byte
                    Dim m As Long
                    For m = 0 To lb - 1
                        newvid(m) = bin(m)
                        bw.Write(newvid(m))
                    Next
                    Dim i As Integer
                    i = 0
                    For m = lb To lb + StartBYE.Length - 1
                        newvid(m) = StartBYE(i)
                        bw.Write(newvid(m))
                        i = i + 1
                    Next
                    i = 0
                    For m = lb + StartBYE.Length To lb + StartBYE.Length + strToHide1.Length - 1
                        newvid(m) = imgEmbyTexte(i)
                        bw.Write(newvid(m))
                        i = i + 1
                    Next
                    bw.Close()
                Else
                    If Writebool = False Then
                        Dim bOK As Boolean
                        bOK = True
                        Dim bool As Boolean
                        bool = True
                        Dim boolStart As Boolean
                        boolStart = False
                        Dim i As Long
                        Dim j As Long
                        Dim k As Integer
                        i = 0
                        j = 0
                        k = 0
                        ' Scans for the marker's first byte, then compares the following bytes one
                        ' at a time; a mismatch moves the scan on by one byte.
                        While i < (lb - StartBYE.Length) And Not boolStart
                            If bin(i) = StartBYE(0) Then
                                j = i + 1
                                k = 1
                                bool = True
                                While bool And k < StartBYE.Length And j < bin.Length
                                    If bin(j) = StartBYE(k) Then
                                        k = k + 1
                                        j = j + 1
                                        If k = StartBYE.Length - 1 Then
                                            boolStart = (True)
                                        End If
                                    Else
                                        bool = (False)
                                        i = i + 1
                                    End If
                                End While
                            Else
                                i = i + 1
                            End If
                        End While
                        If boolStart Then
                            ' After a full match, j points just past the marker. Each remaining
                            ' byte becomes the character with the same code, from U+0000 to
                            ' U+00FF.
                            While j < lb
                                sb.Append(ChrW(bin(j)))
                                j = j + 1
                            End While
                        End If
                        Dim strToHide1 As String
                        strToHide1 = sb.ToString
                        Dim longPos As Integer
                        ' A binary comparison finds the end marker. If it is absent, the whole
                        ' tail after the start marker is returned.
                        longPos = InStr(strToHide1, "[end91840]", CompareMethod.Binary)
                        If longPos > 0 Then
                            strToHide1 = Left(strToHide1, longPos - 1)
                        End If
                        HideNGetTextInPic = (strToHide1)
                    End If

                End If
                fs.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        pic = Nothing
    End Function
End Module
