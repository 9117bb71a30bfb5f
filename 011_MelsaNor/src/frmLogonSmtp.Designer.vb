<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogonSmtp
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

    Friend WithEvents lbLogonInfo As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbAccntName As System.Windows.Forms.Label
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents txtAccntName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbLogonInfo = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.lbAccntName = New System.Windows.Forms.Label
        Me.lbPassword = New System.Windows.Forms.Label
        Me.txtAccntName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbLogonInfo
        '
        Me.lbLogonInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLogonInfo.Location = New System.Drawing.Point(8, 8)
        Me.lbLogonInfo.Name = "lbLogonInfo"
        Me.lbLogonInfo.Size = New System.Drawing.Size(288, 23)
        Me.lbLogonInfo.TabIndex = 0
        Me.lbLogonInfo.Text = "Logon Information"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(24, 32)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(336, 24)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.Text = "Use same settings as my incoming mail server"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(24, 62)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(336, 24)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = "Log on using"
        '
        'lbAccntName
        '
        Me.lbAccntName.Location = New System.Drawing.Point(40, 96)
        Me.lbAccntName.Name = "lbAccntName"
        Me.lbAccntName.Size = New System.Drawing.Size(112, 23)
        Me.lbAccntName.TabIndex = 3
        Me.lbAccntName.Text = "Account Name :"
        '
        'lbPassword
        '
        Me.lbPassword.Location = New System.Drawing.Point(40, 128)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(112, 23)
        Me.lbPassword.TabIndex = 4
        Me.lbPassword.Text = "Password :"
        '
        'txtAccntName
        '
        Me.txtAccntName.Location = New System.Drawing.Point(152, 96)
        Me.txtAccntName.MaxLength = 256
        Me.txtAccntName.Name = "txtAccntName"
        Me.txtAccntName.Size = New System.Drawing.Size(192, 21)
        Me.txtAccntName.TabIndex = 5
        Me.txtAccntName.Text = ""
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(152, 128)
        Me.txtPassword.MaxLength = 256
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(192, 21)
        Me.txtPassword.TabIndex = 6
        Me.txtPassword.Text = ""
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(112, 168)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(208, 168)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmLogonSmtp
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(368, 213)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtAccntName)
        Me.Controls.Add(Me.lbPassword)
        Me.Controls.Add(Me.lbAccntName)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.lbLogonInfo)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogonSmtp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outgoing Mail Server"
        Me.ResumeLayout(False)

    End Sub

End Class
