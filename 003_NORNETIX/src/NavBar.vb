' Draws a 36-pixel top strip with a back arrow, a bold week label, a forward arrow and a clickable
' period label, and turns mouse activity over those areas into events. OnPaint recomputes the hit
' rectangles on every paint and stores them in fields, so OnMouseMove and OnMouseClick test
' against the layout of the latest paint. Before the first paint those rectangles are empty and no
' area is hit. _hoverArea is shared between the mouse handlers, which set it and invalidate, and
' OnPaint, which reads it to draw the hover fill.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms

''' <summary>
''' Navigationslinje med frem/tilbage-pile, ugetekst og periode-vælger.
''' Denne klasse tegner kun navigations-pile og periode-info.
''' </summary>
Public Class NavBar
    Inherits Control

    ''' <summary>
    ''' Raised only from OnMouseClick; the control never changes WeekText itself, so a handler has
    ''' to set the new week text.
    ''' </summary>
    Public Event NavigateBack As EventHandler
    Public Event NavigateForward As EventHandler
    ''' <summary>
    ''' Only raises the event; the control opens no menu of its own.
    ''' </summary>
    Public Event PeriodClick As EventHandler

    ' --- Properties ---

    Private _weekText As String = "Uge 20"
    Private _periodText As String = "1 uge"

    ''' <summary>
    ''' Both text setters only invalidate, because the texts are drawn in OnPaint and nowhere else.
    ''' </summary>
    Public Property WeekText As String
        Get
            Return _weekText
        End Get
        Set(ByVal value As String)
            _weekText = value
            Me.Invalidate()
        End Set
    End Property

    Public Property PeriodText As String
        Get
            Return _periodText
        End Get
        Set(ByVal value As String)
            _periodText = value
            Me.Invalidate()
        End Set
    End Property

    ' --- Designer-venlig default-font ---

    Private Shared ReadOnly NavFont As New Font("Segoe UI", 9)
    ''' <summary>
    ''' Shared by every NavBar instance, so these fonts are created once rather than per control.
    ''' </summary>
    Private Shared ReadOnly NavFontBold As New Font("Segoe UI", 9, FontStyle.Bold)
    Private Shared ReadOnly ArrowFont As New Font("Segoe UI", 10)

    Private _hoverArea As Integer = -1  ' -1=ingen, 0=back, 1=forward, 2=period
    ''' <summary>
    ''' Hit rectangles are written by OnPaint and read by the mouse handlers; their x positions are
    ''' fixed and do not follow the control's width.
    ''' </summary>
    Private _backRect As Rectangle
    Private _fwdRect As Rectangle
    Private _weekRect As Rectangle
    Private _periodRect As Rectangle

    Public Sub New()
        ' Double buffering with AllPaintingInWmPaint avoids flicker from g.Clear, and ResizeRedraw
        ' repaints on resize so the bottom separator spans the new width.
        Me.SetStyle(
            ControlStyles.UserPaint Or
            ControlStyles.ResizeRedraw Or
            ControlStyles.AllPaintingInWmPaint Or
            ControlStyles.OptimizedDoubleBuffer, True)
        Me.Height = 36
        Me.Dock = DockStyle.Top
        Me.BackColor = VagtplanColors.PageBg
        Me.Cursor = Cursors.Default
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(Me.BackColor)

        ' Centres the 24-pixel boxes vertically: with Height 36, y = (36 - 24) \ 2 = 6.
        Dim y As Integer = (Me.Height - 24) \ 2

        ' --- Navigations-pile (enkelt < >) ---
        ' Tilbage (<)
        _backRect = New Rectangle(10, y, 24, 24)
        DrawNavArrow(g, _backRect, "<", _hoverArea = 0)

        ' Uge-tekst (bold)
        Dim weekDisplay As String = "● " & _weekText
        ' The week box spans x 38 to 118, between the back arrow (10 to 34) and the forward arrow
        ' (118 to 142); longer text wraps or is cut at the 80-pixel layout box.
        _weekRect = New Rectangle(38, y, 80, 24)
        Using brush As New SolidBrush(VagtplanColors.TextPrimary)
            Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center}
            g.DrawString(weekDisplay, NavFontBold, brush, New RectangleF(38, y, 80, 24), sf)
            sf.Dispose()
        End Using

        ' Frem (>)
        _fwdRect = New Rectangle(118, y, 24, 24)
        DrawNavArrow(g, _fwdRect, ">", _hoverArea = 1)

        ' --- Periode-tekst ---
        Dim periodDisplay As String = _periodText & " ▾"
        _periodRect = New Rectangle(152, y, 64, 24)
        If _hoverArea = 2 Then
            ' The hover fill is drawn before the text so the text stays on top of it.
            Using path = VagtplanColors.RoundedRectPath(New RectangleF(_periodRect.X, _periodRect.Y,
                    _periodRect.Width, _periodRect.Height), 4)
                Using brush As New SolidBrush(VagtplanColors.PillInactiveBg)
                    g.FillPath(brush, path)
                End Using
            End Using
        End If
        Using brush As New SolidBrush(VagtplanColors.TextSecondary)
            Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            g.DrawString(periodDisplay, NavFont, brush, New RectangleF(_periodRect.X, _periodRect.Y,
                    _periodRect.Width, _periodRect.Height), sf)
            sf.Dispose()
        End Using

        ' --- Bund-separator ---
        Using pen As New Pen(VagtplanColors.BorderColor)
            ' Height - 1 puts the line on the last visible pixel row.
            g.DrawLine(pen, 0, Me.Height - 1, Me.Width, Me.Height - 1)
        End Using
    End Sub

    Private Sub DrawNavArrow(g As Graphics, r As Rectangle, arrow As String, hovered As Boolean)
        If hovered Then
            Using path = VagtplanColors.RoundedRectPath(New RectangleF(r.X, r.Y, r.Width, r.Height), 4)
                Using brush As New SolidBrush(VagtplanColors.PillInactiveBg)
                    g.FillPath(brush, path)
                End Using
            End Using
        End If
        Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Using brush As New SolidBrush(VagtplanColors.TextSecondary)
            g.DrawString(arrow, ArrowFont, brush, New RectangleF(r.X, r.Y, r.Width, r.Height), sf)
        End Using
        sf.Dispose()
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        ' The old value is kept so the control repaints only when the hovered area changes, not on
        ' every mouse move.
        Dim oldHover As Integer = _hoverArea

        ' The three rectangles do not overlap, so at most one branch can match.
        If _backRect.Contains(e.Location) Then
            _hoverArea = 0
        ElseIf _fwdRect.Contains(e.Location) Then
            _hoverArea = 1
        ElseIf _periodRect.Contains(e.Location) Then
            _hoverArea = 2
        Else
            _hoverArea = -1
        End If

        If _hoverArea >= 0 Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If

        If oldHover <> _hoverArea Then Me.Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        ' MouseMove stops arriving once the pointer leaves, so the hover state has to be reset
        ' here or the last fill would stay drawn.
        _hoverArea = -1
        Me.Cursor = Cursors.Default
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        ' The checks are independent Ifs, but since the rectangles do not overlap, one click
        ' raises at most one event.
        If _backRect.Contains(e.Location) Then
            RaiseEvent NavigateBack(Me, EventArgs.Empty)
        End If
        If _fwdRect.Contains(e.Location) Then
            RaiseEvent NavigateForward(Me, EventArgs.Empty)
        End If
        If _periodRect.Contains(e.Location) Then
            RaiseEvent PeriodClick(Me, EventArgs.Empty)
        End If
        MyBase.OnMouseClick(e)
    End Sub

End Class
