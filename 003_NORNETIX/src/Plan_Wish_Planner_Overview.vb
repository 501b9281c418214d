' Resizes and relabels the day columns of an overview grid (DataGridView1) and a lower grid
' (DataGridView3) from a trackbar, and can mirror the width onto the main Plan_Wish_Planner form.
' JusterColumn reads the width and switches between short and long date headers only when the
' width crosses 61. On a switch to long headers it prefixes holiday text from
' Plan_Wish_Planner.Helligdage. Column i stands for Plan_Wish_Planner.Start plus i days.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing

Partial Public Class Plan_Wish_Planner_Overview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the header layout now shown, so headers are rewritten only when the width crosses the
    ''' threshold.
    ''' </summary>
    Dim ViewSmallColumn As Boolean

    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents DataGridView1 As ClassFastDataGridView
    Friend WithEvents DataGridView3 As ClassFastDataGridView
    Public WithEvents FolgCheckbox As CheckBox


    Sub JusterColumn(Optional From As String = "")

        Dim viewsize As String = ""

        ' Widths never go below 26.
        If TrackBar1.Value < 26 Then TrackBar1.Value = 26
        ' Example: at 50 after a large layout, the headers switch to small; at 70 after a small
        ' layout, they switch to large; at 70 while already large, viewsize stays empty and the
        ' headers are left as they are.
        If Not ViewSmallColumn AndAlso TrackBar1.Value <= 61 Then
            ViewSmallColumn = True
            viewsize = "small"
        End If
        If ViewSmallColumn AndAlso TrackBar1.Value > 61 Then
            ViewSmallColumn = False
            viewsize = "large"
        End If

        For i As Integer = 0 To DataGridView1.Columns.Count - 1
            ' Justere bredden
            DataGridView1.Columns(i).Width = TrackBar1.Value
            ' DataGridView3 is indexed with DataGridView1's column count, so it needs at least as
            ' many columns.
            DataGridView3.Columns(i).Width = TrackBar1.Value

            If FolgCheckbox.Checked Then
                NORNETIX.Plan_Wish_Planner.DataGridView3.Columns(i).Width = TrackBar1.Value
            End If

            If viewsize = "small" Then
                ' The short header is the first character of the day text, a line break, then the
                ' week value.
                DataGridView1.Columns(i).HeaderCell.Value = DatoHelper.Dagiugen(Plan_Wish_Planner.Start.AddDays(i).DayOfWeek, False).ToString.Substring(0, 1) & vbCrLf &
               DatoHelper.Date2Weeknumber(Plan_Wish_Planner.Start.AddDays(i))
            End If
            If viewsize = "large" Then
                DataGridView1.Columns(i).HeaderCell.Value = DatoHelper.Dagiugen(Plan_Wish_Planner.Start.AddDays(i).DayOfWeek, False) & " Uge:" &
                    DatoHelper.Date2Weeknumber(Plan_Wish_Planner.Start.AddDays(i)) & vbCrLf & Plan_Wish_Planner.Start.AddDays(i).Day.ToString & "/" & Plan_Wish_Planner.Start.AddDays(i).Month.ToString
            End If

        Next
        ' Small headers overwrite the holiday prefix, so it is added again on each switch to
        ' large.
        If viewsize = "large" Then
            Call FindHelligdage()
            DataGridView1.Refresh()
            DataGridView3.Refresh()
            NORNETIX.Plan_Wish_Planner.DataGridView3.Refresh()
        End If
        ' Every cell is scanned on each call, and underscores are turned into hyphens.
        For i = 0 To DataGridView1.Columns.Count - 1
            For j = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(j).Cells(i).Value IsNot Nothing AndAlso InStr(DataGridView1.Rows(j).Cells(i).Value.ToString, "_") > 0 Then
                    DataGridView1.Rows(j).Cells(i).Value = DataGridView1.Rows(j).Cells(i).Value.ToString.Replace("_", "-")
                End If
            Next
        Next
        DataGridView1_ColumnWidthChanged(-1)

        ' Only a call with an empty From pushes the width to the planner, and that push is tagged
        ' "FromOverview".
        If From = "" Then
            If FolgCheckbox.Checked Then
                NORNETIX.Plan_Wish_Planner.TrackBar1.Value = TrackBar1.Value
                NORNETIX.Plan_Wish_Planner.JusterColumn("FromOverview")
            End If
        End If

        Plan_wish_Resize()
        NORNETIX.Plan_Wish_Planner.Plan_Wish_Planner_Resize()
    End Sub

    Private Sub FindHelligdage()

        ' The inclusive bound reads columns 0 through AntalDage.
        For i = 0 To Plan_Wish_Planner.AntalDage
            If Plan_Wish_Planner.Helligdage(i, 0) <> "" Then
                Dim tekst As String
                tekst = Plan_Wish_Planner.Helligdage(i, 0) & DataGridView1.Columns(i).HeaderCell.Value
                DataGridView1.Columns(i).HeaderCell.Value = tekst
                DataGridView1.Columns(i).HeaderCell.ToolTipText = tekst
                ' A non-empty third entry colours the header gold and is kept in the column Tag;
                ' otherwise it is light green.
                If Plan_Wish_Planner.Helligdage(i, 2) <> "" Then
                    DataGridView1.Columns(i).HeaderCell.Style.BackColor = Color.Gold
                Else
                    DataGridView1.Columns(i).HeaderCell.Style.BackColor = Color.LightGreen
                End If
                DataGridView1.Columns(i).Tag = Plan_Wish_Planner.Helligdage(i, 2)
            End If
        Next

    End Sub

    Public Sub Plan_wish_Resize() Handles Me.Resize
        ' Leaves equal margins on both sides, keeps the lower grid 10 pixels above the bottom, and
        ' fills the gap with DataGridView1 down to 4 pixels above it.
        DataGridView1.Width = ClientSize.Width - 2 * DataGridView1.Left
        DataGridView3.Width = DataGridView1.Width
        DataGridView3.Top = ClientSize.Height - DataGridView3.Height - 10
        DataGridView1.Height = DataGridView3.Top - DataGridView1.Top - 4
    End Sub
End Class
