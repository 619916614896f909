''' <summary>
''' The licence window: it looks for the USB licence key.
''' </summary>
Public Class frmSignIn
    Public Sub CheckUSBDevice()
        If Not IsFullVersion() Then lbStatus.Text = "No USB licence key is found. Please insert the USB licence key and try again."
    End Sub
End Class
