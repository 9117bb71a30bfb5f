<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgFilter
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lbFilterFor As System.Windows.Forms.Label
    Friend WithEvents txtAccountName As System.Windows.Forms.TextBox
    Friend WithEvents lbMsgFilterForAll As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel2 As System.Windows.Forms.Button
    Friend WithEvents cmdOK2 As System.Windows.Forms.Button
    Friend WithEvents ImageList2TV As System.Windows.Forms.ImageList
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lbLoading As System.Windows.Forms.Label
    Friend WithEvents lbMovetoFolder As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMsgFilter))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lbFilterFor = New System.Windows.Forms.Label
        Me.txtAccountName = New System.Windows.Forms.TextBox
        Me.lbMsgFilterForAll = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdCancel2 = New System.Windows.Forms.Button
        Me.cmdOK2 = New System.Windows.Forms.Button
        Me.lbMovetoFolder = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList2TV = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lbLoading = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(8, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(752, 224)
        Me.Panel1.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(600, 304)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(680, 304)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        '
        'lbFilterFor
        '
        Me.lbFilterFor.AutoSize = True
        Me.lbFilterFor.Location = New System.Drawing.Point(15, 11)
        Me.lbFilterFor.Name = "lbFilterFor"
        Me.lbFilterFor.Size = New System.Drawing.Size(181, 17)
        Me.lbFilterFor.TabIndex = 7
        Me.lbFilterFor.Text = "Message Filters for Account Name :"
        '
        'txtAccountName
        '
        Me.txtAccountName.Enabled = False
        Me.txtAccountName.Location = New System.Drawing.Point(208, 8)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(208, 21)
        Me.txtAccountName.TabIndex = 8
        Me.txtAccountName.Text = ""
        '
        'lbMsgFilterForAll
        '
        Me.lbMsgFilterForAll.Location = New System.Drawing.Point(11, 43)
        Me.lbMsgFilterForAll.Name = "lbMsgFilterForAll"
        Me.lbMsgFilterForAll.Size = New System.Drawing.Size(600, 16)
        Me.lbMsgFilterForAll.TabIndex = 9
        Me.lbMsgFilterForAll.Text = "For incoming message that match any of the following rules :"
        '
        'Timer1
        '
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.cmdCancel2)
        Me.Panel2.Controls.Add(Me.cmdOK2)
        Me.Panel2.Controls.Add(Me.lbMovetoFolder)
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel2.Location = New System.Drawing.Point(504, 7)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(256, 320)
        Me.Panel2.TabIndex = 13
        Me.Panel2.Visible = False
        '
        'cmdCancel2
        '
        Me.cmdCancel2.Location = New System.Drawing.Point(168, 80)
        Me.cmdCancel2.Name = "cmdCancel2"
        Me.cmdCancel2.TabIndex = 3
        Me.cmdCancel2.Text = "&Cancel"
        '
        'cmdOK2
        '
        Me.cmdOK2.Location = New System.Drawing.Point(168, 48)
        Me.cmdOK2.Name = "cmdOK2"
        Me.cmdOK2.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK2.TabIndex = 2
        Me.cmdOK2.Text = "&OK"
        '
        'lbMovetoFolder
        '
        Me.lbMovetoFolder.Location = New System.Drawing.Point(8, 16)
        Me.lbMovetoFolder.Name = "lbMovetoFolder"
        Me.lbMovetoFolder.Size = New System.Drawing.Size(232, 16)
        Me.lbMovetoFolder.TabIndex = 1
        Me.lbMovetoFolder.Text = "Move the message(s) to the selected folder:"
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageList2TV
        Me.TreeView1.Location = New System.Drawing.Point(6, 40)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowPlusMinus = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(154, 264)
        Me.TreeView1.TabIndex = 13
        '
        'ImageList2TV
        '
        Me.ImageList2TV.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2TV.ImageStream = CType(resources.GetObject("ImageList2TV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2TV.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lbLoading)
        Me.Panel3.Location = New System.Drawing.Point(208, 128)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(304, 72)
        Me.Panel3.TabIndex = 15
        Me.Panel3.Visible = False
        '
        'lbLoading
        '
        Me.lbLoading.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLoading.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbLoading.Location = New System.Drawing.Point(12, 16)
        Me.lbLoading.Name = "lbLoading"
        Me.lbLoading.Size = New System.Drawing.Size(280, 40)
        Me.lbLoading.TabIndex = 1
        Me.lbLoading.Text = "Please wait. Loading ..."
        Me.lbLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMsgFilter
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(770, 335)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lbMsgFilterForAll)
        Me.Controls.Add(Me.txtAccountName)
        Me.Controls.Add(Me.lbFilterFor)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMsgFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Message Filter"
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
