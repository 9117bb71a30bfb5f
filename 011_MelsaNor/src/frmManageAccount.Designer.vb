Option Strict Off
Option Explicit On
Partial Class frmManageAccount
	Inherits System.Windows.Forms.Form
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lbAccount As System.Windows.Forms.Label
	Friend WithEvents ListView1 As System.Windows.Forms.ListView
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents RadioBPreview As System.Windows.Forms.RadioButton
	Friend WithEvents RadioBNoPreview As System.Windows.Forms.RadioButton
	Friend WithEvents CBoxDeleteMail As System.Windows.Forms.CheckBox
	Friend WithEvents cmdNew As System.Windows.Forms.Button
	Friend WithEvents cmdEdit As System.Windows.Forms.Button
	Friend WithEvents cmdRemove As System.Windows.Forms.Button
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents cmdSetDown As System.Windows.Forms.Button
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents cmdOption As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmManageAccount))
        Me.lbAccount = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdSetDown = New System.Windows.Forms.Button
        Me.CBoxDeleteMail = New System.Windows.Forms.CheckBox
        Me.RadioBNoPreview = New System.Windows.Forms.RadioButton
        Me.RadioBPreview = New System.Windows.Forms.RadioButton
        Me.cmdNew = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdOption = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbAccount
        '
        Me.lbAccount.Location = New System.Drawing.Point(16, 16)
        Me.lbAccount.Name = "lbAccount"
        Me.lbAccount.Size = New System.Drawing.Size(304, 16)
        Me.lbAccount.TabIndex = 0
        Me.lbAccount.Text = "Account :"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Location = New System.Drawing.Point(10, 32)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(240, 136)
        Me.ListView1.TabIndex = 1
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 213
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(8, 175)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(317, 4)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdSetDown)
        Me.GroupBox2.Controls.Add(Me.CBoxDeleteMail)
        Me.GroupBox2.Controls.Add(Me.RadioBNoPreview)
        Me.GroupBox2.Controls.Add(Me.RadioBPreview)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(-64, 200)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 136)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Download Option"
        Me.GroupBox2.Visible = False
        '
        'cmdSetDown
        '
        Me.cmdSetDown.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetDown.Location = New System.Drawing.Point(224, 104)
        Me.cmdSetDown.Name = "cmdSetDown"
        Me.cmdSetDown.TabIndex = 8
        Me.cmdSetDown.Text = "&Confirm"
        '
        'CBoxDeleteMail
        '
        Me.CBoxDeleteMail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBoxDeleteMail.Location = New System.Drawing.Point(25, 75)
        Me.CBoxDeleteMail.Name = "CBoxDeleteMail"
        Me.CBoxDeleteMail.Size = New System.Drawing.Size(272, 24)
        Me.CBoxDeleteMail.TabIndex = 7
        Me.CBoxDeleteMail.Text = "Delete all mail from the server after download"
        '
        'RadioBNoPreview
        '
        Me.RadioBNoPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioBNoPreview.Location = New System.Drawing.Point(11, 53)
        Me.RadioBNoPreview.Name = "RadioBNoPreview"
        Me.RadioBNoPreview.Size = New System.Drawing.Size(293, 24)
        Me.RadioBNoPreview.TabIndex = 6
        Me.RadioBNoPreview.Text = "Download mail without previewing the mail header"
        '
        'RadioBPreview
        '
        Me.RadioBPreview.Checked = True
        Me.RadioBPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioBPreview.Location = New System.Drawing.Point(10, 22)
        Me.RadioBPreview.Name = "RadioBPreview"
        Me.RadioBPreview.Size = New System.Drawing.Size(288, 24)
        Me.RadioBPreview.TabIndex = 5
        Me.RadioBPreview.TabStop = True
        Me.RadioBPreview.Text = "Preview mail header before downloading"
        '
        'cmdNew
        '
        Me.cmdNew.Location = New System.Drawing.Point(256, 40)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.TabIndex = 2
        Me.cmdNew.Text = "&New"
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(256, 72)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.TabIndex = 3
        Me.cmdEdit.Text = "&Edit"
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(256, 104)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "&Remove"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(256, 224)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "&Close"
        '
        'cmdOption
        '
        Me.cmdOption.Location = New System.Drawing.Point(256, 192)
        Me.cmdOption.Name = "cmdOption"
        Me.cmdOption.Size = New System.Drawing.Size(72, 24)
        Me.cmdOption.TabIndex = 9
        Me.cmdOption.Text = "&Options"
        '
        'frmManageAccount
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(338, 255)
        Me.Controls.Add(Me.cmdOption)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.lbAccount)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmManageAccount"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage Accounts"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
