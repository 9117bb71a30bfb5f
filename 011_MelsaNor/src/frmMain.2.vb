' Holds the main form's public state flags, a constructor that runs InitializeComponent, and a
' Dispose override that releases the form's component container.
Option Strict Off

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Public Variables"
    Public NeedToWipeEml As Boolean = False
    Public str_EmailAddr As String = ""
    Public txtCopyFlag As Integer = 0

    Public WindowMaximize As Boolean = False
    Private lvwColumnSorter As ListViewColumnSorter = New ListViewColumnSorter()

    Public TreeviewLock As Boolean = False

    Public SkipShowMsg As Boolean = False

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form 覆寫為了清除元件清單。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on explicit disposal, not during finalization;
        ' the base Dispose runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
