Public Class MelsaNorTests
    Private Const PASSPHRASE As String = "secretpass"
    Private Shared ReadOnly Program As String = Reflection.Assembly.GetExecutingAssembly().Location
    ' The trial file lies beside the program's folder: Application.StartupPath & "\sttpdmd.dat".
    Private Shared ReadOnly Bin As String = Path.GetDirectoryName(Program)
    Private Shared ReadOnly TrialFile As String = Bin & "\sttpdmd.dat"
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "melsanor-" & Guid.NewGuid().ToString("n"))

    Public Sub New()
        ' The started program's BASE_FOLDER files are plain files of its working folder.
        Directory.CreateDirectory(Path.Combine(Folder, "home"))
        For Each name As String In {"setting.xml", "langfile0409.resx", "lic0409.resx"}
            File.Copy(Path.Combine(Bin, name), Path.Combine(Folder, "c:\melsanor_mi\my.invisible\" & name))
        Next
        File.WriteAllText(Path.Combine(Folder, "c:\melsanor_mi\my.invisible\bp.dat"), "[Security]" & vbCrLf & "Pwd=" & DigestStrToHexStr(SECERT_KEY & PASSPHRASE) & vbCrLf)
        File.Delete(TrialFile)
        File.Delete(Bin & "\sttpdmdc.dat")
        ' The expected messages, from the same string table.
        BASE_FOLDER = Bin & "/"
        szLangid = "0409"
        InitLibraryA()
    End Sub

    ''' <summary>
    ''' Starts the program with the items to hide, each followed by a tab as the right-click menu
    ''' gives them, and returns what the user saw (see Driver).
    ''' </summary>
    Private Function Start(ByVal passphrases As String, ByVal ParamArray items() As String) As String
        Dim info As New ProcessStartInfo("mono", """" & Program & """ """ & String.Concat(items.Select(Function(item) item & vbTab)) & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.WorkingDirectory = Folder
        info.EnvironmentVariables("HOME") = Path.Combine(Folder, "home")
        info.EnvironmentVariables("TMPDIR") = Folder
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Folder
        info.EnvironmentVariables("WINDIR") = Path.Combine(Folder, "windows")
        info.EnvironmentVariables("PASSPHRASES") = passphrases
        Using started As Process = Process.Start(info)
            Dim output As String = started.StandardOutput.ReadToEnd()
            started.WaitForExit()
            Return output
        End Using
    End Function

    Private Function NewFile(ByVal name As String, ByVal text As String) As String
        Dim file As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    Private Function HiddenItems() As String
        Return File.ReadAllText(Path.Combine(Folder, "HMFAx.lst"))
    End Function

    <Fact>
    Public Sub EncryptsAndHidesTheGivenFileAndFolderAfterTheTrialWindowAndThePassphrase()
        Dim plain As String = NewFile("a.txt", "first")
        Dim inSubfolder As String = NewFile("docs/sub/b.txt", "second")

        Dim output As String = Start("wrongpass1|" & PASSPHRASE, plain, Path.Combine(Folder, "docs"))

        Assert.Contains("you have 7 days remaining in your free trial period. Black", output)
        Assert.Contains(LoadAString(514), output)
        For Each item As String In {plain, inSubfolder}
            Assert.False(File.Exists(item))
            Assert.Contains(vbTab & item & ".sec", HiddenItems())
        Next
        Assert.Contains(vbTab & Path.Combine(Folder, "docs/sub") & vbLf, HiddenItems())
        Assert.NotEqual("first", File.ReadAllText(plain & ".sec"))
        Dim crypt As New clsEncDec()
        crypt.EncryptOrDecryptFile(plain & ".sec", plain, crypt.CreateKey(SECERT_KEY & PASSPHRASE), crypt.CreateIV("YOUR_IV_PASSPHRASE"), clsEncDec.CryptoAction.ActionDecrypt)
        Assert.Equal("first", File.ReadAllText(plain))

        Assert.Contains(LoadAString(321), Start(PASSPHRASE, plain))
        Assert.Equal("first", File.ReadAllText(plain))
    End Sub

    <Fact>
    Public Sub WithoutItemsItSaysSoAndEnds()
        Assert.Contains(LoadAString(523), Start(PASSPHRASE))
    End Sub

    <Fact>
    Public Sub TheTrialCountsTheDaysAndStopsTheProgramAfterSevenDays()
        Dim plain As String = NewFile("a.txt", "first")
        For Each daysAgo As Integer In {1, 7}
            Dim started As Date = Date.Today.AddDays(-daysAgo)
            File.WriteAllText(TrialFile, FastEncrypt(LoadResString(998) & "<>" & GetCurrVolumeSerialNumber() & "<>" & started.Day & "/" & started.Month & "/" & started.Year & "<>0", timeKeyEncrypt))
            If daysAgo = 1 Then Assert.Contains("you have 6 days remaining", Start(PASSPHRASE, NewFile("day1.txt", "")))
        Next
        Assert.Contains("you have 0 days remaining in your free trial period. Red", Start(PASSPHRASE, plain))
        Assert.Equal("first", File.ReadAllText(plain))
    End Sub

    <Fact>
    Public Sub MoreThanOneMegabyteInTheTrialIsRefused()
        Dim large As String = NewFile("large.bin", New String("x"c, 1024 * 1024 + 1))
        Assert.Contains(LoadAString(534), Start(PASSPHRASE, large))
        Assert.False(File.Exists(large & ".sec"))
    End Sub

    <Fact>
    Public Sub NothingIsEncryptedWhenAnItemLiesInARefusedFolder()
        Dim plain As String = NewFile("a.txt", "first")
        Dim inWindows As String = NewFile("windows/system.ini", "system")
        Assert.Contains(LoadAString(537), Start(PASSPHRASE, plain, inWindows))
        Assert.Equal("first", File.ReadAllText(plain))
    End Sub

    <Fact>
    Public Sub RefusedFoldersAreTheProductsOwnAndThoseOfWindows()
        Assert.True(IsSelfFolder("C:\MelsaNor_MI\my.invisible\up.dat"))
        Assert.True(IsMelsaNorFolder("D:\melsanor program\x.txt"))
        Assert.True(IsMelsaNorFolder("D:\MelsaNorProgram\x.txt"))
        ' There is no Program Files folder here, so nothing lies in it.
        Assert.False(IsProgramFolder(Folder))
    End Sub
End Class
