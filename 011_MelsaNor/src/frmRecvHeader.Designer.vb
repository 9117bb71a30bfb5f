<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecvHeader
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

    Friend WithEvents lbStatus As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents colDownload As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colDelete As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colSubject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFrom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAccount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUIDL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAccntPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lbStatus = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.colDownload = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colDelete = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colSubject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFrom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAccount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUIDL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAccntPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbStatus
        '
        Me.lbStatus.Location = New System.Drawing.Point(10, 9)
        Me.lbStatus.Name = "lbStatus"
        Me.lbStatus.Size = New System.Drawing.Size(600, 30)
        Me.lbStatus.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDownload, Me.colDelete, Me.colSubject, Me.colFrom, Me.colSize, Me.colAccount, Me.colUIDL, Me.colAccntPos})
        Me.DataGridView1.Location = New System.Drawing.Point(10, 42)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(600, 300)
        Me.DataGridView1.TabIndex = 1
        '
        'colDownload
        '
        Me.colDownload.HeaderText = "Download"
        Me.colDownload.Name = "colDownload"
        Me.colDownload.Width = 65
        '
        'colDelete
        '
        Me.colDelete.HeaderText = "Delete"
        Me.colDelete.Name = "colDelete"
        Me.colDelete.Width = 50
        '
        'colSubject
        '
        Me.colSubject.HeaderText = "Subject"
        Me.colSubject.Name = "colSubject"
        Me.colSubject.ReadOnly = True
        Me.colSubject.Width = 200
        '
        'colFrom
        '
        Me.colFrom.HeaderText = "From"
        Me.colFrom.Name = "colFrom"
        Me.colFrom.ReadOnly = True
        Me.colFrom.Width = 150
        '
        'colSize
        '
        Me.colSize.HeaderText = "Size (KB)"
        Me.colSize.Name = "colSize"
        Me.colSize.ReadOnly = True
        Me.colSize.Width = 60
        '
        'colAccount
        '
        Me.colAccount.HeaderText = "Account"
        Me.colAccount.Name = "colAccount"
        Me.colAccount.ReadOnly = True
        Me.colAccount.Width = 70
        '
        'colUIDL
        '
        Me.colUIDL.Name = "colUIDL"
        Me.colUIDL.Visible = False
        '
        'colAccntPos
        '
        Me.colAccntPos.Name = "colAccntPos"
        Me.colAccntPos.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(454, 350)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(535, 350)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmRecvHeader
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(620, 382)
        Me.Controls.Add(Me.lbStatus)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecvHeader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Receive Mail"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
