<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseFolder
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

    Friend WithEvents lbSelectFolder As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbSelectFolder = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbSelectFolder
        '
        Me.lbSelectFolder.Location = New System.Drawing.Point(10, 9)
        Me.lbSelectFolder.Name = "lbSelectFolder"
        Me.lbSelectFolder.Size = New System.Drawing.Size(240, 23)
        Me.lbSelectFolder.TabIndex = 13
        Me.lbSelectFolder.Text = "Select a folder : "
        '
        'TreeView1
        '
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(10, 33)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(240, 280)
        Me.TreeView1.TabIndex = 12
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(266, 41)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(266, 73)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmChooseFolder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(350, 323)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lbSelectFolder)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChooseFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose Folder"
        Me.ResumeLayout(False)

    End Sub
End Class
