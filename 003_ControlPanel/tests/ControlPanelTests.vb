Public Class ControlPanelTests
    Private Const PASSPHRASE As String = "passphrase-a"
    Private Const LINK As String = "C:\Users\Public\Desktop\Launch MelsaNor my.invisible.lnk"
    Private ReadOnly Work As New WorkingFolder()

    Public Sub New()
        ' BASE_FOLDER and the common desktop are plain files of the working folder.
        Environment.CurrentDirectory = Work.Folder
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Work.Folder)
        ' Product code runs on the UI thread only, as Mono's forms need.
        Call New FormUser().Run(Sub()
                                    WriteINI("Security", "Pwd", DigestStrToHexStr(SECRET_KEY & PASSPHRASE), BASE_FOLDER & "bp.dat")
                                    szLangid = "0409"
                                    InitLibraryA()
                                    InitLicense()
                                End Sub)
    End Sub

    ''' <summary>
    ''' Runs Main with the switch, the engine hiding a new file for each name given.
    ''' </summary>
    Private Sub Start(ByVal user As FormUser, ByVal switch As String, ByVal ParamArray hidden() As String)
        user.Run(Sub()
                     Dim engine As New AxHMFAxLib.AxHideMyFoldersAx()
                     For Each name As String In hidden
                         engine.AddItem(Work.NewFile(name, ""), True)
                     Next
                     ModControlPanel.Main({switch})
                 End Sub)
    End Sub

    Private Shared Sub Change(ByVal f As frmChangePass, ByVal current As String, ByVal passphrase As String, ByVal confirmation As String)
        f.txtpass1.Text = current
        f.txtpass2.Text = passphrase
        f.txtpass3.Text = confirmation
        f.cmdApply.PerformClick()
    End Sub

    Private Shared Sub Choose(ByVal f As frmSettings, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, Optional ByVal mode As Integer = 0)
        For Each pair In {Tuple.Create(f.cbHotkey1, key1), Tuple.Create(f.cbHotkey2, key2), Tuple.Create(f.cbHotkey3, key3)}
            pair.Item1.SelectedIndex = pair.Item1.Items.IndexOf(pair.Item2)
        Next
        f.cbMode.SelectedIndex = mode
        f.cmdApply.PerformClick()
    End Sub

    Private Function StoredPassphrase() As String
        Return ReadINI("Security", "Pwd", "", BASE_FOLDER & "bp.dat")
    End Function

    <Fact>
    Public Sub PassphraseChangesThePassphraseAfterConfirmation()
        Dim user As New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Change(f, PASSPHRASE, "passphrase-b", "passphrase-b"))
        Start(user, "/passphrase")

        Assert.Equal({Replace(LoadAString(530), "%username", "User"), Replace(LoadAString(512), "%username", "User")}, user.Messages)
        Assert.Equal(DigestStrToHexStr(SECRET_KEY & "passphrase-b"), StoredPassphrase())
    End Sub

    <Fact>
    Public Sub PassphraseRefusesWithHiddenItemsShortUnequalOrWrongPassphrases()
        Dim stored As String = StoredPassphrase()
        Dim user As New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Change(f, PASSPHRASE, "passphrase-b", "passphrase-b"))
        Start(user, "/passphrase", Enumerable.Range(1, 8).Select(Function(i) "hidden" & i).ToArray())
        Assert.Equal(1, user.Messages.Count)
        Assert.Contains("You must unhide all files", user.Messages(0))

        ' In stealth mode the desktop link is hidden too, so one more item is allowed.
        File.WriteAllText(Work.Product("setting.xml"), File.ReadAllText(Work.Product("setting.xml")).Replace("<Stealth>0", "<Stealth>1"))
        user = New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Change(f, PASSPHRASE, "short", "short"))
        user.OnForm(Of frmChangePass)(Sub(f) Change(f, PASSPHRASE, "passphrase-b", "passphrase-c"))
        user.OnForm(Of frmChangePass)(Sub(f) Change(f, "passphrase-x", "passphrase-b", "passphrase-b"))
        user.OnForm(Of frmChangePass)(Sub(f) f.cmdCancel.PerformClick())
        Start(user, "/passphrase")
        Dim question As String = Replace(LoadAString(530), "%username", "User")
        Assert.Equal({question, LoadAString(506), question, LoadAString(508), question, LoadAString(509)}, user.Messages)
        Assert.Equal(stored, StoredPassphrase())
    End Sub

    <Fact>
    Public Sub SettingsWritesTheKeysAndModeAndHidesTheDesktopLinkInStealthModeOnly()
        Dim original As String = File.ReadAllText(Work.Product("setting.xml"))
        Work.NewFile(LINK, "")
        Dim shown As String = ""
        Dim user As New FormUser()
        user.OnForm(Of frmSettings)(Sub(f)
                                        shown = String.Join(" ", f.cbHotkey1.Text, f.cbHotkey2.Text, f.cbHotkey3.Text, f.cbMode.Text)
                                        Choose(f, "CTRL", "F7", "", 1)
                                    End Sub)
        Start(user, "/settings")

        Assert.Equal("WIN F5  NORMAL", shown)
        Assert.Equal({LoadAString(522)}, user.Messages)
        Assert.Equal(original.Replace(">WIN<", ">CTRL<").Replace(">F5<", ">F7<").Replace("<Stealth>0", "<Stealth>1"), File.ReadAllText(Work.Product("setting.xml")))
        Assert.Contains(vbTab & LINK, Work.HiddenItems())

        Start(New FormUser().OnForm(Of frmSettings)(Sub(f) Choose(f, "ALT", "SHIFT", "K")), "/settings")
        Assert.Contains("<Hotkey1>ALT</Hotkey1>", File.ReadAllText(Work.Product("setting.xml")))
        Assert.Contains("<Hotkey3>K</Hotkey3>", File.ReadAllText(Work.Product("setting.xml")))
        Assert.Contains("<Stealth>0</Stealth>", File.ReadAllText(Work.Product("setting.xml")))
        Assert.DoesNotContain(LINK, Work.HiddenItems())

        ' Shorter keys leave nothing of the longer file behind.
        Start(New FormUser().OnForm(Of frmSettings)(Sub(f) Choose(f, "ALT", "F5", "")), "/settings")
        Assert.Equal(original.Replace(">WIN<", ">ALT<"), File.ReadAllText(Work.Product("setting.xml")))
    End Sub

    <Fact>
    Public Sub SettingsRefusesMissingRepeatedAndReservedHotkeys()
        Dim original As String = File.ReadAllText(Work.Product("setting.xml"))
        Dim user As New FormUser()
        For Each keys As String() In {({"", "F5", ""}), ({"WIN", "", ""}), ({"CTRL", "CTRL", ""}), ({"CTRL", "F7", "F7"}), ({"CTRL", "F7", "CTRL"}), ({"CTRL", "ALT", ""}), ({"WIN", "B", ""})}
            user.OnForm(Of frmSettings)(Sub(f) Choose(f, keys(0), keys(1), keys(2)))
        Next
        user.OnForm(Of frmSettings)(Sub(f) f.cmdCancel.PerformClick())
        Start(user, "/settings")

        Assert.Equal(Enumerable.Range(515, 7).Select(Function(id) LoadAString(id)), user.Messages)
        Assert.Equal(original, File.ReadAllText(Work.Product("setting.xml")))
    End Sub

    <Fact>
    Public Sub ReminderShowsTheDaysLeftAndContinueTrialHidesTheItems()
        Dim plain As String = Work.NewFile("a.txt", "first")
        Dim output As String = Work.Start({plain}, "BUTTON=cmdTesting", "PASSPHRASE=" & PASSPHRASE)
        Assert.Contains("You have 7 days remaining in your free trial period. Black True", output)
        Assert.False(File.Exists(plain))
        Assert.Contains(vbTab & plain & ".sec", Work.HiddenItems())
    End Sub

    <Fact>
    Public Sub ReminderFindsNoLicenceKeyAndNoPurchaseAddress()
        Assert.Contains("No USB licence key is found", Work.Start({}, "BUTTON=cmdKey"))
        Assert.Contains(LoadLicString(515), Work.Start({}, "BUTTON=cmdBuy"))
    End Sub

    <Fact>
    Public Sub AfterTheTrialContinueTrialIsDisabled()
        Dim started As Date = Date.Today.AddDays(-7)
        Call New FormUser().Run(Sub() File.WriteAllText(WorkingFolder.TrialFile, FastEncrypt(LoadResString(998) & "<>" & GetCurrVolumeSerialNumber() & "<>" & started.Day & "/" & started.Month & "/" & started.Year & "<>0", timeKeyEncrypt)))
        Assert.Contains("You have 0 days remaining in your free trial period. Red False", Work.Start({}, "BUTTON=cmdExit"))
    End Sub
End Class
