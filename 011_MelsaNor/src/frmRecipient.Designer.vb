<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecipient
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

    Friend WithEvents lstAddr As System.Windows.Forms.ListBox
    Friend WithEvents cmdTo As System.Windows.Forms.Button
    Friend WithEvents cmdCC As System.Windows.Forms.Button
    Friend WithEvents cmdBcc As System.Windows.Forms.Button
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents txtCc As System.Windows.Forms.TextBox
    Friend WithEvents txtBcc As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstAddr = New System.Windows.Forms.ListBox()
        Me.cmdTo = New System.Windows.Forms.Button()
        Me.cmdCC = New System.Windows.Forms.Button()
        Me.cmdBcc = New System.Windows.Forms.Button()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtCc = New System.Windows.Forms.TextBox()
        Me.txtBcc = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstAddr
        '
        Me.lstAddr.Location = New System.Drawing.Point(10, 10)
        Me.lstAddr.Name = "lstAddr"
        Me.lstAddr.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAddr.Size = New System.Drawing.Size(220, 264)
        Me.lstAddr.Sorted = True
        Me.lstAddr.TabIndex = 0
        '
        'cmdTo
        '
        Me.cmdTo.Location = New System.Drawing.Point(240, 10)
        Me.cmdTo.Name = "cmdTo"
        Me.cmdTo.TabIndex = 1
        Me.cmdTo.Text = "&To ->"
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(320, 10)
        Me.txtTo.Multiline = True
        Me.txtTo.Name = "txtTo"
        Me.txtTo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTo.Size = New System.Drawing.Size(220, 80)
        Me.txtTo.TabIndex = 2
        '
        'cmdCC
        '
        Me.cmdCC.Location = New System.Drawing.Point(240, 100)
        Me.cmdCC.Name = "cmdCC"
        Me.cmdCC.TabIndex = 3
        Me.cmdCC.Text = "&Cc ->"
        '
        'txtCc
        '
        Me.txtCc.Location = New System.Drawing.Point(320, 100)
        Me.txtCc.Multiline = True
        Me.txtCc.Name = "txtCc"
        Me.txtCc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCc.Size = New System.Drawing.Size(220, 80)
        Me.txtCc.TabIndex = 4
        '
        'cmdBcc
        '
        Me.cmdBcc.Location = New System.Drawing.Point(240, 190)
        Me.cmdBcc.Name = "cmdBcc"
        Me.cmdBcc.TabIndex = 5
        Me.cmdBcc.Text = "&Bcc ->"
        '
        'txtBcc
        '
        Me.txtBcc.Location = New System.Drawing.Point(320, 190)
        Me.txtBcc.Multiline = True
        Me.txtBcc.Name = "txtBcc"
        Me.txtBcc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBcc.Size = New System.Drawing.Size(220, 80)
        Me.txtBcc.TabIndex = 6
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(384, 284)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(465, 284)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmRecipient
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(550, 316)
        Me.Controls.Add(Me.lstAddr)
        Me.Controls.Add(Me.cmdTo)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.cmdCC)
        Me.Controls.Add(Me.txtCc)
        Me.Controls.Add(Me.cmdBcc)
        Me.Controls.Add(Me.txtBcc)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecipient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Recipients"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
