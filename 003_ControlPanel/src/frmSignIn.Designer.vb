Partial Class frmSignIn
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbStatus As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.lbStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbStatus
        '
        Me.lbStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStatus.Location = New System.Drawing.Point(16, 16)
        Me.lbStatus.Name = "lbStatus"
        Me.lbStatus.Size = New System.Drawing.Size(320, 48)
        Me.lbStatus.Text = "Looking for the USB licence key..."
        '
        'frmSignIn
        '
        Me.ClientSize = New System.Drawing.Size(354, 80)
        Me.Controls.Add(Me.lbStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSignIn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor my.invisible - License Key"
        Me.ResumeLayout(False)
    End Sub
End Class
