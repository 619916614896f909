Module ModPostinstall
    <STAThread()>
    Public Sub Main()
        Application.Run(New frmChangePass())
    End Sub
End Module
