Imports System.IO
Public Class frmChangePass

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmChangePass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Timer1.Start()
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Try
            If Len(Trim(Me.txtpass2.Text)) < 8 Then
                MessageBox.Show("Passphrase too short. Please enter least 8 characters.", "Short passphrase", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtpass2.Focus()
                Exit Sub
            End If

            If Trim(Me.txtpass2.Text) <> Trim(Me.txtpass3.Text) Then
                MessageBox.Show("Uninstallation passphrase not correct. Please enter the uninstallation passphrase again.", "Uninstallation Passphrase", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtpass3.Focus()
                Exit Sub
            End If

            Dim SourceString, TargetString As String

            SourceString = ModEncoder.SECRET_KEY + Trim(Me.txtpass2.Text)

            TargetString = DigestStrToHexStr(SourceString)

            Dim oWrite As StreamWriter
            oWrite = File.CreateText(BASE_FOLDER + "up.dat")

            oWrite.WriteLine(TargetString)

            oWrite.Close()

            If FileExists(BASE_FOLDER + "up.dat") = False Then
                MessageBox.Show("Fail to set uninstallation passphrase. Please try again later.", "Uninstallation Passphrase", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("Uninstallation passphrase has been set.", "Uninstallation Passphrase", MessageBoxButtons.OK, MessageBoxIcon.Information)
                System.Windows.Forms.Application.Exit()
            End If

        Catch eE As Exception
            MessageBox.Show("Error: " + eE.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try
    End Sub

    Private Sub txtpass3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtpass3.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdApply_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            cmdCancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub txtpass2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtpass2.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdApply_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            cmdCancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frmChangePass_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.txtpass2.Focus()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Stop()
        Me.txtpass2.Focus()
    End Sub

    Private Sub txtpass2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpass2.GotFocus
        Me.txtpass2.SelectAll()
    End Sub

    Private Sub txtpass3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpass3.GotFocus
        Me.txtpass3.SelectAll()
    End Sub
End Class
