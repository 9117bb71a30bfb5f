''' <summary>
''' Lists detected USB devices so the user can pick one for the license object, and records the
''' choice. Loading sets captions and fonts, then starts Timer1, whose first tick reads the device
''' count and entries from myLicense and fills ListView1 through AddListView. The OK handler reads
''' the chosen row's position column and passes it to myLicense.SetSelectUSB, and only on success
''' sets boolOK and closes. With fewer than two devices the form closes without filling the list or
''' setting boolOK.
''' </summary>
Public Class frmSelectUSB

    Private Sub frmSelectUSB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadCaption()
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling the timer first makes the tick run only once, and the list fills after Load has
    ''' returned.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Dim Index As Integer
        Dim Numdrive As Integer
        Dim DrvLabel As String
        Numdrive = myLicense.NumSerialDetect
        If Numdrive > 1 Then
            ' The first pass adds only entries with a non-empty label, as usable rows, so they
            ' appear above the unusable rows added by the second pass.
            For Index = 1 To Numdrive
                If (Trim(myLicense.GetArrSerial(Index)) <> "") And (Trim(myLicense.GetArrSerial(Index)) <> "") And (Trim(myLicense.GetArrPid(Index)) <> "") Then
                    ' The label joins the values with "/", and an entry with any blank part gets
                    ' an empty label instead.
                    DrvLabel = myLicense.GetArrSerial(Index) & "/" & myLicense.GetArrSerial(Index) & "/" & myLicense.GetArrPid(Index)
                Else
                    DrvLabel = ""
                End If
                If Not DrvLabel = "" Then
                    AddListView(True, DrvLabel, myLicense.GetArrManuName(Index), myLicense.GetArrProdName(Index), CInt(Index))
                End If
            Next Index

            ' The second pass adds the entries with empty labels, marked invalid, and their blank
            ' label is what cmdOk_Click later rejects.
            For Index = 1 To Numdrive
                If (Trim(myLicense.GetArrSerial(Index)) <> "") And (Trim(myLicense.GetArrSerial(Index)) <> "") And (Trim(myLicense.GetArrPid(Index)) <> "") Then
                    DrvLabel = myLicense.GetArrSerial(Index) & "/" & myLicense.GetArrSerial(Index) & "/" & myLicense.GetArrPid(Index)
                Else
                    DrvLabel = ""
                End If
                If DrvLabel = "" Then
                    AddListView(False, DrvLabel, myLicense.GetArrManuName(Index), myLicense.GetArrProdName(Index), CInt(Index))
                End If
            Next
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Builds one row whose own text is left empty, with subitems 1 to 4 holding the label,
    ''' manufacturer, product and 1-based position in myLicense's arrays. This column order must
    ''' match what cmdOk_Click reads.
    ''' </summary>
    Private Sub AddListView(ByVal ValidUSB As Boolean, ByVal USBSerial As String, ByVal ManuName As String, ByVal ProdName As String, ByVal LsPos As Integer)
        Dim objItem As New System.Windows.Forms.ListViewItem
        objItem.SubItems.Add(USBSerial)
        objItem.SubItems.Add(ManuName)
        objItem.SubItems.Add(ProdName)
        ' The position is stored as text and cmdOk_Click converts it back with CInt, so entry 3
        ' stores "3" and later selects device 3.
        objItem.SubItems.Add(LsPos)
   
        If ValidUSB = True Then
            objItem.ImageIndex = 0
        Else
            ' Invalid rows are shown in red with image 1, while valid rows use image 0.
            objItem.BackColor = Color.Red
            objItem.ForeColor = Color.White
            objItem.ImageIndex = 1

        End If
        ListView1.Items.Add(objItem)
    End Sub
 

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        On Error GoTo ErrHandle
        Dim SelectedDriveLetter As String
        If ListView1.SelectedItems.Count < 1 Then
            MsgBox(LoadLicString(541), MsgBoxStyle.Information, LoadLicString(300))
            Exit Sub
        End If
        Dim SelectedItem As ListViewItem

        SelectedItem = ListView1.SelectedItems(0)
        ' Subitem 1 holds the label, which is empty for invalid rows, so those rows cannot be
        ' confirmed.
        SelectedDriveLetter = SelectedItem.SubItems(1).Text
        If Trim(SelectedDriveLetter) = "" Then
            MsgBox(LoadLicString(542), MsgBoxStyle.Exclamation, LoadLicString(300))
            Exit Sub
        End If
        
        ' The position is checked to be numeric before CInt, so a bad value shows message 545
        ' rather than raising an error.
        If IsDigit(SelectedItem.SubItems(4).Text) = True Then
            Dim ItemPos As Integer
            ItemPos = CInt(SelectedItem.SubItems(4).Text)
            ' boolOK is set only when myLicense accepts the position, and on failure the form
            ' stays open for another choice.
            If myLicense.SetSelectUSB(ItemPos) = True Then
                boolOK = True
                Me.Close()
            Else
                MsgBox(LoadLicString(544), MsgBoxStyle.Exclamation, LoadLicString(301))
            End If
        Else
            MsgBox(LoadLicString(545), MsgBoxStyle.Exclamation, LoadLicString(301))
        End If
        Exit Sub
' Any runtime error in the handler lands here and shows message 524 followed by the error text.
ErrHandle:
        MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadLicString(301))
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub LoadCaption()
        On Error GoTo ErrHandle
        ' Each caption is replaced only when its resource string is non-blank, so the designer
        ' text stays as the fallback.
        If Trim(LoadLicString(533)) <> "" Then Me.Text = LoadLicString(533)
         
        If Trim(LoadLicString(539)) <> "" Then lbDesc.Text = LoadLicString(539)
        If Trim(LoadLicString(540)) <> "" Then lbNote.Text = LoadLicString(540)
        If Trim(LoadLicString(100)) <> "" Then cmdOk.Text = LoadLicString(100)
        If Trim(LoadLicString(115)) <> "" Then cmdCancel.Text = LoadLicString(115)
        If Trim(LoadLicString(549)) <> "" Then ListView1.Columns.Item(0).Text = LoadLicString(549)
        If Trim(LoadLicString(534)) <> "" Then ListView1.Columns.Item(1).Text = LoadLicString(534)
        If Trim(LoadLicString(535)) <> "" Then ListView1.Columns.Item(2).Text = LoadLicString(535)
        If Trim(LoadLicString(536)) <> "" Then ListView1.Columns.Item(3).Text = LoadLicString(536)
        
        ' Language ids 0804 and 0404 get the size-9 font on the labels and buttons, and all other
        ' ids get size 8. The list view font is not changed.
        Select Case szLangid
            Case "0804", "0404"
                lbDesc.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbNote.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdOk.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
              
            Case Else
                lbDesc.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbNote.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdOk.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                
        End Select
        Exit Sub
ErrHandle:
        MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadLicString(301))

    End Sub
End Class
