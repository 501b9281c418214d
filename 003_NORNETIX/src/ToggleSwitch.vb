' Draws an on/off switch as a rounded track with a white knob, followed by an optional caption,
' and flips state on each click. IsOn holds the state: clicks go through its setter, which ignores
' unchanged values, repaints and raises Toggled only on a real change. Track size, caption font
' size, accent color and text are adjustable, and each setter repaints. The caption font belongs
' to the control and is disposed when replaced or when the control is disposed.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>UI-komponent til toggle-kontakter med knop og valgfri tekst.</summary>
Public Class ToggleSwitch
    Inherits Control

    Private _isOn As Boolean = False
    Private _accentColor As Color = VagtplanColors.PillBlue
    Private _labelText As String = ""
    Private _isHovered As Boolean = False
    Private _toggleW As Integer = 40
    Private _toggleH As Integer = 22
    ''' <summary>
    ''' An instance font, because LabelFontSize replaces it per control; Dispose releases it.
    ''' </summary>
    Private _labelFont As New Font("Segoe UI", 9.0F)

    Public Property ToggleWidth As Integer
        Get
            Return _toggleW
        End Get
        Set(value As Integer)
            _toggleW = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ToggleHeight As Integer
        Get
            Return _toggleH
        End Get
        Set(value As Integer)
            _toggleH = value
            Me.Invalidate()
        End Set
    End Property

    Public Property LabelFontSize As Single
        Get
            Return _labelFont.Size
        End Get
        Set(value As Single)
            ' The old font is disposed only after the field points at its replacement, so paint
            ' never sees a disposed font.
            Dim oldFont = _labelFont
            _labelFont = New Font("Segoe UI", value)
            oldFont.Dispose()
            Me.Invalidate()
        End Set
    End Property

    Public Event Toggled As EventHandler

    Public Property IsOn As Boolean
        Get
            Return _isOn
        End Get
        Set(value As Boolean)
            ' Assigning the current value does nothing, so setting the same state in code neither
            ' repaints nor raises Toggled.
            If _isOn = value Then Return
            _isOn = value
            Me.Invalidate()
            ' Raised after the field is updated, so handlers already read the new IsOn.
            RaiseEvent Toggled(Me, EventArgs.Empty)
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

    Public Property LabelText As String
        Get
            Return _labelText
        End Get
        Set(value As String)
            _labelText = value
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.Size = New Size(160, 28)
        Me.BackColor = VagtplanColors.PageBg
        Me.Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True : Invalidate() : MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False : Invalidate() : MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        ' Going through the property keeps change detection and the Toggled event in one place;
        ' the base Click event fires afterwards.
        IsOn = Not IsOn : MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        ' Centers the track vertically; with the default 28-pixel height and 22-pixel track it
        ' starts at y 3.
        Dim toggleY As Single = (CSng((Height - _toggleH)) / 2.0F)
        Dim rect = New RectangleF(0, toggleY, CSng(_toggleW), CSng(_toggleH))
        ' Half the track height, 11 for the default 22.
        Dim r = CSng(_toggleH / 2)

        Dim bgColor = If(_isOn, _accentColor, Color.FromArgb(140, 140, 140))
        ' Hover darkens only the off state; an on switch keeps the accent color.
        If _isHovered AndAlso Not _isOn Then bgColor = Color.FromArgb(110, 110, 110)

        Using path = VagtplanColors.RoundedRectPath(rect, r)
            Using br As New SolidBrush(bgColor)
                g.FillPath(br, path)
            End Using
        End Using

        Dim pad As Single = 2.5F
        ' The knob is the track height minus 2.5 pixels on each side, 17 for a 22-pixel track. Off
        ' puts it at x 2.5; on puts it flush right less the padding, x 20.5 on a 40-wide track.
        Dim knobSize = _toggleH - pad * 2
        Dim knobX = If(_isOn, CSng(_toggleW) - knobSize - pad, pad)
        Dim knobY As Single = toggleY + pad

        ' A translucent copy offset half a pixel right and one pixel down, drawn first, shows as a
        ' shadow under the knob.
        Using br As New SolidBrush(Color.FromArgb(30, 0, 0, 0))
            g.FillEllipse(br, knobX + 0.5F, knobY + 1.0F, knobSize, knobSize)
        End Using
        Using br As New SolidBrush(Color.White)
            g.FillEllipse(br, knobX, knobY, knobSize, knobSize)
        End Using

        If Not String.IsNullOrEmpty(_labelText) Then
            ' The caption starts one pixel after the track, fills the rest of the width and is
            ' centered vertically.
            Dim lx = CSng(_toggleW + 1)
            Using br As New SolidBrush(Color.Black)
                Dim sf As New StringFormat With {.LineAlignment = StringAlignment.Center}
                g.DrawString(_labelText, _labelFont, br, New RectangleF(lx, 0, Width - lx, Height), sf)
                sf.Dispose()
            End Using
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The font is released only on the disposing path.
        If disposing Then _labelFont.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
