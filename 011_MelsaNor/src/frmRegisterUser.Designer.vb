<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegisterUser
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbSignIn As System.Windows.Forms.Label
    Friend WithEvents txtpwd As System.Windows.Forms.TextBox
    Friend WithEvents txtuser As System.Windows.Forms.TextBox
    Friend WithEvents lbpwd As System.Windows.Forms.Label
    Friend WithEvents lbuser As System.Windows.Forms.Label
    Friend WithEvents cmdCheck As System.Windows.Forms.Button
    Friend WithEvents lbpwd1 As System.Windows.Forms.Label
    Friend WithEvents txtpwd1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbPersonal As System.Windows.Forms.Label
    Friend WithEvents lbfullname As System.Windows.Forms.Label
    Friend WithEvents txtname As System.Windows.Forms.TextBox
    Friend WithEvents lbemail As System.Windows.Forms.Label
    Friend WithEvents txtemail As System.Windows.Forms.TextBox
    Friend WithEvents lbnotice As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbcity As System.Windows.Forms.Label
    Friend WithEvents txtcity As System.Windows.Forms.TextBox
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents lbcountry As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbLicense As System.Windows.Forms.Label
    Friend WithEvents txtkey4 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey1 As System.Windows.Forms.TextBox
    Friend WithEvents lblickey As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbdash2 As System.Windows.Forms.Label
    Friend WithEvents lbdash1 As System.Windows.Forms.Label
    Friend WithEvents cmdSubmit As System.Windows.Forms.Button
    Friend WithEvents lbserial As System.Windows.Forms.Label
    Friend WithEvents lbserialinfo As System.Windows.Forms.Label
    Friend WithEvents lbBrandVal As System.Windows.Forms.Label
    Friend WithEvents lbBrand As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegisterUser))
        Me.lbSignIn = New System.Windows.Forms.Label
        Me.txtpwd = New System.Windows.Forms.TextBox
        Me.txtuser = New System.Windows.Forms.TextBox
        Me.lbpwd = New System.Windows.Forms.Label
        Me.lbuser = New System.Windows.Forms.Label
        Me.cmdCheck = New System.Windows.Forms.Button
        Me.lbpwd1 = New System.Windows.Forms.Label
        Me.txtpwd1 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbPersonal = New System.Windows.Forms.Label
        Me.lbfullname = New System.Windows.Forms.Label
        Me.txtname = New System.Windows.Forms.TextBox
        Me.lbemail = New System.Windows.Forms.Label
        Me.txtemail = New System.Windows.Forms.TextBox
        Me.lbnotice = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbcity = New System.Windows.Forms.Label
        Me.txtcity = New System.Windows.Forms.TextBox
        Me.lbcountry = New System.Windows.Forms.Label
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbLicense = New System.Windows.Forms.Label
        Me.txtkey4 = New System.Windows.Forms.TextBox
        Me.txtkey3 = New System.Windows.Forms.TextBox
        Me.txtkey2 = New System.Windows.Forms.TextBox
        Me.txtkey1 = New System.Windows.Forms.TextBox
        Me.lblickey = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbdash2 = New System.Windows.Forms.Label
        Me.lbdash1 = New System.Windows.Forms.Label
        Me.lbserial = New System.Windows.Forms.Label
        Me.lbserialinfo = New System.Windows.Forms.Label
        Me.lbBrandVal = New System.Windows.Forms.Label
        Me.lbBrand = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdSubmit = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbSignIn
        '
        Me.lbSignIn.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSignIn.Location = New System.Drawing.Point(16, 16)
        Me.lbSignIn.Name = "lbSignIn"
        Me.lbSignIn.Size = New System.Drawing.Size(368, 23)
        Me.lbSignIn.TabIndex = 0
        Me.lbSignIn.Text = "Sign In Information:"
        '
        'txtpwd
        '
        Me.txtpwd.Location = New System.Drawing.Point(136, 69)
        Me.txtpwd.MaxLength = 50
        Me.txtpwd.Name = "txtpwd"
        Me.txtpwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwd.Size = New System.Drawing.Size(144, 21)
        Me.txtpwd.TabIndex = 2
        Me.txtpwd.Text = ""
        '
        'txtuser
        '
        Me.txtuser.Location = New System.Drawing.Point(136, 42)
        Me.txtuser.MaxLength = 50
        Me.txtuser.Name = "txtuser"
        Me.txtuser.Size = New System.Drawing.Size(144, 21)
        Me.txtuser.TabIndex = 0
        Me.txtuser.Text = ""
        '
        'lbpwd
        '
        Me.lbpwd.Location = New System.Drawing.Point(16, 73)
        Me.lbpwd.Name = "lbpwd"
        Me.lbpwd.Size = New System.Drawing.Size(112, 23)
        Me.lbpwd.TabIndex = 7
        Me.lbpwd.Text = "Password:"
        '
        'lbuser
        '
        Me.lbuser.Location = New System.Drawing.Point(16, 46)
        Me.lbuser.Name = "lbuser"
        Me.lbuser.Size = New System.Drawing.Size(112, 23)
        Me.lbuser.TabIndex = 6
        Me.lbuser.Text = "User Name:"
        '
        'cmdCheck
        '
        Me.cmdCheck.Location = New System.Drawing.Point(290, 41)
        Me.cmdCheck.Name = "cmdCheck"
        Me.cmdCheck.Size = New System.Drawing.Size(142, 23)
        Me.cmdCheck.TabIndex = 1
        Me.cmdCheck.Text = "Check Availability"
        '
        'lbpwd1
        '
        Me.lbpwd1.Location = New System.Drawing.Point(16, 100)
        Me.lbpwd1.Name = "lbpwd1"
        Me.lbpwd1.Size = New System.Drawing.Size(100, 24)
        Me.lbpwd1.TabIndex = 8
        Me.lbpwd1.Text = "Reenter Password:"
        '
        'txtpwd1
        '
        Me.txtpwd1.Location = New System.Drawing.Point(136, 96)
        Me.txtpwd1.MaxLength = 50
        Me.txtpwd1.Name = "txtpwd1"
        Me.txtpwd1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwd1.Size = New System.Drawing.Size(144, 21)
        Me.txtpwd1.TabIndex = 3
        Me.txtpwd1.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(16, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 4)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'lbPersonal
        '
        Me.lbPersonal.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPersonal.Location = New System.Drawing.Point(16, 147)
        Me.lbPersonal.Name = "lbPersonal"
        Me.lbPersonal.Size = New System.Drawing.Size(328, 23)
        Me.lbPersonal.TabIndex = 10
        Me.lbPersonal.Text = "Personal Information:"
        '
        'lbfullname
        '
        Me.lbfullname.Location = New System.Drawing.Point(16, 176)
        Me.lbfullname.Name = "lbfullname"
        Me.lbfullname.Size = New System.Drawing.Size(120, 23)
        Me.lbfullname.TabIndex = 11
        Me.lbfullname.Text = "Full Name:"
        '
        'txtname
        '
        Me.txtname.Location = New System.Drawing.Point(136, 172)
        Me.txtname.MaxLength = 50
        Me.txtname.Name = "txtname"
        Me.txtname.Size = New System.Drawing.Size(232, 21)
        Me.txtname.TabIndex = 4
        Me.txtname.Text = ""
        '
        'lbemail
        '
        Me.lbemail.Location = New System.Drawing.Point(16, 206)
        Me.lbemail.Name = "lbemail"
        Me.lbemail.Size = New System.Drawing.Size(120, 23)
        Me.lbemail.TabIndex = 13
        Me.lbemail.Text = "Email:"
        '
        'txtemail
        '
        Me.txtemail.Location = New System.Drawing.Point(136, 200)
        Me.txtemail.MaxLength = 50
        Me.txtemail.Name = "txtemail"
        Me.txtemail.Size = New System.Drawing.Size(232, 21)
        Me.txtemail.TabIndex = 5
        Me.txtemail.Text = ""
        '
        'lbnotice
        '
        Me.lbnotice.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbnotice.Location = New System.Drawing.Point(136, 224)
        Me.lbnotice.Name = "lbnotice"
        Me.lbnotice.Size = New System.Drawing.Size(296, 40)
        Me.lbnotice.TabIndex = 15
        Me.lbnotice.Text = "Please enter a valid email address as we will send license information to you bas" & _
        "ed on this email address."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(122, 226)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(8, 8)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "*"
        '
        'lbcity
        '
        Me.lbcity.Location = New System.Drawing.Point(16, 265)
        Me.lbcity.Name = "lbcity"
        Me.lbcity.Size = New System.Drawing.Size(112, 23)
        Me.lbcity.TabIndex = 17
        Me.lbcity.Text = "City:"
        '
        'txtcity
        '
        Me.txtcity.Location = New System.Drawing.Point(136, 264)
        Me.txtcity.MaxLength = 50
        Me.txtcity.Name = "txtcity"
        Me.txtcity.Size = New System.Drawing.Size(152, 21)
        Me.txtcity.TabIndex = 6
        Me.txtcity.Text = ""
        '
        'lbcountry
        '
        Me.lbcountry.Location = New System.Drawing.Point(16, 296)
        Me.lbcountry.Name = "lbcountry"
        Me.lbcountry.Size = New System.Drawing.Size(120, 23)
        Me.lbcountry.TabIndex = 18
        Me.lbcountry.Text = "Country:"
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.Location = New System.Drawing.Point(136, 296)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.Size = New System.Drawing.Size(232, 21)
        Me.cbCountry.Sorted = True
        Me.cbCountry.TabIndex = 7
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(16, 328)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(416, 4)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        '
        'lbLicense
        '
        Me.lbLicense.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLicense.Location = New System.Drawing.Point(16, 344)
        Me.lbLicense.Name = "lbLicense"
        Me.lbLicense.Size = New System.Drawing.Size(336, 23)
        Me.lbLicense.TabIndex = 20
        Me.lbLicense.Text = "License Information:"
        '
        'txtkey4
        '
        Me.txtkey4.Location = New System.Drawing.Point(328, 366)
        Me.txtkey4.MaxLength = 4
        Me.txtkey4.Name = "txtkey4"
        Me.txtkey4.Size = New System.Drawing.Size(48, 21)
        Me.txtkey4.TabIndex = 11
        Me.txtkey4.Text = ""
        '
        'txtkey3
        '
        Me.txtkey3.Location = New System.Drawing.Point(264, 366)
        Me.txtkey3.MaxLength = 4
        Me.txtkey3.Name = "txtkey3"
        Me.txtkey3.Size = New System.Drawing.Size(48, 21)
        Me.txtkey3.TabIndex = 10
        Me.txtkey3.Text = ""
        '
        'txtkey2
        '
        Me.txtkey2.Location = New System.Drawing.Point(200, 366)
        Me.txtkey2.MaxLength = 4
        Me.txtkey2.Name = "txtkey2"
        Me.txtkey2.Size = New System.Drawing.Size(48, 21)
        Me.txtkey2.TabIndex = 9
        Me.txtkey2.Text = ""
        '
        'txtkey1
        '
        Me.txtkey1.Location = New System.Drawing.Point(136, 366)
        Me.txtkey1.MaxLength = 4
        Me.txtkey1.Name = "txtkey1"
        Me.txtkey1.Size = New System.Drawing.Size(48, 21)
        Me.txtkey1.TabIndex = 8
        Me.txtkey1.Text = ""
        '
        'lblickey
        '
        Me.lblickey.Location = New System.Drawing.Point(16, 369)
        Me.lblickey.Name = "lblickey"
        Me.lblickey.Size = New System.Drawing.Size(112, 23)
        Me.lblickey.TabIndex = 21
        Me.lblickey.Text = "License Key:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(316, 368)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(8, 14)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "-"
        '
        'lbdash2
        '
        Me.lbdash2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdash2.Location = New System.Drawing.Point(250, 368)
        Me.lbdash2.Name = "lbdash2"
        Me.lbdash2.Size = New System.Drawing.Size(8, 14)
        Me.lbdash2.TabIndex = 27
        Me.lbdash2.Text = "-"
        '
        'lbdash1
        '
        Me.lbdash1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdash1.Location = New System.Drawing.Point(186, 368)
        Me.lbdash1.Name = "lbdash1"
        Me.lbdash1.Size = New System.Drawing.Size(8, 14)
        Me.lbdash1.TabIndex = 26
        Me.lbdash1.Text = "-"
        '
        'lbserial
        '
        Me.lbserial.Location = New System.Drawing.Point(152, 432)
        Me.lbserial.Name = "lbserial"
        Me.lbserial.Size = New System.Drawing.Size(288, 23)
        Me.lbserial.TabIndex = 32
        '
        'lbserialinfo
        '
        Me.lbserialinfo.Location = New System.Drawing.Point(16, 429)
        Me.lbserialinfo.Name = "lbserialinfo"
        Me.lbserialinfo.Size = New System.Drawing.Size(127, 22)
        Me.lbserialinfo.TabIndex = 31
        Me.lbserialinfo.Text = "Device Serial Number:"
        '
        'lbBrandVal
        '
        Me.lbBrandVal.Location = New System.Drawing.Point(152, 400)
        Me.lbBrandVal.Name = "lbBrandVal"
        Me.lbBrandVal.Size = New System.Drawing.Size(288, 23)
        Me.lbBrandVal.TabIndex = 30
        '
        'lbBrand
        '
        Me.lbBrand.Location = New System.Drawing.Point(16, 400)
        Me.lbBrand.Name = "lbBrand"
        Me.lbBrand.Size = New System.Drawing.Size(128, 23)
        Me.lbBrand.TabIndex = 29
        Me.lbBrand.Text = "Device Brand Name:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(16, 462)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(416, 4)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        '
        'cmdSubmit
        '
        Me.cmdSubmit.Location = New System.Drawing.Point(208, 480)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(112, 23)
        Me.cmdSubmit.TabIndex = 12
        Me.cmdSubmit.Text = "&Submit"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(328, 480)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(104, 23)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmRegisterUser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(442, 519)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSubmit)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lbserial)
        Me.Controls.Add(Me.lbserialinfo)
        Me.Controls.Add(Me.lbBrandVal)
        Me.Controls.Add(Me.lbBrand)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbdash2)
        Me.Controls.Add(Me.lbdash1)
        Me.Controls.Add(Me.txtkey4)
        Me.Controls.Add(Me.txtkey3)
        Me.Controls.Add(Me.txtkey2)
        Me.Controls.Add(Me.txtkey1)
        Me.Controls.Add(Me.lblickey)
        Me.Controls.Add(Me.lbLicense)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cbCountry)
        Me.Controls.Add(Me.lbcountry)
        Me.Controls.Add(Me.txtcity)
        Me.Controls.Add(Me.lbcity)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbnotice)
        Me.Controls.Add(Me.txtemail)
        Me.Controls.Add(Me.lbemail)
        Me.Controls.Add(Me.txtname)
        Me.Controls.Add(Me.lbfullname)
        Me.Controls.Add(Me.lbPersonal)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtpwd1)
        Me.Controls.Add(Me.lbpwd1)
        Me.Controls.Add(Me.cmdCheck)
        Me.Controls.Add(Me.txtpwd)
        Me.Controls.Add(Me.txtuser)
        Me.Controls.Add(Me.lbpwd)
        Me.Controls.Add(Me.lbuser)
        Me.Controls.Add(Me.lbSignIn)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegisterUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "User Registration"
        Me.ResumeLayout(False)

    End Sub
End Class
