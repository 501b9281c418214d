' Combines a TextBox that accepts only digits with painted parts: a label, up and down steppers,
' an Md toggle and an Opdater button, all on one pill background. OnPaint both draws and lays out.
' It recomputes the hit rectangles from the TextBox position and Height, and the mouse handlers
' test against whatever the last paint stored. OnMouseMove turns those rectangles into hover
' flags. OnMouseDown steps the value or arms a press, and OnMouseUp completes the press only while
' the pointer is still over that part. Every path that writes the value clamps it to
' Minimum..Maximum. ApplyClicked fires on Enter or an Opdater click, and MdToggled fires after
' month mode flips.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Pill-shaped numeric input with ▲▼ stepper buttons and Md month toggle.
''' Compact design: ~188px wide, minimal white inset area.
''' </summary>
Public Class PillNumericInput
    Inherits UserControl

    ' ── Designer properties ──────────────────────────────────────────────────
    Private _labelText As String = "Uger"
    ''' <summary>
    ''' Starts at 4, inside the default range 1..14. The Minimum and Maximum setters only store the
    ''' bound, so a new range is applied the next time Value, ApplyValue or StepValue writes a
    ''' value.
    ''' </summary>
    Private _value As Integer = 4
    Private _minimum As Integer = 1
    Private _maximum As Integer = 14
    Private _activeColor As Color = VagtplanColors.PillTeal
    Private _isHovered As Boolean = False
    Private _isMonthMode As Boolean = False

    ' ── Child controls ───────────────────────────────────────────────────────
    Private txtValue As New TextBox()

    ' ── Button hit zones (computed in OnPaint) ───────────────────────────────
    Private btnRect As RectangleF
    ''' <summary>
    ''' These stay zero-sized until the first paint, and Contains on a zero-sized rectangle is
    ''' False, so clicks before any paint hit nothing. In month mode OnPaint sets upRect and
    ''' downRect to Empty.
    ''' </summary>
    Private upRect As RectangleF
    Private downRect As RectangleF
    Private mdRect As RectangleF

    ' ── Hover / press state ──────────────────────────────────────────────────
    Private _btnHovered As Boolean = False
    ''' <summary>
    ''' Hover flags are recomputed on every mouse move. Press flags are armed only in OnMouseDown
    ''' and are cleared on every mouse up and on leave.
    ''' </summary>
    Private _btnPressed As Boolean = False
    Private _upHovered As Boolean = False
    Private _downHovered As Boolean = False
    Private _mdHovered As Boolean = False
    Private _mdPressed As Boolean = False

    ' ── Fonts ────────────────────────────────────────────────────────────────
    Private Shared ReadOnly LabelFont As New Font("Segoe UI", 8)
    ''' <summary>
    ''' Shared fonts are created once and used by every instance of the control.
    ''' </summary>
    Private Shared ReadOnly BtnFont As New Font("Segoe UI", 8, FontStyle.Bold)
    Private Shared ReadOnly ArrowFont As New Font("Segoe UI", 6)
    Private Shared ReadOnly MdFont As New Font("Segoe UI", 7, FontStyle.Bold)

    ' ── Events ───────────────────────────────────────────────────────────────
    Public Event ApplyClicked As EventHandler
    Public Event MdToggled As EventHandler

    ' ── Public properties ────────────────────────────────────────────────────
    <Category("Behavior"), DefaultValue(4)>
    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(v As Integer)
            ' Out-of-range input is clamped, not rejected: with the defaults, Value = 20 stores 14
            ' and Value = 0 stores 1. Setting Value raises no event.
            v = Math.Max(_minimum, Math.Min(_maximum, v))
            If _value <> v Then
                _value = v
                ' The TextBox is rewritten only when the number changes, so unapplied digits typed
                ' in the box survive an assignment of the current value.
                txtValue.Text = _value.ToString()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Behavior"), DefaultValue(1)>
    Public Property Minimum As Integer
        Get
            Return _minimum
        End Get
        Set(v As Integer)
            _minimum = v
        End Set
    End Property

    <Category("Behavior"), DefaultValue(14)>
    Public Property Maximum As Integer
        Get
            Return _maximum
        End Get
        Set(v As Integer)
            _maximum = v
        End Set
    End Property

    <Category("Appearance"), DefaultValue("Uger")>
    Public Property LabelText As String
        Get
            Return _labelText
        End Get
        Set(v As String)
            _labelText = v
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property ActiveColor As Color
        Get
            Return _activeColor
        End Get
        Set(v As Color)
            _activeColor = v
            Invalidate()
        End Set
    End Property

    ''' <summary>When True, the pill shows "Md:" label and hides the number input.</summary>
    <Category("Appearance"), DefaultValue(False)>
    Public Property IsMonthMode As Boolean
        Get
            Return _isMonthMode
        End Get
        Set(v As Boolean)
            ' The TextBox is hidden and the width changed before the synchronous Refresh, so that
            ' paint already places Md and Opdater at their month-mode positions. The stored number
            ' is kept while in month mode.
            If _isMonthMode <> v Then
                _isMonthMode = v
                txtValue.Visible = Not v
                AutoSizePill()
                Refresh()
            End If
        End Set
    End Property

    ' ── Constructor ──────────────────────────────────────────────────────────
    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw, True)
        ' AutoSizePill replaces this width at the end of the constructor, so only the height of 28
        ' remains. The TextBox at y 6, 16 tall, then sits inside the white inset that OnPaint
        ' draws from y 4 to Height-4.
        Size = New Size(160, 28)
        BackColor = VagtplanColors.PageBg

        ' Style the value TextBox — compact
        txtValue.BorderStyle = BorderStyle.None
        txtValue.BackColor = Color.White
        txtValue.ForeColor = VagtplanColors.TextPrimary
        txtValue.Font = New Font("Segoe UI", 8.5)
        txtValue.TextAlign = HorizontalAlignment.Center
        txtValue.Text = _value.ToString()
        txtValue.Size = New Size(24, 16)
        ' The inset, arrows, Md and Opdater are all placed from the TextBox's Left and Width, so
        ' moving or resizing it shifts them together.
        txtValue.Location = New Point(58, 6)

        AddHandler txtValue.KeyPress, AddressOf TxtValue_KeyPress
        AddHandler txtValue.KeyDown, AddressOf TxtValue_KeyDown

        Controls.Add(txtValue)
        AutoSizePill()
    End Sub

    ' ── Auto-size pill to fit content ─────────────────────────────────────────
    Private Sub AutoSizePill()
        ' Widths are fixed per mode, not measured. In number mode the TextBox spans x 58..82, the
        ' arrows 86..100, Md 102..128 and Opdater 130..182, which fits in 188. In month mode Md
        ' starts at 60 and Opdater ends at 60+26+2+52 = 140, inside 144.
        If _isMonthMode Then
            Width = 144
        Else
            Width = 188
        End If
    End Sub

    ' ── TextBox handlers ─────────────────────────────────────────────────────
    Private Sub TxtValue_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Only digits and the backspace character reach the box, so a minus sign cannot be typed.
        ' Text that still fails to parse, such as an empty box, is restored by ApplyValue.
        If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ChrW(8) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtValue_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key press keeps the Enter keystroke from reaching the KeyPress
            ' filter and the TextBox.
            e.SuppressKeyPress = True
            ApplyValue()
        End If
    End Sub

    ''' <summary>
    ''' A number that parses is clamped: typing 99 with the defaults stores and shows 14. An empty
    ''' or overflowing entry brings back the last good value. ApplyClicked is raised in both cases,
    ''' even when nothing changed.
    ''' </summary>
    Private Sub ApplyValue()
        Dim v As Integer
        If Integer.TryParse(txtValue.Text, v) Then
            v = Math.Max(_minimum, Math.Min(_maximum, v))
            _value = v
            txtValue.Text = _value.ToString()
        Else
            txtValue.Text = _value.ToString()
        End If
        RaiseEvent ApplyClicked(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs on mouse down, so a step happens on press, not release, and holding the button does not
    ''' repeat it. At a limit the clamp makes the step do nothing: 14 plus 1 stays 14, with no
    ''' repaint and no event.
    ''' </summary>
    Private Sub StepValue(delta As Integer)
        Dim v = _value + delta
        v = Math.Max(_minimum, Math.Min(_maximum, v))
        If _value <> v Then
            _value = v
            txtValue.Text = _value.ToString()
            Invalidate()
        End If
    End Sub

    ' ── Mouse tracking for button hover ──────────────────────────────────────
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    ''' <summary>
    ''' Clearing the press flags here means a later mouse up cannot complete a press that began
    ''' before the pointer left.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False
        _btnHovered = False
        _btnPressed = False
        _upHovered = False
        _downHovered = False
        _mdHovered = False
        _mdPressed = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Dim oldBtn = _btnHovered
        Dim oldUp = _upHovered
        Dim oldDown = _downHovered
        Dim oldMd = _mdHovered

        ' Arrow hover is forced off in month mode, on top of the empty rectangles. Md and Opdater
        ' respond in both modes.
        _btnHovered = btnRect.Contains(e.Location)
        _upHovered = Not _isMonthMode AndAlso upRect.Contains(e.Location)
        _downHovered = Not _isMonthMode AndAlso downRect.Contains(e.Location)
        _mdHovered = mdRect.Contains(e.Location)

        Cursor = If(_btnHovered OrElse _upHovered OrElse _downHovered OrElse _mdHovered,
                    Cursors.Hand, Cursors.Default)

        ' Repaints only when a hover flag flips, so moving within one part costs no paint. The
        ' cursor is still updated on every move.
        If oldBtn <> _btnHovered OrElse oldUp <> _upHovered OrElse
           oldDown <> _downHovered OrElse oldMd <> _mdHovered Then
            Invalidate()
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' At the default height the stored rectangles do not overlap, so at most one of these branches
    ''' reacts to a press.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If _btnHovered Then
            _btnPressed = True
            Invalidate()
        End If
        If _upHovered Then
            StepValue(1)
        End If
        If _downHovered Then
            StepValue(-1)
        End If
        If _mdHovered Then
            _mdPressed = True
            Invalidate()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        If _btnPressed AndAlso _btnHovered Then
            ApplyValue()
        End If
        ' The toggle goes through IsMonthMode, so the resize and repaint finish before MdToggled
        ' is raised and handlers read the new mode. The number is not changed.
        If _mdPressed AndAlso _mdHovered Then
            IsMonthMode = Not IsMonthMode
            RaiseEvent MdToggled(Me, EventArgs.Empty)
        End If
        ' Press flags are cleared on every release, even one outside the pressed part, so the next
        ' press starts fresh.
        _btnPressed = False
        _mdPressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ' ── Painting ─────────────────────────────────────────────────────────────
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        Dim rect = New RectangleF(0, 0, Width - 1, Height - 1)
        Dim cornerRadius = Height / 2.0F
        ' Only hover over the whole control changes the main background. The stepper, Md and
        ' Opdater parts draw their own hover states on top.
        Dim bgColor = If(_isHovered, VagtplanColors.PillHoverBg, VagtplanColors.PillInactiveBg)

        ' ─── Main pill ──────────────────────────────────────────────────────
        Using path = VagtplanColors.RoundedRectPath(rect, cornerRadius)
            Using brush As New SolidBrush(bgColor)
                g.FillPath(brush, path)
            End Using
        End Using

        ' ─── Label (left side) ──────────────────────────────────────────────
        Dim labelDisplayText As String = If(_isMonthMode, "Md:", _labelText)
        ' The label is drawn into a fixed 50-pixel band starting at x 10 and is not measured. In
        ' month mode it reads Md: instead of LabelText.
        Using textBrush As New SolidBrush(VagtplanColors.PillInactiveText)
            Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center}
            g.DrawString(labelDisplayText, LabelFont, textBrush,
                         New RectangleF(10, 0, 50, Height), sf)
            sf.Dispose()
        End Using

        ' ─── Number value area (tight around value) ────────────────────────
        Dim valueAreaX As Single = 60

        ' In month mode no inset or arrows are drawn, and valueAreaX stays 60, so Md moves left to
        ' where the inset was.
        If Not _isMonthMode Then
            ' ─── White inset for value ──────────────────────────────────────
            Using valuePath = VagtplanColors.RoundedRectPath(
                New RectangleF(txtValue.Left - 2, 4, txtValue.Width + 4, Height - 8), 3)
                Using brush As New SolidBrush(Color.White)
                    g.FillPath(brush, valuePath)
                End Using
                Using pen As New Pen(VagtplanColors.BorderColor, 0.5F)
                    g.DrawPath(pen, valuePath)
                End Using
            End Using

            ' ─── ▲▼ arrows — tight next to value, gray ──────────────────────
            Dim arrowAreaX As Single = txtValue.Left + txtValue.Width + 4
            Dim arrowAreaW As Single = 14

            ' Each arrow zone is half the height minus one: at Height 28 the up zone spans y 1..14
            ' and the down zone y 14..27, both 14 pixels wide from x 86.
            upRect = New RectangleF(arrowAreaX, 1, arrowAreaW, CSng(Height / 2 - 1))
            downRect = New RectangleF(arrowAreaX, CSng(Height / 2), arrowAreaW, CSng(Height / 2 - 1))

            Dim upColor = If(_upHovered, VagtplanColors.TextPrimary, VagtplanColors.TextSecondary)
            Dim downColor = If(_downHovered, VagtplanColors.TextPrimary, VagtplanColors.TextSecondary)

            ' Draw ▲ (centered in upper half)
            Dim ax As Single = arrowAreaX + arrowAreaW / 2
            ' Triangles are 7 pixels wide and tall, centred on the quarter and three-quarter
            ' heights. At Height 28 the up triangle spans y 3.5..10.5 and the down one y
            ' 17.5..24.5, around x 93.
            Dim ay As Single = Height / 4.0F
            Dim tri As Single = 3.5F
            Dim triUp = New PointF() {
                New PointF(ax, ay - tri),
                New PointF(ax + tri, ay + tri),
                New PointF(ax - tri, ay + tri)
            }
            Using brush As New SolidBrush(upColor)
                g.FillPolygon(brush, triUp)
            End Using

            ' Draw ▼ (centered in lower half)
            Dim dy As Single = Height * 3.0F / 4.0F
            Dim triDown = New PointF() {
                New PointF(ax, dy + tri),
                New PointF(ax + tri, dy - tri),
                New PointF(ax - tri, dy - tri)
            }
            Using brush As New SolidBrush(downColor)
                g.FillPolygon(brush, triDown)
            End Using

            ' Md button starts after arrows
            valueAreaX = arrowAreaX + arrowAreaW + 2
        Else
            upRect = RectangleF.Empty
            downRect = RectangleF.Empty
        End If

        ' ─── Md toggle button ───────────────────────────────────────────────
        Dim mdWidth As Single = 26
        ' Md is filled purple with white text only in month mode, so its colour shows the current
        ' mode.
        mdRect = New RectangleF(valueAreaX, 4, mdWidth, Height - 8)
        Dim mdBgColor As Color
        If _isMonthMode Then
            mdBgColor = If(_mdHovered,
                           ControlPaint.Light(VagtplanColors.PillPurple, 0.1F),
                           VagtplanColors.PillPurple)
        Else
            mdBgColor = If(_mdHovered, VagtplanColors.PillHoverBg, VagtplanColors.PillInactiveBg)
        End If
        Using mdPath = VagtplanColors.RoundedRectPath(mdRect, 3)
            Using brush As New SolidBrush(mdBgColor)
                g.FillPath(brush, mdPath)
            End Using
        End Using
        Dim mdTextColor = If(_isMonthMode, Color.White, VagtplanColors.PillInactiveText)
        Using textBrush As New SolidBrush(mdTextColor)
            Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center,
                                                .LineAlignment = StringAlignment.Center}
            g.DrawString("Md", MdFont, textBrush,
                         New RectangleF(mdRect.X, mdRect.Y + 2, mdRect.Width, mdRect.Height), sf)
            sf.Dispose()
        End Using

        ' ─── Opdater action button ──────────────────────────────────────────
        Dim updWidth As Single = 52
        Dim updX As Single = valueAreaX + mdWidth + 2
        ' Opdater is inset 3 pixels at the top and 2 at the bottom, giving a height of 23 at
        ' Height 28. Its corner radius (Height-6)/2 = 11 is just under half of that, so the ends
        ' are nearly round.
        btnRect = New RectangleF(updX, 3, updWidth, Height - 5)

        Dim updBgColor As Color
        ' Pressed wins over hovered. All three colours come from ActiveColor, so changing it
        ' recolours every state.
        If _btnPressed Then
            updBgColor = ControlPaint.Dark(_activeColor, 0.1F)
        ElseIf _btnHovered Then
            updBgColor = ControlPaint.Light(_activeColor, 0.15F)
        Else
            updBgColor = _activeColor
        End If

        Using updPath = VagtplanColors.RoundedRectPath(btnRect, (Height - 6) / 2.0F)
            Using brush As New SolidBrush(updBgColor)
                g.FillPath(brush, updPath)
            End Using
        End Using
        ' The text is moved down one pixel, as the Md text is moved down two.
        Dim opdaterText = New RectangleF(btnRect.X, btnRect.Y + 1, btnRect.Width, btnRect.Height)
        Using textBrush As New SolidBrush(Color.White)
            Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center,
                                                .LineAlignment = StringAlignment.Center,
                                                .FormatFlags = StringFormatFlags.NoWrap}
            g.DrawString("Opdater", BtnFont, textBrush, opdaterText, sf)
            sf.Dispose()
        End Using
    End Sub

End Class
