' Owner-drawn WinForms controls: a tab strip, a pill badge, a progress ring, an alert banner, a
' section divider, an employee card and a small bar chart. Each constructor turns on user painting
' with double buffering and redraw on resize, so OnPaint draws the whole control with GDI+ every
' time. Property setters store the value and call Invalidate, so a change shows on the next paint.
' Colours and the rounded-rectangle path come from VagtplanColors. The tab bar and the bar chart
' track which item is under the mouse, and the employee card tracks whether the mouse is over it;
' this hover state changes how OnPaint draws.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

' ============================================================================
'  ModernTabBar — Clean text tabs with underline accent (no pill)
' ============================================================================
Public Class ModernTabBar
    Inherits Control

    ''' <summary>
    ''' Fonts are Shared, so every instance of the class draws with the same two Font objects. The
    ''' bold font is also the one used to measure tab widths.
    ''' </summary>
    Private Shared ReadOnly MT_Font As New Drawing.Font("Segoe UI", 9.5!)
    Private Shared ReadOnly MT_FontA As New Drawing.Font("Segoe UI", 9.5!, Drawing.FontStyle.Bold)
    ''' <summary>
    ''' Tab captions and their pixel widths are parallel lists. The widths are rebuilt only by
    ''' SetTabs, and both hit-testing and painting stop at whichever list is shorter.
    ''' </summary>
    Private _tabs As New List(Of String)
    Private _selectedIndex As Integer = 0
    Private _accentColor As Drawing.Color = VagtplanColors.PillBlue
    ''' <summary>
    ''' -1 means no tab is under the mouse.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    Private _tabWidths As New List(Of Integer)

    Public Event SelectedIndexChanged As EventHandler

    Public Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
        Set(value As Integer)
            ' Assigning the current index or an index outside 0..Count-1 does nothing. So the
            ' event fires only on a real change, and only after the new value is stored and a
            ' repaint has been queued.
            If value <> _selectedIndex AndAlso value >= 0 AndAlso value < _tabs.Count Then
                _selectedIndex = value
                Invalidate()
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Property AccentColor As Drawing.Color
        Get
            Return _accentColor
        End Get
        Set(value As Drawing.Color)
            _accentColor = value : Invalidate()
        End Set
    End Property

    Public Sub SetTabs(tabs As String())
        ' Replaces the captions, measures them and repaints. The selected index is kept; if it is
        ' now past the last tab, no tab draws as active.
        _tabs = New List(Of String)(tabs) : RecalcWidths() : Invalidate()
    End Sub

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Size = New Drawing.Size(400, 36)
        BackColor = VagtplanColors.PageBg
        Cursor = Cursors.Hand
    End Sub

    Private Sub RecalcWidths()
        _tabWidths.Clear()
        ' Widths are measured with the bold font so the active caption always fits. Each tab adds
        ' 28 px of padding. For example, a caption measuring 52.6 px rounds to 53 and gives an 81
        ' px tab. Widths stay fixed when the selection moves.
        Using g = CreateGraphics()
            For Each tab As String In _tabs
                _tabWidths.Add(CInt(g.MeasureString(tab, MT_FontA).Width) + 28)
            Next
        End Using
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Dim idx = GetTabAt(e.X)
        ' Repaints only when the hovered tab changes, not on every mouse move.
        If idx <> _hoverIndex Then _hoverIndex = idx : Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _hoverIndex = -1 : Invalidate() : MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        Dim idx = GetTabAt(e.X)
        ' Clicks in the empty area right of the last tab return -1 and leave the selection
        ' unchanged.
        If idx >= 0 Then SelectedIndex = idx
        MyBase.OnMouseClick(e)
    End Sub

    ''' <summary>
    ''' Walks the tabs left to right, adding up their widths, and returns the first tab whose span
    ''' contains x. With widths 81 and 60, x=100 misses [0,81), then falls in [81,141) and returns
    ''' 1. x=150 returns -1.
    ''' </summary>
    Private Function GetTabAt(x As Integer) As Integer
        Dim cx = 0
        For i = 0 To _tabs.Count - 1
            If i < _tabWidths.Count Then
                If x >= cx AndAlso x < cx + _tabWidths(i) Then Return i
                cx += _tabWidths(i)
            End If
        Next
        Return -1
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        ' Bottom border line
        Using pen As New Pen(VagtplanColors.BorderColor)
            ' A 1 px baseline along the bottom edge. The active underline is drawn over it later.
            g.DrawLine(pen, 0, Height - 1, Width, Height - 1)
        End Using

        Dim x = 0
        For i = 0 To _tabs.Count - 1
            If i >= _tabWidths.Count Then Exit For
            Dim isActive = (i = _selectedIndex)
            Dim isHov = (i = _hoverIndex)
            Dim w = _tabWidths(i)

            ' Hover bg
            If isHov AndAlso Not isActive Then
                Using hb As New SolidBrush(Drawing.Color.FromArgb(245, 247, 249))
                    g.FillRectangle(hb, x, 0, w, Height - 2)
                End Using
            End If

            ' Text
            Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                Using br As New SolidBrush(If(isActive, _accentColor, VagtplanColors.TextSecondary))
                    ' The text box stops 3 px above the bottom so the centred caption stays clear
                    ' of the underline.
                    g.DrawString(_tabs(i), If(isActive, MT_FontA, MT_Font), br, New Drawing.RectangleF(x, 0, w, Height - 3), sf)
                End Using
            End Using

            ' Active underline
            If isActive Then
                Using p As New Pen(_accentColor, 3.0F) With {.StartCap = LineCap.Round, .EndCap = LineCap.Round}
                    ' A 3 px rounded line at Height-2, inset 8 px from each edge of the tab. An 81
                    ' px tab at x=0 gets a line from 8 to 73.
                    g.DrawLine(p, x + 8, Height - 2, x + w - 8, Height - 2)
                End Using
            End If
            x += w
        Next
    End Sub
End Class

' ============================================================================
'  StatusBadge — Pill-shaped badge with white text
' ============================================================================
Public Class StatusBadge
    Inherits Control

    ''' <summary>
    ''' The badge caption is the control's own Text property, drawn in white over the fill colour.
    ''' </summary>
    Private Shared ReadOnly SB_Font As New Drawing.Font("Segoe UI", 7.5!, Drawing.FontStyle.Bold)
    Private _badgeColor As Drawing.Color = VagtplanColors.PillGreen

    Public Property BadgeColor As Drawing.Color
        Get
            Return _badgeColor
        End Get
        Set(value As Drawing.Color)
            _badgeColor = value : Invalidate()
        End Set
    End Property

    Public Sub New()
        ' SupportsTransparentBackColor lets the constructor set a Transparent BackColor. OnPaint
        ' does not clear, so the area outside the pill's rounded ends shows whatever is behind the
        ' control.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw _
                 Or ControlStyles.SupportsTransparentBackColor, True)
        Size = New Drawing.Size(70, 22)
        BackColor = Drawing.Color.Transparent
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        ' A corner radius of half the height makes the ends full semicircles. The default 22 px
        ' height gives a radius of 11.
        Using path = VagtplanColors.RoundedRectPath(New Drawing.RectangleF(0, 0, Width - 1, Height - 1), Height / 2.0F)
            Using br As New SolidBrush(_badgeColor)
                g.FillPath(br, path)
            End Using
        End Using

        Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Using br As New SolidBrush(Drawing.Color.White)
                g.DrawString(Text, SB_Font, br, New Drawing.RectangleF(0, 0, Width, Height), sf)
            End Using
        End Using
    End Sub
