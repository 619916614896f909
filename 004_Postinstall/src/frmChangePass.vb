Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.Win32
Imports Postinstall.Org.Mentalis.Utilities
''' <summary>
''' Form that asks for the uninstall passphrase and, once it matches, removes the product and
''' restarts the computer.
''' </summary>
Public Class frmChangePass
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessID As Integer) As Integer
    Private Const PROCESS_TERMINATE = &H1
    Private Const SYNCHRONIZE = &H100000
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const WM_CLOSE = &H10
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If Len(Trim(txtpass2.Text)) < 8 Then
            MsgBox("Passphrase too short. Please enter least 8 characters.", MsgBoxStyle.Information, "Short passphrase")
            txtpass2.Focus()
            Exit Sub
        End If
        ' The same trimmed text that passed the length check is hashed. SECRET_KEY is put in front
        ' of it, so up.dat must have been written with the same prefix.
        Dim spass As String = SECRET_KEY & Trim(txtpass2.Text)
        Dim enpass As String = DigestStrToHexStr(spass)
        Dim objStreamReader As StreamReader
        ' This runs before the Try, so a missing or unreadable up.dat raises an error that the
        ' Catch below does not report.
        objStreamReader = File.OpenText(BASE_FOLDER & "up.dat")
        Dim encryptedData As String = objStreamReader.ReadToEnd().Trim()
        objStreamReader.Close()
        If StrComp(enpass, encryptedData) <> 0 Then
            MsgBox("Wrong Passphrase. Please enter correct passphrase again.", MsgBoxStyle.Exclamation, "Wrong passphrase")
            txtpass2.Clear()
            txtpass2.Focus()
            Exit Sub
        End If
        Try
            ' This GUID is also passed as /i: when HMFAx.dll is unregistered further down, so the
            ' two must stay the same.
            If (Not (m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF"))) Then
                MessageBox.Show("You must install hiding engine before proceed. Make sure you have install the application correctly.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If
            m_ctrlHMFAx.EnableHiding()

            ' If the Stealth setting is missing, the value is "0".
            Dim stealthmode As String = ReadXMLSetting(BASE_FOLDER & "setting.xml", "Stealth", "0")

            Dim sState As String
            Dim sItem As String
            Dim isHidden As Boolean
            Dim i As Long

            ' The count is read once and reused as the loop bound below.
            Dim itemsCount As Long = m_ctrlHMFAx.Count

            Select Case stealthmode
                Case "0"
                    ' Up to 7 entries may stay in the hiding list without blocking the uninstall;
                    ' one more is allowed when Stealth is not "0". Any entry above that limit
                    ' stops the uninstall.
                    If itemsCount > 7 Then
                        MessageBox.Show("There are still some hidden files in this computer. You must unhide all files before proceed to uninstall the software.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Application.Exit()
                        Exit Sub
                    End If
                Case Else
                    If itemsCount > 8 Then
                        MessageBox.Show("There are still some hidden files in this computer. You must unhide all files before proceed to uninstall the software.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Application.Exit()
                        Exit Sub
                    End If
            End Select

            '###################
            ' Kill some process
            '###################

            If (Not (TerminateProcess(" MelsaNor my.invisible - Hotkey"))) Then
                MessageBox.Show("Unable to stop some my.invisible service. Please retry again later.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
                Exit Sub
            End If
            ' FindWindow matches the whole caption exactly, so the leading space in both titles is
            ' required. The hotkey window above is stopped first. When no window is found, the
            ' call counts as success.
            If (Not (TerminateProcess(" MelsaNor my.invisible"))) Then
                MessageBox.Show("Unable to stop some my.invisible service. Please retry again later.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
                Exit Sub
            End If

            Dim rv As Integer
            Dim fileKey, startKey As RegistryKey
            Dim strDesktopPath As String

            ' Major versions above 5 use a fixed public desktop path. Older systems take the
            ' common desktop folder and replace "Application Data" with "Desktop".
            If Environment.OSVersion.Version.Major > 5 Then
                strDesktopPath = "C:\Users\Public\Desktop"
            Else
                strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
                strDesktopPath = Replace(strDesktopPath, "Application Data", "Desktop", 1, -1, CompareMethod.Text)
            End If

            ' Entries for the product's own files are taken out of the hiding list here. Only
            ' sItem is lower-cased, so these entries match only when BASE_FOLDER is already lower
            ' case.
            For i = itemsCount - 1 To 0 Step -1
                If (m_ctrlHMFAx.GetItemFile(i, sItem) And m_ctrlHMFAx.GetItemState(i, isHidden)) Then
                    If isHidden Then
                        sState = "Hidden"
                    Else
                        sState = "Visible"
                    End If
                End If
                ' Now process the sItem
                If LCase(sItem) = BASE_FOLDER & "langfile0409.resx" Or LCase(sItem) = BASE_FOLDER & "lic0409.resx" Or LCase(sItem) = BASE_FOLDER & "skincrafter.net-vs2003.dll" Or LCase(sItem) = BASE_FOLDER & "cswipe1.dll" Or LCase(sItem) = LCase(strDesktopPath) & "\launch melsanor my.invisible.lnk" Or LCase(sItem) = (BASE_FOLDER & "up.dat") Or LCase(sItem) = (BASE_FOLDER & "bp.dat") Or LCase(sItem) = (BASE_FOLDER & "sttpdmd.dat") Then
                    If (m_ctrlHMFAx.RemoveAt(i)) Then
                    End If
                End If
            Next

            System.Threading.Thread.Sleep(500)

            '########################################
            ' Unregister activeX control and dll file
            '########################################

            If FileExists(BASE_FOLDER & "HMFAx.dll") Then
                ' On major version 6 and above, each tool runs through elevate.exe with -wait.
                ' Only a positive exit code aborts; zero and negative codes continue.
                If Environment.OSVersion.Version.Major >= 6 Then
                    rv = FileExecute("""" & BASE_FOLDER & "elevate.exe""", " -wait """ & BASE_FOLDER & "reghmf.exe"" /i:9BAAC111-4FA8-4976-B665-25A16CF209AF " & """" & BASE_FOLDER & "HMFAx.dll" & """" & " /s /u")
                    If rv > 0 Then
                        MessageBox.Show("Abnormal program termination. Installer exit now.", "MelsaNor my.invisible", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Application.Exit()
                        Exit Sub
                    End If
                    rv = FileExecute("""" & BASE_FOLDER & "elevate.exe""", " -wait regsvr32.exe """ & BASE_FOLDER & "MelsaNor.dll" & """" & " /s /u")
                    If rv > 0 Then
                        MessageBox.Show("Abnormal program termination. Installer exit now.", "MelsaNor my.invisible", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Application.Exit()
                        Exit Sub
                    End If
                Else
                    rv = FileExecute("regsvr32", " /i:9BAAC111-4FA8-4976-B665-25A16CF209AF " & """" & BASE_FOLDER & "HMFAx.dll" & """" & " /s /u")
                    If rv > 0 Then
                        MessageBox.Show("Abnormal program termination. Installer exit now.", "MelsaNor my.invisible", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Application.Exit()
                        Exit Sub
                    End If
                    ' A failure here exits without showing a message.
                    rv = FileExecute("regsvr32", """" & BASE_FOLDER & "MelsaNor.dll" & """" & " /s /u")
                    If rv > 0 Then
                        Application.Exit()
                        Exit Sub
                    End If
                End If


            End If

            System.Threading.Thread.Sleep(1500)

            If FileExists(strDesktopPath & "\Launch MelsaNor my.invisible.lnk") Then
                File.Delete(strDesktopPath & "\Launch MelsaNor my.invisible.lnk")
            End If

            '#########################################
            '            Clear some folder 
            '#########################################

            If FileExists(BASE_FOLDER & "hotkey.exe") Then
                File.Delete(BASE_FOLDER & "hotkey.exe")
            End If
            If FileExists(BASE_FOLDER & "cswipe1.dll") Then
                File.Delete(BASE_FOLDER & "cswipe1.dll")
            End If
            If FileExists(BASE_FOLDER & "Launcher.exe") Then
                File.Delete(BASE_FOLDER & "Launcher.exe")
            End If
            If FileExists(BASE_FOLDER & "HideFile.exe") Then
                File.Delete(BASE_FOLDER & "HideFile.exe")
            End If
            If FileExists(BASE_FOLDER & "Preinstall.exe") Then
                File.Delete(BASE_FOLDER & "Preinstall.exe")
            End If
            If FileExists(BASE_FOLDER & "langfile0409.resx") Then
                File.Delete(BASE_FOLDER & "langfile0409.resx")
            End If
            If FileExists(BASE_FOLDER & "lic0409.resx") Then
                File.Delete(BASE_FOLDER & "lic0409.resx")
            End If
            If FileExists(BASE_FOLDER & "skincrafter.net-vs2003.dll") Then
                File.Delete(BASE_FOLDER & "skincrafter.net-vs2003.dll")
            End If
            If FileExists(BASE_FOLDER & "setting.xml") Then
                File.Delete(BASE_FOLDER & "setting.xml")
            End If
            If FileExists(BASE_FOLDER & "up.dat") Then
                File.Delete(BASE_FOLDER & "up.dat")
            End If
            If FileExists(BASE_FOLDER & "bp.dat") Then
                File.Delete(BASE_FOLDER & "bp.dat")
            End If
            If FileExists(BASE_FOLDER & "sttpdmd.dat") Then
                File.Delete(BASE_FOLDER & "sttpdmd.dat")
            End If

            If Environment.OSVersion.Version.Major >= 6 Then
                ' OpenSubKey returns Nothing for an absent key, and DeleteSubKey throws when
                ' "my.invisible" is missing. Either case ends in the Catch before RunOnce is
                ' written and before the restart.
                fileKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", True)
                fileKey.DeleteSubKey("my.invisible")
                fileKey.Close()
                startKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce", True)
                ' Windows runs a RunOnce value one time on the next start and then removes it.
                startKey.SetValue("my.invisible", "C:\CleanTrack.exe")
                startKey.Close()
            Else
                fileKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", True)
                fileKey.DeleteSubKey("my.invisible")
                fileKey.Close()
                startKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce", True)
                startKey.SetValue("my.invisible", "C:\CleanTrack.exe")
                startKey.Close()
            End If
            MessageBox.Show("MelsaNor my.invisible requires system need to restart in order to complete the uninstallation. Click OK to restart the system now.", "MelsaNor my.invisible", MessageBoxButtons.OK, MessageBoxIcon.Information)

            WindowsController.ExitWindows(RestartOptions.Reboot, False)
        Catch ex As Exception
            MessageBox.Show("Uninstallation has failed. Error: " & ex.Message, "MelsaNor my.invisible", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs after the restart request and after any error.
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Both handlers ignore their arguments, so passing Nothing is enough.
    ''' </summary>
    Private Sub txtpass2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtpass2.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdApply_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            cmdCancel_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub frmChangePass_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txtpass2.Focus()
    End Sub
    Private Sub txtpass2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpass2.GotFocus
        txtpass2.SelectAll()
    End Sub
    ''' <summary>
    ''' This function shares its name with the kernel32 declare. The one-string call resolves here,
    ''' while the two-argument call below resolves to the API. It returns False only when the
    ''' process cannot be opened or terminated.
    ''' </summary>
    Private Function TerminateProcess(ByVal szProcessName As String) As Boolean
        Dim hw As Integer
        Dim PID As Integer
        Dim RC As Integer
        Dim hProc As Integer
        hw = FindWindow(vbNullString, szProcessName)
        If hw = 0 Then
            ' No window!
            TerminateProcess = True
            Exit Function
        Else
            RC = GetWindowThreadProcessId(hw, PID)
            If PID = 0 Then
                ' No processId!
                TerminateProcess = True
                Exit Function
            End If
            ' The handle is closed whether or not termination succeeds.
            hProc = OpenProcess(PROCESS_TERMINATE Or SYNCHRONIZE, 0, PID)
            If hProc = 0 Then
                ' No handle!
                TerminateProcess = False
                Exit Function
            Else
                ' The process is ended with exit code 0.
                RC = TerminateProcess(hProc, 0)
                If RC = 0 Then
                    ' Terminate failed!
                    RC = CloseHandle(hProc)
                    TerminateProcess = False
                    Exit Function
                Else
                    RC = CloseHandle(hProc)
                    TerminateProcess = True
                End If
            End If
            Exit Function
        End If
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Application.Exit()
    End Sub
End Class
