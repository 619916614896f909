' Stand-in for the hiding engine's ActiveX control (HMFAx.dll), which can't be had here. It keeps
' the hidden-item list (path and state) and the white-application list in one plain file in the
' user's application-data folder, so that what one program adds the next one sees. Hiding a file
' from other programs is beyond it.
Public Class AxHideMyFoldersAx
    Inherits System.Windows.Forms.Control
    Implements System.ComponentModel.ISupportInitialize

    Private Const ENGINE_ID As String = "9BAAC111-4FA8-4976-B665-25A16CF209AF"
    Private Const ITEM As String = "I"
    Private Const WHITE_APP As String = "W"

    Public Property OcxState As System.Windows.Forms.AxHost.State

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    Public Function SetCurrentHidingEngine(ByVal engineId As String) As Boolean
        Return String.Equals(engineId, ENGINE_ID, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function EnableHiding() As Boolean
        Return True
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return Entries(Read(), ITEM).Count
        End Get
    End Property

    Public Function AddItem(ByVal itemPath As String, ByVal hidden As Boolean) As Boolean
        If Not File.Exists(itemPath) AndAlso Not Directory.Exists(itemPath) Then Return False
        Return Add({ITEM, If(hidden, "1", "0"), itemPath})
    End Function

    Public Function GetItemFile(ByVal index As Integer, ByRef itemPath As String) As Boolean
        Dim entry As String() = Find(Read(), ITEM, index)
        If entry Is Nothing Then Return False
        itemPath = entry(2)
        Return True
    End Function

    Public Function GetItemState(ByVal index As Integer, ByRef hidden As Boolean) As Boolean
        Dim entry As String() = Find(Read(), ITEM, index)
        If entry Is Nothing Then Return False
        hidden = entry(1) = "1"
        Return True
    End Function

    Public Function SetItemState(ByVal index As Integer, ByVal hidden As Boolean) As Boolean
        Dim all As List(Of String()) = Read()
        Dim entry As String() = Find(all, ITEM, index)
        If entry Is Nothing Then Return False
        entry(1) = If(hidden, "1", "0")
        Write(all)
        Return True
    End Function

    Public Function RemoveAt(ByVal index As Integer) As Boolean
        Return Remove(ITEM, index)
    End Function

    Public Function AddWhiteAppListItem(ByVal appPath As String) As Boolean
        Return Add({WHITE_APP, appPath})
    End Function

    Public Function GetWhiteAppListCount() As Integer
        Return Entries(Read(), WHITE_APP).Count
    End Function

    Public Function GetWhiteAppListItem(ByVal index As Integer, ByRef appPath As String) As Boolean
        Dim entry As String() = Find(Read(), WHITE_APP, index)
        If entry Is Nothing Then Return False
        appPath = entry(1)
        Return True
    End Function

    Public Function RemoveWhiteAppListItem(ByVal index As Integer) As Boolean
        Return Remove(WHITE_APP, index)
    End Function

    ' One line for each entry, its fields split by tabs: "I", 1 (hidden) or 0, and the path of a
    ' hidden item; "W" and the path of a white application.
    Private Shared ReadOnly Property ListFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "HMFAx.lst")
        End Get
    End Property

    Private Shared Function Read() As List(Of String())
        If Not File.Exists(ListFile) Then Return New List(Of String())
        Return File.ReadAllLines(ListFile).Select(Function(line) line.Split(ControlChars.Tab)).ToList()
    End Function

    Private Shared Sub Write(ByVal all As List(Of String()))
        Directory.CreateDirectory(Path.GetDirectoryName(ListFile))
        File.WriteAllLines(ListFile, all.Select(Function(entry) String.Join(ControlChars.Tab, entry)))
    End Sub

    Private Shared Function Entries(ByVal all As List(Of String()), ByVal kind As String) As List(Of String())
        Return all.Where(Function(entry) entry(0) = kind).ToList()
    End Function

    ' The entry at the index within the list of that kind, or Nothing when the index is out of range.
    Private Shared Function Find(ByVal all As List(Of String()), ByVal kind As String, ByVal index As Integer) As String()
        Dim ofKind As List(Of String()) = Entries(all, kind)
        If index < 0 OrElse index >= ofKind.Count Then Return Nothing
        Return ofKind(index)
    End Function

    Private Shared Function Add(ByVal entry As String()) As Boolean
        Dim all As List(Of String()) = Read()
        all.Add(entry)
        Write(all)
        Return True
    End Function

    Private Shared Function Remove(ByVal kind As String, ByVal index As Integer) As Boolean
        Dim all As List(Of String()) = Read()
        Dim entry As String() = Find(all, kind, index)
        If entry Is Nothing Then Return False
        all.Remove(entry)
        Write(all)
        Return True
    End Function
End Class