End Class

' ============================================================================
'  ProgressRing
' ============================================================================
Public Class ProgressRing
    Inherits Control

    Private Shared ReadOnly PR_PctFont As New Drawing.Font("Segoe UI", 13, Drawing.FontStyle.Bold)
    Private Shared ReadOnly PR_LblFont As New Drawing.Font("Segoe UI", 7.5!)
    ''' <summary>
    ''' Fraction of the ring that is filled, from 0 to 1. The default 0.75 draws three quarters of
    ''' the ring and the text 75%.
    ''' </summary>
    Private _value As Single = 0.75F
    Private _accentColor As Drawing.Color = VagtplanColors.PillGreen
    Private _thickness As Single = 6
    Private _ringLabel As String = ""

    Public Property Value As Single
        Get
            Return _value
        End Get
        Set(value As Single)
            ' Out-of-range values are clamped, so 1.4 is stored as 1 and -0.2 as 0.
            _value = Math.Max(0, Math.Min(1, value)) : Invalidate()
        End Set
    End Property

    Public Property AccentColor As Drawing.Color
        Get
            Return _accentColor
        End Get
        Set(value As Drawing.Color)
            _accentColor = value : Invalidate()
        End Set
    End Property

    Public Property Thickness As Single
        Get
            Return _thickness
        End Get
        Set(value As Single)
            _thickness = value : Invalidate()
        End Set
    End Property

    Public Property RingLabel As String
        Get
            Return _ringLabel
        End Get
        Set(value As String)
            _ringLabel = value : Invalidate()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Size = New Drawing.Size(90, 90)
        BackColor = VagtplanColors.PageBg
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        ' The ring uses the smaller side of the control, so a non-square control gets a circle in
        ' its top-left square.
        Dim sz = Math.Min(Width, Height)
        ' Insets the circle by half the pen width plus 2 px so the thick stroke is not clipped.
        ' With thickness 6 on a 90 px control: pad 5, circle 5,5,80,80.
        Dim pad = _thickness / 2.0F + 2
        Dim r As New Drawing.RectangleF(pad, pad, sz - pad * 2, sz - pad * 2)

        Using track As New Pen(Drawing.Color.FromArgb(230, 230, 230), _thickness)
            g.DrawEllipse(track, r)
        End Using
        ' At 0 no arc is drawn. This avoids drawing the rounded caps of a zero-length arc as a
        ' dot.
        If _value > 0 Then
            Using arc As New Pen(_accentColor, _thickness)
                arc.StartCap = LineCap.Round : arc.EndCap = LineCap.Round
                ' The arc starts at -90 degrees, which is 12 o'clock, and sweeps clockwise for
                ' value*360 degrees. 0.75 sweeps 270 degrees and ends at 9 o'clock.
                g.DrawArc(arc, r, -90.0F, _value * 360.0F)
            End Using
        End If

        Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            ' When there is a label, the percentage moves up 6 px and the label is drawn 8 px
            ' below centre, so the two lines stack. Without a label the percentage sits exactly in
            ' the centre.
            Dim r2 As New Drawing.RectangleF(0, If(String.IsNullOrEmpty(_ringLabel), 0, -6), sz, sz)
            Using br As New SolidBrush(VagtplanColors.TextPrimary)
                ' The number is value*100 converted with CInt, which rounds to the nearest whole
                ' number.
                g.DrawString($"{CInt(_value * 100)}%", PR_PctFont, br, r2, sf)
            End Using
            If Not String.IsNullOrEmpty(_ringLabel) Then
                Using br2 As New SolidBrush(VagtplanColors.TextSecondary)
                    g.DrawString(_ringLabel, PR_LblFont, br2, New Drawing.RectangleF(0, 8, sz, sz), sf)
                End Using
            End If
        End Using
    End Sub
