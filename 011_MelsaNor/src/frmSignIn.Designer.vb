Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSignIn
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSignIn))
		Me.lbTitle = New System.Windows.Forms.Label
		Me.lbuser = New System.Windows.Forms.Label
		Me.lbpwd = New System.Windows.Forms.Label
		Me.lblickey = New System.Windows.Forms.Label
		Me.txtuser = New System.Windows.Forms.TextBox
		Me.txtpwd = New System.Windows.Forms.TextBox
		Me.txtkey1 = New System.Windows.Forms.TextBox
		Me.txtkey2 = New System.Windows.Forms.TextBox
		Me.txtkey3 = New System.Windows.Forms.TextBox
		Me.txtkey4 = New System.Windows.Forms.TextBox
		Me.lbdash1 = New System.Windows.Forms.Label
		Me.lbdash2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmdSignIn = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lbBrand = New System.Windows.Forms.Label
		Me.lbBrandVal = New System.Windows.Forms.Label
		Me.lbserialinfo = New System.Windows.Forms.Label
		Me.lbserial = New System.Windows.Forms.Label
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.lbnew = New System.Windows.Forms.Label
		Me.cmdNew = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.lbTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbTitle.Location = New System.Drawing.Point(16, 16)
		Me.lbTitle.Name = "lbTitle"
		Me.lbTitle.Size = New System.Drawing.Size(416, 48)
		Me.lbTitle.TabIndex = 0
		Me.lbTitle.Text = "If you are existing user, please enter correct User Name and Password as well as" & _
		" the license key to register your copy of product."
		Me.lbuser.Location = New System.Drawing.Point(40, 72)
		Me.lbuser.Name = "lbuser"
		Me.lbuser.Size = New System.Drawing.Size(112, 23)
		Me.lbuser.TabIndex = 1
		Me.lbuser.Text = "User Name:"
		Me.lbpwd.Location = New System.Drawing.Point(40, 105)
		Me.lbpwd.Name = "lbpwd"
		Me.lbpwd.Size = New System.Drawing.Size(112, 23)
		Me.lbpwd.TabIndex = 2
		Me.lbpwd.Text = "Password:"
		Me.lblickey.Location = New System.Drawing.Point(40, 138)
		Me.lblickey.Name = "lblickey"
		Me.lblickey.Size = New System.Drawing.Size(112, 23)
		Me.lblickey.TabIndex = 3
		Me.lblickey.Text = "License Key:"
		Me.txtuser.Location = New System.Drawing.Point(160, 72)
		Me.txtuser.MaxLength = 50
		Me.txtuser.Name = "txtuser"
		Me.txtuser.Size = New System.Drawing.Size(240, 21)
		Me.txtuser.TabIndex = 4
		Me.txtuser.Text = ""
		Me.txtpwd.Location = New System.Drawing.Point(160, 104)
		Me.txtpwd.MaxLength = 50
		Me.txtpwd.Name = "txtpwd"
		Me.txtpwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtpwd.Size = New System.Drawing.Size(240, 21)
		Me.txtpwd.TabIndex = 5
		Me.txtpwd.Text = ""
		Me.txtkey1.Location = New System.Drawing.Point(160, 136)
		Me.txtkey1.MaxLength = 4
		Me.txtkey1.Name = "txtkey1"
		Me.txtkey1.Size = New System.Drawing.Size(48, 21)
		Me.txtkey1.TabIndex = 6
		Me.txtkey1.Text = ""
		Me.txtkey2.Location = New System.Drawing.Point(224, 136)
		Me.txtkey2.MaxLength = 4
		Me.txtkey2.Name = "txtkey2"
		Me.txtkey2.Size = New System.Drawing.Size(48, 21)
		Me.txtkey2.TabIndex = 7
		Me.txtkey2.Text = ""
		Me.txtkey3.Location = New System.Drawing.Point(288, 136)
		Me.txtkey3.MaxLength = 4
		Me.txtkey3.Name = "txtkey3"
		Me.txtkey3.Size = New System.Drawing.Size(48, 21)
		Me.txtkey3.TabIndex = 8
		Me.txtkey3.Text = ""
		Me.txtkey4.Location = New System.Drawing.Point(352, 136)
		Me.txtkey4.MaxLength = 4
		Me.txtkey4.Name = "txtkey4"
		Me.txtkey4.Size = New System.Drawing.Size(48, 21)
		Me.txtkey4.TabIndex = 9
		Me.txtkey4.Text = ""
		Me.lbdash1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbdash1.Location = New System.Drawing.Point(210, 139)
		Me.lbdash1.Name = "lbdash1"
		Me.lbdash1.Size = New System.Drawing.Size(8, 14)
		Me.lbdash1.TabIndex = 10
		Me.lbdash1.Text = "-"
		Me.lbdash2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbdash2.Location = New System.Drawing.Point(275, 138)
		Me.lbdash2.Name = "lbdash2"
		Me.lbdash2.Size = New System.Drawing.Size(8, 14)
		Me.lbdash2.TabIndex = 11
		Me.lbdash2.Text = "-"
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(341, 138)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(8, 14)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "-"
		Me.cmdSignIn.Location = New System.Drawing.Point(160, 176)
		Me.cmdSignIn.Name = "cmdSignIn"
		Me.cmdSignIn.Size = New System.Drawing.Size(120, 23)
		Me.cmdSignIn.TabIndex = 13
		Me.cmdSignIn.Text = "Activate"
		Me.cmdCancel.Location = New System.Drawing.Point(288, 176)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(112, 23)
		Me.cmdCancel.TabIndex = 14
		Me.cmdCancel.Text = "Cancel"
		Me.lbBrand.Location = New System.Drawing.Point(16, 224)
		Me.lbBrand.Name = "lbBrand"
		Me.lbBrand.Size = New System.Drawing.Size(128, 23)
		Me.lbBrand.TabIndex = 15
		Me.lbBrand.Text = "Device Brand Name:"
		Me.lbBrandVal.Location = New System.Drawing.Point(152, 224)
		Me.lbBrandVal.Name = "lbBrandVal"
		Me.lbBrandVal.Size = New System.Drawing.Size(288, 23)
		Me.lbBrandVal.TabIndex = 16
		Me.lbserialinfo.Location = New System.Drawing.Point(17, 250)
		Me.lbserialinfo.Name = "lbserialinfo"
		Me.lbserialinfo.Size = New System.Drawing.Size(127, 22)
		Me.lbserialinfo.TabIndex = 17
		Me.lbserialinfo.Text = "Device Serial Number:"
		Me.lbserial.Location = New System.Drawing.Point(151, 250)
		Me.lbserial.Name = "lbserial"
		Me.lbserial.Size = New System.Drawing.Size(288, 23)
		Me.lbserial.TabIndex = 18
		Me.GroupBox1.Location = New System.Drawing.Point(16, 296)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(416, 3)
		Me.GroupBox1.TabIndex = 19
		Me.GroupBox1.TabStop = False
		Me.lbnew.Location = New System.Drawing.Point(16, 308)
		Me.lbnew.Name = "lbnew"
		Me.lbnew.Size = New System.Drawing.Size(280, 52)
		Me.lbnew.TabIndex = 20
		Me.lbnew.Text = "If you do not have user account, create new user to proceed with product registra" & _
		"tion."
		Me.cmdNew.Location = New System.Drawing.Point(312, 312)
		Me.cmdNew.Name = "cmdNew"
		Me.cmdNew.Size = New System.Drawing.Size(120, 23)
		Me.cmdNew.TabIndex = 21
		Me.cmdNew.Text = "Create new user"
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.ClientSize = New System.Drawing.Size(442, 367)
		Me.Controls.Add(Me.cmdNew)
		Me.Controls.Add(Me.lbnew)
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
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "frmSignIn"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "MelsaNor Product Registration"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents lbTitle As System.Windows.Forms.Label
	Friend WithEvents lbuser As System.Windows.Forms.Label
	Friend WithEvents lbpwd As System.Windows.Forms.Label
	Friend WithEvents lblickey As System.Windows.Forms.Label
	Friend WithEvents txtuser As System.Windows.Forms.TextBox
	Friend WithEvents txtpwd As System.Windows.Forms.TextBox
	Friend WithEvents txtkey1 As System.Windows.Forms.TextBox
	Friend WithEvents txtkey2 As System.Windows.Forms.TextBox
	Friend WithEvents txtkey3 As System.Windows.Forms.TextBox
	Friend WithEvents txtkey4 As System.Windows.Forms.TextBox
	Friend WithEvents lbdash1 As System.Windows.Forms.Label
	Friend WithEvents lbdash2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmdSignIn As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents lbBrand As System.Windows.Forms.Label
	Friend WithEvents lbBrandVal As System.Windows.Forms.Label
	Friend WithEvents lbserialinfo As System.Windows.Forms.Label
	Friend WithEvents lbserial As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lbnew As System.Windows.Forms.Label
	Friend WithEvents cmdNew As System.Windows.Forms.Button
#End Region
End Class
