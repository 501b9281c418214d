' Paints the top menu bar and its dropdowns by overriding the ToolStripProfessionalRenderer paint
' hooks. The paired ModernMenuColorTable supplies colors for the parts the base renderer still
' draws itself. The bar keeps its own BackColor for the strip and item backgrounds. Dropdowns get
' a white rounded body, a two-pass border, and a rounded highlight on selected or pressed items.
' Outlines come from VagtplanColors.RoundedRectPath, and each path, pen and brush is created and
' disposed within a single paint call.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>Lyst menu-renderer til MenuStrips og dropdowns.</summary>
Public Class ModernMenuRenderer
    Inherits ToolStripProfessionalRenderer

    ''' <summary>
    ''' Corner radius in pixels for the dropdown body and border; the item highlight instead uses
    ''' half its own rectangle height.
    ''' </summary>
    Private Const Radius As Integer = 6

    ''' <summary>
    ''' Same value as ModernMenuColorTable.MenuItemSelected, so custom-drawn and base-drawn
    ''' highlights agree; change both together.
    ''' </summary>
    Private Shared ReadOnly HoverBg As Color = ColorTranslator.FromHtml("#E8F0FE")
    Private Shared ReadOnly MenuBg As Color = Color.White
    ''' <summary>
    ''' Same value as ModernMenuColorTable.MenuBorder; keep the two in step.
    ''' </summary>
    Private Shared ReadOnly MenuBorder As Color = ColorTranslator.FromHtml("#D0D0D0")
    ''' <summary>
    ''' Alpha 30 of 255 over black gives a faint translucent stroke, drawn under the solid border.
    ''' </summary>
    Private Shared ReadOnly ShadowColor As Color = Color.FromArgb(30, 0, 0, 0)
    Private Shared ReadOnly TextNormal As Color = ColorTranslator.FromHtml("#333333")
    Private Shared ReadOnly TextDisabled As Color = ColorTranslator.FromHtml("#AAAAAA")
    Private Shared ReadOnly ArrowClr As Color = ColorTranslator.FromHtml("#666666")

    Public Sub New()
        ' Passing the custom table to the base constructor makes every inherited paint routine not
        ' overridden here read its colors from ModernMenuColorTable.
        MyBase.New(New ModernMenuColorTable())
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim r = e.AffectedBounds
        ' The bar is filled flat with the strip's own BackColor so it blends with its container;
        ' any other strip, such as a dropdown, gets the rounded white body.
        If TypeOf e.ToolStrip Is MenuStrip Then
            Using br As New SolidBrush(e.ToolStrip.BackColor)
                g.FillRectangle(br, r)
            End Using
        Else
            Using br As New SolidBrush(MenuBg)
                ' Width and height are reduced by one so the right and bottom edges of the path
                ' land inside the strip; a 200 by 100 dropdown gives a shape spanning 0 to 199 and
                ' 0 to 99.
                Using path = VagtplanColors.RoundedRectPath(New RectangleF(0, 0, r.Width - 1, r.Height - 1), Radius)
                    g.FillPath(br, path)
                End Using
            End Using
        End If
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        ' The bar gets no border; only dropdowns are outlined.
        If TypeOf e.ToolStrip Is MenuStrip Then Return
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim r = e.AffectedBounds
        ' First pass is a 1.5-pixel translucent stroke inset one pixel on every side, so it sits
        ' just inside the solid outline drawn next.
        Using pen As New Pen(ShadowColor, 1.5F)
            Using path = VagtplanColors.RoundedRectPath(New RectangleF(1, 1, r.Width - 2, r.Height - 2), Radius)
                g.DrawPath(pen, path)
            End Using
        End Using
        ' Second pass is a one-pixel solid outline on the same rectangle as the background fill,
        ' drawn last so it stays on top of the translucent stroke.
        Using pen As New Pen(MenuBorder)
            Using path = VagtplanColors.RoundedRectPath(New RectangleF(0, 0, r.Width - 1, r.Height - 1), Radius)
                g.DrawPath(pen, path)
            End Using
        End Using
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' The whole item is first repainted in the strip's fill color, which erases any highlight
        ' left from an earlier paint before the new state is drawn.
        Dim bg = If(TypeOf e.ToolStrip Is MenuStrip, e.ToolStrip.BackColor, MenuBg)
        Using br As New SolidBrush(bg)
            g.FillRectangle(br, 0, 0, e.Item.Width, e.Item.Height)
        End Using
        If e.Item.Selected OrElse e.Item.Pressed Then
            ' Insets 4 pixels left and right and 1 pixel top and bottom, with a corner radius of
            ' half the height; a 22-pixel-high item gives a 20-pixel-high rectangle with radius
            ' 10.
            Dim rect As New RectangleF(4, 1, e.Item.Width - 8, e.Item.Height - 2)
            Using br As New SolidBrush(HoverBg)
                Using path = VagtplanColors.RoundedRectPath(rect, rect.Height / 2)
                    g.FillPath(br, path)
                End Using
            End Using
        End If
    End Sub

    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
        ' Disabled items are dimmed by color alone; text layout stays with the base renderer.
        e.TextColor = If(e.Item.Enabled, TextNormal, TextDisabled)
        ' Clearing HidePrefix makes mnemonic underlines show even when the incoming format asked
        ' to hide them.
        e.TextFormat = e.TextFormat And Not TextFormatFlags.HidePrefix
        MyBase.OnRenderItemText(e)
    End Sub

    Protected Overrides Sub OnRenderArrow(e As ToolStripArrowRenderEventArgs)
        ' Only the color is replaced; arrow shape and placement stay with the base renderer.
        e.ArrowColor = ArrowClr
        MyBase.OnRenderArrow(e)
    End Sub

    Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
        Dim g = e.Graphics
        Dim r = e.Item.Bounds
        ' Integer division places the line at mid-height; a 7-pixel separator puts it at y 3.
        Dim y As Integer = r.Height \ 2
        Using pen As New Pen(MenuBorder)
            ' Coordinates are relative to the item, with 12-pixel gaps at both ends; because this
            ' override replaces base separator drawing, the table's separator colors do not reach
            ' this line.
            g.DrawLine(pen, 12, y, r.Width - 12, y)
        End Using
    End Sub

    Protected Overrides Sub OnRenderImageMargin(e As ToolStripRenderEventArgs)
        ' Filling the image column with the body color replaces the base renderer's shaded margin
        ' strip.
        Using br As New SolidBrush(MenuBg)
            e.Graphics.FillRectangle(br, e.AffectedBounds)
        End Using
    End Sub

    ''' <summary>
    ''' Left empty so no check mark or check background is drawn; a checked item looks the same as
    ''' an unchecked one.
    ''' </summary>
    Protected Overrides Sub OnRenderItemCheck(e As ToolStripItemImageRenderEventArgs)
    End Sub
