<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents ChkBoxDeleteMail As System.Windows.Forms.CheckBox
    Friend WithEvents RadioBNoPreview As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBPreview As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbRecvMsg As System.Windows.Forms.Label
    Friend WithEvents ChkBoxAutoRecv As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxMin As System.Windows.Forms.ComboBox
    Friend WithEvents lbMin As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents lbCompress As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxApplyAll As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutoTypeEmail As System.Windows.Forms.CheckBox
    Friend WithEvents lbCompose As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lbCompose = New System.Windows.Forms.Label
        Me.CheckBoxAutoTypeEmail = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lbMin = New System.Windows.Forms.Label
        Me.ComboBoxMin = New System.Windows.Forms.ComboBox
        Me.ChkBoxAutoRecv = New System.Windows.Forms.CheckBox
        Me.lbRecvMsg = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ChkBoxDeleteMail = New System.Windows.Forms.CheckBox
        Me.RadioBNoPreview = New System.Windows.Forms.RadioButton
        Me.RadioBPreview = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbCompress = New System.Windows.Forms.Label
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.CheckBoxApplyAll = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(7, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(400, 354)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lbCompose)
        Me.TabPage1.Controls.Add(Me.CheckBoxAutoTypeEmail)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.lbMin)
        Me.TabPage1.Controls.Add(Me.ComboBoxMin)
        Me.TabPage1.Controls.Add(Me.ChkBoxAutoRecv)
        Me.TabPage1.Controls.Add(Me.lbRecvMsg)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.ChkBoxDeleteMail)
        Me.TabPage1.Controls.Add(Me.RadioBNoPreview)
        Me.TabPage1.Controls.Add(Me.RadioBPreview)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(392, 328)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'lbCompose
        '
        Me.lbCompose.AutoSize = True
        Me.lbCompose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCompose.Location = New System.Drawing.Point(10, 162)
        Me.lbCompose.Name = "lbCompose"
        Me.lbCompose.Size = New System.Drawing.Size(109, 17)
        Me.lbCompose.TabIndex = 19
        Me.lbCompose.Text = "Compose Message"
        '
        'CheckBoxAutoTypeEmail
        '
        Me.CheckBoxAutoTypeEmail.Location = New System.Drawing.Point(24, 179)
        Me.CheckBoxAutoTypeEmail.Name = "CheckBoxAutoTypeEmail"
        Me.CheckBoxAutoTypeEmail.Size = New System.Drawing.Size(360, 32)
        Me.CheckBoxAutoTypeEmail.TabIndex = 18
        Me.CheckBoxAutoTypeEmail.Text = "Automatically complete email addresses when composing"
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(20, 168)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(360, 4)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        '
        'lbMin
        '
        Me.lbMin.Location = New System.Drawing.Point(315, 121)
        Me.lbMin.Name = "lbMin"
        Me.lbMin.Size = New System.Drawing.Size(72, 22)
        Me.lbMin.TabIndex = 16
        Me.lbMin.Text = "minute(s)"
        '
        'ComboBoxMin
        '
        Me.ComboBoxMin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMin.Location = New System.Drawing.Point(256, 118)
        Me.ComboBoxMin.Name = "ComboBoxMin"
        Me.ComboBoxMin.Size = New System.Drawing.Size(58, 21)
        Me.ComboBoxMin.TabIndex = 15
        '
        'ChkBoxAutoRecv
        '
        Me.ChkBoxAutoRecv.Location = New System.Drawing.Point(42, 115)
        Me.ChkBoxAutoRecv.Name = "ChkBoxAutoRecv"
        Me.ChkBoxAutoRecv.Size = New System.Drawing.Size(206, 24)
        Me.ChkBoxAutoRecv.TabIndex = 14
        Me.ChkBoxAutoRecv.Text = "Check for new messages every"
        '
        'lbRecvMsg
        '
        Me.lbRecvMsg.AutoSize = True
        Me.lbRecvMsg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRecvMsg.Location = New System.Drawing.Point(10, 16)
        Me.lbRecvMsg.Name = "lbRecvMsg"
        Me.lbRecvMsg.Size = New System.Drawing.Size(107, 17)
        Me.lbRecvMsg.TabIndex = 13
        Me.lbRecvMsg.Text = "Receive Messages"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(26, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(358, 4)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'ChkBoxDeleteMail
        '
        Me.ChkBoxDeleteMail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkBoxDeleteMail.Location = New System.Drawing.Point(42, 89)
        Me.ChkBoxDeleteMail.Name = "ChkBoxDeleteMail"
        Me.ChkBoxDeleteMail.Size = New System.Drawing.Size(332, 24)
        Me.ChkBoxDeleteMail.TabIndex = 10
        Me.ChkBoxDeleteMail.Text = "Delete all mail from the server after download"
        '
        'RadioBNoPreview
        '
        Me.RadioBNoPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioBNoPreview.Location = New System.Drawing.Point(26, 65)
        Me.RadioBNoPreview.Name = "RadioBNoPreview"
        Me.RadioBNoPreview.Size = New System.Drawing.Size(348, 24)
        Me.RadioBNoPreview.TabIndex = 9
        Me.RadioBNoPreview.Text = "Download mail without previewing the mail header"
        '
        'RadioBPreview
        '
        Me.RadioBPreview.Checked = True
        Me.RadioBPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioBPreview.Location = New System.Drawing.Point(26, 36)
        Me.RadioBPreview.Name = "RadioBPreview"
        Me.RadioBPreview.Size = New System.Drawing.Size(348, 24)
        Me.RadioBPreview.TabIndex = 8
        Me.RadioBPreview.TabStop = True
        Me.RadioBPreview.Text = "Preview mail header before downloading"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.lbCompress)
        Me.TabPage2.Controls.Add(Me.RadioButton3)
        Me.TabPage2.Controls.Add(Me.RadioButton2)
        Me.TabPage2.Controls.Add(Me.RadioButton1)
        Me.TabPage2.Controls.Add(Me.CheckBoxApplyAll)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(392, 328)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Encryption"
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(36, 101)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(340, 4)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(240, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(144, 8)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        '
        'lbCompress
        '
        Me.lbCompress.AutoSize = True
        Me.lbCompress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCompress.Location = New System.Drawing.Point(16, 16)
        Me.lbCompress.Name = "lbCompress"
        Me.lbCompress.Size = New System.Drawing.Size(218, 17)
        Me.lbCompress.TabIndex = 9
        Me.lbCompress.Text = "Compress and Encrypt Email Message"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(32, 70)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(352, 24)
        Me.RadioButton3.TabIndex = 8
        Me.RadioButton3.Text = "Do not compress and encrypt"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(264, 64)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(340, 24)
        Me.RadioButton2.TabIndex = 7
        Me.RadioButton2.Text = "Compress"
        Me.RadioButton2.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(32, 40)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(344, 24)
        Me.RadioButton1.TabIndex = 6
        Me.RadioButton1.Text = "Compress and encrypt with login passphrase"
        '
        'CheckBoxApplyAll
        '
        Me.CheckBoxApplyAll.Location = New System.Drawing.Point(17, 112)
        Me.CheckBoxApplyAll.Name = "CheckBoxApplyAll"
        Me.CheckBoxApplyAll.Size = New System.Drawing.Size(360, 24)
        Me.CheckBoxApplyAll.TabIndex = 3
        Me.CheckBoxApplyAll.Text = "Apply the option above to all existing email messages."
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(162, 373)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(245, 373)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(330, 373)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.TabIndex = 3
        Me.cmdApply.Text = "&Apply"
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(418, 405)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
