<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcheckupdate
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

    Friend WithEvents lbdesc As System.Windows.Forms.Label
    Friend WithEvents lburl As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbdesc = New System.Windows.Forms.Label()
        Me.lburl = New System.Windows.Forms.LinkLabel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbdesc
        '
        Me.lbdesc.Location = New System.Drawing.Point(12, 12)
        Me.lbdesc.Name = "lbdesc"
        Me.lbdesc.Size = New System.Drawing.Size(376, 60)
        Me.lbdesc.TabIndex = 0
        '
        'lburl
        '
        Me.lburl.Location = New System.Drawing.Point(12, 78)
        Me.lburl.Name = "lburl"
        Me.lburl.Size = New System.Drawing.Size(376, 32)
        Me.lburl.TabIndex = 1
        Me.lburl.TabStop = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(313, 116)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        '
        'frmcheckupdate
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(400, 150)
        Me.Controls.Add(Me.lbdesc)
        Me.Controls.Add(Me.lburl)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcheckupdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Check For Updates"
        Me.ResumeLayout(False)

    End Sub

End Class
