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

End Namespace
