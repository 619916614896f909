<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePass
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
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lbpass3 As System.Windows.Forms.Label
	Friend WithEvents lbpass2 As System.Windows.Forms.Label
	Friend WithEvents lbpass1 As System.Windows.Forms.Label
	Friend WithEvents txtpass3 As System.Windows.Forms.TextBox
	Friend WithEvents txtpass2 As System.Windows.Forms.TextBox
	Friend WithEvents txtpass1 As System.Windows.Forms.TextBox
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdApply As System.Windows.Forms.Button
	Friend WithEvents m_ctrlHMFAx As AxHMFAxLib.AxHideMyFoldersAx
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmChangePass))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.lbpass3 = New System.Windows.Forms.Label
		Me.lbpass2 = New System.Windows.Forms.Label
		Me.lbpass1 = New System.Windows.Forms.Label
		Me.txtpass3 = New System.Windows.Forms.TextBox
		Me.txtpass2 = New System.Windows.Forms.TextBox
		Me.txtpass1 = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdApply = New System.Windows.Forms.Button
		Me.m_ctrlHMFAx = New AxHMFAxLib.AxHideMyFoldersAx
		Me.GroupBox1.SuspendLayout()
		CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		' 
		' GroupBox1
		' 
		Me.GroupBox1.Controls.Add(Me.lbpass3)
		Me.GroupBox1.Controls.Add(Me.lbpass2)
		Me.GroupBox1.Controls.Add(Me.lbpass1)
		Me.GroupBox1.Controls.Add(Me.txtpass3)
		Me.GroupBox1.Controls.Add(Me.txtpass2)
		Me.GroupBox1.Controls.Add(Me.txtpass1)
		Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(320, 144)
		Me.GroupBox1.TabIndex = 6
		Me.GroupBox1.TabStop = False
		' 
		' lbpass3
		' 
		Me.lbpass3.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.lbpass3.Location = New System.Drawing.Point(16, 104)
		Me.lbpass3.Name = "lbpass3"
		Me.lbpass3.Size = New System.Drawing.Size(136, 16)
		Me.lbpass3.TabIndex = 11
		Me.lbpass3.Text = "Confirm New Passphrase"
		' 
		' lbpass2
		' 
		Me.lbpass2.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.lbpass2.Location = New System.Drawing.Point(16, 80)
		Me.lbpass2.Name = "lbpass2"
		Me.lbpass2.Size = New System.Drawing.Size(144, 16)
		Me.lbpass2.TabIndex = 10
		Me.lbpass2.Text = "New Passphrase"
		' 
		' lbpass1
		' 
		Me.lbpass1.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.lbpass1.Location = New System.Drawing.Point(16, 24)
		Me.lbpass1.Name = "lbpass1"
		Me.lbpass1.Size = New System.Drawing.Size(136, 16)
		Me.lbpass1.TabIndex = 9
		Me.lbpass1.Text = "Current Passphrase"
		' 
		' txtpass3
		' 
		Me.txtpass3.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.txtpass3.Location = New System.Drawing.Point(168, 104)
		Me.txtpass3.Name = "txtpass3"
		Me.txtpass3.PasswordChar = "*"C
		Me.txtpass3.Size = New System.Drawing.Size(136, 21)
		Me.txtpass3.TabIndex = 8
		Me.txtpass3.Text = ""
		' 
		' txtpass2
		' 
		Me.txtpass2.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.txtpass2.Location = New System.Drawing.Point(168, 80)
		Me.txtpass2.Name = "txtpass2"
		Me.txtpass2.PasswordChar = "*"C
		Me.txtpass2.Size = New System.Drawing.Size(136, 21)
		Me.txtpass2.TabIndex = 7
		Me.txtpass2.Text = ""
		' 
		' txtpass1
		' 
		Me.txtpass1.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.txtpass1.Location = New System.Drawing.Point(168, 24)
		Me.txtpass1.Name = "txtpass1"
		Me.txtpass1.PasswordChar = "*"C
		Me.txtpass1.Size = New System.Drawing.Size(136, 21)
		Me.txtpass1.TabIndex = 6
		Me.txtpass1.Text = ""
		' 
		' cmdCancel
		' 
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.cmdCancel.Location = New System.Drawing.Point(248, 160)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(88, 24)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "Cancel"
		' 
		' cmdApply
		' 
		Me.cmdApply.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (CByte(0)))
		Me.cmdApply.Location = New System.Drawing.Point(152, 160)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.Size = New System.Drawing.Size(88, 24)
		Me.cmdApply.TabIndex = 8
		Me.cmdApply.Text = "Apply"
		' 
		' m_ctrlHMFAx
		' 
		Me.m_ctrlHMFAx.Enabled = True
		Me.m_ctrlHMFAx.Location = New System.Drawing.Point(16, 160)
		Me.m_ctrlHMFAx.Name = "m_ctrlHMFAx"
		Me.m_ctrlHMFAx.OcxState = CType(resources.GetObject("m_ctrlHMFAx.OcxState"), System.Windows.Forms.AxHost.State)
		Me.m_ctrlHMFAx.Size = New System.Drawing.Size(32, 32)
		Me.m_ctrlHMFAx.TabIndex = 11
		' 
		' frmChangePass
		' 
		Me.AcceptButton = Me.cmdApply
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(354, 198)
		Me.Controls.Add(Me.m_ctrlHMFAx)
		Me.Controls.Add(Me.cmdApply)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.GroupBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmChangePass"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Change Passphrase"
		Me.GroupBox1.ResumeLayout(False)
		CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
