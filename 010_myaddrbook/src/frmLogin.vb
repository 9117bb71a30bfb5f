''' <summary>
''' The window that follows a licence activation. 011's frmRegisterUser, which the address book
''' takes for its sign-in, opens it under this name; in the address book it is the main window.
''' </summary>
Public Class frmLogin
    Inherits frmMain

    Public Sub New()
        MyBase.New()
        mainFrmMain = Me
    End Sub
End Class
