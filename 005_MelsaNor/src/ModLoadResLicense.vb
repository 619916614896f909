Imports System.Resources

Module ModLoadResLicense
    ' The open string tables by handle: the language strings (ll_HandleA, BASE_FOLDER
    ' langfile<szLangid>.resx) and the licence-window strings (ll_Handle_Lic, lic<szLangid>.resx).
    Private ReadOnly StringTables As New Dictionary(Of Integer, Hashtable)
    Private LastHandle As Integer

    Public Sub InitLibraryA()
        ll_HandleA = OpenStringTable(BASE_FOLDER & "langfile" & szLangid & ".resx")
    End Sub

    Public Sub KillLibraryA()
        StringTables.Remove(ll_HandleA)
        ll_HandleA = 0
    End Sub

    Public Sub InitLicense()
        ll_Handle_Lic = OpenStringTable(BASE_FOLDER & "lic" & szLangid & ".resx")
    End Sub

    Public Sub KillLicense()
        StringTables.Remove(ll_Handle_Lic)
        ll_Handle_Lic = 0
    End Sub

    Public Function LoadAString(ByVal ID_In As Integer) As String
        Return LoadTableString(ll_HandleA, ID_In)
    End Function

    Public Function LoadLicString(ByVal ID_In As Integer) As String
        Return LoadTableString(ll_Handle_Lic, ID_In)
    End Function

    Public Function IsFullVersion() As Boolean
        Return Licence.LicenceService.IsLicensed()
    End Function

    ''' <summary>
    ''' Reads a string table and returns its handle, or 0 when the file is missing.
    ''' </summary>
    Private Function OpenStringTable(ByVal szFile As String) As Integer
        If Not FileExists(szFile) Then Return 0
        Dim table As New Hashtable
        Using reader As New ResXResourceReader(szFile)
            For Each entry As DictionaryEntry In reader
                table(entry.Key) = entry.Value
            Next
        End Using
        LastHandle += 1
        StringTables(LastHandle) = table
        Return LastHandle
    End Function

    ''' <summary>
    ''' A closed table or a missing id gives "".
    ''' </summary>
    Private Function LoadTableString(ByVal lHandle As Integer, ByVal ID_In As Integer) As String
        Dim table As Hashtable = Nothing
        If StringTables.TryGetValue(lHandle, table) AndAlso table.ContainsKey(CStr(ID_In)) Then Return CStr(table(CStr(ID_In)))
        Return ""
    End Function
End Module
