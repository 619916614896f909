' Checks that no other copy of the program is running, then validates the paths passed on the
' command line and either opens the login form or, for a trial copy, runs the trial-period and
' size checks first. Main does this in a fixed order: single-instance mutex, language and charset
' settings, license and library setup, and command-line parsing. Only after that does it show the
' splash and branch on the version. Public module fields such as szCommandLine, szLangid and the
' trial flags are shared with the forms and with overLimitSize. The remaining helpers classify
' paths, sum file and folder sizes, hash strings, start or kill processes, and read or write INI
' files.
Imports System.Threading
Imports System.Security.Cryptography
Imports System.IO
Imports CSWipe1
Imports System.Text
Imports System.Diagnostics
Module ModGeneral
    Public Const APPID = "MI"
    Public szLangid As String
    Public ll_Handle_Lic As Integer
    Public DEFAULT_FONT As String = "Tahoma"
    Public DEFAULT_FONTSIZE_8 As Integer = 8
    Public DEFAULT_FONTSIZE_9 As Integer = 9
    ''' <summary>
    ''' BASE_FOLDER ends in a backslash so that a file name such as "setting.xml" or "bp.dat" can be
    ''' appended directly. BASE_FOLDER_2 is the root that IsSelfFolder compares against.
    ''' </summary>
    Public BASE_FOLDER As String = "c:\melsanor_mi\my.invisible\"
    Public BASE_FOLDER_1 As String = "c:\melsanor_mi\my.invisible"
    Public BASE_FOLDER_2 As String = "c:\melsanor_mi"
    Public MELSANOR_FOLDER As String = "melsanor program"
    Public MELSANOR_FOLDER_1 As String = "melsanorprogram"
    ''' <summary>
    ''' Held in a module field so that the mutex PrevInstance creates stays referenced for as long
    ''' as the program runs.
    ''' </summary>
    Private m_Mutex As System.Threading.Mutex
    Private m_UniqueIdentifier As String
    Public szCharset As String
    ''' <summary>
    ''' Holds the cleaned command line built in Main, which overLimitSize reads as a tab-separated
    ''' list of paths.
    ''' </summary>
    Public szCommandLine As String
    Public ll_HandleA As Integer
    Public Const EXT_ENX As String = ".sec" 'extension for self-extracting file
    Public Const EXT_ENC As String = ".enc" 'extension for encrypted file
    Public Const EXT_TMP As String = ".tmp"
    Public szUserName As String
    Public mypass As String
    Public sharepass As String
    Public boolTrial As Boolean
    ''' <summary>
    ''' Created when the module initialises, shown by Main as a two-second splash and closed again
    ''' there or in the catch block.
    ''' </summary>
    Private frmProgress As New frmProgress()
    Private frmLogin As New frmLogin()
    Public boolProgress As Boolean = False
    Public boolOK As Boolean
    Public boolIn As Boolean
    Public boolOpen As Boolean
    Public boolOpen2 As Boolean
    Public frmProgress1New As frmProgress1

    <STAThread()>
    Public Sub Main()
        Try
            ' Runs before anything else, so a second instance exits without reading settings or
            ' touching the license.
            If PrevInstance() Then
                MessageBox.Show("Application already found running on the system. It may be running on the background. Please make sure you close the application before launching another instance again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Both settings come from setting.xml under BASE_FOLDER, defaulting to "0409" and "0".
            ' The empty check below catches an empty result that ReadXMLSetting returns despite
            ' that default.
            szLangid = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Language", "0409")
            szCharset = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Charset", "0")
            If szLangid = "" Then
                MessageBox.Show("Fail to determine language id. Setting.ini file may be missing or corrupted. Operation aborted.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If
            ' Both initialisations happen before any LoadAString call below, and the catch block
            ' undoes them with KillLicense and KillLibraryA.
            InitLicense()
            InitLibraryA()
            Dim strExePath As String = Application.ExecutablePath
            ' The case-insensitive removal of the executable path turns `"C:\app\x.exe"
            ' "D:\a.txt"` into `"" "D:\a.txt"`. Stripping quotes on the next line then leaves `
            ' D:\a.txt` with a leading space, which overLimitSize trims per item.
            szCommandLine = Trim(Replace(System.Environment.CommandLine, strExePath, "", , , CompareMethod.Text))
            szCommandLine = Replace(szCommandLine, Chr(34), "", , , CompareMethod.Text)
            ' An empty result means no items were passed on the command line, so the program stops
            ' here.
            If szCommandLine = "" Then
                MessageBox.Show(LoadAString(523), LoadAString(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If
            szUserName = "User"
            boolTrial = True
            'launch progress bar
            With frmProgress
                .TopMost = True
                .Show()
                .Refresh()
            End With
            ' Blocks the UI thread for two seconds without pumping messages, so the splash shows
            ' only what the Refresh above painted.
            System.Threading.Thread.Sleep(2000)
            frmProgress.Close()

            'For trial
            Dim launcherFile As String
            launcherFile = System.Windows.Forms.Application.StartupPath + "\Launcher.exe"
            ' A full version goes straight to login; any other copy must pass the trial dialog,
            ' the remaining-days check and the size limit first.
            If IsFullVersion() = True Then
                LoginFRM()
            Else
                Dim p = New frmShowTrialRightClick()
                p.callCheckDat()
                ' The value from trialCheckTrialPeriod is treated as days already used. With
                ' maxTrialDay = 30 and a result of 12, NumDayTrial becomes 18, while a result of
                ' 30 or more, or a negative one, gives 0.
                NumDayTrial = trialCheckTrialPeriod()
                p.callIsTrial2ExistFirst()
                If NumDayTrial >= maxTrialDay Or NumDayTrial < 0 Then
                    NumDayTrial = 0
                Else
                    NumDayTrial = maxTrialDay - NumDayTrial
                End If
                p.changeCap()
                ' Reset before ShowDialog so that only the dialog can set it to request an exit.
                p.CloseProgram = False
                p.ShowDialog()
                If p.CloseProgram Then
                    Exit Sub
                End If

                ' Login opens only when trial days remain and the selected items total no more
                ' than the size limit.
                If NumDayTrial > 0 Then
                    If overLimitSize() Then
                        Exit Sub
                    Else
                        LoginFRM()
                    End If
                Else
                    Exit Sub
                End If

            End If
        Catch ex As System.Exception
            ' Any exception during startup is reported and then the license, library and splash
            ' are released before exiting.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            KillLicense()
            KillLibraryA()
            frmProgress.Close()
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Without bp.dat the user is sent to frmChangePass, otherwise to frmLogin. Application.Run
    ''' with no form argument keeps the message loop alive after that form closes, until
    ''' Application.Exit or ExitThread is called.
    ''' </summary>
    Public Sub LoginFRM()
        If FileExists(BASE_FOLDER & "bp.dat") = False Then
            MessageBox.Show(LoadAString(513), LoadAString(309), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dim frm As New frmChangePass()
            frm.Show()
            frm.Activate()
            Application.Run()
            Exit Sub
        Else
            'login frm
            Dim frm As New frmLogin()
            frm.Show()
            frm.Activate()
            Application.Run()
        End If
    End Sub
    Public Function LoadResString(ByVal ID_In As Integer) As String
        On Error GoTo err_handler
        ' A new ResourceManager is built on every call. A lookup that throws yields "" through the
        ' error handler.
        Dim RM As New Resources.ResourceManager("MelsaNor.MelsaNorResource", System.Reflection.Assembly.GetExecutingAssembly())
        LoadResString = RM.GetString(CStr(ID_In))
        Exit Function
err_handler:
        LoadResString = ""
        Exit Function
    End Function
    ''' <summary>
    ''' Hashes the string's bytes in the system's default ANSI code page and returns 32 lowercase
    ''' hex digits. Each byte is padded to two digits, so the byte 10 becomes "0a".
    ''' </summary>
    Public Function DigestStrToHexStr(ByVal SourceString As String) As String
        Dim MyByte As Byte
        Dim BytSource As Byte()
        Dim StrDestination As String
        Dim MyMD5 As MD5CryptoServiceProvider = _
          New MD5CryptoServiceProvider()
        BytSource = System.Text.Encoding.Default.GetBytes(SourceString)
        MyMD5.TransformFinalBlock _
          (BytSource, 0, BytSource.Length)
        For Each MyByte In MyMD5.Hash
            ' StrDestination starts as Nothing, which string concatenation treats as "".
            StrDestination += _
               Convert.ToString(MyByte, 16).PadLeft(2, "0"c)
        Next
        MyMD5.Clear()
        Return StrDestination
    End Function
    ''' <summary>
    ''' Accepts only ASCII 0–9 after trimming. "12a" gives False, while an empty or all-space string
    ''' gives True because the loop never runs.
    ''' </summary>
    Public Function IsDigit(ByVal sData As String) As Boolean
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
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim Q As New FileInfo(FileFullPath)
        FileExists = Q.Exists
    End Function
    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim Q As New DirectoryInfo(FolderPath)
        FolderExists = Q.Exists
    End Function
    Public Function IsFile(ByVal sPathName As String) As Boolean
        Try
            IsFile = True
            ' GetAttr throws for a missing path, so a nonexistent path counts as not a file.
            If GetAttr(sPathName) And vbDirectory Then IsFile = False
        Catch ex As System.Exception
            IsFile = False
        End Try
    End Function
    Public Function IsWindowFolder(ByVal FileName As String) As Boolean
        Dim intleft As Integer = Len(UCase(Environment.GetEnvironmentVariable("WINDIR")))
        ' Case-insensitive prefix test against WINDIR. The intleft > 0 check stops an unset
        ' variable from matching every path, since Left(x, 0) is "".
        If intleft > 0 And UCase(Environment.GetEnvironmentVariable("WINDIR")) = Left(UCase(FileName), intleft) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsProgramFolder(ByVal FileName As String) As Boolean
        Dim intleft As Integer = Len(UCase(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)))
        ' Same prefix test against the Program Files path, with the same guard against an empty
        ' folder path.
        If intleft > 0 And UCase(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)) = Left(UCase(FileName), intleft) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsSelfFolder(ByVal FileName As String) As Boolean
        Dim intleft As Integer = Len(UCase(BASE_FOLDER_2))
        ' Case-insensitive prefix test, so "C:\MELSANOR_MI\x.txt" is treated as inside
        ' BASE_FOLDER_2.
        If UCase(BASE_FOLDER_2) = Left(UCase(FileName), intleft) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsMelsaNorFolder(ByVal FileName As String) As Boolean
        Dim intleft As Integer = Len(UCase(MELSANOR_FOLDER))
        ' Position 4 skips a drive prefix such as "C:\", so "D:\melsanor program\x" matches.
        If UCase(MELSANOR_FOLDER) = Mid(UCase(FileName), 4, intleft) Then
            Return True
        Else
            Dim intleft1 As Integer = Len(UCase(MELSANOR_FOLDER_1))
            ' Also accepts the spelling without a space, still starting at position 4.
            If UCase(MELSANOR_FOLDER_1) = Mid(UCase(FileName), 4, intleft1) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Behaves the same as FileExists.
    ''' </summary>
    Public Function verify_file(ByVal i_filename As String) As Boolean
        Dim Q As New FileInfo(i_filename)
        verify_file = Q.Exists
    End Function
    ''' <summary>
    ''' Returns True only when Class1.Wipe reports success and the file is also gone afterwards. A
    ''' file that did not exist beforehand gives False.
    ''' </summary>
    Public Function STWipe(ByVal filename As String) As Boolean
        If FileExists(filename) Then
            Dim cs As New Class1()
            If Class1.Wipe(filename) Then
                If FileExists(filename) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    Private Function IsUnicode(ByVal sInput As String) As Boolean
        Dim ByteF() As Byte
        Dim i As Long
        Dim unicodeEncoding As UnicodeEncoding = New UnicodeEncoding()
        ' Len = Nothing compares against 0, so an empty string returns the default False.
        If Len(sInput) = Nothing Then
            Exit Function
        End If
        ByteF = unicodeEncoding.GetBytes(sInput)
        ' In UTF-16LE every odd index holds a character's high byte, so any nonzero one means a
        ' character above U+00FF. For example, "é" (U+00E9) gives False and "Ω" (U+03A9) gives
        ' True.
        For i = 1 To UBound(ByteF) Step 2
            If ByteF(i) <> 0 Then
                IsUnicode = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Adds the file lengths, then recurses into each subfolder. The total builds up in the
    ''' function's return variable, so after an error shown in the MsgBox the sum reached so far is
    ''' returned.
    ''' </summary>
    Public Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long
        Try
            Dim MyFile As FileInfo
            Dim MyDirectory As DirectoryInfo
            Dim startedirectory As New DirectoryInfo(DirPath)
            For Each MyFile In startedirectory.GetFiles
                GetFolderSize += MyFile.Length
            Next
            If IncludeSubFolders = True Then
                For Each MyDirectory In startedirectory.GetDirectories
                    GetFolderSize += GetFolderSize(MyDirectory.FullName, True)
                Next
            End If
            Exit Function
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
    End Function
    Public Function PrevInstance() As Boolean
        ' Backslashes are replaced because a mutex name may not contain them except in a namespace
        ' prefix. Each executable path therefore gets its own mutex.
        m_UniqueIdentifier = Application.ExecutablePath.Replace("\", "_")
        m_Mutex = New System.Threading.Mutex(False, m_UniqueIdentifier)
        ' The mutex is created unowned. WaitOne returns True within 1 ms only if no other process
        ' holds it, and a True result leaves this process as its owner.
        If m_Mutex.WaitOne(1, True) Then
            Return False
        Else
            Return True
        End If
    End Function
    Public Sub Check_Process(ByVal filename As String)
        Dim processList As Process() = Process.GetProcesses(System.Environment.MachineName)
        For i As Integer = 0 To UBound(processList)
            ' ProcessName has no extension and is upper-cased here, so the caller must pass an
            ' upper-case name without ".exe" for a match.
            If filename = processList(i).ProcessName.ToUpper Then
                processList(i).Kill()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns 0 when the process starts and 1 when starting throws.
    ''' </summary>
    Public Function FileExecute(ByVal FileName As String, Optional ByVal para As String = "") As Integer
        Try
            Dim objProc As New Process
            objProc.StartInfo.FileName = FileName
            objProc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            If Trim(para) <> "" Then
                objProc.StartInfo.Arguments = Trim(para)
            End If
            objProc.Start()
        Catch ex As Exception
            FileExecute = 1
        End Try
    End Function

    Public Sub ShowFrmNotice()
        ' Cleared before the modal notice opens; ShowDialog blocks until the form closes.
        boolProgress = False
        frmProgress1New = New frmProgress1()
        frmProgress1New.ShowDialog()
        frmProgress1New.Refresh()
    End Sub
    ''' <summary>
    ''' Sums the sizes of the selected files and folders. It skips anything under Windows, Program
    ''' Files, BASE_FOLDER_2 or a MelsaNor folder, and a path that does not exist adds 0. Returns
    ''' True above 1,048,576 bytes (1 MB).
    ''' </summary>
    Function overLimitSize() As Boolean
        Dim Str As String
        overLimitSize = False
        Dim Items As Long
        Dim f, r As Long
        ' Items are tab-separated. For "a\tb\t" the split gives {"a", "b", ""}, UBound is 2 and f
        ' is 1, so only "a" and "b" are checked.
        Dim Words() As String = szCommandLine.Split(ControlChars.Tab)
        If UBound(Words) = 0 Then
            f = 0
        Else
            f = UBound(Words) - 1
        End If
        For r = 0 To f
            Str = Trim(Words(r))
            ' Anything in a system, program or own folder adds nothing to the total.
            If Not IsProgramFolder(Str) And Not IsWindowFolder(Str) And Not IsSelfFolder(Str) And Not IsMelsaNorFolder(Str) Then
                Dim kj As Long = 0
                If FileExists(Str) Then
                    kj = FileLen(Str)
                ElseIf FolderExists(Str) Then
                    kj = GetFolderSize(Str, True)
                End If
                Items = Items + kj
            End If
        Next
        ' The limit is 1,048,576 bytes; a total equal to it still passes.
        If Items > 1024 * 1024 Then
            MsgBox(LoadAString(534), 48 + 0, "Warning")
            overLimitSize = True
            Exit Function
        End If
    End Function

    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer

    ''' <summary>
    ''' The serial number, in hex, of the volume the program runs from.
    ''' </summary>
    Public Function GetCurrVolumeSerialNumber() As String
        Dim lSerial As Integer
        ' The label and file-system buffers are filled with spaces but not used. If the call
        ' fails, lSerial stays 0 and the result is "0".
        GetVolumeInformation(Path.GetPathRoot(Application.StartupPath), Space(256), 256, lSerial, 0, 0, Space(256), 256)
        ' Hex gives upper-case digits with no leading zeros.
        Return Hex(lSerial)
    End Function

    ''' <summary>
    ''' The key name of an INI line "key=value", or "" for any other line.
    ''' </summary>
    Private Function INIKeyName(ByVal szLine As String) As String
        If InStr(szLine, "=") = 0 Then Return ""
        ' For the line "Color = red" the key name is "Color".
        Return Trim(Left(szLine, InStr(szLine, "=") - 1))
    End Function

    ''' <summary>
    ''' The value of a key in a section of an INI file, or the default when the file, the section or
    ''' the key is missing. Names are compared without regard to case.
    ''' </summary>
    Public Function ReadINI(ByVal szSection As String, ByVal szKey As String, ByVal szDefault As String, ByVal szFile As String) As String
        If Not FileExists(szFile) Then Return szDefault
        Dim inSection As Boolean = False
        For Each szLine As String In File.ReadAllLines(szFile)
            ' Any line starting with "[" ends the current section, and inSection is True only
            ' inside a header that matches.
            If Trim(szLine).StartsWith("[") Then
                inSection = StrComp(Trim(szLine), "[" & szSection & "]", CompareMethod.Text) = 0
            ElseIf inSection And StrComp(INIKeyName(szLine), szKey, CompareMethod.Text) = 0 Then
                ' The first matching key in the section wins. For "Color = red" the value "red" is
                ' returned with spaces trimmed.
                Return Trim(Mid(szLine, InStr(szLine, "=") + 1))
            End If
        Next
        Return szDefault
    End Function

    ''' <summary>
    ''' Sets a key in a section of an INI file, creating the file, the section or the key.
    ''' </summary>
    Public Sub WriteINI(ByVal szSection As String, ByVal szKey As String, ByVal szValue As String, ByVal szFile As String)
        Dim lines As New List(Of String)
        If FileExists(szFile) Then lines.AddRange(File.ReadAllLines(szFile))
        ' Looks for the section header. When it is missing, the header is appended at the end, so
        ' the key becomes its first line.
        Dim i As Integer = lines.FindIndex(Function(szLine) StrComp(Trim(szLine), "[" & szSection & "]", CompareMethod.Text) = 0)
        If i < 0 Then
            lines.Add("[" & szSection & "]")
            i = lines.Count - 1
        End If
        i += 1
        ' Walks forward from the line after the header and stops at the end of the file, at the
        ' next header, or at the line holding the key.
        Do While i < lines.Count AndAlso Not Trim(lines(i)).StartsWith("[") AndAlso StrComp(INIKeyName(lines(i)), szKey, CompareMethod.Text) <> 0
            i += 1
        Loop
        ' An existing key line is overwritten in place. Otherwise the new line goes just before
        ' the next section header or at the end of the file.
        If i < lines.Count AndAlso Not Trim(lines(i)).StartsWith("[") Then
            lines(i) = szKey & "=" & szValue
        Else
            lines.Insert(i, szKey & "=" & szValue)
        End If
        File.WriteAllLines(szFile, lines)
    End Sub
End Module
