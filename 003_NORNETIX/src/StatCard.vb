' Draws a dashboard card by hand in OnPaint, showing a large value, a caption, an icon glyph and
' an optional trend note. Each property setter stores its field and calls Invalidate, so any
' change triggers a full repaint. Mouse enter and leave flip a hover flag that adds an offset
' outline beneath the card body. The body is white with a rounded border and an accent line along
' the top. Text sits at fixed pixel offsets from the top-left corner or from the bottom edge.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>Præsentations widget med label, ikon, trend og accentfarve til stat_cards.</summary>
Public Class StatCard
    Inherits Control

    ''' <summary>
    ''' Held as text, so callers format the number before assigning it.
    ''' </summary>
    Private _value As String = "0"
    Private _label As String = ""
    Private _icon As String = "●"
    Private _accentColor As Color = VagtplanColors.PillBlue
    Private _trend As String = ""
    Private _trendUp As Boolean = True
    Private _isHovered As Boolean = False

    ''' <summary>
    ''' Shared by every card and created once, so no instance disposes them.
    ''' </summary>
    Private Shared ReadOnly ValueFont As New Font("Segoe UI", 22.0F, FontStyle.Bold)
    Private Shared ReadOnly SC_LblFont As New Font("Segoe UI", 8.5F)
    Private Shared ReadOnly SC_IcoFont As New Font("Segoe UI", 14.0F)
    Private Shared ReadOnly SC_TrFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)

    Public Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            _value = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Label As String
        Get
            Return _label
        End Get
        Set(value As String)
            _label = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Icon As String
        Get
            Return _icon
        End Get
        Set(value As String)
            _icon = value
            Me.Invalidate()
        End Set
    End Property

    Public Property AccentColor As Color
        Get
            Return _accentColor
        End Get
        Set(value As Color)
            _accentColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Trend As String
        Get
            Return _trend
        End Get
        Set(value As String)
            _trend = value
            Me.Invalidate()
        End Set
    End Property

    Public Property TrendUp As Boolean
        Get
            Return _trendUp
        End Get
        Set(value As Boolean)
            _trendUp = value
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer sends all drawing through
        ' OnPaint into a back buffer, avoiding flicker. ResizeRedraw repaints on resize because
        ' every position depends on Width and Height.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or
            ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.Size = New Size(170, 110)
        Me.BackColor = VagtplanColors.PageBg
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        ' The hover flag only controls the outline drawn in OnPaint.
        _isHovered = True : Me.Invalidate() : MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False : Me.Invalidate() : MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        ' Clearing with BackColor paints the area outside the rounded body so the corners blend
        ' into the page.
        g.Clear(BackColor)

        ' Inset by 1 and shrunk by 3, so a 170 by 110 card gets a 167 by 107 body.
        Dim rect = New RectangleF(1, 1, Width - 3, Height - 3)
        Dim r = 8.0F

        If _isHovered Then
            ' This outline shares the body's right edge but its bottom lies one pixel lower. It is
            ' drawn first, so the body fill covers most of it and mainly the lower edge stays
            ' visible.
            Using sp = VagtplanColors.RoundedRectPath(New RectangleF(2, 3, Width - 4, Height - 4), r)
                Using pen As New Pen(Color.FromArgb(40, 0, 0, 0), 1.5F)
                    g.DrawPath(pen, sp)
                End Using
            End Using
        End If

        Using path = VagtplanColors.RoundedRectPath(rect, r)
            Using br As New SolidBrush(Color.White)
                g.FillPath(br, path)
            End Using
            Using pen As New Pen(VagtplanColors.BorderColor)
                g.DrawPath(pen, path)
            End Using
        End Using

        Using pen As New Pen(_accentColor, 3.0F)
            ' A 3-pixel line at y 2 starts r+1 in from the left and ends r+2 before the right
            ' edge; with r = 8 on a 170-wide card it runs from x 9 to x 160.
            g.DrawLine(pen, r + 1, 2, Width - r - 2, 2)
        End Using

        Using br As New SolidBrush(_accentColor)
            g.DrawString(_icon, SC_IcoFont, br, 12, 10)
        End Using

        Using br As New SolidBrush(VagtplanColors.TextPrimary)
            g.DrawString(_value, ValueFont, br, 12, 32)
        End Using

        Using br As New SolidBrush(VagtplanColors.TextSecondary)
            ' Anchored 26 pixels above the bottom, so the caption follows the card height rather
            ' than the value text.
            g.DrawString(_label, SC_LblFont, br, 14, Height - 26)
        End Using

        If Not String.IsNullOrEmpty(_trend) Then
            ' TrendUp picks PillGreen; otherwise PillOrange.
            Dim tc = If(_trendUp, VagtplanColors.PillGreen, VagtplanColors.PillOrange)
            ' Far alignment right-aligns the trend in a box ending 12 pixels before the right
            ' edge, on the same row as the caption.
            Dim sf As New StringFormat With {.Alignment = StringAlignment.Far}
            Using br As New SolidBrush(tc)
                g.DrawString(_trend, SC_TrFont, br, New RectangleF(0, Height - 26, Width - 12, 16), sf)
            End Using
            sf.Dispose()
        End If
    End Sub

End Class
