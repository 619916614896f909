''' <summary>
''' Started as a program with the items to hide, as the right-click menu starts MelsaNor.exe, it runs
''' MelsaNor's Main and plays the user: OK on the trial window, then each passphrase of the variable
''' PASSPHRASES ("|" between them) in the passphrase window. It prints the trial window's text and
''' colour, then each message shown.
''' </summary>
Module Driver
    Sub Main()
        Dim user As New FormUser()
        user.OnForm(Of frmShowTrialRightClick)(Sub(f)
                                                   Console.WriteLine(f.lbTerm.Text & " " & f.lbTerm.ForeColor.Name)
                                                   f.cmdOK.PerformClick()
                                               End Sub)
        For Each passphrase As String In Split(Environment.GetEnvironmentVariable("PASSPHRASES"), "|")
            user.OnForm(Of frmLogin)(Sub(f)
                                         f.txtpass.Text = passphrase
                                         f.cmdOK.PerformClick()
                                     End Sub)
        Next
        user.Run(AddressOf ModGeneral.Main)
        user.Messages.ForEach(AddressOf Console.WriteLine)
    End Sub
End Module
