Public Class frmSettings

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer

    Private Const SYNCHRONIZE = &H100000
    Private Const PROCESS_TERMINATE = &H1

    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Const WM_CLOSE = &H10

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadCaption()
        Call GetCurrentSetting()
    End Sub
    Private Sub LoadCaption()

        'caption information
        On Error Resume Next

        ' Each resource string replaces the designer text only when it is not blank. In trial mode
        ' a second string is appended to the caption.
        If boolTrial = True Then
            If Trim(LoadAString(302)) <> "" Then Me.Text = LoadAString(302) & " " & LoadAString(318)
        Else
            If Trim(LoadAString(302)) <> "" Then Me.Text = LoadAString(302)
        End If

        If Trim(LoadAString(115)) <> "" Then lbpass1.Text = LoadAString(115)
        If Trim(LoadAString(116)) <> "" Then lbpass2.Text = LoadAString(116)
        If Trim(LoadAString(117)) <> "" Then lbpass3.Text = LoadAString(117)
        If Trim(LoadAString(528)) <> "" Then lbwarning.Text = LoadAString(528)
        If Trim(LoadAString(102)) <> "" Then cmdApply.Text = LoadAString(102)
        If Trim(LoadAString(101)) <> "" Then cmdCancel.Text = LoadAString(101)
        Dim szMultiLanguage(0) As String
        szMultiLanguage(0) = "lblDesc"

        Dim i As Integer
        ' This loop runs once. Language IDs 0804 and 0404 get font size 9, and all others get size
        ' 8.
        For i = 0 To 0
            Select Case szLangid
                Case "0804"
                    SetFont(Me, DEFAULT_FONTSIZE_9, szMultiLanguage)
                Case "0404"
                    SetFont(Me, DEFAULT_FONTSIZE_9, szMultiLanguage)
                Case Else
                    SetFont(Me, DEFAULT_FONTSIZE_8, szMultiLanguage)
            End Select
        Next i
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If cbHotkey1.Text = "" Then
            MessageBox.Show(LoadAString(515), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbHotkey1.Focus()
            Exit Sub
        End If
        If cbHotkey2.Text = "" Then
            MessageBox.Show(LoadAString(516), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbHotkey2.Focus()
            Exit Sub
        End If
        If cbHotkey1.Text = cbHotkey2.Text Then
            MessageBox.Show(LoadAString(517), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbHotkey2.Focus()
            Exit Sub
        End If
        ' This relies on the earlier check that Hotkey2 is not empty, so an empty Hotkey3 never
        ' matches Hotkey2 or Hotkey1.
        If cbHotkey2.Text = cbHotkey3.Text Then
            MessageBox.Show(LoadAString(518), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbHotkey3.Focus()
            Exit Sub
        End If
        If cbHotkey1.Text = cbHotkey3.Text Then
            MessageBox.Show(LoadAString(519), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbHotkey3.Focus()
            Exit Sub
        End If
        ' A modifier in Hotkey2 requires a third key. Hotkey1 only offers modifiers, so a
        ' combination is never made of modifiers alone.
        If (cbHotkey2.Text = "ALT" Or cbHotkey2.Text = "CTRL" Or cbHotkey2.Text = "SHIFT" Or cbHotkey2.Text = "WIN") And cbHotkey3.Text = "" Then
            MessageBox.Show(LoadAString(520), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbHotkey3.Focus()
            Exit Sub
        End If
        ' Only Hotkey1 and Hotkey2 are tested against these WIN letter pairs.
        If (cbHotkey1.Text = "WIN" And cbHotkey2.Text = "B") Or (cbHotkey1.Text = "WIN" And cbHotkey2.Text = "D") Or (cbHotkey1.Text = "WIN" And cbHotkey2.Text = "E") Or (cbHotkey1.Text = "WIN" And cbHotkey2.Text = "L") Or (cbHotkey1.Text = "WIN" And cbHotkey2.Text = "M") Or (cbHotkey1.Text = "WIN" And cbHotkey2.Text = "R") Then
            MessageBox.Show(LoadAString(521), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbHotkey2.Focus()
            Exit Sub
        End If

        ' The settings file is written before the helpers are stopped, so the hotkey.exe started
        ' below reads the new keys. A failure exits the whole application, not just this dialog.
        If Not UpdateXMLSetting(BASE_FOLDER & "setting.xml", cbHotkey1.Text, cbHotkey2.Text, cbHotkey3.Text, cbMode.SelectedIndex) Then
            MessageBox.Show("Unable to update my.invisible Mode setting. Please retry again later.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If

        ' The hotkey window is closed before the main window.
        If Not TerminateProcess(" MelsaNor my.invisible - Hotkey") Then
            MessageBox.Show("Unable to stop some my.invisible service. Please retry again later.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If

        If Not TerminateProcess(" MelsaNor my.invisible") Then
            MessageBox.Show("Unable to stop some my.invisible service. Please retry again later.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If

        ' TerminateProcess returns before the process has fully exited. This pause gives both
        ' processes time to go before hotkey.exe is started again.
        System.Threading.Thread.Sleep(1500)

        Dim iRet As Integer
        iRet = FileExecute(BASE_FOLDER & "hotkey.exe", "")


        ' The engine is selected before EnableHiding and AddItem. If selection fails, the
        ' application exits.
        If Not m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF") Then
            MessageBox.Show(LoadAString(311), LoadAString(311), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If
        m_ctrlHMFAx.EnableHiding()
        ' Index 0 is NORMAL and unhides the desktop shortcut. Any other index hides the shortcut,
        ' if it exists.
        If cbMode.SelectedIndex = 0 Then
            If FileExists(gszDesktop & "\Launch MelsaNor my.invisible.lnk") Then Call UnHideFile(gszDesktop & "\Launch MelsaNor my.invisible.lnk")
        Else
            If FileExists(gszDesktop & "\Launch MelsaNor my.invisible.lnk") Then
                If m_ctrlHMFAx.AddItem(gszDesktop & "\Launch MelsaNor my.invisible.lnk", True) Then
                End If
            End If
        End If
        MessageBox.Show(LoadAString(522), LoadAString(319), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Me.Close()
    End Sub
    Private Sub GetCurrentSetting()
        Dim szHotkey1 As String
        Dim szHotkey2 As String
        Dim szHotkey3 As String
        Dim szStealth As String

        szHotkey1 = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Hotkey1", "WIN")
        szHotkey2 = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Hotkey2", "F5")
        szHotkey3 = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Hotkey3", "")
        szStealth = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Stealth", "0")

        cbHotkey1.Text = szHotkey1
        cbHotkey2.Text = szHotkey2
        cbHotkey3.Text = szHotkey3

        ' Any stored value other than "0" selects STEALTH.
        Select Case szStealth
            Case "0"
                cbMode.SelectedIndex = 0
            Case Else
                cbMode.SelectedIndex = 1
        End Select

    End Sub

    ''' <summary>
    ''' This splices the file as plain text rather than parsing XML. Only the three hotkey tags and
    ''' a Stealth element holding exactly 0 or 1 are rewritten. All tag searches ignore case. Any
    ''' exception returns False.
    ''' </summary>
    Private Function UpdateXMLSetting(ByVal szFile As String, ByVal szHotkey1 As String, ByVal szHotkey2 As String, ByVal szHotkey3 As String, ByVal dwMode As Integer) As Boolean
        Dim szXMLString As String
        Dim i As Long
        Dim iFileNumber As Integer
        Dim ToPos As Long

        Try
            iFileNumber = FreeFile()
            FileOpen(iFileNumber, szFile, OpenMode.Binary, OpenAccess.Read)
            ' The buffer is sized to the file length because FileGet fills exactly
            ' Len(szXMLString) characters.
            szXMLString = Space(LOF(iFileNumber))
            FileGet(iFileNumber, szXMLString)

            'Replace <Stealth>...</Stealth> settings
            ToPos = InStr(1, szXMLString, "<Stealth>0</Stealth>", CompareMethod.Text)
            If ToPos > 0 Then
                szXMLString = Replace(szXMLString, "<Stealth>0</Stealth>", "<Stealth>" & dwMode & "</Stealth>", 1, -1, CompareMethod.Text)
            Else
                szXMLString = Replace(szXMLString, "<Stealth>1</Stealth>", "<Stealth>" & dwMode & "</Stealth>", 1, -1, CompareMethod.Text)
            End If

            'Replace <Hotkey1>...</Hotkey1> setting 
            ToPos = InStr(1, szXMLString, "<Hotkey1>", CompareMethod.Text)
            If ToPos > 0 Then
                i = InStr(ToPos, szXMLString, "</Hotkey1>", CompareMethod.Text)
                'Replace following string within position of ToPos 
                If ToPos > 0 Then
                    ' Text before the opening tag and from the closing tag on is kept. For
                    ' "<Hotkey1>WIN</Hotkey1>", ToPos=1, i=13 and Len=22, so Right keeps 10
                    ' characters, and CTRL gives "<Hotkey1>CTRL</Hotkey1>".
                    szXMLString = Strings.Left(szXMLString, ToPos - 1) & "<Hotkey1>" & szHotkey1 & Strings.Right(szXMLString, Len(szXMLString) - i + 1)
                End If
            End If

            'Replace <Hotkey2>...</Hotkey2> setting 
            ToPos = InStr(1, szXMLString, "<Hotkey2>", CompareMethod.Text)
            If ToPos > 0 Then
                i = InStr(ToPos, szXMLString, "</Hotkey2>", CompareMethod.Text)
                'Replace following string within position of ToPos 
                If ToPos > 0 Then
                    szXMLString = Strings.Left(szXMLString, ToPos - 1) & "<Hotkey2>" & szHotkey2 & Strings.Right(szXMLString, Len(szXMLString) - i + 1)
                End If
            End If
            'Replace <Hotkey3>...</Hotkey3> setting 
            ToPos = InStr(1, szXMLString, "<Hotkey3>", CompareMethod.Text)
            If ToPos > 0 Then
                i = InStr(ToPos, szXMLString, "</Hotkey3>", CompareMethod.Text)
                'Replace following string within position of ToPos 
                If ToPos > 0 Then
                    szXMLString = Strings.Left(szXMLString, ToPos - 1) & "<Hotkey3>" & szHotkey3 & Strings.Right(szXMLString, Len(szXMLString) - i + 1)
                End If
            End If
            ' The read handle is closed before the file is reopened for writing, and nothing is
            ' written until every replacement has succeeded.
            FileClose(iFileNumber)

            'Save XML Content 
            iFileNumber = FreeFile()
            FileOpen(iFileNumber, szFile, OpenMode.Output)
            Print(iFileNumber, szXMLString)
            FileClose(iFileNumber)

            UpdateXMLSetting = True
        Catch ex As Exception
            UpdateXMLSetting = False
        End Try
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This overload takes a window title, so the call with two Integers below goes to the kernel32
    ''' declaration. No matching window, or no owning process, counts as success, so Apply does not
    ''' stop when the helper isn't running. Only a failed open or kill returns False.
    ''' </summary>
    Private Function TerminateProcess(ByVal szProcessName As String) As Boolean
        Dim lPrcsID As Integer
        Dim lPrcsHwnd As Integer
        Dim lHProcess As Integer

        ' With no class name, FindWindow matches on the exact window title, including the leading
        ' space the callers pass.
        lPrcsHwnd = FindWindow(vbNullString, szProcessName)
        If lPrcsHwnd = 0 Then
            TerminateProcess = True
            Exit Function
        End If
        GetWindowThreadProcessId(lPrcsHwnd, lPrcsID)
        If lPrcsID = 0 Then
            TerminateProcess = True
            Exit Function
        End If

        ' Only terminate and synchronize access is asked for. A zero handle means the process
        ' could not be opened.
        lHProcess = OpenProcess(SYNCHRONIZE Or PROCESS_TERMINATE, 0, lPrcsID)
        If lHProcess = 0 Then
            TerminateProcess = False
            Exit Function
        End If


        ' The handle is closed on the failure path as well as the success path.
        If TerminateProcess(lHProcess, 0) = 0 Then
            CloseHandle(lHProcess)
            TerminateProcess = False
            Exit Function
        End If
        CloseHandle(lHProcess)
        TerminateProcess = True

    End Function

    Private Function UnHideFile(ByVal szFile As String) As Boolean
        Dim lCount As Long                          'Number of item 
        Dim i As Long
        Dim szItemFile As String                    'Path and file information 
        Dim bHidden As Boolean                      'Hidden or visible
        Dim bItemRemoved As Boolean                 'Item removed or not
        Dim bRes As Boolean
        UnHideFile = False

        'Unhide the files 
        'Unhide files/folder 
        m_ctrlHMFAx.EnableHiding()
        lCount = m_ctrlHMFAx.Count
        ' The loop stops after the first removal, so the index shift caused by RemoveAt never
        ' affects the remaining iterations.
        For i = 0 To lCount - 1
            'Retrieve the file/folder information 
            bRes = m_ctrlHMFAx.GetItemFile(i, szItemFile) And _
                    m_ctrlHMFAx.GetItemState(i, bHidden)
            If bRes Then
                ' Paths are matched without regard to case. The hidden state is cleared before the
                ' item is removed.
                If LCase(szItemFile) = LCase(szFile) Then
                    'Remove item from control 
                    Call m_ctrlHMFAx.SetItemState(i, False)
                    bItemRemoved = m_ctrlHMFAx.RemoveAt(i)
                    If bItemRemoved Then
                        'Item removed 
                        Exit For
                    Else
                        'Item not removed 
                    End If
                Else
                    'Invalid unhide item state 
                End If
            Else
                'Item retrieval failed 
            End If
        Next
    End Function

End Class
