' Holds a colour palette as read-only module fields, grouped into header, page, filter pill,
' search box and avatar sections, each parsed once from a hex string when the module initialises.
' It also provides a helper that builds a rounded-rectangle GraphicsPath for GDI+ drawing.
Imports System.Drawing.Drawing2D

Partial Module VagtplanColors
    ' ── Header ─────────────────────────────────────────────────────────────────
    Public ReadOnly HeaderBg As Color = ColorTranslator.FromHtml("#1E3248")
    Public ReadOnly HeaderText As Color = Color.White
    Public ReadOnly HeaderSubtext As Color = ColorTranslator.FromHtml("#8BA4BE")

    ' ── Page / general ─────────────────────────────────────────────────────────
    Public ReadOnly PageBg As Color = Color.White
    Public ReadOnly TextPrimary As Color = ColorTranslator.FromHtml("#333333")
    Public ReadOnly TextSecondary As Color = ColorTranslator.FromHtml("#666666")
    Public ReadOnly BorderColor As Color = ColorTranslator.FromHtml("#E0E0E0")

    ' ── Filter pills ───────────────────────────────────────────────────────────
    Public ReadOnly PillInactiveBg As Color = ColorTranslator.FromHtml("#E8EAED")
    Public ReadOnly PillInactiveText As Color = ColorTranslator.FromHtml("#444444")
    Public ReadOnly PillHoverBg As Color = ColorTranslator.FromHtml("#DADCE0")
    Public ReadOnly PillPressedBg As Color = ColorTranslator.FromHtml("#CBCDD0")

    ''' <summary>
    ''' Accent colours for the pills; AvatarBg reuses the same teal value as PillTeal.
    ''' </summary>
    Public ReadOnly PillGreen As Color = ColorTranslator.FromHtml("#43A047")
    Public ReadOnly PillOrange As Color = ColorTranslator.FromHtml("#F4511E")
    Public ReadOnly PillTeal As Color = ColorTranslator.FromHtml("#00897B")
    Public ReadOnly PillBlue As Color = ColorTranslator.FromHtml("#1E88E5")
    Public ReadOnly PillPurple As Color = ColorTranslator.FromHtml("#7B1FA2")

    Public ReadOnly PillActiveText As Color = Color.White

    ' ── Search box ─────────────────────────────────────────────────────────────
    Public ReadOnly SearchBg As Color = Color.White
    Public ReadOnly SearchBorder As Color = ColorTranslator.FromHtml("#D0D0D0")
    Public ReadOnly SearchFocusBorder As Color = ColorTranslator.FromHtml("#1E88E5")
    Public ReadOnly SearchPlaceholder As Color = ColorTranslator.FromHtml("#999999")

    ' ── Avatar ─────────────────────────────────────────────────────────────────
    Public ReadOnly AvatarBg As Color = ColorTranslator.FromHtml("#00897B")

    ' ── Helper: build a rounded-rectangle GraphicsPath ────────────────────────
    Public Function RoundedRectPath(rect As RectangleF, radius As Single) As GraphicsPath
        ' The returned GraphicsPath is disposable and belongs to the caller.
        Dim path As New GraphicsPath()
        Dim d As Single = radius * 2
        ' The corner diameter is clamped to the shorter side so that opposite arcs never overlap.
        ' For a 100×20 rect with radius 15, d becomes 20 and the short ends turn into full
        ' semicircles.
        If d > rect.Height Then d = rect.Height
        If d > rect.Width Then d = rect.Width
        Dim arc As New RectangleF(rect.Location, New SizeF(d, d))
        ' Arcs run clockwise from top-left (180° to 270°), then top-right, bottom-right and
        ' bottom-left; GraphicsPath joins consecutive arcs with straight edges.
        path.AddArc(arc, 180, 90)
        arc.X = rect.Right - d
        path.AddArc(arc, 270, 90)
        ' X stays at the right edge while Y moves down, which places the bottom-right corner.
        arc.Y = rect.Bottom - d
        path.AddArc(arc, 0, 90)
        arc.X = rect.Left
        path.AddArc(arc, 90, 90)
        ' Closing the figure adds the left edge back to the first arc.
        path.CloseFigure()
        Return path
    End Function

End Module
