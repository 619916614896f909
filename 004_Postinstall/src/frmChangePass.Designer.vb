Partial Class frmChangePass
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lbpass2 As System.Windows.Forms.Label
	Friend WithEvents txtpass2 As System.Windows.Forms.TextBox
	Friend WithEvents cmdApply As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents m_ctrlHMFAx As AxHMFAxLib.AxHideMyFoldersAx
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmChangePass))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.lbpass2 = New System.Windows.Forms.Label
		Me.txtpass2 = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmdApply = New System.Windows.Forms.Button
		Me.m_ctrlHMFAx = New AxHMFAxLib.AxHideMyFoldersAx
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.GroupBox1.SuspendLayout()
		CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.lbpass2)
		Me.GroupBox1.Controls.Add(Me.txtpass2)
		Me.GroupBox1.Controls.Add(Me.Label1)
		Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(320, 136)
		Me.GroupBox1.TabIndex = 0
		Me.GroupBox1.TabStop = False
		'
		'lbpass2
		'
		Me.lbpass2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbpass2.Location = New System.Drawing.Point(16, 78)
		Me.lbpass2.Name = "lbpass2"
		Me.lbpass2.Size = New System.Drawing.Size(144, 16)
		Me.lbpass2.TabIndex = 10
		Me.lbpass2.Text = "Passphrase"
		'
		'txtpass2
		'
		Me.txtpass2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtpass2.Location = New System.Drawing.Point(168, 78)
		Me.txtpass2.Name = "txtpass2"
		Me.txtpass2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtpass2.Size = New System.Drawing.Size(136, 21)
		Me.txtpass2.TabIndex = 0
		Me.txtpass2.Text = ""
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(15, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(288, 16)
		Me.Label1.TabIndex = 11
		Me.Label1.Text = "Please enter uninstallation passphrase"
		'
		'cmdApply
		'
		Me.cmdApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdApply.Location = New System.Drawing.Point(96, 160)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.Size = New System.Drawing.Size(88, 24)
		Me.cmdApply.TabIndex = 0
		Me.cmdApply.Text = "OK"
		'
		'm_ctrlHMFAx
		'
		Me.m_ctrlHMFAx.Enabled = True
		Me.m_ctrlHMFAx.Location = New System.Drawing.Point(8, 160)
		Me.m_ctrlHMFAx.Name = "m_ctrlHMFAx"
		Me.m_ctrlHMFAx.OcxState = CType(resources.GetObject("m_ctrlHMFAx.OcxState"), System.Windows.Forms.AxHost.State)
		Me.m_ctrlHMFAx.Size = New System.Drawing.Size(32, 32)
		Me.m_ctrlHMFAx.TabIndex = 1
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.Location = New System.Drawing.Point(184, 160)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(88, 24)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "Cancel"
		'
		'frmChangePass
		'
		Me.AcceptButton = Me.cmdApply
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(354, 198)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.m_ctrlHMFAx)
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
		Me.GroupBox1.ResumeLayout(False)
		CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
