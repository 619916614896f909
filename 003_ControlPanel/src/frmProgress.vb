''' <summary>
''' On load, sets the title and caption label from strings 302 and 500 when each is non-blank,
''' replacing "%username" case-insensitively with szUserName. SetFont gets a list naming the caption
''' label plus a trailing empty entry, using DEFAULT_FONTSIZE_9 for language ids 0804 and 0404,
''' otherwise DEFAULT_FONTSIZE_8. On Error Resume Next skips any failing step.
''' </summary>
Public Class frmProgress

    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()

    End Sub
    Private Sub LoadCaption()
        On Error Resume Next

        If Trim(LoadAString(302)) <> "" Then
            Me.Text = LoadAString(302)
        End If
        If Trim(LoadAString(500)) <> "" Then
            lbcaption.Text = Replace(LoadAString(500), "%username", szUserName, , , CompareMethod.Text)
        End If
        Dim labelArray(-1) As String
        ReDim Preserve labelArray(0)
        labelArray(0) = "lbcaption"
        System.Array.Resize(labelArray, labelArray.Length + 1)
        labelArray(labelArray.Length - 1) = ""
        Select Case szLangid
            Case "0804", "0404"
                SetFont(Me, DEFAULT_FONTSIZE_9, labelArray)
            Case Else
                SetFont(Me, DEFAULT_FONTSIZE_8, labelArray)
        End Select

    End Sub
End Class
