' Runs the trial reminder window that opens a trial session, a key sign-in, a purchase launch or
' an exit. On load it fills captions from localized strings and, in some cases, has the
' m_ctrlHMFAx control hold four executables under BASE_FOLDER in its white application list and
' list the trial data file as a hidden item. It then turns the trial day count into the
' remaining-days label and enables or disables the trial button. The list helpers check for an
' existing entry before adding, so repeated loads do not pile up duplicates. Trial2Path is shared
' state: the load handler sets it before addWhiteList reads it.
Option Strict Off
Option Explicit On

Public Class frmreminder
    Inherits System.Windows.Forms.Form

#Region "Information about window"

    'Purpose of this class:
    'This form appears for every trial version at first time

#End Region
#Region "Property for this class"
#End Region
#Region "Member declaration"
#End Region
#Region "Private method"
    'Decription: This method is to add whitelist in this AxHMFAx control
    Private Sub addWhiteList()
        ' Hiding is enabled on the control before its lists are touched; addApp and removeApp
        ' begin with the same call.
        m_ctrlHMFAx.EnableHiding()

        'White applications
        Dim szApp As String

        'Add white application
        szApp = BASE_FOLDER & "Launcher.exe"
        ' Adding only when the case-insensitive lookup fails keeps each executable in the list at
        ' most once.
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If

        szApp = BASE_FOLDER & "HideFile.exe"
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If

        szApp = BASE_FOLDER & "Preinstall.exe"
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If

        szApp = BASE_FOLDER & "Uninstall.exe"
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If


        ' White files - hidden
        Dim szFile As String
        ' Trial2Path must already hold the data file path; the load handler sets it before this
        ' method can run. The file is added with True as the second argument, and only if no
        ' hidden item has that path.
        szFile = Trial2Path
        If Not HiddenFileExists((szFile)) Then
            If m_ctrlHMFAx.AddItem(szFile, True) Then
            End If
        End If
    End Sub

    ' Method Name: WhiteApplicationExists
    ' Arguments: szApp   ----The application need to be check
    ' Return value: true    ----The application is exist
    '               false   ----The application is not exist
    ' Description: This method checks whether the specified application is exists
    Private Function WhiteApplicationExists(ByVal szApp As String) As Boolean
        ' Linear scan of the white list. Entries whose read reports failure are skipped, and an
        ' empty list gives False.
        Dim blnRet As Boolean
        Dim szTemp As String
        Dim i As Long
        Dim lCount As Long

        blnRet = False

        lCount = m_ctrlHMFAx.GetWhiteAppListCount()

        For i = 0 To lCount - 1

            If m_ctrlHMFAx.GetWhiteAppListItem(i, szTemp) Then
                ' Both sides are lowercased, so the same path in a different letter case counts as
                ' a match.
                If (LCase(szTemp) = LCase(szApp)) Then
                    blnRet = True
                    Exit For
                End If

            End If

        Next

        WhiteApplicationExists = blnRet

    End Function
    ' Method Name: HiddenFileExists
    ' Arguments: szFile: The name of a file. Include path, the file name and its extension.
    ' Return value: true   : The specified file is exists in the hidden item list
    '               false  : The specified file is not exists in the hidden item list
    ' Description: This method checks whether the specified file belongs to hidden item list
    Private Function HiddenFileExists(ByVal szFile As String) As Boolean
        Dim blnRet As Boolean
        Dim blnState As Boolean
        Dim i As Long
        Dim lCount As Long
        Dim szTmp As String

        blnRet = False

        lCount = m_ctrlHMFAx.Count()
        For i = 0 To lCount - 1
            ' And evaluates both calls at every index; an entry is compared only when the file and
            ' the state both read successfully, though the state does not take part in the
            ' comparison.
            If (m_ctrlHMFAx.GetItemFile(i, szTmp) And _
                m_ctrlHMFAx.GetItemState(i, blnState)) Then

                If LCase(szTmp) = LCase(szFile) Then
                    blnRet = True
                    Exit For
                End If

            End If
        Next
        HiddenFileExists = blnRet
    End Function
    'Description: This method is to read data in trial file
    Private Function readDat() As Boolean
        ' Returns True only when the file exists and its first line is read without an exception;
        ' a missing file or a failed read gives False. The line read is not used after the method
        ' returns.
        Dim ret As Boolean
        ret = False
        Trial2Path = Application.StartupPath & "\sttpdmd.dat"
        If FileExists(Trial2Path) Then
            Dim tmp As String
            tmp = ""
            Try
                Dim objFile As New IO.StreamReader(Trial2Path)
                tmp = objFile.ReadLine()
                objFile.Close()
                ret = True
            Catch ex As Exception
                ret = False
            End Try
        End If
        Return ret
    End Function
