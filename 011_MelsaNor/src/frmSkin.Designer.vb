Partial Class frmSkin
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

    Friend WithEvents RadioButtonNoSkin As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents RadioButtonSkin As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.RadioButtonNoSkin = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSkin = New System.Windows.Forms.RadioButton()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RadioButtonNoSkin
        '
        Me.RadioButtonNoSkin.Location = New System.Drawing.Point(16, 16)
        Me.RadioButtonNoSkin.Name = "RadioButtonNoSkin"
        Me.RadioButtonNoSkin.Size = New System.Drawing.Size(264, 24)
        Me.RadioButtonNoSkin.TabIndex = 0
        Me.RadioButtonNoSkin.Text = "Do not apply program skin"
        '
        'RadioButtonSkin
        '
        Me.RadioButtonSkin.Location = New System.Drawing.Point(16, 48)
        Me.RadioButtonSkin.Name = "RadioButtonSkin"
        Me.RadioButtonSkin.Size = New System.Drawing.Size(264, 24)
        Me.RadioButtonSkin.TabIndex = 1
        Me.RadioButtonSkin.Text = "Apply Program skin"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(32, 72)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(184, 21)
        Me.ComboBox1.Sorted = True
        Me.ComboBox1.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(64, 108)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(152, 109)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmSkin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(298, 151)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.RadioButtonSkin)
        Me.Controls.Add(Me.RadioButtonNoSkin)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSkin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Program Skin"
        Me.ResumeLayout(False)

    End Sub

End Class
