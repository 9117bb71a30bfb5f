Partial Public Class frmSetting
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetting))
        Me.GBoxGuides = New System.Windows.Forms.GroupBox
        Me.cmdPopGuide = New System.Windows.Forms.Button
        Me.lbPOPGuide = New System.Windows.Forms.Label
        Me.ComboServerSetting = New System.Windows.Forms.ComboBox
        Me.lbMailServerSetting = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbAccntName = New System.Windows.Forms.Label
        Me.txtAccntName = New System.Windows.Forms.TextBox
        Me.GBoxFrom = New System.Windows.Forms.GroupBox
        Me.txtFromAddress = New System.Windows.Forms.TextBox
        Me.lbFromAddr = New System.Windows.Forms.Label
        Me.txtFromName = New System.Windows.Forms.TextBox
        Me.lbFromName = New System.Windows.Forms.Label
        Me.GBoxLogon = New System.Windows.Forms.GroupBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lbPassword = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lbUsername = New System.Windows.Forms.Label
        Me.GBoxPOP = New System.Windows.Forms.GroupBox
        Me.CBoxPOPSSL = New System.Windows.Forms.CheckBox
        Me.cmdPopDefault = New System.Windows.Forms.Button
        Me.txtPOP3Port = New System.Windows.Forms.TextBox
        Me.lbPopPort = New System.Windows.Forms.Label
        Me.txtPop3Server = New System.Windows.Forms.TextBox
        Me.lbPopServ = New System.Windows.Forms.Label
        Me.GBoxSMTP = New System.Windows.Forms.GroupBox
        Me.cmdSignature = New System.Windows.Forms.Button
        Me.cmdLogonSetting = New System.Windows.Forms.Button
        Me.CBoxAuth = New System.Windows.Forms.CheckBox
        Me.CBoxSMTPSSL = New System.Windows.Forms.CheckBox
        Me.cmdSMTPDefault = New System.Windows.Forms.Button
        Me.txtSMTPPort = New System.Windows.Forms.TextBox
        Me.lbSMTPPort = New System.Windows.Forms.Label
        Me.txtSMTPServer = New System.Windows.Forms.TextBox
        Me.lbSMTPServ = New System.Windows.Forms.Label
        Me.GBoxProxy = New System.Windows.Forms.GroupBox
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.lbProxyPassword = New System.Windows.Forms.Label
        Me.txtProxyUser = New System.Windows.Forms.TextBox
        Me.lbProxyUser = New System.Windows.Forms.Label
        Me.CBoxNeedProxyAuth = New System.Windows.Forms.CheckBox
        Me.GBoxProxyType = New System.Windows.Forms.GroupBox
        Me.RadioButtonSocks5 = New System.Windows.Forms.RadioButton
        Me.RadioButtonSocks4 = New System.Windows.Forms.RadioButton
        Me.RadioButtonHttp = New System.Windows.Forms.RadioButton
        Me.cmdProxyDefault = New System.Windows.Forms.Button
        Me.txtProxyPort = New System.Windows.Forms.TextBox
        Me.lbProxyPort = New System.Windows.Forms.Label
        Me.txtProxyAddress = New System.Windows.Forms.TextBox
        Me.lbProxyAddress = New System.Windows.Forms.Label
        Me.CBoxEnableProxy = New System.Windows.Forms.CheckBox
        Me.GBoxTestSet = New System.Windows.Forms.GroupBox
        Me.cmdTestAccount = New System.Windows.Forms.Button
        Me.lbTestSetting = New System.Windows.Forms.Label
        Me.GBoxRightLeft = New System.Windows.Forms.GroupBox
        Me.RadioButtonRightToLeft = New System.Windows.Forms.RadioButton
        Me.RadioButtonLeftToRight = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GBoxGuides.SuspendLayout()
        Me.GBoxFrom.SuspendLayout()
        Me.GBoxLogon.SuspendLayout()
        Me.GBoxPOP.SuspendLayout()
        Me.GBoxSMTP.SuspendLayout()
        Me.GBoxProxy.SuspendLayout()
        Me.GBoxProxyType.SuspendLayout()
        Me.GBoxTestSet.SuspendLayout()
        Me.GBoxRightLeft.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBoxGuides
        '
        Me.GBoxGuides.Controls.Add(Me.cmdPopGuide)
        Me.GBoxGuides.Controls.Add(Me.lbPOPGuide)
        Me.GBoxGuides.Controls.Add(Me.ComboServerSetting)
        Me.GBoxGuides.Controls.Add(Me.lbMailServerSetting)
        Me.GBoxGuides.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxGuides.Location = New System.Drawing.Point(15, 8)
        Me.GBoxGuides.Name = "GBoxGuides"
        Me.GBoxGuides.Size = New System.Drawing.Size(657, 64)
        Me.GBoxGuides.TabIndex = 32
        Me.GBoxGuides.TabStop = False
        Me.GBoxGuides.Text = "Mail Server Setting Help Guides"
        '
        'cmdPopGuide
        '
        Me.cmdPopGuide.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPopGuide.Location = New System.Drawing.Point(310, 31)
        Me.cmdPopGuide.Name = "cmdPopGuide"
        Me.cmdPopGuide.Size = New System.Drawing.Size(82, 24)
        Me.cmdPopGuide.TabIndex = 33
        Me.cmdPopGuide.Text = "&Guide"
        '
        'lbPOPGuide
        '
        Me.lbPOPGuide.Location = New System.Drawing.Point(309, 13)
        Me.lbPOPGuide.Name = "lbPOPGuide"
        Me.lbPOPGuide.Size = New System.Drawing.Size(331, 16)
        Me.lbPOPGuide.TabIndex = 4
        Me.lbPOPGuide.Text = "Enable POP Access Guides :"
        '
        'ComboServerSetting
        '
        Me.ComboServerSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboServerSetting.Location = New System.Drawing.Point(152, 31)
        Me.ComboServerSetting.Name = "ComboServerSetting"
        Me.ComboServerSetting.Size = New System.Drawing.Size(144, 21)
        Me.ComboServerSetting.TabIndex = 32
        '
        'lbMailServerSetting
        '
        Me.lbMailServerSetting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMailServerSetting.Location = New System.Drawing.Point(8, 30)
        Me.lbMailServerSetting.Name = "lbMailServerSetting"
        Me.lbMailServerSetting.Size = New System.Drawing.Size(144, 28)
        Me.lbMailServerSetting.TabIndex = 2
        Me.lbMailServerSetting.Text = "Mail Server Setting :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(680, 8)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'lbAccntName
        '
        Me.lbAccntName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAccntName.Location = New System.Drawing.Point(16, 97)
        Me.lbAccntName.Name = "lbAccntName"
        Me.lbAccntName.Size = New System.Drawing.Size(144, 24)
        Me.lbAccntName.TabIndex = 4
        Me.lbAccntName.Text = "Account Name : "
        '
        'txtAccntName
        '
        Me.txtAccntName.Location = New System.Drawing.Point(168, 96)
        Me.txtAccntName.MaxLength = 50
        Me.txtAccntName.Name = "txtAccntName"
        Me.txtAccntName.Size = New System.Drawing.Size(176, 21)
        Me.txtAccntName.TabIndex = 1
        Me.txtAccntName.Text = ""
        '
        'GBoxFrom
        '
        Me.GBoxFrom.Controls.Add(Me.txtFromAddress)
        Me.GBoxFrom.Controls.Add(Me.lbFromAddr)
        Me.GBoxFrom.Controls.Add(Me.txtFromName)
        Me.GBoxFrom.Controls.Add(Me.lbFromName)
        Me.GBoxFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxFrom.Location = New System.Drawing.Point(16, 121)
        Me.GBoxFrom.Name = "GBoxFrom"
        Me.GBoxFrom.Size = New System.Drawing.Size(304, 79)
        Me.GBoxFrom.TabIndex = 2
        Me.GBoxFrom.TabStop = False
        Me.GBoxFrom.Text = "From"
        '
        'txtFromAddress
        '
        Me.txtFromAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFromAddress.Location = New System.Drawing.Point(120, 45)
        Me.txtFromAddress.MaxLength = 256
        Me.txtFromAddress.Name = "txtFromAddress"
        Me.txtFromAddress.Size = New System.Drawing.Size(176, 21)
        Me.txtFromAddress.TabIndex = 3
        Me.txtFromAddress.Text = ""
        '
        'lbFromAddr
        '
        Me.lbFromAddr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFromAddr.Location = New System.Drawing.Point(8, 47)
        Me.lbFromAddr.Name = "lbFromAddr"
        Me.lbFromAddr.Size = New System.Drawing.Size(120, 23)
        Me.lbFromAddr.TabIndex = 2
        Me.lbFromAddr.Text = "Email Address : "
        '
        'txtFromName
        '
        Me.txtFromName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFromName.Location = New System.Drawing.Point(120, 16)
        Me.txtFromName.MaxLength = 256
        Me.txtFromName.Name = "txtFromName"
        Me.txtFromName.Size = New System.Drawing.Size(176, 21)
        Me.txtFromName.TabIndex = 2
        Me.txtFromName.Text = ""
        '
        'lbFromName
        '
        Me.lbFromName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFromName.Location = New System.Drawing.Point(7, 20)
        Me.lbFromName.Name = "lbFromName"
        Me.lbFromName.Size = New System.Drawing.Size(113, 23)
        Me.lbFromName.TabIndex = 0
        Me.lbFromName.Text = "Name : "
        '
        'GBoxLogon
        '
        Me.GBoxLogon.Controls.Add(Me.txtPassword)
        Me.GBoxLogon.Controls.Add(Me.lbPassword)
        Me.GBoxLogon.Controls.Add(Me.txtUserName)
        Me.GBoxLogon.Controls.Add(Me.lbUsername)
        Me.GBoxLogon.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxLogon.Location = New System.Drawing.Point(327, 120)
        Me.GBoxLogon.Name = "GBoxLogon"
        Me.GBoxLogon.Size = New System.Drawing.Size(361, 79)
        Me.GBoxLogon.TabIndex = 4
        Me.GBoxLogon.TabStop = False
        Me.GBoxLogon.Text = "Logon Information"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(120, 45)
        Me.txtPassword.MaxLength = 256
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(176, 21)
        Me.txtPassword.TabIndex = 5
        Me.txtPassword.Text = ""
        '
        'lbPassword
        '
        Me.lbPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPassword.Location = New System.Drawing.Point(8, 47)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(120, 23)
        Me.lbPassword.TabIndex = 2
        Me.lbPassword.Text = "Password : "
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(120, 16)
        Me.txtUserName.MaxLength = 256
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(176, 21)
        Me.txtUserName.TabIndex = 4
        Me.txtUserName.Text = ""
        '
        'lbUsername
        '
        Me.lbUsername.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsername.Location = New System.Drawing.Point(7, 20)
        Me.lbUsername.Name = "lbUsername"
        Me.lbUsername.Size = New System.Drawing.Size(113, 23)
        Me.lbUsername.TabIndex = 0
        Me.lbUsername.Text = "User Name : "
        '
        'GBoxPOP
        '
        Me.GBoxPOP.Controls.Add(Me.CBoxPOPSSL)
        Me.GBoxPOP.Controls.Add(Me.cmdPopDefault)
        Me.GBoxPOP.Controls.Add(Me.txtPOP3Port)
        Me.GBoxPOP.Controls.Add(Me.lbPopPort)
        Me.GBoxPOP.Controls.Add(Me.txtPop3Server)
        Me.GBoxPOP.Controls.Add(Me.lbPopServ)
        Me.GBoxPOP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxPOP.Location = New System.Drawing.Point(16, 209)
        Me.GBoxPOP.Name = "GBoxPOP"
        Me.GBoxPOP.Size = New System.Drawing.Size(304, 120)
        Me.GBoxPOP.TabIndex = 6
        Me.GBoxPOP.TabStop = False
        Me.GBoxPOP.Text = "Receive (POP3)"
        '
        'CBoxPOPSSL
        '
        Me.CBoxPOPSSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBoxPOPSSL.Location = New System.Drawing.Point(8, 74)
        Me.CBoxPOPSSL.Name = "CBoxPOPSSL"
        Me.CBoxPOPSSL.Size = New System.Drawing.Size(288, 32)
        Me.CBoxPOPSSL.TabIndex = 9
        Me.CBoxPOPSSL.Text = "This server requires a secure connection (SSL)"
        '
        'cmdPopDefault
        '
        Me.cmdPopDefault.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPopDefault.Location = New System.Drawing.Point(204, 44)
        Me.cmdPopDefault.Name = "cmdPopDefault"
        Me.cmdPopDefault.Size = New System.Drawing.Size(76, 20)
        Me.cmdPopDefault.TabIndex = 8
        Me.cmdPopDefault.Text = "Default"
        '
        'txtPOP3Port
        '
        Me.txtPOP3Port.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPOP3Port.Location = New System.Drawing.Point(120, 45)
        Me.txtPOP3Port.MaxLength = 10
        Me.txtPOP3Port.Name = "txtPOP3Port"
        Me.txtPOP3Port.Size = New System.Drawing.Size(72, 21)
        Me.txtPOP3Port.TabIndex = 7
        Me.txtPOP3Port.Text = ""
        '
        'lbPopPort
        '
        Me.lbPopPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPopPort.Location = New System.Drawing.Point(8, 47)
        Me.lbPopPort.Name = "lbPopPort"
        Me.lbPopPort.Size = New System.Drawing.Size(120, 23)
        Me.lbPopPort.TabIndex = 2
        Me.lbPopPort.Text = "Port : "
        '
        'txtPop3Server
        '
        Me.txtPop3Server.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPop3Server.Location = New System.Drawing.Point(120, 16)
        Me.txtPop3Server.MaxLength = 256
        Me.txtPop3Server.Name = "txtPop3Server"
        Me.txtPop3Server.Size = New System.Drawing.Size(176, 21)
        Me.txtPop3Server.TabIndex = 6
        Me.txtPop3Server.Text = ""
        '
        'lbPopServ
        '
        Me.lbPopServ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPopServ.Location = New System.Drawing.Point(7, 20)
        Me.lbPopServ.Name = "lbPopServ"
        Me.lbPopServ.Size = New System.Drawing.Size(113, 23)
        Me.lbPopServ.TabIndex = 0
        Me.lbPopServ.Text = "Server : "
        '
        'GBoxSMTP
        '
        Me.GBoxSMTP.Controls.Add(Me.cmdSignature)
        Me.GBoxSMTP.Controls.Add(Me.cmdLogonSetting)
        Me.GBoxSMTP.Controls.Add(Me.CBoxAuth)
        Me.GBoxSMTP.Controls.Add(Me.CBoxSMTPSSL)
        Me.GBoxSMTP.Controls.Add(Me.cmdSMTPDefault)
        Me.GBoxSMTP.Controls.Add(Me.txtSMTPPort)
        Me.GBoxSMTP.Controls.Add(Me.lbSMTPPort)
        Me.GBoxSMTP.Controls.Add(Me.txtSMTPServer)
        Me.GBoxSMTP.Controls.Add(Me.lbSMTPServ)
        Me.GBoxSMTP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxSMTP.Location = New System.Drawing.Point(327, 209)
        Me.GBoxSMTP.Name = "GBoxSMTP"
        Me.GBoxSMTP.Size = New System.Drawing.Size(361, 167)
        Me.GBoxSMTP.TabIndex = 10
        Me.GBoxSMTP.TabStop = False
        Me.GBoxSMTP.Text = "Send (SMTP)"
        '
        'cmdSignature
        '
        Me.cmdSignature.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSignature.Location = New System.Drawing.Point(264, 129)
        Me.cmdSignature.Name = "cmdSignature"
        Me.cmdSignature.Size = New System.Drawing.Size(88, 24)
        Me.cmdSignature.TabIndex = 16
        Me.cmdSignature.Text = "&Signature"
        '
        'cmdLogonSetting
        '
        Me.cmdLogonSetting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogonSetting.Location = New System.Drawing.Point(287, 73)
        Me.cmdLogonSetting.Name = "cmdLogonSetting"
        Me.cmdLogonSetting.Size = New System.Drawing.Size(64, 24)
        Me.cmdLogonSetting.TabIndex = 14
        Me.cmdLogonSetting.Text = "&Setting"
        '
        'CBoxAuth
        '
        Me.CBoxAuth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBoxAuth.Location = New System.Drawing.Point(12, 76)
        Me.CBoxAuth.Name = "CBoxAuth"
        Me.CBoxAuth.Size = New System.Drawing.Size(272, 24)
        Me.CBoxAuth.TabIndex = 13
        Me.CBoxAuth.Text = "My server requires authentication"
        '
        'CBoxSMTPSSL
        '
        Me.CBoxSMTPSSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBoxSMTPSSL.Location = New System.Drawing.Point(13, 105)
        Me.CBoxSMTPSSL.Name = "CBoxSMTPSSL"
        Me.CBoxSMTPSSL.Size = New System.Drawing.Size(331, 20)
        Me.CBoxSMTPSSL.TabIndex = 15
        Me.CBoxSMTPSSL.Text = "This server requires a secure connection (SSL)"
        '
        'cmdSMTPDefault
        '
        Me.cmdSMTPDefault.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSMTPDefault.Location = New System.Drawing.Point(204, 44)
        Me.cmdSMTPDefault.Name = "cmdSMTPDefault"
        Me.cmdSMTPDefault.Size = New System.Drawing.Size(76, 20)
        Me.cmdSMTPDefault.TabIndex = 12
        Me.cmdSMTPDefault.Text = "Default"
        '
        'txtSMTPPort
        '
        Me.txtSMTPPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSMTPPort.Location = New System.Drawing.Point(120, 45)
        Me.txtSMTPPort.MaxLength = 10
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.Size = New System.Drawing.Size(72, 21)
        Me.txtSMTPPort.TabIndex = 11
        Me.txtSMTPPort.Text = ""
        '
        'lbSMTPPort
        '
        Me.lbSMTPPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSMTPPort.Location = New System.Drawing.Point(8, 47)
        Me.lbSMTPPort.Name = "lbSMTPPort"
        Me.lbSMTPPort.Size = New System.Drawing.Size(120, 23)
        Me.lbSMTPPort.TabIndex = 2
        Me.lbSMTPPort.Text = "Port : "
        '
        'txtSMTPServer
        '
        Me.txtSMTPServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSMTPServer.Location = New System.Drawing.Point(120, 16)
        Me.txtSMTPServer.MaxLength = 256
        Me.txtSMTPServer.Name = "txtSMTPServer"
        Me.txtSMTPServer.Size = New System.Drawing.Size(176, 21)
        Me.txtSMTPServer.TabIndex = 10
        Me.txtSMTPServer.Text = ""
        '
        'lbSMTPServ
        '
        Me.lbSMTPServ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSMTPServ.Location = New System.Drawing.Point(7, 20)
        Me.lbSMTPServ.Name = "lbSMTPServ"
        Me.lbSMTPServ.Size = New System.Drawing.Size(113, 23)
        Me.lbSMTPServ.TabIndex = 0
        Me.lbSMTPServ.Text = "Server : "
        '
        'GBoxProxy
        '
        Me.GBoxProxy.Controls.Add(Me.txtProxyPassword)
        Me.GBoxProxy.Controls.Add(Me.lbProxyPassword)
        Me.GBoxProxy.Controls.Add(Me.txtProxyUser)
        Me.GBoxProxy.Controls.Add(Me.lbProxyUser)
        Me.GBoxProxy.Controls.Add(Me.CBoxNeedProxyAuth)
        Me.GBoxProxy.Controls.Add(Me.GBoxProxyType)
        Me.GBoxProxy.Controls.Add(Me.cmdProxyDefault)
        Me.GBoxProxy.Controls.Add(Me.txtProxyPort)
        Me.GBoxProxy.Controls.Add(Me.lbProxyPort)
        Me.GBoxProxy.Controls.Add(Me.txtProxyAddress)
        Me.GBoxProxy.Controls.Add(Me.lbProxyAddress)
        Me.GBoxProxy.Controls.Add(Me.CBoxEnableProxy)
        Me.GBoxProxy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxProxy.Location = New System.Drawing.Point(16, 336)
        Me.GBoxProxy.Name = "GBoxProxy"
        Me.GBoxProxy.Size = New System.Drawing.Size(304, 220)
        Me.GBoxProxy.TabIndex = 17
        Me.GBoxProxy.TabStop = False
        Me.GBoxProxy.Text = "Proxy Server Setting"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyPassword.Location = New System.Drawing.Point(136, 190)
        Me.txtProxyPassword.MaxLength = 256
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(160, 21)
        Me.txtProxyPassword.TabIndex = 26
        Me.txtProxyPassword.Text = ""
        '
        'lbProxyPassword
        '
        Me.lbProxyPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProxyPassword.Location = New System.Drawing.Point(48, 191)
        Me.lbProxyPassword.Name = "lbProxyPassword"
        Me.lbProxyPassword.Size = New System.Drawing.Size(88, 23)
        Me.lbProxyPassword.TabIndex = 25
        Me.lbProxyPassword.Text = "Password :"
        '
        'txtProxyUser
        '
        Me.txtProxyUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyUser.Location = New System.Drawing.Point(136, 164)
        Me.txtProxyUser.MaxLength = 256
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(160, 21)
        Me.txtProxyUser.TabIndex = 25
        Me.txtProxyUser.Text = ""
        '
        'lbProxyUser
        '
        Me.lbProxyUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProxyUser.Location = New System.Drawing.Point(48, 168)
        Me.lbProxyUser.Name = "lbProxyUser"
        Me.lbProxyUser.Size = New System.Drawing.Size(88, 23)
        Me.lbProxyUser.TabIndex = 23
        Me.lbProxyUser.Text = "User Name :"
        '
        'CBoxNeedProxyAuth
        '
        Me.CBoxNeedProxyAuth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBoxNeedProxyAuth.Location = New System.Drawing.Point(28, 142)
        Me.CBoxNeedProxyAuth.Name = "CBoxNeedProxyAuth"
        Me.CBoxNeedProxyAuth.Size = New System.Drawing.Size(260, 24)
        Me.CBoxNeedProxyAuth.TabIndex = 24
        Me.CBoxNeedProxyAuth.Text = "Requires authentication"
        '
        'GBoxProxyType
        '
        Me.GBoxProxyType.Controls.Add(Me.RadioButtonSocks5)
        Me.GBoxProxyType.Controls.Add(Me.RadioButtonSocks4)
        Me.GBoxProxyType.Controls.Add(Me.RadioButtonHttp)
        Me.GBoxProxyType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxProxyType.Location = New System.Drawing.Point(27, 92)
        Me.GBoxProxyType.Name = "GBoxProxyType"
        Me.GBoxProxyType.Size = New System.Drawing.Size(256, 45)
        Me.GBoxProxyType.TabIndex = 21
        Me.GBoxProxyType.TabStop = False
        Me.GBoxProxyType.Text = "Proxy Type"
        '
        'RadioButtonSocks5
        '
        Me.RadioButtonSocks5.Location = New System.Drawing.Point(168, 16)
        Me.RadioButtonSocks5.Name = "RadioButtonSocks5"
        Me.RadioButtonSocks5.Size = New System.Drawing.Size(64, 24)
        Me.RadioButtonSocks5.TabIndex = 23
        Me.RadioButtonSocks5.Text = "Socks5"
        '
        'RadioButtonSocks4
        '
        Me.RadioButtonSocks4.Location = New System.Drawing.Point(86, 16)
        Me.RadioButtonSocks4.Name = "RadioButtonSocks4"
        Me.RadioButtonSocks4.Size = New System.Drawing.Size(66, 24)
        Me.RadioButtonSocks4.TabIndex = 22
        Me.RadioButtonSocks4.Text = "Socks4"
        '
        'RadioButtonHttp
        '
        Me.RadioButtonHttp.Checked = True
        Me.RadioButtonHttp.Location = New System.Drawing.Point(8, 16)
        Me.RadioButtonHttp.Name = "RadioButtonHttp"
        Me.RadioButtonHttp.Size = New System.Drawing.Size(56, 24)
        Me.RadioButtonHttp.TabIndex = 21
        Me.RadioButtonHttp.TabStop = True
        Me.RadioButtonHttp.Text = "HTTP"
        '
        'cmdProxyDefault
        '
        Me.cmdProxyDefault.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProxyDefault.Location = New System.Drawing.Point(208, 68)
        Me.cmdProxyDefault.Name = "cmdProxyDefault"
        Me.cmdProxyDefault.Size = New System.Drawing.Size(72, 20)
        Me.cmdProxyDefault.TabIndex = 20
        Me.cmdProxyDefault.Text = "&Default"
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyPort.Location = New System.Drawing.Point(128, 68)
        Me.txtProxyPort.MaxLength = 10
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(64, 21)
        Me.txtProxyPort.TabIndex = 19
        Me.txtProxyPort.Text = ""
        '
        'lbProxyPort
        '
        Me.lbProxyPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProxyPort.Location = New System.Drawing.Point(28, 69)
        Me.lbProxyPort.Name = "lbProxyPort"
        Me.lbProxyPort.Size = New System.Drawing.Size(88, 18)
        Me.lbProxyPort.TabIndex = 3
        Me.lbProxyPort.Text = "Port : "
        '
        'txtProxyAddress
        '
        Me.txtProxyAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyAddress.Location = New System.Drawing.Point(128, 41)
        Me.txtProxyAddress.MaxLength = 256
        Me.txtProxyAddress.Name = "txtProxyAddress"
        Me.txtProxyAddress.Size = New System.Drawing.Size(168, 21)
        Me.txtProxyAddress.TabIndex = 18
        Me.txtProxyAddress.Text = ""
        '
        'lbProxyAddress
        '
        Me.lbProxyAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProxyAddress.Location = New System.Drawing.Point(27, 43)
        Me.lbProxyAddress.Name = "lbProxyAddress"
        Me.lbProxyAddress.Size = New System.Drawing.Size(96, 23)
        Me.lbProxyAddress.TabIndex = 1
        Me.lbProxyAddress.Text = "Address : "
        '
        'CBoxEnableProxy
        '
        Me.CBoxEnableProxy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBoxEnableProxy.Location = New System.Drawing.Point(16, 17)
        Me.CBoxEnableProxy.Name = "CBoxEnableProxy"
        Me.CBoxEnableProxy.Size = New System.Drawing.Size(280, 21)
        Me.CBoxEnableProxy.TabIndex = 17
        Me.CBoxEnableProxy.Text = "Use a proxy server for email connection"
        '
        'GBoxTestSet
        '
        Me.GBoxTestSet.Controls.Add(Me.cmdTestAccount)
        Me.GBoxTestSet.Controls.Add(Me.lbTestSetting)
        Me.GBoxTestSet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxTestSet.Location = New System.Drawing.Point(328, 388)
        Me.GBoxTestSet.Name = "GBoxTestSet"
        Me.GBoxTestSet.Size = New System.Drawing.Size(360, 126)
        Me.GBoxTestSet.TabIndex = 27
        Me.GBoxTestSet.TabStop = False
        Me.GBoxTestSet.Text = "Test Setting"
        '
        'cmdTestAccount
        '
        Me.cmdTestAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTestAccount.Location = New System.Drawing.Point(72, 80)
        Me.cmdTestAccount.Name = "cmdTestAccount"
        Me.cmdTestAccount.Size = New System.Drawing.Size(208, 24)
        Me.cmdTestAccount.TabIndex = 27
        Me.cmdTestAccount.Text = "Test Account Setting ..."
        '
        'lbTestSetting
        '
        Me.lbTestSetting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTestSetting.Location = New System.Drawing.Point(11, 18)
        Me.lbTestSetting.Name = "lbTestSetting"
        Me.lbTestSetting.Size = New System.Drawing.Size(336, 62)
        Me.lbTestSetting.TabIndex = 0
        Me.lbTestSetting.Text = "User, once you've completed filling in all the information on this screen,click o" & _
            "n the button below to test your account. (This action requires network connectio" & _
            "n)"
        '
        'GBoxRightLeft
        '
        Me.GBoxRightLeft.Controls.Add(Me.RadioButtonRightToLeft)
        Me.GBoxRightLeft.Controls.Add(Me.RadioButtonLeftToRight)
        Me.GBoxRightLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxRightLeft.Location = New System.Drawing.Point(272, 536)
        Me.GBoxRightLeft.Name = "GBoxRightLeft"
        Me.GBoxRightLeft.Size = New System.Drawing.Size(256, 62)
        Me.GBoxRightLeft.TabIndex = 28
        Me.GBoxRightLeft.TabStop = False
        Me.GBoxRightLeft.Text = "Default Encoding"
        Me.GBoxRightLeft.Visible = False
        '
        'RadioButtonRightToLeft
        '
        Me.RadioButtonRightToLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonRightToLeft.Location = New System.Drawing.Point(13, 35)
        Me.RadioButtonRightToLeft.Name = "RadioButtonRightToLeft"
        Me.RadioButtonRightToLeft.Size = New System.Drawing.Size(235, 24)
        Me.RadioButtonRightToLeft.TabIndex = 29
        Me.RadioButtonRightToLeft.Text = "Right-To-Left Document"
        '
        'RadioButtonLeftToRight
        '
        Me.RadioButtonLeftToRight.Checked = True
        Me.RadioButtonLeftToRight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonLeftToRight.Location = New System.Drawing.Point(13, 16)
        Me.RadioButtonLeftToRight.Name = "RadioButtonLeftToRight"
        Me.RadioButtonLeftToRight.Size = New System.Drawing.Size(235, 24)
        Me.RadioButtonLeftToRight.TabIndex = 28
        Me.RadioButtonLeftToRight.TabStop = True
        Me.RadioButtonLeftToRight.Text = "Left-To-Right Document"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(520, 528)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 30
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(608, 528)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 31
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(696, 565)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GBoxRightLeft)
        Me.Controls.Add(Me.GBoxTestSet)
        Me.Controls.Add(Me.GBoxProxy)
        Me.Controls.Add(Me.GBoxSMTP)
        Me.Controls.Add(Me.GBoxPOP)
        Me.Controls.Add(Me.GBoxLogon)
        Me.Controls.Add(Me.GBoxFrom)
        Me.Controls.Add(Me.txtAccntName)
        Me.Controls.Add(Me.lbAccntName)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GBoxGuides)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Email Account Setting"
        Me.GBoxGuides.ResumeLayout(False)
        Me.GBoxFrom.ResumeLayout(False)
        Me.GBoxLogon.ResumeLayout(False)
        Me.GBoxPOP.ResumeLayout(False)
        Me.GBoxSMTP.ResumeLayout(False)
        Me.GBoxProxy.ResumeLayout(False)
        Me.GBoxProxyType.ResumeLayout(False)
        Me.GBoxTestSet.ResumeLayout(False)
        Me.GBoxRightLeft.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
