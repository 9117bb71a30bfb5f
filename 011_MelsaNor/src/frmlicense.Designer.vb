<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmlicense
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbserial As System.Windows.Forms.Label
    Friend WithEvents lbserialinfo As System.Windows.Forms.Label
    Friend WithEvents lbBrandVal As System.Windows.Forms.Label
    Friend WithEvents lbBrand As System.Windows.Forms.Label
    Friend WithEvents txtkey4 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtkey1 As System.Windows.Forms.TextBox
    Friend WithEvents lblickey As System.Windows.Forms.Label
    Friend WithEvents lbstat As System.Windows.Forms.Label
    Friend WithEvents lbstatus As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdReenter As System.Windows.Forms.Button
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbdash2 As System.Windows.Forms.Label
    Friend WithEvents lbdash1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbdesc = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbserial = New System.Windows.Forms.Label
        Me.lbserialinfo = New System.Windows.Forms.Label
        Me.lbBrandVal = New System.Windows.Forms.Label
        Me.lbBrand = New System.Windows.Forms.Label
        Me.txtkey4 = New System.Windows.Forms.TextBox
        Me.txtkey3 = New System.Windows.Forms.TextBox
        Me.txtkey2 = New System.Windows.Forms.TextBox
        Me.txtkey1 = New System.Windows.Forms.TextBox
        Me.lblickey = New System.Windows.Forms.Label
        Me.lbstat = New System.Windows.Forms.Label
        Me.lbstatus = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdReenter = New System.Windows.Forms.Button
        Me.cmdActivate = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbdash2 = New System.Windows.Forms.Label
        Me.lbdash1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lbdesc
        '
        Me.lbdesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdesc.Location = New System.Drawing.Point(16, 16)
        Me.lbdesc.Name = "lbdesc"
        Me.lbdesc.Size = New System.Drawing.Size(384, 48)
        Me.lbdesc.TabIndex = 0
        Me.lbdesc.Text = "Please complete the following boxes with the information you received from us to " & _
            "unlock the full version of MelsaNor %s."
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(16, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 4)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'lbserial
        '
        Me.lbserial.Location = New System.Drawing.Point(149, 199)
        Me.lbserial.Name = "lbserial"
        Me.lbserial.Size = New System.Drawing.Size(248, 23)
        Me.lbserial.TabIndex = 41
        '
        'lbserialinfo
        '
        Me.lbserialinfo.Location = New System.Drawing.Point(16, 200)
        Me.lbserialinfo.Name = "lbserialinfo"
        Me.lbserialinfo.Size = New System.Drawing.Size(127, 22)
        Me.lbserialinfo.TabIndex = 40
        Me.lbserialinfo.Text = "Device Serial Number:"
        '
        'lbBrandVal
        '
        Me.lbBrandVal.Location = New System.Drawing.Point(146, 166)
        Me.lbBrandVal.Name = "lbBrandVal"
        Me.lbBrandVal.Size = New System.Drawing.Size(248, 23)
        Me.lbBrandVal.TabIndex = 39
        '
        'lbBrand
        '
        Me.lbBrand.Location = New System.Drawing.Point(16, 168)
        Me.lbBrand.Name = "lbBrand"
        Me.lbBrand.Size = New System.Drawing.Size(128, 23)
        Me.lbBrand.TabIndex = 38
        Me.lbBrand.Text = "Device Brand Name:"
        '
        'txtkey4
        '
        Me.txtkey4.Location = New System.Drawing.Point(328, 80)
        Me.txtkey4.MaxLength = 4
        Me.txtkey4.Name = "txtkey4"
        Me.txtkey4.Size = New System.Drawing.Size(48, 21)
        Me.txtkey4.TabIndex = 36
        Me.txtkey4.Text = ""
        '
        'txtkey3
        '
        Me.txtkey3.Location = New System.Drawing.Point(264, 80)
        Me.txtkey3.MaxLength = 4
        Me.txtkey3.Name = "txtkey3"
        Me.txtkey3.Size = New System.Drawing.Size(48, 21)
        Me.txtkey3.TabIndex = 35
        Me.txtkey3.Text = ""
        '
        'txtkey2
        '
        Me.txtkey2.Location = New System.Drawing.Point(200, 80)
        Me.txtkey2.MaxLength = 4
        Me.txtkey2.Name = "txtkey2"
        Me.txtkey2.Size = New System.Drawing.Size(48, 21)
        Me.txtkey2.TabIndex = 34
        Me.txtkey2.Text = ""
        '
        'txtkey1
        '
        Me.txtkey1.Location = New System.Drawing.Point(136, 80)
        Me.txtkey1.MaxLength = 4
        Me.txtkey1.Name = "txtkey1"
        Me.txtkey1.Size = New System.Drawing.Size(48, 21)
        Me.txtkey1.TabIndex = 33
        Me.txtkey1.Text = ""
        '
        'lblickey
        '
        Me.lblickey.Location = New System.Drawing.Point(16, 80)
        Me.lblickey.Name = "lblickey"
        Me.lblickey.Size = New System.Drawing.Size(112, 23)
        Me.lblickey.TabIndex = 37
        Me.lblickey.Text = "License Key:"
        '
        'lbstat
        '
        Me.lbstat.Location = New System.Drawing.Point(16, 112)
        Me.lbstat.Name = "lbstat"
        Me.lbstat.Size = New System.Drawing.Size(120, 24)
        Me.lbstat.TabIndex = 42
        Me.lbstat.Text = "Status:"
        '
        'lbstatus
        '
        Me.lbstatus.Location = New System.Drawing.Point(136, 112)
        Me.lbstatus.Name = "lbstatus"
        Me.lbstatus.Size = New System.Drawing.Size(264, 48)
        Me.lbstatus.TabIndex = 43
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(16, 229)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 4)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'cmdReenter
        '
        Me.cmdReenter.Location = New System.Drawing.Point(80, 240)
        Me.cmdReenter.Name = "cmdReenter"
        Me.cmdReenter.Size = New System.Drawing.Size(112, 23)
        Me.cmdReenter.TabIndex = 45
        Me.cmdReenter.Text = "&Reenter"
        Me.cmdReenter.Visible = False
        '
        'cmdActivate
        '
        Me.cmdActivate.Location = New System.Drawing.Point(200, 240)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(112, 23)
        Me.cmdActivate.TabIndex = 46
        Me.cmdActivate.Text = "&Activate"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(320, 240)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 23)
        Me.cmdCancel.TabIndex = 47
        Me.cmdCancel.Text = "&Cancel"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(316, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(8, 14)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "-"
        '
        'lbdash2
        '
        Me.lbdash2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdash2.Location = New System.Drawing.Point(250, 82)
        Me.lbdash2.Name = "lbdash2"
        Me.lbdash2.Size = New System.Drawing.Size(8, 14)
        Me.lbdash2.TabIndex = 49
        Me.lbdash2.Text = "-"
        '
        'lbdash1
        '
        Me.lbdash1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdash1.Location = New System.Drawing.Point(187, 83)
        Me.lbdash1.Name = "lbdash1"
        Me.lbdash1.Size = New System.Drawing.Size(8, 14)
        Me.lbdash1.TabIndex = 48
        Me.lbdash1.Text = "-"
        '
        'frmlicense
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(408, 273)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbdash2)
        Me.Controls.Add(Me.lbdash1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdActivate)
        Me.Controls.Add(Me.cmdReenter)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lbstatus)
        Me.Controls.Add(Me.lbstat)
        Me.Controls.Add(Me.lbserial)
        Me.Controls.Add(Me.lbserialinfo)
        Me.Controls.Add(Me.lbBrandVal)
        Me.Controls.Add(Me.lbBrand)
        Me.Controls.Add(Me.txtkey4)
        Me.Controls.Add(Me.txtkey3)
        Me.Controls.Add(Me.txtkey2)
        Me.Controls.Add(Me.txtkey1)
        Me.Controls.Add(Me.lblickey)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbdesc)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(416, 300)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(416, 300)
        Me.Name = "frmlicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter License Key"
        Me.ResumeLayout(False)

    End Sub

End Class
