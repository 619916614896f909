Imports Microsoft.Win32

Public Class PostinstallTests
    Private Const PASSPHRASE As String = "uninstall1"
    Private Const LINK As String = "C:\Users\Public\Desktop\Launch MelsaNor my.invisible.lnk"
    Private Const WINDOWS_KEY As String = "Software\Microsoft\Windows\CurrentVersion\"
    Private Shared ReadOnly RegistryFolder As String = Path.Combine(Path.GetTempPath(), "postinstall-registry-" & Guid.NewGuid().ToString("n"))
    Private ReadOnly Work As New WorkingFolder()
    Private ReadOnly ProductFiles As String() = {"up.dat", "bp.dat", "hotkey.exe", "cswipe1.dll", "Launcher.exe", "HideFile.exe", "Preinstall.exe", "sttpdmd.dat", "HMFAx.dll"}

    Public Sub New()
        ' BASE_FOLDER and the common desktop are plain files of the working folder; Mono keeps the
        ' registry in files.
        Environment.CurrentDirectory = Work.Folder
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Work.Folder)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", RegistryFolder)
        For Each name As String In ProductFiles
            File.WriteAllText(Work.Product(name), "")
        Next
        File.WriteAllText(Work.Product("up.dat"), DigestStrToHexStr(SECRET_KEY & PASSPHRASE) & vbCrLf)
        Work.NewFile(LINK, "")
        Registry.LocalMachine.CreateSubKey(WINDOWS_KEY & "Uninstall\my.invisible").Close()
        Registry.LocalMachine.CreateSubKey(WINDOWS_KEY & "RunOnce").Close()
    End Sub

    ''' <summary>
    ''' Runs the uninstaller, the engine hiding each file given.
    ''' </summary>
    Private Sub Start(ByVal user As FormUser, ByVal ParamArray hidden() As String)
        user.Run(Sub()
                     Dim engine As New AxHMFAxLib.AxHideMyFoldersAx()
                     For Each item As String In hidden
                         engine.AddItem(item, True)
                     Next
                     ModPostinstall.Main()
                 End Sub)
    End Sub

    Private Shared Sub Apply(ByVal f As frmChangePass, ByVal passphrase As String)
        f.txtpass2.Text = passphrase
        f.cmdApply.PerformClick()
    End Sub

    <Fact>
    Public Sub TheRightPassphraseUninstallsUpToTheRestartRequest()
        ' In stealth mode the desktop link is hidden too, so 8 hidden items are allowed.
        File.WriteAllText(Work.Product("setting.xml"), File.ReadAllText(Work.Product("setting.xml")).Replace("<Stealth>0", "<Stealth>1"))
        Dim own As String() = {"bp.dat", "up.dat", "langfile0409.resx", "lic0409.resx", "cswipe1.dll"}.Select(Function(name) BASE_FOLDER & name).Concat({LINK}).ToArray()
        Dim users As String() = {Work.NewFile("user1.txt", ""), Work.NewFile("user2.txt", "")}
        Dim user As New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Apply(f, PASSPHRASE))
        Start(user, own.Take(3).Concat(users).Concat(own.Skip(3)).ToArray())

        ' The tool that unregisters the engine can't start here, so the uninstallation stops there.
        Assert.Equal(2, user.Messages.Count)
        Assert.StartsWith("Error:", user.Messages(0))
        Assert.Equal("Abnormal program termination. Installer exit now.", user.Messages(1))
        Assert.Equal(String.Concat(users.Select(Function(item) "I" & vbTab & "1" & vbTab & item & vbLf)), Work.HiddenItems())
        Assert.True(ProductFiles.Select(AddressOf Work.Product).All(AddressOf File.Exists))
        Assert.NotNull(Registry.LocalMachine.OpenSubKey(WINDOWS_KEY & "Uninstall\my.invisible"))

        ' Without the engine's file there is nothing to unregister.
        File.Delete(Work.Product("HMFAx.dll"))
        user = New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Apply(f, PASSPHRASE))
        Start(user)

        Assert.Equal(1, user.Messages.Count)
        Assert.StartsWith("MelsaNor my.invisible requires system need to restart", user.Messages(0))
        Assert.Empty(ProductFiles.Concat({"setting.xml", "langfile0409.resx", "lic0409.resx"}).Select(AddressOf Work.Product).Where(AddressOf File.Exists))
        Assert.False(File.Exists(LINK))
        Assert.Null(Registry.LocalMachine.OpenSubKey(WINDOWS_KEY & "Uninstall\my.invisible"))
        Assert.Equal("C:\CleanTrack.exe", Registry.LocalMachine.OpenSubKey(WINDOWS_KEY & "RunOnce").GetValue("my.invisible"))
    End Sub

    <Fact>
    Public Sub ShortOrWrongPassphrasesAndTooManyHiddenItemsAreRefused()
        Dim cleared As String = Nothing
        Dim user As New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Apply(f, "short"))
        user.OnForm(Of frmChangePass)(Sub(f) Apply(f, "wrongpass1"))
        user.OnForm(Of frmChangePass)(Sub(f)
                                          cleared = f.txtpass2.Text
                                          Apply(f, PASSPHRASE)
                                      End Sub)
        Start(user, Enumerable.Range(1, 8).Select(Function(i) Work.NewFile("user" & i & ".txt", "")).ToArray())

        Assert.Equal(3, user.Messages.Count)
        Assert.Contains("too short", user.Messages(0))
        Assert.StartsWith("Wrong Passphrase", user.Messages(1))
        Assert.Equal("", cleared)
        Assert.Contains("You must unhide all files", user.Messages(2))
        Assert.True(ProductFiles.Select(AddressOf Work.Product).All(AddressOf File.Exists))
        Assert.NotNull(Registry.LocalMachine.OpenSubKey(WINDOWS_KEY & "Uninstall\my.invisible"))
    End Sub
End Class
