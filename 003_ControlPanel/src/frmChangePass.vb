Imports Microsoft.Win32.Registry

Public Class frmChangePass


    Private Sub frmChangePass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
        If Not (m_ctrlHMFAx.SetCurrentHidingEngine("9BAAC111-4FA8-4976-B665-25A16CF209AF")) Then
            MessageBox.Show(LoadAString(311), LoadAString(311), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Application.Exit()
        End If

    End Sub

    Private Sub LoadCaption()
        On Error Resume Next

        If Trim(LoadAString(304)) <> "" Then Me.Text = LoadAString(304)
        If Trim(LoadAString(505)) <> "" Then lbpass1.Text = LoadAString(505)
        If Trim(LoadAString(503)) <> "" Then lbpass2.Text = LoadAString(503)
        If Trim(LoadAString(504)) <> "" Then lbpass3.Text = LoadAString(504)
        If Trim(LoadAString(102)) <> "" Then cmdApply.Text = LoadAString(102)
        If Trim(LoadAString(101)) <> "" Then cmdCancel.Text = LoadAString(101)


        Select Case szLangid

            Case "0804", "0404" '中文
                SetFont(Me, DEFAULT_FONTSIZE_9, Nothing)
            Case Else '预定义
                SetFont(Me, DEFAULT_FONTSIZE_8, Nothing)
        End Select
        Threading.Thread.Sleep(200)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If Not FileExists(ModGeneral.BASE_FOLDER & "bp.dat") Then
            MsgBox(LoadAString(513), MsgBoxStyle.Information, LoadAString(309))
            Me.txtpass1.Focus()
            Exit Sub
        End If
        m_ctrlHMFAx.EnableHiding()
        Dim szBP As String
        Dim szBP2 As String
        Dim Cnt As Long
        Dim MsgR As Integer
        Dim szStealthMode As String

        szStealthMode = ReadXMLSetting(ModGeneral.BASE_FOLDER & "setting.xml", "Stealth", "0")

        Cnt = m_ctrlHMFAx.Count
        Select Case szStealthMode

            Case "0"
                If Cnt > 7 Then
                    MessageBox.Show("There are still some hidden files in this computer. You must unhide all files before proceed to change password.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Close()
                    Exit Sub
                End If
            Case Else
                If Cnt > 8 Then
                    MessageBox.Show("There are still some hidden files in this computer. You must unhide all files before proceed to change password.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Close()
                    Exit Sub
                End If
        End Select

        MsgR = MsgBox(Replace(LoadAString(530), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.OkCancel + MsgBoxStyle.Question, LoadAString(304))

        If MsgR = MsgBoxResult.Cancel Then
            Exit Sub
        End If


        If Len(Trim(txtpass1.Text)) < 8 Or Len(Trim(txtpass2.Text)) < 8 Then
            MsgBox(LoadAString(506), MsgBoxStyle.Information, LoadAString(306))
            Me.txtpass1.Focus()
            Exit Sub
        ElseIf Trim(txtpass1.Text) = "" Then
            MsgBox(LoadAString(507), MsgBoxStyle.Information, LoadAString(307))
            Me.txtpass1.Focus()
            Exit Sub
        ElseIf Trim(txtpass2.Text) = "" Then
            MsgBox(LoadAString(507), MsgBoxStyle.Information, LoadAString(307))
            Me.txtpass2.Focus()
            Exit Sub
        ElseIf Trim(txtpass2.Text) <> Trim(txtpass3.Text) Then
            MsgBox(LoadAString(508), MsgBoxStyle.Information, LoadAString(307))
            Me.txtpass2.Focus()
            Exit Sub
        End If
        szBP = ReadINI("Security", "Pwd", "", ModGeneral.BASE_FOLDER & "bp.dat")
        If DigestStrToHexStr(SECRET_KEY & Trim(txtpass1.Text)) = szBP Then

            szBP2 = SECRET_KEY & Trim(txtpass2.Text)
            szBP = DigestStrToHexStr(szBP2)
            WriteINI("Security", "Pwd", szBP, ModGeneral.BASE_FOLDER & "bp.dat")

            If Not FileExists(ModGeneral.BASE_FOLDER & "bp.dat") Then
                MsgBox(LoadAString(510), MsgBoxStyle.Information, LoadAString(307))
            Else
                MsgBox(Replace(LoadAString(512), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Information, LoadAString(307))

            End If
            Me.Close()
        Else
            Me.txtpass1.Focus()
            MsgBox(LoadAString(509), MsgBoxStyle.Information, LoadAString(308))

        End If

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

    Private Sub txtpass1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtpass1.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdApply_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            cmdCancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub txtpass1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpass1.GotFocus
        txtpass1.SelectAll()
    End Sub

    Private Sub txtpass2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpass2.GotFocus
        txtpass2.SelectAll()
    End Sub

    Private Sub txtpass3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpass3.GotFocus
        txtpass3.SelectAll()
    End Sub
End Class
