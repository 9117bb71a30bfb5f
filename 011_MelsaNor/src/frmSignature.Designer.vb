<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSignature
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSignature))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lstFont = New System.Windows.Forms.ComboBox()
        Me.txtSignature = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbSignatures = New System.Windows.Forms.Label()
        Me.chkDunAddReply = New System.Windows.Forms.CheckBox()
        Me.chkAddSigAll = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstFont)
        Me.GroupBox1.Controls.Add(Me.txtSignature)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.lbSignatures)
        Me.GroupBox1.Controls.Add(Me.chkDunAddReply)
        Me.GroupBox1.Controls.Add(Me.chkAddSigAll)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 280)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Signatures"
        '
        'lstFont
        '
        Me.lstFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFont.Location = New System.Drawing.Point(24, 96)
        Me.lstFont.Name = "lstFont"
        Me.lstFont.Size = New System.Drawing.Size(152, 21)
        Me.lstFont.TabIndex = 28
        '
        'txtSignature
        '
        Me.txtSignature.Location = New System.Drawing.Point(24, 122)
        Me.txtSignature.MaxLength = 1000
        Me.txtSignature.Multiline = True
        Me.txtSignature.Name = "txtSignature"
        Me.txtSignature.Size = New System.Drawing.Size(248, 144)
        Me.txtSignature.TabIndex = 3
        Me.txtSignature.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(93, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 4)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'lbSignatures
        '
        Me.lbSignatures.Location = New System.Drawing.Point(16, 75)
        Me.lbSignatures.Name = "lbSignatures"
        Me.lbSignatures.TabIndex = 2
        Me.lbSignatures.Text = "Signatures"
        '
        'chkDunAddReply
        '
        Me.chkDunAddReply.Location = New System.Drawing.Point(24, 38)
        Me.chkDunAddReply.Name = "chkDunAddReply"
        Me.chkDunAddReply.Size = New System.Drawing.Size(256, 26)
        Me.chkDunAddReply.TabIndex = 2
        Me.chkDunAddReply.Text = "Don't add signatures to Replies and Forwards"
        '
        'chkAddSigAll
        '
        Me.chkAddSigAll.Location = New System.Drawing.Point(8, 17)
        Me.chkAddSigAll.Name = "chkAddSigAll"
        Me.chkAddSigAll.Size = New System.Drawing.Size(272, 24)
        Me.chkAddSigAll.TabIndex = 1
        Me.chkAddSigAll.Text = "Add signatures to all outgoing mails"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(72, 300)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(160, 300)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmSignature
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(304, 335)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSignature"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Signatures"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkAddSigAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkDunAddReply As System.Windows.Forms.CheckBox
    Friend WithEvents lbSignatures As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSignature As System.Windows.Forms.TextBox
    Friend WithEvents lstFont As System.Windows.Forms.ComboBox
End Class
