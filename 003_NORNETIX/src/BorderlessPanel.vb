' Three owner-drawn WinForms controls that paint pill shapes with GDI+: a standalone progress bar
' with an optional label and percentage, a split button with a switch on the left and an action
' text with a chevron on the right, and a ProgressBar subclass that is painted entirely by hand.
' Each property setter stores its value and calls Invalidate, so OnPaint always redraws from the
' fields. The only state carried from painting to input is the split button's two click zones:
' OnPaint computes them and the mouse handlers read them, so hit testing does nothing until the
' control has painted once. Rounded shapes come from path helpers that join four quarter arcs of
' diameter twice the radius. Fonts are shared statics reused by every instance.
Imports System.Drawing.Drawing2D

''' <summary>
''' Pille-progressbar med afrundet ende.
''' Value (0.0-1.0) styrer fyldning, AccentColor styrer farve.
''' PB_TrackBg frosset til #E8EAED.
''' Hover: procent-tekst i accentfarve og lysere fyld ved mouse-over.
''' </summary>
Public Class PillProgressBar
    Inherits Control

    ''' <summary>
    ''' Kept between 0 and 1 by the Value setter; the initial 0.5 paints a half-filled bar.
    ''' </summary>
    Private _value As Single = 0.5F
    Private _accentColor As Color = VagtplanColors.PillBlue
    Private _labelText As String = ""
    Private _showPercentage As Boolean = True
    ''' <summary>
    ''' Set only on mouse enter and leave, so the whole control counts as hovered; it switches the
    ''' percentage colour and lightens the start of the fill.
    ''' </summary>
    Private _isHovered As Boolean = False

    ' Fonte (statiske – dele pænt)
    Private Shared ReadOnly PB_LabelFont As New Font("Segoe UI", 8.5F)
    ''' <summary>
    ''' Shared by all instances and created once, so OnPaint allocates no fonts.
    ''' </summary>
    Private Shared ReadOnly PB_PctFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)

    ''' <summary>
    ''' Fixed track colour with no property to change it.
    ''' </summary>
    Private Shared ReadOnly PB_TrackBg As Color = Color.FromArgb(232, 234, 237) ' #E8EAED

    Public Property Value As Single
        Get
            Return _value
        End Get
        Set(ByVal v As Single)
            ' Clamps the input, so 1.4 becomes 1 and -0.2 becomes 0, and the fill can never be
            ' wider than the track.
            _value = Math.Max(0F, Math.Min(1F, v))
            Invalidate()
        End Set
    End Property

    Public Property AccentColor As Color
        Get
            Return _accentColor
        End Get
        Set(ByVal value As Color)
            _accentColor = value
            Invalidate()
        End Set
    End Property

    Public Property LabelText As String
        Get
            Return _labelText
        End Get
        Set(ByVal value As String)
            _labelText = value
            Invalidate()
        End Set
    End Property

    Public Property ShowPercentage As Boolean
        Get
            Return _showPercentage
        End Get
        Set(ByVal value As Boolean)
            _showPercentage = value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        ' UserPaint with double buffering makes OnPaint the only painter, and ResizeRedraw
        ' repaints the whole control on resize because the bar width depends on Width.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint, True)
        BackColor = VagtplanColors.PageBg
        Size = New Size(300, 28)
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
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' ══ Fast layout ══
        Dim lblW As Integer = 0, pctW As Integer = 0
        ' Label width is measured on every paint, plus a 6px gap; an empty or Nothing label gives
        ' 0, so the bar starts at x = 0.
        If Not String.IsNullOrEmpty(_labelText) Then lblW = CInt(g.MeasureString(_labelText, PB_LabelFont).Width) + 6
        ' The percentage column is sized for the widest text "100%", so the bar length does not
        ' change as the digits change.
        If _showPercentage Then pctW = CInt(g.MeasureString("100%", PB_PctFont).Width) + 4

        ' ══ Label ══
        If lblW > 0 Then
            Using tb As New SolidBrush(VagtplanColors.TextPrimary)
                ' Centres the label vertically using the font's line height rather than the
                ' measured string height.
                g.DrawString(_labelText, PB_LabelFont, tb, 0, (Height - PB_LabelFont.GetHeight(g)) / 2.0F)
            End Using
        End If

        ' ══ Procent-tekst (bold, accent ved hover) ══
        If _showPercentage Then
            ' CInt rounds to the nearest whole number with ties to even, so 0.125 gives 12.5,
            ' which becomes "12%".
            Dim pt As String = CInt(_value * 100) & "%"
            Dim pctColor As Color = If(_isHovered, _accentColor, VagtplanColors.TextSecondary)
            Using pb As New SolidBrush(pctColor)
                Dim pSf As New StringFormat() With {.Alignment = StringAlignment.Far}
                ' Right-aligns the text in a box pctW wide that ends 2px before the right edge.
                g.DrawString(pt, PB_PctFont, pb, New RectangleF(Width - pctW - 2, (Height - PB_PctFont.GetHeight(g)) / 2.0F, pctW, Height), pSf)
                pSf.Dispose()
            End Using
        End If

        ' ══ Progressbar geometri ══
        Dim barX As Integer = lblW
        ' The bar takes the width left after the label, the percentage and 4px; for example Width
        ' 300, lblW 60 and pctW 34 give 202. The floor of 20 holds even when that overlaps the
        ' text.
        Dim barW As Integer = Width - lblW - pctW - 4
        If barW < 20 Then barW = 20
        Dim barH As Integer = 10
        ' Integer division centres the 10px bar; a height of 28 gives barY = 9.
        Dim barY As Integer = (Height - barH) \ 2
        Dim barRect As New RectangleF(barX, barY, barW, barH)
        ' A radius of half the height makes both ends full semicircles.
        Dim rad As Single = barH / 2.0F

        ' ══ Track (solid path) ══
        Using trackPath As GraphicsPath = VagtplanColors.RoundedRectPath(barRect, rad)
            Using trackBr As New SolidBrush(PB_TrackBg)
                g.FillPath(trackBr, trackPath)
            End Using
        End Using

        ' ══ Fyld (accent med linear gradient) ══
        If _value > 0.0F Then
            ' For example barW 202 at value 0.5 gives a fill of 101px.
            Dim fillW As Single = barW * _value
            ' A tiny value still draws a full round cap: 0.01 × 202 ≈ 2 is raised to 10, so any
            ' value above zero shows at least a dot.
            If fillW < barH Then fillW = barH

            Dim fillRect As New RectangleF(barX, barY, fillW, barH)
            Using fillPath As GraphicsPath = VagtplanColors.RoundedRectPath(fillRect, rad)
                ' Only the start colour reacts to hover; the end colour is always 15% darker,
                ' giving a left-to-right gradient across the fill's own width.
                Dim c1 As Color = If(_isHovered, ControlPaint.Light(_accentColor, 0.1F), _accentColor)
                Dim c2 As Color = ControlPaint.Dark(_accentColor, 0.15F)
                Using gBr As New LinearGradientBrush(fillRect, c1, c2, LinearGradientMode.Horizontal)
                    g.FillPath(gBr, fillPath)
                End Using
            End Using
        End If
    End Sub

End Class

''' <summary>
''' Toggle-knap med Alle switch + pil (Fordel-knap).
''' Minimalistisk: grå/hvid baggrund, hvid toggle-dot, accent-farvet switch og pil, fed ActionText.
''' </summary>
Public Class PillFordelButton
    Inherits Control

    ''' <summary>
    ''' ToggleChanged is raised both by the IsToggled setter and by a click on the left zone;
    ''' ActionClicked is raised only by a click on the right zone.
    ''' </summary>
    Public Event ToggleChanged As EventHandler
    Public Event ActionClicked As EventHandler

    Private _isToggled As Boolean = False
    Private _actionText As String = "Fordel"
    Private _accentColor As Color = VagtplanColors.PillOrange

    ''' <summary>
    ''' Written by OnPaint and read by the mouse handlers; they stay empty until the first paint, so
    ''' no zone can be hovered or clicked before then.
    ''' </summary>
    Private toggleRect As RectangleF
    Private actionRect As RectangleF
    Private _toggleHovered As Boolean
    Private _actionHovered As Boolean
    Private _togglePressed As Boolean
    Private _actionPressed As Boolean

    ' ── Switch-geometri (kompakt toggle-dot) ──
    Private Const SwitchW As Single = 26, SwitchH As Single = 14, SwitchDot As Single = 10

    Private Shared ReadOnly LabelFont As New Font("Segoe UI", 7.5F, FontStyle.Bold)
    Private Shared ReadOnly ActionFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)

    Public Property IsToggled As Boolean
        Get
            Return _isToggled
        End Get
        Set(ByVal value As Boolean)
            If _isToggled <> value Then
                ' Fires only on a real change, so assigning the current value raises no event.
                _isToggled = value : Invalidate() : RaiseEvent ToggleChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Property ActionText As String
        Get
            Return _actionText
        End Get
        Set(ByVal v As String)
            _actionText = v : Invalidate()
        End Set
    End Property
    Public Property AccentColor As Color
        Get
            Return _accentColor
        End Get
        Set(ByVal v As Color)
            _accentColor = v : Invalidate()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
             ControlStyles.OptimizedDoubleBuffer, True)
        Size = New Size(130, 26)
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' Clears to BackColor because the pill does not cover the corners outside its rounded
        ' ends.
        g.Clear(BackColor)

        ' ── Samlet pille-rektangel ──
        Dim w As Single = Width - 1, h As Single = Height - 1
        Dim r2 As Single = h / 2
        Using rp = RoundedRectPath(New RectangleF(0, 0, w, h), r2)
            ' When toggled, the pill is tinted with the accent at alpha 30; otherwise it is a
            ' fixed light grey.
            Dim bgCol As Color = If(_isToggled,
            Color.FromArgb(30, _accentColor.R, _accentColor.G, _accentColor.B),
            Color.FromArgb(245, 245, 245))
            Using bb As New SolidBrush(bgCol) : g.FillPath(bb, rp) : End Using
            Using bp As New Pen(Color.FromArgb(180, 180, 180), 1) : g.DrawPath(bp, rp) : End Using
        End Using

        ' ── Klikzoner (beregnes for hover + klik) ──
        Dim lp As Single = 6,
        toggleW As Single = lp + SwitchW + 4 + MeasureText(g, "Alle", LabelFont) + lp
        toggleRect = New RectangleF(0, 0, toggleW, h)
        ' The action zone covers everything right of the toggle zone; both span the full height,
        ' so together they cover the pill.
        actionRect = New RectangleF(toggleW, 0, w - toggleW, h)

        ' ── Hover-skygge på den side musen er over ──
        If _toggleHovered Then
            Dim hr As New RectangleF(1, 1, toggleW - 1, h - 2)
            Using br As New SolidBrush(Color.FromArgb(20, 0, 0, 0))
                ' The left shade is rounded only on its left side, so it ends square at the
                ' divider.
                Using g2 = RoundedRectPathSide(hr, r2, True)
                    g.FillPath(br, g2)
                End Using
            End Using
        End If
        If _actionHovered Then
            ' Starts exactly at toggleW, so the right shade meets the divider without a gap or
            ' overlap.
            Dim hr As New RectangleF(toggleW, 1, w - toggleW - 1, h - 2)
            Using br As New SolidBrush(Color.FromArgb(20, 0, 0, 0))
                Using g2 = RoundedRectPathSide(hr, r2, False)
                    g.FillPath(br, g2)
                End Using
            End Using
        End If

        ' ── Tynd adskillelseslinje ──
        Using divP As New Pen(Color.FromArgb(180, 180, 180), 1)
            ' The divider is inset 4px from the top and bottom so it does not touch the outline.
            g.DrawLine(divP, toggleW, 4, toggleW, h - 4)
        End Using

        ' ═════════════════════════════
        ' LEFT: Switch + "Alle" label
        ' ═════════════════════════════
        Dim switchX As Single = lp,
        switchY As Single = (h - SwitchH) / 2

        ' Track
        Dim switchRect As New RectangleF(switchX, switchY, SwitchW, SwitchH)
        ' Equals SwitchH / 2, so the track ends are semicircles.
        Dim switchR As Single = 7 ' fuldt rund
        Dim trackC As Color = If(_isToggled, _accentColor, Color.FromArgb(190, 190, 190))
        Using sp = RoundedRectPath(switchRect, switchR)
            Using sb As New SolidBrush(trackC) : g.FillPath(sb, sp) : End Using
        End Using

        ' Dot
        Dim dotPadX As Single = 2.0F,
        dotX As Single = If(_isToggled,
            switchX + SwitchW - SwitchDot - dotPadX,
            switchX + dotPadX),
        dotY As Single = switchY + dotPadX
        Using db As New SolidBrush(Color.White)
            g.FillEllipse(db, dotX, dotY, SwitchDot, SwitchDot)
        End Using

        ' "Alle" label
        Dim labelX As Single = switchX + SwitchW + 4,
        labelC As Color = If(_isToggled, _accentColor, Color.FromArgb(120, 120, 120))
        Using lb As New SolidBrush(labelC)
            Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center}
            ' With LineAlignment Center, the y value h / 2 is the vertical middle of the text
            ' rather than its top.
            g.DrawString("Alle", LabelFont, lb, labelX, h / 2, sf)
            sf.Dispose()
        End Using

        ' ═════════════════════════════
        ' RIGHT: Action-tekst + pil
        ' ═════════════════════════════
        Dim actText As String = Me._actionText,
        actionC As Color = If(_isToggled, _accentColor, Color.FromArgb(60, 60, 60))

        ' Pil (chevron)
        Dim arrowSz As Single = 5,
        arrowX As Single = w - lp - arrowSz,
        arrowY As Single = h / 2
        Using ap As New Pen(actionC, 1.5F)
            ap.StartCap = LineCap.Round : ap.EndCap = LineCap.Round
            g.DrawLine(ap, arrowX, arrowY - arrowSz / 2, arrowX + arrowSz / 2, arrowY)
            g.DrawLine(ap, arrowX + arrowSz / 2, arrowY, arrowX, arrowY + arrowSz / 2)
        End Using

        ' Action-tekst (fed)
        Dim actionRectText As New RectangleF(toggleW + lp, 0,
        w - toggleW - lp * 2 - arrowSz - 2, h)
        Using ab As New SolidBrush(actionC)
            Dim sf2 As New StringFormat() With
        {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            g.DrawString(actText, ActionFont, ab, actionRectText, sf2)
            sf2.Dispose()
        End Using
    End Sub

    ' ── Hjælpere til pille-paths og tekstmåling ──
    Private Function MeasureText(g As Graphics, text As String, f As Font) As Single
        Return g.MeasureString(text, f).Width
    End Function
    Private Function RoundedRectPath(rect As RectangleF, radius As Single) As GraphicsPath
        ' Each arc spans a 2·radius square in a corner, and CloseFigure adds the straight edges
        ' between them; with radius h/2 the result is a stadium shape.
        Dim p As New GraphicsPath() : Dim d = radius * 2
        p.AddArc(rect.X, rect.Y, d, d, 180, 90)
        p.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
        p.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
        p.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90) : p.CloseFigure() : Return p
    End Function
    Private Function RoundedRectPathSide(rect As RectangleF, radius As Single, isLeft As Boolean) As GraphicsPath
        Dim p As New GraphicsPath() : Dim d = radius * 2
        If isLeft Then
            p.AddArc(rect.X, rect.Y, d, d, 180, 90)
            ' Left variant: the top-left arc, a straight right edge, then the bottom-left arc,
            ' with CloseFigure adding the top and bottom edges.
            p.AddLine(rect.Right, rect.Y, rect.Right, rect.Bottom)
            p.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90)
        Else
            ' Right variant: a straight top edge into the two right-hand arcs, then a straight
            ' left edge back to the start.
            p.AddLine(rect.X, rect.Y, rect.Right - d, rect.Y)
            p.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
            p.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
            p.AddLine(rect.X, rect.Bottom, rect.X, rect.Y)
        End If
        p.CloseFigure() : Return p
    End Function

    ' ── Mouse over/out ──
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim wasT = _toggleHovered,
        wasA = _actionHovered
        ' Hover is recomputed on every move, but the control repaints only when one of the zones
        ' changes state.
        _toggleHovered = toggleRect.Contains(e.Location)
        _actionHovered = actionRect.Contains(e.Location)
        If wasT <> _toggleHovered OrElse wasA <> _actionHovered Then Invalidate()
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' Clears both flags when the pointer leaves, so no shade stays visible.
        If _toggleHovered OrElse _actionHovered Then
            _toggleHovered = False : _actionHovered = False : Invalidate()
        End If
    End Sub

    ' ── Mouse down / up ──
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Records which zone was under the pointer at press time.
        _togglePressed = _toggleHovered
        _actionPressed = _actionHovered
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' A click counts only if the pointer is pressed and released in the same zone; pressing
        ' and then dragging out cancels it.
        If _togglePressed AndAlso _toggleHovered Then
            ' Writes the field directly instead of using IsToggled, so this line raises the event
            ' itself.
            _isToggled = Not _isToggled : Invalidate() : RaiseEvent ToggleChanged(Me, EventArgs.Empty)
        End If
        If _actionPressed AndAlso _actionHovered Then RaiseEvent ActionClicked(Me, EventArgs.Empty)
        ' Resets the press state so a later release without a press triggers nothing.
        _togglePressed = False : _actionPressed = False
    End Sub

End Class

''' <summary>
''' Moderne pille-formet progressbar:
''' Minimum/Maximum-skalering, valgfri statustekst (override af standard %),
''' og accent-fyld med gradient.
''' </summary>
Public Class ModernProgressBar
    Inherits ProgressBar
    ' ── Farveegenskab ──
    Private _accentColor As Color = VagtplanColors.PillBlue
    ''' <summary>
    ''' Changing the colour repaints at once; Value changes are picked up in WndProc instead.
    ''' </summary>
    Public Property AccentColor As Color
        Get
            Return _accentColor
        End Get
        Set(v As Color)
            _accentColor = v
            Invalidate()
        End Set
    End Property
    ' ── Status-tekst (vises i stedet for % hvis sat) ──
    Private _statusText As String = ""
    ''' <summary>
    ''' When non-empty, StatusText replaces the percentage, but it is still shown only while the
    ''' percentage is above 0.
    ''' </summary>
    Public Property StatusText As String
        Get
            Return _statusText
        End Get
        Set(v As String)
            _statusText = v
            Invalidate()
        End Set
    End Property
    ' ── Tracker sidste værdi for at detektere ændringer ──
    Private _lastValue As Integer = -1
    Public Sub New()
        MyBase.New()
        ' UserPaint makes OnPaint paint the whole bar in place of the native ProgressBar drawing.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or
             ControlStyles.AllPaintingInWmPaint Or
             ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        ' ── Baggrund (altid gråtoner for kontrast) ──
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.Clear(BackColor)
        ' The track fills the whole control with a radius of half the height; the outline is drawn
        ' later on the same shape.
        Dim w As Single = Width - 1, h As Single = Height - 1
        Dim br As Single = h / 2.0F ' bar radius (pill)
        Dim barRect As New RectangleF(0, 0, w, h)
        Using rpB = PillPath(barRect, br)
            Using gbB As New SolidBrush(Color.FromArgb(230, 230, 230))
                g.FillPath(gbB, rpB)
            End Using
        End Using
        ' ── Fyld (accent, gradient for volume) ──
        Dim range As Integer = Maximum - Minimum
        ' No fill when Minimum equals Maximum (range 0), which also avoids dividing by zero, or
        ' when Value is at Minimum.
        If range > 0 AndAlso Value > Minimum Then
            ' For example Minimum 0, Maximum 200 and Value 50 give 0.25; with w = 199 the fill is
            ' 49.75px.
            Dim pct As Single = CType(Value - Minimum, Single) / CType(range, Single)
            Dim fillW As Single = w * pct
            ' Minimum bredde sikrer at bar altid ser "pill-formet"
            If fillW < h Then fillW = h
            Dim fillRect As New RectangleF(0, 0, fillW, h)
            Using rpF = PillPath(fillRect, br)
                ' Gradient: accent -> lysere accent (volumen)
                Dim startC As Color = _accentColor
                Dim endC As Color = ControlPaint.Light(_accentColor, 0.3F)
                ' A vertical gradient: the plain accent at the top shading to a lighter accent at
                ' the bottom.
                Using gbF As New LinearGradientBrush(fillRect, startC, endC, LinearGradientMode.Vertical)
                    g.FillPath(gbF, rpF)
                End Using
            End Using
        End If
        ' ── Status-tekst ──
        If range > 0 Then
            ' Uses the same fraction as the fill, rounded by CInt, so 0.25 shows "25%".
            Dim pctVal As Integer = CInt((Value - Minimum) / CType(range, Single) * 100)
            ' At 0% no text is drawn, not even StatusText.
            If pctVal > 0 Then
                ' Brug StatusText hvis sat, ellers Value-procent
                Dim showText As String = If(Not String.IsNullOrEmpty(_statusText), _statusText,
                                    pctVal & "%")
                ' This font is created and disposed on every paint, unlike the shared fonts of the
                ' other two controls.
                Using fontB As New Font("Segoe UI", 8.5F, FontStyle.Bold)
                    Dim sz As SizeF = g.MeasureString(showText, fontB)
                    Dim tx As Single = (w - sz.Width) / 2
                    Dim ty As Single = (h - sz.Height) / 2
                    ' Tekst-farve: hvid på mættet baggrund, mørk på lys
                    Dim tc As Color = If(pctVal > 45,
                                     Color.White, Color.FromArgb(80, 80, 80))
                    Using tbr As New SolidBrush(tc)
                        g.DrawString(showText, fontB, tbr, tx, ty)
                    End Using
                End Using
            End If
        End If
        ' ── Pille-omrids ──
        Using rpB = PillPath(barRect, br)
            Using bP As New Pen(Color.FromArgb(200, 200, 200), 0.5F)
                g.DrawPath(bP, rpB)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' After the base class handles any message, this compares Value with the cached value and
    ''' invalidates only when it differs.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' Genmal kun ved egentlig ændring (undgår unødig flash)
        If Value <> _lastValue Then
            _lastValue = Value
            Invalidate()
        End If
    End Sub

    Private Function PillPath(rect As RectangleF, radius As Single) As GraphicsPath
        Dim p As New GraphicsPath()
        ' The diameter is twice the radius; with the radius at h/2 the arcs meet to form
        ' semicircular ends.
        Dim d As Single = radius * 2
        p.AddArc(rect.X, rect.Y, d, d, 180, 90)
        p.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
        p.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
        p.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90)
        p.CloseFigure()
        Return p
    End Function
End Class