End Class

' ============================================================================
'  AlertBanner
' ============================================================================
Public Class AlertBanner
    Inherits Control

    Private Shared ReadOnly AB_MsgFont As New Drawing.Font("Segoe UI", 9)
    Private Shared ReadOnly AB_IcoFont As New Drawing.Font("Segoe UI", 11)
    Public Enum AlertLevel
        Info
        Success
        Warning
        [Error]
    End Enum
    Private _level As AlertLevel = AlertLevel.Info
    Private _message As String = ""

    Public Property Level As AlertLevel
        Get
            Return _level
        End Get
        Set(value As AlertLevel)
            _level = value : Invalidate()
        End Set
    End Property

    Public Property Message As String
        Get
            Return _message
        End Get
        Set(value As String)
            _message = value : Invalidate()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Size = New Drawing.Size(400, 40)
        BackColor = VagtplanColors.PageBg
    End Sub

    ''' <summary>
    ''' Returns, for the current level, a tuple of four values: the background fill; the accent used
    ''' for the faint border and the left strip; the colour of the icon glyph; and the glyph itself.
    ''' Error and any other value fall through to the red set.
    ''' </summary>
    Private Function GetColors() As (Drawing.Color, Drawing.Color, Drawing.Color, String)
        Select Case _level
            Case AlertLevel.Info : Return (Drawing.ColorTranslator.FromHtml("#E8F4FD"), Drawing.ColorTranslator.FromHtml("#2196F3"), Drawing.ColorTranslator.FromHtml("#1976D2"), "i")
            Case AlertLevel.Success : Return (Drawing.ColorTranslator.FromHtml("#E8F5E9"), Drawing.ColorTranslator.FromHtml("#4CAF50"), Drawing.ColorTranslator.FromHtml("#388E3C"), "✓")
            Case AlertLevel.Warning : Return (Drawing.ColorTranslator.FromHtml("#FFF3E0"), Drawing.ColorTranslator.FromHtml("#FF9800"), Drawing.ColorTranslator.FromHtml("#F57C00"), "!")
            Case Else : Return (Drawing.ColorTranslator.FromHtml("#FFEBEE"), Drawing.ColorTranslator.FromHtml("#F44336"), Drawing.ColorTranslator.FromHtml("#D32F2F"), "✖")
        End Select
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)
        Dim c = GetColors()

        Using path = VagtplanColors.RoundedRectPath(New Drawing.RectangleF(0, 0, Width - 1, Height - 1), 6)
            Using bg As New SolidBrush(c.Item1) : g.FillPath(bg, path) : End Using
            ' The border is the accent colour at alpha 60 out of 255, so it looks lighter than the
            ' strip.
            Using bd As New Pen(Drawing.Color.FromArgb(60, c.Item2)) : g.DrawPath(bd, path) : End Using
        End Using

        ' The clip keeps only the leftmost 4 px of a 12 px rounded shape. The result is a strip
        ' whose left corners follow the banner's rounding and whose right edge is straight.
        g.SetClip(New Drawing.RectangleF(0, 0, 4, Height))
        Using ap = VagtplanColors.RoundedRectPath(New Drawing.RectangleF(0, 0, 12, Height - 1), 6)
            Using ab As New SolidBrush(c.Item2) : g.FillPath(ab, ap) : End Using
        End Using
        ' Must reset the clip, or the icon and message drawn next would be confined to the strip.
        g.ResetClip()

        Using ib As New SolidBrush(c.Item3)
            ' The glyph is placed at x=14 and roughly centred for an 18 px line height. A 40 px
            ' banner puts it at y=11.
            g.DrawString(c.Item4, AB_IcoFont, ib, 14, (Height - 18) / 2)
        End Using

        Using sf As New StringFormat() With {.LineAlignment = StringAlignment.Center}
            Using tb As New SolidBrush(VagtplanColors.TextPrimary)
                ' The message box starts at x=38, past the strip and the icon, and leaves 12 px on
                ' the right. It is centred vertically but not horizontally.
                g.DrawString(_message, AB_MsgFont, tb, New Drawing.RectangleF(38, 0, Width - 50, Height), sf)
            End Using
        End Using
    End Sub
End Class

' ============================================================================
'  SectionDivider
' ============================================================================
Public Class SectionDivider
    Inherits Control

    Private Shared ReadOnly SD_Font As New Drawing.Font("Segoe UI", 10, Drawing.FontStyle.Bold)
    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Size = New Drawing.Size(400, 30)
        BackColor = VagtplanColors.PageBg
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)
        ' The heading is the control's Text property. Its measured size both centres it vertically
        ' and sets where the rule begins.
        Dim tw = g.MeasureString(Text, SD_Font)
        Using br As New SolidBrush(VagtplanColors.HeaderBg)
            g.DrawString(Text, SD_Font, br, 0, (Height - tw.Height) / 2)
        End Using
        ' The rule begins 8 px after the text and runs to the right edge. It is skipped when less
        ' than 20 px would be left. At width 400 with 120 px of text, it runs from 128 to 400 at
        ' Height\2.
        Dim lx = tw.Width + 8
        If lx < Width - 20 Then
            Using p As New Pen(VagtplanColors.BorderColor)
                g.DrawLine(p, CInt(lx), Height \ 2, Width, Height \ 2)
            End Using
        End If
    End Sub
End Class

' ============================================================================
'  EmployeeCard
' ============================================================================
Public Class EmployeeCard
    Inherits Control

    Private Shared ReadOnly EC_NameFont As New Drawing.Font("Segoe UI", 9.5!, Drawing.FontStyle.Bold)
    Private Shared ReadOnly EC_RoleFont As New Drawing.Font("Segoe UI", 8.5!)
    Private Shared ReadOnly EC_InitFont As New Drawing.Font("Segoe UI", 10, Drawing.FontStyle.Bold)
    Private Shared ReadOnly EC_HoursFont As New Drawing.Font("Segoe UI", 8.0!)
    Private _empName As String = ""
    Private _initials As String = ""
    Private _role As String = ""
    Private _status As String = ""
    Private _statusColor As Drawing.Color = VagtplanColors.PillGreen
    Private _avatarColor As Drawing.Color = VagtplanColors.AvatarBg
    Private _hours As String = ""
    ''' <summary>
    ''' Set by OnMouseEnter and cleared by OnMouseLeave. It only decides whether OnPaint draws the
    ''' shadow outline.
    ''' </summary>
    Private _isHovered As Boolean = False

    Public Property EmployeeName As String
        Get
            Return _empName
        End Get
        Set(value As String)
            _empName = value : Invalidate()
        End Set
    End Property

    Public Property Initials As String
        Get
            Return _initials
        End Get
        Set(value As String)
            _initials = value : Invalidate()
        End Set
    End Property

    Public Property Role As String
        Get
            Return _role
        End Get
        Set(value As String)
            _role = value : Invalidate()
        End Set
    End Property

    Public Property Status As String
        Get
            Return _status
        End Get
        Set(value As String)
            _status = value : Invalidate()
        End Set
    End Property

    Public Property StatusColor As Drawing.Color
        Get
            Return _statusColor
        End Get
        Set(value As Drawing.Color)
            _statusColor = value : Invalidate()
        End Set
    End Property

    Public Property AvatarColor As Drawing.Color
        Get
            Return _avatarColor
        End Get
        Set(value As Drawing.Color)
            _avatarColor = value : Invalidate()
        End Set
    End Property

    Public Property Hours As String
        Get
            Return _hours
        End Get
        Set(value As String)
            _hours = value : Invalidate()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Size = New Drawing.Size(240, 80)
        BackColor = VagtplanColors.PageBg
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True : Invalidate() : MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False : Invalidate() : MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        ' The card rectangle is inset by 1 px on the left and top and 2 px on the right and
        ' bottom, so the border and its 8 px rounded corners fit inside the control.
        Dim cr As New Drawing.RectangleF(1, 1, Width - 3, Height - 3)
        Dim cr2 As Single = 8

        ' The hover shadow is a soft outline shifted 1 px right and 2 px down. It is drawn before
        ' the white card, so the card covers it and only the offset edge stays visible.
        If _isHovered Then
            Using shadowPen As New Pen(Drawing.Color.FromArgb(40, 0, 0, 0), 1.5F)
                Using shadowPath = VagtplanColors.RoundedRectPath(New Drawing.RectangleF(2, 3, Width - 4, Height - 4), cr2)
                    g.DrawPath(shadowPen, shadowPath)
                End Using
            End Using
        End If

        Using path = VagtplanColors.RoundedRectPath(cr, cr2)
            Using bg As New SolidBrush(Drawing.Color.White) : g.FillPath(bg, path) : End Using
            Using bd As New Pen(VagtplanColors.BorderColor) : g.DrawPath(bd, path) : End Using
        End Using

        Dim avD = 40
        ' A 40 px avatar circle at x=12, centred vertically. An 80 px card places it at 12,20.
        Dim avR As New Drawing.Rectangle(12, (Height - avD) \ 2, avD, avD)
        Using avBr As New SolidBrush(_avatarColor) : g.FillEllipse(avBr, avR) : End Using
        ' Initials are optional. Without them the avatar is a plain coloured circle.
        If Not String.IsNullOrEmpty(_initials) Then
            Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                Using ib As New SolidBrush(Drawing.Color.White) : g.DrawString(_initials, EC_InitFont, ib, avR, sf) : End Using
            End Using
        End If

        If Not String.IsNullOrEmpty(_status) Then
            Dim dotSize = 12
            ' The 12 px status dot overlaps the avatar's bottom-right corner by 2 px. With the
            ' avatar at 12,20 the dot sits at 42,50. Its white ring separates it from the avatar.
            Dim dotR As New Drawing.Rectangle(avR.Right - dotSize + 2, avR.Bottom - dotSize + 2, dotSize, dotSize)
            Using sdBr As New SolidBrush(_statusColor) : g.FillEllipse(sdBr, dotR) : End Using
            Using sdBd As New Pen(Drawing.Color.White, 2.0F) : g.DrawEllipse(sdBd, dotR) : End Using
        End If

        ' Name and role start 12 px right of the avatar, at x=64 by default. They are drawn at
        ' fixed y positions of 16 and 36 that suit the default 80 px height; they do not scale
        ' with the card.
        Dim tx = avR.Right + 12
        Using nb As New SolidBrush(VagtplanColors.TextPrimary)
            g.DrawString(_empName, EC_NameFont, nb, CSng(tx), 16)
        End Using
        Using rb As New SolidBrush(VagtplanColors.TextSecondary)
            g.DrawString(_role, EC_RoleFont, rb, CSng(tx), 36)
        End Using

        If Not String.IsNullOrEmpty(_hours) Then
            Using sf2 As New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                Using hb As New SolidBrush(VagtplanColors.TextSecondary)
                    ' Hours are right-aligned with a 12 px margin and centred vertically. They can
                    ' overlap long names or roles, because the text is not clipped to a width.
                    g.DrawString(_hours, EC_HoursFont, hb, New Drawing.RectangleF(0, 0, Width - 12, Height), sf2)
                End Using
            End Using
        End If
    End Sub
End Class

' ============================================================================
'  MiniBarChart
' ============================================================================
Public Class MiniBarChart
    Inherits Control

    Private Shared ReadOnly BC_LblFont As New Drawing.Font("Segoe UI", 7)
    Private Shared ReadOnly BC_ValFont As New Drawing.Font("Segoe UI", 7, Drawing.FontStyle.Bold)
    ''' <summary>
    ''' Bars come from Values and captions from Labels. Values sets the number of bars; missing
    ''' labels are left blank and extra labels are ignored.
    ''' </summary>
    Private _values As Single() = {}
    Private _labels As String() = {}
    Private _accentColor As Drawing.Color = VagtplanColors.PillBlue
    Private _hoverIndex As Integer = -1

    Public Property Values As Single()
        Get
            Return _values
        End Get
        Set(value As Single())
            _values = value : Invalidate()
        End Set
    End Property

    Public Property Labels As String()
        Get
            Return _labels
        End Get
        Set(value As String())
            _labels = value : Invalidate()
        End Set
    End Property

    Public Property AccentColor As Drawing.Color
        Get
            Return _accentColor
        End Get
        Set(value As Drawing.Color)
            _accentColor = value : Invalidate()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Size = New Drawing.Size(200, 80)
        BackColor = VagtplanColors.PageBg
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        If _values.Length = 0 Then Return
        ' Uses the same slot width as OnPaint: (Width-8)\count with a 4 px left margin. A 200 px
        ' chart with 7 values has 27 px slots, so x=60 gives (56)\27 = 2.
        Dim bw = (Width - 8) \ _values.Length
        Dim idx = (e.X - 4) \ bw
        ' Positions past the last slot, including the leftover pixels after integer division,
        ' count as no bar.
        If idx < 0 OrElse idx >= _values.Length Then idx = -1
        If idx <> _hoverIndex Then _hoverIndex = idx : Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _hoverIndex = -1 : Invalidate() : MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)
        ' With no values only the background is drawn.
        If _values.Length = 0 Then Return

        Dim maxV As Single = 0
        For Each v In _values
            If v > maxV Then maxV = v
        Next
        ' The tallest value fills the full bar height. An all-zero series uses 1 as the maximum,
        ' so every bar is 0 px tall instead of dividing by zero.
        If maxV = 0 Then maxV = 1

        Dim labelH = 14
        ' 14 px at the bottom are kept for labels. Bars scale to chartH-14 so the hover value
        ' drawn above the tallest bar still fits. An 80 px chart gives chartH 62 and a tallest bar
        ' of 48 px; a value of 30 out of 60 is 24 px tall with its top at y=38.
        Dim chartH = Height - labelH - 4
        Dim barW = (Width - 8) \ _values.Length
        Dim gap = 3

        For i = 0 To _values.Length - 1
            Dim barH = CInt(_values(i) / maxV * (chartH - 14))
            Dim barX = 4 + i * barW
            Dim barY = chartH - barH
            Dim isHov = (i = _hoverIndex)
            ' The hovered bar is drawn in a lightened accent colour: ControlPaint.Light with 0.15.
            Dim bc = If(isHov, ControlPaint.Light(_accentColor, 0.15F), _accentColor)

            ' Clip bar before drawing rounded rect to prevent corner leak:
            ' draw a rounded rect then clip to the flat-bottomed portion
            Dim barRect As New Drawing.RectangleF(barX + gap, barY, barW - gap * 2, barH)
            ' The path is 4 px taller than the bar and then clipped back to the bar's rectangle.
            ' This cuts off the lower rounded corners, leaving a flat base with rounded top
            ' corners. Each bar is inset by a 3 px gap on both sides of its slot.
            Using barPath = VagtplanColors.RoundedRectPath(New Drawing.RectangleF(barRect.X, barRect.Y, barRect.Width, barRect.Height + 4), 3)
                g.SetClip(New Drawing.RectangleF(barRect.X, barRect.Y, barRect.Width, barRect.Height))
                Using br As New SolidBrush(bc)
                    g.FillPath(br, barPath)
                End Using
                ' The clip must be reset before the value and label text are drawn, because they
                ' fall outside the bar.
                g.ResetClip()
            End Using

            If isHov Then
                Using sf As New StringFormat() With {.Alignment = StringAlignment.Center}
                    Using tb As New SolidBrush(VagtplanColors.TextPrimary)
                        ' Only the hovered bar shows its value, rounded to a whole number, in a 14
                        ' px band just above the bar.
                        g.DrawString(_values(i).ToString("0"), BC_ValFont, tb, New Drawing.RectangleF(barX, barY - 14, barW, 14), sf)
                    End Using
                End Using
            End If
            If i < _labels.Length Then
                Using sf As New StringFormat() With {.Alignment = StringAlignment.Center}
                    Using lb As New SolidBrush(If(isHov, VagtplanColors.TextPrimary, VagtplanColors.TextSecondary))
                        g.DrawString(_labels(i), BC_LblFont, lb, New Drawing.RectangleF(barX, chartH + 2, barW, labelH), sf)
                    End Using
                End Using
            End If
        Next
    End Sub
End Class
