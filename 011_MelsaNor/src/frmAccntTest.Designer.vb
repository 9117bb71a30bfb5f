<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccntTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents lbError As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lbTestAccnt = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtError = New System.Windows.Forms.TextBox
        Me.lbError = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lbTestAccnt
        '
        Me.lbTestAccnt.Location = New System.Drawing.Point(5, 10)
        Me.lbTestAccnt.Name = "lbTestAccnt"
        Me.lbTestAccnt.Size = New System.Drawing.Size(429, 23)
        Me.lbTestAccnt.TabIndex = 0
        Me.lbTestAccnt.Text = "MelsaNor my.mail is testing the account settings you have entered."
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.Location = New System.Drawing.Point(8, 40)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(352, 120)
        Me.ListView1.TabIndex = 1
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Tasks"
        Me.ColumnHeader1.Width = 229
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Status"
        Me.ColumnHeader2.Width = 101
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(368, 40)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&Cancel"
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(8, 192)
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.ReadOnly = True
        Me.txtError.Size = New System.Drawing.Size(352, 104)
        Me.txtError.TabIndex = 3
        Me.txtError.Text = ""
        '
        'lbError
        '
        Me.lbError.Location = New System.Drawing.Point(10, 176)
        Me.lbError.Name = "lbError"
        Me.lbError.Size = New System.Drawing.Size(288, 16)
        Me.lbError.TabIndex = 4
        Me.lbError.Text = "Error :"
        '
        'Timer1
        '
        '
        'frmAccntTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(448, 319)
        Me.Controls.Add(Me.lbError)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.lbTestAccnt)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAccntTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Test Account Settings"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbTestAccnt As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
