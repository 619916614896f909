Imports System.Security.Cryptography.MD5CryptoServiceProvider
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading

''' <summary>
''' Gates a file-hiding workflow behind a password. On load it selects the hiding engine held in
''' m_ctrlHMFAx and, in one case, re-registers its own executables on that engine's whitelist.
''' cmdOK_Click then checks the typed password against a digest stored in bp.dat. On a match the
''' password becomes the key material in mypass, and each tab-separated path in szCommandLine is
''' checked and then encrypted to a .sec file that is added to the engine's hidden list; folders are
''' walked by RecurseDirectoryEncrypt through the shared AddFolder_Path field. HiddenFileExists and
''' WhiteApplicationExists scan the engine's two lists so entries are not added twice. The cancel,
''' Escape, close and finishing paths call KillLicense and KillLibraryA before Application.Exit.
''' </summary>
Public Class frmLogin

    ''' <summary>
    ''' Path currently being processed, shared between cmdOK_Click and RecurseDirectoryEncrypt; the
    ''' recursion overwrites it with each subfolder, so after a folder is processed it holds the
    ''' last subdirectory visited, not the starting folder.
    ''' </summary>
    Dim AddFolder_Path As String = ""

#Region " Windows Form Designer generated code "

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Normal
        LoadCaption()
        ' If the engine cannot be selected, nothing else on this form can hide files, so the
        ' application is shut down before the password check is offered.
        If m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF") = False Then
            MessageBox.Show(ModLoadResLicense.LoadAString(311), ModLoadResLicense.LoadAString(311), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Application.Exit()
        End If
        ' When bp.dat exists but its Pwd entry is blank and resource string 514 is also blank, the
        ' whitelist entries are rebuilt and the program exits without showing the login.
        If FileExists(BASE_FOLDER & "bp.dat") Then
            Dim passwd1 As Object
            passwd1 = ReadINI("Security", "Pwd", "", BASE_FOLDER & "bp.dat")
            If Trim(passwd1) = "" And Trim(ModLoadResLicense.LoadAString(514)) = "" Then
                ' removeApp runs before addApp so any existing whitelist entries for the four
                ' executables, including duplicates, are cleared before each is added back once.
                removeApp()
                addApp()
                MsgBox(ModLoadResLicense.LoadAString(533), MsgBoxStyle.Information, "Info")
                Application.Exit()
            End If
        End If
    End Sub

    Private Sub LoadCaption()
        Try
            'caption
            If Trim(ModLoadResLicense.LoadAString(302)) <> "" Then Me.Text = ModLoadResLicense.LoadAString(302)
            If Trim(ModLoadResLicense.LoadAString(501)) <> "" Then lbpass.Text = ModLoadResLicense.LoadAString(501)
            If Trim(ModLoadResLicense.LoadAString(100)) <> "" Then cmdOK.Text = ModLoadResLicense.LoadAString(100)
            If Trim(ModLoadResLicense.LoadAString(101)) <> "" Then cmdCancel.Text = ModLoadResLicense.LoadAString(101)

            'set font
            Dim szArray() As String = New String() {}
            ' Language ids "0804" and "0404" get the size-9 font; every other id, including an
            ' empty one, falls to size 8.
            Select Case szLangid
                Case "0804", "0404"
                    SetFont(Me, DEFAULT_FONTSIZE_9, szArray)
                Case Else
                    SetFont(Me, DEFAULT_FONTSIZE_8, szArray)
            End Select
        Catch myex As Exception
            MessageBox.Show(myex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmLogin_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The Finally makes sure Application.Exit runs even if KillLicense or KillLibraryA throws;
        ' such an exception still propagates after the exit is requested.
        Try
            KillLicense()
            KillLibraryA()
        Finally
            Application.Exit()
        End Try
    End Sub

    Private Sub frmLogin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape on the form follows the same shutdown sequence as Cancel; txtpass_KeyDown handles
        ' Escape separately while the text box has focus.
        If e.KeyCode = Keys.Escape Then
            Try
                KillLicense()
                KillLibraryA()
            Finally
                Application.Exit()
            End Try
        End If
    End Sub

#End Region

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            KillLicense()
            KillLibraryA()
        Finally
            Application.Exit()
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim passwd As String
        Dim aryTemp() As String
        Dim lIdx As Long
        Dim lUBound As Long
        Dim threadA As Thread
        Dim szItem As String

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Without bp.dat there is no stored digest to compare against, so the user is told and
            ' the form stays open.
            If FileExists(BASE_FOLDER & "bp.dat") = False Then
                MessageBox.Show(ModLoadResLicense.LoadAString(513), ModLoadResLicense.LoadAString(309), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                passwd = ReadINI("Security", "Pwd", "", BASE_FOLDER & "bp.dat")

                ' The stored Pwd value is compared with the hex digest of SECRET_KEY followed by
                ' the trimmed password, so leading and trailing spaces typed by the user do not
                ' matter.
                If DigestStrToHexStr(ModEncoder.SECRET_KEY & Trim(txtpass.Text)) = passwd Then
                    ' mypass is the key material that EncryptFile and DecryptFile pass to
                    ' CreateKey, so it must be set before any file is processed.
                    mypass = ModEncoder.SECRET_KEY & Trim(txtpass.Text)
                    sharepass = ModEncoder.SECRET_KEY

                    System.Threading.Thread.Sleep(1000)

                    'enable hide file engine
                    If Me.m_ctrlHMFAx.EnableHiding() = False Then
                        MessageBox.Show("Fail to enable hiding engine.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Application.Exit()
                        Exit Sub
                    End If

                    ' Items are tab-separated, and when there is more than one element the last is
                    ' skipped. For example, "C:\a<tab>C:\b<tab>" splits into "C:\a", "C:\b" and
                    ' "", so UBound is 2 and lUBound is 1, and only the two paths are processed; a
                    ' string with no tab gives one element and lUBound 0.
                    aryTemp = szCommandLine.Split(vbTab)
                    If UBound(aryTemp) = 0 Then
                        lUBound = 0
                    Else
                        lUBound = UBound(aryTemp) - 1
                    End If

                    ' A first pass checks every item before anything is touched: one program,
                    ' Windows, self or MelsaNor folder rejects the whole batch and closes the
                    ' form.
                    For lIdx = 0 To lUBound
                        szItem = Trim(aryTemp(lIdx))
                        If IsProgramFolder(szItem) = True Or IsWindowFolder(szItem) = True Or _
                            IsSelfFolder(szItem) = True Or IsMelsaNorFolder(szItem) = True Then
                            MsgBox(ModLoadResLicense.LoadAString(537), MsgBoxStyle.Exclamation, "Error")
                            Me.Close()
                            Exit Sub
                        End If
                    Next lIdx

                    ' The notice runs on a background thread so it cannot keep the process alive
                    ' after Application.Exit; DoEvents lets the form repaint before the long
                    ' encryption loop starts.
                    threadA = New Thread(AddressOf ShowFrmNotice)
                    threadA.IsBackground = True
                    threadA.Start()
                    Application.DoEvents()

                    For lIdx = 0 To lUBound
                        szItem = Trim(aryTemp(lIdx))
                        ' This repeats the first pass's test, so every item reaching the body has
                        ' already passed it.
                        If IsProgramFolder(szItem) = False And IsWindowFolder(szItem) = False And _
                            IsSelfFolder(szItem) = False And IsMelsaNorFolder(szItem) = False Then
                            AddFolder_Path = szItem
                            ' A folder is handed to RecurseDirectoryEncrypt through
                            ' AddFolder_Path; a single file is encrypted and hidden here.
                            If IsFile(AddFolder_Path) = False Then
                                RecurseDirectoryEncrypt()
                            Else
                                ' If the .sec name is already on the hidden list, encrypting again
                                ' would overwrite it, so the item is skipped with an error.
                                If HiddenFileExists(szItem & ".sec") = True Then
                                    MessageBox.Show(ModLoadResLicense.LoadAString(321), ModLoadResLicense.LoadAString(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    If EncryptFile(AddFolder_Path) = True Then
                                        ' When the .sec file cannot be hidden, DecryptFile writes
                                        ' the plain file back from it, and both failures are
                                        ' reported separately.
                                        If m_ctrlHMFAx.AddItem(szItem & ".sec", True) = False Then
                                            If DecryptFile(AddFolder_Path & ".sec") = False Then
                                                MessageBox.Show("Fail to decrypt file name : [" & szItem & ".sec].", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End If
                                            MessageBox.Show("Fail to hide file name : [" & szItem & ".sec].", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End If
                                    Else
                                        MessageBox.Show(ModLoadResLicense.LoadAString(320), ModLoadResLicense.LoadAString(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                End If
                            End If
                        End If
                    Next lIdx
                    ' boolProgress is set on both the success path and the error path below, so
                    ' code that reads this shared flag sees it in either case.
                    boolProgress = True
                    Application.DoEvents()

                    KillLicense()
                    KillLibraryA()
                    Application.Exit()
                Else
                    MessageBox.Show(ModLoadResLicense.LoadAString(514), ModLoadResLicense.LoadAString(308), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtpass.Text = ""
                    txtpass.Focus()
                End If
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch myex As Exception
            ' Any exception ends the run: the message is shown and the same shutdown sequence as a
            ' normal finish follows.
            MsgBox(myex.Message)
            boolProgress = True
            Application.DoEvents()
            KillLicense()
            KillLibraryA()
            Application.Exit()
        End Try
    End Sub

    Private Sub txtpass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtpass.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter acts like the OK button; the handler ignores its sender and event arguments,
            ' so passing Nothing is harmless.
            Call cmdOK_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            KillLicense()
            KillLibraryA()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' The key comes from mypass and the IV from a fixed phrase, and the output is written next to
    ''' the input with ".sec" appended. Exceptions from EncryptOrDecryptFile propagate to the
    ''' caller; otherwise the result is True.
    ''' </summary>
    Private Function EncryptFile(ByVal szFile As String) As Boolean
        Dim myKey() As Byte
        Dim myIV() As Byte
        Dim cCrypt As New clsEncDec
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        myKey = cCrypt.CreateKey(mypass)
        myIV = cCrypt.CreateIV("YOUR_IV_PASSPHRASE")
        cCrypt.EncryptOrDecryptFile(szFile, szFile & ".sec", myKey, myIV, clsEncDec.CryptoAction.ActionEncrypt)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' Returns False without doing anything when the .sec file is missing.
    ''' </summary>
    Private Function DecryptFile(ByVal szFile As String) As Boolean
        Dim myKey() As Byte
        Dim myIV() As Byte
        Dim cCrypt As New clsEncDec
        If FileExists(szFile) = False Then
            Return False
        Else
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            myKey = cCrypt.CreateKey(mypass)
            myIV = cCrypt.CreateIV("YOUR_IV_PASSPHRASE")
            ' The output name drops the last four characters, for example "C:\doc.txt.sec" becomes
            ' "C:\doc.txt", so the input is expected to end in ".sec".
            cCrypt.EncryptOrDecryptFile(szFile, Strings.Left(szFile, Len(szFile) - 4), myKey, myIV, clsEncDec.CryptoAction.ActionDecrypt)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Return True
        End If
    End Function

    ''' <summary>
    ''' Files in the folder are encrypted and hidden first, then the folder itself is hidden, and
    ''' after that each subdirectory is processed the same way; depth is limited only by the
    ''' directory tree.
    ''' </summary>
    Private Sub RecurseDirectoryEncrypt()
        Dim files As System.IO.FileInfo()

        Dim CurrentDir As New System.IO.DirectoryInfo(AddFolder_Path)
        files = CurrentDir.GetFiles("*.*")

        Dim allFile As System.IO.FileInfo
        For Each allFile In files
            ' Names already ending in ".sec", in any case, are skipped so encrypted output is not
            ' encrypted again.
            If LCase(Strings.Right(allFile.FullName, 4)) <> ".sec" Then
                If HiddenFileExists(allFile.FullName & ".sec") = True Then
                    MessageBox.Show(ModLoadResLicense.LoadAString(321), ModLoadResLicense.LoadAString(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    If EncryptFile(allFile.FullName) = True Then
                        ' Unlike cmdOK_Click, a failure to hide here is only reported; the .sec
                        ' file is not decrypted back.
                        If m_ctrlHMFAx.AddItem(allFile.FullName & ".sec", True) = True Then
                        Else
                            MessageBox.Show("Fail to hide file name : [" & allFile.FullName & ".sec].", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        MessageBox.Show(ModLoadResLicense.LoadAString(320), ModLoadResLicense.LoadAString(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        Next allFile
        If m_ctrlHMFAx.AddItem(AddFolder_Path, True) = True Then
        Else
            MessageBox.Show("Fail to hide folder name : [" & AddFolder_Path & "].", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Dim strFolder As String
        Dim nFolderCtr As Integer
        Dim files1() As String

        'First get a list of Folders in the current directory:
        files1 = System.IO.Directory.GetDirectories(AddFolder_Path)

        'Then, for each folder, recurse:
        For nFolderCtr = 0 To files1.Length - 1
            strFolder = files1(nFolderCtr)
            AddFolder_Path = strFolder
            RecurseDirectoryEncrypt()
        Next
    End Sub

    ''' <summary>
    ''' Linear, case-insensitive scan of the hidden list. An entry counts only when both GetItemFile
    ''' and GetItemState return True, and because And is used rather than AndAlso, both are called
    ''' for every index.
    ''' </summary>
    Private Function HiddenFileExists(ByVal szFile As String) As Boolean
        Dim lIdx As Long
        Dim sFullPath As String
        Dim bState As Boolean

        HiddenFileExists = False
        For lIdx = 0 To m_ctrlHMFAx.Count - 1
            If m_ctrlHMFAx.GetItemFile(CInt(lIdx), sFullPath) And m_ctrlHMFAx.GetItemState(CInt(lIdx), bState) Then
                If LCase(sFullPath) = LCase(szFile) Then
                    HiddenFileExists = True
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Whitelists the four executables and hides the support files plus Trial2Path; each entry is
    ''' added only if it is not already present, and AddItem failures are not reported.
    ''' </summary>
    Private Sub HideAllFiles()
        Dim szFile As String

        'enable hiding
        m_ctrlHMFAx.EnableHiding()

        szFile = BASE_FOLDER & "Launcher.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

        szFile = BASE_FOLDER & "HideFile.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

        szFile = BASE_FOLDER & "Preinstall.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

        szFile = BASE_FOLDER & "Uninstall.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

        szFile = BASE_FOLDER & "langfile0409.resx"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "lic0409.resx"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "skincrafter.net-vs2003.dll"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "cswipe1.dll"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "bp.dat"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "up.dat"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = Trial2Path
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the entries for the six support files from the hidden list, one pass per name.
    ''' lCount is read once before the passes, and names are matched with a plain = instead of the
    ''' LCase comparison used elsewhere.
    ''' </summary>
    Private Sub UnhideFiles()
        Dim szFile As String
        Dim lIdx As Long
        Dim lCount As Long

        'enable hiding
        m_ctrlHMFAx.EnableHiding()
        lCount = m_ctrlHMFAx.Count

        For lIdx = 0 To lCount - 1
            If m_ctrlHMFAx.GetItemFile(CInt(lIdx), szFile) Then
                If szFile = BASE_FOLDER & "langfile0409.resx" Then
                    m_ctrlHMFAx.RemoveAt(CInt(lIdx))
                End If
            End If
        Next

        For lIdx = 0 To lCount - 1
            If m_ctrlHMFAx.GetItemFile(CInt(lIdx), szFile) Then
                If szFile = BASE_FOLDER & "lic0409.resx" Then
                    m_ctrlHMFAx.RemoveAt(CInt(lIdx))
                End If
            End If
        Next

        For lIdx = 0 To lCount - 1
            If m_ctrlHMFAx.GetItemFile(CInt(lIdx), szFile) Then
                If szFile = BASE_FOLDER & "skincrafter.net-vs2003.dll" Then
                    m_ctrlHMFAx.RemoveAt(CInt(lIdx))
                End If
            End If
        Next

        For lIdx = 0 To lCount - 1
            If m_ctrlHMFAx.GetItemFile(CInt(lIdx), szFile) Then
                If szFile = BASE_FOLDER & "cswipe1.dll" Then
                    m_ctrlHMFAx.RemoveAt(CInt(lIdx))
                End If
            End If
        Next

        For lIdx = 0 To lCount - 1
            If m_ctrlHMFAx.GetItemFile(CInt(lIdx), szFile) Then
                If szFile = BASE_FOLDER & "bp.dat" Then
                    m_ctrlHMFAx.RemoveAt(CInt(lIdx))
                End If
            End If
        Next

        For lIdx = 0 To lCount - 1
            If m_ctrlHMFAx.GetItemFile(CInt(lIdx), szFile) Then
                If szFile = BASE_FOLDER & "up.dat" Then
                    m_ctrlHMFAx.RemoveAt(CInt(lIdx))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hides the same six support files as HideAllFiles, but without the whitelist entries or
    ''' Trial2Path.
    ''' </summary>
    Private Sub hideFiles()
        Dim szFile As String

        'enable hiding
        m_ctrlHMFAx.EnableHiding()

        szFile = BASE_FOLDER & "langfile0409.resx"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "lic0409.resx"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "skincrafter.net-vs2003.dll"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "cswipe1.dll"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "bp.dat"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If

        szFile = BASE_FOLDER & "up.dat"
        If HiddenFileExists(szFile) = False Then
            If m_ctrlHMFAx.AddItem(szFile, True) = True Then
            End If
        End If


    End Sub

    Private Sub removeApp()
        Dim blnFound As Boolean
        Dim lIdx As Long
        Dim lAppListCount As Long
        Dim szFullPath As String
        Dim szApp As String

        blnFound = False
        m_ctrlHMFAx.EnableHiding()

        ' The whitelist count is read once, before any removal, and that value bounds every For
        ' loop below.
        lAppListCount = m_ctrlHMFAx.GetWhiteAppListCount()
        szApp = BASE_FOLDER & "Launcher.exe"
        ' Each pass removes the first matching entry and the Do repeats while
        ' WhiteApplicationExists still finds the path, so duplicate entries are all removed.
        Do
            If WhiteApplicationExists(szApp) = True Then
                For lIdx = 0 To lAppListCount - 1
                    If m_ctrlHMFAx.GetWhiteAppListItem(lIdx, szFullPath) = True Then
                        If LCase(szFullPath) = LCase(szApp) Then
                            m_ctrlHMFAx.RemoveWhiteAppListItem(lIdx)
                            Exit For
                        End If
                    End If
                Next lIdx
            Else
                Exit Do
            End If
        Loop


        szApp = BASE_FOLDER & "HideFile.exe"
        Do
            If WhiteApplicationExists(szApp) = True Then
                For lIdx = 0 To lAppListCount - 1
                    If m_ctrlHMFAx.GetWhiteAppListItem(lIdx, szFullPath) = True Then
                        If LCase(szFullPath) = LCase(szApp) Then
                            m_ctrlHMFAx.RemoveWhiteAppListItem(lIdx)
                            Exit For
                        End If
                    End If
                Next lIdx
            Else
                Exit Do
            End If
        Loop


        szApp = BASE_FOLDER & "Preinstall.exe"
        Do
            If WhiteApplicationExists(szApp) = True Then
                For lIdx = 0 To lAppListCount - 1
                    If m_ctrlHMFAx.GetWhiteAppListItem(lIdx, szFullPath) = True Then
                        If LCase(szFullPath) = LCase(szApp) Then
                            m_ctrlHMFAx.RemoveWhiteAppListItem(lIdx)
                            Exit For
                        End If
                    End If
                Next lIdx
            Else
                Exit Do
            End If
        Loop

        szApp = BASE_FOLDER & "Uninstall.exe"
        Do
            If WhiteApplicationExists(szApp) = True Then
                For lIdx = 0 To lAppListCount - 1
                    If m_ctrlHMFAx.GetWhiteAppListItem(lIdx, szFullPath) = True Then
                        If LCase(szFullPath) = LCase(szApp) Then
                            m_ctrlHMFAx.RemoveWhiteAppListItem(lIdx)
                            Exit For
                        End If
                    End If
                Next lIdx
            Else
                Exit Do
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Adds each of the four executables to the whitelist only if it is not already present, so
    ''' running it twice leaves one entry per file.
    ''' </summary>
    Private Sub addApp()
        Dim szFile As String

        'enable hiding
        m_ctrlHMFAx.EnableHiding()

        szFile = BASE_FOLDER & "Launcher.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

        szFile = BASE_FOLDER & "HideFile.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

        szFile = BASE_FOLDER & "Preinstall.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

        szFile = BASE_FOLDER & "Uninstall.exe"
        If WhiteApplicationExists(szFile) = False Then
            m_ctrlHMFAx.AddWhiteAppListItem(szFile)
        End If

    End Sub

    ''' <summary>
    ''' Linear, case-insensitive scan of the whitelist; an index counts only when
    ''' GetWhiteAppListItem returns True, and the loop stops at the first match.
    ''' </summary>
    Private Function WhiteApplicationExists(ByVal szApp As String) As Boolean
        Dim lIdx As Long
        Dim lAppListCount As Long
        Dim szFullPath As String

        WhiteApplicationExists = False
        lAppListCount = m_ctrlHMFAx.GetWhiteAppListCount()
        For lIdx = 0 To lAppListCount - 1
            If m_ctrlHMFAx.GetWhiteAppListItem(lIdx, szFullPath) = True Then
                If LCase(szFullPath) = LCase(szApp) Then
                    WhiteApplicationExists = True
                    Exit For
                End If
            End If
        Next lIdx
    End Function
End Class
