' Draws a clickable pill whose ends are half-circles, and can turn it into an on/off switch. The
' mouse overrides only set hover and press flags and ask for a repaint. OnPaint reads those flags
' together with Enabled, the active state and the colour properties, picks one background and one
' text colour, fills a rounded path and centres the caption. With IsToggle set, OnClick flips
' IsActive before the base Click is raised. The IsActive setter repaints and raises ActiveChanged
' only when the value really changes.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Pill-shaped button with rounded ends (corner = height/2).
''' Supports normal (action) mode and toggle (active/inactive) mode.
''' </summary>
Public Class PillButton
    Inherits Control

    ''' <summary>
    ''' Read only by OnClick. When False a click never changes IsActive, but IsActive can still be
    ''' set in code and OnPaint draws it either way.
    ''' </summary>
    Private _isToggle As Boolean = False
    Private _isActive As Boolean = False
    Private _activeColor As Color = VagtplanColors.PillGreen
    Private _inactiveColor As Color = Color.Empty  ' Empty = use theme default
    Private _inactiveTextColor As Color = Color.Empty  ' Empty = use theme default
    Private _hasDropDown As Boolean = False
    ''' <summary>
    ''' Set only by the mouse overrides and read only in OnPaint. Leaving the control clears both
    ''' flags, so the pill is not left drawn as pressed.
    ''' </summary>
    Private _isHovered As Boolean = False
    Private _isPressed As Boolean = False

    ''' <summary>When True, clicking toggles between Active and Inactive.</summary>
    <Category("Behavior"), DefaultValue(False)>
    Public Property IsToggle As Boolean
        Get
            Return _isToggle
        End Get
        Set(value As Boolean)
            _isToggle = value
        End Set
    End Property

    ''' <summary>Toggle state. True = colored active pill, False = grey inactive pill.</summary>
    <Category("Appearance"), DefaultValue(False)>
    Public Property IsActive As Boolean
        Get
            Return _isActive
        End Get
        Set(value As Boolean)
            ' The equality guard stops repeated assignments of the same value from repainting or
            ' raising ActiveChanged, so handlers that sync sibling buttons stop once their values
            ' agree.
            If _isActive <> value Then
                _isActive = value
                ' Refresh paints at once, unlike the Invalidate used by the other setters, so the
                ' new look is already on screen when ActiveChanged handlers run.
                Refresh()  ' Immediate repaint for cross-control sync
                RaiseEvent ActiveChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>Background color when active (toggled on).</summary>
    <Category("Appearance")>
    Public Property ActiveColor As Color
        Get
            Return _activeColor
        End Get
        Set(value As Color)
            _activeColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Background color when inactive (toggled off).</summary>
    <Category("Appearance")>
    Public Property InactiveColor As Color
        Get
            Return _inactiveColor
        End Get
        Set(value As Color)
            _inactiveColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Text color when inactive (toggled off).</summary>
    <Category("Appearance")>
    Public Property InactiveTextColor As Color
        Get
            Return _inactiveTextColor
        End Get
        Set(value As Color)
            _inactiveTextColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>When True, appends a ▾ chevron to indicate a dropdown.</summary>
    <Category("Appearance"), DefaultValue(False)>
    Public Property HasDropDown As Boolean
        Get
            Return _hasDropDown
        End Get
        Set(value As Boolean)
            _hasDropDown = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Raised when IsActive changes.</summary>
    Public Event ActiveChanged As EventHandler

    ''' <summary>
    ''' These styles make OnPaint the only painter, buffer it and repaint on every resize, which
    ''' matters because the corner radius is taken from Height.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw, True)
        BackColor = VagtplanColors.PageBg
        ForeColor = VagtplanColors.PillInactiveText ' Will be overridden by OnPaint
        Font = New Font("Segoe UI", 8.5)
        Size = New Size(90, 28)
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False
        _isPressed = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        _isPressed = True
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        _isPressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' For a toggle this raises ActiveChanged first and then Click, so Click handlers already see
    ''' the new IsActive.
    ''' </summary>
    Protected Overrides Sub OnClick(e As EventArgs)
        If _isToggle Then
            IsActive = Not IsActive  ' Uses property setter for Refresh() + event
        End If
        MyBase.OnClick(e)  ' Fires Click event so subscribers can react
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        Dim rect = New RectangleF(0, 0, Width - 1, Height - 1)
        ' At the default height of 28 the radius is 14, and the straight middle section is
        ' whatever width is left.
        Dim cornerRadius As Single = Height / 2.0F

        ' Determine colors
        Dim bgColor As Color
        Dim textColor As Color

        ' Disabled overrides every other state. It ignores IsActive, hover and press, and draws
        ' the inactive background with the inactive text colour at alpha 160 of 255.
        If Not Enabled Then
            bgColor = VagtplanColors.PillInactiveBg
            textColor = Color.FromArgb(160, VagtplanColors.PillInactiveText)
        ElseIf _isActive Then
            bgColor = _activeColor
            textColor = VagtplanColors.PillActiveText

            ' Hover and press stack here: a pressed active pill under the mouse is first lightened
            ' by 0.08 and then darkened by 0.05. The inactive branch instead picks press over
            ' hover.
            If _isHovered Then
                bgColor = ControlPaint.Light(bgColor, 0.08F)
            End If
            If _isPressed Then
                bgColor = ControlPaint.Dark(bgColor, 0.05F)
            End If
        Else
            ' Inactive state — use custom colors or theme defaults
            Dim baseBg = If(_inactiveColor <> Color.Empty, _inactiveColor, VagtplanColors.PillInactiveBg)
            If _isPressed Then
                bgColor = ControlPaint.Dark(baseBg, 0.05F)
            ElseIf _isHovered Then
                bgColor = ControlPaint.Light(baseBg, 0.15F)
            Else
                bgColor = baseBg
            End If
            ' Color.Empty equals only itself, so any colour set explicitly, even a transparent
            ' one, replaces the theme default.
            textColor = If(_inactiveTextColor <> Color.Empty, _inactiveTextColor, VagtplanColors.PillInactiveText)
        End If

        ' Draw pill — fill only the rounded rect path
        Using path = VagtplanColors.RoundedRectPath(rect, cornerRadius)
            Using brush As New SolidBrush(bgColor)
                g.FillPath(brush, path)
            End Using
        End Using

        ' Draw text
        Dim displayText As String = Me.Text
        ' The chevron is added only to the drawn string. Text itself is unchanged.
        If _hasDropDown Then
            displayText &= " " & ChrW(&H25BE)
        End If

        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.FormatFlags = StringFormatFlags.NoWrap
        Using textBrush As New SolidBrush(textColor)
            g.DrawString(displayText, Font, textBrush,
                New RectangleF(0, 0, Width, Height), sf)
        End Using
        sf.Dispose()
    End Sub
End Class
