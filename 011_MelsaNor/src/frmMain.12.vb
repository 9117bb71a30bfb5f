' Keeps five parallel groups of thirty account menu items in step with the account name array
' act_AccntName, and looks up folder nodes in the account tree. PublishAccnt first hides every
' slot in the mnuAccnt, mnuRAccnt, CtmnuAccnt, CtmnuRAccnt and CtmnuArcAccnt groups. It then shows
' slot n in all five groups and labels it with act_AccntName(n), for n from 1 up to the array's
' upper bound. IsFolderNodeExist walks the top-level nodes of TreeView1, one per account, and
' matches their child nodes by tag, which joins a folder name and an account position with '@'.
' Both methods read act_AccntName, so it has to be filled before either one is called.
Imports System.Drawing.Color
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports MSHTML
Imports System.Windows.Forms.Control
Imports System.Windows.Forms.Application
Imports System.Data.SqlClient


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the account entries of the five menu groups from act_AccntName, so that slot n in
    ''' every group carries the same name. For example, with an upper bound of 3, slots 1 to 3 show
    ''' the names at indexes 1 to 3 in all five groups, and slots 4 to 30 stay hidden.
    ''' </summary>
    Sub PublishAccnt()
        ' Any runtime error jumps to ErrExit and shows a message box instead of reaching the
        ' caller. One example is act_AccntName being Nothing when UBound runs. Items changed
        ' before the error keep their new state, so the menus can be left partly updated.
        On Error GoTo ErrExit

        ' Serves as both the 1-based slot number and the index into act_AccntName.
        Dim iCount As Integer

        ' Every slot is hidden first because the loop below only ever turns items on. Without this
        ' reset, after the account list shrinks, items left over from a longer earlier list would
        ' stay visible with stale names.
        mnuAccnt1.Visible = False
        mnuAccnt2.Visible = False
        mnuAccnt3.Visible = False
        mnuAccnt4.Visible = False
        mnuAccnt5.Visible = False
        mnuAccnt6.Visible = False
        mnuAccnt7.Visible = False
        mnuAccnt8.Visible = False
        mnuAccnt9.Visible = False
        mnuAccnt10.Visible = False
        mnuAccnt11.Visible = False
        mnuAccnt12.Visible = False
        mnuAccnt13.Visible = False
        mnuAccnt14.Visible = False
        mnuAccnt15.Visible = False
        mnuAccnt16.Visible = False
        mnuAccnt17.Visible = False
        mnuAccnt18.Visible = False
        mnuAccnt19.Visible = False
        mnuAccnt20.Visible = False
        mnuAccnt21.Visible = False
        mnuAccnt22.Visible = False
        mnuAccnt23.Visible = False
        mnuAccnt24.Visible = False
        mnuAccnt25.Visible = False
        mnuAccnt26.Visible = False
        mnuAccnt27.Visible = False
        mnuAccnt28.Visible = False
        mnuAccnt29.Visible = False
        mnuAccnt30.Visible = False

        ' Same reset for the mnuRAccnt group. Its slots must stay aligned with mnuAccnt, because
        ' both groups are filled from the same index.
        mnuRAccnt1.Visible = False
        mnuRAccnt2.Visible = False
        mnuRAccnt3.Visible = False
        mnuRAccnt4.Visible = False
        mnuRAccnt5.Visible = False
        mnuRAccnt6.Visible = False
        mnuRAccnt7.Visible = False
        mnuRAccnt8.Visible = False
        mnuRAccnt9.Visible = False
        mnuRAccnt10.Visible = False
        mnuRAccnt11.Visible = False
        mnuRAccnt12.Visible = False
        mnuRAccnt13.Visible = False
        mnuRAccnt14.Visible = False
        mnuRAccnt15.Visible = False
        mnuRAccnt16.Visible = False
        mnuRAccnt17.Visible = False
        mnuRAccnt18.Visible = False
        mnuRAccnt19.Visible = False
        mnuRAccnt20.Visible = False
        mnuRAccnt21.Visible = False
        mnuRAccnt22.Visible = False
        mnuRAccnt23.Visible = False
        mnuRAccnt24.Visible = False
        mnuRAccnt25.Visible = False
        mnuRAccnt26.Visible = False
        mnuRAccnt27.Visible = False
        mnuRAccnt28.Visible = False
        mnuRAccnt29.Visible = False
        mnuRAccnt30.Visible = False

        ' Reset of the CtmnuAccnt group, which the loop keeps in step with the two groups above.
        CtmnuAccnt1.Visible = False
        CtmnuAccnt2.Visible = False
        CtmnuAccnt3.Visible = False
        CtmnuAccnt4.Visible = False
        CtmnuAccnt5.Visible = False
        CtmnuAccnt6.Visible = False
        CtmnuAccnt7.Visible = False
        CtmnuAccnt8.Visible = False
        CtmnuAccnt9.Visible = False
        CtmnuAccnt10.Visible = False
        CtmnuAccnt11.Visible = False
        CtmnuAccnt12.Visible = False
        CtmnuAccnt13.Visible = False
        CtmnuAccnt14.Visible = False
        CtmnuAccnt15.Visible = False
        CtmnuAccnt16.Visible = False
        CtmnuAccnt17.Visible = False
        CtmnuAccnt18.Visible = False
        CtmnuAccnt19.Visible = False
        CtmnuAccnt20.Visible = False
        CtmnuAccnt21.Visible = False
        CtmnuAccnt22.Visible = False
        CtmnuAccnt23.Visible = False
        CtmnuAccnt24.Visible = False
        CtmnuAccnt25.Visible = False
        CtmnuAccnt26.Visible = False
        CtmnuAccnt27.Visible = False
        CtmnuAccnt28.Visible = False
        CtmnuAccnt29.Visible = False
        CtmnuAccnt30.Visible = False

        ' Reset of the CtmnuRAccnt group, with the same 1 to 30 numbering as the other groups.
        CtmnuRAccnt1.Visible = False
        CtmnuRAccnt2.Visible = False
        CtmnuRAccnt3.Visible = False
        CtmnuRAccnt4.Visible = False
        CtmnuRAccnt5.Visible = False
        CtmnuRAccnt6.Visible = False
        CtmnuRAccnt7.Visible = False
        CtmnuRAccnt8.Visible = False
        CtmnuRAccnt9.Visible = False
        CtmnuRAccnt10.Visible = False
        CtmnuRAccnt11.Visible = False
        CtmnuRAccnt12.Visible = False
        CtmnuRAccnt13.Visible = False
        CtmnuRAccnt14.Visible = False
        CtmnuRAccnt15.Visible = False
        CtmnuRAccnt16.Visible = False
        CtmnuRAccnt17.Visible = False
        CtmnuRAccnt18.Visible = False
        CtmnuRAccnt19.Visible = False
        CtmnuRAccnt20.Visible = False
        CtmnuRAccnt21.Visible = False
        CtmnuRAccnt22.Visible = False
        CtmnuRAccnt23.Visible = False
        CtmnuRAccnt24.Visible = False
        CtmnuRAccnt25.Visible = False
        CtmnuRAccnt26.Visible = False
        CtmnuRAccnt27.Visible = False
        CtmnuRAccnt28.Visible = False
        CtmnuRAccnt29.Visible = False
        CtmnuRAccnt30.Visible = False

        ' Last of the five resets. Adding another group would need a reset block here and a
        ' matching pair of lines in every branch of the loop.
        CtmnuArcAccnt1.Visible = False
        CtmnuArcAccnt2.Visible = False
        CtmnuArcAccnt3.Visible = False
        CtmnuArcAccnt4.Visible = False
        CtmnuArcAccnt5.Visible = False
        CtmnuArcAccnt6.Visible = False
        CtmnuArcAccnt7.Visible = False
        CtmnuArcAccnt8.Visible = False
        CtmnuArcAccnt9.Visible = False
        CtmnuArcAccnt10.Visible = False
        CtmnuArcAccnt11.Visible = False
        CtmnuArcAccnt12.Visible = False
        CtmnuArcAccnt13.Visible = False
        CtmnuArcAccnt14.Visible = False
        CtmnuArcAccnt15.Visible = False
        CtmnuArcAccnt16.Visible = False
        CtmnuArcAccnt17.Visible = False
        CtmnuArcAccnt18.Visible = False
        CtmnuArcAccnt19.Visible = False
        CtmnuArcAccnt20.Visible = False
        CtmnuArcAccnt21.Visible = False
        CtmnuArcAccnt22.Visible = False
        CtmnuArcAccnt23.Visible = False
        CtmnuArcAccnt24.Visible = False
        CtmnuArcAccnt25.Visible = False
        CtmnuArcAccnt26.Visible = False
        CtmnuArcAccnt27.Visible = False
        CtmnuArcAccnt28.Visible = False
        CtmnuArcAccnt29.Visible = False
        CtmnuArcAccnt30.Visible = False

        ' Index 0 of act_AccntName is never read, because names start at index 1 to match the slot
        ' numbers. When the upper bound is 0, the loop body never runs and every slot stays
        ' hidden. Indexes above 30 match no branch below and are passed over, so at most 30
        ' accounts appear.
        For iCount = 1 To UBound(act_AccntName)

            ' Each branch maps one index to the same-numbered item in all five groups. The thirty
            ' branches differ only in the slot number, so a change to one branch has to be
            ' repeated in all of them.
            If iCount = 1 Then
                mnuAccnt1.Visible = True
                ' The label comes from the same index as the slot number, so act_AccntName(1)
                ' labels slot 1 in every group.
                mnuAccnt1.Text = act_AccntName(iCount)

                mnuRAccnt1.Visible = True
                mnuRAccnt1.Text = act_AccntName(iCount)

                CtmnuAccnt1.Visible = True
                CtmnuAccnt1.Text = act_AccntName(iCount)

                CtmnuRAccnt1.Visible = True
                CtmnuRAccnt1.Text = act_AccntName(iCount)

                CtmnuArcAccnt1.Visible = True
                CtmnuArcAccnt1.Text = act_AccntName(iCount)


            ElseIf iCount = 2 Then
                mnuAccnt2.Visible = True
                mnuAccnt2.Text = act_AccntName(iCount)

                mnuRAccnt2.Visible = True
                mnuRAccnt2.Text = act_AccntName(iCount)

                CtmnuAccnt2.Visible = True
                CtmnuAccnt2.Text = act_AccntName(iCount)

                CtmnuRAccnt2.Visible = True
                CtmnuRAccnt2.Text = act_AccntName(iCount)

                CtmnuArcAccnt2.Visible = True
                CtmnuArcAccnt2.Text = act_AccntName(iCount)

            ElseIf iCount = 3 Then
                mnuAccnt3.Visible = True
                mnuAccnt3.Text = act_AccntName(iCount)

                mnuRAccnt3.Visible = True
                mnuRAccnt3.Text = act_AccntName(iCount)

                CtmnuAccnt3.Visible = True
                CtmnuAccnt3.Text = act_AccntName(iCount)

                CtmnuRAccnt3.Visible = True
                CtmnuRAccnt3.Text = act_AccntName(iCount)

                CtmnuArcAccnt3.Visible = True
                CtmnuArcAccnt3.Text = act_AccntName(iCount)

            ElseIf iCount = 4 Then
                mnuAccnt4.Visible = True
                mnuAccnt4.Text = act_AccntName(iCount)

                mnuRAccnt4.Visible = True
                mnuRAccnt4.Text = act_AccntName(iCount)

                CtmnuAccnt4.Visible = True
                CtmnuAccnt4.Text = act_AccntName(iCount)

                CtmnuRAccnt4.Visible = True
                CtmnuRAccnt4.Text = act_AccntName(iCount)

                CtmnuArcAccnt4.Visible = True
                CtmnuArcAccnt4.Text = act_AccntName(iCount)

            ElseIf iCount = 5 Then
                mnuAccnt5.Visible = True
                mnuAccnt5.Text = act_AccntName(iCount)

                mnuRAccnt5.Visible = True
                mnuRAccnt5.Text = act_AccntName(iCount)

                CtmnuAccnt5.Visible = True
                CtmnuAccnt5.Text = act_AccntName(iCount)

                CtmnuRAccnt5.Visible = True
                CtmnuRAccnt5.Text = act_AccntName(iCount)

                CtmnuArcAccnt5.Visible = True
                CtmnuArcAccnt5.Text = act_AccntName(iCount)

            ElseIf iCount = 6 Then
                mnuAccnt6.Visible = True
                mnuAccnt6.Text = act_AccntName(iCount)

                mnuRAccnt6.Visible = True
                mnuRAccnt6.Text = act_AccntName(iCount)

                CtmnuAccnt6.Visible = True
                CtmnuAccnt6.Text = act_AccntName(iCount)

                CtmnuRAccnt6.Visible = True
                CtmnuRAccnt6.Text = act_AccntName(iCount)

                CtmnuArcAccnt6.Visible = True
                CtmnuArcAccnt6.Text = act_AccntName(iCount)

            ElseIf iCount = 7 Then
                mnuAccnt7.Visible = True
                mnuAccnt7.Text = act_AccntName(iCount)

                mnuRAccnt7.Visible = True
                mnuRAccnt7.Text = act_AccntName(iCount)

                CtmnuAccnt7.Visible = True
                CtmnuAccnt7.Text = act_AccntName(iCount)

                CtmnuRAccnt7.Visible = True
                CtmnuRAccnt7.Text = act_AccntName(iCount)

                CtmnuArcAccnt7.Visible = True
                CtmnuArcAccnt7.Text = act_AccntName(iCount)

            ElseIf iCount = 8 Then
                mnuAccnt8.Visible = True
                mnuAccnt8.Text = act_AccntName(iCount)

                mnuRAccnt8.Visible = True
                mnuRAccnt8.Text = act_AccntName(iCount)

                CtmnuAccnt8.Visible = True
                CtmnuAccnt8.Text = act_AccntName(iCount)

                CtmnuRAccnt8.Visible = True
                CtmnuRAccnt8.Text = act_AccntName(iCount)

                CtmnuArcAccnt8.Visible = True
                CtmnuArcAccnt8.Text = act_AccntName(iCount)

            ElseIf iCount = 9 Then
                mnuAccnt9.Visible = True
                mnuAccnt9.Text = act_AccntName(iCount)

                mnuRAccnt9.Visible = True
                mnuRAccnt9.Text = act_AccntName(iCount)

                CtmnuAccnt9.Visible = True
                CtmnuAccnt9.Text = act_AccntName(iCount)

                CtmnuRAccnt9.Visible = True
                CtmnuRAccnt9.Text = act_AccntName(iCount)

                CtmnuArcAccnt9.Visible = True
                CtmnuArcAccnt9.Text = act_AccntName(iCount)

            ElseIf iCount = 10 Then
                mnuAccnt10.Visible = True
                mnuAccnt10.Text = act_AccntName(iCount)

                mnuRAccnt10.Visible = True
                mnuRAccnt10.Text = act_AccntName(iCount)

                CtmnuAccnt10.Visible = True
                CtmnuAccnt10.Text = act_AccntName(iCount)

                CtmnuRAccnt10.Visible = True
                CtmnuRAccnt10.Text = act_AccntName(iCount)

                CtmnuArcAccnt10.Visible = True
                CtmnuArcAccnt10.Text = act_AccntName(iCount)

            ElseIf iCount = 11 Then
                mnuAccnt11.Visible = True
                mnuAccnt11.Text = act_AccntName(iCount)

                mnuRAccnt11.Visible = True
                mnuRAccnt11.Text = act_AccntName(iCount)

                CtmnuAccnt11.Visible = True
                CtmnuAccnt11.Text = act_AccntName(iCount)

                CtmnuRAccnt11.Visible = True
                CtmnuRAccnt11.Text = act_AccntName(iCount)

                CtmnuArcAccnt11.Visible = True
                CtmnuArcAccnt11.Text = act_AccntName(iCount)

            ElseIf iCount = 12 Then
                mnuAccnt12.Visible = True
                mnuAccnt12.Text = act_AccntName(iCount)

                mnuRAccnt12.Visible = True
                mnuRAccnt12.Text = act_AccntName(iCount)

                CtmnuAccnt12.Visible = True
                CtmnuAccnt12.Text = act_AccntName(iCount)

                CtmnuRAccnt12.Visible = True
                CtmnuRAccnt12.Text = act_AccntName(iCount)

                CtmnuArcAccnt12.Visible = True
                CtmnuArcAccnt12.Text = act_AccntName(iCount)

            ElseIf iCount = 13 Then
                mnuAccnt13.Visible = True
                mnuAccnt13.Text = act_AccntName(iCount)

                mnuRAccnt13.Visible = True
                mnuRAccnt13.Text = act_AccntName(iCount)

                CtmnuAccnt13.Visible = True
                CtmnuAccnt13.Text = act_AccntName(iCount)

                CtmnuRAccnt13.Visible = True
                CtmnuRAccnt13.Text = act_AccntName(iCount)

                CtmnuArcAccnt13.Visible = True
                CtmnuArcAccnt13.Text = act_AccntName(iCount)

            ElseIf iCount = 14 Then
                mnuAccnt14.Visible = True
                mnuAccnt14.Text = act_AccntName(iCount)

                mnuRAccnt14.Visible = True
                mnuRAccnt14.Text = act_AccntName(iCount)

                CtmnuAccnt14.Visible = True
                CtmnuAccnt14.Text = act_AccntName(iCount)

                CtmnuRAccnt14.Visible = True
                CtmnuRAccnt14.Text = act_AccntName(iCount)

                CtmnuArcAccnt14.Visible = True
                CtmnuArcAccnt14.Text = act_AccntName(iCount)

            ElseIf iCount = 15 Then
                mnuAccnt15.Visible = True
                mnuAccnt15.Text = act_AccntName(iCount)

                mnuRAccnt15.Visible = True
                mnuRAccnt15.Text = act_AccntName(iCount)

                CtmnuAccnt15.Visible = True
                CtmnuAccnt15.Text = act_AccntName(iCount)

                CtmnuRAccnt15.Visible = True
                CtmnuRAccnt15.Text = act_AccntName(iCount)

                CtmnuArcAccnt15.Visible = True
                CtmnuArcAccnt15.Text = act_AccntName(iCount)
            ElseIf iCount = 16 Then
                mnuAccnt16.Visible = True
                mnuAccnt16.Text = act_AccntName(iCount)

                mnuRAccnt16.Visible = True
                mnuRAccnt16.Text = act_AccntName(iCount)

                CtmnuAccnt16.Visible = True
                CtmnuAccnt16.Text = act_AccntName(iCount)

                CtmnuRAccnt16.Visible = True
                CtmnuRAccnt16.Text = act_AccntName(iCount)

                CtmnuArcAccnt16.Visible = True
                CtmnuArcAccnt16.Text = act_AccntName(iCount)

            ElseIf iCount = 17 Then
                mnuAccnt17.Visible = True
                mnuAccnt17.Text = act_AccntName(iCount)

                mnuRAccnt17.Visible = True
                mnuRAccnt17.Text = act_AccntName(iCount)

                CtmnuAccnt17.Visible = True
                CtmnuAccnt17.Text = act_AccntName(iCount)

                CtmnuRAccnt17.Visible = True
                CtmnuRAccnt17.Text = act_AccntName(iCount)

                CtmnuArcAccnt17.Visible = True
                CtmnuArcAccnt17.Text = act_AccntName(iCount)

            ElseIf iCount = 18 Then
                mnuAccnt18.Visible = True
                mnuAccnt18.Text = act_AccntName(iCount)

                mnuRAccnt18.Visible = True
                mnuRAccnt18.Text = act_AccntName(iCount)

                CtmnuAccnt18.Visible = True
                CtmnuAccnt18.Text = act_AccntName(iCount)

                CtmnuRAccnt18.Visible = True
                CtmnuRAccnt18.Text = act_AccntName(iCount)

                CtmnuArcAccnt18.Visible = True
                CtmnuArcAccnt18.Text = act_AccntName(iCount)

            ElseIf iCount = 19 Then
                mnuAccnt19.Visible = True
                mnuAccnt19.Text = act_AccntName(iCount)

                mnuRAccnt19.Visible = True
                mnuRAccnt19.Text = act_AccntName(iCount)

                CtmnuAccnt19.Visible = True
                CtmnuAccnt19.Text = act_AccntName(iCount)

                CtmnuRAccnt19.Visible = True
                CtmnuRAccnt19.Text = act_AccntName(iCount)

                CtmnuArcAccnt19.Visible = True
                CtmnuArcAccnt19.Text = act_AccntName(iCount)

            ElseIf iCount = 20 Then
                mnuAccnt20.Visible = True
                mnuAccnt20.Text = act_AccntName(iCount)

                mnuRAccnt20.Visible = True
                mnuRAccnt20.Text = act_AccntName(iCount)

                CtmnuAccnt20.Visible = True
                CtmnuAccnt20.Text = act_AccntName(iCount)

                CtmnuRAccnt20.Visible = True
                CtmnuRAccnt20.Text = act_AccntName(iCount)

                CtmnuArcAccnt20.Visible = True
                CtmnuArcAccnt20.Text = act_AccntName(iCount)

            ElseIf iCount = 21 Then
                mnuAccnt21.Visible = True
                mnuAccnt21.Text = act_AccntName(iCount)

                mnuRAccnt21.Visible = True
                mnuRAccnt21.Text = act_AccntName(iCount)

                CtmnuAccnt21.Visible = True
                CtmnuAccnt21.Text = act_AccntName(iCount)

                CtmnuRAccnt21.Visible = True
                CtmnuRAccnt21.Text = act_AccntName(iCount)

                CtmnuArcAccnt21.Visible = True
                CtmnuArcAccnt21.Text = act_AccntName(iCount)

            ElseIf iCount = 22 Then
                mnuAccnt22.Visible = True
                mnuAccnt22.Text = act_AccntName(iCount)

                mnuRAccnt22.Visible = True
                mnuRAccnt22.Text = act_AccntName(iCount)

                CtmnuAccnt22.Visible = True
                CtmnuAccnt22.Text = act_AccntName(iCount)

                CtmnuRAccnt22.Visible = True
                CtmnuRAccnt22.Text = act_AccntName(iCount)

                CtmnuArcAccnt22.Visible = True
                CtmnuArcAccnt22.Text = act_AccntName(iCount)

            ElseIf iCount = 23 Then
                mnuAccnt23.Visible = True
                mnuAccnt23.Text = act_AccntName(iCount)

                mnuRAccnt23.Visible = True
                mnuRAccnt23.Text = act_AccntName(iCount)

                CtmnuAccnt23.Visible = True
                CtmnuAccnt23.Text = act_AccntName(iCount)

                CtmnuRAccnt23.Visible = True
                CtmnuRAccnt23.Text = act_AccntName(iCount)

                CtmnuArcAccnt23.Visible = True
                CtmnuArcAccnt23.Text = act_AccntName(iCount)

            ElseIf iCount = 24 Then
                mnuAccnt24.Visible = True
                mnuAccnt24.Text = act_AccntName(iCount)

                mnuRAccnt24.Visible = True
                mnuRAccnt24.Text = act_AccntName(iCount)

                CtmnuAccnt24.Visible = True
                CtmnuAccnt24.Text = act_AccntName(iCount)

                CtmnuRAccnt24.Visible = True
                CtmnuRAccnt24.Text = act_AccntName(iCount)

                CtmnuArcAccnt24.Visible = True
                CtmnuArcAccnt24.Text = act_AccntName(iCount)

            ElseIf iCount = 25 Then
                mnuAccnt25.Visible = True
                mnuAccnt25.Text = act_AccntName(iCount)

                mnuRAccnt25.Visible = True
                mnuRAccnt25.Text = act_AccntName(iCount)

                CtmnuAccnt25.Visible = True
                CtmnuAccnt25.Text = act_AccntName(iCount)

                CtmnuRAccnt25.Visible = True
                CtmnuRAccnt25.Text = act_AccntName(iCount)

                CtmnuArcAccnt25.Visible = True
                CtmnuArcAccnt25.Text = act_AccntName(iCount)

            ElseIf iCount = 26 Then
                mnuAccnt26.Visible = True
                mnuAccnt26.Text = act_AccntName(iCount)

                mnuRAccnt26.Visible = True
                mnuRAccnt26.Text = act_AccntName(iCount)

                CtmnuAccnt26.Visible = True
                CtmnuAccnt26.Text = act_AccntName(iCount)

                CtmnuRAccnt26.Visible = True
                CtmnuRAccnt26.Text = act_AccntName(iCount)

                CtmnuArcAccnt26.Visible = True
                CtmnuArcAccnt26.Text = act_AccntName(iCount)

            ElseIf iCount = 27 Then
                mnuAccnt27.Visible = True
                mnuAccnt27.Text = act_AccntName(iCount)

                mnuRAccnt27.Visible = True
                mnuRAccnt27.Text = act_AccntName(iCount)

                CtmnuAccnt27.Visible = True
                CtmnuAccnt27.Text = act_AccntName(iCount)

                CtmnuRAccnt27.Visible = True
                CtmnuRAccnt27.Text = act_AccntName(iCount)

                CtmnuArcAccnt27.Visible = True
                CtmnuArcAccnt27.Text = act_AccntName(iCount)

            ElseIf iCount = 28 Then
                mnuAccnt28.Visible = True
                mnuAccnt28.Text = act_AccntName(iCount)

                mnuRAccnt28.Visible = True
                mnuRAccnt28.Text = act_AccntName(iCount)

                CtmnuAccnt28.Visible = True
                CtmnuAccnt28.Text = act_AccntName(iCount)

                CtmnuRAccnt28.Visible = True
                CtmnuRAccnt28.Text = act_AccntName(iCount)

                CtmnuArcAccnt28.Visible = True
                CtmnuArcAccnt28.Text = act_AccntName(iCount)

            ElseIf iCount = 29 Then
                mnuAccnt29.Visible = True
                mnuAccnt29.Text = act_AccntName(iCount)

                mnuRAccnt29.Visible = True
                mnuRAccnt29.Text = act_AccntName(iCount)

                CtmnuAccnt29.Visible = True
                CtmnuAccnt29.Text = act_AccntName(iCount)

                CtmnuRAccnt29.Visible = True
                CtmnuRAccnt29.Text = act_AccntName(iCount)

                CtmnuArcAccnt29.Visible = True
                CtmnuArcAccnt29.Text = act_AccntName(iCount)

            ElseIf iCount = 30 Then
                ' Slot 30 is the highest slot handled. An index of 31 or more falls through the
                ' whole If chain with no effect.
                mnuAccnt30.Visible = True
                mnuAccnt30.Text = act_AccntName(iCount)

                mnuRAccnt30.Visible = True
                mnuRAccnt30.Text = act_AccntName(iCount)

                CtmnuAccnt30.Visible = True
                CtmnuAccnt30.Text = act_AccntName(iCount)

                CtmnuRAccnt30.Visible = True
                CtmnuRAccnt30.Text = act_AccntName(iCount)

                CtmnuArcAccnt30.Visible = True
                CtmnuArcAccnt30.Text = act_AccntName(iCount)

            End If

        Next

        ' Keeps the normal path from falling into the error handler below.
        Exit Sub

ErrExit:
        ' Err.Description holds the message of the error that caused the jump. Once the box is
        ' closed the procedure ends, and the remaining slots are not processed.
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)

    End Sub

    ''' <summary>
    ''' Reports whether any expanded account node has a child whose tag names FolderNode_In under
    ''' account position AccntPos_In. All account nodes are searched, not only the one at
    ''' AccntPos_In, because the position is read from each child's tag. The first match ends the
    ''' search.
    ''' </summary>
    Public Function IsFolderNodeExist(ByVal AccntPos_In As Integer, ByVal FolderNode_In As String) As Boolean
        'AccntPos_In > the intended account's position(in tree then list view)
        'FolderNode_In > the intended node name

        Dim FlagNodeExist As Boolean
        ' The loop counter is a Short and the upper bound is converted to Short. An account array
        ' bound above 32768 would therefore overflow on that conversion.
        Dim imelt_In As Short
        Dim tmpnode_In As TreeNode
        Dim foldernode As TreeNode
        ' Holds the parts of a child's tag after it is split at '@'. Index 0 is the folder name
        ' and index 1 is the account position.
        Dim arrTag() As String

        'initialize variables
        FlagNodeExist = False

        ' Visits tree indexes 0 to the upper bound minus 1. For example, names at act_AccntName(1)
        ' to (3) give bound 3 and indexes 0, 1 and 2, one top-level node per account. The tree
        ' must hold at least that many top-level nodes, because Nodes(i) past the end throws, and
        ' with no error handler here the exception reaches the caller.
        For imelt_In = 0 To CType(act_AccntName.GetUpperBound(0) - 1, Short)
            ' Nodes(i) counts top-level nodes only, so each tmpnode_In is an account node, never a
            ' folder.
            tmpnode_In = CType(TreeView1.Nodes(imelt_In), TreeNode)

            ' Account nodes with no children are skipped, since FirstNode is Nothing for them.
            If Not tmpnode_In.FirstNode Is Nothing Then
                ' Only expanded account nodes are searched. A folder under a collapsed account
                ' therefore counts as absent, and the function returns False for it.
                If tmpnode_In.IsExpanded = True Then
                    ' Only direct children of the account node are checked. Deeper descendants are
                    ' not searched.
                    For Each foldernode In tmpnode_In.Nodes
                        'Tag Syntax
                        'foldernodename@AccntPos
                        arrTag = Split(foldernode.Tag, "@")

                        ' A tag without '@' splits into a single element with upper bound 0 and is
                        ' skipped. This also keeps arrTag(1) from being read out of range.
                        If arrTag.GetUpperBound(0) > 0 Then
                            ' AndAlso short-circuits, so CInt runs only after IsDigit has accepted
                            ' the position part. The name test lowercases and trims both sides, so
                            ' tag 'Inbox@2' matches AccntPos_In 2 with FolderNode_In ' inbox '.
                            ' Only the first two parts are used, so with a tag such as 'a@b@2' the
                            ' position read is 'b', and it never matches.
                            If IsDigit(arrTag(1)) AndAlso CInt(arrTag(1)) = AccntPos_In AndAlso Trim(LCase(arrTag(0))) = Trim(LCase(FolderNode_In)) Then
                                FlagNodeExist = True
                                ' Leaves both loops at the first match, so later children and
                                ' later account nodes are not examined.
                                GoTo Exit_IsFolderNodeExist
                            End If
                        End If


                    Next
                End If
            End If

        Next

Exit_IsFolderNodeExist:
        ' Returns False when no expanded account node held a matching child. This includes the
        ' case where the outer loop ran zero times.
        IsFolderNodeExist = FlagNodeExist
    End Function

End Class
