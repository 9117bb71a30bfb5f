Partial Class frmfindtask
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ch1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chEmail As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCountry As System.Windows.Forms.ColumnHeader
    Friend WithEvents chID As System.Windows.Forms.ColumnHeader
    Friend WithEvents rbName As System.Windows.Forms.RadioButton
    Friend WithEvents rbEmail As System.Windows.Forms.RadioButton
    Friend WithEvents rbCompany As System.Windows.Forms.RadioButton
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents cMnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents cMnuDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents cMnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents cMnuPrint As System.Windows.Forms.MenuItem
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmfindtask))
        Me.rbName = New System.Windows.Forms.RadioButton
        Me.rbEmail = New System.Windows.Forms.RadioButton
        Me.rbCompany = New System.Windows.Forms.RadioButton
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ch1 = New System.Windows.Forms.ColumnHeader
        Me.chName = New System.Windows.Forms.ColumnHeader
        Me.chEmail = New System.Windows.Forms.ColumnHeader
        Me.chID = New System.Windows.Forms.ColumnHeader
        Me.chCountry = New System.Windows.Forms.ColumnHeader
        Me.chCategory = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.cMnuDelete = New System.Windows.Forms.MenuItem
        Me.cMnuDuplicate = New System.Windows.Forms.MenuItem
        Me.cMnuEdit = New System.Windows.Forms.MenuItem
        Me.cMnuPrint = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'rbName
        '
        Me.rbName.Checked = True
        Me.rbName.Location = New System.Drawing.Point(8, 8)
        Me.rbName.Name = "rbName"
        Me.rbName.Size = New System.Drawing.Size(144, 24)
        Me.rbName.TabIndex = 7
        Me.rbName.TabStop = True
        Me.rbName.Tag = ""
        Me.rbName.Text = "Find by Name"
        '
        'rbEmail
        '
        Me.rbEmail.Location = New System.Drawing.Point(8, 40)
        Me.rbEmail.Name = "rbEmail"
        Me.rbEmail.Size = New System.Drawing.Size(144, 24)
        Me.rbEmail.TabIndex = 1
        Me.rbEmail.Text = "Find by Email"
        '
        'rbCompany
        '
        Me.rbCompany.Location = New System.Drawing.Point(8, 72)
        Me.rbCompany.Name = "rbCompany"
        Me.rbCompany.Size = New System.Drawing.Size(144, 24)
        Me.rbCompany.TabIndex = 3
        Me.rbCompany.Text = "Find by Company"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(160, 8)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(288, 20)
        Me.txtName.TabIndex = 0
        Me.txtName.Tag = ""
        Me.txtName.Text = ""
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(160, 40)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(288, 20)
        Me.txtEmail.TabIndex = 2
        Me.txtEmail.Text = ""
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(160, 72)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(288, 20)
        Me.txtCompany.TabIndex = 4
        Me.txtCompany.Text = ""
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(376, 104)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.TabIndex = 5
        Me.btnFind.Text = "Find Now"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(440, 8)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 152)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Search Result:"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(200, 384)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ch1, Me.chName, Me.chEmail, Me.chID, Me.chCountry, Me.chCategory})
        Me.ListView1.ContextMenu = Me.ContextMenu1
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(8, 184)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(440, 192)
        Me.ListView1.TabIndex = 8
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ch1
        '
        Me.ch1.Text = "#"
        Me.ch1.Width = 40
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 118
        '
        'chEmail
        '
        Me.chEmail.Text = "Email"
        Me.chEmail.Width = 118
        '
        'chID
        '
        Me.chID.Text = "szID"
        Me.chID.Width = 0
        '
        'chCountry
        '
        Me.chCountry.Text = "Country"
        Me.chCountry.Width = 79
        '
        'chCategory
        '
        Me.chCategory.Text = "Category"
        Me.chCategory.Width = 79
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cMnuDelete, Me.cMnuDuplicate, Me.cMnuEdit, Me.cMnuPrint})
        '
        'cMnuDelete
        '
        Me.cMnuDelete.Index = 0
        Me.cMnuDelete.Text = "Delete Contact(s)"
        '
        'cMnuDuplicate
        '
        Me.cMnuDuplicate.Index = 1
        Me.cMnuDuplicate.Text = "Duplicate Contact(s)"
        '
        'cMnuEdit
        '
        Me.cMnuEdit.Index = 2
        Me.cMnuEdit.Text = "Edit Contact"
        '
        'cMnuPrint
        '
        Me.cMnuPrint.Index = 3
        Me.cMnuPrint.Text = "Print"
        '
        'frmfindtask
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 413)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.rbName)
        Me.Controls.Add(Me.rbCompany)
        Me.Controls.Add(Me.rbEmail)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmfindtask"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmfindtask"
        Me.ResumeLayout(False)

    End Sub

End Class
