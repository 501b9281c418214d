' Paints a pill-shaped button whose fill and foreground colours follow a fixed priority of states:
' disabled, then active, then pressed, then hovered, then idle. The mouse overrides only set the
' hover and pressed flags and invalidate, and OnPaint derives the colours from those flags and the
' public properties on each repaint. Content is drawn in one of three layouts: a refresh symbol
' made of two arcs with arrowheads, an icon followed by small Text when Text is non-empty, or the
' icon centred alone. Click is suppressed while IsDisabled is True, but the other mouse events
' still reach the base class.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms

''' <summary>
''' Lille ikon-knap i pill-stil, egnet til stemningsrapportens datavælger.
''' Viser et emoji/symbol centreret i en pille. Har hover-, pressed- og disabled-tilstande.
''' Kan også tegne mini-tekst ved siden af ikonet (label som Text).
''' </summary>
Public Class PillIconButton
    Inherits Control

    Private _iconText As String = ""
    Private _accentColor As Color = VagtplanColors.PillBlue
    Private _isHovered As Boolean = False
    Private _isPressed As Boolean = False
    Private _isDisabled As Boolean = False
    Private _isActive As Boolean = False
    ''' <summary>
    ''' Changes the pressed, hover and idle colours, and in the icon-only layout it switches the
    ''' font to Me.Font and the base y offset from -1 to +1.
    ''' </summary>
    Private _useAccentText As Boolean = False
    Private _iconOffsetY As Single = 0.0F  ' Justerbar Y-offset i pixels (positiv = ned)
    Private _drawRefreshIcon As Boolean = False  ' Tegn refresh-ikon i stedet for ikon/tekst

    ' --- Properties ---

    Public Property IconText As String
        Get
            Return _iconText
        End Get
        Set(ByVal value As String)
            _iconText = value
            Me.Invalidate()
        End Set
    End Property

    Public Property AccentColor As Color
        Get
            Return _accentColor
        End Get
        Set(ByVal value As Color)
            _accentColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Separate from Control.Enabled: the control still receives mouse input, and only OnPaint,
    ''' OnMouseDown and OnClick check this flag.
    ''' </summary>
    Public Property IsDisabled As Boolean
        Get
            Return _isDisabled
        End Get
        Set(ByVal value As Boolean)
            _isDisabled = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When True, the pill is filled with the accent colour and uses PillActiveText, and this wins
    ''' over the pressed and hover colours of the inactive states.
    ''' </summary>
    Public Property IsActive As Boolean
        Get
            Return _isActive
        End Get
        Set(ByVal value As Boolean)
            _isActive = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Når True tegnes accent-farver som tekst ved inactive state,
    ''' egnet til ikoner på lyst baggrund (f.eks. Nav-bar dag-ikon).
    ''' </summary>
    Public Property UseAccentText As Boolean
        Get
            Return _useAccentText
        End Get
        Set(ByVal value As Boolean)
            _useAccentText = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>Vertikal ikon-offset i pixels. Positiv værdi = ikonet tegnes lidt nedad.</summary>
    Public Property IconOffsetY As Single
        Get
            Return _iconOffsetY
        End Get
        Set(ByVal value As Single)
            _iconOffsetY = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>Når True tegnes et refresh-ikon i stedet for ikon og tekst.</summary>
    Public Property DrawRefreshIcon As Boolean
        Get
            Return _drawRefreshIcon
        End Get
        Set(ByVal value As Boolean)
            _drawRefreshIcon = value
            Me.Invalidate()
        End Set
    End Property

    ' --- Designer-venlig default-font ---
    Private Shared ReadOnly IconFont As New Font("Segoe UI", 11)
    ''' <summary>
    ''' Used only for Text in the icon-plus-label layout; Me.Font, set in the constructor, is used
    ''' only by the icon-only layout when UseAccentText is True.
    ''' </summary>
    Private Shared ReadOnly LabelFont As New Font("Segoe UI", 7.5)

    Public Sub New()
        Me.SetStyle(
            ControlStyles.UserPaint Or
            ControlStyles.ResizeRedraw Or
            ControlStyles.AllPaintingInWmPaint Or
            ControlStyles.OptimizedDoubleBuffer, True)
        Me.BackColor = VagtplanColors.PageBg
        Me.Font = New Font("Segoe UI", 8.5!)
        ' With the default height of 28, OnPaint gives a corner radius of 14, so the ends become
        ' full semicircles.
        Me.Size = New Size(60, 28)
        Me.Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True
        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False
        ' Pressed is cleared here as well, so the pill does not stay shaded after the pointer
        ' leaves.
        _isPressed = False
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' A disabled button never enters the pressed state, so it shows no pressed shade.
        If Not _isDisabled Then
            _isPressed = True
            Me.Invalidate()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        _isPressed = False
        Me.Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        ' Skipping MyBase.OnClick means Click handlers never run while the button is disabled.
        If Not _isDisabled Then
            MyBase.OnClick(e)
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(Me.BackColor)

        ' Using Width - 1 and Height - 1 keeps the antialiased edge inside the client area.
        Dim r As New RectangleF(0, 0, Me.Width - 1, Me.Height - 1)
        Dim radius As Single = Me.Height / 2.0F

        ' --- Baggrund & tekstfarve per tilstand ---
        Dim bgColor As Color
        Dim textColor As Color

        If _isDisabled Then
            bgColor = VagtplanColors.PillInactiveBg
            ' An alpha of 120 out of 255 draws the inactive text at roughly half strength.
            textColor = Color.FromArgb(120, VagtplanColors.PillInactiveText)
        ElseIf _isActive Then
            bgColor = _accentColor
            textColor = VagtplanColors.PillActiveText
            If _isHovered Then
                ' Hover lightening and press darkening can both apply, with the press applied on
                ' top of the lightened colour.
                bgColor = ControlPaint.Light(bgColor, 0.08F)
            End If
            If _isPressed Then
                bgColor = ControlPaint.Dark(bgColor, 0.05F)
            End If
        ElseIf _isPressed Then
            ' With UseAccentText the background comes from the palette and the foreground is a
            ' darkened accent; otherwise the accent itself is darkened and the foreground is
            ' white.
            bgColor = If(_useAccentText, VagtplanColors.PillPressedBg, ControlPaint.Dark(_accentColor, 0.05F))
            textColor = If(_useAccentText, ControlPaint.Dark(_accentColor, 0.1F), Color.White)
        ElseIf _isHovered Then
            bgColor = If(_useAccentText, VagtplanColors.PillHoverBg, ControlPaint.Light(_accentColor, 0.15F))
            textColor = If(_useAccentText, _accentColor, Color.White)
        Else
            bgColor = VagtplanColors.PillInactiveBg
            textColor = If(_useAccentText, _accentColor, VagtplanColors.PillInactiveText)
        End If

        ' Tegn pille-form
        Using path = VagtplanColors.RoundedRectPath(r, radius)
            Using brush As New SolidBrush(bgColor)
                g.FillPath(brush, path)
            End Using

        End Using

        ' === REFRESH-TILSTAND: Tegn refresh-ikon ===
        If _drawRefreshIcon Then
            Dim cx As Single = (Me.Width - 1) / 2.0F
            Dim cy As Single = (Me.Height - 1) / 2.0F
            ' Example: for a 60 by 28 button, Min gives 28, so (28 - 1) / 2 * 0.55 = 7.425 pixels.
            Dim radius2 As Single = (Math.Min(Me.Width, Me.Height) - 1) / 2.0F * 0.55F
            Dim lineWidth As Single = 2.2F
            Dim arcSweep As Single = 140.0F
            ' With a 140-degree sweep, the two arcs cover 280 degrees, leaving two 40-degree gaps.
            Dim gapDeg As Single = (360.0F - arcSweep * 2) / 2.0F

            ' Startvinkler for de to buer
            Dim arrowAngleDeg As Single = 180.0F + gapDeg / 2.0F
            Dim arcStartDeg As Single = gapDeg / 2.0F
            ' Tegn to arc-segmenter
            Using pen As New Pen(textColor, lineWidth)
                pen.StartCap = LineCap.Round
                pen.EndCap = LineCap.Round
                g.DrawArc(pen, cx - radius2, cy - radius2, radius2 * 2, radius2 * 2, arrowAngleDeg, arcSweep)
                g.DrawArc(pen, cx - radius2, cy - radius2, radius2 * 2, radius2 * 2, arcStartDeg, arcSweep)
            End Using

            ' To pile-hoveder (trekanter) ved buernes ender
            Dim armLen As Single = radius2 * 0.5F
            ' The arrowheads sit at each arc's end angle, 340 and 160 degrees, so both point in
            ' the direction of the clockwise sweep.
            For Each arrowCenterDeg As Single In {arrowAngleDeg + arcSweep, arcStartDeg + arcSweep}
                Dim arcEndRad As Double = arrowCenterDeg * Math.PI / 180.0
                Dim tipX As Single = cx + radius2 * CSng(Math.Cos(arcEndRad))
                Dim tipY As Single = cy + radius2 * CSng(Math.Sin(arcEndRad))
                ' Langs cirklen: tangent = vinkel + 90°
                Dim tangentRad As Double = arcEndRad + Math.PI / 2.0
                ' Bagudrettede arme, spredt til hver side
                Dim outRad2 As Double = tangentRad + Math.PI + 0.6
                Dim outRad3 As Double = tangentRad + Math.PI - 0.6
                ' Tre punkter: spids og to arme
                Dim pt1 As PointF = New PointF(tipX + armLen * 1.1F * CSng(Math.Cos(tangentRad)), tipY + armLen * 1.1F * CSng(Math.Sin(tangentRad)))
                Dim pt2 As PointF = New PointF(tipX + armLen * CSng(Math.Cos(outRad2)), tipY + armLen * CSng(Math.Sin(outRad2)))
                Dim pt3 As PointF = New PointF(tipX + armLen * CSng(Math.Cos(outRad3)), tipY + armLen * CSng(Math.Sin(outRad3)))
                Dim arrowPts(2) As PointF
                arrowPts(0) = pt1 : arrowPts(1) = pt2 : arrowPts(2) = pt3
                Using brush As New SolidBrush(textColor)
                    g.FillPolygon(brush, arrowPts)
                End Using
            Next
            ' Returns early so the icon and label are not drawn over the refresh symbol.
            Return
        End If

        ' === NORMAL TILSTAND: Afgør ikon vs. label ===
        Dim hasLabel As Boolean = Not String.IsNullOrEmpty(Me.Text)

        ' Mål det faktiske ikon-bredde for layout
        Dim iconSize = g.MeasureString(_iconText, IconFont)
        Dim iconW As Single = iconSize.Width

        If hasLabel Then
            ' --- Ikon + ministekst side om side ---
            Dim labelSize = g.MeasureString(Me.Text, LabelFont)
            Dim labelW As Single = labelSize.Width
            Dim gap As Single = 2.0F

            Dim totalW As Single = iconW + labelW + gap
            ' Centres the icon and label as one group: for example, an icon width of 20, a label
            ' width of 24 and a gap of 2 give a total of 46, so in a 60-pixel button startX = 7.
            Dim startX As Single = (Me.Width - totalW) / 2.0F
            Dim startY As Single = 0

            Using textBrush As New SolidBrush(textColor)
                Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center}

                ' Ikon
                Dim iconRack As New RectangleF(startX, startY - 1, iconW + 2, Me.Height)
                g.DrawString(_iconText, IconFont, textBrush, iconRack, sf)

                ' Label
                Dim labelRack As New RectangleF(startX + iconW + 1, startY + 1, Me.Width - startX - iconW, Me.Height)
                g.DrawString(Me.Text, LabelFont, textBrush, labelRack, sf)

                sf.Dispose()
            End Using
        Else
            ' --- Kun ikon, centreret ---
            Dim drawFont As Font = If(_useAccentText, Me.Font, IconFont)
            ' With UseAccentText False and an offset of 0, the icon is drawn 1 pixel above centre;
            ' IconOffsetY is added on top of the base offset of -1 or +1.
            Dim iconPosY As Single = If(_useAccentText, 1, -1) + _iconOffsetY
            Using textBrush As New SolidBrush(textColor)
                Dim sf As New StringFormat() With {
                    .Alignment = StringAlignment.Center,
                    .LineAlignment = StringAlignment.Center}
                Dim textRect As New RectangleF(0, iconPosY, Me.Width, Me.Height)
                g.DrawString(_iconText, drawFont, textBrush, textRect, sf)
                sf.Dispose()
            End Using
        End If
    End Sub

End Class
