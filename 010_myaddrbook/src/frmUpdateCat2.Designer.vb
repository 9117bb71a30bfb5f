Partial Public Class frmUpdateCat2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents txtCat As System.Windows.Forms.TextBox
    Friend WithEvents lbCategory As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents catID As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmUpdateCat2))
        Me.txtCat = New System.Windows.Forms.TextBox
        Me.lbCategory = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.catID = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtCat
        '
        Me.txtCat.Location = New System.Drawing.Point(120, 16)
        Me.txtCat.Name = "txtCat"
        Me.txtCat.Size = New System.Drawing.Size(232, 20)
        Me.txtCat.TabIndex = 4
        Me.txtCat.Text = ""
        '
        'lbCategory
        '
        Me.lbCategory.Location = New System.Drawing.Point(8, 16)
        Me.lbCategory.Name = "lbCategory"
        Me.lbCategory.TabIndex = 7
        Me.lbCategory.Text = "Category Name"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(280, 48)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(200, 48)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save"
        '
        'catID
        '
        Me.catID.Location = New System.Drawing.Point(56, 112)
        Me.catID.Name = "catID"
        Me.catID.Size = New System.Drawing.Size(208, 20)
        Me.catID.TabIndex = 8
        Me.catID.Text = ""
        '
        'frmUpdateCat2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(368, 77)
        Me.Controls.Add(Me.catID)
        Me.Controls.Add(Me.txtCat)
        Me.Controls.Add(Me.lbCategory)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateCat2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmUpdateCat2"
        Me.ResumeLayout(False)

    End Sub
End Class
