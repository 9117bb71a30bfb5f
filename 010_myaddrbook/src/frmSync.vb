''' <summary>
''' Queries the address book through the native GetAddress11 function when Button1 is clicked,
''' passing the GETLEN flag so the DLL fills in a length and a result code. A result code of 10 is
''' treated as an empty Outlook Express address book: the user is told there is nothing to import
''' and the handler stops. Any exception raised by the call is shown in a message box.
''' </summary>
Public Class frmSync

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Const GETLEN As Integer = 0
    Private Const GETDATA As Integer = 1

    Private Declare Function GetAddress11 Lib "AddrBookWab.dll" _
    (ByVal dwFlag As Integer, _
    ByRef szData As String, _
    ByRef dwLen1 As Long, _
    ByRef nReturn As Integer) As Object

    Private Sub frmSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim nLen As Integer
        Dim nRet As Integer
        Dim strdata As String
        Try
            GetAddress11(GETLEN, strdata, nLen, nRet)

            If nRet = 10 Then
                MsgBox("The address book for Outlook Express is empty. No contact to be imported from Outlook Express.")
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub
End Class
