<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuplicate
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
    Friend WithEvents lbDescription As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents lbCategory As System.Windows.Forms.Label
    Friend WithEvents lbcountry As System.Windows.Forms.Label
    Friend WithEvents btnDuplicate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents cbCategory As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDuplicate))
        Me.lbDescription = New System.Windows.Forms.Label
        Me.lbCategory = New System.Windows.Forms.Label
        Me.lbcountry = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.cbCategory = New System.Windows.Forms.ComboBox
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.btnDuplicate = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbDescription
        '
        Me.lbDescription.Location = New System.Drawing.Point(8, 8)
        Me.lbDescription.Name = "lbDescription"
        Me.lbDescription.Size = New System.Drawing.Size(456, 48)
        Me.lbDescription.TabIndex = 0
        Me.lbDescription.Text = "Just click on DUPLICATE, and my.mail addressbook will duplicate a copy of the con" & _
            "tact(s) which have been selected in the previous category."
        '
        'lbCategory
        '
        Me.lbCategory.Location = New System.Drawing.Point(40, 72)
        Me.lbCategory.Name = "lbCategory"
        Me.lbCategory.TabIndex = 1
        Me.lbCategory.Text = "Category"
        '
        'lbcountry
        '
        Me.lbcountry.Location = New System.Drawing.Point(40, 112)
        Me.lbcountry.Name = "lbcountry"
        Me.lbcountry.TabIndex = 2
        Me.lbcountry.Text = "Country"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(16, 112)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(16, 16)
        Me.CheckBox1.TabIndex = 3
        '
        'cbCategory
        '
        Me.cbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCategory.Location = New System.Drawing.Point(160, 72)
        Me.cbCategory.Name = "cbCategory"
        Me.cbCategory.Size = New System.Drawing.Size(152, 21)
        Me.cbCategory.TabIndex = 4
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.Location = New System.Drawing.Point(160, 112)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.Size = New System.Drawing.Size(152, 21)
        Me.cbCountry.TabIndex = 5
        '
        'btnDuplicate
        '
        Me.btnDuplicate.Location = New System.Drawing.Point(344, 72)
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.Size = New System.Drawing.Size(104, 23)
        Me.btnDuplicate.TabIndex = 6
        Me.btnDuplicate.Text = "Duplicate"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(344, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'frmDuplicate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(472, 149)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDuplicate)
        Me.Controls.Add(Me.cbCountry)
        Me.Controls.Add(Me.cbCategory)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.lbcountry)
        Me.Controls.Add(Me.lbCategory)
        Me.Controls.Add(Me.lbDescription)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDuplicate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Duplicate Contact(s)"
        Me.ResumeLayout(False)

    End Sub

End Class
