' Draws a rounded pill that shows an optional small label followed by the selected item's text.
' Releasing the mouse over it opens a ToolStripDropDown that hosts an owner-drawn ListBox. The
' items live in _items, and the ListBox is refilled from that list on every open. Both the pill
' and the popup rows read _selectedIndex to decide what to highlight. Selection changes through
' SetSelectedIndex, its by-value and by-text helpers, or a click in the popup, and each of these
' raises SelectedIndexChanged. PillDropdownItem pairs the shown text with a separate string value.
Imports NORNETIX.VagtplanColors
Imports System.Drawing.Drawing2D

''' <summary>
''' Pill-formet dropdown der matcher PillToggleButton styling.
''' Aktiv state (selected index > 0) bruges til farve-ændring via ActiveColor.
''' Typisk bruges dette til at udskifte et almindeligt ComboBox med pille-stil.
''' </summary>
Public Class PillDropdown
    Inherits Control

    ''' <summary>
    ''' These fonts are shared by every instance: the small one paints LabelText and the bold one
    ''' paints the selected text in OnPaint.
    ''' </summary>
    Private Shared ReadOnly LabelFont As New Font("Segoe UI", 7.5F)
    Private Shared ReadOnly ValueFont As New Font("Segoe UI", 8.5F, FontStyle.Bold)

    ''' <summary>
    ''' This fill is used when the selection index is above zero, both for the pill and for the
    ''' selected popup row.
    ''' </summary>
    Private _activeColor As Color = PillTeal
    Private _isHovered As Boolean = False
    Private _isPressed As Boolean = False
    ''' <summary>
    ''' -1 means no selection; SetItems moves it to 0 whenever the new list is non-empty.
    ''' </summary>
    Private _selectedIndex As Integer = -1
    Private _items As New List(Of PillDropdownItem)()
    ''' <summary>
    ''' Popup width in pixels, set independently of the pill's own Width.
    ''' </summary>
    Private _dropDownWidth As Integer = 220
    Private _labelText As String = ""

    ' ── Custom popup drop-down ──
    Private popup As ToolStripDropDown
    Private listBox As ListBox
    ''' <summary>
    ''' Popup row under the mouse, tracked by ListBox_MouseMove and reset to -1 each time the popup
    ''' opens, so no row from the last opening stays highlighted.
    ''' </summary>
    Private _hoverIndex As Integer = -1

    Public Property LabelText As String
        Get
            Return _labelText
        End Get
        Set(value As String)
            _labelText = value
            Invalidate()
        End Set
    End Property

    Public Property ActiveColor As Color
        Get
            Return _activeColor
        End Get
        Set(value As Color)
            _activeColor = value
            Invalidate()
        End Set
    End Property

    Public Property DropDownWidth As Integer
        Get
            Return _dropDownWidth
        End Get
        Set(value As Integer)
            _dropDownWidth = value
        End Set
    End Property

    Public ReadOnly Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
    End Property

    Public ReadOnly Property SelectedItem As PillDropdownItem
        Get
            ' Returns Nothing for -1 or any index outside the current list, so SelectedValue and
            ' SelectedText fall back to an empty string.
            If _selectedIndex >= 0 AndAlso _selectedIndex < _items.Count Then
                Return _items(_selectedIndex)
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SelectedValue As String
        Get
            Return If(SelectedItem IsNot Nothing, SelectedItem.Value, "")
        End Get
    End Property

    Public ReadOnly Property SelectedText As String
        Get
            Return If(SelectedItem IsNot Nothing, SelectedItem.DisplayText, "")
        End Get
    End Property

    Public Event SelectedIndexChanged As EventHandler

    ''' <summary>
    ''' Keeps a reference to the caller's list object, so later edits to that list show up on the
    ''' next paint or open. Resets the selection to the first item, or to -1 for an empty list,
    ''' without raising SelectedIndexChanged.
    ''' </summary>
    Public Sub SetItems(items As List(Of PillDropdownItem))
        _items = items
        _selectedIndex = If(_items.Count > 0, 0, -1)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Accepts -1 to clear the selection and silently ignores any other index outside the list. The
    ''' event fires even when the index is unchanged.
    ''' </summary>
    Public Sub SetSelectedIndex(index As Integer)
        If index >= -1 AndAlso index < _items.Count Then
            _selectedIndex = index
            Invalidate()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' A linear search selects the first item whose Value matches; with no match nothing changes
    ''' and no event fires.
    ''' </summary>
    Public Sub SetSelectedByValue(value As String)
        For i = 0 To _items.Count - 1
            If _items(i).Value = value Then
                SetSelectedIndex(i)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same first-match rule as SetSelectedByValue, compared on DisplayText.
    ''' </summary>
    Public Sub SetSelectedByText(text As String)
        For i = 0 To _items.Count - 1
            If _items(i).DisplayText = text Then
                SetSelectedIndex(i)
                Return
            End If
        Next
    End Sub

    Public Sub New()
        ' Double buffering plus user painting avoid flicker, and ResizeRedraw repaints the whole
        ' rounded shape when the size changes.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint, True)

        BackColor = PageBg
        ForeColor = PillInactiveText
        Font = New Font("Segoe UI", 8.5F)
        Size = New Size(120, 28)
        Cursor = Cursors.Hand

        ' Rows are owner-drawn at a fixed 26 px height, and ShowDropDown multiplies that height to
        ' size the popup.
        listBox = New ListBox()
        listBox.BorderStyle = BorderStyle.None
        listBox.Font = New Font("Segoe UI", 8.5F)
        listBox.DrawMode = DrawMode.OwnerDrawFixed
        listBox.ItemHeight = 26
        listBox.BackColor = Color.White
        AddHandler listBox.DrawItem, AddressOf ListBox_DrawItem
        AddHandler listBox.MouseClick, AddressOf ListBox_MouseClick
        AddHandler listBox.MouseMove, AddressOf ListBox_MouseMove

        ' The ListBox is wrapped in a ToolStripControlHost so it can float in a ToolStripDropDown.
        ' Padding and margins are zeroed and AutoSize is off, so the host takes exactly the size
        ' ShowDropDown assigns.
        popup = New ToolStripDropDown()
        popup.Padding = Padding.Empty
        popup.Margin = Padding.Empty
        Dim host As New ToolStripControlHost(listBox)
        host.Padding = Padding.Empty
        host.Margin = Padding.Empty
        host.AutoSize = False
        popup.Items.Add(host)
    End Sub

    Private Sub ListBox_DrawItem(sender As Object, e As DrawItemEventArgs)
        ' Rows are drawn from _items by index rather than from the ListBox's own items, so the two
        ' must stay in the same order.
        If e.Index < 0 OrElse e.Index >= _items.Count Then Return
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Dim item = _items(e.Index)
        Dim isSelected = (e.Index = _selectedIndex)
        Dim isHovered = (e.Index = _hoverIndex)
        Dim r = e.Bounds
        ' The selected row takes precedence over hover. It gets an inset pill in the active color
        ' (3 px in horizontally, 2 px vertically, radius half its height) with white text.
        If isSelected Then
            Dim pillR As New RectangleF(r.X + 3, r.Y + 2, r.Width - 6, r.Height - 4)
            Using path = RoundedRectPath(pillR, pillR.Height / 2)
                Using br As New SolidBrush(_activeColor)
                    g.FillPath(br, path)
                End Using
            End Using
            Using br As New SolidBrush(Color.White)
                Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                ' Text starts 10 px in, and its box is 14 px narrower than the row, leaving a
                ' margin on both sides; NoWrap keeps long names on one line.
                g.DrawString(item.DisplayText, listBox.Font, br, New RectangleF(r.X + 10, r.Y, r.Width - 14, r.Height), sf)
                sf.Dispose()
            End Using
        ElseIf isHovered Then
            Using bgBr As New SolidBrush(PillHoverBg)
                g.FillRectangle(bgBr, r)
            End Using
            Using br As New SolidBrush(TextPrimary)
                Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                g.DrawString(item.DisplayText, listBox.Font, br, New RectangleF(r.X + 10, r.Y, r.Width - 14, r.Height), sf)
                sf.Dispose()
            End Using
        Else
            Using bgBr As New SolidBrush(Color.White)
                g.FillRectangle(bgBr, r)
            End Using
            Using br As New SolidBrush(TextPrimary)
                Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                g.DrawString(item.DisplayText, listBox.Font, br, New RectangleF(r.X + 10, r.Y, r.Width - 14, r.Height), sf)
                sf.Dispose()
            End Using
        End If
        ' A divider is drawn under every row except the last, inset 8 px from each side.
        If e.Index < _items.Count - 1 Then
            Using pen As New Pen(ColorTranslator.FromHtml("#F0F0F0"))
                g.DrawLine(pen, r.X + 8, r.Bottom - 1, r.Right - 8, r.Bottom - 1)
            End Using
        End If
    End Sub

    Private Sub ListBox_MouseMove(sender As Object, e As MouseEventArgs)
        ' IndexFromPoint returns -1 when the pointer is not over a row, and the list is repainted
        ' only when the hovered row actually changes.
        Dim idx = listBox.IndexFromPoint(e.Location)
        If idx <> _hoverIndex Then
            _hoverIndex = idx
            listBox.Invalidate()
        End If
    End Sub

    Private Sub ListBox_MouseClick(sender As Object, e As MouseEventArgs)
        Dim clickedIndex = listBox.IndexFromPoint(e.Location)
        ' Sets the field directly, repaints the pill, closes the popup and only then raises the
        ' event, so handlers run after the popup is gone.
        If clickedIndex >= 0 AndAlso clickedIndex < _items.Count Then
            _selectedIndex = clickedIndex
            Invalidate()
            popup.Close()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub ShowDropDown()
        ' An empty list never opens the popup.
        If _items.Count = 0 Then Return
        ' Items are re-added on every open so the popup matches whatever SetItems last supplied;
        ' PillDropdownItem.ToString gives their text.
        listBox.Items.Clear()
        For Each item In _items
            listBox.Items.Add(item)
        Next
        ' The list shows at most 12 rows, plus 2 px of height. For example, 20 items give 12*26+2
        ' = 314 px with scrolling, and 5 items give 132 px.
        Dim maxVisible = Math.Min(_items.Count, 12)
        listBox.Size = New Size(_dropDownWidth, maxVisible * listBox.ItemHeight + 2)
        ' The host has AutoSize off, so it is given the list's size by hand.
        DirectCast(popup.Items(0), ToolStripControlHost).Size = listBox.Size
        _hoverIndex = -1
        If _selectedIndex >= 0 Then
            ' Scrolls so the selected row sits about three rows below the top: selection 10 gives
            ' TopIndex 7, and selection 1 clamps to 0.
            listBox.TopIndex = Math.Max(0, _selectedIndex - 3)
        End If
        ' Opens just below the pill's bottom-left corner, converted to screen coordinates.
        Dim screenPos = PointToScreen(New Point(0, Height))
        popup.Show(screenPos)
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True : Invalidate() : MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        ' Leaving also clears the pressed look, so the pill does not stay darkened after the
        ' pointer moves out.
        _isHovered = False : _isPressed = False : Invalidate() : MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        _isPressed = True : Invalidate() : MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' Opens the list on mouse release rather than on press, after the pressed look is cleared.
        _isPressed = False : Invalidate()
        ShowDropDown()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        ' The shape is one pixel smaller than the client size to keep the anti-aliased edge
        ' inside, and a radius of half the height makes the ends fully round.
        Dim r As New RectangleF(0, 0, Width - 1, Height - 1)
        Dim radius = Height / 2.0F
        ' Only an index above zero counts as active, so the first item is painted with the same
        ' neutral colors as no selection.
        Dim isActive = _selectedIndex > 0
        Dim fillColor As Color
        ' When the pill is active, hover slightly lightens the fill and press then slightly
        ' darkens that result. When it is inactive, the pressed color takes precedence over the
        ' hover color.
        If isActive Then
            fillColor = _activeColor
            If _isHovered Then fillColor = ControlPaint.Light(fillColor, 0.08F)
            If _isPressed Then fillColor = ControlPaint.Dark(fillColor, 0.05F)
        ElseIf _isPressed Then
            fillColor = PillPressedBg
        ElseIf _isHovered Then
            fillColor = PillHoverBg
        Else
            fillColor = PillInactiveBg
        End If

        Using pillPath = RoundedRectPath(r, radius)
            Using br As New SolidBrush(fillColor)
                g.FillPath(br, pillPath)
            End Using
        End Using

        Dim labelWidth As Single = 0
        ' The label is measured and given 2 px of slack, and that width pushes the value text to
        ' the right.
        If Not String.IsNullOrEmpty(_labelText) Then
            labelWidth = g.MeasureString(_labelText, LabelFont).Width + 2
            ' On an active pill the label is semi-transparent white (alpha 200) over the colored
            ' fill.
            Dim lblColor = If(isActive, Color.FromArgb(200, Color.White), TextSecondary)
            Using br As New SolidBrush(lblColor)
                Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                g.DrawString(_labelText, LabelFont, br, New RectangleF(12, 0, labelWidth, Height), sf)
                sf.Dispose()
            End Using
        End If

        Dim text As String
        If _selectedIndex >= 0 AndAlso _selectedIndex < _items.Count Then
            text = _items(_selectedIndex).DisplayText
        Else
            text = ""
        End If
        ' A fixed glyph is appended after a space, so the pill paints that marker even when
        ' nothing is selected.
        text &= " " & ChrW(&H25BE)
        Dim textColor = If(isActive, Color.White, PillInactiveText)
        ' With a label, the value starts at 10 + labelWidth; for example, a label measuring 30 px
        ' gives labelWidth 32 and a start of 42. Without a label it starts at 12. The text box
        ' stops 6 px short of the right edge.
        Dim textX As Single = If(labelWidth > 0, 10 + labelWidth, 12.0F)
        Using br As New SolidBrush(textColor)
            Dim sf As New StringFormat() With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
            g.DrawString(text, ValueFont, br, New RectangleF(textX, 0, Width - textX - 6, Height), sf)
            sf.Dispose()
        End Using
    End Sub

End Class

''' <summary>
''' Pairs the text shown in the pill and the popup with a separate string Value, which
''' SetSelectedByValue and SelectedValue use.
''' </summary>
Public Class PillDropdownItem
    Public Property DisplayText As String
    Public Property Value As String
    Public Sub New(displayText As String, value As String)
        Me.DisplayText = displayText
        Me.Value = value
    End Sub
    ''' <summary>
    ''' Returns the display text, which the ListBox receives as each item's string form.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DisplayText
    End Function
End Class
