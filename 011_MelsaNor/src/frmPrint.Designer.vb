<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents WebBrowserPrint As AxSHDocVw.AxWebBrowser
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPrint))
        Me.WebBrowserPrint = New AxSHDocVw.AxWebBrowser()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.WebBrowserPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowserPrint
        '
        Me.WebBrowserPrint.Enabled = True
        Me.WebBrowserPrint.Location = New System.Drawing.Point(16, 80)
        Me.WebBrowserPrint.OcxState = CType(resources.GetObject("WebBrowserPrint.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WebBrowserPrint.Size = New System.Drawing.Size(300, 152)
        Me.WebBrowserPrint.TabIndex = 21
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(208, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "Button1"
        '
        'Timer1
        '
        '
        'frmPrint
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.WebBrowserPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPrint"
        Me.Text = "frmPrint"
        CType(Me.WebBrowserPrint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
