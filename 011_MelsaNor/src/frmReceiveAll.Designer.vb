Partial Class frmReceiveAll
#Region "Windows Form Designer generated code "
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReceiveAll))
    Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
    Me.cmdDetail = New System.Windows.Forms.Button
    Me.cmdStop = New System.Windows.Forms.Button
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.cmdHide = New System.Windows.Forms.Button
    Me.lbConn2 = New System.Windows.Forms.Label
    Me.TabControl1 = New System.Windows.Forms.TabControl
    Me.TabPage1 = New System.Windows.Forms.TabPage
    Me.ListView1 = New System.Windows.Forms.ListView
    Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
    Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.TabPage2 = New System.Windows.Forms.TabPage
    Me.TextBox1 = New System.Windows.Forms.TextBox
    Me.lbConn1 = New System.Windows.Forms.Label
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.Timer2CloseAuto = New System.Windows.Forms.Timer(Me.components)
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.SuspendLayout()
    '
    'ProgressBar1
    '
    Me.ProgressBar1.Location = New System.Drawing.Point(8, 82)
    Me.ProgressBar1.Name = "ProgressBar1"
    Me.ProgressBar1.Size = New System.Drawing.Size(368, 18)
    Me.ProgressBar1.TabIndex = 21
    '
    'cmdDetail
    '
    Me.cmdDetail.Location = New System.Drawing.Point(392, 79)
    Me.cmdDetail.Name = "cmdDetail"
    Me.cmdDetail.TabIndex = 20
    Me.cmdDetail.Text = "&Detail"
    '
    'cmdStop
    '
    Me.cmdStop.Location = New System.Drawing.Point(392, 47)
    Me.cmdStop.Name = "cmdStop"
    Me.cmdStop.TabIndex = 19
    Me.cmdStop.Text = "&Stop"
    '
    'Timer1
    '
    '
    'cmdHide
    '
    Me.cmdHide.Location = New System.Drawing.Point(392, 15)
    Me.cmdHide.Name = "cmdHide"
    Me.cmdHide.TabIndex = 18
    Me.cmdHide.Text = "&Hide"
    '
    'lbConn2
    '
    Me.lbConn2.Location = New System.Drawing.Point(12, 49)
    Me.lbConn2.Name = "lbConn2"
    Me.lbConn2.Size = New System.Drawing.Size(364, 23)
    Me.lbConn2.TabIndex = 17
    Me.lbConn2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Location = New System.Drawing.Point(8, 151)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(456, 160)
    Me.TabControl1.TabIndex = 23
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.ListView1)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Size = New System.Drawing.Size(448, 134)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Tasks"
    '
    'ListView1
    '
    Me.ListView1.BackColor = System.Drawing.SystemColors.ScrollBar
    Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
    Me.ListView1.Location = New System.Drawing.Point(7, 5)
    Me.ListView1.Name = "ListView1"
    Me.ListView1.Size = New System.Drawing.Size(432, 120)
    Me.ListView1.SmallImageList = Me.ImageList1
    Me.ListView1.TabIndex = 0
    Me.ListView1.View = System.Windows.Forms.View.Details
    '
    'ColumnHeader1
    '
    Me.ColumnHeader1.Text = "Tasks"
    Me.ColumnHeader1.Width = 300
    '
    'ColumnHeader2
    '
    Me.ColumnHeader2.Text = "Status"
    Me.ColumnHeader2.Width = 100
    '
    'ImageList1
    '
    Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.TextBox1)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Size = New System.Drawing.Size(448, 134)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Errors"
    Me.TabPage2.Visible = False
    '
    'TextBox1
    '
    Me.TextBox1.ForeColor = System.Drawing.Color.Firebrick
    Me.TextBox1.Location = New System.Drawing.Point(8, 8)
    Me.TextBox1.Multiline = True
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.ReadOnly = True
    Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.TextBox1.Size = New System.Drawing.Size(432, 120)
    Me.TextBox1.TabIndex = 0
    Me.TextBox1.Text = ""
    '
    'lbConn1
    '
    Me.lbConn1.Location = New System.Drawing.Point(16, 15)
    Me.lbConn1.Name = "lbConn1"
    Me.lbConn1.Size = New System.Drawing.Size(360, 28)
    Me.lbConn1.TabIndex = 16
    Me.lbConn1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'GroupBox1
    '
    Me.GroupBox1.Location = New System.Drawing.Point(8, 130)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(456, 8)
    Me.GroupBox1.TabIndex = 22
    Me.GroupBox1.TabStop = False
    '
    'Timer2CloseAuto
    '
    Me.Timer2CloseAuto.Interval = 1000
    '
    'frmReceiveAll
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
    Me.ClientSize = New System.Drawing.Size(474, 327)
    Me.Controls.Add(Me.cmdStop)
    Me.Controls.Add(Me.cmdHide)
    Me.Controls.Add(Me.lbConn2)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.lbConn1)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.ProgressBar1)
    Me.Controls.Add(Me.cmdDetail)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmReceiveAll"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Receive Mail"
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage2.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
  Friend WithEvents cmdDetail As System.Windows.Forms.Button
  Friend WithEvents cmdStop As System.Windows.Forms.Button
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents cmdHide As System.Windows.Forms.Button
  Friend WithEvents lbConn2 As System.Windows.Forms.Label
  Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents ListView1 As System.Windows.Forms.ListView
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
  Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
  Friend WithEvents lbConn1 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents Timer2CloseAuto As System.Windows.Forms.Timer
#End Region

End Class
