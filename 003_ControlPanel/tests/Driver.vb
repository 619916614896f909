''' <summary>
''' Started as a program with the items to hide, it runs ControlPanel's Main and plays the user of
''' the trial reminder: it prints the days left, their colour and whether Continue Trial is enabled,
''' then clicks the button the variable BUTTON names and goes on in the window that opens: the
''' passphrase of PASSPHRASE in frmLogin, or it prints what frmSignIn says and closes it. After Buy
''' Now it prints the message shown and clicks Exit. Last it prints each message shown.
''' </summary>
Module Driver
    Sub Main(ByVal args() As String)
        Dim user As New FormUser()
        Dim button As String = Environment.GetEnvironmentVariable("BUTTON")
        user.OnForm(Of frmreminder)(Sub(f)
                                        Console.WriteLine(f.lbTrialPeriod.Text & " " & f.lbTrialPeriod.ForeColor.Name & " " & f.cmdTesting.Enabled)
                                        Call {f.cmdTesting, f.cmdKey, f.cmdBuy, f.cmdExit}.First(Function(b) b.Name = button).PerformClick()
                                    End Sub)
        Select Case button
            Case "cmdTesting"
                user.OnForm(Of frmLogin)(Sub(f)
                                             f.txtpass.Text = Environment.GetEnvironmentVariable("PASSPHRASE")
                                             f.cmdOK.PerformClick()
                                         End Sub)
            Case "cmdKey"
                user.OnForm(Of frmSignIn)(Sub(f)
                                              Console.WriteLine(f.lbStatus.Text)
                                              f.Close()
                                          End Sub)
            Case "cmdBuy"
                user.OnForm(Of frmreminder)(Sub(f)
                                                user.Messages.ForEach(AddressOf Console.WriteLine)
                                                f.cmdExit.PerformClick()
                                            End Sub)
        End Select
        user.Run(Sub() ModControlPanel.Main(args))
        user.Messages.ForEach(AddressOf Console.WriteLine)
    End Sub
End Module
