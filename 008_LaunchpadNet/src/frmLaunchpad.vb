''' <summary>
''' Lists the loaded programs with their icons and starts the selected one on a double-click or the
''' Start button. Each item's Tag holds its 1-based position in the program arrays, and the handler
''' passes it to RunProgram.
''' </summary>
Public Class frmLaunchpad
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvPrograms As ListView
    Friend WithEvents cmdStart As Button
    Private imgIcons As ImageList

    Public Sub New()
        Dim l_Pos As Integer
        Dim l_Item As ListViewItem

        Me.Text = "LaunchpadNet"
        Me.ClientSize = New Size(320, 240)
        imgIcons = New ImageList
        imgIcons.ImageSize = New Size(32, 32)
        lvPrograms = New ListView
        lvPrograms.Dock = DockStyle.Fill
        lvPrograms.MultiSelect = False
        lvPrograms.LargeImageList = imgIcons
        cmdStart = New Button
        cmdStart.Text = "Start"
        cmdStart.Dock = DockStyle.Bottom
        Me.Controls.Add(lvPrograms)
        Me.Controls.Add(cmdStart)

        For l_Pos = 1 To g_ProgramPos
            l_Item = lvPrograms.Items.Add(g_ProgramName(l_Pos))
            l_Item.Tag = l_Pos
            If FileExists(g_ProgramIcon(l_Pos)) = True Then
                Try
                    imgIcons.Images.Add(New Icon(g_ProgramIcon(l_Pos)))
                    ' The icon was just appended, so it is the last image. An item whose icon file
                    ' is missing or cannot be loaded gets no image.
                    l_Item.ImageIndex = imgIcons.Images.Count - 1
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' One handler serves both the double-click and the Start button; with nothing selected it does
    ''' nothing.
    ''' </summary>
    Private Sub lvPrograms_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvPrograms.DoubleClick, cmdStart.Click
        If lvPrograms.SelectedItems.Count > 0 Then
            RunProgram(lvPrograms.SelectedItems(0).Tag)
        End If
    End Sub

End Class