End Class

''' <summary>Tilhørende klare fargekode til menuRendereren.</summary>
Public Class ModernMenuColorTable
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' These colors reach only the parts the base renderer still paints; several repeat the
    ''' renderer's constants and must change with them.
    ''' </summary>
    Public Overrides ReadOnly Property MenuBorder As Color
        Get
            Return ColorTranslator.FromHtml("#D0D0D0")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            ' Transparent removes the outline the base renderer draws around a selected item.
            Return Color.Transparent
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return ColorTranslator.FromHtml("#E8F0FE")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientBegin As Color
        Get
            ' Begin and end are the same system color, so the bar gradient renders flat.
            Return SystemColors.Control
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd As Color
        Get
            Return SystemColors.Control
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
        Get
            Return ColorTranslator.FromHtml("#E8F0FE")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
        Get
            Return ColorTranslator.FromHtml("#E8F0FE")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
        Get
            ' Pressed items get their own color, with begin equal to end so no gradient shows.
            Return ColorTranslator.FromHtml("#D0E4FC")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
        Get
            Return ColorTranslator.FromHtml("#D0E4FC")
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            ' All three image-margin stops are white, matching the flat margin fill in
            ' OnRenderImageMargin.
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorDark As Color
        Get
            Return ColorTranslator.FromHtml("#E0E0E0")
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorLight As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property CheckBackground As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property CheckSelectedBackground As Color
        Get
            Return Color.White
        End Get
    End Property

End Class
