<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbcaption As System.Windows.Forms.Label

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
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
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor my.mail"
        Me.ResumeLayout(False)

    End Sub

End Class
