Imports System.Runtime.InteropServices
Namespace Org.Mentalis.Utilities

	#Region "Structures"
	<StructLayout(LayoutKind.Sequential, Pack:=1)> _
	Friend Structure LUID
		Dim LowPart As Integer
		Dim HighPart As Integer
	End Structure
	#End Region

	<StructLayout(LayoutKind.Sequential, Pack:=1)> _
	Friend Structure LUID_AND_ATTRIBUTES
		Dim pLuid As LUID
		Dim Attributes As Integer
	End Structure
	''' <summary>
	''' Holds exactly one privilege entry, so PrivilegeCount should be 1.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> _
	Friend Structure TOKEN_PRIVILEGES
		Dim PrivilegeCount As Integer
		Dim Privileges As LUID_AND_ATTRIBUTES
	End Structure

	#Region "Enumerations"
	''' <summary>
	''' Options that determine what kind of exit can be performed on the PC
	''' </summary>
	Public Enum RestartOptions
		LogOff = &H0
		PowerOff = &H8
		Reboot = &H2
		ShutDown = &H1
		''' <summary>
		''' Suspend and Hibernate are negative, so they cannot overlap the flag values above.
		''' </summary>
		Suspend = -1
		Hibernate = -2
	End Enum
	#End Region

	''' <summary>
	''' Logs off, shuts down or restarts the computer.
	''' </summary>
	Public Class WindowsController
		Private Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
		Private Const TOKEN_QUERY As Integer = &H8
		Private Const SE_PRIVILEGE_ENABLED As Integer = &H2
		Private Const EWX_FORCE As Integer = &H4
		Private Declare Function GetCurrentProcess Lib "kernel32" () As IntPtr
		Private Declare Function OpenProcessToken Lib "advapi32" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Integer
		Private Declare Function LookupPrivilegeValue Lib "advapi32" Alias "LookupPrivilegeValueA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpSystemName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpName As String, ByRef lpLuid As LUID) As Integer
		Private Declare Function AdjustTokenPrivileges Lib "advapi32" (ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As Integer, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As IntPtr, ByVal ReturnLength As IntPtr) As Integer
		Private Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Integer, ByVal dwReserved As Integer) As Integer

		''' <summary>
		''' Takes the shutdown privilege and asks Windows to exit as given. Forced, programs are not asked
		''' whether they may close.
		''' </summary>
		Public Shared Sub ExitWindows(ByVal how As RestartOptions, ByVal force As Boolean)
			Dim token As IntPtr
			Dim privileges As New TOKEN_PRIVILEGES
			OpenProcessToken(GetCurrentProcess(), TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, token)
			privileges.PrivilegeCount = 1
			privileges.Privileges.Attributes = SE_PRIVILEGE_ENABLED
			LookupPrivilegeValue(Nothing, "SeShutdownPrivilege", privileges.Privileges.pLuid)
			AdjustTokenPrivileges(token, 0, privileges, 0, IntPtr.Zero, IntPtr.Zero)
			ExitWindowsEx(how Or If(force, EWX_FORCE, 0), 0)
		End Sub
	End Class

End Namespace
