Partial Public Class frmSignInActivateLic
    Inherits System.Windows.Forms.Form
#Region " Windows Form generated Code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbserial As System.Windows.Forms.Label
    Friend WithEvents lbserialinfo As System.Windows.Forms.Label
    Friend WithEvents lbBrandVal As System.Windows.Forms.Label
    Friend WithEvents lbBrand As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSignIn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbdash2 As System.Windows.Forms.Label
    Friend WithEvents lbdash1 As System.Windows.Forms.Label
    Friend WithEvents txtkey4 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey1 As System.Windows.Forms.TextBox
    Friend WithEvents txtpwd As System.Windows.Forms.TextBox
    Friend WithEvents txtuser As System.Windows.Forms.TextBox
    Friend WithEvents lblickey As System.Windows.Forms.Label
    Friend WithEvents lbpwd As System.Windows.Forms.Label
    Friend WithEvents lbuser As System.Windows.Forms.Label
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    '   Due to Windows Form Designer requirements, it is 
    '   recommended that all Windows Forms be created using the Form Designer.  
    '   Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSignInActivateLic))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbserial = New System.Windows.Forms.Label
        Me.lbserialinfo = New System.Windows.Forms.Label
        Me.lbBrandVal = New System.Windows.Forms.Label
        Me.lbBrand = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSignIn = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbdash2 = New System.Windows.Forms.Label
        Me.lbdash1 = New System.Windows.Forms.Label
        Me.txtkey4 = New System.Windows.Forms.TextBox
        Me.txtkey3 = New System.Windows.Forms.TextBox
        Me.txtkey2 = New System.Windows.Forms.TextBox
        Me.txtkey1 = New System.Windows.Forms.TextBox
        Me.txtpwd = New System.Windows.Forms.TextBox
        Me.txtuser = New System.Windows.Forms.TextBox
        Me.lblickey = New System.Windows.Forms.Label
        Me.lbpwd = New System.Windows.Forms.Label
        Me.lbuser = New System.Windows.Forms.Label
        Me.lbTitle = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(16, 248)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 3)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        '
        'lbserial
        '
        Me.lbserial.Location = New System.Drawing.Point(160, 200)
        Me.lbserial.Name = "lbserial"
        Me.lbserial.Size = New System.Drawing.Size(288, 23)
        Me.lbserial.TabIndex = 40
        '
        'lbserialinfo
        '
        Me.lbserialinfo.Location = New System.Drawing.Point(24, 200)
        Me.lbserialinfo.Name = "lbserialinfo"
        Me.lbserialinfo.Size = New System.Drawing.Size(127, 22)
        Me.lbserialinfo.TabIndex = 39
        Me.lbserialinfo.Text = "Device Serial Number:"
        '
        'lbBrandVal
        '
        Me.lbBrandVal.Location = New System.Drawing.Point(160, 176)
        Me.lbBrandVal.Name = "lbBrandVal"
        Me.lbBrandVal.Size = New System.Drawing.Size(288, 23)
        Me.lbBrandVal.TabIndex = 38
        '
        'lbBrand
        '
        Me.lbBrand.Location = New System.Drawing.Point(24, 176)
        Me.lbBrand.Name = "lbBrand"
        Me.lbBrand.Size = New System.Drawing.Size(128, 23)
        Me.lbBrand.TabIndex = 37
        Me.lbBrand.Text = "Device Brand Name:"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(288, 128)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(112, 23)
        Me.cmdCancel.TabIndex = 36
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdSignIn
        '
        Me.cmdSignIn.Location = New System.Drawing.Point(160, 128)
        Me.cmdSignIn.Name = "cmdSignIn"
        Me.cmdSignIn.Size = New System.Drawing.Size(120, 23)
        Me.cmdSignIn.TabIndex = 35
        Me.cmdSignIn.Text = "Activate"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(344, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(8, 14)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "-"
        '
        'lbdash2
        '
        Me.lbdash2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdash2.Location = New System.Drawing.Point(280, 88)
        Me.lbdash2.Name = "lbdash2"
        Me.lbdash2.Size = New System.Drawing.Size(8, 14)
        Me.lbdash2.TabIndex = 33
        Me.lbdash2.Text = "-"
        '
        'lbdash1
        '
        Me.lbdash1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdash1.Location = New System.Drawing.Point(208, 96)
        Me.lbdash1.Name = "lbdash1"
        Me.lbdash1.Size = New System.Drawing.Size(8, 14)
        Me.lbdash1.TabIndex = 32
        Me.lbdash1.Text = "-"
        '
        'txtkey4
        '
        Me.txtkey4.Location = New System.Drawing.Point(352, 88)
        Me.txtkey4.MaxLength = 4
        Me.txtkey4.Name = "txtkey4"
        Me.txtkey4.Size = New System.Drawing.Size(48, 20)
        Me.txtkey4.TabIndex = 31
        Me.txtkey4.Text = ""
        '
        'txtkey3
        '
        Me.txtkey3.Location = New System.Drawing.Point(288, 88)
        Me.txtkey3.MaxLength = 4
        Me.txtkey3.Name = "txtkey3"
        Me.txtkey3.Size = New System.Drawing.Size(48, 20)
        Me.txtkey3.TabIndex = 30
        Me.txtkey3.Text = ""
        '
        'txtkey2
        '
        Me.txtkey2.Location = New System.Drawing.Point(224, 88)
        Me.txtkey2.MaxLength = 4
        Me.txtkey2.Name = "txtkey2"
        Me.txtkey2.Size = New System.Drawing.Size(48, 20)
        Me.txtkey2.TabIndex = 29
        Me.txtkey2.Text = ""
        '
        'txtkey1
        '
        Me.txtkey1.Location = New System.Drawing.Point(160, 88)
        Me.txtkey1.MaxLength = 4
        Me.txtkey1.Name = "txtkey1"
        Me.txtkey1.Size = New System.Drawing.Size(48, 20)
        Me.txtkey1.TabIndex = 28
        Me.txtkey1.Text = ""
        '
        'txtpwd
        '
        Me.txtpwd.Location = New System.Drawing.Point(424, 80)
        Me.txtpwd.MaxLength = 50
        Me.txtpwd.Name = "txtpwd"
        Me.txtpwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwd.Size = New System.Drawing.Size(240, 20)
        Me.txtpwd.TabIndex = 27
        Me.txtpwd.Text = "YOUR_SERVICE_PASSWORD"
        Me.txtpwd.Visible = False
        '
        'txtuser
        '
        Me.txtuser.Location = New System.Drawing.Point(424, 40)
        Me.txtuser.MaxLength = 50
        Me.txtuser.Name = "txtuser"
        Me.txtuser.Size = New System.Drawing.Size(240, 20)
        Me.txtuser.TabIndex = 26
        Me.txtuser.Text = "ST-mymail"
        Me.txtuser.Visible = False
        '
        'lblickey
        '
        Me.lblickey.Location = New System.Drawing.Point(40, 88)
        Me.lblickey.Name = "lblickey"
        Me.lblickey.Size = New System.Drawing.Size(112, 23)
        Me.lblickey.TabIndex = 25
        Me.lblickey.Text = "License Key:"
        '
        'lbpwd
        '
        Me.lbpwd.Location = New System.Drawing.Point(424, 64)
        Me.lbpwd.Name = "lbpwd"
        Me.lbpwd.Size = New System.Drawing.Size(112, 23)
        Me.lbpwd.TabIndex = 24
        Me.lbpwd.Text = "Password:"
        Me.lbpwd.Visible = False
        '
        'lbuser
        '
        Me.lbuser.Location = New System.Drawing.Point(424, 16)
        Me.lbuser.Name = "lbuser"
        Me.lbuser.Size = New System.Drawing.Size(112, 23)
        Me.lbuser.TabIndex = 23
        Me.lbuser.Text = "User Name:"
        Me.lbuser.Visible = False
        '
        'lbTitle
        '
        Me.lbTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.Location = New System.Drawing.Point(32, 24)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(416, 40)
        Me.lbTitle.TabIndex = 22
        Me.lbTitle.Text = "Please enter license key and press Activate button to activate the license key."
        '
        'frmSignInActivateLic
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(466, 279)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbserial)
        Me.Controls.Add(Me.lbserialinfo)
        Me.Controls.Add(Me.lbBrandVal)
        Me.Controls.Add(Me.lbBrand)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSignIn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbdash2)
        Me.Controls.Add(Me.lbdash1)
        Me.Controls.Add(Me.txtkey4)
        Me.Controls.Add(Me.txtkey3)
        Me.Controls.Add(Me.txtkey2)
        Me.Controls.Add(Me.txtkey1)
        Me.Controls.Add(Me.txtpwd)
        Me.Controls.Add(Me.txtuser)
        Me.Controls.Add(Me.lblickey)
        Me.Controls.Add(Me.lbpwd)
        Me.Controls.Add(Me.lbuser)
        Me.Controls.Add(Me.lbTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSignInActivateLic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Activate"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
