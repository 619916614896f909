''' <summary>
''' Tracks a trial period by keeping one encrypted record, "resource string 998&lt;&gt;volume
''' serial&lt;&gt;start date&lt;&gt;day count", in a file beside the executable, with copies in a
''' subfolder of the user's documents folder and of the temp folder. trialCheckTrialPeriod first
''' restores the main file from a copy if it is missing, then checks the record against resource
''' string 998 and the current volume serial. It measures the days elapsed with CheckTrialDate and
''' raises the stored count at most once per calendar day through CheckCurrDiff's separate date
''' file. ShowTrialDialog, gated by RunTrialVersion, shows the trial form on every third call. Every
''' record passes through FastEncrypt and FastDecrypt with timeKeyEncrypt, so changing that key
''' makes existing files unreadable.
''' </summary>
Module ModTrialPeriodRightClick
    ''' <summary>
    ''' Set at the start of trialCheckTrialPeriod; WriteToTrial2 and GetTrialHideBinData compare
    ''' record fields against it, so they give correct results only after that check has run.
    ''' </summary>
    Public timeSoftSerial As String
    ''' <summary>
    ''' Passed to every FastEncrypt and FastDecrypt call in this module; only its first 8 characters
    ''' reach the cipher.
    ''' </summary>
    Public timeKeyEncrypt As String = "H*j5Cx90"
    ''' <summary>
    ''' Upper bound used by both UpdateOther functions: a stored count already above it is left
    ''' untouched.
    ''' </summary>
    Public maxTrialDay As Integer = 7
    Public RunTrialVersion As Boolean = False
    ''' <summary>
    ''' Reset on every trialCheckTrialPeriod call; it becomes True when the main file is restored
    ''' from a copy or created fresh.
    ''' </summary>
    Public IsTrial2ExistFirst As Boolean = False
    Private Trial1Path As String
    Public Trial2Path As String
    Private Trial3Path As String
    Public NumTrialShow As Int16 = 0
    ''' <summary>
    ''' Nothing in this module assigns it; trialCheckTrialPeriod only reads it to decide whether to
    ''' overwrite both copies with this count.
    ''' </summary>
    Public NumDayTrial As Int32 = 0
    ''' <summary>
    ''' Holds the full decrypted text of the last hidden data read by GetTrialHideBinData, including
    ''' every "[@]"-separated record.
    ''' </summary>
    Private combineStr As String
    ''' <summary>
    ''' The counter goes 0, 1, 2 on the first three calls, and the third call finds it above 1, so
    ''' the dialog appears on every third call. Errors are swallowed, and the function returns
    ''' nothing.
    ''' </summary>
    Public Function ShowTrialDialog()
        Try
            If RunTrialVersion = True Then
                If NumTrialShow > 1 Then
                    Dim F As New frmShowTrialRightClick
                    F.ShowDialog()
                    ' The counter is reset only after the modal dialog closes, so the next two
                    ' calls stay silent again.
                    NumTrialShow = 0
                Else
                    NumTrialShow = NumTrialShow + 1
                End If
            End If
        Catch ex As Exception
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Returns the day count of the trial: 0 for a newly created record, and -1 when the record is
    ''' unreadable, has too few fields, has a different serial or resource string, or has a
    ''' non-numeric count. Any exception also leaves the current value, usually -1.
    ''' </summary>
    Public Function trialCheckTrialPeriod() As Integer
        ' The date is built without zero padding in day/month/year order, for example day 5 of
        ' month 3 gives "5/3/" followed by the four-digit year. CheckTrialDate splits it by "/" in
        ' that order.
        Dim TrialDot As String = DateTime.Now.Day & "/" & DateTime.Now.Month & "/" & DateTime.Now.Year
        Dim tmpData As String
        Dim CheckValue As Integer
        Dim trialData As String
        Dim DataBuff() As String
        Dim NumRun As Integer
        Dim NumTrialDay As Integer
        Dim ReturnData As String
        ' The default of -1 survives every failed validation branch below.
        CheckValue = -1
        trialData = ""
        Try
            IsTrial2ExistFirst = False
            timeSoftSerial = GetCurrVolumeSerialNumber()
            Trial2Path = Application.StartupPath & "\sttpdmd.dat"
            Dim Trial2BackupPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Trial2BackupPath &= "\MelsaNor"
            Dim LogoPath As String = Trial2BackupPath & "\Logo.gif"
            ' Each folder is created before its file name is appended, so the StreamWriter calls
            ' further down do not fail on a missing directory.
            If Not FolderExists(Trial2BackupPath) Then
                MkDir(Trial2BackupPath)
            End If
            Trial2BackupPath &= "\MelsanordocMI.dat"
            Dim tmpPath As String = System.IO.Path.GetTempPath
            tmpPath &= "MelsaNor"
            If Not FolderExists(tmpPath) Then
                MkDir(tmpPath)
            End If
            tmpPath &= "\MelsanortmpMI.dat"
            Dim tmpLogoPath As String = System.IO.Path.GetTempPath & "STLogoTmp.gif"
            ' Restore order: the documents copy first, then the temp copy. WriteToTrial2 re-checks
            ' the serial and resource string before writing, so a copy made on another volume does
            ' not restore.
            If Not FileExists(Trial2Path) Then
                If FileExists(Trial2BackupPath) Then
                    ' read data from backup location
                    Dim ReadData As New System.IO.StreamReader(Trial2BackupPath)
                    tmpData = ReadData.ReadLine
                    ReadData.Close()
                    If Trim(tmpData) <> "" Then
                        tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                        WriteToTrial2(Trial2Path, tmpData)
                        IsTrial2ExistFirst = True
                    End If
                ElseIf FileExists(tmpPath) Then
                    ' read data from TEMP
                    Dim ReadData As New System.IO.StreamReader(tmpPath)
                    tmpData = ReadData.ReadLine
                    ReadData.Close()
                    If Trim(tmpData) <> "" Then
                        tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                        WriteToTrial2(Trial2Path, tmpData)
                        IsTrial2ExistFirst = True
                    End If
                End If
            End If
            If FileExists(Trial2Path) Then
                Dim sReadData As New System.IO.StreamReader(Trial2Path)
                tmpData = sReadData.ReadLine
                sReadData.Close()
                If Trim(tmpData) <> "" Then
                    tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                    DataBuff = Split(tmpData, "<>")
                    ' the data in the trial file is correct, check data
                    If DataBuff.GetUpperBound(0) > 2 Then
                        If LoadResString(998) = DataBuff(0) Then
                            If DataBuff(1) = timeSoftSerial Then
                                trialData = tmpData
                                ' The days elapsed since the stored start date. It is also 0 when
                                ' the date cannot be parsed, because CheckTrialDate returns 0 on
                                ' error.
                                NumRun = CheckTrialDate(DataBuff(2))
                                If Trim(DataBuff(3)) <> "" Then
                                    If IsDigit(DataBuff(3)) Then
                                        ' count data if the check day is currect and the App has been installed before
                                        If NumRun = 0 Then
                                            If CInt(DataBuff(3)) = NumRun Then
                                                CheckValue = NumRun
                                            Else
                                                NumTrialDay = DataBuff(3)
                                                ' CheckCurrDiff stores today's date as a side
                                                ' effect, so only the first call of a day returns
                                                ' False. That limits the increment to one per day.
                                                If Not CheckCurrDiff(TrialDot) Then
                                                    NumTrialDay = NumTrialDay + 1
                                                    ReturnData = DataBuff(0) & "<>" & DataBuff(1) & "<>" & DataBuff(2) & "<>" & NumTrialDay
                                                    Dim wfTrial3 As New System.IO.StreamWriter(Trial2Path, False)
                                                    wfTrial3.WriteLine(FastEncrypt(ReturnData, timeKeyEncrypt))
                                                    wfTrial3.Close()
                                                End If
                                                CheckValue = NumTrialDay
                                            End If
                                        Else
                                            If CInt(DataBuff(3)) = NumRun Then
                                                CheckValue = NumRun
                                            Else
                                                NumTrialDay = DataBuff(3)
                                                If NumRun > 0 Then
                                                    ' The stored count never falls behind the elapsed
                                                    ' days. For example, stored 2 with 5 days elapsed
                                                    ' becomes 5. Stored 5 with 3 days elapsed becomes 6
                                                    ' on the first check of a day and stays 6 on later
                                                    ' checks that day.
                                                    If NumRun > NumTrialDay Then
                                                        NumTrialDay = NumRun
                                                    Else
                                                        If Not CheckCurrDiff(TrialDot) Then
                                                            NumTrialDay = NumTrialDay + 1
                                                        End If
                                                    End If
                                                Else
                                                    If Not CheckCurrDiff(TrialDot) Then
                                                        NumTrialDay = NumTrialDay + 1
                                                    End If
                                                End If
                                                ' The serial, start date and resource string are
                                                ' written back unchanged; only the fourth field
                                                ' changes.
                                                ReturnData = DataBuff(0) & "<>" & DataBuff(1) & "<>" & DataBuff(2) & "<>" & NumTrialDay
                                                Dim wfTrial3 As New System.IO.StreamWriter(Trial2Path, False)
                                                wfTrial3.WriteLine(FastEncrypt(ReturnData, timeKeyEncrypt))
                                                wfTrial3.Close()
                                                CheckValue = NumTrialDay
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Both copies are overwritten with NumDayTrial, unless their own count is already
            ' above maxTrialDay.
            If NumDayTrial > maxTrialDay Then
                UpdateOtherTrialDat(Trial2BackupPath, NumDayTrial)
                UpdateOtherTrialDat(tmpPath, NumDayTrial)
            End If
            ' Reaching here with no main file means neither copy could restore it, so a fresh
            ' record with count 0 and today's start date goes to all three locations.
            If Not FileExists(Trial2Path) Then
                tmpData = LoadResString(998) & "<>" & timeSoftSerial & "<>" & TrialDot & "<>0"
                Dim WriteLocal As String = FastEncrypt(tmpData, timeKeyEncrypt)
                Dim wfTrial2 As New System.IO.StreamWriter(Trial2Path)
                wfTrial2.WriteLine(WriteLocal)
                wfTrial2.Close()
                wfTrial2 = Nothing
                IsTrial2ExistFirst = True  'first time run we create a new trial
                wfTrial2 = New System.IO.StreamWriter(Trial2BackupPath)
                wfTrial2.WriteLine(WriteLocal)
                wfTrial2.Close()
                wfTrial2 = Nothing
                wfTrial2 = New System.IO.StreamWriter(tmpPath)
                wfTrial2.WriteLine(WriteLocal)
                wfTrial2.Close()
                wfTrial2 = Nothing
                CheckValue = 0
            Else
                ' trialData is set only when the main record passed validation, so only a valid
                ' record is used to re-create missing copies.
                If trialData <> "" Then
                    Dim WriteLocal As String = FastEncrypt(trialData, timeKeyEncrypt)
                    If Not FileExists(Trial2BackupPath) Then
                        Dim wfTrial2 As New System.IO.StreamWriter(Trial2BackupPath)
                        wfTrial2.WriteLine(WriteLocal)
                        wfTrial2.Close()
                        wfTrial2 = Nothing
                    End If
                    If Not FileExists(tmpPath) Then
                        Dim wfTrial2 As New System.IO.StreamWriter(tmpPath)
                        wfTrial2.WriteLine(WriteLocal)
                        wfTrial2.Close()
                        wfTrial2 = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return CheckValue
    End Function

    ''' <summary>
    ''' Writes only the first four fields, re-encrypted, and only when the serial and resource
    ''' string match. Otherwise nothing is written, and errors are swallowed.
    ''' </summary>
    Private Function WriteToTrial2(ByVal Path_In As String, ByVal strData_In As String)
        Dim strData As String
        Dim tmpData() As String
        Try
            If Trim(strData_In) <> "" Then
                tmpData = Split(strData_In, "<>")
                If tmpData.GetUpperBound(0) > 2 Then
                    If tmpData(1) = timeSoftSerial And tmpData(0) = LoadResString(998) Then
                        strData = tmpData(0) & "<>" & tmpData(1) & "<>" & tmpData(2) & "<>" & tmpData(3)
                        Dim wfTrial2 As New System.IO.StreamWriter(Path_In)
                        wfTrial2.WriteLine(FastEncrypt(strData, timeKeyEncrypt))
                        wfTrial2.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Reads text through HideNGetTextInPic in read mode (False), decrypts it, and splits it into
    ''' records by "[@]". It returns the first record whose first field equals MatchStr and whose
    ''' second field equals the current serial, or "" if none matches. Errors are shown in a message
    ''' box.
    ''' </summary>
    Private Function GetTrialHideBinData(ByVal FilePath_In As String, ByVal MatchStr As String) As String
        Try
            GetTrialHideBinData = ""
            If FileExists(FilePath_In) Then
                Dim tmpData As String
                Dim DataBuff() As String
                Dim DataRead() As String
                Dim i As Integer
                tmpData = HideNGetTextInPic(FilePath_In, "", "", False)
                If Trim(tmpData) <> "" Then
                    tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                    combineStr = tmpData
                    DataBuff = Split(tmpData, "[@]")
                    For i = 0 To DataBuff.GetUpperBound(0)
                        DataRead = Split(DataBuff(i), "<>")
                        If DataRead.GetUpperBound(0) > 2 Then
                            If DataRead(0) = MatchStr And DataRead(1) = timeSoftSerial Then
                                ' Exit For keeps the earliest match when several records qualify.
                                GetTrialHideBinData = DataBuff(i)
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Appends DateRun as a new record after any existing hidden records, joined with "[@]". It
    ''' then stores the encrypted result through HideNGetTextInPic in write mode, with SourceFile_In
    ''' as the first argument. If SourceFile_In does not exist, nothing is written.
    ''' </summary>
    Private Function UpdateTrialHideBinData(ByVal SourceFile_In As String, ByVal FilePath_in As String, ByVal DateRun As String)
        Try
            Dim newData As String = ""
            If FileExists(FilePath_in) Then
                Dim tmpData As String
                tmpData = HideNGetTextInPic(FilePath_in, "", "", False)
                If Trim(tmpData) <> "" Then
                    tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                    newData = tmpData & "[@]"
                End If
            End If
            newData &= DateRun
            If FileExists(SourceFile_In) Then
                HideNGetTextInPic(SourceFile_In, FilePath_in, FastEncrypt(newData, timeKeyEncrypt), True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Replaces the day count in the hidden record of FilePath_in. It skips the write when the
    ''' stored count is already above maxTrialDay. It writes only if ProgramLoading.exe exists in
    ''' the Bin folder beside the application folder.
    ''' </summary>
    Private Function UpdateOtherTrialHideBin(ByVal FilePath_in As String, ByVal NoTrialDay As Integer)
        Try
            Dim DirPInfo As New System.IO.DirectoryInfo(Application.StartupPath)
            Dim tmpData As String
            Dim newData As String
            Dim DataBuff() As String
            Dim BinPath As String
            tmpData = HideNGetTextInPic(FilePath_in, "", "", False)
            If Trim(tmpData) <> "" Then
                tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                DataBuff = Split(tmpData, "<>")
                If DataBuff.GetUpperBound(0) > 2 Then
                    If IsDigit(DataBuff(3)) Then
                        If CInt(DataBuff(3)) > maxTrialDay Then Exit Function
                    End If
                    newData = DataBuff(0) & "<>" & DataBuff(1) & "<>" & DataBuff(2) & "<>" & NoTrialDay
                    ' Parent of the startup folder, so Bin is a sibling of the folder the
                    ' executable runs from.
                    BinPath = DirPInfo.Parent.FullName & "\Bin"
                    If FileExists(BinPath & "\ProgramLoading.exe") Then
                        HideNGetTextInPic(BinPath & "\ProgramLoading.exe", FilePath_in, FastEncrypt(newData, timeKeyEncrypt), True)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Same count replacement as UpdateOtherTrialHideBin, but for a plain single-line copy file. A
    ''' missing file makes StreamReader throw, and the exception is swallowed with no change.
    ''' </summary>
    Private Function UpdateOtherTrialDat(ByVal FilePath_in As String, ByVal NoTrialDay As Integer)
        Try
            Dim ReadData As New System.IO.StreamReader(FilePath_in)
            Dim tmpData As String
            Dim newData As String
            Dim DataBuff() As String
            tmpData = ReadData.ReadLine
            ReadData.Close()
            If Trim(tmpData) <> "" Then
                tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                DataBuff = Split(tmpData, "<>")
                If DataBuff.GetUpperBound(0) > 2 Then
                    If IsDigit(DataBuff(3)) Then
                        If CInt(DataBuff(3)) > maxTrialDay Then Exit Function
                    End If
                    newData = DataBuff(0) & "<>" & DataBuff(1) & "<>" & DataBuff(2) & "<>" & NoTrialDay
                    ' False overwrites the file, so the single line is replaced rather than
                    ' appended.
                    Dim wTrialPathTemp As New System.IO.StreamWriter(FilePath_in, False)
                    wTrialPathTemp.WriteLine(FastEncrypt(newData, timeKeyEncrypt))
                    wTrialPathTemp.Close()
                End If
            End If

        Catch ex As Exception
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the check file already holds CheckDate. Otherwise it stores CheckDate
    ''' and returns False, so the first call with a new date returns False and later calls with the
    ''' same date return True.
    ''' </summary>
    Public Function CheckCurrDiff(ByVal CheckDate As String) As Boolean
        Dim tmpData As String
        Dim CheckPath As String = Application.StartupPath & "\sttpdmdc.dat"
        CheckCurrDiff = False
        Try
            If Not FileExists(CheckPath) Then
                Dim wfTrialPathCheck As New System.IO.StreamWriter(CheckPath)
                wfTrialPathCheck.WriteLine(FastEncrypt(CheckDate, timeKeyEncrypt))
                wfTrialPathCheck.Close()
            Else
                Dim sReadData As New System.IO.StreamReader(CheckPath)
                tmpData = sReadData.ReadLine
                sReadData.Close()
                If Trim(tmpData) <> "" Then
                    tmpData = FastDecrypt(tmpData, timeKeyEncrypt)
                    If tmpData = CheckDate Then CheckCurrDiff = True
                End If
                If Not CheckCurrDiff Then
                    Dim wfTrialPathCheck As New System.IO.StreamWriter(CheckPath, False)
                    wfTrialPathCheck.WriteLine(FastEncrypt(CheckDate, timeKeyEncrypt))
                    wfTrialPathCheck.Close()
                End If
            End If
        Catch ex As Exception
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Reorders the stored day/month/year parts into the current culture's short date order. It
    ''' then returns the days from that date to today, which is positive when the stored date is
    ''' earlier. On error it shows the message and returns 0.
    ''' </summary>
    Public Function CheckTrialDate(ByVal Date_In As String) As Integer
        Try
            Dim myData As System.Globalization.DateTimeFormatInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
            Dim ShortDatePattern As String = LCase(myData.ShortDatePattern)
            Dim dayVal As Integer = ShortDatePattern.IndexOf("d")
            Dim monthVal As Integer = ShortDatePattern.IndexOf("m")
            ' Only the first position of each letter matters. For example, "M/d/yyyy" lowercased
            ' gives m at 0, d at 2 and y at 4.
            Dim yearVal As Integer = ShortDatePattern.IndexOf("y")
            Dim DT_Format As String = ""
            ' Walking the positions in order emits the letters in pattern order: the example above
            ' yields "mdy".
            For i As Integer = 0 To ShortDatePattern.Length
                If i = dayVal Then
                    DT_Format &= "d"
                ElseIf i = monthVal Then
                    DT_Format &= "m"
                ElseIf i = yearVal Then
                    DT_Format &= "y"
                End If
            Next
            ' Any letter not found in the pattern is appended, so all three are always present.
            If DT_Format.IndexOf("d") < 0 Then
                DT_Format &= "d"
            End If
            If DT_Format.IndexOf("m") < 0 Then
                DT_Format &= "m"
            End If
            If DT_Format.IndexOf("y") < 0 Then
                DT_Format &= "y"
            End If
            If DT_Format.Length > 2 Then
                ' Rebuilds the format with the culture separator. "mdy" with "/" becomes "m/d/y".
                DT_Format = DT_Format.Substring(0, 1) & myData.DateSeparator & DT_Format.Substring(1, 1) & myData.DateSeparator & DT_Format.Substring(2, 1)
            End If
            Dim DataBuff() As String = Split(Date_In, "/")
            ' Replacing the letters with digits introduces no new letters. Stored "5/3/" plus year
            ' becomes "3/5/" plus year, which CDate reads as month 3, day 5 in that culture.
            Dim DT_Str As String = Replace(DT_Format, "d", DataBuff(0))
            DT_Str = Replace(DT_Str, "m", DataBuff(1))
            DT_Str = Replace(DT_Str, "y", DataBuff(2))
            Dim DT_Current As String = Replace(DT_Format, "d", DateTime.Now.Day)
            DT_Current = Replace(DT_Current, "m", DateTime.Now.Month)
            DT_Current = Replace(DT_Current, "y", DateTime.Now.Year)
            CheckTrialDate = DateDiff(DateInterval.Day, CDate(DT_Str), CDate(DT_Current))
        Catch ex As Exception
            MsgBox(ex.Message)
            CheckTrialDate = 0
            Exit Function
        End Try
    End Function
    Private Function IsSameDate(ByVal Date_In As String) As Boolean
    End Function

End Module
