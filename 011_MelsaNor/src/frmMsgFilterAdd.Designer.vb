<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgFilterAdd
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList2TV As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lbMsgFilterForAll As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAccntName As System.Windows.Forms.ComboBox
    Friend WithEvents lbFilterFor As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonFrom As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSubject As System.Windows.Forms.RadioButton
    Friend WithEvents txtFromValue As System.Windows.Forms.TextBox
    Friend WithEvents txtSubjectValue As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel2 As System.Windows.Forms.Button
    Friend WithEvents cmdOK2 As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents lbMoveFolder As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMsgFilterAdd))
        Me.ImageList2TV = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lbMsgFilterForAll = New System.Windows.Forms.Label
        Me.lbFilterFor = New System.Windows.Forms.Label
        Me.ComboBoxAccntName = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.txtSubjectValue = New System.Windows.Forms.TextBox
        Me.txtFromValue = New System.Windows.Forms.TextBox
        Me.RadioButtonSubject = New System.Windows.Forms.RadioButton
        Me.RadioButtonFrom = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdCancel2 = New System.Windows.Forms.Button
        Me.cmdOK2 = New System.Windows.Forms.Button
        Me.lbMoveFolder = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList2TV
        '
        Me.ImageList2TV.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2TV.ImageStream = CType(resources.GetObject("ImageList2TV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2TV.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(7, 166)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(625, 52)
        Me.Panel1.TabIndex = 14
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(472, 226)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(560, 226)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 19
        Me.cmdCancel.Text = "&Cancel"
        '
        'lbMsgFilterForAll
        '
        Me.lbMsgFilterForAll.Location = New System.Drawing.Point(8, 145)
        Me.lbMsgFilterForAll.Name = "lbMsgFilterForAll"
        Me.lbMsgFilterForAll.Size = New System.Drawing.Size(600, 16)
        Me.lbMsgFilterForAll.TabIndex = 21
        Me.lbMsgFilterForAll.Text = "For incoming message that match the following rules :"
        '
        'lbFilterFor
        '
        Me.lbFilterFor.AutoSize = True
        Me.lbFilterFor.Location = New System.Drawing.Point(8, 9)
        Me.lbFilterFor.Name = "lbFilterFor"
        Me.lbFilterFor.Size = New System.Drawing.Size(97, 17)
        Me.lbFilterFor.TabIndex = 22
        Me.lbFilterFor.Text = "Filter for Account :"
        '
        'ComboBoxAccntName
        '
        Me.ComboBoxAccntName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAccntName.Location = New System.Drawing.Point(112, 7)
        Me.ComboBoxAccntName.Name = "ComboBoxAccntName"
        Me.ComboBoxAccntName.Size = New System.Drawing.Size(240, 21)
        Me.ComboBoxAccntName.TabIndex = 23
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.txtSubjectValue)
        Me.GroupBox1.Controls.Add(Me.txtFromValue)
        Me.GroupBox1.Controls.Add(Me.RadioButtonSubject)
        Me.GroupBox1.Controls.Add(Me.RadioButtonFrom)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(624, 101)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Message rule value"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(15, 72)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(577, 16)
        Me.LinkLabel1.TabIndex = 4
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Add message value to the following message filter rule"
        '
        'txtSubjectValue
        '
        Me.txtSubjectValue.Enabled = False
        Me.txtSubjectValue.Location = New System.Drawing.Point(120, 41)
        Me.txtSubjectValue.Name = "txtSubjectValue"
        Me.txtSubjectValue.Size = New System.Drawing.Size(480, 21)
        Me.txtSubjectValue.TabIndex = 3
        Me.txtSubjectValue.Text = ""
        '
        'txtFromValue
        '
        Me.txtFromValue.Enabled = False
        Me.txtFromValue.Location = New System.Drawing.Point(120, 15)
        Me.txtFromValue.Name = "txtFromValue"
        Me.txtFromValue.Size = New System.Drawing.Size(480, 21)
        Me.txtFromValue.TabIndex = 2
        Me.txtFromValue.Text = ""
        '
        'RadioButtonSubject
        '
        Me.RadioButtonSubject.Location = New System.Drawing.Point(16, 39)
        Me.RadioButtonSubject.Name = "RadioButtonSubject"
        Me.RadioButtonSubject.TabIndex = 1
        Me.RadioButtonSubject.Text = "Subject"
        '
        'RadioButtonFrom
        '
        Me.RadioButtonFrom.Location = New System.Drawing.Point(16, 17)
        Me.RadioButtonFrom.Name = "RadioButtonFrom"
        Me.RadioButtonFrom.TabIndex = 0
        Me.RadioButtonFrom.Text = "From"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.cmdCancel2)
        Me.Panel2.Controls.Add(Me.cmdOK2)
        Me.Panel2.Controls.Add(Me.lbMoveFolder)
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel2.Location = New System.Drawing.Point(592, 13)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(256, 236)
        Me.Panel2.TabIndex = 25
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
        'lbMoveFolder
        '
        Me.lbMoveFolder.Location = New System.Drawing.Point(8, 10)
        Me.lbMoveFolder.Name = "lbMoveFolder"
        Me.lbMoveFolder.Size = New System.Drawing.Size(232, 16)
        Me.lbMoveFolder.TabIndex = 1
        Me.lbMoveFolder.Text = "Move the message(s) to the selected folder:"
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageList2TV
        Me.TreeView1.Location = New System.Drawing.Point(6, 35)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowPlusMinus = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(154, 181)
        Me.TreeView1.TabIndex = 13
        '
        'frmMsgFilterAdd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(642, 255)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboBoxAccntName)
        Me.Controls.Add(Me.lbFilterFor)
        Me.Controls.Add(Me.lbMsgFilterForAll)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMsgFilterAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add to Message Filter"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
