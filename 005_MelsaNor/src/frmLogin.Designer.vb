<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbcaption As System.Windows.Forms.Label
    Friend WithEvents txtpass As System.Windows.Forms.TextBox
    Friend WithEvents m_ctrlHMFAx As AxHMFAxLib.AxHideMyFoldersAx
    Friend WithEvents lbpass As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogin))
        Me.lbcaption = New System.Windows.Forms.Label
        Me.txtpass = New System.Windows.Forms.TextBox
        Me.lbpass = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.m_ctrlHMFAx = New AxHMFAxLib.AxHideMyFoldersAx
        CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbcaption
        '
        Me.lbcaption.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbcaption.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbcaption.Location = New System.Drawing.Point(14, 13)
        Me.lbcaption.Name = "lbcaption"
        Me.lbcaption.Size = New System.Drawing.Size(292, 16)
        Me.lbcaption.TabIndex = 2
        Me.lbcaption.Text = "Please enter passphrase to hide files/folders."
        '
        'txtpass
        '
        Me.txtpass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpass.Location = New System.Drawing.Point(141, 52)
        Me.txtpass.Name = "txtpass"
        Me.txtpass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpass.Size = New System.Drawing.Size(168, 21)
        Me.txtpass.TabIndex = 0
        Me.txtpass.Text = ""
        '
        'lbpass
        '
        Me.lbpass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbpass.Location = New System.Drawing.Point(37, 56)
        Me.lbpass.Name = "lbpass"
        Me.lbpass.Size = New System.Drawing.Size(96, 20)
        Me.lbpass.TabIndex = 6
        Me.lbpass.Text = "Passphrase"
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(141, 92)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(229, 92)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'm_ctrlHMFAx
        '
        Me.m_ctrlHMFAx.Enabled = True
        Me.m_ctrlHMFAx.Location = New System.Drawing.Point(0, 104)
        Me.m_ctrlHMFAx.Name = "m_ctrlHMFAx"
        Me.m_ctrlHMFAx.OcxState = CType(resources.GetObject("m_ctrlHMFAx.OcxState"), System.Windows.Forms.AxHost.State)
        Me.m_ctrlHMFAx.Size = New System.Drawing.Size(32, 32)
        Me.m_ctrlHMFAx.TabIndex = 7
        '
        'frmLogin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(346, 136)
        Me.Controls.Add(Me.m_ctrlHMFAx)
        Me.Controls.Add(Me.txtpass)
        Me.Controls.Add(Me.lbpass)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lbcaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor my.invisible"
        CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
