<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuplicateCat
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
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents btnDuplicate As System.Windows.Forms.Button
    Friend WithEvents lbDescription As System.Windows.Forms.Label
    Friend WithEvents lbCategory As System.Windows.Forms.Label
    Friend WithEvents lbCountry As System.Windows.Forms.Label
    Friend WithEvents txtCategory As System.Windows.Forms.TextBox
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDuplicateCat))
        Me.lbDescription = New System.Windows.Forms.Label
        Me.lbCategory = New System.Windows.Forms.Label
        Me.lbCountry = New System.Windows.Forms.Label
        Me.txtCategory = New System.Windows.Forms.TextBox
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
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
        'lbCountry
        '
        Me.lbCountry.Location = New System.Drawing.Point(40, 112)
        Me.lbCountry.Name = "lbCountry"
        Me.lbCountry.TabIndex = 2
        Me.lbCountry.Text = "Country"
        '
        'txtCategory
        '
        Me.txtCategory.Location = New System.Drawing.Point(160, 72)
        Me.txtCategory.Name = "txtCategory"
        Me.txtCategory.Size = New System.Drawing.Size(152, 21)
        Me.txtCategory.TabIndex = 3
        Me.txtCategory.Text = ""
        '
        'cbCountry
        '
        Me.cbCountry.Location = New System.Drawing.Point(160, 112)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.Size = New System.Drawing.Size(152, 21)
        Me.cbCountry.TabIndex = 4
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(16, 112)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(16, 16)
        Me.CheckBox1.TabIndex = 5
        '
        'btnDuplicate
        '
        Me.btnDuplicate.Location = New System.Drawing.Point(344, 72)
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.Size = New System.Drawing.Size(104, 23)
        Me.btnDuplicate.TabIndex = 7
        Me.btnDuplicate.Text = "Duplicate"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(344, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'frmDuplicateCat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(472, 149)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDuplicate)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.cbCountry)
        Me.Controls.Add(Me.txtCategory)
        Me.Controls.Add(Me.lbCountry)
        Me.Controls.Add(Me.lbCategory)
        Me.Controls.Add(Me.lbDescription)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDuplicateCat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Duplicate Category"
        Me.ResumeLayout(False)

    End Sub

End Class
