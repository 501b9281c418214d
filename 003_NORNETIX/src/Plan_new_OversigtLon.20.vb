' Keeps the state for the form's filter bar and its rounded burger menu, and defines two plain
' data structures. The form rebuilds the burger menu each time it is shown. Resize and layout
' events of the filter bar both invoke the recalcSearchLayout delegate. When the bar grows taller,
' the controls below it move down by the same amount from their recorded base positions.
Imports System.Drawing.Drawing2D

Partial Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    Partial Friend NotInheritable Class FilterLayoutState
        Public burgerMenu As System.Windows.Forms.ContextMenuStrip
        Public renderer As ModernMenuRenderer
        Public btnWrapper As Panel
        Public isSearchCollapsed As Boolean
        Public recalcSearchLayout As Action
        Public baseFilterBarHeight As Integer
        Public baseGridTop As Integer
        Public baseLabelTop As Integer
        Public baseTextTop As Integer
        Public owner As Plan_new_OversigtLon

        Friend Sub RoundMenuRegion(s As Object, ev As EventArgs)
            ' Uses the menu's current size, so the rounded region with radius 6 fits only if the
            ' size is final when this runs.
            Using path As GraphicsPath = VagtplanColors.RoundedRectPath(New RectangleF(0.0F, 0.0F, CSng(burgerMenu.Width), CSng(burgerMenu.Height)), 6.0F)
                burgerMenu.Region = New Region(path)
            End Using
        End Sub

        Friend Sub ShowBurgerMenu(s As Object, ev As EventArgs)
            ' Repopulates the menu on every show, then places it in screen coordinates at the
            ' bottom-left corner of pillMenu.
            owner.BuildBurgerMenu(burgerMenu, renderer)
            Dim location As Point = owner.pillMenu.PointToScreen(New Point(0, owner.pillMenu.Height))
            burgerMenu.Show(location)
        End Sub

        Friend Sub RecalcLayout()
            Dim totalWidth As Integer = 0
            Dim needsBreak As Boolean
            ' Leaves btnWrapper out so its own width can't feed back into the decision; each other
            ' visible control adds its width plus its left and right margins.
            For Each ctrl As Control In owner.filterBar.Controls
                If ctrl.Visible AndAlso ctrl IsNot btnWrapper Then
                    totalWidth = totalWidth + (ctrl.Width + ctrl.Margin.Horizontal)
                End If
            Next
            needsBreak = totalWidth > owner.filterBar.ClientSize.Width
            ' Works only on a change, so a later Layout event, such as one from
            ' ResumeLayout(True), finds nothing to do. Example: 820 pixels of controls in an
            ' 800-wide bar sets the flow break.
            If needsBreak <> isSearchCollapsed Then
                isSearchCollapsed = needsBreak
                owner.filterBar.SuspendLayout()
                owner.filterBar.SetFlowBreak(owner.pillUgeIndikator, needsBreak)
                If needsBreak Then
                    btnWrapper.Width = owner.searchBox.Left - owner.filterBar.Padding.Left - 70
                    btnWrapper.Visible = True
                Else
                    btnWrapper.Visible = False
                    btnWrapper.Width = 0
                End If
                owner.filterBar.ResumeLayout(True)
            End If
        End Sub

        Friend Sub OnFilterBarResize(s As Object, ev As EventArgs)
            recalcSearchLayout.Invoke()
        End Sub

        Friend Sub OnFilterBarLayout(s As Object, ev As LayoutEventArgs)
            recalcSearchLayout.Invoke()
        End Sub

        Friend Sub OnFilterBarSizeChanged(s As Object, ev As EventArgs)
            Dim extra As Integer = owner.filterBar.Height - baseFilterBarHeight
            ' Clamps at zero so a bar below its base height never lifts the controls. Example:
            ' base 40 and height 72 give 32.
            If extra < 0 Then
                extra = 0
            End If
            owner.DataGridView1.Top = baseGridTop + extra
            owner.Label5.Top = baseLabelTop + extra
            owner.TextBoxNormFremTil.Top = baseTextTop + extra
        End Sub
    End Class

    Public Structure SaldiOversigt
        Public md As Integer
        Public aar As Integer
        Public ovr_opt As Integer
        Public ovr_afv As Integer
        Public infri_opt As Integer
        Public infri_afv As Integer
        Public an_opt As Integer
        Public an_afv As Integer
        Public sh_opt As Integer
        Public sh_afv As Integer
        Public Krit As Integer
    End Structure

    Public Structure StakIndhold
        Public OldCode As String
        Public Type As String
        Public Dateint As String
        Public Plannr As String
        Public Id1 As String
        Public PakkeInsert As String
    End Structure
End Class
