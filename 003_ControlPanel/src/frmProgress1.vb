''' <summary>
''' Shows a marquee-style progress display: each timer tick moves a label 2 pixels right inside a
''' panel, wrapping back to 1 once past the panel's width. The timer is disabled during a tick and
''' re-enabled after, so ticks do not overlap. The form closes itself, on load or at a tick, once
''' the shared boolProgress flag is True.
''' </summary>
Public Class frmProgress1
    Dim ProgressVal As Integer = 1

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If boolProgress = True Then
            Me.Close()
            Exit Sub
        End If
        Application.DoEvents()
        ProgressVal = ProgressVal + 2
        If ProgressVal > Me.PanelProgressBar.Width Then
            ProgressVal = 1
        End If
        Me.LabelProgressBar.Left = ProgressVal
        Timer1.Enabled = True

    End Sub

    Private Sub frmProgress1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If boolProgress = True Then
            Me.Close()
            Exit Sub
        End If
        Application.DoEvents()
        Me.PanelProgressBar.Visible = True
        Timer1.Enabled = True

    End Sub
End Class
