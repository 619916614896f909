Public Class MelsaNorTests
    Private Const PASSPHRASE As String = "secretpass"
    Private ReadOnly Work As New WorkingFolder()

    Public Sub New()
        File.WriteAllText(Work.Product("bp.dat"), "[Security]" & vbCrLf & "Pwd=" & DigestStrToHexStr(SECRET_KEY & PASSPHRASE) & vbCrLf)
        ' The expected messages, from the same string table.
        BASE_FOLDER = WorkingFolder.Bin & "/"
        szLangid = "0409"
        InitLibraryA()
    End Sub

    Private Function Start(ByVal passphrases As String, ByVal ParamArray items() As String) As String
        Return Work.Start(items, "PASSPHRASES=" & passphrases, "WINDIR=" & Path.Combine(Work.Folder, "windows"))
    End Function

    <Fact>
    Public Sub EncryptsAndHidesTheGivenFileAndFolderAfterTheTrialWindowAndThePassphrase()
        Dim plain As String = Work.NewFile("a.txt", "first")
        Dim inSubfolder As String = Work.NewFile("docs/sub/b.txt", "second")

        Dim output As String = Start("wrongpass1|" & PASSPHRASE, plain, Path.Combine(Work.Folder, "docs"))

        Assert.Contains("you have 7 days remaining in your free trial period. Black", output)
        Assert.Contains(LoadAString(514), output)
        For Each item As String In {plain, inSubfolder}
            Assert.False(File.Exists(item))
            Assert.Contains(vbTab & item & ".sec", Work.HiddenItems())
        Next
        Assert.Contains(vbTab & Path.Combine(Work.Folder, "docs/sub") & vbLf, Work.HiddenItems())
        Assert.NotEqual("first", File.ReadAllText(plain & ".sec"))
        Dim crypt As New clsEncDec()
        crypt.EncryptOrDecryptFile(plain & ".sec", plain, crypt.CreateKey(SECRET_KEY & PASSPHRASE), crypt.CreateIV("YOUR_IV_PASSPHRASE"), clsEncDec.CryptoAction.ActionDecrypt)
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
        Dim plain As String = Work.NewFile("a.txt", "first")
        For Each daysAgo As Integer In {1, 7}
            Dim started As Date = Date.Today.AddDays(-daysAgo)
            File.WriteAllText(WorkingFolder.TrialFile, FastEncrypt(LoadResString(998) & "<>" & GetCurrVolumeSerialNumber() & "<>" & started.Day & "/" & started.Month & "/" & started.Year & "<>0", timeKeyEncrypt))
            If daysAgo = 1 Then Assert.Contains("you have 6 days remaining", Start(PASSPHRASE, Work.NewFile("day1.txt", "")))
        Next
        Assert.Contains("you have 0 days remaining in your free trial period. Red", Start(PASSPHRASE, plain))
        Assert.Equal("first", File.ReadAllText(plain))
    End Sub

    <Fact>
    Public Sub MoreThanOneMegabyteInTheTrialIsRefused()
        Dim large As String = Work.NewFile("large.bin", New String("x"c, 1024 * 1024 + 1))
        Assert.Contains(LoadAString(534), Start(PASSPHRASE, large))
        Assert.False(File.Exists(large & ".sec"))
    End Sub

    <Fact>
    Public Sub NothingIsEncryptedWhenAnItemLiesInARefusedFolder()
        Dim plain As String = Work.NewFile("a.txt", "first")
        Dim inWindows As String = Work.NewFile("windows/system.ini", "system")
        Assert.Contains(LoadAString(537), Start(PASSPHRASE, plain, inWindows))
        Assert.Equal("first", File.ReadAllText(plain))
    End Sub

    <Fact>
    Public Sub TextHiddenInAPictureIsReadBackAndAMissingPictureIsReported()
        Dim picture As String = Work.NewFile("picture.bmp", New String("p"c, 200))
        Dim marked As String = Path.Combine(Work.Folder, "marked.bmp")
        Dim missing As String = Path.Combine(Work.Folder, "missing.bmp")
        Dim read As String = Nothing
        Dim user As New FormUser()
        user.Run(Sub()
                     HideTextToPic(picture, marked, "0006" & ChrW(233) & "abcdef")
                     read = GetTextFromPic(marked)
                     HideTextToPic(missing, marked, "0006")
                     GetTextFromPic(missing)
                 End Sub)

        Assert.Equal("0006" & ChrW(233) & "ab", read)
        Assert.Equal(3, user.Messages.Count)
        Assert.Contains("missing.bmp", user.Messages(1))
        Assert.Contains("missing.bmp", user.Messages(2))
    End Sub

    <Fact>
    Public Sub RefusedFoldersAreTheProductsOwnAndThoseOfWindows()
        Assert.True(IsSelfFolder("C:\MelsaNor_MI\my.invisible\up.dat"))
        Assert.True(IsMelsaNorFolder("D:\melsanor program\x.txt"))
        Assert.True(IsMelsaNorFolder("D:\MelsaNorProgram\x.txt"))
        ' There is no Program Files folder here, so nothing lies in it.
        Assert.False(IsProgramFolder(Work.Folder))
    End Sub
End Class
