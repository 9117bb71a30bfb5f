Partial Class frmstatus1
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

    Friend WithEvents lbdesc As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbdesc = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbdesc
        '
        Me.lbdesc.Location = New System.Drawing.Point(16, 24)
        Me.lbdesc.Name = "lbdesc"
        Me.lbdesc.Size = New System.Drawing.Size(432, 48)
        Me.lbdesc.TabIndex = 0
        Me.lbdesc.Text = "Connecting to Internet... "
        Me.lbdesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmstatus1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(464, 101)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbdesc)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmstatus1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Register Product"
        Me.ResumeLayout(False)

    End Sub

End Class