#End Region
#Region "Event handlers for this class"
    ''' <summary>
    ''' Order matters: captions first, then the repair of the white list, then the first-run setup,
    ''' and last the trial-day display.
    ''' </summary>
    Private Sub frmreminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
        Trial2Path = Application.StartupPath & "\sttpdmd.dat"
        If FileExists(Trial2Path) Then
            ' This branch runs only when the data file exists but readDat fails, so a readable
            ' file skips the rebuild.
            If Not readDat() Then
                ' If the hiding engine cannot be selected, a localized message is shown and the
                ' application is asked to exit.
                If Not m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF") Then
                    MessageBox.Show(LoadAString(311), LoadAString(311), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Application.Exit()
                End If

                ' removeApp deletes every copy of the four executables and addApp then adds each
                ' once, so each ends up with exactly one entry.
                removeApp()
                addApp()
            End If
        End If
        ' The returned value is treated as days already used; the branch below turns it into days
        ' left.
        NumDayTrial = trialCheckTrialPeriod()
        ' When this flag is set, the engine is selected the same way and addWhiteList adds the
        ' executables plus the hidden data file.
        If IsTrial2ExistFirst Then
            If Not m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF") Then
                MessageBox.Show(LoadAString(311), LoadAString(311), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            End If
            addWhiteList()

        End If

        ' An expired or negative count shows 0 in red and disables the trial button. Otherwise,
        ' for example, a maximum of 30 and 12 days used give 18 days left, shown in black.
        If NumDayTrial >= maxTrialDay Or NumDayTrial < 0 Then
            NumDayTrial = 0
            cmdTesting.Enabled = False
            lbTrialPeriod.ForeColor = Color.Red
        Else
            NumDayTrial = maxTrialDay - NumDayTrial
            lbTrialPeriod.ForeColor = Color.Black
            cmdTesting.Enabled = True
        End If
        Dim TrialPeriod As String
        TrialPeriod = LoadLicString(596)
        ' Falls back to built-in English text when the localized string is blank.
        If Trim$(TrialPeriod) = "" Then
            TrialPeriod = "You have %NumDayTrial days remaining in your free trial period."
        End If
        ' The placeholder is replaced by the remaining day count, converted to text implicitly
        ' because Option Strict is Off.
        lbTrialPeriod.Text = Replace(TrialPeriod, "%NumDayTrial", NumDayTrial)
    End Sub
    ''' <summary>
    ''' Same white-list additions as addWhiteList, without the hidden data file.
    ''' </summary>
    Private Sub addApp()
        m_ctrlHMFAx.EnableHiding()

        'White applications
        Dim szApp As String

        'Add white application
        szApp = BASE_FOLDER & "Launcher.exe"
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If

        szApp = BASE_FOLDER & "HideFile.exe"
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If

        szApp = BASE_FOLDER & "Preinstall.exe"
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If

        szApp = BASE_FOLDER & "Uninstall.exe"
        If Not WhiteApplicationExists((szApp)) Then
            m_ctrlHMFAx.AddWhiteAppListItem((szApp))
        End If
    End Sub
    'Remove the white applications
    Private Sub removeApp()
        ' For each of the four executables, deletes every matching white-list entry, including
        ' duplicates.
        Dim FoundFile As Boolean
        FoundFile = False
        m_ctrlHMFAx.EnableHiding()
        Dim i As Long
        Dim lAppCount As Long
        Dim tempStr As String
        lAppCount = m_ctrlHMFAx.GetWhiteAppListCount()
        Dim szApp As String
        szApp = BASE_FOLDER & "Launcher.exe"
        ' Each pass removes the first index whose path matches case-insensitively, then rechecks
        ' existence; the Do loop ends only once no copy remains.
        Do
            If Not WhiteApplicationExists((szApp)) Then
                Exit Do
            End If
            For i = 0 To lAppCount - 1
                If m_ctrlHMFAx.GetWhiteAppListItem(i, tempStr) Then
                    If LCase(tempStr) = LCase(szApp) Then
                        m_ctrlHMFAx.RemoveWhiteAppListItem(i)
                        Exit For
                    End If
                End If
            Next
        Loop

        szApp = BASE_FOLDER & "HideFile.exe"
        Do
            If Not WhiteApplicationExists((szApp)) Then
                Exit Do
            End If
            For i = 0 To lAppCount - 1
                If m_ctrlHMFAx.GetWhiteAppListItem(i, tempStr) Then
                    If LCase(tempStr) = LCase(szApp) Then
                        m_ctrlHMFAx.RemoveWhiteAppListItem(i)
                        Exit For
                    End If
                End If
            Next
        Loop

        szApp = BASE_FOLDER & "Preinstall.exe"
        Do
            If Not WhiteApplicationExists((szApp)) Then
                Exit Do
            End If
            For i = 0 To lAppCount - 1
                If m_ctrlHMFAx.GetWhiteAppListItem(i, tempStr) Then
                    If LCase(tempStr) = LCase(szApp) Then
                        m_ctrlHMFAx.RemoveWhiteAppListItem(i)
                        Exit For
                    End If
                End If
            Next
        Loop
        szApp = BASE_FOLDER & "Uninstall.exe"
        Do
            If Not WhiteApplicationExists((szApp)) Then
                Exit Do
            End If
            For i = 0 To lAppCount - 1
                If m_ctrlHMFAx.GetWhiteAppListItem(i, tempStr) Then
                    If LCase(tempStr) = LCase(szApp) Then
                        m_ctrlHMFAx.RemoveWhiteAppListItem(i)
                        Exit For
                    End If
                End If
            Next
        Loop
    End Sub
    Private Sub cmdTesting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTesting.Click
        ' Errors are suppressed, so a failure while closing or showing forms goes unreported.
        On Error Resume Next
        ' These shared flags mark a trial session for code elsewhere in the program before the
        ' login form opens.
        RunTrialVersion = True
        boolIn = True
        Me.Close()
        Dim frm As New frmLogin()
        frm.Show()
    End Sub

    Private Sub cmdKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKey.Click
        On Error Resume Next
        boolIn = False
        Me.Close()
        Dim frm As New frmSignIn()
        frm.Show()
        ' CheckUSBDevice is called only after Show, so the sign-in form is already visible when
        ' the check runs.
        frm.CheckUSBDevice()
    End Sub
    Private Sub cmdBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        Dim TempString As String

        TempString = LoadResString(1002)

        ' A blank resource string shows a localized warning, restores the cursor and launches
        ' nothing.
        If Trim$(TempString) = "" Then
            MsgBox(LoadLicString(515), MsgBoxStyle.Exclamation, LoadLicString(301))
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' The resource string goes to FileExecute with an empty second argument, and the wait
        ' cursor is restored afterward.
        FileExecute(TempString, "")

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' End stops the process at once, without the normal closing sequence of any open form.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    ' Procedure Name: LoadCaption
    ' Description: This subroutine is used to Load Caption in Form
    Private Sub LoadCaption()
        ' Errors are ignored, so a failed lookup leaves that control with its designer text and
        ' the next one is still tried.
        On Error Resume Next

        Dim LoadString As String

        LoadString = LoadLicString(308)
        ' Each caption is replaced only when its localized string is not blank; otherwise the
        ' designer text stays.
        If Trim$(LoadString) <> "" Then
            Me.Text = LoadLicString(308)
        End If

        ' The version shown is the file version of the running assembly.
        lblVersion.Text = "Version " + FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        LoadString = LoadResString(998)
        If Trim$(LoadString) <> "" Then
            lblTitle.Text = LoadResString(998)
        Else
            ' The title uses a fixed fallback when its resource string is blank.
            lblTitle.Text = "my.encoder"
        End If

        LoadString = LoadLicString(510)
        If Trim$(LoadString) <> "" Then
            lbTrial.Text = LoadLicString(510)
        End If
        LoadString = LoadLicString(526)
        If Trim$(LoadString) <> "" Then
            ' The terms text has its placeholder replaced by maxTrialDay, the full trial length,
            ' not the days left.
            lbTerm.Text = Replace(LoadLicString(526), "%NumDayTrial", maxTrialDay)
        End If
        LoadString = LoadLicString(529)
        If Trim$(LoadString) <> "" Then
            lbTerm1.Text = LoadLicString(529)
        End If
        LoadString = LoadLicString(530)
        If Trim$(LoadString) <> "" Then
            lbTerm2.Text = LoadLicString(530)
        End If
        LoadString = LoadLicString(531)
        If Trim$(LoadString) <> "" Then
            lbTerm3.Text = LoadLicString(531)
        End If
        LoadString = LoadLicString(500)
        If Trim$(LoadString) <> "" Then
            lblDisclaimer.Text = LoadLicString(500)
        End If
        LoadString = LoadLicString(116)
        If Trim$(LoadString) <> "" Then
            cmdBuy.Text = LoadLicString(116)
        End If

        LoadString = LoadLicString(117)
        If Trim$(LoadString) <> "" Then
            cmdKey.Text = LoadLicString(117)
        End If

        LoadString = LoadLicString(102)
        If Trim$(LoadString) <> "" Then
            cmdExit.Text = LoadLicString(102)
        End If
        LoadString = LoadLicString(118)
        If Trim$(LoadString) <> "" Then
            cmdTesting.Text = LoadLicString(118)
        End If

        ' set the fonts dependating of the language
        Select Case szLangid

            ' The two listed language IDs get the size-9 font on all these controls, and every
            ' other language gets size 8.
            Case "0804", "0404"
                lbTrial.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTrial.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm3.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lblDisclaimer.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdBuy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdKey.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdExit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdTesting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)

            Case Else
                lbTrial.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm3.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lblDisclaimer.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdBuy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdKey.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdExit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdTesting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)

        End Select


    End Sub
    ''' <summary>
    ''' Closing needs no cleanup here; the buttons decide what opens next.
    ''' </summary>
    Private Sub frmreminder_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub
#End Region

End Class
