' Shows a popup list of rows, each with a small switch, a color dot and a label, and flips a row
' when it is clicked. VisToggleItem carries each row's key, label, color and state, plus
' OriginalState, which SetItems captures. VisToggleDropdown hosts one owner-drawn Panel inside a
' ToolStripDropDown. SetItems sizes the panel and its host to the row count, and Show opens the
' popup. The panel's mouse handlers map pointer Y to a row index for hover and clicks, raising
' ToggleChanged after each flip.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Reflection

''' <summary>Dataholder til setup af Menulinks</summary>
Public Class VisToggleItem
    Public Property Key As String
    Public Property Label As String
    Public Property AccentColor As Color
    Public Property IsOn As Boolean
    ''' <summary>
    ''' Copy of IsOn taken in SetItems so callers can see what changed; clicks never update it.
    ''' </summary>
    Public Property OriginalState As Boolean
End Class

''' <summary>
''' Viser et lille pop-op dropdown (ToolStrip) med on/off toggles.
''' </summary>
Public Class VisToggleDropdown

    Private _popup As ToolStripDropDown
    Private _panel As Panel
    Private _items As New List(Of VisToggleItem)
    ''' <summary>
    ''' Row under the pointer, or -1 when there is none; drives the hover fill and the cursor.
    ''' </summary>
    Private _hoverIndex As Integer = -1

    ''' <summary>
    ''' Painting multiplies by this and the mouse handlers divide by it, which keeps drawn rows and
    ''' hit-testing aligned.
    ''' </summary>
    Private Const RowHeight As Integer = 38
    Private Const PanelWidth As Integer = 200
    Private Const ToggleWidth As Integer = 40
    Private Const ToggleHeight As Integer = 22
    Private Const PaddingH As Integer = 14

    Private Shared ReadOnly ItemFont As New Font("Segoe UI", 9.0F)
    Private Shared ReadOnly ItemFontBold As New Font("Segoe UI", 9.0F, FontStyle.Bold)

    Public Event ToggleChanged(sender As Object, item As VisToggleItem)

    Public Sub New()
        _panel = New Panel() With {.BackColor = Color.White, .Width = PanelWidth}
        ' SetStyle is protected on Control, so it is reached through reflection to enable owner
        ' painting and double buffering on the panel.
        SetStyle(_panel)
        AddHandler _panel.Paint, AddressOf Panel_Paint
        AddHandler _panel.MouseMove, AddressOf Panel_MouseMove
        ' Leaving the panel clears the hover row so no row stays highlighted.
        AddHandler _panel.MouseLeave, Sub(s, ev)
                                          _hoverIndex = -1
                                          _panel.Invalidate()
                                      End Sub
        AddHandler _panel.MouseClick, AddressOf Panel_MouseClick
        ' With AutoSize off and no margin or padding, the host's size is whatever SetItems assigns
        ' to match the panel.
        Dim host As New ToolStripControlHost(_panel) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False}
        ' The popup adds 6 pixels above and below the rows and sizes itself around the host.
        _popup = New ToolStripDropDown() With {.Padding = New Padding(0, 6, 0, 6), .AutoSize = True, .DropShadowEnabled = True}
        ' If assigning the custom renderer throws, the popup keeps its default renderer.
        Try
            _popup.Renderer = New ModernMenuRenderer()
        Catch
        End Try
        _popup.Items.Add(host)
    End Sub

    Private Shared Sub SetStyle(p As Panel)
        Dim ni = BindingFlags.Instance Or BindingFlags.NonPublic
        ' If the method is not found, the panel keeps its default styles.
        Dim m As MethodInfo = GetType(Control).GetMethod("SetStyle", ni)
        If m IsNot Nothing Then m.Invoke(p, New Object() {
                  ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True})
    End Sub

    Public Sub SetItems(items As List(Of VisToggleItem))
        ' The caller's list is stored by reference, not copied, so clicks change IsOn on the
        ' caller's own items.
        _items = items
        For Each it In _items : it.OriginalState = it.IsOn : Next
        ' Rows times 38 pixels: 4 items give a 152-pixel panel, and an empty list gives zero
        ' height.
        _panel.Height = _items.Count * RowHeight
        ' The host has AutoSize off, so it must be resized explicitly whenever the panel height
        ' changes.
        For Each item As Object In _popup.Items
            If TypeOf item Is ToolStripControlHost Then CType(item, ToolStripControlHost).Size = _panel.Size
        Next
        _panel.Invalidate()
    End Sub

    Public Sub Show(location As Point)
        _hoverIndex = -1
        _popup.Show(location)
    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        g.Clear(Color.White)

        For i = 0 To _items.Count - 1
            Dim item = _items(i)
            ' Row rectangles are stacked from y 0 at the full panel width, matching the division
            ' in the mouse handlers.
            Dim row = New Rectangle(0, (i * RowHeight), PanelWidth, RowHeight)

            If i = _hoverIndex Then
                Using br As New SolidBrush(Color.FromArgb(245, 247, 249))
                    g.FillRectangle(br, row)
                End Using
            End If

            Dim toggleX As Single = 14
            ' An 8-pixel offset centers the 22-pixel switch in the 38-pixel row.
            Dim toggleY As Single = row.Y + 8
            DrawToggleSwitch(g, toggleX, toggleY, ToggleWidth, ToggleHeight, item.IsOn, item.AccentColor)

            Dim dotSize As Single = 8
            Dim dotX As Single = 64
            ' An 8-pixel dot centered vertically at x 64, just past the switch, which ends at x
            ' 54.
            Dim dotY = row.Y + (RowHeight - dotSize) / 2
            Using br As New SolidBrush(item.AccentColor)
                g.FillEllipse(br, dotX, dotY, dotSize, dotSize)
            End Using

            ' Text starts at x 80 in a box ending 14 pixels before the panel edge, 106 pixels
            ' wide.
            Dim textX = dotX + dotSize + 8
            Dim f = If(item.IsOn, ItemFontBold, ItemFont)
            Dim clr = If(item.IsOn, VagtplanColors.TextPrimary, VagtplanColors.TextSecondary)
            Using br As New SolidBrush(clr)
                Dim sf As New StringFormat With {.LineAlignment = StringAlignment.Center}
                g.DrawString(item.Label, f, br, New RectangleF(textX, row.Y, PanelWidth - textX - PaddingH, RowHeight), sf)
                sf.Dispose()
            End Using

            ' Dividers are drawn only between rows, never after the last one.
            If i < _items.Count - 1 Then
                Using pen As New Pen(Color.FromArgb(20, 0, 0, 0), 0.5F)
                    g.DrawLine(pen, PaddingH, row.Bottom - 1, PanelWidth - PaddingH, row.Bottom - 1)
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the same track-and-knob shape as ToggleSwitch.OnPaint at given coordinates, with a
    ''' lighter off color and no hover variant.
    ''' </summary>
    Private Sub DrawToggleSwitch(g As Graphics, x As Single, y As Single, w As Single, h As Single, isOn As Boolean, accentColor As Color)
        Dim rect = New RectangleF(x, y, w, h)
        Dim radius = h / 2
        Dim bgColor = If(isOn, accentColor, Color.FromArgb(200, 200, 200))

        Using path = VagtplanColors.RoundedRectPath(rect, radius)
            Using br As New SolidBrush(bgColor)
                g.FillPath(br, path)
            End Using
        End Using

        Dim pad As Single = 2.5F
        Dim knobSize = h - pad * 2
        ' With h = 22 the knob is 17 pixels; at x 14 on a 40-wide track it sits at 16.5 when off
        ' and 34.5 when on.
        Dim knobX = If(isOn, x + w - knobSize - pad, x + pad)
        Dim knobY = y + pad

        Using br As New SolidBrush(Color.FromArgb(30, 0, 0, 0))
            g.FillEllipse(br, knobX + 0.5F, knobY + 1.0F, knobSize, knobSize)
        End Using
        Using br As New SolidBrush(Color.White)
            g.FillEllipse(br, knobX, knobY, knobSize, knobSize)
        End Using
    End Sub

    Private Sub Panel_MouseMove(sender As Object, e As MouseEventArgs)
        ' Integer division maps Y to a row: 0 to 37 is row 0, 38 to 75 is row 1, and anything past
        ' the last row becomes -1.
        Dim idx = e.Y \ RowHeight
        If idx < 0 OrElse idx >= _items.Count Then idx = -1
        ' Repaints only when the hovered row changes, not on every mouse move.
        If idx <> _hoverIndex Then
            _hoverIndex = idx
            _panel.Cursor = If(_hoverIndex >= 0, Cursors.Hand, Cursors.Default)
            _panel.Invalidate()
        End If
    End Sub

    Private Sub Panel_MouseClick(sender As Object, e As MouseEventArgs)
        Dim idx = e.Y \ RowHeight
        ' Clicks below the last row are ignored.
        If idx < 0 OrElse idx >= _items.Count Then Return
        ' Flips the item in place and leaves OriginalState untouched.
        _items(idx).IsOn = Not _items(idx).IsOn
        _panel.Invalidate()
        ' Raised after the flip with the changed item, so handlers read its new IsOn.
        RaiseEvent ToggleChanged(Me, _items(idx))
    End Sub

End Class
