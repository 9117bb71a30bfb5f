Partial Public Class sync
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbSelect As System.Windows.Forms.Label
    Friend WithEvents lbCountry As System.Windows.Forms.Label
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents lbCategory As System.Windows.Forms.Label
    Friend WithEvents cbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents chkCheck As System.Windows.Forms.CheckBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents picCount As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ch1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chContactName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chEmail As System.Windows.Forms.ColumnHeader
    Friend WithEvents chHomeTel As System.Windows.Forms.ColumnHeader
    Friend WithEvents chNotes As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCompany As System.Windows.Forms.ColumnHeader
    Friend WithEvents chJobTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents chl As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCountry As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chEmail2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chHomeTel1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chNotes2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCompany2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chJobTitle2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCategoryIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbFinal As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim rm As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(sync))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbFinal = New System.Windows.Forms.Label
        Me.btnRemove = New System.Windows.Forms.Button
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.chl = New System.Windows.Forms.ColumnHeader
        Me.chCountry = New System.Windows.Forms.ColumnHeader
        Me.chCategory = New System.Windows.Forms.ColumnHeader
        Me.chName = New System.Windows.Forms.ColumnHeader
        Me.chEmail2 = New System.Windows.Forms.ColumnHeader
        Me.chHomeTel1 = New System.Windows.Forms.ColumnHeader
        Me.chNotes2 = New System.Windows.Forms.ColumnHeader
        Me.chCompany2 = New System.Windows.Forms.ColumnHeader
        Me.chJobTitle2 = New System.Windows.Forms.ColumnHeader
        Me.chCategoryIndex = New System.Windows.Forms.ColumnHeader
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.chkCheck = New System.Windows.Forms.CheckBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ch1 = New System.Windows.Forms.ColumnHeader
        Me.ch2 = New System.Windows.Forms.ColumnHeader
        Me.chContactName = New System.Windows.Forms.ColumnHeader
        Me.chEmail = New System.Windows.Forms.ColumnHeader
        Me.chHomeTel = New System.Windows.Forms.ColumnHeader
        Me.chNotes = New System.Windows.Forms.ColumnHeader
        Me.chCompany = New System.Windows.Forms.ColumnHeader
        Me.chJobTitle = New System.Windows.Forms.ColumnHeader
        Me.cbCategory = New System.Windows.Forms.ComboBox
        Me.lbCategory = New System.Windows.Forms.Label
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.lbCountry = New System.Windows.Forms.Label
        Me.lbSelect = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.picCount = New System.Windows.Forms.PictureBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbFinal)
        Me.GroupBox1.Controls.Add(Me.btnRemove)
        Me.GroupBox1.Controls.Add(Me.ListView2)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.btnAdd)
        Me.GroupBox1.Controls.Add(Me.chkCheck)
        Me.GroupBox1.Controls.Add(Me.ListView1)
        Me.GroupBox1.Controls.Add(Me.cbCategory)
        Me.GroupBox1.Controls.Add(Me.lbCategory)
        Me.GroupBox1.Controls.Add(Me.cbCountry)
        Me.GroupBox1.Controls.Add(Me.lbCountry)
        Me.GroupBox1.Controls.Add(Me.lbSelect)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(528, 424)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'lbFinal
        '
        Me.lbFinal.Location = New System.Drawing.Point(8, 245)
        Me.lbFinal.Name = "lbFinal"
        Me.lbFinal.Size = New System.Drawing.Size(232, 23)
        Me.lbFinal.TabIndex = 11
        Me.lbFinal.Text = "Final list of item to be imported:"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(408, 392)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(112, 23)
        Me.btnRemove.TabIndex = 10
        Me.btnRemove.Text = "Remove Item"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chl, Me.chCountry, Me.chCategory, Me.chName, Me.chEmail2, Me.chHomeTel1, Me.chNotes2, Me.chCompany2, Me.chJobTitle2, Me.chCategoryIndex})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(8, 272)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(512, 112)
        Me.ListView2.TabIndex = 9
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'chl
        '
        Me.chl.Text = "#"
        Me.chl.Width = 30
        '
        'chCountry
        '
        Me.chCountry.Text = "Country"
        Me.chCountry.Width = 80
        '
        'chCategory
        '
        Me.chCategory.Text = "Category"
        Me.chCategory.Width = 100
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 120
        '
        'chEmail2
        '
        Me.chEmail2.Text = "Email"
        Me.chEmail2.Width = 150
        '
        'chHomeTel1
        '
        Me.chHomeTel1.Text = "hometel"
        Me.chHomeTel1.Width = 0
        '
        'chNotes2
        '
        Me.chNotes2.Text = "notes"
        Me.chNotes2.Width = 0
        '
        'chCompany2
        '
        Me.chCompany2.Text = "Company"
        Me.chCompany2.Width = 0
        '
        'chJobTitle2
        '
        Me.chJobTitle2.Text = "Job Title"
        Me.chJobTitle2.Width = 0
        '
        'chCategoryIndex
        '
        Me.chCategoryIndex.Text = "Category Index"
        Me.chCategoryIndex.Width = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(8, 230)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(512, 8)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(408, 200)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 23)
        Me.btnAdd.TabIndex = 7
        Me.btnAdd.Text = "Add Item"
        '
        'chkCheck
        '
        Me.chkCheck.Location = New System.Drawing.Point(8, 200)
        Me.chkCheck.Name = "chkCheck"
        Me.chkCheck.Size = New System.Drawing.Size(136, 24)
        Me.chkCheck.TabIndex = 6
        Me.chkCheck.Text = "Select All Items"
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ch1, Me.ch2, Me.chContactName, Me.chEmail, Me.chHomeTel, Me.chNotes, Me.chCompany, Me.chJobTitle})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(8, 80)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(512, 112)
        Me.ListView1.TabIndex = 5
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ch1
        '
        Me.ch1.Text = ""
        Me.ch1.Width = 30
        '
        'ch2
        '
        Me.ch2.Text = "#"
        Me.ch2.Width = 30
        '
        'chContactName
        '
        Me.chContactName.Text = "Contact Name"
        Me.chContactName.Width = 220
        '
        'chEmail
        '
        Me.chEmail.Text = "Email"
        Me.chEmail.Width = 220
        '
        'chHomeTel
        '
        Me.chHomeTel.Text = "hometel"
        Me.chHomeTel.Width = 0
        '
        'chNotes
        '
        Me.chNotes.Text = "notes"
        Me.chNotes.Width = 0
        '
        'chCompany
        '
        Me.chCompany.Text = "company"
        Me.chCompany.Width = 0
        '
        'chJobTitle
        '
        Me.chJobTitle.Text = "jobtitle"
        Me.chJobTitle.Width = 0
        '
        'cbCategory
        '
        Me.cbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategory.Location = New System.Drawing.Point(278, 47)
        Me.cbCategory.Name = "cbCategory"
        Me.cbCategory.TabIndex = 4
        '
        'lbCategory
        '
        Me.lbCategory.Location = New System.Drawing.Point(208, 48)
        Me.lbCategory.Name = "lbCategory"
        Me.lbCategory.Size = New System.Drawing.Size(64, 23)
        Me.lbCategory.TabIndex = 3
        Me.lbCategory.Text = "Category"
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.Location = New System.Drawing.Point(78, 46)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.TabIndex = 2
        '
        'lbCountry
        '
        Me.lbCountry.Location = New System.Drawing.Point(8, 48)
        Me.lbCountry.Name = "lbCountry"
        Me.lbCountry.Size = New System.Drawing.Size(64, 23)
        Me.lbCountry.TabIndex = 1
        Me.lbCountry.Text = "Country"
        '
        'lbSelect
        '
        Me.lbSelect.Location = New System.Drawing.Point(8, 16)
        Me.lbSelect.Name = "lbSelect"
        Me.lbSelect.Size = New System.Drawing.Size(312, 23)
        Me.lbSelect.TabIndex = 0
        Me.lbSelect.Text = "Please select appropriate item and category:"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(363, 437)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "Ok"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(445, 437)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'picCount
        '
        Me.picCount.Location = New System.Drawing.Point(224, 442)
        Me.picCount.Name = "picCount"
        Me.picCount.Size = New System.Drawing.Size(56, 16)
        Me.picCount.TabIndex = 11
        Me.picCount.TabStop = False
        Me.picCount.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 437)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(344, 23)
        Me.ProgressBar1.TabIndex = 12
        Me.ProgressBar1.Visible = False
        '
        'sync
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(528, 477)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.picCount)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(rm.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "sync"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Outlook Express Address"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
