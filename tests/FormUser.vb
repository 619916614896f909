Imports System.Reflection
Imports System.Threading

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper that plays the user: it runs program code on the UI thread, answers each message
''' box with OK and records its text, and acts on the program's windows in the order the test
''' queues the actions.
''' </summary>
Public Class FormUser
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))

    ' All tests share one UI thread: Mono's Application.Exit posts its quit message to the first one.
    Private Shared ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private Shared ReadOnly UiThread As Thread = StartUiThread()

    Private Shared Function StartUiThread() As Thread
        Dim ui As New Thread(Sub()
                                 For Each item In Work.GetConsumingEnumerable()
                                     item()
                                 Next
                             End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Return ui
    End Function

    Public Function OnForm(Of T As Form)(ByVal act As Action(Of T)) As FormUser
        Steps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(DirectCast(f, T))))
        Return Me
    End Function

    ''' <summary>Runs the program code and returns once it has ended.</summary>
    Public Sub Run(ByVal program As Action, Optional ByVal seconds As Integer = 60)
        Dim failure As Exception = Nothing
        Dim finished As New ManualResetEvent(False)
        Work.Add(Sub()
                     Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                     AddHandler timer.Tick, AddressOf Tick
                     timer.Start()
                     Try
                         program()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         timer.Dispose()
                         For Each f As Form In OpenForms()
                             f.Dispose()
                         Next
                         finished.Set()
                     End Try
                 End Sub)
        If Not finished.WaitOne(seconds * 1000) Then Throw New TimeoutException("The program did not end. Messages: " & String.Join(" | ", Messages))
        If failure IsNot Nothing Then Throw New Exception("The program failed.", failure)
    End Sub

    Private Shared Function OpenForms() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form)().ToList()
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In OpenForms()
            If f.Visible AndAlso f.GetType().Name = "MessageBoxForm" Then
                If f.DialogResult = DialogResult.None Then
                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.DialogResult = DialogResult.OK
                End If
                Return
            End If
        Next
        If Steps.Count = 0 Then Return
        For Each f As Form In OpenForms()
            If f.Visible AndAlso Steps.Peek().Key.IsInstanceOfType(f) Then
                ' Run outside the tick, so that the timer answers the message boxes the step opens.
                Dim act = Steps.Dequeue().Value
                f.BeginInvoke(Sub() act(f))
                Return
            End If
        Next
    End Sub
End Class
