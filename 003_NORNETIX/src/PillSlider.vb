' A WinForms control that paints a rounded pill containing a caption, a horizontal track with a
' thumb, the current integer value and, optionally, a small toggle button. Mouse handlers turn the
' pointer's X into a value through ValueFromX, which uses the same TrackRect geometry that
' painting and ThumbX use, so clicks land where the thumb is drawn. The toggle's hit area,
' toggleRect, is computed only inside OnPaint, so toggle hit-testing relies on an earlier paint. A
' press and release on the toggle flips IsToggleActive, which hides the thumb, dims the track and
' value, and stops slider clicks.
Imports System.Drawing.Text

''' <summary>
''' Custom zoom slider control with "pill-in-pill" design.
''' Left section: "Zoom" label.
''' Right section: mini slider track with numeric value.
''' When HasToggle is True, shows a toggle button on the right side.
''' When IsToggleActive is True, the thumb hides, the track dims and the toggle button shows as active.
''' </summary>
Public Class PillSlider
    Inherits Control

#Region "Fields"

    ''' <summary>
    ''' The default 7 lies inside the default range 3..12.
    ''' </summary>
    Private _value As Integer = 7
    Private _minimum As Integer = 3
    Private _maximum As Integer = 12
    Private _labelText As String = "Zoom"
    Private _activeColor As Color = VagtplanColors.PillBlue
    Private _isHovered As Boolean = False
    Private _isDragging As Boolean = False

    ''' <summary>
    ''' Optional toggle button on the right side.
    ''' When set, the slider renders a toggle button to the right of the number.
    ''' </summary>
    Private _hasToggle As Boolean = False
    Private _isToggleActive As Boolean = False
    Private _toggleText As String = "TB"
    ''' <summary>
    ''' Set only in OnPaint. A zero-size rectangle contains no point, so the toggle cannot be hit
    ''' before the first paint or when HasToggle is False.
    ''' </summary>
    Private toggleRect As RectangleF
    Private _toggleHovered As Boolean = False
    Private _togglePressed As Boolean = False

    Public Event ValueChanged As EventHandler
    Public Event ToggleChanged As EventHandler

    ''' <summary>
    ''' These fonts are shared by every instance, so no instance may dispose them.
    ''' </summary>
    Private Shared ReadOnly LabelFont As New Font("Segoe UI", 8.0F)
    Private Shared ReadOnly ValueFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)
    Private Shared ReadOnly ToggleFont As New Font("Segoe UI", 7.0F, FontStyle.Bold)

#End Region

#Region "Properties"

    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(v As Integer)
            ' Clamps to Minimum..Maximum. With the defaults, assigning 20 stores 12, and assigning
            ' 12 again raises nothing.
            v = Math.Max(_minimum, Math.Min(_maximum, v))
            If _value <> v Then
                _value = v
                ' The event fires before the repaint is queued, and handlers already read the new
                ' value.
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
                Invalidate()
            End If
        End Set
    End Property

    Public Property Minimum As Integer
        Get
            Return _minimum
        End Get
        Set(v As Integer)
            ' The current value is not re-clamped here. The next Value assignment clamps it.
            _minimum = v
            Invalidate()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return _maximum
        End Get
        Set(v As Integer)
            _maximum = v
            Invalidate()
        End Set
    End Property

    Public Property LabelText As String
        Get
            Return _labelText
        End Get
        Set(v As String)
            _labelText = v
            Invalidate()
        End Set
    End Property

    Public Property ActiveColor As Color
        Get
            Return _activeColor
        End Get
        Set(v As Color)
            _activeColor = v
            Invalidate()
        End Set
    End Property

    ''' <summary>When True, shows a toggle button on the right side.</summary>
    Public Property HasToggle As Boolean
        Get
            Return _hasToggle
        End Get
        Set(v As Boolean)
            _hasToggle = v
            Invalidate()
        End Set
    End Property

    ''' <summary>Toggle active state — hides thumb, highlights the toggle button.</summary>
    Public Property IsToggleActive As Boolean
        Get
            Return _isToggleActive
        End Get
        Set(v As Boolean)
            ' ToggleChanged fires only on a real change, whether set from code or from a toggle
            ' click.
            If _isToggleActive <> v Then
                _isToggleActive = v
                Invalidate()
                RaiseEvent ToggleChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>Text shown on toggle button (e.g. "TB").</summary>
    Public Property ToggleText As String
        Get
            Return _toggleText
        End Get
        Set(v As String)
            _toggleText = v
            Invalidate()
        End Set
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        ' ResizeRedraw is needed because all geometry is derived from Width and Height on every
        ' paint.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint, True)
        BackColor = VagtplanColors.PageBg
        Size = New Size(150, 28)
        Cursor = Cursors.Hand
    End Sub

#End Region

#Region "Geometry Helpers"

    ''' <summary>Returns RectangleF for the track area (right portion).</summary>
    Private Function TrackRect() As RectangleF
        Dim leftW As Single = 40.0F
        Dim rightPad As Single = 20.0F
        Dim thumbR As Single = 6.0F
        ' The toggle reserves 32 px to the right of the track.
        Dim toggleW As Single = If(_hasToggle, 32.0F, 0.0F)
        Dim trackLeft As Single = leftW
        ' For example, Width 150 without a toggle gives trackRight 150-20-6 = 124 and a track
        ' width of 84. With a toggle it gives 92 and a width of 52.
        Dim trackRight As Single = Width - rightPad - thumbR - toggleW
        Dim trackY As Single = Height / 2.0F
        ' A 4 px tall band centred vertically. Height 28 gives Y 12.
        Return New RectangleF(trackLeft, trackY - 2.0F, trackRight - trackLeft, 4.0F)
    End Function

    ''' <summary>Returns X position of the thumb knob based on current value.</summary>
    Private Function ThumbX() As Single
        Dim track = TrackRect()
        ' Defaults: (7-3)/(12-3) ≈ 0.444, so with a width of 84 the thumb sits at 40 + 37.3 ≈
        ' 77.3.
        Dim ratio As Single = CSng(_value - _minimum) / CSng(_maximum - _minimum)
        Return track.X + ratio * track.Width
    End Function

    ''' <summary>Converts a mouse X coordinate to a value.</summary>
    Private Function ValueFromX(x As Single) As Integer
        Dim track = TrackRect()
        Dim ratio As Single = (x - track.X) / track.Width
        ' Points left or right of the track pin to Minimum or Maximum.
        ratio = Math.Max(0, Math.Min(1, ratio))
        ' CInt rounds to the nearest integer. x = 60 gives ratio 20/84 ≈ 0.238 and 3 + 2.14, which
        ' becomes 5.
        Return CInt(_minimum + ratio * (_maximum - _minimum))
    End Function

