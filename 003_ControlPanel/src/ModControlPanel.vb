Module ModControlPanel
    ''' <summary>
    ''' The common desktop folder, worked out as the uninstaller does.
    ''' </summary>
    Public ReadOnly Property gszDesktop As String
        Get
            If Environment.OSVersion.Version.Major > 5 Then Return "C:\Users\Public\Desktop"
            Return Replace(Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory), "Application Data", "Desktop", 1, -1, CompareMethod.Text)
        End Get
    End Property

    ''' <summary>
    ''' Opens the dialog that the command line names: /passphrase, /settings, or else the trial
    ''' reminder for the items to hide. The program ends when its last window closes.
    ''' </summary>
    <STAThread()>
    Public Sub Main(ByVal args() As String)
        szLangid = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Language", "0409")
        szCharset = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Charset", "0")
        InitLicense()
        InitLibraryA()
        szUserName = "User"
        boolTrial = True
        Dim frm As Form
        Select Case LCase(Join(args))
            Case "/passphrase"
                frm = New frmChangePass()
            Case "/settings"
                frm = New frmSettings()
            Case Else
                szCommandLine = Replace(Trim(Replace(Environment.CommandLine, Application.ExecutablePath, "", , , CompareMethod.Text)), ControlChars.Quote, "")
                frm = New frmreminder()
        End Select
        frm.Show()
        AddHandler Application.Idle, AddressOf ExitWithLastWindow
        Application.Run()
        RemoveHandler Application.Idle, AddressOf ExitWithLastWindow
    End Sub

    Private Sub ExitWithLastWindow(ByVal sender As Object, ByVal e As EventArgs)
        If Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible) Then Application.Exit()
    End Sub
End Module
