Partial Class frmCategory
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

	Friend WithEvents ListView1 As System.Windows.Forms.ListView
       Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
       Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
       Friend WithEvents btnAdd As System.Windows.Forms.Button
       Friend WithEvents btnEdit As System.Windows.Forms.Button
       Friend WithEvents btnDelete As System.Windows.Forms.Button
       Friend WithEvents btnClose As System.Windows.Forms.Button

       'NOTE: The following procedure is required by the Windows Form Designer
       'It can be modified using the Windows Form Designer.  
       'Do not modify it using the code editor.
       <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCategory))
           Me.ListView1 = New System.Windows.Forms.ListView()
           Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
           Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
           Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
           Me.btnAdd = New System.Windows.Forms.Button()
           Me.btnEdit = New System.Windows.Forms.Button()
           Me.btnDelete = New System.Windows.Forms.Button()
           Me.btnClose = New System.Windows.Forms.Button()
           Me.SuspendLayout()
           '
           'ListView1
           '
           Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
           Me.ListView1.FullRowSelect = True
           Me.ListView1.Location = New System.Drawing.Point(8, 8)
           Me.ListView1.Name = "ListView1"
           Me.ListView1.Size = New System.Drawing.Size(312, 192)
           Me.ListView1.TabIndex = 0
           Me.ListView1.View = System.Windows.Forms.View.Details
           '
           'ColumnHeader1
           '
           Me.ColumnHeader1.Text = "#"
           '
           'ColumnHeader2
           '
           Me.ColumnHeader2.Text = "Category"
           Me.ColumnHeader2.Width = 200
           '
           'ColumnHeader3
           '
           Me.ColumnHeader3.Text = "CategoryId"
           Me.ColumnHeader3.Width = 0
           '
           'btnAdd
           '
           Me.btnAdd.Location = New System.Drawing.Point(8, 208)
           Me.btnAdd.Name = "btnAdd"
           Me.btnAdd.TabIndex = 1
           Me.btnAdd.Text = "Add"
           '
           'btnEdit
           '
           Me.btnEdit.Location = New System.Drawing.Point(88, 208)
           Me.btnEdit.Name = "btnEdit"
           Me.btnEdit.TabIndex = 2
           Me.btnEdit.Text = "Edit"
           '
           'btnDelete
           '
           Me.btnDelete.Location = New System.Drawing.Point(168, 208)
           Me.btnDelete.Name = "btnDelete"
           Me.btnDelete.TabIndex = 3
           Me.btnDelete.Text = "Delete"
           '
           'btnClose
           '
           Me.btnClose.Location = New System.Drawing.Point(248, 208)
           Me.btnClose.Name = "btnClose"
           Me.btnClose.TabIndex = 4
           Me.btnClose.Text = "Close"
           '
           'frmCategory
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
           Me.ClientSize = New System.Drawing.Size(328, 237)
           Me.Controls.Add(Me.btnClose)
           Me.Controls.Add(Me.btnDelete)
           Me.Controls.Add(Me.btnEdit)
           Me.Controls.Add(Me.btnAdd)
           Me.Controls.Add(Me.ListView1)
           Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
           Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
           Me.MaximizeBox = False
           Me.MinimizeBox = False
           Me.Name = "frmCategory"
           Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
           Me.Text = "Edit Category"
           Me.ResumeLayout(False)

       End Sub

#End Region

End Class