#End Region

#Region "Mouse Interaction"

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False
        ' Leaving the control cancels a drag and a pending toggle press, so a release outside
        ' never flips the toggle.
        _isDragging = False
        _toggleHovered = False
        _togglePressed = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        If _isDragging Then
            ' Value raises ValueChanged only when the rounded integer actually changes, not on
            ' every pixel of movement.
            Value = ValueFromX(e.X)
        End If
        Dim prevToggleHover = _toggleHovered
        ' Uses the toggleRect stored by the most recent paint.
        _toggleHovered = _hasToggle AndAlso toggleRect.Contains(e.Location)
        ' Once the mouse moves, this replaces the constructor's Hand cursor: Hand shows only over
        ' the toggle.
        Me.Cursor = If(_toggleHovered, Cursors.Hand, Cursors.Default)
        ' Repaints only when the hover state flips, not on every move.
        If prevToggleHover <> _toggleHovered Then Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Check toggle button click
        If _hasToggle AndAlso toggleRect.Contains(e.Location) Then
            _togglePressed = True
            Invalidate()
            MyBase.OnMouseDown(e)
            Return
        End If
        ' While the toggle is active, no drag starts, so mouse moves leave Value unchanged.
        If _isToggleActive Then
            ' Toggle active: do nothing on slider click
            MyBase.OnMouseDown(e)
            Return
        End If
        _isDragging = True
        Value = ValueFromX(e.X)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' Both flags are needed: the press began on the toggle, and the pointer is still over it
        ' at release.
        If _togglePressed AndAlso _toggleHovered Then
            IsToggleActive = Not _isToggleActive
        End If
        _isDragging = False
        _togglePressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

#End Region

