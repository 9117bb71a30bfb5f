<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmedittask
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtExt2 As System.Windows.Forms.TextBox
    Friend WithEvents txtExt1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDesignation As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtMailing As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents txtTel2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTel1 As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbExt2 As System.Windows.Forms.Label
    Friend WithEvents lbExt1 As System.Windows.Forms.Label
    Friend WithEvents lbTel2 As System.Windows.Forms.Label
    Friend WithEvents lbTel1 As System.Windows.Forms.Label
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents lbCategory As System.Windows.Forms.Label
    Friend WithEvents lbCountry As System.Windows.Forms.Label
    Friend WithEvents lbEmail As System.Windows.Forms.Label
    Friend WithEvents lbNotes As System.Windows.Forms.Label
    Friend WithEvents lbAddress As System.Windows.Forms.Label
    Friend WithEvents lbDesignation As System.Windows.Forms.Label
    Friend WithEvents lbCompany As System.Windows.Forms.Label
    Friend WithEvents lbFax As System.Windows.Forms.Label
    Friend WithEvents lbMobile As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmedittask))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.txtExt2 = New System.Windows.Forms.TextBox
        Me.txtExt1 = New System.Windows.Forms.TextBox
        Me.txtDesignation = New System.Windows.Forms.TextBox
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.txtMailing = New System.Windows.Forms.TextBox
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.txtMobile = New System.Windows.Forms.TextBox
        Me.txtTel2 = New System.Windows.Forms.TextBox
        Me.txtTel1 = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lbExt2 = New System.Windows.Forms.Label
        Me.lbExt1 = New System.Windows.Forms.Label
        Me.lbEmail = New System.Windows.Forms.Label
        Me.lbNotes = New System.Windows.Forms.Label
        Me.lbAddress = New System.Windows.Forms.Label
        Me.lbDesignation = New System.Windows.Forms.Label
        Me.lbCompany = New System.Windows.Forms.Label
        Me.lbFax = New System.Windows.Forms.Label
        Me.lbMobile = New System.Windows.Forms.Label
        Me.lbTel2 = New System.Windows.Forms.Label
        Me.lbTel1 = New System.Windows.Forms.Label
        Me.lbName = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbCategory = New System.Windows.Forms.ComboBox
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.lbCategory = New System.Windows.Forms.Label
        Me.lbCountry = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(320, 480)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(64, 23)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "Close"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(256, 480)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(64, 23)
        Me.btnSave.TabIndex = 13
        Me.btnSave.Text = "Save"
        '
        'txtExt2
        '
        Me.txtExt2.Location = New System.Drawing.Point(320, 144)
        Me.txtExt2.Name = "txtExt2"
        Me.txtExt2.Size = New System.Drawing.Size(64, 20)
        Me.txtExt2.TabIndex = 6
        Me.txtExt2.Text = ""
        '
        'txtExt1
        '
        Me.txtExt1.Location = New System.Drawing.Point(320, 112)
        Me.txtExt1.Name = "txtExt1"
        Me.txtExt1.Size = New System.Drawing.Size(64, 20)
        Me.txtExt1.TabIndex = 4
        Me.txtExt1.Text = ""
        '
        'txtDesignation
        '
        Me.txtDesignation.Location = New System.Drawing.Point(120, 272)
        Me.txtDesignation.Name = "txtDesignation"
        Me.txtDesignation.Size = New System.Drawing.Size(264, 20)
        Me.txtDesignation.TabIndex = 10
        Me.txtDesignation.Text = ""
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(120, 448)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(264, 20)
        Me.txtEmail.TabIndex = 12
        Me.txtEmail.Text = ""
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(120, 376)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(264, 64)
        Me.txtNotes.TabIndex = 11
        Me.txtNotes.Text = ""
        '
        'txtMailing
        '
        Me.txtMailing.Location = New System.Drawing.Point(120, 304)
        Me.txtMailing.Multiline = True
        Me.txtMailing.Name = "txtMailing"
        Me.txtMailing.Size = New System.Drawing.Size(264, 64)
        Me.txtMailing.TabIndex = 11
        Me.txtMailing.Text = ""
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(120, 240)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(264, 20)
        Me.txtCompany.TabIndex = 9
        Me.txtCompany.Text = ""
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(120, 208)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(152, 20)
        Me.txtFax.TabIndex = 8
        Me.txtFax.Text = ""
        '
        'txtMobile
        '
        Me.txtMobile.Location = New System.Drawing.Point(120, 176)
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(152, 20)
        Me.txtMobile.TabIndex = 7
        Me.txtMobile.Text = ""
        '
        'txtTel2
        '
        Me.txtTel2.Location = New System.Drawing.Point(120, 144)
        Me.txtTel2.Name = "txtTel2"
        Me.txtTel2.Size = New System.Drawing.Size(152, 20)
        Me.txtTel2.TabIndex = 5
        Me.txtTel2.Text = ""
        '
        'txtTel1
        '
        Me.txtTel1.Location = New System.Drawing.Point(120, 112)
        Me.txtTel1.Name = "txtTel1"
        Me.txtTel1.Size = New System.Drawing.Size(152, 20)
        Me.txtTel1.TabIndex = 3
        Me.txtTel1.Text = ""
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(120, 80)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(152, 20)
        Me.txtName.TabIndex = 2
        Me.txtName.Text = ""
        '
        'lbExt2
        '
        Me.lbExt2.Location = New System.Drawing.Point(280, 144)
        Me.lbExt2.Name = "lbExt2"
        Me.lbExt2.Size = New System.Drawing.Size(32, 23)
        Me.lbExt2.TabIndex = 21
        Me.lbExt2.Text = "Ext"
        '
        'lbExt1
        '
        Me.lbExt1.Location = New System.Drawing.Point(280, 112)
        Me.lbExt1.Name = "lbExt1"
        Me.lbExt1.Size = New System.Drawing.Size(32, 23)
        Me.lbExt1.TabIndex = 19
        Me.lbExt1.Text = "Ext"
        '
        'lbEmail
        '
        Me.lbEmail.Location = New System.Drawing.Point(8, 448)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.TabIndex = 28
        Me.lbEmail.Text = "Email Address"
        '
        'lbNotes
        '
        Me.lbNotes.Location = New System.Drawing.Point(8, 384)
        Me.lbNotes.Name = "lbNotes"
        Me.lbNotes.TabIndex = 27
        Me.lbNotes.Text = "Notes"
        '
        'lbAddress
        '
        Me.lbAddress.Location = New System.Drawing.Point(8, 312)
        Me.lbAddress.Name = "lbAddress"
        Me.lbAddress.TabIndex = 26
        Me.lbAddress.Text = "Mailing Address"
        '
        'lbDesignation
        '
        Me.lbDesignation.Location = New System.Drawing.Point(8, 272)
        Me.lbDesignation.Name = "lbDesignation"
        Me.lbDesignation.TabIndex = 25
        Me.lbDesignation.Text = "Designation"
        '
        'lbCompany
        '
        Me.lbCompany.Location = New System.Drawing.Point(8, 240)
        Me.lbCompany.Name = "lbCompany"
        Me.lbCompany.TabIndex = 24
        Me.lbCompany.Text = "Company"
        '
        'lbFax
        '
        Me.lbFax.Location = New System.Drawing.Point(8, 208)
        Me.lbFax.Name = "lbFax"
        Me.lbFax.TabIndex = 23
        Me.lbFax.Text = "Fax No."
        '
        'lbMobile
        '
        Me.lbMobile.Location = New System.Drawing.Point(8, 176)
        Me.lbMobile.Name = "lbMobile"
        Me.lbMobile.TabIndex = 22
        Me.lbMobile.Text = "Mobile No."
        '
        'lbTel2
        '
        Me.lbTel2.Location = New System.Drawing.Point(8, 144)
        Me.lbTel2.Name = "lbTel2"
        Me.lbTel2.TabIndex = 20
        Me.lbTel2.Text = "Tel No.2"
        '
        'lbTel1
        '
        Me.lbTel1.Location = New System.Drawing.Point(8, 112)
        Me.lbTel1.Name = "lbTel1"
        Me.lbTel1.TabIndex = 18
        Me.lbTel1.Text = "Tel No."
        '
        'lbName
        '
        Me.lbName.Location = New System.Drawing.Point(8, 80)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(104, 24)
        Me.lbName.TabIndex = 17
        Me.lbName.Text = "Address Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 8)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'cbCategory
        '
        Me.cbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategory.Location = New System.Drawing.Point(256, 40)
        Me.cbCategory.Name = "cbCategory"
        Me.cbCategory.Size = New System.Drawing.Size(121, 21)
        Me.cbCategory.TabIndex = 1
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.Location = New System.Drawing.Point(120, 40)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.Size = New System.Drawing.Size(121, 21)
        Me.cbCountry.TabIndex = 0
        '
        'lbCategory
        '
        Me.lbCategory.Location = New System.Drawing.Point(256, 8)
        Me.lbCategory.Name = "lbCategory"
        Me.lbCategory.TabIndex = 16
        Me.lbCategory.Text = "Category"
        '
        'lbCountry
        '
        Me.lbCountry.Location = New System.Drawing.Point(8, 40)
        Me.lbCountry.Name = "lbCountry"
        Me.lbCountry.TabIndex = 15
        Me.lbCountry.Text = "Country"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 480)
        Me.ProgressBar1.Maximum = 7
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(376, 23)
        Me.ProgressBar1.TabIndex = 59
        Me.ProgressBar1.Visible = False
        '
        'frmedittask
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 509)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtExt2)
        Me.Controls.Add(Me.txtExt1)
        Me.Controls.Add(Me.txtDesignation)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.txtMailing)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.txtMobile)
        Me.Controls.Add(Me.txtTel2)
        Me.Controls.Add(Me.txtTel1)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lbExt2)
        Me.Controls.Add(Me.lbExt1)
        Me.Controls.Add(Me.lbEmail)
        Me.Controls.Add(Me.lbNotes)
        Me.Controls.Add(Me.lbAddress)
        Me.Controls.Add(Me.lbDesignation)
        Me.Controls.Add(Me.lbCompany)
        Me.Controls.Add(Me.lbFax)
        Me.Controls.Add(Me.lbMobile)
        Me.Controls.Add(Me.lbTel2)
        Me.Controls.Add(Me.lbTel1)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cbCategory)
        Me.Controls.Add(Me.cbCountry)
        Me.Controls.Add(Me.lbCategory)
        Me.Controls.Add(Me.lbCountry)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmedittask"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Contact"
        Me.ResumeLayout(False)

    End Sub

End Class
