<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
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

    Friend WithEvents lbcaption As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbcaption = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbcaption
        '
        Me.lbcaption.Location = New System.Drawing.Point(12, 6)
        Me.lbcaption.Name = "lbcaption"
        Me.lbcaption.Size = New System.Drawing.Size(292, 50)
        Me.lbcaption.TabIndex = 0
        Me.lbcaption.Text = "Hang on! MelsaNor is loading the application"
        '
        'frmProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(314, 63)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbcaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor my.encoder"
        Me.ResumeLayout(False)

    End Sub

End Class
