Imports System.Security.Cryptography
Imports System.Text

Public Class PreinstallTests
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "preinstall-" & Guid.NewGuid().ToString("n"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        BASE_FOLDER = Folder & "/"
    End Sub

    Private Shared Function Md5Hex(ByVal text As String) As String
        Return String.Concat(MD5.Create().ComputeHash(Encoding.Default.GetBytes(text)).Select(Function(b) b.ToString("x2")))
    End Function

    Private Shared Sub Apply(ByVal f As frmChangePass, ByVal passphrase As String, ByVal confirmation As String)
        f.txtpass2.Text = passphrase
        f.txtpass3.Text = confirmation
        f.cmdApply.PerformClick()
    End Sub

    Private Shared Sub Press(ByVal target As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' Shows the passphrase window as Main does once the hiding engine is registered.
    ''' </summary>
    Private Shared Sub ShowPassphraseWindow()
        Call New frmChangePass().Show()
        Application.Run()
    End Sub

    <Fact>
    Public Sub ApplyWritesTheHashOfTheSecretKeyAndPassphraseToUpDat()
        Dim user As New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Apply(f, "longpass1", "longpass1"))
        user.Run(AddressOf ShowPassphraseWindow)

        Assert.Equal({"Uninstallation passphrase has been set."}, user.Messages)
        Assert.Equal(Md5Hex(SECRET_KEY & "longpass1"), File.ReadAllText(BASE_FOLDER & "up.dat").Trim())
    End Sub

    <Fact>
    Public Sub MainStopsBeforeThePassphraseWhenTheEngineCannotBeRegistered()
        ' The registration tool is not in the product folder, so it can't start.
        Dim user As New FormUser()
        user.Run(Sub()
                     ModGeneral.Main()
                     ' Each of Main's two Application.Exit calls ends a message loop of this thread.
                     Application.Run()
                     Application.Run()
                 End Sub, 20)

        Assert.Equal(2, user.Messages.Count)
        Assert.StartsWith("Error:", user.Messages(0))
        Assert.Equal("Abnormal program termination. Installer exit now.", user.Messages(1))
        Assert.False(File.Exists(BASE_FOLDER & "up.dat"))
    End Sub

    <Fact>
    Public Sub ApplyRefusesShortAndUnequalPassphrasesAndEscapeExits()
        Dim user As New FormUser()
        user.OnForm(Of frmChangePass)(Sub(f) Apply(f, "short", "short"))
        user.OnForm(Of frmChangePass)(Sub(f) Apply(f, "longpass1", "longpass2"))
        user.OnForm(Of frmChangePass)(Sub(f) Press(f.txtpass3, Keys.Escape))
        user.Run(AddressOf ShowPassphraseWindow)

        Assert.Equal(2, user.Messages.Count)
        Assert.Contains("too short", user.Messages(0))
        Assert.Contains("not correct", user.Messages(1))
        Assert.False(File.Exists(BASE_FOLDER & "up.dat"))
    End Sub
End Class
