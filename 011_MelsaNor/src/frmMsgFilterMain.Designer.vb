<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgFilterMain
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.lbTitle = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.cmdClose = New System.Windows.Forms.Button
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.SuspendLayout()
		'
		'lbTitle
		'
		Me.lbTitle.Location = New System.Drawing.Point(16, 16)
		Me.lbTitle.Name = "lbTitle"
		Me.lbTitle.Size = New System.Drawing.Size(304, 32)
		Me.lbTitle.TabIndex = 0
		Me.lbTitle.Text = "Please click on the account name to edit the message filter"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.White
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel1.Location = New System.Drawing.Point(16, 48)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(296, 176)
		Me.Panel1.TabIndex = 1
		'
		'cmdClose
		'
		Me.cmdClose.Location = New System.Drawing.Point(120, 240)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.Size = New System.Drawing.Size(80, 24)
		Me.cmdClose.TabIndex = 2
		Me.cmdClose.Text = "&Close"
		'
		'frmMsgFilterMain
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.ClientSize = New System.Drawing.Size(330, 279)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.lbTitle)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMsgFilterMain"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Manage Message Filter"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents lbTitle As System.Windows.Forms.Label
#End Region 
End Class
