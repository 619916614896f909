<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbpass3 As System.Windows.Forms.Label
    Friend WithEvents lbpass2 As System.Windows.Forms.Label
    Friend WithEvents lbpass1 As System.Windows.Forms.Label
    Friend WithEvents cbHotkey1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbHotkey2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbHotkey3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbMode As System.Windows.Forms.ComboBox
    Friend WithEvents m_ctrlHMFAx As AxHMFAxLib.AxHideMyFoldersAx
    Friend WithEvents lbwarning As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSettings))
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbMode = New System.Windows.Forms.ComboBox
        Me.lbpass3 = New System.Windows.Forms.Label
        Me.lbpass2 = New System.Windows.Forms.Label
        Me.lbpass1 = New System.Windows.Forms.Label
        Me.cbHotkey1 = New System.Windows.Forms.ComboBox
        Me.cbHotkey2 = New System.Windows.Forms.ComboBox
        Me.cbHotkey3 = New System.Windows.Forms.ComboBox
        Me.m_ctrlHMFAx = New AxHMFAxLib.AxHideMyFoldersAx
        Me.lbwarning = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdApply
        '
        Me.cmdApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.Location = New System.Drawing.Point(173, 173)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(88, 24)
        Me.cmdApply.TabIndex = 1
        Me.cmdApply.Text = "Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(269, 173)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(88, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cbMode)
        Me.GroupBox1.Controls.Add(Me.lbpass3)
        Me.GroupBox1.Controls.Add(Me.lbpass2)
        Me.GroupBox1.Controls.Add(Me.lbpass1)
        Me.GroupBox1.Controls.Add(Me.cbHotkey1)
        Me.GroupBox1.Controls.Add(Me.cbHotkey2)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(331, 144)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 110)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Mode"
        '
        'cbMode
        '
        Me.cbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMode.Items.AddRange(New Object() {"NORMAL", "STEALTH"})
        Me.cbMode.Location = New System.Drawing.Point(168, 106)
        Me.cbMode.Name = "cbMode"
        Me.cbMode.Size = New System.Drawing.Size(130, 21)
        Me.cbMode.TabIndex = 12
        '
        'lbpass3
        '
        Me.lbpass3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbpass3.Location = New System.Drawing.Point(28, 76)
        Me.lbpass3.Name = "lbpass3"
        Me.lbpass3.Size = New System.Drawing.Size(105, 16)
        Me.lbpass3.TabIndex = 11
        Me.lbpass3.Text = "Hotkey 3"
        '
        'lbpass2
        '
        Me.lbpass2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbpass2.Location = New System.Drawing.Point(28, 50)
        Me.lbpass2.Name = "lbpass2"
        Me.lbpass2.Size = New System.Drawing.Size(105, 16)
        Me.lbpass2.TabIndex = 10
        Me.lbpass2.Text = "Hotkey 2"
        '
        'lbpass1
        '
        Me.lbpass1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbpass1.Location = New System.Drawing.Point(28, 26)
        Me.lbpass1.Name = "lbpass1"
        Me.lbpass1.Size = New System.Drawing.Size(105, 16)
        Me.lbpass1.TabIndex = 9
        Me.lbpass1.Text = "Hotkey 1"
        '
        'cbHotkey1
        '
        Me.cbHotkey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHotkey1.Items.AddRange(New Object() {"ALT", "CTRL", "SHIFT", "WIN"})
        Me.cbHotkey1.Location = New System.Drawing.Point(168, 22)
        Me.cbHotkey1.Name = "cbHotkey1"
        Me.cbHotkey1.Size = New System.Drawing.Size(130, 21)
        Me.cbHotkey1.TabIndex = 0
        '
        'cbHotkey2
        '
        Me.cbHotkey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHotkey2.Items.AddRange(New Object() {"ALT", "CTRL", "SHIFT", "WIN", "F1", "F2", "F3", "F4", "F5", "F6", "F7", "F8", "F9", "F10", "F11", "F12", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"})
        Me.cbHotkey2.Location = New System.Drawing.Point(168, 46)
        Me.cbHotkey2.Name = "cbHotkey2"
        Me.cbHotkey2.Size = New System.Drawing.Size(130, 21)
        Me.cbHotkey2.TabIndex = 1
        '
        'cbHotkey3
        '
        Me.cbHotkey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHotkey3.Items.AddRange(New Object() {"", "ALT", "CTRL", "SHIFT", "WIN", "F1", "F2", "F3", "F4", "F5", "F6", "F7", "F8", "F9", "F10", "F11", "F12", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"})
        Me.cbHotkey3.Location = New System.Drawing.Point(195, 80)
        Me.cbHotkey3.Name = "cbHotkey3"
        Me.cbHotkey3.Size = New System.Drawing.Size(130, 21)
        Me.cbHotkey3.TabIndex = 0
        '
        'm_ctrlHMFAx
        '
        Me.m_ctrlHMFAx.Enabled = True
        Me.m_ctrlHMFAx.Location = New System.Drawing.Point(367, 188)
        Me.m_ctrlHMFAx.Name = "m_ctrlHMFAx"
        Me.m_ctrlHMFAx.OcxState = CType(resources.GetObject("m_ctrlHMFAx.OcxState"), System.Windows.Forms.AxHost.State)
        Me.m_ctrlHMFAx.Size = New System.Drawing.Size(32, 32)
        Me.m_ctrlHMFAx.TabIndex = 25
        '
        'lbwarning
        '
        Me.lbwarning.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbwarning.ForeColor = System.Drawing.Color.Red
        Me.lbwarning.Location = New System.Drawing.Point(27, 161)
        Me.lbwarning.Name = "lbwarning"
        Me.lbwarning.Size = New System.Drawing.Size(328, 16)
        Me.lbwarning.TabIndex = 26
        Me.lbwarning.Text = "Note: Stealth mode only applicable to Windows 2000 and XP."
        Me.lbwarning.Visible = False
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(385, 214)
        Me.Controls.Add(Me.lbwarning)
        Me.Controls.Add(Me.m_ctrlHMFAx)
        Me.Controls.Add(Me.cbHotkey3)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Settings"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.m_ctrlHMFAx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
