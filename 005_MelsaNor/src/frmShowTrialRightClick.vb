''' <summary>
''' Shows the trial-period notice and, through the m_ctrlHMFAx control, keeps a hiding engine's
''' white list and hidden-item list up to date for the trial data file. On load, LoadCaption fills
''' each caption from LoadLicString and puts NumDayTrial into the term text. cmdKey starts
''' Launcher.exe and exits the application, while cmdOK only closes the form. The public entry
''' points callCheckDat and callIsTrial2ExistFirst each select the same hiding engine before
''' changing any list. In this class only checkDatIsNull and readDat assign the shared Trial2Path
''' that addWhiteList later hides.
''' </summary>
Public Class frmShowTrialRightClick
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to True only in cmdKey_Click, just before the application exits; it stays False when the
    ''' form is closed with cmdOK or the window box.
    ''' </summary>
    Public CloseProgram As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Rebuilds the term text for the current NumDayTrial, e.g. NumDayTrial = 5 gives "...you have
    ''' 5 days remaining..." in black. At zero or below the text turns red and cmdOK gets string 102
    ''' instead of the 100 set by LoadCaption; a later call with a positive count restores black but
    ''' not that caption.
    ''' </summary>
    Function changeCap()
        Dim Buffer1 As String = ""
        Buffer1 = LoadLicString(597)
        If Trim(Buffer1) = "" Then
            Buffer1 = "This software is for evaluation purposes only and you have %NumDayTrial days remaining in your free trial period."
        End If
        lbTerm.Text = Replace(Buffer1, "%NumDayTrial", CStr(NumDayTrial))
        If NumDayTrial > 0 Then
            lbTerm.ForeColor = Color.Black
        Else
            lbTerm.ForeColor = Color.Red
            cmdOK.Text = LoadLicString(102)
        End If
    End Function

    ''' <summary>
    ''' Captions and fonts are applied before the form is shown, then the window is forced back to
    ''' normal size.
    ''' </summary>
    Private Sub frmShowTrialDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub LoadCaption()
        ' Any failing lookup or font creation is skipped, so that control keeps its designer text
        ' or font, and the remaining steps still run.
        On Error Resume Next

        Dim Buffer As String = ""

        'Get Caption for the form
        Buffer = LoadLicString(308)
        If Trim(Buffer) <> "" Then
            Me.Text = Buffer
        End If
        Buffer = LoadLicString(510)
        If Trim(Buffer) <> "" Then
            lbTrial.Text = Buffer
        End If

        ' Unlike the other captions, the term label is always overwritten, with the built-in
        ' English text when the lookup is blank, because it must carry the day count.
        Buffer = LoadLicString(597)
        If Trim(Buffer) = "" Then
            Buffer = "This software is for evaluation purposes only and you have %NumDayTrial days remaining in your free trial period."
        End If
        lbTerm.Text = Replace(Buffer, "%NumDayTrial", CStr(NumDayTrial))

        Buffer = LoadLicString(598)
        If Trim(Buffer) <> "" Then
            lbTerm2.Text = Buffer
        End If

        Buffer = LoadLicString(599)
        If Trim(Buffer) <> "" Then
            cmdKey.Text = Buffer
        End If

        Buffer = LoadLicString(100)
        If Trim(Buffer) <> "" Then
            cmdOK.Text = Buffer
        End If

        ' The two listed language ids get size 9 fonts on all five controls; every other id gets
        ' size 8.
        Select Case szLangid
            Case "0804", "0404"
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select
    End Sub

    Private Sub cmdKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKey.Click
        'Show Auth form
        On Error Resume Next
        ' The launcher is expected beside the running executable; with On Error Resume Next a
        ' failed start still leads to the exit below.
        Dim szPath As String = Application.StartupPath & "\Launcher.exe"
        Dim obj As New System.Diagnostics.Process
        obj = Process.Start(szPath)
        CloseProgram = True
        Application.Exit()
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Public entry point that runs the trial data file check.
    ''' </summary>
    Public Sub callCheckDat()
        checkDatIsNull()
    End Sub
    Public Sub callIsTrial2ExistFirst()
        ' Only acts when IsTrial2ExistFirst is True; a failed engine selection shows string 311 as
        ' both text and title and calls Application.Exit.
        If IsTrial2ExistFirst = True Then
            If Me.m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF") = False Then
                MessageBox.Show(LoadAString(311), LoadAString(311), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
            End If

            addWhiteList()
        End If
    End Sub
    ''' <summary>
    ''' Enables hiding and adds each of the four executables under BASE_FOLDER to the white list if
    ''' it is missing, so repeated calls do not duplicate entries. It then registers Trial2Path as a
    ''' hidden item; the AddItem result is not acted on.
    ''' </summary>
    Private Sub addWhiteList()
        Dim result As Boolean
        Dim szApplication As String

        Me.m_ctrlHMFAx.EnableHiding()

        'START - Launcher.exe
        szApplication = BASE_FOLDER & "Launcher.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If

        'START - hidefile.exe
        szApplication = BASE_FOLDER & "HideFile.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If

        'START - preinstall.exe
        szApplication = BASE_FOLDER & "Preinstall.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If
        'END

        'START - Uninstall.exe
        szApplication = BASE_FOLDER & "Uninstall.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If
        'END

        Dim szLink As String
        szLink = Trial2Path

        ' The duplicate check is case-insensitive, so a path differing only in letter case is not
        ' added again.
        If HiddenFileExists(szLink) = False Then
            'add it to m_hmfhidecontrol
            If Me.m_ctrlHMFAx.AddItem(szLink, True) = True Then
            End If
        End If

    End Sub
    ''' <summary>
    ''' Linear scan over the Count hidden items. An item is compared only when both GetItemFile and
    ''' GetItemState succeed; And does not short-circuit, so both calls always run, and the state
    ''' value itself is never tested. With Count = 0 the loop body never runs and the result is
    ''' False.
    ''' </summary>
    Private Function HiddenFileExists(ByVal szFile As String) As Boolean
        HiddenFileExists = False
        Dim fileCount As Long
        Dim i As Long
        Dim anItemFile As String
        Dim anItemState As Boolean
        Dim result As Boolean

        fileCount = Me.m_ctrlHMFAx.Count

        For i = 0 To fileCount - 1
            result = (Me.m_ctrlHMFAx.GetItemFile(i, anItemFile) And Me.m_ctrlHMFAx.GetItemState(i, anItemState))
            If result = True Then
                If LCase(anItemFile) = LCase(szFile) Then
                    HiddenFileExists = True
                    Exit For
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' The data file path is fixed to sttpdmd.dat in the startup folder. If the file is absent, or
    ''' it exists and reads cleanly, nothing else happens; only an unreadable existing file leads to
    ''' the engine selection and the white list rebuild below.
    ''' </summary>
    Private Sub checkDatIsNull()
        Trial2Path = Application.StartupPath & "\sttpdmd.dat"
        If FileExists(Trial2Path) = True Then
            If readDat() Then
            Else
                If Me.m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF") = False Then
                    MessageBox.Show(LoadAString(311), LoadAString(311), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Application.Exit()
                End If

                ' Removing every matching entry first and then adding leaves each of the four
                ' executables listed once.
                removeApp()
                addApp()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True once the first line is read without an exception; the line itself is discarded.
    ''' If the file is missing, neither branch assigns the result, so it returns False.
    ''' </summary>
    Private Function readDat() As Boolean
        Dim sInput As String = ""
        Trial2Path = Application.StartupPath & "\sttpdmd.dat"
        If FileExists(Trial2Path) = True Then
            Try
                Dim r As IO.StreamReader = New IO.StreamReader(Trial2Path)
                sInput = r.ReadLine
                r.Close()
                readDat = True
            Catch ex As Exception
                readDat = False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same white list additions as the first part of addWhiteList, without registering the hidden
    ''' item.
    ''' </summary>
    Private Sub addApp()

        Dim result As Boolean
        Dim szApplication As String

        Me.m_ctrlHMFAx.EnableHiding()

        szApplication = BASE_FOLDER & "Launcher.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If

        szApplication = BASE_FOLDER & "HideFile.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If

        szApplication = BASE_FOLDER & "Preinstall.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If

        szApplication = BASE_FOLDER & "Uninstall.exe"
        'check exist in whitelist
        If WhiteApplicationExists(szApplication) = False Then
            'no the same app,then add
            result = Me.m_ctrlHMFAx.AddWhiteAppListItem(szApplication)
        End If
    End Sub
    ''' <summary>
    ''' For each of the four executables, repeats a scan while WhiteApplicationExists still finds
    ''' it, removing one matching entry per scan.
    ''' </summary>
    Private Sub removeApp()
        Dim result As Boolean
        Dim iLoop As Long
        Dim nWhiteAppCount As Long
        Dim szApplication As String
        Dim szAppString As String

        Me.m_ctrlHMFAx.EnableHiding()

        ' The count is read once, before any removal.
        nWhiteAppCount = Me.m_ctrlHMFAx.GetWhiteAppListCount()

        szApplication = BASE_FOLDER & "Launcher.exe"
        ' Example: with Launcher.exe listed twice, the first pass removes the first match and
        ' leaves the For; WhiteApplicationExists still finds the second, so a second pass removes
        ' it and the While ends.
        While WhiteApplicationExists(szApplication) = True
            For iLoop = 0 To nWhiteAppCount - 1
                'app
                result = Me.m_ctrlHMFAx.GetWhiteAppListItem(iLoop, szAppString)
                If result = True Then
                    If LCase(szAppString) = LCase(szApplication) Then
                        Me.m_ctrlHMFAx.RemoveWhiteAppListItem(iLoop)
                        Exit For
                    End If
                End If
            Next
        End While

        szApplication = BASE_FOLDER & "HideFile.exe"
        While WhiteApplicationExists(szApplication) = True
            For iLoop = 0 To nWhiteAppCount - 1
                'app
                result = Me.m_ctrlHMFAx.GetWhiteAppListItem(iLoop, szAppString)
                If result = True Then
                    If LCase(szAppString) = LCase(szApplication) Then
                        Me.m_ctrlHMFAx.RemoveWhiteAppListItem(iLoop)
                        Exit For
                    End If
                End If
            Next
        End While
        szApplication = BASE_FOLDER & "Preinstall.exe"
        While WhiteApplicationExists(szApplication) = True
            For iLoop = 0 To nWhiteAppCount - 1
                'app
                result = Me.m_ctrlHMFAx.GetWhiteAppListItem(iLoop, szAppString)
                If result = True Then
                    If LCase(szAppString) = LCase(szApplication) Then
                        Me.m_ctrlHMFAx.RemoveWhiteAppListItem(iLoop)
                        Exit For
                    End If
                End If
            Next
        End While
        szApplication = BASE_FOLDER & "Uninstall.exe"
        While WhiteApplicationExists(szApplication) = True
            For iLoop = 0 To nWhiteAppCount - 1
                'app
                result = Me.m_ctrlHMFAx.GetWhiteAppListItem(iLoop, szAppString)
                If result = True Then
                    If LCase(szAppString) = LCase(szApplication) Then
                        Me.m_ctrlHMFAx.RemoveWhiteAppListItem(iLoop)
                        Exit For
                    End If
                End If
            Next
        End While
    End Sub
    ''' <summary>
    ''' Reads the list count afresh on each call and compares entries case-insensitively. Entries
    ''' whose GetWhiteAppListItem call fails are skipped, and an empty list gives False.
    ''' </summary>
    Private Function WhiteApplicationExists(ByVal szApp As String) As Boolean
        WhiteApplicationExists = False
        Dim nWhiteAppCount As Long
        Dim i As Long
        Dim szApplication As String
        Dim result As Boolean

        nWhiteAppCount = Me.m_ctrlHMFAx.GetWhiteAppListCount()
        For i = 0 To nWhiteAppCount - 1
            result = Me.m_ctrlHMFAx.GetWhiteAppListItem(i, szApplication)
            If result = True Then
                If LCase(szApplication) = LCase(szApp) Then
                    WhiteApplicationExists = True
                    Exit For
                End If
            End If
        Next
    End Function
End Class
