Partial Class frmSync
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbCountry As System.Windows.Forms.Label
    Friend WithEvents lbSelect As System.Windows.Forms.Label
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents lbCategory As System.Windows.Forms.Label
    Friend WithEvents cbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents lbFinal As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbFinal = New System.Windows.Forms.Label
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.cbCategory = New System.Windows.Forms.ComboBox
        Me.lbCategory = New System.Windows.Forms.Label
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.lbCountry = New System.Windows.Forms.Label
        Me.lbSelect = New System.Windows.Forms.Label
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbFinal)
        Me.GroupBox1.Controls.Add(Me.ListView2)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.cmdAdd)
        Me.GroupBox1.Controls.Add(Me.ListView1)
        Me.GroupBox1.Controls.Add(Me.cbCategory)
        Me.GroupBox1.Controls.Add(Me.lbCategory)
        Me.GroupBox1.Controls.Add(Me.cbCountry)
        Me.GroupBox1.Controls.Add(Me.lbCountry)
        Me.GroupBox1.Controls.Add(Me.lbSelect)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(536, 352)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'lbFinal
        '
        Me.lbFinal.Location = New System.Drawing.Point(8, 224)
        Me.lbFinal.Name = "lbFinal"
        Me.lbFinal.Size = New System.Drawing.Size(352, 23)
        Me.lbFinal.TabIndex = 10
        Me.lbFinal.Text = "Final list of item to be imported:"
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(8, 248)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(520, 97)
        Me.ListView2.TabIndex = 9
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(8, 208)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(520, 8)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 184)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(160, 24)
        Me.CheckBox1.TabIndex = 7
        Me.CheckBox1.Text = "Select All Items"
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(416, 184)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(112, 23)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = "Add Item"
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Location = New System.Drawing.Point(8, 80)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(520, 97)
        Me.ListView1.TabIndex = 5
        '
        'cbCategory
        '
        Me.cbCategory.Location = New System.Drawing.Point(288, 48)
        Me.cbCategory.Name = "cbCategory"
        Me.cbCategory.TabIndex = 4
        '
        'lbCategory
        '
        Me.lbCategory.Location = New System.Drawing.Point(216, 48)
        Me.lbCategory.Name = "lbCategory"
        Me.lbCategory.Size = New System.Drawing.Size(64, 23)
        Me.lbCategory.TabIndex = 3
        Me.lbCategory.Text = "Category"
        '
        'cbCountry
        '
        Me.cbCountry.Location = New System.Drawing.Point(80, 48)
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
        Me.lbSelect.Size = New System.Drawing.Size(400, 23)
        Me.lbSelect.TabIndex = 0
        Me.lbSelect.Text = "Please select appropriate item and category:"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(416, 360)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(112, 23)
        Me.btnRemove.TabIndex = 7
        Me.btnRemove.Text = "Remove Item"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(360, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(448, 392)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(216, 368)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Button1"
        '
        'frmSync
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(536, 421)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmSync"
        Me.Text = "Import Outlook Express Address"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
