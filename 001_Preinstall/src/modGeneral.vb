Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Runtime.InteropServices
Module ModGeneral
    Public DEFAULT_FONT As String = "Tahoma"
    Public DEFAULT_FONTSIZE_8 As Integer = 8
    Public DEFAULT_FONTSIZE_9 As Integer = 9
    Public BASE_FOLDER As String = "c:\melsanor_mi\my.invisible\"

    <STAThread()> _
    Public Sub Main()
        Try
            If PrevInstance() = True Then
                Exit Sub
            End If

            Dim lReturn As Integer
                If Environment.OSVersion.Version.Major >= 6 Then
                    lReturn = FileExecute(ControlChars.Quote & BASE_FOLDER & "elevate.exe" & ControlChars.Quote, " -wait " & ControlChars.Quote & BASE_FOLDER & "reghmf.exe" & ControlChars.Quote & " /i:9BAAC111-4FA8-4976-B665-25A16CF209AF HMFAx.dll /s")
                    If lReturn > 0 Then
                        MessageBox.Show("Abnormal program termination. Installer exit now.", "MelsaNor my.invisible", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        System.Windows.Forms.Application.Exit()
                        Exit Sub
                    End If
                Else
                    lReturn = FileExecute("regsvr32", " /i:9BAAC111-4FA8-4976-B665-25A16CF209AF " & ControlChars.Quote + BASE_FOLDER + "HMFAx.dll" + ControlChars.Quote & " /s")
                    If lReturn > 0 Then
                        MessageBox.Show("Abnormal program termination. Installer exit now.", "MelsaNor my.invisible", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        System.Windows.Forms.Application.Exit()
                        Exit Sub
                    End If
                End If

            If ModGeneral.FileExists(BASE_FOLDER & "CleanTrack.exe") = True And ModGeneral.FileExists("C:\CleanTrack.exe") = False Then
                FileCopy(BASE_FOLDER & "CleanTrack.exe", "C:\CleanTrack.exe")
            End If

            System.Threading.Thread.Sleep(2000)

            Dim frm1 As New Preinstall.frmChangePass
            frm1.Show()
            frm1.Activate()

            Application.Run()
        Catch eE As Exception
            MessageBox.Show("Error: " & Err.Description)
        Finally
            System.Windows.Forms.Application.Exit()
        End Try
    End Sub

    Public Function DigestStrToHexStr(ByVal SourceString As String) As String
        Dim hexString As String = ""
        Dim mByte As Byte
        Dim byteSourceText As Byte() = Encoding.Default.GetBytes(SourceString)
        Dim md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
        md5.TransformFinalBlock(byteSourceText, 0, byteSourceText.Length)
        For Each mByte In md5.Hash
            hexString += Convert.ToString(mByte, 16).PadLeft(2, "0"c)
        Next mByte
        md5.Clear()
        Return (hexString)
    End Function

    Public Function IsDigit(ByVal sData As String) As Boolean
        On Error Resume Next
        Dim CharCode As Long
        Dim StrData As String
        StrData = Trim(sData)
        For CharCode = 1 To Len(StrData)
            If Asc(Mid(StrData, CInt(CharCode), 1)) >= 48 And Asc(Mid(StrData, CInt(CharCode), 1)) <= 57 Then
            Else
                IsDigit = False
                Exit Function
            End If
        Next CharCode
        IsDigit = True
    End Function

    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim myFile As New FileInfo(FileFullPath)
        Return myFile.Exists
    End Function

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim myFolder As New DirectoryInfo(FolderPath)
        Return myFolder.Exists
    End Function

    Private Function IsUnicode(ByVal sInput As String) As Boolean
        Dim u As New Text.UnicodeEncoding()
        Dim b() As Byte
        Dim i As Long
        If Len(sInput) = 0 Then Exit Function

        b = u.GetBytes(sInput)
        For i = 1 To UBound(b) Step 2
            If b(CInt(i)) > 0 Then
                IsUnicode = True
                Exit For
            End If
        Next
    End Function

    Function PrevInstance() As Boolean
        Return False
    End Function

    Sub Check_Process(ByVal filename As String)
        Dim p() As Process
        Dim i As Integer
        p = Process.GetProcesses(Environment.MachineName)
        For i = 0 To UBound(p)
            If (filename = p(i).ProcessName.ToUpper()) Then
                p(i).Kill()
            End If
        Next i
    End Sub

    Public Function FileExecute(ByVal FileName As String, Optional ByVal para As String = "") As Integer
        Try
            Dim myProc As New Process
            myProc.StartInfo.FileName = FileName
            myProc.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            If Trim(para) <> "" Then
                myProc.StartInfo.Arguments = Trim(para)
            End If
            myProc.Start()
            myProc.WaitForExit()
            FileExecute = myProc.ExitCode
        Catch ex As Exception
            MessageBox.Show("Error: " + ex.Message)
            FileExecute = 1
        End Try
    End Function
End Module
