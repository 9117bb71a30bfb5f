Partial Class frmChoseMoveFolder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents ImageList2TV As System.Windows.Forms.ImageList
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents lbSelectFolder As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmChoseMoveFolder))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.ImageList2TV = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lbSelectFolder = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(266, 41)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "&OK"
        '
        'ImageList2TV
        '
        Me.ImageList2TV.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2TV.ImageStream = CType(resources.GetObject("ImageList2TV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2TV.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(266, 73)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "&Cancel"
        '
        'lbSelectFolder
        '
        Me.lbSelectFolder.Location = New System.Drawing.Point(10, 9)
        Me.lbSelectFolder.Name = "lbSelectFolder"
        Me.lbSelectFolder.Size = New System.Drawing.Size(334, 23)
        Me.lbSelectFolder.TabIndex = 13
        Me.lbSelectFolder.Text = "Move the item(s) to the selected folder"
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageList2TV
        Me.TreeView1.Location = New System.Drawing.Point(10, 33)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowPlusMinus = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(240, 280)
        Me.TreeView1.TabIndex = 12
        '
        'frmChoseMoveFolder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(350, 323)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lbSelectFolder)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChoseMoveFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Move"
        Me.ResumeLayout(False)

    End Sub
End Class
