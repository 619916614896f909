Imports System.Runtime.InteropServices
Imports System.Drawing
Imports Microsoft.Win32
Module ModEncoder
    Private Const SHGFI_TYPENAME As Integer = &H400
    Private Const SW_SHOW As Integer = 5
    Private Const SEE_MASK_INVOKEIDLIST As Integer = &HC
    Public Const ST_NEW_FOLDER As String = "MelsaNorProgram"
    Public Const ST_OLD_FOLDER As String = "Program"
    Public Const ST_NEW_LAUNCHPAD As String = "MelsaNor Launchpad.exe"
    Public Const ST_OLD_LAUNCHPAD As String = "Launchpad.exe"

    Public ListViewFile As New ArrayList
    Public SECRET_KEY As String = "YOUR_SECRET_KEY"

    Private Declare Auto Function ShellExecuteEX Lib "shell32.dll" Alias "ShellExecuteEx" (ByVal SEI As SHELLEXECUTEINFO) As Integer

    <StructLayout(LayoutKind.Sequential)> _
    Private Class SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As Integer
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> _
        Public lpVerb As String = ""
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> _
        Public lpFile As String = ""
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> _
        Public lpParameters As String = ""
        <MarshalAs(UnmanagedType.LPWStr), VBFixedString(255)> _
        Public lpDirectory As String = ""
        Public nShow As Integer
        Public hInstApp As Integer
        Public lpIDList As Integer
        Public lpClass As String
        Public hkeyClass As Integer
        Public dwHotKey As Integer
        Public hIcon As Integer
        Public hProcess As Integer
    End Class

    Sub Check_Process(ByVal filename As String)
        Dim p() As Process
        Dim i As Integer
        p = Process.GetProcesses(Environment.MachineName)
        For i = 0 To UBound(p)
            If (filename = p(i).ProcessName.ToUpper()) Then
                p(i).Kill()
            End If
        Next i
    End Sub

    Sub ShowPropertiesDialog(ByVal Path As String)
        If System.IO.File.Exists(Path) Or System.IO.Directory.Exists(Path) Then
            Dim sei As New SHELLEXECUTEINFO
            sei.cbSize = Marshal.SizeOf(GetType(SHELLEXECUTEINFO))
            sei.lpFile = Path
            sei.nShow = SW_SHOW
            sei.fMask = SEE_MASK_INVOKEIDLIST
            sei.lpVerb = "properties"
            ShellExecuteEX(sei)
        End If
    End Sub

    Sub SetFont(ByVal Form_Name As Form, ByVal Font_Size As Integer, Optional ByVal Font_Bold() As String = Nothing)
        ' Form_Name - The Form Want to set the Font
        ' Font_Bold() - List of the control that wanna put to Bold
        For Each Ctrl As Control In Form_Name.Controls
            Ctrl.Font = New Font(DEFAULT_FONT, Font_Size)
            If Font_Bold IsNot Nothing Then
                For index As Integer = 0 To UBound(Font_Bold)
                    If UCase(Ctrl.Name) = UCase(Font_Bold(index)) Then
                        Ctrl.Font = New Font(DEFAULT_FONT, Font_Size, FontStyle.Bold)
                    End If
                Next
            End If
            setSubFont(Ctrl, Font_Size, Font_Bold)
        Next
    End Sub

    Sub setSubFont(ByVal Ctrl As Control, ByVal Font_Size As Integer, Optional ByVal Font_Bold() As String = Nothing)
        If TypeOf (Ctrl) Is TabControl Or TypeOf (Ctrl) Is GroupBox Or TypeOf (Ctrl) Is Panel Then
            For Each Ctrl2 As Control In Ctrl.Controls
                Ctrl2.Font = New Font(DEFAULT_FONT, Font_Size)
                If Font_Bold IsNot Nothing Then
                    For index As Integer = 0 To UBound(Font_Bold)
                        If UCase(Ctrl2.Name) = UCase(Font_Bold(index)) Then
                            Ctrl2.Font = New Font(DEFAULT_FONT, Font_Size, FontStyle.Bold)
                        End If
                    Next
                End If
                setSubFont(Ctrl2, Font_Size, Font_Bold)
            Next
        End If
    End Sub
End Module
