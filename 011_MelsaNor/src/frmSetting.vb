' Declares the fields behind a Windows Forms settings dialog, along with its construction and
' disposal. The WithEvents fields hold the dialog's controls, whose names refer to POP, SMTP,
' logon, proxy and guide settings, and any Handles clauses in other parts of the partial class
' bind to them. A few private fields hold signature values and a guide file name, and the public
' AccntFlag lets other code set or read a value on the form. The constructor runs
' InitializeComponent, and Dispose releases the components container before the base form tears
' down.
Option Strict Off
Option Explicit On

Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents means that assigning a new control to one of these fields moves any Handles-bound
    ''' event handlers onto that control.
    ''' </summary>
    Friend WithEvents RadioButtonSocks5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSocks4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonHttp As System.Windows.Forms.RadioButton
    Friend WithEvents GBoxProxyType As System.Windows.Forms.GroupBox
    Friend WithEvents cmdProxyDefault As System.Windows.Forms.Button
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents lbProxyPort As System.Windows.Forms.Label
    Friend WithEvents lbTestSetting As System.Windows.Forms.Label
    Friend WithEvents txtProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents cmdTestAccount As System.Windows.Forms.Button
    Friend WithEvents GBoxRightLeft As System.Windows.Forms.GroupBox
    Friend WithEvents lbProxyAddress As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBoxEnableProxy As System.Windows.Forms.CheckBox
    Friend WithEvents ComboServerSetting As System.Windows.Forms.ComboBox
    Friend WithEvents GBoxTestSet As System.Windows.Forms.GroupBox
    Friend WithEvents lbMailServerSetting As System.Windows.Forms.Label
    Friend WithEvents GBoxProxy As System.Windows.Forms.GroupBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents cmdSignature As System.Windows.Forms.Button
    Friend WithEvents txtAccntName As System.Windows.Forms.TextBox
    Friend WithEvents lbPOPGuide As System.Windows.Forms.Label
    Friend WithEvents cmdLogonSetting As System.Windows.Forms.Button
    Friend WithEvents cmdPopGuide As System.Windows.Forms.Button
    Friend WithEvents GBoxGuides As System.Windows.Forms.GroupBox
    Friend WithEvents GBoxFrom As System.Windows.Forms.GroupBox
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents lbFromName As System.Windows.Forms.Label
    Friend WithEvents CBoxAuth As System.Windows.Forms.CheckBox
    Friend WithEvents lbAccntName As System.Windows.Forms.Label
    Friend WithEvents txtFromName As System.Windows.Forms.TextBox
    Friend WithEvents lbSMTPServ As System.Windows.Forms.Label
    Friend WithEvents lbSMTPPort As System.Windows.Forms.Label
    Friend WithEvents txtFromAddress As System.Windows.Forms.TextBox
    Friend WithEvents GBoxLogon As System.Windows.Forms.GroupBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtSMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents cmdSMTPDefault As System.Windows.Forms.Button
    Friend WithEvents CBoxSMTPSSL As System.Windows.Forms.CheckBox
    Friend WithEvents GBoxSMTP As System.Windows.Forms.GroupBox
    Friend WithEvents CBoxPOPSSL As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPopDefault As System.Windows.Forms.Button
    Friend WithEvents lbPopServ As System.Windows.Forms.Label
    Friend WithEvents lbPopPort As System.Windows.Forms.Label
    Friend WithEvents lbUsername As System.Windows.Forms.Label
    Friend WithEvents GBoxPOP As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' This container can still be Nothing when Dispose runs, which is why Dispose checks it before
    ''' disposing it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Private p_AddSignature As Short
    Private p_NoSigReply As Short
    Private p_Signatures As String

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so code reading it before any assignment gets
    ''' a String.
    ''' </summary>
    Public AccntFlag As String = ""
    Private PopGuideFile As String = ""

    Public Sub New()
        ' Each control field is Nothing until InitializeComponent runs, so it is called before the
        ' constructor returns.
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so the managed components are
        ' released only then and not from a finalizer.
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        ' The base form is disposed in every case, including when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

End Class