#Region "Painting"

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        ' Clearing to BackColor fills the corners outside the rounded pill.
        g.Clear(BackColor)

        ' Shrinking by 1 keeps the anti-aliased edge inside the client area. A radius of half the
        ' height gives fully round ends.
        Dim bg As New RectangleF(0, 0, Width - 1, Height - 1)
        Dim radius As Single = Height / 2.0F

        ' ── Outer pill background (same color idea as buttons) ──
        Dim pillBg = If(_isHovered, VagtplanColors.PillHoverBg, VagtplanColors.PillInactiveBg)
        Using path = VagtplanColors.RoundedRectPath(bg, radius)
            Using brush As New SolidBrush(pillBg)
                g.FillPath(brush, path)
            End Using
        End Using

        ' ── "Zoom" label text on left ──
        Using textBrush As New SolidBrush(VagtplanColors.PillInactiveText)
            Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center}
            g.DrawString(_labelText, LabelFont, textBrush, New RectangleF(8, 0, 36, Height), sf)
            sf.Dispose()
        End Using

        ' ── Track line ──
        Dim track = TrackRect()
        ' Alpha 100 dims the border colour while the toggle is active.
        Dim trackColor = If(_isToggleActive, Color.FromArgb(100, VagtplanColors.BorderColor), VagtplanColors.BorderColor)

        Using pen As New Pen(trackColor, 2.0F)
            ' track.Y + 2 is the middle of the 4 px band, that is, Height / 2.
            g.DrawLine(pen, track.X, track.Y + 2.0F, track.Right, track.Y + 2.0F)
        End Using

        ' ── Thumb + filled portion — only when toggle is NOT active ──
        If Not _isToggleActive Then
            ' Filled portion of track
            Dim fillX As Single = ThumbX()
            Using pen As New Pen(_activeColor, 2.0F)
                g.DrawLine(pen, track.X, track.Y + 2.0F, fillX, track.Y + 2.0F)
            End Using

            ' Thumb knob
            Dim thumbR As Single = 6.0F
            Using brush As New SolidBrush(_activeColor)
                ' The circle is centred on the fill end, which is the same X that ThumbX maps from
                ' Value.
                g.FillEllipse(brush, fillX - thumbR, track.Y + 2.0F - thumbR, thumbR * 2, thumbR * 2)
            End Using
            Using pen As New Pen(Color.White, 1.5F)
                g.DrawEllipse(pen, fillX - thumbR, track.Y + 2.0F - thumbR, thumbR * 2, thumbR * 2)
            End Using
        End If

        ' ── Value label on the right (shifts left when toggle is present) ──
        Dim valueRight As Single = If(_hasToggle, Width - 38, Width - 8)
        Dim valueColor = If(_isToggleActive, Color.FromArgb(120, VagtplanColors.PillInactiveText), VagtplanColors.PillInactiveText)
        Using textBrush As New SolidBrush(valueColor)
            Dim sf As New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            g.DrawString(_value.ToString(), ValueFont, textBrush, New RectangleF(0, 0, valueRight, Height), sf)
            sf.Dispose()
        End Using

        ' ── Toggle button on the right ──
        If _hasToggle Then
            Dim btnW As Single = 28.0F
            ' Width 150 gives a button at x 119 that is 28 wide, with y 4 and height 20. Mouse
            ' handlers read this stored rectangle.
            toggleRect = New RectangleF(Width - btnW - 3, 4, btnW, Height - 8)

            ' Button background
            Dim btnBg As Color
            If _isToggleActive Then
                ' ControlPaint.Light slightly lightens the active colour as hover feedback.
                btnBg = If(_toggleHovered, ControlPaint.Light(_activeColor, 0.1F), _activeColor)
            Else
                btnBg = If(_toggleHovered, VagtplanColors.PillHoverBg, VagtplanColors.PillInactiveBg)
            End If

            Using path = VagtplanColors.RoundedRectPath(toggleRect, 3.0F)
                Using brush As New SolidBrush(btnBg)
                    g.FillPath(brush, path)
                End Using
            End Using

            ' Button text
            Dim btnTextColor = If(_isToggleActive, Color.White, VagtplanColors.PillInactiveText)
            Using textBrush As New SolidBrush(btnTextColor)
                Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                ' The 1 px downward shift nudges the text within the button.
                g.DrawString(_toggleText, ToggleFont, textBrush, New RectangleF(toggleRect.X, toggleRect.Y + 1, toggleRect.Width, toggleRect.Height), sf)
                sf.Dispose()
            End Using
        Else
            ' Clearing keeps the mouse handlers from hitting a button that is no longer drawn.
            toggleRect = RectangleF.Empty
        End If
    End Sub

#End Region
End Class
