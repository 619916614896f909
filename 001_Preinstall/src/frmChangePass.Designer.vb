Partial Class frmChangePass
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbpass3 As System.Windows.Forms.Label
    Friend WithEvents lbpass2 As System.Windows.Forms.Label
    Friend WithEvents txtpass3 As System.Windows.Forms.TextBox
    Friend WithEvents txtpass2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmChangePass))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbpass3 = New System.Windows.Forms.Label()
        Me.lbpass2 = New System.Windows.Forms.Label()
        Me.txtpass3 = New System.Windows.Forms.TextBox()
        Me.txtpass2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbpass3)
        Me.GroupBox1.Controls.Add(Me.lbpass2)
        Me.GroupBox1.Controls.Add(Me.txtpass3)
        Me.GroupBox1.Controls.Add(Me.txtpass2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 144)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'lbpass3
        '
        Me.lbpass3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbpass3.Location = New System.Drawing.Point(16, 88)
        Me.lbpass3.Name = "lbpass3"
        Me.lbpass3.Size = New System.Drawing.Size(136, 16)
        Me.lbpass3.TabIndex = 11
        Me.lbpass3.Text = "Confirm New Passphrase"
        '
        'lbpass2
        '
        Me.lbpass2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbpass2.Location = New System.Drawing.Point(16, 56)
        Me.lbpass2.Name = "lbpass2"
        Me.lbpass2.Size = New System.Drawing.Size(144, 16)
        Me.lbpass2.TabIndex = 10
        Me.lbpass2.Text = "New Passphrase"
        '
        'txtpass3
        '
        Me.txtpass3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpass3.Location = New System.Drawing.Point(168, 88)
        Me.txtpass3.Name = "txtpass3"
        Me.txtpass3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpass3.Size = New System.Drawing.Size(136, 21)
        Me.txtpass3.TabIndex = 1
        Me.txtpass3.Text = ""
        '
        'txtpass2
        '
        Me.txtpass2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpass2.Location = New System.Drawing.Point(168, 56)
        Me.txtpass2.Name = "txtpass2"
        Me.txtpass2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpass2.Size = New System.Drawing.Size(136, 21)
        Me.txtpass2.TabIndex = 0
        Me.txtpass2.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Please enter uninstallation passphrase"
        '
        'cmdApply
        '
        Me.cmdApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.Location = New System.Drawing.Point(133, 160)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(88, 24)
        Me.cmdApply.TabIndex = 0
        Me.cmdApply.Text = "Apply"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'frmChangePass
        '
        Me.AcceptButton = Me.cmdApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(354, 198)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePass"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor - Uninstallation Passphrase"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
