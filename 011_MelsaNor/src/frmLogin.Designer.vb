<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbpass As System.Windows.Forms.Label
    Friend WithEvents txtpass As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents tabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents txtPass2 As System.Windows.Forms.TextBox
    Friend WithEvents lbPass2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbpass1 As System.Windows.Forms.Label
    Friend WithEvents lbpass0 As System.Windows.Forms.Label
    Friend WithEvents txtpass1 As System.Windows.Forms.TextBox
    Friend WithEvents txtpass0 As System.Windows.Forms.TextBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel1 As System.Windows.Forms.Button
    Friend WithEvents cmdApply2 As System.Windows.Forms.Button
    Friend WithEvents cmdCancel2 As System.Windows.Forms.Button
    Friend WithEvents lbPass4 As System.Windows.Forms.Label
    Friend WithEvents lbPass3 As System.Windows.Forms.Label
    Friend WithEvents txtPass4 As System.Windows.Forms.TextBox
    Friend WithEvents txtPass3 As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lbConvert As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents LabelProgressBar As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogin))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Command1 = New System.Windows.Forms.Button
        Me.txtpass = New System.Windows.Forms.TextBox
        Me.lbpass = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdApply2 = New System.Windows.Forms.Button
        Me.cmdCancel2 = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.txtPass2 = New System.Windows.Forms.TextBox
        Me.lbPass2 = New System.Windows.Forms.Label
        Me.lbPass4 = New System.Windows.Forms.Label
        Me.lbPass3 = New System.Windows.Forms.Label
        Me.txtPass4 = New System.Windows.Forms.TextBox
        Me.txtPass3 = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lbpass1 = New System.Windows.Forms.Label
        Me.lbpass0 = New System.Windows.Forms.Label
        Me.txtpass1 = New System.Windows.Forms.TextBox
        Me.txtpass0 = New System.Windows.Forms.TextBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel1 = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.PanelProgressBar = New System.Windows.Forms.Panel
        Me.LabelProgressBar = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lbConvert = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.tabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PanelProgressBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Command1)
        Me.Panel1.Controls.Add(Me.txtpass)
        Me.Panel1.Controls.Add(Me.lbpass)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Location = New System.Drawing.Point(16, 18)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 176)
        Me.Panel1.TabIndex = 0
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(16, 136)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(152, 24)
        Me.Command1.TabIndex = 4
        Me.Command1.Text = "Manage Passphrase"
        '
        'txtpass
        '
        Me.txtpass.Location = New System.Drawing.Point(128, 24)
        Me.txtpass.MaxLength = 50
        Me.txtpass.Name = "txtpass"
        Me.txtpass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpass.Size = New System.Drawing.Size(160, 21)
        Me.txtpass.TabIndex = 3
        Me.txtpass.Text = ""
        '
        'lbpass
        '
        Me.lbpass.Location = New System.Drawing.Point(16, 24)
        Me.lbpass.Name = "lbpass"
        Me.lbpass.Size = New System.Drawing.Size(80, 24)
        Me.lbpass.TabIndex = 2
        Me.lbpass.Text = "Passphrase"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(120, 64)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(208, 64)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.TabPage1)
        Me.tabControl1.Controls.Add(Me.TabPage2)
        Me.tabControl1.Location = New System.Drawing.Point(16, 16)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(312, 184)
        Me.tabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdApply2)
        Me.TabPage1.Controls.Add(Me.cmdCancel2)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(304, 158)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Change Passphrase"
        '
        'cmdApply2
        '
        Me.cmdApply2.Location = New System.Drawing.Point(120, 126)
        Me.cmdApply2.Name = "cmdApply2"
        Me.cmdApply2.Size = New System.Drawing.Size(80, 24)
        Me.cmdApply2.TabIndex = 12
        Me.cmdApply2.Text = "Apply"
        '
        'cmdCancel2
        '
        Me.cmdCancel2.Location = New System.Drawing.Point(208, 126)
        Me.cmdCancel2.Name = "cmdCancel2"
        Me.cmdCancel2.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel2.TabIndex = 11
        Me.cmdCancel2.Text = "Cancel"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.txtPass2)
        Me.Panel3.Controls.Add(Me.lbPass2)
        Me.Panel3.Controls.Add(Me.lbPass4)
        Me.Panel3.Controls.Add(Me.lbPass3)
        Me.Panel3.Controls.Add(Me.txtPass4)
        Me.Panel3.Controls.Add(Me.txtPass3)
        Me.Panel3.Location = New System.Drawing.Point(16, 9)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(272, 109)
        Me.Panel3.TabIndex = 10
        '
        'txtPass2
        '
        Me.txtPass2.Location = New System.Drawing.Point(127, 8)
        Me.txtPass2.MaxLength = 50
        Me.txtPass2.Name = "txtPass2"
        Me.txtPass2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass2.Size = New System.Drawing.Size(137, 21)
        Me.txtPass2.TabIndex = 9
        Me.txtPass2.Text = ""
        '
        'lbPass2
        '
        Me.lbPass2.Location = New System.Drawing.Point(6, 11)
        Me.lbPass2.Name = "lbPass2"
        Me.lbPass2.Size = New System.Drawing.Size(117, 30)
        Me.lbPass2.TabIndex = 8
        Me.lbPass2.Text = "Current Passphrase"
        '
        'lbPass4
        '
        Me.lbPass4.Location = New System.Drawing.Point(5, 71)
        Me.lbPass4.Name = "lbPass4"
        Me.lbPass4.Size = New System.Drawing.Size(115, 32)
        Me.lbPass4.TabIndex = 7
        Me.lbPass4.Text = "Confirm New Passphrase"
        '
        'lbPass3
        '
        Me.lbPass3.Location = New System.Drawing.Point(6, 39)
        Me.lbPass3.Name = "lbPass3"
        Me.lbPass3.Size = New System.Drawing.Size(114, 32)
        Me.lbPass3.TabIndex = 6
        Me.lbPass3.Text = "New Passphrase"
        '
        'txtPass4
        '
        Me.txtPass4.Location = New System.Drawing.Point(126, 74)
        Me.txtPass4.MaxLength = 50
        Me.txtPass4.Name = "txtPass4"
        Me.txtPass4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass4.Size = New System.Drawing.Size(138, 21)
        Me.txtPass4.TabIndex = 5
        Me.txtPass4.Text = ""
        '
        'txtPass3
        '
        Me.txtPass3.Location = New System.Drawing.Point(126, 41)
        Me.txtPass3.MaxLength = 50
        Me.txtPass3.Name = "txtPass3"
        Me.txtPass3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass3.Size = New System.Drawing.Size(137, 21)
        Me.txtPass3.TabIndex = 4
        Me.txtPass3.Text = ""
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.cmdApply)
        Me.TabPage2.Controls.Add(Me.cmdCancel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(304, 158)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "New/Reset Passphrase"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lbpass1)
        Me.Panel2.Controls.Add(Me.lbpass0)
        Me.Panel2.Controls.Add(Me.txtpass1)
        Me.Panel2.Controls.Add(Me.txtpass0)
        Me.Panel2.Location = New System.Drawing.Point(16, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(272, 96)
        Me.Panel2.TabIndex = 9
        '
        'lbpass1
        '
        Me.lbpass1.Location = New System.Drawing.Point(5, 48)
        Me.lbpass1.Name = "lbpass1"
        Me.lbpass1.Size = New System.Drawing.Size(123, 32)
        Me.lbpass1.TabIndex = 7
        Me.lbpass1.Text = "Confirm New Passphrase"
        '
        'lbpass0
        '
        Me.lbpass0.Location = New System.Drawing.Point(5, 15)
        Me.lbpass0.Name = "lbpass0"
        Me.lbpass0.Size = New System.Drawing.Size(123, 27)
        Me.lbpass0.TabIndex = 6
        Me.lbpass0.Text = "New Passphrase"
        '
        'txtpass1
        '
        Me.txtpass1.Location = New System.Drawing.Point(129, 51)
        Me.txtpass1.MaxLength = 50
        Me.txtpass1.Name = "txtpass1"
        Me.txtpass1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpass1.Size = New System.Drawing.Size(127, 21)
        Me.txtpass1.TabIndex = 5
        Me.txtpass1.Text = ""
        '
        'txtpass0
        '
        Me.txtpass0.Location = New System.Drawing.Point(130, 14)
        Me.txtpass0.MaxLength = 50
        Me.txtpass0.Name = "txtpass0"
        Me.txtpass0.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpass0.Size = New System.Drawing.Size(125, 21)
        Me.txtpass0.TabIndex = 4
        Me.txtpass0.Text = ""
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(120, 128)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(80, 24)
        Me.cmdApply.TabIndex = 8
        Me.cmdApply.Text = "Apply"
        '
        'cmdCancel1
        '
        Me.cmdCancel1.Location = New System.Drawing.Point(208, 128)
        Me.cmdCancel1.Name = "cmdCancel1"
        Me.cmdCancel1.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel1.TabIndex = 7
        Me.cmdCancel1.Text = "Cancel"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PanelProgressBar)
        Me.Panel4.Controls.Add(Me.ProgressBar1)
        Me.Panel4.Controls.Add(Me.lbConvert)
        Me.Panel4.Location = New System.Drawing.Point(16, 216)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(312, 184)
        Me.Panel4.TabIndex = 3
        Me.Panel4.Visible = False
        '
        'PanelProgressBar
        '
        Me.PanelProgressBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelProgressBar.Controls.Add(Me.LabelProgressBar)
        Me.PanelProgressBar.Location = New System.Drawing.Point(32, 90)
        Me.PanelProgressBar.Name = "PanelProgressBar"
        Me.PanelProgressBar.Size = New System.Drawing.Size(252, 16)
        Me.PanelProgressBar.TabIndex = 17
        Me.PanelProgressBar.Visible = False
        '
        'LabelProgressBar
        '
        Me.LabelProgressBar.BackColor = System.Drawing.SystemColors.Desktop
        Me.LabelProgressBar.Location = New System.Drawing.Point(0, 0)
        Me.LabelProgressBar.Name = "LabelProgressBar"
        Me.LabelProgressBar.Size = New System.Drawing.Size(24, 22)
        Me.LabelProgressBar.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(56, 104)
        Me.ProgressBar1.Maximum = 30
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(216, 16)
        Me.ProgressBar1.TabIndex = 2
        Me.ProgressBar1.Visible = False
        '
        'lbConvert
        '
        Me.lbConvert.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbConvert.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbConvert.Location = New System.Drawing.Point(21, 27)
        Me.lbConvert.Name = "lbConvert"
        Me.lbConvert.Size = New System.Drawing.Size(272, 56)
        Me.lbConvert.TabIndex = 1
        Me.lbConvert.Text = "Please wait. Converting files ..."
        Me.lbConvert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmLogin
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(346, 210)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.tabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor my.encoder"
        Me.Panel1.ResumeLayout(False)
        Me.tabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PanelProgressBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
