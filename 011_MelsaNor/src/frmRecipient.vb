Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' Picks recipients from the address book's myaddrbook\email.ste (lines "id,address"). OK leaves
''' them in szToList, szCCList and szBCCList, joined with ";", for frmMail.ToListUp.
''' </summary>
Public Class frmRecipient

    ''' <summary>
    ''' Under On Error Resume Next, a missing or unreadable address book just leaves the list empty.
    ''' The load does not stop partway with an error dialog.
    ''' </summary>
    Private Sub frmRecipient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()
        Dim arr() As String
        Dim strAddr As String = Application.StartupPath & "\myaddrbook\email" & g_DataFileExtension
        If FileExists(strAddr) Then
            For Each tmp As String In File.ReadAllLines(strAddr)
                arr = Split(Trim(tmp), ",")
                If arr.GetUpperBound(0) > 0 Then
                    ' Blank addresses and addresses already listed are not added, so the list
                    ' holds each address once.
                    If Trim(arr(1)) <> "" And Not lstAddr.Items.Contains(Trim(arr(1))) Then lstAddr.Items.Add(Trim(arr(1)))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends the addresses selected in the list to a box, ";" between them.
    ''' </summary>
    Private Sub AddSelected(ByVal Box As TextBox)
        ' Selected items are appended in list order with no duplicate check, so adding the same
        ' address twice repeats it. For example, a box holding "a@x " with "b@y" selected becomes
        ' "a@x;b@y", because the existing text is trimmed first.
        For Each Addr As String In lstAddr.SelectedItems
            If Trim(Box.Text) = "" Then
                Box.Text = Addr
            Else
                Box.Text = Trim(Box.Text) & ";" & Addr
            End If
        Next
    End Sub

    ''' <summary>
    ''' Double-clicking the list adds the selection to To, the same as the To button.
    ''' </summary>
    Private Sub cmdTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTo.Click, lstAddr.DoubleClick
        AddSelected(txtTo)
    End Sub

    Private Sub cmdCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCC.Click
        AddSelected(txtCc)
    End Sub

    Private Sub cmdBcc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBcc.Click
        AddSelected(txtBcc)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' OK overwrites all three shared lists, even with empty text. Cancel leaves whatever they
        ' held before.
        szToList = Trim(txtTo.Text)
        szCCList = Trim(txtCc.Text)
        szBCCList = Trim(txtBcc.Text)
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadCaption()
        On Error Resume Next
        ' Each caption changes only when the looked-up text is not blank, so the designer caption
        ' stays as the fallback.
        If Trim(LoadAString(136)) <> "" Then cmdTo.Text = LoadAString(136) & " ->" '"&To"
        If Trim(LoadAString(137)) <> "" Then cmdCC.Text = LoadAString(137) & " ->" '"&Cc"
        If Trim(LoadAString(138)) <> "" Then cmdBcc.Text = LoadAString(138) & " ->" '"&Bcc"
        If Trim(LoadAString(143)) <> "" Then cmdOK.Text = LoadAString(143) '"OK"
        If Trim(LoadAString(144)) <> "" Then cmdCancel.Text = LoadAString(144) '"Cancel"
    End Sub
End Class
