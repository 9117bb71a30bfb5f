Partial Class frmSetting
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Friend WithEvents RadioButtonLeftToRight As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonRightToLeft As System.Windows.Forms.RadioButton

    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents CBoxNeedProxyAuth As System.Windows.Forms.CheckBox
    Friend WithEvents lbProxyUser As System.Windows.Forms.Label
    Friend WithEvents txtProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents lbProxyPassword As System.Windows.Forms.Label
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtPOP3Port As System.Windows.Forms.TextBox
    Friend WithEvents txtPop3Server As System.Windows.Forms.TextBox
    Friend WithEvents txtSMTPServer As System.Windows.Forms.TextBox
    Friend WithEvents lbFromAddr As System.Windows.Forms.Label
#End Region

End Class
